Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1TrueDBGrid
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

    'Flag to read in the existing section when you do a Previous (back button)
    'saverow is used to keep track of the last tip when the user does a next on the first section page

    ''' <summary>
    ''' Rebuilds the grid for section Sc. It writes labels and values, marks the inputs this shape
    ''' does not use and zeroes their stored values, so the section's data changes as well as the
    ''' display.
    ''' </summary>
    Public Sub ChannelGridSet()
        ' Sc is clamped to 1..Max before anything is indexed by it. A zero is treated as the first
        ' section.
        If Sc = 0 Then Sc = 1
        If Sc > Max Then
            'Notes we should probably set the values for max to the previous max so that the channel data will still be there
            Sc = Max
        End If
        ' A zero type or method counts as unset and gets a default here, so the Select Case blocks
        ' below always match a known value.
        If ChType(Sc) = 0 Then ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Rectangular
        If ChMethod(Sc) = 0 Then ChMethod(Sc) = ExpressEnums.EnumChMethod.ExpressApp_Q_vs_Depth
        ' Painting stays off until the end of the method. The grid is then drawn once instead of
        ' after every cell write.
        Grid.Redraw = RedrawSettings.flexRDNone
        Grid.Clear()
        Grid.FixedRows = 1
        Grid.FixedCols = 2
        'added Grid.Clear because it leaves the first row as non fixed even though
        'fixedrows<>0 The other way to stop it showing is to add Grid.AllowSelection=FALSE
        Grid.Clear()
        Grid.Cols = 3  'set number of columns
        ' This lets the repeated Channel and Calcs labels in column 0 show as two blocks.
        Grid.MergeCol(0) = True
        Grid.Rows = 10 'set number of rows
        ' The header height scales with the control's height. For example, a 400 pixel control at
        ' 96 DPI is 6000 twips, and 0.044 * 6000 * 0.075 = 19.8.
        Grid.RowHeight(0) = ((0.044 * VB6.PixelsToTwipsY(Me.Height)) * HMDFfactor) 'set all the rows to a taller height to show the changes and heights are made in twipts
        For RowNo As Short = 1 To (Grid.Rows - 1)
            ' All data rows get the same height. The grid height below depends on this, because it
            ' multiplies row 1's height by the row count.
            Grid.RowHeight(RowNo) = (GridRowHt * HMDFfactor)
        Next RowNo
        ' Header plus nine equal data rows plus a 4 unit margin. With a header of 20 and rows of
        ' 15 this gives 20 + 9 * 15 + 4 = 159.
        Grid.Height = Grid.RowHeight(0) + (Grid.Rows - 1) * Grid.RowHeight(1) + 4
        ' Places the grid directly under ChPanelGrid.
        Grid.Top = (VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(ChPanelGrid.Top) + VB6.PixelsToTwipsY(ChPanelGrid.Height)))
        'set column width
        Grid.Row = 0
        Grid.Col = 0
        Grid.ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
        Grid.FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
        ' Text, CellFontBold and the colour properties all act on the cell picked by the current
        ' Row and Col. Every write here depends on the assignment just before it.
        Grid.Text = My.Resources.MainMenu_Section
        ' Column widths follow the primary screen, not this control. At 1920 pixels and 96 DPI:
        ' 0.066 * 28800 * 0.06 = 114.0. Column 1 gets 0.11 * 28800 * 0.06 = 190.08.
        Grid.ColWidth(0) = (0.066 * VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) * 0.06!)
        'Set the Font for the column of channels

        Grid.CellFontBold = True
        Grid.CellBackColor = ColorTranslator.FromOle(RGB(134, 142, 180))
        Grid.CellForeColor = Color.White
        Grid.Col = 1
        Grid.ColAlignment(1) = AlignmentSettings.flexAlignRightCenter
        Grid.FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
        Grid.ColWidth(1) = (0.11 * VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) * 0.06!)
        Grid.Text = My.Resources.MainMenu_Item
        Grid.CellFontBold = True
        Grid.CellBackColor = ColorTranslator.FromOle(RGB(134, 142, 180))
        Grid.CellForeColor = Color.White

        'set column to the center justified
        Grid.Col = 2
        Grid.ColAlignment(2) = AlignmentSettings.flexAlignCenterCenter
        Grid.FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
        Grid.Text = My.Resources.MainMenu_Input
        Grid.CellFontBold = True  'Bold facecolor
        Grid.CellBackColor = ColorTranslator.FromOle(RGB(134, 142, 180))
        Grid.CellForeColor = Color.White

        '*********************************************************   Main column labels (Col = 0)
        'set labels and build the grid
        Grid.Col = 0
        ' Rows 1-7 are channel geometry. Rows 8-9 are calculation settings.
        For RowNo As Short = 1 To 7
            'set the RowNo to loop through each row and
            Grid.Row = RowNo
            Grid.Text = My.Resources.MainMenu_Channel
        Next RowNo
        For RowNo As Short = 8 To (Grid.Rows - 1)
            Grid.Row = RowNo
            Grid.Text = My.Resources.MainMenu_Calcs
        Next RowNo
        '**********************************************************   Label Each Row  (Col = 1)
        Grid.Col = 1
        Grid.Row = 1
        Grid.Text = My.Resources.MainMenu_Section_Type___
        Grid.Row = 2
        Grid.Text = String.Format(My.Resources.MainMenu_Btm_Width__0____, Module1.UnitFeet)
        Grid.Row = 3
        Grid.Text = My.Resources.MainMenu_Side_Slope__z_1___
        Grid.Row = 4
        ' The row 4 label depends on the shape. The clean-up block further down rewrites it again
        ' for most shapes.
        Select Case ChType(Sc)
            Case ExpressEnums.EnumChType.ExpressApp_Circular
                Grid.Text = String.Format(My.Resources.MainMenu_Diameter__0____, Module1.UnitFeet)
            Case ExpressEnums.EnumChType.ExpressApp_User_defined
                Grid.Text = My.Resources.MainMenu_Sta_Elev___
            Case ExpressEnums.EnumChType.ExpressApp_Gutter
                Grid.Text = String.Format(My.Resources.MainMenu_Gutter_Wid__0____, Module1.UnitFeet)
            Case Else
                Grid.Text = String.Format(My.Resources.MainMenu_Tot_Depth__0____, Module1.UnitFeet)
        End Select
        Grid.Row = 5
        Grid.Text = String.Format(My.Resources.MainMenu_Inv_Elev__0____, Module1.UnitFeet)
        Grid.Row = 6
        Grid.Text = My.Resources.MainMenu_Slope_______
        Grid.Row = 7
        Grid.Text = My.Resources.MainMenu_n_value___
        Grid.Row = 8
        Grid.Text = My.Resources.MainMenu_Compute_by___
        Grid.Row = 9

        Select Case ChMethod(Sc)
            Case ExpressEnums.EnumChMethod.ExpressApp_Q_vs_Depth
                Grid.Text = My.Resources.MainMenu_Increments___
            Case ExpressEnums.EnumChMethod.ExpressApp_Known_Q
                Grid.Text = String.Format(My.Resources.MainMenu_Q__0____, Module1.UnitQ)
            Case ExpressEnums.EnumChMethod.ExpressApp_Known_Depth
                Grid.Text = String.Format(My.Resources.MainMenu_Depth__0____, Module1.UnitFeet)
        End Select

        '*************************************************************    Fill data (input, data, calcs)
        'current channel
        Grid.Col = 2
        Grid.Row = 1
        Grid.Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumChType), ChType(Sc), True) 'Channel Type
        Grid.Row = 2
        'for gutter type channel set the sx as the column 2 value which is on row 2 
        If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then
            Grid.Text = VB6.Format(Sx(Sc), "0.000")
        Else
            Grid.Text = VB6.Format(BWidth(Sc).Value, UnitFormat)        'Bottom Width
        End If
        Grid.Row = 3
        ' Only triangular and trapezoidal sections show both slopes, as "left; right". Other
        ' shapes show the left slope only.
        If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Triangular Or ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Trapezoidal Then 'Triangle
            Grid.Text = VB6.Format(SideSlopeL(Sc), UnitFormat) & "; " & VB6.Format(SideSlopeR(Sc), UnitFormat)       'side slope 
        ElseIf ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then
            Grid.Text = VB6.Format(Sw(Sc), "0.000")
        Else
            Grid.Text = VB6.Format(SideSlopeL(Sc), UnitFormat)
        End If
        Grid.Row = 4
        If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined Then
            Grid.Text = My.Resources.MainMenu_Data   'Get data message
        ElseIf ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then
            Grid.Text = VB6.Format(GutterWidth(Sc).Value, UnitFormat)
        Else
            Grid.Text = VB6.Format(DepthDia(Sc).Value, UnitFormat)           'Diameter
        End If
        Grid.Row = 5
        ' An EngValue of exactly 100000 is reset to 0 in the stored data before it is shown.
        If ChInvEl(Sc).EngValue = 100000 Then ChInvEl(Sc).EngValue = 0.0!
        Grid.Text = VB6.Format(ChInvEl(Sc).Value, UnitFormat)           'Inv Elev.
        Grid.Row = 6
        Grid.Text = VB6.Format(ChSLINV(Sc), UnitFormat)           'Slope
        Grid.Row = 7
        Grid.Text = VB6.Format(ChNVC(Sc), "0.000")          'n value
        '''notes 21JUN06,  MINOR glitch - minor but really annoying, after you go to the
        'calcs and then come back, it shows the gradually varied flow. I changed the text from
        'diff values but when you come back the text always shows uniform flow

        Grid.Row = 8
        Grid.Text = VB6.Format(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumChMethod), ChMethod(Sc), True), UnitFormat)       'Compute by
        Grid.Row = 9
        If ChMethod(Sc) = ExpressEnums.EnumChMethod.ExpressApp_Q_vs_Depth Then
            ' The increment count is shown as a whole number.
            Grid.Text = VB6.Format(ChQINCR(Sc), "0")     'Q vs Dist
        ElseIf ChMethod(Sc) = ExpressEnums.EnumChMethod.ExpressApp_Known_Q Then
            Grid.Text = VB6.Format(ChQMax(Sc).Value, UnitFormat)     'Q Max.
        Else
            Grid.Text = VB6.Format(ChKnownD(Sc).Value, UnitFormat)     'Known d
        End If

        '***********************************************************************   Label unnecessary input r/c
        'Unnecessary rectangle Input - set the cells bottom width to zero
        Grid.Col = 2
        ' This second pass overwrites cells filled above. It also sets the unused widths and
        ' slopes to zero, so changing the shape discards those stored values.
        Select Case ChType(Sc)
            Case ExpressEnums.EnumChType.ExpressApp_Triangular
                Grid.Row = 2
                Grid.Text = My.Resources.ExpressApp_Unnecessay_Input
                BWidth(Sc).Value = 0.0!
                Grid.Col = 1
                Grid.Row = 4
                Grid.Text = String.Format(My.Resources.MainMenu_Tot_Depth__0____, Module1.UnitFeet)
                Grid.Col = 2
                Grid.Row = 4
                ' The row 4 input is blanked only when it shows the data prompt. A number entered
                ' there is kept.
                If Grid.Text = My.Resources.MainMenu_Data Then 'if data then leave it otherwise set it to null
                    Grid.Text = String.Empty
                End If
                ' Each case leaves the current cell on the first input that shape needs. That is
                ' where the cursor lands unless a Previous or activation overrides it below.
                Grid.Row = 3
            Case ExpressEnums.EnumChType.ExpressApp_Rectangular
                Grid.Row = 3
                Grid.Text = My.Resources.ExpressApp_Unnecessay_Input
                SideSlopeL(Sc) = 0.0!   'for a rectangle the side slope on boith sides is 0 - zero slope
                SideSlopeR(Sc) = 0.0!
                Grid.Col = 1
                Grid.Row = 4
                Grid.Text = String.Format(My.Resources.MainMenu_Tot_Depth__0____, Module1.UnitFeet)
                Grid.Col = 2
                Grid.Row = 4
                If Grid.Text = My.Resources.MainMenu_Data Then 'if data then leave it otherwise set it to null
                    Grid.Text = String.Empty
                End If
                Grid.Row = 2
            Case ExpressEnums.EnumChType.ExpressApp_Circular
                Grid.Row = 2
                Grid.Text = My.Resources.ExpressApp_Unnecessay_Input
                BWidth(Sc).Value = 0.0!
                Grid.Row = 3
                Grid.Text = My.Resources.ExpressApp_Unnecessay_Input
                SideSlopeL(Sc) = 0.0!
                SideSlopeR(Sc) = 0.0!
                Grid.Col = 1
                Grid.Row = 4
                Grid.Text = String.Format(My.Resources.MainMenu_Diameter__0____, Module1.UnitFeet)
                Grid.Col = 2
                Grid.Row = 4
                If Grid.Text = My.Resources.MainMenu_Data Then 'if data then leave it otherwise set it to null
                    Grid.Text = String.Empty
                End If
                Grid.Row = 4
            Case ExpressEnums.EnumChType.ExpressApp_Trapezoidal
                Grid.Col = 1
                Grid.Row = 4
                Grid.Text = String.Format(My.Resources.MainMenu_Tot_Depth__0____, Module1.UnitFeet)
                Grid.Col = 2
                Grid.Row = 4
                If Grid.Text = My.Resources.MainMenu_Data Then
                    Grid.Text = String.Empty
                End If
                Grid.Col = 2
                Grid.Row = 2
            Case ExpressEnums.EnumChType.ExpressApp_Gutter
                Grid.Col = 1
                Grid.Row = 2
                Grid.Text = String.Format(My.Resources.MainMenu_Sx__0____, Module1.UnitSlope)
                Grid.Row = 3
                Grid.Text = String.Format(My.Resources.MainMenu_Sw__0____, Module1.UnitSlope)
                Grid.Row = 4
                Grid.Text = String.Format(My.Resources.MainMenu_Gutter_Wid__0____, Module1.UnitFeet)
                Grid.Col = 2
                Grid.Row = 4
                If Grid.Text = My.Resources.MainMenu_Data Then
                    Grid.Text = String.Empty
                End If
                Grid.Col = 2
                Grid.Row = 2
            Case ExpressEnums.EnumChType.ExpressApp_User_defined
                Grid.Row = 2
                Grid.Text = My.Resources.ExpressApp_Unnecessay_Input
                BWidth(Sc).Value = 0.0! 'set cell to empty
                Grid.Row = 3
                Grid.Text = My.Resources.ExpressApp_Unnecessay_Input
                SideSlopeL(Sc) = 0.0!
                SideSlopeR(Sc) = 0.0!
                Grid.Col = 1
                Grid.Row = 4
                Grid.Text = My.Resources.MainMenu_Sta_Elev___
                Grid.Col = 2
                Grid.Row = 4
        End Select

        ' After a Previous, the row after SaveRow is selected again. Both flags are cleared so
        ' this happens only once, and the tip reset below is skipped.
        If GetChannelData = True Then
            Grid.Row = SaveRow + 1
            GetChannelData = False
            SettingUpScreen = False
        End If
        Grid.Col = 2
        Grid.Focus()

        '**********************************************************************************    Add tips
        If SettingUpScreen Then
            ' On activation, the selection goes back to row 1 whatever row a case chose above. The
            ' tip sits above the progress bar with a gap of a quarter of the bar's height. For
            ' example, a bar top of 500, bar height 20 and tip height 30 give 500 - 5 - 30 = 465.
            Grid.Row = 1
            Tips.Text = GetTips(CShort(Grid.Row))
            Tips.Top = (VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(ProgressBar.Top) - (VB6.PixelsToTwipsY(ProgressBar.Height) * 0.25) - (VB6.PixelsToTwipsY(Tips.Height))))
        End If
        Grid.Redraw = RedrawSettings.flexRDDirect
    End Sub
End Class
