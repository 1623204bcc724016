' Pulls alignment geometry out of Civil 3D for a report. ExtractData walks the alignment's
' stations, keeps the beginning, end and PI-type points that round into a station range, and
' stores them in the shared AlignDataArr. A second pass adds the distance and direction from each
' kept point to the one before it. Helpers format an entity's end point as a report row, test
' entities against the station range held in m_dStaStart and m_dStaEnd, and take directions along
' lines, arcs or the centerline. Two spiral writers emit the same block of rows, one through a
' StreamWriter and one through a ReportWriter.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.Civil.DatabaseServices
Imports System.IO
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD
Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AECC.Interop
Imports System.Web

Partial Friend Class AcAlignment_ExtractData

    ''' <summary>
    ''' Returns a row with the sub-entity's end northing, then its easting, then the station text
    ''' with equations taken from the COM alignment. The end station is also handed back through
    ''' dSta.
    ''' </summary>
    Private Shared Function LastAlignmentPoint(ByVal se As Autodesk.Civil.DatabaseServices.AlignmentSubEntity, ByVal oAlign As Autodesk.AECC.Interop.Land.AeccAlignment, ByRef dSta As Double) As String
        Dim s2 As String


        dSta = se.EndStation
        s2 = "  N " & _
                FormatCoordinate(se.EndPoint.Y, "") & _
                "  E " & _
                FormatCoordinate(se.EndPoint.X, "") & _
                "               " & _
                oAlign.GetStationStringWithEquations(se.EndStation)

        LastAlignmentPoint = s2

    End Function
    ''' <summary>
    ''' Arcs, lines and spirals are read directly as the entity itself. Any other type, or an
    ''' exception while reading EntityType, leaves o as Nothing, and the row is then built from the
    ''' entity's last sub-entity instead.
    ''' </summary>
    Private Shared Function LastAlignmentPoint(ByVal entity As Autodesk.Civil.DatabaseServices.AlignmentEntity, ByVal oAlign As Autodesk.AECC.Interop.Land.AeccAlignment, ByRef dSta As Double) As String
        Dim s2 As String
        ' Declared as Object so that EndStation and EndPoint below are resolved late-bound at run
        ' time for whichever entity class is held.
        Dim o As Object = Nothing
        Try

            Select Case entity.EntityType
                Case Autodesk.Civil.DatabaseServices.AlignmentEntityType.Arc
                    o = entity
                Case Autodesk.Civil.DatabaseServices.AlignmentEntityType.Line
                    o = entity
                Case Autodesk.Civil.DatabaseServices.AlignmentEntityType.Spiral
                    o = entity
            End Select
        Catch
        End Try

        If o Is Nothing Then
            Return LastAlignmentPoint(entity(entity.SubEntityCount - 1), oAlign, dSta)
        End If

        dSta = o.EndStation
        s2 = "  N " & _
                FormatCoordinate(o.EndPoint.Y, "") & _
                "  E " & _
                FormatCoordinate(o.EndPoint.X, "") & _
                "               " & _
                oAlign.GetStationStringWithEquations(o.EndStation)

        LastAlignmentPoint = s2

    End Function
    ''' <summary>
    ''' Overlap test with strict bounds on both sides. The entity must end after the range start and
    ''' begin before the range end. With range 100–200, an entity from 50 to 100 is False, and one
    ''' from 150 to 250 is True.
    ''' </summary>
    Private Function IsInRange(ByVal entity As Autodesk.Civil.DatabaseServices.AlignmentEntity) As Boolean
        Dim bTmp As Boolean = False
        Dim o As Object = Nothing
        Try

            Select Case entity.EntityType
                Case Autodesk.Civil.DatabaseServices.AlignmentEntityType.Arc
                    o = entity
                Case Autodesk.Civil.DatabaseServices.AlignmentEntityType.Line
                    o = entity
                Case Autodesk.Civil.DatabaseServices.AlignmentEntityType.Spiral
                    o = entity
            End Select
            ' For types other than the three above, o is still Nothing here. Reading o.EndStation
            ' then throws, and the Catch turns that into False.
            If (o.EndStation > m_dStaStart And o.StartStation < m_dStaEnd) Then
                bTmp = True
            End If
        Catch
            bTmp = False
        End Try
        IsInRange = bTmp
    End Function
    ''' <summary>
    ''' Unlike the entity overload, a sub-entity that starts inside the range but ends past it is
    ''' excluded. With range 100–200, ending at 200 counts and ending at 100 does not.
    ''' </summary>
    Private Function IsInRange(ByVal se As Autodesk.Civil.DatabaseServices.AlignmentSubEntity) As Boolean
        Dim bTmp As Boolean = False
        Try

            ' Only the sub-entity's end station is tested: after the range's start, up to and with its end.
            If (se.EndStation > m_dStaStart And se.EndStation <= m_dStaEnd) Then
                bTmp = True
            End If
        Catch
            bTmp = False
        End Try
        IsInRange = bTmp
    End Function

    Public Shared Function ExtractData(ByVal oAlignment As AeccAlignment, ByVal stationStart As Double, ByVal stationEnd As Double) As Boolean
        ' Every station type is requested, so the loop below has to filter out the ones the report
        ' does not list.
        Dim oStations As AeccAlignmentStations = oAlignment.GetStations(AeccStationType.aeccAll, 0, 0)
        Dim oStation As AeccAlignmentStation
        ' The ambient station precision and rounding set how stations are rounded before they are
        ' compared.
        Dim oSSet As AeccSettingsStation = ReportApplication.AeccXDatabase.Settings.AlignmentSettings.AmbientSettings.StationSettings


        ' The shared collection is rebuilt on each call, so rows from an earlier alignment or
        ' range do not carry over.
        AlignDataArr.Clear()

        ' Each branch below that skips a station decrements h, and the increment after it cancels
        ' that out. So h grows only when a row is recorded, and counts the recorded rows.
        Dim h As Integer = 0
        Dim previousStation As Double = 0
        For Each oStation In oStations
            ' The rounded station, not the raw one, is compared with both bounds, and both bounds
            ' are inclusive.
            Dim roundedStation As Double = ReportFormat.RoundDouble(oStation.Station, oSSet.Precision.Value, oSSet.Rounding.Value)
            If (roundedStation >= stationStart And roundedStation <= stationEnd) Then
                ' add it to the list
                Dim oSta As AeccAlignmentStation = Nothing

                oSta = oStation


                ' When a row is already recorded and the last recorded station rounds to this same
                ' value, this station is dropped. This stops a point listed under several station
                ' types from appearing twice.
                If (h > 0 And ReportFormat.RoundDouble(previousStation, oSSet.Precision.Value, oSSet.Rounding.Value) = roundedStation) Then
                    ' ignore the first row of list if identical station is in the list.. if station in list is major station, skip
                    h = h - 1
                ElseIf (oSta.Type = AeccStationType.aeccMajor) Then
                    h = h - 1
                    ' only points beg, end, start, pvi, are recorded
                ElseIf (oSta.GeometryPointType = AeccGeometryPointType.aeccBegOfAlign Or oSta.GeometryPointType = AeccGeometryPointType.aeccEndOfAlign Or oSta.GeometryPointType = AeccGeometryPointType.aeccCPI Or oSta.GeometryPointType = AeccGeometryPointType.aeccPI Or oSta.GeometryPointType = AeccGeometryPointType.aeccSPI) Then
                    ' Seven slots: 0 holds the station text, and 1 and 2 hold the formatted
                    ' northing and easting. Slots 3 and 4 receive the distance and direction in
                    ' the second pass. Slots 5 and 6 keep the raw northing and easting for those
                    ' calculations.
                    Dim arr(6) As Object
                    arr(0) = ReportUtilities.GetStationStringWithDerived(oAlignment, oSta.Station)
                    arr(1) = FormatCoordSettings(oSta.Northing)
                    arr(2) = FormatCoordSettings(oSta.Easting)
                    arr(5) = oStation.Northing
                    arr(6) = oStation.Easting
                    previousStation = oSta.Station
                    ' Rows are keyed by the raw station value, not the rounded one.
                    AlignDataArr(oSta.Station) = arr
                Else
                    h = h - 1
                End If
                oSta = Nothing
                h = h + 1
            End If
        Next
        ' With fewer than two rows there is no leg to measure, so the distance pass is skipped.
        ' The function still returns True.
        If AlignDataArr.Count < 2 Then
            GoTo cNext
        End If
        Dim firstTime As Boolean = True
        Dim prevX, prevY As Double
        ' Rows are paired in the collection's enumeration order, so each leg runs from the
        ' previous value to the current one.
        For Each arr As Object() In AlignDataArr.Values
            If firstTime Then
                prevX = arr(6)
                prevY = arr(5)
                ' The first row has no previous point, so its distance and direction are left
                ' empty.
                arr(3) = ""
                arr(4) = ""
                firstTime = False
            Else
                arr(3) = FormatDistSettings(Geometry.CalcDist(arr(5), arr(6), prevY, prevX))
                ' Subtracting the angle from π/2 swaps its reference axis and its turning sense.
                ' For example, 0 becomes π/2, and π/2 becomes 0.
                arr(4) = FormatDirSettings(Math.PI / 2 - Geometry.CalcDirRad(prevY, prevX, arr(5), arr(6)))
                prevX = arr(6)
                prevY = arr(5)
            End If
        Next
cNext:
        ExtractData = True
    End Function
    ''' <summary>
    ''' Samples the centerline at offset 0 at two stations about 1e-6 apart and returns the angle of
    ''' the chord between them, measured from the X axis. For the end, sampling starts 1e-6 before
    ''' EndStation so that both points stay on the entity. With EndStation 500, the points are at
    ''' 499.999999 and just under 500.
    ''' </summary>
    Private Shared Function GetDirection(ByVal ent As Object, ByVal align As AeccAlignment, Optional ByVal bStart As Boolean = False) As Double
        Dim dSta As Double
        If bStart = True Then
            dSta = ent.StartStation
        Else
            dSta = ent.EndStation - 0.000001
        End If
        Dim x As Double
        Dim y As Double
        align.PointLocation(dSta, 0, x, y)
        Dim pt1 As New Autodesk.AutoCAD.Geometry.Point2d(x, y)
        align.PointLocation(dSta + 9.999999E-07, 0, x, y)
        Dim pt As New Autodesk.AutoCAD.Geometry.Point2d(x, y)

        GetDirection = pt1.GetVectorTo(pt).Angle

    End Function
    ''' <summary>
    ''' For a line, bStart gives the start-to-end angle, and otherwise the end-to-start angle, which
    ''' points backward. For an arc, the angle from the center to the chosen end is turned a quarter
    ''' turn toward the direction of travel. Any other entity type returns 0.
    ''' </summary>
    Private Shared Function GetElementDirection(ByVal ent As Object, Optional ByVal bStart As Boolean = False) As Double
        Dim dRet As Double = 0
        Dim ptStart As New Autodesk.AutoCAD.Geometry.Point2d
        Dim ptEnd As New Autodesk.AutoCAD.Geometry.Point2d

        Select Case ent.EntityType
            Case Autodesk.Civil.DatabaseServices.AlignmentEntityType.Line
                Dim lin As Autodesk.Civil.DatabaseServices.AlignmentLine = ent
                If bStart = True Then
                    ptStart = New Autodesk.AutoCAD.Geometry.Point2d(lin.StartPoint.X, lin.StartPoint.Y)
                    ptEnd = New Autodesk.AutoCAD.Geometry.Point2d(lin.EndPoint.X, lin.EndPoint.Y)
                Else
                    ptEnd = New Autodesk.AutoCAD.Geometry.Point2d(lin.StartPoint.X, lin.StartPoint.Y)
                    ptStart = New Autodesk.AutoCAD.Geometry.Point2d(lin.EndPoint.X, lin.EndPoint.Y)
                End If
                dRet = ptStart.GetVectorTo(ptEnd).Angle

            Case Autodesk.Civil.DatabaseServices.AlignmentEntityType.Arc
                Dim arc As Autodesk.Civil.DatabaseServices.AlignmentArc = ent
                If bStart = True Then
                    ptStart = New Autodesk.AutoCAD.Geometry.Point2d(arc.CenterPoint.X, arc.CenterPoint.Y)
                    ptEnd = New Autodesk.AutoCAD.Geometry.Point2d(arc.StartPoint.X, arc.StartPoint.Y)
                Else
                    ptStart = New Autodesk.AutoCAD.Geometry.Point2d(arc.CenterPoint.X, arc.CenterPoint.Y)
                    ptEnd = New Autodesk.AutoCAD.Geometry.Point2d(arc.EndPoint.X, arc.EndPoint.Y)
                End If
                ' Example: a counterclockwise arc centered at (0,0) ending at (10,0) has a radial
                ' angle of 0, giving π/2. The result is not wrapped, so it can be negative or
                ' exceed 2π.
                If arc.Clockwise Then
                    dRet = ptStart.GetVectorTo(ptEnd).Angle - Math.PI / 2
                Else
                    dRet = ptStart.GetVectorTo(ptEnd).Angle + Math.PI / 2
                End If

        End Select

        GetElementDirection = dRet
    End Function

    ''' <summary>
    ''' Returns the angle of the vector from the point at dStation + delta back to the point at
    ''' dStation. This is the reverse of the forward direction that GetDirection measures.
    ''' </summary>
    Private Shared Function GetReturnDirection(ByVal dStation As Double, ByVal delta As Double, ByVal align As AeccAlignment) As Double
        MsgBox("get")
        Dim x As Double
        Dim y As Double
        align.PointLocation(dStation, 0, x, y)
        Dim pt1 As New Autodesk.AutoCAD.Geometry.Point2d(x, y)
        align.PointLocation(dStation + delta, 0, x, y)
        Dim pt As New Autodesk.AutoCAD.Geometry.Point2d(x, y)
        MsgBox("return")

        GetReturnDirection = pt.GetVectorTo(pt1).Angle

    End Function

    ''' <summary>
    ''' Angles are formatted with the drawing's ambient angle settings, while distances and
    ''' coordinates go through FormatDistance and FormatCoordinate.
    ''' </summary>
    Private Shared Sub WriteSpiral(ByVal spiral As Object, ByVal align As Autodesk.Civil.DatabaseServices.Alignment, ByVal sw As StreamWriter)
        Dim precision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Precision.Value
        Dim unit As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Unit.Value
        Dim round As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Rounding.Value
        Dim format As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Format.Value
        Dim sign As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Sign.Value

        If spiral.CurveType = Autodesk.Civil.DatabaseServices.SpiralCurveType.InCurve Then
            sw.WriteLine("************Spiral-In  ****************")
        Else
            sw.WriteLine("************Spiral-Out  ***************")
        End If
        sw.WriteLine("        SI  N " & FormatCoordinate(spiral.StartPoint.Y, "") & "  E " & _
                             FormatCoordinate(spiral.StartPoint.X, ""))
        sw.WriteLine("        Long  Tangent     " & FormatDistance(spiral.LongTangent, ""))
        sw.WriteLine("        Short Tangent     " & FormatDistance(spiral.ShortTangent, ""))
        ' The long chord is the straight-line distance from the spiral's start point to its end
        ' point.
        sw.WriteLine("        Long  Chord       " & FormatDistance(spiral.StartPoint.GetDistanceTo(spiral.EndPoint), ""))
        sw.WriteLine("        Spiral Length     " & FormatDistance(spiral.Length, ""))
        ' The reported spiral angle is π minus SPIAngle. For example, an SPIAngle of 170° prints
        ' as 10°.
        sw.WriteLine("        Spiral Angle      " & ReportFormat.FormatAngle(Math.PI - spiral.SPIAngle, unit, precision, round, format, sign))
        sw.WriteLine("        Xs                " & FormatDistance(spiral.TotalX, ""))
        sw.WriteLine("        Ys                " & FormatDistance(spiral.TotalY, ""))
        sw.WriteLine("        p                 " & FormatDistance(spiral.P, ""))
        sw.WriteLine("        k                 " & FormatDistance(spiral.K, ""))
        ' k' is the spiral's parameter A, the square root of radius times length.
        sw.WriteLine("        k'                " & FormatDistance(spiral.A, ""))
        Dim tmpX, tmpY As Double
        align.StationOffset(spiral.SPIPoint.X, spiral.SPIPoint.Y, tmpX, tmpY)
    End Sub
    ''' <summary>
    ''' Writes the same rows in the same order as WriteSpiral, but through ReportWriter.RenderLine.
    ''' A change to one spiral block has to be copied to the other so the two outputs match.
    ''' </summary>
    Private Shared Sub WriteSpiral_Html(ByVal spiral As Object, ByVal align As Autodesk.Civil.DatabaseServices.Alignment, ByVal rw As ReportWriter)
        Dim precision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Precision.Value
        Dim unit As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Unit.Value
        Dim round As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Rounding.Value
        Dim format As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Format.Value
        Dim sign As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Sign.Value

        If spiral.CurveType = Autodesk.Civil.DatabaseServices.SpiralCurveType.InCurve Then
            rw.RenderLine("************Spiral-In  ****************", False)
        Else
            rw.RenderLine("************Spiral-Out  ***************", False)
        End If

        rw.RenderLine("        SI  N " & FormatCoordinate(spiral.StartPoint.Y, "") & "  E " & _
                             FormatCoordinate(spiral.StartPoint.X, ""), False)
        rw.RenderLine("        Long  Tangent     " & FormatDistance(spiral.LongTangent, ""), False)
        rw.RenderLine("        Short Tangent     " & FormatDistance(spiral.ShortTangent, ""), False)
        rw.RenderLine("        Long  Chord       " & FormatDistance(spiral.StartPoint.GetDistanceTo(spiral.EndPoint), ""), False)
        rw.RenderLine("        Spiral Length     " & FormatDistance(spiral.Length, ""), False)
        rw.RenderLine("        Spiral Angle      " & ReportFormat.FormatAngle(Math.PI - spiral.SPIAngle, unit, precision, round, format, sign), False)
        rw.RenderLine("        Xs                " & FormatDistance(spiral.TotalX, ""), False)
        rw.RenderLine("        Ys                " & FormatDistance(spiral.TotalY, ""), False)
        rw.RenderLine("        p                 " & FormatDistance(spiral.P, ""), False)
        rw.RenderLine("        k                 " & FormatDistance(spiral.K, ""), False)
        rw.RenderLine("        k'                " & FormatDistance(spiral.A, ""), False)
        Dim tmpX, tmpY As Double
        align.StationOffset(spiral.SPIPoint.X, spiral.SPIPoint.Y, tmpX, tmpY)
    End Sub
End Class
