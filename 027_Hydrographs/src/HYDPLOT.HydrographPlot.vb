' Draws one hydrograph chart for hydrograph HN at frequency index FIndex onto the Pic surface, or
' hands off to PlotHydAll when the All box is checked. GraphType 0 plots flow against time and
' GraphType 1 plots elevation against time. The code fills the summary labels first, then picks
' the x window (Points) for the operation type in OGR, and derives the x tick spacing SCX and the
' y ticks, refined through CoordinateConverter. It then sets the user scale, draws the grid, axis
' labels, titles and legend rows, then the curves for that operation type, an optional cumulative
' volume curve, and an exfiltration note. TimeUnit and MaxXPoints are chosen on the first call
' when zero and then kept on later calls. Any runtime error after the handler is armed jumps to
' L1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing
Partial Friend Class HYDPLOT
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Reads and writes many shared fields (Points, SCX, TimeUnit, MaxXPoints, XMINV, LIMIT,
	''' StartY, YSCALE and others), so later code on the form sees the values left by the last plot.
	''' </summary>
	Private Sub PlotHyd()
        Dim I As Short
        Dim J As Short
        Dim F As Short
        Dim Qtemp As Single
        Dim CombNum As Short
        ' Declared as Object, so with Option Strict Off the formatting calls that use it are
        ' late-bound.
        Dim PlotVol As Object
        Dim s As String
        Dim XXX As Single
        Dim YYY As Single
        ' Horizontal position along the second legend row, below the first row. Each reservoir key
        ' entry placed there moves it right by a quarter of the plot width.
        Dim flKeyNotesRowOffset As Single
        ' Returns before the wait cursor, labels or scale are touched, so PlotHydAll owns the
        ' whole drawing in that case.
        If AllCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            PlotHydAll()
            Exit Sub
        End If

        Pic.CreateHydroGraphics()
        Pic.FontSize = 8
        Pic.DrawStyle = 0
        Pic.FillStyle = 0
        Pic.FillColor = RGB(0, 0, 255)
        ' Restored both at the normal end and in the L1 handler, which are the only exits after
        ' this point.
        Cursor = System.Windows.Forms.Cursors.WaitCursor


        RainStyleBut.Enabled = False

        ' A frequency index outside 1..8 is replaced by the first index from 1 to IDF whose
        ' ACTIVEP flag is set.
        If FIndex < 1 Or FIndex > 8 Then
            For FIndex = 1 To IDF
                If ACTIVEP(FIndex) = True Then Exit For
            Next FIndex
        End If

        ' Errors raised before this line, such as in the FIndex search, are not caught by L1.
        On Error GoTo L1
        ' The volume menu is offered only when both the peak and the volume exceed 0.001.
        ' Otherwise VolumeOn is forced off, which later suppresses the volume curve and the
        ' percent labels on the right axis.
        If QPK(HN, FIndex).EngValue > 0.001 And Vol(HN, FIndex).EngValue > 0.001 Then
            MNUOptionsVol.Enabled = True
            MNUOptionsVol.Checked = VolumeOn
        Else
            MNUOptionsVol.Enabled = False
            VolumeOn = False
            MNUOptionsVol.Checked = VolumeOn
        End If

        ' Elevation mode shows maximum elevation and maximum storage, and disables AllCheck, so
        ' the combined plot is reachable only in flow mode.
        If GraphType = 1 Then
            Label4.Text = My.Resources.hydplot_MxEl__
            QPEAK.Text = HHVB6.Format(MEL(HN, FIndex).EngValue * SIElevFactor, UnitFormat) & " " & UnitFeet
            Label1.Text = My.Resources.hydplot_Max_Stor__
            AllCheck.Enabled = False
        Else
            Label4.Text = My.Resources.hydplot_Qpk__
            ' FormatCode is given the scaled peak itself, so the number format can depend on the
            ' size of the value.
            QPEAK.Text = HHVB6.Format(QPK(HN, FIndex).EngValue * SIQFactor, FormatCode(QPK(HN, FIndex).EngValue * SIQFactor)) & " " & UnitQ
            Label1.Text = My.Resources.hydplot_Hyd__Volume__
            AllCheck.Enabled = True
        End If

        ' MetricPlot 1 scales the volume by SIQFactor. Every other setting divides by SFPAC
        ' without SIQFactor and switches between three decimals and whole thousands-grouped
        ' numbers through AcreFeet.
        Select Case MetricPlot
            Case 1 'English
                If GraphType = 1 Then
                    PlotVol = MSTOR(HN, FIndex).EngValue * SIQFactor
                    VOLUME.Text = HHVB6.Format(PlotVol, "#,##0.00") & " " & UnitVol
                Else
                    PlotVol = Vol(HN, FIndex).EngValue * SIQFactor
                    VOLUME.Text = HHVB6.Format(PlotVol, "#,##0.00") & " " & UnitVol
                End If
            Case Else
                If GraphType = 1 Then
                    PlotVol = MSTOR(HN, FIndex).EngValue / SFPAC
                Else
                    PlotVol = Vol(HN, FIndex).EngValue / SFPAC
                End If
                Select Case AcreFeet
                    Case True
                        VOLUME.Text = HHVB6.Format(PlotVol, "0.000") & " " & UnitVol
                    Case Else
                        VOLUME.Text = HHVB6.Format(PlotVol, "#,##0") & " " & UnitVol
                End Select
        End Select

        ' PondNo picks the pond whose tailwater, exfiltration settings and legend name are used
        ' further down: InterRN when PondConnect is set, RN otherwise.
        If (PondConnect(HN)) Then
            PondNo = InterRN(HN)
        Else
            PondNo = RN(HN)
        End If

        ' YMAXV starts at -1000, but every branch of the OGR Select below assigns it. YMINV stays
        ' 0 in flow mode.
        YMAXV = -1000
        YMINV = 0
        XMAXV = 0
        ' SCX still holds the tick spacing from the previous plot here, because it is recomputed
        ' only further down. With XMINMOD 2 and an old SCX of 30, the plot starts at step 60.
        ' Negative results are clamped to 0.
        XMINV = XMINMOD * SCX
        If XMINV < 0 Then XMINV = 0
        If GraphType = 1 Then
            YMINV = H(0, 0, FIndex)
            ' In elevation mode the y range starts at H(0, 0, FIndex), or at the lower IEvT start
            ' when a connected pond begins lower.
            If IEvT(0, HN, FIndex) < H(0, 0, FIndex) And PondConnect(HN) = True Then YMINV = IEvT(0, HN, FIndex)
        End If

        ' HX is a copy of HN. The drawing below uses HX, while a few labels still read HN, with
        ' the same result.
        HX = HN
        ' Each operation type sets the y maximum, enables the rainfall and elevation controls that
        ' apply to it, and picks Points. Points is the last step index whose value reaches 1% of
        ' the peak, plus one.
        Select Case OGR(HX)
            Case Enums.EnumOGR.HydroApp_SBUH_Runoff, Enums.EnumOGR.HydroApp_SCS_Runoff
                RAIN.Enabled = True
                ELVSTBUT.Enabled = False
                MNUGraphHyeto.Enabled = True
                MNUGraphElvsT.Enabled = False
                YMAXV = QPK(HX, FIndex).EngValue
                Select Case DIST(HX)
                    Case Enums.EnumDIST.HydroApp_Synthetic
                        ' For example, with a peak of 10 and step 45 being the last at or above
                        ' 0.1, Points becomes 46. Points is assigned only when a step qualifies
                        ' and is not reset before the scan.
                        For I = XMINV To PN - 1
                            If H(I, HX, FIndex) >= 0.01 * QPK(HX, FIndex).EngValue Then
                                Points = I
                            End If
                        Next
                        ' With no qualifying step, the window becomes 3 steps (2 + 1).
                        If Points = 0 Then
                            Points = 2
                        End If
                        Points = Points + 1
                    Case Else
                        For I = XMINV To PN - 1
                            If H(I, HX, FIndex) >= 0.01 * QPK(HX, FIndex).EngValue Then
                                Points = I
                            End If
                        Next
                        If Points = 0 Then
                            Points = 2
                        End If
                        Points = Points + 1
                End Select

                ' A zero or negative peak falls back to a fixed 60-step window.
                If QPK(HX, FIndex).EngValue <= 0 Then Points = 60
            Case Enums.EnumOGR.HydroApp_Rational
                YMAXV = QPK(HX, FIndex).EngValue
                ' The window is TC times the sum of ALF and RLF. With TC 10, ALF 1 and RLF 2, it
                ' is 30 steps.
                Points = TC(HX) * (ALF(HX) + RLF(HX))
                RAIN.Enabled = False
                ELVSTBUT.Enabled = False
                MNUGraphHyeto.Enabled = False
                MNUGraphElvsT.Enabled = False
                If QPK(HX, FIndex).EngValue <= 0 Then Points = 60
            Case Enums.EnumOGR.HydroApp_Mod__Rational
                YMAXV = QPK(HX, FIndex).EngValue
                ' With TC 10 and MRSDF 2, the window is 10 × (1 + 2) = 30 steps.
                Points = TC(HX) * (1 + MRSDF(HX, FIndex))
                RAIN.Enabled = False
                ELVSTBUT.Enabled = False
                MNUGraphHyeto.Enabled = False
                MNUGraphElvsT.Enabled = False
                If QPK(HX, FIndex).EngValue <= 0 Then Points = 60
            Case Enums.EnumOGR.HydroApp_Dekalb
                YMAXV = QPK(HX, FIndex).EngValue
                Points = TC(HX) * 10
                RAIN.Enabled = False
                ELVSTBUT.Enabled = False
                MNUGraphHyeto.Enabled = False
                MNUGraphElvsT.Enabled = False
                If QPK(HX, FIndex).EngValue <= 0 Then Points = 60
            Case Enums.EnumOGR.HydroApp_Reservoir
                If GraphType = 0 Then
                    ' In flow mode the y maximum comes from the B(HX) series. For a connected pond
                    ' it is raised to the largest InH + H(a(HX)) sum, because that summed curve is
                    ' drawn later and must fit. This scan runs to PN inclusive.
                    YMAXV = QPK(B(HX), FIndex).EngValue
                    If PondConnect(HX) = True And a(HX) > 0 Then
                        For I = 0 To PN
                            If InH(I, HX, FIndex) + H(I, a(HX), FIndex) > YMAXV Then
                                YMAXV = InH(I, HX, FIndex) + H(I, a(HX), FIndex)
                            End If
                        Next
                    End If
                Else
                    'reservoir in elevation mode  ( detention time not implemented )
                    YMAXV = MEL(HX, FIndex).EngValue
                    ' In elevation mode the top is the larger of MEL and, for a connected pond,
                    ' InMEL.
                    If PondConnect(HX) = True And InMEL(HX, FIndex).EngValue > YMAXV Then
                        YMAXV = InMEL(HX, FIndex).EngValue
                    End If
                End If
                RAIN.Enabled = False
                ELVSTBUT.Enabled = True
                MNUGraphHyeto.Enabled = False
                MNUGraphElvsT.Enabled = True
                If GraphType = 0 Then
                    ' The window follows HX's own series when its peak is positive, and the B(HX)
                    ' series otherwise.
                    If QPK(HX, FIndex).EngValue > 0.0# Then
                        For I = XMINV To PN - 1
                            If H(I, HX, FIndex) >= 0.01 * QPK(HX, FIndex).EngValue Then
                                Points = I
                            End If
                        Next
                    Else
                        For I = XMINV To PN - 1
                            If H(I, B(HX), FIndex) >= 0.01 * QPK(B(HX), FIndex).EngValue Then
                                Points = I
                            End If
                        Next
                    End If
                Else
                    'resevoir in elevation mode graphtype = 1
                    If QPK(HX, FIndex).EngValue > 0 Then
                        For I = XMINV To PN - 1
                            If H(I, HX, FIndex) >= 0.01 * QPK(HX, FIndex).EngValue Then
                                Points = I
                            End If
                        Next
                    Else
                        For I = XMINV To PN - 1
                            ' With no positive HX peak in elevation mode, a step counts only when
                            ' H(I, 0) is at or above ELE(0, RN(HX)) and the B(HX) series is above
                            ' 1% of its peak.
                            If (H(I, 0, FIndex) >= ELE(0, RN(HX)).EngValue And H(I, B(HX), FIndex) >= 0.01 * QPK(B(HX), FIndex).EngValue) Then
                                Points = I
                            End If
                        Next
                    End If
                End If
                If Points = 0 Then
                    Points = 2
                End If
                Points = Points + 1
            Case Enums.EnumOGR.HydroApp_Diversion1
                ' The y range and window follow the a(HX) series. A non-positive peak of HX itself
                ' still forces the 60-step window.
                YMAXV = QPK(a(HX), FIndex).EngValue
                RAIN.Enabled = False
                ELVSTBUT.Enabled = False
                MNUGraphHyeto.Enabled = False
                MNUGraphElvsT.Enabled = False
                For I = XMINV To PN - 1
                    If H(I, a(HX), FIndex) >= 0.01 * QPK(a(HX), FIndex).EngValue Then
                        Points = I
                    End If
                Next
                If Points = 0 Then
                    Points = 2
                End If
                Points = Points + 1
                If QPK(HX, FIndex).EngValue <= 0 Then Points = 60
            Case Else
                ' Reach plots scale to the B(HX) peak, and other types to their own peak.
                If OGR(HX) = Enums.EnumOGR.HydroApp_Reach Then
                    YMAXV = QPK(B(HX), FIndex).EngValue
                Else
                    YMAXV = QPK(HX, FIndex).EngValue
                End If

                RAIN.Enabled = False
                ELVSTBUT.Enabled = False
                MNUGraphHyeto.Enabled = False
                MNUGraphElvsT.Enabled = False
                For I = XMINV To PN - 1
                    If H(I, HX, FIndex) >= 0.01 * QPK(HX, FIndex).EngValue Then
                        Points = I
                    End If
                Next
                If Points = 0 Then
                    Points = 2
                End If
                Points = Points + 1
                If QPK(HX, FIndex).EngValue <= 0 Then Points = 60
        End Select

        ' A nonzero MaxXPoints overrides the computed window. The first plot stores its window
        ' there, so redraws keep the same x extent while it stays nonzero.
        If MaxXPoints > 0 Then Points = MaxXPoints
        XMAXV = Points
        If MaxXPoints = 0 Then MaxXPoints = Points

        ' Both branches do the same: QMax keeps the raw maximum, and YMAXV is raised past it with
        ' Fix(YMAXV + 1), so 12.4 becomes 13 and 12 also becomes 13.
        If GraphType = 0 Then
            QMax = YMAXV
            YMAXV = Fix(YMAXV + 1)
            DATUM = YMINV
        Else
            QMax = YMAXV
            YMAXV = Fix(YMAXV + 1)
            DATUM = YMINV
        End If

        HT = YMAXV

        ' TimeUnit 0 means not yet chosen. Minutes are chosen when Points × DUR is at most 182,
        ' and hours (60) otherwise. For example, 100 steps of DUR 5 gives 500, so hours are used
        ' and the menu checks follow.
        If TimeUnit = 0 Then
            If Points * DUR(HN) <= 182 Then
                TimeUnit = 1
                TPEAK.Text = HHVB6.Format(TPK(HN, FIndex), "0") & My.Resources.HydroApp__min
                BottomTitle = My.Resources.HydroApp_Time__min_
                MNUOptionsTimeHrs.Checked = False
                MNUOptionsTimeMin.Checked = True
                UnitHr = False
            Else
                TimeUnit = 60
                TPEAK.Text = HHVB6.Format(TPK(HN, FIndex) / TimeUnit, "0.00") & My.Resources.HydroApp__hrs
                BottomTitle = My.Resources.HydroApp_Time__hrs_
                MNUOptionsTimeHrs.Checked = True
                MNUOptionsTimeMin.Checked = False
                UnitHr = True
            End If
        Else
            ' Once chosen, TimeUnit is reused. Any value other than 60 is labelled as minutes.
            Select Case TimeUnit
                Case 60
                    TPEAK.Text = HHVB6.Format(TPK(HN, FIndex) / TimeUnit, "0.00") & My.Resources.HydroApp__hrs
                    BottomTitle = My.Resources.HydroApp_Time__hrs_
                Case Else
                    TPEAK.Text = HHVB6.Format(TPK(HN, FIndex), "0") & My.Resources.HydroApp__min
                    BottomTitle = My.Resources.HydroApp_Time__min_
            End Select
        End If

        ' A hydrograph with no positive peak shows n/a instead of a peak time.
        If QPK(HN, FIndex).EngValue <= 0 Then TPEAK.Text = My.Resources.HydroApp_n_a

        Pic.FontSize = 8
        Pic.DrawStyle = 0
        Pic.FillStyle = 0
        Pic.FillColor = RGB(0, 0, 255)
        ' The style is reapplied and the surface cleared just before drawing, so nothing from the
        ' previous plot remains.
        Pic.Cls()

        PADX = XMAXV - XMINV
        Pic.DrawWidth = 1

        ' SCX is the x tick spacing in steps, about a tenth of the window. Spans of 360 or more
        ' are rounded to a multiple of 60. For example, Points 400 gives 40, and CShort(40 / 60) =
        ' 1 gives 60. If that rounds to 0, 60 / DUR is used.
        If Points * DUR(HN) >= 360 Then
            SCX = CShort(Points / 10)
            SCX = CShort(SCX / 10) * 10
            SCX = CShort(SCX / 60) * 60
            If SCX <= 0 Then SCX = CShort(60 / DUR(HN))
        Else
            ' For short spans the spacing is rounded to tens and is never smaller than DUR. For
            ' example, Points 100 gives 10. CShort rounds halves to even, so 2.5 becomes 2.
            SCX = CShort(Points / 10)
            SCX = CShort(SCX / 10) * 10
            If SCX < DUR(HN) Then SCX = DUR(HN)
        End If

        ' The y step is aimed at about 7 ticks and then refined. For example, with HT 13 and
        ' StartY 0, Fix(13 / 7) = 1 covers only 7, so the step becomes 2.
        YScaleTicks = 7
        StartY = Fix(DATUM)
        YSCALE = Fix((HT - StartY) / YScaleTicks)

        If YSCALE * YScaleTicks < HT - StartY Then
            YSCALE = YSCALE + 1
        End If

        ' Steps from 6 to 99 are snapped to tens. For example, 23 becomes 20 and 7 becomes 10.
        If YSCALE > 5 And YSCALE < 100 Then
            YSCALE = CShort(YSCALE / 10) * 10
        End If

        ' The tick count is recomputed from the final step. It drops one tick if fewer already
        ' span the range, adds one if the span does not exceed the range, and drops the top tick
        ' if the tick below it already exceeds QMax. For example, HT 13 with step 2 ends at 7
        ' ticks, reaching 14.
        YScaleTicks = CShort((HT - StartY) / YSCALE) + 1
        If YSCALE * (YScaleTicks - 1) >= HT - StartY Then
            YScaleTicks = YScaleTicks - 1
        End If

        If YSCALE * YScaleTicks <= HT - StartY Then YScaleTicks = YScaleTicks + 1

        If YSCALE * (YScaleTicks - 1) > QMax And YScaleTicks > 1 Then YScaleTicks = YScaleTicks - 1

        ' Small ranges collapse to one tick and switch to 10 ticks of 0.1, or 0.05 below a QMax of
        ' 0.5, or 0.01 below 0.1. For example, QMax 0.3 gives HT 1, one tick, then 10 × 0.05, with
        ' a top of 0.5.
        If YScaleTicks = 1 Then
            YScaleTicks = 10
            YSCALE = 0.1
        End If
        If (YScaleTicks = 10 And QMax < 0.5) Then
            YScaleTicks = 10
            YSCALE = 0.05
        End If
        If (YScaleTicks = 10 And QMax < 0.1) Then
            YScaleTicks = 10
            YSCALE = 0.01
        End If

        ' The unit factor passed depends on the mode: SIQFactor for flow and SIElevFactor for
        ' elevation. The converter's start, increment and tick count replace the values computed
        ' above.
        Dim cc As New CoordinateConverter(CSng(IIf(GraphType = 0, SIQFactor, SIElevFactor)), StartY, YSCALE, YScaleTicks)
        YSCALE = cc.NewIncrement
        YScaleTicks = cc.NewNumOfTicks
        StartY = cc.NewStartValue

        ' LIMIT is the number of x ticks. With 16 or more, the spacing is doubled. The window is
        ' then rounded up to whole ticks. For example, XMAXV 46 with SCX 10 gives LIMIT 5 and
        ' XMAXV 50.
        LIMIT = Int(XMAXV / SCX)

        If LIMIT >= 16 Then
            SCX = SCX * 2
            LIMIT = Int(XMAXV / SCX)
        End If
        If LIMIT * SCX < XMAXV Then
            LIMIT = LIMIT + 1
            If LIMIT * SCX >= XMAXV Then
                XMAXV = LIMIT * SCX
            End If
        Else
            If (LIMIT * SCX) < XMAXV Then
                LIMIT = LIMIT + 1
                If LIMIT * SCX >= XMAXV Then
                    XMAXV = LIMIT * SCX
                End If
            End If
        End If

        XMAXV = LIMIT * SCX

        ' The rounded window becomes the number of steps drawn, but it is capped at PN - 1 so the
        ' step loops below stay within that bound.
        Points = XMAXV
        If (CShort(Points) > CShort(PN - 1)) Then
            Points = PN - 1
            XMAXV = Points
        End If

        PADX = XMAXV - XMINV
        ' The margins around the data area are 31% of the y span below the axis for labels and
        ' legend rows, 25% above for titles, 14% of the x span on the left and 15% on the right.
        PlotBottom = StartY - 0.31 * (YSCALE * YScaleTicks)

        SX1 = XMINV - 0.14 * PADX
        SY1 = StartY + 1.25 * (YSCALE * YScaleTicks)
        SX2 = XMAXV + 0.15 * PADX
        SY2 = PlotBottom

        ' The larger y value is passed first. The rest of the drawing assumes y grows upward,
        ' placing text below the axis at StartY minus multiples of the text height.
        Pic.Scale(SX1, SY1, SX2, SY2)
        Pic.ForeColor = QBColor(0)
        Pic.DrawWidth = 1
        Pic.FillStyle = 1

        ' InterYScale is the number of light grid lines per y tick. For example, a step of 20
        ' becomes 10, then 6.67, then 5. A step of 2 stays 2. A step below 1 becomes 1 and then 5
        ' when there are several ticks.
        InterYScale = Fix(YSCALE)
        If InterYScale < 1 Then InterYScale = 1
        If InterYScale > 6 Then InterYScale = YSCALE / 2
        If InterYScale > 6 Then InterYScale = YSCALE / 3
        If InterYScale > 5 Then InterYScale = 5
        If InterYScale = 1 And YScaleTicks > 1 Then InterYScale = 5

        For I = 0 To YScaleTicks - 1
            IncV = I
            ' The lines fall at fractions k / InterYScale above each tick, so the last one
            ' coincides with the next major line.
            For J = 1 To CShort(InterYScale)
                IncV = IncV + (1 / InterYScale)
                Pic.Line(XMINV, StartY + IncV * YSCALE, LIMIT * SCX, StartY + IncV * YSCALE, RGB(200, 200, 200), False, False)
            Next J
        Next I

        ' Hour labels are whole numbers when the span is 24 hours or more. Otherwise they get one
        ' decimal, unless there are 18 or more ticks. Minute labels are always whole numbers.
        If TimeUnit = 60 Then
            If ((LIMIT * SCX - XMINV) * DUR(HX) / TimeUnit) >= 24 Then
                XFormat = "0"
            Else
                XFormat = "0.0"
                If CShort(LIMIT) >= 18 Then XFormat = "0"
            End If
        Else
            XFormat = "0"
        End If
        Pic.ForeColor = QBColor(0)
        Pic.DrawWidth = 1
        For I = 0 To LIMIT
            ' Ticks before the starting step are skipped. Each label is the step position times
            ' DUR over TimeUnit, centred under its line. For example, tick 3 with SCX 10, DUR 5
            ' and hours gives 2.5.
            If I * SCX >= XMINV Then
                Pic.Line(I * SCX, StartY, I * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0), False, False)
                Pic.CurrentX = I * SCX
                s = HHVB6.Format(I * SCX * DUR(HX) / TimeUnit, XFormat)
                Pic.CurrentY = StartY - 0.5 * System.Math.Abs(Pic.TextHeight(s))
                Pic.CurrentX = Pic.CurrentX - 0.5 * Pic.TextWidth(s)
                Pic.Print(s)
            End If
        Next I

        If GraphType = 0 Then
            s = My.Resources.HydroApp_Q_ + String.Format(My.Resources.HydroApp_format_p0p, UnitQ)
        Else
            s = My.Resources.HydroApp_Elev_ + String.Format(My.Resources.HydroApp_format_p0p, UnitFeet)
        End If
        ' The y axis title sits above the top tick, to the left of the plot area.
        Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.2) - 0.75 * System.Math.Abs(Pic.TextHeight(s))
        Pic.CurrentX = XMINV - 0.01 * PADX - System.Math.Abs(Pic.TextWidth(s))
        Pic.Print(s)

        'PLOT y-axis values on left and right

        For I = 0 To YScaleTicks
            ' Each major line extends 1% of the x span past both sides as tick marks. Left labels
            ' are converted to display units with the mode's factor.
            Pic.Line(XMINV - 0.01 * PADX, CSng(StartY + (I * YSCALE)), LIMIT * SCX + 0.01 * PADX, CSng(StartY + (I * YSCALE)), RGB(0, 0, 0), False, False)
            If GraphType = 1 Then
                Qtemp = (StartY + (I * YSCALE)) * SIElevFactor
            Else
                Qtemp = (StartY + (I * YSCALE)) * SIQFactor
            End If
            s = HHVB6.Format(Qtemp, UnitFormat)
            Pic.CurrentY = StartY + (I * YSCALE) + 0.5 * System.Math.Abs(Pic.TextHeight(s))
            Pic.CurrentX = XMINV - 0.01 * PADX - 1.25 * Pic.TextWidth(s)
            Pic.Print(s)

            Pic.CurrentY = StartY + (I * YSCALE) + 0.5 * System.Math.Abs(Pic.TextHeight(s))
            Pic.CurrentX = LIMIT * SCX + 0.01 * PADX + Pic.TextWidth("A")
            ' With VolumeOn the right axis shows the percentage of the tick count instead of the
            ' left value. For example, tick 3 of 7 shows 43.
            If VolumeOn = True Then s = HHVB6.Format(CShort(I / YScaleTicks * 100), "0")
            Pic.Print(s)
        Next I

        ' The right axis title is the same as the left one, unless the right axis shows volume
        ' percent.
        If VolumeOn = False Then
            If GraphType = 0 Then
                s = My.Resources.HydroApp_Q_ + String.Format(My.Resources.HydroApp_format_p0p, UnitQ)
            Else
                s = My.Resources.HydroApp_Elev_ + String.Format(My.Resources.HydroApp_format_p0p, UnitFeet)
            End If
        Else
            s = My.Resources.HydroApp_Vol____
        End If
        Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.2) - 0.75 * System.Math.Abs(Pic.TextHeight(s))
        Pic.CurrentX = LIMIT * SCX + 0.01 * PADX + Pic.TextWidth("A")
        Pic.Print(s)

        s = BottomTitle
        Pic.CurrentX = LIMIT * SCX
        Pic.CurrentY = StartY - 2 * System.Math.Abs(Pic.TextHeight(s))
        Pic.Print(BottomTitle)

        Pic.FontBold = True
        Pic.FontSize = 10
        ' The hydrograph name is printed bold at 10 points above the plot, and the font is
        ' restored to 8 points afterwards.
        s = HYDID(HX)
        Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.25) - 0.5 * System.Math.Abs(Pic.TextHeight(s))
        Pic.CurrentX = XMINV + 0.5 * PADX - 0.5 * Pic.TextWidth(s)
        Pic.Print(s)
        Pic.FontBold = False
        Pic.FontSize = 8

        s = My.Resources.HydroApp_Hyd__No__ & HHVB6.Format(HX, "0")
        ' The subtitle adds the hydrograph number and the return period RetPd of the current
        ' frequency index.
        s = s & String.Format(My.Resources.hydplot______0__Year, HHVB6.Format(RetPd(FIndex), "0"))

        Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.15) - 0.5 * System.Math.Abs(Pic.TextHeight(s))
        Pic.CurrentX = XMINV + 0.5 * PADX - 0.5 * Pic.TextWidth(s)
        Pic.Print(s)

        Pic.DrawWidth = 3
        'Pond  output
        If GraphType = 1 Then
            If PondConnect(HX) = True Then
                Pic.DrawWidth = 2
                s = "  " & HHVB6.Format(RN(HX), "0") & ". " & RV(RN(HX))
                Pic.CurrentY = StartY - 3.25 * System.Math.Abs(Pic.TextHeight(s))
                Pic.CurrentX = XMINV
                Iy = Pic.CurrentY
                Ix = Pic.CurrentX + 0.05 * PADX
                Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(4), False, False)
                Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
                Pic.Print(s)
            End If
            Pic.DrawWidth = 3

            'Pond or junctions input
            s = "  " & HHVB6.Format(PondNo, "0") & ". " & RV(PondNo)

            Pic.CurrentY = StartY - 3.25 * System.Math.Abs(Pic.TextHeight(s))
            ' With a connected pond, the outflow pond entry takes the left slot, so this entry
            ' moves to 45% across.
            If PondConnect(HX) = True Then
                Pic.CurrentX = XMINV + 0.45 * PADX
            Else
                Pic.CurrentX = XMINV
            End If
            Iy = Pic.CurrentY
            Ix = Pic.CurrentX + 0.05 * PADX
            Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(1), False, False)
            Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
            Pic.Print(s)
        Else
            ' Outside elevation mode, the left legend entry names the main curve. Diversions
            ' append their rule: 0 adds nothing, and 1 to 4 add the flow limit, ratio, pond outlet
            ' or volume limit.
            s = My.Resources.HydroApp___Hyd_No__ & HHVB6.Format(HX, "0")
            Select Case OGR(HX)
                Case Enums.EnumOGR.HydroApp_Diversion1
                    Select Case DivertMethod(HX)
                        Case 0 'Divert all
                        Case 1
                            s = s & String.Format(My.Resources.hydplot_____Up_to__0___1_, HHVB6.Format(DivertQ(HN).EngValue * SIQFactor, UnitFormat), UnitQ)
                        Case 2
                            s = s & String.Format(My.Resources.HydroApp_____Q____0__x_Qin, HHVB6.Format(DivertRatio(HN), UnitFormat))
                        Case 3
                            s = s & My.Resources.HydroApp_____Pond_outlet
                        Case 4
                            ' Volumes of 1000 display units or more are printed as grouped whole
                            ' numbers, for example 1,500. Smaller ones get two decimals, for
                            ' example 12.30.
                            If (DivertVol(HN).EngValue / SFPAC * SIQFactor >= 1000.0#) Then
                                s = s & String.Format(My.Resources.hydplot_____Up_to__0___1_, HHVB6.Format(DivertVol(HN).EngValue / SFPAC * SIQFactor, "#,##0"), UnitVol)
                            Else
                                s = s & String.Format(My.Resources.hydplot_____Up_to__0___1_, HHVB6.Format(DivertVol(HN).EngValue / SFPAC * SIQFactor, "0.00"), UnitVol)
                            End If
                    End Select
                Case Else
                    'Do nothing special
            End Select

            Pic.CurrentY = StartY - 3.25 * System.Math.Abs(Pic.TextHeight(s))
            Pic.CurrentX = XMINV
            Iy = Pic.CurrentY
            Ix = Pic.CurrentX + 0.05 * PADX
            Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(0), False, False)
            Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
            Pic.Print(s)
        End If

        Select Case OGR(HX)
            Case Enums.EnumOGR.HydroApp_SCS_Runoff, Enums.EnumOGR.HydroApp_SBUH_Runoff, Enums.EnumOGR.HydroApp_Dekalb, Enums.EnumOGR.HydroApp_Mod__Rational, Enums.EnumOGR.HydroApp_Rational, Enums.EnumOGR.HydroApp_Manual
                ' The scan looks for the first step after the peak time where the series drops to
                ' MRQt or below, and keeps whichever of that step and the previous one lies nearer
                ' to MRQt. A straight line with slope Iy / Ix is drawn from the start to that
                ' point.
                If (OGR(HX) = Enums.EnumOGR.HydroApp_Mod__Rational) And (MRQt(HX, FIndex) > 0) Then
                    Pic.DrawWidth = 3
                    For I = XMINV To Points
                        If I * DUR(HX) > TPK(HX, FIndex) And H(I, HX, FIndex) <= MRQt(HX, FIndex) Then
                            If System.Math.Abs(H(I, HX, FIndex) - MRQt(HX, FIndex)) < System.Math.Abs(H(I - 1, HX, FIndex) - MRQt(HX, FIndex)) Then
                                Iy = H(I, HX, FIndex)
                                Ix = I
                            Else
                                Iy = H(I - 1, HX, FIndex)
                                Ix = I - 1
                            End If
                            Pic.Line(XMINV, Iy / Ix * XMINV, Ix, Iy, LColor(4), False, False)
                            YYY = Iy
                            XXX = Ix
                            Exit For
                        End If
                    Next I
                    Pic.DrawWidth = 1
                    Pic.CurrentX = XMINV
                    Pic.CurrentY = StartY + H(XMINV, HX, FIndex)
                    Pic.DrawWidth = 1
                    ' Vertical strokes between the curve and that sloped line fill the storage
                    ' area. If no step qualified, XXX stays 0 and this loop draws nothing.
                    For I = XMINV + 1 To CShort(XXX)
                        Iy = (YYY) / (XXX) * I
                        Pic.Line(I, H(I, HX, FIndex), I, Iy, LColor(4), False, False)
                    Next I
                    ' The storage label is drawn with a hatched swatch (FillStyle 3). Fill
                    ' settings are then reset to the solid blue defaults that other shapes here
                    ' assume.
                    s = String.Format(My.Resources.hydplot___Mod__Rational_Est__Storage____0___1_, (HHVB6.Format((MRStor(HX, FIndex) * SIQFactor / SFPAC), (AcreText))), UnitVol)
                    Pic.CurrentY = StartY - 2.9 * System.Math.Abs(Pic.TextHeight(s))
                    Pic.CurrentX = XMINV + 0.25 * PADX
                    Iy = Pic.CurrentY - 0.7 * System.Math.Abs(Pic.TextHeight(s))
                    Ix = Pic.CurrentX + 0.08 * PADX
                    Pic.FillColor = LColor(4)
                    Pic.FillStyle = 3
                    Pic.DrawWidth = 1
                    Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(1), True, False)
                    Pic.FillStyle = 0
                    Pic.FillColor = RGB(0, 0, 255)
                    Pic.CurrentY = StartY - 2.75 * System.Math.Abs(Pic.TextHeight(s))
                    Pic.Print(s)
                End If
                ' CurrentX and CurrentY are seeded with the first sample, and each three-argument
                ' Line call then extends the curve to the next step.
                Pic.CurrentX = XMINV
                Pic.CurrentY = StartY + H(XMINV, HX, FIndex)
                Pic.DrawWidth = 3
                For I = XMINV To Points
                    Iy = StartY + H(I, HX, FIndex)
                    Ix = I
                    Pic.Line(Ix, Iy, LColor(0))
                Next I

            Case Enums.EnumOGR.HydroApp_Reach, Enums.EnumOGR.HydroApp_Reservoir
                ' PLOT Reservoir Data
                If GraphType = 1 Then
                    'Turn control log plot to elev vs time scale
                    Pic.CurrentX = XMINV
                    ' Elevation series are drawn at their raw values, without the StartY offset
                    ' that flow curves add.
                    Pic.CurrentY = H(XMINV, 0, FIndex)
                    Pic.DrawWidth = 3

                    For F = XMINV + 1 To Points
                        Iy = H(F, 0, FIndex)
                        Ix = F
                        Pic.Line(Ix, Iy, LColor(1))
                    Next F

                    If PondConnect(HX) Then
                        Pic.CurrentX = XMINV
                        Pic.CurrentY = IEvT(XMINV, HX, FIndex)
                        Pic.DrawWidth = 2

                        For F = XMINV + 1 To Points
                            Iy = IEvT(F, HX, FIndex)
                            Ix = F
                            Pic.Line(Ix, Iy, LColor(4))
                        Next F
                    End If

                    ' A tailwater level above zero is drawn as a dashed horizontal line across the
                    ' full width. Its legend goes on the second row only while the right axis is
                    ' not showing volume.
                    If TAIL(PondNo).EngValue > 0.0# Then
                        Pic.CurrentX = XMINV
                        Pic.CurrentY = CSng(TAIL(PondNo).EngValue)
                        Ix = LIMIT * SCX
                        Pic.DrawWidth = 1
                        Pic.DrawStyle = 1
                        Pic.Line(Ix, TAIL(PondNo).EngValue, QBColor(0))
                        If VolumeOn = False Then
                            s = My.Resources.HydroApp___Tailwater_Elev___ + HHVB6.Format(TAIL(PondNo).EngValue * SIElevFactor, UnitFormat)
                            Pic.CurrentY = StartY - 4.5 * System.Math.Abs(Pic.TextHeight(s))
                            Pic.CurrentX = XMINV
                            Iy = Pic.CurrentY
                            Ix = Pic.CurrentX + 0.08 * PADX
                            Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, (QBColor(0)), False, False)
                            Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
                            Pic.Print(s)
                            Pic.DrawStyle = 0
                            Pic.DrawWidth = 3
                        End If
                    End If
                Else        ' Turn control flow plot
                    ' For required storage, the band is shaded wherever the B(HX) curve lies above
                    ' the comparison curve. The comparison is the exfiltration plus outflow sum
                    ' when exfiltration is extracted and its rate is positive, and the plain
                    ' outflow otherwise. The shading is skipped for connected ponds.
                    If OGR(HX) = Enums.EnumOGR.HydroApp_Reservoir And MNUOptionsReqStor.Checked = True Then
                        If ExtractExfilOutflow(PondNo) = True And EXFILRATE(PondNo).EngValue > 0 Then
                            Pic.CurrentX = XMINV
                            Pic.CurrentY = StartY + (HExfil(XMINV, FIndex) + H(XMINV, HX, FIndex))
                            Pic.DrawWidth = 2
                            For I = XMINV To Points
                                Iy = StartY + (HExfil(I, FIndex) + H(I, HX, FIndex))
                                Ix = I
                                Pic.Line(Ix, Iy, LColor(4))
                            Next I
                            If (PondConnect(HX) = False) Then
                                Pic.DrawWidth = 1
                                For I = XMINV To Points
                                    Iy = StartY + H(I, B(HX), FIndex)
                                    Ix = I
                                    Iy1 = StartY + (HExfil(I, FIndex) + H(I, HX, FIndex))
                                    If (Iy > Iy1) Then
                                        Pic.Line(Ix, Iy, Ix, Iy1, LColor(4), False, False)
                                    End If
                                Next I
                            End If
                        Else
                            If (PondConnect(HX) = False) Then
                                Pic.DrawWidth = 1
                                For I = XMINV To Points
                                    Iy = StartY + H(I, B(HX), FIndex)
                                    Ix = I
                                    Iy1 = StartY + H(I, HX, FIndex)
                                    If (Iy > (Iy1)) Then
                                        Pic.Line(Ix, Iy, Ix, Iy1, LColor(4), False, False)
                                    End If
                                Next I
                            End If
                        End If
                    End If
                    ' The B(HX) curve is drawn in colour 1 at width 3, after the shading, so it
                    ' stays on top of it.
                    Pic.CurrentX = XMINV
                    Pic.CurrentY = StartY + H(XMINV, B(HX), FIndex)
                    Pic.DrawWidth = 3
                    For I = XMINV To Points
                        Iy = StartY + H(I, B(HX), FIndex)
                        Ix = I
                        Pic.Line(Ix, Iy, LColor(1))
                    Next I

                    ' With the upper-pond option, InH is drawn, then the a(HX) series and the InH
                    ' + a(HX) sum that the y maximum was widened for.
                    If (PondConnect(HX) = True And MNUOptionsUpper.Checked = True) Then
                        Pic.CurrentX = XMINV
                        Pic.CurrentY = StartY + InH(XMINV, HX, FIndex)
                        Pic.DrawWidth = 3
                        For I = XMINV To Points
                            Iy = StartY + InH(I, HX, FIndex)
                            Ix = I
                            Pic.Line(Ix, Iy, LColor(8))
                        Next I
                        If a(HX) > 0 And OGR(a(HX)) <> 0 Then
                            Pic.CurrentX = XMINV
                            Pic.CurrentY = StartY + (H(XMINV, a(HX), FIndex))
                            Pic.DrawWidth = 2
                            For I = XMINV To Points
                                Iy = StartY + H(I, a(HX), FIndex)
                                Ix = I
                                Pic.Line(Ix, Iy, LColor(2))
                            Next I
                            Pic.CurrentX = XMINV
                            Pic.CurrentY = StartY + (H(XMINV, a(HX), FIndex) + InH(XMINV, HX, FIndex))
                            Pic.DrawWidth = 2
                            For I = XMINV To Points
                                Iy = StartY + (H(I, a(HX), FIndex) + InH(I, HX, FIndex))
                                Ix = I
                                Pic.Line(Ix, Iy, LColor(3))
                            Next I
                        End If
                    End If

                    ' The HX curve is drawn after the others in this branch so it lies on top.
                    Pic.CurrentX = XMINV
                    Pic.CurrentY = StartY + H(XMINV, HX, FIndex)
                    Pic.DrawWidth = 3
                    For I = XMINV To Points
                        Iy = StartY + H(I, HX, FIndex)
                        Ix = I
                        Pic.Line(Ix, Iy, LColor(0))
                    Next I
                    '       PLOT EXFILTRATION CURVE
                    If MNUExfilOn.Checked Then
                        ' The exfiltration curve is plotted only for reservoirs whose pond has a
                        ' positive exfiltration rate.
                        If OGR(HX) = Enums.EnumOGR.HydroApp_Reservoir And EXFILRATE(PondNo).EngValue > 0.0# Then
                            Pic.CurrentX = XMINV
                            Pic.CurrentY = StartY + (HExfil(XMINV, FIndex))
                            Pic.DrawWidth = 2
                            For I = XMINV To Points
                                Iy = StartY + HExfil(I, FIndex)
                                Ix = I
                                Pic.Line(Ix, Iy, LColor(5))
                            Next I
                        End If
                    End If
                    If (OGR(HX) = Enums.EnumOGR.HydroApp_Reservoir) And (MNUOptionsDetentionTime.Checked = True) Then
                        Pic.DrawWidth = 1
                        Pic.DrawStyle = 0
                        ' The centre-of-mass x value is divided by DUR to get a step position. It
                        ' is drawn only when it falls strictly inside the plotted window. A dotted
                        ' line rises from the centroid to halfway between the B(HX) peak and the
                        ' top of the axis, and a small marker sits a quarter of the way, capped
                        ' one text height below the top.
                        If (CenterOfMass(B(HX), FIndex, 0) / DUR(HX) < LIMIT * SCX) And (CenterOfMass(B(HX), FIndex, 0) / DUR(HX) > XMINV) Then
                            Pic.DrawStyle = 2
                            Pic.CurrentX = CenterOfMass(B(HX), FIndex, 0) / DUR(HX)    'center of mass of the INFLOW hydrograph to the reservoir
                            Pic.CurrentY = CenterOfMass(B(HX), FIndex, 1)
                            Iy = StartY + YSCALE * YScaleTicks
                            Iy = (QPK(B(HX), FIndex).EngValue) + ((Iy - (QPK(B(HX), FIndex).EngValue)) * 0.5)
                            Ix = CenterOfMass(B(HX), FIndex, 0) / DUR(HX)
                            Pic.Line(Ix, Iy, RGB(0, 0, 0))
                            Pic.DrawStyle = 0
                            Pic.DrawWidth = 3
                            Pic.FillColor = LColor(1)
                            Pic.FillStyle = 0
                            Ix = CenterOfMass(B(HX), FIndex, 0) / DUR(HX)
                            Iy = CenterOfMass(B(HX), FIndex, 1)
                            Pic.Circle(Ix, Iy, 0.004 * Pic.ScaleWidth, LColor(1), Single.NaN, Single.NaN, 1.0!)
                            Pic.DrawWidth = 2
                            Pic.FillColor = QBColor(0)
                            Pic.FillStyle = 0
                            Ix = CenterOfMass(B(HX), FIndex, 0) / DUR(HX)
                            Iy = StartY + YSCALE * YScaleTicks
                            Iy = (QPK(B(HX), FIndex).EngValue) + ((Iy - QPK(B(HX), FIndex).EngValue) * 0.25)
                            If Iy > StartY + YSCALE * YScaleTicks - 1 * System.Math.Abs(Pic.TextHeight("A")) Then
                                Iy = StartY + YSCALE * YScaleTicks - 1 * System.Math.Abs(Pic.TextHeight("A"))
                            End If
                            Pic.Circle(Ix, Iy, 0.002 * Pic.ScaleWidth, QBColor(0), Single.NaN, Single.NaN, 1.0!)
                        End If

                        Pic.DrawWidth = 1
                        Pic.DrawStyle = 0
                        ' The outflow marker uses the same B(HX)-based height as the inflow
                        ' marker, so both sit on one horizontal line. The line drawn between them
                        ' is labelled with their time difference. For example, centroids of 300
                        ' and 420 with TimeUnit 60 give 2.00 hrs.
                        If CenterOfMass(HX, FIndex, 0) / DUR(HX) < LIMIT * SCX And CenterOfMass(HX, FIndex, 0) / DUR(HX) > XMINV Then
                            'center of mass of the OUTFLOW hydrograph
                            Pic.DrawStyle = 2
                            Pic.CurrentX = CenterOfMass(HX, FIndex, 0) / DUR(HX)
                            Pic.CurrentY = CenterOfMass(HX, FIndex, 1)
                            Iy = StartY + YSCALE * YScaleTicks
                            Iy = (QPK(B(HX), FIndex).EngValue) + ((Iy - QPK(B(HX), FIndex).EngValue) * 0.5)
                            Ix = CenterOfMass(HX, FIndex, 0) / DUR(HX)
                            Pic.Line(Ix, Iy, RGB(0, 0, 0))
                            Pic.DrawStyle = 0
                            Pic.DrawWidth = 3
                            Pic.FillColor = LColor(0)
                            Pic.FillStyle = 0
                            Ix = CenterOfMass(HX, FIndex, 0) / DUR(HX)
                            Iy = CenterOfMass(HX, FIndex, 1)
                            Pic.Circle(Ix, Iy, 0.004 * Pic.ScaleWidth, LColor(0), Single.NaN, Single.NaN, 1.0!)
                            Pic.DrawWidth = 2
                            Pic.FillColor = QBColor(0)
                            Pic.FillStyle = 0
                            Ix = CenterOfMass(HX, FIndex, 0) / DUR(HX)
                            Iy = StartY + YSCALE * YScaleTicks
                            Iy = (QPK(B(HX), FIndex).EngValue) + ((Iy - (QPK(B(HX), FIndex).EngValue)) * 0.25)
                            If Iy > StartY + YSCALE * YScaleTicks - 1 * System.Math.Abs(Pic.TextHeight("A")) Then
                                Iy = StartY + YSCALE * YScaleTicks - 1 * System.Math.Abs(Pic.TextHeight("A"))
                            End If
                            Pic.Circle(Ix, Iy, 0.002 * Pic.ScaleWidth, QBColor(0), Single.NaN, Single.NaN, 1.0!)
                            Pic.DrawWidth = 1
                            Pic.DrawStyle = 2
                            Pic.CurrentX = (CenterOfMass(B(HX), FIndex, 0) / DUR(HX) - (0.01 * PixelsToTwipsX(Pic.ClientRectangle.Width)))
                            Pic.CurrentY = Iy
                            Ix = (CenterOfMass(HX, FIndex, 0) / DUR(HX) + SCX)
                            Pic.Line(Ix, Iy, RGB(0, 0, 0))
                            Pic.DrawStyle = 0
                            If TimeUnit = 1 Then
                                XFormat = "0"
                            Else
                                XFormat = "0.00"
                            End If
                            s = " " & HHVB6.Format((CenterOfMass(HX, FIndex, 0) - CenterOfMass(B(HX), FIndex, 0)) / TimeUnit, XFormat)
                            Pic.CurrentY = Iy - 0.5 * Pic.TextHeight(s)
                            If TimeUnit = 1 Then
                                s = s & My.Resources.HydroApp__min
                            Else
                                s = s & My.Resources.HydroApp__hrs
                            End If
                            Pic.Print(s)
                        End If
                    End If

                    ' The second legend row starts at the left edge and is filled by the reservoir
                    ' key entries below.
                    flKeyNotesRowOffset = 0.0!

                    'Plot inflow hyd
                    Pic.DrawWidth = 3
                    ' The inflow legend sits at 25% across on the first row.
                    s = My.Resources.HydroApp___Hyd_No__ & HHVB6.Format(B(HX), "0")
                    Pic.CurrentY = StartY - 3.25 * System.Math.Abs(Pic.TextHeight(s))
                    Pic.CurrentX = XMINV + 0.25 * PADX
                    Iy = Pic.CurrentY
                    Ix = Pic.CurrentX + 0.05 * PADX
                    Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(1), False, False)

                    Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
                    Pic.Print(s)

                    ' The swatch corners are ordered with Max and Min so the filled box draws
                    ' correctly. The total shown is MSTOR plus InMSTOR, converted with SIQFactor
                    ' and SFPAC.
                    If OGR(HX) = Enums.EnumOGR.HydroApp_Reservoir And MNUOptionsReqStor.Checked = True Then
                        Pic.CurrentY = Pic.CurrentY + 0.3 * System.Math.Abs(Pic.TextHeight(s)) / 2.0!
                        Pic.CurrentX = XMINV + 0.5 * PADX
                        Iy = Pic.CurrentY + 0.7 * System.Math.Abs(Pic.TextHeight(s))
                        Ix = Pic.CurrentX + 0.08 * PADX
                        Pic.FillColor = LColor(4)
                        Pic.FillStyle = 3
                        Pic.DrawWidth = 1
                        Pic.Line(Pic.CurrentX, Math.Max(Pic.CurrentY, Iy), Ix, Math.Min(Pic.CurrentY, Iy), LColor(1), True, False)
                        Pic.FillStyle = 0
                        Pic.FillColor = RGB(0, 0, 255)
                        Pic.DrawWidth = 3
                        s = String.Format(My.Resources.hydplot___Total_storage_used____0___1_, (HHVB6.Format(((MSTOR(HX, FIndex).EngValue + InMSTOR(HX, FIndex).EngValue) * SIQFactor / SFPAC), (AcreText))), UnitVol)
                        Pic.CurrentY = StartY - 2.75 * System.Math.Abs(Pic.TextHeight(s))
                        Pic.Print(s)
                    End If

                    ' The centre-of-mass key takes the first slot of the second row and moves the
                    ' offset a quarter width for the entries that follow.
                    If OGR(HX) = Enums.EnumOGR.HydroApp_Reservoir And MNUOptionsDetentionTime.Checked = True Then
                        Pic.FillColor = LColor(0)
                        s = My.Resources.HydroApp_____Center_of_mass
                        Iy = StartY - 4.5 * System.Math.Abs(Pic.TextHeight(s))
                        Ix = XMINV
                        flKeyNotesRowOffset = 0.25 * PADX
                        Pic.Circle(Ix, Iy, 0.004 * Pic.ScaleWidth, LColor(0), Single.NaN, Single.NaN, 1.0!)
                        Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
                        Pic.Print(s)
                    End If

                    If OGR(HX) = Enums.EnumOGR.HydroApp_Reservoir And MNUExfilOn.Checked Then
                        Pic.DrawWidth = 2
                        s = My.Resources.HydroApp___Exfil_Hyd
                        Pic.CurrentY = StartY - 4.5 * System.Math.Abs(Pic.TextHeight(s))
                        Pic.CurrentX = XMINV + flKeyNotesRowOffset
                        Iy = Pic.CurrentY
                        Ix = Pic.CurrentX + 0.05 * PADX
                        flKeyNotesRowOffset = flKeyNotesRowOffset + 0.25 * PADX
                        Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(5), False, False)
                        Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
                        Pic.Print(s)
                    End If

                    ' Each upper-pond key (outflow pond, a(HX) and inflow pond) takes the next
                    ' quarter-width slot on the second row.
                    If PondConnect(HX) And MNUOptionsUpper.Checked Then
                        s = My.Resources.HydroApp___Outflow_Pond_ & Format(RN(HX), "")
                        Pic.CurrentY = StartY - 4.5 * System.Math.Abs(Pic.TextHeight(s))
                        Pic.CurrentX = XMINV + flKeyNotesRowOffset
                        Iy = Pic.CurrentY
                        Ix = Pic.CurrentX + 0.05 * PADX
                        flKeyNotesRowOffset = flKeyNotesRowOffset + 0.25 * PADX
                        Pic.DrawWidth = 3
                        Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(8), False, False)
                        Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
                        Pic.Print(s)
                        If a(HX) > 0 And OGR(a(HX)) <> 0 Then
                            s = My.Resources.HydroApp___Hyd_No__ & Format(a(HX), "")
                            Pic.CurrentY = StartY - 4.5 * System.Math.Abs(Pic.TextHeight(s))
                            Pic.CurrentX = XMINV + flKeyNotesRowOffset
                            Iy = Pic.CurrentY
                            Ix = Pic.CurrentX + 0.05 * PADX
                            flKeyNotesRowOffset = flKeyNotesRowOffset + 0.25 * PADX
                            Pic.DrawWidth = 2
                            Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(2), False, False)
                            Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
                            Pic.Print(s)
                            s = My.Resources.HydroApp___Inflow_Pond_ & Format(InterRN(HX), "")
                            Pic.CurrentY = StartY - 4.5 * System.Math.Abs(Pic.TextHeight(s))
                            Pic.CurrentX = XMINV + flKeyNotesRowOffset
                            Iy = Pic.CurrentY
                            Ix = Pic.CurrentX + 0.05 * PADX
                            flKeyNotesRowOffset = flKeyNotesRowOffset + 0.25 * PADX
                            Pic.DrawWidth = 2
                            Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(3), False, False)
                            Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
                            Pic.Print(s)
                        End If
                    End If

                End If
            ' Diversions show the a(HX) series labelled as inflow at 40% and the B(HX) series
            ' labelled as the difference at 70%. The HX curve is drawn last, and its legend was
            ' already written at the left.
            Case Enums.EnumOGR.HydroApp_Diversion1
                Pic.CurrentX = XMINV
                Pic.CurrentY = StartY + H(XMINV, a(HX), FIndex)
                Pic.DrawWidth = 3
                For I = XMINV To Points
                    Iy = StartY + H(I, a(HX), FIndex)
                    Ix = I
                    Pic.Line(Ix, Iy, LColor(1))
                Next I

                s = String.Format(My.Resources.hydplot___Hyd_No___0_____Inflow, HHVB6.Format(a(HX), "0"))
                Pic.CurrentY = StartY - 3.25 * System.Math.Abs(Pic.TextHeight(s))
                Pic.CurrentX = XMINV + 0.4 * PADX
                Iy = Pic.CurrentY
                Ix = Pic.CurrentX + 0.05 * PADX
                Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(1), False, False)
                Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
                Pic.Print(s)

                Pic.CurrentX = XMINV
                Pic.CurrentY = StartY + H(XMINV, B(HX), FIndex)
                Pic.DrawWidth = 3
                For I = XMINV To Points
                    Iy = StartY + H(I, B(HX), FIndex)
                    Ix = I
                    Pic.Line(Ix, Iy, LColor(8))
                Next I

                s = My.Resources.HydroApp___Hyd_No__ & HHVB6.Format(B(HX), "0")
                s = s & String.Format(My.Resources.hydplot______0__minus__1_, HHVB6.Format(a(HX), "0"), HHVB6.Format(HX, "0"))
                Pic.CurrentY = StartY - 3.25 * System.Math.Abs(Pic.TextHeight(s))
                Pic.CurrentX = XMINV + 0.7 * PADX
                Iy = Pic.CurrentY
                Ix = Pic.CurrentX + 0.05 * PADX
                Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(8), False, False)
                Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
                Pic.Print(s)

                Pic.CurrentX = XMINV
                Pic.CurrentY = StartY + H(XMINV, HX, FIndex)
                Pic.DrawWidth = 3
                For I = XMINV To Points
                    Iy = StartY + H(I, HX, FIndex)
                    Ix = I
                    Pic.Line(Ix, Iy, LColor(0))
                Next I
            Case Enums.EnumOGR.HydroApp_Combine
                CombNum = 0
                ' Each earlier hydrograph 1..HX-1 selected in COMBOSEL is drawn in its own colour
                ' LColor(CombNum). The first three keys fill row one at 25%, 50% and 75%, and
                ' later ones continue on row two. For example, the fifth selected key lands at 50%
                ' of row two.
                For J = 0 To HX - 2
                    If COMBOSEL(HX, J + 1) Then
                        CombNum = CombNum + 1
                        Pic.CurrentX = XMINV
                        Pic.CurrentY = StartY + H(XMINV, J + 1, FIndex)
                        Pic.DrawWidth = 2
                        For I = XMINV To Points
                            Iy = StartY + H(I, J + 1, FIndex)
                            Ix = I
                            Pic.Line(Ix, Iy, LColor(CombNum))
                        Next I
                        s = My.Resources.HydroApp___Hyd_No__ & HHVB6.Format(J + 1, "0")
                        If CombNum <= 3 Then
                            Pic.CurrentY = StartY - 3.25 * System.Math.Abs(Pic.TextHeight(s))
                            Pic.CurrentX = XMINV + CombNum * 0.25 * PADX
                        Else
                            Pic.CurrentY = StartY - 4.5 * System.Math.Abs(Pic.TextHeight(s))
                            Pic.CurrentX = XMINV + (CombNum - 3) * 0.25 * PADX
                        End If
                        Iy = Pic.CurrentY
                        Ix = Pic.CurrentX + 0.05 * PADX
                        Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(CombNum), False, False)
                        Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
                        Pic.Print(s)
                    End If
                Next J

                ' The combined HX curve is drawn over the components in colour 0.
                Pic.CurrentX = XMINV
                Pic.CurrentY = StartY + H(XMINV, HX, FIndex)
                Pic.DrawWidth = 3
                For I = XMINV To Points
                    Iy = StartY + H(I, HX, FIndex)
                    Ix = I
                    Pic.Line(Ix, Iy, LColor(0))
                Next I
        End Select

        ' IF SELECTED, PLOT HYDROGRAPH VOLUME = GraphVol
        GraphVol = 0.0#
        ' The running sum adds H × DUR × 60 per step, starting with the steps before XMINV so the
        ' curve begins at the right fraction. Dividing by Vol and multiplying by the full axis
        ' height makes 100% land on the top tick, matching the right-hand percent labels.
        If VolumeOn = True And Vol(HX, FIndex).EngValue > 0.0# Then
            For F = 1 To CShort(XMINV)
                GraphVol = GraphVol + H(F - 1, HX, FIndex) * DUR(HX) * 60
            Next F
            Pic.CurrentX = XMINV
            Pic.CurrentY = StartY + (GraphVol / Vol(HX, FIndex).EngValue) * YScaleTicks * YSCALE
            Pic.DrawWidth = 2
            For F = XMINV + 1 To Points
                GraphVol = GraphVol + H(F - 1, HX, FIndex) * DUR(HX) * 60
                Iy = StartY + (GraphVol / Vol(HX, FIndex).EngValue) * YScaleTicks * YSCALE
                Ix = F
                Pic.Line(Ix, Iy, LColor(7))
            Next F
            s = My.Resources.HydroApp___Hyd_Volume
            Pic.CurrentY = StartY - 4.5 * System.Math.Abs(Pic.TextHeight(s))
            ' The volume key sits at the left, except for flow-mode reservoirs, where it follows
            ' the key entries already placed on the second row.
            If GraphType = 1 Or OGR(HX) <> Enums.EnumOGR.HydroApp_Reservoir Then
                Pic.CurrentX = XMINV
            Else
                Pic.CurrentX = XMINV + flKeyNotesRowOffset
            End If
            Iy = Pic.CurrentY
            Ix = Pic.CurrentX + 0.05 * PADX
            Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(7), False, False)
            Pic.CurrentY = Pic.CurrentY + 0.5 * System.Math.Abs(Pic.TextHeight(s))
            Pic.Print(s)
        End If

        If OGR(HX) = Enums.EnumOGR.HydroApp_Reservoir And GraphType = 0 Then
            s = ""
            ' With no positive exfiltration rate, s stays empty and the 6-point note prints
            ' nothing.
            If EXFILRATE(PondNo).EngValue > 0.0# And ExtractExfilOutflow(PondNo) = True Then
                s = My.Resources.hydplot__Exfiltration_extracted_from_Outflow
            ElseIf EXFILRATE(PondNo).EngValue > 0.0# And ExtractExfilOutflow(PondNo) = False Then
                s = My.Resources.hydplot__Outflow_includes_exfiltration
            End If
            Pic.FontSize = 6
            Pic.CurrentY = StartY + YSCALE * YScaleTicks + 1.2 * System.Math.Abs(Pic.TextHeight(s))
            Pic.CurrentX = XMINV
            Pic.Print(s)
            Pic.FontSize = 8
        End If

        ' NPoints receives the final window, already rounded to whole x ticks and capped at PN -
        ' 1, before FillGrid runs.
        NPoints = Points
        FillGrid()
        Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0

        Exit Sub
' Shows a generic plotting error and restores the cursor. Anything already drawn stays on Pic, and
' RainStyleBut stays disabled.
L1:
        Msg = My.Resources.HydroApp_Plotting_error__Cannot_plot_
        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
        Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
    End Sub
    
End Class
