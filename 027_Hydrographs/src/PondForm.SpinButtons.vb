' Spin-button click handlers on the pond form step one outlet dimension of the selected structure
' up or down by SpinValue: weir crest elevation or length, or culvert diameter or invert. Each
' handler finds which of four option buttons (index 0 to 3) is checked and edits structure slot
' N+1 of the arrays for the current RNO. Before the step it clears the row-0 results for indexes 1
' to IDF. It snaps the value with MultipleofSpin, applies SpinValue and clamps the result, then
' writes it to the matching text box and sets INeedSaved. When auto refresh is checked, Discharge
' runs with MyOrigin temporarily swapped, routing can run again, and the schematic or tools plot
' is redrawn.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class PondForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Raises the crest elevation of the selected weir, held in WSEL. A step that would reach
	''' TopofPond is undone with a beep, and in that case INeedSaved is not set and nothing is
	''' refreshed.
	''' </summary>
	Private Sub SpinCrestElev_SpinUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpinCrestElevUp.Click
		
		Dim a As Short
		Dim N As Short
		Dim S As String
		N = 0
		' Walks WeirOption(0) to WeirOption(3) until it finds the checked one. If WeirOption(2) is
		' checked, the loop stops at N = 2 and slot 3 is edited. If none is checked, the exit test
		' fires at N = 4 before WeirOption(4) is read.
		Do While WeirOption(N).Checked = False
			N = N + 1
			If N > 3 Then Exit Do
		Loop 
		' When no option is checked, the handler beeps and changes nothing.
		If N > 3 Then
			Beep()
			Exit Sub
		End If
		' A checked but disabled option means no weir is defined in that slot, so the user is sent
		' to the Outlets tab and nothing changes.
		If WeirOption(N).Enabled = False Then
			Msg = My.Resources.PondForm_You_must_first_add_weir_structure_from_the_Outlets_tab_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Data_Requirement)
            Exit Sub
		End If

		' Clears row 0 of QPK, MSTOR, MEL and MaxRiser for indexes 1 to IDF before the geometry
		' changes. If IDF is below 1, the loop body never runs.
		For a = 1 To IDF
			QPK(0, a).EngValue = 0
			MSTOR(0, a).EngValue = 0
			MEL(0, a).EngValue = 0
			MaxRiser(0, a) = 0
		Next a

		' The step is applied to the MultipleofSpin result, not to the raw value. If
		' MultipleofSpin returns 101.20 and SpinValue is 0.10, the new crest is 101.30.
		WSEL(N + 1, RNO).EngValue = MultipleofSpin(WSEL(N + 1, RNO).EngValue)
		WSEL(N + 1, RNO).EngValue = WSEL(N + 1, RNO).EngValue + SpinValue

		' The crest must stay strictly below TopofPond, so landing exactly on it is rejected too.
		' With TopofPond 105.00, 104.90 + 0.10 = 105.00 is undone back to 104.90, which is the
		' snapped value rather than the original.
		If WSEL(N + 1, RNO).EngValue >= TopofPond Then
			WSEL(N + 1, RNO).EngValue = WSEL(N + 1, RNO).EngValue - SpinValue
			Beep()
			' The text box shows the field's .Value, formatted to two decimals, while the
			' arithmetic above works on .EngValue.
			CrestEl.Text = HHVB6.Format(WSEL(N + 1, RNO).Value, "0.00")
		Else
			CrestEl.Text = HHVB6.Format(WSEL(N + 1, RNO).Value, "0.00")
			INeedSaved = True
			
			' A CheckState of 1 is Checked, so the recompute runs only when auto refresh is
			' ticked.
			If AutoRefreshCheck.CheckState = 1 Then
				' MyOrigin holds the PTools resource only for the Discharge call and gets its
				' previous value back right afterwards.
				S = MyOrigin
				MyOrigin = My.Resources.HydroApp_PTools
				' The progress bar is reset to the range 0 to PondPts before Discharge runs.
				ProgressBar.Minimum = 0
                ProgressBar.Maximum = PondPts
                ProgressBar.Value = ProgressBar.Minimum
                Discharge()
				MyOrigin = S
				
				If AutoRoute.CheckState = 1 Then
					' Calls the Route button's click handler directly, so routing runs again on
					' the newly computed discharge.
					RouteBut_Click(RouteBut, New System.EventArgs())
				End If
				' DoEvents lets pending window messages run before the progress bar and cursor are
				' reset.
				System.Windows.Forms.Application.DoEvents()
				ProgressBar.Value = ProgressBar.Minimum
                Cursor = System.Windows.Forms.Cursors.Default
                System.Windows.Forms.Application.DoEvents()
				' With the schematic plot selected and auto route on, the handler exits without
				' redrawing. Otherwise CHANGE is set to 1 only while TPic is cleared and
				' DrawPondSection redraws it.
				If ToolsPlotType = My.Resources.PondForm_Schematic Then
					If AutoRoute.CheckState = 1 Then Exit Sub
                    CHANGE = 1
                    TPic.Cls()
                    DrawPondSection()
                    CHANGE = 0
				Else
                    ToolsPlot()
				End If
			End If
		End If
		
        Exit Sub
		
	End Sub
	
	''' <summary>
	''' Shortens the selected weir's crest length in WSL, flooring it at zero. Unlike the elevation
	''' handler, a clamped step still sets INeedSaved and triggers the refresh.
	''' </summary>
	Private Sub SpinCrestLen_SpinDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpinCrestLenDown.Click
		
		Dim a As Short
		Dim N As Short
		Dim S As String
		N = 0
		Do While WeirOption(N).Checked = False
			N = N + 1
			If N > 3 Then Exit Do
		Loop 
		If N > 3 Then
			Beep()
			Exit Sub
		End If
		If WeirOption(N).Enabled = False Then
			Msg = My.Resources.PondForm_You_must_first_add_weir_structure_from_the_Outlets_tab_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Data_Requirement)
            Exit Sub
		End If
		
		For a = 1 To IDF
			QPK(0, a).EngValue = 0
			MSTOR(0, a).EngValue = 0
			MEL(0, a).EngValue = 0
			MaxRiser(0, a) = 0
		Next a
		
		WSL(N + 1, RNO).EngValue = MultipleofSpin(WSL(N + 1, RNO).EngValue)
		WSL(N + 1, RNO).EngValue = WSL(N + 1, RNO).EngValue - SpinValue

		' Negative lengths become zero with a beep. A stepped value of -0.05 is stored as 0, while
		' a result of exactly 0 is kept without a beep.
		If WSL(N + 1, RNO).EngValue < 0 Then
			WSL(N + 1, RNO).EngValue = 0
			Beep()
		End If
		CrestLen.Text = HHVB6.Format(WSL(N + 1, RNO).Value, "0.00")
        INeedSaved = True

        If AutoRefreshCheck.CheckState = 1 Then
            S = MyOrigin
            MyOrigin = My.Resources.HydroApp_PTools
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = PondPts
            ProgressBar.Value = ProgressBar.Minimum
            Discharge()
			MyOrigin = S
			If AutoRoute.CheckState = 1 Then
				RouteBut_Click(RouteBut, New System.EventArgs())
			End If
			System.Windows.Forms.Application.DoEvents()
			ProgressBar.Value = ProgressBar.Minimum
            Cursor = System.Windows.Forms.Cursors.Default
            System.Windows.Forms.Application.DoEvents()
			If ToolsPlotType = My.Resources.PondForm_Schematic Then
				If AutoRoute.CheckState = 1 Then Exit Sub
                CHANGE = 1
                TPic.Cls()
                DrawPondSection()
                CHANGE = 0
			Else
                ToolsPlot()
			End If
		End If
		
        Exit Sub
		
	End Sub
	
	''' <summary>
	''' Lengthens the selected weir's crest in WSL. There is no upper limit, so every click is
	''' accepted, saved and refreshed.
	''' </summary>
	Private Sub SpinCrestLen_SpinUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpinCrestLenUp.Click
		
		Dim a As Short
		Dim N As Short
		Dim S As String
		N = 0
		Do While WeirOption(N).Checked = False
			N = N + 1
			If N > 3 Then Exit Do
		Loop 
		If N > 3 Then
			Beep()
			Exit Sub
		End If
		If WeirOption(N).Enabled = False Then
			Msg = My.Resources.PondForm_You_must_first_add_weir_structure_from_the_Outlets_tab_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Data_Requirement)
            Exit Sub
		End If

		For a = 1 To IDF
			QPK(0, a).EngValue = 0
			MSTOR(0, a).EngValue = 0
			MEL(0, a).EngValue = 0
			MaxRiser(0, a) = 0
		Next a

		WSL(N + 1, RNO).EngValue = MultipleofSpin(WSL(N + 1, RNO).EngValue)
		WSL(N + 1, RNO).EngValue = WSL(N + 1, RNO).EngValue + SpinValue

		CrestLen.Text = HHVB6.Format(WSL(N + 1, RNO).Value, "0.00")
		INeedSaved = True
		
		If AutoRefreshCheck.CheckState = 1 Then
			S = MyOrigin
			MyOrigin = My.Resources.HydroApp_PTools
			ProgressBar.Minimum = 0
            ProgressBar.Maximum = PondPts
            ProgressBar.Value = ProgressBar.Minimum
            Discharge()
			MyOrigin = S
			
			If AutoRoute.CheckState = 1 Then
				RouteBut_Click(RouteBut, New System.EventArgs())
			End If
			System.Windows.Forms.Application.DoEvents()
			ProgressBar.Value = ProgressBar.Minimum
            Cursor = System.Windows.Forms.Cursors.Default
            System.Windows.Forms.Application.DoEvents()
			If ToolsPlotType = My.Resources.PondForm_Schematic Then
				If AutoRoute.CheckState = 1 Then Exit Sub
                CHANGE = 1
                TPic.Cls()
                DrawPondSection()
                CHANGE = 0
			Else
                ToolsPlot()
			End If
		End If
		
        Exit Sub
		
	End Sub

    ''' <summary>
    ''' Reduces the selected culvert's CSS value, scanning CulvOption instead of WeirOption. CSR is
    ''' moved along with it when the two were equal before the step.
    ''' </summary>
    Private Sub SpinDia_SpinDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpinDiaDown.Click

        Dim a As Short
        Dim N As Short
        Dim S As String
        N = 0
        Do While CulvOption(N).Checked = False
            N = N + 1
            If N > 3 Then Exit Do
        Loop
        If N > 3 Then
            Beep()
            Exit Sub
        End If
        If CulvOption(N).Enabled = False Then
            Msg = My.Resources.PondForm_You_must_first_add_culvert_orifice_structure_from_the_Outlets_tab_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Data_Requirement)
            Exit Sub
        End If


        For a = 1 To IDF
            QPK(0, a).EngValue = 0
            MSTOR(0, a).EngValue = 0
            MEL(0, a).EngValue = 0
            MaxRiser(0, a) = 0
        Next a

        ' When CSR equals CSS, CSR is set to the stepped CSS so the two stay equal. When they
        ' differ, only CSS moves and CSR keeps its value.
        If CSR(N + 1, RNO).EngValue = CSS(N + 1, RNO).EngValue Then

            CSS(N + 1, RNO).EngValue = MultipleofSpin(CSS(N + 1, RNO).EngValue)
            CSS(N + 1, RNO).EngValue = CSS(N + 1, RNO).EngValue - SpinValue

            ' The floor is zero, and because the test uses <=, landing exactly on 0 also beeps.
            ' With a snapped 0.10 and a SpinValue of 0.10, the result is 0 with a beep.
            If CSS(N + 1, RNO).EngValue <= 0 Then
                CSS(N + 1, RNO).EngValue = 0
                Beep()
            End If
            ' This runs after the floor, so CSR receives the clamped value and not a negative one.
            CSR(N + 1, RNO).EngValue = CSS(N + 1, RNO).EngValue
        Else
            CSS(N + 1, RNO).EngValue = MultipleofSpin(CSS(N + 1, RNO).EngValue)
            CSS(N + 1, RNO).EngValue = CSS(N + 1, RNO).EngValue - SpinValue
            If CSS(N + 1, RNO).EngValue <= 0 Then
                CSS(N + 1, RNO).EngValue = 0
                Beep()
            End If
        End If
        Dia.Text = HHVB6.Format(CSS(N + 1, RNO).Value, "0.00")
        ' DoEvents lets the Dia text box repaint before the refresh work below starts.
        System.Windows.Forms.Application.DoEvents()
        INeedSaved = True

        If AutoRefreshCheck.CheckState = 1 Then
            S = MyOrigin
            MyOrigin = My.Resources.HydroApp_PTools
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = PondPts
            ProgressBar.Value = ProgressBar.Minimum
            Discharge()
            MyOrigin = S
            If AutoRoute.CheckState = 1 Then
                RouteBut_Click(RouteBut, New System.EventArgs())
            End If
            System.Windows.Forms.Application.DoEvents()
            ProgressBar.Value = ProgressBar.Minimum
            Cursor = System.Windows.Forms.Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            If ToolsPlotType = My.Resources.PondForm_Schematic Then
                If AutoRoute.CheckState = 1 Then Exit Sub
                CHANGE = 1
                TPic.Cls()
                DrawPondSection()
                CHANGE = 0
            Else
                ToolsPlot()
            End If
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Enlarges the selected culvert's CSS with no upper limit. CSR follows only when it matched
    ''' CSS before the step.
    ''' </summary>
    Private Sub SpinDia_SpinUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpinDiaUp.Click

        Dim a As Short
        Dim N As Short
        Dim S As String
        N = 0
        Do While CulvOption(N).Checked = False
            N = N + 1
            If N > 3 Then Exit Do
        Loop
        If N > 3 Then
            Beep()
            Exit Sub
        End If
        If CulvOption(N).Enabled = False Then
            Msg = My.Resources.PondForm_You_must_first_add_culvert_orifice_structure_from_the_Outlets_tab_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Data_Requirement)
            Exit Sub
        End If


        For a = 1 To IDF
            QPK(0, a).EngValue = 0
            MSTOR(0, a).EngValue = 0
            MEL(0, a).EngValue = 0
            MaxRiser(0, a) = 0
        Next a

        ' Same pairing rule as the step-down handler: equal CSR and CSS move together, and
        ' differing ones leave CSR alone.
        If CSR(N + 1, RNO).EngValue = CSS(N + 1, RNO).EngValue Then

            CSS(N + 1, RNO).EngValue = MultipleofSpin(CSS(N + 1, RNO).EngValue)
            CSS(N + 1, RNO).EngValue = CSS(N + 1, RNO).EngValue + SpinValue
            CSR(N + 1, RNO).EngValue = CSS(N + 1, RNO).EngValue
        Else
            CSS(N + 1, RNO).EngValue = MultipleofSpin(CSS(N + 1, RNO).EngValue)
            CSS(N + 1, RNO).EngValue = CSS(N + 1, RNO).EngValue + SpinValue
        End If

        Dia.Text = HHVB6.Format(CSS(N + 1, RNO).Value, "0.00")
        INeedSaved = True

        If AutoRefreshCheck.CheckState = 1 Then
            S = MyOrigin
            MyOrigin = My.Resources.HydroApp_PTools
            ' The progress bar's Value is reset against its current range before the range is set
            ' to 0 to PondPts.
            ProgressBar.Value = ProgressBar.Minimum
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = PondPts
            Discharge()
            MyOrigin = S
            If AutoRoute.CheckState = 1 Then
                RouteBut_Click(RouteBut, New System.EventArgs())
            End If
            System.Windows.Forms.Application.DoEvents()
            ProgressBar.Value = ProgressBar.Minimum
            Cursor = System.Windows.Forms.Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            If ToolsPlotType = My.Resources.PondForm_Schematic Then
                If AutoRoute.CheckState = 1 Then Exit Sub
                CHANGE = 1
                TPic.Cls()
                DrawPondSection()
                CHANGE = 0
            Else
                ToolsPlot()
            End If
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Lowers the selected culvert's invert in CSI, holding it at or above STEL(RNO) in the cases
    ''' tested below.
    ''' </summary>
    Private Sub SPININVERTDN_SpinDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SPININVERTDNDOWN.Click

        Dim a As Short
        Dim N As Short
        Dim S As String
        N = 0
        Do While CulvOption(N).Checked = False
            N = N + 1
            If N > 3 Then Exit Do
        Loop
        If N > 3 Then
            Beep()
            Exit Sub
        End If
        If CulvOption(N).Enabled = False Then
            Msg = My.Resources.PondForm_You_must_first_add_culvert_orifice_structure_from_the_Outlets_tab_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Data_Requirement)
            Exit Sub
        End If

        For a = 1 To IDF
            QPK(0, a).EngValue = 0
            MSTOR(0, a).EngValue = 0
            MEL(0, a).EngValue = 0
            MaxRiser(0, a) = 0
        Next a

        CSI(N + 1, RNO).EngValue = MultipleofSpin(CSI(N + 1, RNO).EngValue)
        CSI(N + 1, RNO).EngValue = CSI(N + 1, RNO).EngValue - SpinValue

        ' When CSM is set for this slot, an invert below STEL is raised to STEL with a beep. VB's
        ' And evaluates both sides. With STEL at 100.00, 100.05 - 0.10 = 99.95 becomes 100.00.
        If (CSI(N + 1, RNO).EngValue < STEL(RNO)) And CSM(N + 1, RNO) Then
            CSI(N + 1, RNO).EngValue = STEL(RNO)
            Beep()
        End If

        ' Slot 4 is held at STEL whether or not CSM is set. CSI(4, RNO) is the same element as
        ' CSI(N + 1, RNO) when N is 3.
        If ((N + 1) = 4) And (CSI(4, RNO).EngValue < STEL(RNO)) Then
            CSI(N + 1, RNO).EngValue = STEL(RNO)
            Beep()
        End If
        ' The invert is shown even when it was clamped, and INeedSaved is set in every case.
        Invert.Text = HHVB6.Format(CSI(N + 1, RNO).Value, "0.00")
        INeedSaved = True

        If AutoRefreshCheck.CheckState = 1 Then
            S = MyOrigin
            MyOrigin = My.Resources.HydroApp_PTools
            ProgressBar.Value = ProgressBar.Minimum
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = PondPts
            Discharge()
            MyOrigin = S

            If AutoRoute.CheckState = 1 Then
                RouteBut_Click(RouteBut, New System.EventArgs())
            End If
            System.Windows.Forms.Application.DoEvents()
            ProgressBar.Value = ProgressBar.Minimum
            Cursor = System.Windows.Forms.Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            If ToolsPlotType = My.Resources.PondForm_Schematic Then
                If AutoRoute.CheckState = 1 Then Exit Sub
                CHANGE = 1
                TPic.Cls()
                DrawPondSection()
                CHANGE = 0
            Else
                ToolsPlot()
            End If
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Raises the selected culvert's invert in CSI. Only slot 4 has an upper limit, which is
    ''' checked against TopofPond together with RL(4, RNO).
    ''' </summary>
    Private Sub SPININVERTDN_SpinUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SPININVERTDNUP.Click

        Dim a As Short
        Dim N As Short
        Dim S As String
        N = 0
        Do While CulvOption(N).Checked = False
            N = N + 1
            If N > 3 Then Exit Do
        Loop
        If N > 3 Then
            Beep()
            Exit Sub
        End If
        If CulvOption(N).Enabled = False Then
            Msg = My.Resources.PondForm_You_must_first_add_culvert_orifice_structure_from_the_Outlets_tab_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Data_Requirement)
            Exit Sub
        End If

        For a = 1 To IDF
            QPK(0, a).EngValue = 0
            MSTOR(0, a).EngValue = 0
            MEL(0, a).EngValue = 0
            MaxRiser(0, a) = 0
        Next a

        CSI(N + 1, RNO).EngValue = MultipleofSpin(CSI(N + 1, RNO).EngValue)
        CSI(N + 1, RNO).EngValue = CSI(N + 1, RNO).EngValue + SpinValue

        ' For slot 4, the invert plus RL(4) may not exceed TopofPond, and an exact equality is
        ' allowed. With TopofPond 105.00 and RL 3.00, an invert of 102.10 gives 105.10, so it is
        ' reset to 102.00 after the message.
        If ((N + 1) = 4) And ((CSI(4, RNO).EngValue + (RL(4, RNO).EngValue)) > TopofPond) Then
            ' The message shows TopofPond formatted with UnitFormat and the unit string from
            ' LengthFt2M.Unit.
            Msg = String.Format(My.Resources.PondForm_Perforated_riser_top_cannot_exceed_top_of_pond_at__0__1, HHVB6.Format(TopofPond, UnitFormat), LengthFt2M.Unit)
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            ' Unlike the other clamps, this one reports the problem in a message box instead of a
            ' beep, and the reset value is still saved and refreshed.
            CSI(N + 1, RNO).EngValue = TopofPond - (RL(4, RNO).EngValue)
        End If
        Invert.Text = HHVB6.Format(CSI(N + 1, RNO).Value, "0.00")
        INeedSaved = True

        If AutoRefreshCheck.CheckState = 1 Then
            S = MyOrigin
            MyOrigin = My.Resources.HydroApp_PTools
            ProgressBar.Value = ProgressBar.Minimum
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = PondPts
            Discharge()
            MyOrigin = S

            If AutoRoute.CheckState = 1 Then
                RouteBut_Click(RouteBut, New System.EventArgs())
            End If
            System.Windows.Forms.Application.DoEvents()
            ProgressBar.Value = ProgressBar.Minimum
            Cursor = System.Windows.Forms.Cursors.Default
            System.Windows.Forms.Application.DoEvents()
            If ToolsPlotType = My.Resources.PondForm_Schematic Then
                If AutoRoute.CheckState = 1 Then Exit Sub
                CHANGE = 1
                TPic.Cls()
                DrawPondSection()
                CHANGE = 0
            Else
                ToolsPlot()
            End If
        End If

        Exit Sub

    End Sub
End Class
