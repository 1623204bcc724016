''' <summary>
''' Tc of hydrograph Sc by the SCS lag method (lag = L^0.8 (S + 1)^0.7 / (1900 Y^0.5) hours, S = 1000/CN - 10,
''' Tc = lag / 0.6) or by Kirpich (Tc = 0.0078 L^0.77 / (Y/100)^0.385 minutes); L is the hydraulic length HYL in
''' ft, Y the basin slope BS in percent.
''' </summary>
Friend Class LagKirpich
    Inherits ExpressDialog

    Private ReadOnly HydrLength, BasinSlope As TextBox

    Public Sub New()
        Text = If(TcMethod(Sc) = ExpressEnums.EnumTcMethod.MainMenu_Kirpich, My.Resources.LagKirpich_Kirpich_Method, My.Resources.LagKirpich_Lag_Method)
        HydrLength = AddRow(String.Format(My.Resources.LagKirpich_HydrLength_Text, UnitFeet), If(HYL(Sc).Value > 0, CStr(HYL(Sc).Value), ""))(0)
        BasinSlope = AddRow(My.Resources.MainMenu_Basin_Slope____, If(BS(Sc) > 0, CStr(BS(Sc)), ""))(0)
    End Sub

    Friend Shared Function LagTc(ByVal lengthFt As Single, ByVal slopePercent As Single, ByVal cn As Single) As Short
        Dim s As Double = 1000 / cn - 10
        Dim lagHr As Double = lengthFt ^ 0.8 * (s + 1) ^ 0.7 / (1900 * slopePercent ^ 0.5)
        Return CShort(Math.Round(lagHr / 0.6 * 60))
    End Function

    Friend Shared Function KirpichTc(ByVal lengthFt As Single, ByVal slopePercent As Single) As Short
        Return CShort(Math.Round(0.0078 * lengthFt ^ 0.77 / (slopePercent / 100) ^ 0.385))
    End Function

    Protected Overrides Function Accept() As Boolean
        If HHVal(HydrLength.Text) <= 0 Or HHVal(BasinSlope.Text) <= 0 Then
            MsgBox(My.Resources.ExpressApp_Slope_must_be_greater_than_0, MsgBoxStyle.Exclamation, My.Resources.ExpressApp_Data_Error)
            Return False
        End If
        HYL(Sc).Value = HHVal(HydrLength.Text)
        BS(Sc) = HHVal(BasinSlope.Text)
        If TcMethod(Sc) = ExpressEnums.EnumTcMethod.MainMenu_Kirpich Then
            TC(Sc) = KirpichTc(HYL(Sc).EngValue, BS(Sc))
        Else
            TC(Sc) = LagTc(HYL(Sc).EngValue, BS(Sc), CN(Sc))
        End If
        Return True
    End Function

End Class
