Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.Civil.ApplicationServices
Imports Autodesk.Civil.DatabaseServices

''' <summary>
''' Slope stake report: for the sample lines of a group along an alignment, the section points on a
''' surface left and right of the alignment with offsets, elevations and slopes, and the catch point
''' of each side.
''' </summary>
Friend Class ReportForm_CorridorSlopeStake
    Inherits ReportForm_Base

    Friend WithEvents Combo_SampleLineGroup As New ComboBox With {.Name = "Combo_SampleLineGroup", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Friend WithEvents Combo_Surface As New ComboBox With {.Name = "Combo_Surface", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Friend WithEvents TextBox_StartStation As New TextBox With {.Name = "TextBox_StartStation", .Width = 120}
    Friend WithEvents TextBox_EndStation As New TextBox With {.Name = "TextBox_EndStation", .Width = 120}
    Friend WithEvents TextBox_SaveReport As New TextBox With {.Name = "TextBox_SaveReport", .Width = 300}
    Friend WithEvents Button_Save As New Button With {.Name = "Button_Save", .Text = "...", .Width = 30}
    Friend ProgressBar_Creating As New ProgressBar With {.Name = "ProgressBar_Creating", .Width = 420}
    Friend GroupBox_Progress As New GroupBox With {.Name = "GroupBox_Progress", .Text = "Progress", .Width = 440, .Height = 50}

    Private ReadOnly m_groups As New List(Of ObjectId)
    Private ReadOnly m_surfaces As New List(Of ObjectId)
    Private m_ctlStartStation As CtrlStationTextBox
    Private m_ctlEndStation As CtrlStationTextBox
    Private m_ctlProgressBar As CtrlProgressBar
    Private m_ctlSaveReport As CtrlSaveReportFile

    Public Shared Sub Run()
        Dim civDoc As CivilDocument = CivilApplication.ActiveDocument
        Dim nGroups As Integer = 0
        For Each id As ObjectId In civDoc.GetAlignmentIds()
            nGroups += CType(id.GetObject(OpenMode.ForRead), Alignment).GetSampleLineGroupIds().Count
        Next
        If nGroups = 0 OrElse civDoc.GetSurfaceIds().Count = 0 Then
            ReportUtilities.ACADMsgBox("The slope stake report needs a sample line group and a surface in the drawing.")
            Return
        End If
        Using frm As New ReportForm_CorridorSlopeStake()
            ReportUtilities.RunModalDialog(frm)
        End Using
    End Sub

    Public Sub New()
        Dim flow As FlowLayoutPanel = NewFlow(True)
        flow.Controls.Add(Caption("Sample line group:"))
        flow.Controls.Add(Combo_SampleLineGroup)
        flow.Controls.Add(Caption("Surface:"))
        flow.Controls.Add(Combo_Surface)
        flow.Controls.Add(Row(Caption("Start station:"), TextBox_StartStation, Caption("End station:"), TextBox_EndStation))
        flow.Controls.Add(Caption("Save report to:"))
        flow.Controls.Add(Row(TextBox_SaveReport, Button_Save))
        LayOut("Slope Stake Report", flow, GroupBox_Progress, ProgressBar_Creating, New Size(470, 330))
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim civDoc As CivilDocument = CivilApplication.ActiveDocument
        For Each aid As ObjectId In civDoc.GetAlignmentIds()
            Dim a As Alignment = CType(aid.GetObject(OpenMode.ForRead), Alignment)
            For Each gid As ObjectId In a.GetSampleLineGroupIds()
                m_groups.Add(gid)
                Combo_SampleLineGroup.Items.Add(a.Name & " - " & CType(gid.GetObject(OpenMode.ForRead), SampleLineGroup).Name)
            Next
        Next
        For Each sid As ObjectId In civDoc.GetSurfaceIds()
            m_surfaces.Add(sid)
            Combo_Surface.Items.Add(CType(sid.GetObject(OpenMode.ForRead), Surface).Name)
        Next
        m_ctlStartStation = New CtrlStationTextBox
        m_ctlStartStation.Initialize(TextBox_StartStation)
        m_ctlEndStation = New CtrlStationTextBox
        m_ctlEndStation.Initialize(TextBox_EndStation)
        m_ctlProgressBar = New CtrlProgressBar
        m_ctlProgressBar.Initialize(ProgressBar_Creating, GroupBox_Progress)
        m_ctlSaveReport = New CtrlSaveReportFile(Button_Save, TextBox_SaveReport, ReportConverter.FileType.Html, True, True, True, True, True)
        Combo_SampleLineGroup.SelectedIndex = 0
        Combo_Surface.SelectedIndex = 0
    End Sub

    Private Function SelectedAlignment() As Alignment
        Dim g As SampleLineGroup = CType(m_groups(Combo_SampleLineGroup.SelectedIndex).GetObject(OpenMode.ForRead), SampleLineGroup)
        Return CType(g.ParentAlignmentId.GetObject(OpenMode.ForRead), Alignment)
    End Function

    Private Sub Combo_SampleLineGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Combo_SampleLineGroup.SelectedIndexChanged
        If m_ctlStartStation Is Nothing Then Return
        Dim a As Alignment = SelectedAlignment()
        m_ctlStartStation.Alignment = CType(a.AcadObject, Autodesk.AECC.Interop.Land.IAeccAlignment)
        m_ctlEndStation.Alignment = m_ctlStartStation.Alignment
        m_ctlStartStation.RawStation = a.StartingStation
        m_ctlEndStation.RawStation = a.EndingStation
    End Sub

    Private Sub Button_CreateReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_CreateReport.Click
        Try
            CorridorSlopeStake_ExtractData.ExtractData(m_groups(Combo_SampleLineGroup.SelectedIndex), m_surfaces(Combo_Surface.SelectedIndex),
                                                       m_ctlStartStation.RawStation, m_ctlEndStation.RawStation)
            m_ctlProgressBar.ProgressBegin(CorridorSlopeStake_ExtractData.Sections.Count + 1)
            Dim sHtml As String = ReportConverter.GetRandomTempHtmlPath()
            WriteHtmlReport(sHtml)
            ReportConverter.GenerateReportFileFromHTML(sHtml, m_ctlSaveReport.SavePath, m_ctlSaveReport.ReportFileType)
            m_ctlProgressBar.ProgressEnd()
        Catch ex As Exception
            ReportUtilities.ACADMsgBox(ex.Message)
            Return
        End Try
        ReportUtilities.OpenFileByDefaultBrowser(m_ctlSaveReport.SavePath)
    End Sub

    Private Sub WriteHtmlReport(ByVal fileName As String)
        Dim rw As ReportWriter = BeginHtmlReport(fileName)
        Dim a As Alignment = SelectedAlignment()
        rw.RenderLine(My.Resources.ProjectResources.AlignSta_Html_Align_Name & " " & a.Name, False)
        rw.RenderLine("Sample line group: " & Combo_SampleLineGroup.Text & ", surface: " & Combo_Surface.Text, False)
        m_ctlProgressBar.PerformStep()
        For Each kv As KeyValuePair(Of Double, Slope_SectionData) In CorridorSlopeStake_ExtractData.Sections
            rw.RenderHr()
            rw.RenderLine("Station " & ReportUtilities.GetStationString(a, kv.Key), True)
            rw.TableBegin("1", "100%")
            rw.TrBegin()
            For Each title As String In {"Side", "Offset", "Elevation", "Slope"}
                rw.RenderTd(title, True, "left")
            Next
            rw.TrEnd()
            For Each pd As Slope_PointData In kv.Value.LeftPoints.Values.Reverse()
                WriteRow(rw, "Left", pd)
            Next
            If Not Double.IsNaN(kv.Value.CenterLineInfo.m_dOffsetValue) Then WriteRow(rw, "Center", kv.Value.CenterLineInfo)
            For Each pd As Slope_PointData In kv.Value.RightPoints.Values
                WriteRow(rw, "Right", pd)
            Next
            rw.TableEnd()
            WriteEnd(rw, "Left", kv.Value.LeftEndInfo)
            WriteEnd(rw, "Right", kv.Value.RightEndInfo)
            m_ctlProgressBar.PerformStep()
        Next
        rw.BodyEnd()
        rw.HtmlEnd()
    End Sub

    Private Shared Sub WriteRow(ByVal rw As ReportWriter, ByVal side As String, ByVal pd As Slope_PointData)
        rw.TrBegin()
        rw.RenderTd(side, False, "left")
        rw.RenderTd(pd.m_sOffset, False, "right")
        rw.RenderTd(pd.m_sElevationString, False, "right")
        rw.RenderTd(pd.m_sSlope, False, "right")
        rw.TrEnd()
    End Sub

    Private Shared Sub WriteEnd(ByVal rw As ReportWriter, ByVal side As String, ByVal info As Slope_EndInfo)
        If String.IsNullOrEmpty(info.DeltaOffset) Then Return
        rw.RenderLine(side & " catch point: " & info.EndType & ", offset " & info.DeltaOffset & ", slope " & info.EndSlope, False)
    End Sub
End Class
