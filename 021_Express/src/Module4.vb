' Builds storm runoff hydrographs and sizes detention storage for the scenario selected by Sc.
' UnitHyd sets the triangular unit hydrograph's time to peak, base time and peak (TPU, TBU, QPU).
' SCSCALC then builds a cumulative rainfall curve in PT, turns it into runoff with the
' curve-number equation and convolves it with that triangle into Hydro, setting VOL, QPK and TPK.
' RAT fills the same outputs for rational and modified rational hydrographs and is the only writer
' of the UE ordinates. StorEstimate reads Hydro, QPK, TPK and VOL to shape an outflow hydrograph
' HOut capped at QTarget, accumulates required storage and tabulates orifice sizes per stage, so
' it must run after SCSCALC or RAT, and its rational branch after RAT.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module Module4
    ''' <summary>
    ''' Rainfall intensity from the IDF curve at TcMod minutes; RAT copies it to INTENS(Sc).
    ''' </summary>
    Private Intensity As Single
    ''' <summary>
    ''' Rational hydrograph ordinate multipliers: 0 at the start, 1 at the peak and 0 at the end of
    ''' the recession. Only RAT writes them, and StorEstimate's rational branch reads them by
    ''' ordinate number starting at 1.
    ''' </summary>
    Private UE(3) As Single
    ''' <summary>
    ''' Per-step change used to fill a limb linearly between two ordinates; shared by RAT and
    ''' StorEstimate.
    ''' </summary>
    Private C As Single
    ''' <summary>
    ''' Fraction of the base time over which the current limb spans: 1 for the rising limb and
    ''' SHF(Sc) for a plain rational recession.
    ''' </summary>
    Private DFAC As Single
    ''' <summary>
    ''' Time of concentration stretched by SHF(Sc) for the modified rational method, otherwise equal
    ''' to TC(Sc); it also marks the end of the modified rational peak plateau.
    ''' </summary>
    Private TcMod As Single
    Private LnInt As Single

    ''' <summary>
    ''' Computes the SCS runoff hydrograph, and needs TPU, TBU and QPU from UnitHyd. It lays the
    ''' triangular unit hydrograph out in EXCDPT, builds a cumulative rainfall depth curve in PT and
    ''' turns that into incremental runoff. It then convolves the runoff with EXCDPT into Hydro.
    ''' Each array index is one time step of DUR(Sc) minutes.
    ''' </summary>
    Public Sub SCSCALC()
        ' PT runs from 0 to PN; index 0 stays the zero starting point of the cumulative curves.
        ReDim PT(PN - 1 + 1)
        'UPGRADE_WARNING: Couldn't resolve default property of object G. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Dim G As Object
        Dim L, I, PTEST, UH, STRM, K, J, IP, IH As Short
        Dim AB, E, B, D, F, PCum, Num, Den, PPrev, PPT, LnT, PP, Xu, P, P5 As Single
        Dim HydSum(PN) As Single
        Dim CD(PN) As Single
        Dim EXCDPT(PN) As Single
        ReDim Hydro(PN)
        ' Only the synthetic branch writes a storm total back; the other distributions leave it at
        ' 0.
        TOTP(Sc) = 0
        ' Turns off any active error handler, so run-time errors here go to the caller.
        On Error GoTo 0

        ' Steps from start to peak of the unit hydrograph; the Short conversion rounds, so TPU 20
        ' with DUR 5 gives 4.
        IP = TPU / DUR(Sc)
        K = -1
        ' Capping at PN - 1 keeps the rising-limb loop inside EXCDPT.
        If IP > PN - 1 Then IP = PN - 1
        Do
            K = K + 1
            ' The rising limb climbs linearly from 0 at K = 0 to QPU at K = IP; with QPU 100, TPU
            ' 20 and DUR 5 the ordinates are 0, 25, 50, 75, 100.
            EXCDPT(K) = QPU / TPU * K * DUR(Sc)
        Loop Until K >= IP
        ' IH is the first recession index, the step right after the peak.
        IH = IP + 1

        ' Recession length in steps; TBU 55, TPU 20 and DUR 5 give 7.
        UH = (TBU - TPU) / DUR(Sc)
        ' The recession is laid only when a slot remains after the peak. IP is reused as the
        ' number of recession steps, trimmed so that IH + IP - 1 does not pass PN - 1.
        If IP <= PN - 2 Then
            If UH + IP > PN - 2 Then
                IP = PN - 1 - IP
            Else
                IP = UH
            End If
            For K = IH To IH + IP - 1
                ' Each recession step drops by QPU times DUR over the recession time. With QPU 100
                ' over 35 minutes in 5-minute steps, it falls by about 14.29 per step and reaches
                ' 0 after 7 steps.
                EXCDPT(K) = (EXCDPT(K - 1) - QPU / (TBU - TPU) * DUR(Sc))
                ' Clamping keeps the tail at 0, which the convolution loop reads as the end of the
                ' unit hydrograph.
                If EXCDPT(K) < 0 Then EXCDPT(K) = 0
            Next K
        End If
        K = 0
        ' Types I, IA, II and III give the cumulative fraction of the 24-hour depth as a
        ' polynomial in hours (AB / 60). The coefficients are chosen by the band of elapsed
        ' minutes AB, and the result is scaled by the depth for the selected return period.
        Select Case DIST(Sc)
            Case ExpressEnums.EnumDIST.ExpressApp_Type_I
                Do
                    K = K + 1
                    AB = K * DUR(Sc)
                    ' Bands that do not assign P5 keep the value left from an earlier band. It is
                    ' nonzero only in the 586 to 600 minute band and is reset to 0 in the next
                    ' band.
                    If AB <= 120 Then
                        Xu = 0
                        P = 0.0174
                        PP = 0.00005
                        P5 = 0
                    ElseIf (AB >= 121) And (AB <= 240) Then
                        Xu = 0.0056
                        P = 0.0118
                        PP = 0.00145
                    ElseIf (AB >= 241) And (AB <= 360) Then
                        Xu = -0.0088
                        P = 0.019
                        PP = 0.00055
                        P5 = 0
                    ElseIf (AB >= 361) And (AB <= 420) Then
                        Xu = 0.1658
                        P = -0.0392
                        PP = 0.0054
                    ElseIf (AB >= 421) And (AB <= 480) Then
                        Xu = -0.0204
                        P = 0.014
                        PP = 0.0016
                    ElseIf (AB >= 481) And (AB <= 510) Then
                        Xu = 1.2084
                        P = -0.2932
                        PP = 0.0208
                    ElseIf (AB >= 511) And (AB <= 540) Then
                        Xu = 1.0928
                        P = -0.266
                        PP = 0.0192
                    ElseIf (AB >= 541) And (AB <= 570) Then
                        Xu = 2.5184
                        P = -0.5828
                        PP = 0.0368
                    ElseIf (AB >= 571) And (AB <= 585) Then
                        Xu = 42.3728
                        P = -8.9732
                        PP = 0.4784
                    ElseIf (AB >= 586) And (AB <= 600) Then
                        Xu = 10549.745
                        P = -3209.867
                        PP = 325.4784
                        P5 = -10.9984
                    ElseIf (AB >= 601) And (AB <= 630) Then
                        Xu = -10.295
                        P = 1.981
                        PP = -0.09
                        P5 = 0
                    ElseIf (AB >= 631) And (AB <= 660) Then
                        Xu = -2.798
                        P = 0.553
                        PP = -0.022
                        P5 = 0
                    ElseIf (AB >= 661) And (AB <= 720) Then
                        Xu = -1.104
                        P = 0.245
                        PP = -0.008
                        P5 = 0
                    ElseIf (AB >= 721) And (AB <= 840) Then
                        Xu = -0.672
                        P = 0.173
                        PP = -0.005
                        P5 = 0
                    ElseIf (AB >= 841) And (AB <= 1440) Then
                        Xu = 0.112
                        P = 0.061
                        PP = -0.001
                        P5 = 0
                    ElseIf AB > 1440 Then
                        ' Past 24 hours the loop ends, leaving the remaining PT entries at 0.
                        Exit Do
                    End If
                    ' Cumulative depth at AB minutes; at AB = 60 the first band gives 0.0174 +
                    ' 0.00005 = 0.01745 of the depth.
                    PT(K) = (Xu + P * (AB / 60) + PP * (AB / 60) ^ 2 + P5 * (AB / 60) ^ 3) * SCSP(ReturnPeriodIndex(FI(Sc))).EngValue
                Loop Until K = PN - 1
            Case ExpressEnums.EnumDIST.ExpressApp_Type_IA
                Do
                    K = K + 1
                    AB = K * DUR(Sc)
                    ' Every Type IA band assigns all four coefficients, so no value carries over
                    ' from an earlier band.
                    If AB <= 60 Then
                        Xu = 0
                        P = 0.02333
                        PP = -0.01
                        P5 = 0.006667
                    ElseIf (AB >= 61) And (AB <= 90) Then
                        Xu = 0.00999
                        P = -0.013333
                        PP = 0.03
                        P5 = -0.006665
                    ElseIf (AB >= 91) And (AB <= 120) Then
                        Xu = -0.014
                        P = 0.03866
                        PP = -0.005999
                        P5 = 0.00133331
                    ElseIf (AB >= 121) And (AB <= 150) Then
                        Xu = 0.005996
                        P = 0.007334
                        PP = 0.009998999
                        P5 = -0.001333
                    ElseIf (AB >= 151) And (AB <= 180) Then
                        Xu = -0.014
                        P = 0.032
                        PP = 0
                        P5 = 0
                    ElseIf (AB >= 181) And (AB <= 210) Then
                        Xu = -0.084015
                        P = 0.103337
                        PP = -0.024
                        P5 = 0.002667
                    ElseIf (AB >= 211) And (AB <= 240) Then
                        Xu = 0.084
                        P = -0.04267
                        PP = 0.018
                        P5 = -0.0013333
                    ElseIf (AB >= 241) And (AB <= 300) Then
                        Xu = -0.08401
                        P = 0.084669
                        PP = -0.014
                        P5 = 0.0013333
                    ElseIf (AB >= 301) And (AB <= 330) Then
                        Xu = 0.24599
                        P = -0.11466
                        PP = 0.025999
                        P5 = -0.0013333
                    ElseIf (AB >= 331) And (AB <= 360) Then
                        Xu = -0.63404
                        P = 0.36801
                        PP = -0.062
                        P5 = 0.0039999
                    ElseIf (AB >= 361) And (AB <= 390) Then
                        Xu = 1.65401
                        P = -0.78134
                        PP = 0.13
                        P5 = -0.00666671
                    ElseIf (AB >= 391) And (AB <= 450) Then
                        Xu = -4.16998
                        P = 1.917329
                        PP = -0.286
                        P5 = 0.0146667
                    ElseIf (AB >= 451) And (AB <= 480) Then
                        Xu = 81.825
                        P = -31.91367
                        PP = 4.136
                        P5 = -0.1773334
                    ElseIf (AB >= 481) And (AB <= 510) Then
                        Xu = -39.21493
                        P = 13.594989
                        PP = -1.56
                        P5 = 0.06
                    ElseIf (AB >= 511) And (AB <= 540) Then
                        Xu = -6.575
                        P = 2.048368
                        PP = -0.2
                        P5 = 0.00666651
                    ElseIf (AB >= 541) And (AB <= 570) Then
                        Xu = -8.51281
                        P = 2.695635
                        PP = -0.272
                        P5 = 0.009333459
                    ElseIf (AB >= 571) And (AB <= 600) Then
                        Xu = -0.533301
                        P = 0.171
                        PP = -0.006
                        P5 = 0
                    ElseIf (AB >= 601) And (AB <= 630) Then
                        Xu = -3.19311
                        P = 0.970348
                        PP = -0.086
                        P5 = 0.00266663
                    ElseIf (AB >= 631) And (AB <= 690) Then
                        Xu = -0.344
                        P = 0.132
                        PP = -0.004
                        P5 = 0
                    ElseIf (AB >= 691) And (AB <= 750) Then
                        Xu = -4.39214
                        P = 1.18935
                        PP = -0.096
                        P5 = 0.00266663
                    ElseIf (AB >= 751) And (AB <= 780) Then
                        Xu = -2.69238
                        P = 0.711776
                        PP = -0.05201
                        P5 = 0.00133363
                    ElseIf (AB >= 781) And (AB <= 840) Then
                        Xu = -3.39397
                        P = 0.817657
                        PP = -0.055999
                        P5 = 0.0013333
                    ElseIf (AB >= 841) And (AB <= 1440) Then
                        Xu = 0.11104
                        P = 0.05528
                        PP = -0.00076
                        P5 = 0
                    ElseIf AB > 1440 Then
                        Exit Do
                    End If
                    PT(K) = (Xu + P * (AB / 60) + PP * (AB / 60) ^ 2 + P5 * (AB / 60) ^ 3) * SCSP(ReturnPeriodIndex(FI(Sc))).EngValue
                Loop Until K = PN - 1
            Case ExpressEnums.EnumDIST.ExpressApp_Type_II
                Do
                    K = K + 1
                    AB = K * DUR(Sc)
                    If AB <= 240 Then
                        Xu = 0
                        P = 0.01
                        PP = 0.0005
                        P5 = 0
                    ElseIf (AB >= 241) And (AB <= 480) Then
                        Xu = 0.008
                        P = 0.006
                        PP = 0.001
                    ElseIf (AB >= 481) And (AB <= 540) Then
                        Xu = 0.264
                        P = -0.058
                        PP = 0.005
                    ElseIf (AB >= 541) And (AB <= 570) Then
                        Xu = -0.141
                        P = 0.032
                        PP = 0
                    ElseIf (AB >= 571) And (AB <= 600) Then
                        Xu = 0.581
                        P = -0.12
                        PP = 0.008
                    ElseIf (AB >= 601) And (AB <= 630) Then
                        Xu = 0.981
                        P = -0.2
                        PP = 0.012
                    ElseIf (AB >= 631) And (AB <= 660) Then
                        Xu = 1.863
                        P = -0.368
                        PP = 0.02
                    ElseIf (AB >= 661) And (AB <= 690) Then
                        Xu = 5.251
                        P = -0.984
                        PP = 0.048
                    ElseIf (AB >= 691) And (AB <= 705) Then
                        Xu = 155.487
                        P = -27.112
                        PP = 1.184
                    ElseIf (AB >= 706) And (AB <= 715) Then
                        Xu = 446.7068
                        P = -76.6813
                        PP = 3.29333
                    ElseIf (AB >= 716) And (AB <= 720) Then
                        Xu = -1081.029
                        P = 180.081
                        PP = -7.495
                    ElseIf (AB >= 721) And (AB <= 750) Then
                        Xu = -18.165
                        P = 2.937
                        PP = -0.114
                    ElseIf (AB >= 751) And (AB <= 780) Then
                        Xu = -4.415
                        P = 0.737
                        PP = -0.026
                    ElseIf (AB >= 781) And (AB <= 810) Then
                        Xu = -2.387
                        P = 0.425
                        PP = -0.014
                    ElseIf (AB >= 811) And (AB <= 840) Then
                        Xu = -1.658
                        P = 0.317
                        PP = -0.01
                    ElseIf (AB >= 841) And (AB <= 960) Then
                        Xu = -0.384
                        P = 0.135
                        PP = -0.0035
                    ElseIf (AB >= 961) And (AB <= 1200) Then
                        Xu = 0.192
                        P = 0.063
                        PP = -0.00125
                    ElseIf (AB >= 1201) And (AB <= 1440) Then
                        Xu = 0.592
                        P = 0.023
                        PP = -0.00025
                    ElseIf AB > 1440 Then
                        Exit Do
                    End If
                    ' Type II uses a quadratic in hours only.
                    PT(K) = (Xu + P * (AB / 60) + PP * (AB / 60) ^ 2) * SCSP(ReturnPeriodIndex(FI(Sc))).EngValue
                Loop Until K = PN - 1
            Case ExpressEnums.EnumDIST.ExpressApp_Type_III
                Do
                    K = K + 1
                    AB = K * DUR(Sc)
                    If AB <= 120 Then
                        Xu = 0
                        P = 0.01
                        PP = 0
                        P5 = 0
                    ElseIf (AB >= 121) And (AB <= 360) Then
                        Xu = 0.003
                        P = 0.007
                        PP = 0.00075
                    ElseIf (AB >= 361) And (AB <= 480) Then
                        Xu = 0.066
                        P = -0.014
                        PP = 0.0025
                    ElseIf (AB >= 481) And (AB <= 600) Then
                        Xu = 0.274
                        P = -0.066
                        PP = 0.00575
                    ElseIf (AB >= 601) And (AB <= 660) Then
                        Xu = 0.899
                        P = -0.191
                        PP = 0.012
                    ElseIf (AB >= 661) And (AB <= 690) Then
                        Xu = 5.013
                        P = -0.939
                        PP = 0.046
                    ElseIf (AB >= 691) And (AB <= 714) Then
                        Xu = 57.1195
                        P = -10.001
                        PP = 0.44
                    ElseIf (AB >= 715) And (AB <= 720) Then
                        Xu = 517.352
                        P = -87.351
                        PP = 3.69
                    ElseIf (AB >= 721) And (AB <= 726) Then
                        Xu = -545.368
                        P = 89.769
                        PP = -3.69
                    ElseIf (AB >= 727) And (AB <= 750) Then
                        Xu = -69.5355
                        P = 11.119
                        PP = -0.44
                    ElseIf (AB >= 751) And (AB <= 780) Then
                        Xu = -7.973
                        P = 1.269
                        PP = -0.046
                    ElseIf (AB >= 781) And (AB <= 840) Then
                        Xu = -2.227
                        P = 0.385
                        PP = -0.012
                    ElseIf (AB >= 841) And (AB <= 960) Then
                        Xu = -1.002
                        P = 0.21
                        PP = -0.00575
                    ElseIf (AB >= 961) And (AB <= 1080) Then
                        Xu = -0.17
                        P = 0.106
                        PP = -0.0025
                    ElseIf (AB >= 1081) And (AB <= 1320) Then
                        Xu = 0.397
                        P = 0.043
                        PP = -0.00075
                    ElseIf (AB >= 1321) And (AB <= 1440) Then
                        Xu = 0.472
                        P = 0.0355
                        PP = -0.0005625
                        P5 = 0
                    ElseIf AB > 1440 Then
                        Exit Do
                    End If
                    ' Type III also uses a quadratic in hours only.
                    PT(K) = (Xu + P * (AB / 60) + PP * (AB / 60) ^ 2) * SCSP(ReturnPeriodIndex(FI(Sc))).EngValue
                Loop Until K = PN - 1
            ' SCS6Hr fills PT(1) to the end of the arrays by itself, holding the total after the storm.
            Case ExpressEnums.EnumDIST.ExpressApp_SCS_6_Hr
                Call SCS6Hr()
            Case ExpressEnums.EnumDIST.ExpressApp_Synthetic
                ' Picks the IDF coefficients for the return period. The Case numbers are
                ' ReturnPeriodIndex results, so index 4 is the 5-year set. An index outside 1 to 8
                ' leaves B, D, E and F at 0.
                Select Case ReturnPeriodIndex(FI(Sc))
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
                ' Number of steps in the storm; STDUR is in hours, so a 6-hour storm with 5-minute
                ' steps gives 72.
                PTEST = STDUR(Sc) * 60 / DUR(Sc)
                PTEST = PTEST
                PPrev = 0
                ' Limits the count to PN - 1 so the increment loops stay inside PT.
                If PTEST > PN - 2 Then PTEST = PN - 1
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    For K = 1 To PTEST
                        ' FHA form: the intensity B / (t + D)^E at t minutes, times t / 60 hours,
                        ' gives cumulative depth. The difference from the previous step is the
                        ' increment.
                        PCum = (B / ((K * DUR(Sc) + D) ^ E)) * K * DUR(Sc) / 60
                        PT(K) = PCum - PPrev
                        PPrev = PCum
                    Next K
                Else
                    For K = 1 To PTEST
                        ' Natural log of t, taken as a ratio of logs; the cumulative depth is the
                        ' ln-polynomial intensity times t / 60.
                        LnT = (Math.Log(K * DUR(Sc)) / Math.Log(2.718282))
                        PCum = B + D * LnT + E * LnT ^ 2 + F * LnT ^ 3
                        PCum = PCum * K * DUR(Sc) / 60
                        PT(K) = PCum - PPrev
                        PPrev = PCum
                    Next K
                End If
                ' CD(0) starts as a large sentinel so the first pass finds the largest increment.
                ' Each later pass takes the largest increment strictly below the previous one,
                ' filling CD(1), CD(2) and onward in descending order.
                CD(0) = 10000
                For I = 1 To PTEST
                    PPT = 0
                    For K = 1 To PTEST
                        ' Because the test is strictly less than, equal increments land in CD once
                        ' and the trailing slots get 0.
                        If PT(K) > PPT And PT(K) < CD(I - 1) Then PPT = PT(K)
                    Next K
                    CD(I) = PPT
                    ' CD(0) is read only on the first pass, when I = 1.
                    CD(0) = 0
                Next I
                For K = 1 To PTEST
                    ' Rebuilds the storm around a central peak. The first half takes every second
                    ' value from the small end, climbing toward CD(1). With PTEST 5 this gives
                    ' CD(4), CD(2), and the loop then stops at L = 0 with J = 2.
                    L = PTEST + 1 - 2 * K
                    If L < 1 Then Exit For
                    PT(K) = CD(L)
                    J = K
                Next K
                ' L ends at 0 for an odd PTEST and at -1 for an even one. The second half then
                ' reads CD(1), CD(3), CD(5) or CD(2), CD(4). So PTEST 5 yields CD(4), CD(2),
                ' CD(1), CD(3), CD(5), and PTEST 4 yields CD(3), CD(1), CD(2), CD(4).
                If L = -1 Then
                    L = 0
                Else
                    L = -1
                End If
                For K = J + 1 To PTEST
                    L = L + 2
                    PT(K) = CD(L)
                Next K
                For K = 1 To PN - 1
                    CD(K) = PT(K)
                Next K
                ' A running sum turns the reordered increments back into cumulative depth. Zero
                ' entries are skipped and stay 0, and TOTP ends at the last nonzero total.
                For K = 1 To PN - 1
                    If PT(K) <> 0 Then
                        PT(K) = PT(K - 1) + PT(K)
                        TOTP(Sc) = PT(K)
                    End If
                Next K
        End Select
        ' Potential retention from the curve number; CN 80 gives 1000 / 80 - 10 = 2.5.
        G = 1000 / CN(Sc) - 10
        PT(0) = 0
        K = 0

        Do
            K = K + 1
            ' Past index 1440 the loop also stops at the first non-positive depth.
            If K > 24 * 60 And PT(K) <= 0 Then Exit Do
            ' Curve-number runoff from cumulative depth: none until the initial abstraction 0.2 G,
            ' then (P - 0.2G)^2 / (P + 0.8G). With G 2.5 and P 2, runoff is 1.5^2 / 4 = 0.5625.
            If PT(K) <= 0.2 * G Then
                PT(K) = 0
            Else
                Num = (PT(K) - 0.2 * G) ^ 2
                Den = PT(K) + 0.8 * G
                PT(K) = Num / Den
            End If
        Loop Until K = PN - 1
        ' When the second step has no runoff yet, the first is zeroed too; synthetic storms are
        ' exempt.
        If PT(2) = 0 And DIST(Sc) <> ExpressEnums.EnumDIST.ExpressApp_Synthetic Then PT(1) = 0
        ' Converts cumulative runoff to increments from the end backward, so each subtraction
        ' still sees the cumulative value of the step before. Zero entries stay 0.
        For K = PN - 1 To 1 Step -1
            If PT(K) > 0 Then PT(K) = PT(K) - PT(K - 1)
        Next K
        If PT(2) = 0 Then PT(1) = 0
        ' The first increment may not exceed the second.
        If PT(2) < PT(1) Then PT(1) = PT(2)
        ' Discrete convolution: the runoff increment of step K scales the unit hydrograph, and
        ' ordinate J is added at output index K + J - 1.
        For K = 1 To PN - 1
            J = 0
            If K > PN - 2 Then Exit For
            Do
                J = J + 1
                STRM = J + K - 1
                ' Stops at the last array slot or at the first zero ordinate, the end of the
                ' recession.
                If STRM = PN - 1 Or EXCDPT(J) = 0 Then Exit Do
                HydSum(STRM) = (EXCDPT(J) * PT(K)) + HydSum(STRM)
                If HydSum(STRM) < 0 Then HydSum(STRM) = 0
            Loop Until J >= PN - 1
        Next K

        ' Copies the result into the shared Hydro array for indices 0 to PN - 1.
        K = -1
        Do
            K = K + 1
            Hydro(K) = HydSum(K)
            HydSum(K) = 0
            EXCDPT(K) = 0
        Loop Until K >= PN - 1
        VOL(Sc).EngValue = 0 ' peak flow volumes
        QPK(Sc).EngValue = 0 ' peak flow, based on chosen distribution
        TPK(Sc) = 0 ' time at peak flow
        ' Volume is the sum of flow times step length in seconds. The strict greater-than keeps
        ' the earliest step of a flat peak as TPK.
        For K = 0 To PN - 1
            VOL(Sc).EngValue = VOL(Sc).EngValue + Hydro(K) * DUR(Sc) * 60
            If Hydro(K) > QPK(Sc).EngValue Then
                QPK(Sc).EngValue = Hydro(K)
                TPK(Sc) = K * DUR(Sc)
            End If
        Next K
    End Sub

    ''' <summary>
    ''' Builds a rational or modified rational hydrograph at one-minute steps. The peak QPK comes
    ''' from the IDF intensity at TcMod, with a linear rise over TC(Sc) minutes and a linear fall.
    ''' In the modified case there is a flat top from TC to TcMod.
    ''' </summary>
    Public Sub RAT()
        Dim M, K As Short
        Dim L As Object
        ' UE(1) is the peak multiplier, and UE(0) and UE(2) pin the start and end of the
        ' hydrograph at zero; StorEstimate reads these same values.
        UE(0) = 0
        UE(1) = 1
        UE(2) = 0

        If (HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Mod_Rational) Then
            TcMod = TC(Sc) * SHF(Sc)
        Else
            TcMod = TC(Sc)
        End If

        ' Case numbers are ReturnPeriodIndex results. Each selects that return period's IDF
        ' coefficients, either in the FHA form B / (t + D)^E or as a cubic in ln t.
        Select Case ReturnPeriodIndex(FI(Sc))
            Case 1
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = (B1.EngValue / ((TcMod + D1.EngValue) ^ E1.EngValue))
                Else
                    ' Natural log of TcMod, taken as a ratio of logs.
                    LnInt = (Math.Log(TcMod) / Math.Log(2.718282))
                    Intensity = B1.EngValue + D1.EngValue * LnInt + E1.EngValue * LnInt ^ 2 + F1.EngValue * LnInt ^ 3
                End If
            Case 2
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = (B2.EngValue / ((TcMod + D2.EngValue) ^ E2.EngValue))
                Else
                    LnInt = (Math.Log(TcMod) / Math.Log(2.718282))
                    Intensity = B2.EngValue + D2.EngValue * LnInt + E2.EngValue * LnInt ^ 2 + F2.EngValue * LnInt ^ 3
                End If
            Case 3
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = (B3.EngValue / ((TcMod + D3.EngValue) ^ E3.EngValue))
                Else
                    LnInt = (Math.Log(TcMod) / Math.Log(2.718282))
                    Intensity = B3.EngValue + D3.EngValue * LnInt + E3.EngValue * LnInt ^ 2 + F3.EngValue * LnInt ^ 3
                End If
            Case 4
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = (B5.EngValue / ((TcMod + D5.EngValue) ^ E5.EngValue))
                Else
                    LnInt = (Math.Log(TcMod) / Math.Log(2.718282))
                    Intensity = B5.EngValue + D5.EngValue * LnInt + E5.EngValue * LnInt ^ 2 + F5.EngValue * LnInt ^ 3
                End If
            Case 5
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = (B10.EngValue / ((TcMod + D10.EngValue) ^ E10.EngValue))
                Else
                    LnInt = (Math.Log(TcMod) / Math.Log(2.718282))
                    Intensity = B10.EngValue + D10.EngValue * LnInt + E10.EngValue * LnInt ^ 2 + F10.EngValue * LnInt ^ 3
                End If
            Case 6
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = (B25.EngValue / ((TcMod + D25.EngValue) ^ E25.EngValue))
                Else
                    LnInt = (Math.Log(TcMod) / Math.Log(2.718282))
                    Intensity = B25.EngValue + D25.EngValue * LnInt + E25.EngValue * LnInt ^ 2 + F25.EngValue * LnInt ^ 3
                End If
            Case 7
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = (B50.EngValue / ((TcMod + D50.EngValue) ^ E50.EngValue))
                Else
                    LnInt = (Math.Log(TcMod) / Math.Log(2.718282))
                    Intensity = B50.EngValue + D50.EngValue * LnInt + E50.EngValue * LnInt ^ 2 + F50.EngValue * LnInt ^ 3
                End If
            Case 8
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = (B100.EngValue / ((TcMod + D100.EngValue) ^ E100.EngValue))
                Else
                    LnInt = (Math.Log(TcMod) / Math.Log(2.718282))
                    Intensity = B100.EngValue + D100.EngValue * LnInt + E100.EngValue * LnInt ^ 2 + F100.EngValue * LnInt ^ 3
                End If
            ' ReturnPeriodIndex yields 0 for a year it does not list, which lands here and gives a
            ' zero peak.
            Case Else
                Intensity = 0
        End Select

        INTENS(Sc) = Intensity
        ' The rational peak is the product of CN(Sc), the intensity and the area; a negative
        ' result from the polynomial IDF is clamped to 0.
        QPK(Sc).EngValue = CN(Sc) * INTENS(Sc) * AR(Sc).EngValue
        If QPK(Sc).EngValue < 0 Then QPK(Sc).EngValue = 0
        ReDim Hydro(PN)
        ' Peak time is TC(Sc) in both methods; the modified plateau starts there.
        TPK(Sc) = TC(Sc)
        K = 0
        ' Forces one-minute steps so that minutes index Hydro directly.
        DUR(Sc) = 1
        ' Runs once per ordinate after the start: first at TC, then at TC plus the whole-minute
        ' recession Fix(SHF * TC). With TC 10 and SHF 1.5, M takes 10 and 25.
        For M = TC(Sc) To Fix((1 + SHF(Sc)) * TC(Sc)) Step Fix(SHF(Sc) * TC(Sc))
            K = K + 1
            If K = 1 Then
                DFAC = 1
            Else
                DFAC = SHF(Sc)
            End If
            ' The modified rational recession lasts TC rather than SHF * TC, so DFAC is 1 for both
            ' limbs.
            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Mod_Rational Then DFAC = 1
            Hydro(M) = UE(K) * QPK(Sc).EngValue
            ' Slope from the ordinate one limb length back to the new one. For the rise it is QPK
            ' / TC, and for the rational fall it is -QPK / Fix(SHF * TC), or -QPK / 15 with the
            ' numbers above.
            C = (Hydro(M) - Hydro(M - Fix(DFAC * TC(Sc)))) / Fix(TC(Sc) * DFAC)
            For L = M - Fix(TC(Sc) * DFAC) + 1 To M - 1
                Hydro(L) = Hydro(L - 1) + C
            Next L
            ' Holds the peak from TC to TcMod. With TC 10 and SHF 2 the plateau spans minutes 10
            ' to 20, the second ordinate is at 30, and the fall spans 20 to 30.
            If (K = 1) And (HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Mod_Rational) Then
                For L = TC(Sc) To TcMod
                    Hydro(L) = QPK(Sc).EngValue
                Next L
            End If
        Next M

        ' Rational volume is the area of the triangle: half the peak times the rise plus half the
        ' peak times the fall. The other form adds the plateau to two half-triangles of length TC,
        ' giving TC * Q + Q * (TcMod - TC).
        If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Rational Then
            VOL(Sc).EngValue = TC(Sc) * QPK(Sc).EngValue * 0.5 + TC(Sc) * SHF(Sc) * QPK(Sc).EngValue * 0.5
        Else
            VOL(Sc).EngValue = TC(Sc) * QPK(Sc).EngValue
            VOL(Sc).EngValue = VOL(Sc).EngValue + QPK(Sc).EngValue * (TcMod - TC(Sc))
        End If
        ' Converts minutes to seconds.
        VOL(Sc).EngValue = VOL(Sc).EngValue * 60
    End Sub

    ''' <summary>
    ''' Cumulative percent of storm depth, tabulated at every 2 percent of storm duration and
    ''' interpolated linearly within each band; the total holds after the storm.
    ''' </summary>
    Public Sub SCS6Hr()
        Dim J As Short
        Dim P5 As Short
        Dim TIME, U As Single
        Dim HYFN As Single = 2
        Dim R, S, T As Single
        ' Number of storm steps; TIME then runs as a percent of storm duration, reaching 100 at J
        ' = P5.
        P5 = STDUR(Sc) * 60 / DUR(Sc)

        For J = 1 To P5
            TIME = J / P5 * 100
            ' Bands share endpoints and the first match wins, so a TIME of exactly 2 uses the 0 To
            ' 2 band. S and R are the tabulated percents at T and at T + 2.
            Select Case TIME
                Case 0 To 2
                    S = 0
                    R = 0.8
                    T = 0
                Case 2 To 4
                    S = 0.8
                    R = 1.62
                    T = 2
                Case 4 To 6
                    S = 1.62
                    R = 2.46
                    T = 4
                Case 6 To 8
                    S = 2.46
                    R = 3.33
                    T = 6
                Case 8 To 10
                    S = 3.33
                    R = 4.25
                    T = 8
                Case 10 To 12
                    S = 4.25
                    R = 5.24
                    T = 10
                Case 12 To 14
                    S = 5.24
                    R = 6.3
                    T = 12
                Case 14 To 16
                    S = 6.3
                    R = 7.43
                    T = 14
                Case 16 To 18
                    S = 7.43
                    R = 8.63
                    T = 16
                Case 18 To 20
                    S = 8.63
                    R = 9.9
                    T = 18
                Case 20 To 22
                    S = 9.9
                    R = 11.24
                    T = 20
                Case 22 To 24
                    S = 11.24
                    R = 12.65
                    T = 22
                Case 24 To 26
                    S = 12.65
                    R = 14.2
                    T = 24
                Case 26 To 28
                    S = 14.2
                    R = 15.95
                    T = 26
                Case 28 To 30
                    S = 15.95
                    R = 18
                    T = 28
                Case 30 To 32
                    S = 18
                    R = 20.5
                    T = 30
                Case 32 To 34
                    S = 20.5
                    R = 25.5
                    T = 32
                Case 34 To 36
                    S = 25.5
                    R = 34.5
                    T = 34
                Case 36 To 38
                    S = 34.5
                    R = 43.7
                    T = 36
                Case 38 To 40
                    S = 43.7
                    R = 53
                    T = 38
                Case 40 To 42
                    S = 53
                    R = 60.3
                    T = 40
                Case 42 To 44
                    S = 60.3
                    R = 63.3
                    T = 42
                Case 44 To 46
                    S = 63.3
                    R = 66
                    T = 44
                Case 46 To 48
                    S = 66
                    R = 68.4
                    T = 46
                Case 48 To 50
                    S = 68.4
                    R = 70.5
                    T = 48
                Case 50 To 52
                    S = 70.5
                    R = 72.4
                    T = 50
                Case 52 To 54
                    S = 72.4
                    R = 74.2
                    T = 52
                Case 54 To 56
                    S = 74.2
                    R = 75.9
                    T = 54
                Case 56 To 58
                    S = 75.9
                    R = 77.5
                    T = 56
                Case 58 To 60
                    S = 77.5
                    R = 79
                    T = 58
                Case 60 To 62
                    S = 79
                    R = 80.43
                    T = 60
                Case 62 To 64
                    S = 80.43
                    R = 81.8
                    T = 62
                Case 64 To 66
                    S = 81.8
                    R = 83.12
                    T = 64
                Case 66 To 68
                    S = 83.12
                    R = 84.39
                    T = 66
                Case 68 To 70
                    S = 84.39
                    R = 85.61
                    T = 68
                Case 70 To 72
                    S = 85.61
                    R = 86.78
                    T = 70
                Case 72 To 74
                    S = 86.78
                    R = 87.9
                    T = 72
                Case 74 To 76
                    S = 87.9
                    R = 88.98
                    T = 74
                Case 76 To 78
                    S = 88.98
                    R = 90.02
                    T = 76
                Case 78 To 80
                    S = 90.02
                    R = 91.03
                    T = 78
                Case 80 To 82
                    S = 91.03
                    R = 92.01
                    T = 80
                Case 82 To 84
                    S = 92.01
                    R = 92.97
                    T = 82
                Case 84 To 86
                    S = 92.97
                    R = 93.91
                    T = 84
                Case 86 To 88
                    S = 93.91
                    R = 94.83
                    T = 86
                Case 88 To 90
                    S = 94.83
                    R = 95.73
                    T = 88
                Case 90 To 92
                    S = 95.73
                    R = 96.61
                    T = 90
                Case 92 To 94
                    S = 96.61
                    R = 97.47
                    T = 92
                Case 94 To 96
                    S = 97.47
                    R = 98.32
                    T = 94
                Case 96 To 98
                    S = 98.32
                    R = 99.16
                    T = 96
                Case Is > 98
                    S = 99.16
                    R = 100
                    T = 98
            End Select
            ' Linear interpolation over the 2-percent band width HYFN. At TIME 3 it gives 0.8 +
            ' (1.62 - 0.8) / 2 * 1 = 1.21 percent, and at TIME 100 it reaches 100.
            U = S + (R - S) / HYFN * (TIME - T)
            ' The percent times the return-period depth, scaled by 0.01, is stored as cumulative
            ' depth.
            PT(J) = U * SCS6(ReturnPeriodIndex(FI(Sc))).EngValue * 0.01
        Next J
        ' After the storm the cumulative depth holds its total, so the runoff pass reads no zeros there.
        For J = P5 + 1 To PN - 1
            PT(J) = PT(P5)
        Next J
    End Sub

    ''' <summary>
    ''' Turns a return-period index 1 to 8 into its year text; any other index returns an empty
    ''' string.
    ''' </summary>
    Public Function GetReturnPeriod(ByRef FIndex As Short) As String
        Select Case FIndex
            Case 1
                Return "1"
            Case 2
                Return "2"
            Case 3
                Return "3"
            Case 4
                Return "5"
            Case 5
                Return "10"
            Case 6
                Return "25"
            Case 7
                Return "50"
            Case 8
                Return "100"
            Case Else
                Return String.Empty
        End Select

    End Function
    ''' <summary>
    ''' Maps a return period in years to its index 1 to 8, the inverse of GetReturnPeriod. A year
    ''' that is not listed leaves the Short result at its default of 0.
    ''' </summary>
    Public Function ReturnPeriodIndex(ByRef FIndex As Short) As Short
        Select Case FIndex
            Case 1
                ReturnPeriodIndex = 1
            Case 2
                ReturnPeriodIndex = 2
            Case 3
                ReturnPeriodIndex = 3
            Case 5
                ReturnPeriodIndex = 4
            Case 10
                ReturnPeriodIndex = 5
            Case 25
                ReturnPeriodIndex = 6
            Case 50
                ReturnPeriodIndex = 7
            Case 100
                ReturnPeriodIndex = 8
        End Select

    End Function

    ''' <summary>
    ''' Estimates detention storage. It shapes an outflow hydrograph HOut that peaks at QTarget(Sc)
    ''' at time Z and sums the inflow in excess of it into ReqStor and MSTOR. It then tabulates an
    ''' orifice diameter, velocity and drain time for each stage.
    ''' </summary>
    Public Sub StorEstimate()
        ' Compute required storage for detention
        Dim L As Object
        Dim N, J, KK, C14, Shift As Short
        Dim Z, AB1, W1, VolPrev, VG, ZK, L1, AC As Single

        ' Any run-time error from here on jumps to DataErr, which reports it and sets
        ' ErrorCalcStop.
        On Error GoTo DataErr
        If QPK(Sc).EngValue <= 0 Then
            Msg = My.Resources.Module4_Inflow_hydrograph_contains_zero_peak_flow__Cannot_compute_
            MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
            ErrorCalcStop = True
            Exit Sub
        End If
        ' The target must be positive and not above the inflow peak.
        If QTarget(Sc).EngValue <= 0 Or QTarget(Sc).EngValue > QPK(Sc).EngValue Then
            Msg = String.Format(My.Resources.Module4_Target_outflow_exceeds_Qpeak_inflow_of__0___1_, VB6.Format(QPK(Sc).Value, UnitFormat), UnitQ)
            MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
            ErrorCalcStop = True
            Exit Sub
        End If
        'Locate peak flow period
        For KK = 0 To HydNPoints
            Z = KK * DUR(Sc)
            ' Finds the first step at or after the inflow peak whose flow has fallen to QTarget; Z
            ' is its time in minutes.
            If Hydro(KK) <= QTarget(Sc).EngValue And Z >= TPK(Sc) Then Exit For
        Next KK
        ' Steps back one ordinate when the previous flow is closer to QTarget.
        If Math.Abs(QTarget(Sc).EngValue - Hydro(KK)) > Math.Abs(QTarget(Sc).EngValue - Hydro(KK - 1)) Then
            KK = KK - 1
            Z = KK * DUR(Sc)
        End If

        Select Case HydType(Sc)
            Case ExpressEnums.EnumHydType.Module4_Keep_this_code_for_now__It_uses_a_straight_line_approach_
                'Triangular hydrograph
                For KK = 0 To HydNPoints
                    ' Start of the inflow rise: the first ordinate reaching 2.5 percent of the
                    ' peak.
                    If Hydro(KK) >= 0.025 * QPK(Sc).EngValue Then Exit For
                Next KK
                ' No such ordinate, or a rise that starts at Z, leaves no rising limb to build, so
                ' it is treated as a data error.
                If KK > HydNPoints Or KK = Z Then GoTo DataErr
                ' Volume under the outflow rise, a triangle of height QTarget; the rest of the
                ' inflow volume is assigned to the outflow fall.
                VG = QTarget(Sc).EngValue * (Z - KK) * 0.5 * 60
                VG = VOL(Sc).EngValue - VG
                ' End of the falling triangle whose area equals the remaining volume: its base is
                ' VG / (QTarget / 2 * 60), added to Z.
                L1 = Int(VG / (QTarget(Sc).EngValue * 0.5 * 60) + Z)
                If L1 < HydNPoints Then
                    ' HOut is sized to cover both the inflow record and the falling limb.
                    ReDim HOut(HydNPoints)
                Else
                    ReDim HOut(L1)
                End If
                ZK = KK
                For KK = 0 To ZK - 1
                    HOut(KK) = 0
                Next KK
                ' Linear rise from HOut(ZK), which is 0, at ZK to QTarget at Z.
                For KK = ZK To Z
                    HOut(KK) = (QTarget(Sc).EngValue - HOut(ZK)) * (KK - ZK)
                    HOut(KK) = HOut(KK) / (Z - ZK)
                    HOut(KK) = HOut(KK) + HOut(ZK)
                Next KK
                ' Linear fall from QTarget at Z to HOut(L1), which is 0, at L1.
                For KK = Z + 1 To L1 - 1
                    HOut(KK) = (QTarget(Sc).EngValue - HOut(L1)) * (L1 - KK)
                    HOut(KK) = HOut(KK) / (L1 - Z)
                Next KK
                ' Outflow may not exceed inflow before the peak, nor fall below it after the peak.
                For KK = 0 To Z - 1
                    If HOut(KK) > Hydro(KK) Then HOut(KK) = Hydro(KK)
                Next KK
                For KK = Z + 1 To HydNPoints
                    If HOut(KK) < Hydro(KK) Then HOut(KK) = Hydro(KK)
                Next KK

            Case ExpressEnums.EnumHydType.ExpressApp_SCS
                'SCS Unit hydrograph
                W1 = QTarget(Sc).EngValue / QPK(Sc).EngValue
                ' Shift in steps that moves the inflow peak at TPK to Z.
                C14 = (Z - TPK(Sc)) / DUR(Sc)
                ReDim HOut(HydNPoints)
                ' Scales the inflow by W1 = QTarget / QPK, so the scaled peak is QTarget, and
                ' delays it by C14 steps.
                For KK = 0 To HydNPoints - C14
                    HOut(KK + C14) = Hydro(KK) * W1
                Next KK
                ' Pulls the delayed rise back so it starts at 0. Index J takes the value C14 / Z *
                ' (Z - J) slots later, so J = 0 reads slot C14 and J = Z reads itself, stretching
                ' the rise between them.
                For KK = Z To 0 Step -DUR(Sc)
                    Shift = C14 / Z * KK
                    J = Z - KK
                    HOut(J) = HOut(J + Shift)
                Next KK
                ' Smooths flat spots left by the stretch: an ordinate equal to its predecessor is
                ' replaced by its average with the next one.
                For KK = 1 To Z - 1
                    If HOut(KK) = HOut(KK - 1) Then HOut(KK) = (HOut(KK + 1) + HOut(KK)) * 0.5
                Next KK
                ' After Z the outflow may not drop below inflow.
                For KK = 0 To HydNPoints
                    If HOut(KK) < Hydro(KK) And KK * DUR(Sc) > Z Then HOut(KK) = Hydro(KK)
                Next KK
                VolPrev = 0
                ' Repeats until the outflow volume reaches 80 percent of the inflow volume,
                ' stretching the recession each pass. VOLOut and VOLIn hold running totals, with
                ' the last at HydNPoints.
                Do While Not (VOLOut(HydNPoints) >= 0.8 * VOLIn(HydNPoints))
                    For KK = 1 To HydNPoints
                        VOLOut(KK) = VOLOut(KK - 1) + HOut(KK) * DUR(Sc) * 60
                    Next KK
                    ' A pass that leaves the total unchanged ends the loop.
                    If VolPrev = VOLOut(HydNPoints) Then Exit Do
                    VolPrev = VOLOut(HydNPoints)
                    ' Extra steps to add to the recession: 80 percent of the missing volume,
                    ' divided by the gap between QTarget and the last outflow ordinate, and by 60
                    ' seconds.
                    C14 = CSng((VOLIn(HydNPoints) - VOLOut(HydNPoints)) * 0.8) / (QTarget(Sc).EngValue - HOut(HydNPoints)) / 60
                    ' Shifts recession ordinates right by an amount growing from 0 at Z to C14 at
                    ' the end. J runs from the end down to Z, so each source is read before any
                    ' shifted copy is written over it.
                    For KK = Z To HydNPoints
                        Shift = C14 / (HydNPoints - Z) * (HydNPoints - KK)
                        J = HydNPoints - KK + Z
                        If J + Shift <= HydNPoints Then HOut(J + Shift) = HOut(J)
                    Next KK
                    ' Fills gaps the shift leaves. Where an ordinate is not below the one before
                    ' it, that earlier ordinate becomes the midpoint between it and the nearest
                    ' earlier higher value. N is incremented before use, so the divisor is 2.
                    For KK = HydNPoints To Z + 2 Step -DUR(Sc)
                        If HOut(KK) >= HOut(KK - 1) Then
                            N = 1
                            For J = KK - 2 To Z + 2 Step -DUR(Sc)
                                If HOut(J) > HOut(KK) Then
                                    N = N + 1
                                    HOut(KK - 1) = HOut(KK) + (HOut(J) - HOut(KK)) / N
                                    Exit For
                                End If
                            Next J
                        End If
                    Next KK
                Loop
            Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational, ExpressEnums.EnumHydType.ExpressApp_Rational
                ' Same construction as RAT, with Z in place of TC and QTarget as the peak. It
                ' rises over Z and falls over Fix(SHF * Z), using the UE multipliers that RAT set.
                ReDim HOut(Fix((1 + SHF(Sc)) * Z))
                J = 0
                For KK = Z To Fix((1 + SHF(Sc)) * Z) Step Fix(SHF(Sc) * Z)
                    J = J + 1
                    If J = 1 Then
                        DFAC = 1
                    Else
                        DFAC = SHF(Sc)
                    End If
                    HOut(KK) = UE(J) * QTarget(Sc).EngValue
                    C = (HOut(KK) - HOut(KK - Fix(DFAC * Z))) / Fix(Z * DFAC)
                    'UPGRADE_WARNING: Couldn't resolve default property of object L. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    For L = KK - Fix(Z * DFAC) + 1 To KK - 1
                        HOut(L) = HOut(L - 1) + C
                    Next L
                    ' Stops once an ordinate reaches the inflow's last index.
                    If KK >= HydNPoints Then Exit For
                Next KK
        End Select
        ' Required storage accumulates the inflow in excess of outflow, as volume per step of DUR
        ' minutes. MSTOR keeps the running total at the last step with excess.
        For KK = 1 To HydNPoints
            If Hydro(KK) > HOut(KK) Then
                ReqStor(KK) = ReqStor(KK - 1) + (Hydro(KK) - HOut(KK)) * DUR(Sc) * 60
                MSTOR(Sc).EngValue = ReqStor(KK)
            End If
        Next KK

        ' Steps where outflow sits at QTarget with no recorded storage take MSTOR.
        For KK = 1 To HydNPoints
            If HOut(KK) = QTarget(Sc).EngValue And ReqStor(KK) = 0 Then ReqStor(KK) = MSTOR(Sc).EngValue
        Next KK

        ReDim PStage(StageMax)
        ReDim ReqDia(StageMax)
        ReDim ReqVel(StageMax)
        ReDim ReqTime(StageMax)
        ReDim OrifArea(StageMax)

        ' Get a stage/Hmax increment
        If UnitConvertersManager.IsSI Then
            ' Stage increment per step: 0.3 when SI, otherwise 1, divided below by
            ' LengthFt2M.Factor.
            increm = 0.3
        Else
            increm = 1
        End If

        For KK = 1 To StageMax
            PStage(KK) = KK * increm / LengthFt2M.Factor
            ReqDia(KK) = 0.01
            ' Searches diameters in 0.01 steps, up to KK, for the smallest orifice that passes
            ' QTarget. Its flow is 0.6 * A * sqrt(2g(h - d/2)), with head measured to the orifice
            ' centre.
            Do While ReqDia(KK) <= KK
                AB1 = PI * ReqDia(KK) ^ 2 * 0.25
                If CSng(0.6 * AB1 * (2 * g * (PStage(KK) - ReqDia(KK) * 0.5)) ^ 0.5) >= QTarget(Sc).EngValue Then Exit Do
                ReqDia(KK) = ReqDia(KK) + 0.01
            Loop
            ' An orifice taller than the stage does not fit, so its diameter is 0 and no area,
            ' time or velocity is computed.
            If (PStage(KK) < ReqDia(KK)) Then ReqDia(KK) = 0
            If ReqDia(KK) > 0 Then
                ' The storage plan area is taken as MSTOR over stage. Drain time follows 2 * A *
                ' sqrt(h) / (0.6 * a * sqrt(2g)), divided by 60 to give minutes.
                AC = MSTOR(Sc).EngValue / PStage(KK)
                OrifArea(KK) = PI * ReqDia(KK) ^ 2 * 0.25
                ReqTime(KK) = 2 * AC / (0.6 * OrifArea(KK) * (2 * g) ^ 0.5)
                ReqTime(KK) = ReqTime(KK) * PStage(KK) ^ 0.5 / 60
                ReqVel(KK) = QTarget(Sc).EngValue / OrifArea(KK)
            End If
            ' Diameter times 12 for output, feet to inches.
            ReqDia(KK) = ReqDia(KK) * 12
        Next KK

        ' The time label switches to hours when the top stage's drain time exceeds 60 minutes.
        If ReqTime(StageMax) > 60 Then
            UnitTime = My.Resources.ExpressApp__hrs_
        Else
            UnitTime = My.Resources.ExpressApp__min_
        End If
        Exit Sub
