' Edits one routed hydrograph, number HN, that sends an earlier inflow hydrograph through a pond,
' optionally into a second interconnected pond. All state lives in shared arrays indexed by HN.
' Load fills the pickers from those arrays, and the check box switches the WETPOND list between
' starting pond stages and an optional additional inflow hydrograph. OK validates the choices,
' writes them back and runs RESERVOIR once, or twice for connected ponds. Focusing any input
' re-enables OK and disables Plot until the hydrograph is recomputed.
Option Strict Off
Option Explicit On

Friend Class POND

    ''' <summary>
    ''' Index 0 belongs to the upper pond and index 1 to the connected pond; PEDIT_ClickEvent relies
    ''' on this order through IndexOf.
    ''' </summary>
    Public Label2 As New List(Of Label)
    Public PEDIT As New List(Of Button)

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
        Label2 = New List(Of System.Windows.Forms.Label)
        PEDIT = New List(Of System.Windows.Forms.Button)
        ' Lists are filled in index order, so _Label2_0 and _PEDIT_0 become element 0.
        Label2.Add(_Label2_0)
        Label2.Add(_Label2_1)
        PEDIT.Add(_PEDIT_0)
        PEDIT.Add(_PEDIT_1)

    End Sub

	Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click

            ' OK stays enabled while the entries can be committed; otherwise Cancel only returns
            ' the form to editing mode.
            If Ok.Enabled = True Then

                ' A connection with no connected pond number is dropped so the flag does not
                ' outlive the dialog.
                If InterRN(HN) = 0 Then
                    PondConnect(HN) = False
                End If

                ' A slot that was still empty when editing began is wiped back to blank values, so
                ' partly entered choices are not kept.
                If OGR(HN) = EnumOGR.HydroApp_Empty Then
                    HYDID(HN) = ""
                    AR(HN) = 0
                    BS(HN) = 0
                    CN(HN) = 0
                    HYL(HN).EngValue = 0
                    DIST(HN) = EnumDIST.NONE
                    DUR(HN) = 0
                    STDUR(HN) = 0
                    SHF(HN) = 0
                    a(HN) = 0
                    B(HN) = 0
                    C(HN) = 0
                End If

                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()

            Else
                EDITHYD()
                Ok.Focus()

            End If

    End Sub

    Private Sub DESCR_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DESCR.Enter

        AutoSelectText(DESCR)


		EDITHYD()

	End Sub
	
	
	''' <summary>
	''' Called from every Enter handler, so any edit forces a new OK run before Plot is offered
	''' again.
	''' </summary>
	Private Sub EDITHYD()
		
		Ok.Enabled = True
        Plot.Enabled = False
		
	End Sub
	
	
    ''' <summary>
    ''' Rebuilds all pickers from the shared arrays for hydrograph HN and selects the stored
    ''' choices; it needs HN of at least 2, since only earlier hydrographs can be inflows.
    ''' </summary>
    Private Sub POND_Activated()
               
        Dim i As Short

        Application.DoEvents()

        INFLOW1.Items.Clear()

        ' Each entry is built in Me.Text and then copied, so item k is hydrograph k+1; e.g. HN=5
        ' gives items 0..3 for hydrographs 1..4.
        For i = 0 To HN - 2
            If OGR(i + 1) = EnumOGR.HydroApp_Empty Then
                Me.Text = Str(i + 1) & My.Resources.HydroApp____Empty
                HYDID(i + 1) = ""
            ElseIf HYDID(i + 1) <> vbNullString Then
                Me.Text = Str(i + 1) & " - " & EnumToString(GetType(EnumOGR), OGR(i + 1), True) & " - " & HYDID(i + 1)
            Else
                Me.Text = Str(i + 1) & " - " & EnumToString(GetType(EnumOGR), OGR(i + 1), True)
            End If

            INFLOW1.Items.Add(Me.Text)
        Next i


        PONDLIST.Items.Clear()

        ' Item index is pond number minus one in both pond lists.
        For i = 0 To MaxPonds - 1
            PONDLIST.Items.Add(Str(i + 1) & ". " & RV((i + 1)))
        Next i

        Application.DoEvents()

        ConnectPond.Items.Clear()

        For i = 0 To MaxPonds - 1
            ConnectPond.Items.Add(Str(i + 1) & ". " & RV(i + 1))
        Next i


        HydNo.Text = Str(HN)
        DESCR.Text = CStr(HYDID(HN))

        ' With no stored inflow, the last item is picked, which is the hydrograph just before HN
        ' (HN=5 picks item 3, hydrograph 4).
        If B(HN) = 0 Then
            INFLOW1.Text = INFLOW1.Items(HN - 2).ToString
        Else
            INFLOW1.Text = INFLOW1.Items(B(HN) - 1).ToString
        End If

        ' An unset pond number of 0 falls back to the first pond.
        If RN(HN) = 0 Then
            PONDLIST.Text = PONDLIST.Items(0).ToString
        Else
            PONDLIST.Text = PONDLIST.Items(RN(HN) - 1).ToString
        End If

        If InterRN(HN) = 0 Then
            ConnectPond.Text = ConnectPond.Items(0).ToString
        Else
            ConnectPond.Text = ConnectPond.Items(InterRN(HN) - 1).ToString
        End If

        ' After the check box is set, its handler is also called directly, because setting an
        ' unchanged state raises no event and the labels and WETPOND list must still match the
        ' mode.
        If PondConnect(HN) Then
            InterCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            InterCheck.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        'INITIALIZE
        InterCheck_CheckStateChanged(InterCheck, New System.EventArgs())

        'ENDELEV
        If PondConnect(HN) Then
            ' In connected mode WETPOND item 0 is the optional placeholder and item k is
            ' hydrograph k, so a(HN) is used directly as the index; an out-of-range value falls
            ' back to the placeholder.
            If a(HN) > WETPOND.Items.Count Then a(HN) = 0
            WETPOND.Text = WETPOND.Items(a(HN)).ToString
        Else
            If RN(HN) = 0 Then
                WETPOND.Text = WETPOND.Items(0).ToString
            Else
                ' In plain mode StartElev holds the WETPOND index, which is the stage row written
                ' by PONDLIST_SelectedIndexChanged.
                WETPOND.Text = WETPOND.Items(StartElev(HN)).ToString
            End If
        End If

        'SETUP INTERNAL ROUTING NUMBER
        If PondConnect(HN) Then
            ' Reads the connected pond back from the list selection made above, or 0 when not
            ' connected.
            InterRN(HN) = ConnectPond.SelectedIndex + 1
        Else
            InterRN(HN) = 0
        End If


        ProgressBar.Value = 0

        Progress.Text = My.Resources.Pond_Progress
        

        Plot.Enabled = False
        Ok.Enabled = True
        Cancel.Enabled = True

        DESCR.Focus()
	End Sub
	
	
	Private Sub POND_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Centres the form on the primary screen, converting through twips and back; only X and Y
        ' are changed.
        Me.SetBounds(VB6Compatability.TwipsToPixelsX(((VB6Compatability.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)) - (VB6Compatability.PixelsToTwipsX(Me.Width))) / 2), VB6Compatability.TwipsToPixelsY(((VB6Compatability.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)) - (VB6Compatability.PixelsToTwipsY(Me.Height))) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

        ProgressBar.Minimum = 0
        ' The progress bar spans PN times IDF steps.
        ProgressBar.Maximum = PN * IDF

        POND_Activated()
    End Sub
	
	Private Sub POND_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
            ' Any close other than a successful OK runs the Cancel cleanup and hands control back
            ' to the main menu form.
            If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
                Cancel_Click(eventSender, eventArgs)
                mainmen1.GetCurrentInstance.ActivateMainmen1(eventSender, eventArgs)
            End If
	End Sub
	
    Private Sub INFLOW1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles INFLOW1.SelectedIndexChanged
        Dim i As Short

        ' Only in connected mode does WETPOND list hydrographs; any inflow change rebuilds it and
        ' resets the choice to the optional placeholder.
        If PondConnect(HN) Then
            WETPOND.Items.Clear()

            WETPOND.Items.Add(My.Resources.Pond__Optional__Please_choose___)

            ' Same captions as INFLOW1, but shifted by one slot, so item i is hydrograph i.
            For i = 1 To (HN - 1)
                If OGR(i) = EnumOGR.HydroApp_Empty Then
                    Me.Text = Str(i) & My.Resources.HydroApp____Empty
                    HYDID(i) = ""
                ElseIf HYDID(i) <> vbNullString Then
                    Me.Text = Str(i) & " - " & EnumToString(GetType(EnumOGR), OGR(i), True) & " - " & HYDID(i)
                Else
                    Me.Text = Str(i) & " - " & EnumToString(GetType(EnumOGR), OGR(i), True)
                End If

                WETPOND.Items.Add(Me.Text)
            Next i

            WETPOND.Text = WETPOND.Items(0).ToString
        End If

	End Sub
	
	Private Sub INFLOW1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles INFLOW1.Enter
		
		EDITHYD()
	End Sub
	
    Private Sub InterCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles InterCheck.CheckStateChanged

        ' Sets the connection flag immediately, so later handlers and OK see the new mode before
        ' OK is pressed.
        If InterCheck.CheckState = Windows.Forms.CheckState.Checked Then
            PondConnect(HN) = True

            ConnectPond.Enabled = True
            PEDIT(1).Enabled = True

            Label2(0).Text = My.Resources.Pond_Upper_Pond___________

            Image1.Image = mainmen1.GetCurrentInstance.Image1(51).Image

            Label3.Text = My.Resources.Pond_Additional_Inflow____
            ' Right-aligns Label3 with the right edge of Label2(0), since the caption width
            ' changes with the text.
            Label3.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(Label2(0).Left) + VB6Compatability.PixelsToTwipsX(Label2(0).Width) - VB6Compatability.PixelsToTwipsX(Label3.Width))

            ' Refills WETPOND with candidate additional inflow hydrographs.
            INFLOW1_SelectedIndexChanged(INFLOW1, New System.EventArgs())

        Else
            PondConnect(HN) = False

            ConnectPond.Enabled = False

            PEDIT(1).Enabled = False

            Label2(0).Text = My.Resources.Pond_Pond_Name____________

            Image1.Image = mainmen1.GetCurrentInstance.RESBUT.Image

            Label3.Text = My.Resources.Pond_Wet_Pond_Elevation_
            Label3.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(Label2(0).Left) + VB6Compatability.PixelsToTwipsX(Label2(0).Width) - VB6Compatability.PixelsToTwipsX(Label3.Width))

            ' Refills WETPOND with the selected pond's stage rows.
            PONDLIST_SelectedIndexChanged(PONDLIST, New System.EventArgs())

        End If

	End Sub
	
	
	Private Sub OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click
        Dim j As Short
        Dim i As Short
        Dim Value As Short
		
		' Marked as needing a save before any check, so a rejected attempt still sets it.
		INeedSaved = True
		
        'Hydrograph Description
        For i = 1 To Len(DESCR.Text)
            ' Right(text, i) returns the last i characters and Asc reads the first of them, so
            ' each character is tested from the end backwards; for the text ab"c, i=2 gives "c and
            ' code 34 is found.
            If Microsoft.VisualBasic.Strings.Asc(Microsoft.VisualBasic.Strings.Right(DESCR.Text, i)) = 34 Then
                Msg = My.Resources.HydroApp_Cannot_use_quotes_in_descriptions_
                Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                DESCR.Focus()
                Exit Sub
            End If
        Next i

        'NO INFLOW HYG IDENTIFIED
        If HHVal(INFLOW1.Text) >= HN Then
            Msg = My.Resources.Pond_Inflow_hydrograph_number_must_be_less_than_outflow_hydrograph_number & Str(HN) & "."
            Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            INFLOW1.Focus()
            Exit Sub
        End If

        'NO ACTIVE INFLOW HYG IDENTIFIED
        If HHVal(INFLOW1.Text) > DX Then
            Msg = My.Resources.HydroApp_Invalid_inflow_hydrograph
            Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            INFLOW1.Focus()
            Exit Sub
        End If

        ' The inflow number must also be positive, not HN itself, and have a nonzero duration,
        ' which means it holds a computed hydrograph.
        If HHVal(INFLOW1.Text) <= 0 Or HHVal(INFLOW1.Text) = HN Or DUR(HHVal(INFLOW1.Text)) = 0 Then
            Msg = My.Resources.HydroApp_Invalid_inflow_hydrograph
            Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            INFLOW1.Focus()
            Exit Sub
        End If

        'LEGAL RESERVOIR NUMBER CHECK?
        RNO = PONDLIST.SelectedIndex + 1

        ' Pond numbers run from 1 to MaxPonds and must have a name in RV.
        If RNO <= 0 Or RNO > MaxPonds Or RV(RNO) = vbNullString Then
            Msg = My.Resources.Pond_Invalid_pond_
            Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            PONDLIST.Focus()
            Exit Sub
        End If

        'INSURE "FROM" POND DATA EXISTS
        For i = 0 To GRows
            ' Samples every tenth stage row, 0, 10, ... GRows*10; one row with positive stage and
            ' area is enough to pass. Value starts at 0.
            j = (i * 10)
            If STAG(j, RNO).EngValue > 0 And ACST(j, RNO).EngValue > 0 Then
                Value = 1
            End If
        Next i

        If Value = 0 Then
            Msg = My.Resources.HydroApp_Insufficient_pond_data_
            Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            PONDLIST.Focus()
            Exit Sub
        End If

        'IF INTERCONNECTION THEN LOAD INTERCONNECTION VARIABLES
        If PondConnect(HN) Then
            InterRN(HN) = ConnectPond.SelectedIndex + 1

            ' The connected pond must differ from the upper pond and pass the same range and name
            ' checks.
            If InterRN(HN) = RNO Or InterRN(HN) <= 0 Or InterRN(HN) > MaxPonds Or RV(InterRN(HN)) = vbNullString Then
                Msg = My.Resources.Pond_Invalid_Connected_pond_
                Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                ConnectPond.Focus()
                Exit Sub
            End If

            'INSURE "FROM" POND DATA EXISTS
            Value = 0
            For i = 0 To GRows
                j = (i * 10)
                If STAG(j, InterRN(HN)).EngValue > 0 And ACST(j, InterRN(HN)).EngValue > 0 And DIS(j, InterRN(HN)).EngValue > 0 Then
                    Value = 1
                End If
            Next i

            If Value = 0 Then
                Msg = My.Resources.Pond_Insufficient_Connected_pond_data_
                Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                ConnectPond.Focus()
                Exit Sub
            End If
        Else
            InterRN(HN) = 0
        End If


        If Not PondConnect(HN) Then
            ' Index 0 is the dry pond, so only a chosen wet stage is tested; the pond must have
            ' zero outflow at that row, or the starting pool would already be spilling.
            If WETPOND.SelectedIndex > 0 Then
                If DIS(WETPOND.SelectedIndex, (RNO)).EngValue > 0 Then
                    Msg = My.Resources.Pond_Invalid_wet_pond_elevation__Outflow_is_greaterthan_0_at_this_elevation_
                    Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    WETPOND.Focus()
                    Exit Sub
                End If
            End If
        End If

        ' In connected mode WETPOND holds the additional inflow, and like the main inflow it must
        ' come before HN.
        If PondConnect(HN) And HHVal(WETPOND.Text) >= HN Then
            Msg = My.Resources.Pond_Additional_inflow_hydrograph_number_must_be_less_than_outflow_hydrograph_number & Str(HN) & "."
            Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            WETPOND.Focus()
            Exit Sub
        End If

        If PondConnect(HN) And HHVal(WETPOND.Text) > 0 Then
            ' The additional inflow is added to the routed flow step by step, so both must share
            ' one time interval.
            If DUR(HHVal(WETPOND.Text)) <> DUR(HHVal(INFLOW1.Text)) Then
                Msg = My.Resources.Pond_Invalid_additional_inflow_hydrograph__Incorrect_Time_Interval_
                Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                WETPOND.Focus()
                Exit Sub
            End If
        End If

        RN(HN) = RNO
        If PondConnect(HN) Then
            a(HN) = HHVal(WETPOND.Text)
        Else
            a(HN) = 0
        End If
        B(HN) = HHVal(INFLOW1.Text)
        ' C holds the hydrograph's own number, B the inflow and a the additional inflow.
        C(HN) = HN
        HYDID(HN) = DESCR.Text
        If HYDID(HN) = vbNullString Then HYDID(HN) = My.Resources.HydroApp__no_description_
        ' Runoff parameters are zeroed because this hydrograph is routed rather than computed from
        ' a drainage area; its interval is copied from the inflow.
        AR(HN) = 0
        CN(HN) = 0
        BS(HN) = 0
        HYL(HN).EngValue = 0
        DIST(HN) = EnumDIST.NONE
        TcMethod(HN) = EnumTcMethod.NONE
        TC(HN) = 0
        DUR(HN) = DUR(B(HN))
        STDUR(HN) = 0
        RLF(HN) = 0
        ALF(HN) = 0
        ' WETPOND means an additional inflow in connected mode, so no starting stage applies
        ' there.
        If PondConnect(HN) Then
            StartElev(HN) = 0
        Else
            StartElev(HN) = WETPOND.SelectedIndex
        End If

        TIMEINT.Text = String.Format(My.Resources.HydroApp_Time_Interval____0__min, Str(DUR(HN)))

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        If Not PondConnect(HN) Then
            ' Plain ponds clear the INMEL and INMSTOR values that the connected pass fills in, so
            ' old connected results do not remain for any storm j.
            For j = 1 To IDF
                INMEL(HN, j).EngValue = 0
                INMSTOR(HN, j).EngValue = 0
            Next j
        End If

        ' First pass routes inflow B(HN) through pond RN(HN); NoSolution reports failure.
        RESERVOIR()

        'INTERCONNECTION CALCULATION
        If PondConnect(HN) And NoSolution = False Then

            ' Qtemp keeps the original inflow hydrograph B(HN), which is overwritten in place for
            ' the second pass.
            ReDim Qtemp((PN), IDF)

            ' RN(HN) is pointed at the connected pond for the second pass; RNBak restores it
            ' afterwards.
            RNBak = RN(HN)
            RN(HN) = InterRN(HN)

            For j = 1 To IDF

                ' The first-pass peak elevation, storage and flow are kept in the IN arrays before
                ' the second pass replaces them.
                INMEL(HN, j).EngValue = MEL(HN, j).EngValue
                INMSTOR(HN, j).EngValue = MSTOR(HN, j).EngValue

                Smooth(HN, j)

                InQPK(HN, j) = QPK(HN, j).EngValue

                For i = 0 To PN
                    ' The inflow slot B(HN) is temporarily loaded with the first-pass outflow, so
                    ' the second RESERVOIR call routes it into the connected pond.
                    Qtemp(i, j) = H(i, B(HN), j)
                    H(i, B(HN), j) = H(i, HN, j)
                    If a(HN) > 0 Then
                        ' When the additional inflow is the inflow hydrograph itself, its original
                        ' values are only in Qtemp; e.g. outflow 4 plus saved inflow 10 gives 14.
                        If a(HN) = B(HN) Then
                            H(i, B(HN), j) = H(i, B(HN), j) + Qtemp(i, j)
                        Else
                            H(i, B(HN), j) = H(i, B(HN), j) + H(i, a(HN), j)
                        End If
                    End If
                    ' Also keeps the first-pass outflow and hydrograph 0 values in InH and IEvT,
                    ' since the second pass overwrites H(i, HN, j).
                    InH(i, HN, j) = H(i, HN, j)
                    IEvT(i, HN, j) = H(i, 0, j)
          
                Next i
            Next j

            'SOLVE POND WITHOUT INFLOW
            PondConnect(HN) = False
            ' The connection flag is cleared for this call and set back afterwards.
            RESERVOIR()

            For j = 1 To IDF
                For i = 0 To PN
                    ' Restores the borrowed inflow hydrograph; other hydrographs that use B(HN)
                    ' would otherwise read the altered flows.
                    H(i, B(HN), j) = Qtemp(i, j)
                Next i
            Next j

            RN(HN) = RNBak
            PondConnect(HN) = True

        End If

        ProgressBar.Value = 0

        Progress.Text = My.Resources.Pond_Progress_
        
        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' OGR is only marked as a reservoir after a solved run, so Cancel or close still wipes a
        ' slot that never solved.
        If NoSolution Then
            NoSolution = False
            Cancel.Focus()
        Else
            OGR(HN) = EnumOGR.HydroApp_Reservoir
            Plot.Enabled = True
            Plot.Focus()
        End If
		
	End Sub
	
    Private Sub PEDIT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _PEDIT_1.Click, _PEDIT_0.Click

        ' Maps the clicked button back to its list position, 0 for the upper pond and 1 for the
        ' connected pond.
        Dim Index As Short = PEDIT.IndexOf(eventSender)

        If Index = 0 Then 'UPPER POND

            ' Inflow is written before the check, so it changes even when the pond is rejected.
            ' RN(HN) holds the edited pond only while the editor is open: OK stores the choice.
            Dim RNKeep As Short = RN(HN)
            RNO = PONDLIST.SelectedIndex + 1
            RN(HN) = RNO
            Inflow = HHVal(INFLOW1.Text)
            If RNO <= 0 Or RNO > MaxPonds Or RV(RNO) = vbNullString Then
                RN(HN) = RNKeep
                Msg = My.Resources.Pond_Invalid_pond_
                Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                PONDLIST.Focus()
                Exit Sub
            End If

            System.Windows.Forms.Application.DoEvents()
            PondForm.ShowDialog()
            System.Windows.Forms.Application.DoEvents()
            RN(HN) = RNKeep

        Else 'CONNECTION POND

            ' Same pattern as the upper pond, but the borrowed slot is InterRN(HN), restored on
            ' rejection and after the editor closes.
            Dim InterRNKeep As Short = InterRN(HN)
            RNO = ConnectPond.SelectedIndex + 1
            InterRN(HN) = RNO
            Inflow = HHVal(INFLOW1.Text)
            If RNO <= 0 Or RNO > MaxPonds Or RV(RNO) = vbNullString Then
                InterRN(HN) = InterRNKeep
                Msg = My.Resources.Pond_Invalid_Connected_pond_
                Call MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                ConnectPond.Focus()
                Exit Sub
            End If

            System.Windows.Forms.Application.DoEvents()
            PondForm.ShowDialog()
            System.Windows.Forms.Application.DoEvents()
            InterRN(HN) = InterRNKeep

        End If
		
	End Sub

    Private Sub PLOT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Plot.Click
        ' Wait cursor covers the time taken to open the plot dialog.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        HYDPLOT.ShowDialog()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
	
    Private Sub PONDLIST_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PONDLIST.SelectedIndexChanged
        Dim i As Short

        ' RNO follows the list even in connected mode, but WETPOND only shows stages in plain
        ' mode.
        RNO = PONDLIST.SelectedIndex + 1

        If PondConnect(HN) = False Then


            WETPOND.Items.Clear()


            ' Item 0 is the dry pond at stage row 0, and items 1 to PondPts list elevation and
            ' outflow, so the item index equals the stage row used by StartElev and the OK outflow
            ' check.
            WETPOND.Items.Add(HHVB6.Format(ELE(0, RNO).Value, UnitFormat) & My.Resources.Pond_____Stage_0__Dry_pond)
            For i = 1 To PondPts
                WETPOND.Items.Add(String.Format(My.Resources.Pond__0_____Qout____1__2, HHVB6.Format(ELE(i, RNO).Value, UnitFormat), HHVB6.Format(DIS(i, RNO).Value, UnitFormat), FlowCfs2Cms.Unit))

            Next i

            ' Each pond change resets the starting stage to the dry pond.
            WETPOND.Text = WETPOND.Items(0).ToString

        End If

    End Sub

    Private Sub PONDLIST_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PONDLIST.Enter

        EDITHYD()
    End Sub
	
    ''' <summary>
    ''' Focusing any picker invalidates the last computed result through EDITHYD.
    ''' </summary>
    Private Sub WETPOND_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles WETPOND.Enter
        EDITHYD()
    End Sub
End Class
