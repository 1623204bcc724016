' Handles the toolbar and traverse-grid events of a coordinate geometry editor dialog running
' inside AutoCAD with Civil 3D. Drawing picks (zoom window, angles, distances, point pairs, a
' source polyline) hide the dialog, prompt through the active document's Editor, then write text
' into gridTraverseData cells and flag the cell dirty. Grid rows hold the legs of the shared
' g_Traverse object, with grid row r matching g_Traverse.cLegs(r + 1). Loading from a polyline
' fills the rows and the POB/POC coordinates in dataGridPoints, then UpdateFullTraverse rebuilds
' every leg and UpdateCellColor shades the cells each row type does not use. Cell validation
' rewrites typed angles, distances and radii into the dialog's display formats.
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.Civil.ApplicationServices

Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form

#Region "CONSTANTS"
#End Region

#Region "TOOLBAR"
    ''' <summary>
    ''' Makes this item the zoom dropdown's default and shows its image and tooltip on the dropdown.
    ''' It then asks for two window corners and zooms the drawing to the rectangle they span.
    ''' </summary>
    Private Sub ZoomInDrawingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZoomInDrawingToolStripMenuItem.Click
        Try
            ZoomDropDownList.DefaultItem = ZoomInDrawingToolStripMenuItem
            ZoomDropDownList.Image = ZoomInDrawingToolStripMenuItem.Image
            ZoomDropDownList.ToolTipText = ZoomInDrawingToolStripMenuItem.ToolTipText

            Dim doc As Document = ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Dim ed As Editor = doc.Editor

            Dim CurrentExtents As New Autodesk.AutoCAD.DatabaseServices.Extents3d
            Dim firstCorner As Point3d
            Dim secondCorner As Point3d
            Dim bZoom As Boolean = False

            ' The dialog is hidden so the user can click in the drawing. It is shown again below
            ' whether the prompts succeed or are cancelled.
            Me.Hide()

            Dim firstCornerPromptString As String = vbCrLf & My.Resources.AECCTRT_STR_SPECIFY_FIRST_CORNER
            Dim firstCornerResult As PromptPointResult

            firstCornerResult = ed.GetPoint(firstCornerPromptString)

            If firstCornerResult.Status = PromptStatus.OK Then

                firstCorner = firstCornerResult.Value

                Dim secondCornerPromptString As String = vbCrLf & My.Resources.AECCTRT_STR_SPECIFY_SECOND_CORNER
                Dim secondCornerResult As PromptPointResult

                secondCornerResult = ed.GetCorner(secondCornerPromptString, firstCorner)

                If secondCornerResult.Status = PromptStatus.OK Then
                    ' Second corner was selected correctly, user did not press Escape. 

                    secondCorner = secondCornerResult.Value

                    ' Starting from the first corner and adding the second keeps MinPoint and
                    ' MaxPoint ordered whichever way the window is dragged; corners (10,5) and
                    ' (2,8) give min (2,5) and max (10,8).
                    CurrentExtents = New Autodesk.AutoCAD.DatabaseServices.Extents3d(firstCorner, firstCorner)
                    CurrentExtents.AddPoint(firstCorner)
                    CurrentExtents.AddPoint(secondCorner)
                    bZoom = True
                End If
            End If

            Me.Show()

            ' The zoom runs only when both corners were accepted, and only after the dialog is
            ' visible again.
            If bZoom Then ZoomWin(ed, CurrentExtents.MinPoint, CurrentExtents.MaxPoint)
        Catch
            PrintError("error: zoom in drawing")
        End Try
    End Sub

#End Region

