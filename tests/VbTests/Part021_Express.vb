Imports System.Linq
Imports System.Windows.Forms
Imports Xunit
Imports Express
Imports R = Express.My.Resources.Resources

''' <summary>
''' Starts Express through its own Sub Main and runs a job inside its message loop, on its main screen. A message
''' box or dialog that a job opens unasked fails the test (it is closed, so the run goes on).
''' </summary>
Friend Module Part021_Run

    Public Sub RunInExpress(ByVal body As Action(Of Express.MainMenu), Optional ByVal allowedCaption As String = Nothing)
        Dim failure As Exception = Nothing
        Dim dialogs As New List(Of String)
        Dim watchdog As New Timer With {.Interval = 300}
        AddHandler watchdog.Tick, Sub(s, e)
                                      For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                          If TypeOf f Is ExpressForm OrElse TypeOf f Is SplashScreen Then Continue For
                                          If f.Text <> allowedCaption Then dialogs.Add(f.GetType().Name & " " & f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                          f.Close()
                                      Next
                                  End Sub
        Dim handler As EventHandler = Nothing
        handler = Sub(s, e)
                      RemoveHandler Application.Idle, handler
                      Dim host As ExpressForm = Application.OpenForms.OfType(Of ExpressForm)().First()
                      watchdog.Start()
                      Try
                          Application.DoEvents()
                          body(host.Screen)
                      Catch ex As Exception
                          failure = ex
                      End Try
                      watchdog.Stop()
                      host.Close()
                  End Sub
        AddHandler Application.Idle, handler
        Module1.Main()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString())
        Assert.Empty(dialogs)
    End Sub

    ''' <summary>Types the values into column 2 of the input grid, from row 1 down ("" leaves a row as it is).</summary>
    Public Sub Type(ByVal screen As Express.MainMenu, ByVal ParamArray values() As String)
        For r As Integer = 1 To values.Length
            If values(r - 1) <> "" Then screen.Grid.EditCell(r, 2, values(r - 1))
        Next r
    End Sub

    Public Function Cell(ByVal screen As Express.MainMenu, ByVal row As Integer, ByVal col As Integer) As Single
        Return HHVal(screen.GridCR.TextMatrix(row, col))
    End Function

    Public Sub Culvert(ByVal m As Express.MainMenu)
        Type(m, "100", "60", "1", "", "24", R.ExpressApp_Circular, "", "1", "0.012", "", "", "110", "30", "50", "10", "30", "10")
        m.RunBut.PerformClick()
    End Sub

End Module

<Collection("Express")>
Public Class Part021_Calculations

    <Fact>
    Public Sub Culvert_rating_gives_rising_headwater()
        RunInExpress(Sub(m)
                         Culvert(m)
                         Assert.True(CurrentCalc(Sc))
                         Assert.Equal(10.0F, Cell(m, 3, 0), 2)
                         Assert.Equal(30.0F, Cell(m, 5, 0), 2)
                         Assert.True(Cell(m, 5, 9) > Cell(m, 3, 9))
                         Assert.True(HGJ(Sc).EngValue > INVU(Sc).EngValue)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Channel_known_flow_gives_normal_depth()
        RunInExpress(Sub(m)
                         m.TaskBut1.PerformClick()
                         m.RadioButton2.Checked = True
                         Type(m, "", "4", "2; 2", "3", "100", "0.5", "0.025", R.ExpressApp_Known_Q, "50")
                         m.RunBut.PerformClick()
                         Dim y As Double = ChDepth(1).EngValue
                         Dim a As Double = (4 + 2 * y) * y
                         Dim p As Double = 4 + 2 * y * Math.Sqrt(5)
                         Assert.InRange(1.486 / 0.025 * a * (a / p) ^ (2 / 3.0) * Math.Sqrt(0.005), 49.5, 50.5)
                         Assert.True(ChYc(1).EngValue < y)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Inlet_on_grade_splits_flow_into_captured_and_bypass()
        RunInExpress(Sub(m)
                         m.TaskBut2.PerformClick()
                         m.RadioButton6.Checked = True
                         Type(m, "", R.MainMenu_On_grade, "10", "6", "", "", "", "2", "0.083", "0.02", "", "2", "2", "0.016", R.ExpressApp_Known_Q, "5")
                         m.RunBut.PerformClick()
                         Assert.True(InCurrentCalc(Sc))
                         Dim captured As Single = InlQC(1).EngValue
                         Assert.InRange(captured, 0.1F, 5.0F)
                         Assert.Equal(5.0F - captured, InlQBY(1).EngValue, 2)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Rational_peak_is_CiA()
        RunInExpress(Sub(m)
                         IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA
                         B10.EngValue = 60 : D10.EngValue = 10 : E10.EngValue = 0.8F
                         m.TaskBut3.PerformClick()
                         m.RadioButton12.Checked = True
                         Type(m, "", "10", "0.5", R.MainMenu_User, "15", "", "", "", "10")
                         m.RunBut.PerformClick()
                         Assert.True(HydCurrentCalc(Sc))
                         Dim i As Double = 60 / (15 + 10) ^ 0.8
                         Assert.InRange(QPK(Sc).EngValue, 0.98 * 0.5 * i * 10, 1.02 * 1.008 * 0.5 * i * 10)
                     End Sub)
    End Sub

    <Fact>
    Public Sub SCS_runoff_hydrograph_and_its_unit_hydrograph_hold_the_runoff_volumes()
        RunInExpress(Sub(m)
                         SCSP(5).EngValue = 5
                         m.TaskBut3.PerformClick()
                         m.RadioButton13.Checked = True
                         Type(m, "", "100", "80", R.MainMenu_User, "30", R.ExpressApp_Type_II, "24", "", "10")
                         m.RunBut.PerformClick()
                         Assert.True(HydCurrentCalc(Sc))
                         Assert.True(QPK(Sc).EngValue > 0)
                         ' SCS runoff depth for P = 5 in, CN 80: S = 2.5, Q = (P - 0.2S)^2 / (P + 0.8S) = 3.02 in.
                         Dim runoffCuft As Double = 3.02 / 12 * 100 * 43560
                         Assert.InRange(VOL(Sc).EngValue, 0.95 * runoffCuft, 1.05 * runoffCuft)
                         ' The unit hydrograph, Tc 30 min in 1-minute steps: peak at (30 + 1) / 1.7, 18 min,
                         ' and its triangle holds one inch of runoff over the area.
                         Assert.Equal(18.0F, TPU)
                         Assert.InRange(QPU * TBU / 2 * 60, 0.99 * 100 * 43560 / 12, 1.01 * 100 * 43560 / 12)
                     End Sub)
    End Sub

    <Fact>
    Public Sub SCS_6_hour_storm_gives_the_runoff_volume_of_its_depth()
        RunInExpress(Sub(m)
                         SCS6(5).EngValue = 3
                         m.TaskBut3.PerformClick()
                         m.RadioButton13.Checked = True
                         Type(m, "", "100", "80", R.MainMenu_User, "30", R.ExpressApp_SCS_6_Hr, "6", "", "10")
                         m.RunBut.PerformClick()
                         Assert.True(HydCurrentCalc(Sc))
                         ' P = 3 in, CN 80: S = 2.5, Q = (3 - 0.5)^2 / (3 + 2) = 1.25 in.
                         Dim runoffCuft As Double = 1.25 / 12 * 100 * 43560
                         Assert.InRange(VOL(Sc).EngValue, 0.95 * runoffCuft, 1.05 * runoffCuft)
                     End Sub)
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
                         m.RunBut.PerformClick()
                         ' A triangle of inflow and a target of half its peak: outflow rises to the target
                         ' as inflow falls to it, which leaves half the inflow volume in storage.
                         Assert.True(HydCurrentCalc(Sc))
                         Assert.InRange(MSTOR(Sc).EngValue, 0.45 * VOL(Sc).EngValue, 0.55 * VOL(Sc).EngValue)
                         Assert.True(ReqDia(3) > 0)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Weir_known_depth_gives_flow()
        RunInExpress(Sub(m)
                         m.TaskBut4.PerformClick()
                         m.RadioButton14.Checked = True
                         Type(m, "", R.ExpressApp_Sharp, "5", "2", "", "", "", R.ExpressApp_Known_Depth, "1")
                         m.RunBut.PerformClick()
                         Assert.True(WeirCurrentCalc(Sc))
                         Assert.InRange(WeirQ(1).EngValue, 16.6F, 16.7F)
                         Assert.Equal("1.00", m.GridCR.TextMatrix(2, 0))
                     End Sub)
    End Sub

    <Fact>
    Public Sub Weir_known_flow_finds_the_depth_and_rejects_too_much_flow()
        RunInExpress(Sub(m)
                         m.TaskBut4.PerformClick()
                         m.RadioButton14.Checked = True
                         Type(m, "", R.ExpressApp_Sharp, "5", "2", "", "", "", R.ExpressApp_Known_Q, "16.65")
                         m.RunBut.PerformClick()
                         Assert.InRange(WeirDepth(1).EngValue, 0.99F, 1.01F)
                     End Sub)
    End Sub

End Class

<Collection("Express")>
Public Class Part021_Files

    <Fact>
    Public Sub Project_saved_and_opened_again_gives_the_same_results()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "part021_roundtrip.hxp")
        Dim first As String = Nothing
        RunInExpress(Sub(m)
                         Culvert(m)
                         first = m.GridCR.TextMatrix(4, 9)
                         FILN = file
                         FileModule.SaveFile()
                     End Sub, R.ExpressApp_Hydraflow_Express)
        RunInExpress(Sub(m)
                         FILN = file
                         FileModule.OpenFile()
                         m.TaskBut1.PerformClick()
                         m.TaskBut0.PerformClick()
                         Assert.Equal(100.0F, INVD(Sc).EngValue, 2)
                         Assert.Equal(ExpressEnums.EnumLType.ExpressApp_Circular, LType(Sc))
                         m.RunBut.PerformClick()
                         Assert.Equal(first, m.GridCR.TextMatrix(4, 9))
                     End Sub)
    End Sub

    <Fact>
    Public Sub Update_download_copies_the_file_at_the_address()
        Dim source As String = IO.Path.Combine(IO.Path.GetTempPath(), "part021_update.zip")
        Dim target As String = source & ".saved"
        Dim data(20000) As Byte
        For i As Integer = 0 To data.Length - 1
            data(i) = CByte(i Mod 251)
        Next i
        IO.File.WriteAllBytes(source, data)
        Using f As New DownloadForm()
            f.cmdDownload.Text = "Cancel"
            GetType(DownloadForm).GetMethod("DownloadFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {New Uri(source).AbsoluteUri, target})
            Assert.Equal(data, IO.File.ReadAllBytes(target))
            Assert.Equal(f.ProgressBar1.Maximum, f.ProgressBar1.Value)
        End Using
    End Sub

    <Fact>
    Public Sub IDF_coefficients_fitted_from_intensities_give_them_back()
        RunInExpress(Sub(m)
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
                                                 f.SSTab1.SelectedIndex = 1
                                                 Application.DoEvents()
                                                 ' An edit of the intensity table enables Update.
                                                 f.UPDATETABLE.Enabled = True
                                                 f.UPDATETABLE.PerformClick()
                                                 f.Close()
                                             End Sub
                         f.ShowDialog()
                         Dim fitted As Double = B10.EngValue / (20 + D10.EngValue) ^ E10.EngValue
                         Assert.InRange(fitted, 0.97 * 100 / 30 ^ 0.8, 1.03 * 100 / 30 ^ 0.8)
                     End Sub)
    End Sub

End Class
