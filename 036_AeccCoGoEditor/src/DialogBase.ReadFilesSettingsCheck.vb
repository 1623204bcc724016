' Loads a saved traverse into the dialog's point grid, leg grid and scale/rotate grid, and into
' the shared g_Traverse object. It reads either an older quoted-record layout or a labelled newer
' layout, from the path in g_txtTrvFilename. It also reformats the shown values after the settings
' dialog changes precision, runs the chosen adjustment and builds the HTML and text reports, and
' fills the adjustment list. Point-grid rows 0 and 1 hold the beginning and closing points, and
' leg-grid row k is paired with g_Traverse.cLegs item k when values are reformatted. The reports
' are built only after g_Traverse.Adjust has run in the check handler.
#Region "Imports"
Imports System
Imports System.Collections.Generic
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports System.Drawing
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Runtime
Imports System.IO

#End Region

Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form

#Region "Globals"

#End Region


#Region "Read Old File"

    ''' <summary>
    ''' Reads the older layout in this order: a header line containing "Record", the beginning point
    ''' name, the ending point name, the scale factor, two skipped lines and a rotation line. After
    ''' those come one quoted, comma-separated record per leg until the end of the stream. The
    ''' header lines go through Utilities.ReadLine, but the records use FileIn.ReadLine directly.
    ''' Only the grids are filled here; g_Traverse gets only the two points, and the scale and
    ''' rotation stay as grid text.
    ''' </summary>
    Private Sub ReadOldFile()
        Dim lineIn As String = ""
        Dim values As String = ""
        Dim vPrefix As String = ""
        Dim FromPoint As String = ""
        Dim vSuffix As String = ""
        Dim myRow As Integer = 0

        Dim FileIn As StreamReader
        FileIn = File.OpenText(g_txtTrvFilename)
        lineIn = Utilities.ReadLine(FileIn)
        ' Like "*Record*" matches the word anywhere in the line. On a mismatch the reader is
        ' closed and the file name is cleared before returning.
        If Not lineIn Like "*Record*" Then
            MsgBox(My.Resources.AECCTRT_STR_INVALID_FILE_FORMAT, MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_LOAD_TRAVERSE_FROM_FILE)
            FileIn.Close()
            g_txtTrvFilename = ""
            Exit Sub
        End If

        lineIn = Utilities.ReadLine(FileIn) ' parse this to get beginning point
        dataGridPoints.Item(1, 0).Value = lineIn ' set name for beginning pt
        Dim pt As New Point3d
        ' A name that resolves to a COGO point becomes both the beginning and the closing point.
        ' The closing point is replaced below only if the next line names another resolvable
        ' point. An unresolved name still fills the name cell but sets no coordinates.
        If Utilities.GetCogoPoint(lineIn, pt) Then
            g_Traverse.SetPOB(pt, lineIn)
            dataGridPoints.Item(3, 0).Value = g_Traverse.pPOB.X().ToString(g_formatCoordXY) ' since the point not selected from plotter we can only enter coordinates
            dataGridPoints.Item(4, 0).Value = g_Traverse.pPOB.Y().ToString(g_formatCoordXY)

            g_Traverse.SetPOC(pt, lineIn)
            dataGridPoints.Item(3, 1).Value = g_Traverse.pPOC.X().ToString(g_formatCoordXY)
            dataGridPoints.Item(4, 1).Value = g_Traverse.pPOC.Y().ToString(g_formatCoordXY)
        End If

        lineIn = Utilities.ReadLine(FileIn) ' parse this to get ending point
        dataGridPoints.Item(1, 1).Value = lineIn ' set name for ending pt
        ' A named ending point closes the traverse there; without one it closes on the beginning point.
        If lineIn <> "" AndAlso Utilities.GetCogoPoint(lineIn, pt) Then
            g_Traverse.SetPOC(pt, lineIn)
            dataGridPoints.Item(3, 1).Value = g_Traverse.pPOC.X().ToString(g_formatCoordXY)
            dataGridPoints.Item(4, 1).Value = g_Traverse.pPOC.Y().ToString(g_formatCoordXY)
        End If

        lineIn = Utilities.ReadLine(FileIn) ' get the scale factor from this line
        ' A blank or whitespace-only line gives a scale of 1.000000. Any other text is put in the
        ' cell unchecked.
        If Trim(lineIn) = "" Then
            ScaleRotateDataGridView.Item(1, 0).Value = "1.000000"
        Else
            ScaleRotateDataGridView.Item(1, 0).Value = lineIn
        End If

        lineIn = Utilities.ReadLine(FileIn) ' ignore this line
        lineIn = Utilities.ReadLine(FileIn) ' ignore this line
        lineIn = Utilities.ReadLine(FileIn) ' get ommit angle from this line
        ' A blank line or a zero gives a zero rotation (a rotation such as 10.05 is kept).
        If Trim(lineIn) = "" OrElse (IsNumeric(lineIn) AndAlso CDbl(lineIn) = 0) Then
            ScaleRotateDataGridView.Item(6, 0).Value = "0.000000"
        Else
            ScaleRotateDataGridView.Item(6, 0).Value = lineIn
        End If

        Do While FileIn.EndOfStream = False
            Dim bIsRadiusDefined As Boolean = False
            Dim sRadiusSign As String = ""
            Dim recordBreakData As String()
            ' Turns the quote-comma-quote separators into "|" and then drops the remaining quotes.
            ' For example, "R","1.5","100.00","50" becomes R|1.5|100.00|50, which splits into four
            ' fields. A comma inside a field survives, but a "|" inside a field would split it.
            recordBreakData = Strings.Split(FileIn.ReadLine().Replace(ControlChars.Quote + "," + ControlChars.Quote, "|").Replace(ControlChars.Quote, ""), "|")


            vPrefix = recordBreakData(0)
            ' The first field is upper-cased and compared with the resource letters. Each match is
            ' mapped to a grid label (the center case uses a literal label). A prefix that matches
            ' nothing is loaded as a Line.
            Select Case UCase(vPrefix)
                Case My.Resources.AECCTRT_STR_C
                    vPrefix = "Center Curve"
                Case My.Resources.AECCTRT_STR_R
                    ' A right or left curve is given by its chord and radius: the grid's chord curve,
                    ' whose negative radius turns right.
                    vPrefix = My.Resources.AECCTRT_STR_CHORD_CURVE
                    bIsRadiusDefined = True
                    sRadiusSign = "-"
                Case My.Resources.AECCTRT_STR_L
                    vPrefix = My.Resources.AECCTRT_STR_CHORD_CURVE
                    bIsRadiusDefined = True
                Case My.Resources.AECCTRT_STR_H
                    vPrefix = "Line"  ' ignore in favor of new, an error will return
                Case My.Resources.AECCTRT_STR_S
                    vPrefix = "Side Shot"
                Case Else
                    vPrefix = "Line" ' should not occur
            End Select

            ' check for end of file, only one leg in file?
            If UBound(recordBreakData) > 0 Then
                ' Missing trailing fields become empty strings. For example, S|12|45.0 gives
                ' FromPoint "12", values "45.0" and an empty suffix.
                FromPoint = recordBreakData(1)
                values = If(UBound(recordBreakData) > 1, recordBreakData(2), "")
                vSuffix = If(UBound(recordBreakData) > 2, recordBreakData(3), "")
            Else
                FromPoint = ""
                values = ""
                vSuffix = ""
            End If

            ' evaluate prefix, normally Line if missing
            If vPrefix Like "Version 3.2*" Then
                ' When the marker is met, two more lines are consumed and leg reading stops,
                ' leaving any later lines unread.
                lineIn = Utilities.ReadLine(FileIn) ' upperleft corner of dlg
                lineIn = Utilities.ReadLine(FileIn) ' settings   
                Exit Do
            Else

                ' A record with no from-point field adds no grid row.
                If FromPoint = "" Then  ' build last cell in data grid
                Else
                    Try
                        myRow = gridTraverseData.Rows.Add()
                        gridTraverseData.Item(0, myRow).Value = vPrefix
                        gridTraverseData.Item(1, myRow).Value = FromPoint
                        gridTraverseData.Item(2, myRow).Value = values
                        ' For the two chord-curve kinds the suffix goes to column 3 with the sign
                        ' in front, so an R record with suffix 50 gives "-50" and an L record
                        ' gives "50". Every other kind puts the suffix in column 5 instead.
                        If bIsRadiusDefined Then gridTraverseData.Item(3, myRow).Value = sRadiusSign & vSuffix Else gridTraverseData.Item(5, myRow).Value = vSuffix
                    Catch
                        ' A failing record shows a message, and reading goes on with the next
                        ' line.
                        MsgBox(My.Resources.AECCTRT_STR_INVALID_INPUT, MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_LOAD_TRAVERSE_FROM_FILE)
                    End Try
                End If
            End If
        Loop

        ' Sets the report output to a single space before closing. Unlike the new-format reader,
        ' this path does not recompute the traverse.
        g_reportForm.SetTxtOutput(" ")
        FileIn.Close()

    End Sub

