' Draws a precipitation hyetograph for the current hydrograph on the Pic drawing surface, then
' fills the peak, total and time-to-peak labels and the grid. Hyetograph reads form-level state
' such as PR, FIndex, HN, DUR, PN, PCUST, CustomPlot and GSTYLE. It also writes back Points, SCX,
' XMAXV, MaxXPoints, TimeUnit and NPoints, so later calls and FillGrid reuse them. The order is
' fixed: find the data extent, pick the time unit, size both axes, set the Pic.Scale world
' coordinates, then draw the grid, labels and data. Any runtime error goes to the handler at the
' end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic


Partial Friend Class HYDPLOT
	Inherits System.Windows.Forms.Form
	
    Private Sub Hyetograph()


        Pic.CreateHydroGraphics()
        Pic.FontSize = 8
        Pic.DrawStyle = 0
        Pic.FillStyle = 0
        Pic.FillColor = RGB(0, 0, 255)
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        RainStyleBut.Enabled = True
        AllCheck.Enabled = False
        Dim I As Short, J As Short
        ' When FIndex is outside 1 to 8, the first active frequency index is chosen; if none of
        ' the IDF entries is active, the loop finishes with FIndex at IDF + 1.
        If FIndex < 1 Or FIndex > 8 Then
            For FIndex = 1 To IDF
                If ACTIVEP(FIndex) Then Exit For
            Next 
        End If
        
        Dim heading As String
        
        Dim MN250 As Single
        On Error GoTo ErrHandler
        MNUOptionsVol.Enabled = False
        ' PFormat gives four decimals for inches and two otherwise; it formats the peak and volume
        ' labels and the non-inch axis labels.
        If UnitIn = My.Resources.HydroApp_in Then
            PFormat = "0.0000"
        Else
            PFormat = "0.00"
        End If
        ' YMAXV starts far below zero so that the first positive value replaces it.
        YMAXV = - 1000
        YMINV = 0
        XMAXV = 0
        ' XMINV uses the SCX left over from the previous plot, because SCX is only recomputed
        ' further down; negative values are clamped to zero.
        XMINV = XMINMOD * SCX
        If XMINV < 0 Then XMINV = 0
        HX = HN

        ' Points ends as the index of the last positive value, and YMAXV ends as the largest
        ' value; the PR scans stop at PN - 1.
        If CustomPlot = 1 Then
            For I = 1 To PN
                If PCUST(I) > 0 Then
                    Points = I
                    If PCUST(I) > YMAXV Then YMAXV = PCUST(I)
                End If

            Next 
        Else
            If GSTYLE = 0 Then
                For I = 1 To PN - 1
                    If PR(I, FIndex) > 0 Then
                        Points = I
                        If PR(I, FIndex) > YMAXV Then YMAXV = PR(I, FIndex)
                    End If

                Next 
            Else
                ' For the cumulative style the y extent is the running total through the last
                ' positive interval, which is the top of the cumulative curve.
                For I = 1 To PN - 1
                    If PR(I, FIndex) > 0 Then Points = I
                Next 
                TOT = 0
                For I = 2 To Points + 1
                    TOT = TOT + PR(I - 1, FIndex)
                Next 
                YMAXV = TOT
            End If
        End If
        ' With no positive data Points falls back to 3; a nonzero MaxXPoints overrides Points, and
        ' the first call stores Points there so later redraws keep the same x extent.
        If Points <= 0 Then Points = 3
        If MaxXPoints > 0 Then Points = MaxXPoints
        XMAXV = Points
        If MaxXPoints = 0 Then MaxXPoints = Points
        QMax = YMAXV
        ' QMax keeps the true peak while YMAXV is pushed to the next whole number, e.g. 2.3
        ' becomes 3 and 3.0 becomes 4.
        YMAXV = Fix(YMAXV + 1)
        DATUM = YMINV
        HT = YMAXV
        If TimeUnit = 0 Then
            ' The span Points * DUR(HN) picks the unit: 24 intervals of 5 gives 120, which is 122
            ' or less, so minutes (TimeUnit 1); 25 intervals gives 125, so hours (TimeUnit 60).
            If Points * DUR(HN) <= 122 Then

                TimeUnit = 1
                BottomTitle = My.Resources.HydroApp_Time__min_
                MNUOptionsTimeHrs.Checked = False
                MNUOptionsTimeMin.Checked = True
            Else
                TimeUnit = 60

                BottomTitle = My.Resources.HydroApp_Time__hrs_
                MNUOptionsTimeHrs.Checked = True
                MNUOptionsTimeMin.Checked = False
            End If
        Else
            Select Case TimeUnit
                Case 60
                    BottomTitle = My.Resources.HydroApp_Time__hrs_
                Case Else
                    BottomTitle = My.Resources.HydroApp_Time__min_
            End Select
        End If
        Pic.FontSize = 8
        Pic.DrawStyle = 0
        Pic.FillStyle = 0
        Pic.FillColor = RGB(0, 0, 255)
        Pic.Cls()
        PADX = XMAXV - XMINV
        Pic.DrawWidth = 1
        ' SCX is the x tick spacing in intervals: Points / 10 rounded to a multiple of 10, e.g.
        ' 288 gives 29 and then 30, and 60 gives 10. If that rounds to 0, it falls back to Points
        ' / 10 (40 gives 4), and then to 1.
        SCX = CShort(Points / 10)
        SCX = CShort(SCX / 10) * 10
        If SCX <= 0 Then SCX = CShort(Points / 10)
        If SCX <= 0 Then SCX = 1
        ' The y axis starts from 7 ticks, with the increment set to the rounded-up range / 7 and
        ' snapped to tens when it lies between 5 and 100. The tick count is then adjusted to just
        ' cover HT. Example: HT 3 and QMax 2.3 give an increment of 1; the count moves 4, 3, 4,
        ' then back to 3, because 3 exceeds QMax.
        YScaleTicks = 7
        StartY = Fix(DATUM)
        YSCALE = Fix((HT - StartY) / YScaleTicks)
        If YSCALE * YScaleTicks < HT - StartY Then YSCALE = YSCALE + 1
        If YSCALE > 5 And YSCALE < 100 Then YSCALE = CShort(YSCALE / 10) * 10
        YScaleTicks = CShort((HT - StartY) / YSCALE) + 1
        If YSCALE * (YScaleTicks - 1) >= HT - StartY Then YScaleTicks = YScaleTicks - 1
        If YSCALE * YScaleTicks <= HT - StartY Then YScaleTicks = YScaleTicks + 1
        If YSCALE * (YScaleTicks - 1) > QMax And YScaleTicks > 1 Then YScaleTicks = YScaleTicks - 1
        ' A single tick means small rainfall. Example: HT 1 and QMax 0.4 end with one tick, which
        ' becomes 10 ticks of 0.1 and then 0.05, so the axis runs from 0 to 0.5.
        If YScaleTicks = 1 Then
            YScaleTicks = 10
            YSCALE = 0.1!
        End If
        If YScaleTicks = 10 And QMax < 0.5 Then YSCALE = 0.05!
        If YScaleTicks = 10 And QMax < 0.25 Then YSCALE = 0.025!
        If YScaleTicks = 10 And QMax < 0.1 Then YSCALE = 0.01!

        ' Now change Y-Scale ticks for SI
        Dim converter As CoordinateConverter
        converter = New CoordinateConverter(SIPrecipFactor, StartY, YSCALE, YScaleTicks)

        ' The increment and tick count are replaced by the converter's values, computed from
        ' SIPrecipFactor and the current start, increment and count.
        YSCALE = converter.NewIncrement
        YScaleTicks = converter.NewNumOfTicks
        ' LIMIT is the number of x ticks, rounded up so that LIMIT * SCX covers the data. Example:
        ' Points 288 and SCX 30 give LIMIT 10, so XMAXV and Points become 300, and the data loops
        ' below run to 300.
        LIMIT = Int(XMAXV / SCX)
        If LIMIT * SCX < XMAXV Then
            LIMIT = LIMIT + 1
            If LIMIT * SCX >= XMAXV Then XMAXV = LIMIT * SCX
        End If
        XMAXV = LIMIT * SCX
        Points = XMAXV
        PADX = XMAXV - XMINV
        ' The world window leaves 14% of the width on the left and 15% on the right, 0.33 of the
        ' axis height below StartY and 0.25 above the top. SY1 is greater than SY2, so y increases
        ' upward.
        PlotBottom = StartY - 0.33 * (YSCALE * YScaleTicks)
        SX1 = XMINV - 0.14 * PADX
        SY1 = StartY + 1.25 * (YSCALE * YScaleTicks)
        SX2 = XMAXV + 0.15 * PADX
        SY2 = PlotBottom
        Pic.Scale(SX1, SY1, SX2, SY2)

        Pic.ForeColor = VB.QBColor(0)
        Pic.DrawWidth = 1
        Pic.FillStyle = 1
        '.5 divisions
        InterYScale = YSCALE
        If InterYScale > 6 Then InterYScale = YSCALE / 2
        If InterYScale > 6 Then InterYScale = YSCALE / 3
        If InterYScale > 5 Then InterYScale = 5
        If InterYScale = 1 And YScaleTicks > 1 Then InterYScale = 5
        For J = 0 To YScaleTicks - 1
            IncV = J
            For I = 1 To InterYScale
                IncV = IncV + 1 / InterYScale
                Pic.Line(XMINV, StartY + IncV * YSCALE, LIMIT * SCX, StartY + IncV * YSCALE, RGB(200, 200, 200), False, False)
            Next 
        Next 
        ' Each x tick J is labelled with the elapsed time J * SCX * DUR(HX) / TimeUnit, e.g. SCX
        ' 30 and DUR 5 in hours give 2.5, centred under the tick.
        If TimeUnit = 60 Then
            XFormat = "0.0"
        Else
            XFormat = "0"
        End If
        Pic.ForeColor = VB.QBColor(0)
        Pic.DrawWidth = 1
        For J = 0 To LIMIT
            If J * SCX >= XMINV Then
                Pic.Line(J * SCX, StartY, J * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0), False, False)
                Pic.CurrentX = J * SCX
                Pic.CurrentY = StartY - 0.5 * Math.Abs(Pic.TextHeight(HHVB6.Format(J * SCX * DUR(HX) / TimeUnit, XFormat)))
                Pic.CurrentX = Pic.CurrentX - 0.5 * Pic.TextWidth(HHVB6.Format(J * SCX * DUR(HX) / TimeUnit, XFormat))
                Pic.Print(HHVB6.Format(J * SCX * DUR(HX) / TimeUnit, XFormat))
            End If
        Next 
        Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.2) - 0.75 * Math.Abs(Pic.TextHeight(My.Resources.HydroApp_Precip_ & String.Format(My.Resources.HydroApp_format_p0p, UnitIn)))
        Pic.CurrentX = XMINV - 0.01 * PADX - 0.75 * Math.Abs(Pic.TextWidth(My.Resources.HydroApp_Precip_ & String.Format(My.Resources.HydroApp_format_p0p, UnitIn)))
        Pic.Print(My.Resources.HydroApp_Precip_ & String.Format(My.Resources.HydroApp_format_p0p, UnitIn))

        ' Major lines extend 1% of the width past both sides. Each label is the axis value times
        ' SIPrecipFactor and is printed on both the left and right sides; inches use two decimals
        ' here instead of PFormat.
        For J = 0 To YScaleTicks
            Pic.Line(XMINV - 0.01 * PADX, StartY + J * YSCALE, LIMIT * SCX + 0.01 * PADX, StartY + J * YSCALE, RGB(0, 0, 0), False, False)
            MN250 = (StartY + (J * YSCALE)) * SIPrecipFactor
            If UnitIn = My.Resources.HydroApp_in Then
                heading = HHVB6.Format(MN250, "0.00")
            Else
                heading = HHVB6.Format(MN250, PFormat)
            End If
            Pic.CurrentY = StartY + J * YSCALE + 0.5 * Math.Abs(Pic.TextHeight(heading))
            Pic.CurrentX = XMINV - 0.01 * PADX - 1.25 * Pic.TextWidth(heading)
            Pic.Print(heading)
            Pic.CurrentY = StartY + J * YSCALE + 0.5 * Math.Abs(Pic.TextHeight(heading))
            Pic.CurrentX = (LIMIT * SCX + 0.01 * PADX + Pic.TextWidth("A"))
            Pic.Print(heading)

        Next 
        ' The right-hand axis title is the precipitation label for normal plots and a separate
        ' resource string for custom plots.
        If CustomPlot = 0 Then
            Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.2) - 0.75 * Math.Abs(Pic.TextHeight(My.Resources.HydroApp_Precip_ & String.Format(My.Resources.HydroApp_format_p0p, UnitIn)))
        Else
            Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.2) - 0.75 * Math.Abs(Pic.TextHeight(My.Resources.hydplot____))
        End If
        Pic.CurrentX = (LIMIT * SCX + 0.01 * PADX - Pic.TextWidth("A"))
        If CustomPlot = 0 Then
            Pic.Print(My.Resources.HydroApp_Precip_ & String.Format(My.Resources.HydroApp_format_p0p, UnitIn))
        Else
            Pic.Print(My.Resources.hydplot____)
        End If
        heading = BottomTitle
        Pic.CurrentX = LIMIT * SCX - 0.3 * Math.Abs(Pic.TextWidth(heading))
        Pic.CurrentY = StartY - 2 * Math.Abs(Pic.TextHeight(heading))
        Pic.Print(BottomTitle)
        Pic.DrawWidth = 2
        ' The legend is a short LColor(1) segment, 5% of the plot width, followed by the
        ' design-storm distribution name, with CDSTITLE appended for custom distributions.
        heading = My.Resources.HydroApp___Hyd_No__ & HHVB6.Format(HX, "0")
        heading = String.Format(My.Resources.hydplot____0__Design_Storm, EnumFuncs.EnumToString(GetType(Enums.EnumDIST), DIST(HX), True))
        If DIST(HX) = Enums.EnumDIST.HydroApp_Custom Then heading = heading & " -- " & CDSTITLE
        Pic.CurrentY = StartY - 3.25 * Math.Abs(Pic.TextHeight(heading))
        Pic.CurrentX = XMINV
        Iy = Pic.CurrentY
        Ix = Pic.CurrentX + 0.05 * PADX
        Pic.Line(Pic.CurrentX, Pic.CurrentY, Ix, Iy, LColor(1), False, False)
        Pic.CurrentY = Pic.CurrentY + 0.5 * Math.Abs(Pic.TextHeight(heading))
        Pic.Print(heading)


        If GSTYLE = 0 Then

            Pic.FontBold = True
            Pic.FontSize = 10
            heading = My.Resources.HydroApp_Incremental_Rainfall_Precipitation
            Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.25) - 0.5 * Math.Abs(Pic.TextHeight(heading))
            Pic.CurrentX = XMINV + 0.5 * PADX - 0.5 * Pic.TextWidth(heading)
            Pic.Print(heading)
            Pic.FontBold = False
            Pic.FontSize = 8
            heading = String.Format(My.Resources.HydroApp_Hyd__No___0_____1_, HHVB6.Format(HX, "0"), HYDID(HX))
            heading = heading & String.Format(My.Resources.hydplot_____0__Yr, HHVB6.Format(RetPd(FIndex), "0"))
            Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.15) - 0.5 * Math.Abs(Pic.TextHeight(heading))
            Pic.CurrentX = XMINV + 0.5 * PADX - 0.5 * Pic.TextWidth(heading)
            Pic.Print(heading)

            ' Up to 80 intervals are drawn as bars: a line up at J, across to J + 1 at height PR(J
            ' + 1), then down to zero. Each one-point Pic.Line continues from the previous end
            ' point.
            If Points <= 80 Then        
    
                Pic.CurrentY = 0
                Pic.DrawWidth = 2
                For J = CShort(XMINV) To Points - 1
                    Ix = J
                    Iy = PR(J + 1, FIndex)
                    Pic.Line(Ix, 0, Ix, Iy, LColor(1), False, False)
                    Ix = J + 1
                    Pic.Line(Ix, Iy, LColor(1))
                    Iy = 0
                    Pic.Line(Ix, Iy, LColor(1))
                Next
            Else
        
                ' Above 80 intervals a polyline is drawn instead, plotting the value of interval k
                ' at x = k, which is the end of that interval.
                Pic.CurrentX = XMINV
                If XMINV = 0 Then
                    Pic.CurrentY = 0
                Else
                    Pic.CurrentY = PR(CInt(XMINV), FIndex)
                End If
                Pic.DrawWidth = 3
                For J = CShort(XMINV + 2) To Points + 1
                    Iy = PR(J - 1, FIndex)
                    Ix = J - 1
                    Pic.Line(Ix, Iy, LColor(1))
                Next

            End If
        Else
            Pic.FontBold = True
            Pic.FontSize = 10
            heading = My.Resources.HydroApp_Cumulative_Rainfall_Precipitation
            Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.25) - 0.5 * Math.Abs(Pic.TextHeight(heading))
            Pic.CurrentX = XMINV + 0.5 * PADX - 0.5 * Pic.TextWidth(heading)
            Pic.Print(heading)
            Pic.FontBold = False
            Pic.FontSize = 8
            heading = String.Format(My.Resources.HydroApp_Hyd__No___0_____1_, HHVB6.Format(HX, "0"), HYDID(HX))
            heading = heading & String.Format(My.Resources.hydplot_____0__Yr, HHVB6.Format(RetPd(FIndex), "0"))
            Pic.CurrentY = StartY + YSCALE * (YScaleTicks * 1.15) - 0.5 * Math.Abs(Pic.TextHeight(heading))
            Pic.CurrentX = XMINV + 0.5 * PADX - 0.5 * Pic.TextWidth(heading)
            Pic.Print(heading)
            TOT = 0
            For J = 2 To Points + 1
                TOT = TOT + PR(J - 1, FIndex)
            Next 
            Pic.CurrentX = XMINV
            If XMINV = 0 Then
                Pic.CurrentY = 0
            Else
                Pic.CurrentY = PR(CInt(XMINV), FIndex)
            End If
            ' The cumulative curve plots the running sum through interval J - 1 at x = J - 1.
            Pic.DrawWidth = 3
            TOT = 0
            For J = CShort(XMINV + 2) To Points + 1
                TOT = TOT + PR(J - 1, FIndex)
                Iy = TOT
                Ix = J - 1
                Pic.Line(Ix, Iy, LColor(1))
            Next 
        End If
        ' PkP is the largest interval value and TOT the total. TmPkP is the end time of the first
        ' interval reaching the peak, e.g. interval 12 with DUR 5 gives 60, shown as 60 min or
        ' 1.00 hrs.
        TOT = 0
        PkP = 0
        TmPkP = 0
        For J = 2 To Points + 1
            If PR(J - 1, FIndex) > PkP Then PkP = PR(J - 1, FIndex)
            TOT = TOT + PR(J - 1, FIndex)
        Next 
        For J = 2 To Points + 1
            If PR(J - 1, FIndex) = PkP Then
                TmPkP = (J - 1) * DUR(HX)
                Exit For
            End If
        Next
        Label4.Text = My.Resources.hydplot_Ppk__

        QPEAK.Text = HHVB6.Format(PkP * SIPrecipFactor, PFormat) & " " & UnitIn
        'this line added for format purposes
        Dim temp As Object = TOT*SIPrecipFactor
        VOLUME.Text = HHVB6.Format(temp, PFormat) & " " & UnitIn
        Select Case TimeUnit
            Case 60
                TPEAK.Text = HHVB6.Format(TmPkP / TimeUnit, "0.00") & My.Resources.HydroApp__hrs
            Case Else
                TPEAK.Text = HHVB6.Format(TmPkP, "0") & My.Resources.HydroApp__min
        End Select
        ' NPoints passes the final x extent to FillGrid.
        NPoints = Points
        FillGrid()
        Cursor = System.Windows.Forms.Cursors.Default

        On Error GoTo 0
        Exit Sub

' Any runtime error after the On Error statement shows a message and restores the cursor; whatever
' was drawn before the error stays on Pic.
ErrHandler: 
        Msg = My.Resources.HydroApp_Plotting_error__Cannot_plot_
        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
        Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
        Exit Sub
    End Sub
End Class
