Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AECC.Interop.Land
Imports Autodesk.Civil.ApplicationServices
Imports ACAR = Autodesk.AECC.Interop.Roadway

''' <summary>
''' Slope stake data of a corridor baseline: at each station of the sample lines of a group, the
''' corridor section's coded points and links left and right of the baseline with offsets, elevations,
''' slopes and the cut or fill of the design against the surface, and at each side's end the catch
''' point where the daylight link meets the surface.
''' </summary>
Friend Class CorridorSlopeStake_ExtractData
    Public Shared Sections As New SortedDictionary(Of Double, Slope_SectionData)

    Private Shared Function Ambient() As Object
        Return ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings
    End Function

    ''' <summary>A distance by the drawing's distance settings; dRounded takes the value as shown.</summary>
    Public Shared Function FormatDistSettings(ByVal dValue As Double, ByRef dRounded As Double) As String
        Dim s = Ambient().DistanceSettings
        dRounded = ReportFormat.RoundDouble(dValue, s.Precision.Value, s.Rounding.Value)
        Return ReportFormat.FormatDistance(dValue, s)
    End Function

    ''' <summary>An elevation by the drawing's elevation settings; dRounded takes the value as shown.</summary>
    Public Shared Function FormatElevSettings(ByVal dValue As Double, ByRef dRounded As Double) As String
        Dim s = Ambient().ElevationSettings
        dRounded = ReportFormat.RoundDouble(dValue, s.Precision.Value, s.Rounding.Value)
        Return ReportFormat.FormatElevation(dValue, s)
    End Function

    Public Shared Function FormatSlope(ByVal dRise As Double, ByVal dRun As Double) As String
        If dRun = 0 Then Return ""
        Return ReportFormat.FormatGrade(dRise / dRun, Ambient().GradeSlopeSettings)
    End Function

    ''' <summary>The corridors of the drawing, their baselines and the sample line groups of each baseline's alignment.</summary>
    Public Shared Function GetCorridors() As List(Of CCorridor)
        Dim list As New List(Of CCorridor)
        For Each id As ObjectId In CivilApplication.ActiveDocument.CorridorCollection
            Dim corridor As New CCorridor With {.mObject = CType(CType(id.GetObject(OpenMode.ForRead), Autodesk.Civil.DatabaseServices.Corridor).AcadObject, ACAR.IAeccCorridor)}
            For Each bl As ACAR.IAeccBaseline In corridor.mObject.Baselines
                Dim baseline As New CBaseline With {.mObject = bl}
                For Each g As AeccSampleLineGroup In bl.Alignment.SampleLineGroups
                    baseline.mSampleLineGroups(g.Name) = New CSampleLineGroup With {.mObject = g}
                Next
                corridor.mBaselines(bl.Alignment.Name & " - " & bl.Profile.Name) = baseline
            Next
            list.Add(corridor)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Fills Sections from the corridor sections of the baseline at the stations of the group's sample
    ''' lines within the station range, against the surface; gathers the baseline's link and point codes.
    ''' </summary>
    Public Shared Sub ExtractData(ByVal baseline As CBaseline, ByVal group As CSampleLineGroup, ByVal surface As AeccSurface, ByVal dStaStart As Double, ByVal dStaEnd As Double)
        Sections.Clear()
        baseline.mLinkCodesGroups.Clear()
        baseline.mPointCodesGroups.Clear()
        Dim align As AeccAlignment = baseline.mObject.Alignment
        For Each sl As AeccSampleLine In group.mObject.SampleLines
            Dim sta As Double = sl.Station
            If sta < Math.Max(dStaStart, baseline.mObject.StartStation) - 0.000001 OrElse sta > Math.Min(dStaEnd, baseline.mObject.EndStation) + 0.000001 Then Continue For
            Dim aa As ACAR.AeccAppliedAssembly = baseline.mObject.AppliedAssembly(sta)
            Dim points As New List(Of Slope_PointData)
            For Each cp As ACAR.AeccCalculatedPoint In aa.GetPoints()
                Dim soe() As Double = CType(cp.GetStationOffsetElevationToBaseline(), Double())
                Dim pd As New Slope_PointData()
                pd.Fill(Codes(cp.CorridorCodes, baseline.mPointCodesGroups), soe(1), soe(2))
                points.Add(pd)
            Next
            Dim links As New List(Of LinkInfo)
            For Each cl As ACAR.AeccCalculatedLink In aa.GetLinks()
                Dim a() As Double = CType(cl.CalculatedPoints.Item(0).GetStationOffsetElevationToBaseline(), Double())
                Dim b() As Double = CType(cl.CalculatedPoints.Item(1).GetStationOffsetElevationToBaseline(), Double())
                Dim link As New LinkInfo(Codes(cl.CorridorCodes, Nothing), New Point2d(a(1), a(2)), New Point2d(b(1), b(2)),
                                         Codes(cl.CalculatedPoints.Item(0).CorridorCodes, Nothing), Codes(cl.CalculatedPoints.Item(1).CorridorCodes, Nothing))
                AddLinkCodes(baseline, cl.CorridorCodes, link)
                links.Add(link)
            Next
            Sections(sta) = BuildSection(points, links, Function(off As Double) Ground(align, surface, sta, off))
        Next
    End Sub

    ''' <summary>The codes joined by commas; each new one is added to the collection where one is given.</summary>
    Private Shared Function Codes(ByVal cc As ACAR.AeccCorridorCodes, ByVal all As Specialized.StringCollection) As String
        Dim list As New List(Of String)
        For Each c As String In cc
            list.Add(c)
            If all IsNot Nothing AndAlso Not all.Contains(c) Then all.Add(c)
        Next
        Return String.Join(",", list)
    End Function

    ''' <summary>Each link code of the baseline with the point codes at the ends of its links.</summary>
    Private Shared Sub AddLinkCodes(ByVal baseline As CBaseline, ByVal cc As ACAR.AeccCorridorCodes, ByVal link As LinkInfo)
        For Each c As String In cc
            Dim group As CLinkCodes = Nothing
            If Not baseline.mLinkCodesGroups.TryGetValue(c, group) Then
                group = New CLinkCodes With {.mCodeName = c, .mAdded = True, .mPointCodes = New List(Of String)}
                baseline.mLinkCodesGroups(c) = group
            End If
            For Each pc As String In (link.StartCodes & "," & link.EndCodes).Split(","c)
                If pc <> "" AndAlso Not group.mPointCodes.Contains(pc) Then group.mPointCodes.Add(pc)
            Next
        Next
    End Sub

    ''' <summary>Elevation of the surface at a station and offset of the alignment; NaN off the surface.</summary>
    Private Shared Function Ground(ByVal align As AeccAlignment, ByVal surface As AeccSurface, ByVal sta As Double, ByVal off As Double) As Double
        Try
            Dim x As Double, y As Double
            align.PointLocation(sta, off, x, y)
            Return surface.FindElevationAtXY(x, y)
        Catch ex As Exception
            Return Double.NaN
        End Try
    End Function

    ''' <summary>Key of a point or link on its side: its distance out from the baseline as shown, then its order.</summary>
    Private Shared Function SideKey(ByVal dOffsetRounded As Double, ByVal n As Integer) As String
        Return Math.Abs(dOffsetRounded).ToString("000000000.000000", Globalization.CultureInfo.InvariantCulture) & "_" & n.ToString("0000")
    End Function

    ''' <summary>
    ''' One section: each point goes left or right of the baseline by its offset as shown (one shown
    ''' as 0 is the baseline point), with the slope from the point before it on its side and its cut
    ''' (surface above) or fill against the surface; each link goes to the side of its middle, from its
    ''' inner to its outer end. A side's outermost point is its catch point where it lies on the surface
    ''' at the end of a link (the daylight link): cut where the surface at the link's inner end, the
    ''' hinge, is above it, else fill, with the offset and height from the hinge and the link's slope.
    ''' </summary>
    Friend Shared Function BuildSection(ByVal points As List(Of Slope_PointData), ByVal links As List(Of LinkInfo), ByVal ground As Func(Of Double, Double)) As Slope_SectionData
        Dim data As New Slope_SectionData()
        Dim n As Integer = 0
        For Each pd As Slope_PointData In points
            n += 1
            CutFill(pd, ground(pd.m_dOffsetValue))
            If pd.m_dOffsetRounded < 0 Then
                data.LeftPoints(SideKey(pd.m_dOffsetRounded, n)) = pd
            ElseIf pd.m_dOffsetRounded > 0 Then
                data.RightPoints(SideKey(pd.m_dOffsetRounded, n)) = pd
            Else
                data.CenterLineInfo = pd
            End If
        Next
        For Each side As SortedDictionary(Of String, Slope_PointData) In {data.LeftPoints, data.RightPoints}
            Dim prev As Slope_PointData = data.CenterLineInfo
            For Each pd As Slope_PointData In side.Values
                If Not Double.IsNaN(prev.m_dOffsetValue) Then pd.m_sSlope = FormatSlope(pd.m_dElevationValue - prev.m_dElevationValue, Math.Abs(pd.m_dOffsetValue - prev.m_dOffsetValue))
                prev = pd
            Next
        Next
        n = 0
        For Each link As LinkInfo In links
            n += 1
            If Math.Abs(link.StartOffset) > Math.Abs(link.EndOffset) Then link = New LinkInfo(link.Name, link.EndPt, link.StartPt, link.EndCodes, link.StartCodes)
            Dim rounded As Double
            FormatDistSettings((link.StartOffset + link.EndOffset) / 2, rounded)
            Dim outer As Double
            FormatDistSettings(link.EndOffset, outer)
            If rounded < 0 Then
                data._leftLinks(SideKey(outer, n)) = link
            ElseIf rounded > 0 Then
                data._rightLinks(SideKey(outer, n)) = link
            End If
        Next
        data.LeftEndInfo = EndInfo(data.LeftPoints, data._leftLinks, ground)
        data.RightEndInfo = EndInfo(data.RightPoints, data._rightLinks, ground)
        Return data
    End Function

    ''' <summary>The point's cut ("C", surface above) or fill ("F") against the surface, where the surface is; none where it shows as 0.</summary>
    Private Shared Sub CutFill(ByVal pd As Slope_PointData, ByVal dGround As Double)
        If Double.IsNaN(dGround) Then Return
        Dim rounded As Double
        Dim s As String = FormatElevSettings(Math.Abs(dGround - pd.m_dElevationValue), rounded)
        pd.m_sPointCodeCutFill = If(rounded = 0, "", If(dGround > pd.m_dElevationValue, "C ", "F ")) & s
    End Sub

    Private Shared Function EndInfo(ByVal side As SortedDictionary(Of String, Slope_PointData), ByVal sideLinks As SortedDictionary(Of String, LinkInfo), ByVal ground As Func(Of Double, Double)) As Slope_EndInfo
        Dim info As New Slope_EndInfo()
        If side.Count = 0 OrElse sideLinks.Count = 0 Then Return info
        Dim pt As Slope_PointData = side.Values.Last()
        Dim link As LinkInfo = sideLinks.Values.Last()
        Dim dGround As Double = ground(pt.m_dOffsetValue), rounded As Double
        FormatDistSettings(link.EndOffset, rounded)
        If Double.IsNaN(dGround) OrElse rounded <> pt.m_dOffsetRounded Then Return info
        FormatElevSettings(dGround, rounded)
        If rounded <> pt.m_dElevationRounded Then Return info
        Dim dRun As Double = Math.Abs(link.EndOffset - link.StartOffset), dRise As Double = Math.Abs(link.EndElev - link.StartElev)
        info.EndType = If(ground(link.StartOffset) > link.StartElev, "Cut", "Fill")
        info.DeltaOffset = FormatDistSettings(dRun, rounded)
        Dim s = Ambient().GradeSlopeSettings
        info.EndSlope = If(dRise = 0, "", ReportFormat.FormatGrade(dRise / dRun, AeccGradeSlopeFormatType.aeccGradeSlopeFormatRunRise, s.Precision.Value, s.Rounding.Value, s.Sign.Value))
        pt.m_sPointCodeDeltaX = info.DeltaOffset
        pt.m_sPointCodeDeltaY = FormatElevSettings(dRise, rounded)
        Return info
    End Function
End Class

''' <summary>The earlier form of the slope stake data: the same number formats.</summary>
Friend Class CorridorSlopeStakeInfo_ExtractData
    Public Shared Function FormatDistSettings(ByVal dValue As Double, ByRef dRounded As Double) As String
        Return CorridorSlopeStake_ExtractData.FormatDistSettings(dValue, dRounded)
    End Function

    Public Shared Function FormatElevSettings(ByVal dValue As Double, ByRef dRounded As Double) As String
        Return CorridorSlopeStake_ExtractData.FormatElevSettings(dValue, dRounded)
    End Function
End Class
