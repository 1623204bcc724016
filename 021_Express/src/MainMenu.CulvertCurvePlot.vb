' Plots HGE against Q for points 1 to NPoints on Pic1, taking the flow range, embankment top,
' culvert top and HGL values from entry Sc of the per-culvert arrays. PCurvePlot first works out
' axis limits and tick increments and passes them through CoordinateConverter with the flow and
' length factors. It then sets Pic1's world window, unless a zoom is active, in which case the
' window already held in SX1, SY1, SX2 and SY2 is kept. Drawing then goes in layers: grid and
' labels, reference lines, the curve coloured per point, the HGL marker and a legend. Most values
' are shared MainMenu fields, so the reset at the start matters.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MainMenu
	Inherits System.Windows.Forms.UserControl

    Public Sub PCurvePlot()
        ' Clears the shared plot fields so that values from an earlier call cannot leak into this
        ' one.
        InterYScale = 0
        PADX = 0
        YScaleTicks = 0
        PlotBottom = 0
        DATUM = 0
        HT = 0
        IncV = 0
        LIMIT = 0

        Pic1.CreateHydroGraphics()
        Pic1.Cls()

        ' A curve needs at least two points, so with fewer a plain 0-100 scale is set and the
        ' message is centred before leaving.
        If NPoints < 2 Then
            Pic1.Scale(0, 0, 100, 100)
            Pic1.ForeColor = QBColor(0)
            GridText = My.Resources.Resources.MainMenu_Plot_not_available
            Pic1.CurrentX = 50 - Pic1.TextWidth(GridText) * 0.5
            Pic1.CurrentY = 50
            Pic1.Print(GridText)
            Exit Sub
        End If

        ' Sc indexes QMax, QMIN, TOPELEV, INVU, PRISE, HGJ and QCH below, so zero is replaced with
        ' 1.
        If Sc = 0 Then Sc = 1

        'save highest and lowest value

        YMAXV = HGE(NPoints).EngValue
        ' The first and last points are taken as lowest and highest, so HGE is expected to rise
        ' with point index.
        YMINV = HGE(1).EngValue

        ' Widens the range to whole numbers, e.g. 102.3 to 108.6 gives YMINV 102 and YMAXV
        ' Fix(109.6) = 109.
        YMAXV = Fix(YMAXV + 1.0#)
        Dim Y As String = My.Resources.Resources.MainMenu_Lf
        YMINV = Fix((YMINV))
        DATUM = YMINV
        HT = YMAXV
        XMAXV = QMax(Sc).EngValue
        XMINV = QMIN(Sc).EngValue
        'scale picture
        Pic1.Font = VB6.FontChangeSize(Pic1.Font, 8)
        Pic1.DrawWidth = 2
        Pic1.DrawStyle = 0
        Pic1.FillStyle = 0
        Pic1.FillColor = RGB(0, 0, 255)

        PADX = XMAXV - XMINV

        '*************  GRID ******************

        Pic1.DrawStyle = 0 '#draw style is Solid
        Pic1.DrawWidth = 1

        'calculate and draw vertical scale

        'determine increment
        Dim PQ = XMAXV - XMINV
        ' Picks the flow tick step from the span, e.g. 35 gives 2 and 150 gives 10; exactly 20 or
        ' 50 falls in the earlier band, and spans under 1 get 2.
        If PQ >= 1.0# And PQ <= 20.0# Then SCX = 1 _
        Else If PQ >= 20.0# And PQ <= 50.0# Then SCX = 2 _
        Else If PQ >= 50.0# And PQ <= 100.0# Then SCX = 5 _
        Else If PQ > 100.0# Then SCX = 10 _
        Else SCX = 2

        ' One tick per whole unit: 109 - 102 gives 7 ticks, and because HT and StartY are those
        ' same whole numbers YSCALE comes out as 1.
        YScaleTicks = CShort(YMAXV - YMINV)
        StartY = DATUM
        YSCALE = Fix((HT - StartY) / YScaleTicks)
        If (YSCALE * YScaleTicks) < (HT - StartY) Then YSCALE = YSCALE + 1
        ' Rounds the tick count up so the last tick reaches XMAXV, e.g. span 0 to 35 with step 2
        ' gives Int(17.5) = 17, and 34 < 35 raises it to 18.
        LIMIT = CShort(Int((XMAXV - XMINV) / SCX))
        If XMINV + LIMIT * SCX < XMAXV Then LIMIT = LIMIT + 1
        ' Taken from YSCALE before conversion, and later reduced to the count of minor lines drawn
        ' inside each major interval.
        InterYScale = YSCALE * 5
        ' The converter receives start, step and count with the unit factor, and its returned
        ' values replace the originals for the rest of the drawing.
        Dim XScaleConverter As New CoordinateConverter(FlowCfs2Cms.Factor, XMINV, SCX, LIMIT)
        SCX = XScaleConverter.NewIncrement
        LIMIT = XScaleConverter.NewNumOfTicks
        XMINV = XScaleConverter.NewStartValue
        'determine vertical scale
        Dim YScaleConverter As New CoordinateConverter(LengthFt2M.Factor, StartY, YSCALE, YScaleTicks)
        YSCALE = YScaleConverter.NewIncrement
        YScaleTicks = YScaleConverter.NewNumOfTicks
        StartY = YScaleConverter.NewStartValue
        ' XMAXV is rebuilt from the converted ticks so the right edge lands exactly on the last
        ' tick.
        XMAXV = XMINV + LIMIT * SCX
        PADX = XMAXV - XMINV
        ' Reduces to StartY - 0.22 * YSCALE * YScaleTicks, e.g. 102 - 0.22 * 7 = 100.46, leaving
        ' room below the grid for labels and the legend.
        PlotBottom = StartY - 0.11 * (StartY + (2.0# * (YSCALE * YScaleTicks)) - StartY)
        'set initial window boundaries
        'zoom is done by changing window boundaries
        'in response to mouse

        If ZoomOn = False And ImZoomed = False Then
            ' Pads 16% of the span on the left and 18% on the right, e.g. 0 to 36 gives -5.76 to
            ' 42.48; the top sits at 120% of the Y range above StartY.
            SX1 = XMINV - 0.16 * PADX
            SY1 = StartY + (120.0# / 100.0#) * (YSCALE * YScaleTicks)
            SX2 = XMAXV + 0.18 * PADX
            SY2 = PlotBottom
            'pic1 is size of panel or zoom button replaces panel
            SetScroll()
        End If

        ' Resets Pic1 to its default scale before it is resized; the world window is applied again
        ' afterwards.
        Pic1.Scale()

        Select Case ImZoomed
            Case False
                Pic1.Width = Panel.Width
                Pic1.Height = Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(Pic1Ht)
            Case Else
                ' When zoomed, Pic1 takes the width left beside Grid and the vertical scroll bar,
                ' and gives up height for the horizontal one.
                Pic1.Width = Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(Me.Width) - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(Grid.Left) - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(Grid.Width) * 1.05 - 1.5 * Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(SCROLLY.Width))
                Pic1.Height = Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(Pic1Ht - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(SCROLLX.Height))
        End Select

        SCROLLX.Visible = ImZoomed
        SCROLLY.Visible = ImZoomed

        ' ScrollPanel is placed in the corner where the two scroll bars meet and is shown only
        ' with them.
        ScrollPanel.Top = SCROLLX.Top
        ScrollPanel.Left = SCROLLY.Left
        ScrollPanel.Width = SCROLLY.Width
        ScrollPanel.Height = SCROLLX.Height
        ScrollPanel.Visible = ImZoomed


        ' Upper-left is (SX1, SY1) and lower-right is (SX2, SY2); with SY1 above SY2, Y values
        ' grow upward.
        Pic1.Scale((SX1), (SY1), (SX2), (SY2))

        Pic1.ForeColor = QBColor(0)
        Pic1.DrawWidth = 1
        Pic1.FillStyle = 1
        ' Caps the minor lines, e.g. 20 becomes 10 and then 5, while 15 is halved to 7.5 and kept.
        If InterYScale > 10.0# Then InterYScale = InterYScale / 2
        If InterYScale >= 10.0# Then
            InterYScale = 5
        End If

        For I As Short = 0 To YScaleTicks - 1 '#draw horizontal lines
            IncV = I
            For J As Short = 1 To InterYScale
                IncV = IncV + 1 / InterYScale
                Pic1.Line((XMINV), (StartY + IncV * YSCALE), (XMINV + LIMIT * SCX), (StartY + IncV * YSCALE), RGB(200, 200, 200))
            Next J

        Next I
        Pic1.ForeColor = QBColor(0)
        Pic1.DrawWidth = 1

        ''#draw horizontal gridlines and ticmarks
        For I As Short = 0 To LIMIT
            ' Each flow tick gets a black vertical line up the full grid height plus a label
            ' centred under it.
            Pic1.Line((XMINV + I * SCX), (StartY), (XMINV + I * SCX), (StartY + YSCALE * YScaleTicks), RGB(0, 0, 0))
            Pic1.CurrentX = XMINV + I * SCX
            If UnitConvertersManager.IsSI Then
                ' SI output converts the stored flow value with FlowCfs2Cms.Factor; otherwise the
                ' value is printed as a whole number.
                GridText = VB6.Format((XMINV + I * SCX) * FlowCfs2Cms.Factor, "0.00#")
            Else
                GridText = VB6.Format((XMINV + I * SCX), "0")
            End If
            ' Abs keeps the text offset pointing the same way whatever sign TextHeight has under
            ' this scale.
            Pic1.CurrentY = StartY - 0.5 * System.Math.Abs(Pic1.TextHeight(GridText))
            Pic1.CurrentX = Pic1.CurrentX - 0.5 * Pic1.TextWidth(GridText)
            Pic1.Print(GridText)
        Next I

        GridText = String.Format(My.Resources.Resources.ExpressApp_Hw_format_0, UnitFeet)
        ' The two side titles and the culvert name sit two text heights above the top gridline.
        Pic1.CurrentY = (YSCALE * YScaleTicks) + StartY + 2.0# * System.Math.Abs(Pic1.TextHeight(GridText))
        Pic1.CurrentX = XMINV - 1.5 * System.Math.Abs(Pic1.TextWidth(GridText))
        Pic1.Print(GridText)

        GridText = String.Format(My.Resources.Resources.ExpressApp_Hw_Depth_format_0, UnitFeet)
        Pic1.CurrentY = (YSCALE * YScaleTicks) + StartY + 2.0# * System.Math.Abs(Pic1.TextHeight(GridText))
        Pic1.CurrentX = (XMINV + LIMIT * SCX) + 0.02 * Pic1.ScaleWidth - 0.35 * System.Math.Abs(Pic1.TextWidth(GridText))
        Pic1.Print(GridText)

        GridText = CulvName
        ' The name is drawn in bold at size 10, and the font goes back to size 8 regular before
        ' the Y labels.
        Pic1.Font = VB6.FontChangeBold(Pic1.Font, True)
        Pic1.Font = VB6.FontChangeSize(Pic1.Font, 10)
        Pic1.CurrentY = (YSCALE * YScaleTicks) + StartY + 2.0# * System.Math.Abs(Pic1.TextHeight(GridText))
        Pic1.CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - (0.5 * System.Math.Abs(Pic1.TextWidth(GridText)))
        Pic1.Print(GridText)

        '#vertical scale and labels
        Pic1.Font = VB6.FontChangeSize(Pic1.Font, 8)
        Pic1.Font = VB6.FontChangeBold(Pic1.Font, False)
        For I As Short = 0 To YScaleTicks
            'draw gridline
            Pic1.Line((XMINV - 0.02 * Pic1.ScaleWidth), (StartY + I * YSCALE), (XMINV + LIMIT * SCX + (0.02) * Pic1.ScaleWidth), (StartY + I * YSCALE), RGB(0, 0, 0))
            'draw value in English units
            Dim YScaleE As Single = (StartY + I * YSCALE) * LengthFt2M.Factor
            ' Truncates to two decimals before the "0.0" format, e.g. 31.0896 becomes 31.08 and
            ' prints 31.1.
            YScaleE = Fix(YScaleE * 100) / 100 '2 decimal places
            GridText = VB6.Format(YScaleE, "0.0")
            Pic1.CurrentY = StartY + I * YSCALE + 0.5 * System.Math.Abs(Pic1.TextHeight(GridText))
            Pic1.CurrentX = (XMINV) - 0.02 * Pic1.ScaleWidth - 1.25 * Pic1.TextWidth(GridText)
            Pic1.Print(GridText)
            'draw value in current unit
            Pic1.CurrentY = StartY + I * YSCALE + 0.5 * System.Math.Abs(Pic1.TextHeight(GridText))
            Pic1.CurrentX = (XMINV + LIMIT * SCX) + 0.02 * Pic1.ScaleWidth + Pic1.TextWidth("A")
            'if isc then delete invu when printing
            GridText = Format(YScaleE, UnitFormat)
            ' The right-hand label is the left value less INVU(Sc).Value, matching the depth title
            ' over that side.
            GridText = VB6.Format(YScaleE - INVU(Sc).Value, UnitFormat)
            Pic1.Print(GridText)
        Next I
        '#print horizontal axis title
        GridText = String.Format(My.Resources.Resources.ExpressApp_Q_format_0, UnitQ)
        ' XMINV + (XMAXV - XMINV) is just XMAXV, so the flow title starts at the right end of the
        ' axis.
        Pic1.CurrentX = (XMINV + (XMAXV - XMINV))
        Pic1.CurrentY = StartY + 1.5 * Pic1.TextHeight(GridText)
        Pic1.Print(GridText)


        'plot top of embankment

        If TOPELEV(Sc).EngValue <= YMAXV Then
            Pic1.ForeColor = EmbankColor
            Pic1.DrawWidth = 1
            Pic1.DrawStyle = 0

            H = XMINV - 0.01 * Pic1.ScaleWidth
            K = (TOPELEV(Sc).EngValue)
            ' PSet fixes the start point, and the two-argument Line then runs from it to the right
            ' edge.
            Pic1.PSet((H), (K))
            Pic1.DrawWidth = 2
            H = (XMINV + LIMIT * SCX) + (0.01) * Pic1.ScaleWidth
            Pic1.Line((H), (K))
            Pic1.ForeColor = QBColor(0)
            GridText = My.Resources.Resources.MainMenu_Top_of_Embankment
            Pic1.CurrentY = K + 1.25 * System.Math.Abs(Pic1.TextHeight(GridText))
            Pic1.CurrentX = XMINV + 0.02 * Pic1.ScaleWidth
            Pic1.Print(GridText)
        End If

        ' The culvert top line is drawn only above StartY, where it falls inside the grid.
        If (INVU(Sc).EngValue + PRISE(Sc).EngValue) > StartY Then
            Pic1.ForeColor = PipeOutline
            Pic1.DrawWidth = 1
            Pic1.DrawStyle = 0

            H = XMINV - 0.01 * Pic1.ScaleWidth
            K = (INVU(Sc).EngValue + PRISE(Sc).EngValue)
            Pic1.PSet((H), (K))
            Pic1.DrawWidth = 2
            H = (XMINV + LIMIT * SCX) + 0.01 * Pic1.ScaleWidth
            Pic1.Line((H), (K))
            Pic1.ForeColor = QBColor(0)
            GridText = My.Resources.Resources.MainMenu_Top_of_Culvert
            Pic1.CurrentY = K + 1.25 * System.Math.Abs(Pic1.TextHeight(GridText))
            Pic1.CurrentX = H - 1.5 * System.Math.Abs(Pic1.TextWidth(GridText))
            Pic1.Print(GridText)
        End If

        'free surface line
        Pic1.ForeColor = PCurveIcColor
        Pic1.DrawWidth = 1
        Pic1.DrawStyle = 0
        H = Q(1).EngValue
        K = HGE(1).EngValue
        Pic1.DrawWidth = 2
        Pic1.DrawStyle = 0
        If InlCtl(1) = True Then
            Pic1.ForeColor = PCurveIcColor
        Else
            Pic1.ForeColor = PCurveOcColor
        End If
        ' Dark red overrides the control colour when QT is positive or HGE exceeds TOPELEV(Sc).
        If QT(1).EngValue > 0.0# Or HGE(1).EngValue > TOPELEV(Sc).EngValue Then Pic1.ForeColor = RGB(&H99&, &H0&, &H0&)
        Pic1.PSet((H), (K))
        For I As Short = 2 To NPoints
            H = Q(I).EngValue
            K = HGE(I).EngValue
            Pic1.Line((H), (K))
            If InlCtl(I) = True Then
                Pic1.ForeColor = PCurveIcColor
            Else
                Pic1.ForeColor = PCurveOcColor
            End If
            If QT(I).EngValue > 0.0# Or HGE(I).EngValue > TOPELEV(Sc).EngValue Then Pic1.ForeColor = RGB(&H99&, &H0&, &H0&)
        Next I

        '#draw HGL grade line
        If ErrorHGL = False Then
            Pic1.ForeColor = QBColor(0)
            Pic1.DrawWidth = 1
            Pic1.DrawStyle = 2 ' 1 pixel spacing
            H = XMINV - 0.01 * Pic1.ScaleWidth
            K = HGJ(Sc).EngValue
            Pic1.PSet((H), (K))
            H = (XMINV + (LIMIT) * SCX) + (0.01) * Pic1.ScaleWidth
            Pic1.Line((H), (K))

            H = QCH(Sc).EngValue
            Pic1.PSet((H), (K))
            ' The drop ends just past YMINV, offset by 2% of ScaleHeight.
            K = YMINV + 0.02 * Pic1.ScaleHeight

            Pic1.Line((H), (K))

            H = QCH(Sc).EngValue
            K = HGJ(Sc).EngValue
            Pic1.DrawWidth = 3
            Pic1.FillColor = VB6Constants.vbRed
            Pic1.FillStyle = 0
            Pic1.Circle((H), (K), 0.004 * Pic1.ScaleWidth, VB6Constants.vbRed)
            Pic1.DrawStyle = 0
        End If

        ' Legend markers are 5% of ScaleWidth long, and each label prints from the position left
        ' after its marker line.
        Dim OutletLeg As Single = 0.05 * Pic1.ScaleWidth 'length of legend markers
        GridText = My.Resources.Resources.MainMenu___Outlet_Control
        Pic1.ForeColor = PCurveOcColor
        Pic1.DrawWidth = 2
        Pic1.DrawStyle = 0
        H = XMINV
        K = StartY + 2.5 * Pic1.TextHeight(GridText)
        Pic1.Line((H), (K), (H + OutletLeg), (K), -1, False, False)
        Pic1.CurrentY = K - 0.5 * Pic1.TextHeight(GridText)
        Pic1.ForeColor = QBColor(0)
        Pic1.Print(GridText)

        Pic1.ForeColor = PCurveIcColor
        Pic1.DrawWidth = 2
        Pic1.DrawStyle = 0
        ' GridText still holds the outlet label here, so the inlet marker starts after that label
        ' plus one marker length of gap.
        H = XMINV + OutletLeg + Pic1.TextWidth(GridText) + 1.0 * OutletLeg
        K = StartY + 2.5 * Pic1.TextHeight(GridText)
        Pic1.Line((H), (K), (H + OutletLeg), (K), -1, False, False)
        Pic1.CurrentY = K - 0.5 * Pic1.TextHeight(GridText)
        Pic1.ForeColor = QBColor(0)
        GridText = My.Resources.Resources.MainMenu___Inlet_Control
        Pic1.Print(GridText)


        ' The overtopping entry is added once, at the first point from 2 onward with positive QT;
        ' its position is measured with the inlet label width.
        For I As Short = 2 To NPoints
            If QT(I).EngValue > 0.0# Then
                H = XMINV + OutletLeg + Pic1.TextWidth(GridText) + 1.0 * OutletLeg
                H = H + OutletLeg + Pic1.TextWidth(GridText) + 1.0 * OutletLeg
                K = StartY + 2.5 * Pic1.TextHeight(GridText)
                Pic1.Line((H), (K), (H + OutletLeg), (K), RGB(&H99&, &H0&, &H0&), False, False)
                Pic1.CurrentY = K - 0.5 * Pic1.TextHeight(GridText)
                Pic1.ForeColor = QBColor(0)
                GridText = My.Resources.Resources.MainMenu___Overtopping
                Pic1.Print(GridText)
                Exit For
            End If
        Next I

    End Sub

End Class
