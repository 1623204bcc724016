' Handles printing of the pond report and the interactive pond tools on this form. Printing goes
' through a printer dialog and then draws either the schematic section in landscape or the report
' tables. Every outcome (cancel, success or error) ends at one shared exit that resets the cursor
' and event handling, and restores portrait orientation if it was changed. The pond tools
' estimate, for each active return period, the storage and stage needed to hold outflow to a
' target peak. They do this by building a scaled, time-shifted copy of the inflow hydrograph in
' hydrograph slot 0. Grid navigation, storage-method buttons, the spin-step slider and the crest
' spinner change shared form state and then trigger discharge, routing and redraw.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Partial Friend Class PondForm
	Inherits System.Windows.Forms.Form

	'Handles PRINTBUT.Click
	Private Sub PRINTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PRINTBUT.Click
		' Only tabs 2, 3 and 4 can be printed; any other tab is refused before a printer dialog
		' appears.
		If SSTab1.SelectedIndex <> 2 And SSTab1.SelectedIndex <> 3 And SSTab1.SelectedIndex <> 4 Then
			Msg = My.Resources.PondForm_Print_option_not_available_on_input__Select_Graphs_or_Table_tab_ 'Print option not available on input - Select Graphs or Table tab
			MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Print_Pond_Report)
			Exit Sub
		End If
		' On tab 2 only the schematic view prints; the stage-versus-discharge plot is refused.
		If SSTab1.SelectedIndex = 2 And ToolsPlotType = My.Resources.PondForm_StagevsQ Then
			Msg = My.Resources.PondForm_Print_option_only_available_on_Schematic_view_ 'Print option only available on Schematic view
			MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Print_Pond_Report)
			Exit Sub
		End If
		' IgnoreEvents suppresses form event handlers while printing changes the window title and
		' printer state.
		IgnoreEvents = True
		'Previewing or Printing - the current HTAB DPI value is used(fixed value)
		On Error GoTo PRINT_ERROR
		' The chosen printer becomes the default before the cancel flag is read; on cancel the
		' flag and copy count are reset and nothing is drawn.
		PrinterSelect.SetDefaultPrinter(PrinterSelect.ShowPrinter(Me, 0))
		If PrinterSelect.PrintCancel Then
			PrinterSelect.PrintCancel = False
			NumCopies = 1
			GoTo NORMAL_EXIT
		End If
		' Direct printing rather than preview: scale and line widths are reset so the drawing code
		' uses printer-sized strokes.
		Preview = False
		OPr = mainmen1.Printer
		FontScale = 1
		PLineWidth = 3
		GetLineWidths()
        Cursor = Cursors.WaitCursor
        Select Case SSTab1.SelectedIndex
            Case 2
                ' The window title doubles as the printed title block, with the pond name added
                ' when one exists.
                If RV(RNO) <> String.Empty Then
                    Text = String.Format(My.Resources.PondForm_Pond_No___0_____1_, HHVB6.Format(RNO, "0"), RV(RNO))
                Else
                    Text = My.Resources.HydroApp_Pond_No__ & HHVB6.Format(RNO, "0")
                End If
                ' ImPrinting records that orientation was switched to landscape, so both the
                ' normal and error paths switch it back and recompute line widths.
                ImPrinting = True
                SetLineWidths()

                OPr.FontName = "Arial"
                OPr.Orientation = PrinterOrientationConstants.vbPRORLandscape

                TitleBlock(Text)
                DrawPondSection()
            ' The table tabs print the pond report, followed by the stage-storage page when
            ' PondReportGraph is set.
            Case 3, 4
                PRINTPOND()

                If PondReportGraph Then PrintMod3.PrintStageStor()
        End Select

		mainmen1.Printer.EndDoc()
		On Error GoTo 0
		If ImPrinting Then
			OPr = mainmen1.Printer
            OPr.Orientation = PrinterOrientationConstants.vbPRORPortrait
            ImPrinting = False
			SetLineWidths()
		End If
		' No completion message is shown in preview mode.
		If (mainmen1.Printer.PrintAction <> System.Drawing.Printing.PrintAction.PrintToPreview) Then
            MAINMOD1.Msg = My.Resources.HydroApp_Printing_complete_  'Printing complete!
            MsgBox(Msg, MsgBoxStyle.Information, My.Resources.HydroApp_Hydraflow_Hydrographs_Extension)
		End If
