Partial Friend Class PRINTMENU
	Inherits System.Windows.Forms.Form
	
	Public ACTIVE As New List(Of CheckBox)
	Public Label1 As New List(Of Label)
	
	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The lists are rebuilt after InitializeComponent so they hold the designer's controls.
        ' Index N is _ACTIVE_N.
        Label1 = New List(Of Label)
        ACTIVE = New List(Of CheckBox)

        Label1.Add(_Label1_0)
        Label1.Add(_Label1_1)
        Label1.Add(_Label1_2)
        Label1.Add(_Label1_3)
        
        ACTIVE.Add(_ACTIVE_0)
        ACTIVE.Add(_ACTIVE_1)
        ACTIVE.Add(_ACTIVE_2)
        ACTIVE.Add(_ACTIVE_3)
        ACTIVE.Add(_ACTIVE_4)
        ACTIVE.Add(_ACTIVE_5)
        ACTIVE.Add(_ACTIVE_6)
        ACTIVE.Add(_ACTIVE_7)

        ' Add any initialization after the InitializeComponent() call.

    End Sub
	
	Public Sub CheckData()
		
		Dim A As Short
		Dim J As Short

        ' make sure data entered into the Minimum Flow & Print Interval
        ' boxes are valid if user selected the print hyds option
		
		If PRINTHYDS.CheckState = System.Windows.Forms.CheckState.Checked Then
			' All six HHVal calls run, since Or does not short-circuit. TO is checked against FROM
			' first, so FROM greater than TO puts focus on the TO box.
			If HHVal(TOO.Text) < 1 Or HHVal(TOO.Text) < HHVal(FROM.Text) Or HHVal(TOO.Text) > DX Then
				Msg = My.Resources.Printmen_Invalid_to__value_
				MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.HydroApp_Data_Error)
				TOO.Focus()
				Exit Sub
			ElseIf HHVal(FROM.Text) < 1 Or HHVal(FROM.Text) > HHVal(TOO.Text) Or HHVal(FROM.Text) > DX Then 
				Msg = My.Resources.Printmen_Invalid_From__value_
				MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.HydroApp_Data_Error)
				FROM.Focus()
				Exit Sub
			ElseIf HHVal(MINQ.Text) <= 0 Or HHVal(MINQ.Text) > 100 Then 
				Msg = My.Resources.Printmen_Invalid_value__Must_be_greaterthan_0_and_less_equal_100_
				MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.HydroApp_Data_Error)
				MINQ.Focus()
				Exit Sub
			ElseIf HHVal(TInterval.Text) < 1 Or HHVal(TInterval.Text) > 100 Then 
				Msg = My.Resources.Printmen_Invalid_value__Must_be_greater_equal_1_and_less_equal_100_
				MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.HydroApp_Data_Error)
				TInterval.Focus()
				Exit Sub
			End If
		End If
		
        ' read start page number

		If PageNoCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
			RPageNo = HHVal(StartPg.Text)
			' Out-of-range page numbers fall back to 1 without a message. Below, -1 marks that no
			' page numbers are printed.
			If RPageNo <= 0 Or RPageNo > 10000 Then RPageNo = 1
		Else
			RPageNo = -1
		End If
		
        ' make sure that at least one frequency is selected if user is
        ' printing hydrograph data for any of the events

		J = 1
		If PRINTHYDS.CheckState = System.Windows.Forms.CheckState.Checked Then
			For A = 0 To 7
				' A frequency counts only if it is both enabled and checked. J stays 1 when none
				' does.
				If ACTIVE(A).Enabled = True And ACTIVE(A).CheckState = System.Windows.Forms.CheckState.Checked Then J = 0
			Next 
			If J = 1 Then
				Msg = My.Resources.Printmen_Please_select_a_Frequency_
				MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.HydroApp_Data_Error)
				PRINTHYDS.Focus()
				Exit Sub
			End If
		End If

        ' set conversion factors and units for english or metric plots
		
		Select Case MetricPlot
			Case 1
				UnitFormat = "0.000"
				UnitFeet = My.Resources.HydroApp_m
				UnitIn = My.Resources.HydroApp_mm
				UnitArea = My.Resources.HydroApp_sqm
				UnitAcre = My.Resources.HydroApp_hectare
				UnitQ = My.Resources.HydroApp_cms
				UnitVol = My.Resources.HydroApp_cum
				UnitVel = My.Resources.HydroApp_m_s
				AcreText = "#,##0.0"
				SFPAC = 1
			Case Else
				UnitFormat = "0.00"
				UnitFeet = My.Resources.HydroApp_ft
				UnitIn = My.Resources.HydroApp_in
				UnitArea = My.Resources.HydroApp_sqft
				UnitAcre = My.Resources.HydroApp_ac
				UnitQ = My.Resources.HydroApp_cfs
				UnitVel = My.Resources.HydroApp_ft_s
				
				If AcreFeet = True Then
					' An acre is 43,560 square feet, so 87,120 cubic feet is 2.000 acre-feet.
					SFPAC = 43560
					UnitVol = My.Resources.HydroApp_acft
					AcreText = "0.000"
				Else
					UnitVol = My.Resources.HydroApp_cuft
					SFPAC = 1
					AcreText = "#,##0"
				End If
		End Select

        ' turn on application options selected by user

		Schematic = CBool(ModelCheck.CheckState)
		ReCap = CBool(RTCAP.CheckState)
		SumPage = CBool(SUMMARY.CheckState)
		Hydrographs = CBool(PRINTHYDS.CheckState)
		UnitHr = HOURS.Checked
		PondReport = CBool(POND.CheckState)
		PrintIDF = CBool(IDFCheck.CheckState)
		
		' PondReportGraph keeps its earlier value when no pond report is chosen.
		If PondReport = True Then
			If PondNumeric.CheckState = System.Windows.Forms.CheckState.Checked Then
				PondReportGraph = False
			Else
				PondReportGraph = True
			End If
		End If
		
		PrintGraphs = ResOptionGraph.Checked
		FromHyd = HHVal(FROM.Text)
		ToHyd = HHVal(TOO.Text)
		Minflow = HHVal(MINQ.Text)
		PrintInterval = HHVal(TInterval.Text)
		
		' DialogResult must be OK before Close, or FormClosed runs Cancel_Click and resets the
		' globals that were just stored.
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
		
	End Sub
	
	Private Sub ALL_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ALL.Click
		
        ' force "from" and "to" textboxes to point to "1" and "DX" resp.
        ' if the user clicked on the "ALL" button (label)

		FromHyd = 1
		' CShort throws OverflowException if DX is over 32,767.
		ToHyd = CShort(DX)
		FROM.Text = CStr(FromHyd)
		TOO.Text = CStr(ToHyd)
		' PRINTMENU_Activated has no Handles clause, so it runs only when called, as here, to
		' refresh the enabled states from the globals.
		PRINTMENU_Activated(Me, New EventArgs())
		
	End Sub
	
	Private Sub Cancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Cancel.Click
		
        ' if the user cancels out, reset all print options to their default
        ' values and return to the main form
		
		Preview = False
		Schematic = False
		ReCap = False
		SumPage = False
		Hydrographs = False
		UnitHr = True
		PondReport = False
		PrintGraphs = False
		PrintIDF = False
		FromHyd = 1
		ToHyd = CShort(DX)
		Minflow = 1
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
		
	End Sub
	
	Private Sub ENGLISH_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ENGLISH.CheckedChanged
		
        ' set conversion factors and units for english plots

		If eventSender.Checked Then
			' A factor of 1 means values are used unconverted.
			MetricPlot = 0
			SIQFactor = 1
			SIElevFactor = 1
			SIPrecipFactor = 1
			SIAcreFactor = 1
			UnitFeet = My.Resources.HydroApp_ft
			UnitIn = My.Resources.HydroApp_in
			UnitArea = My.Resources.HydroApp_sqft
			UnitAcre = My.Resources.HydroApp_ac
			UnitQ = My.Resources.HydroApp_cfs
			UnitVel = My.Resources.HydroApp_ft_s
			
			If AcreFeet = True Then
				UnitVol = My.Resources.HydroApp_acft
				SFPAC = 43560
			Else
				UnitVol = My.Resources.HydroApp_cuft
				SFPAC = 1
			End If
		End If
		
	End Sub
	
	Private Sub PRINTMENU_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
		
		Dim J As Short
		
		' Preview is cleared on every refresh. The Preview button sets it again right before
		' CheckData.
		Preview = False
		FROM.Text = CStr(FromHyd)
		TOO.Text = CStr(ToHyd)
		MINQ.Text = CStr(Minflow)
		HOURS.Checked = UnitHr
		
        ' make sure at least one time interval option is selected

		If HOURS.Checked = False And MINUTES.Checked = False Then
			' Setting HOURS to False can leave both buttons unchecked, so minutes becomes the
			' fallback.
			MINUTES.Checked = True
		End If

        ' set english/metric radio buttons to proper state

        If UnitConvertersManager.IsSI Then
            METRIC.Checked = True
            ENGLISH.Checked = False
        Else
            METRIC.Checked = False
            ENGLISH.Checked = True
        End If

        ' only enable print options for those frequencies that the user
        ' selected on the main form
		
		For J = 1 To IDF
			Select Case ACTIVEP(J)
                Case True
                    ACTIVE(J - 1).Enabled = True
                Case Else
                    ACTIVE(J - 1).Enabled = False
			End Select
		Next 
		
        ' if hydrograph data is to be printed, enable all hydrograph print
        ' options that are appropriate for the hydrographs being printed

		If PRINTHYDS.CheckState = System.Windows.Forms.CheckState.Checked Then
			FROM.Enabled = True
			TOO.Enabled = True
			MINQ.Enabled = True
			HOURS.Enabled = True
			MINUTES.Enabled = True
			ALL.Enabled = True
			TInterval.Enabled = True
			HYETOYES.Enabled = False
			TR55REP.Enabled = False
			POND.Enabled = False
			ResOptionGraph.Enabled = True
			ResOptionNum.Enabled = True
			REXPANDED.Enabled = False
			PondNumeric.Enabled = False
			
            ' The loop uses the globals FromHyd and ToHyd, not the textboxes, and does nothing
            ' when FromHyd exceeds ToHyd. An option stays enabled if any hydrograph in the range
            ' needs it.
            For J = FromHyd To ToHyd
                Select Case DIST(J)
                    Case Enums.EnumDIST.HydroApp_SCS_6_Hr, Enums.EnumDIST.HydroApp_Synthetic, Enums.EnumDIST.HydroApp_Custom
                        HYETOYES.Enabled = True
                    Case 7 To 10
                        HYETOYES.Enabled = True
                End Select
                Select Case TcMethod(J)
                    Case Enums.EnumTcMethod.HydroApp_TR55, Enums.EnumTcMethod.HydroApp_FAA
                        TR55REP.Enabled = True
                End Select
                Select Case OGR(J)
                    Case Enums.EnumOGR.HydroApp_Reservoir
                        POND.Enabled = True
                        PondNumeric.Enabled = CBool(POND.CheckState)
                        REXPANDED.Enabled = CBool(PondNumeric.CheckState)
                End Select
            Next 
			' This overrides the enabling of MINQ and TInterval above, so they take input only
			' with the numeric option.
			MINQ.Enabled = ResOptionNum.Checked
			TInterval.Enabled = ResOptionNum.Checked
        Else
            FROM.Enabled = False
            TOO.Enabled = False
            MINQ.Enabled = False
            HOURS.Enabled = False
            MINUTES.Enabled = False
            ALL.Enabled = False
            TInterval.Enabled = False
            POND.Enabled = False
            PondNumeric.Enabled = False
            ResOptionGraph.Enabled = False
            ResOptionNum.Enabled = False
            REXPANDED.Enabled = False
            HYETOYES.Enabled = False
            TR55REP.Enabled = False
        End If

        ' enable/disable other options depending on whether the user wants
        ' to print page numbers or any type of text in frame #1

        StartPg.Enabled = CBool(PageNoCheck.CheckState)
        ContentsCheck.Enabled = CBool(PageNoCheck.CheckState)

        ' initialize REXPANDED based on whether TFactor is 1 or 10

        Select Case TFactor
            Case 1
                REXPANDED.CheckState = System.Windows.Forms.CheckState.Checked
            Case 10
                REXPANDED.CheckState = System.Windows.Forms.CheckState.Unchecked
        End Select
		
	End Sub
	
	Private Sub PRINTMENU_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
		
		Dim J As Short
		
		' This centres the form on the primary screen. The zero width and height are ignored
		' because only X and Y are specified.
		Me.SetBounds(CInt(VB6Compatability.TwipsToPixelsX((VB6Compatability.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6Compatability.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6Compatability.TwipsToPixelsY((VB6Compatability.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6Compatability.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

        ' by default, only enable print options for those frequencies that
        ' the user had previously selected (based on selections made
        ' on main form)

        For J = 1 To IDF
            Select Case ACTIVEP(J)
                Case True
                    ' Only Load sets the check marks. Later refreshes change Enabled alone, so the
                    ' user's checks survive them.
                    ACTIVE(J - 1).CheckState = System.Windows.Forms.CheckState.Checked
                    ACTIVE(J - 1).Enabled = True
                Case Else
                    ACTIVE(J - 1).CheckState = System.Windows.Forms.CheckState.Unchecked
                    ACTIVE(J - 1).Enabled = False
            End Select
        Next 

        ' initialize all the other print menu status based on user options
        ' that were selected on the main form

        PRINTMENU_Activated(Me, New EventArgs())

    End Sub
	
	Private Sub PRINTMENU_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
		
        ' if some error occurs or the user presses <ESC>, reset all global
        ' print option variables to original values

        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then Cancel_Click(eventSender, eventArgs)

    End Sub
	
	Private Sub FROM_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles FROM.Enter
        AutoSelectText(FROM)
	End Sub
	
	Private Sub From_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles FROM.Leave
		
        ' force user to enter an event within the allowable range

		
		If HHVal(FROM.Text) < 1 Or HHVal(FROM.Text) > DX Then
            Msg = My.Resources.Printmen_Invalid_From__value_
			MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.HydroApp_Data_Error)
			FROM.Focus()
			Exit Sub
		End If

        ' set global "FROM" variable to current value in textbox
        ' disable "FROM" and "TO" options if user chooses not to print hyd data

		FromHyd = HHVal(FROM.Text)
		PRINTMENU_Activated(Me, New EventArgs())
		
	End Sub
	
	Private Sub METRIC_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles METRIC.CheckedChanged
		
        ' set conversion factors and units for metric plots

		If eventSender.Checked Then
			MetricPlot = 1
			' 1 cfs is 0.028317 m³/s, 1 ft is 0.3048 m, 1 in is 25.4 mm and 1 acre is 0.40468565
			' ha. For example, 100 cfs becomes 2.8317 cms.
			SIQFactor = 0.028317
			SIElevFactor = 0.3048
			SIPrecipFactor = 25.4
			SIAcreFactor = 0.40468565
			UnitFeet = My.Resources.HydroApp_m
			UnitArea = My.Resources.HydroApp_sqm
			UnitIn = My.Resources.HydroApp_mm
			UnitAcre = My.Resources.HydroApp_hectare
			UnitQ = My.Resources.HydroApp_cms
			UnitVol = My.Resources.HydroApp_cum
			UnitVel = My.Resources.HydroApp_m_s
		End If
		
	End Sub
	
	Private Sub MINQ_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MINQ.Enter
        AutoSelectText(MINQ)
	End Sub
	
	Private Sub OK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Ok.Click
		' If CheckData finds bad data, the dialog stays open with Preview as set here.
		Preview = False
        CheckData()
    End Sub
	
	Private Sub PageNoCheck_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles PageNoCheck.CheckStateChanged
		
        ' disable entry of program name & page number if user doesn't
        ' want them printed

        StartPg.Enabled = CBool(PageNoCheck.CheckState)
        ContentsCheck.Enabled = CBool(PageNoCheck.CheckState)
		
	End Sub
	
	Private Sub POND_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles POND.CheckStateChanged
		
        ' enable the pond report options only if the user selects
        ' the pond report

        Select Case POND.CheckState
            Case CheckState.Checked
                PondNumeric.Enabled = True
                REXPANDED.Enabled = CBool(PondNumeric.CheckState)
            Case CheckState.Unchecked
                PondNumeric.Enabled = False
                REXPANDED.Enabled = False
        End Select
		
	End Sub
	
	Private Sub PondNumeric_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles PondNumeric.CheckStateChanged
		REXPANDED.Enabled = CBool(PondNumeric.CheckState)
	End Sub
	
	Private Sub PreviewBut_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles PreviewBut.Click
		Preview = True
        CheckData()
    End Sub
	
	Private Sub PRINTHYDS_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles PRINTHYDS.CheckStateChanged
		
		
        PRINTMENU_Activated(Me, New EventArgs())
		
	End Sub
	
	Private Sub ResOptionGraph_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ResOptionGraph.CheckedChanged
		
        ' disable entry of minimum flow and interval if user chooses
        ' resopt graphs

		If eventSender.Checked Then
			MINQ.Enabled = ResOptionNum.Checked
			TInterval.Enabled = ResOptionNum.Checked
		End If
		
	End Sub
	
	Private Sub ResOptionNum_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ResOptionNum.CheckedChanged
		
        ' enable entry of minimum flow and interval if user selects
        ' resopt numeric

		If eventSender.Checked Then
			MINQ.Enabled = ResOptionNum.Checked
			TInterval.Enabled = ResOptionNum.Checked
		End If
		
	End Sub
	
	Private Sub REXPANDED_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles REXPANDED.CheckStateChanged
		
        ' set active "time" expansion factor based on REXPANDED
        ' checkbox state

		Select Case REXPANDED.CheckState
			Case System.Windows.Forms.CheckState.Checked
				TFactor = 1
			Case Else
				TFactor = 10
		End Select
		
	End Sub
	
	Private Sub StartPg_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles StartPg.Enter
        AutoSelectText(StartPg)
	End Sub
	
	Private Sub TInterval_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TInterval.Enter
        AutoSelectText(TInterval)
	End Sub
	
	Private Sub TOO_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TOO.Enter
        AutoSelectText(TOO)
	End Sub
	
	Private Sub TOO_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TOO.Leave
		
        ' force user to enter valid data when reading the
        ' "TO" textbox, then update the global "TO" variable
		If HHVal(TOO.Text) < 1 Or HHVal(TOO.Text) > DX Then
            Msg = My.Resources.Printmen_Invalid_to__value_
			MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.HydroApp_Data_Error)
			TOO.Focus()
			Exit Sub
		End If
		
		
		ToHyd = HHVal(TOO.Text)
		PRINTMENU_Activated(Me, New EventArgs())
		
	End Sub
End Class
