' Computes the spread, depth, velocity and intercepted versus bypassed flow for one gutter inlet.
' INLETCALC is the entry point: it copies Sc into the module index J and the discharge into TOTQ,
' then branches on inlet type and on sag versus any other INLSAG value. It fills the per-inlet
' arrays QC, QBY, InletSpread, InletDepth, GutterSpread and GutterDepth, plus the shared
' GutterVel, GSpread and GDepth. Depths are found by raising a trial depth in fixed steps until
' the section's computed capacity first reaches the target flow. The helper routines share J,
' TOTQ, DepSlope and Eo, and only INLETCALC assigns J, so they must run after it has set these
' fields.
Option Strict Off
Option Explicit On
Module Module3

    ''' <summary>
    ''' Inlet index read by SPREADCALC, GutterCalc, SpreadDrop and INLETCALC. It is assigned only at
    ''' the start of INLETCALC, from Sc.
    ''' </summary>
    Private J As Short
    ''' <summary>
    ''' TOTQ is the flow that the depth searches in SPREADCALC, GutterCalc and SpreadDrop march
    ''' toward. DepSlope is the cross slope SPREADCALC applies inside the gutter width. Eo is a flow
    ''' fraction written by GutterCalc, SpreadDrop and the combination branch, and read by the
    ''' interception formulas in INLETCALC.
    ''' </summary>
    Private TOTQ, DepSlope, Eo As Single

    ''' <summary>
    ''' Coefficient tables indexed by position. ComputeSplashOverVelocity reads only element 3 of K1
    ''' to K4, as the constant, linear, squared and cubed terms of its polynomial.
    ''' </summary>
    Private K1() As Single = {0, 0.03026, 1.7607, 2.2186, 0.735, 0.2814, 0.505, 0.9883}
    Private K2() As Single = {0, 4.8506, 3.1172, 4.0314, 2.4366, 2.2776, 2.344, 2.6245}
    Private K3() As Single = {0, -1.3132, -0.4506, -0.6245, -0.2649, -0.1789, -0.2, -0.3589}
    Private K4() As Single = {0, 0.1522, 0.0333, 0.0556, 0.0178, 0.01, 0.0144, 0.0289}

    ''' <summary>
    ''' Finds the depth and spread that carry the bypass flow QBY(J) past the inlet. It does this by
    ''' raising a trial curb depth until the gutter capacity reaches that flow. The section data are
    ''' read at index Sc while the target uses J; these agree when called from INLETCALC, which sets
    ''' J = Sc.
    ''' </summary>
    Public Sub BypSpread()

        ' Approximate spread for flow past an inlet in sag.  Assume all
        ' flow passes grate except for "Against Curb" Case.
        Dim RetVal, YOK, DeltaY, QOK, QIK, QL As Single, yo, Y As Single
        ' Step size is 0.001 in metric and 0.01 otherwise, with an upper limit of 5. If capacity
        ' never reaches QBY(J), yo keeps the last trial reached.
        If GoMetric Then
            YOK = 0.001
        Else
            YOK = 0.01
        End If
        ' DeltaY is the drop in water surface across the gutter width, INSW times the width. Trial
        ' depths below it keep all flow inside the gutter.
        DeltaY = INSW(Sc) * INGW(Sc).EngValue
        For Y = YOK To 5 Step YOK

            yo = Y
            ' QL is the depth left at the gutter's outer edge. Example: INSW 0.08 and width 2 give
            ' DeltaY 0.16, so a trial depth of 0.30 leaves QL = 0.14.
            QL = Y - DeltaY
            If QL < 0 Then

                QL = 0
                QIK = 0
                ' All flow lies within the gutter, so capacity is a single wedge at cross slope
                ' INSW.
                QOK = GutterKc * yo ^ 2.67 * INGS(Sc) ^ 0.5
                QOK = QOK / (GUTTERNV(Sc) * INSW(Sc))
            Else

                ' Split section: the outer wedge uses INSX with edge depth QL. The gutter part is
                ' the full wedge on INSW minus the wedge that would have depth QL.
                QIK = GutterKc * QL ^ 2.67 * INGS(Sc) ^ 0.5
                QIK = QIK / (GUTTERNV(Sc) * INSX(Sc))
                QOK = GutterKc * (yo ^ 2.67 - QL ^ 2.67) * INGS(Sc) ^ 0.5
                QOK = QOK / (GUTTERNV(Sc) * INSW(Sc))

            End If

            RetVal = QOK + QIK
            ' Stops at the first trial whose total capacity meets the bypass flow, so QL and yo
            ' hold that trial's values.
            If RetVal >= QBY(J) Then Exit For
        Next Y

        '  Define spread, depth
        If QL > 0 Then
            ' Outer spread plus gutter width. Example: QL 0.14 at INSX 0.02 with width 2 gives
            ' 0.14/0.02 + 2 = 9.
            GSpread = QL / INSX(Sc) + INGW(Sc).EngValue
        Else
            GSpread = yo / INSW(Sc)
        End If

        GDepth = yo

    End Sub

    ''' <summary>
    ''' Bypass depth and spread for a drop inlet. The channel has a bottom equal to the gutter width
    ''' and two sides, each running Ek horizontally per unit of depth. Depth rises in steps until
    ''' the section carries QBY(J). Geometry comes from index Sc.
    ''' </summary>
    Public Sub BypSpreadDrop()

        Dim Y As Single
        Dim Ek As Single
        Dim V As Single
        Dim A As Single
        Dim X As Single
        Dim TOPWID As Single
        'Y = Trial depth, ft

        '  Compute bypass spread for drop inlet
        If GoMetric Then
            X = 0.001
        Else
            X = 0.01
        End If

        ' Upper limit is 10*SIFeet. If it is reached without meeting QBY(J), Y ends one step
        ' beyond the last trial.
        For Y = X To 10 * SIFeet Step X
            Ek = 1 / INSW(Sc)
            TOPWID = INGW(Sc).EngValue
            ' Wetted perimeter: the bottom width plus two sloped sides of length Y*sqrt(1+Ek^2).
            V = TOPWID + 2 * Y * (1 + Ek ^ 2) ^ 0.5
            A = TOPWID * Y + Ek * Y ^ 2
            ' V is first reused as area over wetted perimeter. The next lines raise it to 0.67 and
            ' scale it by the square root of slope, by area and by ManEq/GUTTERNV, giving a
            ' Manning-form capacity.
            V = A / V
            V = V ^ 0.67
            V = V * INGS(Sc) ^ 0.5
            V = V * A * ManEq / GUTTERNV(Sc)
            ' The first depth whose capacity meets the bypass flow ends the search.
            If V >= QBY(J) Then Exit For
        Next Y

        '   Define spread, depth
        GSpread = 2 * Y / INSX(Sc) + INGW(Sc).EngValue
        GDepth = Y

    End Sub

    ''' <summary>
    ''' Copies the Sc inlet's geometry into the D* default values, but only for entries greater than
    ''' zero. Zero or negative entries leave the existing default unchanged.
    ''' </summary>
    Public Sub SetInletDefaults()

        If INL(Sc).EngValue > 0 Then DInletLength = INL(Sc).EngValue
        If INTH(Sc).EngValue > 0 Then DThroatHt = INTH(Sc).EngValue
        If GAREA(Sc).EngValue > 0 Then DGrateArea = GAREA(Sc).EngValue
        If GTW(Sc).EngValue > 0 Then DGrateWidth = GTW(Sc).EngValue
        If GTL(Sc).EngValue > 0 Then DGrateLength = GTL(Sc).EngValue
        If INSW(Sc) > 0 Then DSw = INSW(Sc)
        If INSX(Sc) > 0 Then DSx = INSX(Sc)
        If DEPINL(Sc).EngValue > 0 Then DDepression = DEPINL(Sc).EngValue
        If INGW(Sc).EngValue > 0 Then DGutterWidth = INGW(Sc).EngValue
        If GUTTERNV(Sc) > 0 Then DGutterNv = GUTTERNV(Sc)

    End Sub

    ''' <summary>
    ''' Same channel search as BypSpreadDrop, but aimed at TOTQ and using index J. It writes
    ''' InletSpread, InletDepth, GutterVel and Eo, so INLETCALC must have set J and TOTQ first.
    ''' </summary>
    Public Sub SpreadDrop()
        Dim Y, AREA, TOPWID As Single
        Dim Ek As Single
        Dim V As Single
        Dim X As Single
        'Y = Trial depth, ft
        'TOPWID = Top width, ft

        '  Compute spread for drop inlet
        If GoMetric Then
            X = 0.001
        Else
            X = 0.01
        End If

        ' Each trial recomputes area and wetted perimeter. The loop therefore ends holding the
        ' area of the depth that met TOTQ, and GutterVel below is based on that area.
        For Y = X To 10 * SIFeet Step X
            Ek = 1 / INSW(J)
            TOPWID = INGW(J).EngValue
            V = TOPWID + 2 * Y * (1 + Ek ^ 2) ^ 0.5
            AREA = TOPWID * Y + Ek * Y ^ 2
            V = AREA / V
            V = V ^ 0.67
            V = V * INGS(J) ^ 0.5
            V = V * AREA * ManEq / GUTTERNV(J)
            ' The first depth whose capacity reaches TOTQ is kept as the inlet depth.
            If V >= TOTQ Then Exit For
        Next Y

        '   Define spread, depth
        InletSpread(J) = 2 * Y / INSX(J) + INGW(J).EngValue
        ' After this, Eo becomes grate width divided by (gutter width + Y*Ek). The drop-grate
        ' on-grade branch of INLETCALC counts that share of TOTQ as fully intercepted.
        InletDepth(J) = Y

        '   Define user interface results
        GutterVel = TOTQ / AREA

        '  Add flow across Depression To Bypass flow
        Eo = GTW(J).EngValue / (INGW(J).EngValue + Y * Ek)

    End Sub

    ''' <summary>
    ''' Q is copied to TOTQ and never written back. Each branch of the type and INLSAG selection
    ''' sets the intercepted flow QC(J), the bypass QBY(J), the spreads and depths, and the bypass
    ''' spread GSpread/GDepth. Several branches also overwrite input geometry (INGS, GTL, GAREA,
    ''' INL, GTW) with derived or default values.
    ''' </summary>
    Public Sub INLETCALC(ByRef Q As Single)
        Const Increment As Single = 0.001
        Dim ASPLASHOVER, SpreadSX, ALD As Single
        Dim L_INSPR, Y1, Y2, Y3, Y1K, A1, SPRDx As Single
        Dim MAT, Xk As Single
        Dim YOK, QIK, QOK, QL, YIKS As Single
        ' Fixes the index that every helper in this module reads.
        J = Sc
        Dim TotDep As Single
        ' Target flow for the helpers. The combination on-grade branch temporarily lowers it to
        ' the flow reaching the grate and restores it before calling GutterCalc.
        TOTQ = Q
        ' Any runtime error below jumps to ErrorHandler, which shows a message and sets
        ' ErrorCalcStop to True. Normal completion sets it to False.
        On Error GoTo ErrorHandler
        ' Reset so values from a previous inlet do not carry over. Only branches where the weir
        ' head governs set the flag to True.
        InletWeirControl(J) = False
        SplashOverVel = 0

        ' Composite slope across the gutter includes the local depression. Example: INSW 0.08,
        ' depression 2, InchPerFt 12, width 2 give 0.08 + 0.1667/2 = 0.163.
        If DEPINL(J).EngValue <> 0 Then
            DepSlope = INSW(J) + DEPINL(J).EngValue / InchPerFt / INGW(J).EngValue 'use composite slope
            ' TotDep is the local depression plus the gutter's own depression. With the numbers
            ' above: 0.1667 + (0.08 - 0.02)*2 = 0.2867.
            TotDep = DEPINL(J).EngValue / InchPerFt + GetGutterDepression(INSW(J), INSX(J), INGW(J).EngValue)
        Else
            DepSlope = INSW(J)
            TotDep = GetGutterDepression(INSW(J), INSX(J), INGW(J).EngValue)
        End If

        ' Drop and slotted inlets use the pavement cross slope alone, with no depression depth.
        If InlType(J) = ExpressEnums.EnumInlType.ExpressApp_Drop_Curb Or InlType(J) = ExpressEnums.EnumInlType.ExpressApp_Drop_Grate Or InlType(J) = ExpressEnums.EnumInlType.ExpressApp_Slotted Then
            DepSlope = INSX(J) 'use composite slope
            TotDep = 0
        End If

        Select Case InlType(J)

            ' Slotted inlet. In sag, a head is computed from a given length, or a length from
            ' DesignD. For any other INLSAG value, interception follows the length ratio below.
            Case ExpressEnums.EnumInlType.ExpressApp_Slotted

                Select Case INLSAG(J)
                    Case ExpressEnums.EnumINLSAG.ExpressApp_Sag
                        ' Stores a zero longitudinal slope for this inlet, overwriting the input
                        ' value.
                        INGS(J) = 0

                        'Compute throat approach depth
                        If GTL(J).EngValue > 0 Then
                            ' Two candidate heads come from the slot length and width. The larger
                            ' governs, and when Y1 wins the inlet is marked as weir controlled.
                            Y1 = (TOTQ / (2.48 * GTL(J).EngValue)) ^ (0.67)
                            Y2 = (TOTQ / (0.8 * GTL(J).EngValue * GTW(J).EngValue)) ^ (2)
                            Y2 = Y2 / (2 * g)
                            If Y1 > Y2 Then
                                InletDepth(J) = Y1
                                GutterDepth(J) = Y1
                                InletWeirControl(J) = True
                            Else
                                InletDepth(J) = Y2
                                GutterDepth(J) = Y2
                            End If
                        Else
                            ' With no length given, the length is solved from DesignD. The 0.4
                            ' threshold chooses between inverting the first or the second head
                            ' relation above.
                            If DesignD <= 0.4 Then
                                GTL(J).EngValue = TOTQ / (2.48 * DesignD ^ (1.5))
                            Else
                                GTL(J).EngValue = (TOTQ / (0.8 * GTW(J).EngValue * (2 * g * DesignD) ^ (0.5)))
                            End If

                            Y1 = DesignD
                            InletDepth(J) = Y1
                            GutterDepth(J) = Y1
                        End If

                        'Compute spreads
                        InletSpread(J) = InletDepth(J) / DepSlope
                        ' The spread just above is depth over DepSlope, which is INSX for slotted
                        ' inlets. Example: depth 0.2 at 0.02 gives 10.
                        GutterSpread(J) = InletSpread(J)

                        'Define gutter flows
                        GutterVel = 0
                        ' In sag the inlet takes all flow, so bypass flow, spread and depth are
                        ' zero.
                        QC(J) = TOTQ
                        QBY(J) = 0

                        'Define bypass spread, depth
                        GDepth = 0
                        GSpread = 0
                    Case Else
                        ' SPRDx is the length at which ALD reaches 1. It is raised to the actual
                        ' length when shorter, so the ratio GTL/SPRDx never exceeds 1.
                        SPRDx = CurbK * TOTQ ^ (0.42) * INGS(J) ^ (0.3)
                        SPRDx = SPRDx * (1 / (NVI * INSX(J))) ^ (0.6)
                        If GTL(J).EngValue > SPRDx Then SPRDx = GTL(J).EngValue
                        ' Interception ratio from the length ratio. Example: length 10 against
                        ' SPRDx 20 gives 1 - 0.5^1.8 = 0.713, so 71.3% of TOTQ is intercepted.
                        ALD = 1 - (1 - GTL(J).EngValue / SPRDx) ^ (1.8)
                        QC(J) = TOTQ * ALD
                        QBY(J) = TOTQ - QC(J)
                        If QBY(J) < 0 Then QBY(J) = 0

                        'Compute gutter spread
                        GutterCalc()

                        'Define inlet spread
                        InletSpread(J) = GutterSpread(J)
                        ' Inlet values copy what GutterCalc just computed for the full TOTQ.
                        InletDepth(J) = GutterDepth(J)

                        'Compute spread past depression at gutter
                        If QBY(J) > 0 Then
                            ' Bypass spread is found only when some flow passes the inlet.
                            BypSpread()
                        Else
                            GDepth = 0
                            GSpread = 0
                        End If
                End Select

            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Curb, ExpressEnums.EnumInlType.ExpressApp_Curb

                Select Case INLSAG(J)
                    Case ExpressEnums.EnumINLSAG.ExpressApp_Sag

                        ' Removes the gutter's own depression. For a curb inlet this leaves TotDep
                        ' equal to just the local depression, or zero when there is none.
                        TotDep -= (INSW(J) - INSX(J)) * INGW(J).EngValue
                        ' With a length given, every path in the first branch leaves by Exit Do.
                        ' The loop repeats only when a solved length is raised to the 1*SIFeet
                        ' floor, so it runs at most twice.
                        Do
100:
                            QC(J) = TOTQ
                            QBY(J) = 0
                            GDepth = 0
                            GSpread = 0
                            INGS(J) = 0
                            If INL(J).EngValue > 0.0# Then
                                If DEPINL(J).EngValue / InchPerFt > 0 Then
                                    ' With a local depression, the weir head uses coefficient Cw
                                    ' and effective length INL + 1.8 times the gutter width.
                                    Y1 = (TOTQ / (Cw * (INL(J).EngValue + (1.8 * INGW(J).EngValue)))) ^ (0.667)
                                    ' Falls back to CWw on the bare length when the head exceeds
                                    ' throat height plus twice TotDep, or when the length exceeds
                                    ' 12*SIFeet.
                                    If Y1 > INTH(J).EngValue / InchPerFt + TotDep + TotDep Or INL(J).EngValue > (12.0# * SIFeet) Then
                                        Y1 = (TOTQ / (CWw * INL(J).EngValue)) ^ (0.667)
                                    End If
                                Else
                                    Y1 = (TOTQ / (CWw * INL(J).EngValue)) ^ (0.667)
                                End If
                                Y3 = Y1
                                'If curb opening can pass peak flow, do not use orif-eq.
                                If Y3 * InchPerFt <= INTH(J).EngValue Then
                                    DepSlope = INSW(J) 'use composite slope
                                    InletWeirControl(J) = True
                                    Exit Do
                                End If

                                'Y2 = Y orifice
                                Y2 = (TOTQ / (0.67 * INL(J).EngValue * (INTH(J).EngValue / InchPerFt + TotDep))) ^ (2.0#)
                                ' The head from this flow relation, plus half of throat height and
                                ' TotDep (next line), gives the candidate Y2.
                                Y2 = Y2 / (2.0# * g)
                                'Solve iteratively for Y controlled by curb opening
                                Y2 = Y2 + (INTH(J).EngValue / InchPerFt + TotDep) * 0.5
                                ' Y2 replaces the weir head when it exceeds 1.4 times throat
                                ' height plus TotDep, or when it exceeds Y1. Otherwise Y1 stands.
                                If Y2 > 1.4 * INTH(J).EngValue / InchPerFt + TotDep Then
                                    Y3 = Y2
                                    Exit Do
                                Else
                                    If Y2 > Y3 Then
                                        Y3 = Y2
                                        Exit Do
                                    Else
                                        Exit Do
                                    End If
                                End If

                            Else

                                If DEPINL(J).EngValue / InchPerFt > 0 Then
                                    ' No length given: the length is solved so the head equals the
                                    ' throat height, using the same coefficient choice as above.
                                    INL(J).EngValue = TOTQ / (Cw * (INTH(J).EngValue / InchPerFt - TotDep) ^ 1.5) - 1.8 * INGW(J).EngValue
                                    Y3 = INTH(J).EngValue / InchPerFt
                                Else
                                    INL(J).EngValue = TOTQ / (CWw * (INTH(J).EngValue / InchPerFt) ^ 1.5)
                                    Y3 = INTH(J).EngValue / InchPerFt
                                End If
                            End If
                            ' A solved length at or below 1*SIFeet is raised to that floor, and
                            ' the loop reruns along the given-length path to get the matching
                            ' head.
                            If INL(J).EngValue <= 1 * SIFeet Then
                                INL(J).EngValue = 1 * SIFeet
                            Else
                                Exit Do
                            End If
                        Loop

                        'Define throat depth
                        SpreadSX = INSW(J) * INGW(J).EngValue
                        ' SpreadSX is the depth at the gutter's outer edge. Example: INSW 0.08 and
                        ' width 2 give 0.16, so Y3 0.30 spreads 2 + 0.14/INSX.
                        If Y3 <= SpreadSX Then
                            InletSpread(J) = Y3 / INSW(J)
                        Else
                            Y2 = Y3 - SpreadSX
                            InletSpread(J) = INGW(J).EngValue + Y2 / INSX(J)
                        End If
                        ' Inlet depth adds the local depression to the gutter depth.
                        InletDepth(J) = Y3 + DEPINL(J).EngValue / InchPerFt
                        GutterDepth(J) = Y3
                        GutterSpread(J) = InletSpread(J)
                    Case Else
                        ' A curb inlet on grade has no grate, so grate width and length are
                        ' cleared.
                        GTW(J).EngValue = 0
                        GTL(J).EngValue = 0

                        'Define gutter depth, spread
                        SPREADCALC(True)

                        'Compute spread past depression at gutter
                        SpreadSX = INSX(J) + Eo * (DepSlope - INSX(J))
                        ' SpreadSX, just above, is an equivalent cross slope: INSX plus Eo times
                        ' the depression's extra slope, with Eo from SPREADCALC. SPRDx is the
                        ' length for full interception at that slope.
                        SPRDx = CurbK * TOTQ ^ (0.42) * INGS(J) ^ (0.3)
                        SPRDx = SPRDx * (1 / (NVI * SpreadSX)) ^ (0.6)

                        ' A missing length defaults to the full-interception length, giving ALD =
                        ' 1. Any length is floored at 1*SIFeet.
                        If INL(J).EngValue = 0 Then INL(J).EngValue = SPRDx
                        If INL(J).EngValue < 1 * SIFeet Then INL(J).EngValue = 1 * SIFeet
                        If INL(J).EngValue > SPRDx Then SPRDx = INL(J).EngValue
                        ALD = 1 - (1 - INL(J).EngValue / SPRDx) ^ (1.8)
                        ' With neither throat height nor depression, nothing is intercepted.
                        If INTH(J).EngValue = 0 And DEPINL(J).EngValue = 0 Then
                            QC(J) = 0
                        Else
                            QC(J) = TOTQ * ALD
                        End If

                        QBY(J) = TOTQ - QC(J)
                        ' Guards against a negative bypass.
                        If QBY(J) < 0 Then QBY(J) = 0

                        'Compute gutter spread
                        GutterCalc()

                        'Compute spread past depression at gutter
                        If QBY(J) > 0 Then
                            ' Bypass spread past the inlet is computed at QBY(J).
                            BypSpread()
                        Else
                            GDepth = 0
                            GSpread = 0
                        End If
                End Select

            Case ExpressEnums.EnumInlType.ExpressApp_Grate
                Select Case INLSAG(J)
                    Case ExpressEnums.EnumINLSAG.ExpressApp_Sag
                        ' Grate in sag: stores a zero slope, overwriting the input value.
                        INGS(J) = 0

                        'Check length of grate
                        If GTL(J).EngValue = 0 Then
                            ' With no grate length, a length is derived from the width. A
                            ' non-positive result falls back to 1*SIFeet.
                            GTL(J).EngValue = 0.67 * GTW(J).EngValue * (2 * g * 1 * SIFeet) ^ (0.5) / (CWw * (1 * SIFeet) ^ (1.5)) - 1
                            If GTL(J).EngValue > 0 Then GTL(J).EngValue = 2 * GTW(J).EngValue / GTL(J).EngValue
                            If GTL(J).EngValue <= 0 Then GTL(J).EngValue = 1 * SIFeet
                        End If

                        'Check net area of grate
                        SpreadSX = GTL(J).EngValue * GTW(J).EngValue
                        ' Net area defaults to, and is capped at, length times width.
                        If GAREA(J).EngValue <= 0 Or GAREA(J).EngValue > SpreadSX Then GAREA(J).EngValue = SpreadSX

                        'Compute orifice flow head
                        Y1 = (TOTQ / (0.67 * GAREA(J).EngValue)) ^ (2)
                        ' Y1 is the head from net grate area. Y2, next, is the head over a weir
                        ' perimeter of 2*width + length.
                        Y1 = Y1 / (2 * g)

                        'Compute weir flow head
                        Y2 = (TOTQ / (CWw * (2 * GTW(J).EngValue + GTL(J).EngValue))) ^ (0.667)

                        'Solve for case with larger head
                        If Y2 >= Y1 Then
                            ' When the weir head is larger, it governs. DepSlope becomes INSW, and
                            ' TotDep becomes only the gutter depression, excluding the local one.
                            Y1 = Y2
                            DepSlope = INSW(J) 'use composite slope
                            TotDep = (INSW(J) - INSX(J)) * INGW(J).EngValue
                            InletWeirControl(J) = True
                        End If

                        'Compute grate depth
                        SpreadSX = GTW(J).EngValue * DepSlope
                        ' SpreadSX is the surface drop across the grate width. Example: width 2 at
                        ' slope 0.08 gives 0.16. A head of 0.05 doubles to 0.10, while 0.12
                        ' becomes 0.12 + 0.08 = 0.20.
                        If Y1 < SpreadSX * 0.5 Then
                            Y1 = Y1 * 2
                        Else
                            Y1 = Y1 + (SpreadSX * 0.5)
                        End If

                        'Compute spreads
                        SpreadSX = DepSlope * INGW(J).EngValue
                        ' Spread stays within the gutter when depth is at most the drop across the
                        ' gutter width; otherwise the excess spreads at INSX.
                        If Y1 <= SpreadSX Then
                            InletSpread(J) = Y1 / DepSlope
                        Else
                            Y2 = Y1 - SpreadSX
                            InletSpread(J) = INGW(J).EngValue + Y2 / INSX(J)
                        End If

                        'Define actual depth, inlet depth and gutter depths
                        InletDepth(J) = Y1
                        ' Under weir control TotDep equals the gutter depression, so GutterDepth
                        ' equals Y1. Under orifice control, the local depression is subtracted,
                        ' then added back to InletDepth two lines below.
                        GutterDepth(J) = Y1 - TotDep + (INSW(J) - INSX(J)) * INGW(J).EngValue
                        TotDep = DEPINL(J).EngValue / InchPerFt
                        InletDepth(J) = GutterDepth(J) + TotDep

                        GutterSpread(J) = InletSpread(J)
                        ' All flow is intercepted in sag.
                        QC(J) = TOTQ
                        QBY(J) = 0

                        'Define bypass spread, depth
                        GDepth = 0
                        GSpread = 0

                    Case Else
                        'Define gutter depth, spread
                        SPREADCALC(True)

                        'Check length of grate
                        If GTL(J).EngValue = 0 Then
                            ' A missing grate length is solved from the weir relation at the
                            ' current inlet depth, minus both side widths. It is floored at
                            ' 1*SIFeet.
                            A1 = (TOTQ / (CWw * InletDepth(J) ^ 1.5)) - 2 * GTW(J).EngValue
                            If A1 <= 0 Then A1 = 1 * SIFeet
                            GTL(J).EngValue = A1
                        End If

                        'Compute splash-over velocity
                        SplashOverVel = ComputeSplashOverVelocity(GTL(J).EngValue)

                        'Compute the splash-over factor
                        ASPLASHOVER = 1.0#
                        ' Splash factor drops linearly with excess velocity. Example (non-metric):
                        ' GutterVel 6 and SplashOverVel 5 give 1 - 0.09 = 0.91.
                        If GutterVel > SplashOverVel Then
                            If GoMetric Then
                                ASPLASHOVER = 1 - 0.295 * (GutterVel - SplashOverVel)
                            Else
                                ASPLASHOVER = 1 - 0.09 * (GutterVel - SplashOverVel)
                            End If
                        End If

                        'Compute the interception efficiency
                        If GoMetric Then
                            MAT = 0.0828
                        Else
                            MAT = 0.15
                        End If
                        Xk = INSX(J)
                        ' Side interception: 1/(1 + MAT*V^1.8/(INSX*L^2.3)). Example (non-metric):
                        ' V 3, INSX 0.02, L 2 give 1/(1 + 1.084/0.0985), about 0.083.
                        L_INSPR = Xk * GTL(J).EngValue ^ (2.3)
                        L_INSPR = 1 + MAT * GutterVel ^ (1.8) / L_INSPR
                        L_INSPR = 1 / L_INSPR

                        'Compute flow intercepted through grate
                        QC(J) = TOTQ * (Eo * ASPLASHOVER + L_INSPR * (1 - Eo))
                        ' QC just above is the Eo share times the splash factor plus the remaining
                        ' share times side efficiency. Example: Eo 0.6, factor 1, side 0.083 give
                        ' 0.633 of TOTQ. It is capped at TOTQ.
                        If QC(J) > TOTQ Then QC(J) = TOTQ

                        'Define bypass flow
                        QBY(J) = TOTQ - QC(J)

                        'Compute gutter width
                        GutterCalc()

                        'Define bypass spread, depth
                        If QBY(J) > 0 Then
                            ' Bypass spread is computed only when flow passes the grate.
                            BypSpread()
                        Else
                            GDepth = 0
                            GSpread = 0
                        End If
                End Select

            Case ExpressEnums.EnumInlType.ExpressApp_Combination

                Select Case INLSAG(J)
                    Case ExpressEnums.EnumINLSAG.ExpressApp_Sag
                        INGS(J) = 0

                        'Check length of grate
                        If GTL(J).EngValue = 0 Then
                            ' Default length and net area are handled as in the grate sag case.
                            GTL(J).EngValue = 0.67 * GTW(J).EngValue * (2 * g * 1 * SIFeet) ^ (0.5) / (CWw * (1 * SIFeet) ^ (1.5)) - 1
                            If GTL(J).EngValue > 0 Then GTL(J).EngValue = 2 * GTW(J).EngValue / GTL(J).EngValue
                            If GTL(J).EngValue <= 0 Then GTL(J).EngValue = 1 * SIFeet
                        End If

                        'Check net area of grate
                        SpreadSX = GTL(J).EngValue * GTW(J).EngValue
                        If GAREA(J).EngValue <= 0 Or GAREA(J).EngValue > SpreadSX Then GAREA(J).EngValue = SpreadSX


                        'Solve for head where weir flow = orifice flow
                        For Y3 = Increment To 5.0# Step Increment

                            ' Weir perimeter. Once the head covers half the drop across the grate
                            ' width, it is 2*width plus the curb length; below that, the sides are
                            ' scaled by the head's share of that drop.
                            If Y3 >= (GTW(J).EngValue * INSW(J)) * 0.5 Then
                                YOK = 2 * GTW(J).EngValue + INL(J).EngValue
                            Else
                                YOK = 2 * GTW(J).EngValue * (2 * Y3 / (GTW(J).EngValue * INSW(J))) + INL(J).EngValue - GTL(J).EngValue
                            End If

                            QIK = CWw * YOK * Y3 ^ (1.5)

                            'Compute grate capacity (under head Y)
                            QOK = 0.67 * GAREA(J).EngValue * (2 * g * Y3) ^ (0.5)

                            ' The smaller of weir and orifice capacity governs. Weir control
                            ' switches DepSlope and TotDep to the gutter-only values, which later
                            ' trials then use.
                            If QIK < QOK Then
                                QL = QIK
                                DepSlope = INSW(J)
                                TotDep = (INSW(J) - INSX(J)) * INGW(J).EngValue
                                InletWeirControl(J) = True
                            Else
                                QL = QOK
                                QIK = 0
                                InletWeirControl(J) = False
                            End If

                            'Compute total flow at grate
                            If Y3 > TotDep And QIK = 0 Then
                                ' Curb opening flow is added only under orifice control, and only
                                ' for head above TotDep.
                                YIKS = Y3 - TotDep
                                ' Up to 1.4 times the throat height, the curb opening is treated
                                ' as a weir, using Cw on INL + 1.8 gutter widths when depressed
                                ' and no longer than 12*SIFeet. Above that, the orifice relation
                                ' on the throat area is used.
                                If Y3 <= INTH(J).EngValue * 1.4 / InchPerFt Then
                                    If DEPINL(J).EngValue <> 0 Or INSW(J) > INSX(J) Then
                                        If INL(J).EngValue <= (12 * SIFeet) Then
                                            QL = QL + Cw * (INL(J).EngValue + (1.8 * INGW(J).EngValue)) * (YIKS ^ 1.5)
                                        Else
                                            QL = QL + CWw * INL(J).EngValue * (YIKS ^ 1.5)
                                        End If
                                    Else
                                        QL = QL + CWw * INL(J).EngValue * (YIKS ^ 1.5)
                                    End If
                                Else
                                    'Add flow for orifice case
                                    QL = QL + 0.67 * (INTH(J).EngValue / InchPerFt) * INL(J).EngValue * ((2 * g * (Y3 - 0.5 * (INTH(J).EngValue / InchPerFt))) ^ (0.5))
                                End If
                            End If

                            ' The first head at which the combined capacity reaches TOTQ ends the
                            ' search.
                            If QL >= TOTQ Then Exit For 'Proceed when flows are equal

                        Next Y3
                        ' L_INSPR is reused to hold the final head.
                        L_INSPR = Y3

                        'Compute grate depth
                        SpreadSX = GTW(J).EngValue * DepSlope
                        ' The grate depth is adjusted with the same half-drop rule as the grate
                        ' sag case.
                        If L_INSPR < SpreadSX * 0.5 Then
                            L_INSPR = L_INSPR * 2
                        Else
                            L_INSPR = L_INSPR + (SpreadSX * 0.5)
                        End If

                        'Compute spreads
                        SpreadSX = DepSlope * INGW(J).EngValue
                        If L_INSPR <= SpreadSX Then
                            InletSpread(J) = L_INSPR / DepSlope
                        Else
                            Y2 = L_INSPR - SpreadSX
                            InletSpread(J) = INGW(J).EngValue + Y2 / INSX(J)
                        End If

                        'Define actual depth, inlet depth and gutter depths
                        InletDepth(J) = L_INSPR
                        ' Same depth bookkeeping as the grate sag case: the gutter depth removes
                        ' TotDep, and the inlet depth adds back the local depression.
                        GutterDepth(J) = L_INSPR - TotDep + (INSW(J) - INSX(J)) * INGW(J).EngValue
                        TotDep = DEPINL(J).EngValue / InchPerFt
                        InletDepth(J) = GutterDepth(J) + TotDep

                        GutterSpread(J) = InletSpread(J)
                        ' All flow is intercepted in sag.
                        QC(J) = TOTQ
                        QBY(J) = 0

                        'Define bypass spread, depth
                        GDepth = 0
                        GSpread = 0


                    Case Else
                        'Check throat length and depression width
                        If INL(J).EngValue > GTL(J).EngValue And GTL(J).EngValue > 0 Then
                            ' Curb opening longer than the grate: the upstream curb part, INL -
                            ' GTL, intercepts first, and the grate acts on what remains.
                            Dim FlowTot As Single

                            'Define gutter depth, spread
                            SPREADCALC(True)

                            'Compute total flow entering inlet
                            FlowTot = TOTQ
                            'Compute interception efficiency for grate
                            Eo = 1.0# + INSW(J) / INSX(J) / (GutterSpread(J) / INGW(J).EngValue - 1.0#)
                            ' The Eo assigned just above comes from the ratio of gutter spread to
                            ' gutter width. A positive value feeds the gutter-flow fraction below.
                            ' Otherwise the whole flow is counted as taken upstream and none
                            ' reaches the grate.
                            If Eo > 0 Then

                                'Compute over-grate flow
                                Eo = 1.0# / (1.0# + INSW(J) / INSX(J) / (Eo ^ (2.67) - 1.0#))
                                ' Equivalent cross slope for the curb part, formed as in the curb
                                ' on-grade case.
                                SpreadSX = INSX(J) + Eo * (DepSlope - INSX(J))

                                Xk = INL(J).EngValue - GTL(J).EngValue

                                SPRDx = CurbK * TOTQ ^ (0.42) * INGS(J) ^ (0.3)
                                SPRDx = SPRDx * (1.0# / (NVI * SpreadSX)) ^ 0.6
                                If Xk > SPRDx Then SPRDx = Xk

                                ' Interception ratio of the upstream curb length against its
                                ' full-interception length SPRDx.
                                ALD = 1.0# - (1.0# - Xk / SPRDx) ^ (1.8)
                                Y1 = FlowTot * ALD

                            Else
                                Y1 = FlowTot
                            End If

                            'Define flow going past the throat
                            Y2 = FlowTot - Y1
                            ' Y2 is the flow left for the grate, never below zero.
                            If Y2 < 0 Then Y2 = 0

                            'Compute spread and depth due to weir flow through throat
                            TOTQ = Y2
                            ' Spread and depth for the full flow are saved so they can be restored
                            ' after SPREADCALC is run for the remainder.
                            Y1K = InletSpread(J)
                            Y3 = InletDepth(J)
                            ' SPREADCALC runs here without removing the local depression. When
                            ' nothing reaches the grate it is skipped, leaving GutterVel and Eo
                            ' from the full flow.
                            If TOTQ > 0 Then
                                SPREADCALC()
                            End If

                            'Determine length, width of grate
                            If GTL(J).EngValue = 0 Then
                                ' Default grate length is based on the remaining flow.
                                A1 = (TOTQ / (CWw * InletDepth(J) ^ 1.5)) - 2 * GTW(J).EngValue
                                If A1 <= 0 Then A1 = 1 * SIFeet
                                GTL(J).EngValue = A1
                            End If

                            ' A missing curb length defaults to the grate length.
                            If INL(J).EngValue = 0 Then INL(J).EngValue = GTL(J).EngValue

                            'Compute the splash-over velocity
                            SplashOverVel = ComputeSplashOverVelocity(GTL(J).EngValue)
                            'Compute the splash-over factor
                            ASPLASHOVER = 1.0#
                            If GutterVel > SplashOverVel Then
                                If GoMetric Then
                                    ASPLASHOVER = 1 - 0.295 * (GutterVel - SplashOverVel)
                                Else
                                    ASPLASHOVER = 1 - 0.09 * (GutterVel - SplashOverVel)
                                End If
                            End If

                            'Compute the interception efficiency
                            If GoMetric Then
                                MAT = 0.0828
                            Else
                                MAT = 0.15
                            End If
                            Xk = INSX(J)
                            L_INSPR = Xk * GTL(J).EngValue ^ (2.3)
                            L_INSPR = 1 + MAT * GutterVel ^ (1.8) / L_INSPR
                            L_INSPR = 1 / L_INSPR

                            'Compute total intercepted and bypass flows
                            QC(J) = TOTQ * (Eo * ASPLASHOVER + L_INSPR * (1 - Eo))
                            ' Grate interception is capped at the flow that reached it.
                            If QC(J) > TOTQ Then QC(J) = TOTQ

                            'Adjust total intercepted flow and define bypass flow
                            QC(J) += Y1
                            ' Adds the upstream curb interception and caps the total at the full
                            ' flow, so QBY(J) cannot go negative.
                            If QC(J) > FlowTot Then QC(J) = FlowTot
                            QBY(J) = FlowTot - QC(J)

                            'Return spread and depth to value due to flow intercepted at grate
                            InletSpread(J) = Y1K
                            ' Restores the full-flow spread and depth. TOTQ is restored next so
                            ' GutterCalc below works on the full flow.
                            InletDepth(J) = Y3
                            TOTQ = FlowTot

                        Else
                            'Define gutter depth, spread
                            SPREADCALC(True)

                            'Check length of grate
                            If GTL(J).EngValue = 0 Then
                                ' Same default grate length as the grate on-grade case.
                                A1 = (TOTQ / (CWw * InletDepth(J) ^ 1.5)) - 2 * GTW(J).EngValue
                                If A1 <= 0 Then A1 = 1 * SIFeet
                                GTL(J).EngValue = A1
                            End If

                            ' A missing curb length defaults to the grate length.
                            If INL(J).EngValue = 0 Then INL(J).EngValue = GTL(J).EngValue


                            'Compute the splash-over velocity
                            SplashOverVel = ComputeSplashOverVelocity(GTL(J).EngValue)

                            'Compute the splash-over factor
                            ASPLASHOVER = 1.0#
                            If GutterVel > SplashOverVel Then
                                If GoMetric Then
                                    ASPLASHOVER = 1 - 0.295 * (GutterVel - SplashOverVel)
                                Else
                                    ASPLASHOVER = 1 - 0.09 * (GutterVel - SplashOverVel)
                                End If
                            End If

                            'Compute the interception efficiency
                            If GoMetric Then
                                MAT = 0.0828
                            Else
                                MAT = 0.15
                            End If
                            Xk = INSX(J)
                            L_INSPR = Xk * GTL(J).EngValue ^ (2.3)
                            L_INSPR = 1 + MAT * GutterVel ^ (1.8) / L_INSPR
                            L_INSPR = 1 / L_INSPR

                            'Compute total intercepted and bypass flows
                            QC(J) = TOTQ * (Eo * ASPLASHOVER + L_INSPR * (1 - Eo))
                            ' The interception cap keeps the bypass non-negative.
                            If QC(J) > TOTQ Then QC(J) = TOTQ
                            QBY(J) = TOTQ - QC(J)
                        End If


                        'Compute gutter spread
                        GutterCalc()

                        'Define bypass spread, depth
                        If QBY(J) > 0 Then
                            ' Bypass spread is computed only when flow passes the inlet.
                            BypSpread()
                        Else
                            GDepth = 0
                            GSpread = 0
                        End If
                End Select

            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Grate
                Select Case INLSAG(J)
                    Case ExpressEnums.EnumINLSAG.ExpressApp_Sag
                        INGS(J) = 0

                        'Check length of grate
                        If GTL(J).EngValue = 0 Then
                            ' Default length as in grate sag, with 2 subtracted instead of 1.
                            ' Non-positive results fall back to 1*SIFeet.
                            GTL(J).EngValue = 0.67 * GTW(J).EngValue * (2 * g * 1 * SIFeet) ^ (0.5) / (CWw * (1 * SIFeet) ^ (1.5)) - 2
                            If GTL(J).EngValue > 0 Then GTL(J).EngValue = 2 * GTW(J).EngValue / GTL(J).EngValue
                            If GTL(J).EngValue <= 0 Then GTL(J).EngValue = 1 * SIFeet
                        End If

                        'Check net area of grate
                        SpreadSX = GTL(J).EngValue * GTW(J).EngValue
                        ' Net area defaults to, and is capped at, length times width.
                        If GAREA(J).EngValue <= 0 Or GAREA(J).EngValue > SpreadSX Then GAREA(J).EngValue = SpreadSX

                        'Compute orifice flow head
                        Y1 = (TOTQ / (0.67 * GAREA(J).EngValue)) ^ (2)
                        Y1 = Y1 / (2 * g)

                        'Compute weir flow head
                        Y2 = (TOTQ / (CWw * (2 * GTW(J).EngValue + 2 * GTL(J).EngValue))) ^ (0.667)

                        'Solve for case with larger head
                        If Y2 >= Y1 Then
                            ' The weir head just above uses all four sides, 2*width + 2*length. A
                            ' larger weir head governs and marks weir control.
                            Y1 = Y2
                            InletWeirControl(J) = True
                        End If

                        'Define inlet depth and spread
                        InletSpread(J) = Y1 / DepSlope 'Spread past depression

                        ' The spread extends on both sides, plus the wider of gutter and grate.
                        ' Example: head 0.1 at DepSlope 0.02 gives 5 per side, so 10 plus that
                        ' width.
                        If INGW(J).EngValue > GTW(J).EngValue Then
                            InletSpread(J) = InletSpread(J) * 2 + INGW(J).EngValue
                        Else
                            InletSpread(J) = InletSpread(J) * 2 + GTW(J).EngValue
                        End If

                        'Define gutter depth
                        InletDepth(J) = Y1
                        GutterDepth(J) = Y1
                        GutterSpread(J) = InletSpread(J)

                        'Define gutter flows

                        QC(J) = TOTQ
                        ' All flow is intercepted in sag.
                        QBY(J) = 0

                        'Define bypass spread, depth
                        GDepth = 0
                        GSpread = 0
                    Case Else
                        'Define gutter depth, spread
                        SpreadDrop()

                        'Check length of grate
                        If GTL(J).EngValue = 0 Then
                            ' Default length is half of the weir-derived perimeter left after
                            ' subtracting both widths, floored at 1*SIFeet.
                            A1 = ((TOTQ / (CWw * InletDepth(J) ^ 1.5)) - 2 * GTW(J).EngValue) * 0.5
                            If A1 <= 0 Then A1 = 1 * SIFeet
                            GTL(J).EngValue = A1
                        End If


                        'Compute the interception efficiency
                        If GoMetric Then
                            MAT = 0.0828
                        Else
                            MAT = 0.15
                        End If
                        ' The slope in the side-efficiency term is 0.01 when the gutter is wider
                        ' than the grate, otherwise INSW.
                        If INGW(J).EngValue > GTW(J).EngValue Then
                            Xk = 0.01
                        Else
                            Xk = INSW(J)
                        End If
                        L_INSPR = Xk * GTL(J).EngValue ^ (2.3)
                        L_INSPR = 1 + MAT * GutterVel ^ (1.8) / L_INSPR
                        L_INSPR = 1 / L_INSPR

                        'Compute flow intercepted through grate
                        QC(J) = TOTQ * (Eo * 1 + L_INSPR * (1 - Eo))
                        ' Frontal share Eo from SpreadDrop counts as fully intercepted, with no
                        ' splash reduction. A zero grate width gives no interception.
                        If GTW(J).EngValue = 0 Then QC(J) = 0
                        If QC(J) > TOTQ Then QC(J) = TOTQ

                        'Define bypass flow
                        QBY(J) = TOTQ - QC(J)

                        'Define gutter spread
                        GutterSpread(J) = InletSpread(J)

                        'Define gutter depth
                        GutterDepth(J) = InletDepth(J)

                        'Define bypass spread, depth
                        If QBY(J) > 0 Then
                            ' The bypass spread uses the drop channel section.
                            BypSpreadDrop()
                        Else
                            GDepth = 0
                            GSpread = 0
                        End If
                End Select

        End Select
        ' Error trapping is disabled before the normal exit.
        On Error GoTo 0


        ' Signals successful completion to callers.
        ErrorCalcStop = False
        Exit Sub
ErrorHandler:


        ' Reports the failure and sets ErrorCalcStop so callers can stop further work.
        Msg = My.Resources.Resources.Module3_An_error_occurred_during_inlet_calculations__Please_check_inlet_data_for_integrity_
        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.Resources.Module3_Inlet_Calculation_Error)
        ErrorCalcStop = True
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Finds the inlet depth and spread for TOTQ by raising a trial curb depth. The gutter width
    ''' uses DepSlope and the pavement beyond it uses INSX. With bIgnoreLocalDepression the search
    ''' uses INSW and adds the local depression to the depth afterward. It then calls GutterCalc,
    ''' whose Eo and gutter values callers read next.
    ''' </summary>
    Public Sub SPREADCALC(Optional ByVal bIgnoreLocalDepression As Boolean = False)
        ' This subroutine computes the spread and depth for
        '   a discharge using sectional average velocities
        '   over the wedge-shaped gutter.
        'TOTQ = the discharge for which the spread is calculated, cfs
        ' Increment is the depth increment used to approximately solve the backwater eqn using a "tagalong" procedure. if =.01 Then   the greatest depth resolution is .01'
        Const Increment As Single = 0.001
        Dim L_INSPR, yo, SimpleY, MSp, QIOK, QOOK As Single
        Dim Ao, Y As Single
        Dim DepSlopeOrig As Single

        ' DepSlope is a shared field, so it is saved and restored when temporarily replaced.
        DepSlopeOrig = DepSlope
        If bIgnoreLocalDepression Then
            DepSlope = INSW(J)
        End If
        ' INSPR is the spread of flow distributed in the gutter depression, ft.
        L_INSPR = DepSlope * INGW(J).EngValue
        ' MSp is the spread of water (measured from the curb ft.) if MSp > 0.0
        ' QIOK is the flow outside the gutter depression. cfs
        ' QOOK is the flow in the gutter depression. cfs
        For Y = Increment To 5 Step Increment


            ' L_INSPR, just above, is the surface drop across the gutter width. MSp is the curb
            ' depth minus that drop, giving the depth left at the gutter edge.
            yo = Y
            ' Depth at the curb, ft.
            MSp = Y - L_INSPR
            ' A negative MSp means all flow lies within the gutter width.
            If MSp >= 0 Then GoTo Label1
            MSp = 0#
            QIOK = 0#
            ' Single wedge at DepSlope.
            QOOK = GutterKc * yo ^ (2.67) * INGS(J) ^ (0.5)
            QOOK = QOOK / (GUTTERNV(J) * DepSlope)
            GoTo Label2
Label1:
            ' The outer wedge at INSX, plus the gutter part as the difference of two wedges at
            ' DepSlope.
            QIOK = GutterKc * MSp ^ (2.67) * INGS(J) ^ (0.5)
            QIOK = QIOK / (GUTTERNV(J) * INSX(J))
            QOOK = GutterKc * (yo ^ (2.67) - MSp ^ (2.67)) * INGS(J) ^ (0.5)
            QOOK = QOOK / (GUTTERNV(J) * DepSlope)
Label2:
            SimpleY = QOOK + QIOK
            ' The first trial whose capacity reaches TOTQ ends the search. Step 0.001 and limit 5
            ' bound the result.
            If SimpleY >= TOTQ Then Exit For
        Next

        ' Define inlet depth
        InletDepth(J) = yo

        ' Define gutter Velocity
        If MSp > 0.0# Then
            ' Area is the outer triangle plus a gutter rectangle of depth MSp plus the gutter
            ' triangle above it. Example: yo 0.3, MSp 0.14, INSX 0.02, width 2 give 0.49 + 0.28 +
            ' 0.16 = 0.93.
            InletSpread(J) = MSp / INSX(J) + INGW(J).EngValue
            Ao = MSp * (InletSpread(J) - INGW(J).EngValue) * 0.5
            Ao = Ao + MSp * INGW(J).EngValue
            Ao = Ao + (yo - MSp) * INGW(J).EngValue * 0.5
        Else
            ' Within the gutter only: spread is depth over DepSlope, and area is a triangle.
            InletSpread(J) = yo / DepSlope
            Ao = yo * (InletSpread(J) / 2)
        End If
        ' GutterVel is overwritten by the GutterCalc call that follows.
        GutterVel = TOTQ / Ao

        GutterCalc()

        ' Restores DepSlope and reports the inlet depth including the local depression.
        If bIgnoreLocalDepression Then
            InletDepth(J) = InletDepth(J) + DEPINL(J).EngValue / InchPerFt
            DepSlope = DepSlopeOrig
        End If

    End Sub

    ''' <summary>
    ''' Repeats the depth search using INSW across the gutter width and INSX beyond it. It sets
    ''' GutterSpread, GutterDepth and GutterVel, and sets Eo to the share of TOTQ flowing within the
    ''' gutter width, reduced to the grate width when the grate is narrower.
    ''' </summary>
    Public Sub GutterCalc()

        'Apply j index
        'TotQ = the discharge for which the spread is calculated, cfs
        'Ao      is the area of the spread wedge, sq. ft
        'Y   is the trial depth. ft
        'yo      the depth at the curb, ft
        'INSPRx   the spread of flow distributed in the gutter depression. ft
        'MSp is the spread of water (measured from the curb ft.) if MSp > 0.0
        'QIOK    flow outside the gutter depression if MSp > 0.0, cfs
        'QOOK    flow in the gutter depression. cfs
        Dim simpleY, yo, MSp, QIOK, QOOK As Single
        Dim Ao, Y, Inc As Single
        Dim INSPRx As Single
        Inc = 0.001
        ' INSPRx is the surface drop across the gutter width.
        INSPRx = INSW(J) * INGW(J).EngValue

        ' Steps of 0.001 up to 5. The first trial whose capacity reaches TOTQ is kept via Lab3.
        For Y = Inc To 5.0# Step Inc
            yo = Y
            MSp = Y - INSPRx
            ' At or above the gutter-edge depth, flow splits between gutter and pavement; below
            ' it, everything is in the gutter.
            If MSp >= 0 Then GoTo Lab1
            MSp = 0
            QIOK = 0
            QOOK = (GutterKc) * (yo ^ 2.67) * INGS(J) ^ 0.5
            QOOK = QOOK / (GUTTERNV(J) * INSW(J))
            GoTo Lab2

