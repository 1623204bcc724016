' Rebuilds a three-column, ten-row grid showing the weir settings of the current section index Sc:
' a header row, a merged group column, a label column and a value column. It first clamps Sc and
' fills unset weir type, method and crest with defaults. It then sizes rows and columns and writes
' labels and values from the per-section arrays; rows 3–6 depend on the weir type and row 9 on the
' compute method. Redraw is off while the grid is rebuilt and restored at the end. When
' SettingUpScreen is set, the tip text and position are refreshed.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads and may change the shared Sc and the weir arrays at index Sc, so callers see any
    ''' defaults it writes. The clamping below relies on Max being at least 1.
    ''' </summary>
    Public Sub WeirGridSet()
        Dim Row As Short
        With Grid
            ' Sc of 0 is treated as the first section, and a value above Max is pulled back to it,
            ' so with Max = 10, Sc = 12 becomes 10.
            If Sc = 0 Then Sc = 1
            If Sc > Max Then Sc = Max
            ' Zero means "unset"; the defaults are written back into the arrays, so they persist
            ' after this call rather than only being shown.
            If WeirType(Sc) = 0 Then WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_Rectangular
            If WeirMethod(Sc) = 0 Then WeirMethod(Sc) = ExpressEnums.EnumWeirMethod.ExpressApp_Q_vs_Depth
            If WeirCrest(Sc) = 0 Then WeirCrest(Sc) = ExpressEnums.EnumWeirCrest.ExpressApp_Sharp
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            .Clear()
            ' One header row plus two fixed columns (group and label) leave column 2 as the only
            ' ordinary data column.
            .FixedRows = 1
            .FixedCols = 2
            .Clear()
            .Cols = 3
            .Rows = 10
            ' Only column 0 merges, so the repeated group text in rows 1–6 and rows 7–9 collapses
            ' into two blocks, while equal labels or values in columns 1 and 2 stay separate.
            .MergeCol(0) = True
            .MergeCol(1) = False
            .MergeCol(2) = False

            ' Header height follows the control's own height (converted to twips) and the
            ' HMDFfactor scale; body rows use the fixed GridRowHt times the same factor.
            .RowHeight(0) = 0.044 * VB6.PixelsToTwipsY(Height) * HMDFfactor
            For Row = 1 To .Rows - 1
                .RowHeight(Row) = GridRowHt * HMDFfactor 'Test MORPH here
            Next Row
            ' The height is the header plus nine body rows of the row-1 height, plus a small
            ' margin. Top is the panel's top plus its height, so the grid sits directly under
            ' WeirPanelGrid.
            .Height = .RowHeight(0) + (.Rows - 1) * .RowHeight(1) + 4
            .Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(WeirPanelGrid.Top) + VB6.PixelsToTwipsY(WeirPanelGrid.Height))

            ' The classic grid API writes Text, font and colour to the current cell, so Row and
            ' Col are set before each write; header styling below therefore touches only the row-0
            ' cells.
            .Row = 0 : .Col = 0
            .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .Text = My.Resources.MainMenu_Section
            ' Column widths are fractions of the primary screen width in twips. At 15 twips per
            ' pixel a 1920-pixel screen is 28800 twips, giving about 28800 × 0.066 × 0.06 ≈ 114
            ' for column 0. Column 2's width is not set here.
            .ColWidth(0) = VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width()) * 0.066 * 0.06! 'MORPH or 3 (MONITOR) in (APT)
            .CellFontBold = True
            .CellBackColor = System.Drawing.ColorTranslator.FromOle(RGB(134, 142, 180))
            .CellForeColor = System.Drawing.Color.White
            .Col = 1
            .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter
            .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width()) * 0.11 * 0.06!
            .Text = My.Resources.MainMenu_Item
            .CellFontBold = True
            .CellBackColor = System.Drawing.ColorTranslator.FromOle(RGB(134, 142, 180))
            .CellForeColor = System.Drawing.Color.White
            .Col = 2
            .ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .Text = My.Resources.MainMenu_Input
            .CellFontBold = True
            .CellBackColor = System.Drawing.ColorTranslator.FromOle(RGB(134, 142, 180))
            .CellForeColor = System.Drawing.Color.White

            .Col = 0
            ' After this loop ends Row holds 7, so the following loop starts there and labels rows
            ' 7–9 with the calculation group text.
            For Row = 1 To 6
                .Row = Row : .Text = My.Resources.MainMenu_Weir
            Next Row
            'MORPH
            For Row = Row To .Rows - 1
                .Row = Row : .Text = My.Resources.MainMenu_Calcs
            Next Row
            .Col = 1 : .Row = 1 : .Text = My.Resources.MainMenu_Weir_Type___
            ' Rows 2–6 are labelled per weir type, and rows a type does not use are blanked. A
            ' type value matching no case leaves these rows as Clear left them.
            Select Case WeirType(Sc)
                Case ExpressEnums.EnumWeirType.ExpressApp_Rectangular
                    .Row = 2 : .Text = My.Resources.MainMenu_Crest___
                    .Row = 3 : .Text = String.Format(My.Resources.MainMenu_Bottom_Len__0____, UnitFeet)
                    .Row = 4 : .Text = String.Format(My.Resources.MainMenu_Total_Depth__0____, UnitFeet)
                    For Row = 5 To 6
                        .Row = Row : .Text = String.Empty
                    Next Row
                Case ExpressEnums.EnumWeirType.ExpressApp_Compound
                    .Row = 2 : .Text = My.Resources.MainMenu_Crest___
                    .Row = 3 : .Text = String.Format(My.Resources.MainMenu_Bottom_Len__0____, UnitFeet)
                    .Row = 4 : .Text = String.Format(My.Resources.MainMenu_Total_Depth__0____, UnitFeet)
                    .Row = 5 : .Text = String.Format(My.Resources.MainMenu_Length__x__0____, UnitFeet)
                    .Row = 6 : .Text = String.Format(My.Resources.MainMenu_Depth__a__0____, UnitFeet)
                Case ExpressEnums.EnumWeirType.ExpressApp_Circular
                    .Row = 2 : .Text = My.Resources.MainMenu_Crest___
                    .Row = 3 : .Text = String.Format(My.Resources.MainMenu_Diameter__0____, UnitFeet)
                    .Row = 4 : .Text = String.Format(My.Resources.MainMenu_Total_Depth__0____, UnitFeet)
                    For Row = 5 To 6
                        .Row = Row : .Text = String.Empty
                    Next Row
                Case ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                    .Row = 2 : .Text = My.Resources.MainMenu_Crest___
                    .Row = 3 : .Text = My.Resources.MainMenu_Angle__deg____
                    .Row = 4 : .Text = String.Format(My.Resources.MainMenu_Total_Depth__0____, UnitFeet)
                    For Row = 5 To 6
                        .Row = Row : .Text = String.Empty
                    Next Row
                Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                    .Row = 2 : .Text = My.Resources.MainMenu_Crest___
                    .Row = 3 : .Text = String.Format(My.Resources.MainMenu_Bottom_Len__0____, UnitFeet)
                    .Row = 4 : .Text = String.Format(My.Resources.MainMenu_Total_Depth__0____, UnitFeet)
                    .Row = 5 : .Text = My.Resources.MainMenu_Side_Slope__z_1___
                    .Row = 6 : .Text = String.Empty
                Case ExpressEnums.EnumWeirType.ExpressApp_Proportional
                    .Row = 2 : .Text = My.Resources.MainMenu_Crest___
                    .Row = 3 : .Text = String.Format(My.Resources.MainMenu_Bottom_Len__0____, UnitFeet)
                    .Row = 4 : .Text = String.Format(My.Resources.MainMenu_Total_Depth__0____, UnitFeet)
                    .Row = 5 : .Text = String.Format(My.Resources.MainMenu_Depth__a__0____, UnitFeet)
                    .Row = 6 : .Text = String.Empty
            End Select
            .Row = 7 : .Text = My.Resources.MainMenu_Weir_Coeff___
            .Row = 8 : .Text = My.Resources.MainMenu_Compute_by___
            .Row = 9
            ' Row 9's label follows the compute method: increments, a known flow in UnitQ, or a
            ' known depth in UnitFeet.
            Select Case WeirMethod(Sc)
                Case ExpressEnums.EnumWeirMethod.ExpressApp_Q_vs_Depth : .Text = My.Resources.MainMenu_Increments___
                Case ExpressEnums.EnumWeirMethod.ExpressApp_Known_Q : .Text = String.Format(My.Resources.MainMenu_Q__0____, UnitQ)
                Case ExpressEnums.EnumWeirMethod.ExpressApp_Known_Depth : .Text = String.Format(My.Resources.MainMenu_Depth__0____, UnitFeet)
            End Select
            .Col = 2 : .Row = 1 : .Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumWeirType), WeirType(Sc), True)
            .Row = 2 : .Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumWeirCrest), WeirCrest(Sc), True)
            ' Values mirror the label layout above. WeirL is shown in row 3 for every type,
            ' whether it is labelled bottom length, diameter or angle, and Weira fills row 6 for
            ' compound weirs but row 5 for proportional ones.
            Select Case WeirType(Sc)
                Case ExpressEnums.EnumWeirType.ExpressApp_Rectangular
                    .Row = 3 : .Text = VB6.Format(WeirL(Sc).Value, UnitFormat)
                    .Row = 4 : .Text = VB6.Format(WeirD(Sc).Value, UnitFormat)
                    For Row = 5 To 6
                        .Row = Row : .Text = String.Empty
                    Next Row
                Case ExpressEnums.EnumWeirType.ExpressApp_Compound
                    .Row = 3 : .Text = VB6.Format(WeirL(Sc).Value, UnitFormat)
                    .Row = 4 : .Text = VB6.Format(WeirD(Sc).Value, UnitFormat)
                    .Row = 5 : .Text = VB6.Format(Weirx(Sc).Value, UnitFormat)
                    .Row = 6 : .Text = VB6.Format(Weira(Sc).Value, UnitFormat)
                Case ExpressEnums.EnumWeirType.ExpressApp_Circular
                    .Row = 3 : .Text = VB6.Format(WeirL(Sc).Value, UnitFormat)
                    .Row = 4 : .Text = VB6.Format(WeirD(Sc).Value, UnitFormat)
                    For Row = 5 To 6
                        .Row = Row : .Text = String.Empty
                    Next Row
                Case ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                    ' The V-notch angle is taken from EngValue and formatted with no decimals,
                    ' unlike the other rows, which use Value with UnitFormat.
                    .Row = 3 : .Text = VB6.Format(WeirL(Sc).EngValue, "0") 'MORPH fix for rounding error
                    .Row = 4 : .Text = VB6.Format(WeirD(Sc).Value, UnitFormat)
                    For Row = 5 To 6
                        .Row = Row : .Text = String.Empty
                    Next Row
                Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                    .Row = 3 : .Text = VB6.Format(WeirL(Sc).Value, UnitFormat)
                    .Row = 4 : .Text = VB6.Format(WeirD(Sc).Value, UnitFormat)
                    ' Weirz is formatted directly rather than through a Value property like the
                    ' length arrays.
                    .Row = 5 : .Text = VB6.Format(Weirz(Sc), UnitFormat)
                    .Row = 6 : .Text = String.Empty
                Case ExpressEnums.EnumWeirType.ExpressApp_Proportional
                    .Row = 3 : .Text = VB6.Format(WeirL(Sc).Value, UnitFormat)
                    .Row = 4 : .Text = VB6.Format(WeirD(Sc).Value, UnitFormat)
                    .Row = 5 : .Text = VB6.Format(Weira(Sc).Value, UnitFormat)
                    .Row = 6 : .Text = String.Empty
            End Select
            .Row = 7 : .Text = VB6.Format(WeirCoeff(Sc), UnitFormat)
            .Row = 8 : .Text = VB6.Format(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumWeirMethod), WeirMethod(Sc), True), UnitFormat)
            .Row = 9
            ' The value source matches the row-9 label chosen earlier. Any method other than the
            ' first two falls through to the known-depth value.
            If WeirMethod(Sc) = ExpressEnums.EnumWeirMethod.ExpressApp_Q_vs_Depth Then
                .Text = VB6.Format(WeirQINCR(Sc), "0")
            ElseIf WeirMethod(Sc) = ExpressEnums.EnumWeirMethod.ExpressApp_Known_Q Then
                .Text = VB6.Format(WeirQMax(Sc).Value, UnitFormat)
            Else
                .Text = VB6.Format(WeirKnownD(Sc).Value, UnitFormat)
            End If
            .Col = 2
            Select Case WeirType(Sc)
                Case ExpressEnums.EnumWeirType.ExpressApp_Circular, ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal, ExpressEnums.EnumWeirType.ExpressApp_Proportional : .Row = 3
                Case Else : .Row = 2
            End Select
            ' The current row is set to 1 before the tip lookup, so GetTips is called with row 1.
            .Row = 1 : .Focus()
            ' When SettingUpScreen is False, the tip text and position are left unchanged.
            If SettingUpScreen Then
                Tips.Text = GetTips(CShort(.Row))
                ' The tip is placed above the progress bar with a gap of a quarter of the bar's
                ' height. For example, with bar top 600, bar height 20 and tip height 40 (twips),
                ' the tip top is 600 − 5 − 40 = 555.
                Tips.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(ProgressBar.Top) - VB6.PixelsToTwipsY(ProgressBar.Height) * 0.25 - VB6.PixelsToTwipsY(Tips.Height))
            End If
            ' Redrawing is re-enabled only after every cell is written, so the intermediate states
            ' are not painted.
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        End With
    End Sub
End Class
