''' <summary>
''' Builds design-storm runoff hydrographs for hydrograph HN and each active return period FI.
''' SBUHCALC and SCSCALC first fill the shared arrays PT (cumulative rain) and PR (rain per step).
''' The rain comes from piecewise polynomials in elapsed hours, a custom pattern, or, in SCSCALC,
''' from IDF parameters or from the percent tables interpolated by HUFFCALC, INDYHUFFCALC, SCS6Hr
''' and Type2FlMod. Those four routines read PRECIP and FI and write into PT and PR already sized by
''' the caller. Both main routines convert cumulative rain to curve-number runoff in place and
''' difference it into per-step excess. SBUHCALC routes the excess with a one-coefficient recurrence
''' and SCSCALC convolves it with a triangular unit hydrograph; each stores H, Vol, QPK and TPK
''' before calling CalcCenterOfMass.
''' </summary>
Module SCS

    '****************************************************************************************
    ' This subroutine Calculates the center of mass depth and time
    '****************************************************************************************
    Public Sub CalcCenterOfMass(ByRef HydNo As Short)

        ' This local i shadows the array i that SBUHCALC and SCSCALC fill, so inside this routine
        ' i is only the step counter.
        Dim i As Integer

        ' TempSum is the numerator and SumVol the denominator of each weighted mean; the second
        ' pass reuses both after a reset.
        Dim TempSum As Double
        Dim SumVol As Double
        ' TempNum holds the step counter as a Double for the elapsed-time test in the first pass;
        ' the second pass uses i directly for the same test.
        Dim TempNum As Double
        TempSum = 0
        SumVol = 0

        ' The loop reads H up to index PN, so H must hold steps 0 to PN for this hydrograph.
        ' Results go to the column of the FI the caller has set, since FI is not a parameter.
        For i = 1 To PN
            TempNum = i
            ' Summation stops at the first step after the peak time where flow falls below 1
            ' percent of the peak. The long low tail is left out. QPK and TPK must already be set
            ' for this hydrograph, so this is called after the peak search.
            If H(i, HydNo, FI) < 0.01 * QPK(HydNo, FI).EngValue And TempNum * DUR(HydNo) > TPK(HydNo, FI) Then
                ' Leaving the loop here also drops any later rise in flow, so a second peak after
                ' the tail has fallen below the cutoff is not counted.
                Exit For
            End If
            ' Slot 0 is the flow-weighted mean time, sum(H * t) / sum(H), in the units of DUR.
            ' Example: flows 1, 3, 2 at t = 10, 20, 30 give 140 / 6 = 23.3. Step 0 is not
            ' included.
            TempSum = H(i, HydNo, FI) * DUR(HydNo) * i + TempSum
            ' This denominator is a plain sum of flows; a step-length factor would appear in both
            ' sums and cancel, so leaving it out does not change the ratio.
            SumVol = SumVol + H(i, HydNo, FI)
        Next i

        ' With no flow before the cutoff, the result is set to 0 instead of dividing by zero.
        If SumVol > 0 Then
            ' Writing to slot 0 of the current FI gives each return period its own centroid time.
            CenterOfMass(HydNo, FI, 0) = TempSum / SumVol
        Else
            CenterOfMass(HydNo, FI, 0) = 0.0F
        End If

        ' Without this reset the second ratio would add onto the sums left by the first pass.
        TempSum = 0
        SumVol = 0
        ' The second pass uses the same cutoff, so both ratios cover exactly the same steps.
        For i = 1 To PN
            If H(i, HydNo, FI) < 0.01 * QPK(HydNo, FI).EngValue And i * DUR(HydNo) > TPK(HydNo, FI) Then
                Exit For
            End If
            ' Slot 1 divides the same numerator by the sum of the step times instead of the sum of
            ' flows.
            TempSum = H(i, HydNo, FI) * DUR(HydNo) * i + TempSum
            ' Example with the same flows 1, 3, 2 at t = 10, 20, 30: the numerator is 140 and the
            ' denominator 60, giving 2.33 in flow units, a time-weighted mean flow rather than a
            ' time.
            SumVol = SumVol + DUR(HydNo) * i
        Next i

        If SumVol > 0 Then
            CenterOfMass(HydNo, FI, 1) = TempSum / SumVol
        Else
            ' This branch is taken when the cutoff stops the loop at step 1, or when DUR is not
            ' positive.
            CenterOfMass(HydNo, FI, 1) = 0.0F
        End If


    End Sub

    '****************************************************************************************'
    ' This subroutine calculates the Huff type hyetograph
    '****************************************************************************************'
    Public Sub HUFFCALC()

        ' PercentFlag picks the row of HuffCum and HUFFP. If DIST(HN) is none of the four Huff
        ' values it stays 0 and row 0 is read.
        Dim PercentFlag As Short

        ' The row comes from DIST(HN) while the step count comes from PRECIP, so the caller sets
        ' PRECIP = HN before calling, as SCSCALC does.
        Select Case DIST(HN)
            Case Enums.EnumDIST.HydroApp_Huff_1st
                PercentFlag = 1
            Case Enums.EnumDIST.HydroApp_Huff_2nd
                PercentFlag = 2
            Case Enums.EnumDIST.HydroApp_Huff_3rd
                PercentFlag = 3
            Case Enums.EnumDIST.HydroApp_Huff_4th
                PercentFlag = 4
        End Select

        ' The division gives a floating result that VB rounds when it is stored in the Short.
        ' STDUR = 24 and DUR = 7 give 205.7, stored as 206 steps.
        Dim FinalDur As Short
        Dim TimeStep As Short


        ' Steps in the storm, with STDUR in hours and DUR in minutes. STDUR = 24 and DUR = 6 give
        ' 240. Values 1 to FinalDur of PT must exist, and PRECIP must be set to the hydrograph
        ' index.
        FinalDur = STDUR(PRECIP) * 60 / DUR(PRECIP)

        ' TC here is a local percent of elapsed storm time and hides the TC array that SBUHCALC
        ' reads; PC is the table's cumulative percent at the upper end of the current interval.
        Dim TC As Single
        Dim PC As Single

        Dim Slope As Single

        ' TCCalc and PCCalc are the time percent and cumulative percent at the lower end of the
        ' interval, the point the interpolation starts from.
        Dim TCCalc As Single
        Dim PCCalc As Single

        Dim j As Short

        ' Slope is the width of every table interval in percent of storm time, the divisor that
        ' turns the rise across an interval into a rise per percent.
        Slope = 5

        ' Steps 1 to FinalDur of PT and PR are written in the current FI column, so FinalDur must
        ' not exceed PN, the upper bound of those arrays. Later steps keep what they held, which
        ' is zero after the ReDim in SCSCALC.
        For j = 1 To FinalDur
            ' Percent of the storm elapsed at step j. j starts at 1, so 0 is never reached.
            TC = j / FinalDur * 100

            Dim point As Single

            point = TC

            ' Select Case takes the first matching range, so an exact boundary such as 5 falls in
            ' the lower interval. There it interpolates to the upper table value, which matches
            ' the next interval's start.
            Select Case point
                ' The cases read columns 0 to 20 of HuffCum, one per 5 percent of storm time from
                ' 0 to 100; each case takes the pair on either side of TC.
                Case 0 To 5
                    PCCalc = HuffCum(PercentFlag, 0)
                    PC = HuffCum(PercentFlag, 1)
                    TCCalc = 0
                Case 5 To 10
                    PCCalc = HuffCum(PercentFlag, 1)
                    PC = HuffCum(PercentFlag, 2)
                    TCCalc = 5
                Case 10 To 15
                    PCCalc = HuffCum(PercentFlag, 2)
                    PC = HuffCum(PercentFlag, 3)
                    TCCalc = 10
                Case 15 To 20
                    PCCalc = HuffCum(PercentFlag, 3)
                    PC = HuffCum(PercentFlag, 4)
                    TCCalc = 15
                Case 20 To 25
                    PCCalc = HuffCum(PercentFlag, 4)
                    PC = HuffCum(PercentFlag, 5)
                    TCCalc = 20
                Case 25 To 30
                    PCCalc = HuffCum(PercentFlag, 5)
                    PC = HuffCum(PercentFlag, 6)
                    TCCalc = 25
                Case 30 To 35
                    PCCalc = HuffCum(PercentFlag, 6)
                    PC = HuffCum(PercentFlag, 7)
                    TCCalc = 30
                Case 35 To 40
                    PCCalc = HuffCum(PercentFlag, 7)
                    PC = HuffCum(PercentFlag, 8)
                    TCCalc = 35
                Case 40 To 45
                    PCCalc = HuffCum(PercentFlag, 8)
                    PC = HuffCum(PercentFlag, 9)
                    TCCalc = 40
                Case 45 To 50
                    PCCalc = HuffCum(PercentFlag, 9)
                    PC = HuffCum(PercentFlag, 10)
                    TCCalc = 45
                Case 50 To 55
                    PCCalc = HuffCum(PercentFlag, 10)
                    PC = HuffCum(PercentFlag, 11)
                    TCCalc = 50
                Case 55 To 60
                    PCCalc = HuffCum(PercentFlag, 11)
                    PC = HuffCum(PercentFlag, 12)
                    TCCalc = 55
                Case 60 To 65
                    PCCalc = HuffCum(PercentFlag, 12)
                    PC = HuffCum(PercentFlag, 13)
                    TCCalc = 60
                Case 65 To 70
                    PCCalc = HuffCum(PercentFlag, 13)
                    PC = HuffCum(PercentFlag, 14)
                    TCCalc = 65
                Case 70 To 75
                    PCCalc = HuffCum(PercentFlag, 14)
                    PC = HuffCum(PercentFlag, 15)
                    TCCalc = 70
                Case 75 To 80
                    PCCalc = HuffCum(PercentFlag, 15)
                    PC = HuffCum(PercentFlag, 16)
                    TCCalc = 75
                Case 80 To 85
                    PCCalc = HuffCum(PercentFlag, 16)
                    PC = HuffCum(PercentFlag, 17)
                    TCCalc = 80
                Case 85 To 90
                    PCCalc = HuffCum(PercentFlag, 17)
                    PC = HuffCum(PercentFlag, 18)
                    TCCalc = 85
                Case 90 To 95
                    PCCalc = HuffCum(PercentFlag, 18)
                    PC = HuffCum(PercentFlag, 19)
                    TCCalc = 90
                ' The last interval is open-ended. At the final step TC = 100, so Point2 equals
                ' HuffCum(PercentFlag, 20) and PT reaches that percentage of HUFFP.
                Case Is > 95
                    PCCalc = HuffCum(PercentFlag, 19)
                    PC = HuffCum(PercentFlag, 20)
                    TCCalc = 95
            End Select

            ' Point2 is the interpolated cumulative percent of total depth at step j.
            Dim Point2 As Single

            ' Linear interpolation across a 5 percent interval. TC = 7.5 gives the midpoint
            ' between the table values at 5 and 10.
            Point2 = PCCalc + (PC - PCCalc) / Slope * (TC - TCCalc)

            ' The cumulative percentage is turned into depth. PT(0, FI) must be 0 for PR(1) to
            ' equal PT(1).
            PT(j, FI) = Point2 * HUFFP(PercentFlag, FI).EngValue * 0.01
            ' This uses step j - 1, written on the previous pass of this loop, or PT(0) when j =
            ' 1.
            PR(j, FI) = PT(j, FI) - PT(j - 1, FI)

        Next j

    End Sub

    '****************************************************************************************'
    ' This subroutine calculates the Huff type hyetograph
    '****************************************************************************************'
    Public Sub INDYHUFFCALC()

        ' The step count is computed as in HUFFCALC and rounded into a Short; FinalDur must again
        ' not exceed PN.
        Dim FinalDur As Short
        Dim TimeStep As Short


        FinalDur = STDUR(PRECIP) * 60 / DUR(PRECIP)

        Dim TC As Single
        Dim PC As Single

        Dim Slope As Single

        Dim TCCalc As Single
        Dim PCCalc As Single

        Dim j As Short

        ' Intervals are 5 percent of storm time wide, matching the case bounds below.
        Slope = 5

        ' Unlike HUFFCALC this routine does not read DIST; its cumulative percents are fixed in
        ' the cases below and scaled by HUFFIndy(FI).
        For j = 1 To FinalDur
            TC = j / FinalDur * 100

            Dim point As Single

            point = TC

            Select Case point
                ' Each case holds the cumulative percent at its lower and upper bound, rising from
                ' 0 at the start to 100 at the end of the storm.
                Case 0 To 5
                    PCCalc = 0
                    PC = 2.7
                    TCCalc = 0
                Case 5 To 10
                    PCCalc = 2.7
                    PC = 6.5
                    TCCalc = 5
                Case 10 To 15
                    PCCalc = 6.5
                    PC = 11
                    TCCalc = 10
                Case 15 To 20
                    PCCalc = 11
                    PC = 18.1
                    TCCalc = 15
                Case 20 To 25
                    PCCalc = 18.1
                    PC = 26
                    TCCalc = 20
                Case 25 To 30
                    PCCalc = 26
                    PC = 35.9
                    TCCalc = 25
                Case 30 To 35
                    PCCalc = 35.9
                    PC = 44.7
                    TCCalc = 30
                Case 35 To 40
                    PCCalc = 44.7
                    PC = 52.9
                    TCCalc = 35
                Case 40 To 45
                    PCCalc = 52.9
                    PC = 61
                    TCCalc = 40
                Case 45 To 50
                    PCCalc = 61
                    PC = 67.9
                    TCCalc = 45
                Case 50 To 55
                    PCCalc = 67.9
                    PC = 72.5
                    TCCalc = 50
                ' After the midpoint the curve flattens: from 50 to 100 percent of time it gains
                ' 32.1 points, against 67.9 in the first half.
                Case 55 To 60
                    PCCalc = 72.5
                    PC = 76.5
                    TCCalc = 55
                Case 60 To 65
                    PCCalc = 76.5
                    PC = 80.2
                    TCCalc = 60
                Case 65 To 70
                    PCCalc = 80.2
                    PC = 83.8
                    TCCalc = 65
                Case 70 To 75
                    PCCalc = 83.8
                    PC = 87.2
                    TCCalc = 70
                Case 75 To 80
                    PCCalc = 87.2
                    PC = 90.7
                    TCCalc = 75
                Case 80 To 85
                    PCCalc = 90.7
                    PC = 93.3
                    TCCalc = 80
                Case 85 To 90
                    PCCalc = 93.3
                    PC = 95.9
                    TCCalc = 85
                Case 90 To 95
                    PCCalc = 95.9
                    PC = 97.9
                    TCCalc = 90
                ' At the final step TC = 100, so Point2 is 100 and PT reaches the full
                ' HUFFIndy(FI) depth.
                Case Is > 95
                    PCCalc = 97.9
                    PC = 100
                    TCCalc = 95
            End Select

            Dim TempPoint As Single
            Dim Point2 As Single

            ' Example: TC = 12.5 lies in the 10 to 15 interval and gives 6.5 + (11 - 6.5) / 5 *
            ' 2.5 = 8.75 percent of the total depth.
            Point2 = PCCalc + (PC - PCCalc) / Slope * (TC - TCCalc)

            ' Multiplying by 0.01 turns the percent into a fraction of the depth HUFFIndy(FI).
            PT(j, FI) = Point2 * HUFFIndy(FI).EngValue * 0.01
            ' Cumulative minus previous cumulative gives the depth falling in this step.
            PR(j, FI) = PT(j, FI) - PT(j - 1, FI)

        Next j

    End Sub

    ''****************************************************************************************'
    ' This subroutine calculates SCS type hyetographs and SBUH
    '****************************************************************************************'
    Public Sub SBUHCALC()

        ' Time is the step counter; the elapsed minutes at a step are Time * DUR(HN).
        Dim Time As Short

        ' l is the elapsed time in minutes at the end of the current step, and it picks the
        ' coefficient range.
        Dim l As Single
        ' a is declared Object, so the arithmetic that uses it below is resolved at run time on
        ' the value it holds.
        Dim a As Object

        ' b, c, d and E are the quadratic, linear, constant and cubic coefficients of the
        ' cumulative fraction in elapsed hours. They keep their values from one step to the next,
        ' which lets a case leave one of them unassigned.
        Dim b As Single
        Dim c As Single
        Dim d As Single
        Dim E As Single

        Dim F As Short

        ' Numer and Denom are the two halves of the curve-number runoff formula.
        Dim Numer As Single
        Dim Denom As Single

        ' ReDim zeroes PT and PR. Every step a distribution does not fill stays 0, which ends the
        ' runoff loop below.
        ReDim PT(PN, IDF)
        ReDim PR(PN, IDF)

        ' FI is not declared here, so this loop drives the shared return-period index that
        ' CalcCenterOfMass and the result arrays read. PT and PR were sized once above, and each
        ' period writes its own column.
        For FI = 1 To IDF
            ' ACTIVEP(FI) decides whether this period is computed or its results are cleared.
            If ACTIVEP(FI) Then
                ' i is the routed outflow and must start at zero for each return period, because
                ' each step builds on i(Time - 1).
                ReDim i(PN)

                ' Time is reset for each period because each distribution loop starts by
                ' incrementing it to step 1.
                Time = 0

                ' The distribution comes from DIST(HN); the step length, curve number, area and TC
                ' read below also come from HN.
                Select Case DIST(HN)
                    Case Enums.EnumDIST.HydroApp_Type_I
                        ' Fills cumulative rain as a piecewise polynomial in hours times the total
                        ' depth SCSP(FI). Steps 1 to PN - 1 are filled, stopping early once the
                        ' time passes 1440 minutes. Cases that do not assign E reuse the value
                        ' from the previous range.
                        Do
                            ' Incrementing first means step 0 is never written, so PT(0) stays the
                            ' zero base that the differencing needs.
                            Time = Time + 1
                            ' Example: DUR = 6 and Time = 20 give l = 120 minutes, which falls in
                            ' the first range.
                            l = Time * DUR(HN)

                            Dim point As Single

                            point = l

                            ' The range bounds are whole minutes, so step times should be whole
                            ' minutes for every value to land in a range.
                            Select Case point
                                ' At l = 120, h = 2 hours gives 0.0174 * 2 + 0.00005 * 4 = 0.035
                                ' of SCSP.
                                Case Is <= 120
                                    d = 0.0#
                                    c = 0.0174
                                    b = 0.00005
                                    E = 0
                                Case 121 To 240
                                    d = 0.0056
                                    c = 0.0118
                                    b = 0.00145
                                Case 241 To 360
                                    d = -0.0088
                                    c = 0.019
                                    b = 0.00055
                                    E = 0
                                Case 361 To 420
                                    d = 0.1658
                                    c = -0.0392
                                    b = 0.0054
                                Case 421 To 480
                                    d = -0.0204
                                    c = 0.014
                                    b = 0.0016
                                Case 481 To 510
                                    d = 1.2084
                                    c = -0.2932
                                    b = 0.0208
                                Case 511 To 540
                                    d = 1.0928
                                    c = -0.266
                                    b = 0.0192
                                Case 541 To 570
                                    d = 2.5184
                                    c = -0.5828
                                    b = 0.0368
                                Case 571 To 585
                                    d = 42.3728
                                    c = -8.9732
                                    b = 0.4784
                                Case 586 To 600
                                    d = 10549.745
                                    c = -3209.867
                                    b = 325.4784
                                    E = -10.9984
                                Case 601 To 630
                                    d = -10.295
                                    c = 1.981
                                    b = -0.09
                                    E = 0
                                Case 631 To 660
                                    d = -2.798
                                    c = 0.553
                                    b = -0.022
                                    E = 0
                                Case 661 To 720
                                    d = -1.104
                                    c = 0.245
                                    b = -0.008
                                    E = 0
                                Case 721 To 840
                                    d = -0.672
                                    c = 0.173
                                    b = -0.005
                                    E = 0
                                ' At l = 1440, h = 24 gives 0.112 + 1.464 - 0.576 = 1.0, so PT
                                ' reaches the full SCSP depth at 24 hours.
                                Case 841 To 1440
                                    d = 0.112
                                    c = 0.061
                                    b = -0.001
                                    E = 0
                                Case Is > 1440
                                    ' Leaving the loop here skips the write, so the step past 1440
                                    ' minutes keeps its zero and marks the end of the storm for
                                    ' the runoff loop.
                                    Exit Do
                            End Select

                            ' PT(0, FI) is 0 from the ReDim, so PR(1) equals PT(1).
                            PT(Time, FI) = (d + c * (l / 60) + b * (l / 60) ^ 2 + E * (l / 60) ^ 3) * SCSP(FI).EngValue
                            ' PR keeps the rain per step; the runoff conversion below rewrites
                            ' only PT.
                            PR(Time, FI) = PT(Time, FI) - PT(Time - 1, FI)
                        Loop While Time <> PN - 1

                    Case Enums.EnumDIST.HydroApp_Type_IA
                        ' The loop stops when Time equals PN - 1, so steps 1 to PN - 1 are filled
                        ' unless the 1440-minute exit comes first. PN must be at least 2 for that
                        ' test to be met.
                        Do
                            Time = Time + 1
                            l = Time * DUR(HN)

                            Dim point As Single

                            point = l

                            Select Case point
                                ' Each Type IA range sets all four coefficients, so none carries
                                ' over. At l = 60, h = 1 gives 0.02333 - 0.01 + 0.006667, about
                                ' 0.020 of SCSP.
                                Case Is <= 60
                                    d = 0.0#
                                    c = 0.02333
                                    b = -0.01
                                    E = 0.006667
                                Case 61 To 90
                                    d = 0.00999
                                    c = -0.013333
                                    b = 0.03
                                    E = -0.006665
                                Case 91 To 120
                                    d = -0.014
                                    c = 0.03866
                                    b = -0.005999
                                    E = 0.00133331
                                Case 121 To 150
                                    d = 0.005996
                                    c = 0.007334
                                    b = 0.009998999
                                    E = -0.001333
                                Case 151 To 180
                                    d = -0.014
                                    c = 0.032
                                    b = 0.0#
                                    E = 0
                                Case 181 To 210
                                    d = -0.084015
                                    c = 0.103337
                                    b = -0.024
                                    E = 0.002667
                                Case 211 To 240
                                    d = 0.084
                                    c = -0.04267
                                    b = 0.018
                                    E = -0.0013333
                                Case 241 To 300
                                    d = -0.08401
                                    c = 0.084669
                                    b = -0.014
                                    E = 0.0013333
                                Case 301 To 330
                                    d = 0.24599
                                    c = -0.11466
                                    b = 0.025999
                                    E = -0.0013333
                                Case 331 To 360
                                    d = -0.63404
                                    c = 0.36801
                                    b = -0.062
                                    E = 0.0039999
                                Case 361 To 390
                                    d = 1.65401
                                    c = -0.78134
                                    b = 0.13
                                    E = -0.00666671
                                Case 391 To 450
                                    d = -4.16998
                                    c = 1.917329
                                    b = -0.286
                                    E = 0.0146667
                                Case 451 To 480
                                    d = 81.825
                                    c = -31.91367
                                    b = 4.136
                                    E = -0.1773334
                                Case 481 To 510
                                    d = -39.21493
                                    c = 13.594989
                                    b = -1.56
                                    E = 0.06
                                Case 511 To 540
                                    d = -6.575
                                    c = 2.048368
                                    b = -0.2
                                    E = 0.00666651
                                Case 541 To 570
                                    d = -8.51281
                                    c = 2.695635
                                    b = -0.272
                                    E = 0.009333459
                                Case 571 To 600
                                    d = -0.533301
                                    c = 0.171
                                    b = -0.006
                                    E = 0.0#
                                Case 601 To 630
                                    d = -3.19311
                                    c = 0.970348
                                    b = -0.086
                                    E = 0.00266663
                                Case 631 To 690
                                    d = -0.344
                                    c = 0.132
                                    b = -0.004
                                    E = 0.0#
                                Case 691 To 750
                                    d = -4.39214
                                    c = 1.18935
                                    b = -0.096
                                    E = 0.00266663
                                Case 751 To 780
                                    d = -2.69238
                                    c = 0.711776
                                    b = -0.05201
                                    E = 0.00133363
                                Case 781 To 840
                                    d = -3.39397
                                    c = 0.817657
                                    b = -0.055999
                                    E = 0.0013333
                                ' At l = 1440, 0.11104 + 1.32672 - 0.43776 = 1.0, so this curve
                                ' also ends at the full depth.
                                Case 841 To 1440
                                    d = 0.11104
                                    c = 0.05528
                                    b = -0.00076
                                    E = 0.0#
                                Case Is > 1440
                                    ' As for Type I, the step after 1440 minutes stays 0 and ends
                                    ' the storm.
                                    Exit Do
                            End Select

                            ' The formula includes E because Type IA ranges set a cubic
                            ' coefficient.
                            PT(Time, FI) = (d + c * (l / 60) + b * (l / 60) ^ 2 + E * (l / 60) ^ 3) * SCSP(FI).EngValue
                            PR(Time, FI) = PT(Time, FI) - PT(Time - 1, FI)


                        Loop While Time <> PN - 1


                    ' Type II ranges set only d, c and b. E keeps whatever it held, which does not
                    ' matter because the formula below leaves it out.
                    Case Enums.EnumDIST.HydroApp_Type_II
                        Do
                            Time = Time + 1
                            l = Time * DUR(HN)


                            Dim point As Single

                            point = l

                            Select Case point
                                ' At l = 240, h = 4 gives 0.04 + 0.0005 * 16 = 0.048 of SCSP.
                                Case Is <= 240
                                    d = 0.0#
                                    c = 0.01
                                    b = 0.0005
                                    E = 0
                                Case 241 To 480
                                    d = 0.008
                                    c = 0.006
                                    b = 0.001
                                Case 481 To 540
                                    d = 0.264
                                    c = -0.058
                                    b = 0.005
                                Case 541 To 570
                                    d = -0.141
                                    c = 0.032
                                    b = 0.0#
                                Case 571 To 600
                                    d = 0.581
                                    c = -0.12
                                    b = 0.008
                                Case 601 To 630
                                    d = 0.981
                                    c = -0.2
                                    b = 0.012
                                Case 631 To 660
                                    d = 1.863
                                    c = -0.368
                                    b = 0.02
                                Case 661 To 690
                                    d = 5.251
                                    c = -0.984
                                    b = 0.048
                                Case 691 To 705
                                    d = 155.487
                                    c = -27.112
                                    b = 1.184
                                Case 706 To 715
                                    d = 446.7068
                                    c = -76.6813
                                    b = 3.29333
                                Case 716 To 720
                                    ' The short ranges near 720 minutes have large coefficients
                                    ' that cancel inside their range. At l = 720, h = 12 gives
                                    ' -1081.029 + 2160.972 - 1079.28 = 0.663 of SCSP, which
                                    ' matches the next range's value at 12 hours.
                                    d = -1081.029
                                    c = 180.081
                                    b = -7.495
                                Case 721 To 750
                                    d = -18.165
                                    c = 2.937
                                    b = -0.114
                                Case 751 To 780
                                    d = -4.415
                                    c = 0.737
                                    b = -0.026
                                Case 781 To 810
                                    d = -2.387
                                    c = 0.425
                                    b = -0.014
                                Case 811 To 840
                                    d = -1.658
                                    c = 0.317
                                    b = -0.01
                                Case 841 To 960
                                    d = -0.384
                                    c = 0.135
                                    b = -0.0035
                                Case 961 To 1200
                                    d = 0.192
                                    c = 0.063
                                    b = -0.00125
                                Case 1201 To 1440
                                    ' At l = 1440, 0.592 + 0.552 - 0.144 = 1.0, the full SCSP
                                    ' depth.
                                    d = 0.592
                                    c = 0.023
                                    b = -0.00025
                                Case Is > 1440
                                    Exit Do
                            End Select

                            ' This curve family has no cubic term, so E is not used.
                            PT(Time, FI) = (d + c * (l / 60) + b * (l / 60) ^ 2) * SCSP(FI).EngValue
                            PR(Time, FI) = PT(Time, FI) - PT(Time - 1, FI)


                        Loop While Time <> PN - 1


                    ' Type III ranges also set only d, c and b, so the quadratic formula applies.
                    Case Enums.EnumDIST.HydroApp_Type_III
                        Do
                            Time = Time + 1
                            l = Time * DUR(HN)


                            Dim point As Single

                            point = l

                            Select Case point
                                ' At l = 120 the fraction is 0.01 * 2 = 0.02 of SCSP.
                                Case Is <= 120
                                    d = 0.0#
                                    c = 0.01
                                    b = 0.0#
                                    E = 0
                                Case 121 To 360
                                    d = 0.003
                                    c = 0.007
                                    b = 0.00075
                                Case 361 To 480
                                    d = 0.066
                                    c = -0.014
                                    b = 0.0025
                                Case 481 To 600
                                    d = 0.274
                                    c = -0.066
                                    b = 0.00575
                                Case 601 To 660
                                    d = 0.899
                                    c = -0.191
                                    b = 0.012
                                Case 661 To 690
                                    d = 5.013
                                    c = -0.939
                                    b = 0.046
                                Case 691 To 714
                                    d = 57.1195
                                    c = -10.001
                                    b = 0.44
                                Case 715 To 720
                                    ' At l = 720, h = 12 gives 517.352 - 1048.212 + 531.36 = 0.5.
                                    ' The next range gives -545.368 + 1077.228 - 531.36 = 0.5 at
                                    ' the same time, so the curve is continuous and half the depth
                                    ' has fallen by 12 hours.
                                    d = 517.352
                                    c = -87.351
                                    b = 3.69
                                Case 721 To 726
                                    d = -545.368
                                    c = 89.769
                                    b = -3.69
                                Case 727 To 750
                                    d = -69.5355
                                    c = 11.119
                                    b = -0.44
                                Case 751 To 780
                                    d = -7.973
                                    c = 1.269
                                    b = -0.046
                                Case 781 To 840
                                    d = -2.227
                                    c = 0.385
                                    b = -0.012
                                Case 841 To 960
                                    d = -1.002
                                    c = 0.21
                                    b = -0.00575
                                Case 961 To 1080
                                    d = -0.17
                                    c = 0.106
                                    b = -0.0025
                                Case 1081 To 1320
                                    d = 0.397
                                    c = 0.043
                                    b = -0.00075
                                Case 1321 To 1440
                                    ' At l = 1440, 0.472 + 0.852 - 0.324 = 1.0 of SCSP.
                                    d = 0.472
                                    c = 0.0355
                                    b = -0.0005625
                                    E = 0
                                Case Is > 1440
                                    Exit Do
                            End Select

                            PT(Time, FI) = (d + c * (l / 60) + b * (l / 60) ^ 2) * SCSP(FI).EngValue
                            PR(Time, FI) = PT(Time, FI) - PT(Time - 1, FI)

                        Loop While Time <> PN - 1

                    ' PCUST is read as a cumulative fraction per step and scaled by CUSTOMP(FI).
                    ' It must have entries up to PN - 1, and unlike the curve families this case
                    ' has no 1440-minute stop.
                    Case Enums.EnumDIST.HydroApp_Custom
                        For Time = 1 To PN - 1
                            PT(Time, FI) = PCUST(Time) * CUSTOMP(FI).EngValue
                            PR(Time, FI) = PT(Time, FI) - PT(Time - 1, FI)
                            ' Only the incremental rain is held at zero or above. A decreasing
                            ' PCUST still leaves the cumulative PT decreasing.
                            If PR(Time, FI) < 0 Then PR(Time, FI) = 0
                        Next Time

                    Case Enums.EnumDIST.Addscs_Synth_

                    Case Enums.EnumDIST.HydroApp_Synthetic


                End Select

                ' PR(0) holds the time step, not a rain depth.
                PR(0, FI) = DUR(HN)

                ' a is the potential maximum retention from the curve number, S = 1000 / CN - 10,
                ' in inches. CN = 80 gives a = 2.5. CN must be nonzero.
                a = (1000 / CN(HN)) - 10

                ' Step 0 is the zero base that the monotone test at step 1 and the backward
                ' differencing both compare against.
                PT(0, FI) = 0
                Time = 0

                Do
                    Time = Time + 1
                    ' Conversion stops at the first step whose cumulative rain is zero or less.
                    ' This marks the end of the filled part of PT, since the ReDim left the rest
                    ' at zero.
                    If PT(Time, FI) <= 0 Then Exit Do

                    ' Curve-number runoff Q = (P - 0.2a)^2 / (P + 0.8a), applied to cumulative
                    ' rain P. Example: P = 3 and a = 2.5 give 2.5^2 / 5 = 1.25.
                    Numer = (PT(Time, FI) - 0.2 * a) ^ 2
                    ' CN = 100 gives a = 0, and the formula then returns the rain itself as
                    ' runoff.
                    Denom = PT(Time, FI) + (0.8 * a)
                    ' PT now holds cumulative runoff for this step, replacing the cumulative rain
                    ' that PR was built from.
                    PT(Time, FI) = Numer / Denom
                    ' While cumulative rain is still below 0.2*a, (P - 0.2a)^2 shrinks as P grows,
                    ' so the converted value does not rise. Zeroing this step and the one before
                    ' removes the spurious runoff the formula gives before the initial abstraction
                    ' is met. Once P passes 0.2a the values increase and are kept.
                    If PT(Time, FI) <= PT(Time - 1, FI) Then
                        ' Example with a = 2.5: P = 0.2 gives 0.09 / 2.2 = 0.041 and P = 0.4 gives
                        ' 0.01 / 2.4 = 0.004, which is not larger, so both steps are set to 0.
                        PT(Time, FI) = 0
                        PT(Time - 1, FI) = 0
                    End If
                Loop While Time <> PN - 1

                ' A lone nonzero value at step 1 is cleared when step 2 carries no runoff.
                If PT(2, FI) = 0 Then PT(1, FI) = 0

                ' This runs from the last step down so that PT(Time - 1) is still a cumulative
                ' value when it is subtracted. Running forward would subtract an increment that
                ' was already differenced. Only positive entries are differenced, so the zeroed
                ' leading steps and the zero tail stay zero.
                For Time = PN - 1 To 1 Step -1
                    ' Example: cumulative runoff 0, 0.1, 0.4 becomes increments 0, 0.1, 0.3.
                    If PT(Time, FI) > 0 Then
                        PT(Time, FI) = PT(Time, FI) - PT(Time - 1, FI)
                    End If
                Next Time

                ' g is the depth-to-flow factor. The j and k declared here are Singles for the
                ' previous inflow and the routing coefficient, not loop counters.
                Dim g As Single
                Dim Inflow As Single
                Dim j As Single
                Dim k As Single

                ' 60.5 = 43560 / 12 / 60. It turns a depth over an area spread across DUR minutes
                ' into cubic feet per second, provided depth is in inches, AR in acres and DUR in
                ' minutes.
                g = 60.5
                ' Inflow and j restart at 0 for each period, so the first step averages its inflow
                ' with zero.
                Inflow = 0
                j = 0
                ' Routing coefficient of the instantaneous-flow method: k = dt / (2 Tc + dt).
                ' Example: DUR = 10 and TC = 20 give k = 10 / 50 = 0.2. Each step then moves the
                ' outflow toward the mean of this step's and the previous step's inflow.
                k = DUR(HN) / (2 * TC(HN) + DUR(HN))

                ' Worked case with k = 0.2 and inflows of 10 at steps 1 and 2: i(1) = 0 + 0.2 *
                ' (10 + 0 - 0) = 2, then i(2) = 2 + 0.2 * (10 + 10 - 4) = 5.2. Once both inflows
                ' are 0, each step multiplies i by 1 - 2k.
                For Time = 1 To PN - 1
                    ' j keeps the previous step's inflow so that the update averages the two
                    ' inflows at the ends of the interval.
                    j = Inflow
                    ' PT holds runoff per step by now. Example: 0.5 over AR = 10 with DUR = 10
                    ' gives 60.5 * 0.5 * 10 / 10 = 30.25.
                    Inflow = g * PT(Time, FI) * AR(HN) / DUR(HN)
                    ' i(0) is 0 from the ReDim, so the recurrence starts from rest.
                    i(Time) = i(Time - 1) + k * (Inflow + j - 2 * i(Time - 1))
                Next Time

                ' The routing loop stops at PN - 1, so i(PN) keeps its zero from the ReDim and H
                ' at step PN is 0 here.
                For Time = 0 To PN
                    H(Time, HN, FI) = i(Time)
                Next Time

                ' The totals are reset before summing so values from an earlier run do not add in.
                Vol(HN, FI).EngValue = 0
                QPK(HN, FI).EngValue = 0
                TPK(HN, FI) = 0
                ' Step PN is left out of the totals; its flow is zero here anyway.
                For Time = 0 To PN - 1
                    ' Volume is flow times the step length in seconds, with DUR taken as minutes.
                    Vol(HN, FI).EngValue = Vol(HN, FI).EngValue + H(Time, HN, FI) * DUR(HN) * 60
                    ' Strict > keeps the earliest step when several share the peak flow.
                    If H(Time, HN, FI) > QPK(HN, FI).EngValue Then
                        QPK(HN, FI).EngValue = H(Time, HN, FI)
                        ' TPK is the step index times the step length, in the units of DUR.
                        TPK(HN, FI) = Time * DUR(HN)
                    End If
                Next Time

                ' It reads H for this HN and the current FI, both written just above.
                CalcCenterOfMass(HN)
            Else
                ' Inactive return periods get all results cleared, so output from a previous run
                ' is not left behind.
                Vol(HN, FI).EngValue = 0
                QPK(HN, FI).EngValue = 0
                TPK(HN, FI) = 0
                CenterOfMass(HN, FI, 0) = 0
                CenterOfMass(HN, FI, 1) = 0
                ' H is cleared through step PN, the same range the active branch writes.
                For Time = 0 To PN
                    H(Time, HN, FI) = 0.0#
                Next Time

            End If
        Next FI


    End Sub

    '****************************************************************************************'
    ' This subroutine calculates SCS 6 hour hyetographs
    '****************************************************************************************'
    Public Sub SCS6Hr()

        ' The step count is STDUR hours times 60 over DUR minutes for hydrograph PRECIP, rounded
        ' into a Short as in HUFFCALC.
        Dim FinalDur As Short
        Dim TimeStep As Short


        FinalDur = STDUR(PRECIP) * 60 / DUR(PRECIP)

        Dim TC As Single
        Dim PC As Single

        Dim Slope As Single

        Dim TCCalc As Single
        Dim PCCalc As Single

        Dim j As Short

        ' The table below has a point every 2 percent of storm time, so Slope is 2.
        Slope = 2

        ' Steps 1 to FinalDur of PT and PR are written in the current FI column, so FinalDur must
        ' stay within PN.
        For j = 1 To FinalDur
            TC = j / FinalDur * 100

            Dim point As Single

            point = TC

            Select Case point
                ' Each case gives the cumulative percent at its lower and upper bound; the curve
                ' starts at 0 and ends at 100.
                Case 0 To 2
                    PCCalc = 0
                    PC = 0.8
                    TCCalc = 0
                Case 2 To 4
                    PCCalc = 0.8
                    PC = 1.62
                    TCCalc = 2
                Case 4 To 6
                    PCCalc = 1.62
                    PC = 2.46
                    TCCalc = 4
                Case 6 To 8
                    PCCalc = 2.46
                    PC = 3.33
                    TCCalc = 6
                Case 8 To 10
                    PCCalc = 3.33
                    PC = 4.25
                    TCCalc = 8
                Case 10 To 12
                    PCCalc = 4.25
                    PC = 5.24
                    TCCalc = 10
                Case 12 To 14
                    PCCalc = 5.24
                    PC = 6.3
                    TCCalc = 12
                Case 14 To 16
                    PCCalc = 6.3
                    PC = 7.43
                    TCCalc = 14
                Case 16 To 18
                    PCCalc = 7.43
                    PC = 8.63
                    TCCalc = 16
                Case 18 To 20
                    PCCalc = 8.63
                    PC = 9.9
                    TCCalc = 18
                Case 20 To 22
                    PCCalc = 9.9
                    PC = 11.24
                    TCCalc = 20
                Case 22 To 24
                    PCCalc = 11.24
                    PC = 12.65
                    TCCalc = 22
                Case 24 To 26
                    PCCalc = 12.65
                    PC = 14.2
                    TCCalc = 24
                Case 26 To 28
                    PCCalc = 14.2
                    PC = 15.95
                    TCCalc = 26
                Case 28 To 30
                    PCCalc = 15.95
                    PC = 18
                    TCCalc = 28
                Case 30 To 32
                    PCCalc = 18
                    PC = 20.5
                    TCCalc = 30
                Case 32 To 34
                    PCCalc = 20.5
                    PC = 25.5
                    TCCalc = 32
                Case 34 To 36
                    PCCalc = 25.5
                    PC = 34.5
                    TCCalc = 34
                Case 36 To 38
                    PCCalc = 34.5
                    PC = 43.7
                    TCCalc = 36
                ' The burst sits between 34 and 42 percent of time. The cumulative percent climbs
                ' from 25.5 to 60.3 there, 34.8 points in 8 percent of the storm, and 38 to 40 is
                ' the steepest interval at 9.3 points.
                Case 38 To 40
                    PCCalc = 43.7
                    PC = 53
                    TCCalc = 38
                Case 40 To 42
                    PCCalc = 53
                    PC = 60.3
                    TCCalc = 40
                Case 42 To 44
                    PCCalc = 60.3
                    PC = 63.3
                    TCCalc = 42
                Case 44 To 46
                    PCCalc = 63.3
                    PC = 66
                    TCCalc = 44
                Case 46 To 48
                    PCCalc = 66
                    PC = 68.4
                    TCCalc = 46
                Case 48 To 50
                    PCCalc = 68.4
                    PC = 70.5
                    TCCalc = 48
                Case 50 To 52
                    PCCalc = 70.5
                    PC = 72.4
                    TCCalc = 50
                Case 52 To 54
                    PCCalc = 72.4
                    PC = 74.2
                    TCCalc = 52
                Case 54 To 56
                    PCCalc = 74.2
                    PC = 75.9
                    TCCalc = 54
                Case 56 To 58
                    PCCalc = 75.9
                    PC = 77.5
                    TCCalc = 56
                Case 58 To 60
                    PCCalc = 77.5
                    PC = 79
                    TCCalc = 58
                Case 60 To 62
                    PCCalc = 79
                    PC = 80.43
                    TCCalc = 60
                Case 62 To 64
                    PCCalc = 80.43
                    PC = 81.8
                    TCCalc = 62
                Case 64 To 66
                    PCCalc = 81.8
                    PC = 83.12
                    TCCalc = 64
                Case 66 To 68
                    PCCalc = 83.12
                    PC = 84.39
                    TCCalc = 66
                Case 68 To 70
                    PCCalc = 84.39
                    PC = 85.61
                    TCCalc = 68
                Case 70 To 72
                    PCCalc = 85.61
                    PC = 86.78
                    TCCalc = 70
                Case 72 To 74
                    PCCalc = 86.78
                    PC = 87.9
                    TCCalc = 72
                Case 74 To 76
                    PCCalc = 87.9
                    PC = 88.98
                    TCCalc = 74
                Case 76 To 78
                    PCCalc = 88.98
                    PC = 90.02
                    TCCalc = 76
                Case 78 To 80
                    PCCalc = 90.02
                    PC = 91.03
                    TCCalc = 78
                Case 80 To 82
                    PCCalc = 91.03
                    PC = 92.01
                    TCCalc = 80
                Case 82 To 84
                    PCCalc = 92.01
                    PC = 92.97
                    TCCalc = 82
                Case 84 To 86
                    PCCalc = 92.97
                    PC = 93.91
                    TCCalc = 84
                Case 86 To 88
                    PCCalc = 93.91
                    PC = 94.83
                    TCCalc = 86
                Case 88 To 90
                    PCCalc = 94.83
                    PC = 95.73
                    TCCalc = 88
                Case 90 To 92
                    PCCalc = 95.73
                    PC = 96.61
                    TCCalc = 90
                Case 92 To 94
                    PCCalc = 96.61
                    PC = 97.47
                    TCCalc = 92
                Case 94 To 96
                    PCCalc = 97.47
                    PC = 98.32
                    TCCalc = 94
                Case 96 To 98
                    PCCalc = 98.32
                    PC = 99.16
                    TCCalc = 96
                ' At the last step TC = 100, giving Point2 = 100 and the full SCS6(FI) depth.
                Case Is > 98
                    PCCalc = 99.16
                    PC = 100
                    TCCalc = 98
            End Select

            Dim Point2 As Single

            ' Example: TC = 37 gives 34.5 + (43.7 - 34.5) / 2 * 1 = 39.1 percent.
            Point2 = PCCalc + (PC - PCCalc) / Slope * (TC - TCCalc)

            ' The total depth for this curve comes from SCS6(FI), not SCSP(FI).
            PT(j, FI) = Point2 * SCS6(FI).EngValue * 0.01
            PR(j, FI) = PT(j, FI) - PT(j - 1, FI)

        Next j

    End Sub

    '****************************************************************************************'
    ' This subroutine calculates SCS type hyetographs and SBUH
    '****************************************************************************************'
    Public Sub SCSCALC()

        ' Rank orders the synthetic storm's increments from largest down.
        Dim Rank As Short

        ' Time is a Single in this routine. It only holds whole counts and is converted to an
        ' integer wherever it indexes an array.
        Dim Time As Single
        ' As in SBUHCALC, a is an Object, so expressions with it are resolved at run time.
        Dim a As Object

        ' b, c, d and E are the curve coefficients; d and E are reused later as scratch in the
        ' runoff formula.
        Dim b As Single
        Dim c As Single
        Dim d As Single
        Dim E As Single

        Dim F As Short

        ' TempP1 to TempP4 hold the four IDF parameters of the current return period for the
        ' synthetic storm.
        Dim TempP1 As Single
        Dim TempP2 As Single
        Dim TempP3 As Single
        Dim TempP4 As Single

        ' Both arrays are zeroed once for all periods. Each period writes its own column, and
        ' steps it does not write stay 0.
        ReDim PT(PN, IDF)
        ReDim PR(PN, IDF)
        ' Turns off any error handler active in this procedure, so run-time errors go to the
        ' caller.
        On Error GoTo 0

        ' FI is the shared index, so the table routines called below and CalcCenterOfMass all act
        ' on this period.
        For FI = 1 To IDF
            If ACTIVEP(FI) Then
                ' i collects the convolution sums and must start at zero for each period; S2 and
                ' UNIT are reset with it.
                ReDim i(PN)
                ReDim S2(PN)
                ReDim UNIT(PN)
                Dim l As Single
                ' hour holds the natural log of the elapsed minutes in the non-FHA synthetic
                ' branch, not a time in hours.
                Dim hour As Single
                ' LL, MM, NN and dd are step indexes and counts used to build and convolve the
                ' unit hydrograph.
                Dim LL As Short
                Dim NN As Single
                Dim MM As Short
                Dim dd As Short
                ' Int truncates, so the peak ordinate sits at the last whole step at or before
                ' TPU. The count is capped to the array size.
                MM = Int(TPU / DUR(HN))
                ' Starting at -1 makes the first pass write UNIT(0) = 0, the zero ordinate at time
                ' 0.
                LL = -1
                If MM > PN - 1 Then MM = PN - 1
                ' Rising limb of a triangular unit hydrograph, linear from 0 at step 0 up to QPU
                ' at TPU. Example: QPU = 100, TPU = 30, DUR = 10 gives MM = 3 and ordinates 0,
                ' 33.3, 66.7, 100. With TPU = 25 and DUR = 10, MM = 2 and the highest ordinate is
                ' only 0.8 * QPU.
                Do
                    LL = LL + 1
                    UNIT(LL) = (QPU.EngValue / TPU) * LL * DUR(HN)
                Loop While LL < MM
                ' NN is the first step after the peak, where the falling limb begins.
                NN = MM + 1
                ' dd is the number of whole steps from the peak to the base time, truncated by
                ' Int. Example: TBU = 80, TPU = 30 and DUR = 10 give 5.
                dd = Int((TBU - TPU) / DUR(HN))

                ' The falling limb is built only if the rising limb left room in the array.
                ' Otherwise UNIT ends at the capped peak.
                If MM <= PN - 2 Then
                    If dd + MM > PN - 2 Then
                        ' When the falling limb would run past PN - 2, its length is cut so that
                        ' its last ordinate lands on index PN - 1. Example: MM = 3 and PN = 8
                        ' gives 4 steps, at indexes 4 to 7.
                        MM = PN - 1 - MM
                    Else
                        ' Otherwise the full falling limb of dd steps fits in the array.
                        MM = dd
                    End If
                    ' Falling limb: each step drops by QPU / (TBU - TPU) * DUR and is held at zero
                    ' or above. Example: QPU = 100, TPU = 30, TBU = 80, DUR = 10 gives dd = 5 and
                    ' ordinates 80, 60, 40, 20, 0 at steps 4 to 8.
                    For LL = NN To NN + MM - 1
                        ' Each ordinate is built from the one before it, so the limb must be
                        ' filled in order from NN upward.
                        UNIT(LL) = UNIT(LL - 1) - QPU.EngValue / (TBU - TPU) * DUR(HN)
                        If UNIT(LL) < 0.0# Then UNIT(LL) = 0.0#
                    Next LL

                End If

                Time = 0
                ' The Type I, IA, II and III branches use the same coefficient tables as SBUHCALC,
                ' so an edit to one table must be made in the other as well.
                Select Case DIST(HN)
                    Case Enums.EnumDIST.HydroApp_Type_I
                        Do
                            ' As in SBUHCALC, step 0 is never written and stays the zero base.
                            Time = Time + 1
                            l = Time * DUR(HN)
                            Dim point As Single

                            point = l

                            Select Case point
                                Case Is <= 120
                                    d = 0.0#
                                    c = 0.0174
                                    b = 0.00005
                                    E = 0
                                Case 121 To 240
                                    d = 0.0056
                                    c = 0.0118
                                    b = 0.00145
                                Case 241 To 360
                                    d = -0.0088
                                    c = 0.019
                                    b = 0.00055
                                    E = 0
                                Case 361 To 420
                                    d = 0.1658
                                    c = -0.0392
                                    b = 0.0054
                                Case 421 To 480
                                    d = -0.0204
                                    c = 0.014
                                    b = 0.0016
                                Case 481 To 510
                                    d = 1.2084
                                    c = -0.2932
                                    b = 0.0208
                                Case 511 To 540
                                    d = 1.0928
                                    c = -0.266
                                    b = 0.0192
                                Case 541 To 570
                                    d = 2.5184
                                    c = -0.5828
                                    b = 0.0368
                                Case 571 To 585
                                    d = 42.3728
                                    c = -8.9732
                                    b = 0.4784
                                Case 586 To 600
                                    d = 10549.745
                                    c = -3209.867
                                    b = 325.4784
                                    E = -10.9984
                                Case 601 To 630
                                    d = -10.295
                                    c = 1.981
                                    b = -0.09
                                    E = 0
                                Case 631 To 660
                                    d = -2.798
                                    c = 0.553
                                    b = -0.022
                                    E = 0
                                Case 661 To 720
                                    d = -1.104
                                    c = 0.245
                                    b = -0.008
                                    E = 0
                                Case 721 To 840
                                    d = -0.672
                                    c = 0.173
                                    b = -0.005
                                    E = 0
                                Case 841 To 1440
                                    d = 0.112
                                    c = 0.061
                                    b = -0.001
                                    E = 0
                                Case Is > 1440
                                    ' A step past 1440 minutes stays 0 and ends the storm for the
                                    ' runoff loop.
                                    Exit Do
                            End Select
                            PT(Time, FI) = (d + c * (l / 60) + b * (l / 60) ^ 2 + E * (l / 60) ^ 3) * SCSP(FI).EngValue
                            PR(Time, FI) = PT(Time, FI) - PT(Time - 1, FI)
                        Loop While Time <> PN - 1

                    Case Enums.EnumDIST.HydroApp_Type_IA

                        Do
                            Time = Time + 1
                            l = Time * DUR(HN)
                            Dim point As Single

                            point = l

                            Select Case point
                                Case Is <= 60
                                    d = 0.0#
                                    c = 0.02333
                                    b = -0.01
                                    E = 0.006667
                                Case 61 To 90
                                    d = 0.00999
                                    c = -0.013333
                                    b = 0.03
                                    E = -0.006665
                                Case 91 To 120
                                    d = -0.014
                                    c = 0.03866
                                    b = -0.005999
                                    E = 0.00133331
                                Case 121 To 150
                                    d = 0.005996
                                    c = 0.007334
                                    b = 0.009998999
                                    E = -0.001333
                                Case 151 To 180
                                    d = -0.014
                                    c = 0.032
                                    b = 0.0#
                                    E = 0
                                Case 181 To 210
                                    d = -0.084015
                                    c = 0.103337
                                    b = -0.024
                                    E = 0.002667
                                Case 211 To 240
                                    d = 0.084
                                    c = -0.04267
                                    b = 0.018
                                    E = -0.0013333
                                Case 241 To 300
                                    d = -0.08401
                                    c = 0.084669
                                    b = -0.014
                                    E = 0.0013333
                                Case 301 To 330
                                    d = 0.24599
                                    c = -0.11466
                                    b = 0.025999
                                    E = -0.0013333
                                Case 331 To 360
                                    d = -0.63404
                                    c = 0.36801
                                    b = -0.062
                                    E = 0.0039999
                                Case 361 To 390
                                    d = 1.65401
                                    c = -0.78134
                                    b = 0.13
                                    E = -0.00666671
                                Case 391 To 450
                                    d = -4.16998
                                    c = 1.917329
                                    b = -0.286
                                    E = 0.0146667
                                Case 451 To 480
                                    d = 81.825
                                    c = -31.91367
                                    b = 4.136
                                    E = -0.1773334
                                Case 481 To 510
                                    d = -39.21493
                                    c = 13.594989
                                    b = -1.56
                                    E = 0.06
                                Case 511 To 540
                                    d = -6.575
                                    c = 2.048368
                                    b = -0.2
                                    E = 0.00666651
                                Case 541 To 570
                                    d = -8.51281
                                    c = 2.695635
                                    b = -0.272
                                    E = 0.009333459
                                Case 571 To 600
                                    d = -0.533301
                                    c = 0.171
                                    b = -0.006
                                    E = 0.0#
                                Case 601 To 630
                                    d = -3.19311
                                    c = 0.970348
                                    b = -0.086
                                    E = 0.00266663
                                Case 631 To 690
                                    d = -0.344
                                    c = 0.132
                                    b = -0.004
                                    E = 0.0#
                                Case 691 To 750
                                    d = -4.39214
                                    c = 1.18935
                                    b = -0.096
                                    E = 0.00266663
                                Case 751 To 780
                                    d = -2.69238
                                    c = 0.711776
                                    b = -0.05201
                                    E = 0.00133363
                                Case 781 To 840
                                    d = -3.39397
                                    c = 0.817657
                                    b = -0.055999
                                    E = 0.0013333
                                Case 841 To 1440
                                    d = 0.11104
                                    c = 0.05528
                                    b = -0.00076
                                    E = 0.0#
                                Case Is > 1440
                                    Exit Do
                            End Select
                            ' Type IA keeps the cubic term; the Type II and III branches below
                            ' drop it.
                            PT(Time, FI) = (d + c * (l / 60) + b * (l / 60) ^ 2 + E * (l / 60) ^ 3) * SCSP(FI).EngValue
                            PR(Time, FI) = PT(Time, FI) - PT(Time - 1, FI)
                        Loop While Time <> PN - 1

                    Case Enums.EnumDIST.HydroApp_Type_II
                        Do
                            Time = Time + 1
                            l = Time * DUR(HN)
                            Dim point As Single

                            point = l

                            Select Case point
                                Case Is <= 240
                                    d = 0.0#
                                    c = 0.01
                                    b = 0.0005
                                    E = 0
                                Case 241 To 480
                                    d = 0.008
                                    c = 0.006
                                    b = 0.001
                                Case 481 To 540
                                    d = 0.264
                                    c = -0.058
                                    b = 0.005
                                Case 541 To 570
                                    d = -0.141
                                    c = 0.032
                                    b = 0.0#
                                Case 571 To 600
                                    d = 0.581
                                    c = -0.12
                                    b = 0.008
                                Case 601 To 630
                                    d = 0.981
                                    c = -0.2
                                    b = 0.012
                                Case 631 To 660
                                    d = 1.863
                                    c = -0.368
                                    b = 0.02
                                Case 661 To 690
                                    d = 5.251
                                    c = -0.984
                                    b = 0.048
                                Case 691 To 705
                                    d = 155.487
                                    c = -27.112
                                    b = 1.184
                                Case 706 To 715
                                    d = 446.7068
                                    c = -76.6813
                                    b = 3.29333
                                Case 716 To 720
                                    d = -1081.029
                                    c = 180.081
                                    b = -7.495
                                Case 721 To 750
                                    d = -18.165
                                    c = 2.937
                                    b = -0.114
                                Case 751 To 780
                                    d = -4.415
                                    c = 0.737
                                    b = -0.026
                                Case 781 To 810
                                    d = -2.387
                                    c = 0.425
                                    b = -0.014
                                Case 811 To 840
                                    d = -1.658
                                    c = 0.317
                                    b = -0.01
                                Case 841 To 960
                                    d = -0.384
                                    c = 0.135
                                    b = -0.0035
                                Case 961 To 1200
                                    d = 0.192
                                    c = 0.063
                                    b = -0.00125
                                Case 1201 To 1440
                                    d = 0.592
                                    c = 0.023
                                    b = -0.00025
                                Case Is > 1440
                                    Exit Do
                            End Select

                            ' Quadratic only; E is not read, whatever value it holds.
                            PT(Time, FI) = (d + c * (l / 60) + b * (l / 60) ^ 2) * SCSP(FI).EngValue
                            PR(Time, FI) = PT(Time, FI) - PT(Time - 1, FI)

                        Loop While Time <> PN - 1
                    Case Enums.EnumDIST.HydroApp_Type_III
                        Do
                            Time = Time + 1
                            l = Time * DUR(HN)
                            Dim point As Single

                            point = l

                            Select Case point
                                Case Is <= 120
                                    d = 0.0#
                                    c = 0.01
                                    b = 0.0#
                                    E = 0
                                Case 121 To 360
                                    d = 0.003
                                    c = 0.007
                                    b = 0.00075
                                Case 361 To 480
                                    d = 0.066
                                    c = -0.014
                                    b = 0.0025
                                Case 481 To 600
                                    d = 0.274
                                    c = -0.066
                                    b = 0.00575
                                Case 601 To 660
                                    d = 0.899
                                    c = -0.191
                                    b = 0.012
                                Case 661 To 690
                                    d = 5.013
                                    c = -0.939
                                    b = 0.046
                                Case 691 To 714
                                    d = 57.1195
                                    c = -10.001
                                    b = 0.44
                                Case 715 To 720
                                    d = 517.352
                                    c = -87.351
                                    b = 3.69
                                Case 721 To 726
                                    d = -545.368
                                    c = 89.769
                                    b = -3.69
                                Case 727 To 750
                                    d = -69.5355
                                    c = 11.119
                                    b = -0.44
                                Case 751 To 780
                                    d = -7.973
                                    c = 1.269
                                    b = -0.046
                                Case 781 To 840
                                    d = -2.227
                                    c = 0.385
                                    b = -0.012
                                Case 841 To 960
                                    d = -1.002
                                    c = 0.21
                                    b = -0.00575
                                Case 961 To 1080
                                    d = -0.17
                                    c = 0.106
                                    b = -0.0025
                                Case 1081 To 1320
                                    d = 0.397
                                    c = 0.043
                                    b = -0.00075
                                Case 1321 To 1440
                                    d = 0.472
                                    c = 0.0355
                                    b = -0.0005625
                                    E = 0
                                Case Is > 1440
                                    Exit Do
                            End Select

                            PT(Time, FI) = (d + c * (l / 60) + b * (l / 60) ^ 2) * SCSP(FI).EngValue
                            PR(Time, FI) = PT(Time, FI) - PT(Time - 1, FI)

                        Loop While Time <> PN - 1

                    ' These curves are filled by separate routines that use PRECIP as the
                    ' hydrograph index and FI as the return period. PRECIP must be set first.
                    Case Enums.EnumDIST.HydroApp_Type_II_FL
                        ' PRECIP tells the table routine which hydrograph's STDUR and DUR set its
                        ' step count.
                        PRECIP = HN
                        ' Type2FlMod writes steps 1 to FinalDur of PT and PR in this period's
                        ' column; later steps keep their zeros.
                        Call Type2FlMod()

                    Case Enums.EnumDIST.HydroApp_SCS_6_Hr
                        PRECIP = HN
                        ' SCS6Hr scales its table by SCS6(FI) instead of SCSP(FI).
                        Call SCS6Hr()

                    Case Enums.EnumDIST.HydroApp_Huff_1st, Enums.EnumDIST.HydroApp_Huff_2nd, Enums.EnumDIST.HydroApp_Huff_3rd, Enums.EnumDIST.HydroApp_Huff_4th
                        PRECIP = HN
                        ' HUFFCALC picks its table row from DIST(HN), which here is one of the
                        ' four Huff values.
                        Call HUFFCALC()

                    Case Enums.EnumDIST.HydroApp_Huff_Indy
                        PRECIP = HN
                        ' INDYHUFFCALC uses its built-in table and the depth HUFFIndy(FI).
                        Call INDYHUFFCALC()
                    ' The synthetic storm is built from IDF depths, ranked, and rearranged around
                    ' a central peak before the runoff step.
                    Case Enums.EnumDIST.HydroApp_Synthetic

                        ' FI selects that return period's IDF parameter set. Any FI outside 1 to 8
                        ' keeps the previous values.
                        Select Case FI
                            ' FI 1 to 3 read the parameter sets suffixed 1 to 3; FI 4 to 8 read
                            ' those suffixed 5, 10, 25, 50 and 100.
                            Case 1
                                TempP1 = B1.EngValue
                                TempP2 = D1.EngValue
                                TempP3 = E1.EngValue
                                TempP4 = F1.EngValue
                            Case 2
                                TempP1 = B2.EngValue
                                TempP2 = D2.EngValue
                                TempP3 = E2.EngValue
                                TempP4 = F2.EngValue
                            Case 3
                                TempP1 = B3.EngValue
                                TempP2 = D3.EngValue
                                TempP3 = E3.EngValue
                                TempP4 = F3.EngValue
                            Case 4
                                TempP1 = B5.EngValue
                                TempP2 = D5.EngValue
                                TempP3 = E5.EngValue
                                TempP4 = F5.EngValue
                            Case 5
                                TempP1 = B10.EngValue
                                TempP2 = D10.EngValue
                                TempP3 = E10.EngValue
                                TempP4 = F10.EngValue
                            Case 6
                                TempP1 = B25.EngValue
                                TempP2 = D25.EngValue
                                TempP3 = E25.EngValue
                                TempP4 = F25.EngValue
                            Case 7
                                TempP1 = B50.EngValue
                                TempP2 = D50.EngValue
                                TempP3 = E50.EngValue
                                TempP4 = F50.EngValue
                            Case 8
                                TempP1 = B100.EngValue
                                TempP2 = D100.EngValue
                                TempP3 = E100.EngValue
                                TempP4 = F100.EngValue
                        End Select

                        ' Templ is rounded when it is stored in the Short, so a DUR that does not
                        ' divide 60 evenly gives the nearest whole count. STDUR = 24 and DUR = 7
                        ' give 205.7, stored as 206.
                        Dim Templ As Short
                        ' Number of steps in the storm. STDUR = 24 and DUR = 5 give 288.
                        Templ = (STDUR(HN) * (60 / DUR(HN)))

                        ' TotDur is the synthetic storm length in steps and bounds the ranking and
                        ' rearranging loops below.
                        Dim TotDur As Short
                        Dim k As Short
                        Dim Max As Short
                        ' TempMax is the running largest increment during one ranking pass.
                        Dim TempMax As Single


                        Dim Temp As Short
                        TotDur = Templ
                        Dim TempP As Single
                        ' Temp1 records the last step the first rearranging loop filled, so the
                        ' second loop can continue from there.
                        Dim Temp1 As Short

                        ' TempI carries the previous step's cumulative depth, so each PT entry
                        ' becomes an increment.
                        Dim TempI As Single
                        TempI = 0

                        ' Caps the storm length to the array.
                        If TotDur > PN - 2 Then TotDur = PN - 1
                        ' The FHA form uses TempP1 to TempP3; the other form is a cubic in log
                        ' time and uses all four.
                        If IDFType = Enums.EnumIDFType.HydroApp_FHA Then
                            For Time = 1 To TotDur
                                ' ^ binds tighter than /, so this is TempP1 / (t + TempP2)^TempP3,
                                ' times t / 60, giving the cumulative depth at t minutes. PT gets
                                ' the increment over the previous step. Example: 100, 10, 0.8 at t
                                ' = 10 give 100 / 20^0.8 = 9.10, and 9.10 * 10 / 60 = 1.52.
                                l = (TempP1 / (Time * DUR(HN) + TempP2) ^ TempP3) * Time * DUR(HN) / 60
                                ' Continuing the example with DUR = 5: t = 5 gives 100 / 15^0.8 *
                                ' 5 / 60 = 0.95, so the step at t = 10 gets 1.52 - 0.95, about
                                ' 0.56.
                                PT(Time, FI) = l - TempI
                                TempI = l
                            Next Time
                        Else
                            For Time = 1 To TotDur
                                ' Dividing by Log(2.718282) keeps this a natural logarithm of the
                                ' elapsed minutes. Time * DUR must be positive.
                                hour = Math.Log(Time * DUR(HN)) / Math.Log(2.718282)
                                ' The intensity is a cubic in the log of elapsed minutes, with
                                ' TempP1 to TempP4 as its coefficients.
                                l = TempP1 + TempP2 * hour + TempP3 * hour ^ 2 + TempP4 * hour ^ 3
                                ' Intensity times elapsed minutes over 60 gives the cumulative
                                ' depth, so the intensity is treated as depth per hour.
                                l = (l * Time * DUR(HN)) / 60
                                ' As in the FHA branch, PT keeps the increment and TempI the
                                ' running total.
                                PT(Time, FI) = l - TempI
                                TempI = l
                            Next Time
                        End If
                        'This is to Reorder the data

                        ReDim S2(PN)
                        ' S2 is reused here as the ranking buffer, which overwrites the values set
                        ' by the ReDim above.
                        S2(0) = 10000

                        ' Selection ranking: each rank takes the largest increment strictly below
                        ' the previous rank. S2(0) = 10000 is the ceiling for the first rank, so
                        ' increments of 10000 or more are never picked. Equal increments are taken
                        ' only once, and the ranks left over get 0.
                        For Rank = 1 To TotDur

                            'Sets the maximum value equal to zero
                            TempMax = 0

                            ' Each pass scans all TotDur increments, so ranking costs TotDur
                            ' squared comparisons.
                            For Time = 1 To TotDur
                                'Checks if the temp max is less than the value and greater than the last max value
                                If PT(Time, FI) > TempMax And PT(Time, FI) < S2(Rank - 1) Then
                                    ' Example: increments 0.3, 0.5, 0.5, 0.2 rank as 0.5, 0.3,
                                    ' 0.2, 0, and the arrangement below places them at steps 1 to
                                    ' 4 as 0.2, 0.5, 0.3, 0.
                                    TempMax = PT(Time, FI)
                                End If
                            Next Time

                            'once the next maximum for the array is found and stored in TempMax add that to the RainRearrange array
                            S2(Rank) = TempMax

                            'Reset the last max value to 0
                            S2(0) = 0
                        Next Rank



                        ' Arranges the ranked increments as an alternating block, with the largest
                        ' in the middle of the storm. TotDur = 5 gives ranks 4, 2, 1, 3, 5. TotDur
                        ' = 6 gives 5, 3, 1, 2, 4, 6. The first loop fills the leading steps with
                        ' every other rank, counting down. The second loop fills the rest counting
                        ' up.
                        For Time = 1 To TotDur
                            'Formula to find odd numbers less than total dur
                            Temp = TotDur + 1 - Time * 2

                            'Exit for if the the formula creates a negative number
                            If Temp < 1 Then Exit For

                            'Assigns the rain of the odd numbers to the timestep
                            PT(Time, FI) = S2(Temp)

                            'Creates a temp number for the next loop
                            Temp1 = Time
                        Next Time

                        'Simply a conditional statement for the next loop
                        If Temp = -1 Then Temp = 0 Else Temp = -1

                        'Time to assign the even numbers for the time steps
                        For Time = Temp1 + 1 To TotDur
                            'Adds the appropriate number and assigns it to the time step
                            Temp = Temp + 2
                            ' Temp starts at 0 when TotDur is odd and at -1 when it is even. The
                            ' +2 steps then pick the ranks that the first loop did not use.
                            PT(Time, FI) = S2(Temp)

                        Next Time

                        ' PR receives the rearranged increments, and S2 keeps a copy.
                        For Time = 1 To PN - 1
                            'The Array entry is shifted to the rearrange array
                            S2(Time) = PT(Time, FI)
                            'This evaluates the reordered data, in PR as PT (actual rain)
                            PR(Time, FI) = PT(Time, FI)

                        Next Time

                        'This adds the total rain to array PT, and Calculates total rainfall for each
                        'Return period
                        For Time = 1 To PN - 1
                            ' Accumulation skips zero steps, so a zero increment stays zero and
                            ' ends the runoff loop there. TOTP ends as the last nonzero cumulative
                            ' depth.
                            If PT(Time, FI) <> 0 Then
                                ' Example: rearranged increments 0.2, 0.5, 0.3 become cumulative
                                ' 0.2, 0.7, 1.0, and TOTP ends at 1.0.
                                PT(Time, FI) = PT(Time - 1, FI) + PT(Time, FI)
                                TOTP(HN, FI) = PT(Time, FI)
                            End If
                        Next Time

                    ' This uses the same custom pattern as SBUHCALC, PCUST times CUSTOMP(FI).
                    Case Enums.EnumDIST.HydroApp_Custom
                        For Time = 1 To PN - 1
                            PT(Time, FI) = PCUST(Time) * CUSTOMP(FI).EngValue
                            PR(Time, FI) = PT(Time, FI) - PT(Time - 1, FI)
                            If PR(Time, FI) < 0 Then PR(Time, FI) = 0
                        Next Time
                End Select

                ' As in SBUHCALC, slot 0 of PR records the step length for this period.
                PR(0, FI) = DUR(HN)

                ' CN = 100 gives a = 0, so each positive rain step converts to runoff equal to the
                ' rain.
                a = (1000 / CN(HN)) - 10

                PT(0, FI) = 0
                Time = 0
                Do
                    Time = Time + 1
                    ' The first step with no cumulative rain ends the conversion, as in SBUHCALC.
                    If PT(Time, FI) <= 0 Then Exit Do
                    ' Same curve-number conversion, using d and E as scratch. Steps where P is
                    ' still at or below 0.2a give no runoff.
                    If PT(Time, FI) <= 0.2 * a Then
                        ' Example with a = 2.5, so 0.2a = 0.5: P = 0.4 gives 0, and P = 1 gives
                        ' 0.25 / 3 = 0.083.
                        PT(Time, FI) = 0
                    Else
                        d = (PT(Time, FI) - 0.2 * a) ^ 2
                        E = PT(Time, FI) + (0.8 * a)
                        ' PT now holds cumulative excess. Unlike SBUHCALC there is no comparison
                        ' with the previous step.
                        PT(Time, FI) = d / E
                    End If

                Loop While Time <> PN - 1
                ' For synthetic storms step 1 keeps its value even when step 2 is zero. The ranked
                ' block can legitimately start with a single nonzero step.
                If PT(2, FI) = 0 And DIST(HN) <> Enums.EnumDIST.HydroApp_Synthetic Then PT(1, FI) = 0

                ' Backward order for the same reason as in SBUHCALC: each subtraction needs the
                ' step before to still hold its cumulative value.
                For Time = PN - 1 To 1 Step -1
                    If PT(Time, FI) > 0 Then
                        PT(Time, FI) = PT(Time, FI) - PT(Time - 1, FI)
                    End If
                Next Time
                ' After differencing, step 1 is cleared if step 2 carries no excess. It is also
                ' capped at step 2's excess, so the hydrograph cannot begin with a spike.
                If PT(2, FI) = 0 Then PT(1, FI) = 0
                ' Example: excess 0.3 at step 1 and 0.1 at step 2 leaves 0.1 at step 1.
                If PT(2, FI) < PT(1, FI) Then PT(1, FI) = PT(2, FI)

                ' Discrete convolution: the excess of step Time, times unit ordinate LL, is added
                ' at step LL + Time - 1, so UNIT(1) lines up with the step that produced the
                ' excess. The inner loop stops at the first zero ordinate, which ends the unit
                ' hydrograph. It also stops before writing the last cell, PN - 1.
                For Time = 1 To PN - 1
                    ' LL is incremented before use, so the first ordinate applied is UNIT(1);
                    ' UNIT(0) is 0 and would add nothing.
                    LL = 0
                    ' Step PN - 1 is not convolved, because its first output index would already
                    ' be PN - 1.
                    If Time > PN - 2 Then Exit For
                    Do
                        LL = LL + 1
                        ' dd is the output step where this ordinate's share of the excess lands.
                        dd = LL + Time - 1
                        If dd = PN - 1 Or UNIT(LL) = 0.0# Then Exit Do
                        ' Example with ordinates 0, 33.3, 66.7, 100 and excess 0.1 at step 1:
                        ' i(1), i(2) and i(3) gain 3.33, 6.67 and 10.
                        i(dd) = UNIT(LL) * PT(Time, FI) + i(dd)
                        ' Negative excess cannot drive the ordinate below zero.
                        If i(dd) < 0.0# Then i(dd) = 0.0#

                    Loop While LL < PN - 1

                Next Time

                ' Copies the routed flow into H and clears the working arrays for the next return
                ' period.
                LL = -1

                Do
                    LL = LL + 1
                    H(LL, HN, FI) = i(LL)
                    i(LL) = 0.0#
                    UNIT(LL) = 0.0#

                Loop While LL < PN - 1

                ' Totals and peak are rebuilt from the new H for this HN and FI.
                Vol(HN, FI).EngValue = 0
                QPK(HN, FI).EngValue = 0
                TPK(HN, FI) = 0

                For Time = 0 To PN - 1
                    ' Example: a flow of 2 over DUR = 10 adds 2 * 10 * 60 = 1200 to the volume.
                    Vol(HN, FI).EngValue = Vol(HN, FI).EngValue + H(Time, HN, FI) * DUR(HN) * 60
                    If H(Time, HN, FI) > QPK(HN, FI).EngValue Then

                        QPK(HN, FI).EngValue = H(Time, HN, FI)
                        TPK(HN, FI) = Time * DUR(HN)

                    End If
                Next Time

                CalcCenterOfMass(HN)

            Else
                ' An inactive period gets zero results, as in SBUHCALC.
                Vol(HN, FI).EngValue = 0
                QPK(HN, FI).EngValue = 0
                TPK(HN, FI) = 0
                CenterOfMass(HN, FI, 0) = 0
                CenterOfMass(HN, FI, 1) = 0
                For Time = 0 To PN
                    H(Time, HN, FI) = 0.0#
                Next Time

            End If

        Next FI

    End Sub

    '****************************************************************************************'
    ' This subroutine calculates the SCS FL Type Hyetograph
    '****************************************************************************************'
    Public Sub Type2FlMod()

        ' The step count is worked out as in the other table routines, so PRECIP must be set to
        ' the hydrograph first.
        Dim FinalDur As Short
        Dim TimeStep As Short


        FinalDur = STDUR(PRECIP) * 60 / DUR(PRECIP)

        Dim TC As Single
        Dim PC As Single

        Dim Slope As Single

        Dim TCCalc As Single
        Dim PCCalc As Single

        Dim j As Short

        ' Slope is the nominal interval width, 100 / 48 rounded to 2.08, to match the 48 intervals
        ' of the table below.
        Slope = 2.08

        ' Steps 1 to FinalDur of PT and PR are written in the current FI column, scaled by
        ' SCSP(FI), the same total depth that the Type curves use.
        For j = 1 To FinalDur
            TC = j / FinalDur * 100

            Dim point As Single

            point = TC

            Select Case point
                ' The F suffix makes each bound a Single like point, so a TC that rounds to the
                ' same Single as a bound compares equal to it.
                Case 0 To 2.08F
                    PCCalc = 0
                    PC = 0.6
                    TCCalc = 0
                Case 2.08F To 4.17F
                    PCCalc = 0.6
                    PC = 1.2
                    TCCalc = 2.08
                Case 4.17F To 6.25F
                    PCCalc = 1.2
                    PC = 1.9
                    TCCalc = 4.17
                Case 6.25F To 8.33F
                    PCCalc = 1.9
                    PC = 2.5
                    TCCalc = 6.25
                Case 8.33F To 10.42F
                    PCCalc = 2.5
                    PC = 3.2
                    TCCalc = 8.33
                Case 10.42F To 12.5F
                    PCCalc = 3.2
                    PC = 3.9
                    TCCalc = 10.42
                Case 12.5F To 14.58F
                    PCCalc = 3.9
                    PC = 4.7
                    TCCalc = 12.5
                Case 14.58F To 16.67F
                    PCCalc = 4.7
                    PC = 5.4
                    TCCalc = 14.58
                Case 16.67F To 18.75F
                    PCCalc = 5.4
                    PC = 6.2
                    TCCalc = 16.67
                Case 18.75F To 20.83F
                    PCCalc = 6.2
                    PC = 7.1
                    TCCalc = 18.75
                Case 20.83F To 22.92F
                    PCCalc = 7.1
                    PC = 8
                    TCCalc = 20.83
                Case 22.92F To 25
                    PCCalc = 8
                    PC = 8.9
                    TCCalc = 22.92
                Case 25 To 27.08F
                    PCCalc = 8.9
                    PC = 9.9
                    TCCalc = 25
                Case 27.08F To 29.17F
                    PCCalc = 9.9
                    PC = 11
                    TCCalc = 27.08
                Case 29.17F To 31.25F
                    PCCalc = 11
                    PC = 12.2
                    TCCalc = 29.17
                Case 31.25F To 33.33F
                    PCCalc = 12.2
                    PC = 13.4
                    TCCalc = 31.25
                Case 33.33F To 35.42F
                    PCCalc = 13.4
                    PC = 14.8
                    TCCalc = 33.33
                Case 35.42F To 37.5F
                    PCCalc = 14.8
                    PC = 16.4
                    TCCalc = 35.42
                Case 37.5F To 39.58F
                    PCCalc = 16.4
                    PC = 18.1
                    TCCalc = 37.5
                Case 39.58F To 41.67F
                    PCCalc = 18.1
                    PC = 20.1
                    TCCalc = 39.58
                Case 41.67F To 43.75F
                    PCCalc = 20.1
                    PC = 22.6
                    TCCalc = 41.67
                Case 43.75F To 45.83F
                    PCCalc = 22.6
                    PC = 25.8
                    TCCalc = 43.75
                Case 45.83F To 47.92F
                    PCCalc = 25.8
                    PC = 30.8
                    TCCalc = 45.83
                ' This interval alone carries 29.9 percent of the total depth, from 30.8 to 60.7.
                Case 47.92F To 50
                    PCCalc = 30.8
                    PC = 60.7
                    TCCalc = 47.92
                ' Right after the peak interval the rise drops to 11.2 points and then to 3.8, so
                ' 71.9 percent of the depth has fallen by 52.08 percent of the storm.
                Case 50 To 52.08F
                    PCCalc = 60.7
                    PC = 71.9
                    TCCalc = 50
                Case 52.08F To 54.17F
                    PCCalc = 71.9
                    PC = 75.7
                    TCCalc = 52.08
                Case 54.17F To 56.25F
                    PCCalc = 75.7
                    PC = 78.5
                    TCCalc = 54.17
                Case 56.25F To 58.33F
                    PCCalc = 78.5
                    PC = 80.7
                    TCCalc = 56.25
                Case 58.33F To 60.42F
                    PCCalc = 80.7
                    PC = 82.6
                    TCCalc = 58.33
                Case 60.42F To 62.5F
                    PCCalc = 82.6
                    PC = 84.2
                    TCCalc = 60.42
                Case 62.5F To 64.58F
                    PCCalc = 84.2
                    PC = 85.7
                    TCCalc = 62.5
                Case 64.58F To 66.67F
                    PCCalc = 85.7
                    PC = 87
                    TCCalc = 64.58
                Case 66.67F To 68.75F
                    PCCalc = 87
                    PC = 88.2
                    TCCalc = 66.67
                Case 68.75F To 70.83F
                    PCCalc = 88.2
                    PC = 89.3
                    TCCalc = 68.75
                Case 70.83F To 72.92F
                    PCCalc = 89.3
                    PC = 90.4
                    TCCalc = 70.83
                Case 72.92F To 75
                    PCCalc = 90.4
                    PC = 91.3
                    TCCalc = 72.92
                Case 75 To 77.08F
                    PCCalc = 91.3
                    PC = 92.3
                    TCCalc = 75
                Case 77.08F To 79.17F
                    PCCalc = 92.3
                    PC = 93.1
                    TCCalc = 77.08
                Case 79.17F To 81.25F
                    PCCalc = 93.1
                    PC = 94
                    TCCalc = 79.17
                Case 81.25F To 83.33F
                    PCCalc = 94
                    PC = 94.8
                    TCCalc = 81.25
                Case 83.33F To 85.42F
                    PCCalc = 94.8
                    PC = 95.5
                    TCCalc = 83.33
                Case 85.42F To 87.5F
                    PCCalc = 95.5
                    PC = 96.2
                    TCCalc = 85.42
                Case 87.5F To 89.58F
                    PCCalc = 96.2
                    PC = 96.9
                    TCCalc = 87.5
                Case 89.58F To 91.67F
                    PCCalc = 96.9
                    PC = 97.6
                    TCCalc = 89.58
                Case 91.67F To 93.75F
                    PCCalc = 97.6
                    PC = 98.3
                    TCCalc = 91.67
                Case 93.75F To 95.83F
                    PCCalc = 98.3
                    PC = 98.9
                    TCCalc = 93.75
                Case 95.83F To 97.92F
                    PCCalc = 98.9
                    PC = 99.5
                    TCCalc = 95.83
                ' At the last step TC = 100, so Point2 = 99.5 + 0.5 / 2.08 * 2.08 = 100 and PT
                ' reaches the full SCSP(FI) depth.
                Case Is > 97.92F
                    PCCalc = 99.5
                    PC = 100
                    TCCalc = 97.92
            End Select

            Dim Point2 As Single

            ' Example: TC = 49 gives 30.8 + (60.7 - 30.8) / 2.08 * 1.08, about 46.3 percent.
            Point2 = PCCalc + (PC - PCCalc) / Slope * (TC - TCCalc)

            PT(j, FI) = Point2 * SCSP(FI).EngValue * 0.01
            PR(j, FI) = PT(j, FI) - PT(j - 1, FI)

        Next j


    End Sub

End Module
