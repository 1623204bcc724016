''' <summary>
''' A settings dialog that lists the columns of one of five parts, chosen by the index passed to the
''' constructor, in a grid. The user can edit each column's display name and its show flag. Only the
''' closure part binds its rows to setting objects from the caller's collection: SetRow fills the
''' cells and keeps each setting in its row's Tag. The OK handler commits the pending edit and
''' copies the cells back into those tagged settings, so the caller's own objects change. The rows
''' of the other parts only get their labels and are never saved.
''' </summary>
Public Class ColumnSettingsForm
    ''' <summary>
    ''' Holds the caller's collection by key, such as "closureLength". Only newClosure reads from
    ''' it.
    ''' </summary>
    Public cTempSettings As Collection
    Public Sub New(ByVal iPart As Integer, ByVal cSettings As Collection)

        ' This call is required by the designer.
        Me.cTempSettings = cSettings
        InitializeComponent()

        ' This runs after InitializeComponent, so dgColumns already exists. An iPart outside 0 to
        ' 4 leaves the grid empty.
        Select Case iPart
            Case 0
                newClosure()
            Case 1
                newPoints()
            Case 2
                newInput()
            Case 3
                newTraverse()
            Case 4
                newAdjustment()
        End Select

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub newClosure()
        ' This adds six blank rows, and rows 0 to 5 are filled below in that order.
        Me.dgColumns.Rows.Add(6)

        'put default settings here
        Dim orow = Me.dgColumns.Rows(0)
        orow.Cells(0).Value = "Length"
        ' The Collection lookup by key throws if the key is missing, and so does the CType if the
        ' item is not a ColumnSettings. Either way the form cannot be built.
        SetRow(orow, CType(cTempSettings("closureLength"), AeccCoGoEditor.ColumnSettings))

        orow = Me.dgColumns.Rows(1)
        orow.Cells(0).Value = "Error"
        SetRow(orow, CType(cTempSettings("closureError"), AeccCoGoEditor.ColumnSettings))

        orow = Me.dgColumns.Rows(2)
        orow.Cells(0).Value = "part"
        SetRow(orow, CType(cTempSettings("closurePart"), AeccCoGoEditor.ColumnSettings))

        orow = Me.dgColumns.Rows(3)
        orow.Cells(0).Value = "y"
        ' The "y" row is bound to the north setting, and the "x" row to the east setting.
        SetRow(orow, CType(cTempSettings("closureNorth"), AeccCoGoEditor.ColumnSettings))

        orow = Me.dgColumns.Rows(4)
        orow.Cells(0).Value = "x"
        SetRow(orow, CType(cTempSettings("closureEast"), AeccCoGoEditor.ColumnSettings))

        orow = Me.dgColumns.Rows(5)
        orow.Cells(0).Value = "Direction"
        SetRow(orow, CType(cTempSettings("closureDirection"), AeccCoGoEditor.ColumnSettings))

    End Sub

    'lets just hard code this one
    Private Sub newPoints()
        ' These rows get no Tag, so the OK handler saves nothing for them.
        Me.dgColumns.Rows.Add(2)

        Me.dgColumns.Rows(0).Cells(0).Value = "pob"
        Me.dgColumns.Rows(1).Cells(0).Value = "poc"
    End Sub

    Private Sub newInput()
        Me.dgColumns.Rows.Add(6)

        'Start with hard coded setting
        Me.dgColumns.Rows(0).Cells(0).Value = "Side"
        Me.dgColumns.Rows(1).Cells(0).Value = "Angle"
        Me.dgColumns.Rows(2).Cells(0).Value = "distance"
        Me.dgColumns.Rows(3).Cells(0).Value = "radius"
        Me.dgColumns.Rows(4).Cells(0).Value = "da"
        Me.dgColumns.Rows(5).Cells(0).Value = "discription"
    End Sub

    Private Sub newTraverse()
        Me.dgColumns.Rows.Add(6)

        'Start with hard coded setting
        Me.dgColumns.Rows(0).Cells(0).Value = "side"
        Me.dgColumns.Rows(1).Cells(0).Value = "direction"
        Me.dgColumns.Rows(2).Cells(0).Value = "angle"
        Me.dgColumns.Rows(3).Cells(0).Value = "distance"
        Me.dgColumns.Rows(4).Cells(0).Value = "x"
        Me.dgColumns.Rows(5).Cells(0).Value = "y"
    End Sub

    Private Sub newAdjustment()
        Me.dgColumns.Rows.Add(8)

        'Start with hard coded setting
        Me.dgColumns.Rows(0).Cells(0).Value = "side"
        Me.dgColumns.Rows(1).Cells(0).Value = "bearing"
        Me.dgColumns.Rows(2).Cells(0).Value = "distance"
        Me.dgColumns.Rows(3).Cells(0).Value = "dy"
        Me.dgColumns.Rows(4).Cells(0).Value = "dx"
        Me.dgColumns.Rows(5).Cells(0).Value = "da"
        Me.dgColumns.Rows(6).Cells(0).Value = "x"
        Me.dgColumns.Rows(7).Cells(0).Value = "y"
    End Sub

    ''' <summary>
    ''' Cell 1 holds the name and cell 2 the show flag. The OK handler reads the same cells back and
    ''' finds the setting through Tag.
    ''' </summary>
    Private Sub SetRow(ByVal orow As DataGridViewRow, ByVal oSetting As ColumnSettings)
        orow.Cells(1).Value = oSetting.displayName
        orow.Cells(2).Value = oSetting.show
        orow.Tag = oSetting
    End Sub

    ''' <summary>
    ''' Writes each row's display name and Display check back into the setting it was filled from;
    ''' rows filled without one are skipped. The button's DialogResult then closes the form.
    ''' </summary>
    Private Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        ' This commits the cell still in edit, for example a checkbox just toggled, before Value
        ' is read.
        Me.dgColumns.EndEdit()
        For Each orow As DataGridViewRow In Me.dgColumns.Rows
            Dim oSetting As ColumnSettings = TryCast(orow.Tag, ColumnSettings)
            ' Untagged rows are skipped, which covers every row of parts 1 to 4.
            If oSetting Is Nothing Then Continue For
            oSetting.displayName = CStr(orow.Cells(1).Value)
            ' An empty checkbox cell has the value Nothing, and CBool turns that into False, so
            ' the column is hidden.
            oSetting.show = CBool(orow.Cells(2).Value)
        Next
    End Sub

    Private Sub ColumnSettingsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub buttonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonDown.Click

    End Sub
End Class
