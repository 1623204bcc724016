' Lets the user set breakline check limits (maximum segment length, maximum elevation change, and
' a minimum and maximum elevation), run the check over the sources chosen in the check list group,
' and save the findings as a report. Pressing Create writes an HTML file to a temporary path,
' converts it to the chosen save path and file type, and opens the result. While the HTML is
' written, createCheckReport picks surfaces, survey databases or survey figures from the selected
' radio button. For each source, BreakingTools fills a SegmentCheckResult, and AppendReport
' renders it as a table. The progress bar and save-file helpers are created in Load and shared by
' every later step.
Imports BreakingToolsWrap
Imports Autodesk.AECC.Interop
Imports Autodesk.AECC.Interop.Survey
Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AECC.Interop.UiLand
Imports Autodesk.AECC.Interop.UiSurvey
Imports BreakingReports.Report
Imports BreakingReports.LocalizationUtilities
Imports System.Runtime.InteropServices

Imports BreakingReports.My.Resources

<System.Runtime.Versioning.SupportedOSPlatform("windows")> _
Public Class UI_BreakingCheck

    ''' <summary>
    ''' Entry point that passes a new instance of this form to ReportUtilities.RunReport.
    ''' </summary>
    Public Shared Sub BreaklineCheck_RunReport()
        ReportUtilities.RunReport(New UI_BreakingCheck)
    End Sub

    ''' <summary>
    ''' Sets ranges and defaults for the four limits. The default minimum elevation (0) is below the
    ''' default maximum (100), so the elevation validation does not block focus changes at start.
    ''' </summary>
    Private Sub UI_BreakingCheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初始化控件
        'numericMaxLength
        numericMaxLength.Minimum = 0
        ' Maximum is raised before Value is assigned because NumericUpDown rejects a Value outside
        ' Minimum..Maximum. Its default Maximum is 100, so assigning 1000 to numericDeltaZ first
        ' would throw.
        numericMaxLength.Maximum = Int32.MaxValue
        numericMaxLength.Value = 100
        numericMaxLength.DecimalPlaces = 3
        numericMaxLength.Increment = 100
        'numericDetaZ
        numericDeltaZ.Minimum = 0
        numericDeltaZ.Maximum = Int32.MaxValue
        numericDeltaZ.Value = 1000
        numericDeltaZ.DecimalPlaces = 3
        numericDeltaZ.Increment = 100
        'numericMinElev
        numericMinElev.Minimum = Int32.MinValue
        numericMinElev.Maximum = Int32.MaxValue
        numericMinElev.Value = 0
        numericMinElev.DecimalPlaces = 3
        numericMinElev.Increment = 100
        'numericMaxElev
        numericMaxElev.Minimum = Int32.MinValue
        numericMaxElev.Maximum = Int32.MaxValue
        numericMaxElev.Value = 100
        numericMaxElev.DecimalPlaces = 3
        numericMaxElev.Increment = 100

        ' These helpers are used later by Button_CreateReport_Click and the check methods, so Load
        ' must run before a report is created.
        ctlProgressBar = New Report.CtrlProgressBar()
        ctlProgressBar.Initialize(ProgressBar_Creating, GroupBox_Progress)


        ctlSaveReport = New Report.CtrlSaveReportFile(TextBox_SaveReport, Button_Save)

        setToolTips()
    End Sub

    ''' <summary>
    ''' Every window message goes to UpdateCachedCultureInfo before normal handling, so the culture
    ''' used by ConsiderLocalSettings is kept current.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        UpdateCachedCultureInfo(m)
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Builds a new parameter object from the current control values, converting Decimal to Double.
    ''' Each source check therefore gets the limits as they stand at that moment.
    ''' </summary>
    Private Function getCheckParameter() As CheckParameter
        Return New CheckParameter With {.maxLength = CDbl(numericMaxLength.Value), _
                                          .maxDeltaZ = CDbl(numericDeltaZ.Value), _
                                          .maxElev = CDbl(numericMaxElev.Value), _
                                          .minElev = CDbl(numericMinElev.Value)}
    End Function

    Private Sub setToolTips()
        Dim tt As String = LocalizedStrings.BreakingCheck_ToolTip_MaxLen
        ReportToolTip.SetToolTip(numericMaxLength, tt)
        tt = LocalizedStrings.BreakingCheck_ToolTip_MaxDeltaZ
        ReportToolTip.SetToolTip(numericDeltaZ, tt)
        tt = LocalizedStrings.BreakingCheck_ToolTip_MaxElev
        ReportToolTip.SetToolTip(numericMaxElev, tt)
        tt = LocalizedStrings.BreakingCheck_ToolTip_MinElev
        ReportToolTip.SetToolTip(numericMinElev, tt)
    End Sub

    Private Sub Button_Help_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Help.Click
        ReportUtilities.OpenHelp("IDH_AECC_SURFACE_BREAKLINE_CHECK_REPORT_DLG")
    End Sub
    ''' <summary>
    ''' F1 help opens the same topic as the Help button. HelpEventArgs is passed where EventArgs is
    ''' expected.
    ''' </summary>
    Private Sub UI_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        Button_Help_Click(sender, hlpevent)
    End Sub
    Private Sub Button_Done_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Done.Click
        Me.Close()
    End Sub

    Private ctlProgressBar As CtrlProgressBar
    Private ctlSaveReport As CtrlSaveReportFile
    ''' <summary>
    ''' Does nothing unless the check list group reports it is ready. The progress bar is sized from
    ''' the group's step count plus one for the report header. Any exception during writing or
    ''' conversion ends the progress bar, shows the message, and returns before the file is opened.
    ''' </summary>
    Private Sub Button_CreateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_CreateReport.Click
        If Not Group_CheckList.readyToCreate Then Return
        ctlProgressBar.ProgressBegin(Group_CheckList.progressSteps + 1)

        Try
            Dim sTempPath As String = ReportConverter.GetRandomTempHtmlPath()
            WriteHTMLReport(sTempPath)

            ReportConverter.GenerateReportFileFromHTML(sTempPath, ctlSaveReport.SavePath, ctlSaveReport.ReportFileType)

        Catch ex As Exception
            ctlProgressBar.ProgressEnd()
            ReportUtilities.ACADMsgBox(ex.Message)
            Return
        End Try

        ctlProgressBar.ProgressEnd()

        ' Reached only when writing and conversion both succeeded.
        ReportUtilities.OpenFileByDefaultBrowser(ctlSaveReport.SavePath)
    End Sub

    ''' <summary>
    ''' The writer calls must stay paired and ordered (HtmlBegin/HtmlEnd, BodyBegin/BodyEnd), with
    ''' the header written before the body.
    ''' </summary>
    Private Sub WriteHTMLReport(ByVal fileName As String)
        Dim oHtmlWriter As New ReportWriter(fileName)
        oHtmlWriter.HtmlBegin()

        ' Write Head
        oHtmlWriter.RenderHeader(LocalizedStrings.BreakingCheck_Html_Title)
        ' --------------
        ' BEGIN BODY
        ' --------------
        oHtmlWriter.BodyBegin()

        oHtmlWriter.RenderH(LocalizedStrings.BreakingCheck_Html_Title, 1, "center")
        oHtmlWriter.RenderUserSetting()
        oHtmlWriter.RenderDateInfo()
        ' One progress step for the title, user and date block.
        ctlProgressBar.PerformStep()

        ' The checks run here, inside report writing. An exception from a check aborts the whole
        ' report through the caller's Catch.
        Dim checkResults As List(Of SegmentCheckResult) = createCheckReport()

        ' Each result adds one more progress step on top of those performed while the checks ran.
        For Each checkResult As SegmentCheckResult In checkResults
            AppendReport(oHtmlWriter, checkResult)
            ctlProgressBar.PerformStep()
        Next

        ' ------------
        '  END BODY
        ' ------------
        oHtmlWriter.BodyEnd()
        oHtmlWriter.HtmlEnd()
    End Sub

    ''' <summary>
    ''' Renders one result as a rule, its description lines, and a bordered full-width table. The
    ''' table has an eight-column header row and one row per SegmentCheckData. For example, three
    ''' check entries give a table of four rows. Coordinates and elevations pass through
    ''' ConsiderLocalSettings, while the name and problem text are written unchanged.
    ''' </summary>
    Private Sub AppendReport(ByVal oHtmlWriter As ReportWriter, ByVal resTable As SegmentCheckResult)
        ' Render Horizon Line
        oHtmlWriter.RenderHr()

        ' Render Descriptions
        For Each desc As String In resTable.mDescriptions
            oHtmlWriter.RenderLine(desc, False)
        Next

        oHtmlWriter.RenderBr()

        ' Render Results
        oHtmlWriter.TableBegin("1", "100%")

        ' Render Table Title
        oHtmlWriter.TrBegin()
        oHtmlWriter.RenderTd(LocalizedStrings.BreakingCheck_Html_Column_BreaklineName, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.RenderTd(LocalizedStrings.BreakingCheck_Html_Column_StartNorthing, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.RenderTd(LocalizedStrings.BreakingCheck_Html_Column_StartEasting, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.RenderTd(LocalizedStrings.BreakingCheck_Html_Column_StartElev, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.RenderTd(LocalizedStrings.BreakingCheck_Html_Column_EndNorthing, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.RenderTd(LocalizedStrings.BreakingCheck_Html_Column_EndEasting, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.RenderTd(LocalizedStrings.BreakingCheck_Html_Column_EndElevation, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.RenderTd(LocalizedStrings.BreakingCheck_Html_Column_Problem, True, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
        oHtmlWriter.TrEnd()

        ' Render
        For Each resData As SegmentCheckData In resTable.mCheckDatas
            oHtmlWriter.TrBegin()
            oHtmlWriter.RenderTd(resData.breaklineName, False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.RenderTd(ConsiderLocalSettings(resData.startNorthing), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.RenderTd(ConsiderLocalSettings(resData.startEasting), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.RenderTd(ConsiderLocalSettings(resData.startElevation), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.RenderTd(ConsiderLocalSettings(resData.endNorthing), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.RenderTd(ConsiderLocalSettings(resData.endEasting), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.RenderTd(ConsiderLocalSettings(resData.endElevation), False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.RenderTd(resData.problem, False, "left", Nothing, Nothing, Nothing, Nothing, Nothing)
            oHtmlWriter.TrEnd()
        Next

        oHtmlWriter.TableEnd()
        oHtmlWriter.RenderBr()
    End Sub

    ''' <summary>
    ''' Holds one report section: the description lines shown above the table and the rows for that
    ''' table.
    ''' </summary>
    Friend Class SegmentCheckResult
        Public mDescriptions As New List(Of String)
        Public mCheckDatas As New List(Of SegmentCheckData)
    End Class

    ''' <summary>
    ''' Only one source kind is checked per report. If no radio button is selected, the list stays
    ''' empty and the report has only the header.
    ''' </summary>
    Private Function createCheckReport() As List(Of SegmentCheckResult)
        Dim reportResults As New List(Of SegmentCheckResult)

        If Group_CheckList.Radio_SurveyDB.Checked Then
            createSurveyDBCheckReport(reportResults)
        ElseIf Group_CheckList.Radio_SurveyFig.Checked Then
            createSurveyFigCheckReport(reportResults)
        ElseIf Group_CheckList.Radio_Surface.Checked Then
            createSurfacesCheckReport(reportResults)
        End If

        Return reportResults
    End Function

    ''' <summary>
    ''' Adds one result per checked surface. Each list item's Tag holds the surface, and its
    ''' ObjectID is converted to IntPtr for BreakingTools. The list is filled in place.
    ''' </summary>
    Private Sub createSurfacesCheckReport(ByRef reportResults As List(Of SegmentCheckResult))
        Dim aeccSurface As IAeccSurface

        For Each oItem As ListViewItem In Group_CheckList.ListView_CheckSource.CheckedItems
            aeccSurface = CType(oItem.Tag, IAeccSurface)

            Dim resItem As New SegmentCheckResult()
            resItem.mDescriptions.Add(LocalizedStrings.BreakingCheck_Html_SurfaceName & " " & aeccSurface.Name)
            resItem.mDescriptions.Add(LocalizedStrings.BreakingCheck_Html_SurfaceDesc & " " & aeccSurface.Description)
            addCheckRulesDescription(resItem.mDescriptions)

            BreakingTools.getSurfacesCheckReport(CType(aeccSurface.ObjectID, IntPtr), _
                                                      getCheckParameter(), _
                                                      resItem.mCheckDatas)

            reportResults.Add(resItem)
            ' One progress step per surface checked.
            ctlProgressBar.PerformStep()
        Next
    End Sub
    ''' <summary>
    ''' Records the four limits as they appear in the controls' Text, passed through
    ''' ConsiderLocalSettings, so the report shows each limit next to its results.
    ''' </summary>
    Private Sub addCheckRulesDescription(ByVal desc As List(Of String))
        desc.Add(LocalizedStrings.BreakingCheck_UI_Label_MaxLen & ConsiderLocalSettings(numericMaxLength.Text))
        desc.Add(LocalizedStrings.BreakingCheck_UI_Label_MaxDeltaZ & ConsiderLocalSettings(numericDeltaZ.Text))
        desc.Add(LocalizedStrings.BreakingCheck_UI_Label_MinElev & ConsiderLocalSettings(numericMinElev.Text))
        desc.Add(LocalizedStrings.BreakingCheck_UI_Label_MaxElev & ConsiderLocalSettings(numericMaxElev.Text))
    End Sub

    ''' <summary>
    ''' Survey figures give a single result for the current drawing, labelled with the document
    ''' name, and one progress step.
    ''' </summary>
    Private Sub createSurveyFigCheckReport(ByRef reportResults As List(Of SegmentCheckResult))
        Dim resItem As New SegmentCheckResult()
        resItem.mDescriptions.Add(LocalizedStrings.BreakingCheck_Html_DrawingName & " " & ReportUtilities.AeccDoc.Name)
        addCheckRulesDescription(resItem.mDescriptions)

        BreakingTools.getSurveyFigCheckReport(getCheckParameter(), resItem.mCheckDatas)

        reportResults.Add(resItem)
        ctlProgressBar.PerformStep()
    End Sub

    ''' <summary>
    ''' Each checked project is opened before its GUID is passed to BreakingTools. The inner Finally
    ''' closes the project even if the check throws. A COMException from opening or from the check
    ''' is swallowed, so that project is left out of the report with no message. Other exceptions
    ''' reach Button_CreateReport_Click after the project is closed.
    ''' </summary>
    Private Sub createSurveyDBCheckReport(ByRef reportResults As List(Of SegmentCheckResult))
        Dim project As IAeccSurveyProject
        For Each oItem As ListViewItem In Group_CheckList.ListView_CheckSource.CheckedItems
            project = CType(oItem.Tag, IAeccSurveyProject)
            Try
                project.OpenEx(True)
                Try
                    Dim resItem As New SegmentCheckResult()
                    resItem.mDescriptions.Add(LocalizedStrings.BreakingCheck_Html_SurveyDBName & " " & project.Name)
                    resItem.mDescriptions.Add(LocalizedStrings.BreakingCheck_Html_SurveyDBPath & " " & project.Path)
                    addCheckRulesDescription(resItem.mDescriptions)

                    BreakingTools.getSurveyDBCheckReport(project.ProjectGUID, _
                                                              getCheckParameter(), _
                                                              resItem.mCheckDatas)
                    ' Added only after the check returns, so a failed project leaves no partial
                    ' section.
                    reportResults.Add(resItem)

                Finally
                    project.Close()
                End Try
            Catch ex As COMException
                ' Open Failed
            End Try


            ' The progress step runs whether or not the project could be opened.
            ctlProgressBar.PerformStep()
        Next
    End Sub

    ''' <summary>
    ''' Cancelling keeps focus in the field, selects its text and shows the error. For example, a
    ''' minimum of 150 against a maximum of 100 is rejected.
    ''' </summary>
    Private Sub numericMinElev_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles numericMinElev.Validating
        If numericMinElev.Value > numericMaxElev.Value Then
            e.Cancel = True
            numericMinElev.Select(0, numericMinElev.Text.Length)
            Me.ErrorProvider_Settings.SetError(numericMinElev, LocalizedStrings.Breakingcheck_UI_MinLessMax)
        End If
    End Sub

    ''' <summary>
    ''' Clears the error once validation passes.
    ''' </summary>
    Private Sub numericMinElev_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numericMinElev.Validated
        Me.ErrorProvider_Settings.SetError(numericMinElev, "")
    End Sub

    ''' <summary>
    ''' Uses the same test as the minimum field, so correcting either field lets both validate.
    ''' </summary>
    Private Sub numericMaxElev_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles numericMaxElev.Validating
        If numericMinElev.Value > numericMaxElev.Value Then
            e.Cancel = True
            numericMaxElev.Select(0, numericMaxElev.Text.Length)
            Me.ErrorProvider_Settings.SetError(numericMaxElev, LocalizedStrings.BreakingCheck_UI_MaxGreaterMin)
        End If
    End Sub

    ''' <summary>
    ''' Clears the error once validation passes.
    ''' </summary>
    Private Sub numericMaxElev_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numericMaxElev.Validated
        Me.ErrorProvider_Settings.SetError(numericMaxElev, "")
    End Sub

End Class
