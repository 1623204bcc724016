' Event handlers for three grids on the pond form: GridOut (outlet storage table), GridResults
' (results) and GridWeir (weir setup). Each handler writes to shared per-row or per-column arrays
' (STG, ELEV, CNT, INS, TS, KnownQ, WTYPE), indexed by the current RNO, and echoes the formatted
' values back into the cells. Handlers that move the grid's Row or Col set ImLoading while they do
' it, and the RowColChange handlers return at once when ImLoading is set. GridResults and GridTw
' also set LastFocus and OutletClearBut.Enabled, so the clear button acts on whichever grid last
' took focus.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class PondForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every cell move in GridOut and only acts when the current storage type is enabled
    ''' and a data column (above 0) is selected. It sets which columns may be edited, renumbers the
    ''' row labels, and fills default stage, elevation and other values into the newly selected
    ''' cell.
    ''' </summary>
    Private Sub GridOut_RowColChange(eventSender As Object, eventArgs As EventArgs) Handles GridOut.RowColChange
        ' ImLoading stops this handler from re-running while the code below moves Row and Col
        ' itself.
        If ImLoading Or Not StorageType(StorageIndex, RNO) Then Exit Sub

        If eventSender.col > 0 Then
            GridOut.Col = eventSender.col
            GridOut.Row = eventSender.row

            Dim I As Object
            Dim J As Object
            Dim X As Short

            J = GridOut.Row - GridOut.FixedRows
            I = GridOut.Col
            ' StorageIndex 0 locks every column from 4 up; StorageIndex 3 locks columns 3, 4 and
            ' 6; every other selection can be edited by keyboard and mouse.
            If (I >= 4 And StorageIndex = 0) Or ((I = 6 Or I = 3 Or I = 4) And StorageIndex = 3) Then

                GridOut.Editable = EditableSettings.flexEDNone

            Else

                GridOut.Editable = EditableSettings.flexEDKbdMouse

            End If

            If StorageIndex = 0 Or StorageIndex = 3 Then
                ' Insert and delete apply only to existing data rows 1..EndRow; row 0 and rows
                ' past the end disable both buttons below.
                If EndRow(StorageIndex, RNO) > 0 And J > 0 And J <= EndRow(StorageIndex, RNO) Then
                    If Not ImInserting Then
                        DeleteRowBut.Enabled = True
                        InsertRowBut.Enabled = True
                    End If

                    ' Rewrites the column 0 labels as plain numbers, then marks the selected row
                    ' as "-J-", so row 4 shows "-4-". It restores Col afterwards so the user's
                    ' selection is unchanged.
                    ImLoading = True
                    GridOut.Col = 0
                    For X = StartRow(StorageIndex, RNO) To EndRow(StorageIndex, RNO)
                        GridOut.Row = X + GridOut.FixedRows
                        GridOut.Text = HHVB6.Format(X, "0")
                    Next X
                    GridOut.Row = J + GridOut.FixedRows
                    GridOut.Text = "-" & HHVB6.Format(J, "0") & "-"
                    GridOut.Col = I
                    ImLoading = False
                Else
                    ImLoading = True
                    GridOut.Col = 0
                    For X = StartRow(StorageIndex, RNO) To EndRow(StorageIndex, RNO)
                        GridOut.Row = X + GridOut.FixedRows
                        GridOut.Text = HHVB6.Format(X, "0")
                    Next X
                    ' Same renumbering, but with no row marker. It puts Row and Col back to the
                    ' user's selection.
                    GridOut.Col = I
                    GridOut.Row = J + GridOut.FixedRows
                    ImLoading = False
                    DeleteRowBut.Enabled = False
                    InsertRowBut.Enabled = False
                End If
            End If

            Select Case StorageIndex
                Case 0 'iw
                    DoneBut.Enabled = True
                    ' Resets the cell colour only for data columns 1..5 on rows from StartRow
                    ' onward.
                    If I > 0 And I < 6 And J >= StartRow(0, RNO) Then
                        GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
                    End If

                    Select Case I
                        Case 1
                            If J = 0 Then
                                STG(0).EngValue = 0.0#
                            Else
                                ' An empty stage after a filled one is extrapolated from the last
                                ' step: with stages 1.0 and 2.0 above, the new one becomes 3.0. An
                                ' empty row 1 defaults to 1.0.
                                If STG(J - 1).EngValue > 0.0# And J >= 1 And STG(J).EngValue = 0.0# Then
                                    STG(J).EngValue = STG(J - 1).EngValue + (STG(J - 1).EngValue - STG(J - 2).EngValue)
                                ElseIf J = 1 And STG(J).EngValue = 0.0# Then
                                    STG(1).EngValue = 1.0#
                                End If
                                ' A stage still at zero past row 0 shows blank instead of 0.00.
                                If J > 0 And STG(J).EngValue = 0.0# Then
                                    GridOut.Text = ""
                                Else
                                    GridOut.Text = HHVB6.Format(STG(J).Value, "0.00")
                                End If
                            End If

                        Case 2
                            If J = 0 Then
                                ' Row 0 holds the base elevation, which is clamped to zero or
                                ' more. Later rows are the base plus their stage, so base 100 and
                                ' stage 2.5 give 102.5. Rows with no stage get 0.
                                If ELEV(0).EngValue <= 0.0# Then ELEV(0).EngValue = 0.0#
                            ElseIf STG(J).EngValue > 0.0# Then
                                ELEV(J).EngValue = ELEV(0).EngValue + STG(J).EngValue
                            Else
                                ELEV(J).EngValue = 0.0#
                            End If
                            GridOut.Text = HHVB6.Format(ELEV(J).Value, "0.00")

                        Case 3
                            GridOut.Text = HHVB6.Format(CNT(J).Value, "###0")

                        Case Else

                    End Select
                Case 1 'ms

                Case 2 'tw

                ' Storage type 3 applies the same stage and elevation defaults as type 0, but adds
                ' its own handling for columns 3 and 5.
                Case 3 'so
                    DoneBut.Enabled = True
                    ' Unlike type 0, this enables insert and delete whenever there is more than
                    ' one row, whichever row is selected.
                    If EndRow(StorageIndex, RNO) > 1 Then
                        DeleteRowBut.Enabled = True
                        InsertRowBut.Enabled = True
                    End If
                    If I > 0 And I < 6 And J >= StartRow(3, RNO) Then
                        GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
                        Select Case I
                            Case 1
                                If J = 0 Then
                                    STG(0).EngValue = 0.0#
                                Else
                                    If STG(J - 1).EngValue > 0.0# And J >= 1 And STG(J).EngValue = 0.0# Then
                                        STG(J).EngValue = STG(J - 1).EngValue + (STG(J - 1).EngValue - STG(J - 2).EngValue)
                                    ElseIf J = 1 And STG(J).EngValue = 0.0# Then
                                        STG(1).EngValue = 1.0#
                                    End If
                                    If J > 0 And STG(J).EngValue = 0.0# Then
                                        GridOut.Text = ""
                                    Else
                                        GridOut.Text = HHVB6.Format(STG(J).Value, "0.00")
                                    End If
                                End If

                            Case 2
                                If J = 0 Then
                                    If ELEV(0).EngValue <= 0.0# Then ELEV(0).EngValue = 0.0#
                                ElseIf STG(J).EngValue > 0.0# Then
                                    ELEV(J).EngValue = ELEV(0).EngValue + STG(J).EngValue
                                Else
                                    ELEV(J).EngValue = 0.0#
                                End If
                                GridOut.Text = HHVB6.Format(ELEV(J).Value, "0.00")

                            Case 3
                                ' Column 3 is marked n/a for this type, and the matching column 4
                                ' value is cleared too. The selection then jumps to column 5.
                                GridOut.Text = My.Resources.HydroApp_n_a
                                CNT(J).EngValue = 0.0#
                                GridOut.Col = 4
                                GridOut.Text = My.Resources.HydroApp_n_a
                                INS(J).EngValue = 0.0#
                                GridOut.Col = 5

                            Case 5
                                ' An empty TS value is extrapolated, with its last step scaled by
                                ' the ratio of stage steps. With TS 20 and 30 and stages 1, 2 and
                                ' 4, the new value is 30 + 10 × (4−2)/(2−1) = 50. Row 1 defaults
                                ' to 20.
                                If TS(J).EngValue = 0.0# Then
                                    If J = 0 Then
                                        TS(0).EngValue = 0.0#
                                    ElseIf J = 1 Then
                                        TS(1).EngValue = 20.0#
                                    ElseIf TS(J - 1).EngValue > 0.0# And J > 1 Then
                                        TS(J).EngValue = TS(J - 1).EngValue + (TS(J - 1).EngValue - TS(J - 2).EngValue) * (STG(J).EngValue - STG(J - 1).EngValue) / (STG(J - 1).EngValue - STG(J - 2).EngValue)
                                    End If
                                End If
                                GridOut.Text = HHVB6.Format(TS(J).Value, "0.00")

                            Case Else

                        End Select
                    End If
                Case Else

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Stores an edited column 12 value in KnownQ and updates column 13 to keep it in step with the
    ''' change.
    ''' </summary>
    Private Sub GridResults_AfterEdit(eventSender As Object, eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GridResults.AfterEdit
        Dim Previous As String
        Dim T As Object

        ' KnownQ is indexed in steps of 10 per data row, so data row 3 maps to index 30. Row 0,
        ' where T is 0, is never written.
        T = (eventArgs.Row - GridResults.FixedRows) * 10

        If eventArgs.Col = 12 And T > 0 Then
            Dim OldQ As Double = KnownQ(T, RNO).Value
            KnownQ(T, RNO).Value = HHVal(GridResults.Text)
            ' Previous holds the new entry, so HHVal(Previous) − OldQ below is the size of the
            ' edit.
            Previous = GridResults.Text
            GridResults.Col = 13

            ' Column 13 becomes its existing value plus the change in the column 12 entry.
            ' Column 13 at 5.0 and an entry changed from 0.0 to 2.0 gives 7.0.
            GridResults.Text = HHVB6.Format(HHVal(GridResults.Text) + HHVal(Previous) - OldQ, FormatCode(HHVal(GridResults.Text) + HHVal(Previous) - OldQ))

            GridResults.Col = 12

        End If

        Exit Sub


    End Sub

    ''' <summary>
    ''' Only column 12 counts as an editable focus target for the clear button.
    ''' </summary>
    Private Sub GridResults_Enter(eventSender As Object, eventArgs As EventArgs) Handles GridResults.Enter
        If GridResults.Col = 12 Then
            LastFocus = GridResults.Name
            OutletClearBut.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Leaving the grid always clears LastFocus and disables the clear button, whichever column was
    ''' active.
    ''' </summary>
    Private Sub GridResults_Leave(eventSender As Object, eventArgs As EventArgs) Handles GridResults.Leave
        LastFocus = ""
        OutletClearBut.Enabled = False
    End Sub

    ''' <summary>
    ''' Column 12 on data rows past row 0 is the only editable area. Selecting it also enables
    ''' clear, draws a heavy focus rectangle and bolds the column 12 header cell. Any other cell
    ''' undoes all of these.
    ''' </summary>
    Private Sub GridResults_RowColChange(eventSender As Object, eventArgs As EventArgs) Handles GridResults.RowColChange
        If ImLoading Then Exit Sub
        If GridResults.Col = 12 And (GridResults.Row - GridResults.FixedRows) > 0 Then
            GridResults.Editable = EditableSettings.flexEDKbdMouse
            GridResults.FocusRect = FocusRectEnum.Heavy
            LastFocus = GridResults.Name
            OutletClearBut.Enabled = True
            GridResults.Cell(CellPropertySettings.flexcpFontBold, 0, 12, 0, 12) = True
        Else
            GridResults.Editable = EditableSettings.flexEDNone
            GridResults.FocusRect = FocusRectEnum.Light
            LastFocus = ""
            OutletClearBut.Enabled = False
            GridResults.Cell(CellPropertySettings.flexcpFontBold, 0, 12, 0, 12) = False
        End If
    End Sub

    ''' <summary>
    ''' GridTw becomes the clear button's target for as long as it has focus.
    ''' </summary>
    Private Sub GridTw_Enter(eventSender As Object, eventArgs As EventArgs) Handles GridTw.Enter
        LastFocus = GridTw.Name
        OutletClearBut.Enabled = True

    End Sub

    Private Sub GridTw_Leave(eventSender As Object, eventArgs As EventArgs) Handles GridTw.Leave
        LastFocus = ""
        OutletClearBut.Enabled = False

    End Sub

    ''' <summary>
    ''' Each column of GridWeir is one weir. Row 1 chooses its type, which sets WTYPE and fills
    ''' default values into rows 3 to 5 of that column.
    ''' </summary>
    Private Sub GridWeir_AfterEdit(eventSender As Object, eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GridWeir.AfterEdit
        If eventArgs.Col > 0 Then
            GridWeir.Col = eventArgs.Col
            GridWeir.Row = eventArgs.Row

            Select Case eventArgs.Row

                Case 1
                    ' The typed text is parsed back into the enum. For the named types, the text
                    ' is then rewritten from the enum and row 4 gets that type's default value.
                    WTYPE(eventArgs.Col, RNO) = EnumFuncs.StringToEnum(GetType(Enums.EnumWTYPE), GridWeir.Text, True)
                    Select Case WTYPE(eventArgs.Col, RNO)
                        Case Enums.EnumWTYPE.HydroApp_Rectangular
                            GridWeir.Text = EnumFuncs.EnumToString(GetType(Enums.EnumWTYPE), WTYPE(eventArgs.Col, RNO), True)
                            GridWeir.Row = 4
                            GridWeir.Text = "3.33"
                            GridWeir.Row = eventArgs.Row
                        Case Enums.EnumWTYPE.HydroApp_Broad_crested
                            GridWeir.Text = EnumFuncs.EnumToString(GetType(Enums.EnumWTYPE), WTYPE(eventArgs.Col, RNO), True)
                            GridWeir.Row = 4
                            GridWeir.Text = "2.60"
                            GridWeir.Row = eventArgs.Row
                        Case Enums.EnumWTYPE.HydroApp_Cipoletti
                            GridWeir.Row = 4
                            GridWeir.Text = "3.33"
                            GridWeir.Row = eventArgs.Row
                        Case Enums.EnumWTYPE.HydroApp_Riser
                            ' For a riser in the first column, row 5 is also set to Yes.
                            If eventArgs.Col = 1 Then
                                GridWeir.Row = 5
                                GridWeir.Text = My.Resources.HydroApp_Yes
                                GridWeir.Row = eventArgs.Row
                            End If
                            GridWeir.Row = 4
                            GridWeir.Text = "3.33"
                            GridWeir.Row = eventArgs.Row

                        ' Choosing the placeholder entry resets the column to NONE.
                        Case Enums.EnumWTYPE.PondForm_Choose___
                            WTYPE(eventArgs.Col, RNO) = Enums.EnumWTYPE.NONE
                        Case Else
                            ' Enum values from 5 to 120 are used as an angle in degrees. Row 3
                            ' becomes n/a, and row 4 becomes 2.54 × tan(angle / 2), so 90 gives
                            ' 2.54 × tan(45°) = 2.540. Any other value goes back to the
                            ' placeholder and NONE.
                            If WTYPE(eventArgs.Col, RNO) >= 5 And WTYPE(eventArgs.Col, RNO) <= 120 Then
                                GridWeir.Text = EnumFuncs.EnumToString(GetType(Enums.EnumWTYPE), WTYPE(eventArgs.Col, RNO), True)
                                GridWeir.Row = 3
                                GridWeir.Text = My.Resources.HydroApp_n_a
                                GridWeir.Row = 4
                                ' CStr of the enum yields its numeric value, which is the angle
                                ' used here.
                                Dim V_degree As Single = HHVal(CStr(WTYPE(eventArgs.Col, RNO)))
                                V_degree = 2.54 * Math.Tan(V_degree * 0.5 * PI / 180.0)
                                GridWeir.Text = HHVB6.Format(V_degree, "0.000")
                                GridWeir.Row = eventArgs.Row
                            Else
                                GridWeir.Text = My.Resources.PondForm_Choose___
                                WTYPE(eventArgs.Col, RNO) = Enums.EnumWTYPE.NONE
                            End If

                    End Select
                Case 2

                Case 3
                    ' For the angle-based types, any edit to row 3 is overwritten with n/a again.
                    If WTYPE(eventArgs.Col, RNO) >= 5 And WTYPE(eventArgs.Col, RNO) <= 120 Then
                        GridWeir.Text = My.Resources.HydroApp_n_a
                    End If

                Case 4

                Case 5
                    ' Row 5 is forced back to Yes for riser weirs, whatever was typed.
                    If WTYPE(eventArgs.Col, RNO) = Enums.EnumWTYPE.HydroApp_Riser Then GridWeir.Text = My.Resources.HydroApp_Yes

            End Select

        End If
    End Sub

End Class
