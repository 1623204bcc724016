' Reads the pond's outlet grids and storage table into shared arrays for the current reach `RNO`
' and recomputes from them. `ComputeBut_Click` reads the four structure columns of `GridCulv` and
' `GridWeir`, then the exfiltration and tailwater grids. Each validation failure shows a message,
' focuses the offending cell and exits before `AutoUpdate` and `Outlets` run. `DoneBut_Click`
' rebuilds incremental and cumulative storage from the stage rows between `StartRow` and `GRows`
' and trims incomplete rows; `DeleteRowBut_ClickEvent` shifts those rows up and then calls it. The
' storage handlers share `StorageIndex`, `GridIndex`, `EndRow` and `ImInserting`.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class PondForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' `INeedSaved` is set before any check, so the data counts as changed even when validation
	''' stops the computation.
	''' </summary>
	Private Sub ComputeBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComputeBut.Click
		MAINMOD1.INeedSaved = True
		Dim J, I As Short
		
		For J = 1 To 4
			GridCulv.Col = J
			GridCulv.Row = 1
			CSR(J, RNO).Value = HHVal(GridCulv.Text)
			GridCulv.Row = 2
			CSS(J, RNO).Value = HHVal(GridCulv.Text)
			GridCulv.Row = 3
			CSN(J, RNO) = HHVal(GridCulv.Text)
			GridCulv.Row = 4
			CSI(J, RNO).Value = HHVal(GridCulv.Text)
			GridCulv.Row = 5
			RL(J, RNO).Value = HHVal(GridCulv.Text)
			GridCulv.Row = 6
			SINV(J, RNO) = HHVal(GridCulv.Text)
			GridCulv.Row = 7
			NV(J, RNO) = HHVal(GridCulv.Text)
			' A zero, blank or negative entry becomes 0.013, so no structure reaches the
			' computation with a nonpositive value here.
			If NV(J, RNO) <= 0 Then NV(J, RNO) = 0.013
			GridCulv.Row = 8
			CSC(J, RNO) = HHVal(GridCulv.Text)
			' As above, a nonpositive entry defaults to 0.6.
			If CSC(J, RNO) <= 0 Then CSC(J, RNO) = 0.6
			GridCulv.Row = 9
			CSM(J, RNO) = Module2.FormatGridI((GridCulv.Text))
			' Column 1 is always stored as non-multi-stage, whatever the grid shows; the check
			' further down requires it to be complete whenever another column is multi-stage.
			If J = 1 Then CSM(J, RNO) = False  'Culv A cannot be primary
			GridCulv.Row = 10
			ActiveCulv(J, RNO) = Module2.FormatGridI((GridCulv.Text))
		Next J
		GridCulv.Col = 0
		GridCulv.Row = 0
		
		' Column 1 is skipped because it can never be multi-stage. A conflict is any diversion
		' hydrograph that uses method 3 on this reach with `DivertStruct` equal to this column
		' number; columns 1-4 of this grid are numbered 1-4.
		For J = 2 To 4
			If CSM(J, RNO) = True And ActiveCulv(J, RNO) = True And CSR(J, RNO).EngValue > 0 Then
				For I = 1 To DX
					If OGR(I) = Enums.EnumOGR.HydroApp_Diversion1 Or OGR(I) = Enums.EnumOGR.HydroApp_Diversion2 Then
						If DivertMethod(I) = 3 AndAlso RN(a(I)) = RNO AndAlso DivertStruct(I) = J Then
							msg = String.Format(My.Resources.PondForm_This_structure_is_currently_being_used_as_a_diversion_structure_in_hydrograph_0___, Str(I))
							msg = msg & My.Resources.PondForm__Multi_stage_structures_are_not_allowed_in_diversions_
							MsgBox(msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Warning)
							GridCulv.Col = J
							GridCulv.Row = 1
							GridCulv.Focus()
							Exit Sub
						End If
					End If
				Next I
			End If
		Next J
		
		If ActiveCulv(4, RNO) = True And CSR(4, RNO).EngValue > 0 And CSS(4, RNO).EngValue > 0 Then 
			' Finds the highest stored row with a positive `ELE`. If no row qualifies, the loop
			' ends with J = 0, so the comparison below falls back to `ELE(0)`.
			For J = PondPts To 1 Step - 1 
				If ELE(J, RNO).EngValue > 0 Then Exit For
			Next J
			' Example: `CSI` 100 plus `RL` 5 gives 105, which exceeds a top elevation of 104, so
			' the message is shown and focus moves to row 5 of column 4.
			If CSI(4, RNO).EngValue + RL(4, RNO).EngValue > ELE(J, RNO).EngValue Then 
				msg = String.Format(My.Resources.PondForm_Perforated_riser_top_cannot_exceed_top_of_pond_at__0__1, HHVB6.Format(ELE(J, RNO).Value, UnitFormat), LengthFt2M.Unit)
				MsgBox(msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
				GridCulv.Col = 4
				GridCulv.Row = 5
				GridCulv.Focus()
				Exit Sub
			End If
		End If
		
		For J = 1 To 4
			GridWeir.Col = J
			GridWeir.Row = 1
			WTYPE(J, RNO) = CType(EnumFuncs.StringToEnum(GetType(Enums.EnumWTYPE), GridWeir.Text, True), Enums.EnumWTYPE)
			' A column left at the placeholder type has its cell text reset to the placeholder
			' resource string.
			If WTYPE(J, RNO) = Enums.EnumWTYPE.HydroApp_Choose___ Then GridWeir.Text = My.Resources.PondForm_Choose___
			GridWeir.Row = 2
			WSEL(J, RNO).Value = HHVal(GridWeir.Text)
			GridWeir.Row = 3
			WSL(J, RNO).Value = HHVal(GridWeir.Text)
			GridWeir.Row = 4
			WSC(J, RNO) = HHVal(GridWeir.Text)
			' Under Option Strict Off, the string "3.33" is implicitly converted to the numeric
			' type of `WSC`.
			If WSC(J, RNO) <= 0 Then WSC(J, RNO) = "3.33"
			GridWeir.Row = 5
			WSM(J, RNO) = Module2.FormatGridI((GridWeir.Text))
			GridWeir.Row = 6
			ActiveWeir(J, RNO) = Module2.FormatGridI((GridWeir.Text))
		Next J
		
		For J = 1 To 4
			GridWeir.Col = J
			GridWeir.Row = 2
			' The first check applies only to active columns with a positive `WSL`. The second
			' also covers active weir types in the enum range from 3-sided weir to 120, even when
			' `WSL` is zero. Both checks compare against the pond bottom `ELE(0)`.
			If WSEL(J, RNO).EngValue < ELE(0, RNO).EngValue And WSL(J, RNO).EngValue > 0 And ActiveWeir(J, RNO) = True Then
				msg = String.Format(My.Resources.PondForm_Crest_elevation_cannot_be_less_than__0___1__, HHVB6.Format(ELE(0, RNO).Value, UnitFormat), LengthFt2M.Unit)
				MsgBox(msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
				GridWeir.Focus()
				Exit Sub
			End If
			If WSEL(J, RNO).EngValue < ELE(0, RNO).EngValue And WTYPE(J, RNO) >= Enums.EnumWTYPE.HydroApp_3_sided_weir And WTYPE(J, RNO) <= Enums.EnumWTYPE.HydroApp_120 And ActiveWeir(J, RNO) = True Then
				msg = String.Format(My.Resources.PondForm_Crest__apex__elevation_cannot_be_less_than__0___1__, HHVB6.Format(ELE(0, RNO).Value, UnitFormat), LengthFt2M.Unit)
				MsgBox(msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
				GridWeir.Focus()
				Exit Sub
			End If
		Next J
		
'Same code duplicated above for orifice and weir
		For J = 1 To 4
			' Same diversion conflict check as for `GridCulv`, but `GridWeir` columns are numbered
			' 5-8 (J + 4) in `DivertStruct`.
			If WSM(J, RNO) = True And ActiveWeir(J, RNO) = True And WSEL(J, RNO).EngValue > 0 Then
				For I = 1 To DX
					If OGR(I) = Enums.EnumOGR.HydroApp_Diversion1 Or OGR(I) = Enums.EnumOGR.HydroApp_Diversion2 Then
						If DivertMethod(I) = 3 AndAlso RN(a(I)) = RNO AndAlso DivertStruct(I) = J + 4 Then
							msg = String.Format(My.Resources.PondForm_This_structure_is_currently_being_used_as_a_diversion_structure_in_hydrograph_0___, Str(I))
							msg = msg & My.Resources.PondForm__Multi_stage_structures_are_not_allowed_in_diversions_
							MsgBox(msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Warning)
							GridWeir.Col = J
							GridWeir.Row = 1
							GridWeir.Focus()
							Exit Sub
						End If
					End If
				Next I
			End If
		Next J
		
		' Rejects the data when any active multi-stage entry exists in `GridCulv` columns 2-4 or
		' `GridWeir` columns 1-4 while column 1 has a zero `CSR` or `CSS` or is inactive.
		If ((CSM(2, RNO) = True And ActiveCulv(2, RNO) = True) Or (CSM(3, RNO) = True And ActiveCulv(3, RNO) = True) Or (CSM(4, RNO) = True And ActiveCulv(4, RNO) = True) Or (WSM(1, RNO) = True And ActiveWeir(1, RNO) = True) Or (WSM(2, RNO) = True And ActiveWeir(2, RNO) = True) Or (WSM(3, RNO) = True And ActiveWeir(3, RNO) = True) Or (WSM(4, RNO) = True And ActiveWeir(4, RNO) = True)) AndAlso (CSR(1, RNO).EngValue = 0 Or CSS(1, RNO).EngValue = 0 Or ActiveCulv(1, RNO) = False) Then
			msg = My.Resources.PondForm_When_using_multi_stage_option_s___Culvert_A_data_must_be_complete_and_active_
			MsgBox(msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Data_Missing)
			GridCulv.col = 1
			GridCulv.Row = 1
			GridCulv.Focus()
			Exit Sub
		End If
		
		GridExfil.Col = 0
		GridExfil.Row = 2
		EXFILRATE(RNO).Value = HHVal(GridExfil.Text)
		GridExfil.Col = 1
		' The cell text must match the resource string exactly; any other text selects the
		' non-contour option.
		If GridExfil.Text = My.Resources.PondForm_Contour_Area Then
			ExfilContour(RNO) = True
		Else
			ExfilContour(RNO) = False
		End If
		GridExfil.Col = 2
		ExtractExfilOutflow(RNO) = Module2.FormatGridI((GridExfil.Text))
		' A negative rate always turns extraction off, whatever the grid shows.
		If EXFILRATE(RNO).EngValue < 0 Then ExtractExfilOutflow(RNO) = False
		
		GridTw.Col = 1
		GridTw.Row = 0
		' Both sides are compared in `Value` units. A nonzero entry at or below the pond bottom is
		' replaced by 0 with a warning; an entry of 0 is stored as 0 through the `Else` branch.
		If HHVal(GridTw.Text) <> 0 And HHVal(GridTw.Text) <= ELE(0, RNO).Value Then
			msg = String.Format(My.Resources.PondForm_Tailwater_elevations_____0__1__pond_bottom__will_automatically_reset_to_0_, HHVB6.Format(ELE(0, RNO).Value, UnitFormat), LengthFt2M.Unit)
			MsgBox(msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Data_Adjustment)
			TAIL(RNO).EngValue = 0
		Else
			TAIL(RNO).Value = HHVal(GridTw.Text)
		End If
		
		MyOrigin = My.Resources.HydroApp_OutletD
		
		' Clears row 0 of the peak and maximum arrays for every index 1 to `IDF` before
		' recomputing.
		For I = 1 To IDF
			QPK(0, I).EngValue = 0
			MSTOR(0, I).EngValue = 0
			MEL(0, I).EngValue = 0
			MaxRiser(0, I) = 0
		Next I
		
		AutoUpdate()
		
		Outlets()
	End Sub
	
	Private Sub CulvOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CulvOption_0.CheckedChanged, _CulvOption_1.CheckedChanged, _CulvOption_2.CheckedChanged, _CulvOption_3.CheckedChanged
		' Only the option being checked reacts; the unchecking event from the previous option is
		' ignored. The 0-based option index maps to structure column J + 1.
		If eventSender.Checked Then
			Dim J As Short = CulvOption.IndexOf(eventSender)
			Dia.Text = HHVB6.Format(CSS(J + 1, RNO).Value, "0.00")
			Invert.Text = HHVB6.Format(CSI(J + 1, RNO).Value, "0.00")
			' The label reads "Span" when `CSS` and `CSR` differ, and "Diameter" when they are
			' equal.
			If CSS(J + 1, RNO).EngValue <> CSR(J + 1, RNO).EngValue Then
				Label3(0).Text = String.Format(My.Resources.PondForm_Span__0________, LengthIn2MM.Unit)
			Else
				Label3(0).Text = String.Format(My.Resources.PondForm_Diameter__0___, LengthIn2MM.Unit)
			End If
		End If
	End Sub
	
	Private Sub DeleteRowBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DeleteRowBut.Click
		Dim I As Short
		Dim J As Short
		
		' Deletion is refused while a row insert is pending.
		If ImInserting Then
			Beep()
			Exit Sub
		End If
		
		' Only tables 0 and 3 are shifted here; for any other `StorageIndex`, J keeps its initial
		' value of 0 and only `DoneBut_Click` runs.
		If StorageIndex = 0 Or StorageIndex = 3 Then
			J = GridOut.Row
			' When `EndRow` minus `StartRow` is 1, the whole table is cleared through the clear
			' button instead of shifting.
			If EndRow(StorageIndex, RNO) - StartRow(StorageIndex, RNO) = 1 Then
				StorClearBut_Click(StorClearBut, New System.EventArgs())
				Exit Sub
			End If
			' `UndoStor` is called before any array changes and `UndoBut` is enabled.
			UndoStor()
			UndoBut.Enabled = True
			' The grid row minus `FixedRows` gives the array index. Each later row moves up one
			' place, and row `GRows` is then zeroed.
			For I = GridOut.Row - GridOut.FixedRows To GRows - 1
				STG(I).EngValue = STG(I + 1).EngValue
				ELEV(I).EngValue = ELEV(I + 1).EngValue
				CNT(I).EngValue = CNT(I + 1).EngValue
				INS(I).EngValue = INS(I + 1).EngValue
				TS(I).EngValue = TS(I + 1).EngValue
			Next I
			STG(GRows).EngValue = 0
			ELEV(GRows).EngValue = 0
			CNT(GRows).EngValue = 0
			INS(GRows).EngValue = 0
			TS(GRows).EngValue = 0
		End If
		
		DoneBut_Click(DoneBut, New System.EventArgs())
		
		' Keeps the cursor inside the shortened table. Example: with `FixedRows` 1, `EndRow` 5 and
		' J 7, J becomes 6.
		If J - GridOut.FixedRows > EndRow(StorageIndex, RNO) Then J = EndRow(StorageIndex, RNO) + GridOut.FixedRows
		GridOut.Row = J
		GridOut.Col = 1
		GridOut.Focus()
		UndoBut.Enabled = True
		
	End Sub
	
	Private Sub DoneBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DoneBut.Click
		Dim J As Short
		Dim K As Single
		Dim l, offset As Short
		
		
		' Table 0 derives storage from stage and contour area. Table 3 takes cumulative storage
		' (`TS`) as entered and derives the increments.
		Select Case StorageIndex
			Case 0
				' When `StartRow` is 0, the loop starts at row 1, because each row reads row J -
				' 1.
				If StartRow(StorageIndex, RNO) > 0 Then
					offset = 0
				Else
					offset = 1
				End If
				
				For J = StartRow(StorageIndex, RNO) + offset To GRows
					If HHVal(STG(J).EngValue) > 0 And HHVal(CNT(J).EngValue) > 0 Then
						K = STG(J).EngValue - STG(J - 1).EngValue
						Select Case CVolumeBy(RNO)
							Case Enums.EnumCVolumeBy.HydroApp_Conic
								' Conic volume is (A1 + A2 + √(A1·A2))·K/3 divided by `SFPAC`.
								' Average-end-area volume is (A1 + A2)/2·K divided by `SFPAC`.
								INS(J).EngValue = (CNT(J - 1).EngValue * CNT(J).EngValue) ^ 0.5
								INS(J).EngValue = INS(J).EngValue + CNT(J - 1).EngValue + CNT(J).EngValue
								INS(J).EngValue = INS(J).EngValue * 0.3333 * K / SFPAC
							Case Else
								INS(J).EngValue = (CNT(J - 1).EngValue + CNT(J).EngValue) * 0.5
								INS(J).EngValue = INS(J).EngValue * K / SFPAC
						End Select
						' `CVoids` is a percentage. Example: areas 1000 and 2000 with K = 2 give
						' 3000/`SFPAC` by average-end-area; 40% voids then gives 1200/`SFPAC`.
						INS(J).EngValue = INS(J).EngValue * CVoids(RNO) * 0.01
						TS(J).EngValue = TS(J - 1).EngValue + INS(J).EngValue
						EndRow(StorageIndex, RNO) = J
						GridIndex = J
					Else
						' A row whose stage or contour value is not positive is zeroed. `EndRow`
						' keeps the last valid row seen before it.
						STG(J).EngValue = 0
						ELEV(J).EngValue = 0
						CNT(J).EngValue = 0
						INS(J).EngValue = 0
						TS(J).EngValue = 0
					End If
				Next J
				CBtmElev(RNO).EngValue = ELEV(StartRow(StorageIndex, RNO)).EngValue
			Case 3
				
				'Start at second row since return flows comes in at first row.
				
				INS(0).EngValue = 0
				TS(0).EngValue = 0
				If StartRow(StorageIndex, RNO) > 0 Then
					offset = 0
				Else
					offset = 1
				End If
				
				For J = StartRow(StorageIndex, RNO) + offset To GRows
					If HHVal(STG(J).EngValue) > 0 And HHVal(TS(J).EngValue) > 0 Then
						K = STG(J).EngValue - STG(J - 1).EngValue
						' Rows need a positive `STG` and `TS`; INS is the rise in `TS` over the
						' previous row.
						INS(J).EngValue = TS(J).EngValue - TS(J - 1).EngValue
						EndRow(StorageIndex, RNO) = J
						GridIndex = J
					Else
						STG(J).EngValue = 0
						ELEV(J).EngValue = 0
						CNT(J).EngValue = 0
						INS(J).EngValue = 0
						TS(J).EngValue = 0
					End If
				Next J
				MBtmElev(RNO).EngValue = ELEV(StartRow(StorageIndex, RNO)).EngValue
		End Select
		
		If GridIndex > StartRow(StorageIndex, RNO) Then
			'See if there is any gaps, if so, erase subsequent rows
			For J = StartRow(StorageIndex, RNO) + 1 To GRows
				' Looks for the first row after `StartRow` with a zero `STG`, `ELEV` or `TS`.
				' `blnAllZero` becomes True if any later row still holds data.
				If STG(J).EngValue = 0 Or ELEV(J).EngValue = 0 Or TS(J).EngValue = 0 Then
					Dim blnAllZero As Boolean = False
					For l = J To GRows
						If STG(l).EngValue <> 0 Or ELEV(l).EngValue <> 0 Or TS(l).EngValue <> 0 Then
							blnAllZero = True
							Exit For
						End If
					Next
					If blnAllZero Then
						blnAllZero = False
						msg = String.Format(My.Resources.PondForm_Warning_In_line__0__the_data_was_not_complete__Click_OK_to_continue_to_fill_the_data__Click_Cancel_to_ignore_the_warning__and_the_line__0__and_the_following_lines_will_be_lost_, J)
						' Choosing OK exits without clearing, leaving the rows for the user to
						' complete. This skips `StorageTable`, `Storage` and the reset of
						' `ImInserting`. Choosing Cancel zeroes that row and every row after it.
						If MsgBox(msg, MsgBoxStyle.OkCancel, My.Resources.HydroApp_Data_Warning) = MsgBoxResult.Ok Then
							blnAllZero = True
						End If
					End If
					If blnAllZero Then Exit Sub
					For l = J To GRows
						STG(l).EngValue = 0
						ELEV(l).EngValue = 0
						CNT(l).EngValue = 0
						INS(l).EngValue = 0
						TS(l).EngValue = 0
					Next l
					Exit For
				Else
					EndRow(StorageIndex, RNO) = J
					GridIndex = J
				End If
			Next J
			Intermediate()
			If UpdDisBox.CheckState = System.Windows.Forms.CheckState.Checked Then
				MyOrigin = My.Resources.HydroApp_OutletS
				AutoUpdate()
			End If
		Else
			' No valid row follows `StartRow`, so the whole table is cleared, its `StorageType`
			' flag is cleared, its row range is reset to 0, and the row buttons are disabled.
			For J = StartRow(StorageIndex, RNO) To GRows
				STG(J).EngValue = 0
				ELEV(J).EngValue = 0
				CNT(J).EngValue = 0
				INS(J).EngValue = 0
				TS(J).EngValue = 0
			Next J
			StorageType(StorageIndex, RNO) = False
			GridIndex = StartRow(StorageIndex, RNO) - 1
			EndRow(StorageIndex, RNO) = 0
			StartRow(StorageIndex, RNO) = 0
			DeleteRowBut.Enabled = False
			InsertRowBut.Enabled = False
			UndoBut.Enabled = False
		End If
		
		' Rebuilds the storage display from the updated arrays. `ImInserting` is cleared here, so
		' a pending insert ends on any path that reaches this point.
		StorageTable()
		Storage()
		UndoBut.Enabled = False
		ImInserting = False
	End Sub
End Class
