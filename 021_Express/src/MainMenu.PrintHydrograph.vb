' Prints a one-page hydrograph report to the Printer object. The first part writes a title block
' and a two-column table of inputs, chosen by hydrograph type, using a page scale of 80 by 105
' units. If PCBut is checked, the rest of the page is handed to PrintHydPCurvePlot. Otherwise the
' printer is rescaled to the plot's own coordinates and the method draws the grid, axis labels,
' the inflow curve, an optional outflow curve with shaded storage, and an optional
' cumulative-volume curve. It reads many arrays indexed by Sc and shared plot geometry fields, and
' writes the shared GridText and IncV values. Any runtime error jumps to one handler that shows a
' message box.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class MainMenu
        Inherits System.Windows.Forms.UserControl

	' Subroutine to print graph of hydrograph defined by data arrays
	Public Sub PrintHyd()

		' These Object variables carry late-bound coordinates and step sizes, which Option Strict
		' Off allows to flow into the Printer calls.
		Dim Inc As Object
		Dim Out As Object
		Dim DOut As Object
		Dim C3 As Object

		Dim Cval As Single
		Dim VolInc As Object
		Dim GridMark As String
		Dim VolFormat As String
		Dim GridFormat As String
		Dim X As Short
		Dim I, K As Short
		Dim Txt As String = ""
		Dim TempVar As Object
		' From here on, any runtime error, such as an out-of-range array index, skips the rest of
		' the drawing and goes to ErrHand.
		On Error GoTo ErrHand

		' VolInc stays 1, so the volume in the footer is printed unscaled in the current volume
		' unit.
		VolInc = 1
		VolFormat = "#,##0"
		I = Sc

        Printer.FontName = "Arial"
		Printer.FontSize = 8
		' Page units are 80 wide by 105 tall, so x positions 4 and 75 give a left and right margin
		' for the rules and right-aligned text.
		Printer.Scale(0, 0, 80, 105)
		Printer.DrawStyle = 0
		Printer.DrawWidth = 6
		Printer.FillStyle = 1
		Printer.FontBold = True
		Printer.FontSize = 18
		Printer.Line(4, 7, 75, 7)
		Printer.DrawWidth = 3
		Printer.CurrentX = 4
		Printer.CurrentY = 3
        Printer.Write(My.Resources.MainMenu_Hydrology_Report)
		Printer.FontSize = 8
		Printer.FontBold = False
        Txt = My.Resources.MainMenu_Hydraflow_Express_Extension_for_AutoCAD__Civil_3D___by_Autodesk__Inc_
		Printer.CurrentX = 4
		Printer.CurrentY = 7.5
		Printer.Write(Txt)
        Txt = CStr(VB6.Format(Today, My.Resources.MainMenu_dddd__mmm_d_yyyy))
		' Subtracting the text width from 75 right-aligns the date on the same margin as the rule
		' drawn above it.
		Printer.CurrentX = 75 - Printer.TextWidth(Txt)
		Printer.CurrentY = 7.5
		Printer.Write(Txt)
		Printer.FontBold = True
		Printer.FontSize = 14
		Printer.CurrentY = 11
		Printer.CurrentX = 4
		Printer.Write(HydName)
		Printer.FontSize = 12
		Printer.FontBold = False
		Printer.CurrentY = 16
		' Each table row uses Write for the left pair, which keeps the line, and Print for the
		' right pair, which ends the line, so rows advance one at a time.
		Printer.CurrentX = XLeftLabel
        Printer.Write(My.Resources.MainMenu_Hydrograph_type)
		Printer.CurrentX = XLeftValue
        Printer.Write(String.Format("=  {0}", EnumFuncs.EnumToString(GetType(ExpressEnums.EnumHydType), HydType(Sc), True)))

		Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Peak_discharge__0_, UnitQ))
		Printer.CurrentX = XRightValue

        ' The test uses EngValue but the printed number is Value, so the choice between three
        ' fixed decimals and UnitFormat depends on the engineering magnitude only.
        If QPK(Sc).EngValue < 10 Then
            Printer.Print(String.Format("=  {0}", VB6.Format(QPK(Sc).Value, "0.000")))
        Else
            Printer.Print(String.Format("=  {0}", VB6.Format(QPK(Sc).Value, UnitFormat)))
        End If
		Printer.CurrentX = XLeftLabel

        Printer.Write(My.Resources.MainMenu_Storm_frequency__yrs_)
		Printer.CurrentX = XLeftValue
        Printer.Write(String.Format("=  {0}", VB6.Format(FI(Sc), "0")))
		Printer.CurrentX = XRightLabel

        Printer.Write(My.Resources.MainMenu_Time_interval__min_)
		Printer.CurrentX = XRightValue
        Printer.Print(String.Format("=  {0}", DUR(Sc)))

        ' Only the SCS, Rational and Modified Rational types print a parameter table, and each
        ' table ends with a blank line and a full-width rule. Other types go straight to the
        ' volume footer.
        Select Case HydType(Sc)

            Case ExpressEnums.EnumHydType.ExpressApp_SCS

                Printer.CurrentX = XLeftLabel
                Printer.Write(String.Format(My.Resources.MainMenu_Drainage_area__0_, UnitAcre))
                Printer.CurrentX = XLeftValue
                Printer.Write(String.Format("=  {0}", VB6.Format(AR(Sc).Value, "0.000")))
                Printer.CurrentX = XRightLabel
                Printer.Write(My.Resources.MainMenu_Curve_number__CN_)
                Printer.CurrentX = XRightValue
                Printer.Print(String.Format("=  {0}", CN(Sc)))
                Printer.CurrentX = XLeftLabel

                ' Lag and Kirpich show slope and length numerically. User prints a not-applicable
                ' marker and TR55 prints an italic worksheet reference. Italics are switched off
                ' again so later rows are not affected.
                Select Case TcMethod(Sc)

                    Case ExpressEnums.EnumTcMethod.ExpressApp_Lag, ExpressEnums.EnumTcMethod.MainMenu_Kirpich
                        Printer.Write(My.Resources.MainMenu_Basin_Slope____)
                        Printer.CurrentX = XLeftValue
                        Printer.Write(String.Format("=  {0}", VB6.Format(BS(Sc), "0.00")))
                        Printer.CurrentX = XRightLabel
                        Printer.Write(String.Format(My.Resources.MainMenu_Hydraulic_length__0_, UnitFeet))
                        Printer.CurrentX = XRightValue
                        Printer.Print(String.Format("=  {0}", VB6.Format(HYL(Sc).Value, "0")))

                    Case ExpressEnums.EnumTcMethod.MainMenu_User
                        Printer.Write(My.Resources.MainMenu_Basin_Slope____)
                        Printer.CurrentX = XLeftValue
                        Printer.Write(My.Resources.MainMenu____n_a)
                        Printer.CurrentX = XRightLabel
                        Printer.Write(String.Format(My.Resources.MainMenu_Hydraulic_length__0_, UnitFeet))
                        Printer.CurrentX = XRightValue
                        Printer.Print(My.Resources.MainMenu____n_a)

                    Case ExpressEnums.EnumTcMethod.ExpressApp_TR55
                        Printer.Write(My.Resources.MainMenu_Basin_Slope____)
                        Printer.CurrentX = XLeftValue
                        Printer.FontItalic = True
                        Printer.Write(My.Resources.MainMenu____See_Worksheet)
                        Printer.FontItalic = False
                        Printer.CurrentX = XRightLabel
                        Printer.Write(String.Format(My.Resources.MainMenu_Hydraulic_length__0_, UnitFeet))
                        Printer.CurrentX = XRightValue
                        Printer.FontItalic = True
                        Printer.Print(My.Resources.MainMenu____See_Worksheet)
                        Printer.FontItalic = False

                End Select

                Printer.CurrentX = XLeftLabel
                Printer.Write(My.Resources.MainMenu_Tc_method)
                Printer.CurrentX = XLeftValue
                Printer.Write(String.Format("=  {0}", EnumFuncs.EnumToString(GetType(ExpressEnums.EnumTcMethod), TcMethod(Sc), True)))
                Printer.CurrentX = XRightLabel
                Printer.Write(My.Resources.MainMenu_Time_of_conc___min_)
                Printer.CurrentX = XRightValue
                ' Uses I, which still equals Sc here because of the assignment at the start of the
                ' method.
                Printer.Print(String.Format("=  {0}", VB6.Format(TC(I), "0")))
                Printer.CurrentX = XLeftLabel
                Printer.Write(String.Format(My.Resources.MainMenu_Total_precip___0_, UnitIn))
                Printer.CurrentX = XLeftValue

                ' The synthetic distribution prints its own total precipitation. The NRCS type
                ' curves look up a depth by the storm frequency's return-period index. Any other
                ' distribution leaves the value column empty.
                Select Case DIST(Sc)

                    Case ExpressEnums.EnumDIST.ExpressApp_Synthetic
                        Printer.Write(String.Format("=  {0}", VB6.Format(TOTP(Sc), "0.00")))

                    Case ExpressEnums.EnumDIST.ExpressApp_Type_I, ExpressEnums.EnumDIST.ExpressApp_Type_IA, ExpressEnums.EnumDIST.ExpressApp_Type_II, ExpressEnums.EnumDIST.ExpressApp_Type_III, _
                         ExpressEnums.EnumDIST.MainMenu_Type_II_FL
                        Printer.Write(String.Format("=  {0}", VB6.Format(SCSP(ReturnPeriodIndex(FI(Sc))).Value, "0.00")))

                    Case ExpressEnums.EnumDIST.ExpressApp_SCS_6_Hr
                        Printer.Write(String.Format("=  {0}", VB6.Format(SCS6(ReturnPeriodIndex(FI(Sc))).Value, "0.00")))

                End Select

                Printer.CurrentX = XRightLabel
                Printer.Write(My.Resources.MainMenu_Storm_Distribution)
                Printer.CurrentX = XRightValue
                Printer.Print(String.Format("=  {0}", EnumFuncs.EnumToString(GetType(ExpressEnums.EnumDIST), DIST(Sc), True)))
                Printer.CurrentX = XLeftLabel
                Printer.Write(My.Resources.MainMenu_Storm_duration__hrs_)
                Printer.CurrentX = XLeftValue

                ' Only the 6-hour and synthetic distributions have a variable duration. All others
                ' print a fixed 24 hours.
                Select Case DIST(Sc)

                    Case ExpressEnums.EnumDIST.ExpressApp_SCS_6_Hr, ExpressEnums.EnumDIST.ExpressApp_Synthetic
                        Printer.Write(String.Format("=  {0}", VB6.Format(STDUR(Sc), "0.00")))

                        ' Short storms also show minutes. For example, 0.5 hours prints an extra
                        ' 30 (0.5 × 60).
                        If STDUR(Sc) < 6 Then
                            Printer.Write(String.Format(My.Resources.MainMenu____0__min_, VB6.Format(STDUR(Sc) * 60, "0")))
                        End If

                    Case Else
                        Printer.Write("=  24")

                End Select

                Printer.CurrentX = XRightLabel
                Printer.Write(My.Resources.MainMenu_Shape_factor)
                Printer.CurrentX = XRightValue
                Printer.Print(String.Format("=  {0}", VB6.Format(SHF(Sc), "0")))
                Printer.Print()
                Printer.Line((4), (Printer.CurrentY), (75), (Printer.CurrentY))

            Case ExpressEnums.EnumHydType.ExpressApp_Rational, ExpressEnums.EnumHydType.ExpressApp_Mod_Rational
                Printer.CurrentX = XLeftLabel
                Printer.Write(String.Format(My.Resources.MainMenu_Drainage_area__0_, UnitAcre))
                Printer.CurrentX = XLeftValue
                Printer.Write(String.Format("=  {0}", VB6.Format(AR(Sc).Value, "0.000")))
                Printer.CurrentX = XRightLabel
                Printer.Write(My.Resources.MainMenu_Runoff_coeff___C__)
                Printer.CurrentX = XRightValue
                Printer.Print(String.Format("=  {0}", CN(Sc)))
                Printer.CurrentX = XLeftLabel
                Printer.Write(My.Resources.MainMenu_Rainfall_Inten__in_hr_)
                Printer.CurrentX = XLeftValue
                Printer.Write(String.Format("=  {0}", VB6.Format(INTENS(Sc), "0.000")))
                Printer.CurrentX = XRightLabel
                Printer.Write(String.Format(My.Resources.MainMenu_Tc_by__0___min_, EnumFuncs.EnumToString(GetType(ExpressEnums.EnumTcMethod), TcMethod(Sc), True)))
                Printer.CurrentX = XRightValue
                Printer.Print(String.Format("=  {0}", VB6.Format(TC(Sc), "0")))
                Printer.CurrentX = XLeftLabel
                Printer.Write(My.Resources.MainMenu_IDF_Curve)
                Printer.CurrentX = XLeftValue
                Printer.Write(String.Format("=  {0}", IDFTITLE))
                Printer.CurrentX = XRightLabel
                ' The same SHF value is labelled as a receding-limb factor for Rational and as a
                ' storm-duration factor for Modified Rational.
                If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Rational Then
                    Printer.Write(My.Resources.MainMenu_Rec_limb_factor)
                Else
                    Printer.Write(My.Resources.MainMenu_Storm_dur_factor)
                End If
                Printer.CurrentX = XRightValue
                Printer.Print(String.Format("=  {0}", VB6.Format(SHF(Sc), "0.00")))
                Printer.Print()
                Printer.Line((4), (Printer.CurrentY), (75), (Printer.CurrentY))

        End Select

        Printer.FontSize = 8

        Txt = String.Format(My.Resources.MainMenu_Hydrograph_Volume____0___1_, VB6.Format(VOL(Sc).Value / VolInc, VolFormat), UnitVol)

        ' Dividing the engineering volume by 43,560, the square feet in one acre, adds acre-feet
        ' when that value is in cubic feet. The SI output omits it.
        If Not UnitConvertersManager.IsSI Then
            Txt = Txt & String.Format(My.Resources.MainMenu____0___acft_, VB6.Format(VOL(Sc).EngValue / 43560, "0.000"))
        End If

        Printer.CurrentX = 75 - Printer.TextWidth(Txt)
        ' Moves down three quarters of a text line below the rule, then right-aligns the footer at
        ' x = 75.
        Printer.CurrentY = Printer.CurrentY + Printer.TextHeight(Txt) * 0.75
        Printer.Write(Txt)

		' The header is shared and only the graph differs, so the alternate plot is drawn after
		' all of the header text.
		If PCBut.Checked Then
			PrintHydPCurvePlot()
			Exit Sub
		End If

		Printer.ForeColor = QBColor(0)
		Printer.DrawWidth = IntGridLineWidth
		Printer.FillStyle = 1
		Printer.DrawStyle = 0
		Printer.FontSize = 10

		' Maps the plot into printer coordinates and moves the top edge by half the SY1–SY2 span
		' to leave room above the grid. For example, SY1 = 100 and SY2 = 0 give a top of 150 and a
		' bottom of 0.
		Printer.Scale(SX1, (SY1 + (SY1 - SY2) * 0.5), SX2, SY2)

		' GRID LINE FOR TIME AXIS
		For X = 0 To YScaleTicks - 1
			' For each major y tick X, the inner loop draws InterYScale light-gray lines at X +
			' k/InterYScale. For example, InterYScale = 4 gives X + 0.25, 0.5, 0.75 and 1.0, and
			' the last of these lies on the next major line.
			IncV = X
			For K = 1 To InterYScale
				IncV = IncV + 1 / InterYScale
				Printer.Line((XMINV), (StartY + IncV * YSCALE), (LIMIT * SCX), (StartY + IncV * YSCALE), RGB(200, 200, 200))
			Next K
		Next X
		' The time labels get one decimal only when the span is in hours and under 24. For
		' example, (288 − 0) × 6 / 60 = 28.8 gives whole numbers.
		If TimeUnit = 60 Then
			If (LIMIT * SCX - XMINV) * DUR(Sc) / TimeUnit >= 24 Then
				GridFormat = "0"
			Else
				GridFormat = "0.0"
			End If
		Else
			GridFormat = "0"
		End If
		Printer.ForeColor = QBColor(0)
		Printer.DrawWidth = GridLineWidth
		For X = 0 To LIMIT
			' Vertical lines and time labels are drawn only from XMINV rightward, so the axis
			' starts where the plotted data starts.
			If (X * SCX >= XMINV) Then
				Printer.Line((X * SCX), (StartY), (X * SCX), (StartY + YSCALE * YScaleTicks), RGB(0, 0, 0))
				Printer.CurrentX = X * SCX
				' The label converts the x position to elapsed time. For example, X = 4, SCX = 30,
				' DUR = 2 and TimeUnit = 60 give 4 × 30 × 2 / 60 = 4.
				GridText = VB6.Format((X * SCX * DUR(Sc) / TimeUnit), GridFormat)
				Printer.CurrentY = StartY - 0.5 * System.Math.Abs(Printer.TextHeight(GridText))
				Printer.CurrentX = Printer.CurrentX - 0.5 * Printer.TextWidth(GridText)
				Printer.Write(GridText)
			End If
		Next X
		GridText = String.Format(My.Resources.ExpressApp_Q_format_0, UnitQ)
		' The flow-unit caption sits above the top grid line, at 1.1 times the grid height, to the
		' left of the y axis.
		Printer.CurrentY = StartY + YSCALE * (YScaleTicks * 1.1) - 0.75 * System.Math.Abs(Printer.TextHeight(GridText))
		Printer.CurrentX = XMINV - 0.01 * PADX - System.Math.Abs(Printer.TextWidth(GridText))
		Printer.Write(GridText)
		For X = 0 To YScaleTicks
			Printer.Line((XMINV - 0.01 * PADX), StartY + X * YSCALE, LIMIT * SCX + 0.01 * PADX, StartY + X * YSCALE, RGB(0, 0, 0))
			Cval = StartY + X * YSCALE
			' The grid value is converted by the flow factor and truncated, not rounded, to four
			' decimals. For example, 12.345678 with a factor of 1 becomes 12.3456.
			Cval = Fix(Cval * FlowCfs2Cms.Factor * 10000) / 10000
			GridText = VB6.Format((Cval), UnitFormat)
			Printer.CurrentY = StartY + X * YSCALE + 0.5 * System.Math.Abs(Printer.TextHeight(GridText))
			Printer.CurrentX = XMINV - 0.01 * PADX - 1.25 * Printer.TextWidth(GridText)
			Printer.Write(GridText)
			Printer.CurrentY = StartY + X * YSCALE + 0.5 * System.Math.Abs(Printer.TextHeight(GridText))
			Printer.CurrentX = LIMIT * SCX + 0.01 * PADX + Printer.TextWidth("A")
			' With VolumeOn the right-hand axis shows percent of total volume instead of repeating
			' the flow value. For example, X = 2 of 5 ticks prints 40.
			If VolumeOn = True Then
				GridText = VB6.Format(CShort(X / YScaleTicks * 100), "0")
			End If
			Printer.Write(GridText)
		Next X
		If VolumeOn Then
			' Print volume units on right
            GridText = My.Resources.MainMenu_Vol____
		Else
			' Print Q units on right
            GridText = String.Format(My.Resources.ExpressApp_Q_format_0, UnitQ)
		End If
		Printer.CurrentY = StartY + YSCALE * (YScaleTicks * 1.1) - 0.75 * System.Math.Abs(Printer.TextHeight(GridText))
		Printer.CurrentX = LIMIT * SCX + 0.01 * PADX + Printer.TextWidth("A")
		Printer.Write(GridText)

		' The axis caption is placed above the right end of the time axis and switches between
		' hours and minutes using the same TimeUnit test as the grid labels.
		If TimeUnit = 60 Then
            GridMark = My.Resources.MainMenu_Time__hrs_
		Else
            GridMark = My.Resources.ExpressApp_Time__min_
		End If
		GridText = GridMark
		Printer.CurrentX = LIMIT * SCX
		Printer.CurrentY = StartY - 1.5 * System.Math.Abs(Printer.TextHeight(GridText))
		Printer.Write(GridMark)

		' HEADING INSIDE GRAPH ********

		Printer.FontBold = True
		Printer.FontSize = 12
        GridText = My.Resources.MainMenu_Runoff_Hydrograph
		' The title and frequency subtitle are centered on XMINV + 0.5 × PADX, above the grid at
		' 1.2 and 1.1 times its height.
		Printer.CurrentY = StartY + YSCALE * (YScaleTicks * 1.2) - 0.5 * System.Math.Abs(Printer.TextHeight(GridText))
		Printer.CurrentX = XMINV + 0.5 * PADX - 0.5 * Printer.TextWidth(GridText)
		Printer.Write(GridText)

		Printer.FontBold = False
		Printer.FontSize = 10
        GridText = String.Format(My.Resources.MainMenu__0__yr_frequency, VB6.Format(FI(Sc), "0"))
		Printer.CurrentY = StartY + YSCALE * (YScaleTicks * 1.1) - 0.5 * System.Math.Abs(Printer.TextHeight(GridText))
		Printer.CurrentX = XMINV + 0.5 * PADX - 0.5 * Printer.TextWidth(GridText)
		Printer.Write(GridText)

		' PLOT RUNOFF HYDROGRAPH ****************
		' PLOT INCREMENTAL HYDROGRAPH
		Printer.DrawWidth = LineWidth
		Printer.CurrentX = XMINV
		' Each segment passes a relative start of (0, 0), so it begins at the current pen position
		' that the previous segment left behind. The loop therefore draws one connected polyline
		' from XMINV to HydNPoints.
		Printer.CurrentY = StartY + Hyd(XMINV)
        For I = XMINV To HydNPoints
            TempVar = StartY + Hyd(I)
            Out = I
            Printer.Line(True, 0.0!, 0.0!, False, Out, TempVar, HydColorIn)
        Next I

		' The outflow curve, storage shading and their legend entries appear only when a positive
		' target is set and the calculation did not stop on an error. The same test guards the
		' legend further down.
		If (QTarget(Sc).EngValue > 0 And Not ErrorCalcStop) Then
			' PLOT OUTFLOW HYDROGRAPH
            DOut = SCX / 6!
            If DOut < 1 Then
                DOut = 1
            End If
			Printer.DrawWidth = 3
			For I = XMINV To HydNPoints Step DOut
                TempVar = StartY + Hyd(I)
                Out = I
                C3 = StartY + HOut(I)
				' A stroke is drawn only where inflow is above outflow, so the shaded band covers
				' just the part of the inflow that lies above the outflow curve.
				If (TempVar > C3) Then
                    Printer.Line(Out, TempVar, Out, C3, HydReqStorColor)
				End If
            Next I

            Printer.DrawWidth = LineWidth
            Printer.CurrentX = XMINV
            Printer.CurrentY = StartY + HOut(XMINV)

            ' SCS outflow is drawn through every second point. Other types use every point.
            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                DOut = 2
            Else
                DOut = 1
            End If

            For I = XMINV To HydNPoints Step DOut
                TempVar = StartY + HOut(I)
                Out = I
                Printer.Line(True, 0.0!, 0.0!, False, Out, TempVar, HydColorOut)
            Next I

		End If

		' Print Volume Identification
		Printer.DrawWidth = LineWidth
		GridText = String.Format(My.Resources.MainMenu___Runoff_Hyd___Qp____0___1_, VB6.Format(QPK(Sc).Value, UnitFormat), UnitQ)
		' Legend items sit a fixed number of text heights above the grid. Write advances CurrentX,
		' so each later item is placed to the right of the previous text.
		Printer.CurrentY = StartY - 3.5 * System.Math.Abs(Printer.TextHeight(GridText))
		Printer.CurrentX = XMINV
		TempVar = Printer.CurrentY
		Out = Printer.CurrentX + 0.05 * PADX
		Printer.Line((Printer.CurrentX), (Printer.CurrentY), Out, TempVar, HydColorIn)
		Printer.CurrentY = Printer.CurrentY + 0.5 * System.Math.Abs(Printer.TextHeight(GridText))
		Printer.Write(GridText)

		If (QTarget(Sc).EngValue > 0 And Not ErrorCalcStop) Then

            GridText = My.Resources.MainMenu___Outflow_Hyd__
			Printer.CurrentY = StartY - 3.5 * System.Math.Abs(Printer.TextHeight(GridText))
			Printer.CurrentX = Printer.CurrentX + 0.05 * PADX
			TempVar = Printer.CurrentY
			Out = Printer.CurrentX + 0.05 * PADX
            Printer.Line((Printer.CurrentX), (Printer.CurrentY), Out, TempVar, HydColorOut)
			Printer.CurrentY = Printer.CurrentY + 0.5 * System.Math.Abs(Printer.TextHeight(GridText))
			Printer.Write(GridText)

			' Request storage

			Printer.CurrentY = StartY - 3.8 * System.Math.Abs(Printer.TextHeight(GridText))
			Printer.CurrentX = Printer.CurrentX + 0.05 * PADX
			TempVar = Printer.CurrentY + 0.7 * System.Math.Abs(Printer.TextHeight(GridText))
			Out = Printer.CurrentX + 0.08 * PADX
			Printer.FillColor = HydReqStorColor
			Printer.FillStyle = 3
			Printer.DrawWidth = 1
			' Draws a small box as a fill-style-3 swatch in the storage color. Fill settings and
			' draw width are then reset so that later lines are not filled.
			Printer.Line((Printer.CurrentX), TempVar, Out, (Printer.CurrentY), HydColorIn, True)
			Printer.FillStyle = 0
			Printer.FillColor = RGB(0, 0, 255)
			Printer.DrawWidth = LineWidth

            GridText = String.Format(My.Resources.MainMenu___Req__Stor____0___1___, VB6.Format(MSTOR(Sc).Value, "#,##0"), UnitVol)

			' Print ends the storage line, and the extra Print moves down one more line so the
			' italic note starts on a new line at XMINV.
			Printer.CurrentY = StartY - 3 * System.Math.Abs(Printer.TextHeight(GridText))
			Printer.Print(GridText)
			Printer.Print()
			Printer.CurrentX = XMINV
			Printer.FontItalic = True
            GridText = My.Resources.MainMenu___Estimated
			Printer.Write(GridText)
			Printer.FontItalic = False

		End If
        ' Skipped when the volume is zero, which also avoids dividing by it. The curve scales the
        ' running volume so that the full volume reaches the top grid line, matching the 100 label
        ' on the right axis.
        If VolumeOn And VOL(Sc).EngValue > 0 Then
            Inc = 0
            ' Volume up to XMINV is summed first, so the curve begins at the fraction already
            ' accumulated before the visible range.
            For I = 1 To XMINV
                Inc = Inc + Hyd(I - 1) * DUR(Sc) * 60
            Next I
            Printer.CurrentX = XMINV
            Printer.CurrentY = StartY + Inc / VOL(Sc).EngValue * YScaleTicks * YSCALE
            Printer.DrawWidth = 6
            For I = (XMINV + 1) To HydNPoints
                ' Each step adds the previous ordinate times DUR × 60 and plots the total as a
                ' fraction of VOL. For example, half of VOL lands at StartY + 0.5 × YScaleTicks ×
                ' YSCALE.
                Inc = Inc + Hyd(I - 1) * DUR(Sc) * 60
                TempVar = StartY + Inc / VOL(Sc).EngValue * YScaleTicks * YSCALE
                Out = I
                Printer.Line(True, 0.0!, 0.0!, False, Out, TempVar, HydVolColor)
            Next I
            ' The volume legend is added only when no outflow legend is printed. It sits at 0.45 ×
            ' PADX so it stays clear of the runoff entry.
            If QTarget(Sc).EngValue = 0 Then
                GridText = My.Resources.MainMenu___Hyd_Volume___
                ' Volumes below 1000 in engineering units get two decimals. Larger ones get
                ' thousands separators and no decimals.
                If VOL(Sc).EngValue < 1000 Then
                    GridText = GridText + String.Format("{0} {1}", VB6.Format(VOL(Sc).Value, "0.00"), UnitVol)
                Else
                    GridText = GridText & VB6.Format(VOL(Sc).Value, "#,###") & " " & UnitVol
                End If
                Printer.CurrentY = StartY - 3.5 * System.Math.Abs(Printer.TextHeight(GridText))
                Printer.CurrentX = XMINV + 0.45 * PADX
                TempVar = Printer.CurrentY
                Out = Printer.CurrentX + 0.05 * PADX
                Printer.DrawWidth = 6
                Printer.Line((Printer.CurrentX), (Printer.CurrentY), Out, TempVar, HydVolColor)
                Printer.CurrentY = Printer.CurrentY + 0.5 * System.Math.Abs(Printer.TextHeight(GridText))
                Printer.Write(GridText)
            End If
        End If
        ' Clears the handler before the normal exit so that it does not remain active after this
        ' method returns.
        On Error GoTo 0
        Exit Sub

ErrHand:

        Msg = My.Resources.MainMenu_An_error_occurred_while_trying_to_print__Please_check_data_
        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.MainMenu_Printing_Error)
		' Restores the default cursor when an error stops printing partway.
		Me.Cursor = System.Windows.Forms.Cursors.Default
		On Error GoTo 0

	End Sub
End Class
