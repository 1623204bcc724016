' Prints a channel performance curve to the VB6-compatible Printer. It draws light minor depth
' gridlines, flow gridlines with flow labels, axis titles, and major depth lines labelled with
' depth on the left and elevation on the right. It then draws the curve through the ChQ/ChDepth
' points, an optional dotted marker at index 0, and a legend sample. Plot geometry (SX1–SY2,
' XMINV, StartY, YSCALE, SCX, LIMIT, YScaleTicks) and the point arrays must be filled before the
' call, since every coordinate derives from them.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MainMenu
	Inherits System.Windows.Forms.UserControl

	' Public Shared Property Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer

    Public Sub PrintChPCurve()
        Dim XC As Single
        Dim CHPT, I, J As Short
        Dim tmpAcs As Single


        ' The zero multipliers leave the left, right and bottom edges at SX1, SX2 and SY2; the top
        ' edge is pushed past SY1 by 70% of the SY1–SY2 span, leaving room above the plot.
        Printer.Scale(SX1 - (SX2 - SX1) * 0, SY1 + (SY1 - SY2) * 0.7, SX2, SY2 - (SY1 - SY2) * 0)
        Printer.FontSize = 10
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = IntGridLineWidth
        Printer.FillStyle = 1

        ' IncV steps by 1/InterYScale within each tick, so with InterYScale=4 and I=0 grey lines
        ' fall at 0.25, 0.5, 0.75 and 1.0 tick; the last one lands on the next major line.
        For I = 0 To YScaleTicks - 1 'hor grid
            IncV = I
            For J = 1 To InterYScale
                IncV = IncV + (1 / InterYScale)
                Printer.Line(XMINV, StartY + IncV * YSCALE, (XMINV + LIMIT * SCX), StartY + IncV * YSCALE, RGB(200, 200, 200))
            Next J
        Next I


        Printer.ForeColor = QBColor(0) 'vert grid
        Printer.DrawWidth = GridLineWidth
        For I = 0 To LIMIT
            Printer.Line(XMINV + I * SCX, StartY, XMINV + I * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0))
            Printer.CurrentX = XMINV + I * SCX
            ' The x position itself is scaled into the label: 1500 prints "1,500", 7.3 prints
            ' "7.3", and 42.6 prints "43".
            tmpAcs = (XMINV + I * SCX) * FlowCfs2Cms.Factor
            If (tmpAcs >= 1000) Then
                GridText = VB6.Format(tmpAcs, "#,##0")
            ElseIf (tmpAcs <= 10) Then
                GridText = VB6.Format(tmpAcs, "0.0")
            Else
                GridText = VB6.Format(tmpAcs, "0")
            End If
            ' Centres the label horizontally on its gridline and offsets it half a text height
            ' from StartY.
            Printer.CurrentY = StartY - 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = Printer.CurrentX - 0.5 * Printer.TextWidth(GridText)
            Printer.Write(GridText)
        Next I

        Printer.FontSize = 12
        GridText = String.Format(My.Resources.ExpressApp_Depth_format_0, UnitFeet)

        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2.25 * Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV - 1.25 * Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)  'Y-Axis
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2.25 * Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV + LIMIT * SCX + 0.02 * Printer.ScaleWidth + 0.15 * Math.Abs(Printer.TextWidth(GridText))
        GridText = String.Format(My.Resources.ExpressApp_Elev_format_0, UnitFeet)
        Printer.Write(GridText)
        GridText = My.Resources.MainMenu_Performance_Curve
        Printer.FontBold = True
        Printer.FontSize = 12
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2.5 * Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        Printer.FontSize = 10
        Printer.FontBold = False 'title

        For I = 0 To YScaleTicks
            Printer.Line(XMINV - 0.02 * Printer.ScaleWidth, StartY + I * YSCALE, XMINV + LIMIT * SCX + 0.02 * Printer.ScaleWidth, StartY + I * YSCALE, RGB(0, 0, 0))
            XC = StartY + (I * YSCALE)
            ' Fix truncates toward zero to two decimals, so 3.456 becomes 3.45.
            XC = Fix(XC * LengthFt2M.Factor * 100) / 100
            GridText = VB6.Format(XC, UnitFormat)
            Printer.CurrentY = StartY + I * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = XMINV - 0.02 * Printer.ScaleWidth - 1.25 * Printer.TextWidth(GridText)
            Printer.Write(GridText)

            Printer.CurrentY = StartY + I * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = XMINV + LIMIT * SCX + 0.02 * Printer.ScaleWidth + Printer.TextWidth("A")
            ' Right-axis elevation is the channel invert ChInvEl(Sc) plus the converted depth XC.
            GridText = VB6.Format(ChInvEl(Sc).Value + XC, UnitFormat)
            Printer.Write(GridText)
        Next I

        GridText = String.Format(My.Resources.ExpressApp_Q_format_0, UnitQ)
        ' This resolves to XMAXV, placing the Q label at the right plot edge.
        Printer.CurrentX = XMINV + (XMAXV - XMINV)
        Printer.CurrentY = YMINV + 2 * Printer.TextHeight(GridText)
        Printer.Write(GridText)

        Printer.ForeColor = PCurveOcColor
        Printer.DrawWidth = GridLineWidth
        Printer.DrawStyle = 0
        H = XMINV : K = YMINV

        ' When the plot bottom equals the first depth, the curve starts at the first flow instead
        ' of XMINV.
        If K = ChDepth(1).EngValue Then H = ChQ(1).EngValue
        Printer.PSet(H, K)
        Printer.DrawWidth = LineWidth
        For CHPT = 1 To ChNPoints
            H = ChQ(CHPT).EngValue : K = ChDepth(CHPT).EngValue
            ' The relative start at offset 0,0 draws from the last point to (H,K), chaining the
            ' polyline point by point.
            Printer.Line(True, 0, 0, False, H, K, PCurveOcColor)
        Next CHPT

        ' Draws a dotted horizontal line at ChDepth(0) across the plot, then a vertical one from
        ' ChQ(0) to just inside YMINV.
        If Not ErrorHGL Then
            Printer.ForeColor = QBColor(0)
            Printer.DrawWidth = 1
            Printer.DrawStyle = 2
            H = XMINV - 0.01 * Printer.ScaleWidth : K = ChDepth(0).EngValue
            Printer.PSet(H, K, QBColor(0))
            H = XMINV + LIMIT * SCX + 0.01 * Printer.ScaleWidth
            Printer.Line(True, 0, 0, False, H, K, QBColor(0))
            H = ChQ(0).EngValue : Printer.PSet(H, K, QBColor(0))
            K = YMINV + 0.02 * Printer.ScaleHeight
            Printer.Line(True, 0, 0, False, H, K, QBColor(0))
            Printer.DrawStyle = 0
        End If

        ' The legend sample line is 5% of the page width long.
        tmpAcs = 0.05 * Printer.ScaleWidth
        GridText = My.Resources.MainMenu___Normal_Depth


        Printer.DrawWidth = LineWidth : Printer.DrawStyle = 0 : H = XMINV
        K = StartY + 2.5 * Printer.TextHeight(GridText)
        Printer.Line(H, K, H + tmpAcs, K, PCurveOcColor)
        ' CurrentX stays at the end of the sample line, so the text follows it.
        Printer.CurrentY = K - 0.5 * Printer.TextHeight(GridText)
        Printer.ForeColor = QBColor(0)
        Printer.Write(GridText)
        Printer.DrawWidth = 1

    End Sub

End Class
