Imports Autodesk.AECC.Interop.Land

''' <summary>
''' Lists the profiles of the drawing's alignments with a check box each and a station range per
''' row; the station boxes edit the range of the selected row. Tag holds the AeccProfile.
''' </summary>
Public Class CtrlProfileListView
    Private WithEvents m_lv As ListView
    Private WithEvents m_ctlStart As CtrlStationTextBox
    Private WithEvents m_ctlEnd As CtrlStationTextBox

    Private Const COL_START As Integer = 4
    Private Const COL_END As Integer = 5

    Public Shared Function GetProfiles() As List(Of AeccProfile)
        Dim list As New List(Of AeccProfile)
        For Each a As AeccAlignment In CtrlAlignmentListView.GetAlignments()
            For Each p As AeccProfile In a.Profiles
                list.Add(p)
            Next
        Next
        Return list
    End Function

    ''' <summary>Number of profiles of the type; with bShowMessage a drawing with none says so.</summary>
    Public Shared Function GetProfileCount(ByVal type As AeccProfileType, ByVal bShowMessage As Boolean) As Short
        Dim n As Short = 0
        For Each p As AeccProfile In GetProfiles()
            If p.Type = type Then n += 1S
        Next
        If n = 0 AndAlso bShowMessage Then ReportUtilities.ACADMsgBox(My.Resources.ProjectResources.Profile_Msg_NoProfile)
        Return n
    End Function

    Public ReadOnly Property WinListView() As ListView
        Get
            Return m_lv
        End Get
    End Property

    Public Sub Initialize(ByVal lv As ListView, ByVal ctlStart As CtrlStationTextBox, ByVal ctlEnd As CtrlStationTextBox)
        m_lv = lv
        m_ctlStart = ctlStart
        m_ctlEnd = ctlEnd
        m_lv.View = View.Details
        m_lv.CheckBoxes = True
        m_lv.FullRowSelect = True
        m_lv.HideSelection = False
        m_lv.MultiSelect = False
        m_lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Include, 50)
        m_lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Name, 110)
        m_lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Description, 110)
        m_lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Alignment, 90)
        m_lv.Columns.Add(My.Resources.ProjectResources.Common_Column_StartStation, 80)
        m_lv.Columns.Add(My.Resources.ProjectResources.Common_Column_EndStation, 80)
        For Each p As AeccProfile In GetProfiles()
            Dim item As New ListViewItem("")
            item.Tag = p
            item.Checked = True
            item.SubItems.Add(p.Name)
            item.SubItems.Add(p.Description)
            item.SubItems.Add(p.Alignment.Name)
            AddStation(item, p.StartingStation)
            AddStation(item, p.EndingStation)
            m_lv.Items.Add(item)
        Next
    End Sub

    Private Shared Sub AddStation(ByVal item As ListViewItem, ByVal sta As Double)
        Dim si As ListViewItem.ListViewSubItem = item.SubItems.Add(ReportUtilities.FormatStation(sta))
        si.Tag = sta
    End Sub

    Public Function StartRawStation(ByVal item As ListViewItem) As Double
        Return CDbl(item.SubItems(COL_START).Tag)
    End Function

    Public Function EndRawStation(ByVal item As ListViewItem) As Double
        Return CDbl(item.SubItems(COL_END).Tag)
    End Function

    Private Sub m_lv_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_lv.SelectedIndexChanged
        If m_lv.SelectedItems.Count = 0 Then Return
        Dim item As ListViewItem = m_lv.SelectedItems(0)
        Dim p As AeccProfile = CType(item.Tag, AeccProfile)
        m_ctlStart.Alignment = p.Alignment
        m_ctlEnd.Alignment = p.Alignment
        m_ctlStart.RawStation = StartRawStation(item)
        m_ctlEnd.RawStation = EndRawStation(item)
    End Sub

    Private Sub Station_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles m_ctlStart.StationChanged, m_ctlEnd.StationChanged
        If m_lv Is Nothing OrElse m_lv.SelectedItems.Count = 0 Then Return
        Dim item As ListViewItem = m_lv.SelectedItems(0)
        item.SubItems(COL_START).Tag = m_ctlStart.RawStation
        item.SubItems(COL_START).Text = ReportUtilities.FormatStation(m_ctlStart.RawStation)
        item.SubItems(COL_END).Tag = m_ctlEnd.RawStation
        item.SubItems(COL_END).Text = ReportUtilities.FormatStation(m_ctlEnd.RawStation)
    End Sub
End Class
