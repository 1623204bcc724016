' Backs a hydrograph schematic and its summary table with zoom, table building, coordinate
' conversion, labelling and toolbar handlers, all sharing the form's module-level arrays indexed 1
' to DX. The zoom buttons move the X1, Y1, X2 and Y2 bounds by ScaleRedX and ScaleRedY, reapply
' them to Picture1 and redraw through SCROLLPLOT. Initialize_TGrid sizes the grid and calls
' FillGridHead_TGrid. FillGridData_TGrid then writes each hydrograph into row I+1, using FIndex to
' pick one column of the two-dimensional result arrays. LabelPlot converts the pixel positions of
' the Image1 icons into Picture1's user scale and prints a label beside each icon.
Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl

    'amount zoom factor changes,divides padded scale by 20
    'vars for top and right side of the padded scale

    Private Sub ZOOMBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZOOMBUT.Click

        'subroutine to zoom image in 5% each time pressed
        If (X1 + ScaleRedX >= X2 - ScaleRedX) Then
            ' Zoom-in is refused with a beep when moving both horizontal edges inward would make
            ' them meet or cross. For example, X1=0, X2=10 and ScaleRedX=5 give 5 >= 5, so nothing
            ' changes.
            Beep()
            Exit Sub
        ElseIf (Y1 + ScaleRedY >= Y2 - ScaleRedY) Then
            ' The same meet-or-cross guard is applied to the vertical edges using ScaleRedY.
            Beep()
            Exit Sub
        End If
        ' CHANGE stays 1 only while the scale is reapplied and SCROLLPLOT runs, and is cleared
        ' right after.
        CHANGE = 1  'set CHANGE to 1 to signal change has occurred
        'set scale dimensions so initial values will come from what they are in the picturebox
        X1 = X1 + ScaleRedX
        X2 = X2 - ScaleRedX
        Y1 = Y1 + ScaleRedY
        Y2 = Y2 - ScaleRedY
        'bring image to screen with new scale
        Picture1.Cls()
        ' The picture is cleared and the new scale is applied before SCROLLPLOT, so the redraw
        ' uses the new coordinate system.
        Picture1.Scale(X1, Y1, X2, Y2)
        SCROLLPLOT()
        CHANGE = 0
        ' Keyboard focus goes back to the picture box after the button click.
        Picture1.Focus()
    End Sub

    ''' <summary>
    ''' Unlike zoom-in, no bound is checked here, so each click widens the view by 2*ScaleRedX
    ''' horizontally and 2*ScaleRedY vertically about the same centre.
    ''' </summary>
    Private Sub ZOOMOUTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZOOMOUTBUT.Click
        'subroutine to zoom the image out 5% each time pressed
        CHANGE = 1
        X1 = X1 - ScaleRedX
        X2 = X2 + ScaleRedX
        Y1 = Y1 - ScaleRedY
        Y2 = Y2 + ScaleRedY
        Picture1.Cls()
        Picture1.Scale(X1, Y1, X2, Y2)
        SCROLLPLOT()
        CHANGE = 0
        Picture1.Focus()
    End Sub

    Public Sub Initialize_TGrid()

        ' Redraw is suspended so the many property changes below do not repaint the grid one by
        ' one; it is switched back on at the end.
        Grid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        Grid.Clear()
        Grid.FixedRows = 2
        Grid.FixedCols = 1
        Grid.FontBold = False
        Grid.FontSize = 8
        Grid.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 255, 235))
        ' When GridRowAlt is off, the alternate colour equals the base colour, so all rows look
        ' the same.
        If GridRowAlt = True Then
            Grid.BackColorAlternate = System.Drawing.ColorTranslator.FromOle(RGB(215, 255, 215))
        Else
            Grid.BackColorAlternate = System.Drawing.ColorTranslator.FromOle(RGB(255, 255, 235))
        End If
        Grid.BackColorFixed = System.Drawing.ColorTranslator.FromOle(RGB(249, 250, 253))
        Grid.GridColor = System.Drawing.ColorTranslator.FromOle(RGB(192, 192, 255))
        Grid.BackColorSel = System.Drawing.ColorTranslator.FromOle(RGB(225, 225, 205))
        Grid.ForeColorSel = System.Drawing.Color.Black
        Grid.SheetBorder = Grid.GridColor
        ' Layout values DispT, DispL, DispW and DispH are in twips and are converted to pixels.
        ' The panel sits 350 twips above DispT, and the grid starts 1.25 panel heights below the
        ' panel's top.
        GridPanel.Top = (VB6Compatability.TwipsToPixelsY(DispT - 350!))
        GridPanel.Width = (VB6Compatability.TwipsToPixelsX(DispW))
        ' This is right-aligned as DispL + DispW minus the panel width. Because the width was just
        ' set to DispW, the left edge works out to about DispL; for example, DispL=100 and
        ' DispW=3000 give 100.
        GridPanel.Left = VB6Compatability.TwipsToPixelsX(DispL + DispW - VB6Compatability.PixelsToTwipsX(GridPanel.Width))
        Grid.Top = VB6Compatability.TwipsToPixelsY(DispT - 350! + VB6Compatability.PixelsToTwipsY(GridPanel.Height) * 1.25)
        Grid.Left = VB6Compatability.TwipsToPixelsX(DispL)
        Grid.Width = VB6Compatability.TwipsToPixelsX(DispW)
        ' The grid's height is DispH less the panel height, so the two fit inside the same display
        ' height.
        Grid.Height = VB6Compatability.TwipsToPixelsY(DispH - VB6Compatability.PixelsToTwipsY(GridPanel.Height))
        ' The print button's left edge is the panel width minus 1.15 button widths, which keeps it
        ' near the panel's right side.
        QPRINTBUT.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(GridPanel.Width) - VB6Compatability.PixelsToTwipsX(QPRINTBUT.Width) * 1.15)
        Grid.AutoSizeMode = 0
        Grid.Cols = 12 'changed for summary report and initial conditions 1/16/08
        Grid.Rows = DX + 2
        Dim J As Short
        For J = 0 To Grid.Cols - 1 'changed for summary report and initial conditions 1/16/08
            Grid.ColAlignment(J) = 4
            Grid.FixedAlignment(J) = 4
        Next
        Grid.Row = 0
        ' The header row height is 0.0036 times the control height in twips; a 5000-twip control
        ' gives 18.
        Grid.RowHeight(0) = 0.06 * VB6Compatability.PixelsToTwipsY(Me.Height) * 0.06
        Grid.ColWidth(0) = 40
        ' Captions are written before the data rows are sized; FillGridHead_TGrid also sets the
        ' height of row 1.
        FillGridHead_TGrid()
        For J = 1 To DX
            Grid.Row = J + 1
            ' Each data row is half the height of header row 0, matching the height row 1 gets.
            Grid.RowHeight(J + 1) = 0.03 * VB6Compatability.PixelsToTwipsY(Me.Height) * 0.06
        Next
        Grid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

    End Sub

    ''' <summary>
    ''' Writes two-line captions into row 0 for columns 0 through 10 by stepping J, then writes unit
    ''' captions into row 1.
    ''' </summary>
    Public Sub FillGridHead_TGrid()

        Dim J As Short
        J = 0
        Grid.Row = J
        Grid.Col = J
        ' Grid.Text writes to the current Row and Col, which is why Col is set before every
        ' assignment.
        Grid.Text = My.Resources.HydroApp_Hyd_ & vbCrLf & My.Resources.HydroApp_No_
        J = J + 1
        Grid.Col = J
        Grid.Text = My.Resources.HydroApp_Hydrograph & vbCrLf & My.Resources.HydroApp_type
        J = J + 1
        Grid.Col = J
        Grid.Text = My.Resources.HydroApp_Peak & vbCrLf & My.Resources.HydroApp_flow
        J = J + 1
        Grid.Col = J
        Grid.Text = My.Resources.HydroApp_Time & vbCrLf & My.Resources.HydroApp_interval
        J = J + 1
        Grid.Col = J
        Grid.Text = My.Resources.mainmen1_Time_of & vbCrLf & My.Resources.mainmen1_conc__Tc
        J = J + 1
        Grid.Col = J
        Grid.Text = My.Resources.HydroApp_Time & vbCrLf & My.Resources.mainmen1_to_peak
        J = J + 1
        Grid.Col = J
        Grid.Text = My.Resources.mainmen1_Volume
        J = J + 1
        Grid.Col = J
        Grid.Text = My.Resources.HydroApp_Inflow & vbCrLf & My.Resources.HydroApp_hyd_s_
        J = J + 1
        Grid.Col = J
        Grid.Text = My.Resources.HydroApp_Maximum & vbCrLf & My.Resources.HydroApp_Elevation
        J = J + 1
        Grid.Col = J
        Grid.Text = My.Resources.HydroApp_Maximum & vbCrLf & My.Resources.HydroApp_Storage
        J = J + 1
        Grid.Col = J
        Grid.Text = My.Resources.HydroApp_Hydrograph & vbCrLf & My.Resources.mainmen1_description
        ' Row 1 holds units only; columns 0, 7 and 10 are left without a unit caption.
        Grid.Row = 1
        Grid.RowHeight(1) = 0.03 * VB6Compatability.PixelsToTwipsY(Me.Height) * 0.06
        Grid.Col = 1
        Grid.Text = My.Resources.HydroApp__origin_
        Grid.Col = 2
        ' The flow unit text from FlowCfs2Cms.Unit is inserted into the resource format string.
        Grid.Text = String.Format(My.Resources.HydroApp__cfs_, FlowCfs2Cms.Unit)
        Grid.Col = 3
        Grid.Text = My.Resources.HydroApp__min_
        Grid.Col = 4
        Grid.Text = My.Resources.HydroApp__min_
        Grid.Col = 5
        Grid.Text = My.Resources.HydroApp__min_
        Grid.Col = 6
        ' Volume units follow the SI setting first, then AcreFeet. Column 9 repeats the same
        ' choice so volume and storage always show the same unit.
        If UnitConvertersManager.IsSI Then
            Grid.Text = My.Resources.HydroApp__cum_
        ElseIf AcreFeet = True Then
            Grid.Text = My.Resources.HydroApp__acft_
        Else
            Grid.Text = My.Resources.HydroApp__cuft_
        End If
        Grid.Col = 8
        Grid.Text = String.Format(My.Resources.mainmen1__ft_, LengthFt2M.Unit)
        Grid.Col = 9
        If UnitConvertersManager.IsSI Then
            Grid.Text = My.Resources.HydroApp__cum_
        ElseIf AcreFeet = True Then
            Grid.Text = My.Resources.HydroApp__acft_
        Else
            Grid.Text = My.Resources.HydroApp__cuft_
        End If

    End Sub

    ''' <summary>
    ''' Fills rows 2 to DX+1 from the arrays at column FIndex and leaves a cell blank when its value
    ''' is negative or the hydrograph code OGR(I) is 0. It then autosizes the columns, selects the
    ''' row of hydrograph HN and calls BUTNCHECK. Rows must already exist, as created by
    ''' Initialize_TGrid.
    ''' </summary>
    Public Sub FillGridData_TGrid()

        Dim I As Short
        Dim J As Short
        Dim K As Short
        Me.Cursor = Cursors.WaitCursor
        MNUEXPORT.Enabled = True
        Grid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        ' An FIndex above IDF falls back to 2; for example, FIndex=7 with IDF=6 becomes 2.
        If FIndex > IDF Then FIndex = 2
        For I = 1 To DX
            K = 0
            Grid.Row = I + 1
            Grid.Col = K
            Grid.Text = HHVB6.Format(I, "0")
            K = K + 1
            Grid.Col = K
            ' A reservoir with PondConnect set gets its own label; every other code shows its enum
            ' name from EnumToString.
            If OGR(I) = Enums.EnumOGR.HydroApp_Reservoir And PondConnect(I) = True Then
                Grid.Text = My.Resources.HydroApp_Reservoir_i_
            Else
                Grid.Text = EnumFuncs.EnumToString(GetType(Enums.EnumOGR), OGR(I), True)
            End If

            K = K + 1
            Grid.Col = K
            ' The sign test uses EngValue, but the number shown and its format come from Value.
            If QPK(I, FIndex).EngValue >= 0 And OGR(I) <> 0 Then
                Grid.Text = HHVB6.Format(QPK(I, FIndex).Value, Printmod2.FormatCode(QPK(I, FIndex).Value))
            Else
                Grid.Text = String.Empty
            End If
            K = K + 1
            Grid.Col = K
            ' The cell is written and then overwritten just below, so in effect DUR appears only
            ' when it is positive; DUR=0 gives a blank.
            Grid.Text = HHVB6.Format(DUR(I), "0")
            If DUR(I) > 0 Then
                Grid.Text = HHVB6.Format(DUR(I), "0")
            Else
                Grid.Text = String.Empty
            End If
            K = K + 1
            Grid.Col = K
            ' Time of concentration is shown only for codes 1 to 6 and only when it is
            ' non-negative.
            Select Case OGR(I)
                Case 1, 2, 3, 4, 5, 6
                    If TC(I) >= 0 And OGR(I) <> 0 Then
                        Grid.Text = HHVB6.Format(TC(I), "0.00")
                    Else
                        Grid.Text = String.Empty
                    End If
                Case Else
                    Grid.Text = String.Empty
            End Select
            K = K + 1
            Grid.Col = K
            If TPK(I, FIndex) >= 0 And OGR(I) <> 0 Then
                Grid.Text = HHVB6.Format(TPK(I, FIndex), "0.00")
            Else
                Grid.Text = String.Empty
            End If
            K = K + 1
            Grid.Col = K
            If Vol(I, FIndex).EngValue >= 0 And OGR(I) <> 0 Then
                ' In non-SI mode the English volume is divided by SFPAC; in SI mode Value is shown
                ' as is. In both cases FormatTable picks the format from the number actually
                ' displayed.
                If UnitConvertersManager.IsSI = False Then
                    Grid.Text = HHVB6.Format(Vol(I, FIndex).EngValue / SFPAC, Printmod2.FormatTable(Vol(I, FIndex).EngValue / SFPAC))
                Else
                    Grid.Text = HHVB6.Format(Vol(I, FIndex).Value, Printmod2.FormatTable(Vol(I, FIndex).Value))
                End If
            Else
                Grid.Text = String.Empty
            End If
            K = K + 1
            Grid.Col = K
            Select Case OGR(I)
                Case 1, 2, 3, 4, 5, 6
                    Grid.Text = String.Empty
                Case 7
                    Grid.Text = String.Empty
                    For J = 1 To I - 1
                        If COMBOSEL(I, J) = True Then 'modified 3/16/2016
                            Grid.Text = Grid.Text & HHVB6.Format(J, "0") & ", "
                        Else
                        End If
                    Next J
                    If Not Grid.Text = String.Empty Then
                        ' Drops the final two characters, the trailing ", ".
                        Grid.Text = Strings.Left(Grid.Text, Len(Grid.Text) - 2)
                    Else
                    End If
                ' Code 10 shows a(I). Codes 8, 9 and 11 show B(I), and add a(I) when the pond is
                ' connected and a(I) refers to a hydrograph with a nonzero code.
                Case 10
                    Grid.Text = HHVB6.Format(a(I), "0")
                Case 8, 9, 11
                    Grid.Text = HHVB6.Format(B(I), "0")
                    If PondConnect(I) = True And a(I) > 0 And OGR(a(I)) <> 0 Then
                        Grid.Text = Grid.Text & ", " & HHVB6.Format(a(I), "0")
                    Else
                    End If
                Case Else
                    Grid.Text = String.Empty
            End Select
            K = K + 1
            Grid.Col = K
            Select Case OGR(I)
                Case Enums.EnumOGR.HydroApp_Reservoir 'Reservoir
                    If PondConnect(I) = True Then
                        ' A connected reservoir shows both elevations as "InMEL, MEL"; an
                        ' unconnected one shows only MEL.
                        Grid.Text = HHVB6.Format(InMEL(I, FIndex).Value, "0.00") & ", " & HHVB6.Format(MEL(I, FIndex).Value, "0.00")
                    Else
                        Grid.Text = HHVB6.Format(MEL(I, FIndex).Value, "0.00")
                    End If
                Case Else
                    Grid.Text = String.Empty
            End Select
            K = K + 1
            Grid.Col = K
            Select Case OGR(I)
                Case Enums.EnumOGR.HydroApp_Reservoir 'Reservoir
                    If PondConnect(I) = True Then
                        If UnitConvertersManager.IsSI = False Then
                            ' A connected reservoir shows storage as "InMSTOR + MSTOR", using the
                            ' same SFPAC division and formatting rule as the volume column.
                            Grid.Text = HHVB6.Format(InMSTOR(I, FIndex).EngValue / SFPAC, Printmod2.FormatTable(InMSTOR(I, FIndex).EngValue / SFPAC)) & " + " & HHVB6.Format(MSTOR(I, FIndex).EngValue / SFPAC, Printmod2.FormatTable(MSTOR(I, FIndex).EngValue / SFPAC))
                        Else
                            Grid.Text = HHVB6.Format(InMSTOR(I, FIndex).Value, Printmod2.FormatTable(InMSTOR(I, FIndex).Value)) & " + " & HHVB6.Format(MSTOR(I, FIndex).Value, Printmod2.FormatTable(MSTOR(I, FIndex).Value))
                        End If
                    Else
                        If UnitConvertersManager.IsSI = False Then
                            Grid.Text = HHVB6.Format(MSTOR(I, FIndex).EngValue / SFPAC, Printmod2.FormatTable(MSTOR(I, FIndex).EngValue / SFPAC))
                        Else
                            Grid.Text = HHVB6.Format(MSTOR(I, FIndex).Value, Printmod2.FormatTable(MSTOR(I, FIndex).Value))
                        End If
                    End If
                Case Else
                    Grid.Text = String.Empty
            End Select
            K = K + 1
            Grid.Col = K
            ' The last column takes the free-text description from HYDID.
            Grid.Text = HYDID(I)
        Next
        Grid.AutoSize(0, Grid.Cols - 1, False, 50)

        ' Row HN + FixedRows - 1 equals HN+1, which matches the row layout; HN=3 selects row 4
        ' across every column.
        Grid.Row = HN + Grid.FixedRows - 1
        Grid.RowSel = Grid.Row
        Grid.Col = 0
        Grid.ColSel = Grid.Cols - 1
        Grid.Row = Grid.FixedRows
        Grid.Col = Grid.FixedCols
        BUTNCHECK()
        Me.Cursor = Cursors.Default
        Grid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
    End Sub
    ''' <summary>
    ''' The result goes through Abs, so it is a magnitude whatever direction the vertical scale
    ''' runs.
    ''' </summary>
    Public Function HeightFromPixelsToUserMode(ByVal height As Single) As Single
        Return Math.Abs(Picture1.ScaleY(height, VB6Constants.vbPixels, Picture1.ScaleMode))
    End Function

    Public Function HeightFromUserModeToPixels(ByVal height As Single) As Single
        Return Math.Abs(Picture1.ScaleY(height, Picture1.ScaleMode, VB6Constants.vbPixels))
    End Function

    ''' <summary>
    ''' Unlike the height helpers, the width conversions keep the sign ScaleX returns.
    ''' </summary>
    Public Function WidthFromPixelsToUserMode(ByVal width As Single) As Single
        Return Picture1.ScaleX(width, VB6Constants.vbPixels, Picture1.ScaleMode)
    End Function

    Public Function WidthFromUserModeToPixels(ByVal width As Single) As Single
        Return Picture1.ScaleX(width, Picture1.ScaleMode, VB6Constants.vbPixels)
    End Function

    ''' <summary>
    ''' Positions differ from sizes because ScaleLeft is subtracted before converting. With
    ''' ScaleLeft=10, a user X of 10 maps to pixel 0, and XFromPixelsToUserMode adds ScaleLeft back
    ''' to invert it.
    ''' </summary>
    Public Function XFromUserModeToPixels(ByVal width As Single) As Single
        Return Picture1.ScaleX(width - Picture1.ScaleLeft, Picture1.ScaleMode, VB6Constants.vbPixels)
    End Function

    Public Function XFromPixelsToUserMode(ByVal width As Single) As Single
        Return Picture1.ScaleX(width, VB6Constants.vbPixels, Picture1.ScaleMode) + Picture1.ScaleLeft
    End Function

    ''' <summary>
    ''' This mirrors the X pair using ScaleTop for vertical positions.
    ''' </summary>
    Public Function YFromUserModeToPixels(ByVal height As Single) As Single
        Return Picture1.ScaleY(height - Picture1.ScaleTop, Picture1.ScaleMode, VB6Constants.vbPixels)
    End Function

    Public Function YFromPixelsToUserMode(ByVal height As Single) As Single
        Return Picture1.ScaleY(height, VB6Constants.vbPixels, Picture1.ScaleMode) + Picture1.ScaleTop
    End Function

    ''' <summary>
    ''' Builds each hydrograph's label from its number and/or HYDID according to the two menu
    ''' checks. It then prints the label on Picture1 beside its Image1 icon, converting the icon's
    ''' pixel position to user units. Placement depends on the hydrograph type, and codes not listed
    ''' get no label.
    ''' </summary>
    Sub LabelPlot()

        Dim X As Single
        Dim I As Short
        Dim J As Short
        Dim N As Short, s As Single, C As String, TSUM As Single
        For I = 1 To DX
            C = String.Empty
            If MNUHYDNUMBERS.Checked = True Then
                C = HHVB6.Format(I, "0")
            End If
            ' With both menu items checked, hydrograph 3 described as "Pond" is labelled "3 -
            ' Pond"; an empty HYDID adds nothing.
            If MNUHYDDESCR.Checked = True And HYDID(I) <> String.Empty Then
                If MNUHYDNUMBERS.Checked = True Then
                    C = C & " - "
                End If
                C = C & HYDID(I)
            End If
            Select Case OGR(I)
                Case Enums.EnumOGR.HydroApp_Manual, Enums.EnumOGR.HydroApp_Dekalb, Enums.EnumOGR.HydroApp_Mod__Rational, Enums.EnumOGR.HydroApp_Rational, Enums.EnumOGR.HydroApp_SBUH_Runoff, Enums.EnumOGR.HydroApp_SCS_Runoff
                    ' Runoff-type labels start at the icon's left edge, one text height above its
                    ' top.
                    Picture1.CurrentX = (XFromPixelsToUserMode(Image1.Item(I).Left))
                    Picture1.CurrentY = (YFromPixelsToUserMode(Image1.Item(I).Top) - System.Math.Abs(Picture1.TextHeight(C)))
                    Picture1.Print(C)
                Case Enums.EnumOGR.HydroApp_Combine 'Combine
                    s = 0
                    N = 0
                    For J = 1 To I
                        If COMBOSEL(I, J) = True Then
                            s = s + XCORD(J)
                            N = N + 1
                        End If
                    Next J
                    ' When at least one input is marked, the label goes 1.25 icon widths to the
                    ' right of the icon's left edge; otherwise it ends at the icon's left edge.
                    If N > 0 Then
                        TSUM = XCORD(I) 'changed 3/16/2016
                        X = s / N
                        Picture1.CurrentX = (XFromPixelsToUserMode(Image1.Item(I).Left) + WidthFromPixelsToUserMode(Image1.Item(I).Width) * 1.25)
                    Else
                        Picture1.CurrentX = (XFromPixelsToUserMode(Image1.Item(I).Left) - System.Math.Abs(Picture1.TextWidth(C)))
                    End If
                    ' Combine labels always sit one text height below the icon's top.
                    Picture1.CurrentY = (YFromPixelsToUserMode(Image1.Item(I).Top) + System.Math.Abs(Picture1.TextHeight(C)))
                    Picture1.Print(C)
                Case Enums.EnumOGR.HydroApp_Diversion2, Enums.EnumOGR.HydroApp_Diversion1 'Diversions
                    ' A diversion's label goes on the side away from hydrograph a(I): to the right
                    ' when its XCORD is at least that of a(I), otherwise left with a 10% wider
                    ' gap.
                    If XCORD(I) >= XCORD(a(I)) Then
                        Picture1.CurrentX = (XFromPixelsToUserMode(Image1.Item(I).Left) + WidthFromPixelsToUserMode(Image1.Item(I).Width) * 1.25)
                    Else
                        Picture1.CurrentX = (XFromPixelsToUserMode(Image1.Item(I).Left) - System.Math.Abs(Picture1.TextWidth(C)) * 1.1)
                    End If
                    Picture1.CurrentY = (YFromPixelsToUserMode(Image1.Item(I).Top))
                    Picture1.Print(C)
                Case Enums.EnumOGR.HydroApp_Reach 'Reaches
                    If XCORD(I) >= XCORD(B(I)) Then
                        Picture1.CurrentX = (XFromPixelsToUserMode(Image1.Item(I).Left) + WidthFromPixelsToUserMode(Image1.Item(I).Width) * 1.25)
                    Else
                        Picture1.CurrentX = (XFromPixelsToUserMode(Image1.Item(I).Left) - System.Math.Abs(Picture1.TextWidth(C)) * 1.1)
                    End If
                    ' A reach's label is raised one text height above the icon's vertical
                    ' midpoint.
                    Picture1.CurrentY = (YFromPixelsToUserMode(Image1.Item(I).Top) + HeightFromPixelsToUserMode(Image1.Item(I).Height) * 0.5 - System.Math.Abs(Picture1.TextHeight(C)))
                    Picture1.Print(C)
                Case Enums.EnumOGR.HydroApp_Reservoir 'Reservoirs
                    ' A strict comparison is used here, so a reservoir level with B(I) gets its
                    ' label on the left, unlike reaches and diversions.
                    If XCORD(I) > XCORD(B(I)) Then
                        Picture1.CurrentX = (XFromPixelsToUserMode(Image1.Item(I).Left) + WidthFromPixelsToUserMode(Image1.Item(I).Width) * 1.25)
                    Else
                        Picture1.CurrentX = (XFromPixelsToUserMode(Image1.Item(I).Left) - System.Math.Abs(Picture1.TextWidth(C)) * 1.1)
                    End If
                    Picture1.CurrentY = (YFromPixelsToUserMode(Image1.Item(I).Top))
                    Picture1.Print(C)
            End Select
        Next

    End Sub
    Private Sub SCSBUT_Click(sender As Object, e As EventArgs) Handles SCSBUT.Click
        ' Each toolbar button calls the matching menu handler with the menu item as sender, so
        ' both routes behave the same.
        Call MNUSCS_Click(MNUSCS, New System.EventArgs())
    End Sub

    Private Sub RATBUT_Click(sender As Object, e As EventArgs) Handles RATBUT.Click
        Call MNURAT_Click(MNURAT, New System.EventArgs())
    End Sub

    Private Sub ADDBUT_Click(sender As Object, e As EventArgs) Handles ADDBUT.Click
        Call MNUCOMBINE_Click(MNUCOMBINE, New System.EventArgs())
    End Sub

    Private Sub REACHBUT_Click(sender As Object, e As EventArgs) Handles REACHBUT.Click
        Call MNUREACH_Click(MNUREACH, New System.EventArgs())
    End Sub

    Private Sub PONDBUT_Click(sender As Object, e As EventArgs) Handles PONDBUT.Click
        ' An RNO outside 1 to MaxPonds is reset to 1 before the pond dialog opens; RNO=0 becomes
        ' 1.
        If RNO <= 0 Or RNO > MaxPonds Then RNO = 1
        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor show before the modal PondForm blocks; the cursor is
        ' restored once ShowDialog returns.
        Application.DoEvents()
        PondForm.ShowDialog()
        Application.DoEvents()
        Me.Cursor = Cursors.Default

    End Sub
End Class
