Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.Civil.DatabaseServices

''' <summary>
''' Slope stake data of the sample lines of an alignment: at each sample line station, the points
''' of the section on a surface, left and right of the alignment, with offsets, elevations and the
''' slope from the point before, and the outermost point of each side as the catch point.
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

    ''' <summary>Fills Sections from the sample lines of the group on the surface, within the station range.</summary>
    Public Shared Sub ExtractData(ByVal groupId As ObjectId, ByVal surfaceId As ObjectId, ByVal dStaStart As Double, ByVal dStaEnd As Double)
        Sections.Clear()
        Dim doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Using tr As Transaction = doc.TransactionManager.StartTransaction()
            Dim group As SampleLineGroup = CType(tr.GetObject(groupId, OpenMode.ForRead), SampleLineGroup)
            For Each lineId As ObjectId In group.GetSampleLineIds()
                Dim sl As SampleLine = CType(tr.GetObject(lineId, OpenMode.ForRead), SampleLine)
                If sl.Station < dStaStart - 0.000001 OrElse sl.Station > dStaEnd + 0.000001 Then Continue For
                Dim sec As Section = CType(tr.GetObject(sl.GetSectionId(surfaceId), OpenMode.ForRead), Section)
                Dim pts As New List(Of Slope_PointData)
                For Each sp As SectionPoint In sec.SectionPoints
                    Dim pd As New Slope_PointData()
                    pd.Fill("EG", sp.Location.X, sp.Location.Y)
                    pts.Add(pd)
                Next
                pts.Sort(New Slope_PointData_Sorter())
                Dim data As New Slope_SectionData()
                Dim prev As Slope_PointData = Nothing
                For Each pd As Slope_PointData In pts
                    If prev IsNot Nothing Then pd.m_sSlope = FormatSlope(pd.m_dElevationValue - prev.m_dElevationValue, pd.m_dOffsetValue - prev.m_dOffsetValue)
                    Dim key As String = Math.Abs(pd.m_dOffsetValue).ToString("000000000.000000", Globalization.CultureInfo.InvariantCulture)
                    If pd.m_dOffsetValue < 0 Then
                        data.LeftPoints(key) = pd
                    ElseIf pd.m_dOffsetValue > 0 Then
                        data.RightPoints(key) = pd
                    Else
                        data.CenterLineInfo = pd
                    End If
                    prev = pd
                Next
                data.LeftEndInfo = EndInfo(data.LeftPoints, data.CenterLineInfo)
                data.RightEndInfo = EndInfo(data.RightPoints, data.CenterLineInfo)
                Sections(sl.Station) = data
            Next
        End Using
    End Sub

    ''' <summary>The catch point of a side: its outermost point, its offset from the centre line and its slope.</summary>
    Private Shared Function EndInfo(ByVal side As SortedDictionary(Of String, Slope_PointData), ByVal center As Slope_PointData) As Slope_EndInfo
        Dim info As New Slope_EndInfo()
        If side.Count = 0 Then Return info
        Dim last As Slope_PointData = side.Values.Last()
        Dim rounded As Double
        info.EndType = If(Not Double.IsNaN(center.m_dElevationValue) AndAlso last.m_dElevationValue > center.m_dElevationValue, "Cut", "Fill")
        info.DeltaOffset = FormatDistSettings(Math.Abs(last.m_dOffsetValue), rounded)
        info.EndSlope = last.m_sSlope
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
