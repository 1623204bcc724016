' Draws intensity–duration–frequency curves for eight return periods (1, 2, 3, 5, 10, 25, 50 and
' 100 years) on the Pic control, and sends the same chart to the printer. PlotIDF reads each
' period's B, D, E and F coefficients from the form's input controls and evaluates intensity at
' every whole minute from 2 to 60. It uses the largest value to size the axes, then draws grid,
' labels, legend and curves. It leaves the scale and grid values in shared fields (SX1..SY2,
' StartY, YSCALE, YScaleTicks, LIMIT, SCX, InterYScale). PrintPlot reuses those fields instead of
' recomputing them, so PlotIDF must run before PrintPlot.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class IDFCOEFF
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Makes two passes over the eight coefficient sets: the first only finds the peak intensity to
	''' fix the Y range; the second draws the legend entries and curves after the axes exist.
	''' </summary>
	Private Sub PlotIDF()

        Dim K As Int16, I As Int16
        Dim J As Int16

        Dim YText As String
        Dim LastY As Object
		' Hides the coefficient and table editing buttons while the chart is shown.
		UPDATEBUT.Visible = False
		CLEARBUT.Visible = False
		CANCEL.Visible = False
        CANCELTABLE.Visible = False
		UPDATETABLE.Visible = False
		CLEARTABLE.Visible = False

		' YMAXV starts far below zero so the first computed intensity replaces it; the X range is
		' fixed at 0 to 60 minutes.
		YMAXV = -1000
		YMINV = 0
		XMAXV = 60
		XMINV = 0


		' K maps to return periods in order, so case 4 reads the 5-year controls, not a 4-year
		' set.
		For K = 1 To 8
			Select Case K

                Case 1
                    B = B1.EngValue
                    D = D1.EngValue
                    E = E1.EngValue
                    F = F1.EngValue

                Case 2
                    B = B2.EngValue
                    D = D2.EngValue
                    E = E2.EngValue
                    F = F2.EngValue

                Case 3
                    B = B3.EngValue
                    D = D3.EngValue
                    E = E3.EngValue
                    F = F3.EngValue

                Case 4
                    B = B5.EngValue
                    D = D5.EngValue
                    E = E5.EngValue
                    F = F5.EngValue

                Case 5
                    B = B10.EngValue
                    D = D10.EngValue
                    E = E10.EngValue
                    F = F10.EngValue

                Case 6
                    B = B25.EngValue
                    D = D25.EngValue
                    E = E25.EngValue
                    F = F25.EngValue

                Case 7
                    B = B50.EngValue
                    D = D50.EngValue
                    E = E50.EngValue
                    F = F50.EngValue

                Case 8
                    B = B100.EngValue
                    D = D100.EngValue
                    E = E100.EngValue
                    F = F100.EngValue
            End Select

            For TCX = 2 To 60

                ' A set with B, D and E all zero counts as intensity 0, so it can still lift YMAXV
                ' from -1000 up to 0.
                If B = 0 And D = 0 And E = 0 Then
                    Iy = 0
                    Ix = 0
                    GoTo NextTC1
                End If

                ' T is TCX unless TCX lies below LastY, in which case T is raised to LastY.
                If TCX < LastY Then
                    T = LastY
                Else
                    T = TCX
                End If

                Select Case IDFType

                    Case ExpressEnums.EnumIDFType.ExpressApp_FHA

                        ' FHA form B / (T + D)^E. For example, B=100, D=10, E=0.8 at T=10 gives
                        ' 100 / 20^0.8 ≈ 100 / 10.99 ≈ 9.1.
                        Iy = B / ((T + D) ^ E)

					Case Else
						' Dividing by Log(2.718282) gives the natural log of T; intensity is then
						' a cubic polynomial in ln(T) with coefficients B, D, E and F.
						LnTCX = Math.Log(T) / Math.Log(2.718282)
						Iy = B + D * LnTCX + E * (LnTCX) ^ 2 + F * (LnTCX) ^ 3

                End Select

                Ix = TCX

