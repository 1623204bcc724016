' Prints a weir-mode performance chart on the compatibility Printer, with flow along the
' horizontal axis and depth along the vertical axis. The routine first draws light minor depth
' lines and then vertical flow gridlines with their labels. It adds axis titles and major depth
' lines labelled on both sides, then the depth–flow curve, an optional dotted operating-point
' crosshair and a legend. All layout values are read from shared state such as StartY, YSCALE,
' SCX, LIMIT and XMINV. Pen and font settings carry over between steps, so the order of drawing
' matters.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

#Region "Print Performance Curves for Weir Mode"
    Public Sub PrintWeirPCurve()
        Dim i, j, L As Short
        Dim lpp As Single
        Dim LabelText As String
        Dim D As Single

        With Printer
            ' Only the top bound is widened, by 70% of the SY1–SY2 span, which leaves room for the
            ' titles. For example, with SY1=10 and SY2=0 the top becomes 17; the zero multipliers
            ' leave the other three bounds at SX1, SX2 and SY2.
            .Scale(SX1 - (SX2 - SX1) * 0.0, SY1 + (SY1 - SY2) * 0.7, SX2, SY2 - (SY1 - SY2) * 0.0)
            .FontSize = 10
            .ForeColor = QBColor(0)
            .DrawWidth = IntGridLineWidth
            .FillStyle = 1
        End With
        ' Each major band i gets InterYScale evenly spaced grey lines. With InterYScale=4, IncV
        ' takes the values i+0.25, i+0.5, i+0.75 and i+1.
        For i = 0 To YScaleTicks - 1
            IncV = i
            L = InterYScale
            For j = 1 To L
                IncV = IncV + 1 / InterYScale
                With Printer
                    .Line(XMINV, StartY + IncV * YSCALE, XMINV + LIMIT * SCX, StartY + IncV * YSCALE, RGB(200, 200, 200), False, False)
                End With
            Next j
        Next i
        With Printer
            .ForeColor = QBColor(0)
            .DrawWidth = GridLineWidth
        End With
        For i = 0 To LIMIT
            With Printer
                .Line(XMINV + i * SCX, StartY, XMINV + i * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0), False, False)
                .CurrentX = XMINV + i * SCX
                ' In SI mode the flow labels are converted from cfs and keep two decimals;
                ' otherwise they are shown as whole numbers.
                If UnitConvertersManager.IsSI Then
                    GridText = VB6.Format((XMINV + i * SCX) * FlowCfs2Cms.Factor, "0.00")
                Else
                    GridText = VB6.Format(XMINV + i * SCX, "0")
                End If
                ' Abs keeps the half-height offset positive even where the inverted vertical scale
                ' makes TextHeight negative.
                .CurrentY = StartY - 0.5 * System.Math.Abs(.TextHeight(GridText))
                .CurrentX = .CurrentX - 0.5 * .TextWidth(GridText)
                .Write(GridText)
            End With
        Next i
        With Printer
            .FontSize = 12
            GridText = String.Format(My.Resources.ExpressApp_Depth_format_0, UnitFeet)
            ' The depth title is written twice, once to the left of the grid and once to the
            ' right, matching the two label columns.
            .CurrentY = StartY + YSCALE * YScaleTicks + 2 * System.Math.Abs(.TextHeight(GridText))
            .CurrentX = XMINV - 1.25 * System.Math.Abs(.TextWidth(GridText))
            .Write(GridText)
            .CurrentY = StartY + YSCALE * YScaleTicks + 2 * System.Math.Abs(.TextHeight(GridText))
            .CurrentX = XMINV + LIMIT * SCX + 0.02 * .ScaleWidth + 0.15 * System.Math.Abs(.TextWidth(GridText))
            .Write(GridText)
            GridText = My.Resources.MainMenu_Performance_Curve
            .FontBold = True
            .CurrentY = StartY + YSCALE * YScaleTicks + 2 * System.Math.Abs(.TextHeight(GridText))
            .CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * System.Math.Abs(.TextWidth(GridText))
            .Write(GridText)
            .FontSize = 10
            .FontBold = False
        End With
        For i = 0 To YScaleTicks
            With Printer
                .Line(XMINV - 0.02 * .ScaleWidth, StartY + i * YSCALE, XMINV + LIMIT * SCX + 0.02 * .ScaleWidth, StartY + i * YSCALE, RGB(0, 0, 0), False, False)
                D = StartY + i * YSCALE
                ' Fix truncates rather than rounds. With a factor of 0.3048, a depth of 5 gives
                ' 1.524, then 152.4, then 152, and so 1.52.
                D = Fix(D * LengthFt2M.Factor * 100) / 100
                GridText = VB6.Format(D, UnitFormat)
                .CurrentY = StartY + i * YSCALE + 0.5 * System.Math.Abs(.TextHeight(GridText))
                .CurrentX = XMINV - 0.02 * .ScaleWidth - 1.25 * .TextWidth(GridText)
                .Write(GridText)
                .CurrentY = StartY + i * YSCALE + 0.5 * System.Math.Abs(.TextHeight(GridText))
                .CurrentX = XMINV + LIMIT * SCX + 0.02 * .ScaleWidth + .TextWidth("A")
                GridText = VB6.Format(D, UnitFormat)
                .Write(GridText)
            End With
        Next i
        With Printer
            .FontSize = 12
            GridText = String.Format(My.Resources.ExpressApp_Q_format_0, UnitQ)
            .CurrentX = XMINV + (XMAXV - XMINV)
            .CurrentY = YMINV + 1.5 * .TextHeight(GridText)
            .Write(GridText)
            .FontSize = 10
        End With

        With Printer
            .DrawWidth = 1
            .DrawStyle = 0
            H = XMINV
            K = YMINV
            ' If the first depth already sits on the axis, the pen starts at that point's flow, so
            ' no segment is drawn along the axis.
            If K = WeirDepth(1).EngValue Then
                H = WeirQ(1).EngValue
            End If
            .PSet(H, K, PCurveOcColor)
            .DrawWidth = LineWidth
        End With
        For i = 1 To WeirNPoints
            H = WeirQ(i).EngValue
            K = WeirDepth(i).EngValue
            With Printer
                ' Because the start point is relative with an offset of 0,0, each segment runs
                ' from the previous pen position to (H,K), which chains the points into one
                ' polyline.
                .Line(True, 0, 0, False, H, K, PCurveOcColor, False, False)
            End With
        Next i
        ' Index 0 holds an operating point kept apart from the plotted points 1..WeirNPoints. It
        ' is drawn dotted as a horizontal line across the grid, then a vertical line down to just
        ' above YMINV.
        If Not ErrorHGL Then
            With Printer
                .ForeColor = QBColor(0)
                .DrawWidth = 1
                .DrawStyle = 2
                H = XMINV - 0.01 * .ScaleWidth
                K = WeirDepth(0).EngValue
                .PSet(H, K, QBColor(0))
                H = XMINV + LIMIT * SCX + 0.01 * .ScaleWidth
                .Line(True, 0, 0, False, H, K, QBColor(0), False, False)
                H = WeirQ(0).EngValue
                .PSet(H, K, QBColor(0))
                K = YMINV + 0.02 * .ScaleHeight
                .Line(True, 0, 0, False, H, K, QBColor(0), False, False)
                .DrawStyle = 0
            End With
        End If
        ' The legend swatch is 5% of the page width long.
        lpp = 0.05 * Printer.ScaleWidth
        If WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_V_Notch Then
            ' For V-notch weirs the legend text begins with the notch angle taken from WeirL,
            ' shown in whole degrees.
            GridText = "  " & VB6.Format(WeirL(Sc).EngValue, "0") & String.Format(My.Resources.MainMenu__Deg__0__Weir, EnumFuncs.EnumToString(GetType(ExpressEnums.EnumWeirType), WeirType(Sc), True))
        Else
            GridText = String.Format(My.Resources.MainMenu____0__Weir, EnumFuncs.EnumToString(GetType(ExpressEnums.EnumWeirType), WeirType(Sc), True))
        End If
        With Printer
            .DrawWidth = LineWidth
            .DrawStyle = 0
            H = XMINV
            K = StartY + 2.5 * .TextHeight(GridText)
            .Line(H, K, H + lpp, K, PCurveOcColor, False, False)
            .CurrentY = K - 0.5 * .TextHeight(GridText)
            .ForeColor = QBColor(0)
            ' After Line, CurrentX is left at the swatch's end, so the text is printed straight
            ' after it.
            .Write(GridText)
        End With
        With Printer
            .DrawWidth = 1
        End With
    End Sub

#End Region

End Class
