Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Metes and bounds of a closed polyline: from the point of beginning, each course as a bearing and
''' distance (a curve with its radius, delta, length and chord), the area and the closure, written to
''' a text file.
''' </summary>
Friend Class MetesAndBounds

    ''' <summary>
    ''' Prompts for a polyline, then for a file path. A cancelled prompt or a blank path ends the
    ''' command with nothing written.
    ''' </summary>
    Public Shared Sub MetesAndBoundCommand()
        Dim doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor
        Dim peo As New PromptEntityOptions(vbLf & "Select a closed polyline: ")
        peo.SetRejectMessage(vbLf & "The object must be a polyline.")
        ' True asks for an exact class match, so only objects of the Polyline class itself are
        ' accepted. Open polylines are accepted too, and Describe reports their closure.
        peo.AddAllowedClass(GetType(Polyline), True)
        Dim per As PromptEntityResult = ed.GetEntity(peo)
        If per.Status <> PromptStatus.OK Then Return
        ' AllowSpaces lets a path containing spaces be typed; otherwise the space bar would end
        ' the input.
        Dim psr As PromptResult = ed.GetString(New PromptStringOptions(vbLf & "Save report to: ") With {.AllowSpaces = True})
        If psr.Status <> PromptStatus.OK OrElse psr.StringResult.Trim() = "" Then Return
        ' The polyline is only read, and File.WriteAllText replaces any existing file at that
        ' path.
        Using tr As Transaction = doc.TransactionManager.StartTransaction()
            Dim pl As Polyline = CType(tr.GetObject(per.ObjectId, OpenMode.ForRead), Polyline)
            File.WriteAllText(psr.StringResult.Trim(), Describe(pl))
            tr.Commit()
        End Using
        ed.WriteMessage(vbLf & "Metes and bounds written to " & psr.StringResult.Trim())
    End Sub

    ''' <summary>
    ''' Returns Object, so the settings members used below are resolved at run time. Each call reads
    ''' the drawing's current settings.
    ''' </summary>
    Private Shared Function Ambient() As Object
        Return ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings
    End Function

    Private Shared Function Dist(ByVal d As Double) As String
        Return ReportFormat.FormatDistance(d, Ambient().DistanceSettings)
    End Function

    Private Shared Function Bearing(ByVal direction As Double) As String
        Dim s = Ambient().DirectionSettings
        Return ReportFormat.FormatDirection(direction, s.Unit.Value, s.Precision.Value, s.Rounding.Value, s.Format.Value, s.Direction.Value,
                                            s.Capitalization.Value, s.Sign.Value, s.MeasurementType.Value, s.BearingQuadrant.Value, False)
    End Function

    ''' <summary>The description of the boundary, course by course.</summary>
    Public Shared Function Describe(ByVal pl As Polyline) As String
        Dim sb As New Text.StringBuilder()
        Dim a = Ambient()
        Dim n As Integer = pl.NumberOfVertices
        Dim p0 As Point2d = pl.GetPoint2dAt(0)
        sb.AppendLine("Metes and Bounds")
        sb.AppendLine("Point of beginning: N " & ReportFormat.FormatCoordinate(p0.Y, a.CoordinateSettings.Unit.Value, a.CoordinateSettings.Precision.Value, a.CoordinateSettings.Rounding.Value, a.CoordinateSettings.Sign.Value, False) &
                      "  E " & ReportFormat.FormatCoordinate(p0.X, a.CoordinateSettings.Unit.Value, a.CoordinateSettings.Precision.Value, a.CoordinateSettings.Rounding.Value, a.CoordinateSettings.Sign.Value, False))
        ' A closed polyline of 4 vertices has 4 courses, the last running from vertex 3 back to
        ' vertex 0 through the Mod below. An open one has 3 courses and no return course.
        Dim courses As Integer = If(pl.Closed, n, n - 1)
        Dim perimeter As Double = 0
        For i As Integer = 0 To courses - 1
            Dim ps As Point2d = pl.GetPoint2dAt(i)
            Dim pe As Point2d = pl.GetPoint2dAt((i + 1) Mod n)
            ' The direction is in radians, counterclockwise from the +X axis (east), and Bearing
            ' turns it into the drawing's direction format.
            Dim chordDir As Double = Math.Atan2(pe.Y - ps.Y, pe.X - ps.X)
            Dim chord As Double = ps.GetDistanceTo(pe)
            ' The bulge at vertex i belongs to the segment from i to i+1, and a bulge of zero
            ' means a straight course.
            Dim bulge As Double = pl.GetBulgeAt(i)
            If bulge = 0 Then
                sb.AppendLine("Course " & (i + 1) & ": " & Bearing(chordDir) & "  " & Dist(chord))
                perimeter += chord
            Else
                ' The bulge is the tangent of a quarter of the arc's included angle. For example,
                ' bulge 1 gives delta π, a half circle; a chord of 10 then gives radius
                ' 10/(2·sin(π/2)) = 5 and length 5π ≈ 15.71.
                Dim delta As Double = 4 * Math.Atan(Math.Abs(bulge))
                Dim radius As Double = chord / (2 * Math.Sin(delta / 2))
                Dim length As Double = radius * delta
                ' A negative bulge runs clockwise, which is a curve to the right; a positive bulge
                ' runs counterclockwise, to the left.
                sb.AppendLine("Course " & (i + 1) & ": curve to the " & If(bulge < 0, "right", "left") & ", radius " & Dist(radius) &
                              ", delta " & ReportFormat.FormatAngle(delta, a.AngleSettings.Unit.Value, a.AngleSettings.Precision.Value, a.AngleSettings.Rounding.Value, a.AngleSettings.Format.Value, a.AngleSettings.Sign.Value) &
                              ", length " & Dist(length) & ", chord " & Bearing(chordDir) & "  " & Dist(chord))
                ' Curves add their arc length rather than their chord, so the perimeter follows
                ' the boundary.
                perimeter += length
            End If
        Next
        sb.AppendLine("Perimeter: " & Dist(perimeter))
        sb.AppendLine("Area: " & ReportFormat.FormatArea(pl.Area, a.AreaSettings.Unit.Value, a.AreaSettings.Precision.Value, a.AreaSettings.Rounding.Value, a.AreaSettings.Sign.Value, True))
        ' For an open polyline, the closure is the bearing and distance from the last vertex back
        ' to the point of beginning.
        If Not pl.Closed Then
            Dim pn As Point2d = pl.GetPoint2dAt(n - 1)
            sb.AppendLine("Closure: " & Bearing(Math.Atan2(p0.Y - pn.Y, p0.X - pn.X)) & "  " & Dist(pn.GetDistanceTo(p0)))
        End If
        Return sb.ToString()
    End Function
End Class
