' Handles the control's menu commands: some open modal editors and managers, some flip display
' options and then redraw the graph or refill the visible grid, and one exports the current entry
' to a CSV file. The handlers share the module-level state HN, OGR(HN), FIndex and GridOn. The
' editor that opens follows OGR(HN) and the selected tab. DiversionEdit is set just before DIVERT
' is shown, so the new-diversion and edit paths reach the same dialog with different values. Each
' command with a CON twin is wired to both items, and their check marks are kept equal.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class mainmen1
	Inherits System.Windows.Forms.UserControl
	
	'hydro number defaults

	Public Sub MNUDIVERT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUDIVERTCON.Click, MNUDIVERT.Click
		' A diversion is refused when OGR(HN) is zero.
		If OGR(HN) = 0 Then
			Msg = My.Resources.mainmen1_Cannot_divert_
			MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
			Exit Sub
		End If
		' HN may be at most DX - 2, so with DX = 10, HN = 8 opens the dialog and HN = 9 is
		' rejected.
		If HN > DX - 2 Then
            Msg = My.Resources.mainmen1_No_available_hydrographs_for_diversion_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
			Exit Sub
        End If
        ' The new-diversion path sets 0 here, and MNUEDL_Click sets 1 before showing the same
        ' DIVERT dialog.
        DiversionEdit = 0
		DIVERT.ShowDialog()
	End Sub
	
	Public Sub MNUEDIT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUEDITCON.Click, MNUEDIT.Click
		BUTNCHECK()
	End Sub
	
	Public Sub MNUEDL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUEDL.Click, MNUEDLCON.Click
		'UPGRADE_WARNING: Couldn't resolve default property of object Tab1.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_ISSUE: TabStrip method Tab1.Tabs.Item.Selected was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CF76D50F-C89E-404B-B51E-63252B565726"'
        Select Case Tab1.SelectedIndex
            ' On tabs 0 and 1 the editor is picked from OGR(HN), with HN = 0 promoted to 1 first.
            ' Both rational kinds and Dekalb share ADDRAT, and a value matching no case opens
            ' nothing.
            Case 0, 1
				If HN = 0 Then HN = 1
				Select Case OGR(HN)
					Case Enums.EnumOGR.HydroApp_SBUH_Runoff
						ADDSBUH.ShowDialog()
					Case Enums.EnumOGR.HydroApp_SCS_Runoff
						ADDSCS.ShowDialog()
					Case Enums.EnumOGR.HydroApp_Mod__Rational, Enums.EnumOGR.HydroApp_Rational
                        ADDRAT.ShowDialog()
                    Case Enums.EnumOGR.HydroApp_Dekalb
                        ADDRAT.ShowDialog()
					Case Enums.EnumOGR.HydroApp_Manual
						ADDMAN.ShowDialog()
					Case Enums.EnumOGR.HydroApp_Combine
						COMBINE.ShowDialog()
					Case Enums.EnumOGR.HydroApp_Diversion1, Enums.EnumOGR.HydroApp_Diversion2
						DiversionEdit = 1
						DIVERT.ShowDialog()
					Case Enums.EnumOGR.HydroApp_Reach
						REACH.ShowDialog()
					Case Enums.EnumOGR.HydroApp_Reservoir
						POND.ShowDialog()
				End Select
            Case 2
                ' On tab 2 editing runs the same code as a click on PONDBUT.
                PONDBUT_Click(PONDBUT, New System.EventArgs())
            Case Else
                'Do Nothing
        End Select
    End Sub
	
	Public Sub MNUEVENT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUEVENTCON.Click, MNUEVENT.Click
        EVENTMGR.ShowDialog()
        ' The Activated handler runs again once the modal event manager closes, so the control
        ' refreshes against whatever the dialog changed.
        mainmen1_Activated(Me, New System.EventArgs())
    End Sub
	
    Public Sub MNUExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUEXIT.Click
		'UPGRADE_ISSUE: Form method mainmen1.Unload was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Me.ParentForm.Close()
    End Sub
	
	Public Sub MNUExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUEXPORT.Click
		' An FIndex beyond IDF is reset to 2 before it indexes RetPd.
		If FIndex > IDF Then FIndex = 2
        ' The default name joins the OGR(HN) enum text, RetPd(FIndex) rounded to a whole number,
        ' and a resource suffix. For example, RetPd = 25 puts "25" between the two.
        EXPFILN = EnumFuncs.EnumToString(GetType(Enums.EnumOGR), OGR(HN), True) & HHVB6.Format(PONDCALC.RetPd(FIndex), "0") & My.Resources.HydroApp_yr
        CMDialog1Open.FileName = EXPFILN
		CMDialog1Save.FileName = EXPFILN
		
		' From here on, runtime errors do not stop the handler; the error number is checked after
		' the dialog instead.
		On Error Resume Next
		CMDialog1Open.Title = ""
		CMDialog1Save.Title = ""
        CMDialog1Open.Filter = My.Resources.HydroApp__csv_Files____csv
        CMDialog1Save.Filter = My.Resources.HydroApp__csv_Files____csv
		CMDialog1Open.FilterIndex = 1
		CMDialog1Save.FilterIndex = 1
		CMDialog1Open.DefaultExt = "csv"
		CMDialog1Save.DefaultExt = "csv"
		'UPGRADE_WARNING: MICROSOFT COMMON DIALOG CONTROL Action property is ignored and should be replaced in the Show event. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AB513F-E8E6-4F46-8931-41EE06073CD8"'
		If CMDialog1Save.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
		
		Me.Refresh()
		' Error 32755 ends the export without writing anything.
		If Err.Number = 32755 Then
			Exit Sub
		End If
		' This test reads the open dialog's name, which was preset to EXPFILN above; the path
		' actually used comes from the save dialog.
		If CMDialog1Open.FileName = vbNullString Then
			Exit Sub
		End If
		EXPFILN = CMDialog1Save.FileName
		' ExportHyd runs only after EXPFILN holds the path chosen in the save dialog.
		ExportHyd()
