' Holds one AeccSampleLineGroup interop object in a public field, with no behavior of its own.
Imports Autodesk.AECC.Interop.Land

Friend Class CSampleLineGroup
    Public mObject As AeccSampleLineGroup
End Class
