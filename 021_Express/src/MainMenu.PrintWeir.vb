' Prints a one-page weir report through the Printer object: a title block, the input data for the
' current weir, the computed results, and then either a rating curve drawn by PrintWeirPCurve or a
' scaled cross-section of the weir plate with grid, legend and water surface. Inputs are read from
' shared arrays at index Sc, while the highlighted results (depth, flow, area, velocity, top
' width, energy line) are read at index 0. The section drawing depends on shared extents and
' spacings (SX1, SY1, SX2, SY2, SCX, LIMIT, StartY, YSCALE, YScaleTicks, InterYScale, XMINV,
' XMAXV), which must already hold the plot's layout when the method is called. Any runtime error
' abandons the drawing and shows a message box instead.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Math

Partial Public Class MainMenu
	Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Draws in a fixed order: text in an 80 by 105 page grid first, then a rescale to the
    ''' drawing's own units for the grid, legend, water surface and weir outline. H, K, IncV,
    ''' GridText and Msg are shared fields rather than locals, and this method overwrites them.
    ''' </summary>
    Public Sub PrintWeir()

        ' WidthSample is the length of each legend swatch, and TickValue holds an elevation label
        ' before it is formatted.
        Dim WidthSample, TickValue As Single
        Dim I, x As Short

        ' From here, any runtime error jumps to ProblemPrinting and the rest of the page is
        ' skipped.
        On Error GoTo ProblemPrinting
        ' *********************************************
        '   PRINT CIRCULAR VIEW
        ' *********************************************
        Printer.Orientation = 1
        Printer.FontName = "Arial"
        Printer.FontSize = 8

        ' *********************************************
        '   SCALE PRINTER WINDOW IN INCHES
        ' *********************************************
        Printer.Scale(0, 0, 80, 105)
        ' *********************************************
        '   TITLE BLOCK
        ' *********************************************
        Printer.DrawStyle = 0
        ' Every position in the text section is in the units set by Scale(0, 0, 80, 105), so x
        ' runs 0 to 80 across the page and y runs 0 to 105 down it, whatever the header says.
        Printer.DrawWidth = 6
        Printer.FillStyle = 1
        Printer.FontBold = True
        Printer.FontSize = 18
        ' The rule under the title runs from x 4 to 75; the title is printed above it at y 3, and
        ' the subtitle and date go just below it at y 7.5.
        Printer.Line(4, 7, 75, 7)
        Printer.DrawWidth = 6
        Printer.CurrentX = 4
        Printer.CurrentY = 3
        Printer.Print(My.Resources.MainMenu_Weir_Report)
        Printer.FontSize = 8
        Printer.FontBold = False
        ' Me.Text serves as a scratch string for the subtitle and then the date, so after printing
        ' the control's Text holds the formatted date.
        Me.Text = My.Resources.MainMenu_Hydraflow_Express_Extension_for_AutoCAD__Civil_3D___by_Autodesk__Inc_
        Printer.CurrentX = 4
        Printer.CurrentY = 7.5
        Printer.Print(Me.Text)
        Me.Text = VB6.Format(Today, My.Resources.MainMenu_dddd__mmm_d_yyyy)
        ' Right-aligns the date by starting it one text width before x 75, so it ends flush with
        ' the rule's right end.
        Printer.CurrentX = 75 - Printer.TextWidth(Me.Text)
        Printer.CurrentY = 7.5
        Printer.Print(Me.Text)
        ' *********************************************
        '   JOB TITLE
        ' *********************************************
        Printer.FontBold = True
        Printer.FontSize = 14
        Printer.CurrentY = 11
        Printer.CurrentX = 4
        Printer.Print(WeirName)

        Printer.FontSize = 12
        Printer.CurrentY = 15
        Printer.CurrentX = 4
        ' The weir type's display text plus a suffix; this line sits at y 15, which the results
        ' column below reuses as its starting row.
        Printer.Print(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumWeirType), WeirType(Sc), True) & My.Resources.MainMenu__Weir)
        ' *********************************************
        '   WEIR INPUT DATA
        ' *********************************************
        Printer.FontBold = False
        ' Each input row follows one pattern: the label at x 4, then Write leaves the cursor on
        ' the line, CurrentX jumps to XLeftValue and Print writes the value and ends the line.
        Printer.CurrentX = 4 : Printer.Write(My.Resources.MainMenu_Crest)
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & EnumFuncs.EnumToString(GetType(ExpressEnums.EnumWeirCrest), WeirCrest(Sc), True))

        Printer.CurrentX = 4
        ' WeirL holds a different quantity for each type, so the label is picked to match: the
        ' notch angle for V-notch, the diameter for circular, and the bottom length for every
        ' other type.
        If WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_V_Notch Then
            Printer.Write(My.Resources.MainMenu_Angle__Deg_)
        ElseIf WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_Circular Then
            Printer.Write(String.Format(My.Resources.ExpressApp_Diameter_format_0, UnitFeet))
        Else
            Printer.Write(String.Format(My.Resources.MainMenu_Bottom_Length__0_, UnitFeet))
        End If
        Printer.CurrentX = XLeftValue
        If WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_V_Notch Then
            ' The V-notch angle is printed from EngValue rounded to whole degrees, while lengths
            ' print Value with UnitFormat.
            Printer.Print("=  " & VB6.Format(WeirL(Sc).EngValue, "0"))
        Else
            Printer.Print("=  " & VB6.Format(WeirL(Sc).Value, UnitFormat))
        End If

        Printer.CurrentX = 4 : Printer.Write(String.Format(My.Resources.MainMenu_Total_Depth_format_0, UnitFeet))
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & VB6.Format(WeirD(Sc).Value, UnitFormat))


        Printer.CurrentX = 4
        ' Only three types print extra inputs: compound prints x and a, trapezoidal prints the
        ' unitless side slope z, and proportional prints a; every other type prints nothing here.
        Select Case WeirType(Sc)
            Case ExpressEnums.EnumWeirType.ExpressApp_Compound
                Printer.Write(String.Format(My.Resources.MainMenu_Length__x__0_, UnitFeet))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(Weirx(Sc).Value, UnitFormat))

                Printer.CurrentX = 4
                Printer.Write(String.Format(My.Resources.MainMenu_Depth__a__0_, UnitFeet))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(Weira(Sc).Value, UnitFormat))

            Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                Printer.Write(My.Resources.MainMenu_Side_Slope__z_1_)
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(Weirz(Sc), UnitFormat))

            Case ExpressEnums.EnumWeirType.ExpressApp_Proportional
                Printer.Write(String.Format(My.Resources.MainMenu_Depth__a__0_, UnitFeet))
                Printer.CurrentX = XLeftValue
                Printer.Print("=  " & VB6.Format(Weira(Sc).Value, UnitFormat))
        End Select

        Printer.Print()
        Printer.CurrentX = 4 : Printer.FontBold = True : Printer.Print(My.Resources.MainMenu_Calculations)
        Printer.FontBold = False

        ' The calculation block is printed beneath the inputs, and its rows use the same label and
        ' value columns.
        Printer.CurrentX = 4 : Printer.Write(My.Resources.MainMenu_Weir_Coeff__Cw_)
        Printer.CurrentX = XLeftValue : Printer.Print("=  " & VB6.Format(WeirCoeff(Sc), UnitFormat))

        Printer.CurrentX = 4 : Printer.Write(My.Resources.MainMenu_Compute_by_colon)
        Printer.CurrentX = XLeftValue : Printer.Print(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumWeirMethod), WeirMethod(Sc), True))


        ' Prints one extra row for the chosen compute method; a method outside these three cases
        ' adds no row.
        Select Case WeirMethod(Sc)
            Case ExpressEnums.EnumWeirMethod.ExpressApp_Q_vs_Depth
                Printer.CurrentX = 4 : Printer.Write(My.Resources.MainMenu_No__Increments_)
                Printer.CurrentX = XLeftValue : Printer.Print("=  " & VB6.Format(WeirQINCR(Sc), "0"))
            Case ExpressEnums.EnumWeirMethod.ExpressApp_Known_Q
                Printer.CurrentX = 4 : Printer.Write(String.Format(My.Resources.MainMenu_Known_Q__0_, UnitQ))
                Printer.CurrentX = XLeftValue : Printer.Print("=  " & VB6.Format(WeirQ(0).Value, UnitFormat))
            Case ExpressEnums.EnumWeirMethod.ExpressApp_Known_Depth
                Printer.CurrentX = 4 : Printer.Write(String.Format(My.Resources.MainMenu_Known_Depth__0_, UnitFeet))
                Printer.CurrentX = XLeftValue : Printer.Print("=  " & VB6.Format(WeirKnownD(Sc).Value, UnitFormat))
        End Select

        ' Going back to y 15 starts the results column on the same row as the weir type line, so
        ' it sits beside the inputs at XRightLabel and XRightValue.
        Printer.CurrentY = 15
        Printer.CurrentX = XRightLabel : Printer.FontBold = True : Printer.Print(My.Resources.MainMenu_Highlighted)
        Printer.FontBold = False

        Printer.CurrentX = XRightLabel : Printer.Write(String.Format(My.Resources.ExpressApp_Depth_format_0, UnitFeet))
        ' Results are read from index 0 of the result arrays, not from Sc.
        Printer.CurrentX = XRightValue : Printer.Print("=  " & VB6.Format(WeirDepth(0).Value, UnitFormat))

        Printer.CurrentX = XRightLabel : Printer.Write(String.Format(My.Resources.ExpressApp_Q_format_0, UnitQ))
        Printer.CurrentX = XRightValue
        ' Small flows get three fixed decimals so they don't round to zero: an EngValue of 4.2
        ' prints as 4.200, while 12.5 uses UnitFormat. The test uses EngValue, but the printed
        ' number is Value.
        If WeirQ(0).EngValue < 10 Then
            Printer.Print("=  " & VB6.Format(WeirQ(0).Value, "0.000"))
        Else
            Printer.Print("=  " & VB6.Format(WeirQ(0).Value, UnitFormat))
        End If

        Printer.CurrentX = XRightLabel : Printer.Write(String.Format(My.Resources.MainMenu_Area__0_, UnitArea))
        Printer.CurrentX = XRightValue : Printer.Print("=  " & VB6.Format(WeirArea(0).Value, UnitFormat))

        Printer.CurrentX = XRightLabel : Printer.Write(String.Format(My.Resources.ExpressApp_Velocity__0_, UnitVel))
        Printer.CurrentX = XRightValue : Printer.Print("=  " & VB6.Format(WeirVel(0).Value, UnitFormat))

        Printer.CurrentX = XRightLabel : Printer.Write(String.Format(My.Resources.MainMenu_Top_Width__0_, UnitFeet))
        Printer.CurrentX = XRightValue : Printer.Print("=  " & VB6.Format(WeirTopWid(0).Value, UnitFormat))


        ' With the rating curve option checked, the lower part of the page belongs to
        ' PrintWeirPCurve, and returning here keeps the section drawing from being laid over it.
        If PCBut.Checked Then
            PrintWeirPCurve()

            ' Clears the error handler before leaving so it does not stay active after this method
            ' returns.
            On Error GoTo 0
            Exit Sub
        End If

        ' *********************************************
        '   SCALE PRINTER WINDOW
        ' *********************************************
        Printer.Scale(SX1, SY1 + (SY1 - SY2) * 0.7, SX2, SY2)

        ' *********************************************
        '   DRAW HORIZONAL & VERTICAL GRID LINES
        ' *********************************************
        Printer.ForeColor = QBColor(0)
        ' Coordinates are now the drawing's own units. The preceding Scale call moves the top edge
        ' past SY1 by 70% of the SY1 to SY2 span; when SY1 is the upper value, for example SY1 10
        ' and SY2 0, the top becomes 17, so the plot fills the lower 10/17 of the page and the
        ' text above stays clear.
        Printer.DrawWidth = IntGridLineWidth
        Printer.FillStyle = 1
        Printer.FontSize = 10
        ' HORIZONAL GRID LINES
        For x = 0 To YScaleTicks - 1
            ' IncV starts at major tick x, and each inner pass adds 1/InterYScale. With
            ' InterYScale 4, light grey lines fall at x+0.25, x+0.5, x+0.75 and x+1 tick spacings,
            ' and the last one lies under the next black major line.
            IncV = x
            For I = 1 To InterYScale
                IncV = IncV + 1 / InterYScale
                Printer.Line(XMINV, StartY + IncV * YSCALE, LIMIT * SCX, StartY + IncV * YSCALE, RGB(200, 200, 200))
            Next I
        Next x

        ' VERTICAL GRID LINES
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = GridLineWidth
        ' Draws LIMIT+1 vertical lines at multiples of SCX, from just past StartY up to the grid
        ' top at StartY + YSCALE*YScaleTicks.
        For x = 0 To LIMIT
            Printer.Line((x * SCX), (StartY + 0.01 * Printer.ScaleHeight), (x * SCX), StartY + YSCALE * YScaleTicks, RGB(0, 0, 0))

            Printer.CurrentX = x * SCX
            ' For a user-defined channel task, the labels are shifted back one SCX, so the line at
            ' x 0 reads minus SCX. Otherwise each label is the line's position times
            ' LengthFt2M.Factor. Str adds a leading space to non-negative numbers.
            If Task = TskCHAN And ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined Then
                GridText = Str((x * SCX - SCX) * LengthFt2M.Factor)
            Else
                GridText = Str((x * SCX) * LengthFt2M.Factor)
            End If
            ' Centers each label on its line by backing off half its width. Abs keeps the vertical
            ' offset independent of the sign that TextHeight has under the current scale.
            Printer.CurrentY = StartY - 0.75 * Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = Printer.CurrentX - 0.5 * Printer.TextWidth(GridText)
            Printer.Print(GridText)
        Next x

        Printer.FontSize = 12
        GridText = String.Format(My.Resources.ExpressApp_Depth_format_0, UnitFeet)
        ' Depth captions go 2.5 text heights beyond the grid top, one ending left of XMINV and one
        ' starting 2% of ScaleWidth right of the last vertical line.
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2.5 * Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV - 1.25 * Abs(Printer.TextWidth(GridText))
        Printer.Print(GridText)

        GridText = String.Format(My.Resources.ExpressApp_Depth_format_0, UnitFeet)
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2.5 * Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = (LIMIT * SCX) + 0.02 * Printer.ScaleWidth
        Printer.Print(GridText)

        GridText = WeirName
        Printer.FontBold = True
        Printer.FontSize = 12
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2.5 * Abs(Printer.TextHeight(GridText))
        ' Centers the weir name between XMINV and XMAXV on the caption row.
        Printer.CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * Abs(Printer.TextWidth(GridText))
        Printer.Print(GridText)


        Printer.FontSize = 10 : Printer.FontBold = False
        ' Draws YScaleTicks+1 black major lines, including both the bottom and top of the grid,
        ' each overhanging 2% of ScaleWidth on both sides, and labels each one at both ends.
        For x = 0 To YScaleTicks
            Printer.Line((XMINV - 0.02 * Printer.ScaleWidth), StartY + x * YSCALE, _
                         LIMIT * SCX + 0.02 * Printer.ScaleWidth, StartY + x * YSCALE, RGB(0, 0, 0))

            TickValue = StartY + x * YSCALE
            ' Truncates the converted elevation to two decimals with Fix, which rounds toward
            ' zero. For example 1.2345 becomes 123.45, then 123, then 1.23; -0.456 becomes -0.45.
            TickValue = Fix(TickValue * LengthFt2M.Factor * 100) / 100
            GridText = VB6.Format(TickValue, UnitFormat)

            Printer.CurrentY = StartY + x * YSCALE + 0.5 * Abs(Printer.TextHeight(GridText))
            ' The left label ends 1.25 text widths short of the overhang, and the right label
            ' starts one "A" width past it.
            Printer.CurrentX = XMINV - 0.02 * Printer.ScaleWidth - 1.25 * Printer.TextWidth(GridText)
            Printer.Print(GridText)

            Printer.CurrentY = StartY + x * YSCALE + 0.5 * Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = LIMIT * SCX + 0.02 * Printer.ScaleWidth + Printer.TextWidth("A")
            Printer.Print(GridText)
        Next x

        Printer.FontSize = 12
        GridText = String.Format(My.Resources.MainMenu_Length__0_, UnitFeet)
        Printer.CurrentY = StartY + 2 * Printer.TextHeight(GridText)
        ' The length caption is centered on XMAXV (the factor 1 puts it at the full span), two
        ' text heights from StartY.
        Printer.CurrentX = XMINV + (XMAXV - XMINV) * 1 - 0.5 * Abs(Printer.TextWidth(GridText))
        Printer.Print(GridText)

        Printer.FontSize = 10
        ' Each legend swatch is 5% of ScaleWidth long.
        WidthSample = 0.05 * Printer.ScaleWidth

        '   WEIR SECTION 
        GridText = My.Resources.MainMenu___Weir
        Printer.ForeColor = WeirColor
        Printer.DrawWidth = LineWidth
        Printer.DrawStyle = 0
        ' The legend row sits 2.5 text heights from StartY and starts at XMINV with the weir
        ' swatch.
        H = XMINV
        K = StartY + 2.5 * Printer.TextHeight(GridText)

        Printer.Line(H, K, H + WidthSample, K, WeirColor)

        ' Line leaves CurrentX at the swatch's end, so the label printed next starts right after
        ' its sample line.
        Printer.CurrentY = K - 0.5 * Printer.TextHeight(GridText)
        Printer.ForeColor = QBColor(0)
        Printer.Print(GridText)

        '   WSPL 
        Printer.ForeColor = WaterColor
        Printer.DrawWidth = LineWidth
        Printer.DrawStyle = 0

        ' GridText still holds the weir label at this point, so the water swatch starts after the
        ' first swatch, that label's width and a gap of one more WidthSample.
        H = XMINV + WidthSample + Printer.TextWidth(GridText) + 1 * WidthSample
        K = StartY + 2.5 * Printer.TextHeight(GridText)

        Printer.Line(H, K, H + WidthSample, K, WaterColor)

        Printer.CurrentY = K - 0.5 * Printer.TextHeight(GridText)
        Printer.ForeColor = QBColor(0)
        GridText = My.Resources.MainMenu___W_S_
        Printer.Print(GridText)

        '   EGL SECTION
        If EGLBUT.Checked Then
            Printer.ForeColor = QBColor(0)
            Printer.DrawWidth = 1
            Printer.DrawStyle = 1

            ' The energy line entry follows the water label the same way and uses a dashed style
            ' (DrawStyle 1), which is reset to solid afterwards.
            H = H + WidthSample + Printer.TextWidth(GridText) + 1 * WidthSample
            K = StartY + 2.5 * Printer.TextHeight(GridText)

            Printer.Line(H, K, H + WidthSample, K, -1)

            Printer.CurrentY = K - 0.5 * Printer.TextHeight(GridText)
            Printer.ForeColor = QBColor(0)
            GridText = My.Resources.MainMenu___EGL
            Printer.Print(GridText)
            Printer.DrawStyle = 0
        End If

        ' *********************************************
        '   DRAW WEIR OPENING
        ' *********************************************

        'SET SCALE FOR WEIR
        Dim XCenter, DepthWeir As Single
        ' DepthWeir is the opening's width at crest depth, used for the crest endpoints. Examples:
        ' V-notch 90 degrees with depth 1 gives 2*1*tan 45 = 2; trapezoidal L 3, depth 1, z 2
        ' gives 3+2 = 7. Rectangular and compound openings start at x = SCX, so their center is
        ' SCX + L/2; the other types are centered at half of LIMIT*SCX.
        Select Case WeirType(Sc)
            Case ExpressEnums.EnumWeirType.ExpressApp_Rectangular
                DepthWeir = WeirL(Sc).EngValue
                XCenter = (SCX + WeirL(Sc).EngValue * 0.5)
            Case ExpressEnums.EnumWeirType.ExpressApp_Compound
                DepthWeir = WeirL(Sc).EngValue
                XCenter = (SCX + WeirL(Sc).EngValue * 0.5)
            Case ExpressEnums.EnumWeirType.ExpressApp_Circular
                DepthWeir = WeirL(Sc).EngValue
                XCenter = (LIMIT * SCX * 0.5)
            Case ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                DepthWeir = WeirD(Sc).EngValue * Tan(WeirL(Sc).EngValue * (PI / 180) * 0.5) * 2
                XCenter = (LIMIT * SCX * 0.5)
            Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                DepthWeir = WeirL(Sc).EngValue + WeirD(Sc).EngValue * Weirz(Sc) * 2
                XCenter = (LIMIT * SCX * 0.5)
            Case ExpressEnums.EnumWeirType.ExpressApp_Proportional
                ' Uses the same width formula as the proportional profile below, evaluated at the
                ' top. With L 2, depth 2 and a 1, the square root is 1 and atan 1 is about 0.785,
                ' so the width is 2*(1-0.247), about 1.51.
                DepthWeir = WeirL(Sc).EngValue * (1 - 0.315 * Atan((((WeirD(Sc).EngValue - Weira(Sc).EngValue) / Weira(Sc).EngValue)) ^ 0.5))
                XCenter = (LIMIT * SCX * 0.5)
        End Select

        '   PRINT TOP WIDTH - WETTED LINE
        Printer.DrawWidth = LineWidth
        ' The water surface spans WeirTopWid(0), centered on XCenter, at height WeirDepth(0).
        Printer.Line(XCenter - 0.5 * WeirTopWid(0).EngValue, WeirDepth(0).EngValue, XCenter + 0.5 * WeirTopWid(0).EngValue, WeirDepth(0).EngValue, WaterColor)
        ' DUMP POINT
        If Printer.ScaleX(WeirTopWid(0).EngValue, VB6Constants.vbUser, VB6Constants.vbInches) > 0.2 Then
            H = XCenter
            K = WeirDepth(0).EngValue - Printer.ScaleY(0.05, VB6Constants.vbInches, VB6Constants.vbUser)
            ' PSet moves the pen to the symbol's apex 0.05 inch off the surface. Each Line(True,
            ' 0, 0, False, H, K) call then starts at the current pen position (a relative offset
            ' of zero) and ends at the absolute point, which becomes the new current point, so
            ' successive calls trace a connected outline.
            Printer.DrawWidth = 1 : Printer.PSet(H, K, WaterColor)
            Printer.DrawWidth = LineWidth
            H = H - Printer.ScaleX(0.1, VB6Constants.vbInches, VB6Constants.vbUser)
            K = K - Printer.ScaleY(0.1, VB6Constants.vbInches, VB6Constants.vbUser)

            '   DOUBLE ARROW HEAD
            Printer.Line(True, 0, 0, False, H, K, WaterColor)
            ' The two calls draw the triangle's sides to points 0.1 inch either side, and the next
            ' call returns to the apex to close it.
            H = H + 2 * Printer.ScaleX(0.1, VB6Constants.vbInches, VB6Constants.vbUser)
            Printer.Line(True, 0, 0, False, H, K, WaterColor)

            ' TOE
            H = XCenter : K = WeirDepth(0).EngValue - Printer.ScaleY(0.05, VB6Constants.vbInches, VB6Constants.vbUser)
            Printer.Line(True, 0, 0, False, H, K, WaterColor)
            ' The two short dashes under the surface (0.3 and 0.2 inch wide) are added only when
            ' 0.12 inch, converted, is less than the water depth.
            If Abs(Printer.ScaleY(0.12, VB6Constants.vbInches, VB6Constants.vbUser)) < WeirDepth(0).EngValue Then
                K = WeirDepth(0).EngValue + Printer.ScaleY(0.05, VB6Constants.vbInches, VB6Constants.vbUser)
                H = H - Printer.ScaleX(0.15, VB6Constants.vbInches, VB6Constants.vbUser)
                Printer.PSet(H, K, WaterColor)
                H = H + Printer.ScaleX(0.3, VB6Constants.vbInches, VB6Constants.vbUser)
                Printer.Line(True, 0, 0, False, H, K, WaterColor)

                ' SLOPE
                K = WeirDepth(0).EngValue + Printer.ScaleY(0.1, VB6Constants.vbInches, VB6Constants.vbUser)
                H = XCenter
                H = H - Printer.ScaleX(0.1, VB6Constants.vbInches, VB6Constants.vbUser)
                Printer.PSet(H, K, WaterColor)
                H = H + Printer.ScaleX(0.2, VB6Constants.vbInches, VB6Constants.vbUser)
                Printer.Line(True, 0, 0, False, H, K, WaterColor)
            End If
        End If

        ' The weir outline below starts from a fresh pen position, set by a PSet at the crest for
        ' each type.
        H = 0
        K = 0

        Printer.DrawWidth = 1
        Select Case WeirType(Sc)
            Case ExpressEnums.EnumWeirType.ExpressApp_Rectangular
                ' Rectangular: from the crest at (SCX, depth) down to the bottom at 0, across L
                ' and back up to depth.
                H = SCX
                K = WeirD(Sc).EngValue
                Printer.PSet(H, K, WeirColor)

                Printer.DrawWidth = LineWidth

                '   DRAW LEFT VERTICAL EDGE 
                K = 0
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                '   DRAW HORIZONTAL CENTER LINE
                H = H + WeirL(Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                '   DRAW RIGHT VERTICAL EDGE 
                K = WeirD(Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

            Case ExpressEnums.EnumWeirType.ExpressApp_Compound
                ' Compound: down to a, in by (L-x)/2, down to 0, across x, up to a, out by (L-x)/2
                ' and up to depth. With L 6 and x 2, each step is 2.
                H = SCX
                K = WeirD(Sc).EngValue
                Printer.PSet(H, K, WeirColor)

                Printer.DrawWidth = LineWidth

                '   RIGHT VERTICAL EDGE (COMPOUND)
                K = Weira(Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                '   RIGHT HORIZONTAL LINE 
                H = H + 0.5 * (WeirL(Sc).EngValue - Weirx(Sc).EngValue)
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                '   FLAT TOP 
                K = 0
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                '   LEFT HORIZONTAL LINE 
                H = H + Weirx(Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                '   LEFT VERTICAL EDGE (COMPOUND)
                K = Weira(Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                '   LEFT VERTICAL EDGE 
                H = H + 0.5 * (WeirL(Sc).EngValue - Weirx(Sc).EngValue)
                Printer.Line(True, 0, 0, False, H, K, WeirColor)
                K = WeirD(Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

            Case ExpressEnums.EnumWeirType.ExpressApp_Circular
                ' Circular: the pen starts at the left end of the horizontal diameter, which sits
                ' at height L/2.
                XCenter = LIMIT * SCX * 0.5
                H = XCenter - WeirL(Sc).EngValue * 0.5
                K = WeirL(Sc).EngValue * 0.5
                Printer.PSet(H, K, WeirColor)

                Printer.DrawWidth = LineWidth
                '   LEFT HALF
                For K = 0 To WeirL(Sc).EngValue * 0.5 Step 0.01
                    H = XCenter - ((WeirL(Sc).EngValue * 0.5) ^ 2 - K ^ 2) ^ 0.5
                    Printer.Line(True, 0, 0, False, H, WeirL(Sc).EngValue * 0.5 - K, WeirColor)
                Next K

                '   TOP
                H = XCenter : K = 0
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                '   RIGHT HALF
                H = XCenter + WeirL(Sc).EngValue * 0.5
                K = WeirL(Sc).EngValue * 0.5
                ' Repositions the pen at the right end of the diameter so the right quarter arc is
                ' not joined to the left one.
                Printer.DrawWidth = 1
                Printer.PSet(H, K, WeirColor)

                Printer.DrawWidth = LineWidth
                For K = 0 To WeirL(Sc).EngValue * 0.5 Step 0.01
                    H = XCenter + ((WeirL(Sc).EngValue * 0.5) ^ 2 - K ^ 2) ^ 0.5
                    Printer.Line(True, 0, 0, False, H, WeirL(Sc).EngValue * 0.5 - K, WeirColor)
                Next K

                '   BOTTOM
                H = XCenter : K = 0
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

            Case ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                H = 0 : K = 0
                ' V-notch: from the left crest point, center - depth*tan(angle/2), down to the
                ' vertex at (XCenter, 0) and up to the matching right point.
                H = XCenter - WeirD(Sc).EngValue * Tan(WeirL(Sc).EngValue * (PI / 180) * 0.5)
                K = WeirD(Sc).EngValue
                Printer.DrawWidth = 1
                Printer.PSet(H, K, WeirColor)

                Printer.DrawWidth = LineWidth
                '   LEFT SIDE
                K = 0 : H = XCenter
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                H = XCenter + WeirD(Sc).EngValue * Tan(WeirL(Sc).EngValue * (PI / 180) * 0.5)
                K = WeirD(Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

            Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                ' Trapezoidal: from the crest at center - DepthWeir/2 down to the bottom corner at
                ' center - L/2, across L and up to center + DepthWeir/2.
                H = XCenter - DepthWeir * 0.5
                K = WeirD(Sc).EngValue
                Printer.DrawWidth = 1
                Printer.PSet(H, K, WeirColor)


                Printer.DrawWidth = LineWidth
                '   LOW FLOW
                K = 0
                H = XCenter - WeirL(Sc).EngValue * 0.5
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                '   TOP SIDE
                H = XCenter + WeirL(Sc).EngValue * 0.5
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                H = XCenter + DepthWeir * 0.5
                K = WeirD(Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

            Case ExpressEnums.EnumWeirType.ExpressApp_Proportional
                H = 0 : K = 0
                ' Proportional: the profile runs for heights a through depth above a rectangular
                ' base of width L and height a.
                XCenter = LIMIT * SCX * 0.5
                Printer.DrawWidth = 1
                H = XCenter - DepthWeir * 0.5
                K = WeirD(Sc).EngValue
                Printer.PSet(H, K, WeirColor)

                Printer.DrawWidth = LineWidth
                '   LEFT SIDE 
                For K = WeirD(Sc).EngValue - Weira(Sc).EngValue To 0 Step -0.01
                    H = WeirL(Sc).EngValue * (1 - 0.315 * Atan((K / Weira(Sc).EngValue) ^ 0.5))
                    H = XCenter - H * 0.5
                    Printer.Line(True, 0, 0, False, H, K + Weira(Sc).EngValue, WeirColor)
                Next K
                ' Ends the profile exactly at (center - L/2, a), since the -0.01 steps need not
                ' land on 0.
                H = XCenter - WeirL(Sc).EngValue * 0.5
                K = Weira(Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                '   TOP SIDE
                H = XCenter + DepthWeir * 0.5
                K = WeirD(Sc).EngValue
                Printer.DrawWidth = 1
                Printer.PSet(H, K, WeirColor)
                Printer.DrawWidth = LineWidth
                For K = WeirD(Sc).EngValue - Weira(Sc).EngValue To 0 Step -0.01
                    H = WeirL(Sc).EngValue * (1 - 0.315 * Atan((K / Weira(Sc).EngValue) ^ 0.5))
                    H = XCenter + H * 0.5
                    Printer.Line(True, 0, 0, False, H, K + Weira(Sc).EngValue, WeirColor)
                Next K
                H = XCenter + WeirL(Sc).EngValue * 0.5
                K = Weira(Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                ' LAB ROOF

                H = XCenter + WeirL(Sc).EngValue * 0.5
                K = Weira(Sc).EngValue
                Printer.DrawWidth = 1
                Printer.PSet(H, K, WeirColor)

                Printer.DrawWidth = LineWidth
                '   RIGHT VERTICAL EDGE (COMPOUND)
                K = 0
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                '   RIGHT HORIZONTAL LINE 
                H = H - WeirL(Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

                '   FLAT TOP 
                K = Weira(Sc).EngValue
                Printer.Line(True, 0, 0, False, H, K, WeirColor)

        End Select
        ' Draws the plate around the opening: from the left crest end out to XMINV, down to
        ' StartY, across to LIMIT*SCX, up to crest depth and back in to the right crest end.
        H = XCenter - DepthWeir * 0.5
        K = WeirD(Sc).EngValue
        Printer.DrawWidth = 1
        Printer.PSet(H, K, WeirColor)

        Printer.DrawWidth = LineWidth
        '   BOTTOM LEFT
        H = XMINV
        Printer.Line(True, 0, 0, False, H, K, WeirColor)

        '   LOWER LEFT
        K = StartY
        Printer.Line(True, 0, 0, False, H, K, WeirColor)

        '   LOWER RIGHT
        H = LIMIT * SCX
        Printer.Line(True, 0, 0, False, H, K, WeirColor)

        '   BOTTOM RIGHT
        K = WeirD(Sc).EngValue
        Printer.Line(True, 0, 0, False, H, K, WeirColor)

        H = XCenter + DepthWeir * 0.5
        Printer.Line(True, 0, 0, False, H, K, WeirColor)

        '   EGL 
        If EGLBUT.Checked Then
            Printer.ForeColor = QBColor(0)
            Printer.DrawWidth = 1
            Printer.DrawStyle = 1
            ' The dashed energy line is drawn at WeirEGL(0) over the same span as the water
            ' surface.
            Printer.Line(XCenter - 0.5 * WeirTopWid(0).EngValue, WeirEGL(0).EngValue, _
                         XCenter + 0.5 * WeirTopWid(0).EngValue, WeirEGL(0).EngValue, QBColor(0))
            Printer.DrawStyle = 0
        End If

        On Error GoTo 0
        Exit Sub

ProblemPrinting:
        ' Reports a print failure, restores the default cursor and clears the handler; the method
        ' then ends without returning to the drawing.
        Msg = My.Resources.MainMenu_An_error_occurred_while_trying_to_print__Please_check_data_
        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.MainMenu_Printing_Error)
        Me.Cursor = Cursors.Default
        On Error GoTo 0
    End Sub

End Class
