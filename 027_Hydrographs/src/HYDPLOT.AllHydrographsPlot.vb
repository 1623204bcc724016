' Draws every active design-frequency hydrograph of the current hydrograph number on one chart,
' and handles the plot window's buttons and activation. PlotHydAll scans each active frequency to
' find the x extent and the largest peak, then picks minutes or hours and builds tick spacings for
' both axes. It then draws the grid, labels and legend, traces each curve with the selected
' frequency (FIndex) emphasised, and fills the peak and volume readouts. It relies on shared
' module state (HN, FIndex, TimeUnit, MaxXPoints, GraphType, SCX, XMINMOD, Points), which
' activation sets before plotting and the exit handler resets, so a new window recomputes units
' and extent. Event handlers replot through PlotHyd or Hyetograph depending on GraphType.
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing

Partial Friend Class HYDPLOT
	Inherits System.Windows.Forms.Form

	Private Sub PlotHydAll()
        ' The names are crossed: YMaximum collects the largest x extent (point count) and XMaximum
        ' the largest discharge; they are swapped back into XMAXV and YMAXV after the scan.
        Dim YMaximum, XMaximum As Single
        ' Serves only as the constant True in the acre-feet Select Case near the end.
        Dim DoThisOnce As Boolean = True


        Pic.CreateHydroGraphics
        Pic.FontSize = 8
        Pic.DrawStyle = 0
        Pic.FillStyle = 0 'SOLID FILL
        Pic.FillColor = RGB(0, 0, 255)
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        RainStyleBut.Enabled = False
        MNUOptionsVol.Enabled = False

        Dim VolValue As Object
        Dim YY As String
        Dim K1, J1, N, FreqIndex As Short
        ' Running maximum of MRSDF across all frequencies; it starts at 0 and is not reset per
        ' frequency, so modified-rational extents use the largest factor seen.
        Dim XPrecipFactor As Single = 0

        ' Any runtime error in the scan or drawing jumps to L0, which reports a plotting error and
        ' restores the cursor.
        On Error GoTo L0

        'Set the maximum y axis and minimum y axis values
            YMAXV = -1000
            YMINV = 0
            XMAXV = 0
            ' XMINV is the start offset XMINMOD times the tick spacing SCX left by the previous
            ' plot, with negatives clamped to 0. Activation sets XMINMOD to 0, so a fresh window
            ' starts at the first ordinate.
            XMINV = XMINMOD * SCX 'Default XMIN value
            If XMINV < 0 Then XMINV = 0

            For FreqIndex = 1 To IDF 'Use All Hydrographs

            If ACTIVEP(FreqIndex) Then

                'Determine the maximum x axis value
                HX = HN

                ' Each hydrograph type sets which rainfall and elevation controls are usable,
                ' takes its peak for the y extent, and sets Points, the number of ordinates to
                ' show.
                Select Case OGR(HX)
                    Case Enums.EnumOGR.HydroApp_SBUH_Runoff, Enums.EnumOGR.HydroApp_SCS_Runoff
                        'hydrograph is an input hydrograph, compute the maximum y
                        RAIN.Enabled = True
                        ELVSTBUT.Enabled = False
                        MNUGraphHyeto.Enabled = True
                        MNUGraphElvsT.Enabled = False
                        YMAXV = QPK(HX, FreqIndex).EngValue
                        Select Case DIST(HX)
                        Case Enums.EnumDIST.HydroApp_Synthetic
                            'Find the last point on the hydrograph
                            'greater than 1% of the maximum
                            For N = XMINV To PN - 1
                                If H(N, HX, FreqIndex) >= 0.01 * QPK(HX, FreqIndex).EngValue Then
                                    Points = N
                                End If
                            Next N
                            If Points = 0 Then Points = 2
                            Points = Points + 1
                        Case Else
                            'Find the last point on the hydrograph
                            'greater than 1% of the maximum
                            For N = XMINV To PN - 1
                                If H(N, HX, FreqIndex) >= 0.01 * QPK(HX, FreqIndex).EngValue Then
                                    Points = N
                                End If
                            Next N
                            If Points = 0 Then Points = 2
                            Points = Points + 1
                        End Select
                    Case Enums.EnumOGR.HydroApp_Rational

                        'Find the last point on the hydrograph
                        YMAXV = QPK(HX, FreqIndex).EngValue
                        ' Rational hydrographs end at TC times the sum of ALF and RLF instead of
                        ' at a scan of the ordinates.
                        Points = TC(HX) * (ALF(HX) + RLF(HX))
                        RAIN.Enabled = False
                        ELVSTBUT.Enabled = False
                        MNUGraphHyeto.Enabled = False
                        MNUGraphElvsT.Enabled = False
                    Case Enums.EnumOGR.HydroApp_Mod__Rational
                        YMAXV = QPK(HX, FreqIndex).EngValue
                        'Find the maximum precipitation factor
                        For N = 1 To IDF
                            If MRSDF(HX, N) > XPrecipFactor Then
                                XPrecipFactor = MRSDF(HX, N)
                            End If
                        Next N
                        ' Length is TC times one plus the largest MRSDF factor over all IDF
                        ' frequencies.
                        Points = TC(HX) * (1 + XPrecipFactor)
                        RAIN.Enabled = False
                        ELVSTBUT.Enabled = False
                        MNUGraphHyeto.Enabled = False
                        MNUGraphElvsT.Enabled = False
                    Case Enums.EnumOGR.HydroApp_Dekalb
                        YMAXV = QPK(HX, FreqIndex).EngValue
                        Points = TC(HX) * 10
                        RAIN.Enabled = False
                        ELVSTBUT.Enabled = False
                        MNUGraphHyeto.Enabled = False
                        MNUGraphElvsT.Enabled = False
					Case Enums.EnumOGR.HydroApp_Reservoir
                        'Find the last point on the hydrograph
                        'greater than 1% of the maximum
                        YMAXV = QPK(HX, FreqIndex).EngValue
                        RAIN.Enabled = False
                        ELVSTBUT.Enabled = True
                        MNUGraphHyeto.Enabled = False
                        MNUGraphElvsT.Enabled = True
                        For N = XMINV To PN - 1
                            If H(N, HX, FreqIndex) >= 0.01 * QPK(HX, FreqIndex).EngValue Then
                                Points = N
                            End If
                        Next N
                        If Points = 0 Then Points = 2
                        Points = Points + 1
					Case Enums.EnumOGR.HydroApp_Diversion1
                        'Find the last point on the hydrograph
                        'greater than 1% of the maximum
                        YMAXV = QPK(A(HX), FreqIndex).EngValue
                        RAIN.Enabled = False
                        ELVSTBUT.Enabled = False
                        MNUGraphHyeto.Enabled = False
                        MNUGraphElvsT.Enabled = False
                        For N = XMINV To PN - 1
                            If H(N, A(HX), FreqIndex) >= 0.01 * QPK(A(HX), FreqIndex).EngValue Then
                                Points = N
                            End If
                        Next N
                        If Points = 0 Then Points = 2
                        Points = Points + 1
                    Case Else
						If OGR(HX) = Enums.EnumOGR.HydroApp_Reach Then
							' Reach peaks come from hydrograph B(HX), but the 1% scan below still
							' reads HX's own ordinates and peak.
							YMAXV = QPK(B(HX), FreqIndex).EngValue
						Else
							YMAXV = QPK(HX, FreqIndex).EngValue
						End If
						RAIN.Enabled = False
						ELVSTBUT.Enabled = False
						MNUGraphHyeto.Enabled = False
						MNUGraphElvsT.Enabled = False
                        'Find the last point on the hydrograph
                        'greater than 1% of the maximum
                        For N = XMINV To PN - 1
                            If H(N, HX, FreqIndex) >= 0.01 * QPK(HX, FreqIndex).EngValue Then
                                Points = N
                            End If
                        Next N
                        If Points = 0 Then Points = 2
                        Points = Points + 1
                End Select

                ' A nonzero MaxXPoints overrides the computed length. When it is 0, the first
                ' active frequency sets it, so every later frequency in this loop takes that same
                ' count.
                If MaxXPoints > 0 Then Points = MaxXPoints

                    XMAXV = Points
                If MaxXPoints = 0 Then MaxXPoints = Points

                ' Keeps the largest extent and the largest peak over the active frequencies.
                If YMaximum < XMAXV Then YMaximum = XMAXV
                'y axis maximum - Largest Discharge
                If XMaximum < YMAXV Then XMaximum = YMAXV
            End If
            Next FreqIndex

            XMAXV = YMaximum
            YMAXV = XMaximum
            Points = XMAXV

        ' From here on FreqIndex is the selected frequency, used for the Tpeak text.
        FreqIndex = FIndex

            QMax = YMAXV
            ' QMax keeps the exact peak, while the axis top is Fix(peak + 1), so 12.4 and 12.0
            ' both give 13.
            YMAXV = Fix(YMAXV + 1)
            DATUM = YMINV
            HT = YMAXV

            'Step 1. Get units of time and Tpeak
        If TimeUnit = 0 Then
            If Points * DUR(HN) <= 122 Then
                TimeUnit = 1
                TPEAK.Text = HHVB6.Format(TPK(HN, FreqIndex), "0") & My.Resources.HydroApp__min
                BottomTitle = My.Resources.HydroApp_Time__min_
                MNUOptionsTimeHrs.Checked = False
                MNUOptionsTimeMin.Checked = True
            Else
                TimeUnit = 60
                TPEAK.Text = HHVB6.Format(TPK(HN, FreqIndex) / TimeUnit, "0.00") & My.Resources.HydroApp__hrs
                BottomTitle = My.Resources.HydroApp_Time__hrs_
                MNUOptionsTimeHrs.Checked = True
                MNUOptionsTimeMin.Checked = False
            End If
        Else
		 Select Case TimeUnit
		  Case 60
                TPEAK.Text = HHVB6.Format(TPK(HN, FreqIndex) / TimeUnit, "0.00") & My.Resources.HydroApp__hrs
                BottomTitle = My.Resources.HydroApp_Time__hrs_
		  Case Else
                TPEAK.Text = HHVB6.Format(TPK(HN, FreqIndex), "0") & My.Resources.HydroApp__min
                BottomTitle = My.Resources.HydroApp_Time__min_
            End Select
        End If

        'Override Tpeak text if qpeak < or = 0
        If QPK(HN, FreqIndex).EngValue <= 0 Then
            TPEAK.Text = My.Resources.HydroApp_n_a
        End If

		Pic.FontSize = 8
		Pic.DrawStyle = 0
		Pic.FillStyle = 0			'SOLID FILL
		Pic.FillColor = RGB(0, 0, 255)

		Pic.Cls()

		PADX = XMAXV - XMINV
		Pic.DrawWidth = 1

		' The time tick spacing is about a tenth of the ordinates, rounded to a multiple of 10:
		' 180 points give 18, then CShort(1.8)*10 = 20. Short plots where this rounds to 0, such
		' as 40 points, fall back to 5.
		SCX = CShort(Points / 10)
		SCX = CShort(SCX / 10) * 10
		If SCX <= 0 Then SCX = 5

		' Starts from seven intervals. Example with HT 13 and QMax 12.4: Fix(13/7) is 1, raised to
		' 2 because 7 falls short of 13. Ticks become CShort(6.5)+1 = 7, since CShort rounds half
		' to even, and none of the checks below change it, so the axis runs to 14.
		YScaleTicks = 7
		StartY = Fix(DATUM)

		YSCALE = Fix((HT - StartY) / YScaleTicks) 'Redefine the increment
		If YSCALE * YScaleTicks < HT - StartY Then YSCALE = YSCALE + 1
		' Mid-sized increments snap to the nearest multiple of 10.
		If YSCALE > 5 And YSCALE < 100 Then YSCALE = CShort(YSCALE / 10) * 10
		YScaleTicks = CShort((HT - StartY) / YSCALE) + 1

		' These checks drop a tick that overshoots the range, add one when the top would not
		' exceed it, and drop one more if the line below the top already clears the true peak.
		If YSCALE * (YScaleTicks - 1) >= HT - StartY Then YScaleTicks = YScaleTicks - 1
		If YSCALE * (YScaleTicks) <= HT - StartY Then YScaleTicks = YScaleTicks + 1
		If (YSCALE * (YScaleTicks - 1)) > QMax And YScaleTicks > 1 Then
			YScaleTicks = YScaleTicks - 1
		End If
        ' Very small peaks collapse to one tick and instead get ten ticks of 0.1, narrowed to 0.05
        ' below a peak of 0.5 and to 0.01 below 0.1. Example: QMax 0.3 gives HT 1 and an increment
        ' of 1, is reduced to one tick by the checks above, and ends as ten ticks of 0.05.
        If YScaleTicks = 1 Then
            YScaleTicks = 10
            YSCALE = 0.1
        End If

        If YScaleTicks = 10 And QMax < 0.5 Then
            YScaleTicks = 10
            YSCALE = 0.05
        End If

        If YScaleTicks = 10 And QMax < 0.1 Then
            YScaleTicks = 10
            YSCALE = 0.01
        End If

        ' The increment and tick count are replaced by CoordinateConverter's results, built from
        ' the unit factor SIQFactor and the values above.
        Dim NewGrid As New CoordinateConverter(SIQFactor, StartY, YSCALE, YScaleTicks)
        YSCALE = NewGrid.NewIncrement
        YScaleTicks = NewGrid.NewNumOfTicks

        ' The time axis is rounded up to a whole number of ticks and capped at the last stored
        ' ordinate PN-1. Example: an extent of 183 with SCX 20 gives LIMIT 10 and XMAXV 200; with
        ' PN 151, both Points and XMAXV become 150.
        LIMIT = Int(XMAXV / SCX)
			If LIMIT * SCX < XMAXV Then
              LIMIT = LIMIT + 1
                If LIMIT * SCX >= XMAXV Then XMAXV = LIMIT * SCX
             End If

			XMAXV = LIMIT * SCX
			Points = XMAXV
            If Points > PN - 1 Then
                Points = PN - 1
                XMAXV = Points
            End If
        PADX = XMAXV - XMINV

        'Adjust the borders
            PlotBottom = StartY - 0.33 * (YSCALE * YScaleTicks)
			SX1 = XMINV - 0.14 * PADX
			SY1 = StartY + 1.25 * (YSCALE * YScaleTicks)
			SX2 = XMAXV + 0.15 * PADX
			SY2 = PlotBottom
		Pic.Scale(SX1, SY1, SX2, SY2)


		Pic.ForeColor = QBColor(0)
		Pic.DrawWidth = 1
		Pic.FillStyle = 1 'TRANSPARENT FILL
		' Sets the minor lines per major interval: the increment itself when small, otherwise
		' halved or thirded and capped at 5, and an increment of 1 gets 5. Example: 2 gives two
		' lines per interval and 20 gives 5.
		InterYScale = YSCALE
		If InterYScale > 6 Then InterYScale = YSCALE / 2
		If InterYScale > 6 Then InterYScale = YSCALE / 3
		If InterYScale > 5 Then InterYScale = 5
		If InterYScale = 1 And YScaleTicks > 1 Then
			InterYScale = 5
		End If

        'Draw minor gridlines on horizontal axes


        For J1 = 0 To YScaleTicks - 1
            IncV = J1
            ' Each step adds 1/InterYScale of an interval, so the last minor line lands on the
            ' next major line.
            For K1 = 1 To InterYScale
                IncV = IncV + 1 / InterYScale
                Pic.Line(XMINV, StartY + IncV * YSCALE, LIMIT * SCX, StartY + IncV * YSCALE, RGB(200, 200, 200), False, False)
            Next K1
        Next J1

        ' Hour labels drop their decimal when the visible span reaches 24 hours; minute labels are
        ' always whole.
        If TimeUnit = 60 Then
            If ((LIMIT * SCX - XMINV) * DUR(HX) / TimeUnit >= 24) Then
                XFormat = "0"
            Else
                XFormat = "0.0"
            End If
        Else
            XFormat = "0"
        End If
			Pic.ForeColor = QBColor(0)
			Pic.DrawWidth = 1
            'Draw vertical grid lines (on horizontal axes)
            For J1 = 0 To LIMIT
                ' Ticks left of the start offset are skipped. Labels convert an ordinate index to
                ' time: index 40 with DUR 5, shown in hours, reads 40*5/60 = 3.3.
                If J1 * SCX >= XMINV Then
                    Pic.Line(J1 * SCX, StartY, J1 * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0), False, False)
                    Pic.CurrentX = J1 * SCX
                    YY = HHVB6.Format(J1 * SCX * DUR(HX) / TimeUnit, XFormat)
                    ' Centres the label under its tick, half a text height below the axis.
                    Pic.CurrentY = StartY - 0.5 * Math.Abs(Pic.TextHeight(YY))
                    Pic.CurrentX = Pic.CurrentX - 0.5 * Pic.TextWidth(YY)
                    Pic.Print(YY)
				End If
            Next J1

            'Draw horizontal grid lines (on vertical axes)
            YY = My.Resources.HydroApp_Q_ & String.Format(My.Resources.HydroApp_format_p0p, UnitQ)
			Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.2) - 0.75 * Math.Abs(Pic.TextHeight(YY))
			Pic.CurrentX = XMINV - 0.01 * PADX - Math.Abs(Pic.TextWidth(YY))
			Pic.Print(YY)
        For J1 = 0 To YScaleTicks
            Pic.Line(XMINV - 0.01 * PADX, (StartY + J1 * YSCALE), LIMIT * SCX + 0.01 * PADX, (StartY + J1 * YSCALE), RGB(0, 0, 0), False, False)


            ' Left labels show the discharge in display units through SIQFactor.
            YY = HHVB6.Format((StartY + J1 * YSCALE) * SIQFactor, UnitFormat)
            Pic.CurrentY = StartY + J1 * YSCALE + 0.5 * Math.Abs(Pic.TextHeight(YY))
            Pic.CurrentX = XMINV - 0.01 * PADX - 1.25 * Pic.TextWidth(YY)
            Pic.Print(YY)
            Pic.CurrentY = StartY + J1 * YSCALE + 0.5 * Math.Abs(Pic.TextHeight(YY))
            Pic.CurrentX = LIMIT * SCX + 0.01 * PADX + Pic.TextWidth("A")
            If VolumeOn Then YY = HHVB6.Format(CShort(J1 / YScaleTicks * 100), "0")
            Pic.Print(YY)
        Next J1

        If VolumeOn = False Then

            YY = My.Resources.HydroApp_Q_ & String.Format(My.Resources.HydroApp_format_p0p, UnitQ)

        Else
            YY = My.Resources.HydroApp_Vol____
        End If

        Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.2) - 0.75 * Math.Abs(Pic.TextHeight(YY))
			Pic.CurrentX = LIMIT * SCX + 0.01 * PADX + Pic.TextWidth("A")
			Pic.Print(YY)

		'Print the bottom title
		YY = BottomTitle
		' The bottom title sits near the right end of the time axis, two text heights below it.
		Pic.CurrentX = LIMIT * SCX - 0.3 * Math.Abs(Pic.TextWidth(YY))
        Pic.CurrentY = StartY - 2 * Math.Abs(Pic.TextHeight(YY))
		Pic.Print(BottomTitle)
		Pic.FontBold = True
        Pic.FontSize = 10


			' The hydrograph name is centred above the grid in bold 10 pt, and the font then
			' returns to regular 8 pt for the rest.
			YY = HYDID(HX)
        Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.25) - 0.5 * Math.Abs(Pic.TextHeight(YY))
        Pic.CurrentX = XMINV + 0.5 * PADX - 0.5 * Pic.TextWidth(YY)
			Pic.Print(YY)

        Pic.FontBold = False
        Pic.FontSize = 8

        YY = My.Resources.HydroApp_Hyd__No__ & HHVB6.Format(HX, "0")
        YY = YY & String.Format(My.Resources.hydplot______0__Yr, HHVB6.Format(RetPd(FreqIndex), "0"))

			Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.15) - 0.5 * Math.Abs(Pic.TextHeight(YY))
			Pic.CurrentX = XMINV + 0.5 * PADX - 0.5 * Pic.TextWidth(YY)
			Pic.Print(YY)

        Pic.DrawWidth = 3
        YY = My.Resources.HydroApp___Hyd_No__ & HHVB6.Format(HX, "0")

        ' Legend: a short thick line in LColor(0), 5% of the time span long, followed by the
        ' hydrograph number, placed below the time labels.
        Pic.CurrentY = StartY - 3.25 * Math.Abs(Pic.TextHeight(YY))
        Pic.CurrentX = XMINV

        Iy = Pic.CurrentY
        Ix = Pic.CurrentX + 0.05 * PADX
			Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(0))

			Pic.CurrentY = Pic.CurrentY + 0.5 * Math.Abs(Pic.TextHeight(YY))
			Pic.Print(YY)

        'Plot all hydrographs, the selected frequency with a thicker line
        For FreqIndex = 1 To IDF
            If ACTIVEP(FreqIndex) Then
                Pic.CurrentX = XMINV
                Pic.CurrentY = StartY + H(XMINV, HX, FreqIndex) 'Set to the first pt on graph
                For N = XMINV To Points
                    Iy = StartY + H(N, HX, FreqIndex)
                    Ix = N
                    If FreqIndex = FIndex Then
						Pic.DrawWidth = 3
						Pic.Line(Ix, Iy, LColor(0))
					Else
                        Pic.DrawWidth = 2
                        Pic.Line(Ix, Iy, RGB(140, 140, 140))
                    End If
                Next N
            End If
        Next FreqIndex

			Label4.Text = My.Resources.hydplot_Qpk__
        ' The peak readout uses the selected frequency, scaled to display units and formatted by
        ' FormatCode for its size.
        QPEAK.Text = HHVB6.Format(QPK(HX, FIndex).EngValue * SIQFactor, FormatCode(QPK(HX, FIndex).EngValue * SIQFactor)) & " " & UnitQ


			Label1.Text = My.Resources.hydplot_Hyd__Volume__
            ' Metric volumes are scaled by SIQFactor. Otherwise the volume is divided by SFPAC,
            ' which activation sets to 43560 for acre-feet and to 1 otherwise.
            Select Case MetricPlot
             Case 1
                VolValue = (Vol(HN, FIndex).EngValue * SIQFactor)
                VOLUME.Text = HHVB6.Format(VolValue, "#,##0.00") & " " & UnitVol
            Case Else
                VolValue = (Vol(HN, FIndex).EngValue / SFPAC)
                Select Case AcreFeet
                    ' DoThisOnce is True, so this branch matches when AcreFeet is set and shows
                    ' three decimals; otherwise whole numbers with thousands separators are shown.
                    Case DoThisOnce
                        VOLUME.Text = HHVB6.Format(VolValue, "0.000") & " " & UnitVol
                    Case Else
                        VOLUME.Text = HHVB6.Format(VolValue, "#,##0") & " " & UnitVol
                End Select
        End Select

        ' FillGrid runs after NPoints holds the final plotted count.
        NPoints = Points
        FillGrid()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
        Exit Sub
