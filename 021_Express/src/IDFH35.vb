''' <summary>
''' A new IDF curve for the eastern states from the HYDRO-35 precipitation maps: the 5-, 15- and 60-minute depths of
''' the 2- and 100-year storms give the intensities of every duration and return period (30 min = 0.49 P15 +
''' 0.51 P60; P(T) = a P2 + b P100 for 5 to 50 years; 1 and 3 years on the log line of P2 and P100). They fill the
''' IDF intensity table, which the IDF editor fits when it opens.
''' </summary>
Friend Class IDFH35
    Inherits ExpressDialog

    Private ReadOnly P2, P100 As TextBox()

    Public Sub New()
        Text = My.Resources.idfcoeff_New_IDF
        AddLabel(String.Format(My.Resources.Idfwest_Idfh35_LabelUnitNote_Text, UnitIn))
        AddLabel("5 / 15 / 60 min", 1)
        P2 = AddRow(My.Resources.idfcoeff_2_Yr & " " & UnitIn, "", "", "")
        P100 = AddRow(My.Resources.idfcoeff_100_Yr & " " & UnitIn, "", "", "")
    End Sub

    ''' <summary>The depth of return period index i (1..8 for 1, 2, 3, 5, 10, 25, 50, 100 years) from the 2- and 100-year depths.</summary>
    Friend Shared Function DepthOfPeriod(ByVal i As Integer, ByVal p2 As Double, ByVal p100 As Double) As Double
        Select Case i
            Case 2 : Return p2
            Case 4 : Return 0.674 * p2 + 0.278 * p100
            Case 5 : Return 0.496 * p2 + 0.449 * p100
            Case 6 : Return 0.293 * p2 + 0.669 * p100
            Case 7 : Return 0.146 * p2 + 0.835 * p100
            Case 8 : Return p100
            Case Else
                Dim t As Double = If(i = 1, 1, 3)
                Return p2 + (p100 - p2) * Math.Log(t / 2) / Math.Log(50)
        End Select
    End Function

    ''' <summary>Fills MIN5 .. MIN60 (in/hr) from the 5-, 15-, 30- and 60-minute depths (in) of the 2- and 100-year storms.</summary>
    Friend Shared Sub FillIntensities(ByVal d2() As Double, ByVal d100() As Double)
        For i As Integer = 1 To 8
            MIN5(i).EngValue = CSng(DepthOfPeriod(i, d2(0), d100(0)) * 60 / 5)
            MIN15(i).EngValue = CSng(DepthOfPeriod(i, d2(1), d100(1)) * 60 / 15)
            MIN30(i).EngValue = CSng(DepthOfPeriod(i, d2(2), d100(2)) * 60 / 30)
            MIN60(i).EngValue = CSng(DepthOfPeriod(i, d2(3), d100(3)))
        Next i
        IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA
    End Sub

    Protected Overrides Function Accept() As Boolean
        Dim a(3), b(3) As Double
        For k As Integer = 0 To 2
            Dim j As Integer = If(k = 2, 3, k)
            a(j) = HHVal(P2(k).Text) / LengthIn2MM.Factor
            b(j) = HHVal(P100(k).Text) / LengthIn2MM.Factor
            If a(j) <= 0 Or a(j) > 30 Or b(j) < a(j) Or b(j) > 30 Then
                MsgBox(My.Resources.Idfh35_Precipitation_value_s__is_out_of_realistic_range_, MsgBoxStyle.Exclamation, My.Resources.ExpressApp_Data_Error)
                Return False
            End If
        Next k
        a(2) = 0.49 * a(1) + 0.51 * a(3)
        b(2) = 0.49 * b(1) + 0.51 * b(3)
        FillIntensities(a, b)
        H35 = 1
        Hide()
        IDFCOEFF.ShowDialog()
        Return True
    End Function

End Class
