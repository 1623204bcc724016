' Lays out a one-page portrait channel report on the VB6-compatible Printer object and, unless the
' performance-curve option is checked, draws the channel's cross-section beneath it. PrintChannel
' first works in a fixed 80-by-105 user scale: a title band, the channel inputs in a left column
' of label-then-value rows, and the highlighted results in a right column that starts again at the
' same height. It then either hands off to PrintChPCurve or rescales the page to plot ranges kept
' in class fields (SX1, SY1, SX2, SY2, StartY, YSCALE, SCX, LIMIT and others). Next it draws the
' grid and axis labels, scans the station-elevation points to find where the water surface meets
' the section, and outlines the section. Inputs come from arrays indexed by Sc, while results are
' read at index 0, and any runtime error ends in one message box.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

#Region "Printing"

    ''' <summary>
    ''' Rows follow one pattern: Write puts the label at x = 4 without ending the line, CurrentX
    ''' moves to a value column, and Print writes the value and ends the line so the next row starts
    ''' below.
    ''' </summary>
    Sub PrintChannel()

        Dim Y As Single
        Dim FlagTW As Boolean, FlagBW As Boolean
        Dim X0 As Single, x01 As Single

        Dim X2 As Single
        Dim X1 As Single
        Dim Z As Single
        Dim I As Short, J As Short, I2 As Short
        Dim TSta As Short
        Dim STG As String = String.Empty

        ' Every runtime error from here on jumps to PROC_ERR, which shows a message and leaves the
        ' routine without finishing the page.
        On Error GoTo PROC_ERR

        Printer.Orientation = Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.PrinterObjectConstants.vbPRORPortrait

        'Print Title
        Printer.FontName = "Arial"
        Printer.FontSize = 8
        ' Every header coordinate below is in this 80-by-105 page grid, so the scale must be set
        ' before any CurrentX or CurrentY is assigned.
        Printer.Scale(0, 0, 80, 105)  'Important!

        Printer.DrawStyle = 0
        Printer.DrawWidth = 6
        Printer.FillStyle = 1
        Printer.FontBold = True
        Printer.FontSize = 18
        ' The rule runs from x = 4 to x = 75 under the title printed at y = 3, and those two x
        ' values serve as the page's margins.
        Printer.Line(4, 7, 75, 7, , False)
        Printer.DrawWidth = 6
        Printer.CurrentX = 4
        Printer.CurrentY = 3
        Printer.Write(My.Resources.MainMenu_Channel_Report)
        Printer.FontSize = 8
        Printer.FontBold = False
        STG = My.Resources.MainMenu_Hydraflow_Express_Extension_for_AutoCAD__Civil_3D___by_Autodesk__Inc_
        Printer.CurrentX = 4
        Printer.CurrentY = 7.5
        Printer.Write(STG)
        STG = VB6.Format(Today, My.Resources.MainMenu_dddd__mmm_d_yyyy)

        ' Subtracting the text width right-aligns the date so that it ends at x = 75, flush with
        ' the end of the rule.
        Printer.CurrentX = 75 - Printer.TextWidth(STG)
        Printer.CurrentY = 7.5
        Printer.Write(STG)


        'Print Table-Title
        Printer.FontBold = True
        Printer.FontSize = 14
        Printer.CurrentY = 11
        Printer.CurrentX = 4
        Printer.Write(ChannelName)
        Printer.FontSize = 12
        Printer.CurrentY = 15
        Printer.CurrentX = 4
        Printer.Print(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumChType), ChType(Sc), True))
        Printer.FontBold = False
        Printer.CurrentX = 4

        ' Each regular shape uses three lines, counting the blank Print calls: circular prints one
        ' row and two blanks, and rectangular prints two rows and one blank. The shared rows after
        ' the Select therefore start at the same height for these shapes, while user-defined
        ' prints nothing here.
        Select Case ChType(Sc)
            '.............................................................................
            Case ExpressEnums.EnumChType.ExpressApp_Rectangular
                Printer.Write(String.Format(My.Resources.MainMenu_Bottom_Width_format_0, UnitFeet))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(BWidth(Sc).Value, UnitFormat))
                '.............................................................................
                Printer.CurrentX = 4
                Printer.Write(String.Format(My.Resources.MainMenu_Total_Depth_format_0, UnitFeet))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(DepthDia(Sc).Value, UnitFormat))
                Printer.Print()
                '.............................................................................
            Case ExpressEnums.EnumChType.ExpressApp_Triangular

                Printer.Write(My.Resources.MainMenu_Side_Slopes__z_1_)
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(SideSlopeL(Sc), UnitFormat) & ", " & VB6.Format(SideSlopeR(Sc), UnitFormat))
                '.............................................................................
                Printer.CurrentX = 4
                Printer.Write(String.Format(My.Resources.MainMenu_Total_Depth_format_0, UnitFeet))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(DepthDia(Sc).Value, UnitFormat))
                Printer.Print()
                '.............................................................................
            Case ExpressEnums.EnumChType.ExpressApp_Trapezoidal

                Printer.Write(String.Format(My.Resources.MainMenu_Bottom_Width_format_0, UnitFeet))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(BWidth(Sc).Value, UnitFormat))
                Printer.CurrentX = 4
                Printer.Write(My.Resources.MainMenu_Side_Slopes__z_1_)
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(SideSlopeL(Sc), UnitFormat) & ", " & VB6.Format(SideSlopeR(Sc), UnitFormat))
                Printer.CurrentX = 4
                Printer.Write(String.Format(My.Resources.MainMenu_Total_Depth_format_0, UnitFeet))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(DepthDia(Sc).Value, UnitFormat))
                '.............................................................................
            Case ExpressEnums.EnumChType.ExpressApp_Circular

                Printer.Write(String.Format(My.Resources.ExpressApp_Diameter_format_0, UnitFeet))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(DepthDia(Sc).Value, UnitFormat))
                Printer.Print()
                Printer.Print()
                '.............................................................................
            Case ExpressEnums.EnumChType.ExpressApp_Gutter

                Printer.Write(String.Format(My.Resources.MainMenu_Cross_Sl__Sx__0_, UnitSlope))
                Printer.CurrentX = XLeftValue
                ' Gutter cross slopes always use three decimals rather than UnitFormat.
                Printer.Print("=  " & VB6.Format(Sx(Sc), "0.000"))
                Printer.CurrentX = 4
                Printer.Write(String.Format(My.Resources.MainMenu_Cross_Sl__Sw__0_w, UnitSlope))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(Sw(Sc), "0.000"))
                Printer.CurrentX = 4
                Printer.Write(String.Format(My.Resources.MainMenu_Gutter_Width__0_, UnitFeet))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(GutterWidth(Sc).Value, UnitFormat))


            ' User-defined geometry is printed further down as a list of station-elevation points.
            Case ExpressEnums.EnumChType.ExpressApp_User_defined

        End Select

        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Invert_Elev__0_, UnitFeet))
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & VB6.Format(ChInvEl(Sc).Value, UnitFormat))
        Printer.CurrentX = 4
        Printer.Write(My.Resources.MainMenu_Slope_____)
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & VB6.Format(ChSLINV(Sc), UnitFormat))
        Printer.CurrentX = 4
        Printer.Write(My.Resources.MainMenu_N_Value_)
        Printer.CurrentX = XLeftValue
        ' For a user-defined section computed as Q vs Depth, no single n value is printed, only
        ' the composite text.
        If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined And ChMethod(Sc) = ExpressEnums.EnumChMethod.ExpressApp_Q_vs_Depth Then
            Printer.Print(My.Resources.MainMenu___Composite)
        Else
            Printer.Print("=  " & VB6.Format(ChNVC(Sc), "0.000"))
        End If
        Printer.Print()
        Printer.CurrentX = 4
        Printer.FontBold = True
        Printer.Print(My.Resources.MainMenu_Calculations)
        Printer.FontBold = False
        Printer.CurrentX = 4
        Printer.Write(My.Resources.MainMenu_Compute_by_colon)
        Printer.CurrentX = XLeftValue
        Printer.Print(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumChMethod), ChMethod(Sc), True))
        Select Case ChMethod(Sc)
            Case ExpressEnums.EnumChMethod.ExpressApp_Q_vs_Depth
                '.............................................................................
                Printer.CurrentX = 4
                Printer.Write(My.Resources.MainMenu_No__Increments_)
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(ChQINCR(Sc), "0"))
            Case ExpressEnums.EnumChMethod.ExpressApp_Known_Q
                '.............................................................................
                Printer.CurrentX = 4
                Printer.Write(String.Format(My.Resources.MainMenu_Known_Q__0_, UnitQ))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(ChQ(0).Value, UnitFormat))
            Case ExpressEnums.EnumChMethod.ExpressApp_Known_Depth
                '.............................................................................
                Printer.CurrentX = 4
                Printer.Write(String.Format(My.Resources.MainMenu_Known_Depth__0_, UnitFeet))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(ChKnownD(Sc).Value, UnitFormat))
        End Select

        If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined Then
            Printer.Print()
            Printer.CurrentX = 4
            Printer.FontBold = True
            Printer.Write(My.Resources.MainMenu__Sta__El__n___Sta__El__n____)
            Printer.FontBold = False
            Printer.Print()
            Printer.CurrentX = 4
            Printer.FontSize = 8

            ' TSta counts the points on the current line. Point 1 is always written, without an n
            ' value, and the line breaks once seven points are on it, so 15 listed points give
            ' lines of 7, 7 and 1.
            TSta = 1
            Printer.Write("( " & VB6.Format(StaEl(1, 0, Sc).Value, UnitFormat) & ", " & VB6.Format(StaEl(1, 1, Sc).Value, UnitFormat) & ")")

            For I = 2 To 50
                ' A point is listed only if both its station and its elevation are positive, and
                ' each listed point carries its own n value from ChUNVC.
                If StaEl(I, 0, Sc).EngValue > 0 And StaEl(I, 1, Sc).EngValue > 0 Then
                    TSta = 1 + TSta
                    Printer.Write("-" & "(" & VB6.Format(StaEl(I, 0, Sc).Value, UnitFormat) & ", " & VB6.Format(StaEl(I, 1, Sc).Value, UnitFormat) & ", " & VB6.Format(ChUNVC(I, Sc), "0.000") & ")")
                    If TSta = 7 Then
                        Printer.Print()
                        Printer.CurrentX = 4
                        TSta = 0
                    End If
                End If
            Next
            Printer.FontSize = 12
        End If
        'Print Table
        Printer.CurrentY = 15
        Printer.CurrentX = XRightLabel
        Printer.FontBold = True
        Printer.Print(My.Resources.MainMenu_Highlighted)
        Printer.FontBold = False
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.ExpressApp_Depth_format_0, UnitFeet))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(ChDepth(0).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.ExpressApp_Q_format_0, UnitQ))
        Printer.CurrentX = XRightValue
        ' The format follows the magnitude of Q in engineering units. For example, 4.5 prints as
        ' 4.500, 2500 prints as 2,500 with no decimals, and 150 uses UnitFormat.
        If ChQ(0).EngValue < 10 Then
            Printer.Print("=  " & VB6.Format(ChQ(0).Value, "0.000"))
        ElseIf ChQ(0).EngValue >= 1000 Then
            Printer.Print("=  " & VB6.Format(ChQ(0).Value, "#,##0"))
        Else
            Printer.Print("=  " & VB6.Format(ChQ(0).Value, UnitFormat))
        End If
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Area__0_, UnitArea))


        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(ChArea(0).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.ExpressApp_Velocity__0_, UnitVel))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(ChVel(0).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Wetted_Perim__0_, UnitFeet))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(ChWp(0).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Crit_Depth__Yc__0_, UnitFeet))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(ChYC(0).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        ' For a gutter, the same ChTopWid value is labelled as spread width instead of top width.
        If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then
            Printer.Write(String.Format(My.Resources.MainMenu_Spread_Width__0_, UnitFeet))
        Else
            Printer.Write(String.Format(My.Resources.MainMenu_Top_Width__0_, UnitFeet))
        End If
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(ChTopWid(0).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_EGL__0_, UnitFeet))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(ChEGL(0).Value, UnitFormat))


        ' With the curve option checked, the second half of the page is produced by PrintChPCurve
        ' and no section is drawn here.
        If PCBut.Checked Then
            PrintChPCurve()
            On Error GoTo 0
            Exit Sub
        End If


        'Settings
        If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Circular Then
            ' For a circular section, the x range is widened so that one user unit has the same
            ' printed length on both axes and the pipe prints round. The vertical span is 1.7 ×
            ' (SY1 − SY2), so with SY1 = 10, SY2 = 0 and a page 0.75 as wide as tall, SX2 = SX1 +
            ' 12.75.
            SX2 = SX1 + ((SY1) + (SY1 - SY2) * 0.7 - SY2) * (Printer.Width / Printer.Height)
        End If

        ' The top edge lies 0.7 × (SY1 − SY2) beyond SY1, so the plot fills only 1/1.7 of the page
        ' height and leaves the rest for the text above.
        Printer.Scale(SX1, SY1 + (SY1 - SY2) * 0.7, SX2, SY2)
        Printer.FontSize = 10
        Printer.ForeColor = QBColor(0)

        '.................................................................
        Printer.DrawWidth = IntGridLineWidth
        Printer.FillStyle = 1

        'Horizontal grid lines
        For J = 0 To YScaleTicks - 1
            IncV = J
            For I2 = 1 To InterYScale
                IncV = IncV + (1 / InterYScale)
                Printer.Line(XMINV, StartY + (IncV * YSCALE), LIMIT * SCX, StartY + (IncV * YSCALE), RGB(200, 200, 200))
                'Lines on Chart
            Next I2
        Next J
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = GridLineWidth
        ' LIMIT + 1 vertical lines are drawn, spaced SCX apart, each labelled with its x value
        ' converted through LengthFt2M.Factor.
        For J = 0 To LIMIT
            'Vertical grid lines
            Printer.Line(J * SCX, StartY, J * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0))
            Printer.CurrentX = J * SCX
            If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined Then
                ' User-defined stations are plotted shifted by one SCX, so their labels subtract
                ' it. For example, with SCX = 5 the line at J = 3 reads 10, not 15.
                GridText = Str((J * SCX - SCX) * LengthFt2M.Factor)
            Else
                GridText = Str(J * SCX * LengthFt2M.Factor)

            End If
            ' The label is centred on its grid line. Abs keeps the offset a magnitude whatever
            ' sign TextHeight takes under this scale.
            Printer.CurrentY = StartY - 0.5 * Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = Printer.CurrentX - 0.5 * Printer.TextWidth(GridText)
            Printer.Write(GridText)
        Next J

        'Print XL legend
        Printer.FontSize = 12
        GridText = String.Format(My.Resources.ExpressApp_Elev_format_0, UnitFeet)
        ' The elevation and depth axis titles sit 2.5 text heights beyond the last major grid
        ' line, over the left and right label columns.
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2.5 * Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV - 1 * Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        GridText = String.Format(My.Resources.ExpressApp_Depth_format_0, UnitFeet)
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2.5 * Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = LIMIT * SCX + 0.02 * Pic1.ScaleWidth
        Printer.Write(GridText)
        GridText = My.Resources.MainMenu_Section
        Printer.FontBold = True
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2 * Abs(Printer.TextHeight(GridText))
        ' The bold Section title is centred between XMINV and XMAXV.
        Printer.CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        Printer.FontSize = 10
        Printer.FontBold = False

        'PRint YL legend
        For I = 0 To YScaleTicks
            'YL Grid Lines
            Printer.Line(XMINV - 0.02 * Printer.ScaleWidth, StartY + I * YSCALE, LIMIT * SCX + 0.02 * Printer.ScaleWidth, StartY + I * YSCALE, RGB(0, 0, 0))
            'Lines On Chart
            Z = StartY + I * YSCALE
            ' Fix truncates the converted elevation to two decimals: with a factor of 1, 12.3456
            ' becomes 1234.56, then 1234, then 12.34.
            Z = Fix(Z * LengthFt2M.Factor * 100) / 100
            GridText = VB6.Format(Z, UnitFormat)
            Printer.CurrentY = StartY + I * YSCALE + 0.5 * Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = XMINV - 0.02 * Printer.ScaleWidth - 1.25 * Printer.TextWidth(GridText)
            Printer.Write(GridText)
            Printer.CurrentY = StartY + I * YSCALE + 0.5 * Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = LIMIT * SCX + 0.02 * Printer.ScaleWidth + Printer.TextWidth("A")
            ' The right-hand labels give the height of the same line above the invert, so both
            ' axes share the grid lines.
            GridText = VB6.Format(Z - ChInvEl(Sc).Value, UnitFormat)
            Printer.Write(GridText)

        Next I
        Printer.FontSize = 12
        If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined Then
            'Print OtherLegend
            GridText = String.Format(My.Resources.MainMenu_Sta__0_, UnitFeet)
            'Print Text below chart (STA):
        Else

            GridText = String.Format(My.Resources.MainMenu_Reach__0_, UnitFeet)

        End If
        ' The station or reach caption is placed three text heights from StartY, centred under the
        ' plot.
        Printer.CurrentY = StartY + 3 * Printer.TextHeight(GridText)
        Printer.CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        Printer.FontSize = 10
        'Perform calculations

        'Define section
        H = 0 : K = 0
        ' Y is the water-surface elevation, the highlighted depth plus the invert, and is compared
        ' against the point elevations in engineering units.
        Y = ChDepth(0).EngValue + ChInvEl(Sc).EngValue
        For I = 1 To 50
            ' A point counts as present if either coordinate is positive, and up to 50 points are
            ' scanned in order.
            If StaEl(I, 0, Sc).EngValue > 0 Or StaEl(I, 1, Sc).EngValue > 0 Then
                ' A descending segment is one where the current point is below the water and the
                ' previous one is at or above it. Its crossing is the left water edge, flagged by
                ' FlagTW.
                If Y > StaEl(I, 1, Sc).EngValue And I > 1 Then
                    If Y <= StaEl(I - 1, 1, Sc).EngValue Then
                        ' The left edge is found by linear interpolation back from point I. For
                        ' example, with (2,10) to (4,6) and Y = 8, X1 = 2 × (8 − 6) / 4 = 1, so H
                        ' = 3.
                        X1 = StaEl(I, 0, Sc).EngValue - StaEl(I - 1, 0, Sc).EngValue
                        X1 = X1 * (Y - StaEl(I, 1, Sc).EngValue)
                        X1 = X1 / Abs(StaEl(I, 1, Sc).EngValue - StaEl(I - 1, 1, Sc).EngValue)
                        K = Y
                        H = StaEl(I, 0, Sc).EngValue - X1
                        FlagTW = True
                    Else
                        K = StaEl(I, 1, Sc).EngValue
                        H = StaEl(I, 0, Sc).EngValue
                        If K = Y Then
                            FlagTW = True
                        End If

                    End If
                ElseIf Y <= StaEl(I, 1, Sc).EngValue And I > 1 And Y > StaEl(I - 1, 1, Sc).EngValue Then
                    ' A rising segment that crosses Y gives the right water edge. For example,
                    ' with (6,6) to (8,10) and Y = 8, X1 = 2 × 2 / 4 = 1, so H = 7, and a point
                    ' exactly at Y is used as is.
                    If Y < StaEl(I, 1, Sc).EngValue Then
                        X1 = StaEl(I, 0, Sc).EngValue - StaEl(I - 1, 0, Sc).EngValue
                        X1 = X1 * (Y - StaEl(I - 1, 1, Sc).EngValue)
                        X1 = X1 / (StaEl(I, 1, Sc).EngValue - StaEl(I - 1, 1, Sc).EngValue)
                        K = Y
                        H = StaEl(I - 1, 0, Sc).EngValue + X1
                        FlagBW = True
                    Else
                        K = StaEl(I, 1, Sc).EngValue
                        H = StaEl(I, 0, Sc).EngValue
                        FlagBW = True
                    End If
                ElseIf Y = StaEl(I, 1, Sc).EngValue Then
                    ' A point lying exactly on the water surface, including point 1, is taken as a
                    ' left edge.
                    K = StaEl(I, 1, Sc).EngValue
                    H = StaEl(I, 0, Sc).EngValue
                    FlagTW = True
                End If

                Printer.DrawWidth = 1
                ' H and K stay zero until an edge is found, so the points before the first
                ' crossing draw nothing.
                If H > 0 Or K > 0 Then
                    ' The left edge is saved in X0, and H and K are moved to the point itself so
                    ' that the edge stays non-zero until its matching right edge is found.
                    If FlagTW Then
                        X0 = H
                        K = StaEl(I, 1, Sc).EngValue
                        H = StaEl(I, 0, Sc).EngValue
                        FlagTW = False
                    End If
                    ' Once a right edge is found, one water-surface segment from X0 to x01 is
                    ' complete. A section that dips below Y more than once gives one segment per
                    ' wet stretch.
                    If FlagBW Then
                        x01 = H
                        FlagBW = False
                        Printer.DrawWidth = LineWidth
                        ' The plotted x values are shifted by SCX, the same offset used for the
                        ' section outline below.
                        Printer.Line(X0 + SCX, Y, x01 + SCX, Y, WaterColor)
                        ' The energy grade line is drawn dashed over the same span, at the invert
                        ' plus ChEGL(0).
                        If EGLBUT.Checked Then
                            Printer.ForeColor = QBColor(0)
                            Printer.DrawWidth = 1
                            Printer.DrawStyle = 1
                            Printer.Line(X0 + SCX, ChInvEl(Sc).EngValue + ChEGL(0).EngValue, x01 + SCX, ChInvEl(Sc).EngValue + ChEGL(0).EngValue, QBColor(0))
                            Printer.DrawStyle = 0
                        End If
                        ' The surface width is converted to inches, so the symbol is drawn only
                        ' when the water line is wider than 0.2 inch on paper.
                        X2 = Printer.ScaleX(x01 - X0, VB6Constants.vbUser, VB6Constants.vbInches)
                        If X2 > 0.2 Then
                            'Spread Symbol
                            If Y = DepthDia(Sc).EngValue + ChInvEl(Sc).EngValue And (ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Circular) Then
                                Exit For
                            Else
                                ' X2 is reused here as the fraction along the surface where the
                                ' symbol sits: 0.4 of the width for a gutter and the middle for
                                ' other shapes.
                                If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then
                                    X2 = 0.4
                                Else
                                    X2 = 0.5
                                End If
                                H = X0 + SCX + (x01 - X0) * X2
                                K = Y - Printer.ScaleY(0.05, VB6Constants.vbInches, VB6Constants.vbUser)
                                Printer.DrawWidth = 1
                                Printer.PSet(H, K, WaterColor)
                                Printer.DrawWidth = LineWidth
                                H = H - Printer.ScaleX(0.1, VB6Constants.vbInches, VB6Constants.vbUser)
                                K = K - Printer.ScaleY(0.1, VB6Constants.vbInches, VB6Constants.vbUser)
                                ' Line with a zero relative start draws from the current pen
                                ' position, which is the last PSet or line end, to (H, K). These
                                ' calls chain into a closed triangle whose tip is 0.05 inch off
                                ' the surface and whose base is 0.2 inch wide.
                                Printer.Line(True, 0, 0, False, H, K, WaterColor)
                                H = H + 2 * Printer.ScaleX(0.1, VB6Constants.vbInches, VB6Constants.vbUser)
                                Printer.Line(True, 0, 0, False, H, K, WaterColor)
                                H = X0 + SCX + (x01 - X0) * X2
                                K = Y - Printer.ScaleY(0.05, VB6Constants.vbInches, VB6Constants.vbUser)
                                Printer.Line(True, 0, 0, False, H, K, WaterColor)
                                ' Two shorter dashes, 0.3 and 0.2 inch wide, are added on the
                                ' water side only if 0.12 inch in plot units is less than the
                                ' depth, and never for a gutter.
                                If Abs(Printer.ScaleY(0.12, VB6Constants.vbInches, VB6Constants.vbUser)) < ChDepth(0).EngValue And CLng(ChType(Sc)) <> ExpressEnums.EnumChType.ExpressApp_Gutter Then
                                    K = Y + Printer.ScaleY(0.05, VB6Constants.vbInches, VB6Constants.vbUser)
                                    H = H - Printer.ScaleX(0.15, VB6Constants.vbInches, VB6Constants.vbUser)
                                    Printer.PSet(H, K, WaterColor)
                                    H = H + Printer.ScaleX(0.3, VB6Constants.vbInches, VB6Constants.vbUser)
                                    Printer.Line(True, 0, 0, False, H, K, WaterColor)

                                    K = Y + Printer.ScaleY(0.1, VB6Constants.vbInches, VB6Constants.vbUser)
                                    H = X0 + SCX + (x01 - X0) * 0.5
                                    H = H - Printer.ScaleX(0.1, VB6Constants.vbInches, VB6Constants.vbUser)
                                    Printer.PSet(H, K, WaterColor)
                                    H = H + Printer.ScaleX(0.2, VB6Constants.vbInches, VB6Constants.vbUser)
                                    Printer.Line(True, 0, 0, False, H, K, WaterColor)
                                End If
                                ' Clearing H and K stops the next point from passing the edge test
                                ' at the top of the loop until a new crossing is found.
                                H = 0 : K = 0
                            End If
                        End If
                        H = 0 : K = 0
                    End If
                End If
            End If
        Next

        'STARTS HERE
        X0 = 0 : x01 = 0
        ' The outline pass starts from a clean state, independent of the water-line scan.
        H = 0 : K = 0
        Dim PlotColor As Integer

        'Perform Calculations
        Select Case ChType(Sc)
            ' The pipe outline is a polyline through every present point, shifted by SCX, and it
            ' is closed by returning to point 1.
            Case ExpressEnums.EnumChType.ExpressApp_Circular
                Printer.DrawWidth = 1
                H = StaEl(1, 0, Sc).EngValue + SCX
                K = StaEl(1, 1, Sc).EngValue
                Printer.PSet(H, K, PipeOutline)
                Printer.DrawWidth = LineWidth
                For I = 1 To 50
                    H = StaEl(I, 0, Sc).EngValue
                    K = StaEl(I, 1, Sc).EngValue
                    If H > 0 Or K > 0 Then
                        Printer.Line(True, 0, 0, False, H + SCX, K, PipeOutline)
                    End If
                Next
                H = StaEl(1, 0, Sc).EngValue + SCX
                K = StaEl(1, 1, Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, PipeOutline)
            Case Else
                If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then
                    PlotColor = GutterColor
                Else
                    PlotColor = EmbankColor
                End If

                Printer.DrawWidth = 1
                ' The first PSet uses the station without the SCX shift, so the first Line adds a
                ' horizontal stub of length SCX leading into point 1.
                H = StaEl(1, 0, Sc).EngValue
                K = StaEl(1, 1, Sc).EngValue
                Printer.PSet(H, K, PlotColor)
                Printer.DrawWidth = LineWidth
                For I = 1 To 50
                    H = StaEl(I, 0, Sc).EngValue
                    K = StaEl(I, 1, Sc).EngValue
                    If H > 0 Or K > 0 Then
                        Printer.Line(True, 0, 0, False, H + SCX, K, PlotColor)
                    End If
                Next
                ' A matching horizontal stub of length SCX is added after the last drawn point, so
                ' the open section is drawn with flat extensions at both ends.
                Printer.Line(True, 0, 0, False, Printer.CurrentX + SCX, Printer.CurrentY, PlotColor)
        End Select
        On Error GoTo 0
        Exit Sub

' Every failure, including bad data that makes a drawing call throw, ends up here with the same
' message, and the cursor is set back to the default.
PROC_ERR:
        Msg = My.Resources.MainMenu_An_error_occurred_while_trying_to_print__Please_check_data_
        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.MainMenu_Printing_Error)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
        Exit Sub
    End Sub
#End Region

End Class
