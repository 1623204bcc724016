' Handles the main menu's file, print and web commands for the MainMenu user control, which keeps
' its project data in shared variables. New and Open first offer to save when INeedSaved is set.
' New then resets every culvert, channel, inlet, hydrology and weir input and result, while Open
' loads an .hxp file; both end by calling MainMenu_Activated to redraw. Both print commands branch
' on Task (1 culvert, 2 channel, 3 inlet, 4 hydrology, 5 weir) and refuse to print when that
' task's results are not current. The report command switches the printer for this program only
' and scales line widths to the printer resolution, while the grid command switches the Windows
' default printer through SetSystemDefaultPrinter and restores it afterwards.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports System.Runtime.InteropServices
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class MainMenu
	Inherits System.Windows.Forms.UserControl
	' Public Shared Property Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
    ' Private Declare Function InternetAutodial Lib "wininet.dll" (ByVal dwFlags As Integer, ByVal dwReserved As Integer) As Integer
    Sub MNUNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUNew.Click, Button1.Click
        ' The save prompt uses MsgBox style 3 (Yes/No/Cancel). Cancel returns 2 and abandons the
        ' command. Yes returns 6 and saves through MNUSave_Click, which falls back to Save As when
        ' no file name is set. No goes on without saving.
        Dim SaveQuestion As MsgBoxResult
        If INeedSaved = True Then
            Msg = String.Format(My.Resources.Resources.MainMenu_Save_changes_to__0___, Title)
            SaveQuestion = MsgBox(Msg, 3 + vbQuestion, My.Resources.Resources.MainMenu_Save_changes)
            If SaveQuestion = 2 Then
                Exit Sub
            ElseIf SaveQuestion = 6 Then 'Yes was pressed
                MNUSave_Click(MNUSave, New System.EventArgs())
            End If
        End If
        INeedSaved = False

        ' The second confirmation uses style 4 (Yes/No). Only Yes (6) clears, so answering No
        ' leaves all data in place.
        Msg = My.Resources.Resources.ExpressApp_Clear_all_data_
        Beep()
        If MsgBox(Msg, 4 + vbQuestion, My.Resources.Resources.ExpressApp_Clear_Data) = 6 Then
            ' FILN is emptied so that the next Save opens the Save As dialog instead of writing
            ' over the last opened file.
            Title = My.Resources.Resources.ExpressApp_New_hxp
            FILN = String.Empty
            CulvName = String.Empty
            ChannelName = String.Empty
            InletName = String.Empty
            HydName = String.Empty
            WeirName = String.Empty

            'Culv Data
            INVD(Sc).EngValue = 0
            RLC(Sc).EngValue = 0
            SLINV(Sc) = 0
            INVU(Sc).EngValue = 0
            PRISE(Sc).EngValue = 0
            LType(Sc) = ExpressEnums.EnumLType.NONE
            PSPAN(Sc).EngValue = 0
            NB(Sc) = 1
            NVC(Sc) = 0
            CulvertType(Sc) = ExpressEnums.EnumCulvertType.NONE
            CulvertEntrance(Sc) = ExpressEnums.EnumCulvertEntrance.NONE

            'Culv Title page
            TOPELEV(Sc).EngValue = 0
            TOPWIDTH(Sc).EngValue = 0
            CRESTWIDTH(Sc).EngValue = 0
            QMIN(Sc).EngValue = 0
            QMAX(Sc).EngValue = 0
            QINCR(Sc).EngValue = 0
            StartHG(Sc) = ""
            NPoints = 0
            CurrentCalc(Sc) = False

            'Channel Data
            BWIDTH(Sc).Value = 0
            SideSlopeL(Sc) = 0
            SideSlopeR(Sc) = 0
            DEPTHDIA(Sc).Value = 0
            ChSLINV(Sc) = 0
            ChNVC(Sc) = 0

            'Channel Title Page
            ChQMIN(Sc).EngValue = 0
            ChQMax(Sc).EngValue = 0
            ChQINCR(Sc) = 0
            ChNPoints = 0
            ChCurrentCalc(Sc) = False

            'Inlets
            'Inlet general page
            InlNPoints = 0
            InCurrentCalc(Sc) = False
            Module1.INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag
            INL(Sc).EngValue = 0
            INTH(Sc).EngValue = 0

            'Gutter
            GAREA(Sc).EngValue = 0
            GTW(Sc).EngValue = 0
            GTL(Sc).EngValue = 0

            'Sump
            INSW(Sc) = 0
            INSX(Sc) = 0
            DEPINL(Sc).EngValue = 0

            'Grated Inlet
            INGW(Sc).EngValue = 0
            INGS(Sc) = 0
            GUTTERNV(Sc) = 0

            'Inlet Results
            InlQMIN(Sc).EngValue = 0
            InlQMax(Sc).EngValue = 0
            ' ReDim without Preserve drops the old results, leaving each array with a single zero
            ' element at index 0.
            ReDim InlQ(0)
            ReDim InlQC(0)
            ReDim InlQBY(0)
            ReDim InlISpread(0)
            ReDim InlIDepth(0)
            ReDim InlWeirControl(0)
            ReDim InlGSpread(0)
            ReDim InlGDepth(0)

            ' HydNPoints is zeroed before the ReDims below, so Hyd, VOLIn, HOut, VOLOut and
            ' ReqStor shrink to one element each. Doing the ReDims before this line would keep the
            ' old size.
            HydNPoints = 0
            HydCurrentCalc(Sc) = False
            AR(Sc).EngValue = 0
            CN(Sc) = 0
            ' These arrays are two-dimensional with upper bounds Sc and 6, so every row up to Sc
            ' is zeroed, not only the current one.
            ReDim CompCN(Sc, 6)
            ReDim CompA(Sc, 6)
            TC(Sc) = 0
            STDUR(Sc) = 0
            QTarget(Sc).EngValue = 0
            ReDim Hyd(HydNPoints)
            ReDim VOLIn(HydNPoints)
            ReDim HOut(HydNPoints)
            ReDim VOLOut(HydNPoints)
            ReDim ReqStor(HydNPoints)

            WeirL(Sc).EngValue = 0
            WeirD(Sc).EngValue = 0
            Weira(Sc).EngValue = 0
            Weirz(Sc) = 0
            Weirx(Sc).EngValue = 0
            WeirCoeff(Sc) = 0
            WEIRQMAX(Sc).EngValue = 0
            WEIRQINCR(Sc) = 0
            ' As with the hydrology arrays, the count is zeroed first so the weir result arrays
            ' below shrink to one element.
            WeirNPoints = 0

            ReDim WeirQ(WeirNPoints)
            ReDim WeirDepth(WeirNPoints)
            ReDim WeirTopWid(WeirNPoints)
            ReDim WeirArea(WeirNPoints)
            ReDim WeirVel(WeirNPoints)
            ReDim WeirEGL(WeirNPoints)


            ' Runs after the field-by-field resets. MainMenu_Activated then redraws the control
            ' from the cleared values.
            ClearAllVariables()
            WeirCurrentCalc(Sc) = False
            ' No results stand after the clear, as after the Clear button.
            RunButClicked = False
            MainMenu_Activated(Me, New System.EventArgs())
        End If
    End Sub


    Sub MNUOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUOpen.Click, Button2.Click
        Dim SaveQuestion As MsgBoxResult
        If INeedSaved = True Then
            Msg = String.Format(My.Resources.Resources.MainMenu_Save_changes_to__0___, Title)
            SaveQuestion = MsgBox(Msg, 3 + vbQuestion,
            My.Resources.Resources.MainMenu_Save_changes)
            If SaveQuestion = 2 Then Exit Sub
            If SaveQuestion = 6 Then 'Yes was pressed
                MNUSave_Click(MNUSave, New System.EventArgs())
            End If
        End If
        ' RunButClicked is cleared before the file dialog appears, so it stays False even if the
        ' user then cancels the dialog.
        INeedSaved = False
        RunButClicked = False
        ' Emptying FileName first lets the empty check below detect that no file was chosen.
        CMDialog1Open.FileName = String.Empty
        ' Any exception from the dialog, OpenFile or the refresh ends the handler without a
        ' message, and the cursor and progress bar resets below are then skipped.
        Try
            With CMDialog1Open
                .Title = My.Resources.Resources.MainMenu_Open_Project
                .Filter = My.Resources.Resources.MainMenu__hxp_Files____hxp
                .FilterIndex = 1
                .DefaultExt = "hxp"
                If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                If .FileName = String.Empty Then Exit Sub
                ' FILN keeps the full path for later saves, while Title gets only the file name; a
                ' path ending in \Site1.hxp gives Title Site1.hxp.
                FILN = .FileName
                Title = System.IO.Path.GetFileName(CMDialog1Open.FileName)
                ' Order matters: OpenFile loads the data, SetSectionBut then updates the section
                ' buttons from it, and MainMenu_Activated redraws from the loaded values.
                OpenFile()
                SetSectionBut()
                MainMenu_Activated(Me, New System.EventArgs())
                Cursor = System.Windows.Forms.Cursors.Default
                ProgressBar.Value = ProgressBar.Minimum
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Prints the formatted report for the current Task on the printer chosen for this program.
    ''' </summary>
    Sub MNUPrintReport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles MNUPrintReport.Click, ReportToolStripMenuItem.Click

        ' A zoomed graph blocks printing on every task except the inlet task (TskINLT).
        If ImZoomed And Task <> TskINLT Then
            Msg = My.Resources.Resources.MainMenu_Cannot_print_while_zoomed__Reset_graph_and_try_again_
            MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, My.Resources.Resources.MainMenu_Cannot_Print)
            Exit Sub
        End If
        Select Case Task
            Case 1 'printing culv report
                ' Not binds tightest, then And, then Or, so this reads (Not CurrentCalc(Sc)) Or
                ' (PCBut.Checked And NPoints < 2). For example, current results with PCBut checked
                ' and NPoints = 1 are refused, but the same results with PCBut unchecked print.
                If Not CurrentCalc(Sc) Or PCBut.Checked And NPoints < 2 Then
                    Msg = My.Resources.Resources.MainMenu_Nothing_to_print_
                    MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, My.Resources.Resources.MainMenu_Cannot_Print)
                    Exit Sub
                End If
            Case 2 'printing channel report
                If Not ChCurrentCalc(Sc) Or PCBut.Checked And ChNPoints < 2 Then
                    Msg = My.Resources.Resources.MainMenu_Nothing_to_print_
                    MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, My.Resources.Resources.MainMenu_Cannot_Print)
                    Exit Sub
                End If
            Case 3
                If Not InCurrentCalc(Sc) Or PCBut.Checked And InlNPoints < 2 Then
                    Msg = My.Resources.Resources.MainMenu_Nothing_to_print_
                    MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, My.Resources.Resources.MainMenu_Cannot_Print)
                    Exit Sub
                End If
            Case 4
                ' This follows the same pattern as the other tasks, but hydrology needs a positive
                ' QTarget, rather than a point count, when PCBut is checked.
                If (Not HydCurrentCalc(Sc) Or PCBut.Checked And QTarget(Sc).EngValue <= 0) Then
                    Msg = My.Resources.Resources.MainMenu_Nothing_to_print_
                    MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, My.Resources.Resources.MainMenu_Cannot_Print)
                    Exit Sub
                End If
            Case 5 'printing weir report
                If (Not WeirCurrentCalc(Sc) Or PCBut.Checked And WeirNPoints < 2) Then
                    Msg = My.Resources.Resources.MainMenu_Nothing_to_print_
                    MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, My.Resources.Resources.MainMenu_Cannot_Print)
                    Exit Sub
                End If
        End Select
        ImPrinting = True
        On Error GoTo PrintError
        ' The printer picked in ShowPrinter becomes the printer for this program only. A cancelled
        ' choice is reported through PrintCancel, which is reset here so the next print starts
        ' clear.
        PrinterSelect.SetDefaultPrinter(PrinterSelect.ShowPrinter(Me.ParentForm, 0))
        If PrinterSelect.PrintCancel Then
            PrinterSelect.PrintCancel = False
            ImPrinting = False
            Exit Sub
        End If
        Me.Refresh()
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Line widths follow the printer resolution, at 1440 twips per inch. Given as grid/inner
        ' grid/line: 1200 dpi gives 1.2 and 8/16/30; 600 dpi gives 2.4 and 4/8/18; 300 dpi gives
        ' 4.8 and 1/1/9. Values in the gaps, such as 1.22 or 3.0, take the Else widths 2/1/12.
        If Printer.TwipsPerPixelX <= 1.2 Then
            GridLineWidth = 8
            LineWidth = 30
            IntGridLineWidth = 16
        ElseIf Printer.TwipsPerPixelX >= 1.25 And Printer.TwipsPerPixelX <= 2.5 Then
            GridLineWidth = 4
            IntGridLineWidth = 8
            LineWidth = 18
        ElseIf Printer.TwipsPerPixelX >= 4.5 Then
            GridLineWidth = 1
            IntGridLineWidth = 1
            LineWidth = 9
        Else
            GridLineWidth = 2
            IntGridLineWidth = 1
            LineWidth = 12
        End If
        Select Case Task
            Case 1
                PrintCulv()
                Printer.EndDoc()
            Case 2
                PrintChannel()
                Printer.EndDoc()
            Case 3
                PrintInlet()
                Printer.EndDoc()
            Case 4
                PrintHyd()
                ' A Tc worksheet is offered only for the FAA and TR55 methods, with a Yes/No box
                ' (style 4). NewPage puts the worksheet on its own sheet within the same document,
                ' before EndDoc sends the job.
                Select Case TcMethod(Sc)
                    Case ExpressEnums.EnumTcMethod.MainMenu_FAA
                        Msg = My.Resources.Resources.MainMenu_Include_FAA_Tc_Worksheet_
                        If MsgBox(Msg, 4, My.Resources.Resources.MainMenu_Hydraflow_Express_Extension) = 6 Then
                            Printer.NewPage()
                            PRINTTR55.FAAPrint()
                        End If
                    Case ExpressEnums.EnumTcMethod.ExpressApp_TR55
                        Msg = My.Resources.Resources.MainMenu_Include_TR55_Tc_Worksheet_
                        If MsgBox(Msg, 4, My.Resources.Resources.MainMenu_Hydraflow_Express_Extension) = 6 Then
                            Printer.NewPage()
                            PRINTTR55.TR55PRINT()
                        End If
                End Select
                Printer.EndDoc()
            Case 5
                PrintWeir()
                Printer.EndDoc()
        End Select
        Me.Refresh()
        On Error GoTo 0
        Cursor = System.Windows.Forms.Cursors.Default
        ImPrinting = False
        Msg = My.Resources.Resources.ExpressApp_Printing_complete_
        MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, My.Resources.Resources.MainMenu_Hydraflow_Express_Extension)
        Exit Sub
' Any runtime error while choosing the printer or printing lands here. It restores the cursor and
' ImPrinting and redraws through MainMenu_Activated, but shows no message and does not call
' EndDoc.
PrintError:
        On Error GoTo 0
        Cursor = System.Windows.Forms.Cursors.Default
        ImPrinting = False
        MainMenu_Activated(Me, New System.EventArgs())
        Exit Sub
    End Sub


    ''' <summary>
    ''' Prints the results grid GridCR. Its title is built from the product title, then the item's
    ''' name or a generic report label, then today's date.
    ''' </summary>
    Sub MNUPrintTable_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles MNUPrintTable.Click, ResultsGridToolStripMenuItem.Click

        Dim ReportTitle As String
        Dim SysDefaultPrinter As String
        ReportTitle = My.Resources.Resources.ExpressApp_Hydraflow_Express
        Select Case Task
            Case 1 'printing culv report

                If Not CurrentCalc(Sc) Or PCBut.Checked And NPoints < 2 Then
                    Msg = My.Resources.Resources.MainMenu_Nothing_to_print_
                    MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, My.Resources.Resources.MainMenu_Cannot_Print)
                    Exit Sub
                End If
                ' A name still equal to the placeholder resource gets a generic report label
                ' instead. For example, a culvert named Box A yields the product title, " - Box
                ' A", and the date added below.
                If CulvName <> My.Resources.Resources.MainMenu__Name_ Then
                    ReportTitle = String.Format("{0} - {1}", ReportTitle, CulvName)
                Else
                    ReportTitle = String.Format(My.Resources.Resources.MainMenu__0____Culvert_Report, ReportTitle)
                End If

            Case 2

                If Not ChCurrentCalc(Sc) Or PCBut.Checked And ChNPoints < 2 Then
                    Msg = My.Resources.Resources.MainMenu_Nothing_to_print_
                    MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, My.Resources.Resources.MainMenu_Cannot_Print)
                    Exit Sub
                End If
                If ChannelName <> My.Resources.Resources.MainMenu__Name_ Then
                    ReportTitle = String.Format("{0} - {1}", ReportTitle, ChannelName)
                Else
                    ReportTitle = String.Format(My.Resources.Resources.MainMenu__0____Channel_Report, ReportTitle)
                End If

            Case 3
                If Not InCurrentCalc(Sc) Or PCBut.Checked And InlNPoints < 2 Then
                    Msg = My.Resources.Resources.MainMenu_Nothing_to_print_
                    MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, My.Resources.Resources.MainMenu_Cannot_Print)
                    Exit Sub
                End If
                If InletName <> My.Resources.Resources.MainMenu__Name_ Then
                    ReportTitle = ReportTitle & String.Format(" - {0}", InletName)
                Else
                    ReportTitle = ReportTitle & My.Resources.Resources.MainMenu____Inlet_Report
                End If

            Case 4
                If Not HydCurrentCalc(Sc) Or PCBut.Checked And QTarget(Sc).EngValue <= 0 Then
                    Msg = My.Resources.Resources.MainMenu_Nothing_to_print_
                    MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, My.Resources.Resources.MainMenu_Cannot_Print)
                    Exit Sub
                End If
                If HydName <> My.Resources.Resources.MainMenu__Name_ Then
                    ReportTitle = ReportTitle & String.Format(" - {0}", HydName)
                Else
                    ReportTitle = ReportTitle & My.Resources.Resources.MainMenu____Hydrology_Report
                End If

            Case 5
                If Not WeirCurrentCalc(Sc) Or PCBut.Checked And WeirNPoints < 2 Then
                    Msg = My.Resources.Resources.MainMenu_Nothing_to_print_
                    MsgBox(Msg, MsgBoxStyle.Information + MsgBoxStyle.ApplicationModal, My.Resources.Resources.MainMenu_Cannot_Print)
                    Exit Sub
                End If
                If WeirName <> My.Resources.Resources.MainMenu__Name_ Then
                    ReportTitle = ReportTitle & String.Format(" - {0}", WeirName)
                Else
                    ReportTitle = ReportTitle & My.Resources.Resources.MainMenu____Weir_Report
                End If
        End Select
        ' The date layout comes from a resource string, so it follows the localized resources.
        ReportTitle = ReportTitle & " - " & VB6.Format(Today, My.Resources.Resources.MainMenu_mm_d_yy)
        GridCR.PrintParameters.FooterFont = New System.Drawing.Font(GridCR.PrintParameters.Footer.ToString(), 11)
        SysDefaultPrinter = String.Empty
        ' Makes the chosen printer the Windows default and keeps the previous default, so it can
        ' be put back after PrintGrid. An empty name makes SetSystemDefaultPrinter set
        ' PrintCancel, which skips printing.
        SysDefaultPrinter = SetSystemDefaultPrinter(PrinterSelect.ShowPrinter(Me.ParentForm, 0))
        If PrinterSelect.PrintCancel = False Then
            GridCR.PrintGrid(ReportTitle, False, 0, 110, 200) 'do the printing, horizontal scaling=0
            SetSystemDefaultPrinter(SysDefaultPrinter)
        End If
        ' Restoring with an empty name also sets PrintCancel to True inside
        ' SetSystemDefaultPrinter; this happens on non-Windows platforms or when no default was
        ' found. This reset keeps that flag from stopping the next print.
        PrinterSelect.PrintCancel = False
    End Sub
    ''' <summary>
    ''' Makes DeviceName the Windows default printer through WMI. Returns the name of the printer
    ''' that was default before, or an empty string.
    ''' </summary>
    Public Function SetSystemDefaultPrinter(ByVal DeviceName As String) As String
        Dim priter As System.Management.ManagementObject
        Dim psname As System.Management.ManagementObject
        Dim stPresentDP As String = String.Empty
        PrinterSelect.PrintCancel = False
        ' An empty device name is treated as a cancel, which callers detect through PrintCancel.
        If DeviceName = String.Empty Then
            PrinterSelect.PrintCancel = True
            SetSystemDefaultPrinter = String.Empty
            Exit Function
        End If
        ' Without WMI (under Mono) the printer is chosen for this program only.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then PrinterSelect.SetDefaultPrinter(DeviceName) : Return String.Empty
        ' The Win32_Printer query lists the installed printers. The first loop records the current
        ' default; if several report Default, the last one wins.
        Dim searcher As System.Management.ManagementObjectSearcher = New _
            System.Management.ManagementObjectSearcher("SELECT * FROM Win32_Printer")
        Dim querycollection As System.Management.ManagementObjectCollection = searcher.Get()
        For Each priter In querycollection
            If CType(priter("Default"), Boolean) Then
                stPresentDP = priter("Name").ToString()
            End If
        Next priter
        ' Names are compared without regard to case. If none matches, the default stays unchanged,
        ' but the earlier default's name is still returned.
        For Each psname In querycollection
            If String.Compare(psname("Name").ToString(), DeviceName, True) = 0 Then
                psname.InvokeMethod("SetDefaultPrinter", Nothing)
                Exit For
            End If
        Next psname
        SetSystemDefaultPrinter = stPresentDP
    End Function
    ''' <summary>
    ''' With no file name yet, this falls back to Save As; otherwise it writes straight to FILN.
    ''' </summary>
    Sub MNUSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUSave.Click, Button3.Click
        If FILN = vbNullString Then
            MNUSaveAs_Click(MNUSaveAs, New System.EventArgs())
        Else
            SaveFile()
        End If
        MainMenu_Activated(Me, New System.EventArgs())
    End Sub
    Sub MNUSaveAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUSaveAs.Click
        CMDialog1Save.FileName = String.Empty
        ' Errors around the dialog are deferred. Error 32755 jumps past the save to label 100. A
        ' cancel leaves FileName empty, since it was cleared before the dialog, and exits below.
        On Error Resume Next
        CMDialog1Save.Title = My.Resources.Resources.MainMenu_Save_Project_As___
        CMDialog1Save.Filter = My.Resources.Resources.MainMenu__hxp_Files____hxp
        CMDialog1Save.FilterIndex = 1
        CMDialog1Save.DefaultExt = "hxp"
        CMDialog1Save.ShowDialog()
        If (Err.Number = 32755) Then
            GoTo 100
        End If
        If CMDialog1Save.FileName = String.Empty Then
            Exit Sub
        End If
        FILN = CMDialog1Save.FileName
        ' Unlike Open, Title here takes the full path rather than only the file name.
        Title = CMDialog1Save.FileName
        SaveFile()
