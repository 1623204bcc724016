' Menu handlers for copying, cutting and opening the custom storm dialog on this control. Copy
' depends on the selected tab. On the pond tab it records the current pond number RNO as the copy
' source. On tabs 0 and 1 it snapshots the settings and results of hydrograph HN into module-level
' COPY arrays, sized from DX, IDF, PN and CNS. Cut calls copy and then delete, so the snapshot is
' taken before the data is removed.
Imports C1.Win.C1TrueDBGrid
Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' This handler serves both the menu and the context-menu copy items. Any tab index other than
    ''' 0, 1 or 2 copies nothing and shows no message.
    ''' </summary>
    Public Sub MNUCOPY_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUCOPY.Click, MNUCOPYCON.Click
        Dim J, I As Short
        Select Case Tab1.SelectedIndex
            Case 2
                PondCopy = RNO
                ' An out-of-range pond number is recorded as 0, so no pond is taken as the
                ' copy source.
                If PondCopy < 1 Or PondCopy > MaxPonds Then
                    PondCopy = 0
                End If
                ' PondCopy is 0 after an invalid RNO, so no message appears in that case.
                If PondCopy > 0 Then
                    Msg = String.Format(My.Resources.mainmen1_Pond_number__0__copied_, PondCopy)
                    MsgBox(Msg, MsgBoxStyle.Information, My.Resources.mainmen1_Copy_Pond)
                End If
            Case 0, 1
                ' CutnPaste keeps the source hydrograph number alongside the snapshot below.
                CutnPaste = HN
                ' ReDim without Preserve discards any earlier snapshot. It also sizes each buffer
                ' from the current DX, IDF, PN and CNS, so the loops below stay within bounds.
                ReDim COMBOCOPY(DX)
                ReDim INTENSCOPY(IDF)
                ReDim TOTPCOPY(IDF)
                ReDim QPKCOPY(IDF)
                ReDim TPKCOPY(IDF)
                ReDim VOLCOPY(IDF)
                ReDim MRQtCOPY(IDF)
                ReDim MRSDFCOPY(IDF)
                ReDim MRStorCOPY(IDF)
                ReDim CenterOfMassCOPY(IDF)
                ReDim CenterOfMassCOPY1(IDF)
                ReDim MELCOPY(IDF)
                ReDim MAXRCOPY(IDF)
                ReDim MSTORCOPY(IDF)
                ReDim RCFCOPY(IDF)
                ReDim AVEVELCOPY(IDF)
                ReDim CutHyd(PN, IDF)
                ReDim CutInH(PN, IDF)
                ReDim CutIEvT(PN, IDF)
                ReDim InMELCOPY(IDF), InMSTORCOPY(IDF), InQPKCOPY(IDF)
                ReDim CompACopy(CNS)
                ReDim CompCNCopy(CNS)
                ' The sheet, shallow and channel buffers have upper bound 3 to match the loop J =
                ' 1 To 3, which leaves element 0 unused.
                ReDim SHEETNVCOPY(3)
                ReDim SHEETFLCOPY(3)
                ReDim SHEETPRECIPCOPY(3)
                ReDim SHEETSLOPECOPY(3)
                ReDim SHALLOWFLCOPY(3)
                ReDim SHALLOWSLOPECOPY(3)
                ReDim SHALLOWVELCOPY(3)
                ReDim CHANNELAREACOPY(3)
                ReDim CHANNELWPCOPY(3)
                ReDim CHANNELSLOPECOPY(3)
                ReDim CHANNELNVCOPY(3)
                ReDim CHANNELFLCOPY(3)

                Me.Cursor = Cursors.WaitCursor
                HYDIDCOPY = HYDID(HN)
                ARCOPY = AR(HN)
                BSCOPY = BS(HN)
                CNCOPY = CN(HN)
                ' For fields that expose EngValue, the copy stores that value rather than the
                ' field object itself.
                HYLCOPY = HYL(HN).EngValue
                DISTCOPY = DIST(HN)
                DURCOPY = DUR(HN)
                STDURCOPY = STDUR(HN)
                SHFCOPY = SHF(HN)
                TCCOPY = TC(HN)
                TcMethodCOPY = TcMethod(HN)
                For J = 1 To 3
                    SHEETNVCOPY(J) = SHEETNV(HN, J)
                    SHEETFLCOPY(J) = SHEETFL(HN, J).EngValue
                    SHEETPRECIPCOPY(J) = SHEETPRECIP(HN, J).EngValue
                    SHEETSLOPECOPY(J) = SHEETSLOPE(HN, J)
                    SHALLOWFLCOPY(J) = SHALLOWFL(HN, J).EngValue
                    SHALLOWSLOPECOPY(J) = SHALLOWSLOPE(HN, J)
                    SHALLOWVELCOPY(J) = SHALLOWVEL(HN, J)
                    CHANNELAREACOPY(J) = CHANNELAREA(HN, J).EngValue
                    CHANNELWPCOPY(J) = CHANNELWP(HN, J).EngValue
                    CHANNELSLOPECOPY(J) = CHANNELSLOPE(HN, J)
                    CHANNELNVCOPY(J) = CHANNELNV(HN, J)
                    CHANNELFLCOPY(J) = CHANNELFL(HN, J).EngValue
                Next J
                LAGCOPY = LAG(HN)
                RLFCOPY = RLF(HN)
                ALFCOPY = ALF(HN)
                OGRCOPY = OGR(HN)
                ACOPY = [a](HN)
                BCOPY = B(HN)
                RNCOPY = RN(HN)
                PondConnectCOPY = PondConnect(HN)
                InterRNCOPY = InterRN(HN)
                CVCOPY = CV(HN)
                CLCOPY = CL(HN).EngValue
                REACHTYPECOPY = REACHTYPE(HN)
                REACHXCOPY = REACHX(HN)
                REACHMCOPY = REACHM(HN)
                STARTELEVCOPY = StartElev(HN)

                ' This copies the DX combo selections for hydrograph HN, indexed from 1.
                For J = 1 To DX
                    COMBOCOPY(J) = COMBOSEL(HN, J)
                Next J

                For I = 1 To IDF
                    TOTPCOPY(I) = TOTP(HN, I)
                    QPKCOPY(I) = QPK(HN, I).EngValue
                    TPKCOPY(I) = TPK(HN, I)
                    VOLCOPY(I) = Vol(HN, I).EngValue
                    ' The third index of CenterOfMass is split into two flat arrays: index 0 goes
                    ' to CenterOfMassCOPY and index 1 to CenterOfMassCOPY1.
                    CenterOfMassCOPY(I) = CenterOfMass(HN, I, 0)
                    CenterOfMassCOPY1(I) = CenterOfMass(HN, I, 1)
                    MELCOPY(I) = MEL(HN, I).EngValue
                    MAXRCOPY(I) = MaxRiser(HN, I)
                    MSTORCOPY(I) = MSTOR(HN, I).EngValue
                    RCFCOPY(I) = RCF(HN, I)
                    AVEVELCOPY(I) = AveVelocity(HN, I)
                    INTENSCOPY(I) = INTENS(HN, I)
                    MRQtCOPY(I) = MRQt(HN, I)
                    MRSDFCOPY(I) = MRSDF(HN, I)
                    MRStorCOPY(I) = MRStor(HN, I)
                    InMELCOPY(I) = InMEL(HN, I).EngValue
                    InMSTORCOPY(I) = InMSTOR(HN, I).EngValue
                    InQPKCOPY(I) = InQPK(HN, I)
                    For J = 0 To PN
                        CutHyd(J, I) = H(J, HN, I)
                        CutInH(J, I) = InH(J, HN, I)
                        CutIEvT(J, I) = IEvT(J, HN, I)
                    Next J
                Next I
                ' This copies the CNS composite area and CN pairs, indexed from 1.
                For I = 1 To CNS
                    CompACopy(I) = CompA(HN, I).EngValue
                    CompCNCopy(I) = CompCN(HN, I)
                Next I

                Me.Cursor = Cursors.Default
                ' The format "0" shows HN as a whole number in the confirmation message.
                Msg = String.Format(My.Resources.mainmen1_Hydrograph__0__copied_, HHVB6.Format(HN, "0"))
                MsgBox(Msg, MsgBoxStyle.Information, My.Resources.mainmen1_Copy_Cut_Hydrograph)
        End Select

    End Sub
    Public Sub MNUCUSTOM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUCUSTOM.Click
        Me.Cursor = Cursors.WaitCursor
        ' ShowDialog blocks until STORM closes, so the default cursor returns only after the
        ' dialog is dismissed.
        STORM.ShowDialog()
        Me.Cursor = Cursors.Default
    End Sub
    Public Sub MNUCUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUCUT.Click, MNUCUTCON.Click
        ' Copy must run before delete, or the snapshot would read data that has already been
        ' removed. Copy follows the selected tab, so a cut on the pond tab records the pond number
        ' before MNUDEL_Click runs.
        MNUCOPY_Click(MNUCOPY, New System.EventArgs())
        MNUDEL_Click(MNUDEL, New System.EventArgs())
    End Sub
End Class
