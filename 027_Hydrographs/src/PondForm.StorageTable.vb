' Fills the GridOut flex grid with a storage table for pond MAINMOD1.RNO. It builds two fixed
' header rows (titles, then unit labels) and a row-index column, then writes stage, elevation,
' contour area, incremental storage, total storage and discharge for each data row. Storage units
' are chosen in order: SI if UnitConvertersManager.IsSI, otherwise acre-feet if MAINMOD1.AcreFeet,
' otherwise cubic feet. Redraw stays off and ImLoading stays True while cells are written, and
' rows in the StorageIndex range are shaded at the end.
Partial Friend Class PondForm
	Inherits System.Windows.Forms.Form

#Region "ADS"

	''' <summary>
	''' Output Storage Table
	''' Step 2
	'''	             1        2          3          4
	''' St,El,Cntr,Area,ISa,TSa,IThe, ITha,TThe,TTha,Dis
	''' ---------------------------------------
	''' </summary>
	''' <remarks>Modules, Printmod: PRINTTABLE1(inout StorageIndex)  MODULES, PRINTMODS4</remarks>
	Private Sub StorageTable()
		Const ConstantBold As Boolean = True
		Dim Col, Ro, C, R As Short

		' Stays True until every cell is written and is reset before AutoSize, so other code that
		' reads ImLoading can see the grid is mid-fill.
		ImLoading = True

		' Painting is suspended for the whole fill and turned back on as the last step.
		GridOut.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
		GridOut.FixedRows = 2
		GridOut.FixedCols = 1
		GridOut.Rows = MAINMOD1.GRows + GridOut.FixedRows + 1
		' Ro steps over columns and C over rows, despite the names. With FixedRows = 2, C ends at
		' Rows - 1, so every data cell is blanked and set to white.
		For Ro = GridOut.FixedCols To GridOut.Cols - 1
			GridOut.Col = Ro
			For C = GridOut.FixedRows To GridOut.Rows - GridOut.FixedRows + 1
				GridOut.Row = C
				GridOut.Text = String.Empty
				GridOut.CellBackColor = System.Drawing.Color.White
			Next C
		Next Ro
	'SET COLUMNS Widths
		GridOut.Cols = 7 'Don't change this.
		GridOut.FixedCols = 1
		GridOut.FixedRows = 2
		GridOut.Rows = MAINMOD1.GRows + GridOut.FixedRows + 1
		GridOut.Row = 0
		For C = 0 To GridOut.Cols - 1
			GridOut.ColAlignment(C) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
			GridOut.FixedAlignment(C) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
			' Each column gets the grid width divided by Cols - 0.5. With 7 columns that is 6.5
			' shares, so the six data columns plus the half-width index column set on the next
			' line fill the width.
			GridOut.ColWidth(C) = VB6Compatability.PixelsToTwipsX((GridOut.Width)) / (GridOut.Cols - 1 + 0.5) * 0.06
		Next C
		GridOut.ColWidth(0) = GridOut.ColWidth(0) * 0.5
		GridOut.RowHeight(0) = GridRowHt * 2 * 0.06
		' The grid is sized to hold all rows plus 1.8 extra row heights of room for the taller
		' heading row.
		GridOut.Height = VB6Compatability.TwipsToPixelsY(GridRowHt * (GridOut.Rows + 1.8))

		' Abs maps Unchecked (0) to False and Checked (1) or Indeterminate (2) to True, so the
		' progress bar shows whenever the box is not unchecked.
		ProgressBarS.Visible = System.Math.Abs(UpdDisBox.CheckState)
		GridOut.Row = 0 'HEADING
		GridOut.Col = 0
		GridOut.Text = My.Resources.Resources.PondForm_Row
		GridOut.Col = 1
		GridOut.Text = My.Resources.Resources.HydroApp_Stage
		GridOut.Col = 2
		GridOut.Text = My.Resources.Resources.HydroApp_Elevation
		GridOut.Col = 3
		GridOut.Text = My.Resources.Resources.PondForm_Contour & vbCrLf & My.Resources.Resources.PondForm_Area
		GridOut.Col = 4 'ISA
		GridOut.Text = My.Resources.Resources.HydroApp_Incremental & vbCrLf & My.Resources.Resources.HydroApp_Storage
		GridOut.Col = 5 'TSA
		GridOut.Text = My.Resources.Resources.HydroApp_Total & vbCrLf & My.Resources.Resources.HydroApp_Storage
		GridOut.Col = 6 '' dis
		GridOut.Text = My.Resources.Resources.HydroApp_Total & vbCrLf & My.Resources.Resources.HydroApp_Discharge

		GridOut.Row = 1
		' The space left after twice the heading row height is spread evenly over the data rows,
		' plus 0.455.
		GridOut.RowHeight(1) = (GridOut.Height - (GridOut.RowHeight(0) / 0.5)) / (GridOut.Rows - GridOut.FixedRows) + 0.455
		GridOut.Col = 0
		GridOut.Text = String.Empty
		GridOut.Col = 1
		GridOut.Text = String.Format(My.Resources.Resources.HydroApp_format_p0p, LengthFt2M.Unit)
		GridOut.Col = 2
		GridOut.Text = String.Format(My.Resources.Resources.HydroApp_format_p0p, LengthFt2M.Unit)
		GridOut.Col = 3
		GridOut.Text = String.Format(My.Resources.Resources.HydroApp_format_p0p, AreaSqft2Sqm.Unit)

		GridOut.Col = 4 'ISA
		If UnitConvertersManager.IsSI Then
			GridOut.Text = My.Resources.Resources.HydroApp__cum_
			GridOut.Col = 5 'TSA
			GridOut.Text = My.Resources.Resources.HydroApp__cum_
		ElseIf MAINMOD1.AcreFeet Then
			GridOut.Text = My.Resources.Resources.HydroApp__acft_
			GridOut.Col = 5 'TSA
			GridOut.Text = My.Resources.Resources.HydroApp__acft_
		Else
			GridOut.Text = My.Resources.Resources.HydroApp__cuft_
			GridOut.Col = 5 'TSA
			GridOut.Text = My.Resources.Resources.HydroApp__cuft_
		End If
		GridOut.Col = 6 '' dis
		GridOut.Text = String.Format(My.Resources.Resources.HydroApp_format_p0p, FlowCfs2Cms.Unit)

		GridOut.Row = 2 'Asc row index '
		GridOut.Col = 0
		' GRows + 1 index rows are written (0 through GRows), which matches Rows = GRows +
		' FixedRows + 1.
		For R = 0 To MAINMOD1.GRows
			GridOut.Row = R + GridOut.FixedRows
			GridOut.RowHeight(R + GridOut.FixedRows) = (GridOut.Height - (GridOut.RowHeight(0) / 0.5)) / (GridOut.Rows - GridOut.FixedRows) + 0.455
			GridOut.Text = MAINMOD1.HHVB6.Format(R, "0")
		Next R

		For R = 0 To MAINMOD1.GRows
			' Filling stops at the first row whose elevation is zero. Later rows keep only their
			' index number, and if row 0 has zero elevation no data is written at all.
			If ELEV(R).EngValue = 0 Then Exit For
			GridOut.Row = R + GridOut.FixedRows
			GridOut.Col = 1
			GridOut.Text = MAINMOD1.HHVB6.Format(STG(R).Value, MAINMOD1.UnitFormat)
			GridOut.Col = 2
			GridOut.Text = MAINMOD1.HHVB6.Format(ELEV(R).Value, MAINMOD1.UnitFormat)
			GridOut.Col = 3
			' A row inside the StartRow..EndRow range of storage type 3 or 2 for this pond shows
			' n/a instead of a contour area.
			If MAINMOD1.StorageType(3, MAINMOD1.RNO) And R >= MAINMOD1.StartRow(3, MAINMOD1.RNO) And R <= MAINMOD1.EndRow(3, MAINMOD1.RNO) Then
				GridOut.Text = My.Resources.Resources.HydroApp_n_a
			ElseIf MAINMOD1.StorageType(2, MAINMOD1.RNO) And R >= MAINMOD1.StartRow(2, MAINMOD1.RNO) And R <= MAINMOD1.EndRow(2, MAINMOD1.RNO) Then
				GridOut.Text = My.Resources.Resources.HydroApp_n_a
			Else
				GridOut.Text = MAINMOD1.HHVB6.Format(CNT(R).Value, "#,##0")
			End If
			GridOut.Col = 4 'ISa
			If UnitConvertersManager.IsSI Then
				' In SI, storage is Value scaled by SFPAC. For acre-feet, EngValue is shown
				' directly. Otherwise FormatTable picks the format from EngValue divided by SFPAC.
				GridOut.Text = MAINMOD1.HHVB6.Format(INS(R).Value * MAINMOD1.SFPAC, "0.000")
			ElseIf MAINMOD1.AcreFeet Then
				GridOut.Text = MAINMOD1.HHVB6.Format(INS(R).EngValue, "0.000")
			Else
				GridOut.Text = MAINMOD1.HHVB6.Format(INS(R).EngValue, Printmod2.FormatTable(INS(R).EngValue / MAINMOD1.SFPAC))
			End If
			GridOut.Col = 5 'TSa
			If UnitConvertersManager.IsSI Then
				GridOut.Text = MAINMOD1.HHVB6.Format(TS(R).Value * MAINMOD1.SFPAC, "0.000")
			ElseIf MAINMOD1.AcreFeet Then
				GridOut.Text = MAINMOD1.HHVB6.Format(TS(R).EngValue, "0.000")
			Else
				GridOut.Text = MAINMOD1.HHVB6.Format(TS(R).EngValue, Printmod2.FormatTable(TS(R).EngValue))
			End If
			GridOut.Col = 6 'Dis
			' Discharge is sampled every tenth entry, so grid row 3 reads DIS(30, RNO).
			GridOut.Text = MAINMOD1.HHVB6.Format(MAINMOD1.DIS(R * 10, MAINMOD1.RNO).Value, Printmod2.FormatCode(MAINMOD1.DIS(R * 10, MAINMOD1.RNO).Value))
		Next R

		' Shading is applied only when the range has a positive EndRow. Columns 1 to Cols - 2
		' (1–5) are tinted, leaving the discharge column white.
		If MAINMOD1.EndRow(StorageIndex, MAINMOD1.RNO) > 0 Then
			For R = MAINMOD1.StartRow(StorageIndex, MAINMOD1.RNO) To MAINMOD1.EndRow(StorageIndex, MAINMOD1.RNO)
				GridOut.Row = R + GridOut.FixedRows
				For C = 1 To GridOut.Cols - 2
					GridOut.Col = C
					GridOut.CellBackColor = System.Drawing.ColorTranslator.FromOle(GridOutBackColor)
				Next C
			Next R
		End If

		ImLoading = False

		GridOut.AutoSize(0, GridOut.Cols - 1, False, 0)
		GridOut.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
	End Sub
#End Region

End Class
