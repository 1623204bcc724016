' Storage rebuilds the GridIn input grid for the storage type chosen by StorageIndex. It hides the
' other panels and builds a two-column grid whose row count depends on the type. It then fills
' column 0 with labels and column 1 with the current values of record RNO, and places the apply
' and clear buttons and the tip text under the grid. ImLoading stays True during the whole
' rebuild, and grid redraw is suspended until the layout is finished. Some stored values are
' corrected in place as they are shown: out-of-range voids become 100, zero enum choices get a
' default, and a barrel count below 1 becomes 1.
Partial Friend Class PondForm
    Inherits System.Windows.Forms.Form

    'Type of storage being entered
    'SectionNumber 0 = VariableStage
    '1 = Open
    '2 = Underground
    '3 = Manual entry


    Private Sub Storage()
        'This subroutine initializes the pond data entry form for each storage type.

        ImLoading = True
        ' A blank pond name is replaced with the default new-pond resource text before editing
        ' starts.
        If (PondName.Text = String.Empty) Then PondName.Text = My.Resources.HydroApp__New_Pond_
        ' Redraw is suspended so the many cell writes below do not repaint one by one; it is
        ' turned back on at the end with flexRDDirect.
        GridIn.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        FlexGrid.Visible = False
        SCALEPANEL.Visible = False
        Pic.Visible = False
        GraphPanel.Visible = False
        GridIn.Visible = True
        GridIn.Enabled = True
        GridIn.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse

        GridIn.Clear()
        ' Row 0 holds the column headers and column 0 holds the item labels, so the editable cells
        ' are column 1, rows 1 and down.
        GridIn.FixedRows = 1  'Header rows
        GridIn.FixedCols = 1  'Label column

        GridIn.Clear()
        GridIn.Cols = 2

        ' Done starts disabled for every storage type, even the ones where it is visible.
        DoneBut.Enabled = False

        Dim irow As Short
        ' Row counts include the header row: contour 5 is a header plus 4 items, trapezoid 8 is a
        ' header plus 7, underground 15 is a header plus 14, and manual 3 is a header plus 2. Only
        ' contour and manual entry show the Done, Insert, Delete and Undo buttons.
        Select Case StorageIndex
            Case 0 'Variable stage storage 'contour
                GridIn.Rows = 5
                DoneBut.Visible = True
                DeleteRowBut.Visible = True
                InsertRowBut.Visible = True
                UndoBut.Visible = True
            Case 1 'Modified trapezoidal (bottom of pond) 'open
                GridIn.Rows = 8
                DoneBut.Visible = False
                DeleteRowBut.Visible = False
                InsertRowBut.Visible = False
                UndoBut.Visible = False
            Case 2 'underground
                GridIn.Rows = 15
                DoneBut.Visible = False
                DeleteRowBut.Visible = False
                InsertRowBut.Visible = False
                UndoBut.Visible = False
            Case 3
                GridIn.Rows = 3
                DoneBut.Visible = True
                DeleteRowBut.Visible = True
                InsertRowBut.Visible = True
                UndoBut.Visible = True
        End Select
        ' Row heights scale with the form height, so the header is about 1.44 times as tall as a
        ' data row (0.04 / 0.0277).
        GridIn.RowHeight(0) = 0.04 * VB6Compatability.PixelsToTwipsY(Me.Height) * 0.06
        For irow = 1 To GridIn.Rows - 1
            GridIn.RowHeight(irow) = 0.0277 * VB6Compatability.PixelsToTwipsY(Me.Height) * 0.06
        Next

        ' Grid width comes from twice the width of the first section button, divided by 0.066 and
        ' converted from twips to pixels.
        GridIn.Width = VB6Compatability.TwipsToPixelsX(_SectionBut_0.Width * 2 / 0.066)
        ' Height adds the header height and (Rows − 1) data-row heights, subtracts 2 per data row,
        ' divides by 0.06 and converts to pixels. The grid therefore grows with the type's row
        ' count; for example, underground adds 14 data rows.
        GridIn.Height = VB6Compatability.TwipsToPixelsY((GridIn.RowHeight(0) + (GridIn.Rows - 1) * GridIn.RowHeight(1) - (GridIn.Rows - 1) * 2) / 0.06)

        Tips.BorderStyle = System.Windows.Forms.BorderStyle.None

        ' Row and Col select the current cell, and Text and CellAlignment act on that cell, so
        ' every write below first moves Row or Col.
        GridIn.Row = 0
        GridIn.Col = 0
        GridIn.CellAlignment = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        GridIn.ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        ' Each column gets half of the grid width, so the label and input columns are equal.
        GridIn.ColWidth(0) = 0.5 * VB6Compatability.PixelsToTwipsX(GridIn.Width) * 0.066
        GridIn.Text = My.Resources.PondForm_Item
        GridIn.Col = 1
        GridIn.ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        GridIn.CellAlignment = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        GridIn.ColWidth(1) = 0.5 * VB6Compatability.PixelsToTwipsX(GridIn.Width) * 0.066

        GridIn.Text = My.Resources.PondForm_Input
        ' Labels are written into column 0 and values into column 1 for the same rows. Every row
        ' index used here must stay below the Rows value set in the first Select; for example,
        ' underground writes rows 1 to 14 into a 15-row grid.
        Select Case StorageIndex
            Case 0 'Variable stage storage 'contour
                GridIn.Col = 0
                GridIn.Row = 1 : GridIn.Text = My.Resources.PondForm_Storage_Type___
                GridIn.Row = 2 : GridIn.Text = String.Format(My.Resources.PondForm_Bottom_Elev___0____, LengthFt2M.Unit)
                GridIn.Row = 3 : GridIn.Text = My.Resources.PondForm_Voids_______
                GridIn.Row = 4 : GridIn.Text = My.Resources.PondForm_Volume_by___
                GridIn.Col = 1
                GridIn.Row = 1 : GridIn.Text = My.Resources.HydroApp_Contours
                ' Values come from arrays indexed by RNO and are formatted with UnitFormat; length
                ' labels show the current LengthFt2M unit.
                GridIn.Row = 2 : GridIn.Text = HHVB6.Format(CBtmElev(RNO).Value, UnitFormat)
                GridIn.Row = 3
                ' Voids are a percentage, so a value such as 0, −5 or 120 is replaced with 100.
                ' The fix is written back to the array, so the stored and displayed values agree.
                If CVoids(RNO) <= 0 Or CVoids(RNO) > 100 Then CVoids(RNO) = 100
                GridIn.Text = HHVB6.Format(CVoids(RNO), UnitFormat)
                GridIn.Row = 4
                ' Zero means no method has been chosen yet, so it defaults to conic; the cell
                ' shows the enum's display text from EnumToString.
                If CVolumeBy(RNO) = 0 Then CVolumeBy(RNO) = Enums.EnumCVolumeBy.HydroApp_Conic
                GridIn.Text = EnumFuncs.EnumToString(GetType(Enums.EnumCVolumeBy), CVolumeBy(RNO), True)
            Case 1 'Modified trapezoidal (bottom of pond) 'open
                GridIn.Col = 0
                GridIn.Row = 1
                GridIn.Text = My.Resources.PondForm_Storage_Type___
                GridIn.Row = 2
                GridIn.Text = String.Format(My.Resources.PondForm_Bottom_Elev___0____, LengthFt2M.Unit)
                GridIn.Row = 3
                GridIn.Text = String.Format(My.Resources.PondForm_Bottom_Length__0____, LengthFt2M.Unit)
                GridIn.Row = 4
                GridIn.Text = String.Format(My.Resources.PondForm_Bottom_Width__0____, LengthFt2M.Unit)
                GridIn.Row = 5
                GridIn.Text = My.Resources.PondForm_Side_Slope__z_1___
                GridIn.Row = 6
                GridIn.Text = String.Format(My.Resources.PondForm_Depth__0____, LengthFt2M.Unit)
                GridIn.Row = 7
                GridIn.Text = My.Resources.PondForm_Voids_______

                GridIn.Col = 1
                GridIn.Row = 1 : GridIn.Text = My.Resources.HydroApp_Trapezoid
                GridIn.Row = 2 : GridIn.Text = HHVB6.Format(BtmBtmElev(RNO).Value, UnitFormat)
                GridIn.Row = 3 : GridIn.Text = HHVB6.Format(BtmLength(RNO).Value, UnitFormat)
                GridIn.Row = 4 : GridIn.Text = HHVB6.Format(BtmWidth(RNO).Value, UnitFormat)
                GridIn.Row = 5 : GridIn.Text = HHVB6.Format(BtmSS(RNO), UnitFormat)
                GridIn.Row = 6 : GridIn.Text = HHVB6.Format(BtmDepth(RNO).Value, UnitFormat)
                GridIn.Row = 7
                ' The same 0 to 100 voids rule applies to trapezoid storage.
                If BtmVoids(RNO) <= 0 Or BtmVoids(RNO) > 100 Then BtmVoids(RNO) = 100
                GridIn.Text = HHVB6.Format(BtmVoids(RNO), UnitFormat)
            Case 2 'underground
                GridIn.Col = 0
                GridIn.Row = 1
                GridIn.Text = My.Resources.PondForm_Storage_Type___
                GridIn.Row = 2
                GridIn.Text = String.Format(My.Resources.PondForm_Invert_Elev__Dn__0____, LengthFt2M.Unit)
                GridIn.Row = 3
                GridIn.Text = String.Format(My.Resources.PondForm_Rise__0____, LengthFt2M.Unit)
                GridIn.Row = 4
                GridIn.Text = My.Resources.PondForm_Shape___
                GridIn.Row = 5
                GridIn.Text = String.Format(My.Resources.PondForm_Span__0____, LengthFt2M.Unit)
                GridIn.Row = 6
                GridIn.Text = String.Format(My.Resources.PondForm_Barrel_Length__0____, LengthFt2M.Unit)
                GridIn.Row = 7
                GridIn.Text = My.Resources.PondForm_No__Barrels___
                GridIn.Row = 8
                GridIn.Text = My.Resources.PondForm_Slope_______
                GridIn.Row = 9
                GridIn.Text = My.Resources.PondForm_Headers___
                GridIn.Row = 10
                GridIn.Text = My.Resources.PondForm_Stone_Encasement___

                GridIn.Row = 11
                GridIn.Text = String.Format(My.Resources.PondForm_Bottom_Elev___0____, LengthFt2M.Unit)
                GridIn.Row = 12
                GridIn.Text = String.Format(My.Resources.PondForm_Width__0____, LengthFt2M.Unit)
                GridIn.Row = 13
                GridIn.Text = String.Format(My.Resources.PondForm_Depth__0____, LengthFt2M.Unit)
                GridIn.Row = 14
                GridIn.Text = My.Resources.PondForm_Voids_______

                GridIn.Col = 1
                GridIn.Row = 1 : GridIn.Text = My.Resources.HydroApp_UG_Chambers
                GridIn.Row = 2 : GridIn.Text = HHVB6.Format(UGInv(RNO).Value, UnitFormat)
                GridIn.Row = 3 : GridIn.Text = HHVB6.Format(UGRise(RNO).Value, UnitFormat)
                GridIn.Row = 4
                ' A zero shape defaults to circular, and the default is stored back like the voids
                ' value.
                If UGShape(RNO) = 0 Then UGShape(RNO) = Enums.EnumUGShape.HydroApp_Circular
                GridIn.Text = EnumFuncs.EnumToString(GetType(Enums.EnumUGShape), UGShape(RNO), True)
                GridIn.Row = 5 : GridIn.Text = HHVB6.Format(UGSpan(RNO).Value, UnitFormat)
                GridIn.Row = 6 : GridIn.Text = HHVB6.Format(UGLength(RNO).Value, UnitFormat)

                GridIn.Row = 7
                ' The barrel count is forced to at least 1 and shown as a whole number.
                If Nb(RNO) <= 0 Then Nb(RNO) = 1
                GridIn.Text = HHVB6.Format(Nb(RNO), "0")
                ' Slope uses a fixed three-decimal format instead of UnitFormat.
                GridIn.Row = 8 : GridIn.Text = HHVB6.Format(UGSlope(RNO), "0.000")
                ' Header and encasement values go through FormatGrid rather than numeric
                ' formatting.
                GridIn.Row = 9 : GridIn.Text = FormatGrid(Header(RNO))
                GridIn.Row = 10 : GridIn.Text = FormatGrid(UGEncasement(RNO))
                GridIn.Row = 11 : GridIn.Text = HHVB6.Format(UGEncElev(RNO).Value, UnitFormat)
                GridIn.Row = 12 : GridIn.Text = HHVB6.Format(UGEncWidth(RNO).Value, UnitFormat)
                GridIn.Row = 13 : GridIn.Text = HHVB6.Format(UGEncHt(RNO).Value, UnitFormat)
                GridIn.Row = 14
                ' The stone-encasement voids follow the same rule: values outside 0 to 100 are
                ' stored and shown as 100.
                If UGVoids(RNO) <= 0 Or UGVoids(RNO) > 100 Then UGVoids(RNO) = 100
                GridIn.Text = HHVB6.Format(UGVoids(RNO), UnitFormat)
            Case 3
                GridIn.Col = 0
                GridIn.Row = 1
                GridIn.Text = My.Resources.PondForm_Storage_Type___
                GridIn.Row = 2
                GridIn.Text = String.Format(My.Resources.PondForm_Bottom_Elev___0____, LengthFt2M.Unit)

                GridIn.Col = 1
                ' Manual entry shows only the type and the bottom elevation in this grid.
                GridIn.Row = 1 : GridIn.Text = My.Resources.HydroApp_Manual
                GridIn.Row = 2 : GridIn.Text = HHVB6.Format(MBtmElev(RNO).Value, UnitFormat)
        End Select


        ' Both buttons sit below the grid with a gap of 0.3 of the apply button's height. Apply is
        ' right-aligned with the grid's right edge, and Clear is left-aligned with the grid.
        StorApplyBut.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(GridIn.Top) + VB6Compatability.PixelsToTwipsY(GridIn.Height) + VB6Compatability.PixelsToTwipsY(StorApplyBut.Height) * 0.3)
        StorApplyBut.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(GridIn.Left) + VB6Compatability.PixelsToTwipsX(GridIn.Width) - VB6Compatability.PixelsToTwipsX(StorApplyBut.Width))
        StorClearBut.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(GridIn.Top) + VB6Compatability.PixelsToTwipsY(GridIn.Height) + VB6Compatability.PixelsToTwipsY(StorApplyBut.Height) * 0.3)
        StorClearBut.Left = GridIn.Left

        ' Selection ends on the first input cell, which is the storage-type value.
        GridIn.Col = 1
        GridIn.Row = 1
        ' Insert and Delete start disabled even for the types that show them.
        DeleteRowBut.Enabled = False
        InsertRowBut.Enabled = False
        GridIn.Focus()
        ' The tip text is fetched for row 1 so it matches the selected cell.
        GridIn.Row = 1 : Tips.Text = GetTips(CShort(GridIn.Row))
        ' The bottom of Tips is aligned with the bottom of ProgressBarS.
        Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
        ' ImLoading is cleared before redraw is restored, so later grid events are no longer
        ' treated as part of loading.
        ImLoading = False

        GridIn.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect


    End Sub
End Class
