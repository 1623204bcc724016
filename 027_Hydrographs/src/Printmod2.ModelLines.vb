' Draws the connecting lines, with optional arrowheads, between model elements on the print
' surface OPr. DrawModelLines chooses each upstream element by the kind of element x. For a
' combine, it uses each earlier index i up to x that has COMBOSEL(x, i) set. For a diversion, it
' uses a(x). For a reservoir or reach, it uses B(x), plus a(x) when PondConnect(x) is set. For
' each upstream element, it sets the shared module fields UPXCRD, UPYCRD, DNXCRD and DNYCRD, which
' DrawArrow45 then reads, so they must be assigned before every call.
Partial Module Printmod2
    Private Sub DrawModelLines(ByRef x As Short)
        Select Case OGR(x)
            Case Enums.EnumOGR.HydroApp_Combine
                Dim i As Short
                For i = 1 To x
                    If COMBOSEL(x, i) Then
                        Dim PercSpace, fdist As Single
                        ' PercSpace first holds half the diagonal of the upstream icon, converted
                        ' to twips.
                        PercSpace = (VB6Compatability.PixelsToTwipsY(mainmen1.GetCurrentInstance.Image1(i).Height) * 0.5) ^ 2 + (VB6Compatability.PixelsToTwipsX(mainmen1.GetCurrentInstance.Image1(i).Width) * 0.5) ^ 2
                        PercSpace = Math.Sqrt(PercSpace)
                        fdist = (XCORD(x) - XCORD(i)) ^ 2 + (YCORD(x) - YCORD(i)) ^ 2
                        fdist = (fdist) ^ 0.5
                        ' This turns into the fraction of the centre-to-centre distance the line
                        ' covers before reaching the downstream icon. For example, a half-diagonal
                        ' of 300 and a distance of 2000 give 0.85. A distance of 1200 gives
                        ' exactly 0.75, and anything closer is raised to 0.75.
                        PercSpace = 1 - (PercSpace) / (fdist)
                        If PercSpace < 0.75 Then PercSpace = 0.75

                        UPXCRD = XCORD(i)
                        UPYCRD = YCORD(i)
                        DNXCRD = XCORD(i) - XCORD(x)
                        ' The end point lies PercSpace of the way from the upstream centre toward
                        ' element x, so the line stops short of x's icon.
                        DNXCRD = XCORD(i) - (DNXCRD * PercSpace)
                        DNYCRD = YCORD(i) - YCORD(x)
                        DNYCRD = YCORD(i) - (DNYCRD * PercSpace)
                        If PercSpace > 0.5 Then DrawArrow45()
                    End If
                Next i

            Case Enums.EnumOGR.HydroApp_Diversion1, Enums.EnumOGR.HydroApp_Diversion2
                Dim PercSpace, fdist As Single
                PercSpace = (VB6Compatability.PixelsToTwipsY(mainmen1.GetCurrentInstance.Image1(a(x)).Height) * 0.5) ^ 2 + (VB6Compatability.PixelsToTwipsX(mainmen1.GetCurrentInstance.Image1(a(x)).Width) * 0.5) ^ 2
                PercSpace = Math.Sqrt(PercSpace) 'half size of combo icon
                fdist = (XCORD(x) - XCORD(a(x))) ^ 2 + (YCORD(x) - YCORD(a(x))) ^ 2
                fdist = (fdist) ^ 0.5
                PercSpace = 1 - (PercSpace) / (fdist)
                If PercSpace < 0.75 Then PercSpace = 0.75

                UPXCRD = XCORD(a(x))
                UPYCRD = YCORD(a(x))
                DNXCRD = XCORD(a(x)) - XCORD(x)
                DNXCRD = XCORD(a(x)) - (DNXCRD * PercSpace)
                DNYCRD = YCORD(a(x)) - YCORD(x)
                DNYCRD = YCORD(a(x)) - (DNYCRD * PercSpace)
                If PercSpace > 0.5 Then DrawArrow45()
            Case Enums.EnumOGR.HydroApp_Reservoir, Enums.EnumOGR.HydroApp_Reach
                Dim PercSpace, fdist As Single
                PercSpace = (VB6Compatability.PixelsToTwipsY(mainmen1.GetCurrentInstance.Image1(B(x)).Height) * 0.5) ^ 2 + (VB6Compatability.PixelsToTwipsX(mainmen1.GetCurrentInstance.Image1(B(x)).Width) * 0.5) ^ 2
                PercSpace = Math.Sqrt(PercSpace) 'half size of combo icon
                fdist = (XCORD(x) - XCORD(B(x))) ^ 2 + (YCORD(x) - YCORD(B(x))) ^ 2
                fdist = (fdist) ^ 0.5
                PercSpace = 1 - (PercSpace) / (fdist)
                If PercSpace < 0.75 Then PercSpace = 0.75

                UPXCRD = XCORD(B(x))
                UPYCRD = YCORD(B(x))
                DNXCRD = XCORD(B(x)) - XCORD(x)
                DNXCRD = XCORD(B(x)) - (DNXCRD * PercSpace)
                DNYCRD = YCORD(B(x)) - YCORD(x)
                DNYCRD = YCORD(B(x)) - (DNYCRD * PercSpace)
                If PercSpace > 0.5 Then DrawArrow45()
                ' The second arrow from a(x) reuses the PercSpace computed from B(x)'s icon and
                ' distance.
                If PondConnect(x) And a(x) > 0 Then
                    UPXCRD = XCORD(a(x))
                    UPYCRD = YCORD(a(x))
                    DNXCRD = XCORD(a(x)) - XCORD(x)
                    DNXCRD = XCORD(a(x)) - (DNXCRD * PercSpace)
                    DNYCRD = YCORD(a(x)) - YCORD(x)
                    DNYCRD = YCORD(a(x)) - (DNYCRD * PercSpace)
                    If PercSpace > 0.5 Then DrawArrow45()

                End If

        End Select
    End Sub


    Private Sub DrawArrow45()
        Dim Minor As Object = Nothing
        Dim ARROW As Single
        ' The barb length is 0.75% of the print width, so arrowheads scale with the page.
        ARROW = 0.0075 * OPr.ScaleWidth


        Dim XChange As Single
        Dim t As Single


        Dim g As Single 'lowest range of angle
        Dim h As Single 'highest range of angle
        Dim J As Single
        Dim K As Single
        Dim m As Single
        Dim n As Single

        XChange = DNXCRD - UPXCRD
        t = DNYCRD - UPYCRD

        OPr.Line(DNXCRD, DNYCRD, UPXCRD, UPYCRD, Minor)
        If mainmen1.GetCurrentInstance.MNUHydArrow.Checked Then
            ' A nonzero XChange counts as True. Atan only returns angles from -90° to 90°, so
            ' adding PI gives the direction of leftward lines.
            If XChange Then
                g = Math.Atan(t / XChange)
                If XChange < 0 Then g = g + PI
            Else
                ' For a vertical line, Atan cannot be used, so the angle is set directly by the
                ' sign of t.
                If t < 0 Then 'in fourth quadrant,top
                    g = 3 * PI * 0.5
                Else
                    g = PI * 0.5
                End If
            End If

            ' This keeps the angle in the range 0 to 2·PI before the barbs are offset.
            If g < 0 Then g = g + PI * 2

            h = g + 45 * PI / 180
            g = g - 45 * PI / 180

            ' Subtracting from the tip points both barbs back toward the upstream end. For a
            ' rightward line with g = 0, the barbs end at the tip minus ARROW·cos45°, offset by
            ' ±ARROW·sin45° vertically.
            J = DNYCRD - (ARROW * Math.Sin(h))
            K = DNYCRD - (ARROW * Math.Sin(g))
            m = DNXCRD - (ARROW * Math.Cos(h))

            n = DNXCRD - (ARROW * Math.Cos(g))
            OPr.Line(DNXCRD, DNYCRD, m, J)
            OPr.Line(DNXCRD, DNYCRD, n, K)

        End If
    End Sub

End Module
