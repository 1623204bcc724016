' Builds a modal dialog that writes a station report for every checked alignment in a list, either
' as plain text or as HTML that ReportConverter then turns into the chosen output type. Loading
' the form links the start and end station text boxes to the alignment list view and sets up the
' progress bar and save-file control. On Create Report, the file type picks a writer. Each writer
' walks the checked items, appends one section per alignment through its matching Append method,
' and hands the body to AcAlignment_ExtractData. The finished file is then opened; any exception
' that escapes ends the progress bar and is shown in a message box.
Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AutoCAD.ApplicationServices

Imports Autodesk.AutoCAD.DatabaseServices
Imports System.IO

Friend Class ReportForm_AcAlignment
    ' User interface controls
    Private m_ctlStartStation As CtrlStationTextBox
    ''' <summary>
    ''' The start and end station wrappers are both handed to the alignment list view when it is
    ''' initialized, so they must exist before it does.
    ''' </summary>
    Private m_ctlEndStation As CtrlStationTextBox
    ''' <summary>
    ''' Wraps m_lvAlignments. Its checked items drive every report; each item's Tag is cast to
    ''' AeccAlignment, and SubItems(1) supplies the label used when an alignment fails.
    ''' </summary>
    Private m_ctlAlignmentListView As CtrlAlignmentListView
    ''' <summary>
    ''' Shown inside GroupBox_Progress. It is sized to the checked item count and stepped once for
    ''' each alignment that is appended without an exception.
    ''' </summary>
    Private m_ctlProgressBar As CtrlProgressBar
    ''' <summary>
    ''' ReportFileType picks the writer in Button_CreateReport_Click, and SavePath is both the
    ''' output file and the file opened afterwards.
    ''' </summary>
    Private m_ctlSaveReport As CtrlSaveReportFile

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Shared Sub Run()
        ' The dialog is created and shown only when GetAlignmentCount(True) returns more than
        ' zero; otherwise the call does nothing.
        If CtrlAlignmentListView.GetAlignmentCount(True) > 0 Then
            ReportUtilities.RunModalDialog(New Report.ReportForm_AcAlignment)
        End If
    End Sub


    Private Sub ReportForm_AcAlignment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set start/end stations
        m_ctlStartStation = New CtrlStationTextBox()
        ' The station controls are initialized before the list view because the list view's
        ' Initialize receives them.
        m_ctlStartStation.Initialize(TextBox_StartStation)
        m_ctlEndStation = New CtrlStationTextBox()
        m_ctlEndStation.Initialize(TextBox_EndStation)

        ' Initialize custom controls
        Me.m_ctlAlignmentListView = New CtrlAlignmentListView()
        Me.m_ctlAlignmentListView.Initialize(Me.m_lvAlignments, m_ctlStartStation, m_ctlEndStation)

        Me.m_ctlProgressBar = New CtrlProgressBar()
        Me.m_ctlProgressBar.Initialize(Me.ProgressBar_Creating, Me.GroupBox_Progress)

        ' Five flags, all True, are passed to the save control along with Text as its file type
        ' argument.
        Dim _CP_HTML_ As Boolean = True
        Dim _CP_DOC_ As Boolean = True
        Dim _CP_EXCEL_ As Boolean = True
        Dim _CP_PDF_ As Boolean = True
        Dim _CP_TEXT_ As Boolean = True
        Me.m_ctlSaveReport = New CtrlSaveReportFile(Me.Button_Save, Me.TextBox_SaveReport, ReportConverter.FileType.Text, _CP_HTML_, _CP_DOC_, _CP_EXCEL_, _CP_PDF_, _CP_TEXT_)
    End Sub

    Private Sub Button_CreateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_CreateReport.Click
        ' Verify we have at least one alignment selected
        If Me.m_ctlAlignmentListView.WinListView.CheckedItems.Count = 0 Then
            ReportUtilities.ACADMsgBox(My.Resources.ProjectResources.Alignment_Msg_SelectOneFirst, Nothing, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Set up the progress bar
        Me.m_ctlProgressBar.ProgressBegin(Me.m_ctlAlignmentListView.WinListView.CheckedItems.Count)

        ' Any exception in writing, converting or opening ends the progress bar here and is
        ' shown to the user; the file is then not opened.
        Try
            ' Only the HTML-based branches fill this. The Text branch writes straight to SavePath.
            Dim sHtmlTempPath As String = String.Empty
            ' Each type other than Text takes the same two steps: write the HTML report to a
            ' random temp path, then have ReportConverter produce SavePath in the target format.
            Select Case m_ctlSaveReport.ReportFileType
                Case ReportConverter.FileType.Html
                    sHtmlTempPath = ReportConverter.GetRandomTempHtmlPath()
                    WriteReport_Html(sHtmlTempPath)
                    ReportConverter.GenerateReportFileFromHTML(sHtmlTempPath, m_ctlSaveReport.SavePath, ReportConverter.FileType.Html)
                Case ReportConverter.FileType.Text
                    WriteReport_Txt(m_ctlSaveReport.SavePath)
                Case ReportConverter.FileType.Doc
                    sHtmlTempPath = ReportConverter.GetRandomTempHtmlPath()
                    WriteReport_Html(sHtmlTempPath)
                    ReportConverter.GenerateReportFileFromHTML(sHtmlTempPath, m_ctlSaveReport.SavePath, ReportConverter.FileType.Doc)
                Case ReportConverter.FileType.Excel
                    sHtmlTempPath = ReportConverter.GetRandomTempHtmlPath()
                    WriteReport_Html(sHtmlTempPath)
                    ReportConverter.GenerateReportFileFromHTML(sHtmlTempPath, m_ctlSaveReport.SavePath, ReportConverter.FileType.Excel)
                Case ReportConverter.FileType.Pdf
                    sHtmlTempPath = ReportConverter.GetRandomTempHtmlPath()
                    WriteReport_Html(sHtmlTempPath)
                    ReportConverter.GenerateReportFileFromHTML(sHtmlTempPath, m_ctlSaveReport.SavePath, ReportConverter.FileType.Pdf)
            End Select
            ' The progress bar is ended before the file is opened.
            Me.m_ctlProgressBar.ProgressEnd()

            ' This line is reached only when writing and conversion threw nothing.
            ReportUtilities.OpenFileByDefaultBrowser(m_ctlSaveReport.SavePath)
        Catch ex As Exception
            Me.m_ctlProgressBar.ProgressEnd()
            ReportUtilities.ACADMsgBox(ex.Message, Nothing, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Done.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the title line, then one section per checked alignment. If an alignment throws, a
    ''' blank line and its label with the message are written instead, the loop moves on, and the
    ''' progress bar is not stepped for that item.
    ''' </summary>
    Private Sub WriteReport_Txt(ByVal fileName As String)
        ' Write the report as a text file
        Dim sw As New StreamWriter(fileName)
        sw.WriteLine(My.Resources.ProjectResources.AlignSta_Html_Title)
        For Each lvi As ListViewItem In Me.m_ctlAlignmentListView.WinListView.CheckedItems
            ' Create an entire report
            Dim dStartSta As Double
            Dim dEndSta As Double
            ' Start and end stations are read per item, so each alignment can report its own
            ' range.
            dStartSta = Me.m_ctlAlignmentListView.StartRawStation(lvi)
            dEndSta = Me.m_ctlAlignmentListView.EndRawStation(lvi)

            Try
                ' A Tag that is not an AeccAlignment throws on the cast and is handled by the
                ' Catch below like any other failure.
                AppendReport_Txt(CType(lvi.Tag, AeccAlignment), dStartSta, dEndSta, sw)
                m_ctlProgressBar.PerformStep()
            Catch ex As Exception
                sw.WriteLine("")
                sw.WriteLine(lvi.SubItems(1).Text & ": " & ex.Message)
            End Try
        Next

        ' Closing flushes the writer; the file is complete only after this call.
        sw.Close()
    End Sub

    ''' <summary>
    ''' Produces the HTML that every non-text type is built from. It writes a header, a centered
    ''' title, the user setting and date blocks, and an empty line, then one section per checked
    ''' alignment, and finally the body and html closing calls.
    ''' </summary>
    Private Sub WriteReport_Html(ByVal fileName As String)
        Dim rw As ReportWriter = Nothing

        rw = New ReportWriter(fileName)
        rw.HtmlBegin()
        rw.RenderHeader(My.Resources.ProjectResources.AlignSta_Html_Title)
        rw.BodyBegin()
        rw.RenderH(My.Resources.ProjectResources.AlignSta_Html_Title, 1, "center")
        rw.RenderUserSetting()
        rw.RenderDateInfo()

        rw.RenderLine("", False)


        For Each lvi As ListViewItem In Me.m_ctlAlignmentListView.WinListView.CheckedItems
            ' Create an entire report
            Dim dStartSta As Double
            Dim dEndSta As Double
            dStartSta = Me.m_ctlAlignmentListView.StartRawStation(lvi)
            dEndSta = Me.m_ctlAlignmentListView.EndRawStation(lvi)

            Try
                AppendReport_Html(CType(lvi.Tag, AeccAlignment), dStartSta, dEndSta, rw)
                ' Update the progress bar
                m_ctlProgressBar.PerformStep()
            Catch ex As Exception
                ' A failing alignment becomes one line with its label and the exception message,
                ' so the rest of the report is still written.
                rw.RenderLine(lvi.SubItems(1).Text & ": " & ex.Message, False)
            End Try
        Next

        ' Write HTML tail
        rw.BodyEnd()
        ' BodyEnd and HtmlEnd come after the loop so the tail follows the last alignment's
        ' section.
        rw.HtmlEnd()

    End Sub

    ''' <summary>
    ''' Builds the table-style report through AppendReport, with the same opening as
    ''' WriteReport_Html but no empty line after the date. An alignment that throws is skipped with
    ''' nothing written for it.
    ''' </summary>
    Private Sub WriteHtmlReport(ByVal fileName As String)
        Dim rw As ReportWriter = Nothing

        rw = New ReportWriter(fileName)
        rw.HtmlBegin()
        rw.RenderHeader(My.Resources.ProjectResources.AlignSta_Html_Title)
        rw.BodyBegin()
        rw.RenderH(My.Resources.ProjectResources.AlignSta_Html_Title, 1, "center")
        rw.RenderUserSetting()
        rw.RenderDateInfo()
        For Each lvi As ListViewItem In Me.m_ctlAlignmentListView.WinListView.CheckedItems
            ' Create an entire report
            Dim dStartSta As Double
            Dim dEndSta As Double
            dStartSta = Me.m_ctlAlignmentListView.StartRawStation(lvi)
            dEndSta = Me.m_ctlAlignmentListView.EndRawStation(lvi)

            Try
                AppendReport(CType(lvi.Tag, AeccAlignment), dStartSta, dEndSta, rw)
                ' Update the progress bar
                m_ctlProgressBar.PerformStep()
            Catch ex As Exception

            End Try
        Next

        ' Write HTML tail
        rw.BodyEnd()
        rw.HtmlEnd()

    End Sub

    ''' <summary>
    ''' Writes a starred banner with the drawing file name, the current time, the alignment name,
    ''' the station range and the description. ExtractData_Txt then writes the station data to the
    ''' same writer. Nothing is written when either argument is Nothing.
    ''' </summary>
    Private Sub AppendReport_Txt(ByVal align As AeccAlignment, _
                           ByVal dStaStart As Double, _
                           ByVal dStaEnd As Double, _
                           ByVal sw As StreamWriter)
        If Not (align Is Nothing Or sw Is Nothing) Then
            ' Align name
            Dim sAlignName As String = ""
            ' Align desc
            Dim sAlignDesc As String = ""
            ' The start and end station text
            Dim staStart As String = ""
            ' **********************************************
            sAlignName = My.Resources.ProjectResources.AlignSta_Html_Align_Name
            sAlignName = sAlignName & " " & align.Name
            sAlignDesc = String.Format(My.Resources.ProjectResources.Common_Html_Description_One_Param, " " & align.Description)
            ' Both stations are formatted by GetStationStringWithDerived against this alignment;
            ' the extra leading space goes only before the start value.
            staStart = String.Format(My.Resources.ProjectResources.Alignment_Html_Station_Range, " " & ReportUtilities.GetStationStringWithDerived(align, dStaStart), ReportUtilities.GetStationStringWithDerived(align, dStaEnd))

            sw.WriteLine("")

            sw.WriteLine("*************************************************************************")
            ' The file name comes from the active document's database, so it reflects whichever
            ' drawing is active when the report runs.
            sw.WriteLine("File: " & Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.Filename)
            ' DateTime.Now is concatenated as a string, so it uses the current culture's default
            ' date and time format.
            sw.WriteLine("Report Date: " & DateTime.Now)
            sw.WriteLine(sAlignName)
            sw.WriteLine(staStart)
            sw.WriteLine(sAlignDesc)
            sw.WriteLine("*************************************************************************")

            AcAlignment_ExtractData.ExtractData_Txt(align, dStaStart, dStaEnd, sw)
        End If
    End Sub

    ''' <summary>
    ''' Renders the same banner as AppendReport_Txt, one line at a time through ReportWriter, and
    ''' then lets ExtractData_Html render the body. It is skipped when either argument is Nothing.
    ''' </summary>
    Private Sub AppendReport_Html(ByVal align As AeccAlignment, _
                           ByVal dStaStart As Double, _
                           ByVal dStaEnd As Double, _
                           ByVal rw As ReportWriter)
        If Not (align Is Nothing Or rw Is Nothing) Then
            ' Align name
            Dim sAlignName As String = ""
            ' Align desc
            Dim sAlignDesc As String = ""
            ' The start and end station text
            Dim staStart As String = ""
            ' **********************************************
            sAlignName = My.Resources.ProjectResources.AlignSta_Html_Align_Name
            sAlignName = sAlignName & " " & align.Name
            sAlignDesc = String.Format(My.Resources.ProjectResources.Common_Html_Description_One_Param, " " & align.Description)
            staStart = String.Format(My.Resources.ProjectResources.Alignment_Html_Station_Range, " " & ReportUtilities.GetStationStringWithDerived(align, dStaStart), ReportUtilities.GetStationStringWithDerived(align, dStaEnd))

            rw.RenderLine("", False)

            rw.RenderLine("*************************************************************************", False)
            rw.RenderLine("File: " & Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.Filename, False)
            rw.RenderLine("Report Date: " & DateTime.Now, False)
            rw.RenderLine(sAlignName, False)
            rw.RenderLine(staStart, False)
            rw.RenderLine(sAlignDesc, False)
            rw.RenderLine("*************************************************************************", False)

            AcAlignment_ExtractData.ExtractData_Html(align, dStaStart, dStaEnd, rw)
        End If
    End Sub

    Private Sub AppendReport(ByVal oAlign As AeccAlignment, _
                           ByVal stationStart As Double, _
                           ByVal stationEnd As Double, _
                           ByVal rw As ReportWriter)

        ' Renders a rule, the name, description and station range lines, then a five-column table.
        ' The table is filled from AcAlignment_ExtractData.AlignDataArr after ExtractData has run
        ' for this station range.
        If Not (oAlign Is Nothing Or rw Is Nothing) Then
            ' HR line
            rw.RenderHr()

            ' Alignment name
            Dim sAcNameTmp As String = ""
            ' Align desc
            Dim sAcDescTmp As String = ""
            ' The start and end station text
            Dim sStartSta As String = ""
            ' **********************************************
            sAcNameTmp = My.Resources.ProjectResources.AlignSta_Html_Align_Name
            sAcNameTmp = sAcNameTmp & " " & oAlign.Name
            rw.RenderLine(sAcNameTmp, False)

            sAcDescTmp = String.Format(My.Resources.ProjectResources.Common_Html_Description_One_Param, " " & oAlign.Description)
            rw.RenderLine(sAcDescTmp, False)

            sStartSta = String.Format(My.Resources.ProjectResources.Alignment_Html_Station_Range, " " & ReportUtilities.GetStationStringWithDerived(oAlign, stationStart), ReportUtilities.GetStationStringWithDerived(oAlign, stationEnd))
            rw.RenderLine(sStartSta, False)

            rw.RenderBr()
            ' **********************************************

            rw.TableBegin("1", "100%")

            ' Write table title
            rw.TrBegin()
            rw.RenderTd(My.Resources.ProjectResources.AlignSta_Html_TblTitle_Sta, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            rw.RenderTd(My.Resources.ProjectResources.AlignSta_Html_TblTitle_Northing, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            rw.RenderTd(My.Resources.ProjectResources.AlignSta_Html_TblTitle_Easting, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            rw.RenderTd(My.Resources.ProjectResources.AlignSta_Html_TblTitle_Distance, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            rw.RenderTd(My.Resources.ProjectResources.AlignSta_Html_TblTitle_Direction, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
            rw.TrEnd()

            ' Extract the station data for the given station range.
            AcAlignment_ExtractData.ExtractData(oAlign, stationStart, stationEnd)

            ' Output all the data rows into the table.
            Dim nC As Integer = 0
            ' Each entry is read as an object array of at least five items. Indexes 0 to 2 fill
            ' the station row, and 3 and 4 fill the distance and direction row.
            Dim objDataArr As Object()

            ' Loop through the extracted data to fill the table.
            For Each objDataArr In AcAlignment_ExtractData.AlignDataArr.Values
                ' A Nothing entry ends the loop, so no entries after it are rendered.
                If (objDataArr Is Nothing) Then Exit For

                ' From the second row on, write the distance and direction from the previous station
                If (nC > 0) Then
                    ' The rows interleave. With three entries A, B and C, the table reads: station
                    ' A; a row with B's items 3 and 4; station B; a row with C's items 3 and 4;
                    ' station C. The first entry never gets a distance row.
                    rw.TrBegin()
                    ' The "&nbsp" text fills the station, northing and easting cells, which stay
                    ' empty on distance rows.
                    rw.RenderTd("&nbsp", False, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                    rw.RenderTd("&nbsp", False, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                    rw.RenderTd("&nbsp", False, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                    rw.RenderTd(CType(objDataArr(3), String), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                    rw.RenderTd(CType(objDataArr(4), String), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                    rw.TrEnd()
                End If

                ' Increment the current number
                nC = nC + 1

                ' Add the station data to the table.
                rw.TrBegin()
                rw.RenderTd(CType(objDataArr(0), String), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                rw.RenderTd(CType(objDataArr(1), String), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                rw.RenderTd(CType(objDataArr(2), String), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                ' Distance and direction cells stay empty on station rows.
                rw.RenderTd("&nbsp", False, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                rw.RenderTd("&nbsp", False, "left", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                rw.TrEnd()

            Next

            rw.TableEnd()

            ' Write a line break in the html
            rw.RenderBr()
        End If
    End Sub

    Private Sub ReportForm_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ' Pressing F1 on the form opens the help topic for this report.
        openHelp() ' open the help file to the specified topic
    End Sub

    Private Sub openHelp()
        ' The topic key is passed unchanged to ReportApplication.InvokeHelp.
        ReportApplication.InvokeHelp("IDH_AECC_REPORTS_CREATE_PI_STATION_REPORT")
    End Sub

#Region "Alignment list UI events"
    Private Sub m_btnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btnCheckAll.Click
        ' Check all listview items.
        For Each lvi As ListViewItem In Me.m_lvAlignments.Items
            ' Only the checked state changes here; the report reads whichever items are checked
            ' when Create Report is clicked.
            lvi.Checked = True
        Next
    End Sub

    Private Sub m_btnUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btnUncheckAll.Click
        ' Uncheck all listview items.
        For Each lvi As ListViewItem In Me.m_lvAlignments.Items
            lvi.Checked = False
        Next
    End Sub

    Private Sub m_btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btnRefresh.Click
        ' Refresh follows the same order as Load. It clears the list, detaches both station
        ' controls from any alignment, reinitializes them on the same text boxes, and then
        ' rebuilds the list view with them.
        Me.m_ctlAlignmentListView.WinListView.Focus()
        ' Update the alignment list on the list view, based on selection.
        Me.m_ctlAlignmentListView.WinListView.Clear()

        ' Reset start and end stations
        m_ctlStartStation.Alignment = Nothing
        ' Both station controls are reset before Initialize so that neither keeps the alignment
        ' selected before the refresh.
        m_ctlEndStation.Alignment = Nothing
        ' Initialize start/end stations
        m_ctlStartStation.Initialize(TextBox_StartStation)
        m_ctlEndStation.Initialize(TextBox_EndStation)

        ' Initialize custom controls
        Me.m_ctlAlignmentListView.Initialize(Me.m_lvAlignments, m_ctlStartStation, m_ctlEndStation)

    End Sub
#End Region

End Class
