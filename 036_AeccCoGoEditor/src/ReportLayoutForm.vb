''' <summary>
''' Edits the report layout kept in My.Settings: which of five report sections appear and in what
''' order, the report and section titles, and, for each section, which fields are shown, in what
''' order and under what caption. Sections are stored in ReportSections as a comma list of codes 1
''' to 5. Each section's fields are stored as a list of signed codes, in which a negative code marks
''' a hidden field. Selecting a section in listUsed first runs ChangeSection, which writes the grid
''' back into the settings of the section named by SectionLabel. One Edit method then refills the
''' grid and relabels it for the new section, so SectionLabel and the grid must always describe the
''' same section. The list buttons rewrite ReportSections through SaveSettings, Preview renders the
''' stored layout as HTML in WebBrowser1, OK persists everything, and Cancel reloads the values the
''' constructor saved.
''' </summary>
Public Class ReportLayoutForm
    Public cSettings As Collection = New Collection()
    Public Sub New()
        InitializeComponent()
        ' Persisting the current values at start makes them the point that buttonCancel_Click's
        ' Reload returns to, since every handler below writes straight into My.Settings.
        My.Settings.Save()

        ' Flags indexed by section code 1 to 5 (element 0 is unused) record which sections the
        ' stored list placed in listUsed, so the remaining ones can go to listAvailable.
        Dim bLayout(5) As Boolean
        ' listUsed is filled in stored order; for example ReportSections "4,1" lists the traverse
        ' section before the closure section. Any entry other than "1" to "5" is ignored.
        For Each reportSection As String In Split(My.Settings.ReportSections, ",")
            Select Case reportSection
                Case "1"
                    listUsed.Items.Add(My.Resources.AECCTRT_STR_CLOSURE_REPORT)
                    bLayout(1) = True
                Case "2"
                    listUsed.Items.Add(My.Resources.AECCTRT_STR_POINT)
                    bLayout(2) = True
                Case "3"
                    listUsed.Items.Add(My.Resources.AECCTRT_STR_INPUT_DATA)
                    bLayout(3) = True
                Case "4"
                    listUsed.Items.Add(My.Resources.AECCTRT_STR_TRAVERSE_DATA)
                    bLayout(4) = True
                Case "5"
                    listUsed.Items.Add(My.Resources.AECCTRT_STR_ADJUSTMENT_REPORT)
                    bLayout(5) = True
                Case Else
            End Select
        Next reportSection

        ' Sections absent from the stored list are offered in listAvailable in fixed code order,
        ' so a section is never in both lists.
        If Not bLayout(1) Then listAvailable.Items.Add(My.Resources.AECCTRT_STR_CLOSURE_REPORT)
        If Not bLayout(2) Then listAvailable.Items.Add(My.Resources.AECCTRT_STR_POINT)
        If Not bLayout(3) Then listAvailable.Items.Add(My.Resources.AECCTRT_STR_INPUT_DATA)
        If Not bLayout(4) Then listAvailable.Items.Add(My.Resources.AECCTRT_STR_TRAVERSE_DATA)
        If Not bLayout(5) Then listAvailable.Items.Add(My.Resources.AECCTRT_STR_ADJUSTMENT_REPORT)

        ' Assigning the title raises ReportTitleText_TextChanged, which stores the trimmed text
        ' back into ReportTitle.
        ReportTitleText.Text = My.Settings.ReportTitle

        ' MakeTransparent clears the bitmap's default transparent colour; the same image is then
        ' shared by the section-move and row-move buttons.
        Dim img As Bitmap = My.Resources.MoveUp
        img.MakeTransparent()
        buttonUp.Image = img
        buttonRowUp.Image = img

        img = My.Resources.MoveDown
        img.MakeTransparent()
        buttonDown.Image = img
        buttonRowDown.Image = img
    End Sub
    ''' <summary>
    ''' Moves the section selected in listAvailable into listUsed. With nothing selected there,
    ''' SelectedItem is Nothing, the ToString call throws, and the empty Catch makes the click do
    ''' nothing.
    ''' </summary>
    Private Sub buttonAdd_Click(sender As Object, e As EventArgs) Handles buttonAdd.Click
        Try
            Dim sValue As String = listAvailable.SelectedItem.ToString

            'Add value to used and remove available
            If listUsed.SelectedIndices.Count = 0 Then
                listUsed.Items.Add(sValue)
                listUsed.SelectedIndex = 0
            Else
                ' Otherwise the section is inserted just above the selected one. For example, with
                ' Closure and Point used and Point selected at index 1, Input goes in at index 1,
                ' giving Closure, Input, Point.
                listUsed.Items.Insert(listUsed.SelectedIndex, sValue)
                listUsed.SelectedIndex = listUsed.SelectedIndex - 1
            End If
            listAvailable.Items.Remove(sValue)
            ' The add and remove buttons follow the new list counts, so each is enabled only while
            ' its source list has something to move.
            If listUsed.Items.Count > 0 Then buttonRemove.Enabled = True
            If listAvailable.Items.Count = 0 Then buttonAdd.Enabled = False

            ' ReportSections is rewritten at once, so Preview reflects the change before OK is
            ' pressed.
            SaveSettings()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the selected used section to the end of listAvailable; with no selection the
    ''' exception from SelectedItem is swallowed and nothing changes.
    ''' </summary>
    Private Sub buttonRemove_Click(sender As Object, e As EventArgs) Handles buttonRemove.Click
        Try
            Dim sValue As String = listUsed.SelectedItem.ToString
            'Add value to available and remove used
            listAvailable.Items.Add(sValue)
            listUsed.Items.Remove(sValue)
            ' When no section remains, the grid is emptied and SectionLabel is blanked, so
            ' ChangeSection matches no section and writes nothing until a section is selected
            ' again.
            If listUsed.Items.Count = 0 Then
                buttonRemove.Enabled = False
                dgColumns.Rows.Clear()
                SectionLabel.Text = ""
            End If
            If listAvailable.Items.Count > 0 Then buttonAdd.Enabled = True

            SaveSettings()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected section up by removing it and reinserting it one place higher; for
    ''' example, the item at index 2 is reinserted and reselected at index 1.
    ''' listUsed_SelectedIndexChanged disables this button on the first item; at index 0 the Insert
    ''' at -1 would fail inside the Try.
    ''' </summary>
    Private Sub buttonUp_Click(sender As Object, e As EventArgs) Handles buttonUp.Click
        Try
            Dim sValue As String = listUsed.SelectedItem.ToString
            Dim iIndex As Integer = listUsed.SelectedIndex
            listUsed.Items.Remove(sValue)
            listUsed.Items.Insert(iIndex - 1, sValue)
            listUsed.SelectedIndex = iIndex - 1
            SaveSettings()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of buttonUp_Click: the item at index 1 is reinserted at index 2. On the last item the
    ''' button is disabled, and an Insert past the end would fail inside the Try.
    ''' </summary>
    Private Sub buttonDown_Click(sender As Object, e As EventArgs) Handles buttonDown.Click
        Try
            Dim sValue As String = listUsed.SelectedItem.ToString
            Dim iIndex As Integer = listUsed.SelectedIndex
            listUsed.Items.Remove(sValue)
            listUsed.Items.Insert(iIndex + 1, sValue)
            listUsed.SelectedIndex = iIndex + 1
            SaveSettings()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
        ' The grid is written back through ChangeSection, then the section list and the report
        ' title. ChangeSection also runs on section change, check clicks, row moves and preview.
        ' The button's DialogResult closes the form after this handler.
        ChangeSection()
        SaveSettings()
        ' Save writes the in-memory settings, including every field, caption and title edit made
        ' since the form opened, to the settings store.
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Encodes listUsed as a comma list of section codes in list order, using the same codes the
    ''' constructor and buttonPreview_Click decode; for example, Point then Closure gives "2,1", and
    ''' an empty list gives an empty string. The title box is copied untrimmed, whereas
    ''' ReportTitleText_TextChanged stores only a trimmed, non-blank title.
    ''' </summary>
    Private Sub SaveSettings()
        Dim i As Integer = 0
        Dim sSections As String = ""
        For i = 0 To listUsed.Items.Count - 1
            ' The separator goes before every entry but the first, so no trailing comma is
            ' produced.
            If (i > 0) Then sSections = sSections & ","

            Dim sReportName As String = listUsed.Items(i).ToString()
            If (sReportName = My.Resources.AECCTRT_STR_CLOSURE_REPORT) Then : sSections = sSections & "1"

            ElseIf (sReportName = My.Resources.AECCTRT_STR_POINT) Then : sSections = sSections & "2"
            ElseIf (sReportName = My.Resources.AECCTRT_STR_INPUT_DATA) Then : sSections = sSections & "3"
            ElseIf (sReportName = My.Resources.AECCTRT_STR_TRAVERSE_DATA) Then : sSections = sSections & "4"
            ElseIf (sReportName = My.Resources.AECCTRT_STR_ADJUSTMENT_REPORT) Then : sSections = sSections & "5"
            End If
        Next i

        ' These assignments only change memory: buttonOK_Click persists them and
        ' buttonCancel_Click discards them.
        My.Settings.ReportSections = sSections
        My.Settings.ReportTitle = ReportTitleText.Text

    End Sub
    ''' <summary>
    ''' Reload replaces every in-memory setting with its last saved value, which is the state the
    ''' constructor saved. This undoes the edits the handlers wrote straight into My.Settings.
    ''' </summary>
    Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
        My.Settings.Reload()
    End Sub

    ''' <summary>
    ''' ChangeSection must run before the Edit call below. At this point SectionLabel and the grid
    ''' still belong to the previously shown section, so its edits are written back before the grid
    ''' is cleared and refilled; reversing the order would lose them.
    ''' </summary>
    Private Sub listUsed_SelectedIndexChanged(sender As Object, e As EventArgs) Handles listUsed.SelectedIndexChanged
        ChangeSection()

        'Disable move up if 1st item in list is selected
        If listUsed.SelectedIndex = 0 Then
            buttonUp.Enabled = False
        Else
            buttonUp.Enabled = True
        End If
        'Disable move down if last item in list is selected
        If listUsed.SelectedIndex = (listUsed.Items.Count - 1) Then
            buttonDown.Enabled = False
        Else
            buttonDown.Enabled = True
        End If

        ' Dispatches on the displayed resource string. With no selection, SelectedItem is Nothing
        ' and the exception ends the handler silently, leaving the grid as it was; the Catch also
        ' absorbs failures raised inside the Edit methods.
        Try
            Dim sValue As String = listUsed.SelectedItem.ToString
            If (sValue = My.Resources.AECCTRT_STR_CLOSURE_REPORT) Then : EditClosure()
            ElseIf (sValue = My.Resources.AECCTRT_STR_POINT) Then : EditPoint()
            ElseIf (sValue = My.Resources.AECCTRT_STR_INPUT_DATA) Then : EditInput()
            ElseIf (sValue = My.Resources.AECCTRT_STR_TRAVERSE_DATA) Then : EditTraverse()
            ElseIf (sValue = My.Resources.AECCTRT_STR_ADJUSTMENT_REPORT) Then : EditAdjustment()
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes the grid back into the settings of the section named by SectionLabel. Rows are read
    ''' top to bottom, and each recognised row contributes its field code: positive when its column
    ''' 2 flag is set and negative otherwise. The grid's row order therefore becomes the stored
    ''' field order, and column 1 is saved as that field's caption. For example, closure rows Error
    ''' (flag set) then Length (flag clear) store "2,-1". An empty or unknown SectionLabel matches
    ''' no case and nothing is written.
    ''' </summary>
    Private Sub ChangeSection()
        ' EndEdit commits a cell still being edited, such as a just-typed caption or a
        ' just-clicked flag, so the values read below are current.
        dgColumns.EndEdit()
        Dim row As DataGridViewRow
        Dim sSettings As String = ""
        Select Case SectionLabel.Text
            Case My.Resources.AECCTRT_STR_CLOSURE_SECTION

                For Each row In dgColumns.Rows
                    If row.Cells.Count >= 3 Then
                        ' Converting the cell value to Boolean turns an empty cell (Nothing) into
                        ' False, so a field without a flag is stored as hidden.
                        Dim bChecked As Boolean = row.Cells(2).Value
                        ' A row its Edit method left blank has no column name, matches no case
                        ' below and is skipped.
                        Dim sName As String = CStr(row.Cells(0).Value)
                        If sName = My.Resources.AECCTRT_STR_CLOSURE_LENGTH Then
                            If bChecked Then : sSettings = sSettings & "1,"
                            Else : sSettings = sSettings & "-1,"
                            End If
                            ' The caption is kept in its own setting, apart from the codes list,
                            ' so moving a row changes only closureFields while the caption moves
                            ' with its field.
                            My.Settings.closureLength = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_CLOSURE_ERROR Then
                            If bChecked Then : sSettings = sSettings & "2,"
                            Else : sSettings = sSettings & "-2,"
                            End If
                            My.Settings.closureError = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_ERROR_PART Then
                            If bChecked Then : sSettings = sSettings & "3,"
                            Else : sSettings = sSettings & "-3,"
                            End If
                            My.Settings.closurePart = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_CLOSURE_NORTH Then
                            If bChecked Then : sSettings = sSettings & "4,"
                            Else : sSettings = sSettings & "-4,"
                            End If
                            My.Settings.closureNorth = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_CLOSURE_EAST Then
                            If bChecked Then : sSettings = sSettings & "5,"
                            Else : sSettings = sSettings & "-5,"
                            End If
                            My.Settings.closureEast = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_CLOSURE_DIRECTION Then
                            If bChecked Then : sSettings = sSettings & "6,"
                            Else : sSettings = sSettings & "-6,"
                            End If
                            My.Settings.closureDirection = row.Cells(1).Value.ToString
                        End If

                    End If
                Next row

                ' Every code is followed by a comma while building, so the last comma is trimmed;
                ' with no recognised rows the result is an empty string.
                sSettings = sSettings.TrimEnd(",")
                My.Settings.closureFields = sSettings
            ' Same encoding with codes 1 to 5 into pointOrder. The point-of-beginning and
            ' point-of-closure rows take codes 1 and 2, which buttonPreview_Click draws as rows
            ' rather than columns.
            Case My.Resources.AECCTRT_STR_POINT_SECTION

                For Each row In dgColumns.Rows
                    If row.Cells.Count >= 3 Then
                        Dim bChecked As Boolean = row.Cells(2).Value
                        Dim sName As String = CStr(row.Cells(0).Value)
                        If sName = My.Resources.AECCTRT_STR_POINT_OF_BEGINNING Then
                            If bChecked Then : sSettings = sSettings & "1,"
                            Else : sSettings = sSettings & "-1,"
                            End If
                            My.Settings.pointPOB = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_POINT_OF_CLOSURE Then
                            If bChecked Then : sSettings = sSettings & "2,"
                            Else : sSettings = sSettings & "-2,"
                            End If
                            My.Settings.pointPOC = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_POINT_NAME Then
                            If bChecked Then : sSettings = sSettings & "3,"
                            Else : sSettings = sSettings & "-3,"
                            End If
                            My.Settings.pointName = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_NORTHING Then
                            If bChecked Then : sSettings = sSettings & "4,"
                            Else : sSettings = sSettings & "-4,"
                            End If
                            My.Settings.pointNorthing = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_EASTING Then
                            If bChecked Then : sSettings = sSettings & "5,"
                            Else : sSettings = sSettings & "-5,"
                            End If
                            My.Settings.pointEasting = row.Cells(1).Value.ToString
                        End If

                    End If
                Next row

                sSettings = sSettings.TrimEnd(",")
                My.Settings.pointOrder = sSettings
            ' Input fields use codes 1 to 6 into inputOrder. The SIDE, ANGLE and DISTANCE names
            ' are shared with the traverse and adjustment sections, so only SectionLabel decides
            ' which settings these rows update.
            Case My.Resources.AECCTRT_STR_INPUT_SECTION

                For Each row In dgColumns.Rows
                    If row.Cells.Count >= 3 Then
                        Dim bChecked As Boolean = row.Cells(2).Value
                        Dim sName As String = CStr(row.Cells(0).Value)
                        If sName = My.Resources.AECCTRT_STR_SIDE Then
                            If bChecked Then : sSettings = sSettings & "1,"
                            Else : sSettings = sSettings & "-1,"
                            End If
                            My.Settings.inputSide = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_ANGLE Then
                            If bChecked Then : sSettings = sSettings & "2,"
                            Else : sSettings = sSettings & "-2,"
                            End If
                            My.Settings.inputAngle = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_DISTANCE Then
                            If bChecked Then : sSettings = sSettings & "3,"
                            Else : sSettings = sSettings & "-3,"
                            End If
                            My.Settings.inputDistance = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_RADIUS Then
                            If bChecked Then : sSettings = sSettings & "4,"
                            Else : sSettings = sSettings & "-4,"
                            End If
                            My.Settings.inputRadius = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_DELTA Then
                            If bChecked Then : sSettings = sSettings & "5,"
                            Else : sSettings = sSettings & "-5,"
                            End If
                            My.Settings.inputDelta = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_DESCRIPTION Then
                            If bChecked Then : sSettings = sSettings & "6,"
                            Else : sSettings = sSettings & "-6,"
                            End If
                            My.Settings.inputDescription = row.Cells(1).Value.ToString
                        End If
                    End If
                Next row

                sSettings = sSettings.TrimEnd(",")
                My.Settings.inputOrder = sSettings
            ' Traverse numbering differs from input: DIRECTION is 2, ANGLE 3, DISTANCE 4,
            ' NORTHINGY 5 and EASTINGX 6. Each section's codes must therefore match those of its
            ' own Edit method.
            Case My.Resources.AECCTRT_STR_TRAVERSE_SECTION

                For Each row In dgColumns.Rows
                    If row.Cells.Count >= 3 Then
                        Dim bChecked As Boolean = row.Cells(2).Value
                        Dim sName As String = CStr(row.Cells(0).Value)
                        If sName = My.Resources.AECCTRT_STR_SIDE Then
                            If bChecked Then : sSettings = sSettings & "1,"
                            Else : sSettings = sSettings & "-1,"
                            End If
                            My.Settings.traverseSide = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_DIRECTION Then
                            If bChecked Then : sSettings = sSettings & "2,"
                            Else : sSettings = sSettings & "-2,"
                            End If
                            My.Settings.traverseDirection = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_ANGLE Then
                            If bChecked Then : sSettings = sSettings & "3,"
                            Else : sSettings = sSettings & "-3,"
                            End If
                            My.Settings.traverseAngle = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_DISTANCE Then
                            If bChecked Then : sSettings = sSettings & "4,"
                            Else : sSettings = sSettings & "-4,"
                            End If
                            My.Settings.traverseDistance = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_NORTHINGY Then
                            If bChecked Then : sSettings = sSettings & "5,"
                            Else : sSettings = sSettings & "-5,"
                            End If
                            My.Settings.traverseNorth = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_EASTINGX Then
                            If bChecked Then : sSettings = sSettings & "6,"
                            Else : sSettings = sSettings & "-6,"
                            End If
                            My.Settings.traverseEast = row.Cells(1).Value.ToString
                        End If

                    End If
                Next row

                sSettings = sSettings.TrimEnd(",")
                My.Settings.traverseOrder = sSettings

            ' Adjustment uses codes 1 to 9. The row named by the ANGLE resource is stored in
            ' adjustmentBearing, and EditAdjustment reads it back from there.
            Case My.Resources.AECCTRT_STR_ADJUSTMENT_SECTION

                For Each row In dgColumns.Rows
                    If row.Cells.Count >= 3 Then
                        Dim bChecked As Boolean = row.Cells(2).Value
                        Dim sName As String = CStr(row.Cells(0).Value)
                        If sName = My.Resources.AECCTRT_STR_SIDE Then
                            If bChecked Then : sSettings = sSettings & "1,"
                            Else : sSettings = sSettings & "-1,"
                            End If
                            My.Settings.adjustmentSide = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_ANGLE Then
                            If bChecked Then : sSettings = sSettings & "2,"
                            Else : sSettings = sSettings & "-2,"
                            End If
                            My.Settings.adjustmentBearing = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_DISTANCE Then
                            If bChecked Then : sSettings = sSettings & "3,"
                            Else : sSettings = sSettings & "-3,"
                            End If
                            My.Settings.adjustmentDistance = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_DELTAY Then
                            If bChecked Then : sSettings = sSettings & "4,"
                            Else : sSettings = sSettings & "-4,"
                            End If
                            My.Settings.adjustmentDeltaY = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_DELTAX Then
                            If bChecked Then : sSettings = sSettings & "5,"
                            Else : sSettings = sSettings & "-5,"
                            End If
                            My.Settings.adjustmentDeltaX = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_DELTA_ANGLE1 Then
                            If bChecked Then : sSettings = sSettings & "6,"
                            Else : sSettings = sSettings & "-6,"
                            End If
                            My.Settings.adjustmentDeltaA = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_DELTA_DISTANCE Then
                            If bChecked Then : sSettings = sSettings & "7,"
                            Else : sSettings = sSettings & "-7,"
                            End If
                            My.Settings.adjustmentDeltaD = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_ADJUSTMENT_NORTHING Then
                            If bChecked Then : sSettings = sSettings & "8,"
                            Else : sSettings = sSettings & "-8,"
                            End If
                            My.Settings.adjustmentNorthing = row.Cells(1).Value.ToString
                        ElseIf sName = My.Resources.AECCTRT_STR_ADJUSTMENT_EASTING Then
                            If bChecked Then : sSettings = sSettings & "9,"
                            Else : sSettings = sSettings & "-9,"
                            End If
                            My.Settings.adjustmentEasting = row.Cells(1).Value.ToString
                        End If


                    End If
                Next row

                sSettings = sSettings.TrimEnd(",")
                My.Settings.adjustmentOrder = sSettings
        End Select
    End Sub
    ''' <summary>
    ''' Shows the closure section's fields in the grid. Six blank rows are added and filled in the
    ''' order stored in closureFields: each entry's absolute value chooses the field name and stored
    ''' caption, and its sign sets the column 2 flag. For example, "3,-1" fills row 0 with the
    ''' error-part field flagged and row 1 with the length field unflagged, leaving rows 2 to 5
    ''' blank. More than six entries, or an entry CInt cannot convert (such as the single empty
    ''' entry of an empty list), throws; the exception reaches the Try in
    ''' listUsed_SelectedIndexChanged.
    ''' </summary>
    Private Sub EditClosure()
        ' SectionLabel is set first because assigning SectionTitleText raises
        ' SectionTitleText_TextChanged, which picks the title setting to write from SectionLabel.
        SectionLabel.Text = My.Resources.AECCTRT_STR_CLOSURE_SECTION
        SectionTitleText.Text = My.Settings.ClosureTitle
        ' The grid is rebuilt from scratch; ChangeSection has already saved the previous section's
        ' rows.
        dgColumns.Rows.Clear()
        dgColumns.Rows.Add(6)

        Dim Values() As String = Split(My.Settings.closureFields, ",")
        Dim bValue(6) As Boolean
        Dim row As DataGridViewRow
        Dim iSign As Integer

        Dim i As Integer = 0
        For Each sValue As String In Values
            row = dgColumns.Rows(i)
            iSign = CInt(sValue)

            Select Case Math.Abs(CInt(sValue))
                Case 1
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_CLOSURE_LENGTH
                    row.Cells(1).Value = My.Settings.closureLength
                Case 2
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_CLOSURE_ERROR
                    row.Cells(1).Value = My.Settings.closureError
                Case 3
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_ERROR_PART
                    row.Cells(1).Value = My.Settings.closurePart
                Case 4
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_CLOSURE_NORTH
                    row.Cells(1).Value = My.Settings.closureNorth
                Case 5
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_CLOSURE_EAST
                    row.Cells(1).Value = My.Settings.closureEast
                Case 6
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_CLOSURE_DIRECTION
                    row.Cells(1).Value = My.Settings.closureDirection
            End Select
            ' Zero counts as hidden, like any negative code; an entry whose absolute value matches
            ' no case leaves the row unnamed, so ChangeSection skips it.
            If (iSign > 0) Then
                row.Cells(2).Value = True
            Else
                row.Cells(2).Value = False
            End If

            i = i + 1
        Next
    End Sub
    ''' <summary>
    ''' Same scheme as EditClosure, with five rows filled from pointOrder using codes 1 to 5.
    ''' </summary>
    Private Sub EditPoint()
        SectionLabel.Text = My.Resources.AECCTRT_STR_POINT_SECTION
        SectionTitleText.Text = My.Settings.PointTitle
        dgColumns.Rows.Clear()
        dgColumns.Rows.Add(5)

        Dim Values() As String = Split(My.Settings.pointOrder, ",")
        Dim row As DataGridViewRow
        Dim iSign As Integer

        Dim i As Integer = 0
        For Each sValue As String In Values
            row = dgColumns.Rows(i)
            iSign = CInt(sValue)

            Select Case Math.Abs(CInt(sValue))
                Case 1
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_POINT_OF_BEGINNING
                    row.Cells(1).Value = My.Settings.pointPOB
                Case 2
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_POINT_OF_CLOSURE
                    row.Cells(1).Value = My.Settings.pointPOC
                Case 3
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_POINT_NAME
                    row.Cells(1).Value = My.Settings.pointName
                Case 4
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_NORTHING
                    row.Cells(1).Value = My.Settings.pointNorthing
                Case 5
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_EASTING
                    row.Cells(1).Value = My.Settings.pointEasting
            End Select
            If (iSign > 0) Then
                row.Cells(2).Value = True
            Else
                row.Cells(2).Value = False
            End If

            i = i + 1
        Next
    End Sub

    ''' <summary>
    ''' Same scheme with six rows from inputOrder; the names written into column 0 are the ones
    ''' ChangeSection's input case compares against.
    ''' </summary>
    Private Sub EditInput()
        SectionLabel.Text = My.Resources.AECCTRT_STR_INPUT_SECTION
        SectionTitleText.Text = My.Settings.InputTitle
        dgColumns.Rows.Clear()
        dgColumns.Rows.Add(6)

        Dim Values() As String = Split(My.Settings.inputOrder, ",")
        Dim row As DataGridViewRow
        Dim iSign As Integer

        Dim i As Integer = 0
        For Each sValue As String In Values
            row = dgColumns.Rows(i)
            iSign = CInt(sValue)

            Select Case Math.Abs(CInt(sValue))
                Case 1
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_SIDE
                    row.Cells(1).Value = My.Settings.inputSide
                Case 2
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_ANGLE
                    row.Cells(1).Value = My.Settings.inputAngle
                Case 3
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_DISTANCE
                    row.Cells(1).Value = My.Settings.inputDistance
                Case 4
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_RADIUS
                    row.Cells(1).Value = My.Settings.inputRadius
                Case 5
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_DELTA
                    row.Cells(1).Value = My.Settings.inputDelta
                Case 6
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_DESCRIPTION
                    row.Cells(1).Value = My.Settings.inputDescription
            End Select
            If (iSign > 0) Then
                row.Cells(2).Value = True
            Else
                row.Cells(2).Value = False
            End If

            i = i + 1
        Next
    End Sub
    ''' <summary>
    ''' Six rows from traverseOrder. Code 2 is DIRECTION here, whereas in the input section code 2
    ''' is ANGLE, so codes are meaningful only within a section.
    ''' </summary>
    Private Sub EditTraverse()
        SectionLabel.Text = My.Resources.AECCTRT_STR_TRAVERSE_SECTION
        SectionTitleText.Text = My.Settings.TraverseTitle
        dgColumns.Rows.Clear()
        dgColumns.Rows.Add(6)

        Dim Values() As String = Split(My.Settings.traverseOrder, ",")
        Dim row As DataGridViewRow
        Dim iSign As Integer

        Dim i As Integer = 0
        For Each sValue As String In Values
            row = dgColumns.Rows(i)
            iSign = CInt(sValue)

            Select Case Math.Abs(CInt(sValue))

                Case 1
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_SIDE
                    row.Cells(1).Value = My.Settings.traverseSide
                Case 2
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_DIRECTION
                    row.Cells(1).Value = My.Settings.traverseDirection
                Case 3
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_ANGLE
                    row.Cells(1).Value = My.Settings.traverseAngle
                Case 4
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_DISTANCE
                    row.Cells(1).Value = My.Settings.traverseDistance
                Case 5
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_NORTHINGY
                    row.Cells(1).Value = My.Settings.traverseNorth
                Case 6
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_EASTINGX
                    row.Cells(1).Value = My.Settings.traverseEast
            End Select
            If (iSign > 0) Then
                row.Cells(2).Value = True
            Else
                row.Cells(2).Value = False
            End If

            i = i + 1
        Next
    End Sub

    ''' <summary>
    ''' Nine rows from adjustmentOrder, one per adjustment code; code 2 shows the ANGLE name with
    ''' the caption kept in adjustmentBearing.
    ''' </summary>
    Private Sub EditAdjustment()
        SectionLabel.Text = My.Resources.AECCTRT_STR_ADJUSTMENT_SECTION
        SectionTitleText.Text = My.Settings.AdjustmentTitle
        dgColumns.Rows.Clear()
        dgColumns.Rows.Add(9)

        Dim Values() As String = Split(My.Settings.adjustmentOrder, ",")
        Dim row As DataGridViewRow
        Dim iSign As Integer
        Dim i As Integer = 0

        For Each sValue As String In Values
            row = dgColumns.Rows(i)
            iSign = CInt(sValue)

            Select Case Math.Abs(CInt(sValue))
                Case 1
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_SIDE
                    row.Cells(1).Value = My.Settings.adjustmentSide
                Case 2
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_ANGLE
                    row.Cells(1).Value = My.Settings.adjustmentBearing
                Case 3
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_DISTANCE
                    row.Cells(1).Value = My.Settings.adjustmentDistance
                Case 4
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_DELTAY
                    row.Cells(1).Value = My.Settings.adjustmentDeltaY
                Case 5
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_DELTAX
                    row.Cells(1).Value = My.Settings.adjustmentDeltaX
                Case 6
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_DELTA_ANGLE1
                    row.Cells(1).Value = My.Settings.adjustmentDeltaA
                Case 7
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_DELTA_DISTANCE
                    row.Cells(1).Value = My.Settings.adjustmentDeltaD
                Case 8
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_ADJUSTMENT_NORTHING
                    row.Cells(1).Value = My.Settings.adjustmentNorthing
                Case 9
                    row.Cells(0).Value = My.Resources.AECCTRT_STR_ADJUSTMENT_EASTING
                    row.Cells(1).Value = My.Settings.adjustmentEasting
            End Select
            If (iSign > 0) Then
                row.Cells(2).Value = True
            Else
                row.Cells(2).Value = False
            End If

            i = i + 1
        Next
    End Sub

    ''' <summary>
    ''' Builds an HTML sketch of the stored layout and shows it in WebBrowser1. It reads only
    ''' My.Settings, so ChangeSection runs first to write pending grid edits. Sections appear in
    ''' ReportSections order under an h1 report title, each with its h2 section title. Only positive
    ''' (shown) field codes match the string cases, so hidden fields are left out, and every cell
    ''' uses the stored caption. Titles and captions are inserted into the HTML exactly as stored.
    ''' </summary>
    Private Sub buttonPreview_Click(sender As Object, e As EventArgs) Handles buttonPreview.Click
        ChangeSection()
        Dim sHTML As String = ""

        sHTML = sHTML & "<h1>" & My.Settings.ReportTitle & "</h1>"

        For Each reportSection As String In Split(My.Settings.ReportSections, ",")
            Dim sTable As String
            Select Case reportSection
                ' Closure fields become rows: each shown field adds its caption and an empty cell
                ' beside it, in stored order.
                Case "1"
                    sTable = ""
                    sTable = sTable & "<h2>" & My.Settings.ClosureTitle & "</h2>"
                    sTable = sTable & "<table  border=""1"" cellspacing=""0"" width=""100%"">"
                    Dim cColumns As New Collection
                    Dim sValue As String
                    For Each sValue In Split(My.Settings.closureFields, ",")
                        sTable = sTable & "<tr>"
                        Select Case sValue
                            Case "1"
                                sTable = sTable & "<td>" & My.Settings.closureLength & "</td>"
                                sTable = sTable & "<td width=""50%"">&nbsp</td>"
                            Case "2"
                                sTable = sTable & "<td>" & My.Settings.closureError & "</td>"
                                sTable = sTable & "<td>&nbsp</td>"
                            Case "3"
                                sTable = sTable & "<td>" & My.Settings.closurePart & "</td>"
                                sTable = sTable & "<td>&nbsp</td>"
                            Case "4"
                                sTable = sTable & "<td>" & My.Settings.closureNorth & "</td>"
                                sTable = sTable & "<td>&nbsp</td>"
                            Case "5"
                                sTable = sTable & "<td>" & My.Settings.closureEast & "</td>"
                                sTable = sTable & "<td>&nbsp</td>"
                            Case "6"
                                sTable = sTable & "<td>" & My.Settings.closureDirection & "</td>"
                                sTable = sTable & "<td>&nbsp</td>"
                        End Select
                    Next
                    sTable = sTable & "</tr>"
                    sTable = sTable & "</table>"
                    sHTML = sHTML & sTable

                ' Point fields are split in two. Name, northing and easting (codes 3 to 5) become
                ' column headers after an empty corner cell and are counted in iCount. The point
                ' of beginning and closure (codes 1 and 2) become labelled rows padded with iCount
                ' empty cells. For example, "1,-2,3,4" gives headers blank, name and northing,
                ' plus one beginning row with two empty cells.
                Case "2"
                    sTable = ""
                    sTable = sTable + "<h2>" & My.Settings.PointTitle & "</h2>"
                    sTable = sTable + "<table  border=""1"" cellspacing=""0"" width=""100%"">"
                    Dim sValue As String = ""
                    Dim sFields As String() = Split(My.Settings.pointOrder, ",")

                    sTable = sTable & "<th>&nbsp</th>"
                    Dim iCount As Integer = 0
                    Dim bShowPOC As Boolean = False
                    For Each sValue In sFields
                        Select Case sValue
                            Case "1" : bShowPOC = True
                            Case "2" : bShowPOC = True
                            Case "3" : sTable = sTable & "<th>" & My.Settings.pointName & "</th>" : iCount = iCount + 1
                            Case "4" : sTable = sTable & "<th>" & My.Settings.pointNorthing & "</th>" : iCount = iCount + 1
                            Case "5" : sTable = sTable & "<th>" & My.Settings.pointEasting & "</th>" : iCount = iCount + 1
                        End Select
                    Next
                    Dim i As Integer

                    ' The second pass runs only when a beginning or closure code is shown and
                    ' keeps those rows in their stored order.
                    If bShowPOC Then
                        For Each sValue In sFields
                            Select Case sValue
                                Case "1"
                                    sTable = sTable & "<tr>" & "<td>" & My.Settings.pointPOB & "</td>"
                                    For i = 1 To iCount
                                        sTable = sTable & "<td>&nbsp</td>"
                                    Next
                                    sTable = sTable & "</tr>"
                                Case "2"
                                    sTable = sTable & "<tr>" & "<td>" & My.Settings.pointPOC & "</td>"
                                    For i = 1 To iCount
                                        sTable = sTable & "<td>&nbsp</td>"
                                    Next
                                    sTable = sTable & "</tr>"
                            End Select
                        Next
                    End If

                    sTable = sTable & "</table>"
                    ' With no shown point field at all, the table is dropped and only the section
                    ' heading remains.
                    If (iCount = 0 AndAlso Not bShowPOC) Then
                        sTable = "<h2>" & My.Settings.PointTitle & "</h2>"
                    End If

                    sHTML = sHTML & sTable

                ' Input fields become a single header row of shown captions in stored order; no
                ' data rows are drawn.
                Case "3"
                    sTable = ""
                    sTable = sTable + "<h2>" & My.Settings.InputTitle & "</h2>"
                    sTable = sTable + "<table  border=""1"" cellspacing=""0"" width=""100%"">"
                    Dim sValue As String = ""
                    Dim sFields As String() = Split(My.Settings.inputOrder, ",")

                    sTable = sTable & "<tr>"
                    For Each sValue In sFields
                        Select Case sValue
                            Case "1" : sTable = sTable & "<th>" & My.Settings.inputSide & "</th>"
                            Case "2" : sTable = sTable & "<th>" & My.Settings.inputAngle & "</th>"
                            Case "3" : sTable = sTable & "<th>" & My.Settings.inputDistance & "</th>"
                            Case "4" : sTable = sTable & "<th>" & My.Settings.inputRadius & "</th>"
                            Case "5" : sTable = sTable & "<th>" & My.Settings.inputDelta & "</th>"
                            Case "6" : sTable = sTable & "<th>" & My.Settings.inputDescription & "</th>"
                        End Select
                    Next
                    sTable = sTable & "</tr>"


                    sTable = sTable & "</table>"

                    sHTML = sHTML & sTable
                ' Traverse fields, like adjustment fields below, are listed as header cells only,
                ' in stored order.
                Case "4"
                    sTable = ""
                    sTable = sTable + "<h2>" & My.Settings.TraverseTitle & "</h2>"
                    sTable = sTable + "<table  border=""1"" cellspacing=""0"" width=""100%"">"
                    Dim sValue As String = ""
                    Dim sFields As String() = Split(My.Settings.traverseOrder, ",")

                    For Each sValue In sFields
                        Select Case sValue
                            Case "1" : sTable = sTable & "<th>" & My.Settings.traverseSide & "</th>"
                            Case "2" : sTable = sTable & "<th>" & My.Settings.traverseDirection & "</th>"
                            Case "3" : sTable = sTable & "<th>" & My.Settings.traverseAngle & "</th>"
                            Case "4" : sTable = sTable & "<th>" & My.Settings.traverseDistance & "</th>"
                            Case "5" : sTable = sTable & "<th>" & My.Settings.traverseNorth & "</th>"
                            Case "6" : sTable = sTable & "<th>" & My.Settings.traverseEast & "</th>"
                        End Select
                    Next
                    sTable = sTable & "</tr>"

                    sTable = sTable & "</table>"
                    sHTML = sHTML & sTable
                Case "5"
                    sTable = ""
                    sTable = sTable + "<h2>" & My.Settings.AdjustmentTitle & "</h2>"
                    sTable = sTable + "<table  border=""1"" cellspacing=""0"" width=""100%"">"
                    Dim sValue As String = ""
                    Dim sFields As String() = Split(My.Settings.adjustmentOrder, ",")

                    For Each sValue In sFields
                        Select Case sValue
                            Case "1" : sTable = sTable & "<th>" & My.Settings.adjustmentSide & "</th>"
                            Case "2" : sTable = sTable & "<th>" & My.Settings.adjustmentBearing & "</th>"
                            Case "3" : sTable = sTable & "<th>" & My.Settings.adjustmentDistance & "</th>"
                            Case "4" : sTable = sTable & "<th>" & My.Settings.adjustmentDeltaY & "</th>"
                            Case "5" : sTable = sTable & "<th>" & My.Settings.adjustmentDeltaX & "</th>"
                            Case "6" : sTable = sTable & "<th>" & My.Settings.adjustmentDeltaA & "</th>"
                            Case "7" : sTable = sTable & "<th>" & My.Settings.adjustmentDeltaD & "</th>"
                            Case "8" : sTable = sTable & "<th>" & My.Settings.adjustmentNorthing & "</th>"
                            Case "9" : sTable = sTable & "<th>" & My.Settings.adjustmentEasting & "</th>"
                        End Select
                    Next
                    sTable = sTable & "</tr>"

                    sTable = sTable & "</table>"
                    sHTML = sHTML & sTable
            End Select
        Next reportSection
        ' Assigning DocumentText loads the built string into the browser control for display.
        WebBrowser1.DocumentText = sHTML
    End Sub

    ''' <summary>
    ''' Moves the current grid row up by swapping all three cell values with the row above instead
    ''' of moving row objects. It then makes the row above current, so repeated clicks keep moving
    ''' the same field. For example, with the current row at index 2, rows 1 and 2 exchange name,
    ''' caption and flag, and the caption cell of row 1 becomes current. ChangeSection then stores
    ''' the new order. With no current row, the Index access throws and the Catch ignores the click.
    ''' </summary>
    Private Sub buttonRowUp_Click(sender As Object, e As EventArgs) Handles buttonRowUp.Click
        Try
            Dim row, row2 As DataGridViewRow
            Dim iIndex As Integer = dgColumns.CurrentRow.Index
            Dim sValue As Object
            Dim iValue As Object
            ' A pending edit is committed before copying, so the swap carries the edited value
            ' rather than the old one.
            dgColumns.EndEdit()
            If iIndex > 0 Then
                row = dgColumns.Rows(iIndex - 1)
                row2 = dgColumns.CurrentRow
                row2.Selected = False

                For i As Integer = 0 To 2
                    sValue = row.Cells(i).Value
                    iValue = row2.Cells(i).Value

                    row.Cells(i).Value = iValue
                    row2.Cells(i).Value = sValue
                Next
                row.Selected = True

                ' CurrentRow follows CurrentCell, so this is what makes the next click act on the
                ' field just moved; setting Selected alone would not.
                dgColumns.CurrentCell = row.Cells(1)

                ChangeSection()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of buttonRowUp_Click; the last row, at index RowCount - 1, has no row below and is
    ''' left alone.
    ''' </summary>
    Private Sub buttonRowDown_Click(sender As Object, e As EventArgs) Handles buttonRowDown.Click
        Try
            Dim row, row2 As DataGridViewRow
            Dim iIndex As Integer = dgColumns.CurrentRow.Index
            Dim sValue As Object
            Dim iValue As Object
            dgColumns.EndEdit()
            If iIndex < (dgColumns.RowCount - 1) Then
                row = dgColumns.Rows(iIndex + 1)
                row2 = dgColumns.CurrentRow
                row2.Selected = False

                For i As Integer = 0 To 2
                    sValue = row.Cells(i).Value
                    iValue = row2.Cells(i).Value

                    row.Cells(i).Value = iValue
                    row2.Cells(i).Value = sValue
                Next
                row.Selected = True

                dgColumns.CurrentCell = row.Cells(1)

                ChangeSection()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A click on a cell's content, such as the flag, stores the section at once; ChangeSection's
    ''' EndEdit commits the click before the flag is read.
    ''' </summary>
    Private Sub dgColumns_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgColumns.CellContentClick
        ChangeSection()
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub

    ''' <summary>
    ''' Runs after the constructor has filled both lists, so the add and remove buttons start
    ''' disabled when their source list is empty.
    ''' </summary>
    Private Sub ReportLayoutForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        If (listAvailable.Items.Count = 0) Then
            buttonAdd.Enabled = False
        End If
        If (listUsed.Items.Count = 0) Then
            buttonRemove.Enabled = False
            dgColumns.Rows.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Each keystroke stores the trimmed title. A blank or whitespace-only box is ignored, so the
    ''' setting keeps the last non-blank title until SaveSettings copies the raw box text.
    ''' </summary>
    Private Sub ReportTitleText_TextChanged(sender As Object, e As EventArgs) Handles ReportTitleText.TextChanged
        Dim sTitle As String = ReportTitleText.Text
        sTitle = sTitle.Trim()
        If String.IsNullOrEmpty(sTitle) Then Exit Sub
        My.Settings.ReportTitle = sTitle
    End Sub

    ''' <summary>
    ''' Stores the section title for the section shown, ignoring blank titles as for the report
    ''' title. The label is compared with fixed English text rather than with the resource strings
    ''' the Edit methods assign, so a SectionLabel other than these five texts stores nothing.
    ''' </summary>
    Private Sub SectionTitleText_TextChanged(sender As Object, e As EventArgs) Handles SectionTitleText.TextChanged
        Dim sTitle As String = SectionTitleText.Text
        sTitle = sTitle.Trim()
        If (String.IsNullOrEmpty(sTitle)) Then Exit Sub
        Select Case SectionLabel.Text
            Case "Closure Section"
                My.Settings.ClosureTitle = sTitle
            Case "Point Section"
                My.Settings.PointTitle = sTitle
            Case "Input Section"
                My.Settings.InputTitle = sTitle
            Case "Traverse Section"
                My.Settings.TraverseTitle = sTitle
            Case "Adjustment Section"
                My.Settings.AdjustmentTitle = sTitle
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Lays the controls out from the report title box and the OK button. The two section lists
    ''' share the title box width minus the add button, each less 5 pixels: a 600-wide box with a
    ''' 40-wide button gives lists 275 wide, with listUsed's right edge aligned to the box's.
    ''' Divisions yield Double values that are rounded when assigned to the Integer properties.
    ''' </summary>
    Private Sub ReportLayoutForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        listAvailable.Width = (ReportTitleText.Width - buttonAdd.Width) / 2 - 5
        listUsed.Left = ReportTitleText.Right - listAvailable.Width
        listUsed.Width = listAvailable.Width
        buttonAdd.Left = listAvailable.Right + 5
        buttonRemove.Left = buttonAdd.Left
        ' The grid takes 18/51 of the height between the row-move buttons and OK, so 510 pixels
        ' gives it 180. The browser fills the rest below it, keeping 8 pixels from the grid and
        ' from the OK button.
        dgColumns.Height = ((buttonOK.Top - buttonRowUp.Top) * 18) / 51
        WebBrowser1.Top = dgColumns.Bottom + 8
        WebBrowser1.Height = buttonOK.Top - WebBrowser1.Top - 8
        ' Preview is centred on the form width, with OK to its left and Cancel to its right, each
        ' 8 pixels away.
        buttonPreview.Left = Me.Width / 2 - buttonPreview.Width / 2
        buttonOK.Left = buttonPreview.Left - 8 - buttonOK.Width
        buttonCancel.Left = buttonPreview.Right + 8
    End Sub
End Class
