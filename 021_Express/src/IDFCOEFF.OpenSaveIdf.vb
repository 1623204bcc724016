' Loads and saves the IDF data held by the IDFCOEFF form: rows of B, D, E and F coefficients for
' eight return periods, plus a table of 5, 15, 30 and 60-minute intensities. Opening accepts two
' layouts. The older one holds only B, D and E coefficients and the intensities are derived from
' them; the current one, written by the save handler, puts a unit flag and a curve type ahead of
' the data. The shared IDFType decides, through the SpecificSubsForPoly helpers, whether D, E and
' F go through Value or EngValue, so it must be set before those calls. After a load the form
' refreshes whichever tab is selected.
#Region "Class IDFCOEFF"
Partial Friend Class IDFCOEFF
	Inherits System.Windows.Forms.Form

#Region "Form Variables"

#End Region 'Form Variables

	Private Sub OPENIDF_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles OPENIDF.Click
		' True stands for "the file holds SI data" when it is compared with the unit flag read
		' from a current-layout file.
		Dim IsDataInSI As Boolean = True
		Dim i, CAPS As Short
		Dim TESTER As String = String.Empty
		Dim EXITTER As String = String.Empty

		' The IDF set held before the read, put back by OpenFailed, so a failed read changes none of it.
		Dim Kept() As IntensityInhr2Cmhr = {B1, B2, B3, B5, B10, B25, B50, B100, D1, D2, D3, D5, D10, D25, D50, D100, E1, E2, E3, E5, E10, E25, E50, E100, F1, F2, F3, F5, F10, F25, F50, F100}
		' Cloned arrays are kept so that OpenFailed can put the four intensity tables back by
		' reassigning the fields.
		Dim KeptMin()() As IntensityInhr2Cmhr = {MIN5.Clone(), MIN15.Clone(), MIN30.Clone(), MIN60.Clone()}
		Dim KeptType As ExpressEnums.EnumIDFType = IDFType
		Dim KeptFile() As String = {IDFFILN, IDFTITLE}
		' From here to On Error GoTo 0 a failing FileOpen or Input jumps to OpenFailed,
		' which closes the file, restores the unit mode and the IDF set and reports the error.
		On Error GoTo OpenFailed
		CMDialog1Open.InitialDirectory = LocalRootFolderIDF
		CMDialog1Open.Filter = My.Resources.idfcoeff__IDF_Files____IDF
		CMDialog1Open.FilterIndex = 1
		CMDialog1Open.DefaultExt = "IDF"
		If CMDialog1Open.ShowDialog() <> DialogResult.OK Then
			Exit Sub
		End If

		Dim w As Boolean
		Dim x, yy, ZZZ As Single
		Dim AAA As String

		' BBB holds the unit mode from before the load. The current-layout branch reassigns it
		' just before switching to the file's units, and both the end of that branch and
		' OpenFailed put it back.
		Dim BBB As Boolean = UnitConvertersManager.IsSI
		Dim CCC As Single

		' The load runs only when Err.Number is not 32755; with an empty file name nothing is
		' opened.
		If Err.Number <> 32755 Then
			If CMDialog1Open.FileName = String.Empty Then
				Exit Sub
			End If
			FileOpen(1, CMDialog1Open.FileName, OpenMode.Input)

			' The first field tells the two layouts apart. Only the current layout begins with the
			' fixed header text, compared after the field passes through SkipTwoExtraChars.
			Input(1, EXITTER)
			EXITTER = SkipTwoExtraChars(EXITTER)
			' Any other first field is treated as the older layout once the user agrees; declining
			' closes the file before any coefficient is read.
			If EXITTER <> "Hydraflow Storm Sewers 2000 IDF Curves" Then
				Beep()
				Msg = My.Resources.ExpressApp_Hydraflow_has_detected_an_older_version_IDF_file_whether_Continue
				If MsgBox(Msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.idfcoeff_Open_IDF_File) <> MsgBoxResult.Yes Then
					FileClose()
					Exit Sub
				End If
				IDFFILN = CMDialog1Open.FileName
				IDFTITLE = System.IO.Path.GetFileName(CMDialog1Open.FileName)

				' Older layout: 24 coefficients in file order, stored through EngValue. These are
				' eight B, eight D and eight E, each set covering return periods 1, 2, 3, 5, 10,
				' 25, 50 and 100. The F row is not read and keeps its previous values.
				Input(1, B1.EngValue)
				Input(1, B2.EngValue)
				Input(1, B3.EngValue)
				Input(1, B5.EngValue)
				Input(1, B10.EngValue)
				Input(1, B25.EngValue)
				Input(1, B50.EngValue)
				Input(1, B100.EngValue)
				Input(1, D1.EngValue)
				Input(1, D2.EngValue)
				Input(1, D3.EngValue)
				Input(1, D5.EngValue)
				Input(1, D10.EngValue)
				Input(1, D25.EngValue)
				Input(1, D50.EngValue)
				Input(1, D100.EngValue)
				Input(1, E1.EngValue)
				Input(1, E2.EngValue)
				Input(1, E3.EngValue)
				Input(1, E5.EngValue)
				Input(1, E10.EngValue)
				Input(1, E25.EngValue)
				Input(1, E50.EngValue)
				Input(1, E100.EngValue)
				' The title stored in the file replaces the file name just put in IDFTITLE; TESTER
				' only consumes the next field.
				Input(1, IDFTITLE)
				Input(1, TESTER)
				' The older layout carries no type, so it always loads as FHA, which selects the
				' table grid when the form refreshes.
				IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA
				FileClose()
				' Derives each return period's intensities as B / (t + D)^E for t = 5, 15, 30 and
				' 60. For example, B = 100, D = 10, E = 0.8 gives 100 / 15^0.8, about 11.46, at 5
				' minutes.
				For i = 1 To 8
					Select Case i
						Case 1
							yy = B1.EngValue
							x = D1.EngValue
							ZZZ = E1.EngValue
						Case 2
							yy = B2.EngValue
							x = D2.EngValue
							ZZZ = E2.EngValue
						Case 3
							yy = B3.EngValue
							x = D3.EngValue
							ZZZ = E3.EngValue
						Case 4
							yy = B5.EngValue
							x = D5.EngValue
							ZZZ = E5.EngValue
						Case 5
							yy = B10.EngValue
							x = D10.EngValue
							ZZZ = E10.EngValue
						Case 6
							yy = B25.EngValue
							x = D25.EngValue
							ZZZ = E25.EngValue
						Case 7
							yy = B50.EngValue
							x = D50.EngValue
							ZZZ = E50.EngValue
						Case 8
							yy = B100.EngValue
							x = D100.EngValue
							ZZZ = E100.EngValue
					End Select
					' Index i picks row i of each table, so rows 1 to 8 follow the return periods
					' chosen in the Select above.
					MIN5(i).EngValue = yy / Math.Pow(5 + x, ZZZ)
					MIN15(i).EngValue = yy / Math.Pow(15 + x, ZZZ)
					MIN30(i).EngValue = yy / Math.Pow(30 + x, ZZZ)
					MIN60(i).EngValue = yy / Math.Pow(60 + x, ZZZ)
				Next
			Else

				IDFFILN = CMDialog1Open.FileName
				IDFTITLE = System.IO.Path.GetFileName(CMDialog1Open.FileName)
				' Current layout: the first field after the header is the unit flag, written from
				' UnitConvertersManager.IsSI at save time. A mismatch with the current mode asks
				' before going on, and declining closes the file unchanged.
				Input(1, w)
				If w <> UnitConvertersManager.IsSI Then
					' A flag equal to IsDataInSI means the file holds SI data, so the prompt
					' offers US Customary; otherwise it offers SI.
					If w = IsDataInSI Then
						Msg = My.Resources.idfcoeff_Convert_I_D_F_data_to_US_Customary_units__This_will_not_affect_the_saved_file_
					Else
						Msg = My.Resources.idfcoeff_Convert_I_D_F_data_to_SI_units__This_will_not_affect_the_saved_file_
					End If
					Beep()
					If MsgBox(Msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.idfcoeff_Change_I_D_F_Units) <> MsgBoxResult.Yes Then
						FileClose()
						Exit Sub
					End If
				End If

				AAA = String.Empty

				Input(1, AAA)
				' IDFType is set from the file before the D, E and F reads because
				' SetIntensityValueByPoly uses it to choose between Value and EngValue.
				IDFType = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumIDFType), AAA, False)
				BBB = UnitConvertersManager.IsSI
				' The Value reads below are made with the unit mode set to the file's flag; the
				' mode saved in BBB is restored once the tables are read.
				UnitConvertersManager.IsSI = w
				Input(1, B1.Value)
				Input(1, B2.Value)
				Input(1, B3.Value)
				Input(1, B5.Value)
				Input(1, B10.Value)
				Input(1, B25.Value)
				Input(1, B50.Value)
				Input(1, B100.Value)
				' Each D, E and F coefficient passes through CCC so the Poly check decides which
				' property receives it. The order matches the rows written by the save handler.
				Input(1, CCC)
				SetIntensityValueByPoly(D1, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(D2, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(D3, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(D5, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(D10, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(D25, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(D50, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(D100, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(E1, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(E2, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(E3, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(E5, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(E10, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(E25, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(E50, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(E100, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(F1, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(F2, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(F3, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(F5, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(F10, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(F25, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(F50, CCC)
				Input(1, CCC)
				SetIntensityValueByPoly(F100, CCC)
				' The number of intensity rows read comes from IDF, while the save handler writes
				' eight; each row holds four values.
				CAPS = IDF
				For i = 1 To CAPS
					Input(1, MIN5(i).Value)
					Input(1, MIN15(i).Value)
					Input(1, MIN30(i).Value)
					Input(1, MIN60(i).Value)
				Next
				UnitConvertersManager.IsSI = BBB

				FileClose()
			End If
		End If

201:
		On Error GoTo 0
		' H35 and NOAA are cleared after every load that reaches this point.
		H35 = 0
		NOAA = 0
		FILNAM.Text = IDFTITLE

		JustStarting = False 'Now we can draw the pretty graph
		'Time to initialize some Gridcontrols
		Select Case SSTab1.SelectedIndex
			' On the first tab the coefficient buttons are shown, and the sub-tab and grid follow
			' the loaded type: FHA goes to the table grid, any other type to the polynomial grid.
			Case 0
				GraphOn = False

				CANCELTABLE.Visible = False
				UPDATETABLE.Visible = False
				CLEARTABLE.Visible = False

				TDBGrid3.Visible = False
				UPDATEBUT.Visible = True
				CLEARBUT.Visible = True
				CANCEL.Visible = True

				If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
					TabCoeff.SelectedIndex = 0
					TABLEGRID()
				Else
					TabCoeff.SelectedIndex = 1
					PolyGrid()
				End If
			' On the second tab the table buttons and grid editing are enabled only when the
			' loaded type is not Poly.
			Case 1
				GraphOn = False
				TDBGrid2.Visible = False
				UPDATEBUT.Visible = True
				CLEARBUT.Visible = False
				CANCEL.Visible = False
				If IDFType = ExpressEnums.EnumIDFType.idfcoeff_Poly Then
					CANCELTABLE.Visible = False
					UPDATETABLE.Visible = False
					CLEARTABLE.Visible = False

					TDBGrid3.AllowUpdate = False

				Else
					CANCELTABLE.Visible = True
					UPDATETABLE.Visible = True
					CLEARTABLE.Visible = True

					TDBGrid3.AllowUpdate = True

				End If
				EXISTGRID()
			' Any other tab hides the grids and redraws the curves.
			Case Else
				TDBGrid1.Visible = False
				TDBGrid2.Visible = False
				TDBGrid3.Visible = False
				Pic.Visible = True
				GraphOn = True
				PlotIDF()
		End Select
		Exit Sub

OpenFailed:
		' Reached on an error raised while the OpenFailed handler is active; after the restore,
		' the error's description is shown.
		FileClose()
		UnitConvertersManager.IsSI = BBB
		B1 = Kept(0) : B2 = Kept(1) : B3 = Kept(2) : B5 = Kept(3) : B10 = Kept(4) : B25 = Kept(5) : B50 = Kept(6) : B100 = Kept(7)
		D1 = Kept(8) : D2 = Kept(9) : D3 = Kept(10) : D5 = Kept(11) : D10 = Kept(12) : D25 = Kept(13) : D50 = Kept(14) : D100 = Kept(15)
		E1 = Kept(16) : E2 = Kept(17) : E3 = Kept(18) : E5 = Kept(19) : E10 = Kept(20) : E25 = Kept(21) : E50 = Kept(22) : E100 = Kept(23)
		F1 = Kept(24) : F2 = Kept(25) : F3 = Kept(26) : F5 = Kept(27) : F10 = Kept(28) : F25 = Kept(29) : F50 = Kept(30) : F100 = Kept(31)
		MIN5 = KeptMin(0) : MIN15 = KeptMin(1) : MIN30 = KeptMin(2) : MIN60 = KeptMin(3)
		IDFType = KeptType : IDFFILN = KeptFile(0) : IDFTITLE = KeptFile(1)
		MsgBox(Err.Description, MsgBoxStyle.Exclamation, My.Resources.idfcoeff_Open_IDF_File)
	End Sub

	Private Sub SAVEIDF_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles SAVEIDF.Click
		Dim i As Short

		CMDialog1Save.FileName = IDFFILN
		' From here on, errors are passed over without a message, and the later Err.Number check
		' decides whether anything is written.
		On Error Resume Next
		CMDialog1Save.Filter = My.Resources.idfcoeff__IDF_Files____IDF
		CMDialog1Save.FilterIndex = 1
		CMDialog1Save.DefaultExt = "IDF"
		If CMDialog1Save.ShowDialog() <> DialogResult.OK Then
			Exit Sub
		End If
		If Err.Number <> 32755 Then
			If CMDialog1Save.FileName = String.Empty Then
				Exit Sub
			End If

			IDFFILN = CMDialog1Save.FileName
			IDFTITLE = System.IO.Path.GetFileName(CMDialog1Save.FileName)

			' Append is False, so an existing file is overwritten, using ASCII encoding.
			Dim outfile As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(IDFFILN, False, System.Text.Encoding.ASCII)
			' Written in the order the open handler reads a current-layout file: header, unit
			' flag, type name, B row, then D, E and F rows through GetIntensityValueByPoly, then
			' eight intensity rows.
			HHWriteLine(outfile, "Hydraflow Storm Sewers 2000 IDF Curves")

			HHWriteLine(outfile, UnitConvertersManager.IsSI)
			HHWriteLine(outfile, EnumFuncs.EnumToString(GetType(ExpressEnums.EnumIDFType), IDFType, False))
			HHWriteLine(outfile, B1.Value, B2.Value, B3.Value, B5.Value, B10.Value, B25.Value, B50.Value, B100.Value)
			HHWriteLine(outfile, GetIntensityValueByPoly(D1), GetIntensityValueByPoly(D2), GetIntensityValueByPoly(D3), GetIntensityValueByPoly(D5), GetIntensityValueByPoly(D10), GetIntensityValueByPoly(D25), GetIntensityValueByPoly(D50), GetIntensityValueByPoly(D100))
			HHWriteLine(outfile, GetIntensityValueByPoly(E1), GetIntensityValueByPoly(E2), GetIntensityValueByPoly(E3), GetIntensityValueByPoly(E5), GetIntensityValueByPoly(E10), GetIntensityValueByPoly(E25), GetIntensityValueByPoly(E50), GetIntensityValueByPoly(E100))
			HHWriteLine(outfile, GetIntensityValueByPoly(F1), GetIntensityValueByPoly(F2), GetIntensityValueByPoly(F3), GetIntensityValueByPoly(F5), GetIntensityValueByPoly(F10), GetIntensityValueByPoly(F25), GetIntensityValueByPoly(F50), GetIntensityValueByPoly(F100))
			For i = 1 To 8
				HHWriteLine(outfile, MIN5(i).Value, MIN15(i).Value, MIN30(i).Value, MIN60(i).Value)
			Next
			outfile.Close()
		End If

100:
		On Error GoTo 0
		FILNAM.Text = IDFTITLE
	End Sub
End Class
#End Region 'Class IDFCOEFF

Friend Module SpecificSubsForPoly
	''' <summary>
	''' Writes to Value when the form's type is Poly and to EngValue otherwise, so IDFType must
	''' already hold the type of the data being set.
	''' </summary>
	Public Sub SetIntensityValueByPoly(ByRef instance As IntensityInhr2Cmhr, ByVal aValue As Double)
		If IDFType = ExpressEnums.EnumIDFType.idfcoeff_Poly Then
			instance.Value = aValue
		Else
			instance.EngValue = aValue
		End If
	End Sub
	''' <summary>
	''' Reads from the same property that SetIntensityValueByPoly writes under the current IDFType,
	''' so save and open use one property for a given type.
	''' </summary>
	Public Function GetIntensityValueByPoly(ByRef instance As IntensityInhr2Cmhr) As Single
		Return If(IDFType = ExpressEnums.EnumIDFType.idfcoeff_Poly, instance.Value, instance.EngValue)
	End Function
End Module