NextTC1:
				' Only the maximum is kept; curves are assumed to start at zero height, since
				' YMINV stays 0.
				If Iy > YMAXV Then YMAXV = Iy

            Next TCX
        Next K

	' SI units truncate the peak, while other units round it up past the next whole number. For
	' example, 7.4 becomes 7 in SI and 8 otherwise.
	If UnitConvertersManager.IsSI Then
       YMAXV = Fix(YMAXV)
    Else
        YMAXV = Fix(YMAXV + 1) 'PF version
    End If
        DATUM = YMINV
		HT = YMAXV




		Pic.Font = VB6.FontChangeSize(Pic.Font, 8)
		Pic.DrawStyle = 0
		Pic.FillStyle = 0
		Pic.FillColor = RGB(0, 0, 255)
		Pic.Cls()

		PADX = XMAXV - XMINV
		Pic.DrawWidth = 1
		SCX = 5
		YScaleTicks = 7
		StartY = Fix(DATUM)
		' Splits the range into 7 ticks and rounds the step up when truncation would leave the top
		' short. For example, HT=8 gives Fix(8/7)=1, and 1*7 < 8, so YSCALE becomes 2. HT=5 gives
		' 0, which is bumped to 1.
		YSCALE = Fix((HT - StartY) / YScaleTicks)

		If YSCALE * YScaleTicks < (HT - StartY) Then YSCALE = YSCALE + 1

		' Sets the number of minor grid lines per major step; it is taken before the converter
		' changes YSCALE.
		InterYScale = YSCALE * 2

		' The converter is built from the unit factor and the provisional start, step and tick
		' count. Its results replace all three values, so every later drawing uses the adjusted
		' values.
		Dim YCoord As CoordinateConverter = New CoordinateConverter(IntensityInhr2Cmhr.Factor, StartY, YSCALE, YScaleTicks)
		YSCALE = YCoord.NewIncrement
		YScaleTicks = YCoord.NewNumOfTicks
		StartY = YCoord.NewStartValue

		' LIMIT counts 5-minute X divisions. With XMAXV=60 it is exactly 12, so XMAXV is
		' unchanged. A non-multiple would be rounded up to the next multiple of 5.
		LIMIT = Int(XMAXV / SCX)
		If LIMIT * SCX < XMAXV Then
			LIMIT = LIMIT + 1
			If LIMIT * SCX >= XMAXV Then
				XMAXV = LIMIT * SCX
			End If
		End If

		PADX = XMAXV - XMINV

		' The bottom margin is 24% of the Y span below StartY and the top margin is 20% above it.
		' SY1 is the top edge, so Y grows upward.
		PlotBottom = StartY - 0.12 * ((StartY + 2 * (YSCALE * YScaleTicks)) - StartY)
		SX1 = XMINV - 0.14 * PADX
		SY1 = StartY + 1.2 * (YSCALE * YScaleTicks)
		SX2 = XMAXV + 0.25 * PADX
		SY2 = PlotBottom

		' The X margins are 14% of the span on the left, for the Y labels, and 25% on the right,
		' for the legend. With PADX=60 the window runs from -8.4 to 75.
		Pic.Scale(SX1, SY1, SX2, SY2)

		Pic.ForeColor = QBColor(0)
		Pic.DrawWidth = 1
		Pic.FillStyle = 1

		' Caps the minor lines per step: a value above 10 is halved, then anything still 10 or
		' more becomes 5. For example, 12 becomes 6 and 20 becomes 5.
		If InterYScale > 10 Then InterYScale = InterYScale / 2
		If InterYScale >= 10 Then InterYScale = 5

		' For tick J, draws light grey lines at J+1/n, J+2/n … J+1 steps above StartY. With n=4
		' that is J+0.25, 0.5, 0.75 and 1.0; the last one lies under the next major line.
		For J = 0 To YScaleTicks - 1
			IncV = J
			For I = 1 To CShort(InterYScale)
				IncV = IncV + 1 / InterYScale
				Pic.Line(XMINV, StartY + IncV * YSCALE, LIMIT * SCX, StartY + IncV * YSCALE, RGB(200, 200, 200), False, False)
			Next I
		Next J

		Pic.ForeColor = QBColor(0)
		Pic.DrawWidth = 1

		For I = 0 To LIMIT
			' redraw big vertical lines
			Pic.Line(I * SCX, StartY, I * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0), False, False)
			Pic.CurrentX = I * SCX
			YText = Str(I * SCX)
			' Abs keeps the text offsets positive whatever sign TextHeight takes under the upward
			' Y scale; X labels are centred under each vertical line.
			Pic.CurrentY = StartY - 0.5 * Math.Abs(Pic.TextHeight(YText))
			Pic.CurrentX = Pic.CurrentX - 0.5 * Pic.TextWidth(YText)
			Pic.Print(YText)
		Next I

		' The Y axis title sits one step above the top tick, left of the plot area.
		YText = My.Resources.Resources.idfcoeff_Int__ & UnitIntensity
		Pic.CurrentY = StartY + YSCALE * (YScaleTicks + 1)
		Pic.CurrentX = -1 - 0.75 * Math.Abs(Pic.TextWidth(YText))
		Pic.Print(YText)


		For I = 0 To YScaleTicks
			Pic.Line(XMINV - 1, StartY + (I * YSCALE), LIMIT * SCX + 1, StartY + I * YSCALE, RGB(0, 0, 0), False, False)
            ' Tick values are converted by the unit factor and truncated, not rounded, to two
            ' decimals. For example, 3.456 becomes Fix(345.6)/100 = 3.45. Each label is printed on
            ' both the left and right sides of the grid.
            YText = VB6.Format(Fix(((StartY + (I * YSCALE)) * IntensityInhr2Cmhr.Factor * 100)) / 100, "0.00")
			Pic.CurrentY = StartY + I * YSCALE + 0.5 * Math.Abs(Pic.TextHeight(YText))
			Pic.CurrentX = (XMINV - 1) - 1.25 * Pic.TextWidth(YText)
			Pic.Print(YText)

			Pic.CurrentY = StartY + I * YSCALE + 0.5 * Math.Abs(Pic.TextHeight(YText))
			Pic.CurrentX = LIMIT * SCX + 1 + Pic.TextWidth("A")
			Pic.Print(YText)
		Next I

		YText = My.Resources.Resources.ExpressApp_Time__min_
        Pic.CurrentX = LIMIT * SCX - 0.5 * Math.Abs(Pic.TextWidth(YText))
		Pic.CurrentY = StartY - 0.75 * YSCALE
		Pic.Print(YText)

		' J is the legend row counter. Starting at 9, the first plotted period goes on row 8,
		' drawn near StartY+7*YSCALE, and each later one goes one step lower.
		J = 9

		' Runs from 100-year down to 1-year, so the legend lists the largest period at the top.
		For K = 8 To 1 Step -1

