' Loads a project file by reading its header line and handing the rest of the file to a reader
' chosen by the release year in that header, then restores the window and starts watching the
' file. The file watcher and its timer are switched off before reading and switched back on only
' after a successful load, so the load itself is not picked up as an outside change. Any runtime
' error jumps to the handler, which closes the file, resets the title and filename, and leaves the
' watcher off.
Partial Module FileModule

    Public Sub OpenFile()
        Dim INFORMATION As String
        INFORMATION = String.Empty
        ' Teardown runs only while events are enabled, so this RemoveHandler pairs with the
        ' AddHandler done at the end of an earlier successful open.
        If MainMenu.GetCurrentInstance.FileSystemWatcher1.EnableRaisingEvents Then
            MainMenu.GetCurrentInstance.FileSystemWatcher1.EnableRaisingEvents = False
            RemoveHandler MainMenu.GetCurrentInstance.FileSystemWatcher1.Changed, AddressOf MainMenu.OnEXPFileChanged
            MainMenu.GetCurrentInstance.Timer1.Enabled = False
            MainMenu.EXPFileChanged = False
        End If
        MainMenu.GetCurrentInstance.Cursor = Cursors.WaitCursor
        MainMenu.GetCurrentInstance.ProgressBar.Minimum = 0
        MainMenu.GetCurrentInstance.ProgressBar.Maximum = 100
        MainMenu.GetCurrentInstance.ProgressBar.Value = 0
        ' From here on, errors raised inside the year-specific readers also land in ErrorHandler.
        On Error GoTo ErrorHandler
        'FILN: Project Filename
        FileOpen(1, FILN, OpenMode.Input)
        Input(1, INFORMATION)
        ' The header must match one of the strings below exactly once the extra characters are
        ' dropped, or the file is treated as pre-2010.
        INFORMATION = SkipTwoExtraChars(INFORMATION)
        If INFORMATION = "Hydraflow Express for AutoCAD Civil 3D 2014" Then
            OpenFile_2014()
        ElseIf INFORMATION = "Hydraflow Express for AutoCAD Civil 3D 2012" Then
            OpenFile_2012()
            ' Files from 2012 and earlier get the local depression adjustment after reading; 2014
            ' files do not.
            ModifyLocalDepression_For2012And2010Earlier()
        ElseIf INFORMATION = "Hydraflow Express for AutoCAD Civil 3D 2010" Then
            OpenFile_2010()
            ModifyLocalDepression_For2012And2010Earlier()
        Else ' pre-2010
            ' Pre-2010 files hold US Customary values, so loading stops before any data is read
            ' while SI units are active.
            If UnitConvertersManager.IsSI Then
                Msg = String.Format(My.Resources.FileModule__0__is_in_US_Customary_units__You_must_first_change_the_system_units_to_US_Customary_from_the_Options_menu_, FILN)
                MsgBox(Msg, vbCritical, My.Resources.FileModule_Incompatible_unit_title)
                Title = My.Resources.ExpressApp_New_hxp
                FILN = String.Empty
                FileClose()
                MainMenu.GetCurrentInstance.Cursor = Cursors.Default
                MainMenu.GetCurrentInstance.ProgressBar.Value = MainMenu.GetCurrentInstance.ProgressBar.Minimum
                Exit Sub
            End If
            OpenFile_Earlier()
            ModifyLocalDepression_For2012And2010Earlier()

        End If
        MainMenu.GetCurrentInstance.ProgressBar.Value = MainMenu.GetCurrentInstance.ProgressBar.Maximum
        FileClose()
        MainMenu.GetCurrentInstance.ProgressBar.Value = MainMenu.GetCurrentInstance.ProgressBar.Minimum
        MainMenu.GetCurrentInstance.Cursor = Cursors.Default
        MainMenu.GetCurrentInstance.Text = String.Format(My.Resources.FileModule_Hydraflow_Express____0_, Title)
        INeedSaved = False

        ' Monitor the project file for outside changes
        Dim fInfo As System.IO.FileInfo
        fInfo = New System.IO.FileInfo(FILN)
        MainMenu.GetCurrentInstance.FileSystemWatcher1.Path = fInfo.DirectoryName
        MainMenu.GetCurrentInstance.FileSystemWatcher1.Filter = fInfo.Name
        AddHandler MainMenu.GetCurrentInstance.FileSystemWatcher1.Changed, AddressOf MainMenu.OnEXPFileChanged
        MainMenu.GetCurrentInstance.FileSystemWatcher1.EnableRaisingEvents = True
        MainMenu.GetCurrentInstance.Timer1.Enabled = True
        Exit Sub

' Reached only through On Error; it also clears the watcher state, because a failure may occur
' after the watcher was re-enabled.
ErrorHandler:
        ' Error handling
        If MainMenu.GetCurrentInstance.FileSystemWatcher1.EnableRaisingEvents Then
            MainMenu.GetCurrentInstance.FileSystemWatcher1.EnableRaisingEvents = False
            RemoveHandler MainMenu.GetCurrentInstance.FileSystemWatcher1.Changed, AddressOf MainMenu.OnEXPFileChanged
            MainMenu.GetCurrentInstance.Timer1.Enabled = False
            MainMenu.EXPFileChanged = False
        End If
        FileClose()
        Msg = String.Format(My.Resources.FileModule_Error_loading__0_, FILN)
        MsgBox(Msg, vbCritical, My.Resources.FileModule_Open_File_Error)
        Title = My.Resources.ExpressApp_New_hxp
        FILN = String.Empty
        MainMenu.GetCurrentInstance.Cursor = Cursors.Default
        MainMenu.GetCurrentInstance.ProgressBar.Value = MainMenu.GetCurrentInstance.ProgressBar.Minimum
        On Error GoTo 0
    End Sub

End Module