#End Region

#Region "Read new File"

    ''' <summary>
    ''' Reads the labelled new format. Any error is reported through PrintError, and the grid and
    ''' the traverse keep the rows added so far.
    ''' </summary>
    Private Sub ReadNewFile()


        ' Declared outside the Try so that Finally can close it on every exit. On the early header
        ' exit it is closed twice, which does no harm for a StreamReader.
        Dim FileIn As StreamReader = Nothing

        Try

            FileIn = File.OpenText(g_txtTrvFilename)
            ' read file header ("Traverse Data")
            Dim lineIn As String = ""
            lineIn = FileIn.ReadLine()
            ' The header must equal "Traverse Data" exactly, with matching case and no extra
            ' spaces.
            If lineIn <> "Traverse Data" Then
                MsgBox(My.Resources.AECCTRT_STR_INVALID_FILE_FORMAT, MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_LOAD_TRAVERSE_FROM_FILE)
                FileIn.Close()
                g_txtTrvFilename = ""
                Exit Sub
            End If
            ' read point B
            lineIn = Trim(FileIn.ReadLine)
            Dim pt As New Point3d
            ' A point line is either a COGO point name or an "X,Y" pair. For a pair, the name cell
            ' is left unset and the point gets an empty name. Any fields after the second are
            ' ignored. The stored point is rounded through the display format first: with format
            ' 0.00, "100.456,200.1" stores X 100.46 and Y 200.10. A line that is neither sets
            ' nothing.
            If Utilities.GetCogoPoint(lineIn, pt) Then
                g_Traverse.SetPOB(pt, lineIn)
                dataGridPoints.Item(1, 0).Value = lineIn
                dataGridPoints.Item(3, 0).Value = pt.X.ToString(g_formatCoordXY) ' since the point not selected from plotter we can only enter coordinates
                dataGridPoints.Item(4, 0).Value = pt.Y.ToString(g_formatCoordXY)
            ElseIf lineIn Like "*,*" Then
                Dim coords As String() = Split(lineIn, ",")
                Dim X As Double = CDbl(coords(0))
                Dim formattedX As String = X.ToString(g_formatCoordXY)
                Dim Y As Double = CDbl(coords(1))
                Dim formattedY As String = Y.ToString(g_formatCoordXY)
                dataGridPoints.Item(3, 0).Value = formattedX
                dataGridPoints.Item(4, 0).Value = formattedY
                g_Traverse.SetPOB(New Point3d(CDbl(formattedX), CDbl(formattedY), 0), "")
            End If
            ' read point C
            lineIn = Trim(FileIn.ReadLine)
            ' The closing point is read the same way as the beginning point, filling row 1 and
            ' g_Traverse's closing point.
            If Utilities.GetCogoPoint(lineIn, pt) Then
                g_Traverse.SetPOC(pt, lineIn)
                dataGridPoints.Item(1, 1).Value = lineIn
                dataGridPoints.Item(3, 1).Value = pt.X.ToString(g_formatCoordXY)
                dataGridPoints.Item(4, 1).Value = pt.Y.ToString(g_formatCoordXY)
            ElseIf lineIn Like "*,*" Then
                Dim coords As String() = Split(lineIn, ",")
                Dim X As Double = CDbl(coords(0))
                Dim formattedX As String = X.ToString(g_formatCoordXY)
                Dim Y As Double = CDbl(coords(1))
                Dim formattedY As String = Y.ToString(g_formatCoordXY)
                dataGridPoints.Item(3, 1).Value = formattedX
                dataGridPoints.Item(4, 1).Value = formattedY
                g_Traverse.SetPOC(New Point3d(CDbl(formattedX), CDbl(formattedY), 0), "")
            End If
            ' rotation value not used
            lineIn = FileIn.ReadLine
            ' If "rotation 1" comes directly after the points, there is no scale block. Its value
            ' line is consumed and the row is greyed without changing bScaleRotate.
            If lineIn = "rotation 1" Then
                lineIn = FileIn.ReadLine
                ScaleRotateDataGridView_SetRowColor(Color.LightGray)
            ElseIf lineIn = "Use Scale Factor" Then
                lineIn = FileIn.ReadLine
                Dim rowColor As Color
                ' "1" turns scaling on and "0" turns it off. Any other value leaves rowColor at
                ' the empty default Color and leaves the checkbox and the flag as they were.
                If lineIn = "1" Then
                    rowColor = Color.White
                    ScaleRotateDataGridView.Item(0, 0).Value = True
                    g_Traverse.bScaleRotate = True
                ElseIf lineIn = "0" Then
                    rowColor = Color.LightGray
                    ScaleRotateDataGridView.Item(0, 0).Value = False
                    g_Traverse.bScaleRotate = False
                End If
                ScaleRotateDataGridView_SetRowColor(rowColor)
                ' read file
                lineIn = FileIn.ReadLine
                ' The labels must come in the fixed order Scale Factor, rotation 1, rotation 2,
                ' Rotation. A line that does not match its expected label is consumed, and the
                ' next test reads the line after it.
                If lineIn = "Scale Factor" Then

                    lineIn = FileIn.ReadLine
                    If Trim(lineIn) = "" Then
                        ScaleRotateDataGridView.Item(1, 0).Value = "1.000000"
                    Else
                        ScaleRotateDataGridView.Item(1, 0).Value = lineIn
                        ' A non-numeric scale makes CDbl throw, which ends loading through the
                        ' Catch below. A blank scale shows 1.000000 but leaves dScaleFactor
                        ' unchanged.
                        g_Traverse.dScaleFactor = CDbl(lineIn)
                    End If
                End If
                ' read file
                lineIn = FileIn.ReadLine
                If lineIn = "rotation 1" Then
                    lineIn = FileIn.ReadLine
                    ScaleRotateDataGridView.Item(2, 0).Value = lineIn
                End If
                ' read file
                lineIn = FileIn.ReadLine
                If lineIn = "rotation 2" Then
                    lineIn = FileIn.ReadLine
                    ScaleRotateDataGridView.Item(4, 0).Value = lineIn
                End If
                ' read file
                lineIn = FileIn.ReadLine
                If lineIn = "Rotation" Then
                    lineIn = FileIn.ReadLine
                    ScaleRotateDataGridView.Item(6, 0).Value = lineIn
                    ' A rotation that does not parse as an angle is stored as 0 in the traverse,
                    ' while its original text stays in the grid.
                    If Not Utilities.GetAngleFromString(lineIn, g_Traverse.dRotation) Then g_Traverse.dRotation = 0
                End If

                Dim angle1 As Double = 0
                Dim angle2 As Double = 0
                Dim scaleRotateAngle1String As String = ScaleRotateDataGridView.Item(2, 0).Value.ToString()
                Dim scaleRotateAngle2String As String = ScaleRotateDataGridView.Item(4, 0).Value.ToString()
                If Utilities.GetAngleFromString(scaleRotateAngle1String, angle1) AndAlso
                   Utilities.GetAngleFromString(scaleRotateAngle2String, angle2) Then

                    ' The rotation angle is the second angle minus the first, in the units
                    ' GetAngleFromString returns. For example, 0.5 and 0.75 give 0.25. It is left
                    ' unchanged if either angle fails to parse.
                    g_dblRotationAngle = angle2 - angle1
                End If

                ' The checkbox cell decides, not the file line. When it is checked, SetScaleRotate
                ' gets the grid's scale and rotation text; otherwise it gets empty strings and
                ' False.
                If Not CBool(ScaleRotateDataGridView.Item(0, 0).Value) Then
                    g_Traverse.SetScaleRotate("", "", False)
                Else
                    g_Traverse.SetScaleRotate(ScaleRotateDataGridView.Item(1, 0).Value.ToString(), ScaleRotateDataGridView.Item(6, 0).Value.ToString(), True)
                End If
            End If
            ' start populating the traverse data grid
            Dim myRow As Integer = 1
            ' Layout stays suspended and g_bSuspendUpdate stays True while rows are added. Both
            ' are cleared, on success and in the Catch, before UpdateFullTraverse recomputes the
            ' traverse once with all rows.
            gridTraverseData.SuspendLayout()

            g_bSuspendUpdate = True
            Do While FileIn.EndOfStream = False
                ' The record layout is kind, four value columns, a comment, and a last-field flag.
                ' For example, L,N45E,100,,,fence, north,1 splits into eight fields, so the
                ' comment becomes "fence, north" and the checkbox is set. A line with fewer than
                ' six fields raises an index error, which stops reading through the Catch.
                Dim aryIn As String() = Split(FileIn.ReadLine, ",") ' values are saved in file like a csv
                myRow = gridTraverseData.Rows.Add()
                Dim dgrow As DataGridViewRow = gridTraverseData.Rows.Item(myRow)
                ' Cells 1 to 4 start with column 0's colour. Each kind then greys the cells it
                ' does not use. A kind that matches no case leaves column 0 empty but still fills
                ' the rest of the row.
                dgrow.Cells(1).Style.BackColor = dgrow.Cells(0).Style.BackColor
                dgrow.Cells(2).Style.BackColor = dgrow.Cells(0).Style.BackColor
                dgrow.Cells(3).Style.BackColor = dgrow.Cells(0).Style.BackColor
                dgrow.Cells(4).Style.BackColor = dgrow.Cells(0).Style.BackColor


                Select Case UCase(aryIn(0))
                    Case My.Resources.AECCTRT_STR_L
                        gridTraverseData.Item(0, myRow).Value = My.Resources.AECCTRT_STR_LINE
                        dgrow.Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        dgrow.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case My.Resources.AECCTRT_STR_T
                        gridTraverseData.Item(0, myRow).Value = My.Resources.AECCTRT_STR_TANGENT_CURVE
                        dgrow.Cells(1).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        dgrow.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case My.Resources.AECCTRT_STR_C
                        gridTraverseData.Item(0, myRow).Value = My.Resources.AECCTRT_STR_CHORD_CURVE
                        dgrow.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case My.Resources.AECCTRT_STR_R
                        gridTraverseData.Item(0, myRow).Value = My.Resources.AECCTRT_STR_RADIAL_CURVE
                        dgrow.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case My.Resources.AECCTRT_STR_S
                        gridTraverseData.Item(0, myRow).Value = My.Resources.AECCTRT_STR_SIDE_SHOT
                        dgrow.Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        dgrow.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                End Select
                gridTraverseData.Item(1, myRow).Value = aryIn(1)
                gridTraverseData.Item(2, myRow).Value = aryIn(2)
                gridTraverseData.Item(3, myRow).Value = aryIn(3)
                gridTraverseData.Item(4, myRow).Value = aryIn(4)

                Dim commentContent As String = aryIn(5)
                For i As Integer = 6 To UBound(aryIn) - 1 ' need to read until the bookmark to maintain comma, that will be added to the record to display
                    commentContent = commentContent + "," + aryIn(i)
                Next
                gridTraverseData.Item(5, myRow).Value = commentContent
                ' Only an exact "1" in the last field checks the box; anything else clears it.
                If aryIn(UBound(aryIn)) = "1" Then
                    gridTraverseData.Item(6, myRow).Value = True
                Else
                    gridTraverseData.Item(6, myRow).Value = False
                End If
            Loop

            g_bSuspendUpdate = False
            ' Once the suspend flag is cleared, the control points are refreshed before the full
            ' traverse is recomputed.
            g_Traverse.UpdateControlPoints()
            UpdateFullTraverse(True)
            gridTraverseData.ResumeLayout()

            Dim dgvRow As DataGridViewRow = Nothing
            Dim sCellContent As String = ""

            ' The first leg whose column-2 text starts with "U" in any case gets a trailing space
            ' written back and marks the traverse as having unknowns. Later rows are not examined.
            For Each dgvRow In gridTraverseData.Rows
                sCellContent = CStr(dgvRow.Cells(2).Value)
                If UCase(sCellContent) Like "U*" Then
                    dgvRow.Cells(2).Value = sCellContent & " "
                    g_Traverse.bHasUnknowns = True
                    Exit For
                End If
            Next

            ' Returning from inside the Try still runs Finally, which closes the reader.
            Return
        Catch

            Utilities.PrintError("read new")
            ' The rows read so far make the traverse, and later edits update it again.
            g_bSuspendUpdate = False
            UpdateFullTraverse(True)
            gridTraverseData.ResumeLayout()

        Finally
            If FileIn IsNot Nothing Then FileIn.Close()
        End Try

    End Sub

