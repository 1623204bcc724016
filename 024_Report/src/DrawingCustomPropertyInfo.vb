' Holds one name and value pair as freely settable strings, with no validation on either.
Imports Autodesk.AutoCAD

''' <summary>
''' ARGUMENTS: Name and Value 
''' </summary>
Public Class DrawingCustomPropertyInfo
    ''' <summary>
    ''' Both fields start as String.Empty, so unset properties never return Nothing.
    ''' </summary>
    Dim _sName As String = String.Empty
    Dim _sValue As String = String.Empty

    Property Name() As String
        Get
            Return _sName
        End Get
        Set(ByVal value As String)
            _sName = value
        End Set
    End Property
    Property Value() As String
        Get
            Return _sValue
        End Get
        Set(ByVal value As String)
            _sValue = value
        End Set
    End Property
End Class
