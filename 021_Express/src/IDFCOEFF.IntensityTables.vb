' Keeps intermediate intensity values for eight return-period rows, labelled 1 to 100 years, at 5,
' 15, 30 and 60 minute durations. The values move between the TableArray data table shown in
' TDBGrid3 and the MIN5, MIN15, MIN30 and MIN60 arrays, with four per-row values held in the B, D,
' E and F controls. UpdatePoly reads those four values from the table and evaluates a cubic in the
' log of each duration to fill the arrays. UPDATETABLE_Click goes the other way: UpdateExist first
' pulls edited cells into the arrays, then a search fits three values per row, and EXISTGRID
' rebuilds the grid. Array indices run 1 to 8, while table rows run 0 to 7.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1TrueDBGrid
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class IDFCOEFF
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Row i of TableArray maps to the control suffixes 1, 2, 3, 5, 10, 25, 50 and 100 in that
	''' order. Table columns 1 to 4 go to the B, D, E and F controls. The first loop must finish
	''' before the second, because the second reads back the EngValue of the same controls.
	''' </summary>
	Sub UpdatePoly()
		Dim i As Short
		Dim j As Short
		
		Dim Lx60 As Single
		Dim Alpha As Single
		Dim Beta As Single
		Dim Gamma As Single
		Dim A As Single
		
		For i = 1 To 8
			For j = 1 To 4
				Select Case i
					Case 1
						Select Case j
							Case 1
								' The B column is assigned directly to Value, while D, E and F go
								' through SpecificSubsForPoly.SetIntensityValueByPoly.
								B1.Value = HHVal(TableArray.Rows(i - 1).Item(j))
							Case 2
								SpecificSubsForPoly.SetIntensityValueByPoly(D1, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 3
								SpecificSubsForPoly.SetIntensityValueByPoly(E1, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 4
								SpecificSubsForPoly.SetIntensityValueByPoly(F1, HHVal(TableArray.Rows(i - 1).Item(j)))
						End Select
					Case 2
						Select Case j
							Case 1
								B2.Value = HHVal(TableArray.Rows(i - 1).Item(j))
							Case 2
								SpecificSubsForPoly.SetIntensityValueByPoly(D2, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 3
								SpecificSubsForPoly.SetIntensityValueByPoly(E2, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 4
								SpecificSubsForPoly.SetIntensityValueByPoly(F2, HHVal(TableArray.Rows(i - 1).Item(j)))
						End Select
					Case 3
						Select Case j
							Case 1
								B3.Value = HHVal(TableArray.Rows(i - 1).Item(j))
							Case 2
								SpecificSubsForPoly.SetIntensityValueByPoly(D3, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 3
								SpecificSubsForPoly.SetIntensityValueByPoly(E3, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 4
								SpecificSubsForPoly.SetIntensityValueByPoly(F3, HHVal(TableArray.Rows(i - 1).Item(j)))
						End Select
					Case 4
						Select Case j
							Case 1
								B5.Value = HHVal(TableArray.Rows(i - 1).Item(j))
							Case 2
								SpecificSubsForPoly.SetIntensityValueByPoly(D5, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 3
								SpecificSubsForPoly.SetIntensityValueByPoly(E5, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 4
								SpecificSubsForPoly.SetIntensityValueByPoly(F5, HHVal(TableArray.Rows(i - 1).Item(j)))
						End Select
					Case 5
						Select Case j
							Case 1
								B10.Value = HHVal(TableArray.Rows(i - 1).Item(j))
							Case 2
								SpecificSubsForPoly.SetIntensityValueByPoly(D10, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 3
								SpecificSubsForPoly.SetIntensityValueByPoly(E10, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 4
								SpecificSubsForPoly.SetIntensityValueByPoly(F10, HHVal(TableArray.Rows(i - 1).Item(j)))
						End Select
					Case 6
						Select Case j
							Case 1
								B25.Value = HHVal(TableArray.Rows(i - 1).Item(j))
							Case 2
								SpecificSubsForPoly.SetIntensityValueByPoly(D25, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 3
								SpecificSubsForPoly.SetIntensityValueByPoly(E25, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 4
								SpecificSubsForPoly.SetIntensityValueByPoly(F25, HHVal(TableArray.Rows(i - 1).Item(j)))
						End Select
					Case 7
						Select Case j
							Case 1
								B50.Value = HHVal(TableArray.Rows(i - 1).Item(j))
							Case 2
								SpecificSubsForPoly.SetIntensityValueByPoly(D50, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 3
								SpecificSubsForPoly.SetIntensityValueByPoly(E50, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 4
								SpecificSubsForPoly.SetIntensityValueByPoly(F50, HHVal(TableArray.Rows(i - 1).Item(j)))
						End Select
					Case 8
						Select Case j
							Case 1
								B100.Value = HHVal(TableArray.Rows(i - 1).Item(j))
							Case 2
								SpecificSubsForPoly.SetIntensityValueByPoly(D100, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 3
								SpecificSubsForPoly.SetIntensityValueByPoly(E100, HHVal(TableArray.Rows(i - 1).Item(j)))
							Case 4
								SpecificSubsForPoly.SetIntensityValueByPoly(F100, HHVal(TableArray.Rows(i - 1).Item(j)))
						End Select
				End Select
			Next 
		Next 
		
		' Each row's four values act as the constant and the first-, second- and third-power
		' coefficients of a cubic in A. The cubic is evaluated at each of the four durations.
		For i = 1 To 8
			Select Case i
				Case 1
					Lx60 = B1.EngValue
					Alpha = D1.EngValue
					Beta = E1.EngValue
					Gamma = F1.EngValue
				Case 2
					Lx60 = B2.EngValue
					Alpha = D2.EngValue
					Beta = E2.EngValue
					Gamma = F2.EngValue
				Case 3
					Lx60 = B3.EngValue
					Alpha = D3.EngValue
					Beta = E3.EngValue
					Gamma = F3.EngValue
				Case 4
					Lx60 = B5.EngValue
					Alpha = D5.EngValue
					Beta = E5.EngValue
					Gamma = F5.EngValue
				Case 5
					Lx60 = B10.EngValue
					Alpha = D10.EngValue
					Beta = E10.EngValue
					Gamma = F10.EngValue
				Case 6
					Lx60 = B25.EngValue
					Alpha = D25.EngValue
					Beta = E25.EngValue
					Gamma = F25.EngValue
				Case 7
					Lx60 = B50.EngValue
					Alpha = D50.EngValue
					Beta = E50.EngValue
					Gamma = F50.EngValue
				Case 8
					Lx60 = B100.EngValue
					Alpha = D100.EngValue
					Beta = E100.EngValue
					Gamma = F100.EngValue
			End Select

			' Dividing by Log(2.718282), which is about 1, keeps A close to the natural log of the
			' duration. For 5 minutes A is about 1.609. With Lx60=1, Alpha=0.5 and the other two
			' at 0, MIN5 becomes 1 + 0.5*1.609, about 1.80.
			A = System.Math.Log(5) / System.Math.Log(2.718282)
			MIN5(i).EngValue = Lx60 + Alpha * A + Beta * A ^ 2 + Gamma * A ^ 3

			A = System.Math.Log(15) / System.Math.Log(2.718282)
			MIN15(i).EngValue = Lx60 + Alpha * A + Beta * A ^ 2 + Gamma * A ^ 3

			A = System.Math.Log(30) / System.Math.Log(2.718282)
			MIN30(i).EngValue = Lx60 + Alpha * A + Beta * A ^ 2 + Gamma * A ^ 3

			A = System.Math.Log(60) / System.Math.Log(2.718282)
			MIN60(i).EngValue = Lx60 + Alpha * A + Beta * A ^ 2 + Gamma * A ^ 3

		Next 
		
		' Runs only after all eight rows of MIN5 to MIN60 have been recomputed.
		PolyGrid()
		
	End Sub
	
	''' <summary>
	''' Rebuilds TableArray from scratch, with one label column and four duration columns, each
	''' showing the array Value formatted to two decimals. It then rebinds TDBGrid3 to the table.
	''' </summary>
	Sub EXISTGRID()
		Dim I As Short
		Dim J As Short
		Dim Cstyle As Style
		
		' Both rows and columns are cleared, so repeated calls never add duplicate columns.
		TableArray.Clear()
		TableArray.Columns.Clear()
		
		' Only the caption changes with the unit system. The cells always show Value, not
		' EngValue.
		If UnitConvertersManager.IsSI = True Then
			TDBGrid3.Caption = My.Resources.idfcoeff_Intermediate_Intensity_Values__Cm_hr_
		Else
			TDBGrid3.Caption = My.Resources.idfcoeff_Intermediate_Intensity_Values__In_hr_
		End If
		
		TableArray.Columns.Add(My.Resources.idfcoeff_Return & vbCrLf & My.Resources.idfcoeff_Period)
		TableArray.Columns.Add(My.Resources.idfcoeff_5_Minute)
		TableArray.Columns.Add(My.Resources.idfcoeff_15_Minute)
		TableArray.Columns.Add(My.Resources.idfcoeff_30_Minute)
		TableArray.Columns.Add(My.Resources.idfcoeff_60_Minute)
		
		Dim dr As DataRow
		For I = 1 To 8
			dr = TableArray.NewRow
			For J = 0 To 4
				Select Case J
					Case 0
						Select Case I
							Case 1
								dr(J) = My.Resources.idfcoeff_1_Yr
							Case 2
								dr(J) = My.Resources.idfcoeff_2_Yr
							Case 3
								dr(J) = My.Resources.idfcoeff_3_Yr
							Case 4
								dr(J) = My.Resources.idfcoeff_5_Yr
							Case 5
								dr(J) = My.Resources.idfcoeff_10_Yr
							Case 6
								dr(J) = My.Resources.idfcoeff_25_Yr
							Case 7
								dr(J) = My.Resources.idfcoeff_50_Yr
							Case 8
								dr(J) = My.Resources.idfcoeff_100_Yr
						End Select
					Case 1 'MIN5
						dr(J) = VB6.Format(MIN5(I).Value, "0.00")
					Case 2 'MIN15
						dr(J) = VB6.Format(MIN15(I).Value, "0.00")
					Case 3 'MIN30
						dr(J) = VB6.Format(MIN30(I).Value, "0.00")
					Case 4 'MIN60
						dr(J) = VB6.Format(MIN60(I).Value, "0.00")
				End Select
			Next 
			TableArray.Rows.Add(dr)
		Next 
		
		TDBGrid3.RowDivider.Color = System.Drawing.Color.DarkGray
		' Binding happens after all eight rows are added, so the grid shows the complete table
		' when it rebinds.
		TDBGrid3.SetDataBinding(TableArray, "")
		TDBGrid3.Visible = True
		TDBGrid3.Rebind(True)
		TDBGrid3.Splits(0).ColumnCaptionHeight = 30
		' Locking column 0 keeps the return-period labels from being edited. Only the four
		' duration columns are meant to be read back by UpdateExist.
		TDBGrid3.Splits(0).DisplayColumns(0).Locked = True
		For I = 0 To 4
			TDBGrid3.Splits(0).DisplayColumns(I).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Center
			TDBGrid3.Splits(0).DisplayColumns(I).HeadingStyle.VerticalAlignment = AlignVertEnum.Center
			TDBGrid3.Splits(0).DisplayColumns(I).HeadingStyle.BackColor = System.Drawing.Color.DodgerBlue
		Next 
		
		Cstyle = New Style
		Cstyle.HorizontalAlignment = AlignHorzEnum.Center
		Cstyle.VerticalAlignment = AlignVertEnum.Center
		TDBGrid3.AddCellStyle(CellStyleFlag.AllCells, Cstyle)
		TDBGrid3.Bookmark = 1
		' Both buttons start disabled after every rebuild, including the rebuild at the end of
		' UPDATETABLE_Click.
		UPDATETABLE.Enabled = False
		CANCELTABLE.Enabled = False
	End Sub
	
	''' <summary>
	''' Reads the grid back into the arrays using the same layout EXISTGRID wrote: row I-1 goes to
	''' index I, and columns 1 to 4 go to the 5, 15, 30 and 60 minute values.
	''' </summary>
	Sub UpdateExist()
		Dim I As Short
		Dim J As Short
		
		' Commits any cell still being edited into TableArray, so the loop below reads the latest
		' text.
		TDBGrid3.Update()
		
		For I = 1 To 8
			For J = 1 To 4
				Select Case J
					Case 1
						MIN5(I).Value = HHVal(TableArray.Rows(I - 1).Item(J))
					Case 2
						MIN15(I).Value = HHVal(TableArray.Rows(I - 1).Item(J))
					Case 3
						MIN30(I).Value = HHVal(TableArray.Rows(I - 1).Item(J))
					Case 4
						MIN60(I).Value = HHVal(TableArray.Rows(I - 1).Item(J))
				End Select
			Next 
		Next 
	End Sub
	
	''' <summary>
	''' Fits each row's intensities to a curve of the form Intensity/(t+X)^Slope. It searches X
	''' upward in steps of 0.1, stores X, Slope and Intensity in the D, E and B controls, and then
	''' redraws the grid.
	''' </summary>
	Private Sub UPDATETABLE_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles UPDATETABLE.Click
		Dim I As Short
		Dim X As Single
		Dim A1 As Single
		Dim A2 As Object
		Dim A3 As Single
		Dim SlopeRef As Single
		Dim Slope1 As Single
		Dim Slope2 As Single
		Dim SlopeLow As Single
		Dim SlopeHigh As Single
		Dim Slope As Single
		Dim Intensity As Single
		
		' Polynomial-type tables are handled by UpdatePoly, so this handler does nothing for them.
		If IDFType = ExpressEnums.EnumIDFType.idfcoeff_Poly Then Exit Sub
		
		' Edited is cleared even when it was already false, so the next click only re-reads the
		' grid after a new edit.
		If Edited = True Then
			UpdateExist()
		End If
		Edited = False
		
		For I = 1 To 8
			' Any value below 0 or above 60, in any row or duration, rejects the whole table
			' before any controls are changed.
			If MIN5(I).EngValue < 0 Or MIN5(I).EngValue > 60 Or MIN15(I).EngValue < 0 Or MIN15(I).EngValue > 60 Or MIN30(I).EngValue < 0 Or MIN30(I).EngValue > 60 Or MIN60(I).EngValue < 0 Or MIN60(I).EngValue > 60 Then
				Msg = My.Resources.idfcoeff_Intensity_value_s__are_out_of_realistic_range_
				MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
				' Toggling EditActive on and off ends any edit in progress. Control then jumps to
				' the empty label at the end.
				TDBGrid3.EditActive = True
				TDBGrid3.EditActive = False
				GoTo ExitOnDataError
			End If
		Next 
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		For I = 1 To 8
			' A row without positive 5, 15, 30 and 60 minute values gets zero for its offset,
			' slope and intensity.
			If MIN5(I).EngValue > 0 And MIN15(I).EngValue > 0 And MIN30(I).EngValue > 0 And MIN60(I).EngValue > 0 Then
				' The search stops at the first X where the log-log slope from 5 to 30 minutes is
				' at least the slope from 30 to 60 minutes. Past 1000 it reports no solution and
				' leaves this row and all later rows unchanged.
				X = 0.1
				Do 
					If X > 1000 Then
						Msg = My.Resources.ExpressApp_No_Solution__Values_may_be_non_uniform_or_unrealistic__Values_should_increase_with_return_period_
						MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
						Cursor = System.Windows.Forms.Cursors.Default
						TDBGrid3.EditActive = True
						TDBGrid3.EditActive = False
						GoTo ExitOnDataError
					End If
					
					' The logs of the intensities are only taken after all four values are checked
					' as positive, so none of them is a log of zero or a negative number. The 15
					' minute value is not used in the fit.
					A1 = System.Math.Log(5 + X)
					A2 = System.Math.Log(MIN5(I).EngValue)
					A3 = System.Math.Log(30 + X)
					Slope1 = System.Math.Log(MIN30(I).EngValue)
					SlopeRef = System.Math.Log(60 + X)
					Slope2 = System.Math.Log(MIN60(I).EngValue)
					
					' Example with i5=6, i30=3, i60=2 and X=0.1: SlopeLow =
					' (1.792-1.099)/(3.405-1.629), about 0.390. SlopeHigh =
					' (1.099-0.693)/(4.096-3.405), about 0.586. Since SlopeLow is smaller, X grows
					' to 0.2.
					SlopeLow = (A2 - Slope1) / (A3 - A1)
					SlopeHigh = (Slope1 - Slope2) / (SlopeRef - A3)
					' Slope is the same expression as SlopeHigh, so the stored exponent is the 30
					' to 60 minute slope at the chosen X.
					Slope = (Slope1 - Slope2) / (SlopeRef - A3)
					
					If SlopeLow >= SlopeHigh Then
						Exit Do
					Else
						X = X + 0.1
					End If
				Loop 
				' This equals MIN60 * (60+X)^Slope, which is the constant that makes the curve
				' pass through the 60 minute value. For example, i60=2, X=10 and Slope=0.5 give
				' 2*70^0.5, about 16.73.
				Intensity = System.Math.Exp(Slope * SlopeRef + Slope2)
			Else
				X = 0
				Slope = 0
				Intensity = 0
			End If
			
			' Uses the same row-to-suffix mapping as UpdatePoly: rows 4 to 8 map to the 5, 10, 25,
			' 50 and 100 suffixes.
			Select Case I
				Case 1
					D1.EngValue = X
					E1.EngValue = Slope
					B1.EngValue = Intensity
				Case 2
					D2.EngValue = X
					E2.EngValue = Slope
					B2.EngValue = Intensity
				Case 3
					D3.EngValue = X
					E3.EngValue = Slope
					B3.EngValue = Intensity
				Case 4
					D5.EngValue = X
					E5.EngValue = Slope
					B5.EngValue = Intensity
				Case 5
					D10.EngValue = X
					E10.EngValue = Slope
					B10.EngValue = Intensity
				Case 6
					D25.EngValue = X
					E25.EngValue = Slope
					B25.EngValue = Intensity
				Case 7
					D50.EngValue = X
					E50.EngValue = Slope
					B50.EngValue = Intensity
				Case 8
					D100.EngValue = X
					E100.EngValue = Slope
					B100.EngValue = Intensity
			End Select
		Next 
		
		Cursor = System.Windows.Forms.Cursors.Default
		
		' Rebuilding the grid from the arrays reformats any edited cells to two decimals and
		' disables the update and cancel buttons.
		EXISTGRID()
		
		Exit Sub
		
' Both error paths land here and leave without changing any more controls or rebuilding the grid.
ExitOnDataError: 
		
		
	End Sub
End Class
