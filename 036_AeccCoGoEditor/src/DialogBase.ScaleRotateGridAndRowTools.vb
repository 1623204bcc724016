' Handles the scale-and-rotate grid and the row tools of the traverse data grid. In the single-row
' scale/rotate grid, validation normalises the scale and the two direction entries and restores
' the last accepted value, which is held in shared fields. End-of-edit then derives the rotation
' and passes scale and rotation to g_Traverse.SetScaleRotate. The traverse grid handlers insert,
' delete, duplicate, move and reverse rows, open the curve calculator, and zoom the drawing to leg
' extents. After a change to the leg rows, most handlers recompute the traverse through
' UpdateFullTraverse(True).
Imports System.Configuration
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports System.Runtime.InteropServices
Imports Autodesk.AECC.Interop
Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AECC.Interop.UiLand

Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form


    ' This is all the legs objects plus the Starting Point (my Starting point is already construted)

    ' Flag to suspend updating until all leg changes are made


    'Number of decimal places default value

    Private Sub ScaleRotateDataGridView_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles ScaleRotateDataGridView.CellValidated
        ' The empty Catch swallows any exception raised here, so a failed validation leaves the
        ' cell exactly as typed.
        Try
            ' Column headers (negative index) and the new-row placeholder are skipped. The
            ' branches below always read and write row 0, so the grid is treated as a single data
            ' row.
            If e.RowIndex < 0 OrElse e.RowIndex = ScaleRotateDataGridView.NewRowIndex Then
                Return
            End If

            Dim row = ScaleRotateDataGridView.Rows(e.RowIndex)

            ' A cleared cell becomes an empty string, so the String reads below and the ToString
            ' calls in CellEndEdit get a value instead of Nothing.
            If row.Cells(e.ColumnIndex).Value Is Nothing Then
                row.Cells(e.ColumnIndex).Value = String.Empty
            End If
            ' Column 2 holds the first direction. A value accepted as decimal degrees at the
            ' current precision is written back and the handler stops. Otherwise the value is
            ' parsed as an angle, re-rendered in surveyor units, and stripped of bearing
            ' formatting. If it cannot be parsed, the last accepted g_sDirection1 is restored.
            If e.ColumnIndex = 2 Then
                Dim anglevalue As String = ScaleRotateDataGridView(2, 0).Value
                'Process precision
                If Utilities.ProcessAnglePrecision(anglevalue) = False Then
                    ' When the precision check fails, the cell is left as typed and g_sDirection1
                    ' keeps its previous value.
                    Return
                End If
                Dim decimalvalue As String = anglevalue
                ' On the decimal-degree path the handler returns before g_sDirection1 is updated,
                ' so only the bearing path below refreshes the remembered value.
                If Utilities.GetDecimalDegreeAngleByPrecision(decimalvalue, g_formatAnglePrec) Then
                    ScaleRotateDataGridView(2, 0).Value = decimalvalue
                    Return

                End If
                'Check Bearing format
                Dim anglevalnum As Double = 0.0
                ' anglevalnum receives the parsed angle. It is rendered back as text only when
                ' parsing succeeds, so an unreadable entry never overwrites the stored direction.
                If Utilities.GetAngleFromString(anglevalue, anglevalnum) Then
                    anglevalue = Converter.AngleToString(anglevalnum, AngularUnitFormat.SurveyorUnits, g_formatAnglePrec)
                    ScaleRotateDataGridView(2, 0).Value = Utilities.ClearBearingFormat(anglevalue)
                    g_sDirection1 = ScaleRotateDataGridView(2, 0).Value
                Else
                    'Restore angle value to correct format
                    ScaleRotateDataGridView(2, 0).Value = g_sDirection1
                End If

            End If
            ' Column 4 holds the second direction and follows the same steps as column 2, using
            ' g_sDirection2 as its fallback.
            If e.ColumnIndex = 4 Then

                Dim anglevalue As String = ScaleRotateDataGridView(4, 0).Value
                'Process precision
                If Utilities.ProcessAnglePrecision(anglevalue) = False Then
                    Return
                End If
                Dim decimalvalue As String = anglevalue
                If Utilities.GetDecimalDegreeAngleByPrecision(decimalvalue, g_formatAnglePrec) Then
                    ScaleRotateDataGridView(4, 0).Value = decimalvalue
                    Return
                End If
                'Check Bearing format

                Dim anglevalnum As Double = 0.0

                If Utilities.GetAngleFromString(anglevalue, anglevalnum) Then
                    anglevalue = Converter.AngleToString(anglevalnum, AngularUnitFormat.SurveyorUnits, g_formatAnglePrec)
                    ScaleRotateDataGridView(4, 0).Value = Utilities.ClearBearingFormat(anglevalue)
                    g_sDirection2 = ScaleRotateDataGridView(4, 0).Value
                Else
                    'Restore angle value to correct format
                    ScaleRotateDataGridView(4, 0).Value = g_sDirection2
                End If


            End If

            ' Column 1 is the scale factor. A numeric entry becomes the new g_dblScaleFactor.
            ' Anything else is replaced by the last accepted factor, so typing "abc" over 1.0002
            ' puts 1.0002 back.
            If e.ColumnIndex = 1 Then
                If IsNumeric(CStr(ScaleRotateDataGridView(e.ColumnIndex, 0).Value)) Then
                    g_dblScaleFactor = ScaleRotateDataGridView(e.ColumnIndex, 0).Value
                Else
                    ScaleRotateDataGridView(e.ColumnIndex, 0).Value = g_dblScaleFactor
                End If

            End If

            ' Column 6 is the rotation angle. Here it is only reverted when it cannot be parsed,
            ' shown as g_dblRotationAngle converted from radians to a degree string. Storing a
            ' valid entry happens in CellEndEdit.
            If e.ColumnIndex = 6 Then
                Dim str As String = ScaleRotateDataGridView(e.ColumnIndex, 0).Value
                Dim test As Double = 0.0
                If Not Utilities.GetAngleFromString(str, test) Then
                    ScaleRotateDataGridView(e.ColumnIndex, 0).Value = Utilities.RadianAngleToDegreeString(g_dblRotationAngle, g_formatAnglePrec)
                End If
            End If

        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Paints the background of columns 0 through 6 of row 0. The loop overwrites the initial value
    ''' of icol.
    ''' </summary>
    Private Sub ScaleRotateDataGridView_SetRowColor(color As Color)

        Dim icol As Integer = 1

        For icol = 0 To 6
            ScaleRotateDataGridView(icol, 0).Style.BackColor = color
        Next
    End Sub
    ''' <summary>
    ''' Clearing the flag once the click completes means later CellEnter events are treated as
    ''' keyboard navigation.
    ''' </summary>
    Private Sub ScaleRotateDataGridView_MouseClick(sender As Object, e As MouseEventArgs) Handles ScaleRotateDataGridView.MouseClick
        g_bMouseClicked = False
    End Sub
    ''' <summary>
    ''' Setting the flag on press means that while a button is held down, the CellEnter handler does
    ''' not auto-tab.
    ''' </summary>
    Private Sub ScaleRotateDataGridView_MouseDown(sender As Object, e As MouseEventArgs) Handles ScaleRotateDataGridView.MouseDown
        g_bMouseClicked = True
    End Sub
    Private Sub ScaleRotateDataGridView_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles ScaleRotateDataGridView.CellEnter

        ' When columns 3 and 5 are reached from the keyboard, a TAB is sent so the focus moves
        ' past them. When they are entered by mouse, the focus stays.
        If (e.ColumnIndex = 3 OrElse e.ColumnIndex = 5) Then
            If Not g_bMouseClicked Then
                ' Never call {TAB} if user has clicked
                System.Windows.Forms.SendKeys.Send("{TAB}")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Pushes committed edits into the model. A scale edit or a numeric rotation edit goes to
    ''' g_Traverse.SetScaleRotate. A direction edit recomputes the rotation as the second direction
    ''' minus the first; for example, 0.5 and 0.8 radians give 0.3 radians, displayed in column 6 as
    ''' about 17.19 degrees.
    ''' </summary>
    Private Sub ScaleRotateDataGridView_CellEndEdit(
      ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
      Handles ScaleRotateDataGridView.CellEndEdit
        Dim value As String

        Try

            ' If the edited cell holds Nothing, ToString throws here and the Catch prints the
            ' error instead of applying the edit.
            value = ScaleRotateDataGridView(e.ColumnIndex, e.RowIndex).Value.ToString

            If e.ColumnIndex = 1 Then

                ' Passes the scale text, the rotation text from column 6 and the column 0 value.
                ' Column 0 is kept current by the dirty-state handler below.
                g_Traverse.SetScaleRotate(ScaleRotateDataGridView(1, 0).Value.ToString, ScaleRotateDataGridView(6, 0).Value.ToString, ScaleRotateDataGridView(0, 0).Value)


            ElseIf e.ColumnIndex = 2 OrElse e.ColumnIndex = 4 Then
                Dim value1 As Double = 0.0
                Dim value2 As Double = 0.0
                Dim str1 As String
                Dim str2 As String

                str1 = ScaleRotateDataGridView(2, e.RowIndex).Value.ToString
                str2 = ScaleRotateDataGridView(4, e.RowIndex).Value.ToString
                ' The rotation is recomputed only when both directions parse. If either one fails,
                ' the column 6 value and g_dblRotationAngle stay unchanged.
                If Utilities.GetAngleFromString(str1, value1) = True Then
                    g_sDirection1 = str1
                    If Utilities.GetAngleFromString(str2, value2) = True Then
                        g_sDirection2 = str2
                        g_dblRotationAngle = (value2 - value1)

                        ScaleRotateDataGridView(6, e.RowIndex).Value = Utilities.RadianAngleToDegreeString(g_dblRotationAngle, g_formatAnglePrec)

                    End If
                End If
            ElseIf e.ColumnIndex = 6 Then
                ' A rotation typed directly wins over the two directions. Their cells are cleared
                ' so the displayed directions no longer imply a different rotation, and then the
                ' new rotation is applied.
                If IsNumeric(value) Then
                    Utilities.GetAngleFromString(value, g_dblRotationAngle)
                    ScaleRotateDataGridView(2, e.RowIndex).Value = ""
                    ScaleRotateDataGridView(4, e.RowIndex).Value = ""
                    g_Traverse.SetScaleRotate(ScaleRotateDataGridView(1, 0).Value.ToString, ScaleRotateDataGridView(6, 0).Value.ToString, ScaleRotateDataGridView(0, 0).Value)
                End If
            End If

        Catch
            Utilities.PrintError("error ScaleRotateDataGridView_CellEndEdit")
        End Try
    End Sub
    ''' <summary>
    ''' Commits a column 0 change as soon as it becomes dirty, so its value is already in the cell
    ''' when the other handlers read ScaleRotateDataGridView(0, 0).
    ''' </summary>
    Private Sub ScaleRotateDataGridView_CurrentCellDirtyStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScaleRotateDataGridView.CurrentCellDirtyStateChanged


        If (ScaleRotateDataGridView.CurrentCell.ColumnIndex = 0) Then
            ScaleRotateDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub
    ''' <summary>
    ''' Inserts a blank row at the current position and renumbers the legs behind it. cLegs is keyed
    ''' by the iSide text, so legs are copied out, the collection is cleared, and they are re-added
    ''' with shifted sides. With iCurIndex 2 and sides 1 through 4, sides 3 and 4 become 4 and 5,
    ''' while sides 1 and 2 keep their keys.
    ''' </summary>
    Private Sub InsertMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InsertMenuItem.Click
        Try

            If gridTraverseData.CurrentRow Is Nothing Then
                Return
            End If

            ' Get the index of row that the cursor is sitting on:
            Dim iCurIndex As Integer = gridTraverseData.CurrentRow.Index

            ' Insert a row there:
            gridTraverseData.Rows.Insert(iCurIndex)

            ' hard to get index of inserted row.. so delete and re-add the cLeg members
            Dim buffercLegs As New Collection
            ' Copying into a buffer first is needed because cLegs is cleared before re-adding. The
            ' buffer keys are the old side numbers, which are unique.
            For Each g_TraverseLeg As TraverseLeg In g_Traverse.cLegs
                buffercLegs.Add(g_TraverseLeg, g_TraverseLeg.iSide.ToString, , )
            Next
            g_Traverse.cLegs.Clear()
            For Each g_TraverseLeg As TraverseLeg In buffercLegs

                ' Only sides above the insertion index move up by one. This keeps every re-added
                ' key distinct, because the shifted keys all land above the highest unshifted one.
                If g_TraverseLeg.iSide > iCurIndex Then
                    g_TraverseLeg.iSide += 1
                End If

                g_Traverse.cLegs.Add(g_TraverseLeg, g_TraverseLeg.iSide.ToString, , )
            Next
        Catch

        End Try

    End Sub
    Private Sub DeleteMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeleteMenuItem.Click

        Try

            Dim row As DataGridViewRow = gridTraverseData.CurrentRow
            If row Is Nothing Then
                Return
            End If
            ' The last grid row is never removed. The user must confirm before the row goes, and
            ' then the traverse is recomputed and the polyline redrawn.
            If row.Index < (gridTraverseData.RowCount - 1) Then
                If (MsgBox(My.Resources.AECCTRT_STR_ARE_YOU_SURE_TO_DELETE_THE_ROW, vbYesNo, My.Resources.AECCTRT_STR_DELETE_ROW) = vbYes) Then
                    gridTraverseData.Rows.Remove(row)
                    UpdateFullTraverse(True)

                    g_Traverse.UpdatePolyline()
                End If
            End If

        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Duplicates the current row directly below itself, then recomputes the traverse and redraws
    ''' the polyline. If there is no current row, the exception raised on row.Index is swallowed by
    ''' the empty Catch.
    ''' </summary>
    Private Sub DuplicateMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DuplicateMenuItem.Click

        Try

            Dim row = gridTraverseData.CurrentRow

            ' duplicate the row but since sharedrow shares one value for adjacent cells, need to be first inserted and then setting each value of the columns in both rows (original and copy)

            ' Duplicate the row:
            Dim iCurIndex As Integer = row.Index
            gridTraverseData.Rows.InsertCopy(iCurIndex, iCurIndex + 1)

            ' set the values of the new row
            For icol = 0 To 6
                ' Copies columns 0 through 6 from the original row into the inserted copy at
                ' iCurIndex + 1.
                gridTraverseData(icol, (iCurIndex + 1)).Value = gridTraverseData(icol, iCurIndex).Value
            Next


            UpdateFullTraverse(True)
            g_Traverse.UpdatePolyline()

        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Moves the current row up one place by swapping every cell value with the row above. The
    ''' selection and the current cell (column 1) follow the moved row. Both affected legs are then
    ''' refreshed before the whole traverse is recomputed and the cell colours are reapplied.
    ''' </summary>
    Private Sub GridUpButton_Click(sender As System.Object, e As System.EventArgs) Handles GridUpButton.Click

        Try

            Dim row1 As DataGridViewRow
            Dim row2 As DataGridViewRow


            ' Get the index of row that the cursor is sitting on:
            Dim iCurIndex As Integer = gridTraverseData.CurrentRow.Index

            ' EndEdit is critical to gas updating after the cell is modified
            ' without it bad data traverse points will be the result as well as it preventing the new cell value from being added to the g_traverrse class member data
            gridTraverseData.EndEdit()

            ' The first row cannot move up, and the new-row placeholder is never moved.
            If iCurIndex > 0 AndAlso iCurIndex <> gridTraverseData.NewRowIndex Then

                row1 = gridTraverseData.Rows(iCurIndex - 1)
                row2 = gridTraverseData.CurrentRow
                row2.Selected = False

                ' add some code to deal with toggle columns (reverse direction length calulations)
                For icol = 0 To (row2.Cells.Count - 1)
                    Dim tmp1 = row1.Cells(icol).Value
                    Dim tmp2 = row2.Cells(icol).Value
                    row1.Cells(icol).Value = tmp2
                    row2.Cells(icol).Value = tmp1
                Next
                row1.Selected = True
                gridTraverseData.CurrentCell = row1.Cells(1)

                ' Changing the cell's value
                g_Traverse.UpdateLeg(gridTraverseData.Rows(row1.Index))
                g_Traverse.UpdateLeg(gridTraverseData.Rows(row2.Index))
                UpdateFullTraverse(True)

                UpdateCellColor()

                ' DO NOT update polyline afterwards, it does some tricky ploy swaps to the jigging under the hood
            End If
        Catch
            Utilities.PrintError("error grid up")
        End Try


    End Sub
    ''' <summary>
    ''' Moves the current row down one place by the same value swap as GridUpButton_Click, with the
    ''' same leg refresh, recompute and recolour afterwards.
    ''' </summary>
    Private Sub GridDownButton_Click(sender As System.Object, e As System.EventArgs) Handles GridDownButton.Click

        Try

            Dim row1 As DataGridViewRow
            Dim row2 As DataGridViewRow


            Dim iCurIndex As Integer = gridTraverseData.CurrentRow.Index
            gridTraverseData.EndEdit()
            ' check if last row (-2 includes last blank row)
            If iCurIndex < gridTraverseData.RowCount - 2 Then

                row1 = gridTraverseData.Rows(iCurIndex + 1)
                row2 = gridTraverseData.CurrentRow
                row2.Selected = False

                ' add some code to deal with toggle columns (reverse direction length calulations)
                For icol = 0 To (row2.Cells.Count - 1)
                    Dim tmp1 = row1.Cells(icol).Value
                    Dim tmp2 = row2.Cells(icol).Value
                    row1.Cells(icol).Value = tmp2
                    row2.Cells(icol).Value = tmp1
                Next
                row1.Selected = True
                gridTraverseData.CurrentCell = row1.Cells(1)


                ' Changing the cell's value
                g_Traverse.UpdateLeg(gridTraverseData.Rows(row1.Index))
                g_Traverse.UpdateLeg(gridTraverseData.Rows(row2.Index))
                UpdateFullTraverse(True)

                UpdateCellColor()
                ' DO NOT update polyline afterwards, it does some tricky ploy swaps to the jigging under the hood
            End If
        Catch
            Utilities.PrintError("error grid down")
        End Try

    End Sub
    ''' <summary>
    ''' Reverses the direction of every selected row, or of the current row if none is selected.
    ''' g_bSuspendUpdate is reset on both the success path and the error path, so a failure part-way
    ''' cannot leave updates suspended. A single UpdateFullTraverse then follows all the changes.
    ''' </summary>
    Private Sub GridReverseButton_Click(sender As System.Object, e As System.EventArgs) Handles GridReverseButton.Click

        Try

            ' Multiple row selection to reverse
            g_bSuspendUpdate = True ' Temporarily stop UpdatePolyline until all the leg changes have been made
            If gridTraverseData.SelectedRows.Count > 0 Then
                For Each dgvr As DataGridViewRow In gridTraverseData.SelectedRows
                    ReverseCell(dgvr.Index)
                Next
            Else
                ReverseCell(gridTraverseData.CurrentRow.Index)
            End If

            g_bSuspendUpdate = False
            UpdateFullTraverse(True)

        Catch ex As Exception
            g_bSuspendUpdate = False
            Utilities.PrintError("grid reverse button" & vbCrLf & ex.Message.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Reverses the direction text in column 1 after upper-casing it. A numeric azimuth is negated,
    ''' so "120" becomes "-120". Otherwise the N/S lead, the E/W end, quadrant prefixes 1.. and 3..,
    ''' 2.. and 4.., and the R/L lead are each swapped, including the localized letters from
    ''' Utilities. For example, "N45E" becomes "S45W" and "1..45.30" becomes "3..45.30".
    ''' </summary>
    Private Sub ReverseCell(ByVal irow As Integer)
        Try

            Utilities.PrintError("ReverseCell ")
            Dim str As String = UCase(gridTraverseData(1, irow).Value.ToString)
            Dim str2 As String = str

            If IsNumeric(str) Then
                ' Check for Numeric Azimuth
                str = CType(-1 * CDbl(str), String)
            Else
                If str Like "N*" Then
                    ' String.Replace swaps every occurrence of the letter in the text, not only
                    ' the leading one.
                    str = str.Replace("N", "S")
                ElseIf str Like Utilities.sLN & "*" Then
                    str = str.Replace(Utilities.sLN, Utilities.sLS)
                ElseIf str Like "S*" Then
                    str = str.Replace("S", "N")
                ElseIf str Like Utilities.sLS & "*" Then
                    str = str.Replace(Utilities.sLS, Utilities.sLN)
                End If

                ' compass bearing directions
                If str Like "*E" Then
                    str = str.Replace("E", "W")
                ElseIf str Like "*" & Utilities.sLE Then
                    str = str.Replace(Utilities.sLE, Utilities.sLW)
                ElseIf str Like "*W" Then
                    str = str.Replace("W", "E")
                ElseIf str Like "*" & Utilities.sLW Then
                    str = str.Replace(Utilities.sLW, Utilities.sLE)
                End If

                ' quad bearing directions
                If str Like "1..*" Then
                    str = str.Replace("1..", "3..")
                ElseIf str Like "2..*" Then
                    str = str.Replace("2..", "4..")
                ElseIf str Like "3..*" Then
                    str = str.Replace("3..", "1..")
                ElseIf str Like "4..*" Then
                    str = str.Replace("4..", "2..")
                End If

                ' stationing direction LR
                If str Like "R*" Then
                    str = str.Replace("R", "L")
                ElseIf str Like Utilities.sLR & "*" Then
                    str = str.Replace(Utilities.sLR, Utilities.sLL)
                ElseIf str Like "L*" Then
                    str = str.Replace("L", "R")
                ElseIf str Like Utilities.sLL & "*" Then
                    str = str.Replace(Utilities.sLL, Utilities.sLR)
                End If

            End If

            ' When no rule changed the text, the sign is toggled as a fallback. "-abc" becomes
            ' "abc" and "abc" becomes "-abc"; removing the sign also removes every other hyphen in
            ' the text.
            If str = str2 Then
                If str Like "-*" Then
                    str = str.Replace("-", "")
                Else
                    str = "-" + str
                End If
            End If

            gridTraverseData(1, irow).Value = str
        Catch
            Utilities.PrintError("error reverse")
        End Try

    End Sub
    ''' <summary>
    ''' Opens the curve calculator seeded from the current row. Column 3 is imported with False, or
    ''' else column 4 with True. The chord text comes from column 2 with spaces removed. On OK, the
    ''' results are written back into the columns that match the curve type named in column 0.
    ''' </summary>
    Private Sub GridCalculatorButton_Click(sender As System.Object, e As System.EventArgs) Handles GridCalculatorButton.Click

        Try

            Dim calculatorInputRow As DataGridViewRow = gridTraverseData.CurrentRow
            If calculatorInputRow Is Nothing Then
                Return
            End If

            ' For a new curve, the input is only the name of curve type and chord length
            Dim frm As CurveCalculator = New CurveCalculator

            ' For radial & tangent curve, the name of curve type, chord length, radius and delta angle are provided
            If calculatorInputRow.Cells(3).Value IsNot Nothing AndAlso calculatorInputRow.Cells(3).Value.ToString() <> "" Then
                frm.ImportData(calculatorInputRow.Cells(3).Value, False)
            ElseIf calculatorInputRow.Cells(4).Value IsNot Nothing AndAlso calculatorInputRow.Cells(4).Value.ToString() <> "" Then
                frm.ImportData(calculatorInputRow.Cells(4).Value, True)
            End If

            Dim cellString As String = ""
            If calculatorInputRow.Cells(2).Value IsNot Nothing Then
                cellString = calculatorInputRow.Cells(2).Value.ToString()
            End If
            cellString = cellString.Replace(" ", "")
            Dim chordUnit As String = ""
            Dim chordStr As String = ""
            Dim hasChainage As Boolean = False

            ' For example, "12.5m" splits into chord "12.5" and unit "m" and sets hasChainage. A
            ' plain number such as "12.5" goes straight to ChordText with no unit.
            If cellString <> "" Then
                If IsNumeric(cellString) Then
                    'Just a number
                    frm.ChordText.Text = cellString
                Else
                    ' The last character is treated as the unit. A one-character value such as "M"
                    ' leaves an empty chordStr, which fails the numeric test.
                    Dim iSize As Integer = cellString.Length
                    chordUnit = cellString.Substring((iSize - 1))
                    chordStr = cellString.Substring(0, iSize - 1)
                    If (IsNumeric(chordStr)) Then
                        'number followed by sign
                        If UCase(chordUnit) = "M" OrElse chordUnit = "'" Then
                            'Distance is double, strip unit
                            frm.ChordText.Text = chordStr
                            hasChainage = True
                        End If
                    End If

                    'angle + chainage + M/'
                    Dim vstr As String = ""
                    Dim [cstr] As String = ""
                    ' When GetValueUnitsForChains recognises the value, its value and unit replace
                    ' whatever the simple suffix check found.
                    If Utilities.GetValueUnitsForChains(cellString, vstr, [cstr]) Then
                        frm.ChordText.Text = vstr
                        chordUnit = [cstr]
                        hasChainage = True
                    End If
                End If
            End If


            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' If column 0 is empty, ToString throws here and the Catch reports "error calc",
                ' so nothing is written back.
                If calculatorInputRow.Cells(0).Value.ToString = My.Resources.AECCTRT_STR_RADIAL_CURVE Then
                    calculatorInputRow.Cells(3).Value = frm.RadiusText.Text
                    calculatorInputRow.Cells(4).Value = frm.DeltaText.Text
                ElseIf calculatorInputRow.Cells(0).Value.ToString = My.Resources.AECCTRT_STR_TANGENT_CURVE Then
                    calculatorInputRow.Cells(3).Value = frm.RadiusText.Text
                    calculatorInputRow.Cells(4).Value = frm.DeltaText.Text
                ElseIf calculatorInputRow.Cells(0).Value.ToString = My.Resources.AECCTRT_STR_CHORD_CURVE Then
                    If hasChainage Then
                        ' The chord is re-formatted with g_formatDist, and the unit is re-appended
                        ' exactly as it was typed. If the chord text is not a number, the
                        ' conversion throws and is caught below.
                        calculatorInputRow.Cells(2).Value = Format(CType(frm.ChordText.Text.ToString, Double), g_formatDist) + chordUnit
                    Else
                        calculatorInputRow.Cells(2).Value = Format(CType(frm.ChordText.Text.ToString, Double), g_formatDist)
                    End If

                    calculatorInputRow.Cells(3).Value = frm.RadiusText.Text.ToString
                End If

            End If
        Catch
            Utilities.PrintError("error calc")
        End Try

    End Sub
    ''' <summary>
    ''' Making this item the dropdown default lets the split button repeat the last chosen zoom. The
    ''' view is then zoomed to a box around every leg, including side-shot end points and radial
    ''' curve centres, and the traverse is recomputed.
    ''' </summary>
    Private Sub ZoomExtentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomExtentsToolStripMenuItem.Click

        ZoomDropDownList.DefaultItem = ZoomExtentsToolStripMenuItem
        ZoomDropDownList.Image = ZoomExtentsToolStripMenuItem.Image
        ZoomDropDownList.ToolTipText = ZoomExtentsToolStripMenuItem.ToolTipText

        Try

            ' RowCount also counts the blank row, so the test passes even for an empty traverse.
            ' In that case the extents keep their default value.
            If gridTraverseData.RowCount > 0 Then
                Dim ed As Editor
                ed = Application.DocumentManager.MdiActiveDocument.Editor

                Dim ExtentZoom As New Extents3d


                Dim bFirstPoint As Boolean = True
                For Each leg As TraverseLeg In g_Traverse.cLegs
                    ' Seeding the box from the first leg's start point keeps the default zero
                    ' extents, and therefore the origin, out of the zoom box.
                    If bFirstPoint Then
                        ExtentZoom = New Extents3d(leg.sPt, leg.sPt)
                        bFirstPoint = False
                    End If
                    ExtentZoom.AddPoint (leg.sPt)
                    ExtentZoom.AddPoint (leg.ePt)
                    If leg.eSideType = SideType.eSideShot Then
                        ExtentZoom.AddPoint (CType(leg, TraverseLegSideShot).ePtSideShot)
                    End If
                    If leg.eSideType = SideType.eRadialCurve Then
                        ExtentZoom.AddPoint (CType(leg, TraverseLegCurveRadial).cPt)
                    End If
                Next

                Utilities.ZoomWin(ed, ExtentZoom.MinPoint, ExtentZoom.MaxPoint)
                UpdateFullTraverse(True)
            End If

        Catch
            Utilities.PrintError("zoom")
        End Try
    End Sub
    ''' <summary>
    ''' Zooms to the legs of the selected cells, or of the current row when nothing is selected.
    ''' Each grid row index plus one is used as the cLegs index.
    ''' </summary>
    Private Sub ZoomRowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomRowToolStripMenuItem.Click
        'Zoom to the extents of current selected row plus points
        Try
            ZoomDropDownList.DefaultItem = ZoomRowToolStripMenuItem
            ZoomDropDownList.Image = ZoomRowToolStripMenuItem.Image
            ZoomDropDownList.ToolTipText = ZoomRowToolStripMenuItem.ToolTipText

            ' get a handle on the editor
            Dim ed As Editor
            ed = Application.DocumentManager.MdiActiveDocument.Editor

            ' create a new instance of Extents3d
            Dim ExtentZoom As New Extents3d()
            If gridTraverseData.RowCount > 0 Then

                If gridTraverseData.SelectedCells.Count > 0 Then
                    Dim bFirstPoint As Boolean = True
                    ' Several selected cells in one row add the same points again, which leaves
                    ' the box unchanged.
                    For Each cell As DataGridViewCell In gridTraverseData.SelectedCells
                        Dim icurrentLeg As TraverseLeg
                        icurrentLeg = g_Traverse.cLegs(cell.RowIndex + 1)
                        If bFirstPoint Then
                            ExtentZoom = New Extents3d(icurrentLeg.sPt, icurrentLeg.sPt)
                            bFirstPoint = False
                        End If

                        ExtentZoom.AddPoint (icurrentLeg.sPt)
                        ExtentZoom.AddPoint (icurrentLeg.ePt)
                        If icurrentLeg.eSideType = SideType.eSideShot Then
                            ExtentZoom.AddPoint (CType(icurrentLeg, TraverseLegSideShot).ePtSideShot)
                        End If
                        If icurrentLeg.eSideType = SideType.eRadialCurve Then
                            ExtentZoom.AddPoint (CType(icurrentLeg, TraverseLegCurveRadial).cPt)
                        End If
                    Next
                Else
                    ' Without a selection, only the start and end points of the current leg are
                    ' used. Side-shot points and curve centres are not included on this path.
                    Dim icurrentLeg As TraverseLeg = g_Traverse.cLegs(gridTraverseData.CurrentRow.Index + 1)
                    ExtentZoom = New Extents3d(icurrentLeg.sPt, icurrentLeg.sPt)
                    ExtentZoom.AddPoint (icurrentLeg.sPt)
                    ExtentZoom.AddPoint (icurrentLeg.ePt)
                End If
                'Zooming
                Utilities.ZoomWin(ed, ExtentZoom.MinPoint, ExtentZoom.MaxPoint)
            End If


        Catch
            Utilities.PrintError("error: zoom")
        End Try

    End Sub

End Class
