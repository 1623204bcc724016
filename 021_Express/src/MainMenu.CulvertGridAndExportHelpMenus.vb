' Builds the culvert section input grid and handles the export and help menu commands of MainMenu.
' CulvGridSet reads the shared per-section arrays at index sc, writes defaults back into some of
' them, and fills a three-column grid with group labels, item labels and values. The export
' handlers first check, by the current Task, that a calculation with enough points exists. They
' then save the GridCR results grid as comma- or tab-delimited text, or the Pic1 image as a
' bitmap, each through the shared CMDialog1Save dialog. The help handlers open modal dialogs, a
' web page, or the PDF manual.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class MainMenu
	Inherits System.Windows.Forms.UserControl
	' Const HMDFfactor As Single = 0.075 'actual proportion is .0706
	''' <summary>
	''' Builds the 19-row input grid for section sc: a header row, then rows 1-18 with labels, units
	''' and stored values. Missing defaults are written back into the section arrays.
	''' </summary>
	Sub CulvGridSet()
		'sets up the grid
		
		If sc = 0 Then sc = 1
		' Clamps sc into 1..Max so every array lookup below uses a valid section; a zero section
		' becomes 1.
		If sc > Max Then sc = Max
		
		With Grid
			' Painting is switched off while dozens of cells are set one at a time and switched
			' back on at the end of the With block.
			.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            .Clear()
			.FixedRows = 1 '1 fixed row
			.FixedCols = 2
            .Clear()
			.Cols = 3 '3 columns
            ' Lets adjacent equal group labels in column 0 (Pipe, Embank, Calcs) show as one
            ' merged cell.
            .set_MergeCol(0, True)
			.Rows = 19
			' The header row height scales with the control's height, while data rows use the
			' fixed GridRowHt; both are multiplied by HMDFfactor.
			.set_RowHeight(0, (0.044 * VB6.PixelsToTwipsY(Me.Height)) * HMDFfactor)
			Dim A As Short
            For A = 1 To .Rows - 1
                .set_RowHeight(A, GridRowHt * HMDFfactor)
            Next A
			' Header height plus 18 data rows plus 4. For example, a 400 header and 300 rows give
			' 400 + 18 × 300 + 4 = 5804, so every row fits without a scroll bar.
			.Height = Grid.get_RowHeight(0) + ((.Rows - 1) * Grid.get_RowHeight(1)) + 4 'this prevents the last scroll down, saves Height for export
			.Row = 0
			.Col = 0
			.set_ColAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(0, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
			.Text = My.Resources.MainMenu_Section
			.CellBackColor = ColorTranslator.FromOle(RGB(134, 142, 180)) 'highlights the fixed cell
			.CellForeColor = Color.White
            ' Column widths follow the primary screen width rather than the control width, so
            ' columns 0 and 1 keep the same share of the screen.
            .set_ColWidth(0, (0.066 * VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)) * 0.06F)
			.CellFontBold = True 'bolds the header                     
			.Col = 1
			.set_ColAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter)
			.set_FixedAlignment(1, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
            .set_ColWidth(1, (0.11 * VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)) * 0.06F)
			.Text = My.Resources.MainMenu_Item
			.CellBackColor = ColorTranslator.FromOle(RGB(134, 142, 180)) 'highlights the fixed cell
			.CellForeColor = Color.White
			.CellFontBold = True 'bolds the header 
			.Col = 2
			.set_ColAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
			.set_FixedAlignment(2, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter)
			.Text = My.Resources.MainMenu_Input
			.CellBackColor = ColorTranslator.FromOle(RGB(134, 142, 180)) 'highlights the fixed cell
			.CellForeColor = Color.White
			.CellFontBold = True 'bolds the header 
			.Col = 0
			.Row = 1
			.Text = My.Resources.MainMenu_Pipe
			' Rows 1 to 11 belong to the Pipe group.
			For A = 2 To 11
				.Row = A
				.Text = My.Resources.MainMenu_Pipe
			Next A
			' The previous loop leaves A at 12, so this loop continues from there and labels rows
			' 12 to 14 as Embank.
			For A = A To 14
				.Row = A
				.Text = My.Resources.MainMenu_Embank
			Next A
			' A is now 15, so rows 15 to 18 are labelled Calcs.
			For A = A To .Rows - 1
				.Row = A
				.Text = My.Resources.MainMenu_Calcs
			Next A
			.Col = 1
			.Row = 1
            .Text = My.Resources.MainMenu_Inv_Elev_Dn___
            .Row = 2 'length formatted according to what is necessary for user
            ' Labels with units insert the unit text of the active converter, so they change with
            ' the unit system.
            .Text = String.Format(My.Resources.MainMenu_Length, LengthFt2M.Unit)
			.Row = 3
			.Text = My.Resources.MainMenu_Slope_______
			.Row = 4
            .Text = My.Resources.MainMenu_Inv_Elev_Up___
			.Row = 5
            .Text = String.Format(My.Resources.MainMenu_Rise, LengthIn2MM.Unit)
			.Row = 6
			.Text = My.Resources.MainMenu_Shape___
			.Row = 7
            .Text = String.Format(My.Resources.MainMenu_Span, LengthIn2MM.Unit)
            .Row = 8
            .Text = My.Resources.MainMenu_No__Barrels___
            .Row = 9
            .Text = My.Resources.MainMenu_n_value___
            .Row = 10
            .Text = My.Resources.MainMenu_Culvert_Type___
            .Row = 11
            .Text = My.Resources.MainMenu_Culvert_Entrance___
            .Row = 12
            .Text = My.Resources.MainMenu_Top_Elev___
            .Row = 13
            .Text = String.Format(My.Resources.MainMenu_Top_Width, LengthFt2M.Unit)
            .Row = 14
            .Text = String.Format(My.Resources.MainMenu_Crest_Len, LengthFt2M.Unit)
            .Row = 15
            .Text = String.Format(My.Resources.MainMenu_Q_Min, FlowCfs2Cms.Unit)
            .Row = 16
            .Text = String.Format(My.Resources.MainMenu_Q_Max, FlowCfs2Cms.Unit)
            .Row = 17
            .Text = String.Format(My.Resources.MainMenu_Q_Incr, FlowCfs2Cms.Unit)
            .Row = 18
            .Text = String.Format(My.Resources.MainMenu_Tailwater, LengthFt2M.Unit)
			'input values
			.Col = 2
			.Row = 1
			.Text = VB6.Format(INVD(sc).Value, UnitFormat)
			.Row = 2
			.Text = VB6.Format(RLC(sc).Value, UnitFormat)
			.Row = 3
			' Slope is stored as a fraction and shown scaled by 100, so a stored 0.005 appears as
			' 0.5.
			.Text = VB6.Format(SLINV(sc) * 100, UnitFormat)
			.Row = 4
			.Text = VB6.Format(INVU(sc).Value, UnitFormat)
			.Row = 5
            ' Rise is taken from EngValue and scaled by InchPerFt and the converter factor. For
            ' example, if InchPerFt is 12 and Factor is 1, an EngValue of 2 shows as 24.0.
            .Text = VB6.Format((PRISE(sc).EngValue * InchPerFt * LengthIn2MM.Factor), "0.0")
			.Row = 6
			' An unset shape is written back as circular. This must come before the culvert type
			' is derived from LType.
			If LType(sc) = 0 Then LType(sc) = ExpressEnums.EnumLType.ExpressApp_Circular
			.Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumLType), LType(sc), True)
			.Row = 7
            .Text = VB6.Format((PSPAN(sc).EngValue * InchPerFt * LengthIn2MM.Factor), "0.0")
			.Row = 8
			' Barrel count and n-value are also defaulted into the arrays: a count of 0 or less
			' becomes 1, and an n of 0 or less becomes 0.012.
			If NB(sc) <= 0 Then NB(sc) = 1
			.Text = VB6.Format(NB(sc), "0")
			.Row = 9
			If NVC(sc) <= 0 Then NVC(sc) = 0.012
			.Text = VB6.Format(NVC(sc), "0.000")
			.Row = 10
			' The culvert type is adjusted to fit the shape, and the entrance is then adjusted to
			' fit that type. This order keeps all three values consistent in the arrays.
			CulvertType(sc) = EnumFuncs.ModifyEnumCulvertType(LType(sc), CulvertType(sc))
			.Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumCulvertType), CulvertType(sc), True)
			.Row = 11
			CulvertEntrance(sc) = EnumFuncs.ModifyEnumCulvertEntrance(CulvertType(sc), CulvertEntrance(sc))
			.Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumCulvertEntrance), CulvertEntrance(sc), True)
			.Row = 12 'for embank only
			.Text = VB6.Format(TOPELEV(sc).Value, UnitFormat)
			.Row = 13 'for embank only
			.Text = VB6.Format(TOPWIDTH(sc).Value, UnitFormat)
			.Row = 14 'for embank only
			.Text = VB6.Format(CRESTWIDTH(sc).Value, UnitFormat)
			.Row = 15
			.Text = VB6.Format(QMIN(sc).Value, UnitFormat)
			.Row = 16
			.Text = VB6.Format(QMax(sc).Value, UnitFormat)
			.Row = 17
			.Text = VB6.Format(QINCR(sc).Value, UnitFormat)
			.Row = 18
			' An empty tailwater entry is replaced by the resource default text and stored back
			' into the section.
			If StartHG(sc) = "" Then StartHG(sc) = My.Resources.ExpressApp__dc_D__2
			.Text = StartHG(sc)
			.Focus()
			' Row 1 is selected so that the tip shown below describes the first input.
			.Row = 1 'resets row for tips display
			' Tips are only refreshed while the screen is being set up. They sit above the
			' progress bar, offset by the tip's own height plus a quarter of the bar's height.
			If SettingUpScreen = True Then 'prevents activation being fired mult times, esp when grid is loaded and has no click event
                Tips.Text = GetTips(CShort(Grid.Row))
                'center tips in progress window
                Tips.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(ProgressBar.Top) - (0.25 * VB6.PixelsToTwipsY(ProgressBar.Height)) - VB6.PixelsToTwipsY(Tips.Height))
			End If
			.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
		End With 'MainMenu.Grid
	End Sub
	Sub MNUExportBMP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUExportBMP.Click
        ' The file name is cleared first, so an empty name after the dialog means no file was
        ' chosen.
        CMDialog1Save.FileName = String.Empty
        On Error Resume Next
        CMDialog1Save.Title = My.Resources.MainMenu_Export_Plot
        CMDialog1Save.Filter = My.Resources.MainMenu_Bitmap____bmp____bmp
        CMDialog1Save.FilterIndex = 1
        CMDialog1Save.ShowDialog()

        ' Error 32755 raised by the dialog ends the handler without saving anything.
        If Err.Number = 32755 Then Exit Sub
        If CMDialog1Save.FileName = String.Empty Then Exit Sub
        ' Lets pending window messages run, so the closed dialog is repainted away before the save
        ' begins.
        System.Windows.Forms.Application.DoEvents()
        ' Clears any earlier error, so the check below only reports a failure of the save itself.
        Err.Clear()
        Pic1.Image.Save(CMDialog1Save.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MainMenu_Cannot_export)
