' Handles the main input grid, the results grid and the exit menu item for the main menu control.
' Clicking or entering a Grid cell shows that row's tip above the progress bar, and entering a
' cell also sets the row's editability and the sketch picture for the current task. Clicking a
' GridCR row copies that results row into the values the plot routines draw from, then replots.
' The enter handlers do nothing while SettingUpScreen is True.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class MainMenu
	Inherits System.Windows.Forms.UserControl
	'SettingUpScreen is True when form is first activated and reset in main
	'Number of points in the culvert profile - 1
	'True if there is a problem with finding the HGL in the culvert

	Private Sub Grid_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grid.Click
		Tips.Text = GetTips(CShort(Grid.Row))
		' The tip's bottom sits a quarter of the progress bar's height above the bar's top. For
		' example, a bar at 400 with height 20 and a tip of height 40 gives 400 - 5 - 40 = 355.
		' This line works in twips and converts back, while Grid_EnterCell does the same sum
		' directly in pixels.
		Tips.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(ProgressBar.Top) - VB6.PixelsToTwipsY(ProgressBar.Height) * 0.25 - VB6.PixelsToTwipsY(Tips.Height))
	End Sub

	Private Sub Grid_EnterCell(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grid.EnterCell
		' Skipping while the screen is being set up keeps tips, editability and pictures unchanged
		' during that build.
		If SettingUpScreen = True Then Exit Sub
		Dim intTemp As Short
		Tips.Text = GetTips(CShort(Grid.Row))
		Tips.Top = ProgressBar.Top - ProgressBar.Height * 0.25 - Tips.Height
		' Row 1 is read-only for tasks 2, 4 and 5, and task 3 also locks row 11. Every row is
		' editable for any other task.
		Select Case Task
			Case "3"
				'INLET
				If (Grid.Row = 1) Or (Grid.Row = 11) Then
					Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
				Else
					Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
				End If
			Case "2", "4", "5"
				If Grid.Row = 1 Then
					Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
				Else
					Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
				End If
			Case Else
				Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
		End Select

		' For task 5 this overrides the choice above. Row 2 stays editable only for rectangular,
		' compound and V-notch weirs.
		If Task = 5 And Grid.Row = 2 Then
			Select Case WeirType(Sc)
				Case ExpressEnums.EnumWeirType.ExpressApp_Rectangular, ExpressEnums.EnumWeirType.ExpressApp_Compound, ExpressEnums.EnumWeirType.ExpressApp_V_Notch
					Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
				Case Else
					Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
			End Select
		End If

		Select Case Task
			Case "3"
				' For curb, grate and combination inlets on row 4 or rows 8 to 13, picture 15 is
				' centred in Pic1 in place of the picture at PictureIndex. Either picture is
				' visible only while InCurrentCalc(Sc) is False.
				If ((InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Curb) Or (InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Grate) Or (InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Combination)) And ((Grid.Row >= 8 And Grid.Row <= 13) Or Grid.Row = 4) Then
					Pic2.Item(15).Left = (Pic1.Width - Pic2.Item(15).Width) * 0.5
					Pic2.Item(15).Top = (Pic1.Height - Pic2.Item(15).Height) * 0.5
					Pic2.Item(PictureIndex).Visible = False
					Pic2.Item(15).Visible = Not InCurrentCalc(Sc)
				Else
					Pic2.Item(PictureIndex).Left = (Pic1.Width - Pic2.Item(PictureIndex).Width) * 0.5
					Pic2.Item(PictureIndex).Top = (Pic1.Height - Pic2.Item(PictureIndex).Height) * 0.5
					Pic2.Item(15).Visible = False
					Pic2.Item(PictureIndex).Visible = Not InCurrentCalc(Sc)
				End If
			Case "4"
				' When PCBut is unchecked, row 10 swaps in picture 18 for SCS hydrographs or
				' picture 19 otherwise. Visibility follows HydCurrentCalc(Sc) in the same way as
				' the inlet case.
				If Not PCBut.Checked Then
					If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
						intTemp = 18
					Else
						intTemp = 19
					End If
					If Grid.Row = 10 Then
						Pic2.Item(intTemp).Left = (Pic1.Width - Pic2.Item(intTemp).Width) * 0.5
						Pic2.Item(intTemp).Top = (Pic1.Height - Pic2.Item(intTemp).Height) * 0.5
						Pic2.Item(PictureIndex).Visible = False
						Pic2.Item(intTemp).Visible = Not HydCurrentCalc(Sc)
					Else
						Pic2.Item(PictureIndex).Left = (Pic1.Width - Pic2.Item(PictureIndex).Width) * 0.5
						Pic2.Item(PictureIndex).Top = (Pic1.Height - Pic2.Item(PictureIndex).Height) * 0.5
						Pic2.Item(intTemp).Visible = False
						Pic2.Item(PictureIndex).Visible = Not HydCurrentCalc(Sc)
					End If
				End If
		End Select
	End Sub

	Private Sub Grid_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grid.Enter
		If SettingUpScreen = True Then Exit Sub
		Tips.Text = GetTips(CShort(Grid.Row))
		Tips.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(ProgressBar.Top) - VB6.PixelsToTwipsY(ProgressBar.Height) * 0.25 - VB6.PixelsToTwipsY(Tips.Height))
	End Sub

	Private Sub Grid_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grid.Leave
		Tips.Text = ""
	End Sub

	Private Sub GridCR_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GridCR.Click
		Dim Col, Row As Short
		Select Case Task
			Case "1"
				Row = 0
				If CurrentCalc(Sc) Then
					' Culvert results start two grid rows down, so RowSel 5 maps to point 3, and
					' negative values clamp to 0. A row past NPoints sets ErrorHGL, and the
					' culvert is still replotted.
					Row = GridCR.RowSel - 2
					If Row < 0 Then Row = 0
					If Row <= NPoints Then
						' The selected profile point is copied into the scenario's Sc entries
						' before PlotCulv runs.
						QTop(Sc).EngValue = QT(Row).EngValue
						QCH(Sc).EngValue = Q(Row).EngValue
						HGDN(Sc).EngValue = HGD(Row).EngValue
						HGUP(Sc).EngValue = HGU(Row).EngValue
						HGJ(Sc).EngValue = HGE(Row).EngValue
						HGJ1(Sc) = HJ1(Row)
						HGJ2(Sc) = HJ2(Row)
						VDN(Sc).EngValue = VelD(Row).EngValue
						VUP(Sc).EngValue = VelU(Row).EngValue
						DEPD(Sc) = DD(Row).EngValue
						DEPU(Sc) = DU(Row).EngValue
						EGD(Sc) = ED(Row)
						EGU(Sc) = EU(Row)
						EGJ(Sc) = EJ(Row)
						HVJ1(Sc) = VHJ1(Row)
						HVJ2(Sc) = VHJ2(Row)
						Jump(Sc) = Jmp(Row)
						InlControl(Sc) = InlCtl(Row)
						InletControl(Sc) = InletCtl(Row)
						JmpLoc(Sc) = JmpL(Row)
						JmpLen(Sc) = JmpTh(Row)
						ErrorHGL = NoHGL(Row)
					Else
						ErrorHGL = True
					End If
					PlotCulv()
				End If
			Case "2"
				Row = 0
				If ChCurrentCalc(Sc) Then
					' Channel results start one grid row down. The chosen row is copied into index
					' 0, which overwrites whatever index 0 held.
					Row = GridCR.RowSel - 1
					If Row < 0 Then Row = 0
					If Row <= ChNPoints Then
						ChQ(0) = ChQ(Row)
						ChDepth(0) = ChDepth(Row)
						ChArea(0) = ChArea(Row)
						ChVel(0) = ChVel(Row)
						ChWp(0) = ChWp(Row)
						ChYc(0) = ChYc(Row)
						ChTopWid(0) = ChTopWid(Row)
						ChEGL(0) = ChEGL(Row)
						PlotChannel()
					End If
				Else
					PlotChannel()
				End If
			Case "3"
				Row = 0
				If InCurrentCalc(Sc) Then
					Row = GridCR.RowSel - 2
					If Row < 0 Then Row = 0
					If Row <= InlNPoints Then
						' This is the same copy-into-index-0 step as the channel case. Inlet rows
						' start two grid rows down, as culvert rows do.
						InlQ(0).EngValue = InlQ(Row).EngValue
						InlQC(0).EngValue = InlQC(Row).EngValue
						InlQBY(0).EngValue = InlQBY(Row).EngValue
						InlISpread(0) = InlISpread(Row)
						InlIDepth(0).EngValue = InlIDepth(Row).EngValue
						InlWeirControl(0) = InlWeirControl(Row)
						InlGSpread(0).EngValue = InlGSpread(Row).EngValue
						InlGDepth(0) = InlGDepth(Row)
						InlBypDepth(0).EngValue = InlBypDepth(Row).EngValue
						InlBypSpread(0).EngValue = InlBypSpread(Row).EngValue
						InlGVel(0).EngValue = InlGVel(Row).EngValue
						InlSplashOverVel(0).EngValue = InlSplashOverVel(Row).EngValue
						InlEff(0) = InlEff(Row)
						PlotInlet()
					End If
				Else
					PlotInlet()
				End If
			Case "4"
				' Both branches replot the hydrograph, so the selected row is not used for task 4.
				If HydCurrentCalc(Sc) Then
					PlotHyd()
				Else
					PlotHyd()
				End If
			Case "5"
				Row = 0
				If WeirCurrentCalc(Sc) Then
					Row = GridCR.RowSel - 1
					If Row < 0 Then Row = 0
					If WeirQ.Length > 1 Then
						Dim ctr As Integer = 0
						'skip the initial zeros for the min Q
						While (ctr + 1 < WeirQ.Length AndAlso WeirQ(ctr + 1).EngValue <= 0)
							ctr = ctr + 1
						End While
						Row += ctr
					End If
					' A row past WeirNPoints leaves index 0 unchanged and skips the replot.
					If Row <= WeirNPoints Then
						WeirQ(0).EngValue = WeirQ(Row).EngValue
						WeirDepth(0).EngValue = WeirDepth(Row).EngValue
						WeirArea(0).EngValue = WeirArea(Row).EngValue
						WeirVel(0).EngValue = WeirVel(Row).EngValue
						WeirTopWid(0).EngValue = WeirTopWid(Row).EngValue
						WeirEGL(0).EngValue = WeirEGL(Row).EngValue
						PlotWeir()
					End If
				Else
					PlotWeir()
				End If
		End Select
	End Sub

	Public Sub MNUExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUExit.Click
		' This closes the form that hosts this user control, not just the control itself.
		Me.ParentForm.Close()
	End Sub
End Class