100:
        ' Restores normal error handling on the paths that reach the label.
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Shows the precipitation dialog modally.
    ''' </summary>
    Sub MNUSCSPrecip_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUSCSPrecip.Click
        SCSPrecip.ShowDialog()
    End Sub
    ''' <summary>
    ''' Attempts an autodial before opening the home page in the browser. The address is opened
    ''' whatever the call returns.
    ''' </summary>
    Sub MNUWebHomePage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUWebHomePage.Click
        Dim Retval As Boolean
        Retval = InternetAutodial(1, 0) <> 0
        OpenWebAddress("http://www.vendor.example")
    End Sub
    ''' <summary>
    ''' Same autodial attempt, then opens the technical support page.
    ''' </summary>
    Sub MNUWebTechSupport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUWebTechSupport.Click
        Dim Retval As Boolean
        Retval = InternetAutodial(1, 0) <> 0
        OpenWebAddress("http://www.vendor.example/technicalsupport.html")
    End Sub
    ''' <summary>
    ''' Shows the update download form modally.
    ''' </summary>
    Sub MNUWebUpdateCheck_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUWebUpdateCheck.Click
        DownloadForm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Replots the culvert, channel or weir graph only when that task's results are current. Tasks
    ''' 3 and 4 do nothing here.
    ''' </summary>
    Private Sub OutlineBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OutlineBut.Click
        Select Case Task
            Case 1
                If CurrentCalc(Sc) Then PlotCulv()
            Case 2
                If ChCurrentCalc(Sc) Then PlotChannel()
            Case 5
                If WeirCurrentCalc(Sc) Then PlotWeir()
        End Select
    End Sub
End Class
