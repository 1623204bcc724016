' Builds the channel rating report: a results table in GridCR and a plot of depth against
' discharge in Pic1. Both read the same per-depth arrays (ChDepth, ChQ, ChArea, ChVel and others),
' indexed from 1 to ChNPoints. Index 0 holds a single operating point that the plot marks
' separately. ChPCurvePlot sets the module-wide scale fields (SX1, SY1, SX2, SY2, StartY, YSCALE
' and others) and shares the H and K pen coordinates with ConvertToPixels, which reads that window
' back to map a point to pixels.
Imports C1.Win.C1FlexGrid
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

    ' Private Const HMDFfactor As Single = 0.075    '11/28/06 Height multiplication factor to make dbl lines if Font < 10



#Region "Channel Report Design"
    ''' <summary>
    ''' Fills GridCR with two fixed header rows (column names, then units) and one row for each
    ''' point with positive discharge, then selects the first data cell.
    ''' </summary>
    Public Sub ChannelReport()
        GridCR.Redraw = False

        GridCR.Clear()

        GridCR.Cols = 8
        GridCR.FixedCols = 0
        ' Keeps at least 10 rows so a short table still fills the grid; otherwise it allows two
        ' header rows plus one row for each point.
        If ChNPoints < 8 Then
            GridCR.Rows = 10
        Else
            GridCR.Rows = ChNPoints + 2  '11/21/06
        End If
        GridCR.FixedRows = 2
        GridCR.Height = (Me.Bottom - Pic1.Bottom) * 0.8  '11/06/06

        GridCR.Row = 0
        For J01 As Short = 0 To GridCR.Cols - 1
            GridCR.ColAlignment(J01) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter  '11/06/06
            GridCR.FixedAlignment(J01) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter  '11/06/06
            ' Splits the picture width, in twips, into 8.5 shares so the eight columns leave a
            ' little slack, then scales each share by 0.06.
            GridCR.ColWidth(J01) = VB6.PixelsToTwipsX(Pic1.Width) / (GridCR.Cols + 0.5) * 0.06F '11/06/06
        Next
        GridCR.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeFree
        GridCR.MergeRow(0) = False
        GridCR.MergeCol(0) = False

        GridCR.RowHeight(0) = GridRowHt * HMDFfactor

        GridCR.Col = 0
        GridCR.Text = My.Resources.MainMenu_Depth
        GridCR.Col = 1
        GridCR.Text = My.Resources.MainMenu_Q
        GridCR.Col = 2
        GridCR.Text = My.Resources.MainMenu_Area
        GridCR.Col = 3
        GridCR.Text = My.Resources.MainMenu_Veloc
        GridCR.Col = 4
        GridCR.Text = My.Resources.MainMenu_Wp
        GridCR.Col = 5
        GridCR.Text = My.Resources.MainMenu_Yc
        GridCR.Col = 6
        GridCR.Text = My.Resources.MainMenu_TopWidth
        GridCR.Col = 7
        GridCR.Text = My.Resources.MainMenu_Energy

        GridCR.Row = 1
        GridCR.RowHeight(1) = GridRowHt * HMDFfactor

        GridCR.Col = 0
        GridCR.Text = UnitFeet
        GridCR.Col = 1
        GridCR.Text = UnitQ
        GridCR.Col = 2
        GridCR.Text = UnitArea
        GridCR.Col = 3
        GridCR.Text = UnitVel
        GridCR.Col = 4
        GridCR.Text = UnitFeet
        GridCR.Col = 5
        GridCR.Text = UnitFeet
        GridCR.Col = 6
        GridCR.Text = UnitFeet
        GridCR.Col = 7
        GridCR.Text = UnitFeet

        ' Row starts at 1 and is incremented before each write, so the first data point lands in
        ' row 2, just under the unit row.
        GridCR.Row = 1

        'Feet
        If ChNPoints <> 0 Then
            For I01 As Short = 1 To ChNPoints
                ' Heights are set for every point, but rows are filled only for positive Q.
                ' Skipped points leave no gap: later rows move up and trailing rows stay blank.
                GridCR.RowHeight(I01 + 1) = GridRowHt * HMDFfactor
                If ChQ(I01).Value > 0 Then
                    GridCR.Row = GridCR.Row + 1
                    GridCR.Col = 0
                    GridCR.Text = VB6.Format(ChDepth(I01).Value, UnitFormat)
                    GridCR.Col = 1
                    GridCR.Text = VB6.Format(ChQ(I01).Value, FormatTable(ChQ(I01).Value))
                    GridCR.Col = 2
                    GridCR.Text = VB6.Format(ChArea(I01).Value, FormatTable(ChArea(I01).Value))
                    GridCR.Col = 3
                    GridCR.Text = VB6.Format(ChVel(I01).Value, UnitFormat)
                    GridCR.Col = 4
                    GridCR.Text = VB6.Format(ChWp(I01).Value, UnitFormat)
                    GridCR.Col = 5
                    GridCR.Text = VB6.Format(ChYc(I01).Value, UnitFormat)
                    GridCR.Col = 6
                    GridCR.Text = VB6.Format(ChTopWid(I01).Value, UnitFormat)
                    GridCR.Col = 7
                    GridCR.Text = VB6.Format(ChEGL(I01).Value, UnitFormat)
                End If

            Next I01

        End If
        GridCR.Col = 1
        GridCR.Row = 2
        ' Runs the grid's click handler as though the user had clicked row 2, column 1, the first
        ' data cell.
        GridCR_ClickEvent(GridCR, New System.EventArgs())
        GridCR.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

    End Sub
