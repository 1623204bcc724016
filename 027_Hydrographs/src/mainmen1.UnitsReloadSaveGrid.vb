' Handles the menu switches between US Customary and SI units and between cubic feet and
' acre-feet. It also reloads the project after an outside change and exports the hydrograph or
' pond grid as delimited text. The file-change callback only sets GPWFileChanged; Timer1_Tick
' later polls that flag and does the prompt and reload. Unit switches change shared state
' (UnitConvertersManager.IsSI, AcreFeet, SFPAC, UnitVol), then rebuild the grid headings before
' the data is refreshed. The four export menu handlers all funnel into SaveGrid with a delimiter
' and a grid choice.
Imports C1.Win.C1FlexGrid

Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Picks the C1FlexGrid text format in SaveGrid: kComma gives TextComma and kTab gives TextTab.
    ''' </summary>
    Private Enum eDelimType
        kComma
        kTab
    End Enum

    ''' <summary>
    ''' Picks which grid SaveGrid exports: kHydrograph gives Grid and kPond gives PondGrid.
    ''' </summary>
    Private Enum eReportType
        kHydrograph
        kPond
    End Enum

    'Load file changed by another program
    Private Sub OnGPWFileChanged(ByVal source As Object, ByVal e As System.IO.FileSystemEventArgs)
        ' Only records the change here; Timer1_Tick does the prompt and reload later.
        GPWFileChanged = True
    End Sub

    ''' <summary>
    ''' One handler serves all six US Customary and SI items across the three menus. A click on an
    ''' item already checked does nothing, and answering No to the prompt leaves every setting
    ''' unchanged.
    ''' </summary>
    Private Sub USCustomarySIToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles USCustomaryToolStripMenuItem.Click, USCustomaryToolStripMenuItemBut.Click, USCustomaryToolStripMenuItemCON.Click, SIToolStripMenuItem.Click, SIToolStripMenuItemBut.Click, SIToolStripMenuItemCON.Click
        If Not sender.Checked Then
            ' Any of the three US Customary items counts as the same choice; the Else branch
            ' covers the three SI items.
            If (sender Is USCustomaryToolStripMenuItem) Or (sender Is USCustomaryToolStripMenuItemCON) Or (sender Is USCustomaryToolStripMenuItemBut) Then
                Msg = My.Resources.mainmenu_Convert_data_
                Beep()
                If MsgBox(Msg, vbQuestion + vbYesNo, My.Resources.mainmenu_Switch_to_US_Customary) <> vbYes Then Exit Sub
                UnitConvertersManager.IsSI = False
                ' Acre-feet is offered only with US Customary, so switching to SI disables both
                ' acre-feet items.
                UseAcrefeetToolStripMenuItem.Enabled = True
                UseAcrefeetToolStripMenuItemCON.Enabled = True
                Msg = My.Resources.mainmenu_System_units_conversion_successful__
                MsgBox(Msg, MsgBoxStyle.Information, My.Resources.mainmenu_Conversion_Complete)
            Else
                Msg = My.Resources.mainmenu_Convert_data_
                Beep()
                If MsgBox(Msg, vbQuestion + vbYesNo, My.Resources.mainmenu_Switch_to_SI_unit) <> vbYes Then Exit Sub
                UnitConvertersManager.IsSI = True
                UseAcrefeetToolStripMenuItem.Enabled = False
                UseAcrefeetToolStripMenuItemCON.Enabled = False
                Msg = My.Resources.mainmenu_System_units_conversion_successful__
                MsgBox(Msg, MsgBoxStyle.Information, My.Resources.mainmenu_Conversion_Complete)
            End If
            ' Headings are rebuilt first, then the Activated handler and UpdateUnit refresh the
            ' rest of the form for the new system.
            FillGridHead_PGrid()
            FillGridHead_TGrid()
			Call mainmen1_Activated(Me, New System.EventArgs())
			UpdateUnit()
		End If
	End Sub
	Private Sub UseAcrefeetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseAcrefeetToolStripMenuItem.Click, UseAcrefeetToolStripMenuItemCON.Click
		' Toggles between acre-feet and cubic feet, keeping both menu items' check marks in step
		' with AcreFeet. Example: with AcreFeet False, a click sets it True, SFPAC to 43560 and
		' UnitVol to the acre-feet label.
		Select Case AcreFeet
			Case True
				AcreFeet = False
				SFPAC = 1
				UseAcrefeetToolStripMenuItem.Checked = False
				UseAcrefeetToolStripMenuItemCON.Checked = False
				UnitVol = My.Resources.HydroApp_cuft
			Case Else
				AcreFeet = True
				SFPAC = 43560.0!
				UseAcrefeetToolStripMenuItem.Checked = True
				UseAcrefeetToolStripMenuItemCON.Checked = True
				UnitVol = My.Resources.HydroApp_acft
		End Select
		' The volume headings name the new unit, as they do after the units switch.
		FillGridHead_PGrid()
		FillGridHead_TGrid()
		' Only the grid on the selected tab is refilled, TGrid data for index 1 and PGrid data for
		' index 2, with SettingUpScreen raised during the fill.
		If GridOn Then
			SettingUpScreen = True
			Select Case Tab1.SelectedIndex
				Case 1
					Call FillGridData_TGrid()
				Case 2
					Call FillGridData_PGrid()
			End Select
			SettingUpScreen = False
		End If
	End Sub

	Private Sub ButtonUnits_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonUnits.MouseMove
		ToolTip1.SetToolTip(ButtonUnits, My.Resources.mainmen1_Convert_Unit__)
	End Sub

	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		' Acts only while the main form is the active form, so the prompt does not appear over
		' another window. The timer is stopped during the prompt so a later tick cannot raise a
		' second dialog.
		If GPWFileChanged And (My.Application.ApplicationContext.MainForm Is Form.ActiveForm) Then
			Timer1.Enabled = False
			If MsgBox(My.Resources.The_project_you_are_editing_has_been_changed_on_disk__Would_you_like_to_reload_this_project_, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.File_Changed) = vbYes Then
				' All state is cleared before the file is read again, and the reloaded project
				' starts with no unsaved edits.
				Call CLEARVAR()
				Call OpenFile()
				On Error GoTo 0
				INeedSaved = False
				' FIndex stops at the first active entry. Example: if ACTIVEP(1) is False and
				' ACTIVEP(2) True, FIndex ends at 2; if none is active, it ends at IDF + 1.
				For FIndex = 1 To IDF
					If ACTIVEP(FIndex) Then Exit For
				Next FIndex
				HN = 0
                Call mainmen1_Activated(Me, New System.EventArgs())
			End If
			' The flag is cleared whether the user reloads or declines, so a declined change is
			' not asked about again until the watcher fires once more.
			GPWFileChanged = False
			Timer1.Enabled = True
		End If
	End Sub

    ''' <summary>
    ''' Shows a save dialog and writes the chosen grid, fixed heading cells included, as a .txt
    ''' file. Comma is the default format, and both the dialog title and the format follow
    ''' kDelimType. A cancelled dialog or an empty file name writes nothing.
    ''' </summary>
    Private Sub SaveGrid(ByVal kDelimType As eDelimType, ByVal kReportType As eReportType)
        Dim aGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = Nothing
        Select Case kReportType
            Case eReportType.kHydrograph
                aGrid = Grid
            Case eReportType.kPond
                aGrid = PondGrid
        End Select
        If aGrid Is Nothing = False Then
            Dim title As String = ""
            Dim flag As C1.Win.C1FlexGrid.FileFormatEnum = C1.Win.C1FlexGrid.FileFormatEnum.TextComma
            Select Case kDelimType
                Case eDelimType.kComma
                    title = My.Resources.mainmen1_Export_Grid_Comma_Delim_Text
                    flag = C1.Win.C1FlexGrid.FileFormatEnum.TextComma
                Case eDelimType.kTab
                    title = My.Resources.mainmen1_Export_Grid_Tab_Delim_Text
                    flag = C1.Win.C1FlexGrid.FileFormatEnum.TextTab
            End Select
            CMDialog1Save.Title = title
            CMDialog1Save.Filter = My.Resources.PondForm__txt_Files____txt
            CMDialog1Save.FilterIndex = 1
            CMDialog1Save.DefaultExt = "txt"
            If CMDialog1Save.ShowDialog() = DialogResult.OK Then
                If CMDialog1Save.FileName <> String.Empty Then
                    aGrid.SaveGrid(CMDialog1Save.FileName, flag, C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
                Else
                    On Error GoTo 0
                End If
            Else
                On Error GoTo 0
            End If
        End If
    End Sub

    Private Sub CommadelimitedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommadelimitedToolStripMenuItem.Click
        Call SaveGrid(eDelimType.kComma, eReportType.kHydrograph)
    End Sub

    ''' <summary>
    ''' This item exports tab-delimited text, the same as the pond grid's tab item.
    ''' </summary>
    Private Sub SpacedelimitedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpacedelimitedToolStripMenuItem.Click
        Call SaveGrid(eDelimType.kTab, eReportType.kHydrograph)
    End Sub

    Private Sub CommadelimitedTextFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommadelimitedTextFileToolStripMenuItem.Click
        Call SaveGrid(eDelimType.kComma, eReportType.kPond)
    End Sub

    Private Sub TabdelimitedTextFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabdelimitedTextFileToolStripMenuItem.Click
        Call SaveGrid(eDelimType.kTab, eReportType.kPond)
    End Sub

    ''' <summary>
    ''' Holds four Integer edges in Left, Top, Right, Bottom order.
    ''' </summary>
    Private Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

End Class
