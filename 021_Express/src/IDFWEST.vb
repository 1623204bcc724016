''' <summary>
''' A new IDF curve for the western states from the NOAA Atlas 2 maps: the 1-hour depths of the 2- and 100-year
''' storms give the 5-, 15- and 30-minute depths (0.29, 0.57 and 0.79 of the hour) and, as IDFH35 does, the other
''' return periods. They fill the IDF intensity table, which the IDF editor fits when it opens.
''' </summary>
Friend Class IDFWEST
    Inherits ExpressDialog

    Private ReadOnly P2, P100 As TextBox

    Public Sub New()
        Text = My.Resources.idfcoeff_New_IDF
        AddLabel(String.Format(My.Resources.Idfwest_Idfh35_LabelUnitNote_Text, UnitIn))
        P2 = AddRow(My.Resources.idfcoeff_2_Yr & " 60 min " & UnitIn, "")(0)
        P100 = AddRow(My.Resources.idfcoeff_100_Yr & " 60 min " & UnitIn, "")(0)
    End Sub

    Protected Overrides Function Accept() As Boolean
        Dim h2 As Double = HHVal(P2.Text) / LengthIn2MM.Factor
        Dim h100 As Double = HHVal(P100.Text) / LengthIn2MM.Factor
        If h2 <= 0 Or h2 > 30 Or h100 < h2 Or h100 > 30 Then
            MsgBox(My.Resources.Idfwest_Value_s__out_of_realistic_range_, MsgBoxStyle.Exclamation, My.Resources.ExpressApp_Data_Error)
            Return False
        End If
        Dim ratio() As Double = {0.29, 0.57, 0.79, 1.0}
        Dim a(3), b(3) As Double
        For k As Integer = 0 To 3
            a(k) = ratio(k) * h2
            b(k) = ratio(k) * h100
        Next k
        IDFH35.FillIntensities(a, b)
        NOAA = 1
        Hide()
        IDFCOEFF.ShowDialog()
        Return True
    End Function

End Class