#End Region

    ''' <summary>
    ''' Draws the rating curve with depth on the vertical axis and discharge on the horizontal axis,
    ''' in the engineering values. It adds grid lines, tick labels, axis titles, an optional
    ''' operating-point marker and a legend.
    ''' </summary>
    Public Sub ChPCurvePlot()
        Dim LegendWidth As Single
        Dim YValue As Single
        Dim XValue As Single

        ' Resets the shared scale fields so values left from an earlier plot cannot leak into this
        ' one, including the early exit below.
        InterYScale = 0 '1/29/03
        PADX = 0 '11/21/06
        YScaleTicks = 0 '11/21/06
        PlotBottom = 0
        DATUM = 0
        HT = 0
        IncV = 0
        LIMIT = 0 '11/21/06

        'Create a new "Hydrographics" context for drawing the Bed curve.  This also clears 
        '  the existing image and scale settings.
        Pic1.CreateHydroGraphics()
        'Clear the entire Picture
        Pic1.Cls()

        ' Fewer than two points cannot make a curve, so a message is centred on a 0–100 scale
        ' instead.
        If ChNPoints < 2 Then
            Pic1.Scale(0, 0, 100, 100)
            Pic1.ForeColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
            GridText = My.Resources.MainMenu_Plot_not_available
            Pic1.CurrentX = 50 - Pic1.TextWidth(GridText) * 0.5
            Pic1.CurrentY = 50
            Pic1.Print(GridText)
            Exit Sub
        End If
        ' Sc is used later as an index into ChInvEl, so zero is replaced by the first entry.
        If Sc = 0 Then Sc = 1
        ' Takes the last and first depths as the maximum and minimum, which relies on the depths
        ' being stored in ascending order.
        YMAXV = ChDepth(ChNPoints).EngValue
        YMINV = ChDepth(1).EngValue

        'Round to last whole foot '11/18/206
        YMAXV = Fix(YMAXV + 1) '11/21/06
        ' Fix truncates toward zero, so depths from 0.3 to 4.6 give an axis from 0 to 5.
        YMINV = Fix(YMINV) '11/21/06
        DATUM = YMINV
        HT = YMAXV '11/21/06
        XMAXV = 0 '11/28/06
        For I01 As Short = 1 To ChNPoints
            If ChQ(I01).EngValue > XMAXV Then XMAXV = ChQ(I01).EngValue    'most probably XFQpoints
        Next I01
        XMINV = 0
        'UNIT IS A FEET
        ''For Drawing purposes only
        Pic1.Font = VB6.FontChangeSize(Pic1.Font, 8)
        Pic1.DrawWidth = 2
        Pic1.DrawStyle = 0
        Pic1.FillStyle = 0
        Pic1.FillColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Blue)

        'find incr
        PADX = XMAXV - XMINV
        Pic1.DrawStyle = 0
        Pic1.DrawWidth = 1
        ' Select Case takes the first matching range, so a span of exactly 20 gets SCX 1, not 2. A
        ' span below 1, including an all-zero discharge, falls to Case Else and gets 10.
        Select Case PADX
            Case 1 To 20
                SCX = 1
            Case 20 To 50
                SCX = 2
            Case 50 To 100
                SCX = 5
            Case 100 To 200
                SCX = 10
            Case 200 To 500
                SCX = 25
            Case 500 To 1000
                SCX = 50
            Case 1000 To 2000
                SCX = 200
            Case 2000 To 5000
                SCX = 500
            Case 5000 To 10000
                SCX = 1000
            Case 10000 To 20000
                SCX = 2000
            Case 20000 To 50000
                SCX = 5000
            Case 50000 To 100000
                SCX = 10000
            Case Is > 100000
                SCX = 20000
            Case Else
                SCX = 10
        End Select

        YScaleTicks = YMAXV - YMINV
        ' Halves the tick count at most twice: a span of 5 keeps 5 ticks, and a span of 30 becomes
        ' 15, then 7.5.
        If YScaleTicks > 10 Then YScaleTicks = YScaleTicks / 2
        If YScaleTicks > 10 Then YScaleTicks = YScaleTicks / 2

        StartY = DATUM
        ' Rounds the tick step up until the ticks cover the full height. A span of 30 over 7.5
        ' ticks gives Fix(4) = 4, and 4 × 7.5 = 30 needs no increase.
        YSCALE = Fix((HT - StartY) / YScaleTicks)
        If YSCALE * YScaleTicks < (HT - StartY) Then YSCALE = YSCALE + 1
        LIMIT = Int((XMAXV - XMINV) / SCX)

        ' Adds a tick when the truncated count falls short. With XMAXV 37 and SCX 2, Int(18.5)
        ' gives 18, and 36 < 37 raises it to 19.
        If XMINV + LIMIT * SCX < XMAXV Then LIMIT = LIMIT + 1

        InterYScale = YSCALE * 5

        ' The converters take the display factor with the start, step and tick count, and their
        ' results replace all three. The grid then follows the converter's layout, while tick
        ' labels multiply by the same factors.
        Dim xscrc As New CoordinateConverter(FlowCfs2Cms.Factor, XMINV, SCX, LIMIT) '11/21/06
        SCX = xscrc.NewIncrement '11/21/06
        LIMIT = xscrc.NewNumOfTicks '11/21/06
        XMINV = xscrc.NewStartValue '11/21/06

        Dim yscrc As New CoordinateConverter(LengthFt2M.Factor, StartY, YSCALE, YScaleTicks) '11/21/06
        YSCALE = yscrc.NewIncrement '11/21/06
        YScaleTicks = yscrc.NewNumOfTicks '11/21/06
        StartY = yscrc.NewStartValue '11/21/06

        ' Resets the right edge to the last tick so later lines and labels line up with the
        ' converted grid.
        XMAXV = XMINV + LIMIT * SCX
        PADX = XMAXV - XMINV

        ' This reduces to StartY − 0.22 × the plotted height, which leaves a band below the grid
        ' for the labels.
        PlotBottom = StartY - 0.11 * (StartY + 2 * (YSCALE * YScaleTicks) - StartY)

        ' The user window is recalculated only when not zoomed, so a zoomed view keeps its current
        ' window. SY1 is above SY2, so values rise upward on the screen.
        If Not ZoomOn And Not ImZoomed Then
            SX1 = XMINV - 0.16 * PADX
            SY1 = StartY + 1.2 * (YSCALE * YScaleTicks)
            SX2 = XMAXV + 0.18 * PADX

            SY2 = PlotBottom
            SetScroll()
        End If

        ' Unzoomed, the picture fills the panel. Zoomed, it shrinks to make room for the scroll
        ' bars placed along its right and bottom edges.
        If Not ImZoomed Then
            Pic1.Width = Panel.Width
            Pic1.Height = VB6.TwipsToPixelsY(Pic1Ht)
        Else
            Pic1.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.Width) - VB6.PixelsToTwipsX(Grid.Left) - VB6.PixelsToTwipsX(Grid.Width) * 1.05 - 1.5 * VB6.PixelsToTwipsX(SCROLLY.Width))  '11/28/06
            Pic1.Height = VB6.TwipsToPixelsY(Pic1Ht - VB6.PixelsToTwipsY(SCROLLX.Height))

            SCROLLY.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Pic1.Left) + VB6.PixelsToTwipsX(Pic1.Width))
            SCROLLY.Top = Pic1.Top
            SCROLLY.Height = Pic1.Height

            SCROLLX.Left = Pic1.Left
            SCROLLX.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Pic1.Top) + VB6.PixelsToTwipsY(Pic1.Height))
            SCROLLX.Width = Pic1.Width
        End If

        SCROLLX.Visible = ImZoomed
        SCROLLY.Visible = ImZoomed
        ScrollPanel.Top = SCROLLX.Top
        ScrollPanel.Left = SCROLLY.Left
        ScrollPanel.Width = SCROLLY.Width
        ScrollPanel.Height = SCROLLX.Height
        ScrollPanel.Visible = ImZoomed

        Pic1.Scale(SX1, SY1, SX2, SY2)

        Pic1.ForeColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
        Pic1.DrawWidth = 1
        Pic1.FillStyle = 1

        ' Sets the number of minor lines per major step. YSCALE 1 gives 5, YSCALE 3 gives 6, and
        ' YSCALE 2 gives 10, which is then capped to 5. YSCALE 4 gives 20, which is halved to 10
        ' and then capped to 5.
        If YSCALE = 3 Then InterYScale = YSCALE * 2
        'Y grid lines 

        If InterYScale > 10 Then InterYScale = InterYScale / 2

        If InterYScale >= 10 Then InterYScale = 5

        ' Each inner pass draws minor lines at I01 + k/InterYScale for k from 1 to InterYScale, so
        ' the last one falls on the next major line.
        For I01 As Short = 0 To YScaleTicks - 1
            IncV = I01
            For I02 As Short = 1 To InterYScale
                IncV = IncV + 1 / InterYScale
                Pic1.Line(XMINV,
                          StartY + IncV * YSCALE,
                          XMINV + LIMIT * SCX,
                          StartY + IncV * YSCALE,
                          System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(200, 200, 200)),
                          False,
                          False)
            Next I02
        Next I01

        '***********************************************************************************
        'Foot
        '***********************************************************************************
        Pic1.ForeColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
        Pic1.DrawWidth = 1
        '*** Draw vertical lines
        For I01 As Short = 0 To LIMIT
            ' Each vertical line marks one discharge tick. The value is multiplied by the flow
            ' factor, then printed centred just below the base line.
            Pic1.Line(XMINV + I01 * SCX, StartY, XMINV + I01 * SCX, StartY + YSCALE * YScaleTicks, System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 0)), False, False)
            Pic1.CurrentX = XMINV + I01 * SCX
            XValue = (XMINV + I01 * SCX) * FlowCfs2Cms.Factor
            ' Values of 1000 or more get thousands separators. Values up to 10 keep one decimal,
            ' and everything else is printed as a whole number.
            If XValue >= 1000 Then
                GridText = VB6.Format(XValue, "#,##0")
            ElseIf XValue <= 10 Then
                GridText = VB6.Format(XValue, "0.0")
            Else
                GridText = VB6.Format(XValue, "0")
            End If
            Pic1.CurrentY = StartY - 0.5 * Math.Abs(Pic1.TextHeight(GridText))
            Pic1.CurrentX = Pic1.CurrentX - 0.5 * Pic1.TextWidth(GridText)
            Pic1.Print(GridText)
        Next I01

        ' The depth title goes above the left label column, and the elevation title goes above the
        ' right one.
        GridText = String.Format(My.Resources.ExpressApp_Depth_format_0, UnitFeet)
        Pic1.CurrentY = StartY + YSCALE * YScaleTicks + 2 * Math.Abs(Pic1.TextHeight(GridText))
        Pic1.CurrentX = XMINV - 1.25 * Math.Abs(Pic1.TextWidth(GridText))
        Pic1.Print(GridText)

        GridText = String.Format(My.Resources.ExpressApp_Elev_format_0, UnitFeet)
        Pic1.CurrentY = StartY + YSCALE * YScaleTicks + 2 * Math.Abs(Pic1.TextHeight(GridText))
        Pic1.CurrentX = XMINV + LIMIT * SCX + 0.02 * Pic1.ScaleWidth + 0.15 * Math.Abs(Pic1.TextWidth(GridText))
        Pic1.Print(GridText)

        GridText = ChannelName
        ' The channel name is printed in bold 10 point, centred over the grid, and the font goes
        ' back to 8 point after it.
        Pic1.Font = VB6.FontChangeBold(Pic1.Font, True)
        Pic1.Font = VB6.FontChangeSize(Pic1.Font, 10)
        Pic1.CurrentY = StartY + YSCALE * YScaleTicks + 2 * Math.Abs(Pic1.TextHeight(GridText))
        Pic1.CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * Math.Abs(Pic1.TextWidth(GridText))
        Pic1.Print(GridText)
        Pic1.Font = VB6.FontChangeSize(Pic1.Font, 8)
        Pic1.Font = VB6.FontChangeBold(Pic1.Font, False)

        For I01 As Short = 0 To YScaleTicks
            ' Each horizontal line runs slightly past both ends of the grid. Depth is labelled on
            ' the left, and elevation (invert plus depth) on the right.
            Pic1.Line(XMINV - 0.02 * Pic1.ScaleWidth, StartY + I01 * YSCALE, XMINV + LIMIT * SCX + 0.02 * Pic1.ScaleWidth, StartY + I01 * YSCALE, System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 0)), False, False)

            YValue = (StartY + I01 * YSCALE) * LengthFt2M.Factor
            ' Truncates to two decimals, so 1.2378 becomes 1.23 before formatting.
            YValue = Fix(YValue * 100) / 100
            GridText = VB6.Format(YValue, UnitFormat)
            Pic1.CurrentY = StartY + I01 * YSCALE + 0.5 * Math.Abs(Pic1.TextHeight(GridText))
            Pic1.CurrentX = XMINV - 0.02 * Pic1.ScaleWidth - 1.25 * Pic1.TextWidth(GridText)
            Pic1.Print(GridText)

            Pic1.CurrentY = StartY + I01 * YSCALE + 0.5 * Math.Abs(Pic1.TextHeight(GridText))
            Pic1.CurrentX = XMINV + LIMIT * SCX + 0.02 * Pic1.ScaleWidth + Pic1.TextWidth("A")
            GridText = VB6.Format(ChInvEl(Sc).Value + YValue, UnitFormat)  '11/28/06
            Pic1.Print(GridText)

        Next I01

        'Flow
        GridText = String.Format(My.Resources.ExpressApp_Q_format_0, UnitQ)
        Pic1.CurrentX = XMINV + (XMAXV - XMINV)
        Pic1.CurrentY = YMINV + 1.5 * Pic1.TextHeight(GridText)
        Pic1.Print(GridText)

        'Plot Bs points
        Pic1.ForeColor = PCurveOcColor
        Pic1.DrawWidth = 1
        Pic1.DrawStyle = 0

        ' Puts the pen at the bottom of the curve before the first segment. When the first depth
        ' sits exactly on the rounded axis minimum, the pen starts at its own discharge.
        H = XMINV
        K = YMINV

        If K = ChDepth(1).EngValue Then H = ChQ(1).EngValue
        Pic1.PSet(H, K)
        Pic1.DrawWidth = 2
        For I01 As Short = 1 To ChNPoints
            H = ChQ(I01).EngValue
            K = ChDepth(I01).EngValue
            ' Each call extends the curve from the current pen position to the next (Q, depth)
            ' point.
            Pic1.Line(H, K, -1)
        Next I01

        ' Entry 0 is the operating point. A dashed horizontal line runs at its depth and a dashed
        ' vertical line drops toward the axis base, with a red dot where they meet.
        If Not ErrorHGL Then
            Pic1.ForeColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
            Pic1.DrawWidth = 1
            Pic1.DrawStyle = 2

            H = XMINV - 0.01 * Pic1.ScaleWidth
            K = ChDepth(0).EngValue
            Pic1.PSet(H, K)
            H = XMINV + LIMIT * SCX + 0.01 * Pic1.ScaleWidth
            Pic1.Line(H, K, -1)

            H = ChQ(0).EngValue
            Pic1.PSet(H, K)
            K = YMINV + 0.02 * Pic1.ScaleHeight
            Pic1.Line(H, K, -1)

            H = ChQ(0).EngValue
            K = ChDepth(0).EngValue
            Pic1.DrawWidth = 3
            Pic1.FillColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Red)
            Pic1.FillStyle = 0
            Pic1.Circle(H, K, 0.004 * Pic1.ScaleWidth, VB6Constants.vbRed, Single.NaN, Single.NaN, 1)
            Pic1.DrawStyle = 0
        End If

        ' The legend is a short line five percent of the plot width wide, placed above the lower
        ' edge of the grid with its caption printed after it.
        LegendWidth = 0.05 * Pic1.ScaleWidth
        GridText = My.Resources.MainMenu___Normal_Depth
        Pic1.ForeColor = PCurveOcColor
        Pic1.DrawWidth = 2
        Pic1.DrawStyle = 0
        H = XMINV
        K = StartY + 2.5 * Pic1.TextHeight(GridText)
        Pic1.Line(H, K, H + LegendWidth, K, -1, False, False)
        Pic1.CurrentY = K - 0.5 * Pic1.TextHeight(GridText)
        Pic1.ForeColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
        Pic1.Print(GridText)

    End Sub
    ''' <summary>
    ''' Turns the user coordinates in H and K into pixel offsets from the picture's top-left corner,
    ''' using the SX1, SY1, SX2, SY2 window set by ChPCurvePlot.
    ''' </summary>
    Private Sub ConvertToPixels()

        H = Pic1.ScaleX(H, VB6Constants.vbUser, VB6Constants.vbPixels)
        H = H - Pic1.ScaleX(SX1, VB6Constants.vbUser, VB6Constants.vbPixels)
        ' Y is flipped because the user scale rises upward while pixels count downward. The bottom
        ' offset SY2 is added first, and the sum is then subtracted from the pixel height.
        K = System.Math.Abs(Pic1.ScaleY(K, VB6Constants.vbUser, VB6Constants.vbPixels))
        K = K + Pic1.ScaleY(SY2, VB6Constants.vbUser, VB6Constants.vbPixels)

        ' ScaleHeight is read in pixels only while ScaleMode is pixels, so the user window must be
        ' restored right after for later drawing to use it.
        Pic1.ScaleMode = VB6Constants.vbPixels
        K = System.Math.Abs(Pic1.ScaleHeight) - K
        Pic1.Scale(SX1, SY1, SX2, SY2)

    End Sub

End Class
