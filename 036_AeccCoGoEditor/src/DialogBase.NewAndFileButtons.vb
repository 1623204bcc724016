' Runs the coordinate geometry editor dialog and handles its New, Open, Save and Save As buttons.
' The constructor creates the report form, settings form and Traverse object, then seeds the point
' and scale/rotate grids and reads precision from the drawing's ambient settings. New and Open ask
' before discarding data and reset everything through ClearGrid. The two dialog helpers write the
' chosen path back through a ByRef argument, so g_txtTrvFilename holds the current file between
' saves. Open sends the file to ReadOldFile or ReadNewFile depending on its extension.
Imports System.IO

Imports Autodesk.Civil
Imports Autodesk.Civil.ApplicationServices
Imports Autodesk.Civil.Settings
Imports Autodesk.AECC.Interop.UiLand

Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core

Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices

Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form

    'Added declaration for precision settings

    Public Sub New()

        MyBase.New()

        ' Any failure in the setup below is only reported through PrintError, and the remaining
        ' steps are skipped.
        Try

            InitializeComponent()

            g_reportForm = New TraverseReports
            g_settingsForm = New SettingsForm

            g_oidPolyline = Nothing
            g_formatCoordXY = g_settingsForm.cboCoordXY.Text
            g_formatDist = g_settingsForm.cboDistance.Text
            ' SelectedIndex gives the position of the selected item, not its text, and is -1 when
            ' nothing is selected.
            g_formatAnglePrec = g_settingsForm.cboAngle.SelectedIndex()
            g_formatDirectionPrec = g_settingsForm.cboDirection.SelectedIndex()

            gridTraverseData.RowHeadersWidth = 25
            g_Traverse = New Traverse
            g_Traverse.SetHost(Me)

            ZoomDropDownList.DefaultItem = ZoomExtentsToolStripMenuItem
            ZoomDropDownList.Image = ZoomExtentsToolStripMenuItem.Image
            ZoomDropDownList.ToolTipText = ZoomExtentsToolStripMenuItem.ToolTipText

            ' Row 0 is the point of beginning and row 1 is the point of closure. ClearGrid relies
            ' on these two row indices.
            dataGridPoints.Rows.Add(2)
            ScaleRotateDataGridView.Rows.Add(1)
            ScaleRotateDataGridView_SetRowColor(Color.LightGray)

            dataGridPoints.Item(0, 0).Value = My.Resources.AECCTRT_STR_POINT_OF_BEGINNING
            dataGridPoints.Item(0, 1).Value = My.Resources.AECCTRT_STR_POINT_OF_CLOSURE
            ' Editing starts in column 1, because column 0 holds the fixed row labels.
            dataGridPoints.CurrentCell = dataGridPoints.Item(1, 0)

            ' ClearGrid uses g_Traverse and the rows added above, so it has to run after them.
            ClearGrid()

            ' The drawing's ambient precision is read after ClearGrid. It feeds separate globals
            ' from the g_format values taken from the settings form.
            Dim s As SettingsAmbient = CivilApplication.ActiveDocument.Settings.DrawingSettings.AmbientSettings
            g_sCoordFormat = setPrecision(s.Coordinate.Precision.Value)
            g_sDistFormat = setPrecision(s.Distance.Precision.Value)
            g_iDirection = s.Direction.Precision.Value
            g_iAngle = s.Angle.Precision.Value

        Catch
            PrintError("error: new dialog base")
        End Try

    End Sub

    ''' <summary>
    ''' These start as identity values: scale 1 and rotation 0.
    ''' </summary>
    Public g_dblScaleFactor As Double = 1.0
    Public g_dblRotationAngle As Double = 0.0

    Private g_bMouseClicked As Boolean = False
    Private g_bNewRow As Boolean = False
    Private g_iLastRow As Integer = 0
    Private g_iLastColumn As Integer = 0
    Private g_bSuspendUpdate As Boolean = False
    Private g_bDataGridChanged As Boolean = False

    Private Sub DialogBase_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The drawn traverse is removed and the screen repainted, so nothing from the editor stays
        ' visible after the form closes.
        g_Traverse.EraseTraverse(False)
        Core.Application.UpdateScreen()
    End Sub

    Private Function FileSaveAsDialog(ByRef strTraverseFilename As String) As Boolean
        Dim file As FileInfo
        ' The start folder is the current traverse file's folder, otherwise the drawing's folder,
        ' otherwise c:\ when the drawing has no file name yet.
        If strTraverseFilename <> "" Then
            file = New FileInfo(strTraverseFilename)
            SaveFileDialog1.InitialDirectory = file.DirectoryName
        Else
            Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
            If doc.Database.Filename = "" Then
                SaveFileDialog1.InitialDirectory = "c:\"
            Else
                file = New FileInfo(doc.Database.Filename)
                SaveFileDialog1.InitialDirectory = file.DirectoryName
            End If
        End If
        ' .trvx is listed first, so it is the default filter.
        SaveFileDialog1.Filter = My.Resources.AECCTRT_STR_TRAVERSE_X_FILES & " (*.trvx)|*.trvx|" & My.Resources.AECCTRT_STR_TRAVERSE_FILES & " (*.trv)|*.trv"
        SaveFileDialog1.Title = My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR
        ' If the user types a name without an extension, the extension of the selected filter is
        ' added.
        SaveFileDialog1.AddExtension = True

        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The path goes back through ByRef into the caller's variable. If the dialog is
            ' cancelled, the variable is left unchanged.
            strTraverseFilename = SaveFileDialog1.FileName.ToString()
            Dim fi As New FileInfo(strTraverseFilename)
            Me.Text = My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR & " - " & fi.Name
            Return True
        End If
        Return False
    End Function

    Private Sub SaveAsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsButton.Click
        ' Save As always prompts. Because the path is stored, a later Save reuses it without
        ' asking.
        If FileSaveAsDialog(g_txtTrvFilename) Then
            g_Traverse.Save(g_txtTrvFilename)
        End If
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        Try
            ' An empty name means nothing has been saved or opened yet. Cancelling the dialog then
            ' exits without saving.
            If g_txtTrvFilename = "" Then
                If Not FileSaveAsDialog(g_txtTrvFilename) Then
                    Exit Sub
                End If
            End If
            g_Traverse.Save(g_txtTrvFilename)
        Catch
            PrintError("save button")
        End Try
    End Sub

    Private Function FileOpenDialog(ByRef strTraverseFilename As String) As Boolean
        Dim file As FileInfo
        OpenFileDialog1.Title = My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR
        OpenFileDialog1.Filter = My.Resources.AECCTRT_STR_TRAVERSE_X_FILES & " (*.trvx)|*.trvx|" & My.Resources.AECCTRT_STR_TRAVERSE_FILES & " (*.trv)|*.trv"
        OpenFileDialog1.FileName = strTraverseFilename

        If strTraverseFilename <> "" Then
            file = New FileInfo(strTraverseFilename)
            OpenFileDialog1.InitialDirectory = file.DirectoryName
        Else
            Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
            ' For an unsaved drawing the file name is empty, FileInfo throws, and the dialog falls
            ' back to c:\.
            Try
                file = New FileInfo(doc.Database.Filename)
                OpenFileDialog1.InitialDirectory = file.DirectoryName
            Catch
                OpenFileDialog1.InitialDirectory = "c:\"
            End Try
        End If
        OpenFileDialog1.Multiselect = False

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strTraverseFilename = OpenFileDialog1.FileName.ToString()
            file = New FileInfo(strTraverseFilename)
            Me.Text = My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR & " - " & file.Name
            Return True
        End If
        Return False
    End Function

    Private Sub ClearGrid()

        Try

            g_txtTrvFilename = ""
            ' The flag is set only while the cell values are being reset and is lowered before the
            ' title and the traverse are reset.
            g_bClearing = True

            gridTraverseData.Rows.Clear()

            ' Pending edits are committed first, so the reset values below replace any text still
            ' being typed.
            dataGridPoints.EndEdit()
            ' Columns 1, 3 and 4 of both point rows are emptied, while the labels in column 0
            ' stay.
            dataGridPoints.Item(1, 0).Value = ""
            dataGridPoints.Item(1, 1).Value = ""
            dataGridPoints.Item(3, 0).Value = ""
            dataGridPoints.Item(3, 1).Value = ""
            dataGridPoints.Item(4, 0).Value = ""
            dataGridPoints.Item(4, 1).Value = ""

            ScaleRotateDataGridView.EndEdit()
            ' Column 0 is unchecked, the scale becomes 1.000 and the rotation 0.000000. Columns 3
            ' and 5 are not touched.
            ScaleRotateDataGridView.Item(0, 0).Value = False
            ScaleRotateDataGridView.Item(1, 0).Value = "1.000"
            ScaleRotateDataGridView.Item(2, 0).Value = ""
            ScaleRotateDataGridView.Item(4, 0).Value = ""
            ScaleRotateDataGridView.Item(6, 0).Value = "0.000000"


            g_bClearing = False

            Me.Text = My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR

            ' The drawn traverse is erased before fillTraverseList(0) rebuilds the list.
            g_Traverse.EraseTraverse(False)

            ' Reset Data Grid
            fillTraverseList(0)

        Catch
            PrintError("error ClearGrid")
        End Try
    End Sub

    Private Sub NewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton.Click
        Try
            ' A row count of one or less is treated as no data, so New does nothing at all in that
            ' case.
            If gridTraverseData.RowCount > 1 Then
                If MsgBox(My.Resources.AECCTRT_STR_EXISTING_DATA_LOST & vbCrLf & My.Resources.AECCTRT_STR_DO_YOU_CONTINUE, MsgBoxStyle.YesNo, My.Resources.AECCTRT_STR_NEW_TRAVERSE) = MsgBoxResult.Yes Then
                    ClearGrid()
                End If
            End If
        Catch
            PrintError("error new button")
        End Try
    End Sub

    Private Sub OpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click
        Try
            ' The prompt also appears when a file name is set but the grid holds no rows.
            If Trim(g_txtTrvFilename) <> "" OrElse gridTraverseData.RowCount > 1 Then
                If MsgBox(My.Resources.AECCTRT_STR_EXISTING_DATA_LOST & vbCrLf & My.Resources.AECCTRT_STR_DO_YOU_CONTINUE, MsgBoxStyle.YesNo, My.Resources.AECCTRT_STR_LOAD_TRAVERSE_FROM_FILE) <> MsgBoxResult.Yes Then
                    Exit Sub    ' Stop loading file
                End If
            End If

            ' Clearing before the dialog also empties g_txtTrvFilename, so the dialog opens in the
            ' drawing's folder. If the dialog is cancelled, the editor stays empty.
            ClearGrid()
            If Not FileOpenDialog(g_txtTrvFilename) Then
                g_reportForm.SetTxtOutput(My.Resources.AECCTRT_STR_TRAVERSE_FILE_NAME_NOT_GIVEN)
                Exit Sub
            End If

            Dim File As New FileInfo(g_txtTrvFilename)
            ' The extension is compared in lower case, so .TRV also goes to ReadOldFile. Every
            ' other extension, including .trvx, goes to ReadNewFile.
            If File.Extension.ToLower() = ".trv" Then
                ReadOldFile()
            Else
                ReadNewFile()
            End If
        Catch
            PrintError("open file")
        End Try
    End Sub

End Class