NextLast:
			Select Case K

                Case 1
                    B = B1.EngValue
                    D = D1.EngValue
                    E = E1.EngValue
                    F = F1.EngValue

                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(102, 204, 51))
                    YText = My.Resources.Resources.idfcoeff_1_Yr

                Case 2
                    B = B2.EngValue
                    D = D2.EngValue
                    E = E2.EngValue
                    F = F2.EngValue

                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 102, 0))
                    YText = My.Resources.Resources.idfcoeff_2_Yr

                Case 3
                    B = B3.EngValue
                    D = D3.EngValue
                    E = E3.EngValue
                    F = F3.EngValue

                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(62, 154, 222))
                    YText = My.Resources.Resources.idfcoeff_3_Yr

                Case 4
                    B = B5.EngValue
                    D = D5.EngValue
                    E = E5.EngValue
                    F = F5.EngValue

                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 102, 204))
                    YText = My.Resources.Resources.idfcoeff_5_Yr

                Case 5

                    B = B10.EngValue
                    D = D10.EngValue
                    E = E10.EngValue
                    F = F10.EngValue

                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(51, 51, 102))
                    YText = My.Resources.Resources.idfcoeff_10_Yr

                Case 6
                    B = B25.EngValue
                    D = D25.EngValue
                    E = E25.EngValue
                    F = F25.EngValue

                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(153, 0, 0))
                    YText = My.Resources.Resources.idfcoeff_25_Yr

                Case 7
                    B = B50.EngValue
                    D = D50.EngValue
                    E = E50.EngValue
                    F = F50.EngValue

                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 204, 0))
                    YText = My.Resources.Resources.idfcoeff_50_Yr

                Case 8

                    B = B100.EngValue
                    D = D100.EngValue
                    E = E100.EngValue
                    F = F100.EngValue
                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(153, 102, 0))
                    YText = My.Resources.Resources.idfcoeff_100_Yr
            End Select

			' A set with B or E zero gets no legend row, and J does not advance. Its curve is
			' still drawn below, in that period's colour.
			If B = 0 Or E = 0 Then GoTo NextK

			J = J - 1

			' Draw line titles
			Pic.ForeColor = System.Drawing.ColorTranslator.ToOle(LColor)
			Pic.Font = VB6.FontChangeBold(Pic.Font, True)
			Pic.CurrentY = StartY + (J - 1) * YSCALE + 0.5 * Math.Abs(Pic.TextHeight(YText))
			Pic.CurrentX = LIMIT * SCX + 8
			Pic.Print(YText)
			Pic.Font = VB6.FontChangeBold(Pic.Font, False)

