''' <summary>
''' Edits one channel-reach routing entry, stored at slot HN of the shared hydrograph arrays,
''' through a modal dialog. REACH_Load fills the shape and Manning's n lists, then REACH_Activated
''' copies the slot's stored values into the controls and enables only the fields the stored shape
''' uses. Entering any input runs EDITHYD, which disables Plot so a plot can only follow a fresh OK.
''' OK_Click validates the inputs, writes them back to the arrays, derives the routing coefficients
''' x and m, and runs PreReach and then REACHHYD before marking the slot as a reach and enabling
''' Plot. Cancel, or any close without an OK result, resets the slot only while OGR(HN) is still 0.
''' </summary>
Friend Class REACH
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' When Ok is enabled the dialog closes with a Cancel result, and if OGR(HN) is still 0 the
	''' fields this form writes are first reset to blank or zero. When Ok is disabled the click
	''' instead re-enables editing and moves focus to Ok.
	''' </summary>
	Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
		
		If Ok.Enabled Then
			If OGR(HN) = 0 Then
				HYDID(HN) = String.Empty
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
			DialogResult = System.Windows.Forms.DialogResult.Cancel
			Me.Close()
		Else
			EDITHYD()
			Ok.Focus()
		End If
		
	End Sub
	
	''' <summary>
	''' Each input's Enter handler follows this pattern: select the existing text so typing replaces
	''' it, then call EDITHYD so Plot stays off until OK recomputes the routing.
	''' </summary>
	Private Sub COEFFM_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles COEFFM.Enter
		
		Call AutoSelectText(Me.COEFFM)
		EDITHYD()
		
	End Sub
	
	Private Sub COEFFX_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles COEFFX.Enter
		
		Call AutoSelectText(Me.COEFFX)
		EDITHYD()
		
	End Sub
	
	Private Sub DESCR_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DESCR.Enter
		
		Call AutoSelectText(Me.DESCR)
		EDITHYD()
		
	End Sub
	
	''' <summary>
	''' Marks the form as edited. Plot is disabled because the routed hydrograph in memory may no
	''' longer match the fields.
	''' </summary>
	Private Sub EDITHYD()
		
		Ok.Enabled = True
		Plot.Enabled = False
		
	End Sub
	
	''' <summary>
	''' No event is attached to this method. Only REACH_Load calls it, after the REACHKIND and
	''' REACHN lists are filled, because the steps below index into both lists.
	''' </summary>
	Private Sub REACH_Activated()
		
		' Every geometry and coefficient field starts out enabled; the shape Select below then
		' disables the ones the stored shape does not use.
		REACHS.Enabled = True
		REACHN.Enabled = True
		REACHB.Enabled = True
		REACHZ.Enabled = True
		REACHD.Enabled = True
		COEFFX.Enabled = True
		COEFFM.Enabled = True
		INFLOW1.Items.Clear()
		' Lists hydrographs 1 through HN - 1 as possible inflows, so list position i holds
		' hydrograph i + 1. For HN = 4 the items are 1, 2 and 3. Both the selection below and
		' OK_Click depend on this offset.
		For i As Short = 0 To HN - 2 Step 1
			INFLOW1.Items.Add(Str(i + 1) & " - " & EnumToString(GetType(EnumOGR), OGR(i + 1), True))
		Next i
		HydNo.Text = Str(HN)
		DESCR.Text = HYDID(HN)
		' A stored value of zero or less is shown as an empty field rather than 0, so OK_Click's
		' validation asks for it. The same rule applies to each field below.
		If CL(HN).EngValue > 0 Then
			LENGTH.Text = CStr(CL(HN).Value)
		Else
			LENGTH.Text = String.Empty
		End If
		If BS(HN) > 0 Then
			REACHS.Text = BS(HN)
		Else
			REACHS.Text = String.Empty
		End If
		' An unset Manning's n defaults to the first list entry, 0.009.
		If CN(HN) = 0 Then 
			REACHN.Text = REACHN.Items(0).ToString
		Else
			REACHN.Text = CN(HN)
		End If
		If HYL(HN).EngValue > 0 Then
			REACHB.Text = CStr(HYL(HN).Value)
		Else
			REACHB.Text = String.Empty
		End If
		If CV(HN) > 0 Then
			REACHZ.Text = CV(HN)
		Else
			REACHZ.Text = String.Empty
		End If
		' AR is kept in the stored length unit and scaled by LengthFt2M.Factor for display.
		' OK_Click divides by the same factor when saving, so the value round-trips.
		If AR(HN) > 0 Then
			REACHD.Text = AR(HN) * LengthFt2M.Factor
		Else
			REACHD.Text = String.Empty
		End If
		If REACHX(HN) > 0 Then
			COEFFX.Text = HHVB6.Format(REACHX(HN), "0.000")
		Else
			COEFFX.Text = String.Empty
		End If
		If REACHM(HN) > 0 Then
			COEFFM.Text = HHVB6.Format(REACHM(HN), "0.000")
		Else
			COEFFM.Text = String.Empty
		End If
		Label_BottomWidth.Text = String.Format(My.Resources.Reach_Bottom_Width_Unit_Label, LengthFt2M.Unit)
		' Item indexes 0 to 4 match the order in which REACH_Load adds the shapes, so reordering
		' those Add calls would show the wrong shape here. Rectangular pins side slope to 0,
		' triangular pins bottom width to 0 and has no depth, and circular relabels the width
		' field as pipe diameter.
		Select Case REACHTYPE(HN)
			Case EnumREACHTYPE.Reach_Trapezoidal
				REACHKIND.Text = REACHKIND.Items(0).ToString
				REACHB.Enabled = True
				REACHZ.Enabled = True
				REACHD.Enabled = True
				COEFFX.Enabled = False
				COEFFM.Enabled = False
			Case EnumREACHTYPE.HydroApp_Rectangular
				REACHKIND.Text = REACHKIND.Items(1).ToString
				REACHB.Enabled = True
				REACHZ.Text = 0
				REACHZ.Enabled = False
				REACHD.Enabled = True
				COEFFX.Enabled = False
				COEFFM.Enabled = False
			Case EnumREACHTYPE.Reach_Triangular
				REACHKIND.Text = REACHKIND.Items(2).ToString
				REACHB.Text = 0
				REACHB.Enabled = False
				REACHZ.Enabled = True
				REACHD.Text = My.Resources.HydroApp_n_a
				REACHD.Enabled = False
				COEFFX.Enabled = False
				COEFFM.Enabled = False
			Case EnumREACHTYPE.HydroApp_Circular
				REACHKIND.Text = REACHKIND.Items(3).ToString
				Label_BottomWidth.Text = String.Format(My.Resources.Reach_Pipe_diameter__0______, LengthFt2M.Unit)
				REACHB.Enabled = True
				REACHZ.Enabled = False
				REACHZ.Text = My.Resources.HydroApp_n_a
				REACHD.Text = My.Resources.HydroApp_n_a
				REACHD.Enabled = False
				COEFFX.Enabled = False
				COEFFM.Enabled = False
			Case EnumREACHTYPE.HydroApp_Known_x___m
				REACHKIND.Text = REACHKIND.Items(4).ToString
				REACHB.Enabled = False
				REACHS.Enabled = False
				REACHN.Enabled = False
				REACHZ.Enabled = False
				REACHD.Enabled = False
				COEFFX.Enabled = True
				COEFFM.Enabled = True
			' Any other stored type, including an unset one, is shown as trapezoidal.
			Case Else
				REACHKIND.Text = REACHKIND.Items(0).ToString
				COEFFX.Enabled = False
				COEFFM.Enabled = False
		End Select
		
		a(HN) = 0
		' With no stored inflow (B = 0), the hydrograph just before this one is proposed. For HN =
		' 5, item 3 is hydrograph 4, and DUR(4) gives the time interval. Otherwise item B - 1 is
		' hydrograph B itself.
		If B(HN) = 0 Then
			INFLOW1.Text = INFLOW1.Items(HN - 2).ToString
			TIMEINT.Text = String.Format(My.Resources.HydroApp_Time_Interval____0__min, Str(DUR(HN - 1)))
		Else
			INFLOW1.Text = INFLOW1.Items(B(HN) - 1).ToString
			TIMEINT.Text = String.Format(My.Resources.HydroApp_Time_Interval____0__min, Str(DUR(B(HN))))
		End If
		
		Plot.Enabled = False
		Ok.Enabled = True
		Cancel.Enabled = True
		
		DESCR.Focus()
		
	End Sub
	
	Private Sub REACH_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Centers the form on the primary screen, converting through twips and back. Only X and Y
		' are set, so the size is unchanged.
		Me.SetBounds(VB6Compatability.TwipsToPixelsX((VB6Compatability.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6Compatability.PixelsToTwipsX(Me.Width)) / 2), VB6Compatability.TwipsToPixelsY((VB6Compatability.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6Compatability.PixelsToTwipsY(Me.Height)) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
		
		REACHKIND.Items.Clear()
		REACHKIND.Items.Add(My.Resources.Reach_Trapezoidal)
		REACHKIND.Items.Add(My.Resources.HydroApp_Rectangular)
		REACHKIND.Items.Add(My.Resources.Reach_Triangular)
		REACHKIND.Items.Add(My.Resources.HydroApp_Circular)
		REACHKIND.Items.Add(My.Resources.HydroApp_Known_x___m)
		' Fixed Manning's n choices, each formatted to three decimals. The first entry is the
		' default REACH_Activated shows when CN is 0. OK_Click reads n from the combo text, not
		' from its index.
		REACHN.Items.Clear()
		REACHN.Items.Add(HHVB6.Format(0.009, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.01, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.011, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.012, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.013, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.014, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.015, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.016, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.017, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.018, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.019, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.02, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.025, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.03, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.035, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.04, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.045, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.05, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.055, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.06, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.065, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.07, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.075, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.08, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.085, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.09, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.1, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.2, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.3, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.4, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.5, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.6, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.7, "0.000"))
		REACHN.Items.Add(HHVB6.Format(0.8, "0.000"))
		' These unit labels are set once here. The width label is rewritten later because circular
		' reaches relabel it as pipe diameter.
		Label_MaxDepth.Text = String.Format(My.Resources.Reach_MaxDepth_Unit_Label, LengthFt2M.Unit)
		Label_ReachLength.Text = String.Format(My.Resources.Reach_Reach_Length_Unit_Label, LengthFt2M.Unit)
		
		REACH_Activated()
		
	End Sub
	
	''' <summary>
	''' Any close without an OK result, including the window's close box, runs the Cancel logic and
	''' then reactivates the main menu form. A slot already marked by OK_Click keeps its data
	''' because OGR(HN) is no longer 0.
	''' </summary>
	Private Sub REACH_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		If Not (DialogResult = System.Windows.Forms.DialogResult.OK) Then
			Cancel_Click(eventSender, eventArgs)
			mainmen1.GetCurrentInstance.ActivateMainmen1(eventSender, eventArgs)
		End If
	End Sub
	
	''' <summary>
	''' Each item text begins with the hydrograph number that REACH_Activated wrote. HHVal of the
	''' text is used as that number to look up the inflow's time interval in DUR.
	''' </summary>
	Private Sub INFLOW1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles INFLOW1.SelectedIndexChanged
		TIMEINT.Text = String.Format(My.Resources.HydroApp_Time_Interval____0__min, Str(DUR(HHVal(INFLOW1.Text))))
	End Sub
	
	Private Sub INFLOW1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles INFLOW1.Enter
		EDITHYD()
	End Sub
	
	Private Sub LENGTH_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LENGTH.Enter
		
		Call AutoSelectText(Me.LENGTH)
		EDITHYD()
		
	End Sub
	
	''' <summary>
	''' Each check below shows a message, focuses the offending field and exits, so nothing is
	''' written to the arrays until every check passes.
	''' </summary>
	Private Sub OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click
		Dim Z As Double
		Dim D As Double
		Dim R As Double
		Dim i As Short ' For loop index
		
		INeedSaved = True
		' Right(text, i) starts at character Len - i + 1, so as i runs from 1 to Len each
		' character is tested once. Code 34 is the double quote, which descriptions may not
		' contain.
		For i = 1 To Len(DESCR.Text) Step 1
			If Asc(Microsoft.VisualBasic.Right(DESCR.Text, i)) = 34 Then
				Msg = My.Resources.HydroApp_Cannot_use_quotes_in_descriptions_
				MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
				DESCR.Focus()
				Exit Sub
			End If
		Next i
		
		' The inflow must be an earlier hydrograph (1 to HN - 1), no higher than DX, and must have
		' a nonzero time interval in DUR.
		If HHVal(INFLOW1.Text) >= HN Then
			Msg = String.Format(My.Resources.Reach_Inflow_hydrograph_number_must_be_less_than_outflow_hydrograph_number_0__, Str(HN))
			MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
			INFLOW1.Focus()
			Exit Sub
		End If
		
		If HHVal(INFLOW1.Text) > DX Then
			Msg = My.Resources.HydroApp_Invalid_inflow_hydrograph
			MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
			INFLOW1.Focus()
			Exit Sub
		End If
		
		If HHVal(INFLOW1.Text) <= 0 Or HHVal(INFLOW1.Text) = HN Or DUR(HHVal(INFLOW1.Text)) = 0 Then
			Msg = My.Resources.HydroApp_Invalid_inflow_hydrograph
			MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
			INFLOW1.Focus()
			Exit Sub
		End If
		
		If HHVal(LENGTH.Text) <= 0 Then
			Msg = My.Resources.Reach_Invalid_Length
			MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
			LENGTH.Focus()
			Exit Sub
		End If
		
		' Branches on the displayed shape text, so that text must equal one of the resource
		' strings added in REACH_Load. Fields a shape does not use are overwritten with 0, n/a or
		' empty before the values are saved.
		Select Case REACHKIND.Text
			Case My.Resources.Reach_Trapezoidal, My.Resources.HydroApp_Rectangular
				COEFFX.Text = String.Empty
				COEFFM.Text = String.Empty
				If REACHKIND.Text = My.Resources.HydroApp_Rectangular Then
					REACHZ.Text = 0
				End If
				If HHVal(REACHS.Text) <= 0 Then
					Msg = My.Resources.HydroApp_Channel_slope_must_be___0_
					MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
					REACHS.Focus()
					Exit Sub
				End If
				If HHVal(REACHN.Text) <= 0 Or HHVal(REACHN.Text) >= 1 Then
					Msg = My.Resources.Reach_Manning_s_n_must_be_greaterthan_0_and_lessthan_1_
					MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
					REACHN.Focus()
					Exit Sub
				End If
				' The minimum bottom width is 5 stored length units, expressed in the display unit
				' through LengthFt2M.Factor.
				If HHVal(REACHB.Text) < 5 * LengthFt2M.Factor And Not (REACHKIND.Text = My.Resources.HydroApp_Circular) Then
					Msg = String.Format(My.Resources.Reach_Channel_bottom_width_must_be_greater_equal_0_1_, 5 * LengthFt2M.Factor, LengthFt2M.Unit)
					MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
					REACHB.Focus()
					Exit Sub
				End If
				If HHVal(REACHD.Text) <= 0 Then
					Msg = My.Resources.Reach_Channel_depth_must_be_greaterthan_0_
					MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
					REACHD.Focus()
					Exit Sub
				End If
			' For triangular sections the side slope is the only shape dimension, so it must be
			' positive. Bottom width is forced to 0 and depth is not used.
			Case My.Resources.Reach_Triangular
				COEFFX.Text = String.Empty
				COEFFM.Text = String.Empty
				REACHB.Text = 0
				REACHD.Text = My.Resources.HydroApp_n_a
				If HHVal(REACHS.Text) <= 0 Then
					Msg = My.Resources.HydroApp_Channel_slope_must_be___0_
					MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
					REACHS.Focus()
					Exit Sub
				End If
				If HHVal(REACHN.Text) <= 0 Or HHVal(REACHN.Text) >= 1 Then
					Msg = My.Resources.Reach_Manning_s_n_must_be_greaterthan_0_and_lessthan_1_
					MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
					REACHN.Focus()
					Exit Sub
				End If
				If HHVal(REACHZ.Text) <= 0 Then
					Msg = My.Resources.Reach_Side_slope_must_be_greater_equal_0_
					MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
					REACHZ.Focus()
					Exit Sub
				End If
			Case My.Resources.HydroApp_Circular
				COEFFX.Text = String.Empty
				COEFFM.Text = String.Empty
				REACHD.Text = My.Resources.HydroApp_n_a
				REACHZ.Text = My.Resources.HydroApp_n_a
				If HHVal(REACHN.Text) <= 0 Or HHVal(REACHN.Text) >= 1 Then
					Msg = My.Resources.Reach_Manning_s_n_must_be_greaterthan_0_and_lessthan_1_
					MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
					REACHN.Focus()
					Exit Sub
				End If
				If HHVal(REACHS.Text) <= 0 Then
					Msg = My.Resources.Reach_Pipe_slope_must_be_greaterthan_0_
					MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
					REACHS.Focus()
					Exit Sub
				End If
				' Pipe diameter must be at least 1 stored length unit, expressed in the display
				' unit.
				If HHVal(REACHB.Text) < 1 * LengthFt2M.Factor Then
					Msg = String.Format(My.Resources.Reach_Pipe_diameter_must_be_greater_equal_0_1_, 1 * LengthFt2M.Factor, LengthFt2M.Unit)
					MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
					REACHB.Focus()
					Exit Sub
				End If
			' For known x and m, the geometry fields are blanked so they save as 0. Only x is
			' checked to be positive.
			Case My.Resources.HydroApp_Known_x___m
				REACHS.Text = String.Empty
				REACHB.Text = String.Empty
				REACHZ.Text = String.Empty
				REACHD.Text = String.Empty
				If HHVal(COEFFX.Text) <= 0 Then
					Msg = My.Resources.Reach_Invalid_coefficient_
					MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
					COEFFX.Focus()
					Exit Sub
				End If
		End Select
		
		' REACHTYPE is recovered from the same text the Select above matched.
		REACHTYPE(HN) = StringToEnum(GetType(EnumREACHTYPE), REACHKIND.Text, True)
		
		a(HN) = 0
		' SelectedIndex + 1 is the inflow hydrograph number, because of the offset set up in
		' REACH_Activated. C holds this hydrograph's own number.
		B(HN) = INFLOW1.SelectedIndex + 1
		C(HN) = HN
		
		HYDID(HN) = DESCR.Text
		If HYDID(HN) = String.Empty Then
			HYDID(HN) = My.Resources.HydroApp__no_description_
		End If
		CL(HN).Value = HHVal(LENGTH.Text)
		' Depth is converted back to the stored unit, which reverses the display scaling in
		' REACH_Activated.
		AR(HN) = HHVal(REACHD.Text) / LengthFt2M.Factor
		CN(HN) = HHVal(REACHN.Text)
		BS(HN) = HHVal(REACHS.Text)
		HYL(HN).Value = HHVal(REACHB.Text)
		CV(HN) = HHVal(REACHZ.Text)
		
		' Fields used by other hydrograph kinds are cleared. The reach takes its time interval
		' from its inflow hydrograph.
		DIST(HN) = EnumDIST.NONE
		TcMethod(HN) = EnumTcMethod.NONE
		TC(HN) = 0
		DUR(HN) = DUR(B(HN))
		STDUR(HN) = 0
		RLF(HN) = 0
		ALF(HN) = 0
		
		' Slope is entered in percent, hence BS / 100 under the square root. For trapezoid and
		' rectangle, D is the flow area b·d + z·d², and R solves D^R = D^1.667 · Z. Example with
		' width 10, depth 2 and side slope 2: Z = (1/(1.4 · 2.236))^0.667 ≈ 0.467, D = 28, and m =
		' ln(28^1.667 · 0.467) / ln 28 ≈ 1.44.
		Select Case REACHTYPE(HN)
			Case EnumREACHTYPE.Reach_Trapezoidal, EnumREACHTYPE.HydroApp_Rectangular
				REACHX(HN) = 1.49 / CN(HN) * ((BS(HN) / 100) ^ 0.5 / HYL(HN).EngValue ^ 0.667)
				Z = 1 + 2 * AR(HN) / HYL(HN).EngValue
				Z = Z * (1 + CV(HN) ^ 2) ^ 0.5
				Z = (1 / Z) ^ 0.667
				D = HYL(HN).EngValue * AR(HN) + CV(HN) * AR(HN) ^ 2
				R = System.Math.Log(D ^ 1.667 * Z) / System.Math.Log(D)
				REACHM(HN) = R
			' Triangular and circular shapes use fixed exponents m of 4/3 and 1.25. Only x depends
			' on n, slope, and side slope or diameter.
			Case EnumREACHTYPE.Reach_Triangular
				REACHX(HN) = 0.94 / CN(HN) * ((BS(HN) / 100) ^ 0.5 / CV(HN) ^ 0.333)
				REACHM(HN) = 1.3333334
			Case EnumREACHTYPE.HydroApp_Circular
				REACHX(HN) = 0.804 / CN(HN) * ((BS(HN) / 100) ^ 0.5 * HYL(HN).EngValue ^ 0.1667)
				REACHM(HN) = 1.25
			' For known x and m, the coefficients are taken as typed.
			Case Else
				REACHX(HN) = HHVal(COEFFX.Text)
				REACHM(HN) = HHVal(COEFFM.Text)
		End Select
		' Writing the results back shows the derived coefficients in the x and m fields even when
		' those fields are disabled.
		COEFFX.Text = HHVB6.Format(REACHX(HN), "0.000")
		COEFFM.Text = HHVB6.Format(REACHM(HN), "0.000")
		
		' The RCF values checked below are read after PreReach has run.
		Call PreReach()
		
		TIMEINT.Text = String.Format(My.Resources.HydroApp_Time_Interval____0__min, Str(DUR(HN)))
		' A routing coefficient of 1 or more for any of the IDF return periods only raises a
		' warning; the routing still proceeds.
		For FIndex = 1 To IDF
			If RCF(HN, FIndex) >= 1 Then
				Msg = String.Format(My.Resources.Reach_Routing_coefficient_for__0__yr_return_period_is_outside_applicable_range__This_occurs_when_the_routing_time_is_less_than_time_interval__Increase_reach_length_or_use_smaller_time_interval__A_channel_routing_procedure_may_not_be_useful_or_required_, HHVB6.Format(RetPd(FIndex), "0"))
				Beep()
				MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Warning)
			End If
		Next FIndex
		' Leaves FIndex at the first index whose ACTIVEP flag is set, or 9 when none is, before
		' REACHHYD runs.
		For FIndex = 1 To 8
			If ACTIVEP(FIndex) Then
				Exit For
			End If
		Next FIndex
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		Call REACHHYD()
		Cursor = System.Windows.Forms.Cursors.Default
		
		' OGR is set only after REACHHYD returns. From then on, Cancel or a close keeps this
		' slot's data instead of resetting it.
		OGR(HN) = EnumOGR.HydroApp_Reach
		
		
		Plot.Enabled = True
		Plot.Focus()
		
	End Sub
	
	''' <summary>
	''' Shows HYDPLOT modally. Plot is only enabled after OK has routed the current inputs.
	''' </summary>
	Private Sub PLOT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Plot.Click
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		HYDPLOT.ShowDialog()
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub REACHB_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles REACHB.Enter
		
		Call AutoSelectText(Me.REACHB)
		EDITHYD()
		
	End Sub
	
	Private Sub REACHD_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles REACHD.Enter
		
		Call AutoSelectText(Me.REACHD)
		EDITHYD()
		
	End Sub
	
	''' <summary>
	''' Only changes which fields are enabled and their placeholders; the stored arrays are
	''' untouched until OK. An n/a left in depth by a triangular or circular choice is cleared when
	''' switching back to a shape that needs a depth.
	''' </summary>
	Private Sub REACHKIND_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles REACHKIND.SelectedIndexChanged
		Select Case REACHKIND.Text
			Case My.Resources.Reach_Trapezoidal
				Label_BottomWidth.Text = String.Format(My.Resources.Reach_Bottom_Width_Unit_Label, LengthFt2M.Unit)
				REACHS.Enabled = True
				REACHN.Enabled = True
				REACHB.Enabled = True
				REACHZ.Enabled = True
				REACHD.Enabled = True
				If REACHD.Text = My.Resources.HydroApp_n_a Then
					REACHD.Text = String.Empty
				End If
				COEFFX.Enabled = False
				COEFFM.Enabled = False
			Case My.Resources.HydroApp_Rectangular
				Label_BottomWidth.Text = String.Format(My.Resources.Reach_Bottom_Width_Unit_Label, LengthFt2M.Unit)
				REACHS.Enabled = True
				REACHN.Enabled = True
				REACHB.Enabled = True
				REACHZ.Enabled = False
				REACHD.Enabled = True
				If REACHD.Text = My.Resources.HydroApp_n_a Then
					REACHD.Text = String.Empty
				End If
				COEFFX.Enabled = False
				COEFFM.Enabled = False
			Case My.Resources.Reach_Triangular
				Label_BottomWidth.Text = String.Format(My.Resources.Reach_Bottom_Width_Unit_Label, LengthFt2M.Unit)
				REACHS.Enabled = True
				REACHN.Enabled = True
				REACHB.Enabled = False
				REACHZ.Enabled = True
				REACHD.Enabled = False
				COEFFX.Enabled = False
				COEFFM.Enabled = False
			Case My.Resources.HydroApp_Circular
				Label_BottomWidth.Text = String.Format(My.Resources.Reach_Pipe_diameter__0______, LengthFt2M.Unit)
				REACHS.Enabled = True
				REACHN.Enabled = True
				REACHB.Enabled = True
				REACHZ.Enabled = False
				REACHZ.Text = My.Resources.HydroApp_n_a
				REACHD.Text = My.Resources.HydroApp_n_a
				REACHD.Enabled = False
				COEFFX.Enabled = False
				COEFFM.Enabled = False
			Case My.Resources.HydroApp_Known_x___m
				Label_BottomWidth.Text = String.Format(My.Resources.Reach_Bottom_Width_Unit_Label, LengthFt2M.Unit)
				REACHS.Enabled = False
				REACHN.Enabled = False
				REACHB.Enabled = False
				REACHZ.Enabled = False
				REACHD.Enabled = False
				COEFFX.Enabled = True
				COEFFM.Enabled = True
		End Select
	End Sub
	
	Private Sub REACHKIND_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles REACHKIND.Enter
		EDITHYD()
	End Sub
	
	Private Sub REACHN_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles REACHN.Enter
		EDITHYD()
	End Sub
	
	Private Sub REACHS_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles REACHS.Enter
		
		Call AutoSelectText(Me.REACHS)
		EDITHYD()
		
	End Sub
	
	Private Sub REACHZ_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles REACHZ.Enter
		
		Call AutoSelectText(Me.REACHZ)
		EDITHYD()
		
	End Sub

End Class
