' Collects up to three segments each of sheet flow, shallow concentrated flow and channel flow for
' hydrograph HN, and turns them into a time of concentration. On load it fills the pick lists and
' copies the stored segment arrays into the controls, leaving non-positive values blank. Compute
' validates the controls, writes them back into the shared arrays and computes each segment's
' travel time in minutes from those arrays. It then sums the times into TC(HN) and pushes the
' result to the caller form chosen by MyOrigin. Entering any field re-enables Compute and disables
' Print, so a printout always reflects the last completed computation.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Friend Class TR55
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Scratch travel times in minutes for the segment being computed; each loop pass overwrites
	''' them, and only the running totals survive.
	''' </summary>
	Private SHALLOWTt, SHEETTt, CHANNELTt As Single
	''' <summary>
	''' Each control list holds three segments in order, so IndexOf(eventSender) in the Enter
	''' handlers yields 0 to 2 and matches the shared arrays' index 1 to 3 after adding one.
	''' </summary>
	Public CHANNELA As New List(Of TextBox)
	Public CHANNELL As New List(Of TextBox)
	Public CHANNELS As New List(Of TextBox)
	Public CHANNELW As New List(Of TextBox)
	Public SHALLOWL As New List(Of TextBox)
	Public SHALLOWS As New List(Of TextBox)
	Public SHEETL As New List(Of TextBox)
	Public SHEETP2 As New List(Of TextBox)
	Public SHEETS As New List(Of TextBox)
	Public CHANNELN As New List(Of ComboBox)
	Public SHALLOWV As New List(Of ComboBox)
	Public SHEETN As New List(Of ComboBox)
	Public ChannelFlow As New List(Of Label)
	Public Label10 As New List(Of Label)
	Public Label7 As New List(Of Label)
	Public ShallowConc As New List(Of Label)
	Public SheetFlow As New List(Of Label)
	Public LookUpBut As New List(Of Button)
	''' <summary>
	''' Puts the buttons into the edited state: results must be recomputed before Print becomes
	''' available again.
	''' </summary>
	Private Sub EDITHYD()
		COMPUTEBUT.Enabled = True
		PRINTBut.Enabled = False
		EXITBUT.Enabled = True
	End Sub
	Private Sub CHANNELA_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CHANNELA_0.Enter, _CHANNELA_1.Enter, _CHANNELA_2.Enter
		Dim Index As Short = CHANNELA.IndexOf(eventSender)
		AutoSelectText(CHANNELA(Index))
		EDITHYD()
	End Sub
	Private Sub CHANNELL_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CHANNELL_0.Enter, _CHANNELL_1.Enter, _CHANNELL_2.Enter
		Dim Index As Short = CHANNELL.IndexOf(eventSender)
		AutoSelectText(CHANNELL(Index))
		EDITHYD()
	End Sub
	''' <summary>
	''' Combo boxes get no AutoSelectText call; only the button state changes.
	''' </summary>
	Private Sub CHANNELN_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CHANNELN_0.Enter, _CHANNELN_1.Enter, _CHANNELN_2.Enter
		Dim Index As Short = CHANNELN.IndexOf(eventSender)
		EDITHYD()
	End Sub
	Private Sub CHANNELS_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CHANNELS_0.Enter, _CHANNELS_1.Enter, _CHANNELS_2.Enter
		Dim Index As Short = CHANNELS.IndexOf(eventSender)
		AutoSelectText(CHANNELS(Index))
		EDITHYD()
	End Sub
	Private Sub CHANNELW_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CHANNELW_0.Enter, _CHANNELW_1.Enter, _CHANNELW_2.Enter
		Dim Index As Short = CHANNELW.IndexOf(eventSender)
		AutoSelectText(CHANNELW(Index))
		EDITHYD()
	End Sub
	''' <summary>
	''' Works in three passes: validate and clamp the controls, copy them into the shared HN arrays,
	''' then compute from the arrays rather than the text. Only the sheet length check can abort,
	''' and it does so before anything is stored.
	''' </summary>
	Private Sub ComputeBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles COMPUTEBUT.Click
		Dim TTL, TTCH, TTS As Single
		Dim ShallowFlo, ChannelFlo, Pi As Object
		Dim I, Maxl As Short
		INeedSaved = True
		For I = 0 To 2
			' A sheet n value outside 0 to 1 falls back to the first list entry, 0.011; negative
			' numeric inputs below are clamped to zero rather than rejected.
			If HHVal(SHEETN(I).Text) < 0 Or HHVal(SHEETN(I).Text) > 1 Then SHEETN(I).Text = SHEETN(I).Items(0).ToString
			If HHVal(SHEETL(I).Text) < 0 Then SHEETL(I).Text = 0
			Maxl = 0
			' The 300 ft sheet flow limit is converted to the display unit under SI and truncated
			' by Fix, so the limit shown is never above the exact conversion.
			Maxl = IIf(UnitConvertersManager.IsSI, Fix(300 * LengthFt2M.Factor), 300)
			If HHVal(SHEETL(I).Text) > Maxl Then
				Msg = String.Format(My.Resources.TR55_Flow_lengths_greater_than_0_1_are_not_applicable_to_sheet_flow_, Maxl, LengthFt2M.Unit)
				MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
				SHEETL(I).Focus()
				' Leaving here keeps the arrays and result labels untouched, and Compute stays
				' enabled so the user can correct the length.
				Exit Sub
			End If
			If HHVal(SHEETP2(I).Text) < 0 Then SHEETP2(I).Text = 0
			If HHVal(SHEETS(I).Text) < 0 Then SHEETS(I).Text = 0

			If HHVal(SHALLOWL(I).Text) < 0 Then SHALLOWL(I).Text = 0
			If HHVal(SHALLOWS(I).Text) < 0 Then SHALLOWS(I).Text = 0
			If HHVal(SHALLOWV(I).Text) < 0 Then SHALLOWV(I).Text = 0

			If HHVal(CHANNELA(I).Text) < 0 Then CHANNELA(I).Text = 0
			If HHVal(CHANNELW(I).Text) < 0 Then CHANNELW(I).Text = 0
			If HHVal(CHANNELS(I).Text) < 0 Then CHANNELS(I).Text = 0
			If HHVal(CHANNELN(I).Text) < 0 Then CHANNELN(I).Text = 0
			If HHVal(CHANNELL(I).Text) < 0 Then CHANNELL(I).Text = 0
		Next I

		For I = 0 To 2
			' Controls 0 to 2 map to array slots 1 to 3. Length, rainfall, area and perimeter go
			' through .Value, while slopes and n are stored as plain numbers.
			SHEETNV(HN, I + 1) = HHVal(SHEETN(I).Text)
			SHEETFL(HN, I + 1).Value = HHVal(SHEETL(I).Text)
			SHEETPRECIP(HN, I + 1).Value = HHVal(SHEETP2(I).Text)
            SHEETSLOPE(HN, I + 1) = HHVal(SHEETS(I).Text)
			SHALLOWFL(HN, I + 1).Value = HHVal(SHALLOWL(I).Text)
			SHALLOWSLOPE(HN, I + 1) = HHVal(SHALLOWS(I).Text)
			' The surface type is stored as its displayed text, and the calculation later compares
			' it with the localized resource string.
			SHALLOWVEL(HN, I + 1) = SHALLOWV(I).Text

			CHANNELAREA(HN, I + 1).Value = HHVal(CHANNELA(I).Text)
			CHANNELWP(HN, I + 1).Value = HHVal(CHANNELW(I).Text)
			CHANNELSLOPE(HN, I + 1) = HHVal(CHANNELS(I).Text)
			CHANNELNV(HN, I + 1) = HHVal(CHANNELN(I).Text)
			CHANNELFL(HN, I + 1).Value = HHVal(CHANNELL(I).Text)
		Next I

		TTL = 0
		TTS = 0
		TTCH = 0

		For I = 1 To 3
			' Sheet flow Tt = 0.007(nL)^0.8 / (P2^0.5 s^0.4) in hours, times 60 for minutes, with
			' slope entered in percent. Example: n 0.24, L 100, P2 3.5, s 2% gives 0.0890 / (1.871
			' × 0.209) = 0.227 h, about 13.6 min. Zero rainfall or slope yields 0 instead of a
			' division by zero.
			If SHEETPRECIP(HN, I).EngValue > 0 And SHEETSLOPE(HN, I) > 0 Then
				SHEETTt = 0.007 * (SHEETNV(HN, I) * SHEETFL(HN, I).EngValue) ^ 0.8
				SHEETTt = SHEETTt / ((SHEETPRECIP(HN, I).EngValue ^ 0.5) * ((SHEETSLOPE(HN, I) / 100) ^ 0.4))
				SHEETTt = SHEETTt * 60
			Else
				SHEETTt = 0
			End If

            SheetFlow.Item(I - 1).Text = HHVB6.Format(SHEETTt, "0.00")
			TTL = TTL + SHEETTt

            ' Any text other than the Paved resource string uses the unpaved coefficient. Example:
            ' unpaved at 4% gives V = 16.1345 × 0.2 = 3.23 ft/s, so 500 ft takes 500 / (60 × 3.23)
            ' = 2.58 min.
            If SHALLOWVEL(HN, I) = My.Resources.HydroApp_Paved Then
                ShallowFlo = 20.3282 * (SHALLOWSLOPE(HN, I) / 100) ^ 0.5
            Else
                ShallowFlo = 16.1345 * (SHALLOWSLOPE(HN, I) / 100) ^ 0.5
            End If
            ' Zero slope gives zero velocity, so the segment contributes 0 minutes instead of
            ' dividing by zero.
            If ShallowFlo > 0 Then
                SHALLOWTt = SHALLOWFL(HN, I).EngValue / (60 * ShallowFlo)
            Else
                SHALLOWTt = 0
            End If
            ShallowConc.Item(I - 1).Text = HHVB6.Format(SHALLOWTt, "0.00")
			TTS = TTS + SHALLOWTt

			If CHANNELWP(HN, I).EngValue > 0 Then
				' Pi is the area divided by the wetted perimeter, the hydraulic radius used in the
				' Manning velocity below.
				Pi = CHANNELAREA(HN, I).EngValue / CHANNELWP(HN, I).EngValue
			Else
				Pi = 0
			End If

			' Manning velocity V = 1.49 Pi^0.67 s^0.5 / n. Example: area 10 and perimeter 10 give
			' Pi 1; at 1% slope and n 0.05, V = 1.49 × 0.1 / 0.05 = 2.98. For a length of 1000 the
			' time is 1000 / (60 × 2.98) = 5.59 min.
			If Pi > 0 And CHANNELNV(HN, I) > 0 Then
				ChannelFlo = 1.49 * (Pi) ^ 0.67 * (CHANNELSLOPE(HN, I) / 100) ^ 0.5
				ChannelFlo = ChannelFlo / CHANNELNV(HN, I)
			Else
				ChannelFlo = 0
			End If
			If ChannelFlo > 0 Then
				CHANNELTt = CHANNELFL(HN, I).EngValue / (60 * ChannelFlo)
			Else
				CHANNELTt = 0
			End If
			ChannelFlow.Item(I - 1).Text = HHVB6.Format(CHANNELTt, "0.00")
			TTCH = TTCH + CHANNELTt
		Next I
		' The three totals are each sums of non-negative segment times, so TC is zero only when
		' every segment was left empty.
		TC(HN) = TTCH + TTL + TTS
		If TC(HN) < 0 Then TC(HN) = 0
        SHEETPANEL.Text = String.Format(My.Resources.TR55_Sheet_flow_time____0__min, HHVB6.Format(TTL, "0.00"))
        SHALLOWPANEL.Text = String.Format(My.Resources.TR55_Shallow_conc__flow_time____0__min, HHVB6.Format(TTS, "0.00"))
        CHANNELPANEL.Text = String.Format(My.Resources.TR55_Channel_flow_time____0__min, HHVB6.Format(TTCH, "0.00"))
		TCPANEL.Text = String.Format(My.Resources.TR55_Time_of_conc___Tc____0__min, HHVB6.Format(TC(HN), "0.0"))
		COMPUTEBUT.Enabled = False
		PRINTBut.Enabled = True
		EXITBUT.Enabled = True
		' Records that TC(HN) came from this method and zeroes BS(HN) and HYL(HN).
		TcMethod(HN) = Enums.EnumTcMethod.HydroApp_TR55
		BS(HN) = 0.0#
		HYL(HN).EngValue = 0.0#
		' Only the form named by MyOrigin receives the result. Rational shows whole minutes, while
		' SCS and SBUH show one decimal, so 13.64 min appears as 14 or 13.6.
		Select Case MyOrigin
            Case My.Resources.HydroApp_Rational
                ADDRAT.TCONC.Text = HHVB6.Format(TC(HN), "0")
            Case My.Resources.HydroApp_SCS
                ADDSCS.TCONC.Text = HHVB6.Format(TC(HN), "0.0")
            Case My.Resources.HydroApp_SBUH
                ADDSBUH.TCONC.Text = HHVB6.Format(TC(HN), "0.0")
		End Select
		EXITBUT.Focus()
	End Sub
	Private Sub EXITBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EXITBUT.Click
		' Exit always returns Cancel; the computed values have already been written to the shared
		' arrays and caller form by Compute.
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub
	Private Sub TR55_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim N, I As Short
		' Centers the form on the primary screen by converting to twips and back; width and height
		' stay unchanged because only X and Y are specified.
		Me.SetBounds((VB6Compatability.TwipsToPixelsX((VB6Compatability.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6Compatability.PixelsToTwipsX(Me.Width)) / 2)), (VB6Compatability.TwipsToPixelsY((VB6Compatability.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6Compatability.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
		For I = 0 To 2
			SHEETN(I).Items.Clear()
            ' The items are built with ToString, so their text follows the current culture's
            ' decimal separator, as does HHVal when the text is read back.
            SHEETN(I).Items.Add((0.011).ToString)
            SHEETN(I).Items.Add((0.013).ToString)
            SHEETN(I).Items.Add((0.016).ToString)
            SHEETN(I).Items.Add((0.05).ToString)
            SHEETN(I).Items.Add((0.06).ToString)
            SHEETN(I).Items.Add((0.13).ToString)
            SHEETN(I).Items.Add((0.15).ToString)
            SHEETN(I).Items.Add((0.17).ToString)
            SHEETN(I).Items.Add((0.24).ToString)
            SHEETN(I).Items.Add((0.4).ToString)
            SHEETN(I).Items.Add((0.41).ToString)
            SHEETN(I).Items.Add((0.8).ToString)

            SHALLOWV(I).Items.Clear()
            SHALLOWV(I).Items.Add(My.Resources.HydroApp_Paved)
            SHALLOWV(I).Items.Add(My.Resources.TR55_Unpaved)

            CHANNELN(I).Items.Clear()
            CHANNELN(I).Items.Add(HHVB6.Format(0.015, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.016, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.017, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.018, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.019, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.02, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.025, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.03, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.035, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.04, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.045, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.05, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.055, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.06, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.065, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.07, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.075, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.08, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.085, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.09, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.1, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.2, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.3, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.4, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.5, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.6, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.7, "0.000"))
            CHANNELN(I).Items.Add(HHVB6.Format(0.8, "0.000"))
		Next I
		For I = 1 To 3
			' A stored n of zero means the segment was never set, so the first list entry is shown
			' as a default.
			If SHEETNV(HN, I) = 0 Then
				SHEETN(I - 1).Text = SHEETN(I - 1).Items(0).ToString
			Else
				SHEETN(I - 1).Text = SHEETNV(HN, I)
			End If
			' Non-positive stored values display as blank rather than 0, which HHVal later reads
			' back as zero.
			If SHEETFL(HN, I).EngValue > 0 Then
				SHEETL(I - 1).Text = SHEETFL(HN, I).Value
			Else
				SHEETL(I - 1).Text = String.Empty
			End If
			If SHEETPRECIP(HN, I).EngValue > 0 Then
				SHEETP2(I - 1).Text = SHEETPRECIP(HN, I).Value
			Else
				SHEETP2(I - 1).Text = String.Empty
			End If
			If SHEETSLOPE(HN, I) > 0 Then
				SHEETS(I - 1).Text = SHEETSLOPE(HN, I)
			Else
				SHEETS(I - 1).Text = String.Empty
			End If
			If SHALLOWFL(HN, I).EngValue > 0 Then
				SHALLOWL(I - 1).Text = SHALLOWFL(HN, I).Value
			Else
				SHALLOWL(I - 1).Text = String.Empty
			End If
			If SHALLOWSLOPE(HN, I) > 0 Then
				SHALLOWS(I - 1).Text = SHALLOWSLOPE(HN, I)
			Else
				SHALLOWS(I - 1).Text = String.Empty
			End If
            ' Only an exact match with the Unpaved resource selects item 1; anything else,
            ' including an empty value, shows Paved.
            If SHALLOWVEL(HN, I) = My.Resources.TR55_Unpaved Then
                SHALLOWV(I - 1).Text = SHALLOWV(I - 1).Items(1).ToString
            Else
                SHALLOWV(I - 1).Text = SHALLOWV(I - 1).Items(0).ToString
            End If
			If CHANNELAREA(HN, I).EngValue > 0 Then
				CHANNELA(I - 1).Text = CHANNELAREA(HN, I).Value
			Else
				CHANNELA(I - 1).Text = String.Empty
			End If
			If CHANNELWP(HN, I).EngValue > 0 Then
				CHANNELW(I - 1).Text = CHANNELWP(HN, I).Value
			Else
				CHANNELW(I - 1).Text = String.Empty
			End If
			If CHANNELSLOPE(HN, I) > 0 Then
				CHANNELS(I - 1).Text = CHANNELSLOPE(HN, I)
			Else
				CHANNELS(I - 1).Text = String.Empty
			End If
			If CHANNELNV(HN, I) > 0 Then
				CHANNELN(I - 1).Text = CHANNELNV(HN, I)
			Else
				CHANNELN(I - 1).Text = CHANNELN(I - 1).Items(0).ToString
			End If
			If CHANNELFL(HN, I).EngValue > 0 Then
				CHANNELL(I - 1).Text = CHANNELFL(HN, I).Value
			Else
				CHANNELL(I - 1).Text = String.Empty
			End If
            ' Stale per-segment results are cleared, so results appear only after Compute runs.
            SheetFlow.Item(I - 1).Text = String.Empty
			ShallowConc.Item(I - 1).Text = String.Empty
			ChannelFlow.Item(I - 1).Text = String.Empty
		Next I
        SHEETPANEL.Text = My.Resources.TR55_Sheet_flow_time___
        SHALLOWPANEL.Text = My.Resources.TR55_Shallow_conc__flow_time___
        CHANNELPANEL.Text = My.Resources.TR55_Channel_flow_time___
        TCPANEL.Text = My.Resources.TR55_Time_of_conc___Tc___
        N = 0
        ' Uses the same converted 300 ft limit as Compute, so the label and the validation agree.
        N = IIf(UnitConvertersManager.IsSI, Fix(300 * LengthFt2M.Factor), 300)
        Label_SheetFlowLength.Text = String.Format(My.Resources.TR55_SheetFlowLength_Text, LengthFt2M.Unit, N)
        Label_2Yr24HrRain.Text = String.Format(My.Resources.TR55_2Yr24HrRain_Text, LengthIn2CM.Unit)
        Dim lenText As String = String.Format(My.Resources.TR55_ShallowChannelFlowLength_Text, LengthFt2M.Unit)
        Label_ShallowFlowLength.Text = lenText
        Label_ChannelFlowLength.Text = lenText
        Label_XSecArea.Text = String.Format(My.Resources.TR55_XSecArea_Text, AreaSqft2Sqm.Unit)
        Label_WettedPerimeter.Text = String.Format(My.Resources.TR55_WettedPerimeter_Text, LengthFt2M.Unit)

		' Focus lands on the first sheet n box, whose Enter handler puts the buttons into the
		' edited state.
		SHEETN(0).Focus()
	End Sub
	Private Sub HELPBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HELPBUT.Click
		' The context number is set just before the help call so that the call opens that topic.
		ContextID = 925
		If ContextID = 0 Then
			HelpMe = HH_DISPLAY_Click(CInt(Handle.ToInt32), HelpFile)
		Else
			HelpMe = HH_HELP_Click(CInt(Handle.ToInt32), HelpFile)
		End If
	End Sub
    Private Sub LookUpBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _LookUpBut_0.Click, _LookUpBut_1.Click
		' Both lookup buttons open the same help topic.
		Select Case LookUpBut.IndexOf(eventSender)
			Case 0
				ContextID = 950
			Case 1
				ContextID = 950
		End Select
		If ContextID = 0 Then
			HelpMe = HH_DISPLAY_Click(CInt(Handle.ToInt32), HelpFile)
		Else
			HelpMe = HH_HELP_Click(CInt(Handle.ToInt32), HelpFile)
		End If
	End Sub
    Private Sub PRINTBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PRINTBut.Click
        ' Any error during printing jumps to L0, which ends the document and shows the error.
        On Error GoTo L0
        ' Lets the user pick a printer and makes it the default. A cancel sets PrintCancel, which
        ' is cleared here so the next print attempt is not skipped.
        PrinterSelect.SetDefaultPrinter(PrinterSelect.ShowPrinter(Me, 0))
        If PrinterSelect.PrintCancel Then
            PrinterSelect.PrintCancel = False
            Exit Sub
        End If
        ' Preview, OPR, FontScale and PLineWidth must be set before TR55ToExpress and TR55PRINT,
        ' which draw on them.
        Preview = False
        OPR = mainmen1.Printer
        FontScale = 1
        PLineWidth = 3
        TR55ToExpress()
        PRINTTR55.TR55PRINT()
        mainmen1.Printer.EndDoc()
        ' In preview mode the completion message is suppressed.
        If mainmen1.Printer.PrintAction <> PrintAction.PrintToPreview Then
            Msg = My.Resources.HydroApp_Printing_complete_
            MsgBox(Msg, MsgBoxStyle.Information, My.Resources.HydroApp_Hydraflow_Hydrographs_Extension)
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
L0:
        ' The description is captured before Resume L1 clears the error state.
        Msg = Err.Description
        Resume L1
L1:
        ' A failure in EndDoc here is ignored so that the first error is the one reported.
        On Error Resume Next
        mainmen1.Printer.EndDoc()
        On Error GoTo 0
        Me.Cursor = System.Windows.Forms.Cursors.Default
        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Hydraflow_Hydrographs_Extension)
    End Sub
    Private Sub SHALLOWL_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _SHALLOWL_0.Enter, _SHALLOWL_1.Enter, _SHALLOWL_2.Enter
		Dim Index As Short = SHALLOWL.IndexOf(eventSender)
		AutoSelectText(SHALLOWL(Index))
		EDITHYD()
	End Sub
	Private Sub SHALLOWS_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _SHALLOWS_0.Enter, _SHALLOWS_1.Enter, _SHALLOWS_2.Enter
		Dim Index As Short = SHALLOWS.IndexOf(eventSender)
		AutoSelectText(SHALLOWS(Index))
		EDITHYD()
	End Sub
	Private Sub SHALLOWV_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _SHALLOWV_0.Enter, _SHALLOWV_1.Enter, _SHALLOWV_2.Enter
		Dim Index As Short = SHALLOWV.IndexOf(eventSender)
		EDITHYD()
	End Sub
	Private Sub SHEETL_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _SHEETL_0.Enter, _SHEETL_1.Enter, _SHEETL_2.Enter
		Dim Index As Short = SHEETL.IndexOf(eventSender)
		AutoSelectText(SHEETL(Index))
		EDITHYD()
	End Sub
	Private Sub SHEETN_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _SHEETN_0.Enter, _SHEETN_1.Enter, _SHEETN_2.Enter
		Dim Index As Short = SHEETN.IndexOf(eventSender)
		AutoSelectText(SHEETN(Index))
		EDITHYD()
	End Sub
	Private Sub SHEETP2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _SHEETP2_0.Enter, _SHEETP2_1.Enter, _SHEETP2_2.Enter
		Dim Index As Short = SHEETP2.IndexOf(eventSender)
		' An empty or non-positive rainfall box is prefilled with SCSP(2).Value, formatted with
		' UnitFormat, when the user enters it.
		If HHVal(SHEETP2(Index).Text) <= 0 Then SHEETP2(Index).Text = HHVB6.Format(SCSP(2).Value, UnitFormat)
		AutoSelectText(SHEETP2(Index))
		EDITHYD()
	End Sub
	Private Sub SHEETS_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _SHEETS_0.Enter, _SHEETS_1.Enter, _SHEETS_2.Enter
		Dim Index As Short = SHEETS.IndexOf(eventSender)
		AutoSelectText(SHEETS(Index))
		EDITHYD()
	End Sub

End Class
