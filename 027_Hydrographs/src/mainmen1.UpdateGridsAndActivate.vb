' Refreshes one row of the main hydrograph table or of the pond table from shared per-hydrograph
' arrays, and picks which refresh runs from the selected tab. Both grid routines take the grid's
' current row, subtract one to get the array index k, and turn redraw off. They then fill each
' cell by setting Col and then Text, and turn redraw back on at the end. Diversion hydrographs sit
' on paired rows, so the main-table routine also writes the partner row and then moves Row back.
' Callers must position Grid.Row or PondGrid.Row on the target row before calling.
#Region "Imports"

Imports C1.Win.C1FlexGrid

#End Region

Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl

#Region "1 page: Main table"

#Region "Update main grid Table data"

    ''' <summary>
    ''' Rewrites columns 0 to 10 of the current Grid row; for example, with Grid.Row = 4, k is 3 and
    ''' column 0 shows "3".
    ''' </summary>
    Public Sub UpdateTGrid()
        Dim I1 As Integer
        Dim k As Integer = Grid.Row - 1
        ' Suspends painting while the many Col/Text writes below run; direct redraw is restored as
        ' the last step.
        Grid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        Grid.Col = 0
        Grid.Text = HHVB6.Format(k, "0")
        Grid.Col = 1
        ' A reservoir whose PondConnect flag is set gets a separate resource label instead of the
        ' enum's display text.
        If (OGR(k) = Enums.EnumOGR.HydroApp_Reservoir And PondConnect(k)) Then
            Grid.Text = My.Resources.HydroApp_Reservoir_i_
        Else
            Grid.Text = EnumFuncs.EnumToString(GetType(Enums.EnumOGR), OGR(k), True)
        End If
        Grid.Col = 2
        ' Resets FIndex to 2 once it exceeds IDF, since it is the second index into QPK, TPK, Vol,
        ' MEL, InMEL, MSTOR and InMSTOR below.
        If FIndex > IDF Then
            FIndex = 2
        End If
        ' A Diversion1 at k also refreshes the next row from index k + 1, and a Diversion2 also
        ' refreshes the previous row from k - 1, so both rows of a pair stay in step whichever one
        ' is current. In each test, "And OGR(k)" combines the comparison with the enum value, so a
        ' cell is filled only when the value is non-negative and OGR is nonzero.
        Select Case OGR(k)
            Case Enums.EnumOGR.HydroApp_Diversion1
                If QPK(k, FIndex).EngValue >= 0 And OGR(k) Then
                    Grid.Text = HHVB6.Format(QPK(k, FIndex).Value, FormatCode(QPK(k, FIndex).Value))
                Else
                    Grid.Text = String.Empty
                End If
                Grid.Row = Grid.Row + 1
                If QPK(k + 1, FIndex).EngValue >= 0 And OGR(k + 1) Then
                    Grid.Text = HHVB6.Format(QPK(k + 1, FIndex).Value, FormatCode(QPK(k + 1, FIndex).Value))
                Else
                    Grid.Text = String.Empty
                End If
                Grid.Row = Grid.Row - 1

            Case Enums.EnumOGR.HydroApp_Diversion2
                If QPK(k, FIndex).EngValue >= 0 And OGR(k) Then
                    Grid.Text = HHVB6.Format(QPK(k, FIndex).Value, FormatCode(QPK(k, FIndex).Value))
                Else
                    Grid.Text = String.Empty
                End If
                Grid.Row = Grid.Row - 1
                If QPK(k - 1, FIndex).EngValue >= 0 And OGR(k - 1) Then
                    Grid.Text = HHVB6.Format(QPK(k - 1, FIndex).Value, FormatCode(QPK(k - 1, FIndex).Value))
                Else
                    Grid.Text = String.Empty
                End If
                Grid.Row = Grid.Row + 1

            Case Else
                If QPK(k, FIndex).EngValue >= 0 And OGR(k) Then
                    Grid.Text = HHVB6.Format(QPK(k, FIndex).Value, FormatCode(QPK(k, FIndex).Value))
                Else
                    Grid.Text = String.Empty
                End If
        End Select


        ' The If below decides the final text, so a duration of zero or less leaves the cell
        ' blank.
        Grid.Col = 3
        Grid.Text = HHVB6.Format(DUR(k), "0")
        If DUR(k) > 0 Then
            Grid.Text = HHVB6.Format(DUR(k), "0")
        Else
            Grid.Text = String.Empty
        End If
        ' Time of concentration appears only for the listed runoff-generating types; every other
        ' type gets a blank cell.
        Grid.Col = 4
        Select Case OGR(k)
            Case Enums.EnumOGR.HydroApp_SCS_Runoff, Enums.EnumOGR.HydroApp_SBUH_Runoff, Enums.EnumOGR.HydroApp_Rational, Enums.EnumOGR.HydroApp_Mod__Rational, Enums.EnumOGR.HydroApp_Dekalb, Enums.EnumOGR.HydroApp_Manual
                If TC(k) >= 0 And OGR(k) Then
                    Grid.Text = HHVB6.Format(TC(k), "0.00")
                Else
                    Grid.Text = String.Empty
                End If
            Case Else
                Grid.Text = String.Empty
        End Select
        ' Time to peak for the chosen FIndex, blank when negative or when OGR(k) is zero.
        Grid.Col = 5
        If TPK(k, FIndex) >= 0 And OGR(k) Then
            Grid.Text = HHVB6.Format(TPK(k, FIndex), "0.00")
        Else
            Grid.Text = String.Empty
        End If
        ' Volume uses the same diversion pairing as the peak column. Outside SI it shows EngValue
        ' divided by SFPAC; in SI it shows Value directly, and FormatTable picks the format from
        ' the displayed number.
        Grid.Col = 6
        Select Case OGR(k)
            Case Enums.EnumOGR.HydroApp_Diversion1
                If Vol(k, FIndex).EngValue >= 0 And OGR(k) Then
                    If Not UnitConvertersManager.IsSI Then
                        Grid.Text = HHVB6.Format(Vol(k, FIndex).EngValue / SFPAC, FormatTable(Vol(k, FIndex).EngValue / SFPAC))
                    Else
                        Grid.Text = HHVB6.Format(Vol(k, FIndex).Value, FormatTable(Vol(k, FIndex).Value))
                    End If
                Else
                    Grid.Text = String.Empty
                End If
                Grid.Row = Grid.Row + 1
                If Vol(k + 1, FIndex).EngValue >= 0 And OGR(k + 1) Then
                    If Not UnitConvertersManager.IsSI Then
                        Grid.Text = HHVB6.Format(Vol(k + 1, FIndex).EngValue / SFPAC, FormatTable(Vol(k + 1, FIndex).EngValue / SFPAC))
                    Else
                        Grid.Text = HHVB6.Format(Vol(k + 1, FIndex).Value, FormatTable(Vol(k + 1, FIndex).Value))
                    End If
                Else
                    Grid.Text = String.Empty
                End If
                Grid.Row = Grid.Row - 1
            Case Enums.EnumOGR.HydroApp_Diversion2
                If Vol(k, FIndex).EngValue >= 0 And OGR(k) Then
                    If Not UnitConvertersManager.IsSI Then
                        Grid.Text = HHVB6.Format(Vol(k, FIndex).EngValue / SFPAC, FormatTable(Vol(k, FIndex).EngValue / SFPAC))
                    Else
                        Grid.Text = HHVB6.Format(Vol(k, FIndex).Value, FormatTable(Vol(k, FIndex).Value))
                    End If
                Else
                    Grid.Text = String.Empty
                End If
                Grid.Row = Grid.Row - 1
                If Vol(k - 1, FIndex).EngValue >= 0 And OGR(k - 1) Then
                    If Not UnitConvertersManager.IsSI Then
                        Grid.Text = HHVB6.Format(Vol(k - 1, FIndex).EngValue / SFPAC, FormatTable(Vol(k - 1, FIndex).EngValue / SFPAC))
                    Else
                        Grid.Text = HHVB6.Format(Vol(k - 1, FIndex).Value, FormatTable(Vol(k - 1, FIndex).Value))
                    End If
                Else
                    Grid.Text = String.Empty
                End If
                Grid.Row = Grid.Row + 1
            Case Else
                If Vol(k, FIndex).EngValue >= 0 And OGR(k) Then
                    If Not UnitConvertersManager.IsSI Then
                        Grid.Text = HHVB6.Format(Vol(k, FIndex).EngValue / SFPAC, FormatTable(Vol(k, FIndex).EngValue / SFPAC))
                    Else
                        Grid.Text = HHVB6.Format(Vol(k, FIndex).Value, FormatTable(Vol(k, FIndex).Value))
                    End If
                Else
                    Grid.Text = String.Empty
                End If
        End Select


        ' Column 7 lists the hydrographs that feed this one. For Combine it scans only earlier
        ' indices 1 to k - 1. For example, if COMBOSEL(k, 1) and COMBOSEL(k, 3) are set, the text
        ' builds to "1, 3, " and the last two characters are then cut to give "1, 3".
        Grid.Col = 7
        Select Case (OGR(k))
            Case Enums.EnumOGR.HydroApp_SCS_Runoff, Enums.EnumOGR.HydroApp_SBUH_Runoff, Enums.EnumOGR.HydroApp_Rational, Enums.EnumOGR.HydroApp_Mod__Rational, Enums.EnumOGR.HydroApp_Dekalb, Enums.EnumOGR.HydroApp_Manual
                Grid.Text = String.Empty
            Case Enums.EnumOGR.HydroApp_Combine
                Grid.Text = String.Empty
                For I1 = 1 To k - 1
                    If COMBOSEL(k, I1) Then Grid.Text = Grid.Text & HHVB6.Format(I1, "0") & ", "
                Next I1
                If Grid.Text <> String.Empty Then Grid.Text = Strings.Left(Grid.Text, Len(Grid.Text) - 2) Else
            ' Diversion1 shows its single source a(k).
            Case Enums.EnumOGR.HydroApp_Diversion1
                Grid.Text = HHVB6.Format(a(k), "0")
            ' These types show B(k). A connected pond appends a(k) only when it is positive and
            ' OGR(a(k)) is nonzero, giving for example "2, 5".
            Case Enums.EnumOGR.HydroApp_Reach, Enums.EnumOGR.HydroApp_Reservoir, Enums.EnumOGR.HydroApp_Diversion2
                Grid.Text = HHVB6.Format(B(k), "0")
                If PondConnect(k) And a(k) > 0 And OGR(a(k)) Then
                    Grid.Text = Grid.Text & ", " & HHVB6.Format(a(k), "0")
                Else
                End If
            Case Else
                Grid.Text = String.Empty
        End Select
        ' Maximum elevation is shown only for reservoirs; connected ponds show the inflow-side
        ' value, then MEL, separated by a comma.
        Grid.Col = 8
        Select Case OGR(k)
            Case Enums.EnumOGR.HydroApp_Reservoir
                If PondConnect(k) Then
                    Grid.Text = HHVB6.Format(InMEL(k, FIndex).Value, "0.00") & ", " &
                                    HHVB6.Format(MEL(k, FIndex).Value, "0.00")
                Else
                    Grid.Text = HHVB6.Format(MEL(k, FIndex).Value, "0.00")
                End If
            Case Else
                Grid.Text = String.Empty
        End Select
        ' Maximum storage is shown only for reservoirs, with the same SI/SFPAC conversion as
        ' column 6. Connected ponds join the two storages with " + ".
        Grid.Col = 9
        Select Case OGR(k)
            Case Enums.EnumOGR.HydroApp_Reservoir
                If PondConnect(k) Then
                    If Not UnitConvertersManager.IsSI Then
                        Grid.Text = HHVB6.Format(InMSTOR(k, FIndex).EngValue / SFPAC, FormatTable(InMSTOR(k, FIndex).EngValue / SFPAC)) & " + " &
                                    HHVB6.Format(MSTOR(k, FIndex).EngValue / SFPAC, FormatTable(MSTOR(k, FIndex).EngValue / SFPAC))
                    Else
                        Grid.Text = HHVB6.Format(InMSTOR(k, FIndex).Value, FormatTable(InMSTOR(k, FIndex).Value)) & " + " &
                                    HHVB6.Format(MSTOR(k, FIndex).Value, FormatTable(MSTOR(k, FIndex).Value))
                    End If
                Else
                    If Not UnitConvertersManager.IsSI Then
                        Grid.Text = HHVB6.Format(MSTOR(k, FIndex).EngValue / SFPAC, FormatTable(MSTOR(k, FIndex).EngValue / SFPAC))
                    Else
                        Grid.Text = HHVB6.Format(MSTOR(k, FIndex).Value, FormatTable(MSTOR(k, FIndex).Value))
                    End If
                End If
            Case Else
                Grid.Text = String.Empty
        End Select
        ' The hydrograph identifier follows the same diversion pairing, so both rows of a pair get
        ' their own HYDID.
        Grid.Col = 10

        Select Case OGR(k)
            Case Enums.EnumOGR.HydroApp_Diversion1
                Grid.Text = HYDID(k)
                Grid.Row = Grid.Row + 1
                Grid.Text = HYDID(k + 1)
                Grid.Row = Grid.Row - 1
            Case Enums.EnumOGR.HydroApp_Diversion2
                Grid.Text = HYDID(k)
                Grid.Row = Grid.Row - 1
                Grid.Text = HYDID(k - 1)
                Grid.Row = Grid.Row + 1
            Case Else
                Grid.Text = HYDID(k)
        End Select
        Grid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
    End Sub