NextK:
			' The curve colour is set here, after the NextK label, so it also applies to sets
			' whose legend was skipped.
			Pic.ForeColor = System.Drawing.ColorTranslator.ToOle(LColor)
			Pic.DrawWidth = 2

			For TCX = 2 To 60


				If B = 0 And D = 0 And E = 0 Then

					Iy = 0
					Ix = 0

				Else

					If TCX < LastY Then
						T = LastY
					Else
						T = TCX
					End If

                    Select Case IDFType

                        Case ExpressEnums.EnumIDFType.ExpressApp_FHA

                            Iy = B / ((T + D) ^ E)

					Case Else
						LnTCX = Math.Log(T) / Math.Log(2.718282)
						Iy = B + D * LnTCX + E * (LnTCX) ^ 2 + F * (LnTCX) ^ 3

                    End Select

                    Ix = TCX
				End If

				' The 2-minute point only moves the pen; each later minute draws a segment from
				' the previous point to the new one.
				If TCX = 2 Then
					Pic.CurrentX = Ix
					Pic.CurrentY = Iy
				Else
					Pic.Line(Ix, Iy, -1)
				End If

			Next TCX
		Next K
	End Sub
	''' <summary>
	''' Repeats PlotIDF's grid, labels and curves on MainMenu.Printer using the scale fields PlotIDF
	''' left behind. It then switches to a 0–100 page scale for the border and titles.
	''' </summary>
	Private Sub PrintPlot()

		Dim J, Q As Int16
		Dim PrintText As String
		Dim dsDrawStyle As Int16
		Dim dsDrawWidth As Int16
		Dim K As Int16
		Dim LastY As Object

		Dim Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer

		Printer = MainMenu.Printer
		If PrintLandscape = 1 Then
            Printer.Orientation = Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.PrinterObjectConstants.vbPRORLandscape
		Else
            Printer.Orientation = Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.PrinterObjectConstants.vbPRORPortrait
		End If

		' Uses the same user window as the screen chart, so the printed chart matches it in
		' proportion whatever the page orientation.
		Printer.Scale(SX1, SY1, SX2, SY2)

		Printer.FontSize = 10
		Printer.ForeColor = QBColor(0)
		Printer.DrawWidth = 1
		Printer.DrawStyle = 0
		Printer.FillStyle = 1


		For J = 0 To YScaleTicks - 1
			IncV = J
			For Q = 1 To CShort(InterYScale)
				IncV = IncV + 1 / InterYScale
				Printer.Line(XMINV, StartY + IncV * YSCALE, LIMIT * SCX, StartY + IncV * YSCALE, RGB(200, 200, 200), False, False)
			Next Q
		Next J


		Printer.ForeColor = QBColor(0)
		Printer.DrawWidth = 1

		For J = 0 To LIMIT
			Printer.Line(J * SCX, StartY, J * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0), False, False)
			Printer.CurrentX = J * SCX
			PrintText = Str(J * SCX)
			Printer.CurrentY = StartY - 0.5 * Math.Abs(Printer.TextHeight(PrintText))
			Printer.CurrentX = Printer.CurrentX - 0.5 * Printer.TextWidth(PrintText)
			Printer.Write(PrintText)

		Next J

		PrintText = My.Resources.Resources.idfcoeff_Int__ & UnitIntensity


		' The X position starts from wherever the last X-axis label left CurrentX, offset left by
		' 1 plus half the title width.
		Printer.CurrentY = StartY + YSCALE * (YScaleTicks + 0.5)
		Printer.CurrentX = Printer.CurrentX - 1 - 0.5 * Math.Abs(Printer.TextWidth(PrintText))
		Printer.Write(PrintText)


		For J = 0 To YScaleTicks
			Printer.Line(XMINV - 1, StartY + J * YSCALE, LIMIT * SCX + 1, StartY + J * YSCALE, RGB(0, 0, 0), False, False)
            PrintText = VB6.Format(Fix(((StartY + (J * YSCALE)) * IntensityInhr2Cmhr.Factor * 100)) / 100, "0.00")

			Printer.CurrentY = StartY + J * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(PrintText))
			Printer.CurrentX = (XMINV - 1) - 1.25 * Printer.TextWidth(PrintText)
			Printer.Write(PrintText)

			Printer.CurrentY = StartY + J * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(PrintText))
			Printer.CurrentX = LIMIT * SCX + 1 + Printer.TextWidth("A")
			Printer.Write(PrintText)

		Next J

		PrintText = My.Resources.Resources.ExpressApp_Time__min_

        Printer.CurrentX = LIMIT * SCX - 0.5 * Math.Abs(Printer.TextWidth(PrintText))

        Printer.CurrentY = StartY - 0.5 * YSCALE

        Printer.Write(PrintText)


        ' Same legend row counting as the screen plot: rows are taken from the top for each period
        ' with non-zero B and E.
        J = 9

        For K = 8 To 1 Step -1

