Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>Strings and images of Resources (Resources.resx).</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Friend Class Resources
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Report.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property generic_refresh() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("generic_refresh", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
