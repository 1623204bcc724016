' Wraps the Civil 3D and AutoCAD COM interop for the plug-in: reading a named surface's contours
' into PlineData records, reading the drawing's ambient surface precision settings, and opening
' help. GetSurfaceContours reaches the active document through a fresh AeccApplication, collects
' contour polylines, and hands each one to ConvertCOMPolylineToPlineData, which flattens its
' vertex array into X/Y pairs. Each function reports success as a Boolean and catches its own
' exceptions instead of letting them reach the caller, so a False result is the only sign of
' failure.
#Region "Imports"

Imports Autodesk
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports AeccHydroFeaturesLib.CoreStuff
Imports System.Collections.Generic

#End Region

Public Class AeccC3DCOM

    ''' <summary>
    ''' Appends to Plines rather than replacing its contents; when Plines is Nothing nothing is done
    ''' and False is returned. Because bResult is overwritten by every conversion, the return value
    ''' reflects only the last polyline converted, and it stays False when no polyline was converted
    ''' at all. An exception anywhere ends the call with False, but entries already added to Plines
    ''' remain there.
    ''' </summary>
    Public Function GetSurfaceContours(ByVal SurfaceName As String, ByVal bExtractAsAutoCADObjectsOnly As Boolean, ByVal bRemainPolyline As Boolean, ByVal bChangeLayerName As Boolean, ByVal LayerName As String, ByRef Plines As List(Of PlineData)) As Boolean
        Dim bResult As Boolean = False
        If Plines IsNot Nothing Then
            Try
                Dim oApp = New Autodesk.AECC.Interop.UiLand.AeccApplication
                If oApp IsNot Nothing Then
                    Dim oDoc = CType(oApp.ActiveDocument, Autodesk.AECC.Interop.UiLand.AeccDocument)
                    If oDoc IsNot Nothing Then
                        Dim oSurfaces = CType(oDoc.Surfaces, Autodesk.AECC.Interop.Land.AeccSurfaces)

                        If oSurfaces IsNot Nothing Then
                            Dim oSurface = CType(oSurfaces.Item(SurfaceName), Autodesk.AECC.Interop.Land.AeccSurface)

                            If bChangeLayerName Then
                                Call AeccHydroFeaturesLib.CoreStuff.EnsureLayer(LayerName)
                            End If

                            Dim bIsOk As Boolean = False

                            ' When not limited to AutoCAD objects, the surface's existing contour
                            ' entities are converted first. Extraction below runs only if Plines
                            ' is non-empty afterwards, and that count also includes any entries
                            ' the caller passed in.
                            If bExtractAsAutoCADObjectsOnly = False Then
                                For Each SurfaceContour As Autodesk.AECC.Interop.Land.AeccSurfaceContour In oSurface.contours
                                    For Each SurfaceContourEntity In SurfaceContour.ContourEntities
                                        Dim Pline = SurfaceContourEntity
                                        Dim PlineDataObj As New AeccHydroFeaturesLib.CoreStuff.PlineData
                                        bResult = ConvertCOMPolylineToPlineData(CType(Pline, Autodesk.AutoCAD.Interop.Common.AcadLWPolyline), PlineDataObj)
                                        If bResult = True Then
                                            Plines.Add(PlineDataObj)
                                        End If
                                    Next
                                Next
                                bIsOk = (Plines.Count <> 0)
                            Else
                                bIsOk = True
                            End If

                            If bIsOk Then
                                ' Extracts polylines over the whole elevation range recorded in
                                ' the surface statistics, once with filter value 4 here and once
                                ' with filter value 5 below. Each result is cast to an object
                                ' array of new LWPolyline entities.
                                Dim objMinors As Object() = CType(oSurface.ExtractContour(CType(1, Autodesk.AECC.Interop.Land.AeccDisplayOrientation), _
                                                               CType(4, Autodesk.AECC.Interop.Land.AeccSurfaceFilterType), _
                                                               CDbl(oSurface.Statistics.MinElevation), _
                                                               CDbl(oSurface.Statistics.MaxElevation)), Object())
                                If objMinors IsNot Nothing Then
                                    For Each Pline As Autodesk.AutoCAD.Interop.Common.AcadLWPolyline In objMinors
                                        Dim PlineDataObj As New AeccHydroFeaturesLib.CoreStuff.PlineData
                                        bResult = ConvertCOMPolylineToPlineData(Pline, PlineDataObj)
                                        If bResult = True Then
                                            Plines.Add(PlineDataObj)
                                        End If
                                        ' The layer is reassigned only after the data has been
                                        ' copied, so the PlineData is unaffected. LayerName was
                                        ' already passed to EnsureLayer earlier in this call.
                                        If bChangeLayerName Then
                                            Pline.Layer = LayerName
                                        End If
                                    Next

                                    Dim objMajors As Object() = CType(oSurface.ExtractContour(CType(1, Autodesk.AECC.Interop.Land.AeccDisplayOrientation), _
                                                                           CType(5, Autodesk.AECC.Interop.Land.AeccSurfaceFilterType), _
                                                                           CDbl(oSurface.Statistics.MinElevation), _
                                                                           CDbl(oSurface.Statistics.MaxElevation)), Object())
                                    If objMajors IsNot Nothing Then
                                        For Each Pline As Autodesk.AutoCAD.Interop.Common.AcadLWPolyline In objMajors
                                            Dim PlineDataObj As New AeccHydroFeaturesLib.CoreStuff.PlineData
                                            bResult = ConvertCOMPolylineToPlineData(Pline, PlineDataObj)
                                            If bResult = True Then
                                                Plines.Add(PlineDataObj)
                                            End If
                                            If bChangeLayerName Then
                                                Pline.Layer = LayerName
                                            End If
                                        Next
                                    End If

                                    ' Deletion comes after both loops, so the copied PlineData
                                    ' stays in Plines while the extracted drawing entities are
                                    ' removed. objMinors is known to be non-null here, but
                                    ' objMajors still needs its own check.
                                    If bRemainPolyline = False Then
                                        For Each Pline As Autodesk.AutoCAD.Interop.Common.AcadLWPolyline In objMinors
                                            Pline.Delete()
                                        Next
                                        If objMajors IsNot Nothing Then
                                            For Each Pline As Autodesk.AutoCAD.Interop.Common.AcadLWPolyline In objMajors
                                                Pline.Delete()
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception
                Dim ErrorString As String = "GetSurfaceContours(...) failed - " & ex.Message
                bResult = False
            End Try
        End If

        Return bResult

    End Function

    ''' <summary>
    ''' Reads the area, elevation and volume precision from the active document's ambient surface
    ''' settings and returns True only when all three reads succeed. If a later read throws, the
    ''' earlier ByRef arguments may already hold new values.
    ''' </summary>
    Public Function GetSurfacePrecisions(ByRef AreaPrecision As Integer, ByRef ElevationPrecision As Integer, ByRef VolumePrecision As Integer) As Boolean
        Dim bResult As Boolean = False

        Try
            Dim oApp = New Autodesk.AECC.Interop.UiLand.AeccApplication
            If oApp IsNot Nothing Then
                Dim oDoc = CType(oApp.ActiveDocument, Autodesk.AECC.Interop.UiLand.AeccDocument)
                If oDoc IsNot Nothing Then
                    AreaPrecision = CType(oDoc.Settings.SurfaceSettings.AmbientSettings.AreaSettings.Precision, Autodesk.AECC.Interop.Land.IAeccPropertyLong).Value
                    ElevationPrecision = CType(oDoc.Settings.SurfaceSettings.AmbientSettings.ElevationSettings.Precision, Autodesk.AECC.Interop.Land.IAeccPropertyLong).Value
                    VolumePrecision = CType(oDoc.Settings.SurfaceSettings.AmbientSettings.VolumeSettings.Precision, Autodesk.AECC.Interop.Land.IAeccPropertyLong).Value
                    bResult = True
                End If
            End If
        Catch ex As Exception
            Dim ErrorString As String = "GetSurfacePrecisions(...) failed - " & ex.Message
            bResult = False
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Copies the area, elevation and vertex list of Pline into PlineDataObj, clearing and reusing
    ''' an existing Coordinates list so repeated calls do not accumulate points. Returns False
    ''' without changes when Pline is Nothing, and False if any property access throws.
    ''' </summary>
    Public Function ConvertCOMPolylineToPlineData(ByVal Pline As Autodesk.AutoCAD.Interop.Common.AcadLWPolyline, ByRef PlineDataObj As PlineData) As Boolean
        Dim bResult As Boolean = False
        If Pline IsNot Nothing Then

            Try
                PlineDataObj.Area = Pline.Area
                PlineDataObj.Elevation = Pline.Elevation
                If PlineDataObj.Coordinates Is Nothing Then
                    PlineDataObj.Coordinates = New System.Collections.Generic.List(Of System.Collections.Generic.List(Of Double))
                Else
                    PlineDataObj.Coordinates.Clear()
                End If
                ' Coordinates arrive flat as X, Y, X, Y and so on. This buffer collects one pair,
                ' and i wraps at 2, so only slots 0 and 1 are ever used. For example, 10, 20, 30,
                ' 40 becomes the lists (10, 20) and (30, 40), and a trailing odd value would be
                ' dropped.
                Dim XYArr(2) As Double
                Dim i As Integer = 0
                For Each xy As Double In Pline.Coordinates
                    XYArr(i) = xy
                    i = i + 1
                    If i = 2 Then
                        i = 0
                        Dim DblList As New Generic.List(Of Double)
                        DblList.Add(XYArr(0))
                        DblList.Add(XYArr(1))
                        PlineDataObj.Coordinates.Add(DblList)
                    End If
                Next
                bResult = True
            Catch ex As Exception
                Dim ErrorString As String = "ConvertCOMPolylineToPlineData(...) failed - " & ex.Message
                bResult = False
            End Try
        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Asks AutoCAD to open the given help topic. Any exception is swallowed, so a help failure
    ''' does not interrupt the calling command.
    ''' </summary>
    Public Shared Sub OpenHelp(ByVal topic As String)
        Try
            Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(String.Empty, topic)
        Catch ex As Exception
        End Try
    End Sub

End Class