' Errors also land here, so the cursor is always reset. IgnoreEvents stays True through the
' Activated call and is cleared only after it.
NORMAL_EXIT: 
        Cursor = Cursors.Default
		On Error GoTo 0
        ' The Activated handler is rerun after printing has altered the title and printer state.
        PondForm_Activated(Me, New System.EventArgs())
        IgnoreEvents = False
        Exit Sub
PRINT_ERROR:
        ' Resume clears the error state first; cleanup then runs under Resume Next, so a second
        ' failure in EndDoc cannot re-enter this handler.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, My.Resources.PondForm_Print_Pond_Report)
        Resume PRINT_RESET
PRINT_RESET:
        On Error Resume Next
        mainmen1.Printer.EndDoc()
        If ImPrinting Then
            OPr = mainmen1.Printer
            OPr.Orientation = PrinterOrientationConstants.vbPRORPortrait
            ImPrinting = False
            SetLineWidths()
        End If
        GoTo NORMAL_EXIT
    End Sub

    'Handles PToolsComputeBut.Click
    Private Sub PToolsComputeBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PToolsComputeBut.Click
        Dim TDay As Object = Nothing
        Dim Tdur As Object, Baset As Object, DECRAT As Short
        Dim DeltaEl As Object
        Dim A, B As Short, PKCRE As Short, TOTHYDR As Single
        Dim ABCREST As Short
        Dim C As Short
        ' The result arrays are resized to one slot per return period, 1 to IDF, which discards
        ' earlier results.
        ReDim QInflow(IDF)
        ReDim StageTarget(IDF)
        ReDim ReqStor(IDF)

        ' Column 4 holds computed storage and is blanked first, so stale figures do not survive a
        ' failed validation.
        PToolsGrid.Col = 4
        For B = 1 To IDF
            PToolsGrid.Row = B
            PToolsGrid.Text = String.Empty
        Next

        ' Column 2 holds each period's peak inflow. An active period with zero or negative peak
        ' stops the compute, because the target ratio below divides by that peak.
        PToolsGrid.Col = 2
        For B = 1 To IDF
            PToolsGrid.Row = B
            If HHVal(PToolsGrid.Text) <= 0 And ACTIVEP(B) Then
                Msg = My.Resources.PondForm_Inflow_hydrograph_contains_zero_peak_flow__Cannot_compute_ 'Inflow hydrograph contains zero peak flow. Cannot compute.
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                Label1.Item(2).Text = String.Empty
                Label1.Item(2).Visible = False
                INFLOWHYD.Focus()
                Exit Sub
            End If
            QInflow(B) = HHVal(PToolsGrid.Text)
        Next

        ' Inflow is the hydrograph number used to index DUR, TPK, QPK and H.
        Inflow = HHVal(INFLOWHYD.Text)

        ' Targets come from column 3. A target above the shown peak inflow is rejected, and
        ' inactive periods get a zero target.
        PToolsGrid.Col = 3
        For B = 1 To IDF
            PToolsGrid.Row = B
            If ACTIVEP(B) Then
                QTarget(B).Value = HHVal(PToolsGrid.Text) 'MODIFIED 1/15/97
                If QTarget(B).Value > QInflow(B) Then
                    Msg = My.Resources.PondForm_Invalid_Target_Qp_ 'Invalid Target Qp
                    MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    PToolsGrid.Focus()
                    Exit Sub
                End If
            Else
                QTarget(B).EngValue = 0
            End If
        Next
        'Verify target Qp's for arrangement in ascending order by returnperiod
        PToolsGrid.Col = 3
        ' Positive targets must not decrease from one return period to the next; a zero target on
        ' either side skips the comparison.
        For B = 1 To IDF - 1
            If QTarget(B).EngValue > 0 And QTarget(B + 1).EngValue > 0 Then
                If QTarget(B).EngValue > QTarget(B + 1).EngValue Then
                    Msg = My.Resources.PondForm_QTarget_must_be_equal_to_or_greater_than_previous_
                    MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    PToolsGrid.Row = B
                    PToolsGrid.Focus()
                    Exit Sub
                End If
            End If
        Next

        ' An active period with no target gets the full inflow volume as its required storage. SI
        ' shows the converted value; English units divide by SFPAC, with three decimals in
        ' acre-feet mode and thousands separators otherwise.
        For A = 1 To IDF
            If QTarget(A).EngValue <= 0 And ACTIVEP(A) Then
                ReqStor(A).EngValue = Vol(Inflow, A).EngValue
                QTarget(A).EngValue = 0 '5/12/09 (Case 1236)
                PToolsGrid.Col = 4
                PToolsGrid.Row = A
                If UnitConvertersManager.IsSI Then
                    PToolsGrid.Text = HHVB6.Format(ReqStor(A).Value, "0.000")
                Else
                    If AcreFeet = True Then
                        PToolsGrid.Text = HHVB6.Format(ReqStor(A).EngValue / SFPAC, "0.000")
                    Else
                        PToolsGrid.Text = HHVB6.Format(ReqStor(A).EngValue / SFPAC, "#,##0")
                    End If
                End If
            End If
        Next
        ' For each period with a target, a synthetic outflow is built in slot 0, and storage is
        ' the area between inflow and that outflow.
        For A = 1 To IDF
            RFIndex = A
            If ACTIVEP(A) And QTarget(A).EngValue > 0 Then
                ' Finds the first step at or after the inflow peak where inflow has fallen to the
                ' target; if no step qualifies, B ends at PN.
                For B = 0 To PN - 1
                    Tdur = B * DUR(Inflow)
                    If H(B, Inflow, RFIndex) <= QTarget(A).EngValue And Tdur >= TPK(Inflow, RFIndex) Then Exit For
                Next B
                ' Keeps whichever of that step and the one before lies closer to the target, so
                ' Tdur lands on the nearest crossing.
                Dim CurDiff As Object = Math.Abs(QTarget(A).EngValue - H(B, Inflow, RFIndex))
                TDay = Math.Abs(QTarget(A).EngValue - H(B - 1, Inflow, RFIndex))
                If CurDiff > TDay Then
                    B = B - 1
                    Tdur = B * DUR(Inflow)
                End If
                ' Example: target 50, peak 100, DUR 2, TPK 10 and crossing at step 8 (Tdur 16)
                ' give TOTHYDR 0.5 and DECRAT (16-10)/2 = 3. The shifted peak therefore lands on
                ' the crossing step.
                TOTHYDR = QTarget(A).EngValue / QPK(Inflow, RFIndex).EngValue
                DECRAT = ((Tdur - TPK(Inflow, RFIndex)) / DUR(Inflow)) 'TIME MOVE AMNT
                ' Slot 0 is cleared so that steps the shifted copy does not reach stay zero.
                For B = 0 To PN
                    H(B, 0, RFIndex) = 0
                Next

                'SCALE INFLOW
                For B = 0 To PN - DECRAT
                    ' Each inflow ordinate is scaled by the target ratio and moved DECRAT steps
                    ' later; the loop bound keeps B + DECRAT within PN.
                    H(B + DECRAT, 0, RFIndex) = H(B, Inflow, RFIndex) * TOTHYDR
                Next
                'APPENDIX
                ' The crossing step, where the estimated outflow reaches the target.
                Dim CrossStep As Short = CShort(Tdur / DUR(Inflow))
                ' The rising limb is remapped with a shift PKCRE that tapers from DECRAT at step 0
                ' to 0 at the crossing step. In the example H(0) takes H(3) and H(8) keeps itself,
                ' with fractional shifts rounded to whole steps. Walking B downward makes ABCREST
                ' rise, so each read at ABCREST + PKCRE comes from a cell not yet overwritten.
                For B = CrossStep To 0 Step -1
                    PKCRE = (DECRAT / Tdur) * B * DUR(Inflow)
                    ABCREST = CrossStep - B
                    H(ABCREST, 0, RFIndex) = H(ABCREST + PKCRE, 0, RFIndex)
                Next B
                ' Rounding can copy one ordinate into neighbouring steps. Where a step equals the
                ' one before it, it is replaced by its average with the next step.
                For B = 1 To CrossStep - 1
                    If H(B, 0, RFIndex) = H(B - 1, 0, RFIndex) Then
                        H(B, 0, RFIndex) = (H(B + 1, 0, RFIndex) + H(B, 0, RFIndex)) / 2
                    End If
                Next
                ' Required storage sums, over steps where inflow exceeds the synthetic outflow,
                ' the excess flow times DUR times 60.
                ReqStor(A).EngValue = 0
                For B = 0 To PN - 1
                    If H(B, Inflow, RFIndex) > H(B, 0, RFIndex) Then
                        ReqStor(A).EngValue = ReqStor(A).EngValue + (H(B, Inflow, RFIndex) - H(B, 0, RFIndex)) * DUR(Inflow) * 60
                    End If
                Next
            End If

            ' The stage lookup runs for every period, active or not. C is the first pond point
            ' whose cumulative storage exceeds the requirement, clamped to the last point, and
            ' elevation is interpolated between points C-1 and C. Example: storages 1000 and 3000
            ' at elevations 100 and 101 with 2000 required give 100.5. Beyond the last point the
            ' same line is extended.
            For C = 1 To PondPts
                If ACST(C, RNO).EngValue > ReqStor(A).EngValue Then Exit For
            Next
            If C > PondPts Then C = PondPts
            Baset = ACST(C, RNO).EngValue - ACST(C - 1, RNO).EngValue
            DeltaEl = ELE(C, RNO).EngValue - ELE(C - 1, RNO).EngValue
            If Baset > 0 Then
                StageTarget(A) = DeltaEl * (ReqStor(A).EngValue - ACST(C - 1, RNO).EngValue) / Baset + ELE(C - 1, RNO).EngValue
            Else
                StageTarget(A) = ELE(C, RNO).EngValue
            End If
            ' Stored as depth above the pond bottom ELE(0).
            StageTarget(A) = StageTarget(A) - ELE(0, RNO).EngValue
        Next
        PondToolsSetup()
        PToolsGrid.Col = 4
    End Sub

	'Handles PToolsGrid.Enter
	Private Sub PToolsGrid_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PToolsGrid.Enter
        ' Entering the grid reuses the row/column handler, so edit mode and the hint label match
        ' the cell that receives focus.
        PToolsGrid_RowColChange(PToolsGrid, New System.EventArgs())
	End Sub
    Private Sub PToolsGrid_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PToolsGrid.Leave
        ' The hint label is shown only while the grid has focus.
        Label1.Item(2).Visible = False
    End Sub
	
	'Handles PToolsGrid.RowColChange
	Private Sub PToolsGrid_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PToolsGrid.RowColChange
        ' No edit-mode or hint change while ImLoading is set.
        If ImLoading Then Exit Sub
        ' Only column 3 of an active row is editable, marked by a heavy focus rectangle. Every
        ' other cell is read-only, and the label states what it holds or that the period is
        ' inactive.
        Select Case PToolsGrid.Col
            Case 1
                PToolsGrid.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light
                PToolsGrid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
                If ACTIVEP(PToolsGrid.Row) Then
                    Label1(2).Text = My.Resources.PondForm_Volume_of_inflow_hydrograph__Read_only_
                    Label1(2).Visible = True
                Else
                    Label1(2).Text = My.Resources.HydroApp_Inactive
                    Label1(2).Visible = True
                End If

            Case 2
                PToolsGrid.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light

                PToolsGrid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
                If ACTIVEP(PToolsGrid.Row) Then
                    Label1(2).Text = My.Resources.PondForm_Peak_inflow__Read_only_
                    Label1(2).Visible = True
                Else
                    Label1(2).Text = My.Resources.HydroApp_Inactive
                    Label1(2).Visible = True
                End If
            Case 3
                PToolsGrid.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Heavy
                PToolsGrid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
                If ACTIVEP(PToolsGrid.Row) Then
                    ' The hint names the return period of the current row.
                    Label1.Item(2).Text = String.Format(My.Resources.PondForm_Enter_Target_Q_for__0__year_event_, GetReturnPeriod(CShort(PToolsGrid.Row)))
                    Label1.Item(2).Visible = True
                Else
                    PToolsGrid.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light
                    PToolsGrid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
                    Label1.Item(2).Text = My.Resources.HydroApp_Inactive  'Inactive
                    Label1.Item(2).Visible = True
                End If
            Case 4
                PToolsGrid.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light
                PToolsGrid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
                If ACTIVEP(PToolsGrid.Row) Then
                    Label1(2).Text = My.Resources.PondForm_Estimated_storage_required__Read_only_
                    Label1(2).Visible = True
                Else
                    Label1.Item(2).Text = My.Resources.HydroApp_Inactive  'Inactive
                    Label1(2).Visible = True
                End If

        End Select
    End Sub
	
	' Handles RouteBut.Click
    Private Sub RouteBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RouteBut.Click
        ' Routing runs before the grid update so the grid shows the new results. The schematic is
        ' redrawn only when it is the current tools plot, with CHANGE set to 1 around the redraw.
        RouteIt()
        RtGridUpdate()

        If ToolsPlotType = My.Resources.PondForm_Schematic Then
            CHANGE = 1
            TPic.Cls()
            DrawPondSection()
            CHANGE = 0
        End If


	End Sub
	
	'Handles SecBut.Click
	Private Sub SecBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SecBut.Click
		DrawPondSection()
	End Sub
	Private Sub SectionBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _SectionBut_3.Click, _SectionBut_2.Click, _SectionBut_1.Click, _SectionBut_0.Click
		' The button index comes from its Tag, and the code below expects it to be 0 to 3.
		Dim Index As Short = eventSender.Tag
        ' Ignored during loading, when the current method is reselected, and when the clicked
        ' button ends up unchecked.
        If ImLoading Or StorageIndex = Index Then Exit Sub
        If Not SectionBut(Index).Checked Then Exit Sub
        ' The four buttons act as one radio group: the chosen one stays checked and the other
        ' three are cleared.
        If Index = 0 Then
            SectionBut(1).Checked = False
            SectionBut(2).Checked = False
            SectionBut(3).Checked = False
        ElseIf Index = 1 Then
            SectionBut(0).Checked = False
            SectionBut(2).Checked = False
            SectionBut(3).Checked = False
        ElseIf Index = 2 Then
            SectionBut(1).Checked = False
            SectionBut(0).Checked = False
            SectionBut(3).Checked = False
        ElseIf Index = 3 Then
            SectionBut(1).Checked = False
            SectionBut(2).Checked = False
            SectionBut(0).Checked = False
        End If
        ' And binds tighter than Or, so each test reads as (one type has data And the other is
        ' chosen) Or the reverse. Contours (0) cannot be mixed with manual (3), nor trapezoidal
        ' (1) with UG chambers (2). On conflict the previous StorageIndex button is rechecked.
        If StorageType(0, RNO) And Index = 3 Or StorageType(3, RNO) And Index = 0 Then
            SectionBut(Index).Checked = False
            Index = StorageIndex
            SectionBut(Index).Checked = True
            Msg = My.Resources.PondForm_Cannot_combine_Contours_and_Manual_storage 'Cannot combine Contours and Manual storage
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Storage_Conflict) 'Storage Conflict
        ElseIf StorageType(1, RNO) And Index = 2 Or StorageType(2, RNO) And Index = 1 Then
            SectionBut(Index).Checked = False
            Index = StorageIndex
            SectionBut(Index).Checked = True
            Msg = My.Resources.PondForm_Cannot_combine_Trapezoidal_and_UG_Chambers_storage 'Cannot combine Trapezoidal and UG Chambers storage
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Storage_Conflict) 'Storage Conflict
        End If
        ' The accepted or restored index becomes current before the storage table is rebuilt.
        StorageIndex = Index
        StorageTable()
        ' When trapezoidal or chamber data exists and contours or manual is chosen with no data of
        ' its own yet, the row after GridIndex is marked as the starting row, if it lies inside
        ' the grid.
        If StorageType(1, RNO) And (Index = 0 Or Index = 3) Or StorageType(2, RNO) And (Index = 0 Or Index = 3) Then
            If GridIndex < GRows And StorageType(Index, RNO) = 0 Then
                GridOut.Row = GridIndex + 1 + GridOut.FixedRows
                GridOut.Col = 1
                GridOut.Text = My.Resources.PondForm_Starting_row___ 'Starting row -->
            End If
        End If
        Storage()
    End Sub
	
	Private Sub Slider_Scroll1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Slider.Scroll
		' The slider percentage maps to a spin step, and Select Case takes the first matching
		' range, so a boundary value goes to the earlier range. Example: 20 gives 0.20 and a step
		' of 0.1; 30 gives 0.5; 80 gives 1.
		SpinValue = Slider.Value * 0.01
		Select Case SpinValue
			Case 0 To 0.05
				SpinValue = 0.01
			Case 0.05 To 0.25
				SpinValue = 0.1
			Case 0.25 To 0.75
				SpinValue = 0.5
			Case Else
				SpinValue = 1
		End Select
		SliderLabel.Text = HHVB6.Format(SpinValue, "0.00")
	End Sub
	
	
	'Handles SpinCrestElevDown.Click
	Private Sub SpinCrestElev_SpinDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpinCrestElevDown.Click
        Dim Z As Short
        Dim WeirIndex As Short = 0
        ' Finds the first checked weir option among indexes 0 to 3; if none is checked the spin
        ' only beeps.
        While Not WeirOption.Item(WeirIndex).Checked
            WeirIndex += 1
            If WeirIndex > 3 Then Exit While
        End While
        If WeirIndex > 3 Then
            Beep()
            Exit Sub
        End If
        ' A disabled option means that weir has not been added on the Outlets tab.
        If Not WeirOption.Item(WeirIndex).Enabled Then
            Msg = My.Resources.PondForm_You_must_first_add_weir_structure_from_the_Outlets_tab_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Data_Requirement)
            Exit Sub
        End If
        ' QPK, MSTOR, MEL and MaxRiser in slot 0 are zeroed for every return period before the
        ' crest changes.
        For Z = 1 To IDF
            QPK(0, Z).EngValue = 0
            MSTOR(0, Z).EngValue = 0
            MEL(0, Z).EngValue = 0
            MaxRiser(0, Z) = 0
        Next

        ' WSEL is indexed one above the option index. The crest is first snapped to a multiple of
        ' the current spin step, then lowered by one step.
        WSEL(WeirIndex + 1, RNO).EngValue = MultipleofSpin(WSEL(WeirIndex + 1, RNO).EngValue)

        WSEL(WeirIndex + 1, RNO).EngValue = WSEL(WeirIndex + 1, RNO).EngValue - SpinValue

        ' The crest cannot go below the pond bottom ELE(0). At that limit it is clamped, beeps,
        ' and exits without marking the data changed or recomputing.
        If WSEL(WeirIndex + 1, RNO).EngValue < ELE(0, RNO).EngValue Then
            WSEL(WeirIndex + 1, RNO).EngValue = ELE(0, RNO).EngValue
            Beep()
            CrestEl.Text = HHVB6.Format(WSEL(WeirIndex + 1, RNO).Value, "0.00")
            Exit Sub
        End If
        CrestEl.Text = HHVB6.Format(WSEL(WeirIndex + 1, RNO).Value, "0.00")
        ' Changes are marked unsaved; without auto-refresh nothing is recomputed or redrawn.
        INeedSaved = True
        If AutoRefreshCheck.CheckState = 1 Then
            ' MyOrigin is switched to the tools marker only while Discharge runs. The progress bar
            ' spans one tick per pond point.
            Dim Orig As String = MyOrigin
            MyOrigin = My.Resources.HydroApp_PTools 'PTool
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = CInt(PondPts)
            ProgressBar.Value = ProgressBar.Minimum
            Call Discharge()
            MyOrigin = Orig

            If AutoRoute.CheckState = 1 Then Call RouteBut_Click(RouteBut, New System.EventArgs())


            ' DoEvents lets the form repaint progress and results before the bar is reset.
            System.Windows.Forms.Application.DoEvents()


            ProgressBar.Value = ProgressBar.Minimum
            Cursor = Cursors.Default
            System.Windows.Forms.Application.DoEvents()
        Else
            Exit Sub
        End If
        ' Auto-routing already redrew the schematic inside RouteBut_Click, so it is drawn here
        ' only when routing did not run. Other plot types are refreshed by ToolsPlot.
        If ToolsPlotType = My.Resources.PondForm_Schematic Then
            If AutoRoute.CheckState <> CheckState.Checked Then
                CHANGE = 1
                TPic.Cls()
                DrawPondSection()
                CHANGE = 0
            End If
        Else
            ToolsPlot()
        End If
    End Sub
End Class