#End Region

#Region "Traverse Settings Button"

    ''' <summary>
    ''' Runs only when the settings dialog returns OK; cancelling changes nothing. It copies the
    ''' four format choices into the globals and reformats the point coordinates. It then reformats
    ''' each leg's distance, radius and angle cells, and finally the two scale/rotate angle cells.
    ''' The leg loop pairs cLegs item k with grid row k.
    ''' </summary>
    Private Sub SettingsButton_Click(sender As System.Object, e As System.EventArgs) Handles SettingsButton.Click

        Dim fixThis As String
        Dim fixThisAngle As Double

        If g_settingsForm.ShowDialog() = DialogResult.OK Then
            g_formatCoordXY = g_settingsForm.cboCoordXY.Text
            g_formatDist = g_settingsForm.cboDistance.Text
            g_formatAnglePrec = g_settingsForm.cboAngle.SelectedIndex
            g_formatDirectionPrec = g_settingsForm.cboDirection.SelectedIndex

            ' Traverse Data grid
            ' IF Point already selected reformat to new settings
            If g_Traverse.pPOB.bValid Then
                dataGridPoints.Item(3, 0).Value = g_Traverse.pPOB.X.ToString(g_formatCoordXY)
                dataGridPoints.Item(4, 0).Value = g_Traverse.pPOB.Y.ToString(g_formatCoordXY)
            End If
            If g_Traverse.pPOC.bValid Then
                dataGridPoints.Item(3, 1).Value = g_Traverse.pPOC.X.ToString(g_formatCoordXY)
                dataGridPoints.Item(4, 1).Value = g_Traverse.pPOC.Y.ToString(g_formatCoordXY)
            End If
            ' Reformat Traverse legs
            Dim myRow As Integer = 0
            ' Any exception, such as a non-numeric raw value, quietly stops the leg loop. Rows
            ' already reformatted keep their new text.
            Try
                For Each currentLeg As TraverseLeg In g_Traverse.cLegs
                    ' Distance and radius are formatted from the leg's stored raw text, not from
                    ' the grid text, so rounding does not build up. For example, raw 100.456 shows
                    ' as 100.46 with 0.00 and again as 100.456 with 0.000.
                    If Not String.IsNullOrEmpty(currentLeg.sRawDistance) Then
                        gridTraverseData.Item(2, myRow).Value = Format(CDbl(currentLeg.sRawDistance), g_formatDist)
                    End If
                    If Not String.IsNullOrEmpty(currentLeg.sRawRadius) Then
                        gridTraverseData.Item(3, myRow).Value = Format(CDbl(currentLeg.sRawRadius), g_formatDist)
                    End If

                    fixThis = CStr(gridTraverseData.Item(1, myRow).Value)
                    Dim value As String = fixThis
                    ' The column-1 value is rewritten only when ProcessAnglePrecision accepts it.
                    ' A decimal-degree value is reformatted by precision in place. Otherwise the
                    ' text is parsed and rewritten as a surveyor bearing.
                    If Utilities.ProcessAnglePrecision(fixThis) Then
                        If Utilities.GetDecimalDegreeAngleByPrecision(value, g_formatAnglePrec) Then
                            gridTraverseData.Item(1, myRow).Value = value
                        ElseIf Utilities.GetAngleFromString(fixThis, fixThisAngle) Then
                            fixThis = Converter.AngleToString(fixThisAngle, AngularUnitFormat.SurveyorUnits, g_formatAnglePrec)
                            gridTraverseData.Item(1, myRow).Value = Utilities.ClearBearingFormat(fixThis)
                        End If
                    End If

                    fixThis = CStr(gridTraverseData.Item(4, myRow).Value)
                    value = fixThis
                    ' Column 4 uses the same test, but its fallback writes a plain degree string
                    ' from the parsed angle rather than a bearing.
                    If Utilities.ProcessAnglePrecision(fixThis) Then
                        If Utilities.GetDecimalDegreeAngleByPrecision(value, g_formatAnglePrec) Then
                            gridTraverseData.Item(4, myRow).Value = value
                        ElseIf Utilities.GetAngleFromString(fixThis, fixThisAngle) Then
                            gridTraverseData.Item(4, myRow).Value = Utilities.RadianAngleToDegreeString(fixThisAngle, g_formatAnglePrec)
                        End If
                    End If
                    myRow = myRow + 1
                Next
            Catch

            End Try
            ' Scale/Rotate values grid
            Try
                myRow = 2
                ' Step 2 visits only columns 2 and 4 of row 0, the two rotation angles read from
                ' the file. The rotation in column 6 is not reformatted.
                For myRow = 2 To 4 Step 2
                    fixThis = CStr(ScaleRotateDataGridView.Item(myRow, 0).Value)
                    Dim value As String = fixThis
                    If Utilities.ProcessAnglePrecision(fixThis) Then
                        If Utilities.GetDecimalDegreeAngleByPrecision(value, g_formatAnglePrec) Then
                            ScaleRotateDataGridView.Item(myRow, 0).Value = value
                        ElseIf Utilities.GetAngleFromString(fixThis, fixThisAngle) Then
                            fixThis = Converter.AngleToString(fixThisAngle, AngularUnitFormat.SurveyorUnits, g_formatAnglePrec)
                            ScaleRotateDataGridView.Item(myRow, 0).Value = Utilities.ClearBearingFormat(fixThis)
                        End If
                    End If
                Next
            Catch

            End Try

        End If

    End Sub

