Imports Autodesk.AECC.Interop.Land

''' <summary>
''' Base of the list views that show the drawing's objects with a check box each. Each row keeps its
''' own station range in two columns; the station boxes show and edit the range of the selected row.
''' </summary>
Public MustInherit Class CtrlStationListView
    Private WithEvents m_lv As ListView
    Private WithEvents m_ctlStart As CtrlStationTextBox
    Private WithEvents m_ctlEnd As CtrlStationTextBox

    Private ReadOnly COL_START As Integer
    Private ReadOnly COL_END As Integer

    ''' <summary>colStart is the column of the start station; the end station follows it.</summary>
    Protected Sub New(ByVal colStart As Integer)
        COL_START = colStart
        COL_END = colStart + 1
    End Sub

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
        FillList(m_lv)
    End Sub

    ''' <summary>Adds the columns, then one row per object with AddRow.</summary>
    Protected MustOverride Sub FillList(ByVal lv As ListView)

    ''' <summary>The alignment whose stations the row's range is given in.</summary>
    Protected MustOverride Function RowAlignment(ByVal item As ListViewItem) As IAeccAlignment

    ''' <summary>Adds a checked row for the object: its texts, then its start and end station.</summary>
    Protected Sub AddRow(ByVal tag As Object, ByVal texts() As String, ByVal startSta As Double, ByVal endSta As Double)
        Dim item As New ListViewItem("")
        item.Tag = tag
        item.Checked = True
        For Each text As String In texts
            item.SubItems.Add(text)
        Next
        AddStation(item, startSta)
        AddStation(item, endSta)
        m_lv.Items.Add(item)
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

    ''' <summary>Sets the station range a row is reported over.</summary>
    Public Sub SetStationRange(ByVal item As ListViewItem, ByVal startSta As Double, ByVal endSta As Double)
        item.SubItems(COL_START).Tag = startSta
        item.SubItems(COL_START).Text = ReportUtilities.FormatStation(startSta)
        item.SubItems(COL_END).Tag = endSta
        item.SubItems(COL_END).Text = ReportUtilities.FormatStation(endSta)
    End Sub

    Private Sub m_lv_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_lv.SelectedIndexChanged
        If m_lv.SelectedItems.Count = 0 Then Return
        Dim item As ListViewItem = m_lv.SelectedItems(0)
        m_ctlStart.Alignment = RowAlignment(item)
        m_ctlEnd.Alignment = RowAlignment(item)
        m_ctlStart.RawStation = StartRawStation(item)
        m_ctlEnd.RawStation = EndRawStation(item)
    End Sub

    Private Sub Station_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles m_ctlStart.StationChanged, m_ctlEnd.StationChanged
        If m_lv Is Nothing OrElse m_lv.SelectedItems.Count = 0 Then Return
        SetStationRange(m_lv.SelectedItems(0), m_ctlStart.RawStation, m_ctlEnd.RawStation)
    End Sub
End Class
