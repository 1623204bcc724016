Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices

''' <summary>
''' The command that opens the Coordinate Geometry Editor as a modeless dialog.
''' </summary>
Public Class Commands
    Private Shared g_dialog As DialogBase

    <CommandMethod("AeccCoordinateGeometryEditor", CommandFlags.Session)>
    Public Shared Sub CoordinateGeometryEditor()
        If g_dialog Is Nothing OrElse g_dialog.IsDisposed Then g_dialog = New DialogBase()
        Application.ShowModelessDialog(g_dialog)
    End Sub
End Class
