' Collects the vertical intersection points of an AECC profile within a station range into a
' shared, station-sorted list of string rows for a report. ExtractData clears pviList and walks
' the profile's PVIs. For each PVI inside a slightly widened station window it fills a PVIData row
' with station, elevation and outgoing grade. Curve PVIs also get a sag or crest label, a
' required-distance pair chosen by design speed and a required length; parabolic curves under
' design criteria add computed sight distances and an extra low-point or high-point row. Station
' equation rows are added after the PVIs, and callers read pviList once ExtractData returns.
#Region "Imports"


Imports Autodesk.AECC.Interop
Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AECC.Interop.UiLand
#End Region

Friend Class AcProfile_ExtractData

#Region "Members"

    ''' <summary>
    ''' Shared across calls and keyed by station (a Double), so rows come out in station order.
    ''' Every insert checks Contains first, so the first row stored at a station wins and later ones
    ''' are dropped. ExtractData clears it at the start, so it holds only the latest run.
    ''' </summary>
    Public Shared pviList As New SortedList

    ''' <summary>
    ''' One report row. Every field is a display string and starts as a single space, so any column
    ''' the extraction never sets stays as that space.
    ''' </summary>
    Public Class PVIData
        Public pvi, station, elevation, gradeOut, curveLength, requredLength, calcSSD, reqSSD, calcPSD, reqPSD As String

        Public Sub New()

            pvi = " "
            station = " "
            elevation = " "
            gradeOut = " "
            curveLength = " "
            requredLength = " "
            calcSSD = " "
            reqSSD = " "
            calcPSD = " "
            reqPSD = " "
        End Sub
    End Class

#End Region 'Members

#Region "Helper Methods"

    ''' <summary>
    ''' Formats an elevation with the unit, precision, rounding and sign from the profile ambient
    ''' elevation settings, which are read again on every call.
    ''' </summary>
    Private Shared Function FormatElevSettings(ByVal dDis As Double) As String
        Dim settings As AeccSettingsElevation

        settings = ReportApplication.AeccXDatabase.Settings.ProfileSettings.AmbientSettings.ElevationSettings

        FormatElevSettings = ReportFormat.FormatDistance(dDis, settings.Unit.Value, settings.Precision.Value, settings.Rounding.Value, settings.Sign.Value, True)
    End Function

    ''' <summary>
    ''' Same approach as FormatElevSettings, using the ambient distance settings; curve lengths go
    ''' through here.
    ''' </summary>
    Private Shared Function FormatDistSettings(ByVal dDis As Double) As String
        Dim settings As AeccSettingsDistance

        settings = ReportApplication.AeccXDatabase.Settings.ProfileSettings.AmbientSettings.DistanceSettings

        FormatDistSettings = ReportFormat.FormatDistance(dDis, settings.Unit.Value, settings.Precision.Value, settings.Rounding.Value, settings.Sign.Value, True)
    End Function

    ''' <summary>
    ''' Formats a grade with the format, precision, rounding and sign from the ambient grade/slope
    ''' settings.
    ''' </summary>
    Private Shared Function FormatGradSettings(ByVal dGrad As Double) As String
        Dim settings As AeccSettingsGradeSlope

        settings = ReportApplication.AeccXDatabase.Settings.ProfileSettings.AmbientSettings.GradeSlopeSettings

        FormatGradSettings = ReportFormat.FormatGrade(dGrad, settings.Format.Value, settings.Precision.Value, settings.Rounding.Value, settings.Sign.Value)
    End Function

#End Region

#Region "ExtractData"

    ''' <summary>
    ''' Rebuilds pviList for oProfile between stationStart and stationEnd. It returns True whenever
    ''' it returns; errors outside the Try blocks propagate to the caller instead.
    ''' </summary>
    Public Shared Function ExtractData(ByVal oProfile As AeccProfile, ByVal stationStart As Double, ByVal stationEnd As Double) As Boolean


        pviList.Clear()

        Dim oPVI As AeccProfilePVI
        Dim oPVICurve As AeccProfilePVICurve
        Dim iCount As Integer = 1
        Dim pviData As PVIData
        Dim bUseDesignSpeed As Boolean

        Dim iStationPrecision As Integer = ReportUtilities.GetStationPrecisionFromSettings()
        ' Widens the window by half of the last displayed station digit. Example: precision 2
        ' gives 0.5 / 100 = 0.005, so a start of 100 becomes 99.995 and a PVI that displays as
        ' 100.00 still passes the strict comparisons below.
        Dim dStationAjustFactor As Double = 0.5 / Math.Pow(10, iStationPrecision)
        Dim dStationStart As Double = stationStart - dStationAjustFactor
        Dim dStationEnd As Double = stationEnd + dStationAjustFactor

        ' iCount advances only for PVIs inside the window, so labels run PVI - 1, PVI - 2 and so
        ' on across the reported range only.
        For Each oPVI In oProfile.PVIs
            pviData = New PVIData

            Dim stationString As String = ReportUtilities.GetStationStringWithDerived(oProfile.Alignment, oPVI.Station)
            Dim pviStation As Double = oPVI.Station
            If pviStation > dStationStart AndAlso pviStation < dStationEnd Then

                Dim pvi As AeccProfilePVI = oPVI
                pviData.station = stationString

                ' Each value sits in its own Try, so a failure leaves that column blank instead of
                ' losing the row.
                Try
                    pviData.gradeOut = FormatGradSettings(pvi.GradeOut)
                Catch ex As Exception

                End Try
                Try
                    pviData.elevation = pvi.Elevation.ToString("f2")
                Catch ex As Exception

                End Try


                pvi = Nothing

                pviData.pvi = "PVI - " & iCount
                oPVICurve = Nothing
                ' If the PVI does not convert to a curve, the exception is swallowed and oPVICurve
                ' stays Nothing, so that PVI gets none of the curve columns.
                Try
                    oPVICurve = oPVI
                Catch ex As Exception

                End Try

                If Not (oPVICurve Is Nothing) Then

                    ' Computed sight distances and high/low point rows below are produced only
                    ' when both of these flags are set.
                    bUseDesignSpeed = oProfile.UseDesignCriteriaFile And oProfile.DesignSpeedBased


                    If oPVICurve.VerticalCurveType = AeccProfileVerticalCurveType.aeccSag Then
                        pviData.pvi += " (Sag)"
                    Else
                        pviData.pvi += " (Crest)"

                    End If

                    ' The first matching band wins, so a speed of exactly 20 takes the 125/800
                    ' pair. Above 50 only the exact speeds 55 to 80 in steps of 5 match; any other
                    ' speed, including a negative one, leaves both fields blank.
                    Dim highestDesignSpeedtemp As Double = oPVICurve.HighestDesignSpeed
                    If highestDesignSpeedtemp >= 0 AndAlso highestDesignSpeedtemp <= 20 Then
                        pviData.reqSSD = "125"
                        pviData.reqPSD = "800"
                    ElseIf highestDesignSpeedtemp >= 20 AndAlso highestDesignSpeedtemp <= 25 Then
                        pviData.reqSSD = "150"
                        pviData.reqPSD = "950"
                    ElseIf highestDesignSpeedtemp >= 25 AndAlso highestDesignSpeedtemp <= 30 Then
                        pviData.reqSSD = "200"
                        pviData.reqPSD = "1100"
                    ElseIf highestDesignSpeedtemp >= 30 AndAlso highestDesignSpeedtemp <= 35 Then
                        pviData.reqSSD = "250"
                        pviData.reqPSD = "1300"
                    ElseIf highestDesignSpeedtemp >= 35 AndAlso highestDesignSpeedtemp <= 40 Then
                        pviData.reqSSD = "300"
                        pviData.reqPSD = "1500"
                    ElseIf highestDesignSpeedtemp >= 40 AndAlso highestDesignSpeedtemp <= 45 Then
                        pviData.reqSSD = "360"
                        pviData.reqPSD = "1650"
                    ElseIf highestDesignSpeedtemp >= 45 AndAlso highestDesignSpeedtemp <= 50 Then
                        pviData.reqSSD = "430"
                        pviData.reqPSD = "1800"
                    ElseIf highestDesignSpeedtemp = 55 Then
                        pviData.reqSSD = "500"
                        pviData.reqPSD = "1950"
                    ElseIf highestDesignSpeedtemp = 60 Then
                        pviData.reqSSD = "580"
                        pviData.reqPSD = "2100"
                    ElseIf highestDesignSpeedtemp = 65 Then
                        pviData.reqSSD = "660"
                        pviData.reqPSD = "2300"
                    ElseIf highestDesignSpeedtemp = 70 Then
                        pviData.reqSSD = "750"
                        pviData.reqPSD = "2500"
                    ElseIf highestDesignSpeedtemp = 75 Then
                        pviData.reqSSD = "840"
                        pviData.reqPSD = "2600"
                    ElseIf highestDesignSpeedtemp = 80 Then
                        pviData.reqSSD = "930"
                        pviData.reqPSD = "2700"
                    End If

                    ' Example: a speed of 50 with GradeChange 0.03 gives 10.0 * 50 = 500. A speed
                    ' of 35, or any speed with GradeChange 0.015, gives 200. The Double is stored
                    ' in the string field through implicit conversion.
                    Dim requredLengthtemp As Double = 99999
                    If oPVICurve.HighestDesignSpeed < 40 Or oPVICurve.GradeChange < 0.02 Then
                        requredLengthtemp = 200
                    Else
                        requredLengthtemp = 10.0 * oPVICurve.HighestDesignSpeed
                    End If
                    pviData.requredLength = requredLengthtemp


                    ' One Try covers the curve length and all the parabolic detail, so an
                    ' exception partway through leaves the later columns blank and skips any
                    ' high-point or low-point row.
                    Try
                        pviData.curveLength = FormatDistSettings(oPVICurve.CurveLength)
                        If oPVICurve.EntityType = AeccProfilePVICurveType.aeccParabola Then
                            Dim cpv As AeccProfilePVICurveParabolic = oPVICurve

                            If bUseDesignSpeed Then
                                If oPVICurve.VerticalCurveType = AeccProfileVerticalCurveType.aeccSag Then

                                    pviData.calcSSD = cpv.HeadlightSightDistance.ToString("f2")
                                    ' On sag curves the required passing value picked above is
                                    ' cleared, and only the headlight distance fills calcSSD.
                                    pviData.reqPSD = " "
                                    ' A low-point row is added only when the low point lies
                                    ' strictly inside the curve, not at its begin or end station.
                                    ' It is keyed by its own station, so the sorted list places it
                                    ' among the PVI rows.
                                    If Not (cpv.LowPointStation = cpv.BeginStation) And Not (cpv.LowPointStation = cpv.EndStation) Then

                                        Dim lpOut As New PVIData
                                        lpOut.elevation = cpv.LowPointElevation.ToString("f2")
                                        lpOut.station = oProfile.Alignment.GetStationStringWithEquations(cpv.LowPointStation)
                                        lpOut.pvi = "Low Point"
                                        If Not (pviList.Contains(cpv.LowPointStation)) Then
                                            pviList.Add(cpv.LowPointStation, lpOut)
                                        End If

                                    End If
                                Else
                                    ' Crest curves report stopping and passing distances and add a
                                    ' high-point row under the same interior-only rule.
                                    pviData.calcSSD = cpv.StoppingSightDistance.ToString("f2")
                                    pviData.calcPSD = cpv.PassingSightDistance.ToString("f2")

                                    If Not (cpv.HighPointStation = cpv.BeginStation) And Not (cpv.HighPointStation = cpv.EndStation) Then

                                        Dim hpOut As New PVIData
                                        hpOut.elevation = cpv.HighPointElevation.ToString("f2")
                                        hpOut.station = oProfile.Alignment.GetStationStringWithEquations(cpv.HighPointStation)
                                        hpOut.pvi = "High Point"
                                        If Not (pviList.Contains(cpv.HighPointStation)) Then
                                            pviList.Add(cpv.HighPointStation, hpOut)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try


                End If

                ' If a low-point or high-point row already took this exact station, the PVI's own
                ' row is not added.
                If Not (pviList.Contains(oPVI.Station)) Then
                    pviList.Add(oPVI.Station, pviData)
                End If
                iCount += 1
            End If
        Next
        Dim stations As AeccStationEquations
        stations = oProfile.Alignment.StationEquations
        ' Every station equation on the alignment gets a row, whatever the requested range, keyed
        ' by its raw back station.
        If stations.Count > 0 Then

            For Each oStationEquation As AeccStationEquation In stations
                Dim outData As New PVIData
                ' The cell shows the station label just before the equation (0.00001 earlier) and
                ' the label at it, joined by an HTML line break.
                outData.station = oProfile.Alignment.GetStationStringWithEquations(oStationEquation.RawStationBack - 0.00001) & "<BR>" & oProfile.Alignment.GetStationStringWithEquations(oStationEquation.RawStationBack)
                outData.pvi = "Sta. Back<BR>Sta. Ahead"
                If Not (pviList.Contains(oStationEquation.RawStationBack)) Then
                    pviList.Add(oStationEquation.RawStationBack, outData)
                End If
            Next

        End If

        Return True

    End Function

#End Region ' ExtractData
End Class
