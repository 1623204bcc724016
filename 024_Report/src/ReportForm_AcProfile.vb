' Builds a profile design-criteria report for the profiles checked in the form's list view, each
' limited to a start and end station. Run shows the form only when ReadyToOpen finds a
' finished-ground profile, and it always disposes the form afterwards. Create Report writes a
' temporary HTML file through WriteHtmlReport, which calls AppendReport once per checked profile.
' That HTML is then converted to the chosen output type: ConvertToDoc drives Word for Doc, and
' ReportConverter handles every other type. AppendReport depends on
' AcProfile_ExtractData.ExtractData filling the shared pviList before its table rows are read.
Option Explicit On

Imports System.Diagnostics.CodeAnalysis
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Web.UI
Imports Microsoft.Office.Interop
Imports AeccXLand = Autodesk.AECC.Interop.Land

Friend Class ReportForm_AcProfile
    ''' <summary>
    ''' Helper wrappers are created in the Load handler, and the Refresh button re-initializes the
    ''' station and list-view helpers.
    ''' </summary>
    Private m_ctlSaveReport As CtrlSaveReportFile
    Private m_ctlProgressBar As CtrlProgressBar
    Private m_ctlProfileListView As CtrlProfileListView
    Private m_ctlStartStation As CtrlStationTextBox
    Private m_ctlEndStation As CtrlStationTextBox

    ''' <summary>
    ''' Shortens a path string to fit in the given character count by replacing part of it with an
    ''' ellipsis, and writes the result into pszOut; ConvertToDoc uses it for long drawing names in
    ''' the footer.
    ''' </summary>
    <DllImport("shlwapi.dll", EntryPoint:="PathCompactPathEx", CharSet:=CharSet.Auto)> _
    Private Shared Function PathCompactPathEx(<Out()> ByVal pszOut As StringBuilder, ByVal szPath As String, ByVal cchMax As Integer, ByVal dwFlags As Integer) As Boolean
    End Function


    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Any exception while checking or showing the form is swallowed, and the Finally block
    ''' disposes the form even when Exit Sub leaves early.
    ''' </summary>
    Public Shared Sub Run()
        Dim rptForm As New ReportForm_AcProfile
        Try
            ' With no finished-ground profile in the drawing the dialog is never shown.
            If rptForm.ReadyToOpen = False Then
                Exit Sub
            End If
            ReportUtilities.RunModalDialog(rptForm)
        Catch ex As Exception
        Finally
            rptForm.Dispose()
        End Try
    End Sub



    Private Sub ReportForm_AcProfile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim bShowReportDir As Boolean = True
        Dim bAllowOverwrite As Boolean = True
        Dim bShowHtmlType As Boolean = True
        Dim bShowExcelType As Boolean = True
        Dim bShowPdfType As Boolean = True

        ' The save control starts on HTML output with the report directory, overwrite and every
        ' listed file type enabled.
        m_ctlSaveReport = New CtrlSaveReportFile(Me.Button_Save, Me.TextBox_SaveReport, ReportConverter.FileType.Html, bShowReportDir, bAllowOverwrite, bShowHtmlType, bShowExcelType, bShowPdfType)

        m_ctlProgressBar = New CtrlProgressBar
        m_ctlProgressBar.Initialize(ProgressBar_Creating, GroupBox_Progress)

        m_ctlStartStation = New CtrlStationTextBox
        m_ctlStartStation.Initialize(TextBox_StartStation)

        m_ctlEndStation = New CtrlStationTextBox
        m_ctlEndStation.Initialize(TextBox_EndStation)

        m_ctlProfileListView = New CtrlProfileListView
        ' The list-view helper receives both station helpers, so they must be initialized before
        ' this call, as they are here and in the Refresh handler.
        m_ctlProfileListView.Initialize(Me.m_lvProfiles, m_ctlStartStation, m_ctlEndStation)

    End Sub


    Private Sub Button_CreateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_CreateReport.Click
        ' Nothing is written unless at least one profile is checked.
        If m_ctlProfileListView.WinListView.CheckedItems.Count = 0 Then
            Call ReportUtilities.ACADMsgBox(My.Resources.ProjectResources.Profile_Msg_SelectOneFirst, Nothing, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' The bar is sized to the checked-profile count, because WriteHtmlReport performs exactly
        ' one step per checked item.
        m_ctlProgressBar.ProgressBegin(m_ctlProfileListView.WinListView.CheckedItems.Count)

        Try
            ' The report is always rendered as HTML first, and each output type is produced from
            ' that temporary file.
            Dim htmlTempFilePath As String = ReportConverter.GetRandomTempHtmlPath

            WriteHtmlReport(htmlTempFilePath)

            Select Case m_ctlSaveReport.ReportFileType
                Case ReportConverter.FileType.Html
                    ReportConverter.GenerateReportFileFromHTML(htmlTempFilePath, m_ctlSaveReport.SavePath, ReportConverter.FileType.Html)
                Case ReportConverter.FileType.Text
                    ReportConverter.GenerateReportFileFromHTML(htmlTempFilePath, m_ctlSaveReport.SavePath, ReportConverter.FileType.Text)
                Case ReportConverter.FileType.Doc
                    ' Doc output goes through Word automation instead of ReportConverter, so it
                    ' also gets the header, footer and page layout built in ConvertToDoc.
                    Call ConvertToDoc(htmlTempFilePath, m_ctlSaveReport.SavePath)
                Case ReportConverter.FileType.Excel
                    ReportConverter.GenerateReportFileFromHTML(htmlTempFilePath, m_ctlSaveReport.SavePath, ReportConverter.FileType.Excel)
                Case ReportConverter.FileType.Pdf
                    ReportConverter.GenerateReportFileFromHTML(htmlTempFilePath, m_ctlSaveReport.SavePath, ReportConverter.FileType.Pdf)
            End Select

        Catch ex As Exception
            ' A failure ends the progress display, shows the error and returns, so no file is opened.
            m_ctlProgressBar.ProgressEnd()
            Call ReportUtilities.ACADMsgBox(ex.Message, Nothing, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try

        ' This line is only reached on success, so the saved file is opened only after it has been
        ' generated.
        m_ctlProgressBar.ProgressEnd()
        ReportUtilities.OpenFileByDefaultBrowser(m_ctlSaveReport.SavePath)

    End Sub

    Private Sub ReportForm_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        openHelp()
    End Sub

    Private Sub Button_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Done.Click
        Me.Close()
    End Sub
#Region "Write Html Report"
    ''' <summary>
    ''' Writes the HTML page skeleton with title, heading, user settings and date, followed by one
    ''' section per checked profile.
    ''' </summary>
    Private Sub WriteHtmlReport(ByVal fileName As String)

        Dim s As New ReportWriter(fileName)

        s.HtmlBegin()
        s.RenderHeader(My.Resources.ProjectResources.ProfileCriVer_Html_Title)

        'control html width is 7 inch
        s.Render("<div style=""width:7in"">", False)
        s.BodyBegin()
        s.RenderH(My.Resources.ProjectResources.ProfileCriVer_Html_Header, 1, "center")
        s.RenderUserSetting()
        s.RenderBr()
        s.RenderDateInfo()
        s.RenderBr()

        'start station , end station
        For Each lvItem As ListViewItem In m_ctlProfileListView.WinListView.CheckedItems
            Try
                ' The item's Tag must hold an AeccProfile, and its raw start and end stations come
                ' from the list-view helper. A bad cast or extraction failure skips only this
                ' profile, and PerformStep still runs, so the progress bar always completes.
                AppendReport(CType(lvItem.Tag, AeccXLand.AeccProfile), m_ctlProfileListView.StartRawStation(lvItem), m_ctlProfileListView.EndRawStation(lvItem), s)
            Catch ex As System.Exception
                'do nothing, continue to next profile
            End Try
            m_ctlProgressBar.PerformStep()

        Next

        s.BodyEnd()
        s.HtmlEnd()

    End Sub

#End Region

#Region "Write Html Report"
    ''' <summary>
    ''' Writes the profile name, a ten-column table with a header row and one row per PVI, and then
    ''' notes on the sight-distance parameters used.
    ''' </summary>
    Private Sub AppendReport(ByVal oProfile As AeccXLand.AeccProfile, ByVal stationStart As Double, ByVal stationEnd As Double, ByVal rw As ReportWriter)
        ' A missing profile or writer silently produces nothing for this entry.
        If oProfile Is Nothing Or rw Is Nothing Then Exit Sub

        Dim strSubTitle As String = My.Resources.ProjectResources.ProfileCriVer_Html_ProfileNameLabel

        strSubTitle = strSubTitle & " " & oProfile.Name
        rw.RenderLine(strSubTitle)
        rw.RenderBr()

        ' This call must come before the loop below, because the loop reads whatever pviList holds
        ' once extraction for this profile and station range is done.
        AcProfile_ExtractData.ExtractData(oProfile, stationStart, stationEnd)

        strSubTitle = "<TABLE id=ID_ProfileTable border='1' width=""100%"" >"
        rw.Render(strSubTitle)

        rw.WriteLine("<tbody")

        rw.AddAttribute(HtmlTextWriterAttribute.Align, "Center")
        rw.WriteLine(">")

        rw.TrBegin()

        ' The order of these header cells must match the order of the ten PVIData fields written
        ' in each data row below.
        rw.WriteLine("<td>Point</td>")
        rw.WriteLine("<td>Station</td>")
        rw.WriteLine("<td>Elevation</td>")
        rw.WriteLine("<td>Grade<BR>Out<BR>(%)</td>")
        rw.WriteLine("<td>Curve<BR>Length</td>")
        rw.WriteLine("<td>Required<BR>Curve<BR>Length</td>")
        rw.WriteLine("<td>Calculated<BR>SSD</td>")
        rw.WriteLine("<td>Required<BR>SSD</td>")
        rw.WriteLine("<td>Calculated<BR>PSD</td>")
        rw.WriteLine("<td>Required<BR>PSD</td>")

        rw.TrEnd()
        ' The tbody closes after the header row, so the PVI rows follow it inside the table, which
        ' is closed further down.
        rw.WriteLine("</tbody>")
        'write PVI information
        'create html table for PVI info
        For Each vPVIKey As Object In AcProfile_ExtractData.pviList.Keys

            ' Each value in pviList is a PVIData whose fields are joined into the cells as
            ' strings, in header-column order.
            Dim PVIs As AcProfile_ExtractData.PVIData = CType(AcProfile_ExtractData.pviList(vPVIKey), AcProfile_ExtractData.PVIData)
            rw.AddAttribute(HtmlTextWriterAttribute.Align, "Right")
            rw.TrBegin()
            rw.WriteLine("<td>" + PVIs.pvi + "</td>")
            rw.WriteLine("<td>" + PVIs.station + "</td>")
            rw.WriteLine("<td>" + PVIs.elevation + "</td>")
            rw.WriteLine("<td>" + PVIs.gradeOut + "</td>")
            rw.WriteLine("<td>" + PVIs.curveLength + "</td>")
            rw.WriteLine("<td>" + PVIs.requredLength + "</td>")
            rw.WriteLine("<td>" + PVIs.calcSSD + "</td>")
            rw.WriteLine("<td>" + PVIs.reqSSD + "</td>")
            rw.WriteLine("<td>" + PVIs.calcPSD + "</td>")
            rw.WriteLine("<td>" + PVIs.reqPSD + "</td>")
            rw.TrEnd()
        Next

        ' The eye, object and headlight heights come from the drawing's profile creation settings
        ' and are only shown in the notes below the table.
        Dim stoppingEyeHeight As Double = ReportApplication.AeccXDocument.Settings.ProfileSettings.CreationSettings.StoppingEyeHeight.Value
        Dim stoppingObjectHeight As Double = ReportApplication.AeccXDocument.Settings.ProfileSettings.CreationSettings.StoppingObjectHeight.Value
        Dim passingEyeHeight As Double = ReportApplication.AeccXDocument.Settings.ProfileSettings.CreationSettings.PassingEyeHeight.Value
        Dim passingObjectHeight As Double = ReportApplication.AeccXDocument.Settings.ProfileSettings.CreationSettings.PassingObjectHeight.Value
        Dim headlightHeight As Double = ReportApplication.AeccXDocument.Settings.ProfileSettings.CreationSettings.HeadlightHeight.Value

        ' The angle is converted from radians to degrees before formatting. For example, 0.01745
        ' rad × 180 / π ≈ 1.0, so the note shows about 1.0 followed by the degree sign (code point
        ' 176).
        Dim headlightAngle As String = ReportFormat.FormatDistance(ReportApplication.AeccXDocument.Settings.ProfileSettings.CreationSettings.HeadlightAngle.Value * 180 / Math.PI,
            AeccXLand.AeccCoordinateUnitType.aeccCoordinateUnitFoot,
            1,
            AeccXLand.AeccRoundingType.aeccRoundingNormal,
            AeccXLand.AeccSignType.aeccSignNegative, False) _
             & Char.ConvertFromUtf32(176)

        rw.Render("</Table><HR/>")

        ' This note is fixed text and is written for every profile regardless of the values above.
        rw.WriteLine("<p>Minimum of HDM 204.4 (10V or 200'), SSD or PSD</p>")
        rw.WriteLine("<p> SSD Calculation based on: H<sub>eye</sub> = " _
                               & ReportFormat.FormatDistance(stoppingEyeHeight, AeccXLand.AeccCoordinateUnitType.aeccCoordinateUnitFoot, 2, AeccXLand.AeccRoundingType.aeccRoundingNormal, AeccXLand.AeccSignType.aeccSignNegative, True) _
                               & ", H<sub>object</sub> = " _
                               & ReportFormat.FormatDistance(stoppingObjectHeight, AeccXLand.AeccCoordinateUnitType.aeccCoordinateUnitFoot, 2, AeccXLand.AeccRoundingType.aeccRoundingNormal, AeccXLand.AeccSignType.aeccSignNegative, True) _
                               & ", H<sub>headlight</sub> = " _
                               & ReportFormat.FormatDistance(headlightHeight, AeccXLand.AeccCoordinateUnitType.aeccCoordinateUnitFoot, 2, AeccXLand.AeccRoundingType.aeccRoundingNormal, AeccXLand.AeccSignType.aeccSignNegative, True) _
                               & ", headlight angle =" & headlightAngle & "</p>")
        rw.WriteLine("<p> PSD Calculation based on: H<sub>eye</sub> = " _
                               & ReportFormat.FormatDistance(passingEyeHeight, AeccXLand.AeccCoordinateUnitType.aeccCoordinateUnitFoot, 2, AeccXLand.AeccRoundingType.aeccRoundingNormal, AeccXLand.AeccSignType.aeccSignNegative, True) _
                               & ", H<sub>object</sub> =" _
                               & ReportFormat.FormatDistance(passingObjectHeight, AeccXLand.AeccCoordinateUnitType.aeccCoordinateUnitFoot, 2, AeccXLand.AeccRoundingType.aeccRoundingNormal, AeccXLand.AeccSignType.aeccSignNegative, True) _
                               & "</p>")

        rw.RenderBr()

    End Sub

#End Region

    ''' <summary>
    ''' Writes a one-cell table row holding the number. On Error Resume Next makes any writer error
    ''' here pass silently.
    ''' </summary>
    Private Sub WriteCurveInfoStr(ByVal num As Integer, ByVal oHtmlWriter As ReportWriter)

        On Error Resume Next
        oHtmlWriter.TrBegin()
        oHtmlWriter.WriteLine("<td>" & CStr(num) & "</td>")
        oHtmlWriter.TrEnd()
    End Sub


    ''' <summary>
    ''' Opens the temporary HTML in a new Word instance and applies landscape layout and margins. It
    ''' adds a header and footer from the form's text boxes, removes horizontal lines, marks the
    ''' table heading rows and saves a .doc file. Errors are rethrown to Create Report, which shows
    ''' the message.
    ''' </summary>
    <SuppressMessage("Microsoft.Reliability", "CA2001:AvoidCallingProblematicMethods")> _
    Private Sub ConvertToDoc(ByVal fileFrom As String, ByVal fileTo As String)
        Dim oWord As Microsoft.Office.Interop.Word.Application = Nothing
        Dim oDoc As Microsoft.Office.Interop.Word.Document = Nothing
        Try
            oWord = New Word.Application()
            oWord.DisplayAlerts = False
            ' The third positional argument opens the HTML read-only, so the temporary file is
            ' never modified.
            oDoc = oWord.Documents.Open(fileFrom, , True)
            oDoc.ActiveWindow.View.Type = Microsoft.Office.Interop.Word.WdViewType.wdWebView

            ' Any existing target is deleted before the document is built, so a later failure
            ' leaves no file at that path.
            If System.IO.File.Exists(fileTo) Then
                System.IO.File.Delete(fileTo)
            End If

            oDoc.PageSetup.Orientation = Microsoft.Office.Interop.Word.WdOrientation.wdOrientLandscape

            ' 10 inches is 720 points, and this becomes the footer's right tab stop, matching the
            ' header's right stop at 10 inches.
            Dim tableWidthPointer As Integer = CInt(oWord.InchesToPoints(10))

            ' Modify page setup for each section.
            Dim sect As Microsoft.Office.Interop.Word.Section
            For Each sect In oDoc.Sections

                sect.PageSetup.TopMargin = oWord.InchesToPoints(1)
                sect.PageSetup.RightMargin = oWord.InchesToPoints(0.5)
                sect.PageSetup.LeftMargin = oWord.InchesToPoints(0.5)
                sect.PageSetup.BottomMargin = oWord.InchesToPoints(0.5)
                sect.PageSetup.HeaderDistance = oWord.InchesToPoints(1)
                sect.PageSetup.FooterDistance = oWord.InchesToPoints(0.25)
            Next sect


            Dim Coname As String = TextBox_CoRtePm.Text
            Dim Desc As String = TextBox_Annotation.Text
            Dim Author As String = Textbox_Author.Text
            Dim route As String = TextBox_Route.Text
            Dim fileName As String = ""
            Dim ctno As String = TextBox_ContractNo.Text
            Dim units As String = ""

            Dim zoneSettings As AeccXLand.AeccSettingsUnitZone = ReportApplication.AeccXDocument.Settings.DrawingSettings.UnitZoneSettings

            ' Metric drawings are labeled Meters. Otherwise the foot-to-meter conversion flag
            ' chooses between US Survey Feet and International Feet.
            If zoneSettings.DrawingUnits = AeccXLand.AeccDrawingUnitType.aeccDrawingUnitMeters Then
                units = "Meters"
            Else
                If zoneSettings.FootToMeterConversionFlag = AeccXLand.AeccFootToMeterConversionFlag.aeccUseUsSurveyFoot Then
                    units = "US Survey Feet"
                Else
                    units = "International Feet"
                End If
            End If

            fileName = ReportApplication.ActiveDocument.Name.ToString
            ' Names over 70 characters are compacted. The 71-character buffer leaves room for the
            ' terminator, so an 85-character name comes back with part of it replaced by an
            ' ellipsis.
            If fileName.Length > 70 Then
                Dim b As New StringBuilder(71)
                PathCompactPathEx(b, fileName, 70, 0)
                fileName = b.ToString()
            End If

            ' InsertBefore prepends, so the header is built bottom-up. It ends as "Id, Profile
            ' Report - Profile, route" across the left, center and right tab stops, then the
            ' project description with the company text at the right stop.
            Dim r As Word.Range = oDoc.Sections(1).Headers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range
            Dim tabstops As Word.TabStops = r.Paragraphs.TabStops
            tabstops.ClearAll()
            tabstops.Add(0, Word.WdTabAlignment.wdAlignTabLeft, Word.WdTabLeader.wdTabLeaderSpaces)
            tabstops.Add(oWord.InchesToPoints(5), Word.WdTabAlignment.wdAlignTabCenter, Word.WdTabLeader.wdTabLeaderSpaces)
            tabstops.Add(oWord.InchesToPoints(10), Word.WdTabAlignment.wdAlignTabRight, Word.WdTabLeader.wdTabLeaderSpaces)
            r.Font.Size = 10
            r.InsertBefore(Coname & vbCrLf)
            r.InsertBefore("Project Description: " & Desc & vbTab & vbTab)
            r.InsertBefore(route & vbCrLf)
            r.InsertBefore("Profile Report - Profile" & vbTab)
            r.InsertBefore("Id: " & ctno & vbTab)

            ' The footer is also built by prepending. After the NUMPAGES field, " of " and a PAGE
            ' field inserted at the collapsed start, it reads: file name and author, project units
            ' and current time, then a tab and "page of pages".
            r = oDoc.Sections(1).Footers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range
            r.Font.Size = 10
            r.Fields.Add(r, , "NumPages", False)
            r.InsertBefore(" of ")
            r.Collapse(Word.WdCollapseDirection.wdCollapseStart)
            r.Fields.Add(r, , "Page ", False)
            r.InsertBefore(vbTab)
            r.InsertBefore(System.DateTime.Now.ToString & vbCrLf)
            r.InsertBefore("Project units: " & units & vbTab)
            r.InsertBefore("Generated by: " & Author & vbCrLf)
            r.InsertBefore("Filename: " & fileName & vbTab)
            ' The tab stops are set after the text is in place, so they apply to the footer's
            ' paragraphs as they now stand.
            tabstops = r.Paragraphs.TabStops
            tabstops.ClearAll()

            tabstops.Add(0, Word.WdTabAlignment.wdAlignTabLeft, Word.WdTabLeader.wdTabLeaderSpaces)
            tabstops.Add(tableWidthPointer, Word.WdTabAlignment.wdAlignTabRight, Word.WdTabLeader.wdTabLeaderSpaces)

            Dim rc As Word.Range = oDoc.Content
            Dim line As Word.InlineShape
            ' Horizontal-line inline shapes, such as those from the report's <HR/> rules, are
            ' removed from the Word output.
            For Each line In oDoc.InlineShapes
                If line.Type = Word.WdInlineShapeType.wdInlineShapeHorizontalLine Then
                    line.Delete()
                End If
            Next line
            ' The report table must exist. If there is none, Tables(1) throws, and the error
            ' reaches the user through the rethrow below.
            Dim tb As Word.Table = oDoc.Tables(1)
            ' Marking the first two rows as heading rows makes them repeat at the top of each page
            ' the table spans.
            tb.Rows(1).HeadingFormat = True
            tb.Rows(2).HeadingFormat = True
            tb.Rows(2).Borders(Word.WdBorderType.wdBorderBottom).Visible = True

            ' Turn the web view option back off.
            oDoc.ActiveWindow.View.Type = Microsoft.Office.Interop.Word.WdViewType.wdNormalView

            ' The view returns to normal before saving, and the file is written in Word's binary
            ' .doc format.
            oDoc.SaveAs(fileTo, Word.WdSaveFormat.wdFormatDocument)
        Catch
            ' Pass the error to the caller.
            Throw
        Finally
            ' Close and Quit run on both success and failure, so the Word instance started above
            ' is shut down either way.
            If (oDoc IsNot Nothing) Then
                oDoc.Close()
                oDoc = Nothing
            End If

            If (oWord IsNot Nothing) Then
                oWord.Quit()
                oWord = Nothing
            End If
        End Try

    End Sub


    ''' <summary>
    ''' The form opens only if at least one finished-ground profile is counted; the second argument
    ''' is passed as True.
    ''' </summary>
    Private Function ReadyToOpen() As Boolean
        'criteria verification is the only check mark in the profile list view, 
        'these profiles are culling from DEFAULTPROFILE container
        If CtrlProfileListView.GetProfileCount(AeccXLand.AeccProfileType.aeccFinishedGround, True) < 1 Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub openHelp()
        ReportApplication.InvokeHelp("IDH_AECC_REPORTS_CREATE_PROFILE_DESIGN_CRITERIA_VERIFICATION")
    End Sub

    ''' <summary>
    ''' Checking every item means all listed profiles go into the next report.
    ''' </summary>
    Private Sub m_btnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btnCheckAll.Click
        For Each item As ListViewItem In m_lvProfiles.Items
            item.Checked = True
        Next
    End Sub

    Private Sub m_btnUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btnUncheckAll.Click
        For Each item As ListViewItem In m_lvProfiles.Items
            item.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Clears the list and the station alignments, then re-initializes the station helpers before
    ''' the list-view helper, in the same order as the Load handler.
    ''' </summary>
    Private Sub m_btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btnRefresh.Click
        m_ctlProfileListView.WinListView.Focus()
        m_ctlProfileListView.WinListView.Clear()

        m_ctlStartStation.Alignment = Nothing
        m_ctlEndStation.Alignment = Nothing

        m_ctlStartStation.Initialize(TextBox_StartStation)
        m_ctlEndStation.Initialize(TextBox_EndStation)

        m_ctlProfileListView.Initialize(Me.m_lvProfiles, m_ctlStartStation, m_ctlEndStation)
    End Sub

End Class
