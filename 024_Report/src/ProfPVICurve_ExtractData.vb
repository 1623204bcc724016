Imports Autodesk.AECC.Interop.Land

''' <summary>
''' The PVIs of a profile within a station range, for the PVI and curve report. Each row holds
''' (0) station, (1) elevation, (2) grade out and (3) the vertical curve at the PVI or Nothing. A
''' curve holds (0) its type, (1) PVC station, (2) PVC elevation, (3) PVT station, (4) PVT
''' elevation, (5) high point station and (6) elevation, (7) low point station and (8) elevation
''' (Nothing where the curve has none), (9) grade in, (10) grade change A, (11) length, (12) K,
''' (13) passing sight distance of a crest or headlight sight distance of a sag and (14) stopping
''' sight distance. Rows after the last PVI are Nothing.
''' </summary>
Friend Class ProfPVICurve_ExtractData
    Public Shared ProfileDataArr As Object() = New Object() {Nothing}

    Private Shared Function Settings() As Object
        Return ReportApplication.AeccXDatabase.Settings.ProfileSettings.AmbientSettings
    End Function

    Friend Shared Function FormatElev(ByVal value As Double) As String
        Return ReportFormat.FormatElevation(value, Settings().ElevationSettings)
    End Function

    Friend Shared Function FormatDist(ByVal value As Double) As String
        Return ReportFormat.FormatDistance(value, Settings().DistanceSettings)
    End Function

    Friend Shared Function FormatGrade(ByVal value As Double) As String
        Return ReportFormat.FormatGrade(value, Settings().GradeSlopeSettings)
    End Function

    Public Shared Function ExtractData(ByVal oProfile As AeccProfile, ByVal stationStart As Double, ByVal stationEnd As Double) As Boolean
        Dim rows As New List(Of Object)
        Dim align As AeccAlignment = oProfile.Alignment
        ' Stations are compared at the precision they are shown with.
        Dim dTol As Double = 0.5 / Math.Pow(10, ReportUtilities.GetStationPrecisionFromSettings())

        For Each oPVI As AeccProfilePVI In oProfile.PVIs
            If oPVI.Station < stationStart - dTol OrElse oPVI.Station > stationEnd + dTol Then Continue For
            Dim row(3) As Object
            row(0) = ReportUtilities.GetStationStringWithDerived(align, oPVI.Station)
            row(1) = FormatElev(oPVI.Elevation)
            row(2) = FormatGrade(oPVI.GradeOut)
            row(3) = Nothing

            Dim oCurve As AeccProfilePVICurveParabolic = TryCast(oPVI, AeccProfilePVICurveParabolic)
            If oCurve IsNot Nothing AndAlso oCurve.CurveLength > 0 Then
                Dim c(14) As Object
                c(0) = oCurve.VerticalCurveType
                c(1) = ReportUtilities.GetStationStringWithDerived(align, oCurve.BeginStation)
                c(2) = FormatElev(oCurve.BeginElevation)
                c(3) = ReportUtilities.GetStationStringWithDerived(align, oCurve.EndStation)
                c(4) = FormatElev(oCurve.EndElevation)
                ' A high or low point at either end of the curve is no turning point of it.
                If oCurve.VerticalCurveType = AeccProfileVerticalCurveType.aeccCrest AndAlso IsInside(oCurve.HighPointStation, oCurve) Then
                    c(5) = ReportUtilities.GetStationStringWithDerived(align, oCurve.HighPointStation)
                    c(6) = FormatElev(oCurve.HighPointElevation)
                End If
                If oCurve.VerticalCurveType = AeccProfileVerticalCurveType.aeccSag AndAlso IsInside(oCurve.LowPointStation, oCurve) Then
                    c(7) = ReportUtilities.GetStationStringWithDerived(align, oCurve.LowPointStation)
                    c(8) = FormatElev(oCurve.LowPointElevation)
                End If
                c(9) = FormatGrade(oPVI.GradeIn)
                c(10) = FormatGrade(oCurve.GradeChange)
                c(11) = FormatDist(oCurve.CurveLength)
                c(12) = FormatDist(oCurve.K)
                If oCurve.VerticalCurveType = AeccProfileVerticalCurveType.aeccSag Then
                    c(13) = FormatDist(oCurve.HeadlightSightDistance)
                    c(14) = ""
                Else
                    c(13) = FormatDist(oCurve.PassingSightDistance)
                    c(14) = FormatDist(oCurve.StoppingSightDistance)
                End If
                row(3) = c
            End If
            rows.Add(row)
        Next
        rows.Add(Nothing)
        ProfileDataArr = rows.ToArray()
        Return True
    End Function

    Private Shared Function IsInside(ByVal station As Double, ByVal oCurve As AeccProfilePVICurveParabolic) As Boolean
        Return station > oCurve.BeginStation + 0.000001 AndAlso station < oCurve.EndStation - 0.000001
    End Function
End Class