Lab1:
            QIOK = GutterKc * MSp ^ 2.67 * INGS(J) ^ 0.5
            QIOK = QIOK / (GUTTERNV(J) * INSX(J))
            QOOK = GutterKc * (yo ^ 2.67 - MSp ^ 2.67) * INGS(J) ^ 0.5
            QOOK = QOOK / (GUTTERNV(J) * INSW(J))
Lab2:
            simpleY = QOOK + QIOK
            If simpleY >= TOTQ Then GoTo Lab3
        Next Y
Lab3:

        ' Eo is the fraction of flow carried within the gutter width at the final trial.
        Eo = QOOK / TOTQ

        If MSp > 0 Then
            GutterSpread(J) = MSp / INSX(J) + INGW(J).EngValue
            ' The gutter part is a trapezoid with depths yo at the curb and MSp at its edge.
            Ao = (yo + MSp) * INGW(J).EngValue * 0.5

            ' With a narrower grate, Eo is scaled by the area over the grate width relative to the
            ' gutter area. Example: yo 0.3, MSp 0.14, INSW 0.08, width 2, grate 1.5 give 0.36/0.44
            ' = 0.82.
            If INGW(J).EngValue > GTW(J).EngValue And GTW(J).EngValue > 0 Then
                Eo = Eo * (((yo * 2) - INSW(J) * GTW(J).EngValue) * GTW(J).EngValue * 0.5) / Ao
            End If
            ' Adds the outer pavement triangle to the area.
            Ao = Ao + (MSp * (GutterSpread(J) - INGW(J).EngValue)) * 0.5
        Else
            ' Spread within the gutter only; the area is a triangle.
            GutterSpread(J) = yo / INSW(J)
            Ao = yo * GutterSpread(J) * 0.5
            ' Scaled the same way only when the water reaches past a grate that is narrower than
            ' the gutter.
            If GutterSpread(J) > GTW(J).EngValue And INGW(J).EngValue > GTW(J).EngValue And GTW(J).EngValue > 0 Then
                Eo = Eo * (((yo * 2) - INSW(J) * GTW(J).EngValue) * GTW(J).EngValue * 0.5) / Ao
            End If
        End If
        GutterDepth(J) = yo

        ' Mean velocity is the discharge over the total wetted area just computed.
        GutterVel = TOTQ / Ao

    End Sub


    ''' <summary>
    ''' Returns the gutter's own depression depth, (Sw - Sx) times the width, for example 0.08, 0.02
    ''' and 2 give 0.12. It returns zero when the gutter is no steeper than the pavement or the
    ''' width is not positive.
    ''' </summary>
    Public Function GetGutterDepression(ByVal Sw As Single, ByVal Sx As Single, ByVal GutterWidth As Single) As Single
        ' DESCRIPTION:
        '   This method returns the gutter depression values given the Sw, Sx and gutter width values.

        ' Get the gutter depression value given the Sw , Sx and Gutter Width
        ' Sw - Gutter Slope 
        ' Sx - Pavement Slope
        ' Gutter Width (Gw)

        ' Gutter Area = (Sw - Sx) * Gw
        ' DepGradW = Sw - Sx : always >= 0

        If (Sw > Sx) And (GutterWidth > 0) Then
            ' Gutter depression exists
            Return (Sw - Sx) * GutterWidth    'gutter depression
        Else
            ' No gutter depression applies.
            Return 0
        End If

    End Function


    ''' <summary>
    ''' Evaluates a cubic in grate length using element 3 of K1 to K4. Example: length 2 gives
    ''' 2.2186 + 8.0628 - 2.498 + 0.4448 = 8.23.
    ''' </summary>
    Public Function ComputeSplashOverVelocity(ByVal GrateLength As Single) As Single

        ' Splash-over velocity as a cubic in grate length

        ComputeSplashOverVelocity = K1(3) _
           + K2(3) * GrateLength _
           + K3(3) * GrateLength ^ 2 _
           + K4(3) * GrateLength ^ 3

    End Function


End Module