#End Region

#Region "Traverse Execute Button"

    ''' <summary>
    ''' Reopens the report window, creating a new one if the old one was closed. It adjusts the
    ''' traverse with the selected method name and builds the HTML and text reports side by side.
    ''' </summary>
    Private Sub CheckButton_Click(sender As System.Object, e As System.EventArgs) Handles CheckButton.Click
        Try
            If g_reportForm.IsDisposed Then
                g_reportForm = New TraverseReports
                g_reportForm.Show()
            Else
                g_reportForm.Show()
                g_reportForm.BringToFront()
            End If

            g_Traverse.Adjust(CStr(AdjustementDropDownList.SelectedItem))

            g_reportForm.gTraverse = g_Traverse
            ' Build HTML report
            Dim reportHTML As String = ""
            reportHTML = reportHTML & "<html>" & "<head>" & "<title>" & My.Settings.ReportTitle & "</title></head>" & "<body>"
            reportHTML = reportHTML & "<h1>" & My.Settings.ReportTitle & "</h1>"
            ' Build text format report string
            Dim reportTXT As String = ""
            reportTXT = reportTXT & My.Settings.ReportTitle & vbCrLf
            ' Sections are built in the order listed in ReportSections. For example, "1,4" gives
            ' closure and then raw data. Entries that are repeated produce repeated sections, and
            ' entries that match no case, such as " 2" with a space, are skipped. Each Print call
            ' returns HTML, and the text that call leaves in sLineData is added to the text
            ' report.
            Dim sections As String() = Split(My.Settings.ReportSections, ",")
            Dim section As String
            Dim sLineData As String = ""
            For Each section In sections
                Select Case section
                    Case "1" ' Closure
                        reportHTML = reportHTML & g_Traverse.PrintClosureReport(sLineData)
                        reportTXT = reportTXT & sLineData
                    Case "2" ' Point Info
                        reportHTML = reportHTML & g_Traverse.PrintPointInformation(sLineData)
                        reportTXT = reportTXT & sLineData
                    Case "3" ' Rules
                        reportHTML = reportHTML & g_Traverse.PrintRawValues(sLineData)
                        reportTXT = reportTXT & sLineData
                    Case "4" ' Raw Data
                        reportHTML = reportHTML & g_Traverse.PrintRecordData(sLineData, False)
                        reportTXT = reportTXT & sLineData
                    Case "5" ' Adjusted Data
                        ' The adjusted-data section is skipped when no adjustment is selected.
                        If AdjustementDropDownList.SelectedItem <> My.Resources.AECCTRT_STR_NO_ADJUSTMENT Then
                            reportHTML = reportHTML & g_Traverse.PrintAdjustmentReport(sLineData)
                            reportTXT = reportTXT & sLineData
                        End If
                End Select
            Next
            reportHTML = reportHTML & "</body></html>"
            ' Assigning DocumentText replaces the browser's whole content with the new report.
            g_reportForm.WebBrowser1.DocumentText = reportHTML
            g_reportForm.SetTxtOutput(reportTXT)
        Catch
            Call Utilities.PrintError("Error CheckButton_Click")
        End Try
    End Sub