#End Region

#End Region

#Region "2 page: Pond routing tabel"

#Region "Update Pond Grid"

    ''' <summary>
    ''' Rewrites columns 0 to 10 of the current PondGrid row for pond k = PondGrid.Row - 1.
    ''' </summary>
    Public Sub UpdatePGrid()
        PondGrid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        Dim m, k As Integer
        ' Holds a scratch number, first the last positive stage and later the last positive
        ' storage.
        Dim spare As Object
        k = PondGrid.Row - 1
        PondGrid.Col = 0
        PondGrid.Text = HHVB6.Format(k, "0")
        PondGrid.Col = 1
        PondGrid.Text = RV(k)

        ' Sets Row to k + 1, which is the row k was derived from.
        PondGrid.Row = k + 1
        ' When pond 1 has an empty name, the new-pond resource label is shown instead.
        If PondGrid.Text = String.Empty And k = 1 Then PondGrid.Text = My.Resources.HydroApp__New_Pond_
        ' Columns 2 to 5 map to StorageType(0..3, k); for example, column 4 reads StorageType(2,
        ' k) and shows the X marker when set.
        For m = 2 To 5
            PondGrid.Col = m
            If StorageType(m - 2, k) Then PondGrid.Text = My.Resources.mainmen1_X Else PondGrid.Text = String.Empty
        Next m
        PondGrid.Col = 6
        ' Base elevation ELE(0, k) is shown only when its engineering value is positive, using
        ' UnitFormat.
        If ELE(0, k).EngValue > 0 Then PondGrid.Text = HHVB6.Format(ELE(0, k).Value, UnitFormat) Else PondGrid.Text = String.Empty
        PondGrid.Col = 7
        ' Keeps the stage of the last point, in order 1 to PondPts, whose EngValue is positive.
        ' For example, if points 1 to 3 are positive and later ones are zero, point 3's stage is
        ' used.
        spare = 0
        For m = 1 To PondPts
            If STAG(m, k).EngValue > 0 Then spare = STAG(m, k).Value
        Next m
        If spare > 0 Then PondGrid.Text = HHVB6.Format(spare, "0.00") Else PondGrid.Text = String.Empty
        PondGrid.Col = 8
        ' Top elevation is the base elevation plus the stage found above, and is blank when the
        ' base is not positive.
        If ELE(0, k).EngValue > 0 Then PondGrid.Text = HHVB6.Format(ELE(0, k).Value + spare, UnitFormat) Else PondGrid.Text = String.Empty
        PondGrid.Col = 9
        ' Storage is scanned the same way, but the engineering value is kept so the conversion
        ' below can be applied.
        spare = 0
        For m = 1 To PondPts
            If ACST(m, k).EngValue > 0 Then spare = ACST(m, k).EngValue
        Next m
        If spare > 0 Then
            ' In SI the stored value is multiplied by VolCuft2Cum.Factor; otherwise it is divided
            ' by SFPAC. A zero result from the scan leaves the cell blank.
            If UnitConvertersManager.IsSI Then
                PondGrid.Text = HHVB6.Format(spare * VolCuft2Cum.Factor, FormatTable(spare * VolCuft2Cum.Factor))
            Else
                PondGrid.Text = HHVB6.Format(spare / SFPAC, FormatTable(spare / SFPAC))
            End If
        Else
            PondGrid.Text = String.Empty
        End If
        PondGrid.Col = 10
        ' Column 10 is always cleared by this routine.
        PondGrid.Text = String.Empty
        PondGrid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
    End Sub

#End Region

#End Region

#Region "Main procedures and subroutines"

#Region "Activate procedure"
    ''' <summary>
    ''' Has an event-handler signature and refreshes according to Tab1.SelectedIndex. Index 0 calls
    ''' GRAPH, index 1 refreshes the main-table row, and any other index refreshes the pond row. The
    ''' grid refreshes act on whatever row is current.
    ''' </summary>
    Public Sub ActivateMainmen1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Select Case Tab1.SelectedIndex
            Case 0
                GRAPH()
            Case 1
                UpdateTGrid()
            Case Else            ' pond ROUTING TABEL
                UpdatePGrid()
        End Select
    End Sub
#End Region

#End Region

End Class
