' Prints several hydrographs of one storm frequency as overlaid curves on a single printer page.
' PrintMultHyd picks the frequency index, scans the flow arrays H and QPK to size the time and
' flow axes, and rounds those sizes into tick spacings. It then sets the printer's user scale,
' draws minor and major grid lines, axis labels and titles, each curve, and a legend. The
' module-level fields carry scale and layout values from one step to the next, so the steps must
' run in this order within one call. A runtime error after error trapping starts shows a message
' box and ends the plot.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module PrintPlot
	
	' ********************************************************************************************************
	' this suite executes the Multiple Hydrograph PLOT printout method
	' ********************************************************************************************************
	Private NPoints As Short
	Private TOT As Single
	Private GraphVol As Single
	Private Points As Short
	Private BottomTitle As String
	Private XFormat As String
	Private QMax As Single
	
	Private YMAXV As Single
	Private YMINV As Single
	Private XMINV As Single
	Private XMAXV As Single
	Private DATUM As Single
	Private HT As Single
	Private Ix As Single
	Private Iy As Single
	Private Bottom As Single
	Private SX1 As Single
	Private SY1 As Single
	Private SY2 As Single
	Private SX2 As Single
	Private IncV As Single
	Private YScaleTicks As Single
	Private YSCALE As Single
    Private InterYScale As Single
    Private PADX As Single
	Private StartY As Single
	Private LIMIT As Short
	
	Private SCX As Single
	
	Private ElevAdjust As Single
	Private XXaxisTicks As Short
	Private XIndex As Short
	Private StorageIndex As Short
	Private PondNo As Short
	
	''' <summary>
	''' The SCX, MaxXPoints and TimeUnit arguments are ByRef and are reassigned below, so the caller
	''' receives the tick spacing, point count and time unit that were actually used. The SCX
	''' argument hides the module field of the same name.
	''' </summary>
	Public Sub PrintMultHyd(ByRef Printer As PowerPacks.Printing.Compatibility.VB6.Printer, ByRef StepHyd As Short, ByRef XMINMOD As Short, ByRef MaxXPoints As Short, ByRef TimeUnit As Short, ByRef SCX As Single)
        Call PRINTMOD.ConfigPrinter(Printer)

        On Error GoTo ErrorHandler

        Dim DateP As String
        Dim i As Object
        Dim s, j, ii, MaxPts As Short
        Dim HColor As Short

        ' When FIndex is outside 1 to 8, the first active index from 1 to IDF is used. If none is
        ' active, the loop leaves FIndex at IDF + 1.
        If FIndex < 1 Or FIndex > 8 Then
            For FIndex = 1 To IDF
                If ACTIVEP(FIndex) Then
                    Exit For
                End If
            Next FIndex
        End If

        ' YMAXV starts at -1000 so that the first peak replaces it. The flow axis always starts at
        ' zero, and the time axis starts at XMINMOD tick spacings, clamped to zero.
        YMAXV = -1000
        YMINV = 0
        XMAXV = 0
        XMINV = XMINMOD * SCX
        If XMINV < 0 Then XMINV = 0

        MaxPts = 0

        ' For each plotted hydrograph, this finds the last index where flow is at least 2% of its
        ' peak, then adds one. A zero result becomes 2 before the increment. For example, a peak
        ' of 50 whose last ordinate at or above 1.0 is at index 40 gives 41 points. The largest
        ' count is kept.
        For s = PlotFromHyd To PlotToHyd Step StepHyd
            For i = XMINV To PN - 1
                If H(i, s, FIndex) >= 0.02 * QPK(s, FIndex).EngValue Then Points = i
            Next i
            If Points = 0 Then Points = 2
            Points = Points + 1
            If Points > MaxPts Then MaxPts = Points
        Next s

        Points = MaxPts

        ' s keeps the last hydrograph number. Its DUR(s) converts time indexes into axis labels
        ' further down.
        s = PlotToHyd
        For i = PlotFromHyd To PlotToHyd Step StepHyd
            If QPK(i, FIndex).EngValue > YMAXV Then YMAXV = QPK(i, FIndex).EngValue
        Next i

        ' A positive MaxXPoints from the caller overrides the computed length. A zero value is
        ' replaced by the computed length and passed back.
        If MaxXPoints > 0 Then Points = MaxXPoints

        XMAXV = Points
        If MaxXPoints = 0 Then MaxXPoints = Points
        QMax = YMAXV

        ' Fix(peak + 1) rounds the top up to the next whole number, so 12.3 becomes 13 and 12.0
        ' also becomes 13.
        YMAXV = Fix(YMAXV + 1) : DATUM = YMINV : HT = YMAXV

        ' A TimeUnit of 0 asks for automatic choice. If the points span 122 minutes or less (for
        ' example 50 points of 2 minutes), minutes are used; otherwise hours. Labels divide
        ' minutes by this unit.
        If TimeUnit = 0 Then
            If Points * DUR(HN) <= 122 Then
                TimeUnit = 1 : BottomTitle = My.Resources.HydroApp_Time__min_
            Else
                TimeUnit = 60 : BottomTitle = My.Resources.HydroApp_Time__hrs_
            End If
        Else
            Select Case TimeUnit
                Case 60
                    BottomTitle = My.Resources.HydroApp_Time__hrs_
                Case Else
                    BottomTitle = My.Resources.HydroApp_Time__min_
            End Select
        End If

        Printer.FontName = "Arial" : Printer.FontSize = 10

        Printer.DrawStyle = 0 : Printer.FillStyle = 0

        Printer.Print()

        PADX = XMAXV - XMINV

        ' The time tick spacing is about a tenth of the points, rounded to a multiple of 10. For
        ' 241 points, 24 gives CShort(2.4) = 2, so 20. For 41 points the result is 0, which falls
        ' back to 5.
        SCX = CShort(Points / 10)
        SCX = CShort(SCX / 10) * 10
        If SCX <= 0 Then SCX = 5

        YScaleTicks = 7

        StartY = Fix(DATUM)
        ' The spacing is the ceiling of range/7, snapped to a multiple of 10 when it is between 5
        ' and 100. For a top of 13, 13/7 gives 1 and then 2.
        YSCALE = Fix((HT - StartY) / YScaleTicks)
        If YSCALE * YScaleTicks < HT - StartY Then YSCALE = YSCALE + 1
        If YSCALE > 5 And YSCALE < 100 Then YSCALE = CShort(YSCALE / 10) * 10

        ' The tick count is recomputed from the spacing and trimmed or extended until the ticks
        ' just cover the top. For a top of 13 with spacing 2, CShort(6.5) + 1 gives 7 ticks
        ' reaching 14.
        YScaleTicks = CShort((HT - StartY) / YSCALE) + 1
        If YSCALE * (YScaleTicks - 1) >= HT - StartY Then YScaleTicks = YScaleTicks - 1

        If YSCALE * YScaleTicks <= HT - StartY Then YScaleTicks = YScaleTicks + 1
        If YSCALE * (YScaleTicks - 1) > QMax And YScaleTicks > 1 Then YScaleTicks = YScaleTicks - 1

        ' A single tick falls back to ten ticks of 0.1. Peaks under 0.5 use 0.05 and peaks under
        ' 0.1 use 0.01. All statements after Then belong to the single-line If.
        If YScaleTicks = 1 Then YScaleTicks = 10 : YSCALE = 0.1
        If YScaleTicks = 10 And QMax < 0.5 Then YScaleTicks = 10 : YSCALE = 0.05
        If YScaleTicks = 10 And QMax < 0.1 Then YScaleTicks = 10 : YSCALE = 0.01


        ' Modify scale of El/Q axis
        Dim COORDCON As New CoordinateConverter(SIQFactor, StartY, YSCALE, CUShort(YScaleTicks))

        ' The converter's increment and tick count, built with SIQFactor, replace the values
        ' computed above.
        YSCALE = COORDCON.NewIncrement
        YScaleTicks = COORDCON.NewNumOfTicks

        ' Rounds the time axis up to whole ticks. For XMAXV 41 and spacing 5, LIMIT becomes 9 and
        ' XMAXV becomes 45. The result is then capped at the last array index, PN - 1.
        LIMIT = Int((XMAXV) / SCX)
        If LIMIT * SCX < XMAXV Then LIMIT = LIMIT + 1 : If LIMIT * SCX >= XMAXV Then XMAXV = LIMIT * SCX
        XMAXV = LIMIT * SCX

        Points = CShort(XMAXV)

        If Points > PN - 1 Then Points = PN - 1 : XMAXV = Points

        PADX = XMAXV - XMINV
        ' The window adds a third of the plot height below the axis for labels, 14% of the width
        ' at the left and 15% at the right. Because the top value is larger than the bottom, Y
        ' increases upward on the page.
        Bottom = StartY - 0.33 * (YSCALE * YScaleTicks)                   'compute bottom limit of window

        SX1 = XMINV - 0.14 * PADX : SY1 = StartY + 1.25 * (YSCALE * YScaleTicks)
        SX2 = XMAXV + 0.15 * PADX : SY2 = Bottom

        'define screen limits
        Printer.Scale(SX1, SY1 * 1.75, SX2, SY2)
        ' print grid
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = IntGridLineWidth

        Printer.FillStyle = 1 : Printer.DrawStyle = 0

        ' This is the number of minor lines per major interval. YSCALE 2 gives lines at 0.5 and
        ' 1.0 of the interval. YSCALE 20 is reduced to 5. A spacing below 1 gives 0, so no minor
        ' lines are drawn.
        InterYScale = Fix(YSCALE)
        If InterYScale > 6 Then InterYScale = YSCALE / 2
        If InterYScale > 6 Then InterYScale = YSCALE / 3
        If InterYScale > 5 Then InterYScale = 5
        If InterYScale = 1 And YScaleTicks > 1 Then InterYScale = 5

        For j = 0 To YScaleTicks - 1
            IncV = j

            For ii = 1 To InterYScale
                IncV = IncV + 1 / InterYScale
                Printer.Line(XMINV, StartY + IncV * YSCALE, LIMIT * SCX, StartY + IncV * YSCALE, RGB(200, 200, 200), False, False)
            Next ii
        Next j

        ' Hour labels get one decimal unless the plotted span is 24 hours or more.
        If TimeUnit = 60 Then
            If (LIMIT * SCX - XMINV) * DUR(s) / TimeUnit >= 24 Then XFormat = "0" Else XFormat = "0.0"
        Else
            XFormat = "0"
        End If

        ' print X axis labels
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = GridLineWidth

        ' Each tick index times SCX is a time-step index. Its label is that index times DUR(s),
        ' divided by the unit. The label is centred under the line by shifting it left by half its
        ' width.
        For j = 0 To LIMIT
            If j * SCX >= XMINV Then
                Printer.Line(j * SCX, StartY, j * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0), False, False)

                Printer.CurrentX = j * SCX
                DateP = HHVB6.Format(j * SCX * DUR(s) / TimeUnit, XFormat)
                Printer.CurrentY = StartY - 0.5 * Math.Abs(Printer.TextHeight(DateP))
                Printer.CurrentX = Printer.CurrentX - 0.5 * PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, DateP, PRINTMOD.strFormat, OPr)
                Printer.Print(DateP)
            End If
        Next j

        DateP = My.Resources.HydroApp_Q_ & String.Format(My.Resources.HydroApp_format_p0p, UnitQ)
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2.5 * Math.Abs(Printer.TextHeight(DateP))

        Printer.CurrentX = XMINV - 0.01 * PADX - Math.Abs(PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, DateP, PRINTMOD.strFormat, OPr))

        Printer.Print(DateP)

        Dim FN As String

        'Main loop printing Depths, Q's, ect

        For j = 0 To YScaleTicks
            ' print horizontal grid lines
            Printer.Line(XMINV - 0.01 * PADX, StartY + j * YSCALE, LIMIT * SCX + 0.01 * PADX, StartY + j * YSCALE, RGB(0, 0, 0), False, False)

            ' Flow labels are scaled by SIQFactor and placed to the left of the axis.
            FN = HHVB6.Format((StartY + j * YSCALE) * SIQFactor, UnitFormat)
            Printer.CurrentY = StartY + j * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(FN))
            Printer.CurrentX = XMINV - 0.01 * PADX - 1.25 * PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, FN, PRINTMOD.strFormat, OPr)
            Printer.Print(FN)

            ' print cumulative P at this Y level
            Printer.CurrentY = StartY + j * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(FN))

            ' The right-hand label repeats the flow value, or shows the percentage of the axis
            ' height when VolumeOn is set. For example, tick 3 of 7 gives 43.
            Printer.CurrentX = LIMIT * SCX + 0.01 * PADX + PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, "A", PRINTMOD.strFormat, OPr)

            If VolumeOn Then FN = HHVB6.Format(CShort(j / YScaleTicks * 100), "0")
            Printer.Print(FN)
        Next j

        ' Print vertical axis labels

        FN = My.Resources.HydroApp_Q_ & String.Format(My.Resources.HydroApp_format_p0p, UnitQ)
        ' The flow title is repeated above the right axis.
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2.5 * Math.Abs(Printer.TextHeight(FN))
        Printer.CurrentX = LIMIT * SCX + 0.01 * PADX + PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, "A", PRINTMOD.strFormat, OPr)
        Printer.Print(FN)

        FN = BottomTitle
        Printer.CurrentX = LIMIT * SCX - 0.3 * Math.Abs(PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, FN, PRINTMOD.strFormat, OPr))
        Printer.CurrentY = StartY - 2 * Math.Abs(Printer.TextHeight(FN))
        Printer.Print(BottomTitle)

        ' legend plot title ACCORDING TO ABOV MODS
        Printer.FontBold = True : Printer.FontSize = 12


        ' With step 1 every hydrograph between the two IDs is drawn, so "through" joins them;
        ' otherwise "and" is used.
        FN = HYDID(PlotFromHyd)
        If StepHyd = 1 Then FN = FN & My.Resources.HydroApp__through_ Else FN = FN & My.Resources.HydroApp__and_
        FN = FN & HYDID(PlotToHyd)

        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 3 * Math.Abs(Printer.TextHeight(FN))

        Printer.CurrentX = XMINV + 0.5 * PADX - 0.5 * PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, FN, PRINTMOD.strFormat, OPr)
        Printer.Print(FN)

        Printer.FontBold = False : Printer.FontSize = 10
        FN = HHVB6.Format(RetPd(FIndex), "0") & My.Resources.HydroApp__yr_frequency

        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2 * Math.Abs(Printer.TextHeight(FN))

        Printer.CurrentX = XMINV + 0.5 * PADX - 0.5 * PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, FN, PRINTMOD.strFormat, OPr)

        Printer.Print(FN)


        ' Starting at -1 makes the first curve use LColor(0). The colour index wraps to 0 after
        ' 16.
        HColor = -1

        ' plot hydrographs
        For s = PlotFromHyd To PlotToHyd Step StepHyd
            Printer.DrawWidth = LineWidth
            ' With step 1, the inner hydrographs use the thinner grid width so the first and last
            ' curves stand out.
            If StepHyd = 1 Then If s <> PlotFromHyd And s <> PlotToHyd Then Printer.DrawWidth = IntGridLineWidth
            HColor = HColor + 1
            If HColor > 16 Then HColor = 0
            ' Each Line call draws from the current pen position to the next ordinate and moves
            ' the pen to that point, producing a polyline.
            Printer.CurrentX = XMINV : Printer.CurrentY = StartY + H(XMINV, s, FIndex)
            For i = XMINV To Points
                Iy = StartY + H(i, s, FIndex) : Ix = i
                Printer.Line(Printer.CurrentX, Printer.CurrentY, Ix, Iy, LColor(HColor), False, False)
            Next i

        Next s

        ' The legend draws sample segments 5% of the width long. The first uses LColor(0) to match
        ' the first curve, and the second uses the final HColor to match the last curve.
        FN = My.Resources.HydroApp___Hyd_No__ & HHVB6.Format(PlotFromHyd, "0")

        Printer.CurrentY = StartY - 3.25 * Math.Abs(Printer.TextHeight(FN))
        Printer.CurrentX = XMINV

        Iy = Printer.CurrentY : Ix = Printer.CurrentX + 0.05 * PADX

        Printer.Line(Printer.CurrentX, Printer.CurrentY, Ix, Iy, LColor(0), False, False)

        Printer.CurrentY = Printer.CurrentY + 0.5 * Math.Abs(Printer.TextHeight(FN))
        Printer.Print(FN)

        If PlotToHyd > PlotFromHyd Then
            FN = My.Resources.HydroApp___Hyd_No__ & HHVB6.Format(PlotToHyd, "0")

            Printer.CurrentY = StartY - 3.25 * Math.Abs(Printer.TextHeight(FN))

            Printer.CurrentX = XMINV + 0.25 * PADX

            Iy = Printer.CurrentY : Ix = Printer.CurrentX + 0.05 * PADX

            Printer.Line(Printer.CurrentX, Printer.CurrentY, Ix, Iy, LColor(HColor), False, False)

            Printer.CurrentY = Printer.CurrentY + 0.5 * Math.Abs(Printer.TextHeight(FN))
            Printer.Print(FN)
        End If
        i = 0

        On Error GoTo 0

        Exit Sub

' Errors raised in ConfigPrinter come before error trapping is set up and do not reach this
' handler.
ErrorHandler:
        Msg = My.Resources.PrintPlot_Printing_error__Cannot_plot_

        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
        i = 0

        On Error GoTo 0

        Exit Sub

	End Sub
	
End Module
