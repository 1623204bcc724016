' Turns clicks and edits in the dialog's three grids into changes on the shared g_Traverse object,
' then recomputes and redraws it. In the points grid, row 0 feeds SetPOB and other rows feed
' SetPOC. A point can come from a typed name, from typed X and Y, or from a pick made while the
' form is hidden. In the leg grid, each leg type greys out the cells it does not use, and a leg
' goes to UpdateLeg once all its ungreyed cells hold text; the scale and rotate grid derives a
' rotation from two directions and reapplies the adjustment. Handlers cooperate through module
' flags: CellValueChanged marks the points grid dirty for CellValidated, mouse-down and cell-leave
' record how a cell was reached so CellEnter can skip button or greyed cells with synthetic Tab
' keys, and g_bSuspendUpdate, g_bNewRow and g_bClearing mute handlers while code fills grids.
Imports System.Runtime.CompilerServices


Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column 2 looks up a cogo point chosen through PointSnap, and column 5 takes a raw pick from
    ''' the drawing; row 0 goes to SetPOB and other rows to SetPOC. The form is hidden during either
    ''' pick and shown again afterwards, whether or not the pick succeeded.
    ''' </summary>
    Private Sub dataGridPoints_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dataGridPoints.CellContentClick
        Try
            Dim iRow As Integer = dataGridPoints.CurrentCell.RowIndex
            Dim iCol As Integer = dataGridPoints.CurrentCell.ColumnIndex
            If iCol = 2 Then
                Dim pointName As String = ""
                Me.Hide()
                ' PointSnap reports success and fills pointName; the leading line feed starts the
                ' prompt on a fresh line. A cancelled pick leaves the grid and the traverse
                ' untouched.
                If PointSnap(vbLf & My.Resources.AECCTRT_STR_SELECT_COGO_POINT, pointName) Then
                    Dim cogoPoint As New Autodesk.AutoCAD.Geometry.Point3d
                    ' Fills cogoPoint with the named point's coordinates, which are then written
                    ' to columns 3 and 4.
                    Utilities.GetCogoPoint(pointName, cogoPoint)
                    If iRow = 0 Then
                        g_Traverse.SetPOB(cogoPoint, pointName)
                    Else
                        g_Traverse.SetPOC(cogoPoint, pointName)
                    End If
                    dataGridPoints.Item(1, iRow).Value = pointName
                    ' Moves the current cell from the button column (2) back to the name column
                    ' (1), and EndEdit then commits what was written.
                    dataGridPoints.CurrentCell = dataGridPoints.Item(iCol - 1, iRow)
                    dataGridPoints.Item(3, iRow).Value = cogoPoint.X.ToString(g_formatCoordXY)
                    dataGridPoints.Item(4, iRow).Value = cogoPoint.Y.ToString(g_formatCoordXY)
                    dataGridPoints.EndEdit()
                    ' The control points are refreshed before UpdateFullTraverse(True) recomputes
                    ' from them; the same order is kept wherever control points change below.
                    g_Traverse.UpdateControlPoints()
                    UpdateFullTraverse(True)
                End If
                Me.Show()
            ElseIf iCol = 5 Then  'Use Drawing Point picked
                Me.Hide()
                Dim ptPoint As New Autodesk.AutoCAD.Geometry.Point3d
                If PickPoint(ptPoint) Then
                    ' A picked point for row 0 can also be copied into row 1 as the closing point.
                    ' Answering Yes puts the same coordinates in row 1 with a blank name.
                    If e.RowIndex = 0 Then
                        g_Traverse.SetPOB(ptPoint, "")
                        If MsgBox(My.Resources.AECCTRT_STR_USE_POB_AS_POC & vbNewLine & My.Resources.AECCTRT_STR_CREATE_CLOSED_TRAVERSE, MsgBoxStyle.YesNo, My.Resources.AECCTRT_STR_TRAVERSE_CONTROL) = MsgBoxResult.Yes Then
                            g_Traverse.SetPOC(ptPoint, "")
                            dataGridPoints.Item(1, 1).Value = ""
                            dataGridPoints.Item(3, 1).Value = ptPoint.X.ToString(g_formatCoordXY)
                            dataGridPoints.Item(4, 1).Value = ptPoint.Y.ToString(g_formatCoordXY)
                        End If
                    Else
                        g_Traverse.SetPOC(ptPoint, "")
                    End If
                    ' A drawing pick has no point name, so the name cell is blanked and the point
                    ' is stored with an empty name. CellValidated's name branch relies on that
                    ' empty name to leave such points alone when their name cell is blank.
                    dataGridPoints.Item(1, iRow).Value = ""
                    dataGridPoints.Item(3, iRow).Value = ptPoint.X.ToString(g_formatCoordXY)
                    dataGridPoints.Item(4, iRow).Value = ptPoint.Y.ToString(g_formatCoordXY)
                    g_Traverse.UpdateControlPoints()
                    UpdateFullTraverse(True)
                End If
                Me.Show()
            End If
        Catch ex As System.Exception
            PrintError("Error dataGridPoints_CellContentClick")
        End Try
    End Sub

    ''' <summary>
    ''' Keyboard navigation into the button columns 2 and 5 is pushed on with a Tab, so typing moves
    ''' from name to coordinates. When the cell was entered with the mouse (g_bMouseClicked set in
    ''' MouseDown), it is left alone so the button can be clicked.
    ''' </summary>
    Private Sub dataGridPoints_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dataGridPoints.CellEnter
        If e.ColumnIndex = 2 OrElse e.ColumnIndex = 5 Then
            If Not g_bMouseClicked Then SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' Both CellValidated and CellEndEdit land here, so the body can run twice for one edit. The
    ''' control-point work happens only while g_bDataGridChanged is set, and the flag is cleared at
    ''' its end, so the second pass does only the leg refresh loop.
    ''' </summary>
    Private Sub dataGridPoints_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dataGridPoints.CellValidated, dataGridPoints.CellEndEdit
        Try
            ' A typed value is read at CellEndEdit, once it is committed: Mono raises CellValidated
            ' before the commit.
            If dataGridPoints.IsCurrentCellInEditMode Then Return
            If e.RowIndex < 0 Then Return
            If e.RowIndex = dataGridPoints.NewRowIndex Then Return
            Dim row As DataGridViewRow = dataGridPoints.Rows(e.RowIndex)
            ' An empty cell is normalised to an empty string so the ToString calls and string
            ' comparisons below have a value for this cell.
            If row.Cells(e.ColumnIndex).Value Is Nothing Then row.Cells(e.ColumnIndex).Value = String.Empty

            If g_bDataGridChanged Then
                ' Static, so its value outlives the call. The name branch raises it and lowers it
                ' again before leaving; while it is raised, the coordinate branch runs only for
                ' columns 3 and 4.
                Static bIgnoreCoordinates As Boolean = False
                Dim bChanged As Boolean = False
                Try
                    Dim point As New Autodesk.AutoCAD.Geometry.Point3d
                    ' Column 1 holds a point name. A name that GetCogoPoint resolves replaces the
                    ' point and fills X and Y. An unknown name reverts the cell to the stored
                    ' name, or to blank if no valid point is stored. A blank name clears a named
                    ' point.
                    If e.ColumnIndex = 1 Then
                        bIgnoreCoordinates = True
                        ' A blanked name clears the point it named; a point typed by its
                        ' coordinates has no name to blank.
                        Dim controlPoint As TraversePoint = If(e.RowIndex = 0, g_Traverse.pPOB, g_Traverse.pPOC)
                        If dataGridPoints.Item(1, e.RowIndex).Value IsNot Nothing AndAlso dataGridPoints.Item(1, e.RowIndex).Value.ToString <> "" Then
                            Dim pointName As String = dataGridPoints.Item(1, e.RowIndex).Value.ToString
                            If pointName = "" Then Return
                            If GetCogoPoint(pointName, point) Then
                                If e.RowIndex = 0 Then
                                    bChanged = g_Traverse.SetPOB(point, pointName)
                                    dataGridPoints.Item(3, 0).Value = point.X.ToString(g_formatCoordXY)
                                    dataGridPoints.Item(4, 0).Value = point.Y.ToString(g_formatCoordXY)
                                    ' When row 0 gets a name and row 1 has none yet, the user may
                                    ' close the traverse by reusing the same named point as the
                                    ' closing point.
                                    If dataGridPoints.Item(1, 1).Value.ToString = "" Then
                                        If MsgBox(My.Resources.AECCTRT_STR_USE_POB_AS_POC & vbNewLine & My.Resources.AECCTRT_STR_CREATE_CLOSED_TRAVERSE, MsgBoxStyle.YesNo, My.Resources.AECCTRT_STR_TRAVERSE_CONTROL) = MsgBoxResult.Yes Then
                                            bChanged = g_Traverse.SetPOC(point, pointName)
                                            dataGridPoints.Item(1, 1).Value = pointName
                                            dataGridPoints.Item(3, 1).Value = point.X.ToString(g_formatCoordXY)
                                            dataGridPoints.Item(4, 1).Value = point.Y.ToString(g_formatCoordXY)
                                        End If
                                    End If
                                Else
                                    bChanged = g_Traverse.SetPOC(point, pointName)
                                    dataGridPoints.Item(3, 1).Value = point.X.ToString(g_formatCoordXY)
                                    dataGridPoints.Item(4, 1).Value = point.Y.ToString(g_formatCoordXY)
                                End If
                            Else
                                If e.RowIndex = 0 Then
                                    If g_Traverse.pPOB.bValid Then
                                        dataGridPoints.Item(1, 0).Value = g_Traverse.pPOB.sName
                                    Else
                                        dataGridPoints.Item(1, 0).Value = ""
                                    End If
                                Else
                                    If g_Traverse.pPOC.bValid Then
                                        dataGridPoints.Item(1, 1).Value = g_Traverse.pPOC.sName
                                    Else
                                        dataGridPoints.Item(1, 1).Value = ""
                                    End If
                                End If
                            End If
                        ElseIf controlPoint.bValid AndAlso controlPoint.sName <> "" Then
                            If e.RowIndex = 0 Then
                                bChanged = g_Traverse.SetPOB(New Autodesk.AutoCAD.Geometry.Point3d, "")
                            Else
                                bChanged = g_Traverse.SetPOC(New Autodesk.AutoCAD.Geometry.Point3d, "")
                            End If
                            dataGridPoints.Item(3, e.RowIndex).Value = ""
                            dataGridPoints.Item(4, e.RowIndex).Value = ""
                        End If
                        bIgnoreCoordinates = False
                    ElseIf (Not bIgnoreCoordinates) OrElse e.ColumnIndex = 3 OrElse e.ColumnIndex = 4 Then
                        ' Cell values are read as text through implicit conversion. X and Y are
                        ' checked separately, and a non-numeric one is reset from the row's stored
                        ' point, or blanked if that point is not valid.
                        Dim xString As String = dataGridPoints.Item(3, e.RowIndex).Value
                        Dim yString As String = dataGridPoints.Item(4, e.RowIndex).Value
                        If Not IsNumeric(xString) Then
                            If e.RowIndex = 0 Then
                                If g_Traverse.pPOB.bValid Then
                                    dataGridPoints.Item(3, 0).Value = g_Traverse.pPOB.pt.X.ToString(g_formatCoordXY)
                                Else
                                    dataGridPoints.Item(3, 0).Value = ""
                                End If
                            Else
                                If g_Traverse.pPOC.bValid Then
                                    dataGridPoints.Item(3, 1).Value = g_Traverse.pPOC.pt.X.ToString(g_formatCoordXY)
                                Else
                                    dataGridPoints.Item(3, 1).Value = ""
                                End If
                            End If
                        End If
                        If Not IsNumeric(yString) Then
                            If e.RowIndex = 0 Then
                                If g_Traverse.pPOB.bValid Then
                                    dataGridPoints.Item(4, 0).Value = g_Traverse.pPOB.pt.Y.ToString(g_formatCoordXY)
                                Else
                                    dataGridPoints.Item(4, 0).Value = ""
                                End If
                            Else
                                If g_Traverse.pPOC.bValid Then
                                    dataGridPoints.Item(4, 1).Value = g_Traverse.pPOC.pt.Y.ToString(g_formatCoordXY)
                                Else
                                    dataGridPoints.Item(4, 1).Value = ""
                                End If
                            End If
                        End If
                        ' A point is formed only when both coordinates are numeric. Both are
                        ' rewritten in g_formatCoordXY and the Point3d is built from that
                        ' rewritten text, so it holds what the cells display rather than the
                        ' digits typed, with Z set to 0.
                        If xString <> "" AndAlso IsNumeric(xString) AndAlso yString <> "" AndAlso IsNumeric(yString) Then
                            dataGridPoints.Item(3, e.RowIndex).Value = CType(xString, Double).ToString(g_formatCoordXY)
                            dataGridPoints.Item(4, e.RowIndex).Value = CType(yString, Double).ToString(g_formatCoordXY)
                            point = New Autodesk.AutoCAD.Geometry.Point3d(dataGridPoints.Item(3, e.RowIndex).Value, dataGridPoints.Item(4, e.RowIndex).Value, 0)
                        Else
                            ' An incomplete pair leaves the stored point as it was. For example,
                            ' with X typed as 12.5 and Y blank while row 0 holds a valid point,
                            ' the Y cell is refilled from that point, but yString is still empty,
                            ' so execution ends here. Returning also skips the list refresh, the
                            ' clearing of g_bDataGridChanged and the leg loop, so the next
                            ' validation event repeats this branch.
                            Return
                        End If
                        If e.RowIndex = 0 Then
                            ' The name is cleared and the point replaced only when the typed
                            ' coordinates differ from the stored ones. Retyping the same values
                            ' keeps the name and leaves bChanged False, so no recompute follows.
                            If point <> g_Traverse.pPOB.pt Then
                                dataGridPoints.Item(1, 0).Value = ""
                                bChanged = g_Traverse.SetPOB(point, "")
                            End If
                        Else
                            If point <> g_Traverse.pPOC.pt Then
                                dataGridPoints.Item(1, 1).Value = ""
                                bChanged = g_Traverse.SetPOC(point, "")
                            End If
                        End If
                    End If
                    ' fillTraverseList gets 2 when the two control points coincide and 0
                    ' otherwise, whether or not a point changed.
                    If g_Traverse.pPOB.pt <> g_Traverse.pPOC.pt Then
                        fillTraverseList(0)
                    Else
                        fillTraverseList(2)
                    End If
                    ' bChanged holds the result of the last SetPOB or SetPOC call made above.
                    If bChanged Then
                        g_Traverse.UpdateControlPoints()
                        UpdateFullTraverse(True)
                    End If
                Catch ex As System.Exception
                    PrintError("dataGridPoints_CellValidated")
                End Try
                ' Cleared even after a caught error, so the paired CellEndEdit or CellValidated
                ' pass skips the point logic.
                g_bDataGridChanged = False
            End If
            ' Runs whether or not the grid was dirty. The first leg whose column 2 text starts
            ' with U, in either case, gets a trailing space added, or removed if one is present:
            ' "U" becomes "U " and back on the next pass. Writing the cell raises
            ' gridTraverseData_CellValueChanged, which can push that leg through UpdateLeg and
            ' UpdateTraverse against the new control points.
            Dim objRow As DataGridViewRow = Nothing
            Dim sLeg As String = ""
            For Each objRow In Me.gridTraverseData.Rows
                sLeg = objRow.Cells(2).Value
                If UCase(sLeg) Like "U*" Then
                    If sLeg.EndsWith(" ", StringComparison.Ordinal) Then
                        objRow.Cells(2).Value = RTrim(sLeg)
                    Else
                        objRow.Cells(2).Value = sLeg & " "
                    End If
                    Exit For
                End If
            Next objRow

        Catch ex As System.Exception
            PrintError("dataGridPoints_CellValidated 2")
        End Try

    End Sub

    ''' <summary>
    ''' Marks the points grid dirty so the next CellValidated or CellEndEdit does the point work.
    ''' The flag is set before the row checks, so changes to the header or the new row also mark it.
    ''' </summary>
    Private Sub dataGridPoints_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dataGridPoints.CellValueChanged
        g_bDataGridChanged = True
        Try
            If e.RowIndex < 0 Then Return
            If e.RowIndex = dataGridPoints.NewRowIndex Then Return
            Dim row As DataGridViewRow = dataGridPoints.Rows(e.RowIndex)
            ' Replacing Nothing raises this event again for the same cell, which then finds a
            ' value and stops.
            If row.Cells(e.ColumnIndex).Value Is Nothing Then row.Cells(e.ColumnIndex).Value = String.Empty
        Catch ex As System.Exception
            PrintError("dataGridPoints_CellValueChanged")
        End Try
    End Sub


    ''' <summary>
    ''' Lowered once the click completes, so later keyboard entry into the button columns is tabbed
    ''' past again.
    ''' </summary>
    Private Sub dataGridPoints_MouseClick(sender As Object, e As MouseEventArgs) Handles dataGridPoints.MouseClick
        g_bMouseClicked = False
    End Sub

    ''' <summary>
    ''' Raises the flag that dataGridPoints_CellEnter reads to tell a mouse entry from keyboard
    ''' navigation.
    ''' </summary>
    Private Sub dataGridPoints_MouseDown(sender As Object, e As MouseEventArgs) Handles dataGridPoints.MouseDown
        g_bMouseClicked = True
    End Sub

    ''' <summary>
    ''' Cells painted with this grey are the ones the row's leg type leaves unused. Entering one
    ''' sends Tab, or Shift+Tab when the previous cell (recorded by CellLeave) was further right in
    ''' the same row, so navigation keeps its direction. In a Line row, moving left from column 5
    ''' lands on greyed column 4, then on greyed column 3, and ends on column 2.
    ''' </summary>
    Private Sub gridTraverseData_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles gridTraverseData.CellEnter
        Try
            If g_bSuspendUpdate Then Return
            If gridTraverseData.CurrentCell.Style.BackColor = Color.FromArgb(255, 240, 240, 240) Then
                With gridTraverseData
                    If g_iLastRow = e.RowIndex AndAlso g_iLastColumn > e.ColumnIndex Then
                        SendKeys.Send("+{TAB}")
                    Else
                        SendKeys.Send("{TAB}")
                    End If
                End With
            End If
        Catch ex As System.Exception
            PrintError("gridTraverseData_CellEnter")
        End Try
    End Sub

    ''' <summary>
    ''' Records the cell being left so CellEnter can tell the direction of travel.
    ''' </summary>
    Private Sub gridTraverseData_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles gridTraverseData.CellLeave
        g_iLastColumn = e.ColumnIndex
        g_iLastRow = e.RowIndex
    End Sub

    ''' <summary>
    ''' Rows are 0-based and legs 1-based, so row n is leg n + 1. The new-row placeholder has no leg
    ''' and is skipped. Entering a row makes its leg the current side and redraws it.
    ''' </summary>
    Private Sub gridTraverseData_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles gridTraverseData.RowEnter
        If g_bSuspendUpdate Then Return
        Try
            If gridTraverseData.NewRowIndex <> e.RowIndex Then
                g_Traverse.iCurrentSide = e.RowIndex + 1
                g_Traverse.DrawLeg(e.RowIndex + 1, True)
            End If
        Catch ex As System.Exception
            PrintError("gridTraverseData_RowEnter")
        End Try
    End Sub

    ''' <summary>
    ''' Resets the current side to 0 before redrawing the leg just left, so it is redrawn with no
    ''' side current.
    ''' </summary>
    Private Sub gridTraverseData_RowLeave(sender As Object, e As DataGridViewCellEventArgs) Handles gridTraverseData.RowLeave
        If g_bSuspendUpdate Then Return
        Try
            If gridTraverseData.NewRowIndex <> e.RowIndex Then
                g_Traverse.iCurrentSide = 0
                g_Traverse.DrawLeg(e.RowIndex + 1, True)
            End If
        Catch ex As System.Exception
            PrintError("gridTraverseData_RowLeave")
        End Try
    End Sub

    ''' <summary>
    ''' g_bNewRow stays True while the defaults are written, so the CellValueChanged events they
    ''' raise skip UpdateLeg. Each added row, from e.RowIndex for e.RowCount rows, starts as a Line
    ''' leg with empty values, column 6 False, and columns 3 and 4 greyed, matching what
    ''' gridTraverseData_CellValueChanged greys for a line.
    ''' </summary>
    Private Sub gridTraverseData_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles gridTraverseData.RowsAdded
        Try
            Dim iRow As Integer
            g_bNewRow = True
            For i As Integer = 0 To e.RowCount - 1
                iRow = e.RowIndex + i
                With gridTraverseData.Rows.Item(iRow)
                    .Cells(0).Value = My.Resources.AECCTRT_STR_LINE
                    .Cells(1).Value = String.Empty
                    .Cells(2).Value = String.Empty
                    .Cells(3).Value = String.Empty
                    .Cells(4).Value = String.Empty
                    .Cells(5).Value = String.Empty
                    .Cells(6).Value = False
                    .Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    .Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                End With
            Next
            g_bNewRow = False
        Catch ex As System.Exception
            PrintError("error gridTraverseData_RowsAdded")
        End Try
    End Sub

    Private Sub gridTraverseData_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles gridTraverseData.UserAddedRow
        ' Mono raises no RowsAdded for the new row the user types into: it gets the defaults here.
        gridTraverseData_RowsAdded(sender, New DataGridViewRowsAddedEventArgs(e.Row.Index, 1))
    End Sub

    ''' <summary>
    ''' Column 0 chooses the leg type. Cells 1 to 4 first take column 0's back color, then the type
    ''' greys the cells it leaves unused: tangent curve greys 1 and 2, chord curve greys 4, radial
    ''' curve greys 2, and any other type greys 3 and 4. The cells each type requires before
    ''' UpdateLeg runs are exactly its ungreyed ones.
    ''' </summary>
    Private Sub gridTraverseData_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles gridTraverseData.CellValueChanged
        If g_bSuspendUpdate Then Return
        Try
            If e.RowIndex < 0 Then Return
            If e.RowIndex = gridTraverseData.NewRowIndex Then Return
            Dim row As DataGridViewRow = gridTraverseData.Rows(e.RowIndex)
            If row.Cells(e.ColumnIndex).Value Is Nothing Then row.Cells(e.ColumnIndex).Value = String.Empty
            If e.ColumnIndex = 0 Then
                Dim sLegType As String = row.Cells(0).Value.ToString
                row.Cells(1).Style.BackColor = row.Cells(0).Style.BackColor
                row.Cells(2).Style.BackColor = row.Cells(0).Style.BackColor
                row.Cells(3).Style.BackColor = row.Cells(0).Style.BackColor
                row.Cells(4).Style.BackColor = row.Cells(0).Style.BackColor
                Select Case sLegType
                    Case My.Resources.AECCTRT_STR_TANGENT_CURVE
                        row.Cells(1).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        row.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case My.Resources.AECCTRT_STR_CHORD_CURVE
                        row.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case My.Resources.AECCTRT_STR_RADIAL_CURVE
                        row.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case Else
                        row.Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        row.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                End Select
            End If
            ' Skipped while RowsAdded fills defaults. Once a row's required cells are non-empty,
            ' it goes to UpdateLeg on every change. UpdateTraverse(row index + 1) runs only when
            ' the changed column is a required one. For a Line row with columns 1 and 2 filled,
            ' editing column 5 updates the leg alone, while editing column 2 also updates the
            ' traverse.
            If Not g_bNewRow AndAlso gridTraverseData.RowCount > 1 Then
                If row.Cells(0).Value.ToString = My.Resources.AECCTRT_STR_LINE OrElse row.Cells(0).Value.ToString = My.Resources.AECCTRT_STR_SIDE_SHOT Then
                    If row.Cells(1).Value.ToString <> "" AndAlso row.Cells(2).Value.ToString <> "" Then
                        g_Traverse.UpdateLeg(row)
                        If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then
                            g_Traverse.UpdateTraverse(row.Index + 1)
                        End If
                    End If
                ElseIf row.Cells(0).Value.ToString = My.Resources.AECCTRT_STR_TANGENT_CURVE Then
                    If row.Cells(3).Value.ToString <> "" AndAlso row.Cells(4).Value.ToString <> "" Then
                        g_Traverse.UpdateLeg(row)
                        If e.ColumnIndex = 3 Or e.ColumnIndex = 4 Then
                            g_Traverse.UpdateTraverse(row.Index + 1)
                        End If
                    End If
                ElseIf row.Cells(0).Value.ToString = My.Resources.AECCTRT_STR_CHORD_CURVE Then
                    If row.Cells(1).Value.ToString <> "" AndAlso row.Cells(2).Value.ToString <> "" AndAlso row.Cells(3).Value.ToString <> "" Then
                        g_Traverse.UpdateLeg(row)
                        If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Or e.ColumnIndex = 3 Then
                            g_Traverse.UpdateTraverse(row.Index + 1)
                        End If
                    End If
                ElseIf row.Cells(0).Value.ToString = My.Resources.AECCTRT_STR_RADIAL_CURVE Then
                    If row.Cells(1).Value.ToString <> "" AndAlso row.Cells(3).Value.ToString <> "" AndAlso row.Cells(4).Value.ToString <> "" Then
                        g_Traverse.UpdateLeg(row)
                        If e.ColumnIndex = 1 Or e.ColumnIndex = 3 Or e.ColumnIndex = 4 Then
                            g_Traverse.UpdateTraverse(row.Index + 1)
                        End If
                    End If
                End If
            End If
            ' Runs after each handled change, whether the row is complete or not, so the
            ' traverse's unknown state follows the legs.
            checkForUnknowns()
        Catch ex As System.Exception
            PrintError("gridTraverseData_CellValueChanged")
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes bHasUnknowns from the legs' bUnknownA and bUnknownD flags and calls
    ''' fillTraverseList only when the state flips: 1 when unknowns appear, 0 when they go away. An
    ''' empty leg collection counts as having no unknowns.
    ''' </summary>
    Private Sub checkForUnknowns()
        Dim bOldValue As Boolean = g_Traverse.bHasUnknowns
        g_Traverse.bHasUnknowns = False
        Dim oLeg As TraverseLeg
        For Each oLeg In g_Traverse.cLegs
            If oLeg.bUnknownA Or oLeg.bUnknownD Then
                g_Traverse.bHasUnknowns = True
                If Not bOldValue Then fillTraverseList(1)
                Return
            End If
        Next
        g_Traverse.bHasUnknowns = False
        If bOldValue Then fillTraverseList(0)
    End Sub

    ''' <summary>
    ''' Columns 3 and 5 are pick buttons that write a measured angle into the cell to their left (2
    ''' or 4); an empty result leaves that cell as it was. The form is hidden while points are
    ''' picked.
    ''' </summary>
    Private Sub ScaleRotateDataGridView_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles ScaleRotateDataGridView.CellContentClick
        If e.ColumnIndex = 3 Or e.ColumnIndex = 5 Then
            Me.Hide()
            Dim str As String = GetAngleFromPoints(g_formatAnglePrec)
            If str <> "" Then ScaleRotateDataGridView.Item(e.ColumnIndex - 1, e.RowIndex).Value = str
            Dim dAngle1 As Double = 0.0
            Dim dAngle2 As Double = 0.0
            Dim sAngle1 As String = ScaleRotateDataGridView.Item(2, e.RowIndex).Value.ToString
            Dim sAngle2 As String = ScaleRotateDataGridView.Item(4, e.RowIndex).Value.ToString
            ' The rotation is direction 2 minus direction 1, both parsed by GetAngleFromString;
            ' directions parsing to 0.5 and 0.8 give 0.3. If either fails to parse, the rotation
            ' and column 6 keep their old values, and a failure on direction 1 also leaves both
            ' stored direction strings untouched.
            If GetAngleFromString(sAngle1, dAngle1) Then
                g_sDirection1 = sAngle1
                If GetAngleFromString(sAngle2, dAngle2) Then
                    g_sDirection2 = sAngle2
                    g_dblRotationAngle = dAngle2 - dAngle1
                    ' Writing column 6 raises ScaleRotateDataGridView_CellValueChanged, which
                    ' reapplies scale and rotation when the row is enabled.
                    ScaleRotateDataGridView.Item(6, e.RowIndex).Value = RadianAngleToDegreeString(g_dblRotationAngle, g_formatAnglePrec)
                End If
            End If
            Me.Show()
        End If
    End Sub



    ''' <summary>
    ''' g_bClearing mutes this handler while the grid is cleared. The check box in row 0, column 0
    ''' switches the feature. Unchecking it greys the row and passes empty values with False to
    ''' SetScaleRotate. Checking it whitens the row and passes the texts of columns 1 and 6 with
    ''' True. Any other edit reapplies those texts only while the box is checked.
    ''' </summary>
    Private Sub ScaleRotateDataGridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles ScaleRotateDataGridView.CellValueChanged
        Try
            If e.RowIndex < 0 Then Return
            If g_bClearing Then Return
            Dim row As DataGridViewRow = ScaleRotateDataGridView.Rows(e.RowIndex)
            ' Replacing Nothing raises this event again for the same cell.
            If row.Cells(e.ColumnIndex).Value Is Nothing Then row.Cells(e.ColumnIndex).Value = String.Empty

            If e.ColumnIndex = 0 AndAlso e.RowIndex = 0 Then
                Dim bColor As Color = Color.White
                If CType(ScaleRotateDataGridView.Item(0, 0).Value, Boolean) = False Then
                    bColor = Color.LightGray
                    g_Traverse.SetScaleRotate("", "", False)
                Else
                    g_Traverse.SetScaleRotate(ScaleRotateDataGridView.Item(1, 0).Value.ToString, ScaleRotateDataGridView.Item(6, 0).Value.ToString, True)
                End If
                ScaleRotateDataGridView_SetRowColor(bColor)
            ElseIf CType(ScaleRotateDataGridView.Item(0, 0).Value, Boolean) = True Then
                g_Traverse.SetScaleRotate(ScaleRotateDataGridView.Item(1, 0).Value.ToString, ScaleRotateDataGridView.Item(6, 0).Value.ToString, True)
            End If

            ' The adjustment and full update run after each handled change, including edits made
            ' while the box is unchecked.
            g_Traverse.Adjust(AdjustementDropDownList.SelectedItem)
            UpdateFullTraverse(True)
        Catch ex As System.Exception
            PrintError("ScaleRotateDataGridView_CellValueChanged")
        End Try
    End Sub

End Class