NextLast:
			Select Case K

                Case 1
                    B = B1.EngValue
                    D = D1.EngValue
                    E = E1.EngValue
                    F = F1.EngValue

                    ' In monochrome output, each period gets its own draw style and width so
                    ' curves stay distinguishable without colour. Colour output ignores these
                    ' values.
                    dsDrawStyle = 0
                    dsDrawWidth = 1
                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(102, 204, 51))
                    PrintText = My.Resources.Resources.idfcoeff_1_Yr

                Case 2
                    B = B2.EngValue
                    D = D2.EngValue
                    E = E2.EngValue
                    F = F2.EngValue

                    dsDrawStyle = 4
                    dsDrawWidth = 1
                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 102, 0))
                    PrintText = My.Resources.Resources.idfcoeff_2_Yr

                Case 3
                    B = B3.EngValue
                    D = D3.EngValue
                    E = E3.EngValue
                    F = F3.EngValue

                    dsDrawStyle = 0
                    dsDrawWidth = 3
                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(62, 154, 222))
                    PrintText = My.Resources.Resources.idfcoeff_3_Yr

                Case 4
                    B = B5.EngValue
                    D = D5.EngValue
                    E = E5.EngValue
                    F = F5.EngValue

                    dsDrawStyle = 1
                    dsDrawWidth = 1
                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(0, 102, 204))
                    PrintText = My.Resources.Resources.idfcoeff_5_Yr


                Case 5
                    B = B10.EngValue
                    D = D10.EngValue
                    E = E10.EngValue
                    F = F10.EngValue

                    dsDrawStyle = 2
                    dsDrawWidth = 1

                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(51, 51, 102))
                    PrintText = My.Resources.Resources.idfcoeff_10_Yr

                Case 6
                    B = B25.EngValue
                    D = D25.EngValue
                    E = E25.EngValue
                    F = F25.EngValue

                    dsDrawStyle = 3
                    dsDrawWidth = 1
                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(153, 0, 0))
                    PrintText = My.Resources.Resources.idfcoeff_25_Yr


                Case 7
                    B = B50.EngValue
                    D = D50.EngValue
                    E = E50.EngValue
                    F = F50.EngValue

                    dsDrawStyle = 0
                    dsDrawWidth = 6
                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 204, 0))
                    PrintText = My.Resources.Resources.idfcoeff_50_Yr

                Case 8
                    B = B100.EngValue
                    D = D100.EngValue
                    E = E100.EngValue
                    F = F100.EngValue

                    dsDrawStyle = 0
                    dsDrawWidth = 6
                    LColor = System.Drawing.ColorTranslator.FromOle(RGB(153, 102, 0))
                    PrintText = My.Resources.Resources.idfcoeff_100_Yr

            End Select

			' Sets skipped here still reach the curve loop; only their legend text is omitted.
			If B = 0 Or E = 0 Then GoTo NextM

			J = J - 1

			' Draw line titles
			If PrintMono Then
				Printer.ForeColor = QBColor(0)
			Else
				Printer.ForeColor = System.Drawing.ColorTranslator.ToOle(LColor)
			End If
			Printer.FontBold = True
			Printer.CurrentY = StartY + (J - 1) * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(PrintText))
			Printer.CurrentX = LIMIT * SCX + 8

            Printer.Write(PrintText)
            Printer.FontBold = False