L0:
        Msg = My.Resources.HydroApp_Plotting_error__Cannot_plot_
        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
        Exit Sub
    End Sub

    ''' <summary>
    ''' Any change of the All box, checked or unchecked, replots.
    ''' </summary>
    Private Sub AllCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AllCheck.CheckStateChanged
        PlotHyd()
    End Sub

    Private Sub ELVSTBUT_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ELVSTBUT.MouseDown
        RAIN.Checked = False
        QVSTBUT.Checked = False
        ' GraphType 1 selects the elevation-versus-time view before either replot path runs.
        GraphType = 1
        'Unchecking "All" replots through its CheckStateChanged handler
        If AllCheck.CheckState = CheckState.Checked Then
            AllCheck.CheckState = CheckState.Unchecked
        Else
            PlotHyd()
        End If
    End Sub

    ''' <summary>
    ''' Saves the current picture as a bitmap at a path chosen in the save dialog.
    ''' </summary>
    Private Sub EXPORTPlot()

        CMDialog1Save.FileName = vbNullString
        On Error Resume Next
        CMDialog1Save.Title = My.Resources.HydroApp_Export_Plot
        CMDialog1Save.Filter = My.Resources.HydroApp_Bitmap____bmp____bmp
        CMDialog1Save.FilterIndex = 1
        CMDialog1Save.ShowDialog()
        ' With Resume Next active, the dialog's cancel error number jumps to the completion
        ' message.
        If Err().Number = 32755 Then GoTo 100 'Cancel error

        ' An empty file name leaves without a message; otherwise pending window messages are
        ' processed before Pic.Image is written in BMP format.
        If CMDialog1Save.FileName = vbNullString Then
            Exit Sub
        Else
            System.Windows.Forms.Application.DoEvents()
            Pic.Image.Save(CMDialog1Save.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
        End If
100:
        On Error GoTo 0
        Msg = My.Resources.HydroApp_Export_Complete_
        Beep()
        MsgBox(Msg, , My.Resources.HydroApp_Export_Hydrograph)
        Exit Sub
    End Sub

    Private Sub EXITBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EXITBUT.Click
        ' Resets shared plot state so the next window opening picks its time unit, x extent and
        ' discharge view afresh.
        ImPrinting = False
        XScaleAdjusting = False
        GraphType = 0
        QVSTBUT.Checked = True
        TimeUnit = 0
        MaxXPoints = 0
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
        Exit Sub
    End Sub

    Private Sub EXPORTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EXPORTBUT.Click
        ' MNUExport's own drop-down shows at the cursor: under Mono items moved into another strip
        ' keep their first parent and are not drawn.
        MNUExport.DropDown.Show(System.Windows.Forms.Cursor.Position)


    End Sub

    Private Sub HYDPLOT_Activated()

        ' The caption is the hydrograph type name, plus the pond name for reservoirs and the
        ' linked pond when PondConnect is set.
        Me.Text = My.Resources.hydplot_Hydrograph_Plot___ & EnumFuncs.EnumToString(GetType(Enums.EnumOGR), OGR(HN), True)
        If OGR(HN) = Enums.EnumOGR.HydroApp_Reservoir Then
            Me.Text = Me.Text & " - " & RV(RN(HN))
        End If
        If PondConnect(HN) = True Then
            Me.Text = Me.Text & " --> " & RV(InterRN(HN))
        End If
        Me.Text = Me.Text

        Me.FILNAM.Text = String.Format(My.Resources.HydroApp_Hyd__No___0_____1_, HHVB6.Format(HN, "0"), HYDID(HN))

        Me.RAIN.Text = My.Resources.hydplot__Precip_

        Dim FreqNo As Short
        ' One frequency button per slot 1 to 8, enabled only when ACTIVEP marks that frequency.
        For FreqNo = 1 To 8
            Frequency(FreqNo - 1).Enabled = ACTIVEP(FreqNo)
        Next

        If OGR(HN) = Enums.EnumOGR.HydroApp_Reservoir Then
            Me.MNUOptionsReqStor.Enabled = True
            Me.MNUOptionsDetentionTime.Enabled = True
        Else
            Me.MNUOptionsReqStor.Enabled = False
            Me.MNUOptionsDetentionTime.Enabled = False
        End If
        ' PondNo is the linked pond when PondConnect is set and the hydrograph's own pond
        ' otherwise; the exfiltration menu needs a reservoir whose pond has a positive rate.
        If PondConnect(HN) = True Then
            PondNo = InterRN(HN)
        Else
            PondNo = RN(HN)
        End If
        If OGR(HN) = Enums.EnumOGR.HydroApp_Reservoir And EXFILRATE(PondNo).EngValue > 0 Then
            Me.MNUExfilOn.Enabled = True
        Else
            Me.MNUExfilOn.Enabled = False
        End If
        If OGR(HN) = Enums.EnumOGR.HydroApp_Reservoir And PondConnect(HN) = True Then
            Me.MNUOptionsUpper.Enabled = True
        Else
            Me.MNUOptionsUpper.Enabled = False
        End If

        ' An out-of-range selection falls back to the first active frequency.
        If FIndex < 1 Or FIndex > 8 Then

            For FIndex = 1 To IDF
                If ACTIVEP(FIndex) Then Exit For
            Next FIndex
        End If

        Frequency(FIndex - 1).Checked = True

        TableLayoutPanel13.Width = Size.Width - 19

        ' Metric volumes use a factor of 1. Otherwise acre-feet divide by 43560, the square feet
        ' in an acre, and the other units use 1.
        Select Case MetricPlot
            Case 1
                AcreText = "#,##0.0"
                SFPAC = 1
                UnitVol = My.Resources.HydroApp_cum
            Case Else
                If AcreFeet Then
                    SFPAC = 43560
                    AcreText = "0.000"
                Else
                    SFPAC = 1
                    AcreText = "#,##0"
                End If
        End Select

        ' While printing, the plot is neither reset nor redrawn.
        If ImPrinting Then GoTo 410
        ' Each activation restarts the time axis at the first ordinate.
        XMINV = 0.0#
        XMINMOD = 0
        System.Windows.Forms.Application.DoEvents()
        ' CustomPlot 1 forces the hyetograph view.
        If CustomPlot = 1 Then GraphType = 3


        ' GraphType 0 and 1 are hydrograph views; any other value shows the hyetograph.
        Select Case GraphType
            Case 0, 1
                PlotHyd()
            Case Else
                Hyetograph()
        End Select

        System.Windows.Forms.Application.DoEvents()
410:
        Exit Sub

    End Sub

End Class
