''' <summary>
''' The program's main window: it holds the MainMenu screen, which fills it and takes its title, and sets the
''' folders the program reads and writes its files in.
''' </summary>
Public Class ExpressForm
    Inherits System.Windows.Forms.Form

    Public ReadOnly Screen As MainMenu

    Public Sub New()
        Text = My.Resources.ExpressApp_Hydraflow_Express
        StartPosition = FormStartPosition.CenterScreen
        Dim area As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
        Size = New Size(Math.Min(1280, area.Width), Math.Min(900, area.Height))
        SetFolders()
        Screen = New MainMenu()
        Screen.Dock = DockStyle.Fill
        Controls.Add(Screen)
    End Sub

    ''' <summary>The folders of the program: its own folder, and the Express and IDF folders under the user's documents.</summary>
    Friend Shared Sub SetFolders()
        If LocalRootFolder <> String.Empty Then Exit Sub
        Dim docs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If docs = String.Empty Then docs = My.Application.Info.DirectoryPath
        LocalRootFolder = System.IO.Path.Combine(docs, "Express")
        LocalRootFolderExpress = LocalRootFolder
        LocalRootFolderIDF = System.IO.Path.Combine(LocalRootFolder, "IDF")
        Try
            System.IO.Directory.CreateDirectory(LocalRootFolderIDF)
        Catch ex As Exception
        End Try
    End Sub

End Class
