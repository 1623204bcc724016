''' <summary>
''' The station / elevation / n table of a user-defined channel Sc (StaEl and ChUNVC, points 1 to 50).
''' </summary>
Friend Class StaElev
    Inherits ExpressDialog

    ''' <summary>
    ''' AllowUserToAddRows is off, so the grid holds just the 50 rows the constructor adds, and
    ''' Accept can read rows 0 to 49 as points 1 to 50.
    ''' </summary>
    Private ReadOnly Points As New DataGridView With {.Width = 330, .Height = 380, .AllowUserToAddRows = False, .RowHeadersVisible = False}

    Public Sub New()
        Text = My.Resources.MainMenu_Sta_Elev___
        Points.Columns.Add("No", My.Resources.StaElev_Point)
        Points.Columns.Add("Sta", My.Resources.StaElev_Sta & " " & UnitFeet)
        Points.Columns.Add("Elev", My.Resources.StaElev_Elev & " " & UnitFeet)
        Points.Columns.Add("n", My.Resources.StaElev_n)
        Points.Columns(0).ReadOnly = True
        For i As Integer = 1 To 50
            ' A point counts as used only when its elevation is above zero. Otherwise its station
            ' and elevation cells stay blank, even if a station is stored. An n of zero also shows
            ' blank.
            Dim used As Boolean = StaEl(i, 1, Sc).EngValue > 0
            Points.Rows.Add(i, If(used, CStr(StaEl(i, 0, Sc).Value), ""), If(used, CStr(StaEl(i, 1, Sc).Value), ""), If(ChUNVC(i, Sc) > 0, CStr(ChUNVC(i, Sc)), ""))
        Next i
        Table.Controls.Add(Points, 0, 0)
    End Sub

    Protected Overrides Function Accept() As Boolean
        ' Commits a cell that is still being edited, so a value typed but not yet left is included
        ' in what is read back.
        Points.EndEdit()
        For i As Integer = 1 To 50
            Dim r As DataGridViewRow = Points.Rows(i - 1)
            ' A blank cell's Value can be Nothing, so If(..., "") turns it into an empty string
            ' before HHVal reads it.
            StaEl(i, 0, Sc).Value = HHVal(CStr(If(r.Cells(1).Value, "")))
            StaEl(i, 1, Sc).Value = HHVal(CStr(If(r.Cells(2).Value, "")))
            ChUNVC(i, Sc) = HHVal(CStr(If(r.Cells(3).Value, "")))
        Next i
        INeedSaved = True
        Return True
    End Function

End Class
