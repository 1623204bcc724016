' Writes the tangent (straight) parts of an alignment report and formats the numbers they show.
' Output goes either as plain text to a StreamWriter or as lines through a ReportWriter. Each
' tangent prints its start northing, easting and station, then its direction and length, then its
' end northing, easting and station. CheckStationEquations_Html splits one line's printout at
' every station equation lying strictly inside it, so each piece shows its own length, followed by
' the equation's back and ahead stations. The Format helpers read the drawing's ambient settings
' afresh on every call and pass them to ReportFormat, so the text follows whatever the drawing is
' set to at that moment.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Partial Friend Class AcAlignment_ExtractData
    ''' <summary>
    ''' Written 2016-Feb-01
    ''' </summary>
    Private Shared Sub CheckStationEquations_Html(oAlignment As Autodesk.Civil.DatabaseServices.Alignment, line As Autodesk.Civil.DatabaseServices.AlignmentLine, rw As ReportWriter)
        ' Prints one alignment line as direction and length rows, each followed by the northing,
        ' easting and station where that piece ends. Piece lengths are raw station differences
        ' measured from the line's StartStation.
        Dim objSE As Autodesk.Civil.DatabaseServices.StationEquationCollection
        objSE = oAlignment.StationEquations()
        Dim seb As Autodesk.Civil.DatabaseServices.StationEquation

        Dim sLine As String = ""
        Dim sDesc As String = ""
        Dim sUnit As String = ""

        Dim sDistance As String = ""
        Dim dAzDnsion As Double
        Dim curSegStrt As Double
        Dim sDirection As String
        Dim sEndStation As String
        Dim sToStation As String
        Dim sSpaces As String
        sSpaces = "               "

        ' The direction is computed once and reused for every piece, since all pieces of one
        ' straight line share it.
        dAzDnsion = GetElementDirection(line, True)

        ' With no equations at all, the whole line prints once here; the loop and the closing
        ' block below then print nothing.
        If objSE.Count = 0 Then 'The alignment contains no Station Equations
            rw.RenderLine("  " & FormatDirection(dAzDnsion, True) & "   " &
                          FormatDistance(line.Length) & "", False)
            sToStation = oAlignment.GetStationStringWithEquations(line.EndStation)
            sLine = "" & "  N " & FormatCoordinate(line.EndPoint.Y) & "  E " _
                    & FormatCoordinate(line.EndPoint.X) & sSpaces & sToStation
            rw.RenderLine(sLine, False)
        End If

        Dim pntStart As Point2d
        ' curSegStrt holds the raw station where the piece now being printed begins. It starts at
        ' the line's start and moves to each equation found inside the line.
        curSegStrt = line.StartStation
        ' Equations are visited in collection order, and each length is RawStationBack minus the
        ' previous split. The pieces therefore come out positive only when the inside equations
        ' arrive in rising station order.
        For Each seb In objSE
            ' The comparisons are strict, so an equation exactly at the segment's start or end
            ' station does not split it and the full length is printed. The segment is split
            ' only when the equation lies strictly inside it.
            If line.StartStation < seb.RawStationBack And seb.RawStationBack < line.EndStation Then
                'This particular Station Equation occurs within the largest _
                'e.g., Segment Length

                'Write the first line:
                rw.RenderLine("  " & FormatDirection(dAzDnsion, True) & "   " &
                                  FormatDistance(seb.RawStationBack - curSegStrt) & "", False)
                ' The split point is reached by walking from StartPoint along the unit vector
                ' toward EndPoint by the raw station difference. For example, start station 100
                ' and an equation at 300 give a point 200 units along the line.
                pntStart = line.StartPoint + line.StartPoint.GetVectorTo(line.EndPoint).GetNormal() * (seb.RawStationBack - line.StartStation)
                ' Subtracting 0.0001 asks for the station just before the equation, so the string
                ' is given in the back numbering rather than the ahead numbering that starts at
                ' RawStationBack.
                sToStation = oAlignment.GetStationStringWithEquations(seb.RawStationBack - 0.0001)
                sLine = "" & "  N " & FormatCoordinate(pntStart.Y) & "  E " _
                        & FormatCoordinate(pntStart.X) & sSpaces & sToStation
                rw.RenderLine(sLine, False)
                rw.RenderLine("", False)
                ' The back station uses the same small offset as above, while the ahead station
                ' uses the equation's raw station itself, so both names for the same place are
                ' shown.
                rw.RenderLine("**Station Equation**    Station Back: " &
                              oAlignment.GetStationStringWithEquations(seb.RawStationBack - 0.0001) &
                              "    Station Ahead: " &
                              oAlignment.GetStationStringWithEquations(seb.RawStationBack), False)
                rw.RenderLine("", False)
                ' The next piece begins at this equation, so a second equation inside the same
                ' line measures its length from here, not from the line's start.
                curSegStrt = seb.RawStationBack
            End If
        Next
        ' Example: a line from 100 to 500 with one equation at 300 prints 200 inside the loop and
        ' 500 − 300 = 200 here. If equations exist but none fall inside, curSegStrt is still 100
        ' and the full 400 prints here.
        If objSE.Count > 0 Then
            'Write the part of the segment after the last Station Equation within it, _
            'or the whole segment when no Station Equation lies within it
            rw.RenderLine("  " & FormatDirection(dAzDnsion, True) & "   " &
                          FormatDistance(line.EndStation - curSegStrt) & "", False)
            sToStation = oAlignment.GetStationStringWithEquations(line.EndStation)
            sLine = "" & "  N " & FormatCoordinate(line.EndPoint.Y) & "  E " _
                    & FormatCoordinate(line.EndPoint.X) & sSpaces & sToStation
            rw.RenderLine(sLine, False)
        End If
    End Sub  'CheckStationEquations_Html

    Private Shared Sub WriteTangent(line As Object, align As Autodesk.Civil.DatabaseServices.Alignment, sw As System.IO.StreamWriter)
        Dim oAngle As Object
        ' line is a late-bound Object, so StartPoint, EndPoint, Length and the stations resolve at
        ' run time. The angle is that of the vector from start to end, measured from the X axis.
        oAngle = line.StartPoint.GetVectorTo(line.EndPoint).Angle
        Dim sDirectionText As String = FormatDirection(oAngle)
        Dim sLengthText As String = FormatDistance(line.Length, "")
        Dim sSpaces As String = "       "
        Dim sEndSta As String
        sEndSta = align.GetStationStringWithEquations(line.EndStation)
        sw.WriteLine("************Tangent    *** *************")
        ' Northing (Y) is printed before easting (X), the same order CheckStationEquations_Html
        ' uses.
        sw.WriteLine("        N   " & FormatCoordinate(line.StartPoint.Y, "") & "  E " & FormatCoordinate(line.StartPoint.X, "") & sSpaces & align.GetStationStringWithEquations(line.StartStation))
        sw.WriteLine("        Direction         " & sDirectionText)
        sw.WriteLine("        Length            " & sLengthText)
        sw.WriteLine("        N   " & FormatCoordinate(line.EndPoint.Y, "") & "  E " & FormatCoordinate(line.EndPoint.X, "") & sSpaces & align.GetStationStringWithEquations(line.EndStation))
    End Sub

    ''' <summary>
    ''' Prints the same five lines as WriteTangent, but through ReportWriter instead of a
    ''' StreamWriter. Any layout change has to be made in both methods to keep the text and HTML
    ''' reports alike.
    ''' </summary>
    Private Shared Sub WriteTangent_Html(line As Object, align As Autodesk.Civil.DatabaseServices.Alignment, rw As ReportWriter)
        Dim oAngle As Object
        oAngle = line.StartPoint.GetVectorTo(line.EndPoint).Angle
        Dim sDirectionText As String = FormatDirection(oAngle)
        Dim sLengthText As String = FormatDistance(line.Length, "")
        Dim sSpaces As String = "       "
        Dim sEndSta As String
        sEndSta = align.GetStationStringWithEquations(line.EndStation)
        rw.RenderLine("************Tangent    *** *************", False)
        rw.RenderLine("        N   " & FormatCoordinate(line.StartPoint.Y, "") & "  E " & FormatCoordinate(line.StartPoint.X, "") & sSpaces & align.GetStationStringWithEquations(line.StartStation), False)
        rw.RenderLine("        Direction         " & sDirectionText, False)
        rw.RenderLine("        Length            " & sLengthText, False)
        rw.RenderLine("        N   " & FormatCoordinate(line.EndPoint.Y, "") & "  E " & FormatCoordinate(line.EndPoint.X, "") & sSpaces & align.GetStationStringWithEquations(line.EndStation), False)
    End Sub

    ''' <summary>
    ''' Re-reads the nine direction settings from the drawing's ambient settings on each call. It
    ''' passes them to ReportFormat.FormatDirection, so a change to the drawing's settings affects
    ''' every later line.
    ''' </summary>
    Private Shared Function FormatDirection(ByVal dValue As Double,
                                   Optional ByVal bFudge As Boolean = True) _
                                   As String
        'Format in invrse format and direction:
        Dim precision As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DirectionSettings.Precision.Value
        Dim format As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DirectionSettings.Format.Value
        Dim rounding As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DirectionSettings.Rounding.Value
        Dim unit As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DirectionSettings.Unit.Value
        Dim direction As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DirectionSettings.Direction.Value
        Dim capitalization As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DirectionSettings.Capitalization.Value
        Dim sign As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DirectionSettings.Sign.Value
        Dim measurementtype As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DirectionSettings.MeasurementType.Value
        Dim bearingquadrant As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DirectionSettings.BearingQuadrant.Value

        Return ReportFormat.
            FormatDirection(dValue, unit, precision, rounding, format, direction,
                            capitalization, sign, measurementtype, bearingquadrant, False)
    End Function

    Private Shared Function FormatDistance(ByVal dDist As Double,
                                           Optional ByVal sUnits As String = "") _
                                    As String

        ' Follows the same pattern as FormatDirection, using the four distance settings. sUnits is
        ' appended as-is after the formatted number, and the default empty string adds nothing.
        Dim unit As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DistanceSettings.Unit.Value
        Dim rounding As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DistanceSettings.Rounding.Value
        Dim precision As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DistanceSettings.Precision.Value
        Dim sign As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.DistanceSettings.Sign.Value

        Return ReportFormat.FormatDistance(dDist, unit, precision, rounding, sign,
                                           True) & sUnits
    End Function

    ''' <summary>
    ''' Formats a single northing or easting with the coordinate settings. Callers pass X and Y in
    ''' separate calls and place them after the N and E labels themselves.
    ''' </summary>
    Private Shared Function FormatCoordinate(ByVal dCoord As Double,
                                             Optional ByVal sUnits As String = "") _
                                        As String
        ' Format coordinate using the current AutoCAD settings

        Dim unit As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.CoordinateSettings.Unit.Value
        Dim rounding As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.CoordinateSettings.Rounding.Value
        Dim precision As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.CoordinateSettings.Precision.Value
        Dim sign As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.CoordinateSettings.Sign.Value

        Return ReportFormat.FormatCoordinate(dCoord, unit, precision,
                                             rounding, sign, False) & sUnits
    End Function

    Private Shared Function FormatArea(ByVal dCoord As Double,
                                       Optional ByVal sUnits As String = "") _
                                        As String

        ' Follows the same read-settings-then-delegate pattern, using the four area settings. The
        ' value to format arrives in dCoord, and sUnits is appended after the result.
        Dim unit As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.AreaSettings.Unit.Value
        Dim rounding As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.AreaSettings.Rounding.Value
        Dim precision As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.AreaSettings.Precision.Value
        Dim sign As Integer = ReportApplication.AeccXDatabase.Settings.
            DrawingSettings.AmbientSettings.AreaSettings.Sign.Value

        Return ReportFormat.FormatArea(dCoord, unit, precision, rounding,
                                       sign, False) & sUnits
    End Function

End Class
