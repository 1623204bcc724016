Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' Tc by the TR-55 method for hydrograph Sc: up to three segments each of sheet flow, shallow concentrated flow and
''' channel flow. The inputs are kept in the SHEET*, SHALLOW* and CHANNEL* arrays; TC gets the total travel time.
''' </summary>
Friend Class TR55
    Inherits ExpressDialog

    ''' <summary>
    ''' Each array holds the three text boxes of one input row, with index 0 to 2 for segments 1 to
    ''' 3. Row fills these arrays in the constructor, and Compute reads them back by the same index.
    ''' </summary>
    Private ReadOnly SheetN, SheetL, SheetP2, SheetS, ShallowL, ShallowS, ChA, ChWp, ChS, ChN, ChL As TextBox()
    Private ReadOnly ShallowV(2) As ComboBox
    Private ReadOnly Result As Label

    ''' <summary>
    ''' Zero or negative values show as an empty box, so an unused segment opens blank.
    ''' </summary>
    Private Shared Function V(ByVal x As Single) As String
        Return If(x > 0, CStr(x), "")
    End Function

    ''' <summary>
    ''' Reads segments 1, 2 and 3 through get_, blanks any that are not above zero, and returns the
    ''' three boxes that AddRow creates.
    ''' </summary>
    Private Function Row(ByVal label As String, ByVal get_ As Func(Of Integer, Single)) As TextBox()
        Return AddRow(label, V(get_(1)), V(get_(2)), V(get_(3)))
    End Function

    Public Sub New()
        Text = My.Resources.ExpressApp_TR55
        AddLabel(My.Resources.TR55_Sheet_flow_time___)
        SheetN = Row(My.Resources.MainMenu_n_value___, Function(i) SHEETNV(Sc, i))
        SheetL = Row(String.Format(My.Resources.TR55_SheetFlowLength_Text, UnitFeet), Function(i) SHEETFL(Sc, i).Value)
        SheetP2 = Row(String.Format(My.Resources.TR55_2Yr24HrRain_Text, UnitIn), Function(i) SHEETPRECIP(Sc, i).Value)
        SheetS = Row(My.Resources.MainMenu_Slope_______, Function(i) SHEETSLOPE(Sc, i))
        AddLabel(My.Resources.TR55_Shallow_conc__flow_time___)
        ShallowL = Row(String.Format(My.Resources.TR55_ShallowChannelFlowLength_Text, UnitFeet), Function(i) SHALLOWFL(Sc, i).Value)
        ShallowS = Row(My.Resources.MainMenu_Slope_______, Function(i) SHALLOWSLOPE(Sc, i))
        Dim surfaces() As String = {My.Resources.ExpressApp_Paved, My.Resources.TR55_Unpaved}
        For i As Integer = 0 To 2
            ' Any stored value other than TR55_Unpaved is shown as Paved.
            Dim cur As String = If(SHALLOWVEL(Sc, i + 1) = ExpressEnums.EnumSHALLOWVEL.TR55_Unpaved, surfaces(1), surfaces(0))
            ShallowV(i) = AddChoice(My.Resources.ExpressApp_Paved & " / " & My.Resources.TR55_Unpaved, surfaces, cur, i + 1)
            If i = 0 Then Table.RowCount += 0
        Next i
        AddLabel(My.Resources.TR55_Channel_flow_time___)
        ChA = Row(String.Format(My.Resources.TR55_XSecArea_Text, UnitArea), Function(i) CHANNELAREA(Sc, i).Value)
        ChWp = Row(String.Format(My.Resources.TR55_WettedPerimeter_Text, UnitFeet), Function(i) CHANNELWP(Sc, i).Value)
        ChS = Row(My.Resources.MainMenu_Slope_______, Function(i) CHANNELSLOPE(Sc, i))
        ChN = Row(My.Resources.MainMenu_n_value___, Function(i) CHANNELNV(Sc, i))
        ChL = Row(String.Format(My.Resources.TR55_ShallowChannelFlowLength_Text, UnitFeet), Function(i) CHANNELFL(Sc, i).Value)
        Result = AddLabel(My.Resources.TR55_Time_of_conc___Tc___)
        AddButton("Print", Sub(s, e) PrintIt(AddressOf Compute, AddressOf PRINTTR55.TR55PRINT))
    End Sub

    Private Function Compute() As Boolean
        ' The 300 ft limit of sheet flow, in whole metres in SI.
        Dim maxL As Single = Fix(300 * LengthFt2M.Factor)
        For i As Integer = 0 To 2
            ' All three lengths are checked before anything is stored. A single length that is too
            ' long returns False with every array unchanged. For example, a factor of 0.3048 gives
            ' 91.44, which is cut to a limit of 91.
            If HHVal(SheetL(i).Text) > maxL Then
                MsgBox(String.Format(My.Resources.TR55_Flow_lengths_greater_than_0_1_are_not_applicable_to_sheet_flow_, maxL, LengthFt2M.Unit), MsgBoxStyle.Exclamation, My.Resources.ExpressApp_Data_Error)
                Return False
            End If
        Next i
        For i As Integer = 0 To 2
            Dim k As Integer = i + 1
            ' Box i belongs to segment k = i + 1. Every value is stored first, because TR55Times
            ' reads the arrays and not the boxes.
            SHEETNV(Sc, k) = HHVal(SheetN(i).Text)
            SHEETFL(Sc, k).Value = HHVal(SheetL(i).Text)
            SHEETPRECIP(Sc, k).Value = HHVal(SheetP2(i).Text)
            SHEETSLOPE(Sc, k) = HHVal(SheetS(i).Text)
            SHALLOWFL(Sc, k).Value = HHVal(ShallowL(i).Text)
            SHALLOWSLOPE(Sc, k) = HHVal(ShallowS(i).Text)
            SHALLOWVEL(Sc, k) = If(ShallowV(i).SelectedIndex = 1, ExpressEnums.EnumSHALLOWVEL.TR55_Unpaved, ExpressEnums.EnumSHALLOWVEL.ExpressApp_Paved)
            CHANNELAREA(Sc, k).Value = HHVal(ChA(i).Text)
            CHANNELWP(Sc, k).Value = HHVal(ChWp(i).Text)
            CHANNELSLOPE(Sc, k) = HHVal(ChS(i).Text)
            CHANNELNV(Sc, k) = HHVal(ChN(i).Text)
            CHANNELFL(Sc, k).Value = HHVal(ChL(i).Text)
        Next i
        Dim sheet, shallow, channel As Single
        TR55Times(Sc, sheet, shallow, channel)
        ' TC keeps whole minutes, while Result shows one decimal: 12.6 is stored as 13 and shown
        ' as 12.6. Math.Round rounds a half to the even number, so 12.5 is stored as 12.
        TC(Sc) = CShort(Math.Round(sheet + shallow + channel))
        Result.Text = String.Format(My.Resources.TR55_Time_of_conc___Tc____0__min, VB6.Format(sheet + shallow + channel, "0.0"))
        Return True
    End Function

    ''' <summary>The travel times in minutes of the sheet, shallow and channel segments of hydrograph s.</summary>
    Friend Shared Sub TR55Times(ByVal s As Short, ByRef sheet As Single, ByRef shallow As Single, ByRef channel As Single)
        ' The ByRef totals are reset, so they always start from zero. A segment adds time only
        ' when each input it tests is above zero, so blank segments add nothing.
        sheet = 0 : shallow = 0 : channel = 0
        For i As Integer = 1 To 3
            ' Slope is kept in percent, hence the division by 100, and the factor 60 turns hours
            ' into minutes. Example: n 0.15, L 100, P2 3.5 and S 2% give 0.007 × 8.73 / (1.871 ×
            ' 0.209) ≈ 0.156 hr, about 9.4 min.
            If SHEETPRECIP(s, i).EngValue > 0 And SHEETSLOPE(s, i) > 0 And SHEETFL(s, i).EngValue > 0 Then
                ' Tt (hr) = 0.007 (n L)^0.8 / (P2^0.5 S^0.4)
                sheet += CSng(60 * 0.007 * (SHEETNV(s, i) * SHEETFL(s, i).EngValue) ^ 0.8 / (SHEETPRECIP(s, i).EngValue ^ 0.5 * (SHEETSLOPE(s, i) / 100) ^ 0.4))
            End If
            If SHALLOWSLOPE(s, i) > 0 And SHALLOWFL(s, i).EngValue > 0 Then
                ' The unpaved or paved coefficient times the square root of the slope fraction
                ' gives the velocity. Example: unpaved at 1% gives 1.613, so a length of 500 takes
                ' 500 / (60 × 1.613) ≈ 5.2 min.
                Dim vel As Double = If(SHALLOWVEL(s, i) = ExpressEnums.EnumSHALLOWVEL.TR55_Unpaved, 16.1345, 20.3282) * (SHALLOWSLOPE(s, i) / 100) ^ 0.5
                shallow += CSng(SHALLOWFL(s, i).EngValue / (60 * vel))
            End If
            If CHANNELWP(s, i).EngValue > 0 And CHANNELNV(s, i) > 0 And CHANNELSLOPE(s, i) > 0 And CHANNELFL(s, i).EngValue > 0 Then
                ' R is the hydraulic radius A / Wp, used in Manning's velocity 1.49 R^(2/3) √s /
                ' n. Example: A 10, Wp 10, 1% and n 0.05 give 2.98, so a length of 1000 takes
                ' about 5.6 min. A zero area gives a velocity of 0, which the vel > 0 test skips
                ' rather than dividing by it.
                Dim r As Double = CHANNELAREA(s, i).EngValue / CHANNELWP(s, i).EngValue
                Dim vel As Double = 1.49 * r ^ (2.0 / 3.0) * (CHANNELSLOPE(s, i) / 100) ^ 0.5 / CHANNELNV(s, i)
                If vel > 0 Then channel += CSng(CHANNELFL(s, i).EngValue / (60 * vel))
            End If
        Next i
    End Sub

    Protected Overrides Function Accept() As Boolean
        ' Compute both validates and stores. TR-55 is recorded as the Tc method for Sc only after
        ' it succeeds.
        If Not Compute() Then Return False
        TcMethod(Sc) = ExpressEnums.EnumTcMethod.ExpressApp_TR55
        Return True
    End Function

End Class
