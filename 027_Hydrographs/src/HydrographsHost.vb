''' <summary>
''' The program's main window: it sizes the global data, docks the main screen mainmen1, runs its
''' Load, refreshes it on activation, shows its title and asks it before closing.
''' </summary>
Public Class HydrographsHost
    Inherits System.Windows.Forms.Form

    Public WithEvents Main As mainmen1

    Public Sub New()
        LocalRootFolderHydrographs = My.Application.Info.DirectoryPath
        mainmen1.InitializeAtStartUp()
        Main = New mainmen1()
        Main.Dock = DockStyle.Fill
        Controls.Add(Main)
        StartPosition = FormStartPosition.Manual
        Size = New Size(1024, 740)
        Text = Main.Text
    End Sub

    Private Sub HydrographsHost_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Main.mainmen1_Load()
        Text = Main.Text
    End Sub

    Private Sub HydrographsHost_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Main.ActivateMainmen1(Me, e)
        Text = Main.Text
    End Sub

    Private Sub Main_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Main.TextChanged
        Text = Main.Text
    End Sub

    Private Sub HydrographsHost_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not Main.ReadyToClose() Then e.Cancel = True
    End Sub

End Class
