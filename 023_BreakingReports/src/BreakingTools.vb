Imports System.Globalization
Imports Autodesk.AECC.Interop.Survey

Namespace Global.BreakingToolsWrap

    ''' <summary>The limits a breakline segment is checked against.</summary>
    Public Class CheckParameter
        ''' <summary>
        ''' maxLength is compared with a segment's plan (X, Y) length and maxDeltaZ with the
        ''' absolute rise between its ends. Both tests use strict greater-than, so a value equal to
        ''' the limit passes.
        ''' </summary>
        Public maxLength As Double
        Public maxDeltaZ As Double
        ''' <summary>
        ''' A segment fails when its lower end is below minElev or its higher end is above maxElev.
        ''' Values equal to the bounds pass.
        ''' </summary>
        Public maxElev As Double
        Public minElev As Double
    End Class

    ''' <summary>A segment that breaks a limit: its ends and what is wrong with it.</summary>
    Public Class SegmentCheckData
        Public breaklineName As String
        ''' <summary>
        ''' All coordinates are strings already formatted by Num. Northing is the vertex Y and
        ''' easting is its X.
        ''' </summary>
        Public startNorthing As String
        Public startEasting As String
        Public startElevation As String
        Public endNorthing As String
        Public endEasting As String
        Public endElevation As String
        ''' <summary>
        ''' Holds every broken limit, joined by "; " in the order length, delta Z, elevation.
        ''' </summary>
        Public problem As String
    End Class

    ''' <summary>A point where two breaklines cross and how far apart their elevations are there.</summary>
    Public Class CrossingData
        Public breakline1Name As String
        Public breakline2Name As String
        Public northing As String
        Public easting As String
        ''' <summary>
        ''' The absolute difference between the two breaklines' elevations, each interpolated at the
        ''' crossing point.
        ''' </summary>
        Public elevationDifference As String
    End Class

    ''' <summary>A breakline: its name and its vertices (x, y, z).</summary>
    Public Class Breakline
        Public Name As String
        ''' <summary>
        ''' Each vertex is a three-element array ordered X (easting), Y (northing), Z.
        ''' </summary>
        Public Vertices As New List(Of Double())
    End Class

    ''' <summary>
    ''' The checks behind the two breakline reports. Breaklines come from a TIN surface, from the
    ''' breakline figures inserted in the drawing, or from the breakline figures of a survey
    ''' database. Numbers are written with three decimals and a point; the reports localise them.
    ''' </summary>
    Public Class BreakingTools
        ''' <summary>
        ''' These texts are what CheckBreaklines puts into SegmentCheckData.problem.
        ''' </summary>
        Public Const ProblemLength As String = "Segment too long"
        Public Const ProblemDeltaZ As String = "Elevation change too large"
        Public Const ProblemElevation As String = "Elevation out of range"

        Public Shared Sub getSurfacesCheckReport(ByVal surfaceId As IntPtr, ByVal param As CheckParameter, ByVal results As List(Of SegmentCheckData))
            ' SurfaceBreaklines matches the id against ObjectId.OldId. This entry receives it as
            ' IntPtr and widens it with ToInt64, while the crossing entry receives a Long.
            CheckBreaklines(SurfaceBreaklines(surfaceId.ToInt64()), param, results)
        End Sub

        Public Shared Sub getSurveyFigCheckReport(ByVal param As CheckParameter, ByVal results As List(Of SegmentCheckData))
            CheckBreaklines(DrawingFigureBreaklines(), param, results)
        End Sub

        Public Shared Sub getSurveyDBCheckReport(ByVal projectGuid As String, ByVal param As CheckParameter, ByVal results As List(Of SegmentCheckData))
            CheckBreaklines(ProjectBreaklines(projectGuid), param, results)
        End Sub

        Public Shared Sub getSurfacesCrossingReport(ByVal surfaceId As Long, ByVal threshold As Double, ByVal results As List(Of CrossingData))
            FindCrossings(SurfaceBreaklines(surfaceId), threshold, results)
        End Sub

        Public Shared Sub getSurveyFigCrossingReport(ByVal threshold As Double, ByVal results As List(Of CrossingData))
            FindCrossings(DrawingFigureBreaklines(), threshold, results)
        End Sub

        Public Shared Sub getSurveyDBCrossingReport(ByVal projectGuid As String, ByVal threshold As Double, ByVal results As List(Of CrossingData))
            FindCrossings(ProjectBreaklines(projectGuid), threshold, results)
        End Sub

        Private Shared Function Num(ByVal value As Double) As String
            ' Uses invariant culture and always three decimals, so 1234.5 becomes "1234.500"
            ' whatever the locale, with a point as the separator.
            Return value.ToString("0.000", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' One row per segment that is longer (in plan) than the maximum length, rises or falls by
        ''' more than the maximum delta Z, or has an end outside the elevation range.
        ''' </summary>
        Public Shared Sub CheckBreaklines(ByVal breaklines As IEnumerable(Of Breakline), ByVal param As CheckParameter, ByVal results As List(Of SegmentCheckData))
            For Each bl As Breakline In breaklines
                ' The loop ends at the second-to-last vertex so that i + 1 stays in range. A
                ' breakline with fewer than two vertices gives no segments and no rows.
                For i As Integer = 0 To bl.Vertices.Count - 2
                    Dim a() As Double = bl.Vertices(i)
                    Dim b() As Double = bl.Vertices(i + 1)
                    Dim problems As New List(Of String)
                    ' Example: a at (0, 0, 10) and b at (30, 40, 12) have a plan length of 50 and
                    ' a delta Z of 2. With maxLength 40 and maxDeltaZ 5, only the length problem
                    ' is listed.
                    If Math.Sqrt((b(0) - a(0)) ^ 2 + (b(1) - a(1)) ^ 2) > param.maxLength Then problems.Add(ProblemLength)
                    If Math.Abs(b(2) - a(2)) > param.maxDeltaZ Then problems.Add(ProblemDeltaZ)
                    ' Both ends are tested. With a range of 5 to 20, ends at 4 and 10 fail on the
                    ' minimum.
                    If Math.Min(a(2), b(2)) < param.minElev OrElse Math.Max(a(2), b(2)) > param.maxElev Then problems.Add(ProblemElevation)
                    If problems.Count > 0 Then
                        ' Each failing segment adds exactly one row, however many limits it
                        ' breaks.
                        results.Add(New SegmentCheckData With {.breaklineName = bl.Name,
                            .startNorthing = Num(a(1)), .startEasting = Num(a(0)), .startElevation = Num(a(2)),
                            .endNorthing = Num(b(1)), .endEasting = Num(b(0)), .endElevation = Num(b(2)),
                            .problem = String.Join("; ", problems)})
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' One row per point where segments of two different breaklines cross in plan and the two
        ''' elevations there differ by more than the threshold.
        ''' </summary>
        Public Shared Sub FindCrossings(ByVal breaklines As IEnumerable(Of Breakline), ByVal threshold As Double, ByVal results As List(Of CrossingData))
            ' The breaklines are put in a list once so they can be indexed. Because j starts at i
            ' + 1, each pair of breaklines is compared once, and segments of the same breakline
            ' are never tested against each other.
            Dim list As List(Of Breakline) = breaklines.ToList()
            For i As Integer = 0 To list.Count - 1
                For j As Integer = i + 1 To list.Count - 1
                    For m As Integer = 0 To list(i).Vertices.Count - 2
                        For n As Integer = 0 To list(j).Vertices.Count - 2
                            Dim a1() As Double = list(i).Vertices(m), a2() As Double = list(i).Vertices(m + 1)
                            Dim b1() As Double = list(j).Vertices(n), b2() As Double = list(j).Vertices(n + 1)
                            ' d is the 2D cross product of the two segment directions. A value
                            ' near zero means parallel or collinear segments, which are skipped,
                            ' so overlapping collinear segments are never reported.
                            Dim d As Double = (a2(0) - a1(0)) * (b2(1) - b1(1)) - (a2(1) - a1(1)) * (b2(0) - b1(0))
                            If Math.Abs(d) < 0.000000001 Then Continue For
                            ' t and u are the fractions along a and b where their lines meet,
                            ' found by solving a1 + t(a2 − a1) = b1 + u(b2 − b1). Example: a from
                            ' (0, 0) to (2, 0) and b from (1, −1) to (1, 1) give d = 4, t = 2 / 4
                            ' = 0.5 and u = 2 / 4 = 0.5, which is the point (1, 0).
                            Dim t As Double = ((b1(0) - a1(0)) * (b2(1) - b1(1)) - (b1(1) - a1(1)) * (b2(0) - b1(0))) / d
                            Dim u As Double = ((b1(0) - a1(0)) * (a2(1) - a1(1)) - (b1(1) - a1(1)) * (a2(0) - a1(0))) / d
                            ' The test includes 0 and 1, so segments that only touch at an end
                            ' still count. A crossing exactly on a shared vertex is found by both
                            ' segments that meet there, so it can be reported twice.
                            If t < 0 OrElse t > 1 OrElse u < 0 OrElse u > 1 Then Continue For
                            ' Each elevation is interpolated linearly along its own segment, using
                            ' that segment's fraction.
                            Dim za As Double = a1(2) + t * (a2(2) - a1(2))
                            Dim zb As Double = b1(2) + u * (b2(2) - b1(2))
                            If Math.Abs(za - zb) > threshold Then
                                ' The position is taken from segment a. It is the same point as on
                                ' b, up to rounding.
                                results.Add(New CrossingData With {.breakline1Name = list(i).Name, .breakline2Name = list(j).Name,
                                    .easting = Num(a1(0) + t * (a2(0) - a1(0))), .northing = Num(a1(1) + t * (a2(1) - a1(1))),
                                    .elevationDifference = Num(Math.Abs(za - zb))})
                            End If
                        Next
                    Next
                Next
            Next
        End Sub

        Private Shared Function FromFigure(ByVal fig As IAeccSurveyFigure) As Breakline
            Dim bl As New Breakline With {.Name = fig.Name}
            Dim v() As Double = fig.Vertices
            ' fig.Vertices is read as a flat X, Y, Z sequence. Stepping by 3 up to Length − 3
            ' drops one or two trailing values that do not make a whole vertex: with 7 values, k
            ' is 0 and 3, and the last value is ignored.
            For k As Integer = 0 To v.Length - 3 Step 3
                bl.Vertices.Add(New Double() {v(k), v(k + 1), v(k + 2)})
            Next
            Return bl
        End Function

        ''' <summary>The breaklines of the TIN surface with the object id.</summary>
        Private Shared Function SurfaceBreaklines(ByVal surfaceId As Long) As List(Of Breakline)
            Dim list As New List(Of Breakline)
            Dim doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            ' Every surface id of the active civil document is matched on OldId. Matching objects
            ' that are not TIN surfaces are skipped, and when no id matches the list comes back
            ' empty.
            For Each id As Autodesk.AutoCAD.DatabaseServices.ObjectId In Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetSurfaceIds()
                If id.OldId <> surfaceId Then Continue For
                Dim surface = TryCast(id.GetObject(Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.Civil.DatabaseServices.TinSurface)
                If surface Is Nothing Then Continue For
                For Each b As Autodesk.Civil.DatabaseServices.SurfaceBreakline In surface.Breaklines
                    Dim bl As New Breakline With {.Name = b.Name}
                    For Each v As Autodesk.AutoCAD.Geometry.Point3d In b.Vertices
                        bl.Vertices.Add(New Double() {v.X, v.Y, v.Z})
                    Next
                    list.Add(bl)
                Next
            Next
            Return list
        End Function

        ''' <summary>The breakline figures of every survey database that are inserted in the drawing.</summary>
        Private Shared Function DrawingFigureBreaklines() As List(Of Breakline)
            Dim list As New List(Of Breakline)
            Dim db = BreakingReports.ReportUtilities.AeccDb
            For Each project As IAeccSurveyProject In BreakingReports.ReportUtilities.AeccSurveyDoc.Projects
                ' Each project is opened before its figures are read. It is closed in Finally, so
                ' it is closed even when reading a figure throws.
                project.OpenEx(True)
                Try
                    For Each fig As IAeccSurveyFigure In project.Figures
                        ' Only figures that are breaklines and are present in db are kept.
                        If fig.IsBreakline AndAlso fig.IsInDrawing(db) Then list.Add(FromFigure(fig))
                    Next
                Finally
                    project.Close()
                End Try
            Next
            Return list
        End Function

        ''' <summary>The breakline figures of the survey database with the GUID (it is open).</summary>
        Private Shared Function ProjectBreaklines(ByVal projectGuid As String) As List(Of Breakline)
            Dim list As New List(Of Breakline)
            ' GUIDs are compared without regard to case. Projects are not opened or closed here.
            ' No match gives an empty list, and several matches would all add their figures.
            For Each project As IAeccSurveyProject In BreakingReports.ReportUtilities.AeccSurveyDoc.Projects
                If String.Equals(project.ProjectGUID, projectGuid, StringComparison.OrdinalIgnoreCase) Then
                    For Each fig As IAeccSurveyFigure In project.Figures
                        If fig.IsBreakline Then list.Add(FromFigure(fig))
                    Next
                End If
            Next
            Return list
        End Function
    End Class
End Namespace
