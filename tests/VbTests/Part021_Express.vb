Imports System.Linq
Imports System.Windows.Forms
Imports Xunit
Imports Express
Imports R = Express.My.Resources.Resources

''' <summary>
''' Starts Express through its own Sub Main and runs a job inside its message loop, on its main screen. A message
''' box or dialog that a job opens unasked fails the test (it is closed, so the run goes on); answer acts on the
''' dialogs the job expects, as the user would, and returns True for each one it took.
''' </summary>
Friend Module Part021_Run

    Public Sub RunInExpress(ByVal body As Action(Of Express.MainMenu), Optional ByVal allowedCaption As String = Nothing, Optional ByVal answer As Func(Of Form, Boolean) = Nothing)
        Dim failure As Exception = Nothing
        Dim dialogs As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread. A modal dialog or message box runs its own
        ' message loop, so ticks keep arriving every 300 ms while the body is blocked in one. This
        ' is how dialogs opened from the body get answered or closed.
        Dim watchdog As New Timer With {.Interval = 300}
        AddHandler watchdog.Tick, Sub(s, e)
                                      ' OpenForms is copied with ToArray because closing a form
                                      ' inside this loop changes the collection being walked.
                                      For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                          ' The main window and the splash screen belong to the
                                          ' run itself, so they are never answered, recorded or
                                          ' closed here.
                                          If TypeOf f Is ExpressForm OrElse TypeOf f Is SplashScreen Then Continue For
                                          ' A True from answer means the callback has dealt with
                                          ' the window, so it is neither recorded nor closed. A
                                          ' window it leaves open is offered to answer again on
                                          ' the next tick.
                                          If answer IsNot Nothing AndAlso answer(f) Then Continue For
                                          ' The record holds the window's type, caption and the
                                          ' text of its top-level controls, so the failure shows
                                          ' what was asked. VB compares a Nothing string as empty,
                                          ' so when allowedCaption is omitted a window with an
                                          ' empty caption is not recorded.
                                          If f.Text <> allowedCaption Then dialogs.Add(f.GetType().Name & " " & f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                          ' Allowed and recorded windows alike are closed, so a
                                          ' blocking message box cannot hold the run open and the
                                          ' body goes on.
                                          f.Close()
                                      Next
                                  End Sub
        Dim handler As EventHandler = Nothing
        ' Idle fires again and again, so the handler removes itself first. Otherwise the body
        ' would start anew on every idle pass of the loop.
        handler = Sub(s, e)
                      RemoveHandler Application.Idle, handler
                      ' First throws if no main form is open. By the first idle pass the main
                      ' form's loop is running, so the form is there.
                      Dim host As ExpressForm = Application.OpenForms.OfType(Of ExpressForm)().First()
                      watchdog.Start()
                      Try
                          ' Lets pending messages of the freshly shown main screen, such as
                          ' painting, be handled before the body touches its controls.
                          Application.DoEvents()
                          body(host.Screen)
                      Catch ex As Exception
                          ' The exception is kept rather than thrown here, so that the timer is
                          ' stopped, the host is closed and Main can return.
                          failure = ex
                      End Try
                      ' With the timer stopped first, windows shown while the application shuts
                      ' down are neither answered nor recorded. Closing the main form ends the
                      ' message loop that Main runs.
                      watchdog.Stop()
                      host.Close()
                  End Sub
        ' This is registered before Main starts, so the body begins at the first idle moment of
        ' the application's own loop.
        AddHandler Application.Idle, handler
        ' This blocks until the main form closes, and the whole body runs inside this call.
        Module1.Main()
        ' Throwing failure itself again would reset its stack trace. Putting its ToString in a new
        ' exception's message keeps the place where it was thrown.
        If failure IsNot Nothing Then Throw New Exception(failure.ToString())
        ' This runs after the body's failure check, so a thrown assertion is reported ahead of any
        ' unexpected windows.
        Assert.Empty(dialogs)
    End Sub

    ''' <summary>Types the values into column 2 of the input grid, from row 1 down ("" leaves a row as it is).</summary>
    Public Sub Type(ByVal screen As Express.MainMenu, ByVal ParamArray values() As String)
        ' values(0) goes to row 1, so an argument's position is its grid row. In Culvert, "100"
        ' lands in row 1 and "110" in row 12.
        For r As Integer = 1 To values.Length
            ' An empty string keeps the row's current text. This lets a test change one input by
            ' passing empty strings for the rows above it.
            If values(r - 1) <> "" Then screen.Grid.EditCell(r, 2, values(r - 1))
        Next r
    End Sub

    Public Function Cell(ByVal screen As Express.MainMenu, ByVal row As Integer, ByVal col As Integer) As Single
        ' Reads the result grid's text at row, col and converts it with HHVal. After Culvert, row
        ' 3 column 0 gives 10.
        Return HHVal(screen.GridCR.TextMatrix(row, col))
    End Function

    ''' <summary>The text boxes of a window in the order the user reads them: by rows, left to right.</summary>
    Public Function Boxes(ByVal f As Control) As List(Of TextBox)
        ' Screen coordinates are used so that boxes in different containers still sort by where
        ' they appear: by Y first, so rows run top to bottom, then by X within a row. Tests index
        ' this list, so a layout change that moves a box shifts every index after it.
        Return Inside(Of TextBox)(f).OrderBy(Function(b) b.PointToScreen(Drawing.Point.Empty).Y).ThenBy(Function(b) b.PointToScreen(Drawing.Point.Empty).X).ToList()
    End Function

    ''' <summary>The controls of type T at any depth in c.</summary>
    Public Function Inside(Of T As Control)(ByVal c As Control) As List(Of T)
        ' The search is depth first, and each control is added before the controls nested inside
        ' it.
        Dim all As New List(Of T)
        For Each child As Control In c.Controls
            If TypeOf child Is T Then all.Add(CType(child, T))
            all.AddRange(Inside(Of T)(child))
        Next
        Return all
    End Function

    ''' <summary>Clicks the button of a window (a message box too) whose caption is text.</summary>
    Public Sub Press(ByVal f As Control, ByVal text As String)
        ' The access-key ampersand is removed before comparing, so "&Yes" matches "Yes". First
        ' throws if no button has the caption, which fails the test right there.
        Inside(Of Button)(f).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    ''' <summary>Opens the cell's editor as a double click does and clicks its "..." button.</summary>
    Public Sub CellButton(ByVal m As Express.MainMenu, ByVal row As Integer)
        ' The grid must accept keyboard and mouse editing before StartEdit opens the editor. The
        ' "..." button is then searched for inside the grid, where the open editor puts it.
        m.Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        m.Grid.StartEdit(row, 2, Nothing)
        Press(m.Grid, "...")
    End Sub

    Public Sub Culvert(ByVal m As Express.MainMenu)
        ' Row 1 reads back as INVD (see the round-trip test), and row 6 picks the circular shape.
        ' Row 12 is the 110 that the dark-red test lowers to 101. Rows 15 to 17 give 10, 30 and
        ' 10, and rows 3 and 5 of column 0 in the results then hold 10 and 30.
        Type(m, "100", "60", "1", "", "24", R.ExpressApp_Circular, "", "1", "0.012", "", "", "110", "30", "50", "10", "30", "10")
        m.RunBut.PerformClick()
    End Sub

