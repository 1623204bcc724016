' Event handlers for the pond stage-storage-discharge form: loading and sizing the window,
' rebuilding its shared arrays and tab contents, routing export by tab, and managing edits in the
' outlet, exfiltration and storage-input grids. Load sizes the form with ImLoading set so Resize
' does nothing, then calls Resize and Activated directly, and Activated rebuilds the inflow list
' and per-row arrays before dispatching to the routine for the selected tab. ImLoading and
' IgnoreEvents are shared flags that make the Resize, RowColChange and EnterCell handlers return
' early while the form is being filled. BeforeEdit handlers set each grid's ComboList per row, and
' AfterEdit handlers check typed values before storing them in the RNO-indexed arrays.
Option Strict Off
Option Explicit On

Imports HydrographsDataTypesAndStructures
Partial Friend Class PondForm
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Export depends on the visible tab: tools (2) exports TPic, plot (3) calls EXPORT, summary
	''' (4) exports the flex grid, and the storage and outlet input tabs (0, 1) only show a warning.
	''' </summary>
	Private Sub EXPORTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EXPORTBUT.Click
        Select Case SSTab1.SelectedIndex
            Case 2
                ExportTPic()
            Case 3
                EXPORT()
            Case 4
                ExportFlexGrid()
            Case Else
                Msg = My.Resources.PondForm_Export_option_not_available_on_input_
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.PondForm_Export_option)
        End Select
    End Sub
	
	''' <summary>
	''' Rebuilds the form for pond RNO. Callers can set IgnoreEvents to skip one rebuild: the flag
	''' is cleared here and the method exits after OPr and the line widths are set, so the next call
	''' does the full rebuild.
	''' </summary>
	Private Sub PondForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim J As Short
        OPr = TPic 'this is the object of pondform.tpic where a scbhr's number,hyd id, hyd type, r1 value are dispayed in pondform
        Call SetLineWidths()
        If IgnoreEvents Then
            IgnoreEvents = False
            Exit Sub
        End If
        ' Both progress bars are reset to span 0..PondPts and start empty.
        ProgressBarS.Minimum = 0
        ProgressBarS.Maximum = MAINMOD1.PondPts
        ProgressBarS.Value = ProgressBarS.Minimum
        ProgressBarD.Minimum = 0
        ProgressBarD.Maximum = MAINMOD1.PondPts
        ProgressBarD.Value = ProgressBarD.Minimum
        ' ImLoading stays True until the end of this method so cell-change handlers ignore the
        ' grid changes made below.
        ImLoading = True
        ImInserting = False
        INFLOWHYD.Items.Clear()
		
		' List item J describes slot J+1, because OGR and HYDID are read from 1 to DX; a slot
		' whose OGR is zero is listed with the empty-slot text instead of its type and ID.
		For J = 0 To MAINMOD1.DX - 1
            If MAINMOD1.OGR(J + 1) <> 0 Then
                INFLOWHYD.Items.Add(Str(J + 1) & " - " & EnumFuncs.EnumToString(GetType(Enums.EnumOGR), MAINMOD1.OGR(J + 1), True) & " - " & MAINMOD1.HYDID(J + 1))
            Else
                INFLOWHYD.Items.Add(Str(J + 1) & My.Resources.HydroApp____Empty)
			End If
		Next J
        ' With CancelPlot equal to 1, the arrays, title and tab contents are all left as they are
        ' and only ImLoading is reset.
        If CancelPlot <> 1 Then
            ' Arrays are sized to GRows, so the loop fills GRows+1 entries (0..GRows).
            ReDim STG(GRows)
            ReDim ELEV(GRows)
            ReDim CNT(GRows)
            ReDim INS(GRows)
            ReDim TS(GRows)
            ReDim DS(GRows)
            Dim JG As Short
            For J = 0 To GRows ' entering data into grid
                ' Grid row J reads every tenth source entry (J=3 reads index 30), except CNT,
                ' which reads CTA at index J directly.
                JG = CShort(J * 10)
                STG(J).EngValue = STAG(JG, RNO).EngValue
                ELEV(J).EngValue = ELE(JG, RNO).EngValue
                CNT(J).EngValue = CTA(J, RNO)
                TS(J).EngValue = ACST(JG, RNO).EngValue / SFPAC
                ' INS holds the step between consecutive TS values and is 0 for the first row; for
                ' example, TS(0)=1.0 and TS(1)=2.5 give INS(1)=1.5.
                If J > 0 Then
                    INS(J).EngValue = TS(J).EngValue - TS(J - 1).EngValue
                Else
                    INS(J).EngValue = 0
                End If
                DS(J) = DIS(JG, RNO).EngValue
            Next J
            SSTab1.SelectedIndex = LastTab
            GridIndex = LastGridIndex
            ' A saved grid index of 0 is treated as no selection (-1).
            If GridIndex = 0 Then GridIndex = -1
            ' The title includes the pond name from RV only when one exists; otherwise only the
            ' pond number is shown.
            If RV(RNO) <> String.Empty Then
                Me.Text = String.Format(My.Resources.PondForm_Stage___Storage___Discharge_Setup___Pond_No___0_____1_, HHVB6.Format(RNO, "0"), RV(RNO))
            Else
                Me.Text = My.Resources.PondForm_Stage___Storage___Discharge_Setup___Pond_No__ & HHVB6.Format(RNO, "0")
            End If
            PondName.Text = RV(RNO)
            Select Case SSTab1.SelectedIndex
                Case 0 'STORAGE TAB
                    ' This code selects correct section radio button
                    GridIndex = -1
                    ' StorageIndex ends at the highest active storage type (types 1 and 3 active
                    ' gives 3), and GridIndex becomes the largest EndRow among active types. If no
                    ' type is active, StorageIndex keeps its previous value.
                    For J = 0 To 3
                        If StorageType(J, RNO) Then
                            StorageIndex = J
                            If EndRow(J, RNO) > GridIndex Then GridIndex = EndRow(J, RNO)
                        End If
                    Next J
                    SectionBut(StorageIndex).Checked = True
                    Call StorageTable() 'this code calls up the table.
                    Call Storage() 'this code shows the table.
                    ' Row-edit buttons start disabled on the storage tab until a row is worked on.
                    UndoBut.Enabled = False
                    DeleteRowBut.Enabled = False
                    InsertRowBut.Enabled = False
                Case 1 'OUTLETS TAB
                    Call Outlets()
                Case 2 'tools
                    Call PondToolsSetup()
                Case 3 'PLOT TAB
                    Call Plot()
                Case 4 ' Summary Tab
                    Call TableSet()

            End Select
        End If
        ImLoading = False

	End Sub
    ''' <summary>
    ''' Sizes and places the window, sets up the colour and target arrays and display defaults, then
    ''' builds the content through Resize and Activated.
    ''' </summary>
    Private Sub PondForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim A As Rectangle

        ' ImLoading is set so the Resize events raised by the size changes below return without
        ' rebuilding.
        ImLoading = True
        ' Screens 800 pixels wide or less get an 800-wide window, no taller than 600 or the
        ' working area, centred. Larger screens get 90% of the working area with a 5% margin, e.g.
        ' a 1920x1040 area at the origin gives left 96, top 52, width 1728, height 936.
        If Screen.PrimaryScreen.Bounds.Width <= 800 Then ' If screen resolution is 800x600 use  start position and size
            Me.Width = 800
            If SystemInformation.WorkingArea.Height < 600 Then
                Me.Height = SystemInformation.WorkingArea.Height
            Else
                Me.Height = 600
            End If
            SetBounds(CInt((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2), CInt((SystemInformation.WorkingArea.Height - Me.Height) / 2), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        Else ' screen resolution greater than 800x600
            A = SystemInformation.WorkingArea
            SetBounds(CInt(A.Left + (A.Width * 0.05)), CInt(A.Top + (A.Height * 0.05)), CInt(A.Width * 0.9), CInt(A.Height * 0.9))
        End If
        ' Tab height is copied from the main menu's tab control; the twips round trip with
        ' Math.Ceiling keeps it a whole number of pixels.
        SSTab1.ItemSize = New Drawing.Size(42, CInt(Math.Ceiling(TwipsToPixelsY(PixelsToTwipsY(mainmen1.GetCurrentInstance.Tab1.ItemSize.Height)))))
        ImLoading = False
        '---------------------------------------------------------
        ' The following lines are used to change the background color of output boxes in Grids
        ' Outbox colors        RGB (255, 255, 258)    0  White
        '                      RGB (204, 255, 204)    1  Green
        '                      RGB (146, 219, 255)    2  Blue
        '                      RGB (225, 225, 228)   3  Gray
        ReDim GridOutBColor(3)
        GridOutBColor(0) = RGB(255, 255, 258)
        GridOutBColor(1) = RGB(204, 255, 204)
        GridOutBColor(2) = RGB(146, 219, 255)
        GridOutBColor(3) = RGB(225, 225, 228)
        GridOutBackColor = ColorTranslator.ToWin32(SystemColors.Info)
        ' These arrays are sized to IDF before any tool routine indexes them.
        ReDim QTarget(IDF)
        ReDim ReqStor(IDF)
        ReDim StageTarget(IDF)
        ToolsPlotType = My.Resources.PondForm_StagevsQ 'do not translate, used in switch statement
        LabelOn = True
        HGLOn = True
        SCROLLY.Visible = False
        SCROLLX.Visible = False
        Label1(4).Visible = False

        ' Units are set before the first rebuild so grids and titles use the current unit labels.
        Call SetUnit()
        ' ImLoading is False again here, so this Resize call sets the row height, hides the edit
        ' buttons and calls Activated (unless minimized); Activated is then called once more
        ' directly.
        Call PondForm_Resize(Me, New System.EventArgs())
        Call PondForm_Activated(Me, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Does nothing while loading or when minimized, so the rebuild never runs on a zero-size
	''' window.
	''' </summary>
	Private Sub PondForm_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        If Not ImLoading Then
            If Me.WindowState <> FormWindowState.Minimized Then
                ' Row height is 2.6% of the form height in twips; a 600-pixel form at 15 twips per
                ' pixel (9000 twips) gives 234.
                GridRowHt = CSng(0.026 * PixelsToTwipsY(Me.Height))
                ' Edit buttons are hidden on each resize; code elsewhere must show them again when
                ' needed.
                DoneBut.Visible = False
                DeleteRowBut.Visible = False
                InsertRowBut.Visible = False
                UndoBut.Visible = False
                Call PondForm_Activated(Me, New System.EventArgs())
            End If
        End If
    End Sub
	
	''' <summary>
	''' Reopening starts on the storage tab with no grid row selected, and the main menu form is
	''' reactivated with this close event's arguments.
	''' </summary>
	Private Sub PondForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        LastTab = 0
        SSTab1.SelectedIndex = 0
        GridIndex = -1
        Call mainmen1.GetCurrentInstance.ActivateMainmen1(eventSender, eventArgs)
	End Sub
	
	'call to change units on graph option and plot option buttons
	Private Sub GraphsOptionButs_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _GraphsOptionButs_0.Click
		Dim Index As Short = 0
		Dim TempPlot As String
		
        ' Tag must convert to a Short, or CShort throws before the plot is changed.
        Index = CShort(eventSender.Tag)
        TempPlot = MAINMOD1.PlotType
        ' Toggles PlotType between discharge and storage; any other value is left unchanged, and
        ' the plot is redrawn either way.
        Select Case TempPlot
            Case My.Resources.HydroApp_Discharge
                MAINMOD1.PlotType = My.Resources.HydroApp_Storage
            Case My.Resources.HydroApp_Storage
                MAINMOD1.PlotType = My.Resources.HydroApp_Discharge
        End Select
        Call Plot()
    End Sub
	
	''' <summary>
	''' Checks the edited outlet cell before storing it; column 0 holds row labels and is never
	''' stored.
	''' </summary>
	Private Sub GridCulv_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GridCulv.AfterEdit

		If eventArgs.Col > 0 Then
			If eventArgs.Row = 1 Then
				' A positive count sets CSR's Value; zero, negative or non-numeric input sets its
				' EngValue to 0.
				If MAINMOD1.HHVal(GridCulv.Text) > 0 Then 'number of culverts
                    CSR(eventArgs.Col, MAINMOD1.RNO).Value = MAINMOD1.HHVal(GridCulv.Text)
                Else
                    CSR(eventArgs.Col, MAINMOD1.RNO).EngValue = 0
                End If
            End If
            ' A non-positive height is rejected by putting CSR's value back in the cell and
            ' copying CSR's EngValue into CSS.
            If eventArgs.Row = 2 Then 'height or diameter
                If MAINMOD1.HHVal(GridCulv.Text) > 0 Then
                    CSS(eventArgs.Col, MAINMOD1.RNO).Value = MAINMOD1.HHVal(GridCulv.Text)
                Else
                    GridCulv.Text = CStr(CSR(eventArgs.Col, MAINMOD1.RNO).Value)
                    CSS(eventArgs.Col, MAINMOD1.RNO).EngValue = CSR(eventArgs.Col, MAINMOD1.RNO).EngValue 'reset to original height if user inputs 0 or negative number
                End If
            End If
            ' A non-positive count is shown as 1 in the cell; nothing is written to an array here.
            If eventArgs.Row = 3 Then 'Number of barrels (circular) or number of holes (square)
                If MAINMOD1.HHVal(GridCulv.Text) <= 0 Then
                    GridCulv.Text = "1"
                End If
            End If
        End If
    End Sub
	
	''' <summary>
	''' Moves the grid cursor to the cell being edited so GridCulv.Text refers to it, then picks
	''' free text or a drop-down for that row.
	''' </summary>
	Private Sub GridCulv_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GridCulv.BeforeEdit
       
		If eventArgs.Col > 0 Then
			GridCulv.Col = eventArgs.Col
            GridCulv.Row = eventArgs.Row

            Select Case eventArgs.Row
                Case 1
                    Me.GridCulv.ComboList = String.Empty
                Case 2 'height or diameter
                    Me.GridCulv.ComboList = String.Empty
                    If MAINMOD1.HHVal(GridCulv.Text) <= 0 Then
                        ' Row 2 shows CSR's value when the cell is non-positive and CSR is set,
                        ' and is cleared otherwise.
                        If CSR(eventArgs.Col, MAINMOD1.RNO).EngValue > 0 Then
                            GridCulv.Text = CStr(CSR(eventArgs.Col, MAINMOD1.RNO).Value) 'restores original value if user inputs 0 or neg. number
                        Else
                            GridCulv.Text = String.Empty
                        End If
                    End If
                Case 3 'Number of barrels (circular) or number of holes (square)
                    Me.GridCulv.ComboList = String.Empty
                    ' The barrel/hole count defaults to 1 only once CSR has a positive value.
                    If MAINMOD1.HHVal(GridCulv.Text) <= 0 And CSR(eventArgs.Col, MAINMOD1.RNO).EngValue > 0 Then
                        GridCulv.Text = "1"
                    End If
                Case 4 'Inlet Invert elevation
                    Me.GridCulv.ComboList = String.Empty
                    ' Only the first outlet column gets a default invert, the pond's bottom
                    ' elevation ELE(0, RNO) in the current unit format.
                    If MAINMOD1.HHVal(GridCulv.Text) <= 0 And eventArgs.Col = 1 Then
                        GridCulv.Text = HHVB6.Format(ELE(0, MAINMOD1.RNO).Value, UnitFormat)
                    End If
                Case 5 'Length
                    Me.GridCulv.ComboList = String.Empty
                Case 6
                    Me.GridCulv.ComboList = String.Empty
                    ' Column 4 has no value for rows 6 and 7; the dashes match the labels
                    ' RowColChange shows for that column.
                    If eventArgs.Col = 4 Then
                        GridCulv.Text = "-----"
                    End If
                Case 7
                    Me.GridCulv.ComboList = String.Empty
                    If eventArgs.Col = 4 Then
                        GridCulv.Text = "-----"
                    End If
                Case 8
                    Me.GridCulv.ComboList = String.Empty
                Case 9 'Tailwater corrections
                    ' Tailwater correction is a Yes/No choice only in columns after 1; column 1 is
                    ' always shown as not applicable.
                    Select Case eventArgs.Col
                        Case Is > 1
                            Me.GridCulv.ComboList = My.Resources.HydroApp_Yes & "|" & My.Resources.HydroApp_No
                        Case Else
                            Me.GridCulv.ComboList = String.Empty
                            GridCulv.Text = My.Resources.HydroApp_n_a
                    End Select
                Case 10 'Use commercial Culvert
                    GridCulv.CellForeColor = Color.Black
                    Me.GridCulv.ComboList = My.Resources.HydroApp_Yes & "|" & My.Resources.HydroApp_No
            End Select
        End If
	End Sub
	
	''' <summary>
	''' LastFocus records which grid the clear button works on; it is enabled only while a grid has
	''' focus.
	''' </summary>
	Private Sub GridCulv_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GridCulv.Enter
		LastFocus = GridCulv.Name
		OutletClearBut.Enabled = True
	End Sub
	
	Private Sub GridCulv_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GridCulv.Leave
		LastFocus = String.Empty
        OutletClearBut.Enabled = False
    End Sub
	
	Private Sub GridCulv_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GridCulv.RowColChange
		
		' Row labels in column 0 are not switched while the form is loading or events are
		' suppressed.
		If ImLoading = True Or IgnoreEvents = True Then Exit Sub
		' Column 4 describes holes with a height and no slope or N value, so rows 3, 5, 6 and 7
		' are relabelled for it; any other column restores the barrel, length, slope and N labels.
		If GridCulv.Col = 4 Then
            GridCulv.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 3, 0, 3, 0) = My.Resources.PondForm_No__Holes___
            GridCulv.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 5, 0, 5, 0) = String.Format(My.Resources.PondForm_Height__0____, LengthFt2M.Unit)
            GridCulv.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 6, 0, 6, 0) = "-----------    "
            GridCulv.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 7, 0, 7, 0) = "-----------    "
        Else
            GridCulv.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 3, 0, 3, 0) = My.Resources.PondForm_No__Barrels___
            GridCulv.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 5, 0, 5, 0) = String.Format(My.Resources.PondForm_Length__0____, LengthFt2M.Unit)
            GridCulv.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 6, 0, 6, 0) = My.Resources.PondForm_Slope_______
            GridCulv.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 7, 0, 7, 0) = My.Resources.PondForm_N_Value___
        End If
	End Sub
	''' <summary>
	''' Only row 2 gets its drop-down set here; edits in other rows keep whatever ComboList was set
	''' last.
	''' </summary>
	Private Sub GridExfil_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GridExfil.BeforeEdit
        Dim ColIndex As Short
        Dim RowIndex As Short
		
		ColIndex = eventArgs.Col
		RowIndex = eventArgs.Row
		GridExfil.Col = ColIndex
		GridExfil.Row = RowIndex
		If RowIndex = 2 Then
			Select Case ColIndex
				Case 0
					Me.GridExfil.ComboList = String.Empty
				Case 1 'Contour area/Wetted line exflitration track
					GridExfil.ComboList = My.Resources.PondForm_Contour_Area & "|" & My.Resources.PondForm_Wetted_Area
					' The storage type checks run in order 0, 3, 1, 2, and a later active type
					' overrides the list set by an earlier one; for example, with types 0 and 1
					' both active the cell shows Contour Area but still offers both choices.
					If StorageType(0, RNO) Then 'pipes
						Me.GridExfil.ComboList = String.Empty
						Me.GridExfil.Text = My.Resources.PondForm_Contour_Area
					End If
					If StorageType(3, RNO) Then 'infiltration basins
						Me.GridExfil.ComboList = String.Empty
						GridExfil.Text = My.Resources.HydroApp_n_a
					End If
					If StorageType(1, RNO) Then 'rectangular cross section
						GridExfil.ComboList = My.Resources.PondForm_Contour_Area & "|" & My.Resources.PondForm_Wetted_Area
					End If
					If StorageType(2, RNO) Then 'underground pipes
						' Underground storage without encasement is fixed to Wetted Area; with
						' encasement both methods are offered.
						If UGEncasement(RNO) = False Then
							Me.GridExfil.ComboList = String.Empty
							GridExfil.Text = My.Resources.PondForm_Wetted_Area
						Else
							GridExfil.ComboList = My.Resources.PondForm_Contour_Area & "|" & My.Resources.PondForm_Wetted_Area
						End If
					End If
				Case 2
					GridExfil.ComboList = My.Resources.HydroApp_Yes & "|" & My.Resources.HydroApp_No
			End Select
		End If
	End Sub
	
	Private Sub GridExfil_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GridExfil.Enter
		LastFocus = GridExfil.Name
		OutletClearBut.Enabled = True
	End Sub
	
	Private Sub GridExfil_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GridExfil.Leave
		LastFocus = String.Empty
        OutletClearBut.Enabled = False
    End Sub
	
	Private Sub GridExfil_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GridExfil.RowColChange
		' Cell (row 2, column 3) is read-only, so entering it disables editing, lightens the focus
		' box and disables clearing. Any other cell restores keyboard and mouse editing.
		If GridExfil.Col = 3 And GridExfil.Row = 2 Then
			GridExfil.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
			GridExfil.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light
			LastFocus = String.Empty
            OutletClearBut.Enabled = False
            Exit Sub
		End If
		GridExfil.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
		GridExfil.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Heavy
		LastFocus = GridExfil.Name
		OutletClearBut.Enabled = True

	End Sub
	
	''' <summary>
	''' Only section 2 stores anything here; the other sections read their values elsewhere.
	''' </summary>
	Private Sub GridIn_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GridIn.AfterEdit
        'user selected a storage section ans is inputting length of width values for worksheet

		Select Case StorageIndex 'section
            Case 0
            Case 1
			Case 2
				Select Case eventArgs.Row
                    Case 3 ' rise height
                        ' Rise is stored only when strictly between 0 and 99; 0, negatives, 99 and
                        ' above are ignored and the old value stays.
                        If MAINMOD1.HHVal(GridIn.Text) > 0 And MAINMOD1.HHVal(GridIn.Text) < 99 Then UGRise(MAINMOD1.RNO).Value = MAINMOD1.HHVal(GridIn.Text)
                    Case 4 ' shape
                        ' The shape text is turned back into an enum, so it must match one of the
                        ' drop-down entries set in GridIn_BeforeEdit.
                        UGShape(MAINMOD1.RNO) = EnumFuncs.StringToEnum(GetType(Enums.EnumUGShape), GridIn.Text, True)
                End Select
            Case 3
			Case Else
		End Select
	End Sub
	
	''' <summary>
	''' Sets each row's input type for the active section; rows not listed keep the ComboList set
	''' for the previous edit.
	''' </summary>
	Private Sub GridIn_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GridIn.BeforeEdit
		
		Select Case StorageIndex
			Case 0 'pipes
                Select Case eventArgs.Row
                    Case 1
                        Me.GridIn.ComboList = String.Empty
                    Case 2
                        Me.GridIn.ComboList = String.Empty
                    Case 3
                        Me.GridIn.ComboList = String.Empty
                    Case 4
                        Me.GridIn.ComboList = My.Resources.HydroApp_Ave_End_Area & "|" & My.Resources.HydroApp_Conic
                End Select
			Case 1 'rectangular
				Select Case eventArgs.Row
                    Case 1
                        Me.GridIn.ComboList = String.Empty
                    Case 2
                        Me.GridIn.ComboList = String.Empty
                    Case 3
                        Me.GridIn.ComboList = String.Empty
                    Case 4
                        Me.GridIn.ComboList = String.Empty
                End Select
            Case 2
                Select Case eventArgs.Row
                    Case 1
                        Me.GridIn.ComboList = String.Empty
                    Case 2
                        Me.GridIn.ComboList = String.Empty
                    Case 3
                        Me.GridIn.ComboList = String.Empty
                    Case 4
                        Me.GridIn.ComboList = My.Resources.HydroApp_Circular & "|" & My.Resources.HydroApp_Box & "|" & My.Resources.HydroApp_Arch
                    Case 5
                        Me.GridIn.ComboList = String.Empty
                        ' For a circular shape, row 5 is filled from the stored rise, so both
                        ' dimensions start equal.
                        If UGShape(RNO) = Enums.EnumUGShape.HydroApp_Circular Then GridIn.Text = HHVB6.Format(UGRise(RNO).Value, UnitFormat)
                    Case 6
                        Me.GridIn.ComboList = String.Empty
                    Case 7
                        Me.GridIn.ComboList = String.Empty
                    Case 8
                        Me.GridIn.ComboList = String.Empty
                    Case 9
                        Me.GridIn.ComboList = My.Resources.HydroApp_Yes & "|" & My.Resources.HydroApp_No
                    Case 10
                        Me.GridIn.ComboList = My.Resources.HydroApp_Yes & "|" & My.Resources.HydroApp_No
                    Case 11
                        Me.GridIn.ComboList = String.Empty
                    Case 12
                        Me.GridIn.ComboList = String.Empty
                    Case 13
                        Me.GridIn.ComboList = String.Empty
                    Case 14
                        Me.GridIn.ComboList = String.Empty
                End Select
			Case 3
                Select Case eventArgs.Row
                    Case 1
                        Me.GridIn.ComboList = String.Empty
                    Case 2
                        Me.GridIn.ComboList = String.Empty
                    Case 3
                        Me.GridIn.ComboList = String.Empty
                End Select
        End Select
    End Sub
	
	''' <summary>
	''' Puts the tip for the current row into Tips and lines its bottom up with the bottom of
	''' ProgressBarS; for example, bar top 500, height 20 and tip height 60 gives a tip top of 460.
	''' </summary>
	Private Sub GridIn_EnterCell(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GridIn.EnterCell


        If IgnoreEvents = True Then
            Exit Sub
        End If
        If ImLoading = True Then Exit Sub
        Tips.Text = GetTips(CShort(GridIn.Row))
        Tips.Top = CInt(TwipsToPixelsY(PixelsToTwipsY(ProgressBarS.Top) + PixelsToTwipsY(ProgressBarS.Height) - PixelsToTwipsY(Tips.Height)))
    End Sub
	''' <summary>
	''' Focusing the grid clears ImLoading, so EnterCell and RowColChange handlers respond even if a
	''' load left the flag set.
	''' </summary>
	Private Sub GridIn_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GridIn.Enter
        ImLoading = False
    End Sub


End Class