' Reached on any run-time error after the handler is set, and from the triangular branch's guard.
DataErr:
        Msg = My.Resources.Module4_An_error_occurred_while_trying_to_estimate_storage__Please_check_data_
        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Calculation_Error)
        ErrorCalcStop = True
        On Error GoTo 0
    End Sub

    ' SCS Unit Hydrograph
    Public Sub UnitHyd()
        Dim D, R As Single
        ' SCS time to peak from Tc + DUR = 1.7 Tp, rounded to whole steps. TC 30 with DUR 5 gives
        ' 35 / 1.7 = 20.6, which rounds to 4 steps, or 20 minutes.
        TPU = (TC(Sc) + DUR(Sc)) / 1.7
        TPU = CShort(TPU / DUR(Sc)) * DUR(Sc)
        D = SHF(Sc) / 645.33 ' Q0 = SHF(Sc) , R0 = D
        ' Recession-to-rise ratio. SHF 484 gives D = 0.75 and R = 1.667, so TBU = 2.667 * 20 =
        ' 53.3, which rounds to 11 steps, or 55 minutes.
        R = (2 - D) / D
        TBU = (1 + R) * TPU
        TBU = CShort(TBU / DUR(Sc)) * DUR(Sc)
        ' Peak of the unit hydrograph: SHF times the area divided by 640, over the time to peak in
        ' hours.
        QPU = SHF(Sc) * (AR(Sc).EngValue / 640) / (TPU / 60)
        ' The step may not exceed half the time to peak; the values above stay set when this stops
        ' the calculation.
        If DUR(Sc) > 0.5 * TPU Then
            Msg = My.Resources.Module4_Cannot_compute_Unit_Hydrograph__Please_enter_higher_Tc_
            MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
            ErrorCalcStop = True
            Exit Sub
        End If
    End Sub
End Module
