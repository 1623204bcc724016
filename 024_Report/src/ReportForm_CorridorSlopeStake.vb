Imports Autodesk.AECC.Interop.Land
Imports Autodesk.Civil.ApplicationServices

''' <summary>
''' Slope stake report of a corridor: for the sample lines of a group along a baseline of the corridor,
''' the corridor section's points and links left and right of the baseline with offsets, elevations,
''' slopes and cut or fill against a surface, and the catch point of each side.
''' </summary>
Friend Class ReportForm_CorridorSlopeStake
    Inherits ReportForm_Base

    ''' <summary>
    ''' The drop-down lists keep each Text equal to one of the items, and that text is used as a
    ''' dictionary key when the report is built.
    ''' </summary>
    Friend WithEvents Combo_Corridor As New ComboBox With {.Name = "Combo_Corridor", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Friend WithEvents Combo_Baseline As New ComboBox With {.Name = "Combo_Baseline", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Friend WithEvents Combo_SampleLineGroup As New ComboBox With {.Name = "Combo_SampleLineGroup", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Friend WithEvents Combo_Surface As New ComboBox With {.Name = "Combo_Surface", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Friend WithEvents TextBox_StartStation As New TextBox With {.Name = "TextBox_StartStation", .Width = 120}
    Friend WithEvents TextBox_EndStation As New TextBox With {.Name = "TextBox_EndStation", .Width = 120}
    Friend WithEvents TextBox_SaveReport As New TextBox With {.Name = "TextBox_SaveReport", .Width = 300}
    Friend WithEvents Button_Save As New Button With {.Name = "Button_Save", .Text = "...", .Width = 30}
    Friend ProgressBar_Creating As New ProgressBar With {.Name = "ProgressBar_Creating", .Width = 420}
    Friend GroupBox_Progress As New GroupBox With {.Name = "GroupBox_Progress", .Text = "Progress", .Width = 440, .Height = 50}

    ''' <summary>
    ''' Its indexes match the items of Combo_Corridor, which Form_Load adds in list order.
    ''' </summary>
    Private ReadOnly m_corridors As List(Of CCorridor)
    ''' <summary>
    ''' These are created in Form_Load before the corridor is selected, because selecting a baseline
    ''' sets their alignment and stations.
    ''' </summary>
    Private m_ctlStartStation As CtrlStationTextBox
    Private m_ctlEndStation As CtrlStationTextBox
    Private m_ctlProgressBar As CtrlProgressBar
    Private m_ctlSaveReport As CtrlSaveReportFile

    ''' <summary>
    ''' Shows the dialog only when some corridor has a baseline with a sample line group and the
    ''' document has a surface. Form_Load relies on this when it selects the first surface and the
    ''' first such corridor.
    ''' </summary>
    Public Shared Sub Run()
        Dim corridors As List(Of CCorridor) = CorridorSlopeStake_ExtractData.GetCorridors()
        If Not corridors.Any(Function(c) c.mBaselines.Values.Any(Function(b) b.mSampleLineGroups.Count > 0)) OrElse CivilApplication.ActiveDocument.GetSurfaceIds().Count = 0 Then
            ReportUtilities.ACADMsgBox("The slope stake report needs a corridor with a sample line group along a baseline, and a surface.")
            Return
        End If
        ' The Using block disposes of the form once the modal dialog returns.
        Using frm As New ReportForm_CorridorSlopeStake(corridors)
            ReportUtilities.RunModalDialog(frm)
        End Using
    End Sub

    ''' <summary>
    ''' Controls flow top-down in the order they are added. LayOut then appends the progress group
    ''' and the buttons and sets the client size.
    ''' </summary>
    Public Sub New(ByVal corridors As List(Of CCorridor))
        m_corridors = corridors
        Dim flow As FlowLayoutPanel = NewFlow(True)
        flow.Controls.Add(Caption("Corridor:"))
        flow.Controls.Add(Combo_Corridor)
        flow.Controls.Add(Caption("Baseline:"))
        flow.Controls.Add(Combo_Baseline)
        flow.Controls.Add(Caption("Sample line group:"))
        flow.Controls.Add(Combo_SampleLineGroup)
        flow.Controls.Add(Caption("Surface:"))
        flow.Controls.Add(Combo_Surface)
        flow.Controls.Add(Row(Caption("Start station:"), TextBox_StartStation, Caption("End station:"), TextBox_EndStation))
        flow.Controls.Add(Caption("Save report to:"))
        flow.Controls.Add(Row(TextBox_SaveReport, Button_Save))
        LayOut("Slope Stake Report", flow, GroupBox_Progress, ProgressBar_Creating, New Size(470, 350))
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        m_ctlStartStation = New CtrlStationTextBox
        m_ctlStartStation.Initialize(TextBox_StartStation)
        m_ctlEndStation = New CtrlStationTextBox
        m_ctlEndStation.Initialize(TextBox_EndStation)
        m_ctlProgressBar = New CtrlProgressBar
        m_ctlProgressBar.Initialize(ProgressBar_Creating, GroupBox_Progress)
        m_ctlSaveReport = New CtrlSaveReportFile(Button_Save, TextBox_SaveReport, ReportConverter.FileType.Html, True, True, True, True, True)
        For Each s As AeccSurface In ReportApplication.AeccXDatabase.Surfaces
            Combo_Surface.Items.Add(s.Name)
        Next
        ' Index 0 needs at least one surface in the list.
        Combo_Surface.SelectedIndex = 0
        For Each c As CCorridor In m_corridors
            Combo_Corridor.Items.Add(c.mObject.Name)
        Next
        ' Setting SelectedIndex raises SelectedIndexChanged, which fills the baselines and, in
        ' turn, the sample line groups and the station boxes.
        Combo_Corridor.SelectedIndex = m_corridors.FindIndex(Function(c) c.mBaselines.Values.Any(Function(b) b.mSampleLineGroups.Count > 0))
    End Sub

    ''' <summary>
    ''' Looks up the baseline by the text shown in Combo_Baseline, so a baseline must be selected.
    ''' </summary>
    Private ReadOnly Property SelectedBaseline() As CBaseline
        Get
            Return m_corridors(Combo_Corridor.SelectedIndex).mBaselines(Combo_Baseline.Text)
        End Get
    End Property

    Private Sub Combo_Corridor_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Combo_Corridor.SelectedIndexChanged
        Combo_Baseline.Items.Clear()
        Dim c As CCorridor = m_corridors(Combo_Corridor.SelectedIndex)
        For Each key As String In c.mBaselines.Keys
            Combo_Baseline.Items.Add(key)
        Next
        ' Values enumerate in the same order as Keys, so the index found matches the combo item.
        ' It is -1 when no baseline has a group, which leaves the baseline unselected.
        Combo_Baseline.SelectedIndex = c.mBaselines.Values.ToList().FindIndex(Function(b) b.mSampleLineGroups.Count > 0)
    End Sub

    Private Sub Combo_Baseline_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Combo_Baseline.SelectedIndexChanged
        Combo_SampleLineGroup.Items.Clear()
        ' With no baseline selected, the sample line group list stays empty, and Create Report
        ' rejects that.
        If Combo_Baseline.SelectedIndex < 0 Then Return
        Dim b As CBaseline = SelectedBaseline
        For Each key As String In b.mSampleLineGroups.Keys
            Combo_SampleLineGroup.Items.Add(key)
        Next
        If Combo_SampleLineGroup.Items.Count > 0 Then Combo_SampleLineGroup.SelectedIndex = 0
        ' Both station boxes use the baseline's alignment and start with its full station range.
        m_ctlStartStation.Alignment = b.mObject.Alignment
        m_ctlEndStation.Alignment = m_ctlStartStation.Alignment
        m_ctlStartStation.RawStation = b.mObject.StartStation
        m_ctlEndStation.RawStation = b.mObject.EndStation
    End Sub

    Private Sub Button_CreateReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_CreateReport.Click
        If Combo_SampleLineGroup.SelectedIndex < 0 Then
            ReportUtilities.ACADMsgBox("The baseline's alignment has no sample line group.")
            Return
        End If
        Try
            Dim b As CBaseline = SelectedBaseline
            ' Fills the shared CorridorSlopeStake_ExtractData.Sections that WriteHtmlReport reads,
            ' so this call has to come first.
            CorridorSlopeStake_ExtractData.ExtractData(b, b.mSampleLineGroups(Combo_SampleLineGroup.Text), ReportApplication.AeccXDatabase.Surfaces.Item(Combo_Surface.Text),
                                                       m_ctlStartStation.RawStation, m_ctlEndStation.RawStation)
            ' One step is for the header lines and one for each section; for example, 12 sections
            ' give 13 steps.
            m_ctlProgressBar.ProgressBegin(CorridorSlopeStake_ExtractData.Sections.Count + 1)
            ' The HTML goes to a temporary file and is then converted to the chosen path and file
            ' type.
            Dim sHtml As String = ReportConverter.GetRandomTempHtmlPath()
            WriteHtmlReport(sHtml, b)
            ReportConverter.GenerateReportFileFromHTML(sHtml, m_ctlSaveReport.SavePath, m_ctlSaveReport.ReportFileType)
            m_ctlProgressBar.ProgressEnd()
        Catch ex As Exception
            ' An error ends the progress, shows its message and skips opening the file.
            m_ctlProgressBar.ProgressEnd()
            ReportUtilities.ACADMsgBox(ex.Message)
            Return
        End Try
        ' The saved report is opened only after it was written without error.
        ReportUtilities.OpenFileByDefaultBrowser(m_ctlSaveReport.SavePath)
    End Sub

    Private Sub WriteHtmlReport(ByVal fileName As String, ByVal b As CBaseline)
        Dim rw As ReportWriter = BeginHtmlReport(fileName)
        rw.RenderLine("Corridor: " & Combo_Corridor.Text & ", baseline: " & Combo_Baseline.Text, False)
        rw.RenderLine("Sample line group: " & Combo_SampleLineGroup.Text & ", surface: " & Combo_Surface.Text, False)
        ' Each link code is listed with its point codes, for example "Top (P1, P2)", and the
        ' entries are joined with semicolons.
        Dim codes As New List(Of String)
        For Each lc As CLinkCodes In b.mLinkCodesGroups.Values
            codes.Add(lc.mCodeName & " (" & String.Join(", ", lc.mPointCodes) & ")")
        Next
        rw.RenderLine("Link codes (point codes): " & String.Join("; ", codes), False)
        m_ctlProgressBar.PerformStep()
        For Each kv As KeyValuePair(Of Double, Slope_SectionData) In CorridorSlopeStake_ExtractData.Sections
            Dim sec As Slope_SectionData = kv.Value
            rw.RenderHr()
            rw.RenderLine("Station " & ReportUtilities.GetStationStringWithDerived(b.mObject.Alignment, kv.Key), True)
            rw.TableBegin("1", "100%")
            WriteTitles(rw, "Side", "Point codes", "Offset", "Elevation", "Slope", "Cut/Fill")
            ' Left points are listed in reverse of the dictionary's key order and right points in
            ' key order, with the centre row between them.
            For Each pd As Slope_PointData In sec.LeftPoints.Values.Reverse()
                WriteRow(rw, "Left", pd.m_sCodes, pd.m_sOffset, pd.m_sElevationString, pd.m_sSlope, pd.m_sPointCodeCutFill)
            Next
            ' A NaN offset marks a section with no centre point, so no centre row is written; the
            ' centre row's slope cell is left empty.
            If Not Double.IsNaN(sec.CenterLineInfo.m_dOffsetValue) Then
                WriteRow(rw, "Center", sec.CenterLineInfo.m_sCodes, sec.CenterLineInfo.m_sOffset, sec.CenterLineInfo.m_sElevationString, "", sec.CenterLineInfo.m_sPointCodeCutFill)
            End If
            For Each pd As Slope_PointData In sec.RightPoints.Values
                WriteRow(rw, "Right", pd.m_sCodes, pd.m_sOffset, pd.m_sElevationString, pd.m_sSlope, pd.m_sPointCodeCutFill)
            Next
            rw.TableEnd()
            rw.TableBegin("1", "100%")
            WriteTitles(rw, "Side", "Link codes", "Start offset", "Start elevation", "End offset", "End elevation", "Slope")
            ' Both sides' links share one table, left side first.
            WriteLinks(rw, "Left", sec._leftLinks)
            WriteLinks(rw, "Right", sec._rightLinks)
            rw.TableEnd()
            ' Each side ends with its catch point line, written after the tables.
            WriteEnd(rw, "Left", sec.LeftEndInfo, sec.LeftPoints)
            WriteEnd(rw, "Right", sec.RightEndInfo, sec.RightPoints)
            m_ctlProgressBar.PerformStep()
        Next
        rw.BodyEnd()
        rw.HtmlEnd()
    End Sub

    ''' <summary>
    ''' Writes one bold, left-aligned header cell per title.
    ''' </summary>
    Private Shared Sub WriteTitles(ByVal rw As ReportWriter, ByVal ParamArray titles() As String)
        rw.TrBegin()
        For Each title As String In titles
            rw.RenderTd(title, True, "left")
        Next
        rw.TrEnd()
    End Sub

    ''' <summary>
    ''' The side and the first cell (codes or name) are left-aligned, and the remaining numbers are
    ''' right-aligned; cells needs at least one entry. For example, "Left", "P1", "5.00" puts Left
    ''' and P1 on the left and 5.00 on the right.
    ''' </summary>
    Private Shared Sub WriteRow(ByVal rw As ReportWriter, ByVal side As String, ByVal ParamArray cells() As String)
        rw.TrBegin()
        rw.RenderTd(side, False, "left")
        rw.RenderTd(cells(0), False, "left")
        For i As Integer = 1 To cells.Length - 1
            rw.RenderTd(cells(i), False, "right")
        Next
        rw.TrEnd()
    End Sub

    Private Shared Sub WriteLinks(ByVal rw As ReportWriter, ByVal side As String, ByVal links As SortedDictionary(Of String, LinkInfo))
        Dim r As Double
        For Each l As LinkInfo In links.Values
            ' The slope is rise over the absolute run, so its sign follows the elevation change
            ' alone. For example, from offset -5 at elevation 100 to offset -10 at 98, the rise is
            ' -2 over a run of 5.
            WriteRow(rw, side, l.Name, CorridorSlopeStake_ExtractData.FormatDistSettings(l.StartOffset, r), CorridorSlopeStake_ExtractData.FormatElevSettings(l.StartElev, r),
                     CorridorSlopeStake_ExtractData.FormatDistSettings(l.EndOffset, r), CorridorSlopeStake_ExtractData.FormatElevSettings(l.EndElev, r),
                     CorridorSlopeStake_ExtractData.FormatSlope(l.EndElev - l.StartElev, Math.Abs(l.EndOffset - l.StartOffset)))
        Next
    End Sub

    Private Shared Sub WriteEnd(ByVal rw As ReportWriter, ByVal side As String, ByVal info As Slope_EndInfo, ByVal points As SortedDictionary(Of String, Slope_PointData))
        ' An empty end type means the side has no catch point.
        If String.IsNullOrEmpty(info.EndType) Then
            rw.RenderLine(side & ": no catch point, the side does not end on the surface.", False)
            Return
        End If
        ' The catch point is taken as the last point in key order, so points must hold at least
        ' one entry here.
        Dim pt As Slope_PointData = points.Values.Last()
        rw.RenderLine(side & " catch point " & pt.m_sCodes & ": offset " & pt.m_sOffset & ", elevation " & pt.m_sElevationString & "; " & info.EndType & " " & pt.m_sPointCodeDeltaY &
                      " over " & info.DeltaOffset & " from the hinge, slope " & info.EndSlope, False)
    End Sub
End Class
