Imports AeccHydroFeaturesLib

''' <summary>
''' The Stage-Storage screen: the volume method (average end area, conic or both), the
''' stage-storage table that the Define Basin dialog (AeccVbFormDefineBasins, opened with this form
''' as its owner) fills, and the button that puts the table into the drawing.
''' </summary>
Public Class AeccStagedStorage

    ' The volume methods, as the table types of C3DFuncs.AddStageStorageTables.
    Public ReadOnly ksBoth As C3DFuncs.eC3DStorageTableType = C3DFuncs.eC3DStorageTableType.kStorageTableBoth
    Public ReadOnly ksAvgArea As C3DFuncs.eC3DStorageTableType = C3DFuncs.eC3DStorageTableType.kStorageTableAverage
    Public ReadOnly ksConicVol As C3DFuncs.eC3DStorageTableType = C3DFuncs.eC3DStorageTableType.kStorageTableConic

    ''' <summary>
    ''' The chosen volume method; Define Basin fills the columns of this method only.
    ''' </summary>
    Public sOption As C3DFuncs.eC3DStorageTableType = C3DFuncs.eC3DStorageTableType.kStorageTableBoth

    Private Sub RBMethod_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBBoth.CheckedChanged, RBAvgArea.CheckedChanged, RBConic.CheckedChanged
        If RBAvgArea.Checked Then
            sOption = ksAvgArea
        ElseIf RBConic.Checked Then
            sOption = ksConicVol
        Else
            sOption = ksBoth
        End If
    End Sub

    Private Sub BtnDefineBasin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDefineBasin.Click
        ' Owned and modeless: the dialog hides itself while the user picks in the drawing and shows
        ' this form again when it is done.
        Dim DefineBasin As New AeccVbFormDefineBasins
        DefineBasin.Show(Me)
    End Sub

    ''' <summary>
    ''' Puts the table into the drawing: one row of seven cells per table line.
    ''' </summary>
    Private Sub BtnAddTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddTable.Click
        Dim Rows As New List(Of CoreStuff.RowData)
        For Each Item As ListViewItem In LVSSTable.Items
            Dim Row As New CoreStuff.RowData
            Row.m_RowHeight = 5.0
            Row.m_Cells = New List(Of CoreStuff.CellData)
            For Each SubItem As ListViewItem.ListViewSubItem In Item.SubItems
                Dim Cell As New CoreStuff.CellData
                Cell.m_Value = SubItem.Text
                Cell.m_kAlignment = CoreStuff.eCellAlignment.kMiddleCenter
                Cell.m_TextHeight = 4.0
                Row.m_Cells.Add(Cell)
            Next
            Rows.Add(Row)
        Next
        Me.Hide()
        C3DFuncs.AddStageStorageTables(sOption, Rows)
        Me.Show()
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub BtnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHelp.Click
        AeccC3DCOM.OpenHelp(C3DFuncs.IDH_AECC_EXTENSION_SST_BASIN_VOLUME)
    End Sub

End Class
