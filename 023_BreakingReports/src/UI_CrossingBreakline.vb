' Builds a crossing-breakline report for the selected sources and saves it in the chosen file
' format. Clicking Create Report writes an HTML report to a temporary path, converts it to the
' save path and file type, and opens the result. The check list's radio buttons choose the source:
' survey databases, survey figures in the drawing, or the checked surfaces. Each source becomes
' one or more CrossingCheckResult sections, filled by BreakingTools using the elevation difference
' threshold. AppendReport renders each section. All of these methods advance the same progress
' bar, which is created when the form loads.
Imports System.IO
Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AECC.Interop.Survey
Imports Report
Imports BreakingToolsWrap
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common


Partial Public Class UI_CrossingBreakline
    ''' <summary>
    ''' Both helpers are created in the Load handler, so they must not be used before the form has
    ''' loaded.
    ''' </summary>
    Dim ctlProgressBar As CtrlProgressBar
    Dim ctlSaveReport As CtrlSaveReportFile

    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shared entry point that hands a new instance of the form to ReportUtilities.RunReport.
    ''' </summary>
    Shared Sub CrossingBreakline_RunReport()
        ReportUtilities.RunReport(New UI_CrossingBreakline)
    End Sub

    Private Sub UI_CrossingBreakline_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The threshold accepts 0 up to Int32.MaxValue with three decimals, and each arrow click
        ' changes it by 100.
        Me.numericElevationDifferenceThreshold.Minimum = 0
        Me.numericElevationDifferenceThreshold.Maximum = 2147483647
        Me.numericElevationDifferenceThreshold.Value = 0
        Me.numericElevationDifferenceThreshold.DecimalPlaces = 3
        Me.numericElevationDifferenceThreshold.Increment = 100
        ctlProgressBar = New CtrlProgressBar
        ctlProgressBar.Initialize(Me.ProgressBar_Creating, Me.GroupBox_Progress)
        ctlSaveReport = New CtrlSaveReportFile(Me.TextBox_SaveReport, Me.Button_Save)
        setToolTips()
    End Sub

    ''' <summary>
    ''' Every window message goes through LocalizationUtilities.UpdateCachedCultureInfo before the
    ''' default handling runs.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        LocalizationUtilities.UpdateCachedCultureInfo(m)
        MyBase.WndProc(m)
    End Sub

    Private Sub setToolTips()
        Me.ReportToolTip.SetToolTip(Me.numericElevationDifferenceThreshold, My.Resources.LocalizedStrings.BreakingCheck_ToolTip_ElevationDifferenceThreshold)
    End Sub

    Private Sub Button_Help_Click(sender As Object, e As EventArgs) Handles Button_Help.Click
        ReportUtilities.OpenHelp("IDH_AECC_SURFACE_CROSSING_BREAKLINE_REPORT_DLG")
    End Sub
    ''' <summary>
    ''' Pressing F1 on the form goes to the same help topic as the Help button.
    ''' </summary>
    Private Sub UI_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Button_Help_Click(sender, hlpevent)
    End Sub

    Private Sub Button_Done_Click(sender As Object, e As EventArgs) Handles Button_Done.Click
        Me.Close()
    End Sub

    Private Sub Button_CreateReport_Click(sender As Object, e As EventArgs) Handles Button_CreateReport.Click
        If Me.Group_CheckList.readyToCreate Then
            ' The bar gets one step more than the check list reports, because WriteHtmlReport also
            ' takes a step right after the header is written.
            ctlProgressBar.ProgressBegin(Me.Group_CheckList.progressSteps + 1)
            Try
                ' The report is always written as HTML to a temporary file first. It is then
                ' converted into the file type and path chosen in the save control.
                Dim sReportPathHTML As String = ReportConverter.GetRandomTempHtmlPath()
                WriteHtmlReport(sReportPathHTML)
                ReportConverter.GenerateReportFileFromHTML(sReportPathHTML, ctlSaveReport.SavePath, ctlSaveReport.ReportFileType)

            Catch ex As Exception
                ' Any failure ends the progress bar, shows the error message and returns without
                ' opening a file.
                ctlProgressBar.ProgressEnd()
                ReportUtilities.ACADMsgBox(ex.Message)
                Exit Sub
            End Try
            ' The bar is ended before the saved file is opened, so it is not left running while
            ' the file opens.
            ctlProgressBar.ProgressEnd()
            ReportUtilities.OpenFileByDefaultBrowser(ctlSaveReport.SavePath)
        End If
    End Sub

    ''' <summary>
    ''' Writes the document in a fixed order: opening tags, header, title, user settings and date,
    ''' one progress step, and then one section per result before the closing tags. The crossing
    ''' check itself runs inside this method, after the header has already been written.
    ''' </summary>
    Private Sub WriteHtmlReport(ByVal fileName As String)
        Dim oHtmlWriter As New ReportWriter(fileName)
        oHtmlWriter.HtmlBegin()
        oHtmlWriter.RenderHeader(My.Resources.LocalizedStrings.CrossingBreakline_Html_Title)
        oHtmlWriter.BodyBegin()
        oHtmlWriter.RenderH(My.Resources.LocalizedStrings.CrossingBreakline_Html_Title, 1, "center")
        oHtmlWriter.RenderUserSetting()
        oHtmlWriter.RenderDateInfo()
        ctlProgressBar.PerformStep()

        Dim reportCrossing As List(Of CrossingCheckResult) = createCrossingReport()

        For Each resTable As CrossingCheckResult In reportCrossing
            AppendReport(oHtmlWriter, resTable)
            ctlProgressBar.PerformStep()

        Next
        oHtmlWriter.BodyEnd()
        oHtmlWriter.HtmlEnd()
    End Sub

    <System.Runtime.Versioning.SupportedOSPlatform("windows")>
    Private Sub AppendReport(ByVal oHtmlWriter As ReportWriter, ByVal resTable As CrossingCheckResult)
        oHtmlWriter.RenderHr()

        For Each sDescription As String In resTable.mDescriptions
            oHtmlWriter.RenderLine(sDescription, False)
        Next
        oHtmlWriter.RenderBr()

        oHtmlWriter.TableBegin("1", "100%")

        oHtmlWriter.TrBegin()
        oHtmlWriter.RenderTd(My.Resources.LocalizedStrings.CrossingBreakline_Html_Breakline1, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.RenderTd(My.Resources.LocalizedStrings.CrossingBreakline_Html_Breakline2, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.RenderTd(My.Resources.LocalizedStrings.CrossingBreakline_Html_Northing, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.RenderTd(My.Resources.LocalizedStrings.CrossingBreakline_Html_Easting, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.RenderTd(My.Resources.LocalizedStrings.CrossingBreakline_Html_ElevDiff, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.TrEnd()

        For Each surCheck As BreakingToolsWrap.CrossingData In resTable.mCrossingDatas
            oHtmlWriter.TrBegin()
            oHtmlWriter.RenderTd(surCheck.breakline1Name, False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.RenderTd(surCheck.breakline2Name, False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.RenderTd(LocalizationUtilities.ConsiderLocalSettings(surCheck.northing), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.RenderTd(LocalizationUtilities.ConsiderLocalSettings(surCheck.easting), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.RenderTd(LocalizationUtilities.ConsiderLocalSettings(surCheck.elevationDifference), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.TrEnd()
        Next
        oHtmlWriter.TableEnd()
        oHtmlWriter.RenderBr()
    End Sub

    ''' <summary>
    ''' Holds one report section: its description lines and its crossing rows. Both lists are
    ''' created in the constructor, so BreakingTools can add crossings to mCrossingDatas directly.
    ''' </summary>
    Friend Class CrossingCheckResult
        Public mDescriptions As List(Of String)
        Public mCrossingDatas As List(Of BreakingToolsWrap.CrossingData)

        Sub New()
            mDescriptions = New List(Of String)
            mCrossingDatas = New List(Of BreakingToolsWrap.CrossingData)
        End Sub
    End Class

    ''' <summary>
    ''' The checked radio button decides which single source is used. If none is checked, the list
    ''' comes back empty and the report contains only its header.
    ''' </summary>
    Private Function createCrossingReport() As List(Of CrossingCheckResult)
        Dim report As New List(Of CrossingCheckResult)
        If Group_CheckList.Radio_SurveyDB.Checked Then
            createSurveyDBCrossingReport(report)

        ElseIf Group_CheckList.Radio_SurveyFig.Checked Then
            createSurveyFigCrossingReport(report)

        ElseIf Group_CheckList.Radio_Surface.Checked Then
            createSurfacesCrossingReport(report)
        End If

        Return report
    End Function

    ''' <summary>
    ''' Makes one section per checked surface, whose Tag holds the IAeccSurface. The section is
    ''' headed by the surface name and description, and its rows come from the surface ObjectID and
    ''' the threshold.
    ''' </summary>
    Private Sub createSurfacesCrossingReport(ByRef reportResults As List(Of CrossingCheckResult))
        For Each item As ListViewItem In Group_CheckList.ListView_CheckSource.CheckedItems
            Dim surface As IAeccSurface = item.Tag
            Dim surReport As New CrossingCheckResult()
            surReport.mDescriptions.Add(My.Resources.LocalizedStrings.BreakingCheck_Html_SurfaceName & " " & surface.Name)
            surReport.mDescriptions.Add(My.Resources.LocalizedStrings.BreakingCheck_Html_SurfaceDesc & " " & surface.Description)
            BreakingTools.getSurfacesCrossingReport(surface.ObjectID, Me.numericElevationDifferenceThreshold.Value, surReport.mCrossingDatas)
            reportResults.Add(surReport)
            ctlProgressBar.PerformStep()
        Next
    End Sub

    ''' <summary>
    ''' Makes exactly one section, for the whole drawing, no matter which list items are checked. It
    ''' is headed by the document name.
    ''' </summary>
    Private Sub createSurveyFigCrossingReport(ByRef reportResults As List(Of CrossingCheckResult))
        Dim surfReport As New CrossingCheckResult()
        surfReport.mDescriptions.Add(My.Resources.LocalizedStrings.BreakingCheck_Html_DrawingName & " " & ReportUtilities.AeccDoc.Name)
        BreakingTools.getSurveyFigCrossingReport(Me.numericElevationDifferenceThreshold.Value, surfReport.mCrossingDatas)
        reportResults.Add(surfReport)
        ctlProgressBar.PerformStep()
    End Sub

    ''' <summary>
    ''' Makes one section per checked survey project, whose Tag holds the IAeccSurveyProject. Its
    ''' rows are looked up by the project GUID with the threshold.
    ''' </summary>
    Private Sub createSurveyDBCrossingReport(ByRef reportResults As List(Of CrossingCheckResult))
        For Each item As ListViewItem In Group_CheckList.ListView_CheckSource.CheckedItems
            Dim surveyProject As IAeccSurveyProject = item.Tag
            ' A COMException raised while opening or reading a project is caught here. That
            ' project then gets no section and no progress step, and the loop moves on to the next
            ' one.
            Try
                ' The project is opened before its name, path and GUID are read.
                surveyProject.OpenEx(True)
                Try
                    Dim surveyReport As New CrossingCheckResult()
                    surveyReport.mDescriptions.Add(My.Resources.LocalizedStrings.BreakingCheck_Html_SurveyDBName & " " & surveyProject.Name)
                    surveyReport.mDescriptions.Add(My.Resources.LocalizedStrings.BreakingCheck_Html_SurveyDBPath & " " & surveyProject.Path)
                    BreakingTools.getSurveyDBCrossingReport(surveyProject.ProjectGUID, Me.numericElevationDifferenceThreshold.Value, surveyReport.mCrossingDatas)
                    reportResults.Add(surveyReport)
                    ctlProgressBar.PerformStep()
                Finally
                    ' Close runs in Finally, so a project that was opened is closed even when
                    ' building its section throws.
                    surveyProject.Close()
                End Try
            Catch ex As System.Runtime.InteropServices.COMException

            End Try
        Next
    End Sub

End Class
