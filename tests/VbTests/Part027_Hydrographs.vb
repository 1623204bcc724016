Imports System.Windows.Forms
Imports System.Reflection
Imports Xunit
Imports Hydrographs
Imports Hydrographs.MAINMOD1
Imports Curves = Express.Module1

''' <summary>Runs of the Hydrographs model through the main screen's RUN button handler and the routing routines.</summary>
<Collection("Hydrographs")>
Public Class Part027_Hydrographs

    Const Ten As Short = 5   ' return period index of the 10-yr storm

    Private Shared Sub Model()
        mainmen1.InitializeAtStartUp()
        Dim k As Short
        For k = 1 To IDF
            ACTIVEP(k) = (k = Ten)
        Next
        IDFType = Enums.EnumIDFType.HydroApp_FHA
        Curves.B10.EngValue = 64 : Curves.D10.EngValue = 10.4 : Curves.E10.EngValue = 0.79
        SCSP(Ten).EngValue = 4.5
    End Sub

    Private Shared Sub Runoff(ByVal n As Short, ByVal kind As Enums.EnumOGR)
        OGR(n) = kind : AR(n) = 10 : CN(n) = 80 : TC(n) = 15 : DUR(n) = 2 : STDUR(n) = 24
        DIST(n) = Enums.EnumDIST.HydroApp_Type_II : SHF(n) = 484 : TcMethod(n) = Enums.EnumTcMethod.HydroApp_User
        XCORD(n) = 100 * n : YCORD(n) = 100
    End Sub

    Private Shared Sub Run(ByVal screen As mainmen1)
        GetType(mainmen1).GetMethod("AUTOBUT_ClickEvent", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(screen, New Object() {screen, EventArgs.Empty})
    End Sub

    Private Shared Function Volume(ByVal n As Short) As Single
        Dim t As Short, v As Single
        For t = 0 To PN - 1
            v += H(t, n, Ten) * DUR(n) * 60
        Next
        Return v
    End Function

    <Fact> Public Sub Scs_and_Sbuh_runoff_from_the_run_button()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        Runoff(2, Enums.EnumOGR.HydroApp_SBUH_Runoff)
        ' A Kirpich basin's Tc comes from its 1000 ft at 0.5 %, not from the 15 min it holds.
        Runoff(3, Enums.EnumOGR.HydroApp_SCS_Runoff) : TcMethod(3) = Enums.EnumTcMethod.HydroApp_KIRPICH : HYL(3).EngValue = 1000 : BS(3) = 0.5
        Run(screen)
        Assert.Equal(0.0078 * 1000 ^ 0.77 * 0.005 ^ -0.385, TC(3), 2)
        ' 4.5 in on CN 80: 2.46 in of runoff over 10 ac is 89,300 cuft.
        Assert.InRange(Vol(1, Ten).EngValue, 80000, 98000)
        Assert.InRange(Vol(2, Ten).EngValue, 80000, 98000)
        Assert.True(QPK(1, Ten).EngValue > 10 And TPK(1, Ten) > 700 And TPK(1, Ten) < 800)
        Assert.True(QPK(2, Ten).EngValue > 5)
        ' The SBUH Type II rain up to 11.5 hr (345 steps of 2 min) is 28.3 % of the depth.
        Dim rain As Single
        For t As Integer = 1 To 345
            rain += PR(t, Ten)
        Next
        Assert.InRange(rain / 4.5, 0.2825, 0.2835)
    End Sub

    <Fact> Public Sub Scs_runoff_of_a_small_storm_is_its_curve_number_depth()
        Model()
        SCSP(Ten).EngValue = 1
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        TC(1) = 60 : DUR(1) = 15
        Run(screen)
        ' 1 in on CN 80: (1 - 0.5)^2 / (1 + 2) = 1/12 in of runoff over 10 ac is 3,025 cuft, none of it
        ' from the steps before the first 0.5 in has fallen.
        Assert.InRange(Vol(1, Ten).EngValue, 3000, 3050)
    End Sub

    <Fact> Public Sub Volumes_in_acre_feet_show_under_an_acre_feet_heading()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        Run(screen)
        FIndex = Ten : screen.Initialize_TGrid() : screen.CreateControl() : screen.Tab1.SelectedIndex = 1
        screen.UseAcrefeetToolStripMenuItem.PerformClick()
        Assert.Equal(Vol(1, Ten).EngValue / 43560, CDbl(screen.Grid.TextMatrix(2, 6)), 2)
        Assert.Contains("ac-ft", screen.Grid.TextMatrix(1, 6))
        screen.UseAcrefeetToolStripMenuItem.PerformClick()
        Assert.Contains("cuft", screen.Grid.TextMatrix(1, 6))
    End Sub

    <Fact> Public Sub Rational_and_modified_rational()
        Model()
        HN = 1 : AR(1) = 10 : CN(1) = 0.5 : TC(1) = 10 : ALF(1) = 1 : RLF(1) = 1
        RAT()
        Dim i As Single = 64 / (10 + 10.4) ^ 0.79
        Assert.Equal(0.5 * i * 10, QPK(1, Ten).EngValue, 3)
        Assert.Equal(10S, TPK(1, Ten))
        Assert.Equal(QPK(1, Ten).EngValue * 10 * 60, Vol(1, Ten).EngValue, 0)
        HN = 2 : AR(2) = 10 : CN(2) = 0.5 : TC(2) = 10 : MRSDF(2, Ten) = 3
        ModRat()
        ' Storm of 30 min: a trapezoid of 30 min at the peak C i(30) A.
        Assert.Equal(0.5 * 64 / (30 + 10.4) ^ 0.79 * 10, QPK(2, Ten).EngValue, 3)
        Assert.Equal(QPK(2, Ten).EngValue * 30 * 60, Vol(2, Ten).EngValue, 0)
        MRQt(2, Ten) = 5
        PreModRat()
        Assert.True(MRStor(2, Ten) > 0 And MRSDF(2, Ten) > 1)
    End Sub

    <Fact> Public Sub Combine_divert_and_reach_keep_the_volume()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        Runoff(2, Enums.EnumOGR.HydroApp_SCS_Runoff) : AR(2) = 20
        OGR(3) = Enums.EnumOGR.HydroApp_Combine : COMBOSEL(3, 1) = True : COMBOSEL(3, 2) = True : DUR(3) = 2
        OGR(4) = Enums.EnumOGR.HydroApp_Reach : B(4) = 3 : DUR(4) = 2 : REACHX(4) = 1.5 : REACHM(4) = 1.3 : CL(4).EngValue = 3000
        OGR(5) = Enums.EnumOGR.HydroApp_Diversion1 : a(5) = 4 : B(5) = 6 : DivertMethod(5) = 2 : DivertRatio(5) = 0.25 : DUR(5) = 2
        OGR(6) = Enums.EnumOGR.HydroApp_Diversion2 : a(6) = 4 : B(6) = 5 : DUR(6) = 2
        Run(screen)
        Assert.Equal(Vol(1, Ten).EngValue + Vol(2, Ten).EngValue, Vol(3, Ten).EngValue, 0)
        Assert.True(QPK(4, Ten).EngValue < QPK(3, Ten).EngValue And TPK(4, Ten) >= TPK(3, Ten))
        Assert.InRange(Volume(4), 0.99 * Volume(3), 1.01 * Volume(3))
        Assert.Equal(0.25 * Volume(4), Volume(5), 0)
        Assert.Equal(0.75 * Volume(4), Volume(6), 0)
        ' The reach row's inflow column names its inflow hydrograph.
        screen.Initialize_TGrid()
        screen.FillGridData_TGrid()
        Assert.Equal("3", screen.Grid.TextMatrix(5, 7))
        Assert.Equal("4", screen.Grid.TextMatrix(6, 7))
    End Sub

    <Fact> Public Sub Reach_dialog_takes_slope_and_n_of_a_circular_reach_picked_after_known_x_and_m()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        HN = 2
        Dim f As New REACH()
        f.Show()
        Try
            f.REACHKIND.SelectedItem = Hydrographs.My.Resources.Resources.HydroApp_Known_x___m
            f.REACHKIND.SelectedItem = Hydrographs.My.Resources.Resources.HydroApp_Circular
            Assert.True(f.REACHS.Enabled And f.REACHN.Enabled And f.REACHB.Enabled)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact> Public Sub Insert_before_a_diversion_keeps_its_inflow_link()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        Runoff(2, Enums.EnumOGR.HydroApp_SCS_Runoff)
        OGR(3) = Enums.EnumOGR.HydroApp_Diversion1 : a(3) = 1 : B(3) = 4 : C(3) = 3
        OGR(4) = Enums.EnumOGR.HydroApp_Diversion2 : a(4) = 1 : B(4) = 3 : C(4) = 4
        HN = 2
        screen.MNUINSERT_Click(screen, EventArgs.Empty)
        ' The pair moves to 4 and 5 and still diverts hydrograph 1, which did not move.
        Assert.Equal(Enums.EnumOGR.HydroApp_Diversion1, OGR(4))
        Assert.Equal(1S, a(4))
        Assert.Equal(1S, a(5))
        Assert.Equal(5S, B(4))
    End Sub

    <Fact> Public Sub Custom_storm_converted_to_a_new_step_ends_where_the_old_one_did()
        Model()
        ' A 24 hr storm of 6 min steps rising evenly to 1, taken to 5 min steps: 1 at point 288 (24 hr), none after.
        PCUST(0) = 6
        For p As Integer = 1 To 240
            PCUST(p) = p / 240
        Next
        Dim f As New STORM()
        f.TIM2.Text = "5"
        GetType(STORM).GetMethod("CONVERT", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
        Assert.Equal(1.0!, PCUST(288), 4)
        Assert.Equal(0.0!, PCUST(289))
        f.Dispose()
    End Sub

    <Fact> Public Sub Tr55_worksheet_sums_sheet_shallow_and_channel_flow()
        Model()
        HN = 1
        Dim f As New TR55()
        f._SHEETN_0.Text = "0.15" : f._SHEETL_0.Text = "100" : f._SHEETP2_0.Text = "3.2" : f._SHEETS_0.Text = "2"
        f._SHALLOWL_0.Text = "500" : f._SHALLOWS_0.Text = "3" : f._SHALLOWV_0.Text = "Unpaved"
        f._CHANNELA_0.Text = "10" : f._CHANNELW_0.Text = "12" : f._CHANNELS_0.Text = "1" : f._CHANNELN_0.Text = "0.04" : f._CHANNELL_0.Text = "1000"
        GetType(TR55).GetMethod("ComputeBut_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f, EventArgs.Empty})
        ' By hand: sheet 9.80 min, shallow 500 / (60 x 16.1345 x 0.03^0.5) = 2.98 min, channel 5.06 min.
        Assert.Equal(9.8, CDbl(f._SheetFlow_0.Text), 2)
        Assert.Equal(2.98, CDbl(f._ShallowConc_0.Text), 2)
        Assert.Equal(5.06, CDbl(f._ChannelFlow_0.Text), 2)
        Assert.Equal(17.84, TC(1), 1)
        f.Dispose()
    End Sub

    <Fact> Public Sub Precipitation_manager_open_and_save_cancelled_read_and_write_no_file_a_short_file_blocks_no_later_open_and_a_failed_save_is_told()
        Model()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "part027_cancel.pcp")
        Dim truncated As String = IO.Path.Combine(IO.Path.GetTempPath(), "part027_short.pcp")
        Dim pick As String = Nothing
        Dim shown As String = Nothing
        IO.File.Delete(file)
        Dim canceller As New Timer With {.Interval = 50}
        AddHandler canceller.Tick, Sub()
                                       For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If d.GetType().Name = "MessageBoxForm" Then
                                               shown = d.Text
                                               d.Close()
                                           ElseIf d.GetType().Name = "DialogForm" AndAlso pick Is Nothing Then
                                               d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick()
                                           ElseIf d.GetType().Name = "DialogForm" Then
                                               d.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ElementAt(1).Text = pick
                                               d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                                           End If
                                       Next
                                   End Sub
        Dim f As New EVENTMGR()
        f.Show()
        canceller.Start()
        Try
            ' Save, cancelled, writes nothing to the last file's name.
            PRECIPFILN = file
            f.SAVEBUT.PerformClick()
            Assert.False(IO.File.Exists(file))
            ' Open, cancelled after an earlier open of a file of 1 in depths, keeps the 4.5 in.
            IO.File.WriteAllText(file, """Hydraflow Hydrographs 2007 Precipitation Data""" & String.Concat(Enumerable.Repeat(vbCrLf & "1, 1, 1, 1, 1, 1, 1, 1, #TRUE#", IDF)))
            f.CMDialog1Open.FileName = file
            f.OPENBUT.PerformClick()
            Assert.Equal(4.5!, SCSP(Ten).EngValue)
            ' A file cut short fails on its second line; a good file opened next is still read.
            IO.File.WriteAllText(truncated, """Hydraflow Hydrographs 2007 Precipitation Data""" & vbCrLf & "2, 2")
            pick = truncated
            f.OPENBUT.PerformClick()
            pick = file
            f.OPENBUT.PerformClick()
            Assert.Equal(1.0!, SCSP(Ten).EngValue)
            ' A save to a name that no one may write (even root) tells the user that it failed.
            pick = "/proc/part027.pcp"
            shown = Nothing
            f.SAVEBUT.PerformClick()
            Assert.Equal(Hydrographs.My.Resources.Resources.mainmen1_File_Saving_Error, shown)
        Finally
            canceller.Stop()
            f.Close()
        End Try
    End Sub

    <Fact> Public Sub File_dialogs_take_the_filters()
        For Each filter As String In New String() {Hydrographs.My.Resources.Resources.mainmen1__gpw_Files____gpw, Hydrographs.My.Resources.Resources.HydroApp__csv_Files____csv, Hydrographs.My.Resources.Resources.EVENTMGR__pcp_Files____pcp, Hydrographs.My.Resources.Resources.storm__cds_Files____cds, Hydrographs.My.Resources.Resources.HydroApp__CDS_Files____CDS, Hydrographs.My.Resources.Resources.PondForm__txt_Files____txt, Hydrographs.My.Resources.Resources.addman__csv_Files____csv__txt_Files____txt, Hydrographs.My.Resources.Resources.HydroApp_Bitmap____bmp____bmp}
            Using d As New SaveFileDialog()
                d.Filter = filter
                Assert.Matches("^([^|]+ \(\*\.\w+\)\|\*\.\w+\|?)+$", filter)
            End Using
        Next
    End Sub

    <Fact> Public Sub Reservoir_routes_through_the_stage_storage_discharge_table()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        Dim z As Short
        RV(1) = "Pond" : TFactor = 10
        For z = 0 To PondPts
            ELE(z, 1).EngValue = 100 + z * 0.05
            STAG(z, 1).EngValue = z * 0.05
            ACST(z, 1).EngValue = z * 1000
            DIS(z, 1).EngValue = z * 0.2
        Next
        OGR(2) = Enums.EnumOGR.HydroApp_Reservoir : B(2) = 1 : RN(2) = 1
        Run(screen)
        Assert.True(QPK(2, Ten).EngValue < QPK(1, Ten).EngValue And QPK(2, Ten).EngValue > 0)
        Assert.True(TPK(2, Ten) > TPK(1, Ten))
        ' The peak storage and its elevation follow from the table: S = 1000 per 0.05 ft.
        Assert.Equal(100 + MSTOR(2, Ten).EngValue / 1000 * 0.05, MEL(2, Ten).EngValue, 2)
    End Sub

    <Fact> Public Sub Connected_ponds_add_the_additional_inflow_once_also_when_it_is_the_inflow()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        Runoff(2, Enums.EnumOGR.HydroApp_SCS_Runoff)
        Run(screen)
        Dim z, p As Short
        For p = 1 To 2
            RV(p) = "Pond " & p
            For z = 0 To PondPts
                ELE(z, p).EngValue = 100 + z * 0.05 : STAG(z, p).EngValue = z * 0.05
                ACST(z, p).EngValue = z * 1000 : DIS(z, p).EngValue = z * 0.2
            Next
        Next
        ' Hydrograph 3 routes 1 through pond 1 connected to pond 2, each time from empty ponds, with 2 (the same as 1), then 1 itself, as additional inflow.
        HN = 3
        Dim peaks As New List(Of Single)
        For Each extra As Integer In {2, 1}
            InMSTOR(3, Ten).EngValue = 0
            Dim f As New POND()
            f.Show()
            f.InterCheck.CheckState = CheckState.Checked
            f.INFLOW1.SelectedIndex = 0 : f.PONDLIST.SelectedIndex = 0 : f.ConnectPond.SelectedIndex = 1
            f.WETPOND.SelectedIndex = extra
            f.Ok.PerformClick()
            Assert.Equal(Enums.EnumOGR.HydroApp_Reservoir, OGR(3))
            peaks.Add(QPK(3, Ten).EngValue)
            f.Close()
        Next
        Assert.Equal(peaks(0), peaks(1))
        ' RUN routes the model again the same way.
        InMSTOR(3, Ten).EngValue = 0
        Run(screen)
        Assert.Equal(peaks(1), QPK(3, Ten).EngValue)
    End Sub

    <Fact> Public Sub Pond_outlets_give_the_stage_discharge_table()
        Model()
        Dim z As Short
        RNO = 1
        For z = 0 To PondPts
            ELE(z, 1).EngValue = 100 + z * 0.1
            ACST(z, 1).EngValue = z * 500
        Next
        ' A 10 ft rectangular weir at 100.5 ft and a 12 in orifice at 100 ft.
        WTYPE(1, 1) = Enums.EnumWTYPE.HydroApp_Rectangular : ActiveWeir(1, 1) = True
        WSEL(1, 1).EngValue = 100.5 : WSL(1, 1).EngValue = 10 : WSC(1, 1) = 3.33
        ActiveCulv(1, 1) = True : CSR(1, 1).EngValue = 12 : CSI(1, 1).EngValue = 100 : CSC(1, 1) = 0.6
        Dim f As New PondForm()
        GetType(PondForm).GetMethod("Discharge", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
        Assert.Equal(0.0!, DIS(5, 1).EngValue - QCULV(5, 1, 1).EngValue, 3)
        Assert.Equal(3.33 * 10, QWEIR(15, 1, 1).EngValue, 2)
        Assert.Equal(0.6 * Math.PI / 4 * Math.Sqrt(2 * 32.2 * 1.0), QCULV(15, 1, 1).EngValue, 2)
        Assert.Equal(QWEIR(15, 1, 1).EngValue + QCULV(15, 1, 1).EngValue, DIS(15, 1).EngValue, 3)
        f.Dispose()
    End Sub

    <Fact> Public Sub Gpw_save_and_open_give_the_same_model()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        Runoff(2, Enums.EnumOGR.HydroApp_SCS_Runoff)
        OGR(3) = Enums.EnumOGR.HydroApp_Combine : COMBOSEL(3, 1) = True : COMBOSEL(3, 2) = True : DUR(3) = 2
        Run(screen)
        Dim q As Single = QPK(3, Ten).EngValue
        FILN = IO.Path.Combine(IO.Path.GetTempPath(), "part027_roundtrip.gpw")
        screen.MNUSAVE_Click(screen, EventArgs.Empty)
        Model()
        Assert.Equal(Enums.EnumOGR.NONE, OGR(3))
        FILN = IO.Path.Combine(IO.Path.GetTempPath(), "part027_roundtrip.gpw")
        screen.OpenFile()
        Assert.Equal(Enums.EnumOGR.HydroApp_Combine, OGR(3))
        Assert.Equal(q, QPK(3, Ten).EngValue, 3)
        Assert.True(ACTIVEP(Ten) And COMBOSEL(3, 2) And CN(1) = 80)
        Run(screen)
        Assert.Equal(q, QPK(3, Ten).EngValue, 3)
    End Sub

    <Fact> Public Sub Pond_editor_takes_a_three_stage_pond_and_a_weir_and_routes_it()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff) : AR(1) = 2
        Run(screen)
        ' Contours at 100, 101 and 102 ft of 10,000, 20,000 and 30,000 sqft, typed as a user does.
        Dim f As PondForm = PondWithContours(10000, 20000, 30000)
        Try
            ' Conic volumes: (10,000 + 20,000 + 14,142) / 3 = 14,713 and 24,829 more to 102 ft.
            Assert.Equal("14,713", f.GridOut.TextMatrix(3, 5))
            Assert.Equal("39,542", f.GridOut.TextMatrix(4, 5))
            Assert.Equal(Drawing.SystemColors.Info.ToArgb(), f.GridOut.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, 2, 1).ToArgb())
            ' A 2 ft rectangular weir at 100.5 ft: 3.33 x 2 x 1.5^1.5 = 12.24 cfs at 102 ft.
            f.SSTab1.SelectedIndex = 1
            f.GridWeir.EditCell(1, 1, "Rectangular")
            f.GridWeir.EditCell(2, 1, "100.5")
            f.GridWeir.EditCell(3, 1, "2")
            f.GridWeir.EditCell(6, 1, "Yes")
            f.ComputeBut.PerformClick()
            Assert.Equal(12.24, DIS(20, 1).EngValue, 2)
            f.SSTab1.SelectedIndex = 3
            Assert.True(f.Pic.Visible)
            f.SSTab1.SelectedIndex = 2
            f.RouteBut.PerformClick()
            ' The peak outflow sets the peak level through the weir: h = (Q / 6.66)^(2/3) above 100.5 ft.
            Dim q As Single = QPK(0, Ten).EngValue
            Assert.InRange(q, 0.1!, 12.24!)
            Assert.InRange(MEL(0, Ten).EngValue, 100.49 + (q / 6.66) ^ (2 / 3), 100.51 + (q / 6.66) ^ (2 / 3))
            Assert.Equal(HHVB6.Format(q, Printmod2.FormatCode(q)), f.RtGrid.TextMatrix(2, 1))
        Finally
            f.Close()
        End Try
        ' The model's reservoir hydrograph through the same pond peaks alike.
        OGR(2) = Enums.EnumOGR.HydroApp_Reservoir : B(2) = 1 : RN(2) = 1
        Run(screen)
        Assert.Equal(QPK(0, Ten).EngValue, QPK(2, Ten).EngValue, 2)
        ' Its water level, which the elevation plot draws, rises to the peak level.
        Dim top As Single = 0
        For t As Integer = 0 To PN
            top = Math.Max(top, H(t, 0, Ten))
        Next
        Assert.Equal(MEL(2, Ten).EngValue, top, 1)
    End Sub

    <Fact> Public Sub Pond_tools_estimate_the_outflow_step_by_step_up_to_the_target()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff) : AR(1) = 2
        Run(screen)
        Dim f As PondForm = PondWithContours(10000, 20000, 30000)
        Try
            f.SSTab1.SelectedIndex = 2
            Dim target As Single = QPK(1, Ten).EngValue / 2
            f.PToolsGrid.EditCell(Ten, 3, HHVB6.Format(target, "0.00"))
            f.PToolsComputeBut.PerformClick()
            ' The estimated outflow (2 min steps) rises without a drop to the target, reached where the inflow falls to it.
            Dim peak As Integer = 0
            For t As Integer = 1 To PN
                If H(t, 0, Ten) > H(peak, 0, Ten) Then peak = t
            Next
            Assert.Equal(CDbl(HHVal(HHVB6.Format(target, "0.00"))), H(peak, 0, Ten), 2)
            Assert.True(peak * 2 > TPK(1, Ten))
            For t As Integer = 1 To peak
                Assert.True(H(t, 0, Ten) >= H(t - 1, 0, Ten), "drop at step " & t)
            Next
            ' The storage it needs is the inflow above it.
            Dim need As Single = 0
            For t As Integer = 0 To PN - 1
                need += Math.Max(0!, H(t, 1, Ten) - H(t, 0, Ten)) * 2 * 60
            Next
            Assert.Equal(HHVB6.Format(need, "#,##0"), f.PToolsGrid.TextMatrix(Ten, 4).TrimEnd("*"c))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact> Public Sub Pond_editor_weir_types_are_named_once_and_each_takes_its_own_length_coefficient_and_flow()
        Model()
        Dim f As PondForm = PondWithContours(10000, 20000, 30000)
        Try
            f.SSTab1.SelectedIndex = 1
            f.GridWeir.Row = 1 : f.GridWeir.Col = 1
            f.GridWeir.EditCell(1, 1, "90 deg V notch")
            ' Rectangular, Riser, Cipoletti, Broad crested and the 24 V-notches, each once by name.
            Dim items As String() = f.GridWeir.ComboList.Substring(1).Split("|"c)
            Assert.Equal(28, items.Distinct().Count())
            Assert.DoesNotContain("", items)
            ' A 90 degree notch: no length, Cw = 2.54 tan 45; a broad crest keeps its 2 ft.
            Assert.Equal("n/a", f.GridWeir.TextMatrix(3, 1))
            Assert.Equal("2.540", f.GridWeir.TextMatrix(4, 1))
            f.GridWeir.EditCell(2, 1, "100.5")
            f.GridWeir.EditCell(1, 2, "Broad crested")
            f.GridWeir.EditCell(2, 2, "101")
            f.GridWeir.EditCell(3, 2, "2")
            Assert.Equal("2", f.GridWeir.TextMatrix(3, 2))
            f.GridWeir.EditCell(6, 1, "Yes")
            f.GridWeir.EditCell(6, 2, "Yes")
            f.ComputeBut.PerformClick()
            ' At 102 ft: 2.54 x 1.5^2.5 = 7.00 cfs through the notch, 2.6 x 2 x 1^1.5 = 5.20 over the crest.
            Assert.Equal(2.54 * 1.5 ^ 2.5, QWEIR(20, 1, 1).EngValue, 2)
            Assert.Equal(5.2, QWEIR(20, 2, 1).EngValue, 2)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact> Public Sub Pond_editor_multi_stage_riser_flows_through_culvert_A()
        Model()
        Dim f As PondForm = PondWithContours(10000, 12000, 14000, 16000, 18000, 20000, 22000)
        Try
            ' An 18 in Culvert A at 100 ft and a 4 ft riser at 103 ft, multi-stage as a riser is: it discharges into the culvert.
            f.SSTab1.SelectedIndex = 1
            f.GridCulv.EditCell(1, 1, "18") : f.GridCulv.EditCell(2, 1, "18") : f.GridCulv.EditCell(3, 1, "1") : f.GridCulv.EditCell(4, 1, "100") : f.GridCulv.EditCell(10, 1, "Yes")
            f.GridWeir.EditCell(1, 1, "Riser") : f.GridWeir.EditCell(2, 1, "103") : f.GridWeir.EditCell(3, 1, "4")
            f.GridWeir.EditCell(6, 1, "Yes")
            f.ComputeBut.PerformClick()
            Dim z As Short = 0
            Do While ELE(z, 1).EngValue < 104.999 : z += 1S : Loop
            ' At 105 ft the riser alone takes 3.33 x pi x 4 x 2^1.5 = 118 cfs, the culvert 0.6 x 1.767 x
            ' (2g x 4.25)^0.5 = 17.54 cfs: that is all the pond lets out, the riser's share marked s.
            Assert.Equal(17.54, DIS(z, 1).EngValue, 2)
            Assert.Equal(DIS(z, 1).EngValue, QWEIR(z, 1, 1).EngValue, 3)
            Assert.Equal(Enums.EnumWeirRegime.pondcalc_s, WeirRegime(z, 1, 1))
            ' Below the crest nothing enters the riser, so nothing leaves through the culvert.
            Assert.Equal(0.0!, DIS(z - 25S, 1).EngValue)
            ' In SI an empty span offers the rise and a zero invert the pond's bottom, each in the grid's own units.
            Express.UnitConvertersManager.IsSI = True
            f.GridCulv.EditCell(1, 2, "600") : f.GridCulv.EditCell(4, 1, "0")
            f.GridCulv.StartEdit(2, 2, Nothing) : f.GridCulv.FinishEdit(True)
            f.GridCulv.StartEdit(4, 1, Nothing) : f.GridCulv.FinishEdit(True)
            Assert.Equal(600.0!, CSS(2, 1).Value, 1)
            Assert.Equal(30.48, HHVal(f.GridCulv.TextMatrix(4, 1)), 2)
        Finally
            Express.UnitConvertersManager.IsSI = False
            f.Close()
        End Try
    End Sub

    <Fact> Public Sub Pond_editor_warns_when_the_perforated_riser_tops_the_pond()
        Model()
        Dim screen As New mainmen1()
        Dim f As PondForm = PondWithContours(10000, 20000, 30000)
        Dim said As String = Nothing
        Dim answerer As New Timer With {.Interval = 50}
        AddHandler answerer.Tick, Sub(s, e)
                                      For Each m As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                          If m.GetType().Name = "MessageBoxForm" Then said = CStr(m.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m)) : m.Close()
                                      Next
                                  End Sub
        Try
            ' A 6 in perforated riser (Culvert D) 5 ft tall on 100 ft reaches 105 ft, above the pond's top at 102 ft.
            f.SSTab1.SelectedIndex = 1
            f.GridCulv.EditCell(1, 4, "6") : f.GridCulv.EditCell(2, 4, "6") : f.GridCulv.EditCell(4, 4, "100") : f.GridCulv.EditCell(5, 4, "5") : f.GridCulv.EditCell(10, 4, "Yes")
            answerer.Start()
            f.ComputeBut.PerformClick()
            Assert.Equal("Perforated riser top cannot exceed top of pond at 102.00 ft", said)
        Finally
            answerer.Stop()
            f.Close()
        End Try
    End Sub

    ''' <summary>The pond editor of reservoir 1 with contours typed from 100 ft, a foot apart, as a user does.</summary>
    Private Shared Function PondWithContours(ByVal ParamArray areas() As Integer) As PondForm
        RNO = 1
        Dim f As New PondForm()
        f.Show()
        f.GridIn.EditCell(2, 1, "100")
        f.StorApplyBut.PerformClick()
        For r As Integer = 0 To areas.Length - 1
            f.GridOut.EditCell(r + 2, 2, CStr(100 + r))
            f.GridOut.EditCell(r + 2, 3, CStr(areas(r)))
        Next
        f.DoneBut.PerformClick()
        Return f
    End Function

    ''' <summary>The visible controls that reach past the form's client area, with their bounds.</summary>
    Private Shared Function Outside(ByVal f As Form, ByVal parent As Control) As String
        Dim s As String = ""
        For Each c As Control In parent.Controls
            If c.Visible Then
                Dim r As Drawing.Rectangle = f.RectangleToClient(parent.RectangleToScreen(c.Bounds))
                If Not f.ClientRectangle.Contains(r) Then s &= c.Name & " " & r.ToString() & " "
                s &= Outside(f, c)
            End If
        Next
        Return s
    End Function

    <Fact> Public Sub Hydrograph_plot_export_button_shows_the_plot_and_csv_exports()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        Run(screen)
        HN = 1 : FIndex = Ten
        Dim f As New HYDPLOT()
        f.Show()
        Try
            ' The name box, the grid and its scroll bar lie within the 800 px form that Load sets.
            Dim cut As String = Outside(f, f)
            Assert.True(cut = "", cut)
            f.EXPORTBUT.PerformClick()
            Assert.True(f.MNUExport.DropDown.Visible)
            Assert.True(f.MNUExportPlot.Visible And f.MNUExportCSV.Visible)
            f.MNUExport.DropDown.Close()
        Finally
            f.Close()
        End Try
    End Sub

    <Fact> Public Sub Manual_hydrograph_import_reads_every_row_of_the_file()
        Model()
        HN = 1 : FIndex = Ten
        ' A 6 min hydrograph of 1 cfs at each of its PN points, as an export writes it.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "part027_import.csv")
        Using w As New IO.StreamWriter(file)
            Curves.HHWriteLine(w, "Time (hr)", "Q (cfs)")
            For t As Integer = 0 To PN - 1
                Curves.HHWriteLine(w, t / 10, 1)
            Next
        End Using
        Dim answerer As New Timer With {.Interval = 50}
        AddHandler answerer.Tick, Sub()
                                      For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                          If d.GetType().Name = "MessageBoxForm" Then
                                              d.Close()
                                          ElseIf d.GetType().Name = "DialogForm" Then
                                              d.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ElementAt(1).Text = file
                                              d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                                          End If
                                      Next
                                  End Sub
        Dim f As New ADDMAN()
        f.Show()
        answerer.Start()
        Try
            f.IMPORTBUT.PerformClick()
        Finally
            answerer.Stop()
            f.Close()
        End Try
        Assert.Equal(6, DUR(1))
        Assert.Equal(1.0!, H(PN - 1, 1, Ten))
        Assert.Equal(PN * 360.0!, Vol(1, Ten).EngValue)
    End Sub

    <Fact> Public Sub Table_rows_refresh_when_the_reach_reservoir_and_divert_dialogs_close()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        OGR(2) = Enums.EnumOGR.HydroApp_Reach : B(2) = 1 : DUR(2) = 2
        OGR(3) = Enums.EnumOGR.HydroApp_Reservoir : B(3) = 2 : DUR(3) = 2
        screen.Initialize_TGrid()
        screen.Tab1.SelectedIndex = 1
        ' The reach and the reservoir rows as a dialog's close refreshes them: no Tc, the inflow named.
        For r As Integer = 3 To 4
            screen.Grid.Row = r
            screen.ActivateMainmen1(screen, EventArgs.Empty)
            Assert.Equal("", screen.Grid.TextMatrix(r, 4))
            Assert.Equal(CStr(r - 2), screen.Grid.TextMatrix(r, 7))
        Next
        screen.Grid.Row = 2
        screen.ActivateMainmen1(screen, EventArgs.Empty)
        Assert.Equal("15.00", screen.Grid.TextMatrix(2, 4))
        ' A diversion of hydrograph 3 into 4 and 5: both new rows show once its dialog closes.
        OGR(4) = Enums.EnumOGR.HydroApp_Diversion1 : a(4) = 3 : B(4) = 5 : C(4) = 4 : DUR(4) = 2
        OGR(5) = Enums.EnumOGR.HydroApp_Diversion2 : a(5) = 3 : B(5) = 4 : C(5) = 5 : DUR(5) = 2
        HN = 4 : DiversionEdit = 1 : screen.Grid.Row = 4
        Dim f As New DIVERT()
        f.Show()
        f.Close()
        Assert.Equal("Diversion1", screen.Grid.TextMatrix(5, 1))
        Assert.Equal("Diversion2", screen.Grid.TextMatrix(6, 1))
    End Sub

    <Fact> Public Sub Pond_table_row_refresh_writes_the_row_of_its_own_pond()
        Model()
        Dim screen As New mainmen1()
        screen.Initialize_PGrid()
        screen.Tab1.SelectedIndex = 2
        RV(3) = "Basin" : ELE(0, 3).EngValue = 100
        screen.PondGrid.Row = 4
        screen.ActivateMainmen1(screen, EventArgs.Empty)
        ' Pond 3's bottom elevation shows in its own row, pond 1's row stays empty.
        Assert.Equal("100.00", screen.PondGrid.TextMatrix(4, 6))
        Assert.Equal("", screen.PondGrid.TextMatrix(2, 6))
    End Sub

    <Fact> Public Sub Culvert_outlet_control_rises_with_the_head()
        Model()
        Dim z As Short
        RNO = 1
        For z = 0 To PondPts
            ELE(z, 1).EngValue = 200 + z * 0.25
        Next
        ' An 18 in round barrel (span = rise), 300 ft at 0.1 % and n 0.024, invert 200 ft.
        ActiveCulv(1, 1) = True : CSR(1, 1).EngValue = 18 : CSS(1, 1).EngValue = 18 : CSN(1, 1) = 1 : CSI(1, 1).EngValue = 200
        RL(1, 1).EngValue = 300 : SINV(1, 1) = 0.1 : NV(1, 1) = 0.024 : CSC(1, 1) = 0.6
        Dim f As New PondForm()
        GetType(PondForm).GetMethod("Discharge", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
        ' By hand at 4 ft: the full barrel under 4 + 0.3 - 1.5 = 2.8 ft of head loses
        ' (1.5 + 29 x 0.024^2 x 300 / 0.375^(4/3)) V^2 / 2g: 5.30 cfs, less than the inlet's 15.34.
        Dim area As Double = Math.PI * 1.5 ^ 2 / 4
        Dim k As Double = 1.5 + 29 * 0.024 ^ 2 * 300 / 0.375 ^ (4 / 3)
        Assert.Equal(area * Math.Sqrt(2 * 32.2 * 2.8 / k), QCULV(16, 1, 1).EngValue, 2)
        Assert.Equal(Enums.EnumREGIME.pondcalc_oc, REGIME(16, 1, 1))
        Assert.True(QCULV(12, 1, 1).EngValue < QCULV(16, 1, 1).EngValue)
        f.Dispose()
    End Sub

    <Fact> Public Sub Print_preview_zoom_draws_the_pages_again_at_their_new_size()
        Model()
        Dim screen As New mainmen1()
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        Run(screen)
        Preview = True : SumPage = True : ReCap = False : MAINMOD1.Hydrographs = False : PondReport = False : PrintIDF = False
        Dim f As PrintPreview = Hydrographs.My.MyProject.Forms.PrintPreview
        f.Show()
        Try
            f.ToolStripButton7.PerformClick()
            Dim page As Drawing.Bitmap = CType(f.PreviewPic(1).Image, Drawing.Bitmap)
            Assert.Equal(f.PreviewPic(1).Size, page.Size)
            ' The summary table's rules cross the middle of the page.
            Assert.True(Enumerable.Range(0, page.Height).Any(Function(y) page.GetPixel(page.Width \ 2, y).GetBrightness() < 0.5))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact> Public Sub Print_preview_has_a_summary_page_per_active_return_period_numbered_from_the_start_page()
        Model()
        Dim screen As New mainmen1()
        ACTIVEP(2) = True
        Runoff(1, Enums.EnumOGR.HydroApp_SCS_Runoff)
        Run(screen)
        Preview = True : SumPage = True : ReCap = False : MAINMOD1.Hydrographs = False : PondReport = False : PrintIDF = False
        RPageNo = 1
        Dim f As PrintPreview = Hydrographs.My.MyProject.Forms.PrintPreview
        f.Show()
        Try
            Assert.Equal(2, f.PreviewPic.Count - 1)
            ' The print that follows the preview numbers its pages from the start page again.
            Assert.Equal(1S, RPageNo)
        Finally
            f.Close()
        End Try
    End Sub

End Class
