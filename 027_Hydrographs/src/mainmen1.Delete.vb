' Deletes one hydrograph, a selected range of hydrographs or, on the pond tab, a pond, from the
' class-wide parallel arrays indexed by hydrograph number. After the confirmation prompts, the
' range is processed from the highest number down. Each slot is cleared and, unless it heads a
' diversion pair, every later slot moves down one place and its links to other hydrographs are
' renumbered. A diversion pair is cleared in both of its slots and nothing else moves. Finishing
' sets INeedSaved, resets the progress bar and cursor, and refreshes the screen through
' PICTURE1_Click and mainmen1_Activated.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class mainmen1
	Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Serves both the MNUDEL and MNUDELCON menu items. The range to delete comes from FromHyd and
    ''' ToHyd, which the grid selection replaces when the grid is shown on tab 1. A
    ''' single-hydrograph delete prompts about HN.
    ''' </summary>
    Public Sub MNUDEL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUDEL.Click, MNUDELCON.Click
        ' DivFlag becomes 1 when the hydrograph being deleted is the first half of a diversion
        ' pair; Start2 then holds the partner slot taken from B.
        Dim DivFlag As Short
        Dim HydIndex As Short
        Dim A1 As Short
        Dim Y As Short
        Dim x As Short
        Dim MinCol As Integer
        Dim MinRow As Integer
        Dim MaxCol As Integer
        Dim MaxRow As Integer
        Dim Start2 As Short

        ' Tab index 2 deletes the pond held in PondCopy instead of hydrographs and returns early,
        ' so no hydrograph array is touched and INeedSaved is not set. SettingUpScreen is True
        ' only while the delete and the grid refill run.
        If Tab1.SelectedIndex = 2 Then
            SettingUpScreen = True
            DeletePond(PondCopy)
            FillGridData_PGrid()
            SettingUpScreen = False
            Exit Sub
        End If

        ' Grid rows convert to hydrograph numbers by removing the fixed header rows. For example,
        ' with one fixed row and rows 3 to 5 selected, FromHyd is 3 and ToHyd is 5.
        If GridOn = True And Tab1.SelectedIndex = 1 Then
            Grid.GetSelection(MinRow, MinCol, MaxRow, MaxCol)
            FromHyd = CShort(MinRow - Grid.FixedRows + 1)
            ' A selection that starts in the header row would give 0 or less, so FromHyd is raised
            ' to the first hydrograph.
            If FromHyd <= 1 Then
                FromHyd = 1
            End If
            ToHyd = CShort(MaxRow - Grid.FixedRows + 1)
        End If

        ' Equal bounds mean a single hydrograph, so the prompts name it specifically. HN is forced
        ' to at least 1 to keep the array index valid.
        If ToHyd = FromHyd Then
            If HN < 1 Then HN = 1
            DivFlag = 0
            Start2 = 0
            ' The second half of a diversion is redirected to its partner through B, so the pair
            ' is always handled from its first half.
            If OGR(HN) = Enums.EnumOGR.HydroApp_Diversion2 Then
                HN = B(HN)
            End If
            ' For the first half of a diversion, one prompt names both slots, because both are
            ' removed together.
            If OGR(HN) = Enums.EnumOGR.HydroApp_Diversion1 Then
                DivFlag = 1
                Start2 = B(HN)
                Msg = String.Format(My.Resources.Resources.mainmen1_Delete_diversion_hydrographs_0__and_1___, Str(HN), Str(B(HN)))
                Beep()

                If MsgBox(Msg, VB.MsgBoxStyle.Question + VB.MsgBoxStyle.YesNo, My.Resources.Resources.mainmen1_Delete_Diversion_Hydrographs) <> VB.MsgBoxResult.Yes Then
                    Exit Sub
                End If

                ' The scan starts after the partner slot B(HN). A later hydrograph that points at
                ' HN through a, B or its COMBOSEL column gets its own warning, and answering No to
                ' any warning cancels before anything is deleted.
                For HydIndex = B(HN) + 1 To DX
                    If a(HydIndex) = HN Or B(HydIndex) = HN Or COMBOSEL(HydIndex, HN) Then
                        Msg = String.Format(My.Resources.Resources.mainmen1_Hydrograph_0__is_an_inflow_hydrograph_to_hydrograph_1___Continue_, Str(HN), Str(HydIndex))
                        Beep()
                        If MsgBox(Msg, VB.MsgBoxStyle.Critical + VB.MsgBoxStyle.YesNo, My.Resources.Resources.mainmen1_Delete_Inflow_Hydrograph) <> VB.MsgBoxResult.Yes Then
                            Exit Sub
                        End If
                    End If
                Next HydIndex
            Else
                ' A Root hydrograph is deleted without any prompt.
                If OGR(HN) <> Enums.EnumOGR.HydroApp_Root Then
                    Msg = String.Format(My.Resources.Resources.mainmen1_Delete_Hydrograph_0___, Str(HN))
                    Beep()
                    If MsgBox(Msg, VB.MsgBoxStyle.Question + VB.MsgBoxStyle.YesNo, My.Resources.Resources.mainmen1_Delete_Hydrograph) <> VB.MsgBoxResult.Yes Then
                        Exit Sub
                    End If
                End If
            End If
        Else
            ' For a range, a single prompt covers all the numbers, and the per-hydrograph inflow
            ' checks follow inside the loop.
            Msg = String.Format(My.Resources.Resources.mainmen1_Delete_Hydrographs_0__thru_1___, Str(FromHyd), Str(ToHyd))
            Beep()
            If MsgBox(Msg, VB.MsgBoxStyle.Question + VB.MsgBoxStyle.YesNo, My.Resources.Resources.mainmen1_Delete_Hydrographs) <> VB.MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If


        ' The loop reuses HN and starts it from ToHyd. Going from high to low matters because each
        ' delete shifts only the slots above it, so the numbers still waiting, FromHyd to HN-1,
        ' stay valid. For example, deleting 2 to 4 with DX=6 removes 4, then 3, then 2.
        For HN = ToHyd To FromHyd Step -1
            DivFlag = 0
            Start2 = 0
            ' Each hydrograph in the range is checked again here. Answering No stops the deletion
            ' at once, and hydrographs already removed higher in the range stay removed.
            For HydIndex = HN + 1 To DX
                ' A later hydrograph counts as fed by HN when its a or B link equals HN or its
                ' COMBOSEL entry for column HN is set. Only slots after HN are searched.
                If a(HydIndex) = HN Or B(HydIndex) = HN Or COMBOSEL(HydIndex, HN) Then
                    Msg = String.Format(My.Resources.Resources.mainmen1_Hydrograph_0__is_an_inflow_hydrograph_to_hydrograph_1___Continue_, Str(HN), Str(HydIndex))
                    Beep()
                    If MsgBox(Msg, VB.MsgBoxStyle.Critical + VB.MsgBoxStyle.YesNo, My.Resources.Resources.mainmen1_Delete_Inflow_Hydrograph) <> VB.MsgBoxResult.Yes Then
                        ' On the first hydrograph nothing has been changed yet, so the method
                        ' returns without the refresh and without marking the project as needing a
                        ' save.
                        If HN = ToHyd Then Exit Sub
                        GoTo DeleteDone
                    End If
                End If
            Next HydIndex
            ' The redirection comes after the inflow check, so that check ran against the number
            ' as it was given.
            If OGR(HN) = Enums.EnumOGR.HydroApp_Diversion2 Then
                HN = B(HN)
            End If
            If OGR(HN) = Enums.EnumOGR.HydroApp_Diversion1 Then
                DivFlag = 1
                Start2 = B(HN)
            End If
            ' Application.DoEvents lets the wait cursor and the progress bar repaint before the
            ' long clearing work starts.
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = 100
            ProgressBar.Value = 5
            Cursor = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()
            ' Every field of slot HN is reset. Strings become empty, enum fields become NONE, and
            ' the EngValue members of the unit-bearing values become 0.
            HYDID(HN) = String.Empty
            AR(HN) = 0
            BS(HN) = 0
            CN(HN) = 0
            HYL(HN).EngValue = 0
            DIST(HN) = Enums.EnumDIST.NONE
            DUR(HN) = 0
            STDUR(HN) = 0
            SHF(HN) = 0
            TC(HN) = 0
            TcMethod(HN) = Enums.EnumTcMethod.NONE
            For Y = 1 To 3
                SHEETNV(HN, Y) = 0
                SHEETFL(HN, Y).EngValue = 0
                SHEETPRECIP(HN, Y).EngValue = 0
                SHEETSLOPE(HN, Y) = 0
                SHALLOWFL(HN, Y).EngValue = 0
                SHALLOWSLOPE(HN, Y) = 0
                SHALLOWVEL(HN, Y) = String.Empty
                CHANNELAREA(HN, Y).EngValue = 0
                CHANNELWP(HN, Y).EngValue = 0
                CHANNELSLOPE(HN, Y) = 0
                CHANNELNV(HN, Y) = 0
                CHANNELFL(HN, Y).EngValue = 0
            Next Y
            ' Clearing the COMBOSEL row here also means that a slot filled later by the shift
            ' keeps an all-False row unless the Combine case copies one into it.
            For Y = 1 To DX
                COMBOSEL(HN, Y) = False
            Next Y
            ' Per-storm results are indexed by FI from 1 to IDF, and the hydrograph ordinates H,
            ' InH and IEvT are also indexed by time step from 0 to PN.
            For FI = 1 To IDF
                TOTP(HN, FI) = 0
                INTENS(HN, FI) = 0
                QPK(HN, FI).EngValue = 0
                TPK(HN, FI) = 0
                Vol(HN, FI).EngValue = 0
                CenterOfMass(HN, FI, 0) = 0
                CenterOfMass(HN, FI, 1) = 0
                MRQt(HN, FI) = 0
                MRSDF(HN, FI) = 0
                MRStor(HN, FI) = 0
                MEL(HN, FI).EngValue = 0
                MaxRiser(HN, FI) = 0
                MSTOR(HN, FI).EngValue = 0
                InMEL(HN, FI).EngValue = 0
                InMSTOR(HN, FI).EngValue = 0
                InQPK(HN, FI) = 0
                RCF(HN, FI) = 0
                AveVelocity(HN, FI) = 0
                For Y = 0 To PN
                    H(Y, HN, FI) = 0
                    InH(Y, HN, FI) = 0
                    IEvT(Y, HN, FI) = 0
                Next Y
            Next FI
            LAG(HN) = 0
            RLF(HN) = 0
            ALF(HN) = 0
            OGR(HN) = Enums.EnumOGR.NONE
            RN(HN) = 0
            PondConnect(HN) = False
            InterRN(HN) = 0
            CL(HN).EngValue = 0
            CV(HN) = 0
            REACHTYPE(HN) = Enums.EnumREACHTYPE.NONE
            REACHX(HN) = 0
            REACHM(HN) = 0
            StartElev(HN) = 0
            DivertMethod(HN) = 0
            DivertQ(HN).EngValue = 0
            DivertRatio(HN) = 0
            DivertVol(HN).EngValue = 0
            DivertStruct(HN) = 0
            a(HN) = 0
            B(HN) = 0
            C(HN) = 0
            XCORD(HN) = 0
            YCORD(HN) = 0
            For Y = 1 To CNS
                CompA(HN, Y).EngValue = 0
                CompCN(HN, Y) = 0
            Next Y
            ProgressBar.Value = 25
            ' For a diversion pair, the partner slot is cleared as well and no slot is moved. Both
            ' numbers stay as empty slots, and no link in any other hydrograph is renumbered.
            If DivFlag = 1 Then
                HYDID(Start2) = String.Empty
                AR(Start2) = 0
                BS(Start2) = 0
                CN(Start2) = 0
                HYL(Start2).EngValue = 0
                DIST(Start2) = Enums.EnumDIST.NONE
                DUR(Start2) = 0
                STDUR(Start2) = 0
                SHF(Start2) = 0
                TC(Start2) = 0
                TcMethod(Start2) = Enums.EnumTcMethod.NONE
                For Y = 1 To 3
                    SHEETNV(Start2, Y) = 0
                    SHEETFL(Start2, Y).EngValue = 0
                    SHEETPRECIP(Start2, Y).EngValue = 0
                    SHEETSLOPE(Start2, Y) = 0
                    SHALLOWFL(Start2, Y).EngValue = 0
                    SHALLOWSLOPE(Start2, Y) = 0
                    SHALLOWVEL(Start2, Y) = String.Empty
                    CHANNELAREA(Start2, Y).EngValue = 0
                    CHANNELWP(Start2, Y).EngValue = 0
                    CHANNELSLOPE(Start2, Y) = 0
                    CHANNELNV(Start2, Y) = 0
                    CHANNELFL(Start2, Y).EngValue = 0
                Next Y
                For Y = 1 To DX
                    COMBOSEL(Start2, Y) = False
                Next Y
                For FI = 1 To IDF
                    TOTP(Start2, FI) = 0
                    INTENS(Start2, FI) = 0
                    QPK(Start2, FI).EngValue = 0
                    TPK(Start2, FI) = 0
                    Vol(Start2, FI).EngValue = 0
                    CenterOfMass(Start2, FI, 0) = 0
                    CenterOfMass(Start2, FI, 1) = 0
                    MRQt(Start2, FI) = 0
                    MRSDF(Start2, FI) = 0
                    MRStor(Start2, FI) = 0
                    MEL(Start2, FI).EngValue = 0
                    MaxRiser(Start2, FI) = 0
                    MSTOR(Start2, FI).EngValue = 0
                    InMEL(Start2, FI).EngValue = 0
                    InMSTOR(Start2, FI).EngValue = 0
                    InQPK(Start2, FI) = 0
                    RCF(Start2, FI) = 0
                    AveVelocity(Start2, FI) = 0
                    For Y = 0 To PN
                        H(Y, Start2, FI) = 0
                        InH(Y, Start2, FI) = 0
                        IEvT(Y, Start2, FI) = 0
                    Next Y
                Next FI
                LAG(Start2) = 0
                RLF(Start2) = 0
                ALF(Start2) = 0
                OGR(Start2) = Enums.EnumOGR.NONE
                RN(Start2) = 0
                PondConnect(Start2) = False
                InterRN(Start2) = 0
                CL(Start2).EngValue = 0
                CV(Start2) = 0
                REACHTYPE(Start2) = Enums.EnumREACHTYPE.NONE
                REACHX(Start2) = 0
                REACHM(Start2) = 0
                StartElev(Start2) = 0
                DivertMethod(Start2) = 0
                DivertQ(Start2).EngValue = 0
                DivertRatio(Start2) = 0
                DivertVol(Start2).EngValue = 0
                DivertStruct(Start2) = 0
                a(Start2) = 0
                B(Start2) = 0
                C(Start2) = 0
                ' The progress bar is set halfway through clearing the partner slot.
                ProgressBar.Value = 50
                XCORD(Start2) = 0
                YCORD(Start2) = 0
                For Y = 1 To CNS
                    CompA(Start2, Y).EngValue = 0
                    CompCN(Start2, Y) = 0
                Next Y
            Else
                ' Compaction copies each slot HydIndex into HydIndex-1 and then clears the source.
                ' For example, with DX=5 and HN=2, slot 3 goes to 2, 4 to 3 and 5 to 4, and slot 5
                ' ends up empty.
                For HydIndex = HN + 1 To DX
                    ' The progress bar value is the slot number being moved, measured against the
                    ' Maximum of 100 set above.
                    ProgressBar.Value = HydIndex
                    A1 = CShort(HydIndex - 1)
                    HYDID(A1) = HYDID(HydIndex)
                    AR(A1) = AR(HydIndex)
                    BS(A1) = BS(HydIndex)
                    CN(A1) = CN(HydIndex)
                    HYL(A1).EngValue = HYL(HydIndex).EngValue
                    DIST(A1) = DIST(HydIndex)
                    DUR(A1) = DUR(HydIndex)
                    STDUR(A1) = STDUR(HydIndex)
                    SHF(A1) = SHF(HydIndex)
                    TC(A1) = TC(HydIndex)
                    TcMethod(A1) = TcMethod(HydIndex)
                    For x = 1 To 3
                        SHEETNV(A1, x) = SHEETNV(HydIndex, x)
                        SHEETFL(A1, x).EngValue = SHEETFL(HydIndex, x).EngValue
                        SHEETPRECIP(A1, x).EngValue = SHEETPRECIP(HydIndex, x).EngValue
                        SHEETSLOPE(A1, x) = SHEETSLOPE(HydIndex, x)
                        SHALLOWFL(A1, x).EngValue = SHALLOWFL(HydIndex, x).EngValue
                        SHALLOWSLOPE(A1, x) = SHALLOWSLOPE(HydIndex, x)
                        SHALLOWVEL(A1, x) = SHALLOWVEL(HydIndex, x)
                        CHANNELAREA(A1, x).EngValue = CHANNELAREA(HydIndex, x).EngValue
                        CHANNELWP(A1, x).EngValue = CHANNELWP(HydIndex, x).EngValue
                        CHANNELSLOPE(A1, x) = CHANNELSLOPE(HydIndex, x)
                        CHANNELNV(A1, x) = CHANNELNV(HydIndex, x)
                        CHANNELFL(A1, x).EngValue = CHANNELFL(HydIndex, x).EngValue
                    Next x
                    For FI = 1 To IDF
                        TOTP(A1, FI) = TOTP(HydIndex, FI)
                        QPK(A1, FI).EngValue = QPK(HydIndex, FI).EngValue
                        TPK(A1, FI) = TPK(HydIndex, FI)
                        Vol(A1, FI).EngValue = Vol(HydIndex, FI).EngValue
                        CenterOfMass(A1, FI, 0) = CenterOfMass(HydIndex, FI, 0)
                        CenterOfMass(A1, FI, 1) = CenterOfMass(HydIndex, FI, 1)
                        MRQt(A1, FI) = MRQt(HydIndex, FI)
                        MRSDF(A1, FI) = MRSDF(HydIndex, FI)
                        MRStor(A1, FI) = MRStor(HydIndex, FI)
                        INTENS(A1, FI) = INTENS(HydIndex, FI)
                        MEL(A1, FI).EngValue = MEL(HydIndex, FI).EngValue
                        MaxRiser(A1, FI) = MaxRiser(HydIndex, FI)
                        MSTOR(A1, FI).EngValue = MSTOR(HydIndex, FI).EngValue
                        InMEL(A1, FI).EngValue = InMEL(HydIndex, FI).EngValue
                        InMSTOR(A1, FI).EngValue = InMSTOR(HydIndex, FI).EngValue
                        InQPK(A1, FI) = InQPK(HydIndex, FI)
                        RCF(A1, FI) = RCF(HydIndex, FI)
                        AveVelocity(A1, FI) = AveVelocity(HydIndex, FI)
                        For Y = 0 To PN
                            H(Y, A1, FI) = H(Y, HydIndex, FI)
                            InH(Y, A1, FI) = InH(Y, HydIndex, FI)
                            IEvT(Y, A1, FI) = IEvT(Y, HydIndex, FI)
                        Next Y
                    Next FI
                    LAG(A1) = LAG(HydIndex)
                    RLF(A1) = RLF(HydIndex)
                    ALF(A1) = ALF(HydIndex)
                    OGR(A1) = OGR(HydIndex)
                    ' Links stored in a, B and C are renumbered according to the type of the
                    ' hydrograph being moved, so that they still name the same hydrographs after
                    ' the shift.
                    Select Case OGR(HydIndex)
                        Case Enums.EnumOGR.HydroApp_Reservoir, Enums.EnumOGR.HydroApp_Reach
                            ' A reservoir or reach keeps its a link only when PondConnect is set
                            ' and the link is positive. A link to the deleted slot becomes 0, and
                            ' a higher link drops by one. For example, with HN=3, an a of 5
                            ' becomes 4, an a of 3 becomes 0 and an a of 2 stays 2.
                            If PondConnect(HydIndex) And a(HydIndex) > 0 Then
                                If a(HydIndex) > HN Then
                                    a(A1) = CShort(a(HydIndex) - 1)
                                ElseIf a(HydIndex) = HN Then
                                    a(A1) = 0
                                Else
                                    a(A1) = a(HydIndex)
                                End If
                            Else
                                a(A1) = 0
                            End If
                            ' A B link at or above HN drops by one, so a B that equalled the
                            ' deleted HN now reads HN-1.
                            If B(HydIndex) >= HN Then
                                B(A1) = CShort(B(HydIndex) - 1)
                            Else
                                B(A1) = B(HydIndex)
                            End If
                            ' The C link of a reservoir or reach is reduced by one in every case.
                            C(A1) = CShort(C(HydIndex) - 1)
                        Case Enums.EnumOGR.HydroApp_Combine
                            'combo hyds asplit
                            For x = 1 To DX - 1
                                If x < HN Then
                                    COMBOSEL(A1, x) = COMBOSEL(HydIndex, x)
                                Else
                                    COMBOSEL(A1, x) = COMBOSEL(HydIndex, x + 1)
                                End If
                            Next x
                            ' After the shift, the combine hydrograph's own column in its new slot
                            ' is forced off.
                            COMBOSEL(A1, A1) = False
                        Case Enums.EnumOGR.HydroApp_Diversion1, Enums.EnumOGR.HydroApp_Diversion2
                            ' For either half of a diversion, a drops by one when it is at or
                            ' above HN. B and C drop by one in every case.
                            If a(HydIndex) >= HN Then
                                a(A1) = CShort(a(HydIndex) - 1)
                            Else
                                a(A1) = a(HydIndex)
                            End If
                            B(A1) = CShort(B(HydIndex) - 1)
                            C(A1) = CShort(C(HydIndex) - 1)

                        ' Every other type copies a, B and C unchanged.
                        Case Else
                            a(A1) = a(HydIndex)
                            B(A1) = B(HydIndex)
                            C(A1) = C(HydIndex)
                    End Select
                    ' The remaining fields carry no hydrograph numbers, so they are copied as they
                    ' are.
                    RN(A1) = RN(HydIndex)
                    PondConnect(A1) = PondConnect(HydIndex)
                    InterRN(A1) = InterRN(HydIndex)
                    CL(A1).EngValue = CL(HydIndex).EngValue
                    CV(A1) = CV(HydIndex)
                    REACHTYPE(A1) = REACHTYPE(HydIndex)
                    REACHX(A1) = REACHX(HydIndex)
                    REACHM(A1) = REACHM(HydIndex)
                    StartElev(A1) = StartElev(HydIndex)
                    DivertMethod(A1) = DivertMethod(HydIndex)
                    DivertQ(A1).EngValue = DivertQ(HydIndex).EngValue
                    DivertRatio(A1) = DivertRatio(HydIndex)
                    DivertVol(A1).EngValue = DivertVol(HydIndex).EngValue
                    DivertStruct(A1) = DivertStruct(HydIndex)
                    XCORD(A1) = XCORD(HydIndex)
                    YCORD(A1) = YCORD(HydIndex)
                    For x = 1 To CNS
                        CompA(A1, x).EngValue = CompA(HydIndex, x).EngValue
                        CompCN(A1, x) = CompCN(HydIndex, x)
                    Next x
                    ' The source slot is cleared after the copy. The next step overwrites it with
                    ' the slot above, so only the highest slot stays empty in the end.
                    HYDID(HydIndex) = String.Empty
                    AR(HydIndex) = 0
                    BS(HydIndex) = 0
                    CN(HydIndex) = 0
                    HYL(HydIndex).EngValue = 0
                    DIST(HydIndex) = Enums.EnumDIST.NONE
                    DUR(HydIndex) = 0
                    STDUR(HydIndex) = 0
                    SHF(HydIndex) = 0
                    TC(HydIndex) = 0
                    TcMethod(HydIndex) = Enums.EnumTcMethod.NONE
                    For x = 1 To 3
                        SHEETNV(HydIndex, x) = 0
                        SHEETFL(HydIndex, x).EngValue = 0
                        SHEETPRECIP(HydIndex, x).EngValue = 0
                        SHEETSLOPE(HydIndex, x) = 0
                        SHALLOWFL(HydIndex, x).EngValue = 0
                        SHALLOWSLOPE(HydIndex, x) = 0
                        SHALLOWVEL(HydIndex, x) = String.Empty
                        CHANNELAREA(HydIndex, x).EngValue = 0
                        CHANNELWP(HydIndex, x).EngValue = 0
                        CHANNELSLOPE(HydIndex, x) = 0
                        CHANNELNV(HydIndex, x) = 0
                        CHANNELFL(HydIndex, x).EngValue = 0
                    Next x
                    For x = 1 To DX
                        COMBOSEL(HydIndex, x) = False
                    Next x
                    For FI = 1 To IDF
                        TOTP(HydIndex, FI) = 0
                        INTENS(HydIndex, FI) = 0
                        QPK(HydIndex, FI).EngValue = 0
                        TPK(HydIndex, FI) = 0
                        Vol(HydIndex, FI).EngValue = 0
                        CenterOfMass(HydIndex, FI, 0) = 0
                        CenterOfMass(HydIndex, FI, 1) = 0
                        MRQt(HydIndex, FI) = 0
                        MRSDF(HydIndex, FI) = 0
                        MRStor(HydIndex, FI) = 0
                        MEL(HydIndex, FI).EngValue = 0
                        MaxRiser(HydIndex, FI) = 0
                        MSTOR(HydIndex, FI).EngValue = 0
                        InMEL(HydIndex, FI).EngValue = 0
                        InMSTOR(HydIndex, FI).EngValue = 0
                        InQPK(HydIndex, FI) = 0
                        RCF(HydIndex, FI) = 0
                        AveVelocity(HydIndex, FI) = 0
                        For Y = 0 To PN
                            H(Y, HydIndex, FI) = 0
                            InH(Y, HydIndex, FI) = 0
                            IEvT(Y, HydIndex, FI) = 0
                        Next Y
                    Next FI
                    LAG(HydIndex) = 0
                    RLF(HydIndex) = 0
                    ALF(HydIndex) = 0
                    OGR(HydIndex) = Enums.EnumOGR.NONE
                    a(HydIndex) = 0
                    B(HydIndex) = 0
                    C(HydIndex) = 0
                    RN(HydIndex) = 0
                    PondConnect(HydIndex) = False
                    InterRN(HydIndex) = 0
                    CL(HydIndex).EngValue = 0
                    CV(HydIndex) = 0
                    REACHTYPE(HydIndex) = Enums.EnumREACHTYPE.NONE
                    REACHX(HydIndex) = 0
                    REACHM(HydIndex) = 0
                    StartElev(HydIndex) = 0
                    DivertMethod(HydIndex) = 0
                    DivertQ(HydIndex).EngValue = 0
                    DivertRatio(HydIndex) = 0
                    DivertVol(HydIndex).EngValue = 0
                    DivertStruct(HydIndex) = 0
                    XCORD(HydIndex) = 0
                    YCORD(HydIndex) = 0
                    For x = 1 To CNS
                        CompA(HydIndex, x).EngValue = 0
                        CompCN(HydIndex, x) = 0
                    Next x

                Next HydIndex
            End If
            ' Calling DoEvents after each deleted hydrograph keeps the window responsive across a
            ' long range.
            System.Windows.Forms.Application.DoEvents()
        Next HN
' DeleteDone is reached both when the loop ends normally and when the user declines a warning
' after at least one hydrograph has been deleted.
DeleteDone:
        DivFlag = 0
        Start2 = 0
        ' INeedSaved marks the project as changed, because the arrays were modified on every path
        ' that reaches this label.
        INeedSaved = True
        ProgressBar.Value = ProgressBar.Minimum
        ' When the grid is not shown, the drawing is refreshed through the picture click handler.
        ' mainmen1_Activated then refreshes the rest of the screen in both views.
        If GridOn = False Then PICTURE1_Click(Picture1, New System.EventArgs())
        mainmen1_Activated(Me, New System.EventArgs())
        Cursor = Cursors.Default

    End Sub


End Class