NextM:

            For TCX = 2 To 60

				If B = 0 And D = 0 And E = 0 Then

					Iy = 0
					Ix = 0

				Else

					If TCX < LastY Then
						T = LastY
					Else
						T = TCX
					End If

                    Select Case IDFType

                        Case ExpressEnums.EnumIDFType.ExpressApp_FHA

                            Iy = B / ((T + D) ^ E)

					Case Else
						LnTCX = Math.Log(T) / Math.Log(2.718282)
						Iy = B + D * LnTCX + E * (LnTCX) ^ 2 + F * (LnTCX) ^ 3

                    End Select

                    Ix = TCX
				End If

                ' The first point only positions the pen. Each later Line call with the Step flag
                ' and offset 0,0 draws from the current position to (Ix, Iy).
                If TCX = 2 Then
                    Printer.CurrentX = Ix
                    Printer.CurrentY = Iy
                    GoTo Nextp
                End If

                If PrintMono Then
                    Printer.DrawStyle = dsDrawStyle
                    Printer.DrawWidth = dsDrawWidth
                    ' In monochrome, 50-year and 100-year curves are grey shades and all others
                    ' black, overriding the colour chosen earlier.
                    If K = 7 Then
                        LColor = System.Drawing.ColorTranslator.FromOle(QBColor(8))
                    ElseIf K = 8 Then
                        LColor = System.Drawing.ColorTranslator.FromOle(RGB(64, 64, 64))
                    Else
                        LColor = System.Drawing.ColorTranslator.FromOle(QBColor(0))
                    End If
                    Printer.Line(True, 0, 0, False, Ix, Iy, System.Drawing.ColorTranslator.ToOle(LColor), False, False)
                    ' After the last point, draws a short horizontal sample of this period's line
                    ' style in its legend row, from LIMIT*SCX+5.75 to +8.25, just before the label
                    ' at +8.
                    If TCX = 60 And B <> 0 And E <> 0 Then
                        Printer.CurrentY = StartY + (J - 1) * YSCALE
                        Printer.CurrentX = LIMIT * SCX + 5.75
                        Ix = LIMIT * SCX + 8.25
                        Iy = Printer.CurrentY
                        Printer.Line(True, 0, 0, False, Ix, Iy, System.Drawing.ColorTranslator.ToOle(LColor), False, False) 'draw line in box if applicable
                    End If
                Else
                    ' Colour output draws every curve solid and thick, relying on colour alone to
                    ' tell the periods apart.
                    Printer.DrawStyle = 0
                    Printer.DrawWidth = 9
                    Printer.Line(True, 0, 0, False, Ix, Iy, System.Drawing.ColorTranslator.ToOle(LColor), False, False)
                End If

Nextp:

			Next TCX
		Next K

		Printer.FontName = "Arial"
		Printer.DrawWidth = 4
		Printer.ForeColor = QBColor(0)
		' Switches to a 0–100 page scale so the border and titles are placed in page percentages,
		' independent of the chart scale.
		Printer.Scale(0, 0, 100, 100)

		Printer.FillStyle = 1
		' The Box flag draws an unfilled rectangle from (3,5) to (98,96) around the chart.
		Printer.Line(3, 5, 98, 96, -1, True, False)
		Printer.FontSize = 10


		' The IDF file title is right-aligned to x=98 just above the border, and the application
		' title is right-aligned just below it.
		PrintText = My.Resources.Resources.idfcoeff_IDF_file__ & IDFTITLE

		Printer.FontBold = False
		Printer.CurrentX = (98 - Printer.TextWidth(PrintText))
		Printer.CurrentY = 2
		Printer.FontSize = 10
		Printer.Write(PrintText)

		Printer.FontSize = 8
		Printer.CurrentX = (98 - Printer.TextWidth(My.Application.Info.Title))
		Printer.CurrentY = 97
		Printer.Write((My.Application.Info.Title))


		' The bold heading is printed at top left, and the font size is restored to 10 afterward.
		Printer.CurrentX = 3
		Printer.CurrentY = 1
		Printer.FontBold = True
		Printer.FontSize = 18
		Printer.Write((My.Resources.Resources.idfcoeff_Hydraflow_IDF_Curves))
		Printer.FontSize = 10

    End Sub

End Class
