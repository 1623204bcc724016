Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.Civil.ApplicationServices
Imports CivilAlignment = Autodesk.Civil.DatabaseServices.Alignment

''' <summary>
''' Lists the drawing's alignments with a check box each. Each row keeps its own station range;
''' the station boxes show and edit the range of the selected row. Tag holds the AeccAlignment.
''' </summary>
Public Class CtrlAlignmentListView
    Private WithEvents m_lv As ListView
    Private WithEvents m_ctlStart As CtrlStationTextBox
    Private WithEvents m_ctlEnd As CtrlStationTextBox

    Private Const COL_START As Integer = 3
    Private Const COL_END As Integer = 4

    ''' <summary>The alignments of the active drawing, as the host's automation objects.</summary>
    Public Shared Function GetAlignments() As List(Of AeccAlignment)
        Dim list As New List(Of AeccAlignment)
        Dim doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        If doc Is Nothing Then Return list
        Using tr As Transaction = doc.TransactionManager.StartTransaction()
            For Each id As ObjectId In CivilApplication.ActiveDocument.GetAlignmentIds()
                Dim a As CivilAlignment = CType(tr.GetObject(id, OpenMode.ForRead), CivilAlignment)
                list.Add(CType(a.AcadObject, AeccAlignment))
            Next
        End Using
        Return list
    End Function

    ''' <summary>Number of alignments in the drawing; with bShowMessage a drawing with none says so.</summary>
    Public Shared Function GetAlignmentCount(ByVal bShowMessage As Boolean) As Integer
        Dim n As Integer = GetAlignments().Count
        If n = 0 AndAlso bShowMessage Then ReportUtilities.ACADMsgBox(My.Resources.ProjectResources.Alignment_Msg_NoAlignment)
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
        m_lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Name, 120)
        m_lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Description, 120)
        m_lv.Columns.Add(My.Resources.ProjectResources.Common_Column_StartStation, 90)
        m_lv.Columns.Add(My.Resources.ProjectResources.Common_Column_EndStation, 90)
        For Each a As AeccAlignment In GetAlignments()
            Dim item As New ListViewItem("")
            item.Tag = a
            item.Checked = True
            item.SubItems.Add(a.Name)
            item.SubItems.Add(a.Description)
            AddStation(item, a.StartingStation)
            AddStation(item, a.EndingStation)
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
        Dim a As IAeccAlignment = CType(item.Tag, IAeccAlignment)
        m_ctlStart.Alignment = a
        m_ctlEnd.Alignment = a
        m_ctlStart.RawStation = StartRawStation(item)
        m_ctlEnd.RawStation = EndRawStation(item)
    End Sub

    Private Sub Station_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles m_ctlStart.StationChanged, m_ctlEnd.StationChanged
        If m_lv Is Nothing OrElse m_lv.SelectedItems.Count = 0 Then Return
        SetStationRange(m_lv.SelectedItems(0), m_ctlStart.RawStation, m_ctlEnd.RawStation)
    End Sub
End Class
