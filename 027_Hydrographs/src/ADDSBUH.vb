' Edits one SBUH runoff hydrograph record: the entry at index HN in the shared per-hydrograph
' arrays. It also computes that record's time of concentration, lag and hydrograph. Load fills the
' combos and copies the stored record into the controls. OK_Click validates the fields, writes
' them back, derives TC and LAG by the selected method, runs SBUHCALC and registers the record in
' OGR. Entering any field calls EDITHYD, which disables COMPUTE, so the plot dialog opens only
' after a fresh OK. Helper dialogs set COMP first, and a close without an OK result goes through
' Cancel_Click, which clears a record not yet registered.
Imports VB = Microsoft.VisualBasic
Imports VB6 = Hydrographs.VB6Compatability

Friend Class ADDSBUH
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to 1 just before a helper dialog is opened; ADDSBUH_Load consumes it by resetting it to
    ''' 0 and returning before the record is copied into the controls.
    ''' </summary>
    Private COMP As Short

    Private Sub BSLOPE_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BSLOPE.Enter
        AutoSelectText(BSLOPE)
        EDITHYD()
    End Sub
    Private Sub BSLOPE_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BSLOPE.Leave
        ' The text is rewritten as the number HHVal reads from it, and zero or negative becomes
        ' "0"; OK_Click still rejects that zero when Lag or Kirpich is selected.
        BSLOPE.Text = CStr(HHVal(BSLOPE.Text))
        If HHVal(BSLOPE.Text) <= 0 Then
            BSLOPE.Text = "0"
        End If

    End Sub
    Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
        ' When Ok is disabled, Cancel does not close the form; it re-enables editing through
        ' EDITHYD and moves focus to Ok.
        If Ok.Enabled = True Then
            ' The record is cleared only while OGR shows it has not been registered as a
            ' hydrograph, so a registered record keeps its stored values here.
            If OGR(HN) = 0 Then
                HYDID(HN) = String.Empty
                AR(HN) = 0
                BS(HN) = 0
                CN(HN) = 0
                HYL(HN).EngValue = 0
                DIST(HN) = Enums.EnumDIST.NONE
                DUR(HN) = 0
                STDUR(HN) = 0
                SHF(HN) = 0
            End If
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            ' After closing, activation is handed back to the main menu form.
            mainmen1.GetCurrentInstance.ActivateMainmen1(eventSender, New System.EventArgs())
        Else
            EDITHYD()
            Ok.Focus()
        End If
    End Sub
    Private Sub CNBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CNBut.Click
        ' ContextID is set to 960 just before the test, so the HH_HELP_Click branch is the one
        ' taken.
        ContextID = 960
        If ContextID = 0 Then
            HelpMe = HH_DISPLAY_Click(Handle.ToInt32, HelpFile)
        Else
            HelpMe = HH_HELP_Click(Handle.ToInt32, HelpFile)
        End If
    End Sub
    Private Sub CNUM_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CNUM.Enter
        AutoSelectText(CNUM)
        EDITHYD()
    End Sub
    Private Sub CNUM_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CNUM.Leave
        'Validate Text
        CNUM.Text = CStr(HHVal(CNUM.Text))
        ' Zero or negative becomes "0"; OK_Click then applies its own range of above 1 up to 100.
        If HHVal(CNUM.Text) <= 0 Then
            CNUM.Text = "0"
        End If

    End Sub
    Private Sub Compute_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles COMPUTE.Click
        ' Wait cursor while the modal plot dialog is open; the button is enabled only after
        ' OK_Click has run since the last edit.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        HYDPLOT.ShowDialog()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub DESCR_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DESCR.Enter
        AutoSelectText(DESCR)
        EDITHYD()
    End Sub
    Private Sub DISTRIB_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DISTRIB.SelectedIndexChanged
        ' LoadCustomBut is enabled only for the Custom entry; OK_Click then checks that a custom
        ' storm was loaded.
        Select Case DISTRIB.Text
            Case My.Resources.HydroApp_Custom
                LoadCustomBut.Enabled = True
            Case Else
                LoadCustomBut.Enabled = False
        End Select

    End Sub
    Private Sub DISTRIB_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DISTRIB.Enter
        ' Entering the combo counts as an edit, and the Custom check is repeated here as well as
        ' on selection change.
        EDITHYD()
        Select Case DISTRIB.Text
            Case My.Resources.HydroApp_Custom
                LoadCustomBut.Enabled = True
            Case Else
                LoadCustomBut.Enabled = False
        End Select
    End Sub
    Private Sub DREA_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DREA.Enter
        AutoSelectText(DREA)
        EDITHYD()
    End Sub
    Private Sub DREA_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DREA.Leave
        'Validate Text
        DREA.Text = CStr(HHVal(DREA.Text))
        ' Unlike the other numeric fields, a nonpositive area is cleared to blank rather than "0";
        ' OK_Click requires it to be positive.
        If HHVal(DREA.Text) <= 0 Then
            DREA.Text = String.Empty
        End If

    End Sub
    ''' <summary>
    ''' Called from each field's Enter and from the Tc method buttons. Disabling COMPUTE keeps the
    ''' plot from opening on results computed before the edit, and Ok stays available. OK_Click
    ''' re-enables COMPUTE after recomputing.
    ''' </summary>
    Private Sub EDITHYD()

        'DEAC ANY PREV COMPUTATION
        Ok.Enabled = True
        COMPUTE.Enabled = False
    End Sub
    Private Sub ADDSBUH_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Centers the form on the primary screen by converting screen and form widths and heights
        ' to twips, halving the difference and converting back; only X and Y are applied, so the
        ' size is kept.
        Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

        '---filler DISTRIB
        DISTRIB.Items.Clear()
        DISTRIB.Items.Add(My.Resources.HydroApp_Type_I)
        DISTRIB.Items.Add(My.Resources.HydroApp_Type_IA)
        DISTRIB.Items.Add(My.Resources.HydroApp_Type_II)
        DISTRIB.Items.Add(My.Resources.HydroApp_Type_III)
        DISTRIB.Items.Add(My.Resources.HydroApp_Custom)
        '
        '---fill  DUR Time Interval Combo
        TIM.Items.Clear()
        TIM.Items.Add("1")
        TIM.Items.Add("2")
        TIM.Items.Add("5")
        TIM.Items.Add("6")
        TIM.Items.Add("10")
        TIM.Items.Add("12")
        TIM.Items.Add("15")
        TIM.Items.Add("30")
        TIM.Items.Add("60")

        ' Returning from a helper dialog: the flag is consumed and the record is not copied into
        ' the controls again.
        If COMP = 1 Then
            COMP = 0
            Exit Sub
        End If
        HydNo.Text = CStr(Str(HN))
        ' Setting LAGG.Checked can raise LAGG_CheckedChanged, which calls EDITHYD and moves focus;
        ' DESCR.Focus at the end sets the final focus.
        LAGG.Checked = True
        TR55COMPBUT.Enabled = False
        DESCR.Text = HYDID(HN)

        Label7.Text = String.Format(My.Resources.HydroApp_DrainageArea_Unit_Label, AreaAc2Ha.Unit)
        Label10.Text = String.Format(My.Resources.HydroApp_HydraulicLen_Unit_Label, LengthFt2M.Unit)

        ' AR is shown multiplied by AreaAc2Ha.Factor, and OK_Click divides by the same factor;
        ' with a factor of 0.5, a stored 6 shows as 3 and saves back as 6. Zero or less shows
        ' blank.
        If AR(HN) > 0 Then DREA.Text = CStr(AR(HN) * AreaAc2Ha.Factor) Else DREA.Text = String.Empty
        If BS(HN) > 0 Then BSLOPE.Text = CStr(BS(HN)) Else BSLOPE.Text = String.Empty
        If CN(HN) > 0 Then CNUM.Text = CStr(CN(HN)) Else CNUM.Text = String.Empty
        ' The test reads EngValue while the box shows Value; OK_Click writes the text back into
        ' Value.
        If HYL(HN).EngValue > 0 Then HYLEN.Text = CStr(HYL(HN).Value) Else HYLEN.Text = String.Empty
        ' A missing distribution defaults to Type IA and a zero interval to 2; both defaults are
        ' written into the record itself.
        If DIST(HN) = Enums.EnumDIST.NONE Then DIST(HN) = Enums.EnumDIST.HydroApp_Type_IA
        DISTRIB.Text = EnumFuncs.EnumToString(GetType(Enums.EnumDIST), DIST(HN), True)
        If DUR(HN) = 0 Then DUR(HN) = 2
        TIM.Text = CStr(DUR(HN))   'HYDDUR(MOD) required time interval

        'UPDATE TCONC
        If TC(HN) = 0 Then
            TCONC.Text = String.Empty
        Else
            TCONC.Text = HHVB6.Format(TC(HN), "0.0")
            Select Case TcMethod(HN)
                Case Enums.EnumTcMethod.HydroApp_LAG
                    LAGG.Checked = True
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    HYLEN.Enabled = True
                    Label8.Enabled = True
                    Label10.Enabled = True

                Case Enums.EnumTcMethod.HydroApp_KIRPICH
                    KIRPICH.Checked = True
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    Label8.Enabled = True
                    HYLEN.Enabled = True
                    Label10.Enabled = True

                Case Enums.EnumTcMethod.HydroApp_TR55
                    TR55OPTION.Checked = True
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = True
                    BSLOPE.Enabled = False
                    HYLEN.Enabled = False
                    Label8.Enabled = False
                    Label10.Enabled = False

                Case Else
                    USER.Checked = True
                    TCONC.Enabled = True
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = False
                    HYLEN.Enabled = False
                    Label8.Enabled = False
                    Label10.Enabled = False

            End Select
        End If
        ' SHF is fixed at 484 on every full load and again in OK_Click.
        SHF(HN) = 484
        'INITIAL DISABLE
        COMPUTE.Enabled = False
        Ok.Enabled = True
        Cancel.Enabled = True
        DESCR.Focus()
    End Sub
    Private Sub ADDSBUH_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' A close with an OK result is left alone; any other close runs the cancel path, which
        ' clears an unregistered record and reactivates the main menu.
        If DialogResult = System.Windows.Forms.DialogResult.OK Then Exit Sub
        Cancel_Click(eventSender, eventArgs)
    End Sub
    Private Sub HYLEN_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HYLEN.Enter
        AutoSelectText(HYLEN)
        EDITHYD()
    End Sub
    Private Sub HYLEN_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HYLEN.Leave
        ' Same normalization as the slope box: the value is reread, and zero or negative becomes
        ' "0".
        HYLEN.Text = CStr(HHVal(HYLEN.Text))
        If HHVal(HYLEN.Text) <= 0 Then
            HYLEN.Text = "0"
        End If

    End Sub
    Private Sub KIRPICH_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KIRPICH.CheckedChanged
        ' CheckedChanged fires for the button losing the check and for the one gaining it; acting
        ' only when the sender is checked runs the layout once per switch. Kirpich needs slope and
        ' length, so those open and the TC box locks.
        If eventSender.Checked Then
            EDITHYD()
            Select Case True
                Case KIRPICH.Checked
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    HYLEN.Enabled = True
                    Label8.Enabled = True
                    Label10.Enabled = True
                Case Else
                    TCONC.Enabled = True
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    HYLEN.Enabled = True
            End Select
            BSLOPE.Focus()
        End If
    End Sub
    Private Sub LAGG_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LAGG.CheckedChanged
        ' The Lag method needs the same inputs as Kirpich, so it gets the same layout, with focus
        ' on the slope box.
        If eventSender.Checked Then
            EDITHYD()
            Select Case True

                Case LAGG.Checked
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    HYLEN.Enabled = True
                    Label8.Enabled = True
                    Label10.Enabled = True
                Case Else
                    TCONC.Enabled = True
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    HYLEN.Enabled = True


            End Select
            BSLOPE.Focus()
        End If
    End Sub
    Private Sub LoadCustomBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LoadCustomBut.Click
        ' Errors from the dialog and the file read do not propagate; they are inspected through
        ' Err below.
        On Error Resume Next
        CMDialog1Open.Filter = My.Resources.HydroApp__CDS_Files____CDS
        CMDialog1Open.FilterIndex = 1
        CMDialog1Open.DefaultExt = "CDS"
        CMDialog1Open.ShowDialog()
        ' This error number skips straight to label 201, which only restores error handling and
        ' the cursor.
        If Err.Number = 32755 Then GoTo 201
        ' An empty file name ends the handler without touching CDSTITLE or PCUST.
        If CMDialog1Open.FileName = String.Empty Then Exit Sub
        CDSFILN = CMDialog1Open.FileName
        ' CDSTITLE holds the New_CDS marker until the read finishes without error; OK_Click treats
        ' the marker as no storm loaded.
        CDSTITLE = My.Resources.HydroApp_New_CDS
        Err.Clear()

        'Read Custom File and Count Values Entered
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Input reads one delimited value per call into PCUST(0) up to PCUST(PN), stopping early
        ' at end of file, so values past PN are not read. OK_Click compares PCUST(0) with the
        ' selected time interval.
        FileOpen(1, CDSFILN, OpenMode.Input)
        Dim J As Short
        For J = 0 To PN
            Input(1, PCUST(J))
            If EOF(1) Then
                Exit For
            End If
        Next J
        ' On any read error the marker stays and the message is shown; values already read remain
        ' in PCUST.
        If Err.Number = 0 Then
            CDSTITLE = CMDialog1Open.FileName
        Else
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
        End If
        ' FileClose with no arguments closes every file opened with FileOpen.
        FileClose()

201:
        On Error GoTo 0
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click
        Dim ln As Short
        Dim CNV As Object, J As Short
        INeedSaved = True
        ' Right(text, J) starts at the J-th character from the end, so Asc returns that character;
        ' the loop thus tests each character for a double quote, code 34.
        ln = Len(DESCR.Text)
        For J = 1 To ln
            If Asc(VB.Right(DESCR.Text, J)) = 34 Then
                Msg = My.Resources.HydroApp_Cannot_use_quotes_in_descriptions_
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                DESCR.Focus()
                Exit Sub
            End If
        Next J
        ' Checks run in field order; the first failure shows a message, focuses its field and
        ' leaves before anything is written to the record.
        If HHVal(DREA.Text) <= 0 Then
            Msg = My.Resources.HydroApp_Drainage_Area_must_be_greaterthan_0
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            DREA.Focus()
            Exit Sub
        End If

        ' Slope and length feed only the Lag and Kirpich formulas, so only those methods require
        ' them.
        If HHVal(BSLOPE.Text) <= 0 And (LAGG.Checked Or KIRPICH.Checked) Then
            Msg = My.Resources.HydroApp_Basin_slope_must_be_greaterthan_0
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            BSLOPE.Focus()
            Exit Sub
        End If
        If HHVal(HYLEN.Text) <= 0 And (LAGG.Checked Or KIRPICH.Checked) Then
            Msg = My.Resources.HydroApp_Hydraulic_Length_must_be_greaterthan_0
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            HYLEN.Focus()
            Exit Sub
        End If
        ' CN must be above 1 and at most 100, which also keeps 1000 / CN in the Lag formula
        ' finite.
        If HHVal(CNUM.Text) <= 1 Or HHVal(CNUM.Text) > 100 Then
            Msg = My.Resources.HydroApp_Invalid_Curve_Number
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            CNUM.Focus()
            Exit Sub
        End If
        Select Case DISTRIB.Text

            Case My.Resources.HydroApp_Type_I, My.Resources.HydroApp_Type_IA, My.Resources.HydroApp_Type_II, My.Resources.HydroApp_Type_III
                'nothing here
            Case My.Resources.HydroApp_Custom
                'Check for loaded file
                If CDSTITLE = My.Resources.HydroApp_New_CDS Then
                    ' A missing custom storm only warns; with no Exit Sub here, the save
                    ' continues.
                    Msg = My.Resources.HydroApp_WARNING__A_Custom_Design_Storm_has_not_been_loaded_
                    MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                Else
                    ' The first value of the custom file must equal the whole part of the selected
                    ' interval; a file starting with 5 and an interval of "6" is rejected.
                    If CDSTITLE <> My.Resources.HydroApp_New_CDS And PCUST(0) <> VB.Int(HHVal(TIM.Text)) Then 'does not equal
                        Msg = My.Resources.HydroApp_Custom_Design_Storm_time_interval__ & Str(PCUST(0)) & My.Resources.HydroApp__min__The_selected_time_interval_must_match_this_
                        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                        TIM.Focus()
                        Exit Sub
                    End If
                End If

            ' Any text not in the list, including typed text, is rejected.
            Case Else
                Msg = My.Resources.HydroApp_A_valid_Dist__type_must_be_selected__Click_arrow_for_list_of_choices_
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                DISTRIB.Focus()
                Exit Sub
        End Select

        'checkfor valid duration time interval
        If HHVal(TIM.Text) < 1 Or HHVal(TIM.Text) > 120 Then
            ' Typed values from 1 to 120 pass this check, not only the listed ones.
            Msg = My.Resources.Addsbuh_Invalid_Time_Interval_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            TIM.Focus()
            Exit Sub
        End If
        ' From here on, the record at HN is overwritten.
        HYDID(HN) = DESCR.Text

        If HYDID(HN) = String.Empty Then HYDID(HN) = My.Resources.HydroApp__no_description_

        ' The displayed area is converted back to stored units, the inverse of the multiplication
        ' in ADDSBUH_Load.
        AR(HN) = HHVal(DREA.Text) / AreaAc2Ha.Factor
        BS(HN) = HHVal(BSLOPE.Text)
        CN(HN) = HHVal(CNUM.Text)
        HYL(HN).Value = HHVal(HYLEN.Text)
        DIST(HN) = CType(EnumFuncs.StringToEnum(GetType(Enums.EnumDIST), DISTRIB.Text, True), Enums.EnumDIST)
        ' Int keeps only the whole part of the interval, so "7.9" stores 7.
        DUR(HN) = HHVal(VB.Int(CDbl(TIM.Text))) 'HYDDUR(NN)
        STDUR(HN) = 0
        SHF(HN) = 484    'SATURATED HYDR. CONDUCTIVITY

        If LAGG.Checked = True Then
            'COMPUTE LAGG
            CNV = 1000 / CN(HN) - 10
            ' Lag in hours from length (EngValue), CNV and slope as entered. With a length of
            ' 1000, CN 80 and a slope of 4: 251.19 × 2.4035 / 3800 ≈ 0.1589.
            LAG(HN) = HYL(HN).EngValue ^ 0.8 * (CNV + 1) ^ 0.7 / (1900 * BS(HN) ^ 0.5)
            ' TC is 1.67 times the lag. Both are then converted to minutes, and TC is truncated,
            ' not rounded, to one decimal: 0.2653 h becomes 15.92 min, shown as 15.9, and the lag
            ' becomes 9.53 min.
            TC(HN) = CSng(1.67 * LAG(HN))
            LAG(HN) = (LAG(HN) * 60)
            TC(HN) = TC(HN) * 60
            TC(HN) = Fix(TC(HN) * 10) / 10
            TCONC.Text = CStr(TC(HN))
            TcMethod(HN) = Enums.EnumTcMethod.HydroApp_LAG

        ElseIf TR55OPTION.Checked = True Then
            ' TR55 branch: TC comes from the TCONC text and the lag is 0.6 × TC.
            TC(HN) = HHVal(TCONC.Text)
            LAG(HN) = CSng(0.6 * TC(HN))
            ' TPU = (TC + DUR) / 1.7; a TC of 15 and a DUR of 2 give 10. This branch and the
            ' Kirpich and user branches set it.
            TPU = CSng((TC(HN) + DUR(HN)) / 1.7)
            TcMethod(HN) = Enums.EnumTcMethod.HydroApp_TR55

        ElseIf KIRPICH.Checked = True Then
            ' Kirpich TC in minutes, with BS taken as a percent and scaled by 0.01. A length of
            ' 1000 and a slope of 4 give 0.0078 × 204.2 × 3.453 ≈ 5.50, shown as 5.5, with a lag
            ' of 3.3.
            TC(HN) = CSng(0.0078 * HYL(HN).EngValue ^ 0.77 * (BS(HN) * 0.01) ^ -0.385)
            LAG(HN) = CSng(0.6 * TC(HN))
            TPU = CSng((TC(HN) + DUR(HN)) / 1.7)
            TCONC.Text = HHVB6.Format(TC(HN), "0.0")
            TcMethod(HN) = Enums.EnumTcMethod.HydroApp_KIRPICH
        Else
            ' User method: TC is the typed value, which TCONC_Leave keeps at zero or above.
            TC(HN) = HHVal(TCONC.Text)
            LAG(HN) = CSng(0.6 * TC(HN))
            TPU = CSng((TC(HN) + DUR(HN)) / 1.7)
            TcMethod(HN) = Enums.EnumTcMethod.HydroApp_User
        End If

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' SBUHCALC runs only after every record field, TC and LAG have been written for HN.
        SBUHCALC()

        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' Marking HN as an SBUH graph means Cancel_Click no longer clears this record.
        OGR(HN) = Enums.EnumOGR.HydroApp_SBUH_Runoff
        'INITIALIZE  OTHER OPEN GRAPH REGISTERS
        a(HN) = 0 : B(HN) = 0
        ' C(HN) is set to the record's own index, while a and B are reset to 0.
        C(HN) = HN
        'activate compute button
        COMPUTE.Enabled = True
    End Sub
    Private Sub RAIN_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RAIN.Click
        ' The flag makes the next Load skip copying the record into the controls.
        COMP = 1
        EVENTMGR.ShowDialog()
    End Sub
    Private Sub Runoff_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Runoff.Click
        MyOrigin = My.Resources.HydroApp_SBUH
        COMP = 1
        COMPC.ShowDialog()
        CNUM.Focus()
    End Sub
    Private Sub TCONC_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TCONC.Enter
        AutoSelectText(TCONC)
        EDITHYD()
    End Sub
    Private Sub TCONC_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TCONC.Leave
        ' A negative value becomes 0 before normalizing; unlike the other numeric fields, zero is
        ' kept.
        If HHVal(TCONC.Text) < 0 Then TCONC.Text = "0"
        TCONC.Text = CStr(HHVal(TCONC.Text))
    End Sub
    Private Sub TIM_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TIM.Enter
        ' TIM has no Leave normalization; OK_Click checks its range and uses its whole part.
        EDITHYD()
    End Sub
    Private Sub TR55COMPBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TR55COMPBUT.Click
        ' The flag is set before the TR55 dialog, and focus then moves to the time interval.
        COMP = 1
        MyOrigin = My.Resources.HydroApp_SBUH
        TR55.ShowDialog()
        TIM.Focus()

    End Sub
    Private Sub TR55OPTION_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TR55OPTION.CheckedChanged
        ' TR55 method: the TC box is locked and the TR55 button enabled, and slope and length are
        ' switched off because only Lag and Kirpich use them.
        If eventSender.Checked Then
            EDITHYD()

            Select Case True


                Case TR55OPTION.Checked
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = True
                    BSLOPE.Enabled = False
                    HYLEN.Enabled = False
                    Label8.Enabled = False
                    Label10.Enabled = False

                Case Else
                    TCONC.Enabled = True
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = False
                    HYLEN.Enabled = False


            End Select
        End If
    End Sub
    Private Sub USER_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles USER.CheckedChanged
        ' User method: only the TC box is editable, and focus moves to it.
        If eventSender.Checked Then
            EDITHYD()
            Select Case True

                Case USER.Checked
                    TCONC.Enabled = True
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = False
                    HYLEN.Enabled = False
                    Label8.Enabled = False
                    Label10.Enabled = False
                Case Else
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    HYLEN.Enabled = True


            End Select
            TCONC.Focus()
        End If
    End Sub
End Class
