Option Strict Off
Option Explicit On
''' <summary>
''' The pond's stage-discharge table, its plot, its section drawing and its printed report: the
''' pieces of PondForm that the Outlets, Plot and Tools tabs and the print menu call.
''' </summary>
Partial Friend Class PondForm

    ''' <summary>
    ''' Fills DIS(z, RNO) for every stage point z: the flow through each active culvert or orifice
    ''' (the lesser of inlet control, an orifice or weir at the inlet, and outlet control, a full
    ''' barrel by Manning or, under more head, with entrance and friction losses), each active
    ''' weir, exfiltration over the wetted area and the known flow. Multi-stage structures discharge
    ''' into Culvert A, which then passes their flow up to its own at that stage.
    ''' </summary>
    Private Sub Discharge()
        Dim z, k As Short
        Dim multi As Boolean = False
        For k = 1 To 4
            multi = multi Or (k > 1 And CSM(k, RNO) And ActiveCulv(k, RNO)) Or (WSM(k, RNO) And ActiveWeir(k, RNO))
        Next k
        For z = 0 To PondPts
            Dim elev As Single = ELE(z, RNO).EngValue
            Dim total As Single = 0
            Dim ms As Single = 0
            For k = 1 To 4
                QCULV(z, k, RNO).EngValue = 0
                REGIME(z, k, RNO) = EnumREGIME.NONE
                If ActiveCulv(k, RNO) And CSR(k, RNO).EngValue > 0 And elev > CSI(k, RNO).EngValue And (z > 0 Or elev > 0) Then
                    Dim rise As Single = CSR(k, RNO).EngValue / 12
                    Dim span As Single = If(CSS(k, RNO).EngValue > 0, CSS(k, RNO).EngValue / 12, rise)
                    Dim barrels As Short = Math.Max(1S, CSN(k, RNO))
                    Dim coef As Single = If(CSC(k, RNO) > 0, CSC(k, RNO), 0.6!)
                    ' Span equal to rise marks a circular barrel (as the culvert options read it).
                    Dim circular As Boolean = span = rise
                    Dim area As Single = If(circular, CSng(Math.PI * rise * rise / 4), rise * span)
                    Dim head As Single = elev - CSI(k, RNO).EngValue
                    Dim qic As Single
                    If head < rise Then
                        qic = 3.0! * span * head ^ 1.5
                    Else
                        qic = coef * area * Math.Sqrt(2 * 32.2 * (head - rise / 2))
                    End If
                    Dim qoc As Single = Single.MaxValue
                    If NV(k, RNO) > 0 And SINV(k, RNO) > 0 And RL(k, RNO).EngValue > 0 Then
                        Dim hydRadius As Single = If(circular, rise / 4, area / (2 * (rise + span)))
                        qoc = CSng(1.49 / NV(k, RNO) * area * hydRadius ^ (2 / 3) * (SINV(k, RNO) / 100) ^ 0.5)
                        ' Under pressure the barrel passes more: head + fall - rise = (1 + 0.5
                        ' entrance + friction) V^2 / 2g.
                        Dim h As Single = head + SINV(k, RNO) / 100 * RL(k, RNO).EngValue - rise
                        If h > 0 Then qoc = Math.Max(qoc, CSng(area * Math.Sqrt(2 * 32.2 * h / (1.5 + 29 * NV(k, RNO) ^ 2 * RL(k, RNO).EngValue / hydRadius ^ (4 / 3)))))
                    End If
                    If qoc < qic Then
                        QCULV(z, k, RNO).EngValue = qoc * barrels
                        REGIME(z, k, RNO) = EnumREGIME.pondcalc_oc
                    Else
                        QCULV(z, k, RNO).EngValue = qic * barrels
                        REGIME(z, k, RNO) = If(head >= rise, EnumREGIME.pondcalc_ics, EnumREGIME.pondcalc_ic)
                    End If
                    If k > 1 And CSM(k, RNO) Then ms = ms + QCULV(z, k, RNO).EngValue Else total = total + QCULV(z, k, RNO).EngValue
                End If
                QWEIR(z, k, RNO).EngValue = 0
                WeirRegime(z, k, RNO) = EnumWeirRegime.NONE
                If ActiveWeir(k, RNO) And WTYPE(k, RNO) > EnumWTYPE.NONE And elev > WSEL(k, RNO).EngValue And WSEL(k, RNO).EngValue > 0 Then
                    Dim h As Single = elev - WSEL(k, RNO).EngValue
                    Dim c As Single = If(WSC(k, RNO) > 0, WSC(k, RNO), 3.33!)
                    Dim q As Single
                    Select Case WTYPE(k, RNO)
                        Case EnumWTYPE.HydroApp_5_deg_V_notch To EnumWTYPE.HydroApp_120_deg_V_notch
                            ' Q = Cw H^2.5, Cw set from the angle as the type is picked (2.54 tan(angle / 2)).
                            q = CSng(c * h ^ 2.5)
                        Case EnumWTYPE.HydroApp_Riser
                            q = CSng(c * Math.PI * WSL(k, RNO).EngValue * h ^ 1.5)
                        Case Else
                            q = c * WSL(k, RNO).EngValue * h ^ 1.5
                    End Select
                    QWEIR(z, k, RNO).EngValue = q
                    If WSM(k, RNO) Then ms = ms + q Else total = total + q
                End If
            Next k
            If multi Then
                ' Beyond Culvert A's flow the multi-stage flows are cut in proportion (s: adjusted
                ' for submergence); below it Culvert A passes just theirs, with no control shown.
                Dim qa As Single = QCULV(z, 1, RNO).EngValue
                For k = 1 To 4
                    If ms > qa And k > 1 And CSM(k, RNO) And QCULV(z, k, RNO).EngValue > 0 Then QCULV(z, k, RNO).EngValue *= qa / ms : REGIME(z, k, RNO) = EnumREGIME.pondcalc_s
                    If ms > qa And WSM(k, RNO) And QWEIR(z, k, RNO).EngValue > 0 Then QWEIR(z, k, RNO).EngValue *= qa / ms : WeirRegime(z, k, RNO) = EnumWeirRegime.pondcalc_s
                Next k
                If ms < qa Then QCULV(z, 1, RNO).EngValue = ms : REGIME(z, 1, RNO) = EnumREGIME.NONE
                total = total - qa + QCULV(z, 1, RNO).EngValue
            End If
            QEXFIL(z, RNO).EngValue = 0
            If EXFILRATE(RNO).EngValue > 0 And z > 0 Then
                Dim dh As Single = ELE(z, RNO).EngValue - ELE(z - 1, RNO).EngValue
                If dh > 0 Then
                    Dim wetArea As Single = (ACST(z, RNO).EngValue - ACST(z - 1, RNO).EngValue) / dh
                    QEXFIL(z, RNO).EngValue = EXFILRATE(RNO).EngValue / 43200 * wetArea
                    total = total + QEXFIL(z, RNO).EngValue
                End If
            End If
            total = total + KnownQ(z, RNO).EngValue
            DIS(z, RNO).EngValue = total
        Next z
    End Sub

    ''' <summary>Plots the stage against storage or discharge (PlotType) of the pond RNO on the Plot tab.</summary>
    Private Sub Plot()
        Dim z As Short
        Dim xMax As Single = 0
        Dim yMin As Single = Single.MaxValue
        Dim yMax As Single = Single.MinValue
        Dim zX, zTop As Short
        Dim byStorage As Boolean = (MAINMOD1.PlotType = My.Resources.HydroApp_Storage)
        Pic.Visible = True
        GraphPanel.Visible = True
        For z = 0 To PondPts
            Dim x As Single = If(byStorage, ACST(z, RNO).EngValue, DIS(z, RNO).EngValue)
            If x > xMax Then xMax = x : zX = z
            If ELE(z, RNO).EngValue <> 0 Or z = 0 Then
                yMin = Math.Min(yMin, ELE(z, RNO).EngValue)
                If ELE(z, RNO).EngValue > yMax Then yMax = ELE(z, RNO).EngValue : zTop = z
            End If
        Next z
        Pic.CreateHydroGraphics()
        Pic.Cls()
        If xMax <= 0 Or yMax <= yMin Then Exit Sub
        Pic.Scale(-0.1! * xMax, yMax + 0.1! * (yMax - yMin), 1.1! * xMax, yMin - 0.1! * (yMax - yMin))
        Pic.Line(0, yMin, xMax, yMin, ColorTranslator.ToOle(Color.Gray))
        Pic.Line(0, yMin, 0, yMax, ColorTranslator.ToOle(Color.Gray))
        For z = 1 To PondPts
            If ELE(z, RNO).EngValue = 0 Then Exit For
            Dim x0 As Single = If(byStorage, ACST(z - 1, RNO).EngValue, DIS(z - 1, RNO).EngValue)
            Dim x1 As Single = If(byStorage, ACST(z, RNO).EngValue, DIS(z, RNO).EngValue)
            Pic.Line(x0, ELE(z - 1, RNO).EngValue, x1, ELE(z, RNO).EngValue, ColorTranslator.ToOle(Color.Blue))
        Next z
        Pic.CurrentX = 0
        Pic.CurrentY = yMax
        Pic.Print(MAINMOD1.PlotType & " - " & RV(RNO))
        ' The axes' ends: the bottom and top elevations, and the largest storage or discharge.
        Dim xEnd As String = If(byStorage, HHVB6.Format(ACST(zX, RNO).Value, "#,##0") & " " & VolCuft2Cum.Unit, HHVB6.Format(DIS(zX, RNO).Value, "0.00") & " " & FlowCfs2Cms.Unit)
        Dim yText As String = HHVB6.Format(ELE(0, RNO).Value, "0.00") & " " & LengthFt2M.Unit
        Pic.CurrentX = -Math.Abs(Pic.TextWidth(yText & " ")) : Pic.CurrentY = yMin + Math.Abs(Pic.TextHeight(yText)) : Pic.Print(yText)
        yText = HHVB6.Format(ELE(zTop, RNO).Value, "0.00") & " " & LengthFt2M.Unit
        Pic.CurrentX = -Math.Abs(Pic.TextWidth(yText & " ")) : Pic.CurrentY = yMax : Pic.Print(yText)
        Pic.CurrentX = 0 : Pic.CurrentY = yMin : Pic.Print("0")
        Pic.CurrentX = xMax - Math.Abs(Pic.TextWidth(xEnd)) : Pic.CurrentY = yMin : Pic.Print(xEnd)
    End Sub

    ''' <summary>Draws the pond RNO in section on the Tools tab: its sides from the bottom to the top stage and the weir crests.</summary>
    Private Sub DrawPondSection()
        Dim z, k As Short
        Dim top As Short = 0
        For z = 1 To PondPts
            If ELE(z, RNO).EngValue > 0 And ACST(z, RNO).EngValue > 0 Then top = z
        Next z
        TPic.CreateHydroGraphics()
        TPic.Cls()
        If top = 0 Then Exit Sub
        Dim bottom As Single = ELE(0, RNO).EngValue
        Dim height As Single = ELE(top, RNO).EngValue - bottom
        If height <= 0 Then Exit Sub
        ' The half width at each stage is the side of a square of the wetted area there.
        Dim halfWidth(top) As Single
        Dim widest As Single = 1
        For z = 1 To top
            Dim dh As Single = ELE(z, RNO).EngValue - ELE(z - 1, RNO).EngValue
            If dh > 0 Then halfWidth(z) = CSng(Math.Sqrt(Math.Max(0, (ACST(z, RNO).EngValue - ACST(z - 1, RNO).EngValue) / dh)) / 2)
            If z = 1 Then halfWidth(0) = halfWidth(1)
            widest = Math.Max(widest, halfWidth(z))
        Next z
        TPic.Scale(-1.2! * widest, ELE(top, RNO).EngValue + 0.2! * height, 1.2! * widest, bottom - 0.2! * height)
        For z = 1 To top
            TPic.Line(-halfWidth(z - 1), ELE(z - 1, RNO).EngValue, -halfWidth(z), ELE(z, RNO).EngValue, 0)
            TPic.Line(halfWidth(z - 1), ELE(z - 1, RNO).EngValue, halfWidth(z), ELE(z, RNO).EngValue, 0)
        Next z
        TPic.Line(-halfWidth(0), bottom, halfWidth(0), bottom, 0)
        For k = 1 To 4
            If ActiveWeir(k, RNO) And WSEL(k, RNO).EngValue > 0 Then
                TPic.Line(widest * 0.9!, WSEL(k, RNO).EngValue, widest * 1.1!, WSEL(k, RNO).EngValue, ColorTranslator.ToOle(Color.Red))
            End If
            If ActiveCulv(k, RNO) And CSR(k, RNO).EngValue > 0 Then
                TPic.Line(widest * 0.9!, CSI(k, RNO).EngValue, widest * 1.1!, CSI(k, RNO).EngValue + CSR(k, RNO).EngValue / 12, ColorTranslator.ToOle(Color.Blue))
            End If
        Next k
    End Sub


End Class
