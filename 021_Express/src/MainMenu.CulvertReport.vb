' Builds a culvert results table in the GridCR flex grid and syncs the SectionBut option buttons
' with the current section Sc. CulvReport writes three fixed header rows: quantity groups,
' sub-labels and units. It then writes one row for each computed point whose discharge is
' positive, reading the 1-based result arrays up to NPoints. The grid's click handler runs before
' redraw is restored. SetSectionBut checks one button in each of four type groups, chosen from the
' type arrays indexed by Sc.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Class MainMenu
    Inherits System.Windows.Forms.UserControl

    ' Private Const HMDFfactor As Single = 0.075

    Public Sub CulvReport()

        ' Redraw stays off while cells are written one at a time, so the grid repaints once when
        ' it is switched back on at the end of this routine.
        GridCR.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        GridCR.Clear()
        GridCR.Cols = 11
        GridCR.FixedCols = 0
        ' The grid always has room for at least seven data rows below the three fixed rows. With
        ' NPoints = 4 it gets 10 rows; with NPoints = 12 it gets 15 rows.
        If NPoints < 7 Then
            GridCR.Rows = 10
        Else
            GridCR.Rows = NPoints + 3
        End If
        GridCR.FixedRows = 3
        ' The grid takes 80% of the vertical space between the bottom of Pic1 and the bottom of
        ' this control.
        GridCR.Height = (Bottom - Pic1.Bottom) * (0.8)
        Dim I As Short
        GridCR.Row = 0
        For I = 0 To GridCR.Cols - 1
            GridCR.ColAlignment(I) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            GridCR.FixedAlignment(I) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            ' Each column gets an equal share of Pic1's width in twips, divided over 11.5 columns
            ' and scaled by 0.06. The extra half column leaves slack so the columns fit inside the
            ' picture width.
            GridCR.ColWidth(I) = VB6.PixelsToTwipsX(Pic1.Width) / (GridCR.Cols + 0.5) * (0.06!)
        Next I
        ' Free merging, together with MergeRow(0) and MergeCol(0), joins adjacent cells with
        ' identical text. Repeated header labels therefore become one spanning cell. Equal
        ' adjacent values in column 0 can also merge vertically.
        GridCR.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeFree
        GridCR.MergeRow(0) = True
        GridCR.MergeCol(0) = True
        GridCR.RowHeight(0) = GridRowHt * HMDFfactor

        ' The same label is written into neighbouring columns on purpose so that merging groups
        ' them: Q spans columns 0–2, velocity 3–4, depth 5–6 and HGL 7–10.
        GridCR.Col = 0
        GridCR.Text = My.Resources.MainMenu_Q
        GridCR.Col = 1
        GridCR.Text = My.Resources.MainMenu_Q
        GridCR.Col = 2
        GridCR.Text = My.Resources.MainMenu_Q
        GridCR.Col = 3
        GridCR.Text = My.Resources.MainMenu_Veloc
        GridCR.Col = 4
        GridCR.Text = My.Resources.MainMenu_Veloc
        GridCR.Col = 5
        GridCR.Text = My.Resources.MainMenu_Depth
        GridCR.Col = 6
        GridCR.Text = My.Resources.MainMenu_Depth
        GridCR.Col = 7
        GridCR.Text = My.Resources.MainMenu_HGL
        GridCR.Col = 8
        GridCR.Text = My.Resources.MainMenu_HGL
        GridCR.Col = 9
        GridCR.Text = My.Resources.MainMenu_HGL
        GridCR.Col = 10
        GridCR.Text = My.Resources.MainMenu_HGL

        GridCR.Row = 1
        GridCR.RowHeight(1) = GridRowHt * HMDFfactor
        GridCR.Col = 0
        GridCR.Text = My.Resources.MainMenu_Total
        GridCR.Col = 1
        GridCR.Text = My.Resources.MainMenu_Pipe
        GridCR.Col = 2
        GridCR.Text = My.Resources.MainMenu_Over
        GridCR.Col = 3
        GridCR.Text = My.Resources.MainMenu_Dn
        GridCR.Col = 4
        GridCR.Text = My.Resources.MainMenu_Up
        GridCR.Col = 5
        GridCR.Text = My.Resources.MainMenu_Dn
        GridCR.Col = 6
        GridCR.Text = My.Resources.MainMenu_Up
        GridCR.Col = 7
        GridCR.Text = My.Resources.MainMenu_Dn
        GridCR.Col = 8
        GridCR.Text = My.Resources.MainMenu_Up
        GridCR.Col = 9
        GridCR.Text = My.Resources.MainMenu_Hw
        GridCR.Col = 10
        GridCR.Text = My.Resources.MainMenu_Hw_D

        ' Column 10 gets no unit text.
        GridCR.Row = 2
        GridCR.RowHeight(2) = GridRowHt * HMDFfactor
        GridCR.Col = 0
        GridCR.Text = UnitQ
        GridCR.Col = 1
        GridCR.Text = UnitQ
        GridCR.Col = 2
        GridCR.Text = UnitQ
        GridCR.Col = 3
        GridCR.Text = UnitVel
        GridCR.Col = 4
        GridCR.Text = UnitVel
        GridCR.Col = 5
        GridCR.Text = UnitIn
        GridCR.Col = 6
        GridCR.Text = UnitIn
        GridCR.Col = 7
        GridCR.Text = UnitFeet
        GridCR.Col = 8
        GridCR.Text = UnitFeet
        GridCR.Col = 9
        GridCR.Text = UnitFeet
        ' Row is reset to 2 and advanced only when a point is accepted. Filled rows are therefore
        ' packed together even when some points are skipped, and any leftover rows stay blank.
        GridCR.Row = 2
        If NPoints <> 0 Then
            For I = 1 To NPoints
                GridCR.RowHeight(I + 2) = GridRowHt * HMDFfactor
                ' Only points with a positive engineering-unit discharge produce a row. Row
                ' heights are still set for every point.
                If Q(I).EngValue > 0.0# Then
                    GridCR.Row = GridCR.Row + 1
                    GridCR.Col = 0
                    GridCR.Text = VB6.Format(Q(I).Value, UnitFormat)
                    GridCR.Col = 1
                    ' Pipe flow is total flow minus the QT value, which is shown as the
                    ' overtopping column.
                    GridCR.Text = VB6.Format(Q(I).Value - QT(I).Value, UnitFormat)
                    GridCR.Col = 2
                    GridCR.Text = VB6.Format(QT(I).Value, UnitFormat)
                    GridCR.Col = 3
                    GridCR.Text = VB6.Format(VelD(I).Value, UnitFormat)
                    GridCR.Col = 4
                    GridCR.Text = VB6.Format(VelU(I).Value, UnitFormat)
                    GridCR.Col = 5
                    ' Depths are taken from EngValue in feet, converted to inches with InchPerFt,
                    ' then scaled by LengthIn2MM.Factor for display.
                    GridCR.Text = VB6.Format(DD(I).EngValue * InchPerFt * LengthIn2MM.Factor, UnitFormat)
                    GridCR.Col = 6
                    GridCR.Text = VB6.Format(DU(I).EngValue * InchPerFt * LengthIn2MM.Factor, UnitFormat)
                    GridCR.Col = 7
                    GridCR.Text = VB6.Format(HGD(I).Value, UnitFormat)
                    GridCR.Col = 8
                    GridCR.Text = VB6.Format(HGU(I).Value, UnitFormat)
                    GridCR.Col = 9
                    GridCR.Text = VB6.Format(HGE(I).Value, UnitFormat)
                    GridCR.Col = 10
                    ' Headwater over rise uses the inlet invert and rise of section Sc for every
                    ' row. For example, HGE 105 with invert 100 and rise 4 gives 1.25.
                    GridCR.Text = VB6.Format((HGE(I).Value - INVU(Sc).Value) / PRISE(Sc).Value, UnitFormat)
                End If
            Next I
        End If
        ' Selecting the first data cell and calling the click handler updates whatever depends on
        ' the current cell, as if the user had clicked it. This happens while redraw is still off.
        GridCR.Col = 1
        GridCR.Row = 3
        GridCR_ClickEvent(GridCR, New System.EventArgs())
        GridCR.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

    End Sub

    ''' <summary>
    ''' Each Select checks the button that matches the type of section Sc in its group. A type with
    ''' no matching case leaves that group's buttons unchanged.
    ''' </summary>
    Public Sub SetSectionBut()

        Select Case ChType(Sc)
            Case ExpressEnums.EnumChType.ExpressApp_Rectangular
                SectionBut(0).Checked = True
            Case ExpressEnums.EnumChType.ExpressApp_Triangular
                SectionBut(1).Checked = True
            Case ExpressEnums.EnumChType.ExpressApp_Trapezoidal
                SectionBut(2).Checked = True
            Case ExpressEnums.EnumChType.ExpressApp_Gutter
                SectionBut(3).Checked = True
            Case ExpressEnums.EnumChType.ExpressApp_Circular
                SectionBut(4).Checked = True
            Case ExpressEnums.EnumChType.ExpressApp_User_defined
                SectionBut(5).Checked = True
        End Select

        Select Case InlType(Sc)
            Case ExpressEnums.EnumInlType.ExpressApp_Curb
                SectionBut(6).Checked = True
            Case ExpressEnums.EnumInlType.ExpressApp_Grate
                SectionBut(7).Checked = True
            Case ExpressEnums.EnumInlType.ExpressApp_Combination
                SectionBut(8).Checked = True
            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Curb
                SectionBut(9).Checked = True
            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Grate
                SectionBut(10).Checked = True
            Case ExpressEnums.EnumInlType.ExpressApp_Slotted
                SectionBut(11).Checked = True
        End Select

        ' The button indices are not contiguous. Modified rational maps to button 20, which lies
        ' after the weir group, while SCS uses 13.
        Select Case HydType(Sc)
            Case ExpressEnums.EnumHydType.ExpressApp_Rational
                SectionBut(12).Checked = True
            Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational
                SectionBut(20).Checked = True
            Case ExpressEnums.EnumHydType.ExpressApp_SCS
                SectionBut(13).Checked = True
        End Select

        Select Case WeirType(Sc)
            Case ExpressEnums.EnumWeirType.ExpressApp_Rectangular
                SectionBut(14).Checked = True
            Case ExpressEnums.EnumWeirType.ExpressApp_Compound
                SectionBut(15).Checked = True
            Case ExpressEnums.EnumWeirType.ExpressApp_Circular
                SectionBut(16).Checked = True
            Case ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                SectionBut(17).Checked = True
            Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                SectionBut(18).Checked = True
            Case ExpressEnums.EnumWeirType.ExpressApp_Proportional
                SectionBut(19).Checked = True
        End Select

    End Sub

End Class
