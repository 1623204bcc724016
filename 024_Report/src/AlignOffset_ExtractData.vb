' Builds a station-by-station comparison of two named alignments in the active drawing and stores
' the rows in the shared sorted list _data, keyed by station on the first alignment. ExtractData
' finds both alignments by name and can pick one profile on each by index. It then walks the first
' alignment at a fixed increment, casts a line square to it at each station, and takes the point
' where that line meets the second alignment as the matching point. Each hit becomes an
' AlignmentData row with both station strings, the offset from the first alignment and, when both
' profiles exist, both elevations and their difference. ProcessAlignment can then add rows at the
' geometry breaks of either alignment, and rows already keyed are never replaced.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Imports Autodesk.AECC.Interop.Land
Imports Autodesk.Civil
Imports Autodesk.Civil.ApplicationServices
Imports Autodesk.Civil.DatabaseServices

''' <summary>
''' All members are Shared, so results live in the class itself and each call to ExtractData
''' replaces what the previous call left there.
''' </summary>
Friend Class AlignOffset_ExtractData

    ''' <summary>
    ''' Rows of the last run, keyed by a Double station on the first alignment rounded to the
    ''' drawing's station precision; SortedList keeps them in ascending station order, so readers
    ''' can iterate it directly as the report's row order.
    ''' </summary>
    Public Shared _data As New System.Collections.SortedList()
    ''' <summary>
    ''' Set on each run to whether the alignment has any station equations; if a run fails before
    ''' the check, the flag keeps its value from the previous run.
    ''' </summary>
    Public Shared _bAlign1HasStaEq As Boolean = False
    Public Shared _bAlign2HasStaEq As Boolean = False

    ''' <summary>
    ''' Stations arrive as display strings and become numbers once the delimiter is removed; dInc is
    ''' the spacing of the regular samples and bGeometryPoints adds rows at geometry breaks.
    ''' Whenever this returns, it returns True, even when lookups failed, so a caller sees failure
    ''' only as an empty or short _data.
    ''' </summary>
    Public Shared Function ExtractData(ByVal sAlign1 As String, ByVal sAlign2 As String, _
                ByVal iProf As Integer, ByVal iProfOff As Integer, ByVal sStartStation As String, _
                ByVal sEndStation As String, ByVal dInc As Double, ByVal bGeometryPoints As Boolean, _
                Optional ByVal sStaDelim As String = "+")

        ' Clearing first means rows from an earlier call never mix with this run's rows, even if
        ' this run ends early in the Catch.
        _data.Clear()

        ' Drawing-wide ambient settings; the distance values format the Offset column, and the
        ' station precision decides how keys are rounded below.
        Dim iElevationUnit As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Unit.Value
        Dim iElevationPrecision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Precision.Value
        Dim iElevationRounding As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Rounding.Value
        Dim iElevationSign As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Sign.Value
        Dim iDistanceUnit As AeccCoordinateUnitType = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Unit.Value
        Dim iDistancePrecision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Precision.Value
        Dim iDistanceRounding As AeccRoundingType = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Rounding.Value
        Dim iDistanceSign As AeccSignType = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Sign.Value
        Dim bAddUnitsToOffset As Boolean = True
        Dim iStationUnit As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Unit.Value
        Dim iStationPrecision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Precision.Value
        Dim iStationRounding As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Rounding.Value
        Dim iStationSign As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Sign.Value

        Dim stDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim outlist As ObjectIdCollection = CivilApplication.ActiveDocument.GetAlignmentIds()

        Dim dCurrentStation As Double
        Dim dEndStation As Double
        Dim dStationOnAlign1 As Double = 0.0
        Dim align1 As Alignment = Nothing
        Dim align2 As Alignment = Nothing

        ' The delimiter is stripped and the rest converted implicitly, so "12+34.50" with
        ' delimiter "+" becomes 1234.5; a string that is still not numeric throws here, before the
        ' Try, and the exception reaches the caller.
        dCurrentStation = sStartStation.Replace(sStaDelim, "")
        dEndStation = sEndStation.Replace(sStaDelim, "")
        ' Every alignment and profile below is read through this transaction and nothing is opened
        ' for write, so there is nothing to commit when it is disposed.
        Dim trans As Transaction = stDoc.TransactionManager.StartTransaction()

        Dim sKey As Double

        Dim dElev1 As Double
        Dim dElev2 As Double
        Dim prof1 As Profile = Nothing
        Dim prof2 As Profile = Nothing
        Dim bProfs As Boolean = False

        Try
            ' Linear search by name over every alignment in the drawing, stopping once both are
            ' found. If sAlign1 and sAlign2 are the same name, the ElseIf leaves align2 unset; a
            ' name with no match leaves its variable Nothing, so the dereference below throws into
            ' the outer Catch and _data stays empty.
            For Each item As Object In outlist
                Dim id As ObjectId

                id = CType(item, ObjectId)
                Dim align As Alignment = trans.GetObject(id, OpenMode.ForRead)
                If align.Name = sAlign1 Then
                    align1 = align
                ElseIf align.Name = sAlign2 Then
                    align2 = align
                End If
                If Not align1 Is Nothing And Not align2 Is Nothing Then Exit For

            Next item
            If align1.StationEquations.Count > 0 Then
                _bAlign1HasStaEq = True
            Else
                _bAlign1HasStaEq = False
            End If
            If align2.StationEquations.Count > 0 Then
                _bAlign2HasStaEq = True
            Else
                _bAlign2HasStaEq = False
            End If
            ' iProf and iProfOff are positions in each alignment's profile list, not names. An
            ' index past the end leaves that profile Nothing, which turns off all three elevation
            ' columns, since bProfs needs both profiles.
            Dim profrefs = align1.GetProfileIds()
            If iProf < profrefs.Count Then prof1 = trans.GetObject(profrefs(iProf), OpenMode.ForRead)
            profrefs = align2.GetProfileIds()
            If iProfOff < profrefs.Count Then prof2 = trans.GetObject(profrefs(iProfOff), OpenMode.ForRead)
            If Not prof1 Is Nothing And Not prof2 Is Nothing Then
                bProfs = True
            Else
                bProfs = False
            End If

            Dim algData As New AlignmentData

            'Get current offset from start station of align1
            Dim dTemp As Double = 0.0
            Dim dOffset As Double = 0.0
            Dim dNewEasting As Double = 0.0
            Dim dNewNorthing As Double = 0.0
            Dim dStationOnAlign2Temp As Double = 0.0
            Dim dOffsetTemp As Double = 0.0
            Dim dAlign2StartSta As Double = 0.0
            Dim dAlign2StopSta As Double = 0.0
            Dim dOffsetStart As Double = 0.0
            Dim dOffsetStop As Double = 0.0

            Try
                align2.PointLocation(align2.StartingStation, 0.0, dNewEasting, dNewNorthing)
                align1.StationOffset(dNewEasting, dNewNorthing, dOffsetStart, dOffset)
                align2.PointLocation(align2.EndingStation, 0.0, dNewEasting, dNewNorthing)
                align1.StationOffset(dNewEasting, dNewNorthing, dOffsetStop, dOffset)
                If dOffsetStart > dOffsetStop Then
                    dAlign2StartSta = dOffsetStop
                    dAlign2StopSta = dOffsetStart
                Else
                    dAlign2StartSta = dOffsetStart
                    dAlign2StopSta = dOffsetStop
                End If
                If dAlign2StartSta >= dCurrentStation Then
                    dStationOnAlign1 = dAlign2StartSta
                Else
                    dStationOnAlign1 = dCurrentStation
                End If
            Catch
                dStationOnAlign1 = dCurrentStation
            End Try
            Dim bFirstRun As Boolean = True
            Try
            Catch
            End Try
            Dim bEndPointTreatment = False

            If dEndStation = Math.Round(align1.EndingStation, iStationPrecision) AndAlso _
                    dEndStation < align1.EndingStation Then
                dEndStation = align1.EndingStation
            End If

            dCurrentStation = sStartStation.Replace(sStaDelim, "")
            dEndStation = sEndStation.Replace(sStaDelim, "")
            dStationOnAlign1 = dCurrentStation
            ' Regular sampling along the first alignment starts exactly at the start station;
            ' bEndPointTreatment allows one extra pass beyond dEndStation to reach the alignment's
            ' true end.
            While dStationOnAlign1 <= dEndStation OrElse bEndPointTreatment

                algData = New AlignmentData

                ' The points at offset 0 and offset 100 for the same station lie on the normal to
                ' the first alignment there, so the Line between them is square to it.
                ' ExtendArgument treats that line as unbounded, so the second alignment is found
                ' on either side and at any distance.
                align1.PointLocation(dStationOnAlign1, 0.0, dNewEasting, dNewNorthing)
                Dim ptStart = New Point3d(dNewEasting, dNewNorthing, 0.0)
                align1.PointLocation(dStationOnAlign1, 100.0, dNewEasting, dNewNorthing)
                Dim ptDir = New Point3d(dNewEasting, dNewNorthing, 0.0)
                Dim ray As Line = New Line(ptStart, ptDir)
                Dim ptResults As Point3dCollection

                ptResults = New Point3dCollection
                ' Only the first reported intersection is used: if the normal crosses the second
                ' alignment more than once, the later crossings are ignored, and a station with no
                ' crossing adds no row.
                align2.IntersectWith(ray, Intersect.ExtendArgument, ptResults, IntPtr.Zero, IntPtr.Zero)
                If ptResults.Count > 0 Then
                    ' Projecting the hit onto the second alignment gives its station dTemp; the
                    ' offset returned here is not used.
                    align2.StationOffset(ptResults(0).X, ptResults(0).Y, dTemp, dOffset)
                    ' Each station is stored twice, once as a raw string from the shared formatter
                    ' and once with the alignment's station equations applied.
                    algData.Sta1_Raw = ReportUtilities.GetStationString(align1, dStationOnAlign1, Nothing)
                    algData.Sta1_Eq = align1.GetStationStringWithEquations(dStationOnAlign1)
                    algData.Sta2_Raw = ReportUtilities.GetStationString(align2, dTemp, Nothing)
                    algData.Sta2_Eq = align2.GetStationStringWithEquations(dTemp)
                    ' The Offset column is the hit's offset from the first alignment, found by
                    ' projecting the hit back onto that alignment rather than by measuring along
                    ' the cast line. Its sign follows the side of the first alignment on which the
                    ' second lies.
                    align1.StationOffset(ptResults(0).X, ptResults(0).Y, dStationOnAlign2Temp, dOffsetTemp)
                    algData.Offset = ReportFormat.FormatDistance(dOffsetTemp, iDistanceUnit, iDistancePrecision, iDistanceRounding, iDistanceSign, bAddUnitsToOffset)
                    ' Each elevation is read at its own alignment's station, and DeltaZ is the
                    ' second minus the first, so a second profile 1.2 above the first gives +1.2
                    ' before formatting.
                    If bProfs Then
                        dElev1 = prof1.ElevationAt(dStationOnAlign1)
                        dElev2 = prof2.ElevationAt(dTemp)
                        algData.Elev1 = FormatElevation(dElev1)
                        algData.Elev2 = FormatElevation(dElev2)
                        algData.DeltaZ = FormatElevation((dElev2 - dElev1))
                    End If

                    ' Keys are rounded to station precision, so with precision 2 a sample at
                    ' 1234.5678 is stored under 1234.57; a later row that rounds to the same key
                    ' is dropped, so the first row written wins.
                    sKey = Math.Round(dStationOnAlign1, iStationPrecision)
                    If _data.ContainsKey(sKey) = False Then
                        _data.Add(sKey, algData)
                    End If
                End If
                'go to beginning of next interval (if possible)
                If bFirstRun Then
                    ' After the first sample, the station snaps up to the next multiple of dInc:
                    ' with start 1234 and dInc 100, Floor(12.34)*100+100 gives 1300, then 1400,
                    ' 1500 and so on. A start that is already a multiple, such as 1200, moves to
                    ' 1300, not 1200 again.
                    dStationOnAlign1 = Math.Floor(dStationOnAlign1 / dInc) * dInc + dInc
                    bFirstRun = False
                Else
                    dStationOnAlign1 = dStationOnAlign1 + dInc
                End If

                ' The extra end-point sample has been taken, so the loop stops whatever its
                ' condition says.
                If bEndPointTreatment Then Exit While

                ' Once stepping passes the end, one last sample is placed at the exact ending
                ' station, but only when the requested end equals that station rounded to station
                ' precision. With precision 2, end 1250.00 and an ending station of 1249.996, the
                ' last row sits at 1249.996 under key 1250.00 even when dInc does not divide the
                ' range; otherwise the loop simply ends.
                If dStationOnAlign1 > dEndStation Then
                    If dEndStation = Math.Round(align1.EndingStation, iStationPrecision) Then
                        dStationOnAlign1 = align1.EndingStation
                        bEndPointTreatment = True
                    End If
                End If
            End While

            ' Geometry rows come after the regular ones, so where a break rounds to a key already
            ' sampled, the regular row stays. The first alignment's breaks are processed before
            ' the second's, so on a shared key its row wins.
            If bGeometryPoints = True Then
                Dim aec1 As AlignmentEntityCollection = align1.Entities
                Dim aec2 As AlignmentEntityCollection = align2.Entities
                ProcessAlignment(False, align1, align2, prof1, prof2, bProfs, aec1, dCurrentStation, dEndStation)
                ProcessAlignment(True, align1, align2, prof1, prof2, bProfs, aec2, dCurrentStation, dEndStation)
            End If
        Catch
        End Try
        ' The transaction is disposed without a commit, which ends it; the objects read through it
        ' should not be used after this point.
        trans.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Adds rows at the start of each sub-entity of one alignment and at that alignment's ending
    ''' station. With bOffsetAlign False, aec belongs to the first alignment and each break is
    ''' matched by the same square cast as the regular samples; with True, aec belongs to the second
    ''' alignment and each break point is projected straight onto the first. Both branches key rows
    ''' by station on the first alignment, and each point has its own Try, so one failure drops only
    ''' that point.
    ''' </summary>
    Private Shared Function ProcessAlignment(ByVal bOffsetAlign As Boolean, ByVal a1 As Alignment, ByVal a2 As Alignment, _
                                ByVal p1 As Profile, ByVal p2 As Profile, ByVal bProfiles As Boolean, _
                                ByVal aec As AlignmentEntityCollection, ByVal dStartSta As Double, ByVal dEndSta As Double)
        Dim dSta1 As Double = 0.0
        Dim dNewEasting As Double = 0.0
        Dim dNewNorthing As Double = 0.0
        Dim dElev1 As Double = 0.0
        Dim dElev2 As Double = 0.0
        Dim dTemp As Double = 0.0
        Dim dOffset As Double = 0.0
        Dim dOffset2 As Double = 0.0
        Dim algData As New AlignmentData

        Dim iElevationUnit As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Unit.Value
        Dim iElevationPrecision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Precision.Value
        Dim iElevationRounding As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Rounding.Value
        Dim iElevationSign As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Sign.Value
        Dim iDistanceUnit As AeccCoordinateUnitType = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Unit.Value
        Dim iDistancePrecision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Precision.Value
        Dim iDistanceRounding As AeccRoundingType = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Rounding.Value
        Dim iDistanceSign As AeccSignType = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Sign.Value
        Dim bAddUnitsToOffset As Boolean = True
        Dim iStationUnit As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Unit.Value
        Dim iStationPrecision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Precision.Value
        Dim iStationRounding As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Rounding.Value
        Dim iStationSign As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Sign.Value

        If bOffsetAlign = False Then

            For Each alignEnt As AlignmentEntity In aec
                For i As Integer = 0 To alignEnt.SubEntityCount - 1
                    dSta1 = alignEnt(i).StartStation
                    ' This range test uses the break's own station before reprojection, while the
                    ' key below comes from the reprojected station.
                    If dSta1 >= dStartSta And dSta1 <= dEndSta Then
                        Try
                            a1.PointLocation(dSta1, dOffset2, dNewEasting, dNewNorthing)
                            Dim ptStart = New Point3d(dNewEasting, dNewNorthing, 0.0)
                            a1.PointLocation(dSta1, 100.0, dNewEasting, dNewNorthing)
                            Dim ptDir = New Point3d(dNewEasting, dNewNorthing, 0.0)
                            Dim ray As Line = New Line(ptStart, ptDir)
                            Dim ptResults As Point3dCollection
                            ptResults = New Point3dCollection
                            a2.IntersectWith(ray, Intersect.ExtendArgument, ptResults, IntPtr.Zero, IntPtr.Zero)
                            If ptResults.Count > 0 Then
                                a2.StationOffset(ptResults(0).X, ptResults(0).Y, dTemp, dOffset2)
                                ' dSta1 is replaced by the hit's station on the first alignment,
                                ' so the row's station strings, first elevation and key all use
                                ' this projected value.
                                a1.StationOffset(ptResults(0).X, ptResults(0).Y, dSta1, dOffset)
                                algData = New AlignmentData
                                algData.Sta1_Raw = ReportUtilities.GetStationString(a1, dSta1, Nothing)
                                algData.Sta1_Eq = a1.GetStationStringWithEquations(dSta1)
                                algData.Sta2_Raw = ReportUtilities.GetStationString(a2, dTemp, Nothing)
                                algData.Sta2_Eq = a2.GetStationStringWithEquations(dTemp)
                                algData.Offset = ReportFormat.FormatDistance(dOffset, iDistanceUnit, iDistancePrecision, iDistanceRounding, iDistanceSign, bAddUnitsToOffset)
                                If bProfiles Then
                                    dElev1 = p1.ElevationAt(dSta1)
                                    dElev2 = p2.ElevationAt(dTemp)
                                    algData.Elev1 = FormatElevation(dElev1)
                                    algData.Elev2 = FormatElevation(dElev2)
                                    algData.DeltaZ = FormatElevation((dElev2 - dElev1))
                                End If

                                ' Rounding and the first-row-wins rule match the regular sampling,
                                ' so a break landing on an already-sampled key adds nothing.
                                Dim dKey As Double = Math.Round(dSta1, iStationPrecision)

                                If _data.ContainsKey(dKey) = False Then
                                    _data.Add(dKey, algData)
                                End If
                            End If
                        Catch
                        End Try
                    End If
                Next i
            Next alignEnt

            ' The ending station is not the start of any sub-entity, so it is handled on its
            ' own. Unlike the loop above, it is tested against dStartSta and dEndSta by its rounded key.
            dSta1 = a1.EndingStation

            Try
                a1.PointLocation(dSta1, 0.0, dNewEasting, dNewNorthing)
                Dim ptStart = New Point3d(dNewEasting, dNewNorthing, 0.0)
                a1.PointLocation(dSta1, 100.0, dNewEasting, dNewNorthing)
                Dim ptDir = New Point3d(dNewEasting, dNewNorthing, 0.0)
                Dim ray As Line = New Line(ptStart, ptDir)
                Dim ptResults As Point3dCollection
                ptResults = New Point3dCollection
                a2.IntersectWith(ray, Intersect.ExtendArgument, ptResults, IntPtr.Zero, IntPtr.Zero)

                If ptResults.Count > 0 Then
                    a2.StationOffset(ptResults(0).X, ptResults(0).Y, dTemp, dOffset2)
                    a1.StationOffset(ptResults(0).X, ptResults(0).Y, dSta1, dOffset)
                    algData = New AlignmentData
                    algData.Sta1_Raw = ReportUtilities.GetStationString(a1, dSta1, Nothing)
                    algData.Sta1_Eq = a1.GetStationStringWithEquations(dSta1)
                    algData.Sta2_Raw = ReportUtilities.GetStationString(a2, dTemp, Nothing)
                    algData.Sta2_Eq = a2.GetStationStringWithEquations(dTemp)
                    algData.Offset = ReportFormat.FormatDistance(dOffset, iDistanceUnit, iDistancePrecision, iDistanceRounding, iDistanceSign, bAddUnitsToOffset)
                    If bProfiles Then
                        dElev1 = p1.ElevationAt(dSta1)
                        dElev2 = p2.ElevationAt(dTemp)
                        algData.Elev1 = FormatElevation(dElev1)
                        algData.Elev2 = FormatElevation(dElev2)
                        algData.DeltaZ = FormatElevation((dElev2 - dElev1))
                    End If

                    Dim dKey As Double = Math.Round(dSta1, iStationPrecision)

                    If _data.ContainsKey(dKey) = False AndAlso dKey >= dStartSta AndAlso dKey <= dEndSta Then
                        _data.Add(dKey, algData)
                    End If
                End If
            Catch
            End Try
        End If


        If bOffsetAlign = True Then

            ' Breaks are taken on the second alignment and placed onto the first by perpendicular
            ' projection, with no cast line; the Offset column is the break point's offset from
            ' the first alignment, the same measure the other branch uses.
            For Each alignEnt As AlignmentEntity In aec
                For i As Integer = 0 To alignEnt.SubEntityCount - 1
                    dSta1 = alignEnt(i).StartStation
                    Try
                        ' StationOffset finds where the break point falls on the first alignment:
                        ' dTemp is that station, and dOffset2 is its offset, which becomes the
                        ' Offset column.
                        a2.PointLocation(dSta1, 0.0, dNewEasting, dNewNorthing)
                        a1.StationOffset(dNewEasting, dNewNorthing, dTemp, dOffset2)

                        algData = New AlignmentData
                        algData.Sta1_Raw = ReportUtilities.GetStationString(a1, dTemp, Nothing)
                        algData.Sta1_Eq = a1.GetStationStringWithEquations(dTemp)
                        algData.Sta2_Raw = ReportUtilities.GetStationString(a2, dSta1, Nothing)
                        algData.Sta2_Eq = a2.GetStationStringWithEquations(dSta1)
                        algData.Offset = ReportFormat.FormatDistance(dOffset2, iDistanceUnit, iDistancePrecision, iDistanceRounding, iDistanceSign, bAddUnitsToOffset)
                        If bProfiles Then
                            dElev1 = p1.ElevationAt(dTemp)
                            dElev2 = p2.ElevationAt(dSta1)
                            algData.Elev1 = FormatElevation(dElev1)
                            algData.Elev2 = FormatElevation(dElev2)
                            algData.DeltaZ = FormatElevation((dElev2 - dElev1))
                        End If
                        ' The range test uses the unrounded projected station, so with precision 2
                        ' a break that projects to 999.996 is left out for a start of 1000, even
                        ' though its key would be 1000.00.
                        If dTemp >= dStartSta And dTemp <= dEndSta Then
                            Dim dKey As Double = Math.Round(dTemp, iStationPrecision)

                            If _data.ContainsKey(dKey) = False Then
                                _data.Add(dKey, algData)
                            End If
                        End If
                    Catch
                    End Try
                Next i
            Next alignEnt

            ' The second alignment's ending station is not the start of any sub-entity, so it gets
            ' the same projection on its own and the same range test on the projected station.
            dSta1 = a2.EndingStation

            Try
                a2.PointLocation(dSta1, 0.0, dNewEasting, dNewNorthing)
                a1.StationOffset(dNewEasting, dNewNorthing, dTemp, dOffset2)
                algData = New AlignmentData
                algData.Sta1_Raw = ReportUtilities.GetStationString(a1, dTemp, Nothing)
                algData.Sta1_Eq = a1.GetStationStringWithEquations(dTemp)
                algData.Sta2_Raw = ReportUtilities.GetStationString(a2, dSta1, Nothing)
                algData.Sta2_Eq = a2.GetStationStringWithEquations(dSta1)
                algData.Offset = ReportFormat.FormatDistance(dOffset2, iDistanceUnit, iDistancePrecision, iDistanceRounding, iDistanceSign, bAddUnitsToOffset)
                If bProfiles Then
                    dElev1 = p1.ElevationAt(dTemp)
                    dElev2 = p2.ElevationAt(dSta1)
                    algData.Elev1 = FormatElevation(dElev1)
                    algData.Elev2 = FormatElevation(dElev2)
                    algData.DeltaZ = FormatElevation((dElev2 - dElev1))
                End If

                If dTemp >= dStartSta And dTemp <= dEndSta Then
                    Dim dKey As Double = Math.Round(dTemp, iStationPrecision)

                    If _data.ContainsKey(dKey) = False Then
                        _data.Add(dKey, algData)
                    End If
                End If
            Catch
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' One report row, with every field already formatted as text. Each station appears in two
    ''' forms, raw and with station equations, and Elev1, Elev2 and DeltaZ stay Nothing when either
    ''' profile is missing.
    ''' </summary>
    Public Class AlignmentData
        Public Sta1_Raw As String
        Public Sta1_Eq As String
        Public Elev1 As String
        Public Sta2_Raw As String
        Public Sta2_Eq As String
        Public Elev2 As String
        Public Offset As String
        Public DeltaZ As String
    End Class

    ''' <summary>
    ''' Reads the drawing's current direction settings on every call and passes them straight to
    ''' ReportFormat, so a change to the ambient settings shows up in the next call.
    ''' </summary>
    Private Shared Function FormatDirection(ByVal dValue As Double, Optional ByVal bFudge As Boolean = True) As String

        Dim iDirectionPrecision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DirectionSettings.Precision.Value
        Dim iDirectionFormat As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DirectionSettings.Format.Value
        Dim iDirectionRounding As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DirectionSettings.Rounding.Value
        Dim iDirectionUnits As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DirectionSettings.Unit.Value
        Dim iDirectionOutput As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DirectionSettings.Direction.Value
        Dim iDirectionCapitalization As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DirectionSettings.Capitalization.Value
        Dim iDirectionSign As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DirectionSettings.Sign.Value
        Dim iDirectionMeasurementType As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DirectionSettings.MeasurementType.Value
        Dim iDirectionBearingQuadrant As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DirectionSettings.BearingQuadrant.Value

        Return ReportFormat.FormatDirection(dValue, iDirectionUnits, iDirectionPrecision, iDirectionRounding, iDirectionFormat, iDirectionOutput, iDirectionCapitalization, iDirectionSign, iDirectionMeasurementType, iDirectionBearingQuadrant, True)
    End Function

    ''' <summary>
    ''' Reads the ambient distance settings on each call and appends sUnits verbatim after the
    ''' formatter's result.
    ''' </summary>
    Private Shared Function FormatDistance(ByVal dDist As Double, Optional ByVal sUnits As String = "") As String

        Dim iDistanceUnit As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Unit.Value
        Dim iDistanceRounding As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Rounding.Value
        Dim iDistancePrecision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Precision.Value
        Dim iDistanceSign As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Sign.Value
        Return ReportFormat.FormatDistance(dDist, iDistanceUnit, iDistancePrecision, iDistanceRounding, iDistanceSign, True) & sUnits
    End Function

    ''' <summary>
    ''' Commas are removed from the formatted elevation before sUnits is appended, so a value
    ''' formatted as 1,234.56 is stored as 1234.56; every elevation column and DeltaZ goes through
    ''' here.
    ''' </summary>
    Private Shared Function FormatElevation(ByVal dElev As Double, Optional ByVal sUnits As String = "") As String
        Dim iElevationUnit As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Unit.Value
        Dim iElevationRounding As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Rounding.Value
        Dim iElevationPrecision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Precision.Value
        Dim iElevationSign As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.ElevationSettings.Sign.Value
        Return ReportFormat.FormatElevation(dElev, iElevationUnit, iElevationPrecision, iElevationRounding, iElevationSign, True).Replace(",", "") & sUnits
    End Function

    ''' <summary>
    ''' Uses the coordinate settings and passes False as the formatter's final flag, where the
    ''' distance and elevation wrappers pass True.
    ''' </summary>
    Private Shared Function FormatCoordinate(ByVal dCoord As Double, Optional ByVal i As Integer = 4, _
                                             Optional ByVal sUnits As String = "") As String

        Dim iCoordinateUnit As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.CoordinateSettings.Unit.Value
        Dim iCoordinateRounding As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.CoordinateSettings.Rounding.Value
        Dim iCoordinatePrecision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.CoordinateSettings.Precision.Value
        Dim iCoordinateSign As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.CoordinateSettings.Sign.Value

        Return ReportFormat.FormatCoordinate(dCoord, iCoordinateUnit, iCoordinatePrecision, iCoordinateRounding, iCoordinateSign, False) & sUnits

    End Function
End Class