1001: 
		On Error GoTo 0
	End Sub
	
	Public Sub MNUFILE_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUFILE.Click
		MNUSAVE.Enabled = True
		MNUSAVAS.Enabled = True
		' Save needs an existing file name, while Save As stays enabled.
		If FILN = vbNullString Then
			MNUSAVE.Enabled = False
        End If
        ' Or does not short-circuit, so OGR(HN) is read even when HN is 0.
        If HN = 0 Or OGR(HN) = Enums.EnumOGR.NONE Then
            MNUEXPORT.Enabled = False
        Else
            MNUEXPORT.Enabled = True
        End If
    End Sub
	
	Public Sub MNUGridRowAlt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUGridRowAltCON.Click, MNUGridRowAlt.Click
		' Both copies of the item flip together, and GridRowAlt takes the new state.
		If MNUGridRowAlt.Checked = True Then
			MNUGridRowAlt.Checked = False
			MNUGridRowAltCON.Checked = False
		Else
			MNUGridRowAlt.Checked = True
			MNUGridRowAltCON.Checked = True
		End If
		GridRowAlt = MNUGridRowAlt.Checked
		' Only a shown grid is refilled: tab 1 fills TGrid and tab 2 fills PGrid.
		If GridOn = True Then
			' SettingUpScreen is True only while a grid is refilled. Tab 0 has no grid and is not
			' refilled.
			SettingUpScreen = True
			'UPGRADE_WARNING: Couldn't resolve default property of object Tab1.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_ISSUE: TabStrip method Tab1.Tabs.Item.Selected was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="CF76D50F-C89E-404B-B51E-63252B565726"'
			Select Case Tab1.SelectedIndex
				Case 1
					FillGridData_TGrid()
				Case 2
					FillGridData_PGrid()
			End Select
			SettingUpScreen = False
		End If
	End Sub
	
	Public Sub MNUHELPContents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUHELPContents.Click
		' The window handle and HelpFile go to HH_DISPLAY_Click, and its result is kept in HelpMe.
		HelpMe = HH_DISPLAY_Click(Me.Handle.ToInt32, HelpFile)
	End Sub
	
	Public Sub MNUHydArrow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUHydArrowCON.Click, MNUHydArrow.Click
		
		' The flag flips, and the Case Else branch is never reached for a Boolean.
		Select Case ShowArrow
			Case True
				ShowArrow = False
			Case False
				ShowArrow = True
			Case Else
		End Select
		MNUHydArrow.Checked = ShowArrow
		MNUHydArrowCON.Checked = ShowArrow
		' Only the graph view is redrawn; when the grid is showing, the new setting waits for the
		' next plot.
		If GridOn = False Then
			GRAPHPLOT()
		End If
	End Sub
	
    Public Sub MNUHYDDESCR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUHYDDESCRCON.Click, MNUHYDDESCR.Click
		
        ' Works like the arrow toggle, for the description flag.
        Select Case ShowHydDescr
            Case True
                ShowHydDescr = False
            Case False
                ShowHydDescr = True
        End Select
		MNUHYDDESCR.Checked = ShowHydDescr
		MNUHYDDESCRCON.Checked = ShowHydDescr
		If GridOn = False Then
			GRAPHPLOT()
		End If
	End Sub
	
	Public Sub MNUHYDNUMBERS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUHYDNUMBERSCON.Click, MNUHYDNUMBERS.Click
		
		' Works like the arrow toggle, for the number flag.
		Select Case ShowHydNumbers
			Case True
				ShowHydNumbers = False
			Case False
				ShowHydNumbers = True
			Case Else
		End Select
		MNUHYDNUMBERS.Checked = ShowHydNumbers
		MNUHYDNUMBERSCON.Checked = ShowHydNumbers
		If GridOn = False Then
			GRAPHPLOT()
		End If
	End Sub
	
    Public Sub MNUIDFEAST_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUIDFEAST.Click
        IDFH35.ShowDialog()
    End Sub
	
    Public Sub MNUIDFED_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUIDFED.Click
        ' Pending window messages are handled before the modal coefficient editor opens.
        System.Windows.Forms.Application.DoEvents()
        IDFCOEFF.ShowDialog()
    End Sub
	
    Public Sub MNUIDFWEST_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUIDFWEST.Click
        IDFWEST.ShowDialog()
    End Sub
	
	Public Sub MNUIMPORT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUIMPORT.Click
		Dim X As Short
		X = IDF
		' The loop looks for the first index from 1 to IDF whose ACTIVEP entry is True. If none is
		' found, it ends with FIndex = IDF + 1, for example 4 when IDF = 3.
		For FIndex = 1 To X
			If ACTIVEP(FIndex) = True Then
				Exit For
			End If
		Next FIndex
		' This covers both no active entry and IDF below 1; in either case FIndex goes back to 1.
		If FIndex < 1 Or FIndex > IDF Then
			Msg = My.Resources.mainmen1_There_are_no_active_return_periods__See_Precip_Manager_
			MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
			FIndex = 1
			Exit Sub
		End If
		If HN = 0 Then
			HN = 1
		End If
		' A wait cursor is shown while ADDMAN opens, and the default cursor returns after the
		' dialog closes.
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		ADDMAN.ShowDialog()
		Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
End Class
