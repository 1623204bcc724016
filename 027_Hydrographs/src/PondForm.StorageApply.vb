' Validates the setup grid for one storage type of pond RNO and writes its rows into the shared
' stage, elevation, area and volume arrays that the rest of the form reads. StorageIndex picks the
' branch: 0 (contours) and 3 (manual) only seed the bottom row of their block and leave the rest
' to the user in GridOut, while 1 (trapezoid) and 2 (underground chambers) each generate ten
' computed rows. StartRow and EndRow, kept per type and pond, mark where each block sits in those
' arrays, and GridIndex tracks the last row used, so a new generated block can push existing
' contour or manual rows down by eleven. A failed check shows a message, focuses the offending
' cell and exits. Only the generated branches reach the closing Intermediate, AutoUpdate,
' StorageTable and Storage calls.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class PondForm
	Inherits System.Windows.Forms.Form
	
	Private Sub StorApplyBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StorApplyBut.Click
		
		ImLoading = True
		
		' An EndRow of zero means this storage type has no block yet, so these capacity checks
		' only run on a first Apply, and re-applying an existing type reuses its rows. A full
		' table is refused outright, and trapezoids and chambers also need ten free rows: with
		' GRows 50 and GridIndex 45 only 5 remain, so both are refused.
		If GridIndex >= GRows And EndRow(StorageIndex, RNO) = 0 Then
			Msg = My.Resources.PondForm_Table_is_full__Maximum_rows___ & HHVB6.Format(GRows, "0")
			MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
			GridIn.Focus()
			Exit Sub
		ElseIf GRows - GridIndex < 10 And EndRow(StorageIndex, RNO) = 0 And StorageIndex = 2 Then 
			Msg = String.Format(My.Resources.PondForm_Not_enough_rows_available_in_table__Maximum_rows____0___UG_Chambers_require_10_rows_, HHVB6.Format(GRows, "0"))
			MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
			GridIn.Focus()
			Exit Sub
		ElseIf GRows - GridIndex < 10 And EndRow(StorageIndex, RNO) = 0 And StorageIndex = 1 Then 
			Msg = String.Format(My.Resources.PondForm_Not_enough_rows_available_in_table__Maximum_rows____0___Trapezoids_require_10_rows_, HHVB6.Format(GRows, "0"))
			MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
			GridIn.Focus()
			Exit Sub
		End If
		
		Dim I As Short
		Dim X As Single
		
		INeedSaved = True
		
		' The flag is cleared before validation and set True only after the inputs pass, so any
		' early Exit Sub below leaves this type marked inactive for the pond.
		StorageType(StorageIndex, RNO) = False
		
		For I = 1 To Len(PondName.Text)
			If Asc(VB.Right(PondName.Text, I)) = 34 Then
				Msg = My.Resources.PondForm_Cannot_use_quotes_in_Pond_Names_
				MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
				PondName.Focus()
				Exit Sub
			End If
		Next I
		' An empty name gets a default built from the resource text followed by the pond number,
		' e.g. the text plus 3 for pond 3, before it is stored and shown in the caption.
		If PondName.Text = vbNullString Then PondName.Text = My.Resources.PondForm_New_Pond & HHVB6.Format(RNO, "0")
		RV(RNO) = PondName.Text
		Text = String.Format(My.Resources.PondForm_Stage___Storage___Discharge_Setup___Pond_No___0_____1_, HHVB6.Format(RNO, "0"), RV(RNO))
		
		' Index 0 of these three arrays is zeroed for each index 1 to IDF on every Apply, before
		' any branch runs, so this happens even when a later check fails.
		For I = 1 To IDF
			QPK(0, I).EngValue = 0
			MSTOR(0, I).EngValue = 0
			MEL(0, I).EngValue = 0
		Next I
		
		
		
		' Working values for the chamber branch: Bottom and Rise bound the vertical range its ten
		' rows cover, and the others hold arch constants and the water depths in the chamber and
		' its encasement.
		Dim Bottom, Rise, Max1, Length1, WP1, Max2, ArchRise As Single
		Dim AT, INCLEN, INCFract, MaxEn, LengthEN, Max2EN As Single
		
		Select Case StorageIndex
			
			Case 0
				
				GridIn.Col = 1
				GridIn.Row = 2
				If HHVal(GridIn.Text) <= 0 Then
					Msg = My.Resources.PondForm_Contours_Bottom_Elev_must_be_greaterthan_0
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					' After each failed check the tip for the focused grid row is shown, and the
					' tip label is moved so its bottom lines up with the bottom of ProgressBarS,
					' converting through twips.
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					CBtmElev(RNO).Value = HHVal(GridIn.Text)
				End If
				GridIn.Col = 1
				GridIn.Row = 3
				CVoids(RNO) = HHVal(GridIn.Text)
				' A voids percentage outside the range above 0 and up to 100 falls back to 100, so
				' blank or invalid input counts as 100 percent.
				If HHVal(GridIn.Text) <= 0 Or HHVal(GridIn.Text) > 100 Then CVoids(RNO) = 100
				GridIn.Col = 1
				GridIn.Row = 4
				' Any text other than the two known method names selects Conic; a known name is
				' parsed back into the enum, ignoring case.
				If GridIn.Text <> My.Resources.HydroApp_Conic And GridIn.Text <> My.Resources.HydroApp_Ave_End_Area Then
					CVolumeBy(RNO) = Enums.EnumCVolumeBy.HydroApp_Conic
				Else
					CVolumeBy(RNO) = EnumFuncs.StringToEnum(GetType(Enums.EnumCVolumeBy), GridIn.Text, True)
				End If
				
				StorageType(StorageIndex, RNO) = True
				' The block start is fixed only on first application, at the row after GridIndex;
				' later applies keep the existing start even if GridIndex has moved.
				If StartRow(StorageIndex, RNO) = 0 And EndRow(StorageIndex, RNO) = 0 Then StartRow(StorageIndex, RNO) = GridIndex + 1
				
				CRows(RNO) = 10
				
				' Storage is called here, before the bottom is checked against the previous row
				' and before the block's first row is seeded.
				Storage()
				
				Dim RowsL As Short
				RowsL = StartRow(StorageIndex, RNO)
				
				' The bottom must be strictly above the last row of the block below, so elevations
				' keep rising across blocks; a block starting at row 0 has nothing below to
				' compare against.
				If RowsL > 0 Then
					If CBtmElev(RNO).EngValue <= ELEV(RowsL - 1).EngValue Then
						Msg = My.Resources.PondForm_Contours_Bottom_Elev_must_be_greaterthan_ & HHVB6.Format(ELEV(RowsL - 1).Value, UnitFormat)
						MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
						GridIn.Row = 2
						GridIn.Focus()
						Tips.Text = GetTips(CShort(GridIn.Row))
						Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
						Exit Sub
					End If
				End If
				ELEV(RowsL).EngValue = CBtmElev(RNO).EngValue
				If RowsL > 0 Then
					' Stage continues from the previous row by the elevation gap, e.g. stage 4.0
					' at elevation 104.0 followed by a contour bottom of 106.0 gives stage 6.0; a
					' block at row 0 starts at stage 0.
					STG(RowsL).EngValue = STG(RowsL - 1).EngValue + (ELEV(RowsL).EngValue - ELEV(RowsL - 1).EngValue)
				Else
					STG(RowsL).EngValue = 0
				End If
				' Only the seeded first row is written to GridOut. Its first three columns get the
				' grid's back colour and columns 4 and 5 are set white, then focus moves to
				' GridOut so the user can continue with the rows above it.
				GridOut.Row = RowsL + GridOut.FixedRows
				GridOut.Col = 4
				GridOut.CellBackColor = Color.White
				GridOut.Col = 5
				GridOut.CellBackColor = Color.White
				GridOut.Col = 1
				GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
				GridOut.Text = HHVB6.Format(STG(RowsL).Value, UnitFormat)
				GridOut.Col = 2
				GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
				GridOut.Text = HHVB6.Format(ELEV(RowsL).Value, UnitFormat)
				GridOut.Col = 3
				GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
				GridOut.Focus()
				DoneBut.Enabled = True
				' Contour storage returns here, so the Intermediate, StorageTable and final
				' Storage calls at the end of the handler do not run for it.
				Exit Sub
				
			Case 1
				
				GridIn.Col = 1
				GridIn.Row = 2
				If HHVal(GridIn.Text) <= 0 Then
					Msg = My.Resources.PondForm_Bottom_elevation_must_be_greaterthan_0
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					BtmBtmElev(RNO).Value = HHVal(GridIn.Text)
				End If
				
				GridIn.Col = 1
				GridIn.Row = 3
				If HHVal(GridIn.Text) <= 0 Then
					Msg = My.Resources.PondForm_Bottom_Length_must_be_greaterthan_0
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					BtmLength(RNO).Value = HHVal(GridIn.Text)
				End If
				GridIn.Col = 1
				GridIn.Row = 4
				If HHVal(GridIn.Text) <= 0 Then
					Msg = My.Resources.PondForm_Bottom_Width_must_be_greaterthan_0
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					BtmWidth(RNO).Value = HHVal(GridIn.Text)
				End If
				GridIn.Col = 1
				GridIn.Row = 5
				' A side slope of zero is allowed and gives vertical walls with a plain box
				' volume; only negative slopes are refused.
				If HHVal(GridIn.Text) < 0 Then
					Msg = My.Resources.PondForm_Bottom_Slope_must_be_greater_equal_0
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					BtmSS(RNO) = HHVal(GridIn.Text)
				End If
				GridIn.Col = 1
				GridIn.Row = 6
				If HHVal(GridIn.Text) <= 0 Then
					Msg = My.Resources.PondForm_Depth_must_be_greaterthan_0
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					BtmDepth(RNO).Value = HHVal(GridIn.Text)
				End If
				
				GridIn.Col = 1
				GridIn.Row = 7
				BtmVoids(RNO) = HHVal(GridIn.Text)
				If HHVal(GridIn.Text) <= 0 Or HHVal(GridIn.Text) > 100 Then BtmVoids(RNO) = 100
				
				StorageType(StorageIndex, RNO) = True
				
				
				' Every other active storage type must sit above the trapezoid, so the trapezoid
				' top (bottom plus depth) has to stay below that type's first-row elevation. On
				' conflict a new bottom is proposed that leaves a gap of one stage step of the
				' other block, e.g. a start elevation of 110, depth 5 and a first step of 0.5 give
				' 104.5, which is written back to grid row 2.
				For I = 0 To 3
					If StorageType(I, RNO) And I <> StorageIndex Then
						If BtmBtmElev(RNO).EngValue + BtmDepth(RNO).EngValue >= ELEV(StartRow(I, RNO)).EngValue Then
							Msg = My.Resources.PondForm_Bottom_Elevation___Depth_cannot_exceed_ & HHVB6.Format(ELEV(StartRow(I, RNO)).Value, "0.00") & "." & vbCr & My.Resources.PondForm_Contour_and_Manual_storage_must_be_on_top_
							MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
							BtmBtmElev(RNO).EngValue = ELEV(StartRow(I, RNO)).EngValue - BtmDepth(RNO).EngValue - (STG(StartRow(I, RNO) + 1).EngValue - STG(StartRow(I, RNO)).EngValue)
							GridIn.Col = 1
							GridIn.Row = 2
							GridIn.Text = HHVB6.Format(BtmBtmElev(RNO).Value, UnitFormat)
							GridIn.Focus()
							Tips.Text = GetTips(CShort(GridIn.Row))
							Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
							Exit Sub
						End If
					End If
				Next I
				' When contour or manual storage exists and the trapezoid has no block yet, the
				' trapezoid goes underneath it. Rows 0 to 9 move to rows 11 to 20 and are zeroed,
				' and their stages rise by X, the height from the new bottom to that block's first
				' elevation; e.g. a contour starting at 105 over a bottom of 100 gives X of 5, so
				' its stage 0 row becomes stage 5.
				If (StorageType(0, RNO) Or StorageType(3, RNO)) And EndRow(StorageIndex, RNO) = 0 Then
					BtmRows(RNO) = 10
					' When both contour and manual storage are marked, contour takes precedence,
					' both for X and for the start and end rows that get shifted.
					If StorageType(0, RNO) Then
						X = ELEV(StartRow(0, RNO)).EngValue - BtmBtmElev(RNO).EngValue
					Else
						X = ELEV(StartRow(3, RNO)).EngValue - BtmBtmElev(RNO).EngValue
					End If
					For I = 0 To BtmRows(RNO) - 1
						STG(I + BtmRows(RNO) + 1).EngValue = STG(I).EngValue + X
						STG(I).EngValue = 0
						ELEV(I + BtmRows(RNO) + 1).EngValue = ELEV(I).EngValue
						ELEV(I).EngValue = 0
						CNT(I + BtmRows(RNO) + 1).EngValue = CNT(I).EngValue
						CNT(I).EngValue = 0
						INS(I + BtmRows(RNO) + 1).EngValue = INS(I).EngValue
						INS(I).EngValue = 0
						TS(I + BtmRows(RNO) + 1).EngValue = TS(I).EngValue
						TS(I).EngValue = 0
					Next I
					If StorageType(0, RNO) Then
						StartRow(0, RNO) = StartRow(0, RNO) + BtmRows(RNO) + 1
						EndRow(0, RNO) = EndRow(0, RNO) + BtmRows(RNO) + 1
						' Setting GridIndex to -1 makes the start row computed just below come out
						' as 0, so the new block fills rows 0 to 10 beneath the shifted one.
						GridIndex = -1
					Else
						StartRow(3, RNO) = StartRow(3, RNO) + BtmRows(RNO) + 1
						EndRow(3, RNO) = EndRow(3, RNO) + BtmRows(RNO) + 1
						GridIndex = -1
					End If
				End If
				StorageType(StorageIndex, RNO) = True
				' The start is fixed on first application, and the block always spans eleven rows,
				' from the start to the start plus ten; GridIndex then moves to its last row.
				If StartRow(StorageIndex, RNO) = 0 And EndRow(StorageIndex, RNO) = 0 Then StartRow(StorageIndex, RNO) = GridIndex + 1
				Dim Manual As Short
				Manual = StartRow(StorageIndex, RNO)
				BtmRows(RNO) = 10
				EndRow(StorageIndex, RNO) = Manual + BtmRows(RNO)
				
				GridIndex = EndRow(StorageIndex, RNO)
				
				INCDEPTH = 0
				X1 = 0
				X2 = 0
				Y1 = 0
				Y2 = 0
				
				' The depth is split evenly over the ten rows, e.g. a trapezoid 5 deep gets 0.5
				' per row.
				INCDEPTH = BtmDepth(RNO).EngValue / BtmRows(RNO)
				CNT(Manual).EngValue = BtmLength(RNO).EngValue * BtmWidth(RNO).EngValue
				ELEV(Manual).EngValue = BtmBtmElev(RNO).EngValue
				If Manual > 0 Then
					STG(Manual).EngValue = STG(Manual - 1).EngValue + (ELEV(Manual).EngValue - ELEV(Manual - 1).EngValue)
				Else
					STG(Manual).EngValue = 0
				End If
				For I = StartRow(StorageIndex, RNO) + 1 To EndRow(StorageIndex, RNO)
					' Each side grows outward by slope times depth at both ends, so at depth d the
					' plan is (L + 2 z d) by (W + 2 z d); with L 20, W 10, z 3 and d 1.0 that is
					' 26 by 16, an area of 416.
					X1 = BtmLength(RNO).EngValue + (2 * (I - Manual) * INCDEPTH * BtmSS(RNO))
					Y1 = BtmWidth(RNO).EngValue + (2 * (I - Manual) * INCDEPTH * BtmSS(RNO))
					
					CNT(I).EngValue = X1 * Y1 'Calculate the area of the trapezoid
					' This provisional product only feeds the zero test on the next line, and the
					' real volume replaces it right after.
					TS(I).EngValue = (BtmLength(RNO).EngValue * BtmWidth(RNO).EngValue * (I - Manual))
					If TS(I).EngValue <= 0 Then Exit For 'If the volume for this trpezoid is zero, don't calculate stage and elevation
					INCFract = (I - Manual) * INCDEPTH
					' This is the volume of a frustum with side slope z up to depth d: L W d + (L
					' + W) z d^2 + (4/3) z^2 d^3, with 1.3333 standing in for 4/3. With L 20, W
					' 10, z 3 and d 1 it gives 200 + 90 + 12.0 = 302.0 before SFPAC scaling and
					' voids.
					TS(I).EngValue = BtmLength(RNO).EngValue * BtmWidth(RNO).EngValue * INCFract + (BtmLength(RNO).EngValue + BtmWidth(RNO).EngValue) * BtmSS(RNO) * Math.Pow(INCFract, 2)
					TS(I).EngValue = TS(I).EngValue + (1.3333 * Math.Pow(BtmSS(RNO), 2) * Math.Pow(INCFract, 3))
					TS(I).EngValue = TS(I).EngValue / SFPAC
					' The voids percentage then scales the volume, e.g. 40 keeps 40 percent of it.
					' The next line stores each row's increase over the row below in INS.
					TS(I).EngValue = TS(I).EngValue * BtmVoids(RNO) * 0.01
					
					'It does not take into the volume caused by the ends
					'be sure to take the volume in acre-feet
					INS(I).EngValue = TS(I).EngValue - TS(I - 1).EngValue
					' Each row adds INCDEPTH to the stage, so the ten rows together cover the full
					' depth, and each elevation is rebuilt from the block's first row plus the
					' stage gained since.
					STG(I).EngValue = STG(I - 1).EngValue + INCDEPTH 'Stage increases one per row
					ELEV(I).EngValue = ELEV(Manual).EngValue + STG(I).EngValue - STG(Manual).EngValue
				Next I
				
				
			Case 2
				
				Dim X1, Y1, X2 As Single
				
				GridIn.Col = 1
				GridIn.Row = 2
				If HHVal(GridIn.Text) <= 0 Then
					Msg = My.Resources.PondForm_Chamber_invert_elevation_must_be_greaterthan_0
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					UGInv(RNO).Value = HHVal(GridIn.Text)
				End If
				
				GridIn.Row = 3
				If HHVal(GridIn.Text) <= 0 Then
					Msg = My.Resources.PondForm_Rise_must_be_greaterthan_0
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					UGRise(RNO).Value = HHVal(GridIn.Text)
				End If
				
				GridIn.Row = 4
				' Any text other than the three known shape names selects Circular; a known name
				' is parsed back into the enum, ignoring case.
				If GridIn.Text <> My.Resources.HydroApp_Circular And GridIn.Text <> My.Resources.HydroApp_Box And GridIn.Text <> My.Resources.HydroApp_Arch Then
					UGShape(RNO) = Enums.EnumUGShape.HydroApp_Circular
				Else
					UGShape(RNO) = EnumFuncs.StringToEnum(GetType(Enums.EnumUGShape), GridIn.Text, True)
				End If
				
				GridIn.Row = 5
				' Span may be left blank only for a circular chamber, which then uses the rise.
				' The line after this block sets span equal to rise for every circular chamber,
				' replacing any span that was typed.
				If HHVal(GridIn.Text) <= 0 And UGShape(RNO) <> Enums.EnumUGShape.HydroApp_Circular Then
					Msg = My.Resources.PondForm_Span_must_be_greaterthan_0
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				ElseIf HHVal(GridIn.Text) <= 0 And UGShape(RNO) = Enums.EnumUGShape.HydroApp_Circular Then 
					UGSpan(RNO).EngValue = UGRise(RNO).EngValue
				Else
					UGSpan(RNO).Value = HHVal(GridIn.Text)
				End If
				If UGShape(RNO) = Enums.EnumUGShape.HydroApp_Circular Then UGSpan(RNO).EngValue = UGRise(RNO).EngValue
				
				GridIn.Row = 6
				If HHVal(GridIn.Text) <= 0 Then
					Msg = My.Resources.PondForm_Length_must_be_greaterthan_0
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					UGLength(RNO).Value = HHVal(GridIn.Text)
				End If
				GridIn.Row = 7
				' A barrel count outside the range above 0 and up to 500 falls back to 1, and the
				' slope percent is clamped to 0 through 99.
				If HHVal(GridIn.Text) <= 0 Or HHVal(GridIn.Text) > 500 Then
					Nb(RNO) = 1
				Else
					Nb(RNO) = HHVal(GridIn.Text)
				End If
				GridIn.Row = 8
				If HHVal(GridIn.Text) < 0 Then
					UGSlope(RNO) = 0
				ElseIf HHVal(GridIn.Text) > 99 Then 
					UGSlope(RNO) = 99
				Else
					UGSlope(RNO) = HHVal(GridIn.Text)
				End If
				GridIn.Row = 9
				' Only the Yes text turns headers or encasement on, and a single barrel never gets
				' a header.
				Select Case GridIn.Text
					Case My.Resources.HydroApp_Yes
						Header(RNO) = True
					Case My.Resources.HydroApp_No
						Header(RNO) = False
					Case Else
						Header(RNO) = False
				End Select
				If Nb(RNO) <= 1 Then Header(RNO) = False
				GridIn.Row = 10
				Select Case GridIn.Text
					Case My.Resources.HydroApp_Yes
						UGEncasement(RNO) = True
					Case My.Resources.HydroApp_No
						UGEncasement(RNO) = False
					Case Else
						UGEncasement(RNO) = False
				End Select
				GridIn.Row = 11
				' The encasement fields are checked only when encasement is on: its bottom must
				' not be above the invert, its width must be at least the span, and its top must
				' reach the crown. E.g. invert 100, rise 3 and an encasement bottom of 99.5 need a
				' depth of 3.5 or more. Without encasement the values are stored unchecked.
				If HHVal(GridIn.Text) > UGInv(RNO).Value And UGEncasement(RNO) = True Then
					Msg = String.Format(My.Resources.PondForm_Encasement_bottom_elevation_must_be_less_equal_0_1__, HHVB6.Format(UGInv(RNO).Value, UnitFormat), LengthFt2M.Unit)
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					UGEncElev(RNO).Value = HHVal(GridIn.Text)
				End If
				
				GridIn.Row = 12
				If HHVal(GridIn.Text) < UGSpan(RNO).Value And UGEncasement(RNO) Then
					Msg = My.Resources.PondForm_Encasement_width_must_be_greater_equal_Span
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					UGEncWidth(RNO).Value = HHVal(GridIn.Text)
				End If
				
				GridIn.Row = 13
				If HHVal(GridIn.Text) + UGEncElev(RNO).Value < UGInv(RNO).Value + UGRise(RNO).Value And UGEncasement(RNO) = True Then
					Msg = String.Format(My.Resources.PondForm_Encasement_depth_must_be_greater_equal_0_1__, HHVB6.Format(UGInv(RNO).Value + UGRise(RNO).Value - UGEncElev(RNO).Value, UnitFormat), LengthFt2M.Unit)
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					UGEncHt(RNO).Value = HHVal(GridIn.Text)
				End If
				GridIn.Row = 14
				UGVoids(RNO) = HHVal(GridIn.Text)
				If HHVal(GridIn.Text) <= 0 Or HHVal(GridIn.Text) > 100 Then UGVoids(RNO) = 100
				
				' Chambers follow the same stacking rule as trapezoids, tested at their highest
				' point: the crown at the far end (invert plus rise plus length times slope
				' percent), or the encasement top at the far end. E.g. invert 100, rise 3, length
				' 100 and slope 1 percent reach 104, so any contour or manual block must start
				' above 104.
				For I = 0 To 3
					If StorageType(I, RNO) And I <> StorageIndex Then
						If Not UGEncasement(RNO) Then
							If UGInv(RNO).EngValue + (UGRise(RNO).EngValue + (UGLength(RNO).EngValue * UGSlope(RNO) * 0.01)) >= ELEV(StartRow(I, RNO)).EngValue Then
								Msg = My.Resources.PondForm_Invert_Elevation___Length_x_Slope___Rise_cannot_exceed_ & HHVB6.Format(ELEV(StartRow(I, RNO)).Value, "0.00") & "." & vbCr & My.Resources.PondForm_Contour_and_Manual_storage_must_be_on_top_
								MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
								UGInv(RNO).EngValue = ELEV(StartRow(I, RNO)).EngValue - (UGRise(RNO).EngValue + UGLength(RNO).EngValue * UGSlope(RNO) * 0.01) - (STG(StartRow(I, RNO) + 1).EngValue - STG(StartRow(I, RNO)).EngValue)
								GridIn.Col = 1
								GridIn.Row = 2
								GridIn.Text = HHVB6.Format(UGInv(RNO).Value, UnitFormat)
								GridIn.Focus()
								Tips.Text = GetTips(CShort(GridIn.Row))
								Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
								Exit Sub
							End If
						Else
							If UGEncElev(RNO).EngValue + (UGEncHt(RNO).EngValue + (UGLength(RNO).EngValue * UGSlope(RNO) * 0.01)) >= ELEV(StartRow(I, RNO)).EngValue Then
								Msg = My.Resources.PondForm_Encasement_Bottom_Elevation___Length_x_Slope___Depth_cannot_exceed_ & HHVB6.Format(ELEV(StartRow(I, RNO)).Value, "0.00") & "." & vbCr & My.Resources.PondForm_Contour_and_Manual_storage_must_be_on_top_
								MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
								UGEncElev(RNO).EngValue = ELEV(StartRow(I, RNO)).EngValue - (UGEncHt(RNO).EngValue + (UGLength(RNO).EngValue * UGSlope(RNO) * 0.01)) - (STG(StartRow(I, RNO) + 1).EngValue - STG(StartRow(I, RNO)).EngValue)
								GridIn.Col = 1
								GridIn.Row = 11
								GridIn.Text = HHVB6.Format(UGEncElev(RNO).Value, UnitFormat)
								GridIn.Focus()
								Tips.Text = GetTips(CShort(GridIn.Row))
								Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
								Exit Sub
							End If
						End If
					End If
				Next I
				' Without encasement the rows run from the invert to the crown at the low end;
				' with encasement they run from the encasement bottom to whichever is higher, the
				' encasement top or the crown.
				If Not UGEncasement(RNO) Then
					
					Bottom = UGInv(RNO).EngValue
					Rise = Bottom + UGRise(RNO).EngValue
				Else
					Bottom = UGEncElev(RNO).EngValue
					If Bottom + UGEncHt(RNO).EngValue > UGInv(RNO).EngValue + UGRise(RNO).EngValue Then Rise = Bottom + UGEncHt(RNO).EngValue Else Rise = UGInv(RNO).EngValue + UGRise(RNO).EngValue
					
				End If
				
				' This shifts existing contour or manual rows up by eleven in the same way as the
				' trapezoid branch, with X measured from Bottom.
				If (StorageType(0, RNO) Or StorageType(3, RNO)) And EndRow(StorageIndex, RNO) = 0 Then
					UGRows(RNO) = 10
					If StorageType(0, RNO) Then
						X = ELEV(StartRow(0, RNO)).EngValue - Bottom
					Else
						X = ELEV(StartRow(3, RNO)).EngValue - Bottom
					End If
					For I = 0 To UGRows(RNO) - 1
						STG(I + UGRows(RNO) + 1).EngValue = STG(I).EngValue + X
						STG(I).EngValue = 0
						ELEV(I + UGRows(RNO) + 1).EngValue = ELEV(I).EngValue
						ELEV(I).EngValue = 0
						CNT(I + UGRows(RNO) + 1).EngValue = CNT(I).EngValue
						CNT(I).EngValue = 0
						INS(I + UGRows(RNO) + 1).EngValue = INS(I).EngValue
						INS(I).EngValue = 0
						TS(I + UGRows(RNO) + 1).EngValue = TS(I).EngValue
						TS(I).EngValue = 0
					Next I
					If StorageType(0, RNO) Then
						StartRow(0, RNO) = StartRow(0, RNO) + UGRows(RNO) + 1
						EndRow(0, RNO) = EndRow(0, RNO) + UGRows(RNO) + 1
						GridIndex = -1
					Else
						StartRow(3, RNO) = StartRow(3, RNO) + UGRows(RNO) + 1
						EndRow(3, RNO) = EndRow(3, RNO) + UGRows(RNO) + 1
						GridIndex = -1
					End If
				End If
				StorageType(StorageIndex, RNO) = True
				If StartRow(StorageIndex, RNO) = 0 And EndRow(StorageIndex, RNO) = 0 Then StartRow(StorageIndex, RNO) = GridIndex + 1
				
				Dim UGManual As Short
				UGManual = StartRow(StorageIndex, RNO)
				UGRows(RNO) = 10
				EndRow(StorageIndex, RNO) = UGManual + UGRows(RNO)
				GridIndex = EndRow(StorageIndex, RNO)
				
				' An arch is treated as the upper half of an ellipse with semi-axes equal to the
				' rise and half the span. AT is that half area, e.g. rise 2 and span 6 give 2 * 3
				' * pi / 2 = 9.42.
				If UGShape(RNO) = Enums.EnumUGShape.HydroApp_Arch Then
					ArchRise = UGRise(RNO).EngValue
					WP1 = UGSpan(RNO).EngValue * 0.5
					AT = ArchRise * WP1 * PI * 0.5 'total area of the arch portion
				End If
				ELEV(UGManual).EngValue = Bottom
				If UGManual > 0 Then
					STG(UGManual).EngValue = STG(UGManual - 1).EngValue + (ELEV(UGManual).EngValue - ELEV(UGManual - 1).EngValue)
				Else
					STG(UGManual).EngValue = 0
				End If
				For I = StartRow(StorageIndex, RNO) + 1 To EndRow(StorageIndex, RNO)
					' Each row adds one tenth of the height from Bottom to Rise plus the
					' length-times-slope climb, so the last row reaches the top at the far end;
					' e.g. 3 + 1 over ten rows is 0.4 per row. CNT is left at zero for chamber
					' rows.
					STG(I).EngValue = STG(I - 1).EngValue + (Rise - Bottom + UGLength(RNO).EngValue * UGSlope(RNO) * 0.01) / UGRows(RNO)
					CNT(I).EngValue = 0
					ELEV(I).EngValue = ELEV(UGManual).EngValue + STG(I).EngValue - STG(UGManual).EngValue
					' Water depth is taken at three sections: Max1 at the invert end, Length1 at
					' mid-length and Max2 at the far end, each less the invert's climb along the
					' chamber and clamped at zero. E.g. elevation 102, invert 100, length 100 and
					' slope 1 percent give 2.0, 1.5 and 1.0.
					Max1 = ELEV(I).EngValue - UGInv(RNO).EngValue 'total depth of water at this stage
					If Max1 < 0 Then Max1 = 0
					Length1 = Max1 - (UGLength(RNO).EngValue / 2 * (UGSlope(RNO) * 0.01))
					If Length1 < 0 Then Length1 = 0
					Max2 = Max1 - (UGLength(RNO).EngValue * (UGSlope(RNO) * 0.01))
					If Max2 < 0 Then Max2 = 0
					X1 = 0 'area of chord segment at top of the chamber
					Y1 = 0 'area of chord segment at max depth of water at top of the chamber half way through the chamber
					X2 = 0 'area of chord segment at max depth of water at top of the chamber end of the chamber
					If UGEncasement(RNO) Then
						' The encasement depths use the same three sections but are measured from
						' the encasement bottom instead of the invert.
						MaxEn = ELEV(I).EngValue - Bottom
						If MaxEn < 0 Then MaxEn = 0
						LengthEN = MaxEn - (UGLength(RNO).EngValue / 2 * (UGSlope(RNO) * 0.01))
						If LengthEN < 0 Then LengthEN = 0
						Max2EN = MaxEn - (UGLength(RNO).EngValue * (UGSlope(RNO) * 0.01))
						If Max2EN < 0 Then Max2EN = 0
					End If
					
					If Max1 > 0 Then
						Select Case UGShape(RNO)
							Case Enums.EnumUGShape.HydroApp_Circular
								' This searches the central angle theta in steps of 0.001 until
								' the segment height D/2 (1 - cos(theta/2)) reaches the depth,
								' then takes the segment area D^2/8 (theta - sin theta). A depth
								' at or above the diameter sets theta straight to 2 pi, which ends
								' the loop with the full circle D^2 pi / 4, e.g. 7.07 for D of 3.
								For INCLEN = 0.001 To (2 * PI) Step 0.001
									If Max1 >= UGRise(RNO).EngValue Then INCLEN = 2 * PI
									If CSng(UGRise(RNO).EngValue * 0.5 * (1 - Math.Cos(INCLEN * 0.5))) >= Max1 Or INCLEN = 2 * PI Then
										X1 = UGRise(RNO).EngValue * UGRise(RNO).EngValue * 0.125 * (INCLEN - Math.Sin(INCLEN))
										Exit For
									End If
								Next INCLEN
								
							' For a box the flow area is the span times the depth, capped at the
							' rise.
							Case Enums.EnumUGShape.HydroApp_Box
								If Max1 < UGRise(RNO).EngValue Then
									X1 = UGSpan(RNO).EngValue * Max1
								Else
									X1 = UGSpan(RNO).EngValue * UGRise(RNO).EngValue
								End If
								
							Case Enums.EnumUGShape.HydroApp_Arch
								' The area of the ellipse from its lower vertex up to height h is
								' a b (pi/2 + asin(h/b)) + a h sqrt(b^2 - h^2) / b, with a as the
								' half span and b as the rise. Subtracting the lower half AT
								' leaves the wetted arch area from its base to depth h, and at or
								' above the rise the full AT is used.
								If Max1 < UGRise(RNO).EngValue Then
									X1 = ArchRise * WP1
									X1 = X1 * ((PI * 0.5) + ArcSin(Max1 / ArchRise))
									X1 = X1 + (WP1 * Max1 * (((ArchRise ^ 2) - (Max1 ^ 2)) ^ 0.5) / ArchRise)
									X1 = X1 - AT
									
								Else
									X1 = AT
								End If
						End Select
						' With encasement, the stone beside the pipe counts only through its
						' voids: (encasement width times depth minus pipe area) times voids, plus
						' the full pipe area; e.g. depth 1, width 6, pipe area 1.5 and voids 40
						' give (6 - 1.5) * 0.4 + 1.5 = 3.3. When water is below the invert but
						' inside the stone, only the stone voids count.
						If UGEncasement(RNO) And MaxEn > 0 Then
							X1 = ((MaxEn * UGEncWidth(RNO).EngValue) - X1) * UGVoids(RNO) * 0.01 + X1
							If X1 < 0 Then X1 = 0
						End If
					ElseIf MaxEn > 0 And UGEncasement(RNO) = True Then 
						X1 = MaxEn * UGEncWidth(RNO).EngValue * UGVoids(RNO) * 0.01
					Else
						X1 = 0
					End If
					
					' The same area calculation at mid-length gives Y1, which takes the weight of
					' 4 in the volume formula.
					If Length1 > 0 Then
						Select Case UGShape(RNO)
							Case Enums.EnumUGShape.HydroApp_Circular
								For INCLEN = 0.001 To (2 * PI) Step 0.001
									If Length1 >= UGRise(RNO).EngValue Then INCLEN = 2 * PI
									If CSng(UGRise(RNO).EngValue * 0.5 * (1 - Math.Cos(INCLEN * 0.5))) >= Length1 Or INCLEN = 2 * PI Then
										Y1 = UGRise(RNO).EngValue * UGRise(RNO).EngValue * 0.125 * (INCLEN - Math.Sin(INCLEN))
										Exit For
									End If
								Next INCLEN
							Case Enums.EnumUGShape.HydroApp_Box
								If Length1 < UGRise(RNO).EngValue Then
									Y1 = UGSpan(RNO).EngValue * Length1
								Else
									Y1 = UGSpan(RNO).EngValue * UGRise(RNO).EngValue
								End If
								
							Case Enums.EnumUGShape.HydroApp_Arch
								If Length1 < UGRise(RNO).EngValue Then
									Y1 = ArchRise * WP1
									Y1 = Y1 * ((PI * 0.5) + ArcSin(Length1 / ArchRise))
									Y1 = Y1 + (WP1 * Length1 * (((ArchRise ^ 2) - (Length1 ^ 2)) ^ 0.5) / ArchRise)
									Y1 = Y1 - AT
								Else
									Y1 = AT
								End If
						End Select
						If UGEncasement(RNO) And LengthEN > 0 Then
							Y1 = ((LengthEN * UGEncWidth(RNO).EngValue) - Y1) * UGVoids(RNO) * 0.01 + Y1
							If Y1 < 0 Then Y1 = 0
						End If
					ElseIf LengthEN > 0 And UGEncasement(RNO) = True Then 
						Y1 = LengthEN * UGEncWidth(RNO).EngValue * UGVoids(RNO) * 0.01
					Else
						Y1 = 0
					End If
					' The same area calculation at the far end gives X2, the second end area.
					If Max2 > 0 Then
						Select Case UGShape(RNO)
							Case Enums.EnumUGShape.HydroApp_Circular
								For INCLEN = 0.001 To (2 * PI) Step 0.001
									If Max2 >= UGRise(RNO).EngValue Then INCLEN = 2 * PI
									If CSng(UGRise(RNO).EngValue * 0.5 * (1 - Math.Cos(INCLEN * 0.5))) >= Max2 Or INCLEN = 2 * PI Then
										X2 = UGRise(RNO).EngValue * UGRise(RNO).EngValue * 0.125 * (INCLEN - Math.Sin(INCLEN))
										Exit For
									End If
								Next INCLEN
							Case Enums.EnumUGShape.HydroApp_Box
								If Max2 < UGRise(RNO).EngValue Then
									X2 = UGSpan(RNO).EngValue * Max2
								Else
									X2 = UGSpan(RNO).EngValue * UGRise(RNO).EngValue
								End If
							Case Enums.EnumUGShape.HydroApp_Arch
								If Max2 < UGRise(RNO).EngValue Then
									X2 = ArchRise * WP1
									X2 = X2 * ((PI * 0.5) + ArcSin(Max2 / ArchRise))
									X2 = X2 + (WP1 * Max2 * (((ArchRise ^ 2) - (Max2 ^ 2)) ^ 0.5) / ArchRise)
									X2 = X2 - AT
								Else
									X2 = AT
								End If
						End Select
						If UGEncasement(RNO) = True And Max2EN > 0 Then
							X2 = ((Max2EN * UGEncWidth(RNO).EngValue) - X2) * UGVoids(RNO) * 0.01 + X2
							If X2 < 0 Then X2 = 0
						End If
					ElseIf Max2EN > 0 And UGEncasement(RNO) Then 
						X2 = Max2EN * UGEncWidth(RNO).EngValue * UGVoids(RNO) * 0.01
					Else
						X2 = 0
					End If
					'It does not take into the volume caused by the ends
					'be sure to take the volume in acre-feet
					TS(I).EngValue = UGLength(RNO).EngValue * 0.1667 * (X1 + (4 * Y1) + X2)
					' The line above applies Simpson's rule along the length: L/6 times (end area
					' + 4 times mid area + other end area), with 0.1667 standing in for 1/6. E.g.
					' length 100 with areas 2, 1.5 and 1 gives 100/6 * 9 = 150, which is then
					' multiplied by the barrel count.
					TS(I).EngValue = TS(I).EngValue * Nb(RNO)
					If Header(RNO) Then
						Dim Ends As Single
						' The header width is the barrel count times the encasement width when
						' encased, and otherwise the count times the span plus half a span for
						' each gap between barrels, e.g. 3 barrels of span 4 give 12 + 4 = 16. End
						' areas X1 and X2 are each multiplied by this width and added.
						If UGEncasement(RNO) Then Ends = Nb(RNO) * UGEncWidth(RNO).EngValue Else Ends = (Nb(RNO) * UGSpan(RNO).EngValue) + ((Nb(RNO) - 1) * UGSpan(RNO).EngValue * 0.5)
						TS(I).EngValue = TS(I).EngValue + (X1 * Ends)
						TS(I).EngValue = TS(I).EngValue + (X2 * Ends)
					End If
					TS(I).EngValue = TS(I).EngValue / SFPAC
					' INS holds each row's increase over the row below, so the first generated row
					' is measured against the block's start row.
					INS(I).EngValue = TS(I).EngValue - TS(I - 1).EngValue
				Next I
				
			Case 3
				
				GridIn.Col = 1
				GridIn.Row = 2
				If HHVal(GridIn.Text) <= 0 Then
					Msg = My.Resources.PondForm_Bottom_Elev_must_be_greaterthan_0
					MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
					GridIn.Focus()
					Tips.Text = GetTips(CShort(GridIn.Row))
					Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
					Exit Sub
				Else
					MBtmElev(RNO).Value = HHVal(GridIn.Text)
				End If
				StorageType(StorageIndex, RNO) = True
				If StartRow(StorageIndex, RNO) = 0 And EndRow(StorageIndex, RNO) = 0 Then StartRow(StorageIndex, RNO) = GridIndex + 1
				' Like contours, manual storage only records the bottom, fixes its start row on
				' first use and seeds one row, with MRows set to 10.
				MRows(RNO) = 10
				Storage()
				Dim RowsManual As Short
				RowsManual = StartRow(StorageIndex, RNO)
				' The manual bottom must be strictly above the last row of the block below; a
				' block starting at row 0 skips this check.
				If RowsManual > 0 Then
					If MBtmElev(RNO).EngValue <= ELEV(RowsManual - 1).EngValue Then
						Msg = My.Resources.PondForm_Manual_Storage_Bottom_Elev_must_be_greaterthan & HHVB6.Format(ELEV(RowsManual - 1).Value, UnitFormat)
						MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
						GridIn.Row = 2
						GridIn.Focus()
						Tips.Text = GetTips(CShort(GridIn.Row))
						Tips.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ProgressBarS.Top) + VB6Compatability.PixelsToTwipsY(ProgressBarS.Height) - VB6Compatability.PixelsToTwipsY(Tips.Height))
						Exit Sub
					End If
				End If
				ELEV(RowsManual).EngValue = MBtmElev(RNO).EngValue
				If RowsManual > 0 Then
					STG(RowsManual).EngValue = STG(RowsManual - 1).EngValue + (ELEV(RowsManual).EngValue - ELEV(RowsManual - 1).EngValue)
				Else
					STG(RowsManual).EngValue = 0
				End If
				
				' As in the contour branch, only the first row is shown in GridOut for the user to
				' continue, and the early exit skips the final calls of the handler.
				GridOut.Row = RowsManual + GridOut.FixedRows
				GridOut.Col = 4
				GridOut.CellBackColor = Color.White
				GridOut.Col = 5
				GridOut.CellBackColor = Color.White
				GridOut.Col = 1
				GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
				GridOut.Text = HHVB6.Format(STG(RowsManual).Value, UnitFormat)
				GridOut.Col = 2
				GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
				GridOut.Text = HHVB6.Format(ELEV(RowsManual).Value, UnitFormat)
				GridOut.Col = 3
				GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
				GridOut.Focus()
				DoneBut.Enabled = True
				Exit Sub
				
				
		End Select
		
		' Only the trapezoid and chamber branches reach this point. Their computed rows then go
		' through Intermediate, then AutoUpdate with MyOrigin set when the update checkbox is
		' ticked, then StorageTable and Storage, in that order.
		Intermediate()
		
		If UpdDisBox.CheckState = CheckState.Checked Then
			MyOrigin = My.Resources.HydroApp_OutletS
			AutoUpdate()
		End If
		StorageTable()
		Storage()
		
	End Sub
End Class
