' Menu handlers for a set of parallel arrays indexed by hydrograph slot and return period:
' inserting an empty slot, opening the manual-entry dialog, showing the user's guide, starting a
' new project and opening a project file. Insertion shifts every per-slot array up one place from
' the selected slot HN. It renumbers the links a, B and C and the combine selections so they still
' point at the moved entries. Insert, New and Open end by calling mainmen1_Activated so the
' display is rebuilt from the updated arrays, and HN, FIndex and FI are left set for later code.
Option Strict Off
Option Explicit On
Partial Public Class mainmen1
	Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Inserts a blank hydrograph at slot HN by moving slots HN through DX-1 up one place; whatever
    ''' sat in slot DX is overwritten by the shift.
    ''' </summary>
    Public Sub MNUINSERT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUINSERT.Click, MNUINSERTCON.Click
        ' An HN of 0 or less is treated as slot 1.
        If HN < 1 Then HN = 1
        ' A Diversion2 selection is redirected to the slot held in its B link, so the blank entry
        ' is inserted there instead.
        If OGR(HN) = EnumOGR.HydroApp_Diversion2 Then HN = B(HN)
        ' The shift would push the last entry off the end, so the insert is refused unless slot DX
        ' is empty.
        If OGR(DX) <> 0 Then
            Msg = My.Resources.mainmen1_Can_t_insert__There_are_too_many_existing_hydrographs_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            Exit Sub
        End If
        ProgressBar.Minimum = 0
        ProgressBar.Maximum = 100
        ProgressBar.Value = ProgressBar.Minimum
        Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()
        Dim X As Short
        ' The copy runs from the top down so each source slot is read before it is overwritten;
        ' with HN = 3 and DX = 10, slot 9 moves to 10 and so on down to slot 3 moving to 4, which
        ' frees slot 3.
        For X = DX To HN + 1 Step -1  '// Increment counter once for each iteration
            ProgressBar.Value = ProgressBar.Value + 1
            XCORD(X) = XCORD(X - 1)
            YCORD(X) = YCORD(X - 1)
            HYDID(X) = HYDID(X - 1)
            AR(X) = AR(X - 1)
            BS(X) = BS(X - 1)
            CN(X) = CN(X - 1)
            HYL(X).EngValue = HYL(X - 1).EngValue
            DIST(X) = DIST(X - 1)
            DUR(X) = DUR(X - 1)
            STDUR(X) = STDUR(X - 1)
            SHF(X) = SHF(X - 1)
            TC(X) = TC(X - 1)
            TcMethod(X) = TcMethod(X - 1)
            Dim I As Short
            Dim J As Short
            For I = 1 To CNS
                CompA(X, I).EngValue = CompA(X - 1, I).EngValue
                CompCN(X, I) = CompCN(X - 1, I)
            Next I
            For I = 1 To 3
                SHEETNV(X, I) = SHEETNV(X - 1, I)
                SHEETFL(X, I).EngValue = SHEETFL(X - 1, I).EngValue
                SHEETPRECIP(X, I).EngValue = SHEETPRECIP(X - 1, I).EngValue
                SHEETSLOPE(X, I) = SHEETSLOPE(X - 1, I)
                SHALLOWFL(X, I).EngValue = SHALLOWFL(X - 1, I).EngValue
                SHALLOWSLOPE(X, I) = SHALLOWSLOPE(X - 1, I)
                SHALLOWVEL(X, I) = SHALLOWVEL(X - 1, I)
                CHANNELAREA(X, I).EngValue = CHANNELAREA(X - 1, I).EngValue
                CHANNELWP(X, I).EngValue = CHANNELWP(X - 1, I).EngValue
                CHANNELSLOPE(X, I) = CHANNELSLOPE(X - 1, I)
                CHANNELNV(X, I) = CHANNELNV(X - 1, I)
                CHANNELFL(X, I).EngValue = CHANNELFL(X - 1, I).EngValue
            Next
            LAG(X) = LAG(X - 1)
            RLF(X) = RLF(X - 1)
            ALF(X) = ALF(X - 1)
            OGR(X) = OGR(X - 1)
            ' Links in a, B and C hold slot numbers, so any link at or above HN grows by one to
            ' follow its moved target. For example, with HN = 3 a reach with B = 5 gets B = 6,
            ' while B = 2 stays 2. C is set to X, the entry's own new slot.
            Select Case OGR(X - 1)
                Case EnumOGR.HydroApp_Reservoir, EnumOGR.HydroApp_Reach
                    ' The inflow link a is kept only when PondConnect is set and a is above 0;
                    ' otherwise it is cleared to 0.
                    If CBool(PondConnect(X - 1) And a(X - 1) > 0) Then
                        If a(X - 1) < HN Then
                            a(X) = a(X - 1)
                        Else
                            a(X) = a(X - 1) + 1S
                        End If
                    Else : a(X) = 0
                    End If
                    If B(X - 1) < HN Then B(X) = B(X - 1) Else B(X) = B(X - 1) + 1S
                    C(X) = X
                Case EnumOGR.HydroApp_Combine
                    ' Combine selections are indexed by slot, so the row shifts by column: columns
                    ' below HN copy straight across, the new column HN is unselected, and each
                    ' column above HN takes the old column to its left (with HN = 3, column 5 gets
                    ' old column 4).
                    For I = 1 To DX - 1
                        J = I
                        If J < HN Then
                            COMBOSEL(X, I) = COMBOSEL(X - 1, I)
                        ElseIf J = HN Then
                            COMBOSEL(X, I) = False
                        Else
                            COMBOSEL(X, I) = COMBOSEL(X - 1, I - 1)
                        End If
                    Next I
                    a(X) = 0S
                    B(X) = 0S
                    C(X) = X
                Case EnumOGR.HydroApp_Diversion1, EnumOGR.HydroApp_Diversion2
                    ' The inflow link follows the reservoir and reach rule, and an empty link stays
                    ' empty. The pair links B and C are always bumped by 1.
                    If a(X - 1) > 0 AndAlso a(X - 1) >= HN Then a(X) = a(X - 1) + 1S Else a(X) = a(X - 1)
                    B(X) = B(X - 1) + 1S
                    C(X) = C(X - 1) + 1S
                ' Other kinds keep no links: a and B become 0 and C is the entry's own slot.
                Case Else
                    a(X) = 0S
                    B(X) = 0S
                    C(X) = X
            End Select
            RN(X) = RN(X - 1)
            PondConnect(X) = PondConnect(X - 1)
            InterRN(X) = InterRN(X - 1)
            CL(X).EngValue = CL(X - 1).EngValue
            CV(X) = CV(X - 1)
            DivertMethod(X) = DivertMethod(X - 1)
            DivertQ(X).EngValue = DivertQ(X - 1).EngValue
            DivertRatio(X) = DivertRatio(X - 1)
            DivertVol(X).EngValue = DivertVol(X - 1).EngValue
            DivertStruct(X) = DivertStruct(X - 1)
            REACHTYPE(X) = REACHTYPE(X - 1)
            REACHX(X) = REACHX(X - 1)
            REACHM(X) = REACHM(X - 1)
            StartElev(X) = StartElev(X - 1)
            ' Per-period results and the ordinates for steps 0 to PN move with the entry, so
            ' computed output stays matched to its inputs.
            For FI = 1 To IDF
                TOTP(X, FI) = TOTP(X - 1, FI)
                INTENS(X, FI) = INTENS(X - 1, FI)
                QPK(X, FI).EngValue = QPK(X - 1, FI).EngValue
                TPK(X, FI) = TPK(X - 1, FI)
                Vol(X, FI).EngValue = Vol(X - 1, FI).EngValue
                CenterOfMass(X, FI, 0) = CenterOfMass(X - 1, FI, 0)
                CenterOfMass(X, FI, 1) = CenterOfMass(X - 1, FI, 1)
                MRQt(X, FI) = MRQt(X - 1, FI)
                MRSDF(X, FI) = MRSDF(X - 1, FI)
                MRStor(X, FI) = MRStor(X - 1, FI)
                MEL(X, FI).EngValue = MEL(X - 1, FI).EngValue
                MaxRiser(X, FI) = MaxRiser(X - 1, FI)
                MSTOR(X, FI).EngValue = MSTOR(X - 1, FI).EngValue
                InMEL(X, FI).EngValue = InMEL(X - 1, FI).EngValue
                InMSTOR(X, FI).EngValue = InMSTOR(X - 1, FI).EngValue
                InQPK(X, FI) = InQPK(X - 1, FI)
                RCF(X, FI) = RCF(X - 1, FI)
                AveVelocity(X, FI) = AveVelocity(X - 1, FI)
                For J = 0 To PN
                    H(J, X, FI) = H(J, X - 1, FI)
                    InH(J, X, FI) = InH(J, X - 1, FI)
                    IEvT(J, X, FI) = IEvT(J, X - 1, FI)
                Next J
            Next FI
        Next X
        ' After the shift, slot HN still holds a copy of the entry now at HN+1, so every field is
        ' reset and OGR NONE marks the slot as unused.
        ProgressBar.Value = 60
        XCORD(HN) = 0
        YCORD(HN) = 0
        HYDID(HN) = String.Empty
        AR(HN) = 0
        BS(HN) = 0
        CN(HN) = 0
        HYL(HN).EngValue = 0
        DIST(HN) = EnumDIST.NONE
        DUR(HN) = 0S
        STDUR(HN) = 0
        SHF(HN) = 0
        TC(HN) = 0
        TcMethod(HN) = EnumTcMethod.NONE
        Dim K As Short
        For K = 1 To CNS
            CompA(HN, K).EngValue = 0
            CompCN(HN, K) = 0
        Next K
        For K = 1 To 3
            SHEETNV(HN, K) = 0
            SHEETFL(HN, K).EngValue = 0
            SHEETPRECIP(HN, K).EngValue = 0
            SHEETSLOPE(HN, K) = 0
            SHALLOWFL(HN, K).EngValue = 0
            SHALLOWSLOPE(HN, K) = 0
            SHALLOWVEL(HN, K) = String.Empty
            CHANNELAREA(HN, K).EngValue = 0
            CHANNELWP(HN, K).EngValue = 0
            CHANNELSLOPE(HN, K) = 0
            CHANNELNV(HN, K) = 0
            CHANNELFL(HN, K).EngValue = 0
        Next
        LAG(HN) = 0
        RLF(HN) = 0
        ALF(HN) = 0
        OGR(HN) = EnumOGR.NONE
        a(HN) = 0S
        B(HN) = 0S
        C(HN) = 0S
        RN(HN) = 0S
        PondConnect(HN) = False
        InterRN(HN) = 0S
        CL(HN).EngValue = 0
        CV(HN) = 0
        DivertMethod(HN) = 0
        DivertQ(HN).EngValue = 0
        DivertRatio(HN) = 0
        DivertVol(HN).EngValue = 0
        DivertStruct(HN) = 0
        REACHTYPE(HN) = EnumREACHTYPE.NONE
        REACHX(HN) = 0
        REACHM(HN) = 0
        StartElev(HN) = 0
        ' Only Combine rows keep selections, and any selection pointing at a slot whose OGR is
        ' NONE, including the new blank HN, is cleared.
        For X = 1 To DX
            If OGR(X) <> EnumOGR.HydroApp_Combine Then
                For K = 1 To DX
                    COMBOSEL(X, K) = False
                Next K
            Else
                For K = 1 To DX
                    If COMBOSEL(X, K) = True Then
                        If OGR(K) <> EnumOGR.NONE Then
                        Else
                            COMBOSEL(X, K) = False
                        End If
                    End If
                Next K
            End If
        Next X
        ProgressBar.Value = 75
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
            ProgressBar.Value = 85
            For J = 0 To PN
                H(J, HN, FI) = 0
                InH(J, HN, FI) = 0
                IEvT(J, HN, FI) = 0
            Next J
        Next FI
        ProgressBar.Value = ProgressBar.Maximum
        'Update 1/6/2011
        For FI = 1 To IDF
            If ACTIVEP(FI) = True Then
                Exit For
            End If
        Next FI
        'End Update
        ProgressBar.Value = ProgressBar.Minimum
        Cursor = Cursors.Default
        ' Marks the project as changed, then redraws the picture when the grid is off and
        ' refreshes the form.
        INeedSaved = True
        If GridOn = False Then Call PICTURE1_Click(Picture1, New System.EventArgs())
        Call mainmen1_Activated(Me, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Opens the ADDMAN dialog modally, but only when at least one return period is active; FIndex
    ''' is left at the first active period.
    ''' </summary>
    Public Sub MNUMAN_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUMAN.Click, MNUMANCON.Click

        For FIndex = 1 To IDF
            If ACTIVEP(FIndex) = True Then
                Exit For
            End If
        Next
        'Updates 1/10/2011
        If FIndex < 1 Or FIndex > IDF Then
            Msg = My.Resources.mainmen1_There_are_no_active_return_periods__See_Event_Manager_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            FIndex = 1
            Exit Sub
        End If
        ' With nothing selected, the dialog is given slot 1.
        If HN = 0 Then
            HN = 1
        End If
        Cursor = Cursors.WaitCursor
        ADDMAN.ShowDialog()
        'End Updates
        Cursor = Cursors.Default
    End Sub
	
    ''' <summary>
    ''' Opens Hydrographs.pdf from the application folder, using the program path registered under
    ''' the App Paths key for IEXPLORE.EXE.
    ''' </summary>
    Public Sub MNUMANUAL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim USRCmd As String = Nothing
        Dim Name As String = My.Application.Info.DirectoryPath & "\Hydrographs.pdf"
        If Not System.IO.File.Exists(Name) Then
            MessageBox.Show(My.Resources.HydroApp_Users_Guide_dosent_exist, My.Resources.HydroApp_Warning, MessageBoxButtons.OK)
            Exit Sub
        End If

        Try
            ' GetValue returns Nothing when the key or value is absent. Any exception here or from
            ' Shell is swallowed, so nothing is shown.
            USRCmd = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\IEXPLORE.EXE", "", Nothing))

            ' A Nothing string compares equal to an empty string in Visual Basic, so both tests
            ' catch a missing registry entry.
            If (Nothing = USRCmd) Or (String.Empty = USRCmd) Then
                Exit Sub
            End If

            '-- Show as default size window with focus
            Call Shell(USRCmd & " """ & Name & """", AppWinStyle.NormalFocus)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
	
    ''' <summary>
    ''' Starts an empty project: CLEARVAR runs first, then the file name is cleared, the title
    ''' becomes the default new name, HN is reset to 0 and RNO to 1, and the form is refreshed.
    ''' </summary>
    Public Sub MNUNEW_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUNEW.Click
        Call CLEARVAR()
        FILN = String.Empty
        Title = My.Resources.HydroApp_New_gpw
        Call mainmen1_Load()
        HN = 0
        RNO = 1
        Call mainmen1_Activated(Me, New System.EventArgs())
    End Sub
	
    ''' <summary>
    ''' Lets the user choose a .gpw file, clears the current data and calls OpenFile. It then clears
    ''' the changed flag, puts the first active return period in FIndex and sets HN to 0 before
    ''' refreshing.
    ''' </summary>
    Public Sub MNUOPEN_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUOPEN.Click
        CMDialog1Open.FileName = String.Empty
        CMDialog1Open.Filter = My.Resources.mainmen1__gpw_Files____gpw
        CMDialog1Open.FilterIndex = 1
        CMDialog1Open.DefaultExt = "gpw"
        CMDialog1Open.ShowDialog()
        Refresh()
        ' A cancelled dialog leaves FileName empty and exits before anything is cleared. When
        ' Err.Number is 32755, loading is skipped but the reset steps below still run.
        If Err.Number <> 32755 Then
            If CMDialog1Open.FileName = String.Empty Then Exit Sub
            Call CLEARVAR()
            FILN = CMDialog1Open.FileName
            ' FILN keeps the full path, while Title gets only the file name part.
            Title = System.IO.Path.GetFileName(CMDialog1Open.FileName)
            Call OpenFile()
        End If
201:    On Error GoTo 0
        ' A freshly loaded or untouched project starts with no unsaved changes.
        INeedSaved = False
        For FIndex = 1 To IDF
            If ACTIVEP(FIndex) = True Then
                Exit For
            End If
        Next FIndex
        HN = 0
        Call mainmen1_Activated(Me, New System.EventArgs())
    End Sub

End Class
