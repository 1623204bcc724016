' Edits the plugin's saved settings: precision choices for coordinates, distances, directions and
' angles, ACI colors for temporary graphics, three draw toggles, and the chain, traverse and
' side-shot layers. The constructor copies My.Settings into the combos, color buttons and
' checkboxes, then fills the layer combos from the active drawing's layer table. A color button
' opens AutoCAD's color dialog, and the pick is held only as that button's BackColor until OK
' turns each BackColor back into an ACI index and saves every setting. Close reloads only the
' precision combos and draw toggles from My.Settings.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Windows

Friend Class SettingsForm
    Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Dim intCoordXY As Integer
        Dim intDist As Integer
        Dim intDirection As Integer
        Dim intAngle As Integer


        intCoordXY = My.Settings.iCoordAccu
        intDist = My.Settings.iDistAccu
        intDirection = My.Settings.iDirectionAccu
        intAngle = My.Settings.iAngleAccu

        ' Each stored integer is used directly as a combo position, so it must be a valid index
        ' into that combo's designer-defined items; this constructor has no Try, so an
        ' out-of-range value throws out of New.
        cboCoordXY.SelectedIndex = intCoordXY
        cboDistance.SelectedIndex = intDist
        cboDirection.SelectedIndex = intDirection
        cboAngle.SelectedIndex = intAngle

        Dim tempColor As Autodesk.AutoCAD.Colors.Color
        ' Settings hold ACI indices; each one becomes an AutoCAD color whose ColorValue gives the
        ' System.Drawing color painted on the button, and that BackColor is what OK reads back
        ' later.
        tempColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, My.Settings.TempGraphicsTraverse)
        ColorButtonTraverse.BackColor = tempColor.ColorValue

        tempColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, My.Settings.TempGraphicsSolution1)
        ColorButtonOption1.BackColor = tempColor.ColorValue

        tempColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, My.Settings.TempGraphicsSolution2)
        ColorButtonOption2.BackColor = tempColor.ColorValue

        tempColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, My.Settings.TempGraphicsSideShots)
        ColorButtonSideShots.BackColor = tempColor.ColorValue

        tempColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, My.Settings.TempGraphicsChain)
        ColorButtonChain.BackColor = tempColor.ColorValue

        tempColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, My.Settings.TempGraphicsPOB)
        ColorPOBButton.BackColor = tempColor.ColorValue

        tempColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, My.Settings.TempGraphicsCurrentSide)
        ColorCurrentSideButton.BackColor = tempColor.ColorValue

        tempColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, My.Settings.TempGraphicsPOC)
        ColorPOCButton.BackColor = tempColor.ColorValue

        tempColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, My.Settings.TempGraphicsBalance)
        ColorButtonBalanced.BackColor = tempColor.ColorValue

        DrawChainCheckBox.Checked = My.Settings.DrawChain
        TraverseCheckBox.Checked = My.Settings.DrawTraverse
        SideShotCheckBox.Checked = My.Settings.DrawSideShot

        ' Layer combos are filled last; any failure there is swallowed inside LoadLayers, leaving
        ' those combos empty while the other controls keep their loaded values.
        LoadLayers()

    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Try
            Dim color As Color
            Dim tempColor As Autodesk.AutoCAD.Colors.Color

            color = ColorButtonTraverse.BackColor
            ' The button's RGB is wrapped as an AutoCAD color and its ColorIndex is stored, so the
            ' setting stays an ACI index matching the FromColorIndex read in the constructor.
            tempColor = Autodesk.AutoCAD.Colors.Color.FromRgb(color.R, color.G, color.B)
            My.Settings.TempGraphicsTraverse = tempColor.ColorIndex

            color = ColorButtonOption1.BackColor
            tempColor = Autodesk.AutoCAD.Colors.Color.FromRgb(color.R, color.G, color.B)
            My.Settings.TempGraphicsSolution1 = tempColor.ColorIndex

            color = ColorButtonOption2.BackColor
            tempColor = Autodesk.AutoCAD.Colors.Color.FromRgb(color.R, color.G, color.B)
            My.Settings.TempGraphicsSolution2 = tempColor.ColorIndex

            color = ColorButtonSideShots.BackColor
            tempColor = Autodesk.AutoCAD.Colors.Color.FromRgb(color.R, color.G, color.B)
            My.Settings.TempGraphicsSideShots = tempColor.ColorIndex

            color = ColorButtonChain.BackColor
            tempColor = Autodesk.AutoCAD.Colors.Color.FromRgb(color.R, color.G, color.B)
            My.Settings.TempGraphicsChain = tempColor.ColorIndex

            color = ColorPOBButton.BackColor
            tempColor = Autodesk.AutoCAD.Colors.Color.FromRgb(color.R, color.G, color.B)
            My.Settings.TempGraphicsPOB = tempColor.ColorIndex

            color = ColorCurrentSideButton.BackColor
            tempColor = Autodesk.AutoCAD.Colors.Color.FromRgb(color.R, color.G, color.B)
            My.Settings.TempGraphicsCurrentSide = tempColor.ColorIndex

            color = ColorPOCButton.BackColor
            tempColor = Autodesk.AutoCAD.Colors.Color.FromRgb(color.R, color.G, color.B)
            My.Settings.TempGraphicsPOC = tempColor.ColorIndex

            color = ColorButtonBalanced.BackColor
            tempColor = Autodesk.AutoCAD.Colors.Color.FromRgb(color.R, color.G, color.B)
            My.Settings.TempGraphicsBalance = tempColor.ColorIndex

            ' SelectedIndex is written back as is, so a combo with no selection would store -1.
            My.Settings.iCoordAccu = cboCoordXY.SelectedIndex
            My.Settings.iDistAccu = cboDistance.SelectedIndex
            My.Settings.iDirectionAccu = cboDirection.SelectedIndex
            My.Settings.iAngleAccu = cboAngle.SelectedIndex


            My.Settings.DrawChain = DrawChainCheckBox.Checked
            My.Settings.DrawTraverse = TraverseCheckBox.Checked
            My.Settings.DrawSideShot = SideShotCheckBox.Checked

            ' If(a, b) returns SelectedItem when it is not Nothing and otherwise the current
            ' setting, so an empty or unselected layer combo leaves the saved layer unchanged.
            My.Settings.ChainLayer = If(ChainLayerCombo.SelectedItem, My.Settings.ChainLayer).ToString
            My.Settings.TraverseLayer = If(TraverseLayerCombo.SelectedItem, My.Settings.TraverseLayer).ToString
            My.Settings.SideShotLayer = If(SideShotCombo.SelectedItem, My.Settings.SideShotLayer).ToString


            ' Save runs only if every step above succeeded; an exception earlier in the Try skips
            ' it, and the empty Catch gives no notice.
            My.Settings.Save()

        Catch ex As System.Exception
        End Try

    End Sub

    ''' <summary>
    ''' Wired to CloseButton; it resets the precision combos and draw toggles from My.Settings,
    ''' while color buttons and layer combos keep whatever the user changed.
    ''' </summary>
    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Limiting the dialog to the ACI tab makes every pick an index color, which keeps the
    ''' ColorIndex conversion in OK consistent; if the dialog is not confirmed, the button keeps its
    ''' old color.
    ''' </summary>
    Private Sub SetColor(button As Control)
        Dim colorDialog As New Autodesk.AutoCAD.Windows.ColorDialog()
        colorDialog.SetDialogTabs(Autodesk.AutoCAD.Windows.ColorDialog.ColorTabs.ACITab)
        If colorDialog.ShowDialog() = DialogResult.OK Then
            button.BackColor = colorDialog.Color.ColorValue
        End If
    End Sub

    ''' <summary>
    ''' Each color button handler passes its own button to SetColor, so the pending choice lives on
    ''' that control.
    ''' </summary>
    Private Sub ColorButtonTraverse_Click(sender As Object, e As EventArgs) Handles ColorButtonTraverse.Click
        SetColor(ColorButtonTraverse)
    End Sub

    Private Sub ColorButtonOption1_Click(sender As Object, e As EventArgs) Handles ColorButtonOption1.Click
        SetColor(ColorButtonOption1)
    End Sub

    Private Sub ColorButtonOption2_Click(sender As Object, e As EventArgs) Handles ColorButtonOption2.Click
        SetColor(ColorButtonOption2)
    End Sub

    Private Sub ColorButtonSideShots_Click(sender As Object, e As EventArgs) Handles ColorButtonSideShots.Click
        SetColor(ColorButtonSideShots)
    End Sub

    Private Sub ColorButtonChain_Click(sender As Object, e As EventArgs) Handles ColorButtonChain.Click
        SetColor(ColorButtonChain)
    End Sub

    Private Sub ColorPOBButton_Click(sender As Object, e As EventArgs) Handles ColorPOBButton.Click
        SetColor(ColorPOBButton)
    End Sub

    Private Sub ColorPOCButton_Click(sender As Object, e As EventArgs) Handles ColorPOCButton.Click
        SetColor(ColorPOCButton)
    End Sub

    Private Sub ColorCurrentSideButton_Click(sender As Object, e As EventArgs) Handles ColorCurrentSideButton.Click
        SetColor(ColorCurrentSideButton)
    End Sub

    Private Sub ColorButtonBalanced_Click(sender As Object, e As EventArgs) Handles ColorButtonBalanced.Click
        SetColor(ColorButtonBalanced)
    End Sub


    ''' <summary>
    ''' Repeats the constructor's precision and toggle loading inside a Try, so an invalid stored
    ''' index stops the remaining assignments without an error.
    ''' </summary>
    Private Sub LoadSettings()
        Dim intCoordXY As Integer
        Dim intDist As Integer
        Dim intDirection As Integer
        Dim intAngle As Integer

        Try


            intCoordXY = My.Settings.iCoordAccu
            intDist = My.Settings.iDistAccu
            intDirection = My.Settings.iDirectionAccu
            intAngle = My.Settings.iAngleAccu

            cboCoordXY.SelectedIndex = intCoordXY
            cboDistance.SelectedIndex = intDist
            cboDirection.SelectedIndex = intDirection
            cboAngle.SelectedIndex = intAngle

            DrawChainCheckBox.Checked = My.Settings.DrawChain
            TraverseCheckBox.Checked = My.Settings.DrawTraverse
            SideShotCheckBox.Checked = My.Settings.DrawSideShot

        Catch ex As System.Exception

        End Try
    End Sub


    ''' <summary>
    ''' Fills the three layer combos with the same layer names and selects each combo's saved layer.
    ''' </summary>
    Private Sub LoadLayers()

        Try

            ' Reads the active document; with no active document the exception is caught below and
            ' the combos stay empty.
            Dim docs As Autodesk.AutoCAD.ApplicationServices.DocumentCollection = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager
            Dim ed As Autodesk.AutoCAD.EditorInput.Editor = docs.MdiActiveDocument.Editor
            Dim db As Database = docs.MdiActiveDocument.Database

            Dim chainLayer As String
            Dim TraverseLayer As String
            Dim SideShotLayer As String
            chainLayer = My.Settings.ChainLayer
            TraverseLayer = My.Settings.TraverseLayer
            SideShotLayer = My.Settings.SideShotLayer

            ' The transaction only opens objects for reading; Commit at the end closes it without
            ' changing the drawing.
            Using tr As Transaction = db.TransactionManager.StartTransaction()

                Dim lyrTable As LayerTable
                lyrTable = tr.GetObject(db.LayerTableId, OpenMode.ForRead, False)

                Dim TempIdArray = New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
                Dim lineType As Autodesk.AutoCAD.DatabaseServices.Entity
                ' index is the position of the current layer in table order, and because every
                ' name goes into all three combos in the same pass, it is that name's index in
                ' each combo.
                Dim index As Integer = 0

                For Each lyrID As ObjectId In lyrTable
                    Dim lyrTblRecord As LayerTableRecord
                    lyrTblRecord = tr.GetObject(lyrID, OpenMode.ForRead, False)


                    'Chain Layers
                    Me.ChainLayerCombo.Items.Add(lyrTblRecord.Name.ToString)
                    ' Example: layers "0", "Chain", "Points" with ChainLayer = "Chain" give
                    ' ChainLayerCombo.SelectedIndex = 1; if no name matches, nothing is selected
                    ' and OK keeps the old setting.
                    If (lyrTblRecord.Name.ToString = chainLayer) Then
                        Me.ChainLayerCombo.SelectedIndex = index
                    End If

                    'Traverse Layers
                    Me.TraverseLayerCombo.Items.Add(lyrTblRecord.Name.ToString)
                    ' Matched separately from the chain layer, so one layer may be selected in
                    ' several combos.
                    If (lyrTblRecord.Name.ToString = TraverseLayer) Then
                        Me.TraverseLayerCombo.SelectedIndex = index
                    End If

                    'SideShot Layers
                    Me.SideShotCombo.Items.Add(lyrTblRecord.Name.ToString)
                    If (lyrTblRecord.Name.ToString = SideShotLayer) Then
                        Me.SideShotCombo.SelectedIndex = index
                    End If

                    lyrTblRecord.Dispose()
                    ' Incremented once per record after all three Adds, keeping index equal to
                    ' each combo's item count minus one.
                    index = index + 1
                Next

                tr.Commit()

            End Using

        Catch ex As System.Exception

        End Try

    End Sub


End Class
