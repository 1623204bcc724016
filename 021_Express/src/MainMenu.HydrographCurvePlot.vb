' Draws a performance curve onto Pic1, plotting required orifice diameter on X against stage on Y,
' with drawdown times labelled down the right edge. HydPCurvePlot first resets its scale fields
' and stops with a centred message when the target Q of scenario Sc is not positive. It then takes
' the X range from the positive ReqDia entries and the Y range from PStage(StageMax), and lets
' CoordinateConverter round the X ticks. It sets the world window and sizes the picture box and
' scrollbars, then draws the grid, the labels, the curve, the GridCR row highlight and the legend,
' in that order, using class-level fields throughout.
#Region "Imports directives"
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
#End Region

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl
#Region "Module Level Variables"

#End Region
#Region "Controls"
#End Region
#Region "Methods"
    Public Sub HydPCurvePlot()
        Dim LegendLength, TickLevel As Single
        Dim I, J As Short

        ' These are class-level fields, cleared so nothing from an earlier plot leaks into the new
        ' scale.
        InterYScale = 0 : PADX = 0 : YScaleTicks = 0 : PlotBottom = 0 : DATUM = 0 : HT = 0 : IncV = 0 : LIMIT = 0

        Pic1.CreateHydroGraphics()
        Pic1.Cls()
        ' A scenario index of 0 is treated as 1 before QTarget and MSTOR are read.
        If Sc = 0 Then Sc = 1

        ' The message is centred in a plain 0 to 100 scale, and the method returns before any grid
        ' is drawn.
        If QTarget(Sc).EngValue <= 0 Then
            Pic1.Scale(0, 0, 100, 100)
            GridText = My.Resources.MainMenu_Plot_not_available__Target_Q_must_be_greater_than_0_
            Pic1.CurrentX = 50 - Pic1.TextWidth(GridText) * 0.5
            Pic1.CurrentY = 50
            Pic1.Print(GridText)
            Return
        End If

        ' increm scales the left-hand stage labels, and mdf is added to each curve point once per
        ' stage index; with mdf 0 the points sit exactly on PStage.
        If UnitConvertersManager.IsSI Then 'Metric
            increm = 0.3
            mdf = 0.016748
        Else
            mdf = 0			'EXPRESSapp
            increm = 1
        End If

        YMAXV = PStage(StageMax) 'EXPRESSapp
        YMINV = 0
        DATUM = YMINV : HT = YMAXV

        ' XMAXV is the largest diameter and XMINV the smallest positive one, seeded at 1000. For
        ' example, diameters 2.3, 4.7 and 0 give XMINV 2.3, truncated to 2, and XMAXV 4.7.
        XMAXV = 0
        For I = 1 To StageMax
            If ReqDia(I) > XMAXV Then XMAXV = ReqDia(I)
        Next
        XMINV = 1000
        For I = 1 To StageMax
            If ReqDia(I) < XMINV And ReqDia(I) > 0 Then XMINV = ReqDia(I)
        Next
        XMINV = Fix(XMINV)

        Pic1.Font = VB6.FontChangeSize(Pic1.Font, 8)
        Pic1.DrawWidth = 2
        Pic1.DrawStyle = 0
        Pic1.FillStyle = 0
        Pic1.FillColor = RGB(0, 0, 255)
        PADX = XMAXV - XMINV

        Pic1.DrawStyle = 0
        Pic1.DrawWidth = 1
        ' The step is about a tenth of the span, forced even through two CShort roundings. A span
        ' of 37 gives 3.7 → 4 → 2 → 4, while a span of 5 gives 0.5 → 0 (banker's rounding), which
        ' is then clamped to 1.
        SCX = Fix((XMAXV - XMINV) / 1) 'EXPRESSapp
        SCX = 1 * CShort(CShort(SCX / 10) / 2) * 2
        If SCX <= 1 Then SCX = 1    'EXPRESSapp

        ' Halving up to twice keeps the number of Y intervals near ten or fewer; for example 40
        ' becomes 20, then 10.
        YScaleTicks = StageMax : If YScaleTicks > 10 Then YScaleTicks /= 2
        If YScaleTicks > 10 Then YScaleTicks /= 2
        ' The step is rounded up once so the ticks reach HT. For example, HT 7.5 over 5 ticks
        ' gives Fix(1.5) = 1, and since 5 < 7.5 the step becomes 2.
        StartY = DATUM : YSCALE = Fix((HT - StartY) / YScaleTicks)
        If YSCALE * YScaleTicks < HT - StartY Then YSCALE += 1
        ' LIMIT is bumped when the last tick would fall short of XMAXV.
        LIMIT = Int((XMAXV - XMINV) / SCX)
        If XMINV + LIMIT * SCX < XMAXV Then LIMIT += 1

        InterYScale = YSCALE * 2
        ' The converter's step, count and start replace the computed ones, so XMAXV and PADX are
        ' recomputed to end exactly on the last tick.
        Dim ct = New CoordinateConverter(LengthIn2MM.Factor, XMINV, SCX, CUShort(LIMIT))
        SCX = ct.NewIncrement
        LIMIT = ct.NewNumOfTicks
        XMINV = ct.NewStartValue
        XMAXV = XMINV + LIMIT * SCX
        PADX = XMAXV - XMINV
        ' StartY cancels out, leaving a margin below the datum of 22% of the grid height.
        PlotBottom = StartY - 0.11 * (StartY + 2 * (YSCALE * YScaleTicks) - StartY)

        ' The window is rebuilt only when not zooming, with 16% and 18% X margins. Because SY1 is
        ' above SY2, Y increases upward on screen.
        If Not ZoomOn And Not ImZoomed Then
            SX1 = XMINV - 0.16 * PADX
            SY1 = StartY + 1.2 * (YSCALE * YScaleTicks)
            SX2 = XMAXV + 0.18 * PADX
            SY2 = PlotBottom
            SetScroll()
        End If

        'Use new scale to setup picturebox1 width and Height
        Pic1.Scale()
        ' Unzoomed, the box fills Panel. Zoomed, it shrinks to leave room for the scrollbars,
        ' which are placed against its right and bottom edges, and ScrollPanel fills the corner
        ' between them.
        Select Case ImZoomed
            Case False
                Pic1.Width = Panel.Width
                Pic1.Height = VB6.TwipsToPixelsY(Pic1Ht)
            Case Else
                Pic1.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.Width) - VB6.PixelsToTwipsX(Grid.Left) - VB6.PixelsToTwipsX(Grid.Width) * 1.05 - 1.5 * VB6.PixelsToTwipsX(SCROLLY.Width))
                Pic1.Height = VB6.TwipsToPixelsY(Pic1Ht - VB6.PixelsToTwipsY(SCROLLX.Height))
                SCROLLY.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Pic1.Left) + VB6.PixelsToTwipsX(Pic1.Width))
                SCROLLY.Top = Pic1.Top
                SCROLLY.Height = Pic1.Height
                SCROLLX.Left = Pic1.Left
                SCROLLX.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Pic1.Top) + VB6.PixelsToTwipsY(Pic1.Height))
                SCROLLX.Width = Pic1.Width
        End Select
        SCROLLX.Visible = ImZoomed : SCROLLY.Visible = ImZoomed
        ScrollPanel.Top = SCROLLX.Top : ScrollPanel.Left = SCROLLY.Left
        ScrollPanel.Width = SCROLLY.Width : ScrollPanel.Height = SCROLLX.Height
        ScrollPanel.Visible = ImZoomed

        Pic1.Scale(SX1, SY1, SX2, SY2)
        Pic1.ForeColor = VB.QBColor(0)
        Pic1.DrawWidth = 1
        Pic1.FillStyle = 1

        ' InterYScale is the number of minor lines per Y interval; for example YSCALE 8 gives 16,
        ' halved to 8.
        If InterYScale > 10 Then InterYScale /= 2 '2 Passes
        If InterYScale >= 10 Then InterYScale = 5 '2 Passes

        ' On the last inner pass IncV reaches I + 1, so the top minor line of each band overlays
        ' the next major line.
        For I = 0 To YScaleTicks - 1
            IncV = I
            For J = 1 To InterYScale
                IncV += 1 / InterYScale
                Pic1.Line(XMINV, StartY + IncV * YSCALE, XMINV + LIMIT * SCX, StartY + IncV * YSCALE, RGB(200, 200, 200), False, False)
            Next J
        Next I

        Pic1.ForeColor = VB.QBColor(0)
        Pic1.DrawWidth = 1
        ' Math.Abs is needed because TextHeight in this upward Y scale comes out negative. Labels
        ' are the tick value times LengthIn2MM.Factor, centred under each tick.
        For I = 0 To LIMIT
            Pic1.Line(XMINV + I * SCX, StartY, XMINV + I * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0), False, False)
            Pic1.CurrentX = XMINV + I * SCX
            GridText = VB6.Format((XMINV + I * SCX) * LengthIn2MM.Factor, ModuleH.FormatTable((XMINV + I * SCX) * LengthIn2MM.Factor))
            Pic1.CurrentY = StartY - 0.5 * Math.Abs(Pic1.TextHeight(GridText))
            Pic1.CurrentX = Pic1.CurrentX - 0.5 * Pic1.TextWidth(GridText)
            Pic1.Print(GridText)
        Next I

        GridText = String.Format(My.Resources.MainMenu_Pond_Depth__0_, UnitFeet)
        Pic1.CurrentY = StartY + YSCALE * YScaleTicks + 2 * Math.Abs(Pic1.TextHeight(GridText))
        Pic1.CurrentX = XMINV - 0.75 * Math.Abs(Pic1.TextWidth(GridText))
        Pic1.Print(GridText)

        GridText = String.Format(My.Resources.MainMenu_Drawdown__0_, UnitTime)
        Pic1.CurrentY = StartY + YSCALE * YScaleTicks + 2 * Math.Abs(Pic1.TextHeight(GridText))
        Pic1.CurrentX = XMINV + LIMIT * SCX + 0.02 * Pic1.ScaleWidth - 0.4 * Math.Abs(Pic1.TextWidth(GridText))
        Pic1.Print(GridText)

        GridText = HydName
        Pic1.Font = VB6.FontChangeBold(Pic1.Font, True)
        Pic1.Font = VB6.FontChangeSize(Pic1.Font, 10)
        Pic1.CurrentY = StartY + YSCALE * YScaleTicks + 2 * Math.Abs(Pic1.TextHeight(GridText))
        Pic1.CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * Math.Abs(Pic1.TextWidth(GridText))
        Pic1.Print(GridText)
        Pic1.Font = VB6.FontChangeSize(Pic1.Font, 8)
        Pic1.Font = VB6.FontChangeBold(Pic1.Font, False)

        'HORIZONTAL LINES
        For I = 0 To YScaleTicks
            ' Each major line overshoots both sides by 2% of ScaleWidth. The left label is the
            ' stage truncated to two decimals times increm, and the right label is ReqTime(I),
            ' divided by 60 when the time unit is hours.
            Pic1.Line(XMINV - 0.02 * Pic1.ScaleWidth, StartY + I * YSCALE, XMINV + LIMIT * SCX + 0.02 * Pic1.ScaleWidth, StartY + I * YSCALE, RGB(0, 0, 0), False, False)
            TickLevel = StartY + I * YSCALE : TickLevel = Fix(TickLevel * 100) / 100
            GridText = VB6.Format(TickLevel * increm, "0.0#") 'EXPRESSapp
            Pic1.CurrentY = StartY + I * YSCALE + 0.5 * Math.Abs(Pic1.TextHeight(GridText))
            Pic1.CurrentX = XMINV - 0.02 * Pic1.ScaleWidth - 1.25 * Pic1.TextWidth(GridText)
            Pic1.Print(GridText)
            If UnitTime = My.Resources.ExpressApp__hrs_ Then
                GridText = VB6.Format(ReqTime(I) / 60, "0.00")
            Else
                GridText = VB6.Format(ReqTime(I), "0.0")
            End If
            Pic1.CurrentY = StartY + I * YSCALE + 0.5 * Math.Abs(Pic1.TextHeight(GridText))
            Pic1.CurrentX = XMINV + LIMIT * SCX + 0.02 * Pic1.ScaleWidth + Pic1.TextWidth("A")
            Pic1.Print(GridText)
        Next I

        'Required Orifice Diameter
        GridText = String.Format(My.Resources.MainMenu_Req__Orifice_Dia__0_, UnitIn)
        ' XMINV + (XMAXV - XMINV) equals XMAXV, so the caption is centred on the right end.
        Pic1.CurrentX = XMINV + (XMAXV - XMINV) - 0.5 * Pic1.TextWidth(GridText)
        Pic1.CurrentY = YMINV + 1.75 * Pic1.TextHeight(GridText)
        Pic1.Print(GridText)

        Pic1.ForeColor = PCurveOcColor
        Pic1.DrawWidth = 1
        Pic1.DrawStyle = 0
        For I = 1 To StageMax 'EXPRESSapp
            If ReqDia(I) > 0 Then 'EXPRESSapp
                H = ReqDia(I)
                K = PStage(I) + I * mdf 'EXPRESSapp
                Exit For 'EXPRESSapp
            End If 'EXPRESSapp
        Next I 'EXPRESSapp
        Pic1.PSet(H, K)
        Pic1.DrawWidth = 2
        For I = I To StageMax 'EXPRESSapp
            H = ReqDia(I)
            K = PStage(I) + I * mdf 'EXPRESSapp
            Pic1.Line(H, K, -1)
        Next I

        ' The grid row maps to stage index Row - FixedRows + 1. A dashed horizontal line is drawn
        ' across the plot at that stage, then a line drops from the curve point toward the bottom.
        If Not ErrorHGL Then
            'Find Max. Pressure and Velocity head for Gridcr.row
            Pic1.ForeColor = VB.QBColor(0)
            Pic1.DrawWidth = 1
            Pic1.DrawStyle = 2
            H = XMINV - 0.01 * Pic1.ScaleWidth : K = PStage(GridCR.Row - GridCR.FixedRows + 1) 'EXPRESSapp
            Pic1.PSet(H, K + GridCR.Row * mdf)
            H = XMINV + LIMIT * SCX + 0.01 * Pic1.ScaleWidth
            Pic1.Line(H, K + GridCR.Row * mdf, -1)
            H = ReqDia(GridCR.Row - GridCR.FixedRows + 1) 'EXPRESSapp
            Pic1.PSet(H, K + GridCR.Row * mdf)
            K = YMINV + 0.02 * Pic1.ScaleHeight 'EXPRESSapp

            '6-ARGUMENT/PASSES   'EXPRESSapp
            Pic1.ForeColor = HydColorOut
            Pic1.Line(H, K + GridCR.Row * mdf, -1) 'EXPRESSapp
            Pic1.DrawStyle = 0
            H = ReqDia(GridCR.Row - GridCR.FixedRows + 1) 'EXPRESSapp
            K = PStage(GridCR.Row - GridCR.FixedRows + 1) + GridCR.Row * mdf 'EXPRESSapp
            Pic1.DrawWidth = 3
            Pic1.FillColor = HydColorOut
            Pic1.FillStyle = 0
            ' A filled dot marks the selected point, drawn last so it sits over the curve and
            ' dashes.
            Pic1.Circle(H, K, 0.004 * Pic1.ScaleWidth, HydColorOut, Single.NaN, Single.NaN, 1)
            Pic1.ForeColor = VB.QBColor(0)
        End If

        '----Target Q and Stor
        LegendLength = 0.05 * Pic1.ScaleWidth
        GridText = String.Format(My.Resources.MainMenu___Target_Q____0___1_, VB6.Format(QTarget(Sc).Value, UnitFormat), UnitQ)
        GridText = String.Format(My.Resources.MainMenu__0___Req_Stor____1___2_, GridText, VB6.Format(MSTOR(Sc).Value, "#,##0"), UnitVol)
        Pic1.ForeColor = PCurveOcColor
        Pic1.DrawWidth = 2
        Pic1.DrawStyle = 0
        H = XMINV : K = StartY + 2.5 * Pic1.TextHeight(GridText)
        Pic1.Line(H, K, H + LegendLength, K, -1, False, False)
        Pic1.CurrentY = K - 0.5 * Pic1.TextHeight(GridText)
        Pic1.ForeColor = VB.QBColor(0)
        Pic1.Print(GridText)

    End Sub
#End Region
End Class
