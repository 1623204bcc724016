Option Strict Off
Option Explicit On

''' <summary>
''' Open channel hydraulics of channel Sc, for any section held as its station/elevation table StaEl (rectangular,
''' triangular, trapezoidal, circular, gutter and user-defined sections are all stored that way before a run):
''' Manning's normal flow, critical depth and the energy line.
''' </summary>
Module Module2

    Private Const Gravity As Single = 32.174F

    ''' <summary>Flow area, wetted perimeter, top width and conveyance-weighted n of the section at depth Y.</summary>
    Friend Sub ChannelSection(ByVal Y As Single, ByRef Area As Single, ByRef Wp As Single, ByRef TopWidth As Single, ByRef NValue As Single)
        Dim wse As Single = ChInvEl(Sc).EngValue + Y
        Dim sumPN As Double = 0
        Area = 0 : Wp = 0 : TopWidth = 0
        Dim prev As Integer = 0
        For i As Integer = 1 To UBound(StaEl, 1)
            If StaEl(i, 1, Sc).EngValue <= 0 Then Continue For
            If prev > 0 Then
                Dim x1 As Double = StaEl(prev, 0, Sc).EngValue, y1 As Double = StaEl(prev, 1, Sc).EngValue
                Dim x2 As Double = StaEl(i, 0, Sc).EngValue, y2 As Double = StaEl(i, 1, Sc).EngValue
                ' The wet part of the segment lies below the water surface.
                If y1 < wse Or y2 < wse Then
                    Dim ax As Double = x1, ay As Double = y1, bx As Double = x2, by As Double = y2
                    If ay > wse Then
                        ax = x1 + (x2 - x1) * (y1 - wse) / (y1 - y2) : ay = wse
                    ElseIf by > wse Then
                        bx = x2 + (x1 - x2) * (y2 - wse) / (y2 - y1) : by = wse
                    End If
                    Dim w As Double = Math.Abs(bx - ax)
                    Area += CSng(w * ((wse - ay) + (wse - by)) / 2)
                    Dim p As Double = Math.Sqrt((bx - ax) ^ 2 + (by - ay) ^ 2)
                    Wp += CSng(p)
                    TopWidth += CSng(w)
                    Dim n As Double = If(ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined, ChUNVC(i, Sc), ChNVC(Sc))
                    sumPN += p * n ^ 1.5
                End If
            End If
            prev = i
        Next i
        NValue = If(Wp > 0, CSng((sumPN / Wp) ^ (2.0 / 3.0)), ChNVC(Sc))
    End Sub

    ''' <summary>The depth in (0, full) at which flowAt gives Q, found by halving the range 60 times (flowAt rises with depth).</summary>
    Friend Function DepthForFlow(ByVal flowAt As Func(Of Single, Single), ByVal Q As Single, ByVal full As Single) As Single
        Dim lo As Single = 0, hi As Single = full
        For k As Integer = 1 To 60
            Dim mid As Single = (lo + hi) / 2
            If flowAt(mid) < Q Then lo = mid Else hi = mid
        Next k
        Return (lo + hi) / 2
    End Function

    ''' <summary>Manning's flow (cfs) at depth Y; the slope ChSLINV is in percent.</summary>
    Friend Function ChannelFlow(ByVal Y As Single) As Single
        Dim a, p, t, n As Single
        ChannelSection(Y, a, p, t, n)
        If a <= 0 Or p <= 0 Or n <= 0 Then Return 0
        Return CSng(1.486 / n * a * (a / p) ^ (2.0 / 3.0) * (ChSLINV(Sc) / 100) ^ 0.5)
    End Function

    ''' <summary>Critical depth for flow Q: the depth where Q^2 T / (g A^3) = 1.</summary>
    Friend Function CriticalDepth(ByVal Q As Single, ByVal YMax As Single) As Single
        If Q <= 0 Then Return 0
        Dim lo As Single = 0, hi As Single = YMax
        For k As Integer = 1 To 60
            Dim mid As Single = (lo + hi) / 2
            Dim a, p, t, n As Single
            ChannelSection(mid, a, p, t, n)
            If a <= 0 OrElse Q * Q * t / (Gravity * a ^ 3) > 1 Then lo = mid Else hi = mid
        Next k
        Return (lo + hi) / 2
    End Function

    ''' <summary>
    ''' Computes one point of channel Sc into index 0 of the Ch result arrays. A depth Y above 0 gives the flow at
    ''' that depth; Y = 0 takes the flow in ChQ(0) and finds its normal depth. A flow that needs more than the
    ''' section's depth is reported and sets ErrorCalcStop.
    ''' </summary>
    Public Sub ComputeChannel(ByRef Y As Single)
        Dim full As Single = If(ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter, CurbHeight, DepthDia(Sc).EngValue)
        Dim Q As Single
        If Y > 0 Then
            Q = ChannelFlow(Y)
        Else
            Q = ChQ(0).EngValue
            If Q <= 0 Or ChannelFlow(full) < Q Then
                Msg = My.Resources.Module2_Q_exceeds_specified_depth__Try_smaller_Q_or_larger_depth_
                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                ErrorCalcStop = True
                Exit Sub
            End If
            Y = DepthForFlow(AddressOf ChannelFlow, Q, full)
        End If
        Dim a, p, t, n As Single
        ChannelSection(Y, a, p, t, n)
        If a <= 0 Then
            ErrorCalcStop = True
            Exit Sub
        End If
        ChQ(0).EngValue = Q
        ChDepth(0).EngValue = Y
        ChArea(0).EngValue = a
        ChWp(0).EngValue = p
        ChTopWid(0).EngValue = t
        ChVel(0).EngValue = Q / a
        ChYc(0).EngValue = CriticalDepth(Q, full)
        ' The energy line is measured from the invert: depth plus velocity head.
        ChEGL(0).EngValue = Y + ChVel(0).EngValue ^ 2 / (2 * Gravity)
    End Sub

End Module