#End Region

#Region "Populate Adjustment List"

    ''' <summary>
    ''' Option 0 lists all six methods, option 1 only the unknowns entry (disabled), and option 2
    ''' the first four methods. Any other option changes nothing. The previous selection is read
    ''' before the list is cleared, and it is 0 when the list was empty.
    ''' </summary>
    Private Sub fillTraverseList(Optional ioption As Integer = 0)

        Dim iIndex As Integer = 0

        If AdjustementDropDownList.Items.Count > 0 Then
            iIndex = AdjustementDropDownList.SelectedIndex
        End If

        Select Case ioption
            Case 0 ' only the rules
                AdjustementDropDownList.Items.Clear()
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_NO_ADJUSTMENT)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_COMPASS_RULE)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_TRANSIT_RULE)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_CRANDALL_RULE)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_ROTATE_AND_SCALE_TO_KNOWN_LINE)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_LEAST_SQUARES)
                ' The earlier index is restored. A previous -1 (no selection) stays unselected.
                AdjustementDropDownList.SelectedIndex = iIndex
                AdjustementDropDownList.Enabled = True
            Case 1 ' only the unknowns option
                AdjustementDropDownList.Items.Clear()
                AdjustementDropDownList.Items.Add("Calculate Unknowns")
                ' After option 1 the index is 0, so a later switch back restores the no-adjustment
                ' entry.
                AdjustementDropDownList.SelectedIndex = 0
                AdjustementDropDownList.Enabled = False
            Case 2 ' rules and unknowns when unknown data is present
                AdjustementDropDownList.Items.Clear()
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_NO_ADJUSTMENT)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_COMPASS_RULE)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_TRANSIT_RULE)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_CRANDALL_RULE)
                ' Option 2 has only four entries, so a previous index of 4 or 5, such as least
                ' squares at 5, falls back to 0.
                If iIndex < 4 Then
                    AdjustementDropDownList.SelectedIndex = iIndex
                Else
                    AdjustementDropDownList.SelectedIndex = 0
                End If

                AdjustementDropDownList.Enabled = True
        End Select
    End Sub

#End Region

End Class