#Region "OPERATION"
    'Get angle or distance from drawing 
    Private Sub GridPickLocationsButton_Click(sender As Object, e As EventArgs) Handles GridPickLocationsButton.Click
        Try
            ' EndEdit commits any edit in progress before the current row and column are read.
            ' This way the picked value written below is not replaced when that edit ends.
            gridTraverseData.EndEdit()
            Dim iRow As Integer = gridTraverseData.CurrentRow.Index
            Dim iCol As Integer = gridTraverseData.CurrentCell.ColumnIndex
            Dim sValue As String = ""
            ' Column 1 takes a picked angle and column 2 a picked distance, each formatted with
            ' the dialog's precision settings. A click in any other column does nothing.
            If iCol = 1 Then 'Angle column
                Me.Hide()
                sValue = GetAngleFromPoints(g_formatAnglePrec)
                ' An empty result leaves the cell unchanged.
                If sValue <> "" Then
                    gridTraverseData.Item(1, iRow).Value = sValue
                    ' Marking the current cell dirty makes the grid treat the programmatic write
                    ' as a user change.
                    gridTraverseData.NotifyCurrentCellDirty(True)
                End If
                Me.Show()
            ElseIf iCol = 2 Then
                Me.Hide()
                sValue = GetDistanceFromPoints(g_formatDist)
                If sValue <> "" Then
                    gridTraverseData.Item(2, iRow).Value = sValue
                    gridTraverseData.NotifyCurrentCellDirty(True)
                End If
                Me.Show()
            End If
        Catch
            PrintError("error GridPickLocationsButton_Click")
        End Try
    End Sub
#Region "picklocation"
    ''' <summary>
    ''' Fills the current cell with two snapped points joined by the localized "to" word, as "first
    ''' to second". Column 0, the row type, is never filled this way.
    ''' </summary>
    Private Sub GridPickPointsButton_Click(sender As Object, e As EventArgs) Handles GridPickPointsButton.Click
        Try
            Dim sPoint1 As String = ""
            Dim sPoint2 As String = ""
            gridTraverseData.EndEdit()
            Dim iRow As Integer = gridTraverseData.CurrentRow.Index
            Dim iCol As Integer = gridTraverseData.CurrentCell.ColumnIndex
            Dim sValue As String = ""

            If iCol = 0 Then
                Return
            Else
                ' AndAlso skips the second prompt when the first point is not obtained, and
                ' neither point is written unless both succeed.
                If PointSnap(vbLf & My.Resources.AECCTRT_STR_SELECT_FIRST_POINT, sPoint1) = True AndAlso PointSnap(vbLf & My.Resources.AECCTRT_STR_SELECT_SECOND_POINT, sPoint2) = True Then
                    sValue = sPoint1 & " " & My.Resources.AECCTRT_STR_TO & " " & sPoint2
                    gridTraverseData.Item(iCol, iRow).Value = sValue
                    gridTraverseData.NotifyCurrentCellDirty(True)
                End If
            End If
        Catch
            PrintError("error GridPickPointsButton_Click")
        End Try
    End Sub
