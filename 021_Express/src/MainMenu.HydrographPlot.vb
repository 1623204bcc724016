' Draws the hydrograph chart for scenario index Sc into Pic1. When there is no current calculation
' for Sc, or DiagBut is checked, it shows one centered picture from Pic2 instead. In the chart
' path, a checked PCBut hands the work to HydPCurvePlot. Otherwise, unless zooming, axis ranges,
' tick spacing and the Pic1 coordinate window are computed into shared fields (XMINV, XMAXV, SCX,
' LIMIT, StartY, YSCALE, YScaleTicks, SX1 to SY2), and zoomed redraws reuse those fields as they
' stand. Drawing then follows a fixed order: size Pic1 and the scroll bars, set the window, grid
' and labels, titles, inflow Hyd, outflow HOut with storage shading when QTarget is positive,
' selected-row markers, legend and cumulative volume.
Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

    Public Sub PlotHyd()
        Dim n As Short, MINt As String, QX As Single, i, J As Short, NameFormat As String, NPoints As Short
        Dim icX, icY, icY1 As Single

        Pic1.CreateHydroGraphics()
        Dim k As Short
        Dim YFormat As String
        Dim ndx As Object = 1
        YFormat = "#,##0"
        HydColorIn = RGB(0, 102, 204)
        HydColorOut = RGB(255, 51, 0)
        HydReqStorColor = RGB(62, 154, 222)
        HydVolColor = RGB(153, 102, 0)
        Dim HX, HY1, HY2 As Single, ixx As Short, StorV, VolV As Single
        ' Hide every overlay picture first so that at most the one chosen below is visible.
        For k = 0 To PicIndex
            Pic2.Item(k).Visible = False
        Next k
        ' Placeholder path: with no current result, or with DiagBut checked, the zoom and redraw
        ' buttons are disabled and a picture is shown instead of a plot.
        If HydCurrentCalc(Sc) = False Or DiagBut.Checked = True Then
            SCROLLX.Visible = ImZoomed
            SCROLLY.Visible = ImZoomed
            ScrollPanel.Visible = ImZoomed
            ZOOMOUTBUT.Enabled = False
            ZOOMBUT.Enabled = False
            REDRAW.Enabled = False
            Pic1.Width = Panel.Width
            Pic1.Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(Pic1Ht))
            Pic1.Cls()
            Pic1.Scale()
            If PCBut.Checked = True Then
                PictureIndex = 20
            Else
                ' A HydType not listed here leaves PictureIndex at whatever value it already held.
                Select Case HydType(Sc)
                    Case ExpressEnums.EnumHydType.ExpressApp_SCS
                        PictureIndex = 17
                    Case ExpressEnums.EnumHydType.ExpressApp_Rational
                        PictureIndex = 16
                    Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational
                        PictureIndex = 27
                End Select
            End If
            ' Centers the picture in Pic1: left = (Pic1 width - picture width) / 2, computed in
            ' twips and converted back to pixels; the next line does the same vertically.
            Pic2(PictureIndex).Left = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX((Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(Pic1.Width) - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(Pic2(PictureIndex).Width)) * 0.5))
            Pic2(PictureIndex).Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY((Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(Pic1.Height) - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(Pic2(PictureIndex).Height)) * 0.5))
            Pic2(PictureIndex).Visible = True
        Else
            Pic1.Cls()
            REDRAW.Enabled = True
            ZOOMOUTBUT.Enabled = True
            ZOOMBUT.Enabled = True
            ' The handler is armed only for the chart path, so errors in the placeholder path
            ' above are not routed to it.
            On Error GoTo ErrorHandler
            If PCBut.Checked = True Then
                HydPCurvePlot()
            Else ' HYDROGRAPH GRAPH
                Dim converter As CoordinateConverter
                ' Axis layout is recomputed only when not zooming; during zoom the window and tick
                ' fields already set are kept so the zoomed view stays on the same grid.
                If ZoomOn = False And ImZoomed = False Then
                    YMAXV = -1000
                    YMINV = 0
                    XMAXV = 0
                    ' The product is always zero, so XMINV starts at 0 whatever SCX holds.
                    XMINV = ((0)) * SCX
                    If XMINV < 0 Then XMINV = 0
                    ' QMx keeps the unrounded peak for the tick trimming below, while YMAXV has 1
                    ' added and is truncated, e.g. a peak of 37.4 gives a top of 38.
                    YMAXV = QPK(Sc).EngValue
                    NPoints = HydNPoints
                    XMAXV = NPoints
                    QMx = YMAXV
                    YMAXV = Fix(YMAXV + 1)
                    DATUM = YMINV
                    HT = YMAXV
                    Pic1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeSize(Pic1.Font, 8)
                    Pic1.DrawStyle = 0
                    Pic1.FillStyle = 0
                    Pic1.FillColor = RGB(0, 0, 255)
                    Pic1.Cls()
                    PADX = XMAXV - XMINV
                    Pic1.DrawWidth = 1
                    ' SCX is the x grid spacing in samples: about a tenth of the points rounded to
                    ' tens, and in the hours branch also to multiples of 60. Example: 1440 points
                    ' gives 144, then 140, then 120 in the hours branch (140 otherwise); 30 points
                    ' rounds to 0 and falls back to 5.
                    If STDUR(Sc) >= 6 Then 'hours
                        SCX = CShort(NPoints / 10)
                        SCX = CShort(SCX / 10) * 10
                        SCX = CShort(SCX / 60) * 60
                        If SCX <= 0 Then SCX = 5
                    Else
                        SCX = CShort(NPoints / 10)
                        SCX = CShort(SCX / 10) * 10
                        If SCX <= 0 Then SCX = 5
                    End If

                    ' Tick search, traced with HT 38. 38/7 truncates to 5, which is too small, so
                    ' 6, then rounded to 10. Ticks = CShort(3.8) + 1 = 5; 10 * 4 already covers
                    ' 38, so ticks become 4, giving an axis from 0 to 40.
                    YScaleTicks = 7
                    StartY = Fix(DATUM)
                    YSCALE = Fix((HT - StartY) / YScaleTicks)
                    If (YSCALE * YScaleTicks) < (HT - StartY) Then YSCALE = YSCALE + 1
                    If YSCALE > 5 And YSCALE < 100 Then YSCALE = CShort(YSCALE / 10) * 10
                    YScaleTicks = CShort((HT - StartY) / YSCALE) + 1
                    If (YSCALE * (YScaleTicks - 1)) >= (HT - StartY) Then YScaleTicks = YScaleTicks - 1
                    If (YSCALE * YScaleTicks) <= (HT - StartY) Then YScaleTicks = YScaleTicks + 1
                    If ((YSCALE * (YScaleTicks - 1)) > QMx) And YScaleTicks > 1 Then YScaleTicks = YScaleTicks - 1
                    ' A peak below 1 ends with one tick, so ten small ticks are used instead.
                    ' Example: a peak of 0.3 gives HT 1 and one tick, then 10 ticks of 0.1,
                    ' narrowed to 0.05 since 0.3 is below 0.5.
                    If YScaleTicks = 1 Then
                        YScaleTicks = 10 : YSCALE = 0.1
                    End If
                    If YScaleTicks = 10 And QMx < 0.5 Then
                        YScaleTicks = 10 : YSCALE = 0.05
                    End If
                    If YScaleTicks = 10 And QMx < 0.1 Then
                        YScaleTicks = 10 : YSCALE = 0.01
                    End If

                    ' InterYScale keeps the pre-conversion increment and later sets the number of
                    ' minor lines per tick.
                    InterYScale = YSCALE

                    ' The computed tick layout is passed to CoordinateConverter with
                    ' FlowCfs2Cms.Factor. The increment, tick count and start it returns replace
                    ' the computed ones for all drawing below.
                    converter = New CoordinateConverter(FlowCfs2Cms.Factor, StartY, YSCALE, YScaleTicks)

                    YSCALE = converter.NewIncrement
                    YScaleTicks = converter.NewNumOfTicks
                    StartY = converter.NewStartValue
                    ' LIMIT is the number of x grid steps needed to reach XMAXV, rounded up so the
                    ' axis ends on a grid line. Example: 1450 points with SCX 120 gives 12, which
                    ' is too short, so 13, and XMAXV becomes 1560.
                    LIMIT = Int(XMAXV / SCX)
                    If ((LIMIT * SCX) < XMAXV) Then
                        LIMIT = LIMIT + 1
                        If (LIMIT * SCX) >= XMAXV Then XMAXV = LIMIT * SCX
                    End If
                    LIMIT = LIMIT
                    XMAXV = LIMIT * SCX
                    NPoints = CShort(XMAXV)
                    ' Keeps the plotted range within PN - 1 points.
                    If NPoints > (PN - 1) Then NPoints = PN - 1 : XMAXV = NPoints
                    PADX = XMAXV - XMINV
                    ' Window margins are 14% of the data width on the left and 15% on the right,
                    ' 25% of the axis height above for titles, and 33% below for time labels and
                    ' legend. SY1 lies above SY2, so y values grow upward on screen.
                    PlotBottom = StartY - 0.33 * (YSCALE * YScaleTicks)
                    SX1 = XMINV - 0.14 * PADX
                    SY1 = CSng(StartY + 1.25 * (YSCALE * YScaleTicks))
                    SX2 = XMAXV + 0.15 * PADX
                    SY2 = PlotBottom
                End If

                If Not ImZoomed Then
                    Pic1.Width = Panel.Width
                    Pic1.Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(Pic1Ht))
                Else
                    ' Zoomed: Pic1 fills the width right of Grid, less room for the vertical
                    ' scroll bar, and the height less the horizontal bar. The bars are then placed
                    ' along its right and bottom edges.
                    Pic1.Width = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(Me.Width) - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(Grid.Left) - (Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(Grid.Width)) * 1.05 - 1.5 * Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(SCROLLY.Width)))
                    Pic1.Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(Pic1Ht - Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(SCROLLX.Height)))

                    SCROLLY.Left = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsX(Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(Pic1.Left) + Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(Pic1.Width)))
                    SCROLLY.Top = Pic1.Top
                    SCROLLY.Height = Pic1.Height

                    SCROLLX.Left = Pic1.Left
                    SCROLLX.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(Pic1.Top) + Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(Pic1.Height)))
                    SCROLLX.Width = Pic1.Width
                End If
                SCROLLX.Visible = ImZoomed
                SCROLLY.Visible = ImZoomed

                ' ScrollPanel fills the corner where the two scroll bars meet.
                ScrollPanel.Top = SCROLLX.Top
                ScrollPanel.Left = SCROLLY.Left
                ScrollPanel.Width = SCROLLY.Width
                ScrollPanel.Height = SCROLLX.Height
                ScrollPanel.Visible = ImZoomed

                ' Scale() resets the coordinate system before the data window is applied.
                Pic1.Scale()
                Pic1.Scale(SX1, SY1, SX2, SY2) 'part of the pic1 will show
                Pic1.ForeColor = QBColor(0)
                Pic1.DrawWidth = 1
                Pic1.FillStyle = 1
                ' Limits minor subdivisions to at most 5 per tick, and uses 5 when there would be
                ' just one. Example: InterYScale 10 with YSCALE 10 becomes 5, giving lines at 0.2,
                ' 0.4 ... 1.0 of each tick band.
                If InterYScale > 6 Then InterYScale = YSCALE / 2
                If InterYScale > 6 Then InterYScale = YSCALE / 3
                If InterYScale > 5 Then InterYScale = 5
                If InterYScale = 1 And YScaleTicks > 1 Then InterYScale = 5

                'DISPLAY HORIZONTAL MINOR GRID LINES
                For n = 0 To YScaleTicks - 1
                    ' IncV starts at the tick index and steps by 1/InterYScale, so each line sits
                    ' at StartY + (n + i/InterYScale) * YSCALE.
                    IncV = n
                    For i = 1 To InterYScale
                        IncV = IncV + (1 / InterYScale)
                        Pic1.Line(XMINV, StartY + IncV * YSCALE, (LIMIT * SCX), StartY + IncV * YSCALE, RGB(200, 200, 200), False, False)
                    Next i
                Next n

                ' STDUR of 6 or more switches the time axis to hours; TimeUnit divides the sample
                ' time n * SCX * DUR(Sc).
                If STDUR(Sc) >= 6 Then 'in hours
                    TimeUnit = 60 '1hour
                Else
                    TimeUnit = 1 'min
                End If
                If TimeUnit = 60 Then ' hours
                    ' Hour labels drop their decimal when the axis spans 24 hours or more.
                    If (LIMIT * SCX - XMINV) * DUR(Sc) / TimeUnit >= 24 Then
                        MINt = "0"
                    Else
                        MINt = "0.0"
                    End If
                Else 'in minutes
                    MINt = "0"
                End If

                'PUT VERTICAL LINES on X AXIS
                Pic1.ForeColor = QBColor(0)
                Pic1.DrawWidth = 1

                ' Draws one vertical line and time label per grid step; lines left of XMINV are
                ' skipped. Example: SCX 120, DUR(Sc) 1 and TimeUnit 60 label step 3 as 6.
                For n = 0 To LIMIT
                    If n * SCX >= XMINV Then
                        Pic1.Line((n * SCX), StartY, (n * SCX), StartY + YSCALE * YScaleTicks, RGB(0, 0, 0), False, False)
                        Pic1.CurrentX = n * SCX
                        GridText = Microsoft.VisualBasic.Compatibility.VB6.Format((n * SCX * DUR(Sc) / TimeUnit), MINt)
                        ' Math.Abs keeps the offset positive whatever sign TextHeight gives in the
                        ' flipped scale, and the label is centered under its line.
                        Pic1.CurrentY = StartY - 0.5 * Math.Abs(Pic1.TextHeight(GridText))
                        Pic1.CurrentX = Pic1.CurrentX - (0.5 * Pic1.TextWidth(GridText))
                        Pic1.Print(GridText)
                    End If
                Next n
                'X-AXIS TITLE
                GridText = String.Format(My.Resources.ExpressApp_Q_format_0, UnitQ)
                ' The left axis title sits at 1.2 axis heights, above the top tick.
                Pic1.CurrentY = StartY + YSCALE * (YScaleTicks * 1.2) - 0.75 * Math.Abs(Pic1.TextHeight(GridText))
                Pic1.CurrentX = XMINV - 0.01 * PADX - Math.Abs(Pic1.TextWidth(GridText))
                Pic1.Print(GridText)

                For n = 0 To YScaleTicks
                    ' Major lines run 1% of the data width past both ends of the axis, one per
                    ' tick from 0 to YScaleTicks inclusive.
                    Pic1.Line(XMINV - 0.01 * PADX, _
                              StartY + n * YSCALE, _
                              (LIMIT * SCX + 0.01 * PADX), _
                              StartY + n * YSCALE, RGB(0, 0, 0), False, False)

                    QX = StartY + n * YSCALE
                    ' The label value is converted by FlowCfs2Cms.Factor and truncated to four
                    ' decimals, e.g. 12.345678 becomes 12.3456.
                    QX = Fix(QX * FlowCfs2Cms.Factor * 10000) / 10000 'strip off extra precision
                    GridText = Microsoft.VisualBasic.Compatibility.VB6.Format(QX, UnitFormat)
                    Pic1.CurrentY = StartY + n * YSCALE + 0.5 * Math.Abs(Pic1.TextHeight(GridText))
                    Pic1.CurrentX = XMINV - 0.01 * PADX - (1.25 * Pic1.TextWidth(GridText))
                    Pic1.Print(GridText)

                    'DISPLAY VOLUME PERCENTAGE
                    Pic1.CurrentY = StartY + n * YSCALE + 0.5 * Math.Abs(Pic1.TextHeight(GridText))
                    Pic1.CurrentX = (LIMIT * SCX + 0.01 * PADX + Pic1.TextWidth("A"))
                    ' With VolumeOn the right axis shows percent of total volume, e.g. four ticks
                    ' give 0, 25, 50, 75, 100. Otherwise the flow label just printed on the left
                    ' is repeated on the right.
                    If VolumeOn Then
                        GridText = Microsoft.VisualBasic.Compatibility.VB6.Format(CShort((n / YScaleTicks) * 100), "0")
                    End If
                    Pic1.Print(GridText)
                Next n
                'DISPLAY HYDROGRAPH LABEL

                If VolumeOn Then
                    GridText = My.Resources.MainMenu_Vol____
                Else
                    GridText = String.Format(My.Resources.ExpressApp_Q_format_0, UnitQ)
                End If
                Pic1.CurrentY = StartY + YSCALE * (YScaleTicks * 1.2) - 0.75 * Math.Abs(Pic1.TextHeight(GridText))
                Pic1.CurrentX = (LIMIT * SCX + 0.01 * PADX + Pic1.TextWidth("A"))
                Pic1.Print(GridText)

                'This was executed when hours were specified
                If TimeUnit = 60 Then
                    MINt = My.Resources.MainMenu_Time__hrs_
                Else
                    MINt = My.Resources.ExpressApp_Time__min_
                End If
                GridText = MINt
                Pic1.CurrentX = LIMIT * SCX
                Pic1.CurrentY = (StartY - 1.5 * Math.Abs(Pic1.TextHeight(GridText)))
                Pic1.Print(MINt)

                'plot site title
                Pic1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeBold(Pic1.Font, True)
                Pic1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeSize(Pic1.Font, 10)
                GridText = HydName
                ' The site title sits at 1.25 axis heights and the frequency line at 1.15, both
                ' centered over the data width; the font goes back to 8 point plain before the
                ' second.
                Pic1.CurrentY = StartY + YSCALE * (YScaleTicks * 1.25) - (0.5 * Math.Abs(Pic1.TextHeight(GridText)))
                Pic1.CurrentX = XMINV + 0.5 * PADX - 0.5 * Pic1.TextWidth(GridText)
                Pic1.Print(GridText)

                Pic1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeBold(Pic1.Font, False)
                Pic1.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeSize(Pic1.Font, 8)
                GridText = String.Format(My.Resources.MainMenu__0__yr_frequency, Microsoft.VisualBasic.Compatibility.VB6.Format(FI(Sc), "0"))
                Pic1.CurrentY = StartY + YSCALE * (YScaleTicks * 1.15) - (0.5 * Math.Abs(Pic1.TextHeight(GridText)))
                Pic1.CurrentX = XMINV + 0.5 * PADX - 0.5 * Pic1.TextWidth(GridText)
                Pic1.Print(GridText)

                ' Inflow curve: CurrentX and CurrentY are set to the first sample so the
                ' single-point Line calls in the loop trace from there.
                Pic1.DrawWidth = 3
                Pic1.CurrentX = XMINV
                'a new line
                Pic1.CurrentY = StartY + Hyd(XMINV)

                For ixx = XMINV To HydNPoints
                    icY = StartY + Hyd(ixx)
                    icX = ixx
                    Pic1.Line(icX, icY, HydColorIn)
                Next ixx

                'a new line to Hydrograph
                If (QTarget(Sc).EngValue > 0) And ErrorCalcStop = False Then
                    ' Storage shading is a vertical line every SCX/6 samples (at least 1) wherever
                    ' inflow lies above outflow, e.g. SCX 120 shades every 20th sample.
                    J = SCX / 6
                    If J < 1 Then J = 1
                    Pic1.DrawWidth = 1
                    For ixx = XMINV To HydNPoints Step J
                        icY = StartY + Hyd(ixx)
                        icX = ixx
                        icY1 = StartY + HOut(ixx)
                        If icY > icY1 Then Pic1.Line(icX, icY, icX, icY1, HydReqStorColor, False, False)
                    Next ixx

                    Pic1.DrawWidth = 3
                    Pic1.CurrentX = XMINV
                    'a new line
                    Pic1.CurrentY = StartY + HOut(XMINV)
                    ' SCS outflow is traced every second sample, other types every sample.
                    If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then J = 2 Else J = 1
                    For ixx = XMINV To HydNPoints Step J
                        icY = StartY + HOut(ixx)
                        icX = ixx
                        Pic1.Line(icX, icY, HydColorOut)
                    Next ixx
                End If

                'a new line Target Hydrograph
                ixx = GridCR.RowSel - 3
                If ixx >= 0 Then
                    If ixx > HydNPoints Then ixx = HydNPoints
                    Pic1.DrawWidth = 3
                    Pic1.FillColor = HydColorOut
                    Pic1.FillStyle = 0
                    icY = StartY + Hyd(ixx)
                    icX = ixx
                    ' Marker radius is 0.4% of the scaled width, so it keeps its size relative to
                    ' the window when zoomed.
                    Pic1.Circle(icX, icY, 0.004 * Pic1.ScaleWidth, HydColorOut, , , 1)

                    If (QTarget(Sc).EngValue > 0) And ErrorCalcStop = False Then
                        Pic1.DrawWidth = 3
                        Pic1.FillColor = HydColorIn
                        Pic1.FillStyle = 0
                        icY = StartY + HOut(ixx)
                        icX = ixx
                        Pic1.Circle(icX, icY, (0.004 * Pic1.ScaleWidth), HydColorIn, , , 1)
                    End If
                End If

                Pic1.DrawWidth = 3
                ' The legend row sits about 3.5 text heights below the axis. Each entry is a short
                ' colored line, 5% of the data width long, followed by its text.
                GridText = String.Format(My.Resources.MainMenu___Runoff_Hyd___Qp____0___1_, Microsoft.VisualBasic.Compatibility.VB6.Format(QPK(Sc).Value, UnitFormat), UnitQ)
                ' The volume text joins the inflow legend only when there is no target flow and
                ' the volume curve is off.
                If (QTarget(Sc).EngValue <= 0) And VolumeOn = False Then
                    GridText = GridText & "; " & String.Format(My.Resources.MainMenu_Hyd__Volume____0___1_, Microsoft.VisualBasic.Compatibility.VB6.Format(VOL(Sc).Value / ndx, YFormat), UnitVol)
                    If Not UnitConvertersManager.IsSI Then
                        ' Dividing the English-unit volume by 43560, the cubic feet in an
                        ' acre-foot, gives the acre-foot figure.
                        GridText = GridText & "; " & String.Format(My.Resources.MainMenu__0___acft_, Microsoft.VisualBasic.Compatibility.VB6.Format(VOL(Sc).EngValue / 43560, "0.000"))
                    End If
                End If
                Pic1.CurrentY = StartY - (3.5 * Math.Abs(Pic1.TextHeight(GridText)))
                Pic1.CurrentX = XMINV
                icY = Pic1.CurrentY
                icX = Pic1.CurrentX + 0.05 * PADX
                Pic1.Line(Pic1.CurrentX, Pic1.CurrentY, icX, icY, HydColorIn, False, False)
                Pic1.CurrentY = Pic1.CurrentY + 0.5 * Math.Abs(Pic1.TextHeight(GridText))
                Pic1.Print(GridText)
                Pic1.CurrentX = (Pic1.CurrentX + Pic1.TextWidth(GridText))
                If (QTarget(Sc).EngValue > 0) And ErrorCalcStop = False Then
                    GridText = My.Resources.MainMenu___Outflow_Hyd_
                    Pic1.CurrentY = StartY - (3.5 * Math.Abs(Pic1.TextHeight(GridText)))
                    Pic1.CurrentX = Pic1.CurrentX + 0.05 * PADX
                    icY = Pic1.CurrentY
                    icX = Pic1.CurrentX + 0.05 * PADX
                    Pic1.Line(Pic1.CurrentX, Pic1.CurrentY, icX, icY, HydColorOut, False, False)
                    Pic1.CurrentY = Pic1.CurrentY + 0.5 * Math.Abs(Pic1.TextHeight(GridText))
                    Pic1.Print(GridText)
                    Pic1.CurrentX = Pic1.CurrentX + Pic1.TextWidth(GridText)

                    ' The storage swatch starts slightly higher than the other legend entries and
                    ' spans 8% of the data width and 0.7 text heights.
                    Pic1.CurrentY = (StartY - (3.8 * Math.Abs(Pic1.TextHeight(GridText))))
                    Pic1.CurrentX = Pic1.CurrentX + 0.05 * PADX
                    icY = Pic1.CurrentY + 0.7 * Math.Abs(Pic1.TextHeight(GridText))
                    icX = Pic1.CurrentX + 0.08 * PADX
                    Pic1.FillColor = HydReqStorColor
                    Pic1.FillStyle = 3
                    Pic1.DrawWidth = 1
                    Pic1.Line(Pic1.CurrentX, Pic1.CurrentY, icX, icY, HydColorIn, True, False)
                    Pic1.FillStyle = 0
                    Pic1.FillColor = RGB(0, 0, 255)

                    Pic1.DrawWidth = 3
                    GridText = String.Format(My.Resources.MainMenu___Req__Stor____0___1_, Microsoft.VisualBasic.Compatibility.VB6.Format(MSTOR(Sc).Value, "#,##0"), UnitVol)
                    Pic1.CurrentY = (StartY - 3 * Math.Abs(Pic1.TextHeight(GridText)))
                    Pic1.Print(GridText)
                    Pic1.CurrentX = (Pic1.CurrentX + Pic1.TextWidth(GridText))
                End If
                ' Runs only with a positive VOL, since the curve divides by it. VolV sums Hyd
                ' times DUR(Sc) * 60 per sample, and its share of VOL(Sc).EngValue is scaled to
                ' the full axis height, so 100% meets the top tick. Example: half the volume on a
                ' 0 to 40 axis plots at 20. The first loop adds the samples before XMINV so a
                ' zoomed curve starts at the right height.
                If VolumeOn And VOL(Sc).EngValue > 0 Then
                    VolV = 0
                    For ixx = 1 To XMINV
                        VolV = VolV + Hyd(ixx - 1) * DUR(Sc) * 60
                    Next ixx
                    Pic1.CurrentX = XMINV
                    Pic1.CurrentY = StartY + (VolV / VOL(Sc).EngValue) * YScaleTicks * YSCALE
                    Pic1.DrawWidth = 2
                    For ixx = XMINV + 1 To HydNPoints
                        VolV = VolV + Hyd(ixx - 1) * DUR(Sc) * 60
                        icY = StartY + (VolV / VOL(Sc).EngValue) * YScaleTicks * YSCALE
                        icX = ixx
                        Pic1.Line(icX, icY, HydVolColor)
                    Next ixx
                    If QTarget(Sc).EngValue = 0 Then 'hyd volume is not plotted with qreq
                        GridText = My.Resources.MainMenu___Hyd_Volume___
                        ' Volume text uses two decimals below 1000 and grouped whole numbers from
                        ' 1000 up.
                        If (VOL(Sc).EngValue < 1000) Then
                            GridText &= String.Format("{0} {1}", Microsoft.VisualBasic.Compatibility.VB6.Format(VOL(Sc).Value, "0.00"), UnitVol)
                        Else
                            GridText &= String.Format("{0} {1}", Microsoft.VisualBasic.Compatibility.VB6.Format(VOL(Sc).Value, "#,###"), UnitVol)
                        End If

                        If Not UnitConvertersManager.IsSI Then
                            GridText = GridText & "; " & String.Format(My.Resources.MainMenu__0___acft_, Microsoft.VisualBasic.Compatibility.VB6.Format(VOL(Sc).EngValue / 43560, "0.000"))
                        End If

                        Pic1.CurrentY = StartY - 3.5 * Math.Abs(Pic1.TextHeight(GridText))
                        Pic1.CurrentX = XMINV + 0.45 * PADX
                        icY = Pic1.CurrentY
                        icX = Pic1.CurrentX + 0.05 * PADX
                        Pic1.Line(Pic1.CurrentX, Pic1.CurrentY, icX, icY, HydVolColor, False, False)
                        Pic1.CurrentY = Pic1.CurrentY + 0.5 * Math.Abs(Pic1.TextHeight(GridText))
                        Pic1.Print(GridText)
                    End If
                End If
                Me.Cursor = Cursors.Default
                ' Disables the handler before the normal exit.
                On Error GoTo 0
            End If
        End If

        Exit Sub

ErrorHandler:
        ' Reached from any error raised while drawing the chart. It reports a generic message and
        ' resets the cursor, leaving the plot as far as it got.
        Msg = My.Resources.MainMenu_An_error_occurred_while_trying_to_plot__Please_check_data_
        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.MainMenu_Plotting_Error)
        Me.Cursor = Cursors.Default
        On Error GoTo 0
    End Sub

End Class
