' A form for entering and editing a manual hydrograph for hydrograph number HN at return-period
' index FIndex, working directly on the shared arrays H, DUR, Vol, QPK and TPK. TABLEGRID rebuilds
' a three-column table (point, time, outflow) from H and binds it to the grid. The multiplier,
' time-step, clear, paste, import and frequency actions all change H, DUR or FIndex and then call
' TABLEGRID to redraw. OK_Click writes the grid back through UpdateValues, recomputes volume, peak
' and time to peak, and marks HN as manual or empties it. Flows are stored divided by
' FlowCfs2Cms.Factor and shown multiplied by it.
#Region "Imports"

Option Strict Off
Option Explicit On

Imports C1.Win.C1TrueDBGrid

#End Region

Friend Class ADDMAN
  Inherits Form
  ''' <summary>
  ''' Copy buffer of PN + 1 flows in stored units, filled by COPYBUT and read by PASTEBUT; PASTEBUT
  ''' is enabled only after a copy, so the buffer is already sized when it is read.
  ''' </summary>
  Private CutHydMan() As Single
  ''' <summary>
  ''' Data source of the grid; column 2 holds outflow text in display units, and UpdateValues reads
  ''' the flows back from it.
  ''' </summary>
  Public TableArray As New DataTable
  ''' <summary>
  ''' List position i matches FIndex i + 1, because FIndex is 1-based.
  ''' </summary>
  Public Frequency As New List(Of RadioButton)
  'changed order of above radio button controls so index matches frequency index, not really needed now, but easier to leave this way

  Private Sub TABLEGRID()

    Dim EditRow As DataRow
    Dim I, J As Short

    Dim Style1 As C1.Win.C1TrueDBGrid.Style

    Cursor = Cursors.WaitCursor

    Me.TableArray.Clear()
    Me.TableArray.Columns.Clear()

    'Set/reset table columns
    TableArray.Columns.Add(My.Resources.HydroApp_Point + vbCrLf + My.Resources.HydroApp_No_)
    ' A step of 11 minutes or less is shown in minutes; a longer step is shown in hours.
    If DUR(HN) <= 11 Then
      TableArray.Columns.Add(My.Resources.HydroApp_Time + vbCrLf + My.Resources.HydroApp__min_)
    Else
      TableArray.Columns.Add(My.Resources.HydroApp_Time + vbCrLf + My.Resources.HydroApp__hrs_)
    End If

    TableArray.Columns.Add(My.Resources.HydroApp_Outflow + vbCrLf + String.Format(My.Resources.HydroApp_format_p0p, FlowCfs2Cms.Unit))


    For I = 0 To PN
      EditRow = TableArray.NewRow
      For J = 0 To 2
        Select Case J
          Case 0
            EditRow(J) = Str(I)
          Case 1
            If DUR(HN) <= 11 Then
              EditRow(J) = HHVB6.Format(I * DUR(HN), "0")
            Else
              ' For example, with DUR = 15 minutes, row 4 shows 4 / 60 * 15 = 1.00 hours.
              EditRow(J) = HHVB6.Format((I / 60 * DUR(HN)), "0.00")
            End If
          Case 2
            ' Zero or negative flows appear as "-" instead of a number.
            If H(I, HN, FIndex) <= 0 Then
              EditRow(J) = "-"
            Else
              ' SI flows get four decimals and US Customary flows get two, but both use the same
              ' factor.
              If UnitConvertersManager.IsSI Then
                EditRow(J) = HHVB6.Format(H(I, HN, FIndex) * FlowCfs2Cms.Factor, "0.0000")
              Else
                EditRow(J) = HHVB6.Format(H(I, HN, FIndex) * FlowCfs2Cms.Factor, "0.00")
              End If
            End If

        End Select
      Next J
      TableArray.Rows.Add(EditRow)
    Next I
    ' The grid width, less 80, is split equally over the three columns.
    TDBGrid1.DefColWidth = ((TDBGrid1.Width - 80) / 3)

    TDBGrid1.SetDataBinding(TableArray, "")
    TDBGrid1.Rebind(True)
    TDBGrid1.Splits(0).ColumnCaptionHeight = 50
    ' Only the outflow column stays editable.
    TDBGrid1.Splits(0).DisplayColumns(0).Locked = True
    TDBGrid1.Splits(0).DisplayColumns(1).Locked = True

    For J = 0 To 2
      TDBGrid1.Splits(0).DisplayColumns(J).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Center
      TDBGrid1.Splits(0).DisplayColumns(J).HeadingStyle.VerticalAlignment = AlignVertEnum.Center
    Next J

    'Create a color style
    Style1 = New C1.Win.C1TrueDBGrid.Style()
    Style1.HorizontalAlignment = AlignHorzEnum.Center
    Style1.VerticalAlignment = AlignVertEnum.Center
    TDBGrid1.AddCellStyle(CellStyleFlag.AllCells, Style1)
    Application.DoEvents()
    TDBGrid1.MoveFirst()
    Cursor = Cursors.Default
  End Sub
  ''' <summary>
  ''' Commits the cell being edited into TableArray, then replaces each negative outflow with "0",
  ''' showing one message for each such row. It then stores every row in H divided by the unit
  ''' factor.
  ''' </summary>
  Private Sub UpdateValues()
    'Update the current values with what is in the data window

    Dim I, J As Short

    TDBGrid1.Update()

    ' An index past the active frequency count IDF falls back to 2.
    If FIndex > IDF Then FIndex = 2

    For I = 0 To PN
      If HHVal(TableArray.Rows(I).Item(2)) < 0 Then
        TableArray.Rows(I).Item(2) = "0"
        Msg = My.Resources.addman_Invalid_values_were_found__Q_s_must_be_greaterthan_0_
        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Invalid_Value_s_)
      End If
    Next I
    J = 2
    For I = 0 To PN
      H(I, HN, FIndex) = HHVal(TableArray.Rows(I).Item(J)) / FlowCfs2Cms.Factor
    Next I

    ' Copy is enabled only once the grid values have been written into H.
    COPYBUT.Enabled = True

  End Sub
  ''' <summary>
  ''' Accepts a multiplier from 0 to 100 and scales points 1 to PN - 1 only, so points 0 and PN keep
  ''' their values; for example, 2 turns 10 into 20. MULT then returns to 1, and Graph stays off
  ''' until OK recomputes the peak.
  ''' </summary>
  Private Sub ApplyMult_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ApplyMult.Click

    Dim A As Short

    If HHVal(MULT.Text) < 0 Or HHVal(MULT.Text) > 100 Then
      Msg = My.Resources.addman_Invalid_Multiplier_
      MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
      MULT.Focus()
      Exit Sub
    End If

    Cursor = Cursors.WaitCursor

    For A = 1 To PN - 1
      H(A, HN, FIndex) = H(A, HN, FIndex) * HHVal(MULT.Text)
    Next A

    TABLEGRID()

    MULT.Text = "1"
    GRAPH.Enabled = False
    Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' Accepts an interval from 1 to 120 and drops its fraction, so 7.8 becomes 7. Only DUR changes;
  ''' the flows per point stay the same, so the time column and the volume computed by OK change.
  ''' </summary>
  Private Sub ApplyTime_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ApplyTime.Click

    If HHVal(TIM2.Text) < 1 Or HHVal(TIM2.Text) > 120 Then
      Msg = My.Resources.HydroApp_Invalid_Time_Interval_
      MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
      TIM2.Focus()
      Exit Sub
    End If

    DUR(HN) = CShort(HHVal(CStr(Int(CDbl(TIM2.Text)))))
    If DUR(HN) <= 0 Then DUR(HN) = 6
    Cursor = Cursors.WaitCursor
    TABLEGRID()

    GRAPH.Enabled = False
    Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' Sets the Cancel result, ends grid editing, closes the form and reactivates the main menu form.
  ''' </summary>
  Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click

    DialogResult = DialogResult.Cancel
    TDBGrid1.EditActive = False
    MyBase.Close()
    mainmen1.GetCurrentInstance.ActivateMainmen1(eventSender, eventArgs)
  End Sub

  ''' <summary>
  ''' After a Yes answer, zeroes points 1 to PN - 1 for the current frequency and resets its volume,
  ''' peak and time to peak.
  ''' </summary>
  Private Sub CLEER_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CLEER.Click

    Dim A As Short

    Msg = String.Format(My.Resources.addman_Clear_Hydrograph_table_for__0__yr_Return_Period_, GetReturnPeriod(FIndex))
    Beep()
    If MsgBox(Msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.HydroApp_Clear_Table) <> MsgBoxResult.Yes Then
      Cursor = Cursors.Default
      CLEER.Focus()
      Exit Sub
    End If
    Cursor = Cursors.WaitCursor

    For A = 1 To PN - 1
      H(A, HN, FIndex) = 0
    Next A
    If DUR(HN) <= 0 Then DUR(HN) = 6

    Vol(HN, FIndex).EngValue = 0
    QPK(HN, FIndex).EngValue = 0
    TPK(HN, FIndex) = 0

    Cursor = Cursors.Default
    TABLEGRID()
  End Sub

  ''' <summary>
  ''' Copies all PN + 1 values from H, not from the grid, so edits that UpdateValues has not yet
  ''' committed are not included.
  ''' </summary>
  Private Sub COPYBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles COPYBUT.Click

    Dim A As Short

    Cursor = Cursors.WaitCursor

    ReDim CutHydMan(PN)

    For A = 0 To PN
      CutHydMan(A) = H(A, HN, FIndex)
    Next A
    PASTEBUT.Enabled = True
    Cursor = Cursors.Default
    Msg = My.Resources.addman_Hydrograph_copied_
    Beep()
    MsgBox(Msg, MsgBoxStyle.OkOnly, My.Resources.addman_Copy_Hydrograph)

  End Sub
  Private Sub DESCR_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DESCR.Enter

    AutoSelectText(DESCR)
  End Sub

  ''' <summary>
  ''' Centres the form on the primary screen, fills the interval choices, and gives DUR a default of
  ''' 6 when it is 0. It then enables each frequency button from ACTIVEP before drawing the table.
  ''' </summary>
  Private Sub ADDMAN_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    Dim I As Short

    SetBounds(VB6Compatability.TwipsToPixelsX((VB6Compatability.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6Compatability.PixelsToTwipsX(Width)) / 2), VB6Compatability.TwipsToPixelsY((VB6Compatability.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6Compatability.PixelsToTwipsY(Height)) / 2), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

    TIM2.Items.Clear()
    TIM2.Items.Add("1")
    TIM2.Items.Add("2")
    TIM2.Items.Add("3")
    TIM2.Items.Add("5")
    TIM2.Items.Add("6")
    TIM2.Items.Add("10")
    TIM2.Items.Add("12")
    TIM2.Items.Add("15")
    TIM2.Items.Add("20")
    TIM2.Items.Add("30")
    TIM2.Items.Add("60")

    HydNo.Text = Str(HN)
    DESCR.Text = HYDID(HN)

    If DUR(HN) = 0 Then DUR(HN) = 6
    TIM2.Text = Str(DUR(HN))
    MULT.Text = "1"

    For I = 1 To IDF
      Frequency(I - 1).Enabled = ACTIVEP(I)
    Next
    ' Checking this button can raise CheckedChanged, which also calls TABLEGRID.
    Frequency(FIndex - 1).Checked = True

    PASTEBUT.Enabled = False
    COPYBUT.Enabled = False
    GRAPH.Enabled = False
    TABLEGRID()

    DESCR.Focus()
  End Sub

  Private Sub Frequency_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Frequency_0.CheckedChanged, _Frequency_1.CheckedChanged, _Frequency_2.CheckedChanged, _Frequency_3.CheckedChanged, _Frequency_4.CheckedChanged, _Frequency_5.CheckedChanged, _Frequency_6.CheckedChanged, _Frequency_7.CheckedChanged

    ' This fires for the button being unchecked too, so only the newly checked one reloads the
    ' grid; and for the designer's checked button, before the list is filled, which is skipped.
    If eventSender.Checked And Frequency.Contains(eventSender) Then
      ' Converts the 0-based list position into the 1-based FIndex.
      FIndex = CShort(Frequency.IndexOf(eventSender) + 1)
      TABLEGRID()
    End If
  End Sub
  Private Sub GRAPH_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GRAPH.Click
    HYDPLOT.ShowDialog()
  End Sub

  ''' <summary>
  ''' Reads a CSV or text file whose first field marks hours or minutes and whose second field must
  ''' contain the current flow unit. These are followed by pairs of time and flow. The step comes
  ''' from the time on row 1, and OK_Click is then run to commit the hydrograph and recompute it.
  ''' </summary>
  Private Sub IMPORTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IMPORTBUT.Click

    Dim I, J As Short
    Dim TIME As Single
    Dim Flow(PN) As Single
    Dim Stp As Short
    Dim Garbage As String = String.Empty
    Dim UseHr As Boolean

    CMDialog1Open.FileName = String.Empty
    ' This stays in force while the open dialog is shown, so a cancelled dialog can be detected
    ' below.
    On Error Resume Next
    CMDialog1Open.Title = String.Empty
    CMDialog1Open.Filter = My.Resources.addman__csv_Files____csv__txt_Files____txt
    CMDialog1Open.FilterIndex = 1
    CMDialog1Open.DefaultExt = "csv"
    CMDialog1Open.ShowDialog()

    Refresh()
    If Err.Number = 32755 Then
      Exit Sub
    End If

    If CMDialog1Open.FileName = String.Empty Then Exit Sub

    On Error GoTo 1001

    FileOpen(1, CMDialog1Open.FileName, OpenMode.Input)

    Input(1, Garbage)
    If Garbage.Contains(My.Resources.HydroApp_hr) Then
      UseHr = True
    Else
      UseHr = False
    End If
    Input(1, Garbage)

    ' A unit mismatch is reported as US Customary when the header mentions cfs, and as SI
    ' otherwise.
    If Not Garbage.Contains(FlowCfs2Cms.Unit) Then
      If Garbage.Contains(My.Resources.HydroApp_cfs) Then
        Msg = String.Format(My.Resources.mainmenu__0__is_in_US_Customary_units__You_must_first_change_the_system_units_to_US_Customary_from_the_Options_menu_, CMDialog1Open.FileName)
        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.mainmenu_Incompatible_Units)
        FileClose()
      Else
        Msg = String.Format(My.Resources.mainmenu__0__is_in_SI_units__You_must_first_change_the_system_units_to_SI_from_the_Options_menu_, CMDialog1Open.FileName)
        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.mainmenu_Incompatible_Units)
        FileClose()
      End If
      Exit Sub
    End If

    I = 0
    ' Reads at most PN + 1 rows. The time on the second row (I = 1) sets the step, e.g. 0.25 hr
    ' becomes 15 min.
    Do While Not (EOF(1) Or I > PN)
      Input(1, TIME)
      Input(1, Flow(I))
      If I = 1 Then
        If UseHr Then
          ' A time in hours is converted to whole minutes.
          Stp = CShort(TIME * 60)
        Else
          Stp = CShort(TIME)
        End If
      End If
      I = I + 1
    Loop
    FileClose()
    ' The flows and the step are taken only once the whole file has been read.
    For J = 0 To I - 1
      ' Points beyond the last row read keep their previous values.
      H(J, HN, FIndex) = Flow(J) / FlowCfs2Cms.Factor
    Next J
    ' With only one row there is no second time, so DUR is left unchanged.
    If I > 1 Then DUR(HN) = Stp
    TIM2.Text = Str(DUR(HN))
    Cursor = Cursors.Default
    Application.DoEvents()
    TABLEGRID()
    OK_Click(Ok, New EventArgs())
    Cursor = Cursors.Default
    Msg = My.Resources.addman_Import_Complete_
    Beep()
    MsgBox(Msg, MsgBoxStyle.OkOnly, My.Resources.addman_Import_Hydrograph)
    Exit Sub
1001:
    FileClose()
    Cursor = Cursors.Default
    MsgBox(Err.Description, MsgBoxStyle.Critical, My.Resources.addman_Import_Hydrograph)
    On Error GoTo 0
  End Sub

  ''' <summary>
  ''' Cancel stays disabled from here until OK_Click enables it again.
  ''' </summary>
  Private Sub MULT_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MULT.Enter

    AutoSelectText(MULT)
    Cancel.Enabled = False
  End Sub

  Private Sub OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click

    Dim I, DESCLEN As Short

    INeedSaved = True

    DESCLEN = Len(DESCR.Text)
    For I = 1 To DESCLEN
      If Asc(Strings.Right(DESCR.Text, I)) = 34 Then 'quotes
        Msg = My.Resources.HydroApp_Cannot_use_quotes_in_descriptions_
        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
        DESCR.Focus()
        Exit Sub
      End If
    Next I

    Cursor = Cursors.WaitCursor

    If DUR(HN) <= 0 Then DUR(HN) = 6

    UpdateValues()
    If FIndex > IDF Then FIndex = 2

    Vol(HN, FIndex).EngValue = 0
    QPK(HN, FIndex).EngValue = 0
    TPK(HN, FIndex) = 0

    ' Volume is the sum of flows at points 0 to PN - 1 times DUR * 60; for example, flows 0, 10,
    ' 20 and 0 with DUR 6 give 30 * 360 = 10800. Only a strictly greater flow replaces the peak,
    ' so a tie keeps the earliest point, and TPK is I * DUR in minutes.
    For I = 0 To PN - 1
      Vol(HN, FIndex).EngValue = Vol(HN, FIndex).EngValue + H(I, HN, FIndex) * DUR(HN) * 60
      If H(I, HN, FIndex) > QPK(HN, FIndex).EngValue Then
        QPK(HN, FIndex).EngValue = H(I, HN, FIndex)
        TPK(HN, FIndex) = CShort(I * DUR(HN))
      End If
    Next I

    FI = FIndex
    SCS.CalcCenterOfMass(HN)

    ' Every generation parameter for HN is zeroed or set to NONE, whatever the peak.
    AR(HN) = 0
    CN(HN) = 0
    BS(HN) = 0
    HYL(HN).EngValue = 0
    DIST(HN) = Enums.EnumDIST.NONE
    TcMethod(HN) = Enums.EnumTcMethod.NONE
    TC(HN) = 0
    STDUR(HN) = 0
    RLF(HN) = 0
    ALF(HN) = 0
    a(HN) = 0
    B(HN) = 0

    ' A positive peak keeps the description and marks HN as manual. Otherwise the slot is emptied
    ' and DUR is set to 0, which Load later turns back into 6.
    If QPK(HN, FIndex).EngValue > 0 Then
      HYDID(HN) = DESCR.Text
      If HYDID(HN) = String.Empty Then HYDID(HN) = My.Resources.HydroApp__no_description_

      OGR(HN) = Enums.EnumOGR.HydroApp_Manual

      C(HN) = HN

    Else
      HYDID(HN) = String.Empty
      OGR(HN) = Enums.EnumOGR.NONE
      C(HN) = 0
      DUR(HN) = 0
    End If
    TABLEGRID()

    CLEER.Enabled = True
    Cancel.Enabled = True
    GRAPH.Enabled = True
    Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' Overwrites all PN + 1 points of the current frequency with the copy buffer; Graph stays off
  ''' until OK recomputes the peak.
  ''' </summary>
  Private Sub PASTEBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PASTEBUT.Click

    Dim A As Short

    If FIndex > IDF Then FIndex = 2

    Cursor = Cursors.WaitCursor

    For A = 0 To PN
      H(A, HN, FIndex) = CutHydMan(A)
    Next A
    TABLEGRID()
    Cursor = Cursors.Default
    Msg = My.Resources.addman_Hydrograph_paste_complete_
    Beep()
    MsgBox(Msg, MsgBoxStyle.OkOnly, My.Resources.addman_Paste_Hydrograph)
    GRAPH.Enabled = False
  End Sub
End Class
