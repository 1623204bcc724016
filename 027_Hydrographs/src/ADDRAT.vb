' Collects and validates the inputs for one hydrograph, the one indexed by HN, and writes them
' into shared arrays. Load fills the controls from those arrays, and the three method buttons
' switch between the limb-factor frame and a grid that has one column per active return period.
' OK_Click validates the fields and saves them, then runs DEKALB, RAT, or the ModRat/PreModRat
' sequence. Only after that does it enable plotting. Every field entry and option change calls
' EDITHYD, which disables plotting again, so a plot always reflects the last successful OK. COMP
' is set before child calculator dialogs open, and it makes Load skip refilling the controls.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic

Friend Class ADDRAT
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to 1 just before the runoff, FAA or TR55 dialogs open. A Load that sees 1 clears it and
    ''' returns after layout only, so values on the form are not replaced by the stored arrays.
    ''' </summary>
    Private COMP As Short
    Public Label6 As New List(Of System.Windows.Forms.Label)
    ''' <summary>
    ''' Builds a four-row grid: row 0 is a merged heading, row 1 holds return periods, row 2 holds
    ''' Qtarget and row 3 holds SDF. There is one column per index J in 1..IDF with ACTIVEP(J) set.
    ''' Example: IDF = 6 with only periods 2 and 4 active gives Cnt = 2 and Cols = 3, so grid column
    ''' 1 maps to J = 2 and column 2 to J = 4. The same mapping is rebuilt in OK_Click when reading
    ''' cells back.
    ''' </summary>
    Sub GridSetup()
        Dim Count, Cnt, J As Integer

        ' 1. temporarily set grid properties to allow formatting and speed up redraw
        Grid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone


        ' 3. Fill Grid

        Cnt = 0
        ' The active count decides the column count. With none active, Cols is 1, the column loops
        ' below don't run, and the division by Cnt is never reached.
        For J = 1 To IDF
            If ACTIVEP(J) Then Cnt = Cnt + 1
        Next J
        ' set up default size and style
        Grid.Rows = 4
        Grid.FixedCols  = 1

        Grid.Cols = Cnt + Grid.FixedCols
        Grid.FixedRows  = 2

        ' merge all the fixed areas

        Grid.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeFixedOnly
        ' Row 0's fixed cells all get the same heading text, so merging that row shows them as a
        ' single banner.
        Grid.MergeRow(0) = True
        Grid.MergeCol(0) = True
        Grid.ColWidth(0) = 60
        Grid.ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        For Count = 1 To (Grid.Cols - 1)
            Grid.ColAlignment(Count) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            Grid.FixedAlignment(Count) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            ' Splits the width left after column 0 evenly, minus one pixel. Example: Width 400 and
            ' Cnt 2 give (400 - 60) / 2 - 1 = 169. Anything narrower than 42 is raised to 41.
            Grid.ColWidth(Count) = CInt((Grid.Width - Grid.ColWidth(0)) / Cnt - 1)
            If Grid.ColWidth(Count) < (42) Then
                Grid.ColWidth(Count) = 41
            End If
        Next Count
        Grid.RowHeight(0) = 18
        Grid.RowHeight(1) = 18
        For Count = 2 To Grid.Rows - 1
            Grid.RowHeight(Count) = 16
        Next Count
        Grid.Col = 0
        Grid.Row = 0
        Grid.Text = " "
        For Count = 1 To (Grid.Cols - 1)
            Grid.Col = Count
            Grid.Text = My.Resources.Addrat_Active_Return_Period__yrs_
        Next Count

        Grid.Col = 0
        Grid.Row = 1
        Grid.Text = " "
        Cnt = 0
        Dim Temp As Short
        ' Walks the periods in the same order as the counting loop, so column Cnt lines up with
        ' period index Count. Count is copied to a Short before the GetReturnPeriod call.
        For Count = 1 To IDF
            If ACTIVEP(Count)  Then
                Cnt = Cnt + 1
                Grid.Col = Cnt
                Temp = Count
                Grid.Text = GetReturnPeriod((Temp))
            End If
        Next Count
        Grid.Col = 0
        Grid.Row = 2
        Grid.Text = My.Resources.Addrat_Qtarget
        Grid.Row = 3
        Grid.Text = My.Resources.Addrat_SDF
        ' Row is still 3 from the label step, so only the SDF cells get the Info background.
        For Count = 1 To (Grid.Cols - 1)
            Grid.Col = Count
            Grid.CellBackColor = System.Drawing.SystemColors.Info
        Next Count
        Cnt = 0
        ' Loads the stored Qtarget (two decimals) and SDF (one decimal) for hydrograph HN into the
        ' matching columns.
        For J = 1 To IDF
            If ACTIVEP(J) Then
                Cnt = Cnt + 1
                Grid.Col = Cnt
                Grid.Row = 2
                Grid.Text = HHVB6.Format(MRQt(HN, J), "0.00")
                Grid.Row = 3
                Grid.Text = HHVB6.Format(MRSDF(HN, J), "0.0")
            End If
        Next J

        ' Editing and drawing are switched back on only after all cells are filled, so the grid
        ' repaints once instead of per cell.
        Grid.Visible  = True
        Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Grid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
    End Sub
    ''' <summary>
    ''' Syncs the Tc controls with the selected method. In User mode TCONC is typed in directly; in
    ''' FAA or TR55 mode TCONC is locked and TCBUT opens the calculator. The stored TC is shown only
    ''' when TcMethod(HN) matches the chosen option. Switching method therefore blanks TCONC, and OK
    ''' then rejects the empty value until a new Tc is supplied.
    ''' </summary>
    Private Sub TcOption()
        EDITHYD()
        If OptionTcUser.Checked     Then
            TCBUT.Text = String.Empty
            TCBUT.Enabled = False
            TCBUT.Visible = False
            TCONC.Enabled = True
            If TcMethod(HN) = Enums.EnumTcMethod.HydroApp_User        Then
                TCONC.Text = HHVB6.Format(TC(HN), "0")
            Else
                TCONC.Text = String.Empty
            End If
        ElseIf OptionTcFAA.Checked     Then
            TCBUT.Text = My.Resources.HydroApp_FAA
            If TcMethod(HN) = Enums.EnumTcMethod.HydroApp_FAA        Then
                TCONC.Text = HHVB6.Format(TC(HN), "0")
            Else
                TCONC.Text = String.Empty
            End If
            TCBUT.Enabled = True
            TCBUT.Visible = True
            TCONC.Enabled = False
        ElseIf OptionTcTR55.Checked     Then
            TCBUT.Text = My.Resources.HydroApp_TR55
            If TcMethod(HN) = Enums.EnumTcMethod.HydroApp_TR55        Then
                TCONC.Text = HHVB6.Format(TC(HN), "0")
            Else
                TCONC.Text = String.Empty
            End If
            TCBUT.Enabled = True
            TCBUT.Visible = True
            TCONC.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Each Enter handler selects the field's text and calls EDITHYD, so touching any input marks
    ''' earlier results as stale.
    ''' </summary>
    Private Sub ACLF_Enter(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles ACLF.Enter
        
        Dim TEMP_REFERRED_TO As System.Windows.Forms.TextBox
        TEMP_REFERRED_TO = ACLF
        AutoSelectText(TEMP_REFERRED_TO)
        EDITHYD()

    End Sub
    ''' <summary>
    ''' While OK is enabled, a slot still marked as having no hydrograph has its partly entered
    ''' values cleared, so it isn't left half filled. Otherwise the form stays open and focus moves
    ''' to OK.
    ''' </summary>
    Private Sub Cancel_Click(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles Cancel.Click
        
        If Ok.Enabled Then
            If OGR(HN) = Enums.EnumOGR.HydroApp_No_Hydrograph            Then
                HYDID(HN) = String.Empty
                AR(HN) = 0.0!
                BS(HN) = 0.0!
                CN(HN) = 0.0!
                HYL(HN).EngValue = 0.0!
                DIST(HN) = Enums.EnumDIST.NONE
                DUR(HN) = 0
                STDUR(HN) = 0.0!
                SHF(HN) = 0.0!
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Else
            EDITHYD()
            OK.Focus()
        End If


    End Sub
    Private Sub CNBut_ClickEvent(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles CNBut.Click
        
        ' ContextID is set to a nonzero value just before the test, so this path calls
        ' HH_HELP_Click.
        ContextID = 970
        If ContextID = 0    Then
            HelpMe = (HH_DISPLAY_Click(Me.Handle.ToInt32, HelpFile))
        Else
            HelpMe = (HH_HELP_Click(Me.Handle.ToInt32, HelpFile))
        End If


    End Sub
    Private Sub CR_Enter(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles CR.Enter
        
        AutoSelectText(CR)
        EDITHYD()


    End Sub
    ''' <summary>
    ''' Rewrites the field as the number HHVal reads from it, and any value at or below zero becomes
    ''' "0", which OK then rejects.
    ''' </summary>
    Private Sub CR_Leave(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles CR.Leave


        CR.Text = CStr(HHVal(CR.Text))
        If (HHVal(CR.Text) <= 0) Then CR.Text = "0"
    End Sub
    Private Sub DekalbBut_CheckedChanged(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles DekalbBut.CheckedChanged
        
        If DekalbBut.Checked     Then
            OptionsFrame.Visible = False
            Grid.Visible = False
            EDITHYD()
        End If


    End Sub
    Private Sub DESCR_Enter(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles DESCR.Enter
        
        Dim TEMP_REFERRED_TO As System.Windows.Forms.TextBox
        TEMP_REFERRED_TO = DESCR
        AutoSelectText(TEMP_REFERRED_TO)
        EDITHYD()

    End Sub
    Private Sub DREA_Enter(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles DREA.Enter
        
        Dim TEMP_REFERRED_TO As System.Windows.Forms.TextBox
        TEMP_REFERRED_TO = DREA
        AutoSelectText(TEMP_REFERRED_TO)
        EDITHYD()


        
    End Sub

    Private Sub DREA_Leave(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles DREA.Leave


        DREA.Text = CStr(HHVal(DREA.Text))
        If (HHVal(DREA.Text) <= 0) Then DREA.Text = "0"

    End Sub
    ''' <summary>
    ''' Marks results as out of date: OK becomes available and plotting stays off until OK_Click
    ''' succeeds again.
    ''' </summary>
    Private Sub EDITHYD()
        OK.Enabled = True
        PLOTBUT.Enabled = False
    End Sub

    ''' <summary>
    ''' Places the grid over OptionsFrame, 75 twips lower and 75 twips shorter, then centres the
    ''' form on the primary screen. SetBounds with only X and Y changes position, not size.
    ''' </summary>
    Private Sub ADDRAT_Load(ByVal eventSender As System.Object , ByVal eventArgs As System.EventArgs ) Handles MyBase.Load
        

        ' center this window:
        Grid.Top = CInt(VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(OptionsFrame.Top) + 75))
        Grid.Left = OptionsFrame.Left
        Grid.Width = OptionsFrame.Width
        Grid.Height = CInt(VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(OptionsFrame.Height) - 75))
        SetBounds(CInt(VB6Compatability.TwipsToPixelsX((VB6Compatability.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6Compatability.PixelsToTwipsX(Width)) / 2)), CInt(VB6Compatability.TwipsToPixelsY((VB6Compatability.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6Compatability.PixelsToTwipsY(Height)) / 2)), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

        ' When returning from a child calculator, layout is redone but stored values are not
        ' reloaded.
        If COMP = 1     Then
            COMP = 0
            Exit Sub
        End If

        ' redraw the form
        HydNo.Text = Str(HN)
        IDFNAME.Text = IDFTITLE
        TIMEINT.Text = (My.Resources.Addrat_Time_Interval_equal_1_min)
        DESCR.Text = HYDID(HN)

        Label7.Text = String.Format(My.Resources.HydroApp_DrainageArea_Unit_Label, AreaAc2Ha.Unit)
        ' Stored area is multiplied by AreaAc2Ha.Factor for display, and OK_Click divides by the
        ' same factor when saving, so the shown unit and the stored unit round-trip.
        If (AR(HN) > 0.0!)    Then
            DREA.Text = CStr(AR(HN) * AreaAc2Ha.Factor)
        Else
            DREA.Text = String.Empty
        End If
        If (CN(HN) > 0.0!)    Then
            CR.Text = CStr(CN(HN))
        Else
            CR.Text = String.Empty
        End If
        ' Duration is forced to 1 here and again on save, in line with the one-minute
        ' time-interval label.
        DUR(HN) = 1
        Dim Temp As Object
        Temp = DUR(HN)
        If (TC(HN) > 0.0!)    Then
            TCONC.Text = HHVB6.Format(TC(HN), "0")
        Else
            TCONC.Text = String.Empty
        End If
        ' Zero limb factors default to 1, the smallest value OK_Click accepts.
        If (RLF(HN) = 0.0!)    Then RLF(HN) = 1.0!
        RCLF.Text = CStr(RLF(HN))
        If (ALF(HN) = 0.0!)    Then ALF(HN) = 1.0!
        ACLF.Text = CStr(ALF(HN))
        Label2.Text = (My.Resources.Addrat_Receding_Limb_Factor____)
        ' Checking a method button fires its CheckedChanged handler, which sets frame and grid
        ' visibility and calls EDITHYD. The Mod Rational case also calls GridSetup here directly.
        Select Case OGR(HN)
            Case Enums.EnumOGR.HydroApp_Dekalb
                DekalbBut.Checked = True
            Case Enums.EnumOGR.HydroApp_Mod__Rational
                ModRatOption.Checked = True
                GridSetup()
            Case Else
                Standard.Checked = True
        End Select
        Select Case TcMethod(HN)
            Case Enums.EnumTcMethod.HydroApp_FAA
                OptionTcFAA.Checked = True
            Case Enums.EnumTcMethod.HydroApp_TR55
                OptionTcTR55.Checked = True
            Case Else
                OptionTcUser.Checked = True
        End Select


        PlotBut.Enabled = False
        Ok.Enabled = True
        Cancel.Enabled = True
        DESCR.Focus()
        ' In AutoRun mode the form computes at once. OK_Click then closes it with DialogResult OK.
        If AutoRun Then OK_Click(OK, New System.EventArgs())

    End Sub
    ''' <summary>
    ''' Any close without OK, including the window's close box, goes through Cancel_Click's clearing
    ''' step and then reactivates the main menu.
    ''' </summary>
    Private Sub ADDRAT_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        If DialogResult <> DialogResult.OK Then
            Cancel_Click(eventSender, eventArgs)
            mainmen1.GetCurrentInstance.ActivateMainmen1(eventSender, eventArgs)
        End If
    End Sub
    Private Sub ModRatOption_CheckedChanged(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles ModRatOption.CheckedChanged
        
        If ModRatOption.Checked     Then
            OptionsFrame.Visible = False
            GridSetup()
            Grid.Visible = True
            EDITHYD()
        End If


    End Sub
    ''' <summary>
    ''' Checks run in a fixed order. Each failure shows a message, focuses the offending field and
    ''' exits before anything is stored. A missing IDF curve only warns and does not stop.
    ''' </summary>
    Private Sub OK_Click(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles Ok.Click
        
        Dim count1 As Integer
        Dim Count As Integer

        Dim I As Integer

        INeedSaved = True

        ' Strings.Right(text, I) followed by Asc reads the I-th character from the end, so the
        ' loop scans every character back to front for code 34. Example: for text ab"c, I = 2
        ' gives "c and Asc returns 34.
        For I = 1 To Len(Me.DESCR.Text)
            If Asc(Strings.Right(Me.DESCR.Text, I)) = 34   Then
                Msg = (My.Resources.HydroApp_Cannot_use_quotes_in_descriptions_)
                Dim msgResult As Object = MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                Me.DESCR.Focus()
                Exit Sub
            End If
        Next I

        If IDFTITLE = My.Resources.HydroApp_New_IDF   Then
            Msg = (My.Resources.HydroApp_WARNING__An_IDF_Curve_has_not_been_loaded_)
            Dim msgResult As Object = MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
        End If
        
        If HHVal(DREA.Text) <= 0.0! Then
            Msg = My.Resources.HydroApp_Drainage_Area_must_be_greaterthan_0
            Dim msgResult As Object = MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            Me.DREA.Focus()
            Exit Sub
        End If
        
        ' The runoff coefficient must lie strictly between 0 and 1.
        If (HHVal(CR.Text) <= 0.0!) Or (HHVal(CR.Text) >= 1.0!) Then
            Msg = My.Resources.HydroApp_Invalid_Runoff_Coefficient
            Dim msgResult As Object = MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            Me.CR.Focus()
            Exit Sub
        End If
        
        If HHVal(TCONC.Text) <= 0 Then
            Msg = My.Resources.Addrat_Time_of_Concentration_must_be_greaterthan_0
            Dim msgResult As Object = MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            If TCONC.Enabled Then Me.TCONC.Focus()
            Exit Sub
        End If

        ' Standard mode only. The rising limb, (ALF + 1) * Tc, and then (RLF + ALF) * Tc must each
        ' fit within PN - 1. Example: Tc = 20, ALF = 1, RLF = 2 gives 40 and 60. With PN = 50 the
        ' first passes (40 <= 49) and the second fails (60 > 49). The "at least 1" checks on each
        ' factor come only after these size checks.
        If (HHVal(ACLF.Text) + 1.0!) * HHVal(TCONC.Text) > PN - 1 And Standard.Checked Then
            Msg = My.Resources.Addrat_Ascending_Limb_Factor_and_or_Tc_too_large
            Dim msgResult As Object = MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            Me.ACLF.Focus()
            Exit Sub
        ElseIf ((HHVal(RCLF.Text) + HHVal(ACLF.Text)) * HHVal(TCONC.Text)) > PN - 1 And Standard.Checked Then
            Msg = My.Resources.Addrat_Receding_Limb_Factor_and_or_Tc_too_large
            Dim msgResult As Object = MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            Me.RCLF.Focus()
            Exit Sub
        ElseIf (HHVal(ACLF.Text) < 1.0!) And Standard.Checked Then
            Msg = My.Resources.Addrat_Ascending_Limb_Factor_must_be_greater_equal_1
            Dim msgResult As Object = MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            Me.ACLF.Focus()
            Exit Sub
        ElseIf (HHVal(RCLF.Text) < 1.0!) And Standard.Checked Then
            Msg = My.Resources.Addrat_Receding_Limb_Factor_must_be_greater_equal_1
            Dim msgResult As Object = MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            Me.RCLF.Focus()
            Exit Sub
        End If

        ' Past validation, the slot's fields are overwritten. BS, HYL, DIST and STDUR are reset to
        ' zero or none for this method.
        HYDID(HN) = DESCR.Text
        If HYDID(HN) = String.Empty  Then
            HYDID(HN) = My.Resources.HydroApp__no_description_
        End If
        AR(HN) = HHVal(DREA.Text) / AreaAc2Ha.Factor
        CN(HN) = HHVal(CR.Text)
        BS(HN) = 0.0!
        HYL(HN).EngValue = 0.0!
        DIST(HN) = Enums.EnumDIST.NONE
        TC(HN) = HHVal(TCONC.Text)
        If OptionTcFAA.Checked     Then
            TcMethod(HN) = Enums.EnumTcMethod.HydroApp_FAA
        ElseIf OptionTcTR55.Checked     Then
            TcMethod(HN) = Enums.EnumTcMethod.HydroApp_TR55
        Else
            TcMethod(HN) = Enums.EnumTcMethod.HydroApp_User
        End If
        DUR(HN) = 1
        STDUR(HN) = 0.0!
        RLF(HN) = HHVal(RCLF.Text)
        ALF(HN) = HHVal(ACLF.Text)

        ' DO THE SDF COMPUTATIONS
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        If DekalbBut.Checked     Then
            DEKALB()
            OGR(HN) = Enums.EnumOGR.HydroApp_Dekalb
        ElseIf ModRatOption.Checked     Then
            OGR(HN) = Enums.EnumOGR.HydroApp_Mod__Rational
            ' Reads the grid back with the same active-column mapping. A Qtarget of zero or less
            ' is stored as 0, and its SDF is read with a floor of 1 (for example 0.5 becomes 1). A
            ' positive Qtarget forces SDF to 1, clears MRStor and blanks the SDF cell.
            Count = 0
            For Count1 = 1 To IDF
                If ACTIVEP(Count1)  Then
                    Count = Count + 1
                    Grid.Col = Count
                    Grid.Row = 2
                    MRQt(HN, Count1) = HHVal(Grid.Text)
                    If MRQt(HN, Count1) <= 0.0! Then
                        MRQt(HN, Count1) = 0.0!
                        Grid.Row = 3
                        MRSDF(HN, Count1) = HHVal(Grid.Text)
                        If MRSDF(HN, Count1) < 1.0! Then
                            MRSDF(HN, Count1) = 1.0!
                        End If
                    Else
                        MRSDF(HN, Count1) = 1.0!
                        MRStor(HN, Count1) = 0.0!
                        Grid.Row = 3
                        Grid.Text = String.Empty
                    End If
                End If
            Next Count1
            Grid.Refresh()
            ' This first ModRat run fills QPK. The loop that follows needs it to require a
            ' positive peak for every active period and a Qtarget below that peak. Only then do
            ' PreModRat and a second ModRat run, and GridSetup shows the updated values.
            ModRat()

            Count = 0
            For Count1 = 1 To IDF
                If ACTIVEP(Count1) Then
                    Count = Count + 1
                    If QPK(HN, Count1).EngValue  <= 0.0! Then
                        Msg = My.Resources.Addrat_Invalid_Return_Period__Check_IDF_data_
                        Dim msgResult As Object = MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                        Grid.Col = Count
                        Grid.Row = 2
                        Grid.Focus()
                        Cursor = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If
                    If MRQt(HN, Count1) >= QPK(HN, Count1).EngValue  Then
                        Msg = My.Resources.Addrat_Invalid_Qtarget
                        Dim msgResult As Object = MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                        Grid.Col = Count
                        Grid.Row = 2
                        Grid.Focus()
                        Cursor = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If
                End If
            Next Count1
            PreModRat()
            ModRat()
            GridSetup()
        Else
            RAT()
            OGR(HN) = Enums.EnumOGR.HydroApp_Rational
        End If

        Cursor = System.Windows.Forms.Cursors.Default

        a(HN) = 0
        B(HN) = 0
        C(HN) = HN
        ' Plotting becomes available only after a computation finishes, and it is turned off again
        ' by the next EDITHYD.
        PLOTBUT.Enabled = True
        PLOTBUT.Focus()
        If AutoRun Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub OptionTcFAA_CheckedChanged(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles OptionTcFAA.CheckedChanged
        
        If OptionTcFAA.Checked     Then
            TcOption()
        End If


    End Sub
    Private Sub OptionTcTR55_CheckedChanged(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles OptionTcTR55.CheckedChanged
        
        If OptionTcTR55.Checked     Then
            TcOption()
        End If


    End Sub
    Private Sub OptionTcUser_CheckedChanged(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles OptionTcUser.CheckedChanged
        
        If OptionTcUser.Checked     Then
            TcOption()
        End If


    End Sub
    ''' <summary>
    ''' Shows the plot modally, with a wait cursor while it opens.
    ''' </summary>
    Private Sub PLOTBUT_Click(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles PlotBut.Click
        
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        My.Forms.HYDPLOT.ShowDialog()
        Me.Cursor = System.Windows.Forms.Cursors.Default


    End Sub
    Private Sub RCLF_Enter(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles RCLF.Enter
        
        Dim TEMP_REFERRED_TO As System.Windows.Forms.TextBox
        TEMP_REFERRED_TO = RCLF
        AutoSelectText(TEMP_REFERRED_TO)
        EDITHYD()

    End Sub
    ''' <summary>
    ''' MyOrigin and COMP are set before the runoff dialog opens. Focus then returns to the runoff
    ''' coefficient field.
    ''' </summary>
    Private Sub Runoff_ClickEvent(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles Runoff.Click
        
        MyOrigin = My.Resources.HydroApp_Rational
        COMP = 1
        My.Forms.COMPC.ShowDialog()
        CR.Focus()


    End Sub
    ''' <summary>
    ''' The standard method shows the limb-factor frame and hides the grid.
    ''' </summary>
    Private Sub Standard_CheckedChanged(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles Standard.CheckedChanged
        
        If Standard.Checked     Then
            OptionsFrame.Visible = True
            Grid.Visible = False
            EDITHYD()
        End If


    End Sub
    ''' <summary>
    ''' TCBUT is visible only in FAA or TR55 mode, so the Else branch is the TR55 case. COMP is set
    ''' first in both branches, and EDITHYD runs afterwards because Tc may have changed.
    ''' </summary>
    Private Sub TCBUT_ClickEvent(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles TCBUT.Click
        
        Select Case OptionTcFAA.Checked
            Case True
                COMP = 1
                My.Forms.FAA.ShowDialog()
            Case Else
                COMP = 1
                MyOrigin = My.Resources.HydroApp_Rational
                My.Forms.TR55.ShowDialog()
        End Select
        EDITHYD()


    End Sub
    Private Sub TCONC_Enter(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles TCONC.Enter
        
        Dim TEMP_REFERRED_TO As System.Windows.Forms.TextBox
        TEMP_REFERRED_TO = TCONC
        AutoSelectText(TEMP_REFERRED_TO)
        EDITHYD()


    End Sub
    Private Sub TCONC_Leave(ByVal eventSender As Object , ByVal eventArgs As System.EventArgs ) Handles TCONC.Leave


        ' CShort rounds to a whole number of minutes, halves to even. Example: 12.5 becomes 12 and
        ' 13.5 becomes 14.
        TCONC.Text = CStr(CShort(HHVal(TCONC.Text)))
    End Sub
    Private Sub OptionsFrame_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsFrame.Enter

    End Sub
End Class
