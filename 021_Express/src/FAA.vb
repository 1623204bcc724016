''' <summary>
''' Tc by the FAA method for hydrograph Sc: Tc = 1.8 (1.1 - C) L^0.5 / S^0.333 (minutes; L in ft, S in percent).
''' L and S are kept as the first shallow-flow segment, C as the hydrograph's runoff coefficient.
''' </summary>
Friend Class FAA
    Inherits ExpressDialog

    Private ReadOnly FlowLength, Slope, RunoffC As TextBox
    Private ReadOnly ComputedTc As Label

    Public Sub New()
        Text = My.Resources.MainMenu_FAA
        FlowLength = AddRow(String.Format(My.Resources.FAA_LabelFlowLength_Text, UnitFeet), VB6Format(SHALLOWFL(Sc, 1).Value))(0)
        Slope = AddRow(My.Resources.MainMenu_Slope_______, VB6Format(SHALLOWSLOPE(Sc, 1)))(0)
        RunoffC = AddRow(My.Resources.MainMenu_Runoff_Coeff__C____, VB6Format(CN(Sc)))(0)
        ComputedTc = AddLabel(My.Resources.MainMenu_Tc__min____)
        AddButton("Print", Sub(s, e) PrintIt(AddressOf Compute, AddressOf PRINTTR55.FAAPrint))
    End Sub

    Private Shared Function VB6Format(ByVal v As Single) As String
        Return If(v > 0, CStr(v), "")
    End Function

    Private Function Compute() As Boolean
        If HHVal(FlowLength.Text) <= 0 Then
            MsgBox(My.Resources.ExpressApp_Flow_Length_must_be_greater_than_0, MsgBoxStyle.Exclamation, My.Resources.ExpressApp_Data_Error)
            Return False
        End If
        If HHVal(Slope.Text) <= 0 Then
            MsgBox(My.Resources.ExpressApp_Slope_must_be_greater_than_0, MsgBoxStyle.Exclamation, My.Resources.ExpressApp_Data_Error)
            Return False
        End If
        If HHVal(RunoffC.Text) <= 0 Or HHVal(RunoffC.Text) >= 1 Then
            MsgBox(My.Resources.FAA_Invalid_Runoff_Coefficient, MsgBoxStyle.Exclamation, My.Resources.ExpressApp_Data_Error)
            Return False
        End If
        SHALLOWFL(Sc, 1).Value = HHVal(FlowLength.Text)
        SHALLOWSLOPE(Sc, 1) = HHVal(Slope.Text)
        CN(Sc) = HHVal(RunoffC.Text)
        TC(Sc) = FAATc(SHALLOWFL(Sc, 1).EngValue, SHALLOWSLOPE(Sc, 1), CN(Sc))
        ComputedTc.Text = My.Resources.MainMenu_Tc__min____ & " " & CStr(TC(Sc))
        Return True
    End Function

    ''' <summary>FAA Tc in minutes, rounded to whole minutes as TC holds them.</summary>
    Friend Shared Function FAATc(ByVal lengthFt As Single, ByVal slopePercent As Single, ByVal c As Single) As Short
        Dim t As Double = 1.8 * (1.1 - c) * lengthFt ^ 0.5 / slopePercent ^ 0.333
        Return CShort(Math.Max(0, Math.Round(t)))
    End Function

    Protected Overrides Function Accept() As Boolean
        Return Compute()
    End Function

End Class
