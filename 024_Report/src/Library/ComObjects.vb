''' <summary>
''' CreateObject for the parts' code: makes the class whose ProgId (or full name) fits, through the
''' host, where no COM registry is.
''' </summary>
Friend Module ComObjects
    Public Function CreateObject(ByVal progId As String, Optional ByVal serverName As String = "") As Object
        Return Autodesk.AutoCAD.Interop.AcadDocumentFactory.CreateByProgId(progId)
    End Function
End Module
