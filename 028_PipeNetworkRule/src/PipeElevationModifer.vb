Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Civil
Imports Autodesk.Civil.Runtime
Imports Autodesk.Civil.DatabaseServices
Imports Autodesk.Civil.DDEntityManagement
Imports Autodesk.Civil.ApplicationServices

''' <summary>
''' Holds only shared members, so no instance is ever created.
''' </summary>
Public Class PipeElevationModifer

    Private Sub New()
    End Sub

    'set the <c> s elevation to <newElevation>
    'assumes it will keep the original x,y values and that that
    'the part is part of the editable network layout, so decomposing network is done outside the call
    Public Shared WriteOnly Property startElevation(ByVal c3dPipe As Pipe) As Double
        Set(ByVal newElevation As Double)
            ' Only Z changes; X and Y are read back from the pipe. The pipe must be open for
            ' write, and Nothing raises a NullReferenceException.
            With c3dPipe
                .StartPoint = New Point3d(.StartPoint.X, .StartPoint.Y, newElevation)
            End With
        End Set
    End Property

    Public Shared WriteOnly Property endElevation(ByVal c3dPipe As Pipe) As Double
        Set(ByVal newElevation As Double)
            ' Same as startElevation, for the end point.
            With c3dPipe
                .EndPoint = New Point3d(.EndPoint.X, .EndPoint.Y, newElevation)
            End With
        End Set
    End Property

End Class