#End Region

    Private Sub CreateFromPolyline_Click(sender As Object, e As EventArgs) Handles CreateFromPolyline.Click
        ' A grid with more than one row already holds data. The user must answer Yes to have it
        ' cleared; any other answer leaves the grid untouched.
        If gridTraverseData.RowCount > 1 Then
            Dim iReply As MsgBoxResult
            iReply = MsgBox(My.Resources.AECCTRT_STR_EXISTING_DATA_LOST & vbCrLf & My.Resources.AECCTRT_STR_DO_YOU_CONTINUE, MsgBoxStyle.YesNo, My.Resources.AECCTRT_STR_LOAD_TRAVERSE_FROM_POLYLINE)
            If iReply <> MsgBoxResult.Yes Then Return
            ClearGrid()
        End If
        Dim doc As Document = ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim optPoly As New PromptEntityOptions(vbLf & My.Resources.AECCTRT_STR_SELECT_A_POLYLINE)
        optPoly.SetRejectMessage(System.Environment.NewLine & My.Resources.AECCTRT_STR_PLEASE_SELECT_A_POLYLINE)
        ' Lightweight, 2D and 3D polylines are accepted; with exactMatch False, classes derived
        ' from them are accepted too.
        optPoly.AddAllowedClass(GetType(Polyline), False)
        optPoly.AddAllowedClass(GetType(Polyline2d), False)
        optPoly.AddAllowedClass(GetType(Polyline3d), False)
        Dim resPoly As PromptEntityResult
        resPoly = ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.GetEntity(optPoly)
        If resPoly.Status = PromptStatus.OK Then
            Dim poly As Polyline = Nothing
            Dim ent As Entity = Nothing
            ' The picked entity is opened read-only inside this transaction. The transaction is
            ' committed even when the Catch below has reported an error.
            Using trans As Transaction = ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction()
                Try
                    ent = trans.GetObject(resPoly.ObjectId, OpenMode.ForRead)
                    ' The picked polyline's ObjectId is kept in g_oidPolyline.
                    g_oidPolyline = resPoly.ObjectId
                    ' 2D and 3D polylines are copied into a new lightweight Polyline that is not
                    ' added to the database. This lets vertex points and bulges be read the same
                    ' way for every accepted type.
                    If TypeOf ent Is Polyline2d Then
                        poly = New Polyline()
                        poly.ConvertFrom(ent, False)
                    ElseIf TypeOf ent Is Polyline3d Then
                        poly = New Polyline()
                        poly.ConvertFrom(ent, False)
                    Else
                        poly = ent
                    End If
                    Dim iVertexCount = poly.NumberOfVertices
                    ' One grid row is added per segment, so a polyline with 5 vertices gives 4
                    ' legs.
                    gridTraverseData.Rows.Add(iVertexCount - 1)
                    Dim ptStart As Point2d = poly.GetPoint2dAt(0)
                    Dim ptPOB As Point2d = ptStart
                    ' The first vertex, with Z forced to 0, becomes the point of beginning and is
                    ' shown as X and Y in dataGridPoints row 0, columns 3 and 4.
                    g_Traverse.SetPOB(New Point3d(ptStart.X, ptStart.Y, 0), "")
                    dataGridPoints.Item(3, 0).Value = ptStart.X.ToString(g_formatCoordXY)
                    dataGridPoints.Item(4, 0).Value = ptStart.Y.ToString(g_formatCoordXY)
                    Dim ptEnd As New Point2d
                    ptEnd = Nothing
                    Dim i = 0
                    Dim iTraverseRow = 0
                    ' Layout stays suspended during the bulk fill and resumes after the traverse
                    ' is rebuilt and recoloured.
                    gridTraverseData.SuspendLayout()
                    For i = 0 To iVertexCount - 2
                        ptStart = poly.GetPoint2dAt(i)
                        ptEnd = poly.GetPoint2dAt(i + 1)
                        ' distAll starts as the straight chord length between the two vertices,
                        ' even for an arc segment.
                        Dim distAll As Double = ptStart.GetDistanceTo(ptEnd)
                        Dim dblBulge As Double = poly.GetBulgeAt(i)
                        Dim vectLeg As Vector2d = ptStart.GetVectorTo(ptEnd)

                        ' Vector2d.Angle is the leg's direction in radians, counter-clockwise from
                        ' the X axis. AngleToBearing turns it into the bearing text.
                        Dim ang As Double = vectLeg.Angle
                        ' A zero bulge is a straight segment. It is typed as a line, and its
                        ' radius cell (column 3) is blanked.
                        If dblBulge = 0 Then
                            'Line
                            gridTraverseData.Item(0, iTraverseRow).Value = My.Resources.AECCTRT_STR_LINE
                            gridTraverseData.Item(3, iTraverseRow).Value = ""
                        Else
                            'Curve
                            Dim alpha = 2 * Math.Atan(dblBulge)
                            ' A bulge is the tangent of a quarter of the included angle, so alpha
                            ' is half that angle, and chord = 2R·sin(alpha) gives m as the signed
                            ' radius. Bulge 1 (a half circle) with chord 10 gives alpha = π/2 and
                            ' m = 5; a negative bulge gives a negative m.
                            Dim m = 0.5 * distAll / Math.Sin(alpha)
                            ' An included angle over 180° (a major arc, e.g. bulge 2 gives 2·alpha
                            ' ≈ 4.43) stores the chord as a negative distance and turns its
                            ' direction by π.
                            If Math.Abs(alpha * 2) > Math.PI Then
                                distAll = -distAll
                                ang = ang + Math.PI
                            End If
                            ' Arc rows carry the radius in column 3 and are typed as chord curves.
                            gridTraverseData.Item(3, iTraverseRow).Value = Format(m, g_formatDist)
                            gridTraverseData.Item(0, iTraverseRow).Value = My.Resources.AECCTRT_STR_CHORD_CURVE
                        End If
                        Dim sDir As String = AngleToBearing(ang, g_formatAnglePrec)
                        gridTraverseData.Item(1, iTraverseRow).Value = sDir
                        gridTraverseData.Item(2, iTraverseRow).Value = Format(distAll, g_formatDist)
                        ' Columns 4 and 5 start empty and the boolean cell in column 6 starts
                        ' False.
                        gridTraverseData.Item(4, iTraverseRow).Value = ""
                        gridTraverseData.Item(5, iTraverseRow).Value = ""
                        gridTraverseData.Item(6, iTraverseRow).Value = False

                        iTraverseRow = iTraverseRow + 1
                    Next
                    ' A closed polyline's closing segment gets no row; instead the point of
                    ' closing is set to the point of beginning. An open polyline closes on its
                    ' last vertex, which is ptEnd from the final loop pass.
                    If poly.Closed Then
                        g_Traverse.SetPOC(New Point3d(ptPOB.X, ptPOB.Y, 0), "")
                    Else
                        g_Traverse.SetPOC(New Point3d(ptEnd.X, ptEnd.Y, 0), "")
                    End If
                    ' The point of closing is read back from g_Traverse and shown in
                    ' dataGridPoints row 1.
                    dataGridPoints.Item(3, 1).Value = g_Traverse.pPOC.X.ToString(g_formatCoordXY)
                    dataGridPoints.Item(4, 1).Value = g_Traverse.pPOC.Y.ToString(g_formatCoordXY)
                    ' True is passed on to EraseTraverse as bSavePoints before every leg is
                    ' rebuilt from the new rows.
                    UpdateFullTraverse(True)
                    UpdateCellColor()
                    gridTraverseData.ResumeLayout()
                Catch
                    PrintError("CreateFromPolyline")
                End Try
                trans.Commit()
            End Using
        End If
    End Sub
    Private Sub AddTraverseAsPolylineButton_Click(sender As Object, e As EventArgs) Handles AddTraverseAsPolylineButton.Click
        Try
            ' The selected adjustment method is applied first, so the adjustment is in place
            ' before AddAsPolyline runs.
            g_Traverse.Adjust(AdjustementDropDownList.SelectedItem)
            g_Traverse.AddAsPolyline()
        Catch
            PrintError("error add poly")
        End Try
    End Sub
    Private Sub AdjustementDropDownList_Click(sender As Object, e As EventArgs) Handles AdjustementDropDownList.Click

    End Sub
    Private Sub AdjustementDropDownList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AdjustementDropDownList.SelectedIndexChanged
        Try
            ' The traverse is re-adjusted each time a different adjustment method is chosen.
            g_Traverse.Adjust(AdjustementDropDownList.SelectedItem)
        Catch
            PrintError("error AdjustementDropDownList_SelectedIndexChanged")
        End Try
    End Sub
    Private Sub ExpandCollapseButton_Click(sender As Object, e As EventArgs) Handles ExpandCollapseButton.Click
        ' Expanding clears Panel1Collapsed first, so Panel1.Height reflects the shown panel before
        ' it is added to the form's height and minimum size.
        If SplitContainer1.Panel1Collapsed = True Then
            Dim oldSize = Me.Height
            SplitContainer1.Panel1Collapsed = False
            Me.MinimumSize = New System.Drawing.Size(Me.MinimumSize.Width, Me.MinimumSize.Height + SplitContainer1.Panel1.Height)
            Me.Height = oldSize + SplitContainer1.Panel1.Height
            ExpandCollapseButton.Image = My.Resources.CollapseButton
        Else
            ' Collapsing subtracts Panel1.Height while the panel is still shown, and only then
            ' collapses it. The order mirrors the expand branch, so the other panel keeps its size
            ' both ways.
            Me.MinimumSize = New System.Drawing.Size(Me.MinimumSize.Width, Me.MinimumSize.Height - SplitContainer1.Panel1.Height)
            Me.Height = Me.Height - SplitContainer1.Panel1.Height
            SplitContainer1.Panel1Collapsed = True
            ExpandCollapseButton.Image = My.Resources.ExpandButton
        End If
    End Sub
