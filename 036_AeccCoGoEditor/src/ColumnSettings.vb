''' <summary>
''' One report column's setting as ColumnSettingsForm shows it: the name printed in the report and
''' whether the column is displayed.
''' </summary>
Public Class ColumnSettings
    Public displayName As String
    Public show As Boolean

    Public Sub New()
    End Sub

    Public Sub New(ByVal displayName As String, ByVal show As Boolean)
        Me.displayName = displayName
        Me.show = show
    End Sub
End Class