End Module

''' <summary>
''' Tests in one xUnit collection run one after another, never in parallel. Every class here starts
''' the same application with its shared module state and message loop, so all of them share this
''' collection.
''' </summary>
<Collection("Express")>
Public Class Part021_Calculations

    <Fact>
    Public Sub Culvert_rating_gives_rising_headwater()
        RunInExpress(Sub(m)
                         Culvert(m)
                         ' CurrentCalc is True once a run has left results standing; the
                         ' refused-range test expects False after its rejected run.
                         Assert.True(CurrentCalc(Sc))
                         ' The precision argument 2 makes Equal compare after rounding both values
                         ' to two decimals.
                         Assert.Equal(10.0F, Cell(m, 3, 0), 2)
                         Assert.Equal(30.0F, Cell(m, 5, 0), 2)
                         ' Row 5 (column 0 value 30) must have a larger column 9 value than row 3
                         ' (column 0 value 10).
                         Assert.True(Cell(m, 5, 9) > Cell(m, 3, 9))
                         Assert.True(HGJ(Sc).EngValue > INVU(Sc).EngValue)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Culvert_under_tailwater_takes_its_inlet_stage_from_the_energy_balance()
        RunInExpress(Sub(m)
                         ' The layout is that of Culvert, with 200 in row 2, 0.1 in row 3, 0.024
                         ' in row 9, rows 15 to 17 set to 5, 15 and 5, and an 18th row of 101.5.
                         Type(m, "100", "200", "0.1", "", "24", R.ExpressApp_Circular, "", "1", "0.024", "", "", "110", "30", "50", "5", "15", "5", "101.5")
                         m.RunBut.PerformClick()
                         ' 5 cfs under a 101.5 tailwater: 200 ft of friction at Sf 0.0018 (0.36 ft) plus the velocity
                         ' head given back (0.01 ft) put the inlet at 101.87, above the tailwater.
                         Assert.Equal(5.0F, Q(1).EngValue, 2)
                         ' The band around 101.87 leaves room for rounding in the friction loss
                         ' and the velocity head.
                         Assert.InRange(HGU(1).EngValue, 101.8F, 101.95F)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Culvert_zoom_button_ends_the_zoom_it_started()
        RunInExpress(Sub(m)
                         Culvert(m)
                         ' The first click starts a zoom and the second ends it, after which the
                         ' form's cursor must be back to Default.
                         m.ZOOMBUT.PerformClick()
                         m.ZOOMBUT.PerformClick()
                         Assert.Equal(Cursors.Default, m.Cursor)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Culvert_curve_is_dark_red_from_the_first_point_whose_headwater_is_above_the_top()
        RunInExpress(Sub(m)
                         Culvert(m)
                         ' Row 12 was 110 in Culvert. Setting it to 101 puts it below every
                         ' headwater of the run.
                         m.Grid.EditCell(12, 2, "101")
                         m.PCBut.Checked = True
                         m.REDRAW.PerformClick()
                         ' Every headwater is above the lowered top: the segment from the first point is dark red too.
                         Dim bmp As New Drawing.Bitmap(m.Pic1.Image)
                         ' Maps the midpoint of the first segment from plot scale to pixels as
                         ' (value − ScaleLeft) / ScaleWidth × bitmap width. For example, a value
                         ' of 7.5 on a scale starting at 0 and 30 wide, on a 600-pixel image,
                         ' lands at pixel 150. y is mapped the same way with ScaleTop and
                         ' ScaleHeight.
                         Dim x As Integer = CInt(((Q(1).EngValue + Q(2).EngValue) / 2 - m.Pic1.ScaleLeft) / m.Pic1.ScaleWidth * bmp.Width)
                         Dim y As Integer = CInt(((HGE(1).EngValue + HGE(2).EngValue) / 2 - m.Pic1.ScaleTop) / m.Pic1.ScaleHeight * bmp.Height)
                         ' A 5 by 5 block around the computed pixel (offsets −2 to 2) is searched,
                         ' so a line drawn a pixel or two off the exact spot still counts.
                         Assert.Contains(Drawing.Color.FromArgb(153, 0, 0).ToArgb(), From dx In Enumerable.Range(-2, 5) From dy In Enumerable.Range(-2, 5) Select bmp.GetPixel(x + dx, y + dy).ToArgb())
                     End Sub)
    End Sub

    <Fact>
    Public Sub Culvert_range_of_more_than_100_flows_is_refused()
        RunInExpress(Sub(m)
                         ' Flows from 10 to 500 in steps of 0.01 make (500 − 10) / 0.01 = 49,000
                         ' steps, far more than 100.
                         Type(m, "100", "60", "1", "", "24", R.ExpressApp_Circular, "", "1", "0.012", "", "", "110", "30", "50", "10", "500", "0.01")
                         m.RunBut.PerformClick()
                         ' allowedCaption lets the data-error message pass without failing the
                         ' test, and the refused run must leave no result standing.
                         Assert.False(CurrentCalc(Sc))
                     End Sub, allowedCaption:=R.ExpressApp_Data_Error)
    End Sub

    <Fact>
    Public Sub Channel_known_flow_gives_normal_depth()
        RunInExpress(Sub(m)
                         m.TaskBut1.PerformClick()
                         m.RadioButton2.Checked = True
                         ' The trapezoid's figures used below come from this input: 4 is the
                         ' bottom width, "2; 2" the side slopes, 0.5 the slope that enters the
                         ' check as 0.005, 0.025 the roughness, and 50 the known flow.
                         Type(m, "", "4", "2; 2", "3", "100", "0.5", "0.025", R.ExpressApp_Known_Q, "50")
                         m.RunBut.PerformClick()
                         Dim y As Double = ChDepth(1).EngValue
                         ' A trapezoid with bottom 4 and 2:1 sides has area (4 + 2y)·y and wetted
                         ' perimeter 4 + 2y·√(1 + 2²) = 4 + 2y·√5.
                         Dim a As Double = (4 + 2 * y) * y
                         Dim p As Double = 4 + 2 * y * Math.Sqrt(5)
                         ' Manning's equation in feet, 1.486 / n · A · (A / P)^(2/3) · √S,
                         ' evaluated at the computed depth, must give back the 50 that was typed,
                         ' within 1 %.
                         Assert.InRange(1.486 / 0.025 * a * (a / p) ^ (2 / 3.0) * Math.Sqrt(0.005), 49.5, 50.5)
                         ' Critical depth must lie below the normal depth found for this flow.
                         Assert.True(ChYc(1).EngValue < y)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Channel_switched_to_Q_vs_Depth_takes_at_most_50_increments()
        RunInExpress(Sub(m)
                         m.TaskBut1.PerformClick()
                         m.RadioButton2.Checked = True
                         ' 75 is typed as the known flow, and then the mode is switched. The value
                         ' must be capped at 50, both in the grid row and in the stored increment.
                         m.Grid.EditCell(8, 2, R.ExpressApp_Known_Q)
                         m.Grid.EditCell(9, 2, "75")
                         m.Grid.EditCell(8, 2, R.MainMenu_Q_vs_Depth)
                         Assert.Equal("50", m.Grid.TextMatrix(9, 2))
                         Assert.Equal(50.0F, CHANNEL_ChQINCR(CHANNEL_RADIO))
                     End Sub)
    End Sub

    <Fact>
    Public Sub Inlet_on_grade_splits_flow_into_captured_and_bypass()
        RunInExpress(Sub(m)
                         m.TaskBut2.PerformClick()
                         m.RadioButton6.Checked = True
                         ' This is an on-grade inlet, and the last row gives a known flow of 5.
                         Type(m, "", R.MainMenu_On_grade, "10", "6", "", "", "", "2", "0.083", "0.02", "", "2", "2", "0.016", R.ExpressApp_Known_Q, "5")
                         m.RunBut.PerformClick()
                         Assert.True(InCurrentCalc(Sc))
                         Dim captured As Single = InlQC(1).EngValue
                         ' Part of the flow, but not all of it, is captured, and captured plus
                         ' bypass must add back up to the 5 that was typed.
                         Assert.InRange(captured, 0.1F, 5.0F)
                         Assert.Equal(5.0F - captured, InlQBY(1).EngValue, 2)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Slotted_inlet_on_grade_longer_than_it_needs_captures_all_flow()
        RunInExpress(Sub(m)
                         m.TaskBut2.PerformClick()
                         m.RadioButton11.Checked = True
                         ' 2 cfs on a 2 % gutter, Sx 0.02, n 0.016 needs a 31 ft slot; this one is 40 ft.
                         Type(m, "", R.MainMenu_On_grade, "", "", "", "0.15", "40", "", "", "0.02", "", "2", "2", "0.016", R.ExpressApp_Known_Q, "2")
                         ' The inputs are a slot of 40, Sx 0.02, n 0.016, and 2 cfs in the last
                         ' row.
                         m.RunBut.PerformClick()
                         Assert.True(InCurrentCalc(Sc))
                         ' A slot longer than it needs to be captures all 2 cfs, and nothing
                         ' bypasses, within three decimals.
                         Assert.Equal(2.0F, InlQC(1).EngValue, 3)
                         Assert.Equal(0.0F, InlQBY(1).EngValue, 3)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Inlet_length_or_grate_length_typed_as_zero_is_designed_and_the_old_one_is_not_kept()
        RunInExpress(Sub(m)
                         m.TaskBut2.PerformClick()
                         m.RadioButton6.Checked = True
                         ' Typing 10 and then 0 checks that a zero replaces a length already
                         ' stored, not only the default one. The cell must show the Design text,
                         ' and the stored value must be 0.
                         m.Grid.EditCell(3, 2, "10")
                         m.Grid.EditCell(3, 2, "0")
                         Assert.Equal(R.MainMenu_Design, m.Grid.TextMatrix(3, 2))
                         Assert.Equal(0.0F, INLET_INL(0).EngValue)
                         ' With this inlet type picked, row 7 takes the grate length, and the same
                         ' 3-then-0 sequence is checked there.
                         m.RadioButton7.Checked = True
                         m.Grid.EditCell(7, 2, "3")
                         m.Grid.EditCell(7, 2, "0")
                         Assert.Equal(R.MainMenu_Design, m.Grid.TextMatrix(7, 2))
                         Assert.Equal(0.0F, INLET_GTL(0).EngValue)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Rational_peak_is_CiA()
        RunInExpress(Sub(m)
                         ' The IDF form and coefficients are set directly, so the intensity
                         ' becomes B / (Tc + D)^E = 60 / (Tc + 10)^0.8.
                         IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA
                         B10.EngValue = 60 : D10.EngValue = 10 : E10.EngValue = 0.8F
                         m.TaskBut3.PerformClick()
                         m.RadioButton12.Checked = True
                         ' The inputs are area 10, C 0.5, a user Tc of 15, and 10 in row 9.
                         Type(m, "", "10", "0.5", R.MainMenu_User, "15", "", "", "", "10")
                         m.RunBut.PerformClick()
                         Assert.True(HydCurrentCalc(Sc))
                         ' 25^0.8 ≈ 13.13, so i ≈ 60 / 13.13 ≈ 4.57 and C·i·A ≈ 0.5 × 4.57 × 10 ≈
                         ' 22.8.
                         Dim i As Double = 60 / (15 + 10) ^ 0.8
                         ' The upper bound also allows the factor 1.008 between acre-inches per
                         ' hour and cubic feet per second, plus 2 %.
                         Assert.InRange(QPK(Sc).EngValue, 0.98 * 0.5 * i * 10, 1.02 * 1.008 * 0.5 * i * 10)
                         ' The plot is not covered by the help picture of the task.
                         For k As Short = 0 To m.Pic2.UBound() : Assert.False(m.Pic2(k).Visible) : Next
                     End Sub)
    End Sub

    <Fact>
    Public Sub SCS_runoff_hydrograph_and_its_unit_hydrograph_hold_the_runoff_volumes()
        RunInExpress(Sub(m)
                         ' Sets the P = 5 in that the runoff check below relies on, before the
                         ' task is picked.
                         SCSP(5).EngValue = 5
                         m.TaskBut3.PerformClick()
                         m.RadioButton13.Checked = True
                         ' The inputs are area 100 ac, CN 80, a user Tc of 30, a Type II
                         ' distribution, and a 24-hour duration.
                         Type(m, "", "100", "80", R.MainMenu_User, "30", R.ExpressApp_Type_II, "24", "", "10")
                         m.RunBut.PerformClick()
                         Assert.True(HydCurrentCalc(Sc))
                         Assert.True(QPK(Sc).EngValue > 0)
                         ' SCS runoff depth for P = 5 in, CN 80: S = 2.5, Q = (P - 0.2S)^2 / (P + 0.8S) = 3.02 in.
                         Dim runoffCuft As Double = 3.02 / 12 * 100 * 43560
                         ' 3.02 / 12 × 100 × 43,560 ≈ 1,096,000 cuft, and the band is ±5 %.
                         Assert.InRange(VOL(Sc).EngValue, 0.95 * runoffCuft, 1.05 * runoffCuft)
                         ' The unit hydrograph, Tc 30 min in 1-minute steps: peak at (30 + 1) / 1.7, 18 min,
                         ' and its triangle holds one inch of runoff over the area.
                         Assert.Equal(18.0F, TPU)
                         ' A triangle's volume is peak × base ÷ 2, in cfs·minutes, and × 60 turns
                         ' it into cubic feet. One inch over 100 ac is 100 × 43,560 / 12 = 363,000
                         ' cuft, held within 1 %.
                         Assert.InRange(QPU * TBU / 2 * 60, 0.99 * 100 * 43560 / 12, 1.01 * 100 * 43560 / 12)
                     End Sub)
    End Sub

    <Fact>
    Public Sub SCS_6_hour_storm_gives_the_runoff_volume_of_its_depth()
        RunInExpress(Sub(m)
                         ' Sets the 3.5 in depth of the 6-hour storm used in the check below.
                         SCS6(5).EngValue = 3.5
                         m.TaskBut3.PerformClick()
                         m.RadioButton13.Checked = True
                         Type(m, "", "20", "83", R.MainMenu_User, "30", R.ExpressApp_SCS_6_Hr, "6", "", "10")
                         m.RunBut.PerformClick()
                         Assert.True(HydCurrentCalc(Sc))
                         ' P = 3.5 in, CN 83: S = 2.048, Q = (3.5 - 0.4096)^2 / (3.5 + 1.6386) = 1.8587 in, all of it
                         ' running off after the storm too: 134,932 cuft.
                         Dim runoffCuft As Double = 1.8587 / 12 * 20 * 43560
                         ' The band is only 0.1 %, so the volume must hold the whole runoff depth.
                         Assert.InRange(VOL(Sc).EngValue, 0.999 * runoffCuft, 1.001 * runoffCuft)
                     End Sub)
    End Sub

    <Fact>
    Public Sub SCS_synthetic_storm_gives_the_runoff_volume_of_its_depth()
        RunInExpress(Sub(m)
                         IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA
                         B10.EngValue = 60 : D10.EngValue = 10 : E10.EngValue = 0.8F
                         m.TaskBut3.PerformClick()
                         m.RadioButton13.Checked = True
                         ' This is a synthetic storm built from the IDF coefficients set just
                         ' above, with a 6-hour duration.
                         Type(m, "", "20", "80", R.MainMenu_User, "30", R.ExpressApp_Synthetic, "6", "", "10")
                         m.RunBut.PerformClick()
                         Assert.True(HydCurrentCalc(Sc))
                         ' P = 60 / 370^0.8 x 6 = 3.175 in, CN 80: S = 2.5, Q = (3.175 - 0.5)^2 / (3.175 + 2) = 1.383 in,
                         ' none of it before the first 0.5 in has fallen: 100,385 cuft.
                         Dim p As Double = TOTP(Sc)
                         Assert.InRange(p, 3.17, 3.18)
                         ' For CN 80, S = 2.5, so 0.2S = 0.5 and 0.8S = 2. This gives Q = (p −
                         ' 0.5)² / (p + 2) inches over 20 ac.
                         Dim runoffCuft As Double = (p - 0.5) ^ 2 / (p + 2) / 12 * 20 * 43560
                         Assert.InRange(VOL(Sc).EngValue, 0.999 * runoffCuft, 1.001 * runoffCuft)
                     End Sub)
    End Sub

    <Fact>
    Public Sub SCS_pick_keeps_the_grid_rows_tall_enough_to_type_in()
        RunInExpress(Sub(m)
                         ' Every row height after the SCS pick must equal this height of the
                         ' culvert screen's first input row.
                         Dim culvertRow As Integer = m.Grid.RowHeight(1)
                         m.TaskBut3.PerformClick()
                         m.RadioButton13.Checked = True
                         Assert.Equal(culvertRow, m.Grid.RowHeight(2))
                         Assert.Equal(culvertRow, m.GridCR.RowHeight(0))
                     End Sub)
    End Sub

    <Fact>
    Public Sub Composite_CN_typed_row_by_row_goes_into_the_grid()
        RunInExpress(Sub(m)
                         m.TaskBut3.PerformClick()
                         m.RadioButton13.Checked = True
                         ' A zero area asks for the composite.
                         Type(m, "", "0")
                         ' With a zero area in row 2, the button of row 3 opens the composite
                         ' dialog, which answer fills in.
                         CellButton(m, 3)
                         ' (80 x 12 + 90 x 8 + 84 x 5) / 25 = 84 over 25 ac.
                         Assert.Equal("25.00", m.Grid.TextMatrix(2, 2))
                         ' The area row shows 12 + 8 + 5 = 25.00, and the CN is the area-weighted
                         ' mean, rounded.
                         Assert.Equal("84", m.Grid.TextMatrix(3, 2))
                     End Sub, answer:=Function(f)
                                          If TypeOf f IsNot COMPC Then Return False
                                          ' Each row reads CN, then area; a box left sums the composite again.
                                          Dim b As List(Of TextBox) = Boxes(f)
                                          ' Boxes lists them row by row, so the pairs go in as CN
                                          ' 80 on 12 ac, 90 on 8 ac and 84 on 5 ac.
                                          Dim typed() As String = {"80", "12", "90", "8", "84", "5"}
                                          For i As Integer = 0 To typed.Length - 1
                                              ' Focusing each box before setting its text leaves
                                              ' the previous box, as a user moving through them
                                              ' would.
                                              b(i).Focus()
                                              b(i).Text = typed(i)
                                          Next i
                                          ' OK is focused before it is clicked, so the last box is
                                          ' left too and its value is counted.
                                          CType(f, COMPC).OKCOMP.Focus()
                                          CType(f, COMPC).OKCOMP.PerformClick()
                                          Return True
                                      End Function)
    End Sub

    <Fact>
    Public Sub FAA_Tc_shows_in_the_grid_when_its_dialog_closes_also_after_a_new_IDF_is_cancelled()
        RunInExpress(Sub(m)
                         m.TaskBut3.PerformClick()
                         m.RadioButton12.Checked = True
                         ' This picks the FAA method for Tc, after area 10 and C 0.5.
                         Type(m, "", "10", "0.5", R.MainMenu_FAA)
                         ' Starts a new eastern IDF, whose dialog answer closes, so the Tc must
                         ' still show after that cancel.
                         m.MNUIDFEastern.PerformClick()
                         CellButton(m, 5)
                         ' 1.8 (1.1 - 0.5) 500^0.5 / 1.5^0.333 = 21.1 min.
                         Assert.Equal("21", m.Grid.TextMatrix(5, 2))
                     End Sub, answer:=Function(f)
                                          If TypeOf f Is IDFH35 Then
                                              f.Close()
                                          ElseIf TypeOf f Is FAA Then
                                              Dim b As List(Of TextBox) = Boxes(f)
                                              ' Puts length 500 and slope 1.5 into the first two
                                              ' boxes. Together with C 0.5 they give the 21
                                              ' minutes checked above.
                                              b(0).Text = "500"
                                              b(1).Text = "1.5"
                                              CType(f, FAA).OKButton.PerformClick()
                                          Else
                                              Return False
                                          End If
                                          Return True
                                      End Function)
    End Sub

    <Fact>
    Public Sub New_eastern_IDF_comes_out_fitted()
        RunInExpress(Sub(m)
                         ' B10 is cleared, so a passing check below must come from the newly
                         ' fitted curve.
                         B10.EngValue = 0
                         m.MNUIDFEastern.PerformClick()
                         ' The 10-yr depths are 0.496 P2 + 0.449 P100 of each duration.
                         Dim i5 As Double = (0.496 * 0.47 + 0.449 * 0.85) * 12
                         ' One hour's depth is already the intensity in in/hr, while the 5-minute
                         ' depth is multiplied by 12.
                         Dim i60 As Double = 0.496 * 1.8 + 0.449 * 3.4
                         ' The fitted B / (t + D)^E at 5 and 60 minutes must lie within 0.5 % of
                         ' the target intensities.
                         Assert.InRange(B10.EngValue / (5 + D10.EngValue) ^ E10.EngValue, 0.995 * i5, 1.005 * i5)
                         Assert.InRange(B10.EngValue / (60 + D10.EngValue) ^ E10.EngValue, 0.995 * i60, 1.005 * i60)
                     End Sub, answer:=Function(f)
                                          If TypeOf f Is IDFCOEFF Then
                                              f.Close()
                                          ElseIf TypeOf f Is IDFH35 Then
                                              ' Hidden while the IDF editor it opened is up.
                                              If Not f.Visible Then Return True
                                              Dim b As List(Of TextBox) = Boxes(f)
                                              ' The first row of boxes takes the 2-year depths for
                                              ' 5, 15 and 60 minutes, and the second row the
                                              ' 100-year depths.
                                              Dim typed() As String = {"0.47", "0.97", "1.80", "0.85", "1.75", "3.40"}
                                              For i As Integer = 0 To typed.Length - 1
                                                  b(i).Text = typed(i)
                                              Next i
                                              ' OK opens the IDF editor modal: clicked from the message loop, not from here.
                                              f.BeginInvoke(New Action(AddressOf CType(f, IDFH35).OKButton.PerformClick))
                                          Else
                                              Return False
                                          End If
                                          Return True
                                      End Function)
    End Sub

    <Fact>
    Public Sub Storage_estimate_holds_the_inflow_above_the_target_outflow()
        RunInExpress(Sub(m)
                         IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA
                         B10.EngValue = 60 : D10.EngValue = 10 : E10.EngValue = 0.8F
                         m.TaskBut3.PerformClick()
                         m.RadioButton12.Checked = True
                         ' The target is half the rational peak C i A.
                         Type(m, "", "10", "0.5", R.MainMenu_User, "15", "", "", "", "10", CStr(0.5 * 0.5 * 60 / 25 ^ 0.8 * 10))
                         ' The last value typed above is 0.5 × 0.5 × 60 / 25^0.8 × 10 ≈ 11.4, half
                         ' of the 22.8 peak.
                         m.RunBut.PerformClick()
                         ' A triangle of inflow and a target of half its peak: outflow rises to the target
                         ' as inflow falls to it, which leaves half the inflow volume in storage.
                         Assert.True(HydCurrentCalc(Sc))
                         ' The band of 45 to 55 % of the runoff volume surrounds the half that the
                         ' triangle gives.
                         Assert.InRange(MSTOR(Sc).EngValue, 0.45 * VOL(Sc).EngValue, 0.55 * VOL(Sc).EngValue)
                         ' A required size must also have been filled in by the run.
                         Assert.True(ReqDia(3) > 0)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Weir_known_depth_gives_flow()
        RunInExpress(Sub(m)
                         m.TaskBut4.PerformClick()
                         m.RadioButton14.Checked = True
                         ' The inputs are a sharp weir with 5 in row 3 and 2 in row 4, and a known
                         ' depth of 1 in row 9.
                         Type(m, "", R.ExpressApp_Sharp, "5", "2", "", "", "", R.ExpressApp_Known_Depth, "1")
                         m.RunBut.PerformClick()
                         Assert.True(WeirCurrentCalc(Sc))
                         ' The band holds 16.65, the flow that the next test feeds back and
                         ' expects depth 1 for.
                         Assert.InRange(WeirQ(1).EngValue, 16.6F, 16.7F)
                         Assert.Equal("1.00", m.GridCR.TextMatrix(2, 0))
                         ' A typed coefficient is kept when the weir type is switched away and back.
                         Type(m, "", "", "", "", "", "", "3.5")
                         ' 3.5 is typed into row 7. The type is switched to RadioButton15 and back
                         ' before running again.
                         m.RadioButton15.Checked = True
                         m.RadioButton14.Checked = True
                         m.RunBut.PerformClick()
                         ' At depth 1, 3.5 × 5 = 17.5 lies inside the band, so the typed
                         ' coefficient survived the switch.
                         Assert.InRange(WeirQ(1).EngValue, 17.4F, 17.6F)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Weir_known_flow_finds_the_depth_and_rejects_too_much_flow()
        RunInExpress(Sub(m)
                         m.TaskBut4.PerformClick()
                         m.RadioButton14.Checked = True
                         Type(m, "", R.ExpressApp_Sharp, "5", "2", "", "", "", R.ExpressApp_Known_Q, "16.65")
                         m.RunBut.PerformClick()
                         ' Feeding back the 16.65 from the known-depth test must give a depth near
                         ' 1.
                         Assert.InRange(WeirDepth(1).EngValue, 0.99F, 1.01F)
                         ' More than the full weir passes: refused, and no result stands.
                         Type(m, "", "", "", "", "", "", "", "", "100")
                         ' A flow of 100 exceeds the full weir, so the data error appears, and
                         ' CurrentCalc must be False afterwards.
                         m.RunBut.PerformClick()
                         Assert.False(WeirCurrentCalc(Sc))
                     End Sub, allowedCaption:=R.ExpressApp_Data_Error)
    End Sub

End Class

<Collection("Express")>
Public Class Part021_Files

    <Fact>
    Public Sub Project_saved_and_opened_again_gives_the_same_results()
        ' The temp file has a fixed name, so each run overwrites the file from the last run.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "part021_roundtrip.hxp")
        Dim first As String = Nothing
        ' typed(0) answers the first composite dialog, the rational C: 0.5 over 10 ac and 0.9 over
        ' 2 ac. typed(1) answers the second, the CN: 80 over 30 ac. The composites counter picks
        ' between them.
        Dim typed()() As String = {New String() {"0.5", "10", "0.9", "2"}, New String() {"80", "30"}}
        Dim composites As Integer = 0
        RunInExpress(Sub(m)
                         Culvert(m)
                         ' The culvert result text is kept, so the reopened project can be checked
                         ' against it exactly.
                         first = m.GridCR.TextMatrix(4, 9)
                         ' A composite C for the rational hydrograph, another composite CN for the SCS one.
                         m.TaskBut3.PerformClick()
                         ' Each hydrograph type gets its own zero area and its own composite
                         ' dialog, in the order of typed.
                         For Each radio As RadioButton In {m.RadioButton12, m.RadioButton13}
                             radio.Checked = True
                             Type(m, "", "0")
                             CellButton(m, 3)
                         Next
                         ' FILN is set and SaveFile is called directly, so no Save As dialog is
                         ' shown.
                         FILN = file
                         FileModule.SaveFile()
                     End Sub, R.ExpressApp_Hydraflow_Express, Function(f)
                                                                   If TypeOf f IsNot COMPC Then Return False
                                                                   Dim b As List(Of TextBox) = Boxes(f)
                                                                   For i As Integer = 0 To typed(composites).Length - 1
                                                                       b(i).Focus()
                                                                       b(i).Text = typed(composites)(i)
                                                                   Next i
                                                                   composites += 1
                                                                   CType(f, COMPC).OKCOMP.Focus()
                                                                   CType(f, COMPC).OKCOMP.PerformClick()
                                                                   Return True
                                                               End Function)
        ' The second run starts again from Main, so what is checked here must have come back from
        ' the file.
        RunInExpress(Sub(m)
                         FILN = file
                         FileModule.OpenFile()
                         m.SetSectionBut() ' as File > Open does after the read
                         m.TaskBut1.PerformClick()
                         m.TaskBut0.PerformClick()
                         Assert.Equal(100.0F, INVD(Sc).EngValue, 2)
                         Assert.Equal(ExpressEnums.EnumLType.ExpressApp_Circular, LType(Sc))
                         m.RunBut.PerformClick()
                         ' The same inputs read from the file must give exactly the same result
                         ' text as before the save.
                         Assert.Equal(first, m.GridCR.TextMatrix(4, 9))
                         ' Each hydrograph reads back its own composite areas.
                         m.TaskBut3.PerformClick()
                         m.RadioButton12.Checked = True
                         ' Areas 10 and 2 belong to typed(0), so the rational hydrograph got back
                         ' its own composite, not the SCS one.
                         Assert.Equal({10.0F, 2.0F}, {CompA(Sc, 1).EngValue, CompA(Sc, 2).EngValue})
                     End Sub)
    End Sub

    <Fact>
    Public Sub New_on_an_unsaved_project_asks_for_a_file_name_and_Save_keeps_the_hydrograph_listed()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "part021_saved.hxp")
        ' The file is deleted first, so the Exists check below proves that this Save wrote it.
        IO.File.Delete(file)
        Dim asked As Boolean = False
        RunInExpress(Sub(m)
                         IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA
                         B10.EngValue = 60 : D10.EngValue = 10 : E10.EngValue = 0.8F
                         m.TaskBut3.PerformClick()
                         m.RadioButton12.Checked = True
                         ' Tc 60 min: a listing of more than the 100 steps a save leaves on the progress bar.
                         Type(m, "", "10", "0.5", R.MainMenu_User, "60", "", "", "", "10")
                         m.RunBut.PerformClick()
                         ' With no file name and a changed project, New asks whether to save, and
                         ' "Yes" has no name to save under. That brings up Save As, whose
                         ' appearance sets asked.
                         FILN = String.Empty
                         INeedSaved = True
                         m.MNUNew.PerformClick()
                         Assert.True(asked)
                         FILN = file
                         m.MNUSave.PerformClick()
                         Assert.True(IO.File.Exists(file))
                         ' The value at row HydNPoints + 3, column 0, must equal HydNPoints ×
                         ' DUR(Sc), so the listing is still complete after Save.
                         Assert.Equal(CStr(HydNPoints * DUR(Sc)), m.GridCR.TextMatrix(HydNPoints + 3, 0))
                     End Sub, R.ExpressApp_Hydraflow_Express, Function(f)
                                                                   ' Save changes gets Yes, Save As only records that
                                                                   ' it was asked, and Clear Data gets No.
                                                                   If f.Text = R.MainMenu_Save_changes Then
                                                                       Press(f, "Yes")
                                                                   ElseIf f.Text = R.MainMenu_Save_Project_As___ Then
                                                                       asked = True
                                                                       f.Close()
                                                                   ElseIf f.Text = R.ExpressApp_Clear_Data Then
                                                                       Press(f, "No")
                                                                   Else
                                                                       Return False
                                                                   End If
                                                                   Return True
                                                               End Function)
    End Sub

    <Fact>
    Public Sub Each_culvert_type_and_entrance_text_reads_back_as_its_own_member()
        ' The grid and the project file hold these texts; a text shared by two members reads back as the first.
        For Each t As Type In {GetType(ExpressEnums.EnumCulvertType), GetType(ExpressEnums.EnumCulvertEntrance)}
            For Each v As [Enum] In [Enum].GetValues(t)
                ' The value 0 is skipped. Every other member turned into its text and read back
                ' must give the same member.
                If Convert.ToInt32(v) <> 0 Then Assert.Equal(v, EnumFuncs.StringToEnum(t, EnumFuncs.EnumToString(t, v, False), False))
            Next
        Next
    End Sub

    <Fact>
    Public Sub Comma_and_tab_export_to_a_file_that_cannot_be_written_say_so()
        Dim told As Integer = 0
        RunInExpress(Sub(m)
                         Culvert(m)
                         m.MNUExportCom.PerformClick()
                         ' Each export reports the failure exactly once, and the cursor is back to
                         ' Default afterwards.
                         Assert.Equal(1, told)
                         Assert.Equal(Cursors.Default, m.Cursor)
                         m.MNUExportTab.PerformClick()
                         Assert.Equal(2, told)
                         Assert.Equal(Cursors.Default, m.Cursor)
                     End Sub, answer:=Function(f)
                                          ' The save dialog's file name box is the combo with
                                          ' DropDown style, and no file can be created under
                                          ' /proc.
                                          If f.Text = R.MainMenu_Export_results_as_comma_delimited_file OrElse f.Text = R.MainMenu_Export_grid_as_tab_delimited_file Then
                                              ' No file can be made in /proc.
                                              Inside(Of ComboBox)(f).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = "/proc/part021.txt"
                                              Press(f, "Save")
                                          ElseIf f.Text = R.MainMenu_Cannot_export Then
                                              told += 1
                                              Press(f, "OK")
                                          Else
                                              Return False
                                          End If
                                          Return True
                                      End Function)
    End Sub

    <Fact>
    Public Sub Toolbar_New_Open_and_Save_do_what_the_File_menu_items_do()
        Dim seen As New List(Of String)
        RunInExpress(Sub(m)
                         Type(m, "100")
                         ' Row 1 is changed first, so both New and Open find unsaved changes and
                         ' ask about them.
                         m.Button1.PerformClick()
                         m.Button2.PerformClick()
                         FILN = String.Empty
                         m.Button3.PerformClick()
                         ' Button1 asks to save (answered Cancel), Button2 asks to save (answered
                         ' No) and then opens Open Project, and Button3 opens Save As because FILN
                         ' is empty.
                         Assert.Equal({R.MainMenu_Save_changes, R.MainMenu_Save_changes, R.MainMenu_Open_Project, R.MainMenu_Save_Project_As___}, seen)
                     End Sub, R.ExpressApp_Hydraflow_Express, Function(f)
                                                                   seen.Add(f.Text)
                                                                   If f.Text <> R.MainMenu_Save_changes Then
                                                                       f.Close()
                                                                   Else
                                                                       ' New keeps the changed project (Cancel); Open goes on without saving (No).
                                                                       Press(f, If(seen.Count = 1, "Cancel", "No"))
                                                                   End If
                                                                   Return True
                                                               End Function)
    End Sub

    <Fact>
    Public Sub Precipitation_editor_shows_all_its_buttons_and_the_file_filters_are_filters()
        Dim outside As New List(Of String)
        Using d As New SCSPrecip()
            AddHandler d.Shown, Sub(s, e)
                                    For Each b As Button In Inside(Of Button)(d)
                                        ' Each button's screen rectangle is mapped into the
                                        ' dialog's client coordinates and must lie wholly inside
                                        ' the client area.
                                        If Not d.ClientRectangle.Contains(d.RectangleToClient(b.RectangleToScreen(b.ClientRectangle))) Then outside.Add(b.Text)
                                    Next
                                    d.Close()
                                End Sub
            ' The Shown handler closes the dialog, so ShowDialog returns once the check has run.
            d.ShowDialog()
        End Using
        Assert.Empty(outside)
        For Each filter As String In {R.MainMenu__hxp_Files____hxp, R.MainMenu__txt_Files____txt, R.MainMenu_Bitmap____bmp____bmp, R.idfcoeff__IDF_Files____IDF, R.SCSPrecip__pcp_Files____pcp}
            Using d As New OpenFileDialog()
                ' Setting Filter throws ArgumentException when the string is not made of
                ' description|pattern pairs, so the assignment alone checks each resource.
                d.Filter = filter
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Update_folder_is_made_through_the_scripting_file_system_object()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "part021_updates")
        ' Any earlier folder is removed, so the first FoldExists call must be the one that creates
        ' it.
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder)
        Using f As New DownloadForm()
            f.FoldExists(folder)
            ' A folder already there is left as it is.
            f.FoldExists(folder)
        End Using
        Assert.True(IO.Directory.Exists(folder))
    End Sub

    <Fact>
    Public Sub Update_download_copies_the_file_at_the_address()
        Dim source As String = IO.Path.Combine(IO.Path.GetTempPath(), "part021_update.zip")
        Dim target As String = source & ".saved"
        ' data(20000) holds 20,001 bytes, filled with a pattern that repeats every 251 bytes.
        Dim data(20000) As Byte
        For i As Integer = 0 To data.Length - 1
            data(i) = CByte(i Mod 251)
        Next i
        IO.File.WriteAllBytes(source, data)
        Using f As New DownloadForm()
            f.cmdDownload.Text = "Cancel"
            ' DownloadFile is private, so it is invoked through reflection, with the source given
            ' as a file URI and the target path.
            GetType(DownloadForm).GetMethod("DownloadFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {New Uri(source).AbsoluteUri, target})
            Assert.Equal(data, IO.File.ReadAllBytes(target))
            ' The progress bar must end at its maximum once the copy is complete.
            Assert.Equal(f.ProgressBar1.Maximum, f.ProgressBar1.Value)
        End Using
    End Sub

    <Fact>
    Public Sub IDF_coefficients_fitted_from_intensities_give_them_back()
        RunInExpress(Sub(m)
                         ' The dialog is shown modally from inside the body, and its Shown handler
                         ' fills the table, updates the fit and closes it.
                         Dim f As New IDFCOEFF()
                         AddHandler f.Shown, Sub(s, e)
                                                 For i As Integer = 1 To 8
                                                     ' i = 100 / (t + 10)^0.8 for every return period
                                                     MIN5(i).EngValue = CSng(100 / 15 ^ 0.8)
                                                     MIN15(i).EngValue = CSng(100 / 25 ^ 0.8)
                                                     MIN30(i).EngValue = CSng(100 / 40 ^ 0.8)
                                                     MIN60(i).EngValue = CSng(100 / 70 ^ 0.8)
                                                 Next i
                                                 IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA
                                                 ' The second tab is selected, and DoEvents lets the
                                                 ' tab change be handled before the update.
                                                 f.SSTab1.SelectedIndex = 1
                                                 Application.DoEvents()
                                                 ' An edit of the intensity table enables Update.
                                                 f.UPDATETABLE.Enabled = True
                                                 f.UPDATETABLE.PerformClick()
                                                 f.Close()
                                             End Sub
                         f.ShowDialog()
                         Dim fitted As Double = B10.EngValue / (20 + D10.EngValue) ^ E10.EngValue
                         ' 30^0.8 ≈ 15.2, so the curve must give about 100 / 15.2 ≈ 6.58 at 20
                         ' minutes, within 3 %.
                         Assert.InRange(fitted, 0.97 * 100 / 30 ^ 0.8, 1.03 * 100 / 30 ^ 0.8)
                     End Sub, answer:=Function(f) TypeOf f Is IDFCOEFF)
    End Sub

    <Fact>
    Public Sub IDF_file_cut_short_is_reported_and_leaves_the_coefficients_as_they_were()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "part021_cut.idf")
        ' A curve file that ends early, after a short row of values.
        IO.File.WriteAllText(file, """Hydraflow Storm Sewers 2000 IDF Curves""" & vbCrLf & "#FALSE#" & vbCrLf & """FHA""" & vbCrLf & "99, 99, 99, 99, 99, 99, 99, 99" & vbCrLf & "5, 5, 5" & vbCrLf)
        Dim told As Boolean = False
        RunInExpress(Sub(m)
                         IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA
                         ' These coefficients are set before the open, so the check below shows
                         ' they were left untouched.
                         B1.EngValue = 60 : D1.EngValue = 10 : E1.EngValue = 0.8F
                         Dim f As New IDFCOEFF()
                         AddHandler f.Shown, Sub(s, e)
                                                 f.OPENIDF.PerformClick()
                                                 f.Close()
                                             End Sub
                         f.ShowDialog()
                         Assert.True(told)
                         Assert.Equal({60.0F, 10.0F}, {B1.EngValue, D1.EngValue})
                     End Sub, answer:=Function(f)
                                          ' The coefficient window itself stays open for its Shown
                                          ' handler to drive.
                                          If TypeOf f Is IDFCOEFF Then Return True
                                          ' The error message box has the Open IDF File caption,
                                          ' and answering it sets told.
                                          If f.Text = R.idfcoeff_Open_IDF_File Then
                                              told = True
                                              Press(f, "OK")
                                          Else
                                              ' The open dialog: the file name typed, then Open.
                                              Inside(Of ComboBox)(f).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                              Press(f, "Open")
                                          End If
                                          Return True
                                      End Function)
    End Sub

    <Fact>
    Public Sub IDF_row_without_its_5_minute_intensity_is_left_out_of_the_fit()
        RunInExpress(Sub(m)
                         Dim f As New IDFCOEFF()
                         AddHandler f.Shown, Sub(s, e)
                                                 For i As Integer = 1 To 8
                                                     ' Only the 1-year row (i = 1) lacks its 5-minute
                                                     ' intensity.
                                                     MIN5(i).EngValue = If(i = 1, 0, CSng(100 / 15 ^ 0.8))
                                                     MIN15(i).EngValue = CSng(100 / 25 ^ 0.8)
                                                     MIN30(i).EngValue = CSng(100 / 40 ^ 0.8)
                                                     MIN60(i).EngValue = CSng(100 / 70 ^ 0.8)
                                                 Next i
                                                 IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA
                                                 f.SSTab1.SelectedIndex = 1
                                                 Application.DoEvents()
                                                 f.UPDATETABLE.Enabled = True
                                                 f.UPDATETABLE.PerformClick()
                                                 f.Close()
                                             End Sub
                         f.ShowDialog()
                         ' The 1-year row gets no curve; the others are fitted as before.
                         Assert.Equal(0.0F, B1.EngValue)
                         ' The other rows must still fit the curve 100 / (t + 10)^0.8 at 20
                         ' minutes, within 3 %.
                         Dim fitted As Double = B10.EngValue / (20 + D10.EngValue) ^ E10.EngValue
                         Assert.InRange(fitted, 0.97 * 100 / 30 ^ 0.8, 1.03 * 100 / 30 ^ 0.8)
                     End Sub, answer:=Function(f) TypeOf f Is IDFCOEFF)
    End Sub

End Class