#End Region

#Region "CLOSING"
    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Try
            ' False is passed as bSavePoints, and the screen is repainted afterwards.
            g_Traverse.EraseTraverse(False)
            ApplicationServices.Core.Application.UpdateScreen()
        Catch
            PrintError("Close")
        End Try
    End Sub
#End Region

#Region "GRID"
    ''' <summary>
    ''' Erases the drawn traverse, refreshes the control points, then replays every grid row through
    ''' g_Traverse.UpdateLeg in row order, stepping the progress bar once per leg.
    ''' </summary>
    Private Sub UpdateFullTraverse(Optional ByVal bSavePoints As Boolean = False)
        Try
            g_Traverse.EraseTraverse(bSavePoints)
            g_Traverse.UpdateControlPoints()

            Dim row As DataGridViewRow = Nothing
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = gridTraverseData.RowCount
            ProgressBar1.Step = 1
            For Each row In gridTraverseData.Rows
                ' The row index is compared with NewRowIndex to skip the grid's placeholder row
                ' for new input.
                If row.Index < gridTraverseData.NewRowIndex Then
                    g_Traverse.UpdateLeg(row)
                    ProgressBar1.Increment(1)
                End If
            Next row
            ProgressBar1.Visible = False

        Catch
            PrintError("error UpdateFullTraverse")
        Finally
            ' The screen is repainted in Finally, so it also happens when a leg fails.
            ApplicationServices.Core.Application.UpdateScreen()
        End Try
    End Sub

    Private Sub AddCOGOPointsButton_Click(sender As Object, e As EventArgs) Handles AddCOGOPointsButton.Click
        ' Adjustment with the selected method comes before the COGO points are added, as with the
        ' polyline button.
        g_Traverse.Adjust(AdjustementDropDownList.SelectedItem)
        g_Traverse.AddCOGOPoints()
    End Sub
    ''' <summary>
    ''' Pans the view to the centre of the box around the legs of the selected cells, or of the
    ''' current row when no cell is selected. The zoom level is left as it is.
    ''' </summary>
    Private Sub PanButton_Click(sender As Object, e As EventArgs) Handles PanButton.Click
        Dim doc As Document = ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        Dim CurrentExtents As New Autodesk.AutoCAD.DatabaseServices.Extents3d

        Try
            If gridTraverseData.RowCount > 0 Then
                If gridTraverseData.SelectedCells.Count > 0 Then
                    Dim bFirstPoint As Boolean = True
                    For Each oneCell As System.Windows.Forms.DataGridViewCell In gridTraverseData.SelectedCells
                        ' Grid row r maps to leg r + 1 in cLegs. Several selected cells in one row
                        ' just add the same leg's points again, which leaves the box unchanged.
                        Dim newLeg As TraverseLeg = g_Traverse.cLegs(oneCell.RowIndex + 1)
                        If bFirstPoint Then
                            CurrentExtents = New Autodesk.AutoCAD.DatabaseServices.Extents3d(newLeg.sPt, newLeg.sPt)
                            bFirstPoint = False
                        End If
                        CurrentExtents.AddPoint(newLeg.sPt)
                        CurrentExtents.AddPoint(newLeg.ePt)
                    Next
                Else
                    Dim newLeg As TraverseLeg = g_Traverse.cLegs(gridTraverseData.CurrentRow.Index + 1)
                    CurrentExtents = New Autodesk.AutoCAD.DatabaseServices.Extents3d(newLeg.sPt, newLeg.sPt)
                    CurrentExtents.AddPoint(newLeg.sPt)
                    CurrentExtents.AddPoint(newLeg.ePt)
                End If
                ' The centre is the midpoint of the box; a leg from (0,0) to (10,4) gives (5,2).
                Dim ptCenter As Point2d = New Point2d((CurrentExtents.MinPoint.X + CurrentExtents.MaxPoint.X) / 2, (CurrentExtents.MinPoint.Y + CurrentExtents.MaxPoint.Y) / 2)
                Pan(ed, ptCenter)
            End If
        Catch
            PrintError("error PanToSelectionToolStripMenuItem_Click")
        End Try

    End Sub
    ''' <summary>
    ''' Marks one cell as invalid with red bold text, and shows the message as its tooltip.
    ''' </summary>
    Public Sub SetErrorOnCell(iColumn As Integer, irow As Integer, sError As String)
        Try
            gridTraverseData.Item(iColumn, irow).Style.ForeColor = Color.Red
            Dim f As Font = gridTraverseData.Font
            f = New Font(f, System.Drawing.FontStyle.Bold)
            gridTraverseData.Item(iColumn, irow).Style.Font = f
            gridTraverseData.Item(iColumn, irow).ToolTipText = sError
        Catch
            PrintError("error: set error")
        End Try
    End Sub

    ''' <summary>
    ''' Reverses SetErrorOnCell: black text, the grid's own font, and an empty tooltip.
    ''' </summary>
    Public Sub ClearErrorOnCell(iColumn As Integer, irow As Integer)
        Try
            gridTraverseData.Item(iColumn, irow).Style.ForeColor = Color.Black
            Dim f = gridTraverseData.Font
            gridTraverseData.Item(iColumn, irow).Style.Font = f
            gridTraverseData.Item(iColumn, irow).ToolTipText = ""
        Catch
            PrintError("error: clear error")
        End Try
    End Sub
    Private Sub gridTraverseData_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles gridTraverseData.EditingControlShowing
        Try
            Dim comboBox = TryCast(e.Control, ComboBox)
            If comboBox IsNot Nothing Then
                ' The grid can hand back the same editing ComboBox on later edits. Removing the
                ' handler before adding it keeps exactly one subscription, so the handler runs
                ' once per change.
                RemoveHandler comboBox.SelectedIndexChanged, AddressOf editingComboBox_SelectedIndexChanged
                AddHandler comboBox.SelectedIndexChanged, AddressOf editingComboBox_SelectedIndexChanged
            End If
        Catch
            PrintError("gridTraverseData_EditingControlShowing")
        End Try
    End Sub
    Private Sub editingComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' While g_bSuspendUpdate is set, a change of type leaves the shading alone.
        If g_bSuspendUpdate Then
            Return
        End If
        Dim cb = CType(sender, ComboBox)
        Dim row As DataGridViewRow = gridTraverseData.CurrentRow
        ' Cells 1–4 are first reset to the type cell's colour, so shading from the previous type
        ' does not linger.
        row.Cells(1).Style.BackColor = row.Cells(0).Style.BackColor
        row.Cells(2).Style.BackColor = row.Cells(0).Style.BackColor
        row.Cells(3).Style.BackColor = row.Cells(0).Style.BackColor
        row.Cells(4).Style.BackColor = row.Cells(0).Style.BackColor
        ' Grey (240,240,240) marks the cells the chosen type does not use. Index 1 greys direction
        ' and distance, 2 greys column 4, 3 greys distance, and any other index greys radius and
        ' column 4, the same pattern UpdateCellColor applies by type text.
        Select Case cb.SelectedIndex
            Case 1
                row.Cells(1).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                row.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
            Case 2
                row.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
            Case 3
                row.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
            Case Else
                row.Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                row.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
        End Select
    End Sub
    ''' <summary>
    ''' Recolours every data row from the type text in column 0. A polyline-loaded line row greys
    ''' columns 3 and 4, and a chord-curve row greys only column 4.
    ''' </summary>
    Private Sub UpdateCellColor()
        If gridTraverseData.RowCount > 0 Then
            Dim r As DataGridViewRow
            For Each r In gridTraverseData.Rows
                If r.IsNewRow Then Continue For
                Dim sType As String = r.Cells(0).Value.ToString
                r.Cells(1).Style.BackColor = r.Cells(0).Style.BackColor
                r.Cells(2).Style.BackColor = r.Cells(0).Style.BackColor
                r.Cells(3).Style.BackColor = r.Cells(0).Style.BackColor
                r.Cells(4).Style.BackColor = r.Cells(0).Style.BackColor
                Select Case sType
                    Case My.Resources.AECCTRT_STR_TANGENT_CURVE
                        r.Cells(1).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        r.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case My.Resources.AECCTRT_STR_CHORD_CURVE
                        r.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case My.Resources.AECCTRT_STR_RADIAL_CURVE
                        r.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case Else
                        r.Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        r.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                End Select
            Next
        End If
    End Sub
    ''' <summary>
    ''' Holds the text shown in the cell being validated. For the new row this is the only place the
    ''' typed value can be read.
    ''' </summary>
    Private g_sTypedValue As String = ""
    Private Sub gridTraverseData_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles gridTraverseData.CellValidating
        g_sTypedValue = e.FormattedValue
    End Sub
    Private Sub gridTraverseData_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles gridTraverseData.CellValidated, gridTraverseData.CellEndEdit
        ' A typed value is read at CellEndEdit, once it is committed: Mono raises CellValidated before
        ' the commit, and reads a cell of the new row as empty until it adds the row after
        ' CellEndEdit, so there the value typed is taken.
        If gridTraverseData.IsCurrentCellInEditMode Then Return
        Try
            Dim row As DataGridViewRow = gridTraverseData.CurrentRow
            ' New-row edits use the text captured at CellValidating; any other row reads the
            ' committed cell value.
            Dim sTyped As String = If(e.RowIndex = gridTraverseData.NewRowIndex, g_sTypedValue, row.Cells(e.ColumnIndex).Value)
            If e.ColumnIndex = 1 Then ' or direction column
                'The unit is already checked when the cell is editting
                Dim sValue As String = sTyped
                ' The first row has no previous leg, so it cannot take an angle, whether numeric,
                ' DMS or deflection. A warning is shown and the cell is cleared.
                If e.RowIndex = 0 AndAlso (IsNumeric(sValue) OrElse IsDMSAngle(sValue) OrElse IsDeflectionAngle(sValue)) Then
                    MsgBox(My.Resources.AECCTRT_STR_ANGLE_CANNOT_BE_SPECIFIED_FOR_FIRST_SIDE & vbCrLf & My.Resources.AECCTRT_STR_ENTER_DIRECTION_AT_ROW1, MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR)
                    row.Cells(1).Value = ""
                    Return
                End If

                Dim doc As CivilDocument = CivilApplication.ActiveDocument
                ' Any other text is rewritten by GetOutputDirectionOrAngle, using the active Civil
                ' document.
                Dim sOutput As String = GetOutputDirectionOrAngle(sValue, doc)
                row.Cells(1).Value = sOutput
            End If
            If e.ColumnIndex = 2 Then 'distance
                Dim sValue As String = sTyped
                sValue = sValue.Trim()
                ' A plain number is reformatted with g_formatDist. If that format were "0.000",
                ' typing 12.5 would show 12.500.
                If sValue.Length > 0 AndAlso IsNumeric(sValue) = True Then
                    row.Cells(2).Value = Format(CDbl(sValue), g_formatDist)
                    Return
                End If

                Dim ut As String = ""
                Dim value As String = ""
                If sValue.Length > 0 Then
                    ' A value with chain units is split into its number and unit; the formatted
                    ' number gets the unit back as a suffix.
                    If GetValueUnitsForChains(sValue, value, ut) Then
                        Dim dDistance As Double = CDbl(value)
                        row.Cells(2).Value = Format(dDistance, g_formatDist) & ut
                        Return
                    Else
                        ' Otherwise the last character is treated as a unit suffix. "25.4m" gives
                        ' 25.4 formatted plus "m", and "100'" keeps its foot mark. Any other
                        ' suffix leaves the cell as typed.
                        Dim iLengthString As Integer = sValue.Length
                        Dim Units As String = sValue.Substring(iLengthString - 1)
                        Dim Distance As String = sValue.Substring(0, iLengthString - 1)
                        If IsNumeric(Distance) = True Then
                            Dim dDistance As Double = CDbl(Distance)
                            If UCase(Units) = "M" Then
                                row.Cells(2).Value = Format(dDistance, g_formatDist) & Units
                            End If
                            If Units = "'" Then
                                row.Cells(2).Value = Format(dDistance, g_formatDist) & Units
                            End If
                        End If
                    End If
                End If
            ElseIf e.ColumnIndex = 3 Then
                Dim sValue As String = sTyped
                sValue = sValue.Trim()
                ' Column 3 is reformatted only when it holds a number; other text stays as typed.
                If sValue.Length > 0 AndAlso IsNumeric(sValue) = True Then
                    row.Cells(3).Value = Format(CDbl(sValue), g_formatDist)
                End If
            ElseIf e.ColumnIndex = 4 Then
                Dim sValue As String = sTyped
                ' Column 4 is left alone when ProcessAnglePrecision rejects the text. Otherwise
                ' the decimal-degree reformat by precision is tried first, then the text is parsed
                ' as an angle and rewritten from radians to a degree string.
                If Not ProcessAnglePrecision(sValue) Then Return
                Dim newAngle As String = sValue
                If GetDecimalDegreeAngleByPrecision(newAngle, g_formatAnglePrec) Then
                    row.Cells(4).Value = newAngle
                Else
                    Dim ang As Double = 0
                    If GetAngleFromString(sValue, ang) = True Then
                        row.Cells(4).Value = RadianAngleToDegreeString(ang, g_formatAnglePrec)
                        Return
                    End If
                End If
            End If
        Catch
        End Try
    End Sub
