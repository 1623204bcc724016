Option Strict Off
Option Explicit On
''' <summary>Paste: the hydrograph copied or cut with MNUCOPY/MNUCUT goes into the selected hydrograph HN; on the pond tab the copied pond goes into pond RNO.</summary>
Partial Public Class mainmen1

    ''' <summary>
    ''' Both menu items share this handler. The tab selected when it runs decides whether a pond or
    ''' a hydrograph is pasted.
    ''' </summary>
    Public Sub MNUPASTE_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUPASTE.Click, MNUPASTECON.Click
        Dim J, I As Short
        Select Case Tab1.SelectedIndex
            Case 2
                ' The copied pond must lie in 1 to MaxPonds and the target RNO must be at least 1
                ' and differ from it. For example, PondCopy = 3 and RNO = 3 exits with nothing
                ' changed.
                If PondCopy < 1 Or PondCopy > MaxPonds Or RNO < 1 Or RNO = PondCopy Then Exit Sub
                RV(RNO) = RV(PondCopy)
                ' Only the rating-table points, the four outlet structures, tailwater and
                ' exfiltration rate are taken from PondCopy. Storage-type, chamber and regime
                ' fields of RNO keep their values.
                For J = 0 To PondPts
                    STAG(J, RNO) = STAG(J, PondCopy) : ELE(J, RNO) = ELE(J, PondCopy) : DIS(J, RNO) = DIS(J, PondCopy)
                    ACST(J, RNO) = ACST(J, PondCopy) : INST(J, RNO) = INST(J, PondCopy) : RiserHG(J, RNO) = RiserHG(J, PondCopy)
                    KnownQ(J, RNO) = KnownQ(J, PondCopy) : QEXFIL(J, RNO) = QEXFIL(J, PondCopy)
                Next J
                For J = 1 To 4
                    CSR(J, RNO) = CSR(J, PondCopy) : CSS(J, RNO) = CSS(J, PondCopy) : CSN(J, RNO) = CSN(J, PondCopy)
                    CSI(J, RNO) = CSI(J, PondCopy) : CSC(J, RNO) = CSC(J, PondCopy) : NV(J, RNO) = NV(J, PondCopy)
                    SINV(J, RNO) = SINV(J, PondCopy) : RL(J, RNO) = RL(J, PondCopy) : CSM(J, RNO) = CSM(J, PondCopy)
                    ActiveCulv(J, RNO) = ActiveCulv(J, PondCopy) : WSL(J, RNO) = WSL(J, PondCopy) : WSC(J, RNO) = WSC(J, PondCopy)
                    WSEL(J, RNO) = WSEL(J, PondCopy) : WSM(J, RNO) = WSM(J, PondCopy) : WTYPE(J, RNO) = WTYPE(J, PondCopy)
                    ActiveWeir(J, RNO) = ActiveWeir(J, PondCopy)
                Next J
                TAIL(RNO) = TAIL(PondCopy) : EXFILRATE(RNO) = EXFILRATE(PondCopy)
                INeedSaved = True
            Case 0, 1
                ' Pasting needs a prior copy or cut (CutnPaste not 0, COMBOCOPY set) and a
                ' selected hydrograph numbered 1 or higher, so hydrograph 0 is never a paste
                ' target.
                If CutnPaste = 0 Or HN < 1 Or COMBOCOPY Is Nothing Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                HYDID(HN) = HYDIDCOPY
                AR(HN) = ARCOPY
                BS(HN) = BSCOPY
                CN(HN) = CNCOPY
                ' Unit-bearing fields are set through EngValue, the US-unit side, so the current
                ' display unit system does not change what is pasted.
                HYL(HN).EngValue = HYLCOPY
                DIST(HN) = DISTCOPY
                DUR(HN) = DURCOPY
                STDUR(HN) = STDURCOPY
                SHF(HN) = SHFCOPY
                TC(HN) = TCCOPY
                TcMethod(HN) = TcMethodCOPY
                For J = 1 To 3
                    SHEETNV(HN, J) = SHEETNVCOPY(J)
                    SHEETFL(HN, J).EngValue = SHEETFLCOPY(J)
                    SHEETPRECIP(HN, J).EngValue = SHEETPRECIPCOPY(J)
                    SHEETSLOPE(HN, J) = SHEETSLOPECOPY(J)
                    SHALLOWFL(HN, J).EngValue = SHALLOWFLCOPY(J)
                    SHALLOWSLOPE(HN, J) = SHALLOWSLOPECOPY(J)
                    SHALLOWVEL(HN, J) = SHALLOWVELCOPY(J)
                    CHANNELAREA(HN, J).EngValue = CHANNELAREACOPY(J)
                    CHANNELWP(HN, J).EngValue = CHANNELWPCOPY(J)
                    CHANNELSLOPE(HN, J) = CHANNELSLOPECOPY(J)
                    CHANNELNV(HN, J) = CHANNELNVCOPY(J)
                    CHANNELFL(HN, J).EngValue = CHANNELFLCOPY(J)
                Next J
                LAG(HN) = LAGCOPY
                RLF(HN) = RLFCOPY
                ALF(HN) = ALFCOPY
                OGR(HN) = OGRCOPY
                [a](HN) = ACOPY
                B(HN) = BCOPY
                RN(HN) = RNCOPY
                PondConnect(HN) = PondConnectCOPY
                InterRN(HN) = InterRNCOPY
                CV(HN) = CVCOPY
                CL(HN).EngValue = CLCOPY
                REACHTYPE(HN) = REACHTYPECOPY
                REACHX(HN) = REACHXCOPY
                REACHM(HN) = REACHMCOPY
                StartElev(HN) = STARTELEVCOPY

                ' Selections are restored for hydrographs 1 to DX only; COMBOSEL(HN, 0) keeps its
                ' earlier value.
                For J = 1 To DX
                    COMBOSEL(HN, J) = COMBOCOPY(J)
                Next J

                ' Results are pasted for every return period 1 to IDF, whether it is active or
                ' not.
                For I = 1 To IDF
                    TOTP(HN, I) = TOTPCOPY(I)
                    QPK(HN, I).EngValue = QPKCOPY(I)
                    TPK(HN, I) = TPKCOPY(I)
                    Vol(HN, I).EngValue = VOLCOPY(I)
                    CenterOfMass(HN, I, 0) = CenterOfMassCOPY(I)
                    CenterOfMass(HN, I, 1) = CenterOfMassCOPY1(I)
                    MEL(HN, I).EngValue = MELCOPY(I)
                    MaxRiser(HN, I) = MAXRCOPY(I)
                    MSTOR(HN, I).EngValue = MSTORCOPY(I)
                    RCF(HN, I) = RCFCOPY(I)
                    AveVelocity(HN, I) = AVEVELCOPY(I)
                    INTENS(HN, I) = INTENSCOPY(I)
                    MRQt(HN, I) = MRQtCOPY(I)
                    MRSDF(HN, I) = MRSDFCOPY(I)
                    MRStor(HN, I) = MRStorCOPY(I)
                    InMEL(HN, I).EngValue = InMELCOPY(I)
                    InMSTOR(HN, I).EngValue = InMSTORCOPY(I)
                    InQPK(HN, I) = InQPKCOPY(I)
                    ' PN + 1 ordinates of the outflow, inflow and IEvT series come from the cut
                    ' buffers.
                    For J = 0 To PN
                        H(J, HN, I) = CutHyd(J, I)
                        InH(J, HN, I) = CutInH(J, I)
                        IEvT(J, HN, I) = CutIEvT(J, I)
                    Next J
                Next I
                For I = 1 To CNS
                    CompA(HN, I).EngValue = CompACopy(I)
                    CompCN(HN, I) = CompCNCopy(I)
                Next I

                Me.Cursor = Cursors.Default
                ' Marks the project as changed so it will be saved.
                INeedSaved = True
        End Select
        ' Both guards exit before this point, so the refresh runs only after a paste or when some
        ' other tab is selected.
        Call mainmen1_Activated(Me, New System.EventArgs())
    End Sub

End Class
