Option Strict Off
Option Explicit On

''' <summary>
''' Weir hydraulics of weir Sc: the default coefficient of its type and crest, and the flow over it for a depth (or
''' the depth for a flow). Q = Cw x integral of width(h) x 1.5 x (H - h)^0.5 dh over the wet height, which is
''' Cw L H^1.5 for a rectangular crest; a V-notch takes Q = Cw H^2.5 with Cw from its angle (held in WeirL).
''' </summary>
Module Module5

    Private Const Gravity As Single = 32.174F

    ''' <summary>The default weir coefficient Cw of weir Sc's type and crest.</summary>
    Public Function GetWeirCoeff() As Single
        Select Case WeirType(Sc)
            Case ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                ' Cw = 2.5 tan(angle / 2), the angle in degrees.
                Return CSng(2.5 * Math.Tan(WeirL(Sc).EngValue / 2 * Math.PI / 180))
            Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                Return 3.367F   ' Cipoletti
            Case ExpressEnums.EnumWeirType.ExpressApp_Circular
                Return 3.33F
            Case ExpressEnums.EnumWeirType.ExpressApp_Proportional
                Return 3.33F
            Case Else
                If WeirCrest(Sc) = ExpressEnums.EnumWeirCrest.MainMenu_Broad Then Return 2.6F
                Return 3.33F
        End Select
    End Function

    ''' <summary>The width of weir Sc's opening at height h above the crest.</summary>
    Friend Function WeirWidth(ByVal h As Single) As Single
        Dim L As Single = WeirL(Sc).EngValue
        Select Case WeirType(Sc)
            Case ExpressEnums.EnumWeirType.ExpressApp_Circular
                Dim d As Single = WeirD(Sc).EngValue
                If h <= 0 Or h >= d Then Return 0
                Return CSng(2 * Math.Sqrt(h * (d - h)))
            Case ExpressEnums.EnumWeirType.ExpressApp_Compound
                ' The inner notch Weirx up to the step Weira, the full length L above it.
                Return If(h < Weira(Sc).EngValue, Weirx(Sc).EngValue, L)
            Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                Return L + 2 * Weirz(Sc) * h
            Case ExpressEnums.EnumWeirType.ExpressApp_Proportional
                ' Rectangular up to Weira, then narrowing as L (1 - 0.315 atan((y / a)^0.5)).
                Dim a As Single = Weira(Sc).EngValue
                If h <= a Or a <= 0 Then Return L
                Return CSng(L * (1 - 0.315 * Math.Atan(((h - a) / a) ^ 0.5)))
            Case ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                Return CSng(2 * h * Math.Tan(L / 2 * Math.PI / 180))
            Case Else
                Return L
        End Select
    End Function

    ''' <summary>Flow over weir Sc at head H, and the wet area of the opening.</summary>
    Friend Function WeirFlow(ByVal H As Single, ByRef Area As Single) As Single
        Area = 0
        If H <= 0 Then Return 0
        Const Steps As Integer = 200
        Dim sum As Double = 0
        Dim dh As Double = H / Steps
        For k As Integer = 0 To Steps - 1
            Dim hm As Double = (k + 0.5) * dh
            Dim w As Double = WeirWidth(CSng(hm))
            Area += CSng(w * dh)
            sum += w * Math.Sqrt(H - hm) * dh
        Next k
        If WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_V_Notch Then Return CSng(WeirCoeff(Sc) * H ^ 2.5)
        Return CSng(1.5 * WeirCoeff(Sc) * sum)
    End Function

    ''' <summary>
    ''' Computes one point of weir Sc into index 0 of the Weir result arrays: a head Y above 0 gives its flow, Y = 0
    ''' finds the head of the flow in WeirQ(0). A head above the weir's total depth is reported and sets ErrorCalcStop.
    ''' </summary>
    Public Sub ComputeWeir(ByRef Y As Single)
        If WeirCoeff(Sc) <= 0 Then WeirCoeff(Sc) = GetWeirCoeff()
        Dim total As Single = WeirD(Sc).EngValue
        Dim area As Single
        Dim Q As Single
        If Y > 0 Then
            Q = WeirFlow(Y, area)
        Else
            Q = WeirQ(0).EngValue
            If Q <= 0 Or WeirFlow(total, area) < Q Then
                Msg = My.Resources.Module5_Computed_depth_exceeds_Total_Depth__Try_smaller_Q_or_larger_Total_Depth_
                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                ErrorCalcStop = True
                Exit Sub
            End If
            Y = DepthForFlow(Function(d) WeirFlow(d, area), Q, total)
            WeirFlow(Y, area)
        End If
        WeirQ(0).EngValue = Q
        WeirDepth(0).EngValue = Y
        WeirArea(0).EngValue = area
        WeirTopWid(0).EngValue = WeirWidth(Y)
        WeirVel(0).EngValue = If(area > 0, Q / area, 0)
        WeirEGL(0).EngValue = Y + WeirVel(0).EngValue ^ 2 / (2 * Gravity)
    End Sub

End Module
