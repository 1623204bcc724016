Imports Autodesk.AECC.Interop.Land

''' <summary>
''' Vertical curve report: for each checked profile, one row per vertical curve within the station
''' range with its PVC, PVI and PVT stations and elevations, grades, length and K.
''' </summary>
Friend Class ReportForm_ProfPVCurve
    Inherits ReportForm_Base

    ''' <summary>
    ''' Each item's Tag holds the AeccProfile that gets reported, and only checked items are
    ''' reported.
    ''' </summary>
    Friend m_lvProfiles As New ListView With {.Name = "m_lvProfiles", .Width = 480, .Height = 160}
    Friend TextBox_StartStation As New TextBox With {.Name = "TextBox_StartStation", .Width = 120}
    Friend TextBox_EndStation As New TextBox With {.Name = "TextBox_EndStation", .Width = 120}
    Friend TextBox_SaveReport As New TextBox With {.Name = "TextBox_SaveReport", .Width = 440}
    Friend Button_Save As New Button With {.Name = "Button_Save", .Text = "...", .Width = 30}
    Friend ProgressBar_Creating As New ProgressBar With {.Name = "ProgressBar_Creating", .Width = 460}
    Friend GroupBox_Progress As New GroupBox With {.Name = "GroupBox_Progress", .Text = "Progress", .Width = 480, .Height = 50}

    ''' <summary>
    ''' These helpers are created in Form_Load rather than in the constructor, so the Create Report
    ''' handler depends on the form having loaded first.
    ''' </summary>
    Private m_ctlSaveReport As CtrlSaveReportFile
    Private m_ctlProgressBar As CtrlProgressBar
    Private m_ctlProfileListView As CtrlProfileListView
    Private m_ctlStartStation As CtrlStationTextBox
    Private m_ctlEndStation As CtrlStationTextBox

    Public Shared Sub Run()
        ' The dialog opens only when the reported profile count is above zero; otherwise Run
        ' returns without showing anything.
        If CtrlProfileListView.GetProfileCount(AeccProfileType.aeccFinishedGround, True) > 0 Then
            Using frm As New ReportForm_ProfPVCurve()
                ReportUtilities.RunModalDialog(frm)
            End Using
        End If
    End Sub

    Public Sub New()
        Dim flow As FlowLayoutPanel = NewFlow(False)
        flow.Controls.Add(Caption("Profiles:"))
        flow.Controls.Add(m_lvProfiles)
        flow.Controls.Add(Row(Caption("Start station:"), TextBox_StartStation, Caption("End station:"), TextBox_EndStation))
        flow.Controls.Add(Caption("Save report to:"))
        flow.Controls.Add(Row(TextBox_SaveReport, Button_Save))
        LayOut("Vertical Curve Report", flow, GroupBox_Progress, ProgressBar_Creating, New Size(510, 420))
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        m_ctlSaveReport = New CtrlSaveReportFile(Button_Save, TextBox_SaveReport, ReportConverter.FileType.Html, True, True, True, True, True)
        m_ctlProgressBar = New CtrlProgressBar
        m_ctlProgressBar.Initialize(ProgressBar_Creating, GroupBox_Progress)
        m_ctlStartStation = New CtrlStationTextBox
        m_ctlStartStation.Initialize(TextBox_StartStation)
        m_ctlEndStation = New CtrlStationTextBox
        m_ctlEndStation.Initialize(TextBox_EndStation)
        m_ctlProfileListView = New CtrlProfileListView
        ' The station helpers must exist before this call, because the list view takes them and
        ' later supplies each item's start and end raw stations from them.
        m_ctlProfileListView.Initialize(m_lvProfiles, m_ctlStartStation, m_ctlEndStation)
    End Sub

    Private Sub Button_CreateReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_CreateReport.Click
        ' Without at least one checked profile there is nothing to write, so the user is told and
        ' no file is produced.
        If m_ctlProfileListView.WinListView.CheckedItems.Count = 0 Then
            ReportUtilities.ACADMsgBox(My.Resources.ProjectResources.Profile_Msg_SelectOneFirst, Nothing, MsgBoxStyle.OkOnly)
            Return
        End If
        ' The progress range equals the checked count, and WriteHtmlReport steps once per checked
        ' item, so the bar ends full.
        m_ctlProgressBar.ProgressBegin(m_ctlProfileListView.WinListView.CheckedItems.Count)
        Try
            ' The report is always built as HTML in a temporary file, then converted to the chosen
            ' file type at the save path.
            Dim sHtml As String = ReportConverter.GetRandomTempHtmlPath()
            WriteHtmlReport(sHtml)
            ReportConverter.GenerateReportFileFromHTML(sHtml, m_ctlSaveReport.SavePath, m_ctlSaveReport.ReportFileType)
        Catch ex As Exception
            ' On any failure the progress display is closed and the message shown, and the return
            ' skips opening the browser.
            m_ctlProgressBar.ProgressEnd()
            ReportUtilities.ACADMsgBox(ex.Message, Nothing, MsgBoxStyle.OkOnly)
            Return
        End Try
        m_ctlProgressBar.ProgressEnd()
        ReportUtilities.OpenFileByDefaultBrowser(m_ctlSaveReport.SavePath)
    End Sub

    Private Sub WriteHtmlReport(ByVal fileName As String)
        Dim rw As ReportWriter = BeginHtmlReport(fileName)
        For Each item As ListViewItem In m_ctlProfileListView.WinListView.CheckedItems
            ' An exception from one profile is caught here, so the remaining profiles are still
            ' written and the progress still steps.
            Try
                AppendReport(CType(item.Tag, AeccProfile), m_ctlProfileListView.StartRawStation(item), m_ctlProfileListView.EndRawStation(item), rw)
            Catch ex As Exception
            End Try
            m_ctlProgressBar.PerformStep()
        Next
        ' The body and document are closed once, after every profile section has been appended.
        rw.BodyEnd()
        rw.HtmlEnd()
    End Sub

    Private Shared Sub AppendReport(ByVal oProfile As AeccProfile, ByVal dStart As Double, ByVal dEnd As Double, ByVal rw As ReportWriter)
        rw.RenderHr()
        rw.RenderLine(My.Resources.ProjectResources.ProfPVICurve_Html_ProfileNameLabel & " " & oProfile.Name, False)
        rw.RenderLine(String.Format(My.Resources.ProjectResources.Alignment_Html_Station_Range,
                                    ReportUtilities.GetStationStringWithDerived(oProfile.Alignment, dStart),
                                    ReportUtilities.GetStationStringWithDerived(oProfile.Alignment, dEnd)), False)
        rw.RenderBr()
        ' ExtractData fills the shared ProfileDataArr read below, so it must run before the table
        ' loop, and each profile replaces the previous profile's data.
        ProfPVICurve_ExtractData.ExtractData(oProfile, dStart, dEnd)
        rw.TableBegin("1", "100%")
        rw.TrBegin()
        For Each title As String In {"Curve", "Type", "PVC Station", "PVC Elevation", "PVI Station", "PVI Elevation", "PVT Station", "PVT Elevation",
                                     "Grade In (%)", "Grade Out (%)", "A (%)", "Length", "K"}
            rw.RenderTd(title, True, "left")
        Next
        rw.TrEnd()
        Dim n As Integer = 0
        For Each row As Object In ProfPVICurve_ExtractData.ProfileDataArr
            ' A Nothing row marks the end of the filled data, and rows with no curve data in slot
            ' 3 are skipped, so the curve number n counts only rows that have curves.
            If row Is Nothing Then Exit For
            If row(3) Is Nothing Then Continue For
            Dim c As Object = row(3)
            n += 1
            rw.TrBegin()
            rw.RenderTd(n.ToString(), False, "left")
            ' Any curve type other than sag is labelled a crest curve.
            rw.RenderTd(If(c(0) = AeccProfileVerticalCurveType.aeccSag, My.Resources.ProjectResources.ProfPVICurve_Html_SagCurve, My.Resources.ProjectResources.ProfPVICurve_Html_CrestCurve), False, "left")
            ' The values follow the header order: c(1) and c(2) for PVC, row(0) and row(1) for
            ' PVI, c(3) and c(4) for PVT, then c(9) grade in, row(2) grade out, c(10) A, c(11)
            ' length and c(12) K, which is eleven cells after Curve and Type.
            For Each v As Object In {c(1), c(2), row(0), row(1), c(3), c(4), c(9), row(2), c(10), c(11), c(12)}
                rw.RenderTd(CStr(v), False, "right")
            Next
            rw.TrEnd()
        Next
        rw.TableEnd()
        rw.RenderBr()
    End Sub
End Class