100:  On Error GoTo 0
	End Sub
    Sub MNUExportCom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUExportCom.Click
        ' Task selects which calculation flag and point count apply. With PCBut checked, fewer
        ' than 2 points blocks export even if a calculation exists.
        Select Case Task
            Case "1"
                If CurrentCalc(sc) = False Or (PCBut.Checked = True And NPoints < 2) Then Msg = My.Resources.MainMenu_Nothing_to_export_ : MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.MainMenu_Cannot_export) : Exit Sub
            Case "2"
                If (ChCurrentCalc(sc) = False) Or (PCBut.Checked = True And ChNPoints < 2) Then Msg = My.Resources.MainMenu_Nothing_to_export_ : MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.MainMenu_Cannot_export) : Exit Sub
            Case "3"
                If (InCurrentCalc(sc) = False) Or (PCBut.Checked = True And InlNPoints < 2) Then Msg = My.Resources.MainMenu_Nothing_to_export_ : MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.MainMenu_Cannot_export) : Exit Sub
            ' Task 4, and any other value, goes straight to the save dialog with no check.
            Case "4"
        End Select
        CMDialog1Save.FileName = String.Empty

        On Error Resume Next
        CMDialog1Save.Title = My.Resources.MainMenu_Export_results_as_comma_delimited_file
        CMDialog1Save.Filter = My.Resources.MainMenu__txt_Files____txt
        CMDialog1Save.FilterIndex = 1
        CMDialog1Save.DefaultExt = "txt"
        CMDialog1Save.ShowDialog()
        If Err.Number = 32755 Then Exit Sub
        If CMDialog1Save.FileName = String.Empty Then On Error GoTo 0 : Exit Sub
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Err.Clear()
        ' Fixed cells are included, so the header rows and label columns are written along with
        ' the results.
        GridCR.SaveGrid(CMDialog1Save.FileName,
                        C1.Win.C1FlexGrid.FileFormatEnum.TextComma,
                        C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
        ' The wait cursor is restored before the message box so the box is not shown under a busy
        ' cursor; the line after restores it again in every case.
        If Err.Number <> 0 Then Me.Cursor = System.Windows.Forms.Cursors.Default : MsgBox(Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MainMenu_Cannot_export)
105:  On Error GoTo 0
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Sub MNUExportTab_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUExportTab.Click
        Select Case Task
            Case "1"
                ' And binds tighter than Or, so these conditions group the same way as the
                ' bracketed ones in the comma export.
                If CurrentCalc(sc) = False Or PCBut.Checked = True And NPoints < 2 Then Msg = My.Resources.MainMenu_Nothing_to_export_ : MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.MainMenu_Cannot_export) : Exit Sub
            Case "2"
                If ChCurrentCalc(sc) = False Or PCBut.Checked = True And ChNPoints < 2 Then Msg = My.Resources.MainMenu_Nothing_to_export_ : MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.MainMenu_Cannot_export) : Exit Sub
            Case "3"
                If InCurrentCalc(sc) = False Or PCBut.Checked = True And InlNPoints < 2 Then Msg = My.Resources.MainMenu_Nothing_to_export_ : MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.MainMenu_Cannot_export) : Exit Sub
            Case "4"
        End Select
        CMDialog1Save.FileName = String.Empty

        On Error Resume Next
        CMDialog1Save.Title = My.Resources.MainMenu_Export_grid_as_tab_delimited_file
        CMDialog1Save.Filter = My.Resources.MainMenu__txt_Files____txt
        CMDialog1Save.FilterIndex = 1
        CMDialog1Save.DefaultExt = "txt"
        CMDialog1Save.ShowDialog()
        If Err.Number = 32755 Then Exit Sub
        If CMDialog1Save.FileName = String.Empty Then On Error GoTo 0 : Exit Sub
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Err.Clear()
        ' Same export as the comma version, but with tab separators.
        GridCR.SaveGrid(CMDialog1Save.FileName,
                        C1.Win.C1FlexGrid.FileFormatEnum.TextTab,
                        C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
        If Err.Number <> 0 Then Me.Cursor = System.Windows.Forms.Cursors.Default : MsgBox(Err.Description, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MainMenu_Cannot_export)
105:  On Error GoTo 0
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Sub MNUHELPAB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUHELPAB.Click
        'show program info
        HelpAbout.ShowDialog()
    End Sub
    Sub MNUhydroWEB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUhydroWEB.Click
        OpenWebAddress("http://www.stormwater-software.example/")
    End Sub
    Sub MNUIDFEastern_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUIDFEastern.Click
        ' ImPrinting stays True only while the modal dialog is open, because ShowDialog blocks
        ' until the dialog closes.
        ImPrinting = True
        IDFH35.ShowDialog()
        ImPrinting = False
    End Sub
    Sub MNUIDFView_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUIDFView.Click
        IDFCOEFF.ShowDialog()
    End Sub
    Sub MNUIDFWestern_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUIDFWestern.Click
        ImPrinting = True
        IDFWEST.ShowDialog()
        ImPrinting = False
    End Sub

    Sub MNUMANUAL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        'show the manual in pdf format
        Dim file, s, FullPath As String
        ' The manual is looked up only in the application's own folder, and a missing file is
        ' reported before anything is launched.
        FullPath = My.Application.Info.DirectoryPath & "\Civil_Express.pdf"
        If Not System.IO.File.Exists(FullPath) Then
            MessageBox.Show(My.Resources.ExpressApp_Users_Guide_dosent_exist, My.Resources.ExpressApp_Warning, MessageBoxButtons.OK)
            Exit Sub
        End If
        Try
            ' Reads the default value of an App Paths registry entry, which holds the full path of
            ' the program used to open the manual.
            s = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\IEXPLORE.EXE", "", Nothing)
            If s <> vbNullString And s <> String.Empty Then
                ' The PDF path is wrapped in quotes so that spaces in the folder name stay part of
                ' one argument.
                file = s & " """ & FullPath & """"
                Call Shell(file, AppWinStyle.NormalFocus)
            End If
        Catch ex As Exception
        End Try
    End Sub


End Class
