Namespace Global.System.Runtime.Versioning
    ''' <summary>
    ''' Marks code written for one operating system. The framework this part targets lacks the
    ''' attribute, so the part holds it.
    ''' </summary>
    <AttributeUsage(AttributeTargets.All, AllowMultiple:=True, Inherited:=False)>
    Friend NotInheritable Class SupportedOSPlatformAttribute
        Inherits Attribute
        Public Sub New(ByVal platformName As String)
            Me.PlatformName = platformName
        End Sub
        Public ReadOnly Property PlatformName As String
    End Class
End Namespace
