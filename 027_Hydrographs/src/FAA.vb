''' <summary>
''' Dialog that computes time of concentration by the FAA formula from a flow length, a slope and a
''' runoff coefficient for hydrograph HN. On load it fills the length and slope from the first
''' shallow-flow segment of HN and takes the coefficient from ADDRAT's CR field. Compute validates
''' the inputs, stores length and slope back into that segment and Tc into TC(HN), then passes the
''' coefficient and a whole-minute Tc to ADDRAT. Print is enabled only by a successful compute, and
''' editing any of the three inputs disables it again.
''' </summary>
Friend Class FAA
	Inherits System.Windows.Forms.Form
	'////////////////////////////////////////////////////////////////////////
	'FILE NAME: Faa.FRM
	'PURPOSE: dialog to compute Tc for use with Airports
	'////////////////////////////////////////////////////////////////////////
	Private Sub ComputeBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles COMPUTEBUT.Click
		
		If HHVal(FlowLength.Text) <= 0 Then
			Msg = My.Resources.FAA_Flow_Length_must_be_greaterthan_0
			MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
			FlowLength.Focus()
			Exit Sub
		Else
			' The length is saved as soon as it passes its check, so a slope or coefficient
			' rejected afterwards still leaves this new length stored.
			SHALLOWFL(HN, 1).Value = HHVal(FlowLength.Text)
		End If
		
		If HHVal(Slope.Text) <= 0 Then
			Msg = My.Resources.FAA_Slope_must_be_greaterthan_0
			MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
			Slope.Focus()
			Exit Sub
		Else
			SHALLOWSLOPE(HN, 1) = HHVal(Slope.Text)
		End If
		
		' The coefficient must lie strictly between 0 and 1; unlike length and slope, it is not
		' kept per hydrograph.
		If HHVal(RUNOFFC.Text) <= 0 Or HHVal(RUNOFFC.Text) >= 1 Then
			Msg = My.Resources.HydroApp_Invalid_Runoff_Coefficient
			MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
			RUNOFFC.Focus()
			Exit Sub
		End If
		
		' EngValue gives the length in feet. For example, C=0.5, L=400 ft and S=2% give 1.8×0.6×20
		' = 21.6, and 21.6 / 2^0.333 ≈ 21.6 / 1.2596 ≈ 17.15 minutes.
		TC(HN) = 1.8 *(1.1 - HHVal(RUNOFFC.Text)) * (SHALLOWFL(HN, 1).EngValue ^ 0.5)
		
		TC(HN) = TC(HN) / (SHALLOWSLOPE(HN, 1) ^ 0.333)
		
		If TC(HN) < 0 Then TC(HN) = 0
		
		ComputedTc.Text = HHVB6.Format(TC(HN), "0.00")
		
		' Tc is shown with two decimals but handed to ADDRAT rounded to whole minutes.
		ADDRAT.CR.Text = RUNOFFC.Text
		ADDRAT.TCONC.Text = HHVB6.Format(TC(HN), "0")
		PRINTBut.Enabled = True
	End Sub
	
	Private Sub EXITBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EXITBUT.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub
	
	Private Sub FlowLength_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FlowLength.TextChanged
		' Any edit invalidates the displayed result, so printing waits for a new compute.
		PRINTBut.Enabled = False
	End Sub
	
	Private Sub FlowLength_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FlowLength.Enter
		AutoSelectText(FlowLength)
	End Sub
	
	Private Sub FAA_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'center the form
		Me.SetBounds(CInt(VB6Compatability.TwipsToPixelsX((VB6Compatability.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6Compatability.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6Compatability.TwipsToPixelsY((VB6Compatability.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6Compatability.PixelsToTwipsY(Me.Height)) / 2)),0,0,BoundsSpecified.X Or BoundsSpecified.Y)
		
		'show last FL value
		If SHALLOWFL(HN, 1).EngValue > 0 Then
			' The test uses the value in feet, but the field shows Value in the current display
			' unit.
			FlowLength.Text = CStr(SHALLOWFL(HN, 1).Value)
		Else
			FlowLength.Text = String.Empty
		End If
		
		If SHALLOWSLOPE(HN, 1) > 0 Then
			Slope.Text = CStr(SHALLOWSLOPE(HN, 1))
		Else
			Slope.Text = String.Empty
		End If
		
		RUNOFFC.Text = ADDRAT.CR.Text
		ComputedTc.Text = String.Empty
		PRINTBut.Enabled = False
		' The length label names the unit that LengthFt2M currently uses.
		Label_FlowLength.Text = String.Format(My.Resources.FAA_FlowLength_Text, LengthFt2M.Unit)
	End Sub
	
	Private Sub FAA_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
		' Closing without OK runs the exit handler, which marks the result as Cancel.
		If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
			EXITBUT_Click(EXITBUT, New System.EventArgs())
		End If
		
	End Sub
	
	Private Sub HELPBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HELPBUT.Click
		' ContextID is set to a nonzero value just before the test, so the HH_HELP_Click branch is
		' the one taken.
		ContextID = 100
		If ContextID = 0 Then
			HelpMe = HH_DISPLAY_Click(Handle.ToInt32(), HelpFile)
		Else
			HelpMe = HH_HELP_Click(Handle.ToInt32(), HelpFile)
		End If
		
	End Sub
	
	Private Sub PRINTBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PRINTBut.Click
		'UPGRADE_WARNING: Event PRINTBUT.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_common/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
		On Error GoTo ErrHand
		
		Preview = False
		
		PrinterSelect.SetDefaultPrinter(PrinterSelect.ShowPrinter(Me, 0))
		
		If PrinterSelect.PrintCancel = True Then
			' The cancel flag is cleared so that the next print attempt is not treated as
			' cancelled.
			PrinterSelect.PrintCancel = False
			Exit Sub
		Else
			OPr = mainmen1.Printer
			FontScale = 1
			PLineWidth = 3
			' TR55ToExpress runs before FAAPrint, and the document is ended on mainmen1.Printer
			' only after FAAPrint has written to it.
			TR55ToExpress()
			FAAPrint()
			mainmen1.Printer.EndDoc()
			
			'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_common/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			Me.Cursor = System.Windows.Forms.Cursors.Default
			Application.DoEvents()
		End If
		Exit Sub
		
ErrHand: 
		' After reporting the error, later errors are ignored while the print document is ended
		' and the cursor is reset.
		MsgBox(Err.Description, MsgBoxStyle.Exclamation)
		On Error GoTo -1
		On Error Resume Next
		mainmen1.Printer.EndDoc()
		Me.Cursor = System.Windows.Forms.Cursors.Default
		On Error GoTo 0
	End Sub
	
	Private Sub RUNOFFC_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RUNOFFC.TextChanged
		PRINTBut.Enabled = False
	End Sub
	
	Private Sub RUNOFFC_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RUNOFFC.Enter
		AutoSelectText(RUNOFFC)
	End Sub
	
	Private Sub Slope_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Slope.TextChanged
		PRINTBut.Enabled = False
	End Sub
	
	Private Sub SLOPE_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Slope.Enter
		AutoSelectText(Slope)
	End Sub
End Class
