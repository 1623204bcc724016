Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Reads every setting before a save and gives each one that still holds its default the
        ''' default's text; Mono's settings provider would otherwise write it empty, and the next
        ''' session would read "".
        ''' </summary>
        Private Sub MySettings_SettingsSaving(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each value As System.Configuration.SettingsPropertyValue In PropertyValues
                Dim current As Object = value.PropertyValue
                If value.SerializedValue Is Nothing Then value.SerializedValue = value.Property.DefaultValue
            Next
        End Sub
    End Class
End Namespace