#End Region

#Region "TOOLBAR"
    Private Sub UpdatePolyline_CheckedChanged(sender As Object, e As EventArgs) Handles UpdatePolyline.CheckedChanged
        ' Checking the button sets g_bUpdatePolyline and updates the polyline immediately.
        ' Unchecking only clears the flag and swaps the image.
        If (UpdatePolyline.Checked = True) Then
            UpdatePolyline.Image = My.Resources.CheckYes
            g_bUpdatePolyline = True
            g_Traverse.UpdatePolyline()
        Else
            UpdatePolyline.Image = My.Resources.UnChecked
            g_bUpdatePolyline = False
        End If
    End Sub

#End Region

#Region "INITIALIZE"
    Private Sub DialogBase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The dialog always opens with polyline updating off, before the report settings are
        ' translated.
        UpdatePolyline.Image = My.Resources.UnChecked
        g_bUpdatePolyline = False
        TranslateReportSettings()
    End Sub

#End Region

#Region "HELP"
    Private Sub HelpButton_Click(sender As Object, e As EventArgs) Handles HelpButtonX.Click
        ' The help button and the form's help request both open the same topic.
        OpenHelp("IDH_AECC_COORDINATE_GEOMETRY_EDITOR")
    End Sub

    Private Sub DialogBase_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        OpenHelp("IDH_AECC_COORDINATE_GEOMETRY_EDITOR")
    End Sub

#End Region


End Class
