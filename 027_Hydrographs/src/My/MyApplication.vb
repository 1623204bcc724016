Namespace My

    'Starts Hydrographs with its host window as main form.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Hydrographs.HydrographsHost
        End Sub

    End Class

End Namespace
