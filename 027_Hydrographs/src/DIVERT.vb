' Dialog that splits one inflow hydrograph into two outflow hydrographs and records how the flow
' is divided: by constant flow, by ratio, by a reservoir outlet structure, or by a first-flush
' volume. Load fills the structure list and calls DIVERT_Activated. That method either reads an
' existing diversion (DiversionEdit = 1) or proposes the next two empty rows after the inflow.
' OK_Click validates the entries, links the three hydrographs through the shared a, B and C
' arrays, writes both outflow rows and runs DIVERTCALC. On a new diversion the shared HN moves
' from the inflow to the first outflow, and any edit disables Plot until OK recomputes.
#Region "Imports statements"
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks
#End Region

Friend Class DIVERT
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Holds the inflow hydrograph number while HN is switched to the first outflow, so that failed
	''' checks can put HN back.
	''' </summary>
	Dim HNTemp As Short
	''' <summary>
	''' Reservoir number of the inflow, set in DIVERT_Activated only when the inflow is a reservoir;
	''' the structure checks in OK_Click read it.
	''' </summary>
	Dim PondNo As Short
	
	''' <summary>
	''' Any edit re-enables OK and disables Plot, so the plot cannot be opened on results older than
	''' the current entries until OK recomputes them.
	''' </summary>
	Private Sub EDITHYD()
		OK.Enabled = True
		Plot.Enabled = False
	End Sub
	
	Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub
	
    Private Sub ComboPond_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboPond.Enter
		EDITHYD()
	End Sub
	
	Private Sub DESCR1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DESCR1.Enter
		AutoSelectText(DESCR1)
		EDITHYD()
	End Sub
	
	Private Sub DESCR2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DESCR2.Enter
		AutoSelectText(DESCR2)
		EDITHYD()
	End Sub
	
	''' <summary>
	''' Called from DIVERT_Load rather than from an event. It resets the controls, fills both
	''' outflow lists with every hydrograph row, then either loads the existing diversion or
	''' proposes new outflow rows.
	''' </summary>
	Private Sub DIVERT_Activated()
		Dim i As Short
		OUTFLOW1.Enabled = True
		OUTFLOW2.Enabled = True
		OUTFLOW1.Items.Clear()
		OUTFLOW2.Items.Clear()
		Q.Enabled = True
		ByVol.Enabled = True
		Ratio.Enabled = True
		ComboPond.Enabled = True
		Label4.Visible = False
        'fill first flush outflow combo box numbers
		
		If DiversionEdit = 1 Then
			' When editing from the second outflow row, HN moves to its partner B(HN). The rest of
			' this method and OK_Click then work from the first outflow, whose C is itself and
			' whose a is the inflow.
			If OGR(HN) = Enums.EnumOGR.HydroApp_Diversion2 Then
				HN = B(HN)
			End If
			
		End If
		
        For i = 0 To DX - 1
            OUTFLOW1.Items.Add(Str(i + 1) & " - " & EnumFuncs.EnumToString(GetType(Enums.EnumOGR), OGR(i + 1), True))
        Next i
        'fill first flush outflow combo box numbers
        For i = 0 To DX - 1
            OUTFLOW2.Items.Add(Str(i + 1) & " - " & EnumFuncs.EnumToString(GetType(Enums.EnumOGR), OGR(i + 1), True))
        Next i
		' FIndex is set back to 2 when it exceeds IDF, before it indexes QPK below.
		If FIndex > IDF Then FIndex = 2
		
		If DiversionEdit = 1 Then
			' In edit mode the label and QPEAK show the inflow a(HN), not the outflow row being
			' edited.
			HydNoLabel.Text = String.Format(My.Resources.DIVERT_Divert_hydrograph_0____Qp____1_2_, Str(a(HN)), HHVB6.Format(QPK(a(HN), FIndex).Value, "0.00"), FlowCfs2Cms.Unit)
			QPEAK = QPK(a(HN), FIndex).EngValue
			DESCR1.Text = HYDID(C(HN))
			DESCR2.Text = HYDID(B(HN))
			OUTFLOW1.Text = OUTFLOW1.Items.Item(C(HN) - 1).ToString
			OUTFLOW2.Text = OUTFLOW2.Items.Item(B(HN) - 1).ToString
			OUTFLOW1.Enabled = False
			OUTFLOW2.Enabled = False
			
			' The pond number comes from InterRN when the inflow is pond-connected, else from RN.
			' Label4 shows RV for it, and the structure option is offered only for a reservoir
			' inflow.
			If OGR(a(HN)) = Enums.EnumOGR.HydroApp_Reservoir Then 'Reservoir
				If PondConnect(a(HN)) Then
					PondNo = InterRN(a(HN))
				Else
					PondNo = RN(a(HN))
				End If
				Label4.Text = RV(PondNo)
				OptionPondStruct.Enabled = True
				ComboPond.Enabled = False
			Else
				OptionPondStruct.Enabled = False
				ComboPond.Enabled = False
				Label4.Text = " "
			End If
			
			' DivertMethod 1 is constant Q, 2 is ratio, 3 is outlet structure and 4 is first-flush
			' volume; any other value falls back to constant Q.
			If DivertMethod(C(HN)) = 1 Then
				OptionQ.Checked = True
				Q.Text = HHVB6.Format(DivertQ(C(HN)).Value, "0.00")
				OptionRatio.Checked = False
				OptionVol.Checked = False
				Ratio.Enabled = False
				OptionPondStruct.Checked = False
				ComboPond.Enabled = False
				ByVol.Enabled = False
			ElseIf DivertMethod(C(HN)) = 2 Then 
				OptionQ.Checked = False
				Q.Enabled = False
				OptionVol.Checked = False
				ByVol.Enabled = False
				OptionRatio.Checked = True
				Ratio.Text = HHVB6.Format(DivertRatio(C(HN)), "0.00")
				OptionPondStruct.Checked = False
				ComboPond.Enabled = False
			ElseIf DivertMethod(C(HN)) = 3 Then 
				OptionQ.Checked = False
				Q.Enabled = False
				OptionRatio.Checked = False
				OptionVol.Checked = False
				Ratio.Enabled = False
				ByVol.Enabled = False
				' Setting Checked fires OptionPondStruct_CheckedChanged, which resets ComboPond to
				' index 0. The saved structure is selected only afterwards, so these two lines
				' must stay in this order.
				OptionPondStruct.Checked = True
				' The combo index equals the structure number, because Load adds the prompt at
				' index 0 and then structures 1 to 9.
				ComboPond.SelectedIndex = DivertStruct(C(HN))
				ComboPond.Enabled = True
				Label4.Visible = True
			ElseIf DivertMethod(C(HN)) = 4 Then 
				OptionQ.Checked = False
				Q.Enabled = False
				OptionVol.Checked = True
				OptionRatio.Checked = False
				Ratio.Enabled = False
				ByVol.Enabled = True
				ByVol.Text = HHVB6.Format(DivertVol(C(HN)).Value, "0")
				OptionPondStruct.Checked = False
				ComboPond.Enabled = False
			Else
				OptionQ.Checked = True
				Q.Enabled = True
				OptionRatio.Checked = False
				Ratio.Enabled = False
				OptionVol.Checked = False
				ByVol.Enabled = False
				OptionPondStruct.Checked = False
				ComboPond.Enabled = True
			End If
		Else
			HydNoLabel.Text = String.Format(My.Resources.DIVERT_Divert_hydrograph_0____Qp____1_2_, Str(HN), HHVB6.Format(QPK(HN, FIndex).Value, "0.00"), FlowCfs2Cms.Unit)
			QPEAK = QPK(HN, FIndex).EngValue
			
			'first flush outflow hydrograph numbers
			For i = (HN + 1) To DX
				If OGR(i) = 0 Then
					OUTFLOW1.Text = HHVB6.Format(i, "0") & My.Resources.DIVERT____Diversion
					Exit For
				End If
			Next i
			' Continues from the row after outflow 1. If the first loop found nothing, i is DX +
			' 1, this loop does not run, and OUTFLOW2 stays blank.
			For i = (i + 1) To DX
				If OGR(i) = 0 Then
					OUTFLOW2.Text = HHVB6.Format(i, "0") & My.Resources.DIVERT____Diversion
					Exit For
				End If
			Next i
			
			' Checking OptionQ runs its handler, which disables ComboPond; the reservoir test
			' below sets the combo's final state.
			OptionQ.Checked = True
			Q.Enabled = True
			Q.Text = String.Empty
			OptionRatio.Checked = False
			Ratio.Enabled = False
			ByVol.Enabled = False
			OptionPondStruct.Checked = False
			ComboPond.Enabled = True
			
			If OGR(HN) = Enums.EnumOGR.HydroApp_Reservoir Then 
				If PondConnect(HN) Then
					PondNo = InterRN(HN)
				Else
					PondNo = RN(HN)
				End If
				Label4.Text = RV(PondNo)
				' Index 0 is the prompt, so a structure must still be chosen.
				ComboPond.SelectedIndex = 0
				ComboPond.Enabled = False
				OptionPondStruct.Enabled = True
			Else
				Label4.Text = " "
				OptionPondStruct.Enabled = False
				ComboPond.Enabled = False
			End If
		End If
		Plot.Enabled = False
		OK.Enabled = True
		Cancel.Enabled = True
	End Sub
	
    Private Sub DIVERT_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Handler for FormClosed event.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            Cancel_Click(sender, e)
            mainmen1.GetCurrentInstance.ActivateMainmen1(sender, e)
            ' The two outflows are new rows of the table, not the row it refreshes.
            If mainmen1.GetCurrentInstance.Tab1.SelectedIndex = 1 Then mainmen1.GetCurrentInstance.FillGridData_TGrid()
        End If
    End Sub

	Private Sub DIVERT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Centres the form on the primary screen: it converts the screen and form sizes to twips,
        ' halves the difference and converts back. Only X and Y are applied, so the size is
        ' unchanged.
        Me.SetBounds(VB6Compatability.TwipsToPixelsX((VB6Compatability.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6Compatability.PixelsToTwipsX(Me.Width)) / 2), VB6Compatability.TwipsToPixelsY((VB6Compatability.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6Compatability.PixelsToTwipsY(Me.Height)) / 2), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        ComboPond.Items.Clear()
        ' Index k holds structure k (1-4 culvert/orifice A-D, 5-7 weir A-C, 8 perforated riser, 9
        ' exfiltration); DivertStruct and the checks in OK_Click rely on this numbering.
        ComboPond.Items.Add(My.Resources.DIVERT_Please_choose___)
        ComboPond.Items.Add(My.Resources.DIVERT_1__Culv_Orif_A)
        ComboPond.Items.Add(My.Resources.DIVERT_2__Culv_Orif_B)
        ComboPond.Items.Add(My.Resources.DIVERT_3__Culv_Orif_C)
        ComboPond.Items.Add(My.Resources.DIVERT_4__Culv_Orif_D)
        ComboPond.Items.Add(My.Resources.DIVERT_5__Weir_A)
        ComboPond.Items.Add(My.Resources.DIVERT_6__Weir_B)
        ComboPond.Items.Add(My.Resources.DIVERT_7__Weir_C)
        ComboPond.Items.Add(My.Resources.DIVERT_8__Perf_Riser)
        ComboPond.Items.Add(My.Resources.DIVERT_9__Exfiltration)

        OptionQ.Text = String.Format(My.Resources.Divert_ConstQ_Unit_Label, FlowCfs2Cms.Unit)
        OptionVol.Text = String.Format(My.Resources.Divert_FirstFlushVol_Unit_Label, VolCuft2Cum.Unit)

        ' Runs after the combo items exist, since DIVERT_Activated selects indexes in ComboPond.
        DIVERT_Activated()
    End Sub

	Private Sub OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click
		Dim PV As Short
		Dim PV1 As Short
		Dim i2 As Short
		
		' Set before any check, so even a rejected entry marks the project as changed.
		INeedSaved = True
		'Error checking
		
        For PV = 1 To Len(DESCR1.Text)
            If Asc(VB.Right(DESCR1.Text, PV)) = 34 Then
                Msg = My.Resources.HydroApp_Cannot_use_quotes_in_descriptions_
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                DESCR1.Focus()
                Exit Sub
            End If
        Next PV

        For PV1 = 1 To Len(DESCR2.Text)
            If Asc(VB.Right(DESCR2.Text, PV1)) = 34 Then
                Msg = My.Resources.HydroApp_Cannot_use_quotes_in_descriptions_
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                DESCR2.Focus()
                Exit Sub
            End If
        Next PV1

        ' And does not short-circuit, so Q is parsed even when another method is chosen; a zero or
        ' negative value is rejected only when OptionQ is checked.
        If CSng(HHVal(Q.Text)) <= 0 And OptionQ.Checked = True Then
            Msg = My.Resources.DIVERT_Q_must_be_greaterthan_0
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            Q.Focus()
            Exit Sub
        End If
		
		' The ratio must lie strictly between 0 and 1: 0.25 passes, while 0 and 1 are rejected.
		If (OptionRatio.Checked = True And (HHVal(Ratio.Text) >= 1 Or HHVal(Ratio.Text) <= 0)) Then
            Msg = My.Resources.DIVERT_Ratio_must_be_between_0_and_1_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            Ratio.Focus()
            Exit Sub
        End If
		
        If CSng(HHVal(ByVol.Text)) <= 0 And OptionVol.Checked = True Then
            Msg = My.Resources.DIVERT_Volume_must_be_greaterthan_0
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            ByVol.Focus()
            Exit Sub
        End If
		
		' Only a new diversion checks and links rows; in edit mode the links read by
		' DIVERT_Activated stay as they are.
		If DiversionEdit <> 1 Then
            ' Both outflows must come after the inflow, and outflow 2 after outflow 1. With inflow
            ' 4, outflows 5 and 7 pass, while 7 and 5 fail.
            If HHVal(OUTFLOW1.Text) <= HN Then
                Msg = My.Resources.DIVERT_Outflow_hydrograph_number_must_be_greater_than_inflow_hydrograph_number & Str(HN) & "."
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                OUTFLOW1.Focus()
                Exit Sub
            End If
            If HHVal(OUTFLOW2.Text) <= HN Then
                Msg = My.Resources.DIVERT_Inflow_hydrograph_number_must_be_greater_than_inflow_hydrograph_number & Str(HN) & "."
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                OUTFLOW2.Focus()
                Exit Sub
            End If
            If HHVal(OUTFLOW2.Text) <= HHVal(OUTFLOW1.Text) Then
                Msg = My.Resources.DIVERT_2nd_outflow_hydrograph_number_must_be_greater_than_1st_outflow_
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                OUTFLOW2.Focus()
                Exit Sub
            End If

            ' From here on HN names the first outflow. For both outflows, a is the inflow and C is
            ' the row itself, while B points at the partner row, so either row leads to the other.
            HNTemp = HN
			
			HN = HHVal(OUTFLOW1.Text)
			a(HN) = HNTemp
			B(HN) = HHVal(OUTFLOW2.Text)
			C(HN) = HN
			
			a(HHVal(OUTFLOW2.Text)) = HNTemp
			B(HHVal(OUTFLOW2.Text)) = HN
            C(HHVal(OUTFLOW2.Text)) = HHVal(OUTFLOW2.Text)
        End If
		'hydrograph settings
        If OptionQ.Checked = True Then
            DivertMethod(HN) = 1
        ElseIf OptionRatio.Checked = True Then
            DivertMethod(HN) = 2
        ElseIf OptionPondStruct.Checked = True Then
            DivertMethod(HN) = 3
            If HHVal(ComboPond.Text) < 1 Then
                Msg = My.Resources.DIVERT_Please_choose_outlet_structure_
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                ComboPond.Focus()
                ' Failures after the relinking put HN back to the inflow for a new diversion, so a
                ' retry starts again from the inflow.
                If DiversionEdit = 0 Then HN = HNTemp
                Exit Sub
            End If
        ElseIf OptionVol.Checked = True Then
            DivertMethod(HN) = 4
            ' Walks every index from IDF down to 1 and tests only the active ones. The first-flush
            ' volume must be below the inflow volume for each, e.g. an inflow volume of 1200
            ' rejects 1200 and accepts 1199.
            FI = IDF
            Do While FI >= 1
                If ACTIVEP(FI) = True Then
                    If HHVal(ByVol.Text) >= Vol(a(HN), FI).Value Then
                        Msg = String.Format(My.Resources.DIVERT_Volume_cannot_exceed__0__cuft, HHVB6.Format(Vol(a(HN), FI).Value, Printmod2.FormatTable(Vol(a(HN), FI).Value)))
                        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                        ByVol.Focus()
                        If DiversionEdit = 0 Then HN = HNTemp
                        Exit Sub
                    End If
                End If
                FI = FI - 1
            Loop
        End If
		'write data into hydrograph
		HYDID(HN) = DESCR1.Text
        If HYDID(HN) = vbNullString Then HYDID(HN) = My.Resources.HydroApp__no_description_
        DivertQ(HN).Value = HHVal(Q.Text)
		DivertRatio(HN) = HHVal(Ratio.Text)
		DivertStruct(HN) = HHVal(ComboPond.Text)
		DivertVol(HN).Value = HHVal(ByVol.Text)
		AR(HN) = 0
		CN(HN) = 0
		BS(HN) = 0
		HYL(HN).EngValue = 0
		DIST(HN) = Enums.EnumDIST.NONE
		TcMethod(HN) = Enums.EnumTcMethod.NONE
		TC(HN) = 0
		DUR(HN) = DUR(a(HN))
		STDUR(HN) = 0
		RLF(HN) = 0
		ALF(HN) = 0
		RN(HN) = 0
		CL(HN).EngValue = 0
		CV(HN) = 0
		OGR(HN) = Enums.EnumOGR.HydroApp_Diversion1
		
		HYDID(B(HN)) = DESCR2.Text
        If HYDID(B(HN)) = vbNullString Then HYDID(B(HN)) = My.Resources.HydroApp__no_description_
        DivertQ(B(HN)).Value = HHVal(Q.Text)
		DivertRatio(B(HN)) = HHVal(Ratio.Text)
		DivertStruct(B(HN)) = HHVal(ComboPond.Text)
		DivertVol(B(HN)).Value = HHVal(ByVol.Text)
		DivertMethod(B(HN)) = DivertMethod(HN)
		AR(B(HN)) = 0
		CN(B(HN)) = 0
		BS(B(HN)) = 0
		HYL(B(HN)).EngValue = 0
		DIST(B(HN)) = Enums.EnumDIST.NONE
		TcMethod(B(HN)) = Enums.EnumTcMethod.NONE
		TC(B(HN)) = 0
		DUR(B(HN)) = DUR(a(HN))
		STDUR(B(HN)) = 0
		RLF(B(HN)) = 0
		ALF(B(HN)) = 0
		RN(B(HN)) = 0
		CL(B(HN)).EngValue = 0
		CV(B(HN)) = 0
		OGR(B(HN)) = Enums.EnumOGR.HydroApp_Diversion2

		'exit if valid struc or orif selected and orif has already been extracted
        i2 = DivertStruct(HN)
        If OptionPondStruct.Checked = True Then
            Select Case i2
                ' Structures 1-4 index CSM directly, and 5-8 map to weir slots 1-4 in WSM, e.g. 6
                ' checks WSM(2, PondNo); a true flag rejects the choice.
                Case 1, 2, 3, 4
                    If CSM(i2, PondNo) Then
                        Msg = My.Resources.DIVERT_Cannot_divert_multi_stage_structures__Use_Culvert_A_
                        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                        ComboPond.SelectedIndex = 0
                        ComboPond.Focus()
                        If DiversionEdit = 0 Then HN = HNTemp
                        Exit Sub
                    End If
                Case 5, 6, 7, 8
                    If WSM(i2 - 4, PondNo) Then
                        Msg = My.Resources.DIVERT_Cannot_divert_multi_stage_structures__Use_Culvert_A_
                        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                        ComboPond.SelectedIndex = 0
                        ComboPond.Focus()
                        If DiversionEdit = 0 Then HN = HNTemp
                        Exit Sub
                    End If
                ' Exfiltration needs a nonzero rate and must not already be extracted for this
                ' pond according to ExtractExfilOutflow.
                Case 9
                    If EXFILRATE(PondNo).EngValue = 0.0# Then
                        Msg = My.Resources.DIVERT_This_pond_does_not_have_a_valid_exfiltration_component_
                        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                        ComboPond.SelectedIndex = 0
                        ComboPond.Focus()
                        If DiversionEdit = 0 Then HN = HNTemp
                        Exit Sub
                    End If
                    If ExtractExfilOutflow(PondNo) Then
                        Msg = My.Resources.DIVERT_Exfiltration_component_has_already_been_removed_from_this_hydrograph_
                        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                        ComboPond.SelectedIndex = 0
                        ' Only this branch rereads the cleared combo into DivertStruct(HN).
                        DivertStruct(HN) = HHVal(ComboPond.Text)
                        ComboPond.Focus()
                        If DiversionEdit = 0 Then HN = HNTemp
                        Exit Sub
                    End If
            End Select
        End If
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        DIVERTCALC()
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
    	
		' After a successful run the form is in edit mode, so another OK keeps the current links
		' instead of relinking, and Plot becomes available.
		DiversionEdit = 1
		Plot.Enabled = True
		Plot.Focus()
	End Sub
	
    Private Sub OptionPondStruct_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptionPondStruct.CheckedChanged
        ' CheckedChanged also fires for the button losing its check, so each option handler acts
        ' only on the one being checked.
        If eventSender.Checked Then
            EDITHYD()
            Q.Enabled = False
            Ratio.Enabled = False
            ByVol.Enabled = False
            ComboPond.Enabled = True
            ' Forces a fresh structure choice; DIVERT_Activated relies on setting the saved index
            ' after this handler runs.
            ComboPond.SelectedIndex = 0
            ComboPond.Focus()
            Label4.Visible = True
        End If
    End Sub
	Private Sub OptionQ_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptionQ.CheckedChanged
		If eventSender.Checked Then
			EDITHYD()
			Q.Enabled = True
			Ratio.Enabled = False
			ByVol.Enabled = False
			Label4.Visible = False
			ComboPond.Enabled = False
			Q.Focus()
		End If
	End Sub
	
	Private Sub OptionRatio_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptionRatio.CheckedChanged
		If eventSender.Checked Then
			EDITHYD()
			Label4.Visible = False
			Q.Enabled = False
			Ratio.Enabled = True
			ByVol.Enabled = False
			ComboPond.Enabled = False
			Ratio.Focus()
		End If
	End Sub
	Private Sub OptionVol_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptionVol.CheckedChanged
		If eventSender.Checked Then
			EDITHYD()
			Label4.Visible = False
			Q.Enabled = False
			ByVol.Enabled = True
			Ratio.Enabled = False
			ComboPond.Enabled = False
			ByVol.Focus()
		End If
	End Sub
	
	Private Sub OUTFLOW1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OUTFLOW1.Enter
		EDITHYD()
	End Sub
	
	Private Sub OUTFLOW2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OUTFLOW2.Enter
		EDITHYD()
	End Sub
	
	Private Sub PLOT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Plot.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Opens the plot modally while a wait cursor is held over this form.
        HYDPLOT.ShowDialog()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub Q_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Q.Enter
        AutoSelectText(Q)
        EDITHYD()
    End Sub

    Private Sub Ratio_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ratio.Enter
        AutoSelectText(Ratio)
        EDITHYD()
    End Sub

    Private Sub ByVol_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ByVol.Enter
        AutoSelectText(ByVol)
        EDITHYD()
    End Sub

End Class
