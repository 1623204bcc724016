' Prints to the VB6-compatibility Printer object: a copy of Pic1 fitted into the lower half of the
' page, an inlet performance curve (spread against discharge, plus efficiency for on-grade
' inlets), and a culvert performance curve (headwater against discharge, with segments coloured by
' control type). The two curve routines set a user scale from SX1, SY1, SX2 and SY2, then draw
' directly in engineering units. They rely on shared form-level state for the axis layout (XMINV,
' YMINV, XMAXV, YMAXV, StartY, YSCALE, YScaleTicks, SCX, LIMIT), the section index Sc and the
' point arrays, so all of these must be filled before either routine is called. Each routine draws
' in the same order: grid, axis labels, title, curve, optional HGL and choke lines (skipped when
' ErrorHGL is set), then the legend. None of the three calls NewPage or EndDoc.
Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

#Region "Properties"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Fits Pic1 into a box 94% of the printable width by half the printable height, keeping its
    ''' aspect ratio, and paints it starting at the vertical middle of the page. All sizing is done
    ''' in himetric, then converted back to the printer's ScaleMode, because PaintPicture takes
    ''' coordinates in the current scale units.
    ''' </summary>
    Public Sub PrintPictureToFitPage()

        'clear the clipboard
        My.Computer.Clipboard.Clear()

        'get the aspect ratio of the picture to be printed
        Dim ASC As Double = Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(Pic1.Width) / Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(Pic1.Height)

        'get the width and height of the printer
        Dim PW As Double = Printer.ScaleX(Printer.ScaleWidth, Printer.ScaleMode, Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.ScaleModeConstants.vbHimetric)
        ' Trims 6% off the width to leave a side margin.
        PW = PW * 0.94
        ' Only half the page height is available, because the picture is placed in the bottom
        ' half.
        Dim PH As Double = Printer.ScaleY(Printer.ScaleHeight, Printer.ScaleMode, Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.ScaleModeConstants.vbHimetric) * 0.5

        'get the aspect ratio of the printer
        Dim APP As Double = PW / PH

        'get width and heigth of the printed image
        Dim pW1 As Double
        Dim pH1 As Double
        ' A picture that is relatively wider than the box is limited by width; otherwise it is
        ' limited by height. Example: ASC 2, PW 19000, PH 13000 gives APP about 1.46, so the width
        ' stays 19000 and the height becomes 19000 / 2 = 9500 himetric.
        If ASC >= APP Then
            pW1 = Printer.ScaleX(PW, Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.ScaleModeConstants.vbHimetric, Printer.ScaleMode)
            pH1 = Printer.ScaleY(PW / ASC, Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.ScaleModeConstants.vbHimetric, Printer.ScaleMode)
        Else
            pH1 = Printer.ScaleY(PH, Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.ScaleModeConstants.vbHimetric, Printer.ScaleMode)
            pW1 = Printer.ScaleX(PH * ASC, Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.ScaleModeConstants.vbHimetric, Printer.ScaleMode)
        End If

        'copy the piture
        Printer.PaintPicture(Pic1.Image, 2, 0.0# + 0.5 * Printer.ScaleHeight, pW1, pH1)

    End Sub

    ''' <summary>
    ''' Draws the inlet curve as a polyline of InlQ against InlGSpread. For on-grade inlets it also
    ''' draws an efficiency curve, rescaled into the same vertical range.
    ''' </summary>
    Public Sub PrintInlPCurve()
        'PURPOSE: DRAW THE INLET P-CURVE IN THE DEFAULT PRINTER

        Dim LYN As Short
        Dim LegendPad As Single

        ' With fewer than two points, no curve can be drawn. The routine prints a message and
        ' returns.
        If InlNPoints < 2 Then
            ' Resets the printer to a 0–100 scale, so that y = 50 is the vertical middle of the
            ' page for the message.
            Printer.Scale(0, 0, 100, 100)
            Pic1.ForeColor = QBColor(0)
            GridText = My.Resources.MainMenu_Plot_not_available
            Printer.CurrentX = XRightLabel - Printer.TextWidth(GridText) * 0.5
            Printer.CurrentY = 50
            Printer.Write(GridText)
            Exit Sub
        End If

        'RETRIVE CURRENT SECTION
        If Sc = 0 Then Sc = 1

        'SET DRAW STYLE
        Printer.DrawStyle = 0
        Printer.FillStyle = 0
        Printer.FillColor = RGB(0, 0, 255)

        'SET SCALE FOR XMINV, XMAXV, YMINV, AND YMAXV
        Printer.Scale(SX1 - (SX2 - SX1) * 0.0, SY1 + (SY1 - SY2) * 0.7, SX2, SY2 - (SY1 - SY2) * 0.0)

        'SETUP Y-AXIS GRID 
        Printer.FontSize = 10
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = IntGridLineWidth
        Printer.FillStyle = 1
        ' Draws the light grey minor grid. Each of the YScaleTicks major intervals gets
        ' InterYScale lines, with IncV stepped by 1/InterYScale of an interval from the major line
        ' LYN.
        For LYN = 0 To YScaleTicks - 1
            IncV = LYN
            For IntY As Short = 1 To InterYScale
                IncV = (IncV + 1 / InterYScale)
                Printer.Line(XMINV, (StartY) + (IncV) * YSCALE, XMINV + (LIMIT) * SCX, (StartY) + (IncV) * YSCALE, RGB(200, 200, 200), 0)
            Next IntY
        Next LYN

        'SETUP MAJOR X-AXIS GRID
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = GridLineWidth
        ' Draws one vertical major line for each of the LIMIT + 1 columns, SCX apart. Each line is
        ' labelled with its discharge: converted with FlowCfs2Cms and shown to up to three
        ' decimals in SI, or as a whole number otherwise.
        For LYN1 As Short = 0 To LIMIT
            Printer.Line(XMINV + (LYN1) * SCX, StartY, XMINV + (LYN1) * SCX, StartY + (YSCALE) * YScaleTicks, RGB(0, 0, 0), 0)
            Printer.CurrentX = XMINV + LYN1 * SCX
            If UnitConvertersManager.IsSI Then
                GridText = Microsoft.VisualBasic.Compatibility.VB6.Support.Format((XMINV + (LYN1) * SCX) * FlowCfs2Cms.Factor, "0.00#")
            Else
                GridText = Microsoft.VisualBasic.Compatibility.VB6.Support.Format((XMINV + (LYN1) * SCX), "0")
            End If
            ' Centres the label on StartY. Abs is used so that the offset does not depend on the
            ' sign TextHeight returns under the user scale.
            Printer.CurrentY = (StartY) - 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = Printer.CurrentX - 0.5 * Printer.TextWidth(GridText)
            Printer.Write(GridText)
        Next LYN1

        'WRITE SPREAD AXIS LABEL
        GridText = String.Format(My.Resources.MainMenu_Spread_format_0, UnitFeet)
        Printer.CurrentY = StartY + (YSCALE) * YScaleTicks + 2 * Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV - 1.25 * Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        ' The right-hand axis caption becomes the efficiency label only for on-grade inlets.
        If INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then GridText = My.Resources.MainMenu_Efficiency____
        Printer.CurrentY = StartY + (YSCALE) * YScaleTicks + 2 * Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV + (LIMIT) * SCX
        Printer.Write(GridText)

        'WRITE CURVE TITLE 
        GridText = My.Resources.MainMenu_Performance_Curve
        Printer.FontBold = True
        Printer.FontSize = 12
        ' Places the bold title two text heights beyond YMAXV, centred on the x-range.
        Printer.CurrentY = YMAXV + 2 * Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        Printer.FontSize = 10
        Printer.FontBold = False

        'DRAW THE Y-AXIX TICS (SPREAD)
        'DRAW THE INLET POINTS - SPREAD VS. DISCHARGE (LOWER SCALE) 
        'DRAW THE INLET POINTS - EFFICIENCY VS. DISCHARGE (UPPER SCALE) 
        If INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then SFactor = (YSCALE) * YScaleTicks / (100 - InlEff(InlNPoints)) _
                                        Else SFactor = 1


        ' For each major level, a line is drawn that overhangs the grid by 2% of the scale width
        ' on both sides. The line gets a spread label on the left and, for on-grade inlets, an
        ' efficiency label on the right.
        For LYN = 0 To YScaleTicks
            'DRAW INTERVAL MARKS
            Printer.Line(XMINV - 0.02 * Printer.ScaleWidth, StartY + LYN * YSCALE, XMINV + LIMIT * SCX + 0.02 * Printer.ScaleWidth,
                                          StartY + LYN * YSCALE, RGB(0, 0, 0), 0)
            'WRITE Y-AXIX LABELS (SPREAD)
            K = (StartY) + (LYN) * YSCALE
            ' Fix truncates toward zero rather than rounding. Example: 1.239 × factor 1 becomes
            ' 1.23.
            K = Fix(K * LengthFt2M.Factor * 100) / 100
            GridText = Microsoft.VisualBasic.Compatibility.VB6.Support.Format(K, "0.0#")
            Printer.CurrentY = StartY + LYN * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = XMINV - 0.02 * Printer.ScaleWidth - 1.25 * Printer.TextWidth(GridText)
            Printer.Write(GridText)

            'WRITE Y-AXIX LABELS (EFFICIENCY)
            Printer.CurrentY = StartY + LYN * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = XMINV + LIMIT * SCX + 0.02 * Printer.ScaleWidth + Printer.TextWidth("A")
            ' Inverts the efficiency mapping. SFactor stretches the range from InlEff(InlNPoints)
            ' to 100 over the full plotted height. Example: YSCALE 0.5 and 4 ticks give a height
            ' of 2; with a last efficiency of 60, SFactor = 2 / 40 = 0.05, so a level of 1.0 is
            ' labelled 1.0 / 0.05 + 60 = 80.
            If INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then GridText = Microsoft.VisualBasic.Compatibility.VB6.Support.Format(K / (SFactor * LengthFt2M.Factor) + InlEff(InlNPoints), "0")
            Printer.Write(GridText)

        Next LYN

        'WRITE THE X-AXIS LABEL (DISCHARGE)
        GridText = String.Format(My.Resources.ExpressApp_Q_format_0, UnitQ)
        ' The discharge caption sits at the right end of the x-range, 1.5 text heights from YMINV.
        Printer.CurrentX = XMINV + (XMAXV - XMINV)
        Printer.CurrentY = YMINV + 1.5 * Printer.TextHeight(GridText)
        Printer.Write(GridText)

        'SET DRAW STYLE
        Printer.DrawWidth = GridLineWidth
        Printer.DrawStyle = 0

        ' Sets the pen start at the axis origin. If the first spread already equals YMINV, the
        ' start moves to the first discharge instead.
        H = XMINV : K = YMINV
        If K = InlGSpread(1).EngValue Then H = InlQ(1).EngValue
        Printer.PSet((H), (K), PCurveOcColor)
        Printer.DrawWidth = LineWidth

        'DRAW THE INLET ORIFICE PCURVE   
        For LYN = 1 To InlNPoints
            H = InlQ(LYN).EngValue
            K = InlGSpread(LYN).EngValue
            ' The True/0,0 start draws from the current pen position, which is left by PSet or the
            ' previous segment. This joins the points into a polyline in array order.
            Printer.Line(True, 0, 0, False, (H), (K), PCurveOcColor, 0)
        Next LYN

        'DRAW THE INLET HEAD CURVE - UPPER SCALE
        If INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then
            Printer.DrawWidth = GridLineWidth
            Printer.DrawStyle = 0
            ' Efficiencies are offset so that the last point plots at zero and higher efficiencies
            ' rise above it, scaled by SFactor.
            H = XMINV : K = (InlEff(1) - InlEff(InlNPoints)) * SFactor
            Printer.PSet((H), (K), WaterColor)
            Printer.DrawWidth = LineWidth
            For LYN = 1 To InlNPoints
                H = InlQ(LYN).EngValue
                K = (InlEff(LYN) - InlEff(InlNPoints)) * SFactor
                Printer.Line(True, 0, 0, False, (H), (K), WaterColor, 0)
            Next LYN
        End If

        'DRAW THE H.G.L & QCHOKE LINES IF NO ERROR
        If ErrorHGL = True Then GoTo 300
        ' Dashed lines (DrawStyle 2) mark element 0 of the inlet arrays. A horizontal line runs
        ' from just left of the axis to InlQ(0) at spread InlGSpread(0), then a vertical line
        ' drops to just inside YMINV.
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = 1
        Printer.DrawStyle = 2
        H = XMINV - 0.01 * Printer.ScaleWidth : K = InlGSpread(0).EngValue
        Printer.PSet((H), (K))
        H = InlQ(0).EngValue
        ' The two-argument Line draws from the current pen position, set by the preceding PSet.
        Printer.Line(H, K)
        Printer.PSet((H), (K))
        K = YMINV + 0.02 * Printer.ScaleHeight
        Printer.Line(H, K)
        Printer.DrawStyle = 0
300:    'END DRAW THE H.G.L & QCHOKE LINES

        'DRAW THE LEGEND
        LegendPad = 0.05 * Printer.ScaleWidth : GridText = My.Resources.MainMenu___Q_vs_Spread

        'DRAW THE ORIFICE CURVE LEGEND - SPREAD
        Printer.DrawWidth = LineWidth
        Printer.DrawStyle = 0
        H = XMINV
        K = StartY + 2.5 * Printer.TextHeight(GridText)
        ' The legend sample is a stroke LegendPad long, placed 2.5 text heights from StartY. The
        ' caption is written right after it, because Line leaves CurrentX at the stroke's end.
        Printer.Line(H, K, (H) + LegendPad, K, PCurveOcColor, 0)
        Printer.CurrentY = (K) - 0.5 * Printer.TextHeight(GridText)
        Printer.ForeColor = QBColor(0)
        Printer.Write(GridText)

        'DRAW THE HEAD CURVE LEGEND - EFFICIENCY
        If INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then
            GridText = My.Resources.MainMenu___Q_vs_Efficiency
            Printer.DrawWidth = LineWidth
            Printer.DrawStyle = 0
            ' The second legend entry starts where the first caption's text ended, plus 0.05 ×
            ' PADX.
            H = Printer.CurrentX + 0.05 * PADX
            K = StartY + 2.5 * Printer.TextHeight(GridText)
            Printer.Line(H, K, (H) + LegendPad, K, WaterColor, 0)
            Printer.CurrentY = (K) - 0.5 * Printer.TextHeight(GridText)
            Printer.ForeColor = QBColor(0)
            Printer.Write(GridText)
        End If

        ' Restores a one-pixel pen for whatever prints next.
        Printer.DrawWidth = 1

    End Sub

    ''' <summary>
    ''' Draws the culvert curve of HGE against Q. Each segment is coloured for inlet or outlet
    ''' control, or dark red when overtopping. The left axis shows elevation and the right axis
    ''' shows depth above the upstream invert.
    ''' </summary>
    Public Sub PrintPCurve()
        'PURPOSE: DRAW THE OUTLET P-CURVE IN THE DEFAULT PRINTER

        Dim Y As Integer
        Dim LYN As Short
        Dim LegendPad As Single

        'SET SCALE FOR XMINV, XMAXV, YMINV, AND YMAXV
        Printer.Scale(SX1 - (SX2 - SX1) * 0.0, SY1 + (SY1 - SY2) * 0.7, SX2, SY2 - (SY1 - SY2) * 0.0)

        'SETUP Y-AXIS GRID 
        Printer.FontSize = 10
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = IntGridLineWidth
        Printer.FillStyle = 1
        ' Same minor grid as the inlet curve: InterYScale grey lines within each major interval.
        For LYN = 0 To YScaleTicks - 1
            IncV = LYN
            For IntY As Short = 1 To InterYScale
                IncV = (IncV + 1 / InterYScale)
                Printer.Line(XMINV, (StartY) + (IncV) * YSCALE, XMINV + (LIMIT) * SCX, (StartY) + (IncV) * YSCALE, RGB(200, 200, 200), 0)
            Next IntY
        Next LYN

        'SETUP MAJOR X-AXIS GRID
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = GridLineWidth
        For LYN = 0 To LIMIT
            Printer.Line(XMINV + (LYN) * SCX, StartY, XMINV + (LYN) * SCX, StartY + (YSCALE) * YScaleTicks, RGB(0, 0, 0), 0)
            Printer.CurrentX = XMINV + (LYN) * SCX
            If UnitConvertersManager.IsSI Then
                GridText = Microsoft.VisualBasic.Compatibility.VB6.Support.Format((XMINV + (LYN) * SCX) * FlowCfs2Cms.Factor, "0.00#")
            Else
                GridText = Microsoft.VisualBasic.Compatibility.VB6.Support.Format((XMINV + (LYN) * SCX), "0")
            End If
            Printer.CurrentY = StartY - 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = Printer.CurrentX - 0.5 * Printer.TextWidth(GridText)
            Printer.Write(GridText)
        Next LYN

        'ESTABLISH THE X-AXIS GRID, ETC
        GridText = String.Format(My.Resources.ExpressApp_Hw_format_0, UnitFeet)
        Printer.CurrentY = ((YSCALE) * YScaleTicks) + (StartY) + 2 * Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV - 1.5 * Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        GridText = String.Format(My.Resources.ExpressApp_Hw_Depth_format_0, UnitFeet)
        Printer.CurrentY = ((YSCALE) * YScaleTicks) + (StartY) + 2 * Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = (XMINV + (LIMIT) * SCX + 0.02 * Printer.ScaleWidth) - 0.25 * Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)

        'WRITE CURVE TITLE 
        GridText = My.Resources.MainMenu_Performance_Curve
        Printer.FontBold = True
        Printer.FontSize = 12
        Printer.CurrentY = ((YSCALE) * YScaleTicks) + (StartY) + 2 * Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        Printer.FontSize = 10
        Printer.FontBold = False
        For LYN = 0 To YScaleTicks
            Printer.Line(XMINV - 0.02 * Printer.ScaleWidth, (StartY) + (LYN) * YSCALE, XMINV + (LIMIT) * SCX + 0.02 * Printer.ScaleWidth, (StartY) + (LYN) * YSCALE, RGB(0, 0, 0), 0)
            K = (StartY) + (LYN) * YSCALE
            ' The elevation is truncated toward zero at two decimals, but shown with one decimal.
            K = Fix(K * LengthFt2M.Factor * 100) / 100
            GridText = Microsoft.VisualBasic.Compatibility.VB6.Support.Format(K, "0.0")
            Printer.CurrentY = (StartY) + (LYN) * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = XMINV - 0.02 * Printer.ScaleWidth - 1.25 * Printer.TextWidth(GridText)
            Printer.Write(GridText)
            Printer.CurrentY = (StartY) + (LYN) * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = XMINV + (LIMIT) * SCX + 0.02 * Printer.ScaleWidth + Printer.TextWidth("A")
            ' The right-hand label subtracts the upstream invert INVU(Sc).Value from the level,
            ' giving headwater depth in UnitFormat.
            GridText = Microsoft.VisualBasic.Compatibility.VB6.Support.Format(K - INVU(Sc).Value, UnitFormat)
            Printer.Write(GridText)
        Next LYN

        GridText = String.Format(My.Resources.ExpressApp_Q_format_0, UnitQ)
        Printer.CurrentX = XMINV + (XMAXV - XMINV)
        Printer.CurrentY = (StartY) + 1.5 * Printer.TextHeight(GridText)
        Printer.Write(GridText)

        'DRAW TOP OF EMBANKMENT 
        If TOPELEV(Sc).EngValue <= YMAXV Then
            ' The embankment line is drawn only when its elevation lies within YMAXV. It is thick
            ' (width 6) and spans the grid plus 1% of the scale width on each side.
            Printer.ForeColor = EmbankColor
            Printer.DrawWidth = 6
            Printer.DrawStyle = 0
            H = XMINV - 0.01 * Printer.ScaleWidth : K = TOPELEV(Sc).EngValue
            Printer.PSet(H, K)
            Printer.DrawWidth = 6
            H = XMINV + (LIMIT) * SCX + 0.01 * Printer.ScaleWidth
            Printer.Line(H, K)
            Printer.ForeColor = QBColor(0)
            GridText = My.Resources.MainMenu_Top_of_Embankment
            Printer.CurrentY = K + 1.25 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = XMINV + 0.02 * Printer.ScaleWidth
            Printer.Write(GridText)
        End If

        'DRAW TOP OF THE CULVERT
        If INVU(Sc).EngValue + PRISE(Sc).EngValue > StartY Then
            ' The culvert crown is the invert plus the rise, INVU + PRISE. It is drawn only when
            ' it lies above StartY, with its caption right-aligned near the line's right end.
            Printer.ForeColor = PipeOutline
            Printer.DrawWidth = 6
            Printer.DrawStyle = 0
            H = XMINV - 0.01 * Printer.ScaleWidth : K = INVU(Sc).EngValue + PRISE(Sc).EngValue
            Printer.PSet(H, K)
            Printer.DrawWidth = 6
            H = XMINV + (LIMIT) * SCX + 0.01 * Printer.ScaleWidth
            Printer.Line(H, K)
            Printer.ForeColor = QBColor(0)
            GridText = My.Resources.MainMenu_Top_of_Culvert
            Printer.CurrentY = K + 1.25 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = H - 1.5 * Math.Abs(Printer.TextWidth(GridText))
            Printer.Write(GridText)
        End If

        'DRAW THE P-CURVE

        'PLOT THE CULVERT CONTROL INTERCEPT
        Printer.ForeColor = PCurveIcColor
        Printer.DrawWidth = LineWidth
        Printer.DrawStyle = 0
        Printer.FillStyle = 0
        ' The curve begins at point 1. The first segment's colour is chosen from that point's
        ' flags.
        H = Q(1).EngValue : K = HGE(1).EngValue

        'FIND FIRST SEGMENT COLOR
        Printer.DrawStyle = 0
        ' Colours follow the point at the start of each segment: inlet-control points use
        ' PCurveIcColor and the rest use PCurveOcColor.
        If InlCtl(1) = True Then Y = PCurveIcColor Else Y = PCurveOcColor

        'OVERTOPPING COLOR
        If QT(1).EngValue > 0 Or HGE(1).EngValue > TOPELEV(Sc).EngValue Then Y = RGB(153, 0, 0)

        Printer.PSet((H), (K), Y)
        ' FillStyle 0 makes this a small filled dot, 0.3% of the scale width across.
        If InlCtl(0) = False Then Printer.Circle((H), (K), 0.003 * Printer.ScaleWidth, Y, , , 1)

        'PLOT THE REST OF THE CULVERT CONTROL
        For LYN = 2 To NPoints

            'DRAW LINE
            H = Q(LYN).EngValue
            K = HGE(LYN).EngValue
            ' Draws from the previous point to point LYN in colour Y, which was chosen from point
            ' LYN - 1. Y is then recomputed for the next segment.
            Printer.Line(True, 0, 0, False, (H), (K), Y, 0)

            'DRAW DOTS
            If InlCtl(LYN - 1) = False Then Printer.Circle((H), (K), 0.003 * Printer.ScaleWidth, Y, , , 1)

            'FIND SEGMENT COLOR
            If InlCtl(LYN) = True Then Y = PCurveIcColor Else Y = PCurveOcColor

            'OVERTOPPING COLOR
            If QT(LYN).EngValue > 0 Or HGE(LYN).EngValue > TOPELEV(Sc).EngValue Then Y = RGB(153, 0, 0)
        Next LYN

        'IF NO ERRROR! DRAW THE DOWNSTREAM H.G.L & QCHOKE LINES
        If ErrorHGL = True Then GoTo 300
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = 1
        Printer.DrawStyle = 2
        ' Draws a dashed tailwater line at HGJ(Sc) across the full grid width. A second dashed
        ' line drops from the choke discharge QCH(Sc) at that level down to just inside YMINV.
        H = XMINV - 0.01 * Printer.ScaleWidth : K = HGJ(Sc).EngValue
        Printer.PSet((H), (K), QBColor(0))
        H = XMINV + (LIMIT) * SCX + 0.01 * Printer.ScaleWidth
        Printer.Line(True, 0, 0, False, (H), (K), QBColor(0), 0)
        H = QCH(Sc).EngValue
        Printer.PSet((H), (K), QBColor(0))
        K = YMINV + 0.01 * Printer.ScaleHeight
        Printer.Line(True, 0, 0, False, (H), (K), QBColor(0), 0)
        Printer.DrawStyle = 0
300:    'END DRAW THE H.G.L & QCHOKE LINES

        'DRAW THE LEGEND
        Printer.FillStyle = 0
        ' The legend row sits three text heights from StartY. Each entry is a stroke LegendPad
        ' long followed by its caption.
        LegendPad = 0.05 * Printer.ScaleWidth : GridText = My.Resources.MainMenu___Outlet_Control

        'DRAW THE OUTLET CONTROL LEGEND
        Y = PCurveOcColor
        Printer.DrawWidth = LineWidth
        Printer.DrawStyle = 0
        H = XMINV : K = StartY + 3 * Printer.TextHeight(GridText)
        ' The outlet-control sample carries the same filled dot as the curve points, centred on
        ' the stroke.
        Printer.Circle((H) + LegendPad * 0.5, K, 0.003 * Printer.ScaleWidth, Y, , , 1)
        Printer.Line(H, K, (H) + LegendPad, K, Y, 0)
        Printer.CurrentY = (K) - 0.5 * Printer.TextHeight(GridText)
        Printer.ForeColor = QBColor(0)
        Printer.Write(GridText)

        'DRAW THE INLET CONTROL LEGEND
        Printer.FillStyle = 1
        Y = PCurveIcColor
        Printer.DrawWidth = LineWidth
        Printer.DrawStyle = 0
        ' Shifts the inlet-control entry right by the first caption's width plus two LegendPad
        ' widths.
        H = XMINV + LegendPad + Printer.TextWidth(GridText) + 1 * LegendPad
        K = StartY + 3 * Printer.TextHeight(GridText)
        Printer.Line(H, K, H + LegendPad, K, Y, 0)
        Printer.CurrentY = (K) - 0.5 * Printer.TextHeight(GridText)
        Printer.ForeColor = QBColor(0)
        GridText = My.Resources.MainMenu___Inlet_Control
        Printer.Write(GridText)

        'DRAW THE OVERTOPPING LEGEND
        For LYN = 2 To NPoints
            ' The overtopping entry is added only when some point from 2 to NPoints has QT > 0.
            ' Exit For keeps it to one entry.
            If QT(LYN).EngValue > 0 Then
                H = XMINV + LegendPad + Printer.TextWidth(GridText) + 1 * LegendPad
                ' Shifts the entry right again, using the width of GridText, which now holds the
                ' inlet-control caption.
                H = H + LegendPad + Printer.TextWidth(GridText) + 1 * LegendPad
                K = StartY + 3 * Printer.TextHeight(GridText)
                Printer.Line(H, K, H + LegendPad, K, RGB(153, 0, 0), 0)
                Printer.CurrentY = (K) - 0.5 * Printer.TextHeight(GridText)
                Printer.ForeColor = QBColor(0)
                GridText = My.Resources.MainMenu___Overtopping
                Printer.Write(GridText)
                Exit For
            End If
        Next LYN

    End Sub

#End Region

End Class
