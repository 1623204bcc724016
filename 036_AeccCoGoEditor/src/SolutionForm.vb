''' <summary>
''' Shows two buttons tinted with the AutoCAD index colors stored in settings for the two temporary
''' solution graphics, and either button hides and disposes the form.
''' </summary>
Public Class SolutionForm

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim color1 = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, My.Settings.TempGraphicsSolution1)
        Dim color2 = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, My.Settings.TempGraphicsSolution2)
        ' ColorValue turns each AutoCAD index color into a System.Drawing color, so each button
        ' matches how its solution is drawn.
        Solution1Button.BackColor = color1.ColorValue
        Solution2Button.BackColor = color2.ColorValue
    End Sub

    Private Sub Solution1Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Solution1Button.Click
        ' Hiding before disposing takes the form off screen before its resources are released.
        Me.Hide()
        Me.Dispose()
    End Sub

    Private Sub Solution2Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Solution2Button.Click
        Me.Hide()
        Me.Dispose()
    End Sub

End Class
