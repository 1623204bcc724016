Option Strict Off
Option Explicit On
''' <summary>
''' The runs of the model that mainmen1.AUTOBUT and the ADDRAT, COMBINE, DIVERT, REACH and POND
''' dialogs call for hydrograph HN: rational, modified rational and DeKalb runoff, combine,
''' diversion, reach routing (modified Att-Kin) and reservoir routing (storage indication).
''' Each fills H(t, HN, FI) for every active return period FI and then its peak, time to peak,
''' volume and center of mass.
''' </summary>
Public Module Routing

    ''' <summary>Rainfall intensity (in/hr) of return period index freq at duration minutes, from the IDF curves.</summary>
    Public Function IDFIntensity(ByVal freq As Short, ByVal minutes As Single) As Single
        Dim bb, dd, ee, ff As Single
        Select Case freq
            Case 1 : bb = B1.EngValue : dd = D1.EngValue : ee = E1.EngValue : ff = F1.EngValue
            Case 2 : bb = B2.EngValue : dd = D2.EngValue : ee = E2.EngValue : ff = F2.EngValue
            Case 3 : bb = B3.EngValue : dd = D3.EngValue : ee = E3.EngValue : ff = F3.EngValue
            Case 4 : bb = B5.EngValue : dd = D5.EngValue : ee = E5.EngValue : ff = F5.EngValue
            Case 5 : bb = B10.EngValue : dd = D10.EngValue : ee = E10.EngValue : ff = F10.EngValue
            Case 6 : bb = B25.EngValue : dd = D25.EngValue : ee = E25.EngValue : ff = F25.EngValue
            Case 7 : bb = B50.EngValue : dd = D50.EngValue : ee = E50.EngValue : ff = F50.EngValue
            Case 8 : bb = B100.EngValue : dd = D100.EngValue : ee = E100.EngValue : ff = F100.EngValue
            Case Else : Return 0
        End Select
        If minutes <= 0 Then Return 0
        Dim intensity As Single
        If IDFType = EnumIDFType.Idfcoeff_Poly Then
            Dim ln As Double = Math.Log(minutes)
            intensity = bb + dd * ln + ee * ln ^ 2 + ff * ln ^ 3
        Else
            If minutes + dd <= 0 Then Return 0
            intensity = bb / (minutes + dd) ^ ee
        End If
        If intensity < 0 Then intensity = 0
        Return intensity
    End Function

    ''' <summary>Peak, time to peak, volume and center of mass of H(., hyd, FI).</summary>
    Public Sub HydSummary(ByVal hyd As Short)
        Dim t As Short
        Vol(hyd, FI).EngValue = 0
        QPK(hyd, FI).EngValue = 0
        TPK(hyd, FI) = 0
        For t = 0 To PN - 1
            Vol(hyd, FI).EngValue = Vol(hyd, FI).EngValue + H(t, hyd, FI) * DUR(hyd) * 60
            If H(t, hyd, FI) > QPK(hyd, FI).EngValue Then
                QPK(hyd, FI).EngValue = H(t, hyd, FI)
                TPK(hyd, FI) = t * DUR(hyd)
            End If
        Next t
        CalcCenterOfMass(hyd)
    End Sub

    Private Sub ClearHyd(ByVal hyd As Short)
        Dim t As Short
        For t = 0 To PN
            H(t, hyd, FI) = 0
        Next t
    End Sub

    ''' <summary>
    ''' Rational method on one-minute steps: Q = C i A with i at Tc, rising over ALF x Tc and
    ''' receding over RLF x Tc.
    ''' </summary>
    Public Sub RAT()
        Dim t As Short
        Dim rise, fall As Single
        DUR(HN) = 1
        If ALF(HN) < 1 Then ALF(HN) = 1
        If RLF(HN) < 1 Then RLF(HN) = 1
        rise = ALF(HN) * TC(HN)
        fall = RLF(HN) * TC(HN)
        For FI = 1 To IDF
            If ACTIVEP(FI) Then
                ClearHyd(HN)
                INTENS(HN, FI) = IDFIntensity(FI, TC(HN))
                Dim qp As Single = CN(HN) * INTENS(HN, FI) * AR(HN)
                TOTP(HN, FI) = INTENS(HN, FI) * TC(HN) / 60
                For t = 0 To PN
                    If t <= rise Then
                        H(t, HN, FI) = If(rise > 0, qp * t / rise, qp)
                    ElseIf t <= rise + fall Then
                        H(t, HN, FI) = qp * (rise + fall - t) / fall
                    Else
                        Exit For
                    End If
                Next t
                HydSummary(HN)
            End If
        Next FI
    End Sub

    ''' <summary>
    ''' Modified rational, critical storm duration: for each return period with a target outflow
    ''' MRQt, the storm duration factor MRSDF (storm duration / Tc) that needs the most storage,
    ''' and that storage MRStor (cu ft), with a straight-line outflow rising to MRQt.
    ''' </summary>
    Public Sub PreModRat()
        Dim td As Short
        Dim best, stor As Single
        If TC(HN) <= 0 Then Exit Sub
        For FI = 1 To IDF
            If ACTIVEP(FI) And MRQt(HN, FI) > 0 Then
                best = 0
                MRSDF(HN, FI) = 1
                For td = CShort(Math.Max(1, TC(HN))) To PN - 1 - CShort(TC(HN))
                    Dim qp As Single = CN(HN) * IDFIntensity(FI, td) * AR(HN)
                    If qp <= MRQt(HN, FI) Then Exit For
                    stor = (qp * td - MRQt(HN, FI) * (td + TC(HN)) / 2) * 60
                    If stor > best Then
                        best = stor
                        MRSDF(HN, FI) = td / TC(HN)
                    End If
                Next td
                MRStor(HN, FI) = best
            End If
        Next FI
    End Sub

    ''' <summary>
    ''' Modified rational hydrograph: storm duration MRSDF x Tc, Q = C i A with i at that duration,
    ''' rising over Tc, level to the end of the storm and receding over Tc.
    ''' </summary>
    Public Sub ModRat()
        Dim t As Short
        Dim td As Single
        DUR(HN) = 1
        For FI = 1 To IDF
            If ACTIVEP(FI) Then
                ClearHyd(HN)
                If MRSDF(HN, FI) < 1 Then MRSDF(HN, FI) = 1
                td = MRSDF(HN, FI) * TC(HN)
                INTENS(HN, FI) = IDFIntensity(FI, td)
                TOTP(HN, FI) = INTENS(HN, FI) * td / 60
                Dim qp As Single = CN(HN) * INTENS(HN, FI) * AR(HN)
                For t = 0 To PN
                    If t <= TC(HN) Then
                        H(t, HN, FI) = If(TC(HN) > 0, qp * t / TC(HN), qp)
                    ElseIf t <= td Then
                        H(t, HN, FI) = qp
                    ElseIf t <= td + TC(HN) Then
                        H(t, HN, FI) = qp * (td + TC(HN) - t) / TC(HN)
                    Else
                        Exit For
                    End If
                Next t
                HydSummary(HN)
            End If
        Next FI
    End Sub

    ''' <summary>
    ''' DeKalb rational hydrograph: the rational peak at Tc, rising over Tc and receding over
    ''' nine Tc (the ten Tc that HYDPLOT shows for it).
    ''' </summary>
    Public Sub DEKALB()
        ALF(HN) = 1
        RLF(HN) = 9
        RAT()
    End Sub

    ''' <summary>Sum of the hydrographs selected in COMBOSEL(HN, .), which share one time interval.</summary>
    Public Sub COMBHYD()
        Dim t, K As Short
        For FI = 1 To IDF
            If ACTIVEP(FI) Then
                ClearHyd(HN)
                For K = 1 To DX
                    If K <> HN And COMBOSEL(HN, K) Then
                        If DUR(HN) = 0 Then DUR(HN) = DUR(K)
                        For t = 0 To PN
                            H(t, HN, FI) = H(t, HN, FI) + H(t, K, FI)
                        Next t
                    End If
                Next K
                HydSummary(HN)
            End If
        Next FI
    End Sub

    ''' <summary>
    ''' Reach routing coefficients: with Q = x A^m, the area and velocity at the inflow peak give a
    ''' kinematic travel time L / (m V); RCF = time interval / travel time (1 or more means the
    ''' routing time is shorter than the time interval).
    ''' </summary>
    Public Sub PreReach()
        Dim inflowHyd As Short = B(HN)
        For FI = 1 To IDF
            RCF(HN, FI) = 0
            AveVelocity(HN, FI) = 0
            If ACTIVEP(FI) And inflowHyd > 0 Then
                Dim qp As Single = QPK(inflowHyd, FI).EngValue
                If qp > 0 And REACHX(HN) > 0 And REACHM(HN) > 0 And CL(HN).EngValue > 0 Then
                    Dim area As Double = (qp / REACHX(HN)) ^ (1 / REACHM(HN))
                    Dim vel As Double = qp / area
                    Dim travel As Double = CL(HN).EngValue / (REACHM(HN) * vel)
                    AveVelocity(HN, FI) = vel
                    RCF(HN, FI) = DUR(HN) * 60 / travel
                End If
            End If
        Next FI
    End Sub

    ''' <summary>Routes the inflow B(HN) through the reach: O(t) = O(t-1) + RCF (I(t-1) - O(t-1)).</summary>
    Public Sub REACHHYD()
        Dim t As Short
        Dim inflowHyd As Short = B(HN)
        For FI = 1 To IDF
            If ACTIVEP(FI) Then
                ClearHyd(HN)
                If inflowHyd <= 0 OrElse QPK(inflowHyd, FI).EngValue <= 0 Then
                    Msg = String.Format(My.Resources.Mainmod1_There_was_an_error_with_the_channel_reach_inflow_hydrograph___0__yr_return_period__Check_input__precip_data__etc_, RetPd(FI))
                    MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.Mainmod1_Channel_Reach_Calculation_Interruption)
                    AutoRun = False
                    Exit Sub
                End If
                Dim coef As Single = Math.Min(1.0!, RCF(HN, FI))
                For t = 1 To PN
                    H(t, HN, FI) = H(t - 1, HN, FI) + coef * (H(t - 1, inflowHyd, FI) - H(t - 1, HN, FI))
                    If H(t, HN, FI) < 0 Then H(t, HN, FI) = 0
                Next t
                HydSummary(HN)
            End If
        Next FI
    End Sub

    ''' <summary>
    ''' Splits the inflow a(HN) between this hydrograph and its pair B(HN) by DivertMethod: 1 a
    ''' constant flow, 2 a ratio, 3 the share of pond outlet DivertStruct, 4 a first-flush volume.
    ''' </summary>
    Public Sub DIVERTCALC()
        Dim t As Short
        Dim inflowHyd As Short = a(HN)
        Dim other As Short = B(HN)
        If inflowHyd <= 0 Or other <= 0 Then Exit Sub
        Dim pond As Short = If(PondConnect(inflowHyd), InterRN(inflowHyd), RN(inflowHyd))
        For FI = 1 To IDF
            If ACTIVEP(FI) Then
                ClearHyd(HN)
                Dim used As Single = 0
                For t = 0 To PN
                    Dim q As Single = H(t, inflowHyd, FI)
                    Dim d As Single
                    Select Case DivertMethod(HN)
                        Case 1
                            d = Math.Min(q, DivertQ(HN).EngValue)
                        Case 2
                            d = q * DivertRatio(HN)
                        Case 3
                            d = q * StructureShare(pond, DivertStruct(HN), q)
                        Case 4
                            d = Math.Min(q, Math.Max(0, (DivertVol(HN).EngValue - used) / (DUR(inflowHyd) * 60)))
                            used = used + d * DUR(inflowHyd) * 60
                        Case Else
                            d = 0
                    End Select
                    H(t, HN, FI) = d
                    H(t, other, FI) = q - d
                Next t
                HydSummary(HN)
                HydSummary(other)
            End If
        Next FI
    End Sub

    ''' <summary>Share of the total pond discharge q that outlet structure s (1-4 culverts, 5-8 weirs, 9 exfiltration) passes.</summary>
    Private Function StructureShare(ByVal pond As Short, ByVal s As Short, ByVal q As Single) As Single
        If pond <= 0 Or q <= 0 Then Return 0
        Dim z As Short
        For z = 1 To PondPts
            If DIS(z, pond).EngValue >= q Then Exit For
        Next z
        If z > PondPts Then z = PondPts
        Dim total As Single = DIS(z, pond).EngValue
        If total <= 0 Then Return 0
        Dim part As Single
        Select Case s
            Case 1 To 4 : part = QCULV(z, s, pond).EngValue
            Case 5 To 8 : part = QWEIR(z, s - 4, pond).EngValue
            Case 9 : part = QEXFIL(z, pond).EngValue
        End Select
        Return Math.Max(0, Math.Min(1, part / total))
    End Function

    ''' <summary>
    ''' Storage-indication routing of the inflow B(HN) through pond RN(HN) for every active return
    ''' period, starting from the storage InMSTOR. Sets NoSolution and stops the run when the pond
    ''' overtops.
    ''' </summary>
    Public Sub RESERVOIR()
        Dim t, z As Short
        Dim pond As Short = RN(HN)
        Dim inflowHyd As Short = B(HN)
        If pond <= 0 Or inflowHyd <= 0 OrElse DUR(inflowHyd) = 0 Then Exit Sub
        DUR(HN) = DUR(inflowHyd)
        Dim dt As Single = DUR(HN) * 60
        For FI = 1 To IDF
            If ACTIVEP(FI) Then
                ClearHyd(HN)
                Dim carry As Single = 2 * InMSTOR(HN, FI).EngValue / dt
                Dim peakInd As Single = 0
                MEL(HN, FI).EngValue = 0
                MSTOR(HN, FI).EngValue = 0
                MaxRiser(HN, FI) = 0
                For t = 1 To PN
                    Dim ind As Single = H(t - 1, inflowHyd, FI) + H(t, inflowHyd, FI) + carry
                    If ind < 0 Then ind = 0
                    Dim upper, lower As Single
                    For z = 1 To PondPts
                        upper = 2 * ACST(z, pond).EngValue / dt + DIS(z, pond).EngValue
                        lower = 2 * ACST(z - 1, pond).EngValue / dt + DIS(z - 1, pond).EngValue
                        If upper >= ind Then Exit For
                    Next z
                    If z > PondPts Then
                        Msg = String.Format(My.Resources.pondcalc_No_solution_to_Hydrograph_0____1__yr_return_period__Check__2__data__Maximum_elevation_exceeded_the_top_of_pond__Reservoir_storage_or_discharge_may_be_too_small_, HN, RetPd(FI), RV(pond))
                        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.pondcalc_Calculation_Interruption)
                        NoSolution = True
                        AutoRun = False
                        Exit Sub
                    End If
                    Dim part As Single = 0
                    If upper - lower > 0 Then part = (ind - lower) / (upper - lower)
                    Dim o As Single = DIS(z - 1, pond).EngValue + (DIS(z, pond).EngValue - DIS(z - 1, pond).EngValue) * part
                    If o < 0 Then o = 0
                    H(t, HN, FI) = o
                    ' Slot 0 keeps the pond's water level at each step, which the elevation plot reads.
                    H(0, 0, FI) = ELE(0, pond).EngValue
                    H(t, 0, FI) = ELE(z - 1, pond).EngValue + (ELE(z, pond).EngValue - ELE(z - 1, pond).EngValue) * part
                    carry = ind - 2 * o
                    If ind > peakInd Then peakInd = ind
                Next t
                HydSummary(HN)
                ' Peak storage from the peak indicator, and its elevation from the stage-storage table.
                MSTOR(HN, FI).EngValue = (peakInd - QPK(HN, FI).EngValue) * dt / 2
                For z = 1 To PondPts
                    If ACST(z, pond).EngValue >= MSTOR(HN, FI).EngValue Then Exit For
                Next z
                If z > PondPts Then z = PondPts
                Dim ds As Single = ACST(z, pond).EngValue - ACST(z - 1, pond).EngValue
                If ds > 0 Then
                    MEL(HN, FI).EngValue = ELE(z - 1, pond).EngValue + (ELE(z, pond).EngValue - ELE(z - 1, pond).EngValue) * (MSTOR(HN, FI).EngValue - ACST(z - 1, pond).EngValue) / ds
                Else
                    MEL(HN, FI).EngValue = ELE(z, pond).EngValue
                End If
                MaxRiser(HN, FI) = RiserHG(z, pond)
                If QPK(HN, FI).EngValue > QPK(inflowHyd, FI).EngValue Then
                    Msg = String.Format(My.Resources.pondcalc_Hydrograph_0____1__yr_return_period__Outflow__2_4__exceeds_inflow__3_4___This_is_a_warning_only__You_should_try_increasing_the_number_of_stage_points_or_decreasing_Time_Interval_of_inflow_hydrograph_, HN, RetPd(FI), QPK(HN, FI).EngValue, QPK(inflowHyd, FI).EngValue)
                    MsgBox(Msg, MsgBoxStyle.Information, My.Resources.pondcalc_Calculation_Warning)
                End If
                If EXFILRATE(pond).EngValue > 0 And ExtractExfilOutflow(pond) Then
                    Dim keepRN As Short = RN(HN)
                    RemoveExfil()
                    RN(HN) = keepRN
                    HydSummary(HN)
                End If
            End If
        Next FI
    End Sub

    ''' <summary>
    ''' Takes the exfiltration of pond RN(HN) out of the outflow H(., HN, FI): at each step the part
    ''' QEXFIL/DIS of the discharge leaves through the soil and is kept in HExfil.
    ''' </summary>
    Public Sub RemoveExfil()
        Dim t As Short
        Dim pond As Short = RN(HN)
        If pond <= 0 Then Exit Sub
        For t = 0 To PN
            Dim q As Single = H(t, HN, FI)
            Dim share As Single = StructureShare(pond, 9, q)
            HExfil(t, FI) = q * share
            H(t, HN, FI) = q - HExfil(t, FI)
        Next t
    End Sub

    ''' <summary>Three-point moving average of H(., hyd, freq), to steady an interconnected pond's first pass.</summary>
    Public Sub Smooth(ByVal hyd As Short, ByVal freq As Short)
        Dim t As Short
        Dim prev As Single = H(0, hyd, freq)
        For t = 1 To PN - 1
            Dim cur As Single = H(t, hyd, freq)
            H(t, hyd, freq) = (prev + cur + H(t + 1, hyd, freq)) / 3
            prev = cur
        Next t
    End Sub

End Module
