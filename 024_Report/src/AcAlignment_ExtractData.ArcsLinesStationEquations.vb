' Writes the curve, tangent-line and station-equation parts of an alignment report, either as
' plain text to a StreamWriter or through a ReportWriter. WriteArc and WriteArc_Html emit the same
' curve block from an arc passed as Object, so its members are resolved late-bound, and both read
' angle display settings from the drawing's ambient settings on each call. Station equations are
' handled in two stages inside CheckEntForStationEquation: each equation whose raw back station
' falls inside an entity's station range is stored in a caller-owned SortedDictionary under a key
' built from the entity number, the raw back station and whether IsStaEqNearEntStart puts it in
' the entity's first half. The method then writes only the stored entries for the current entity
' and the requested end. The shared fields _sLastKey and _sLastSqRawStaBack carry over between
' calls, so an equation at the junction of two entities is not written a second time for the next
' entity.
Imports Autodesk.AutoCAD.DatabaseServices

Imports AcApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports System.Math

Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Imports Autodesk.Aec.PropertyData.DatabaseServices
Imports Autodesk.Aec.PropertyData
Imports Autodesk.Civil.DatabaseServices
Imports Autodesk.Civil.Settings

Imports Autodesk.AutoCAD.ApplicationServices.Application

Imports System.Collections.Generic

Partial Class AcAlignment_ExtractData

    ' ======================== Write Reports =============================
    Private Shared Sub WriteArc(ByVal arc As Object, ByVal align As Alignment, ByVal sw As System.IO.StreamWriter)

        ' The five angle settings are read as integers and passed unchanged to
        ' ReportFormat.FormatAngle, so DEG and DELTA follow the drawing's ambient angle settings
        ' rather than a fixed format.
        Dim prec As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Precision.Value
        Dim units As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Unit.Value
        Dim dFmt As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Rounding.Value
        Dim aFmt As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Format.Value
        Dim asgn As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Sign.Value

        sw.WriteLine("************ Curve  ***************")
        ' Northing comes from Y and easting from X, so each pair is written Y first; the centre
        ' uses FormatCoordinate while the PI on the next line uses FormatDistance.
        sw.WriteLine("        CC N " + FormatCoordinate(arc.CenterPoint.Y, "") + "  E " + FormatCoordinate(arc.CenterPoint.X, ""))
        sw.WriteLine("        PI N " + FormatDistance(arc.PIPoint.Y, "") + "  E " + FormatDistance(arc.PIPoint.X, ""))
        sw.WriteLine("        TAN " + FormatDistance(arc.ExternalTangent, ""))
        ' The chord direction is subtracted from PI/2 before formatting, which swaps the roles of
        ' the x and y axes: a ChordDirection of PI/2 becomes 0, and a ChordDirection of 0 becomes
        ' PI/2.
        sw.WriteLine("        Distance " + FormatDistance(arc.ChordLength, "") + "   Bearing " + FormatDirection(Math.PI / 2 - arc.ChordDirection, True))
        sw.WriteLine("        External Distance " + FormatDistance(arc.ExternalSecant, ""))
        sw.WriteLine("        Middle Ordinate   " + FormatDistance(arc.MidOrdinate, ""))
        sw.WriteLine("        Radius            " + FormatDistance(arc.Radius, ""))
        sw.WriteLine("        DEG               " + ReportFormat.FormatAngle(arc.DeflectedAngle, units, prec, dFmt, aFmt, asgn))
        sw.WriteLine("        DELTA             " + ReportFormat.FormatAngle(arc.Delta, units, prec, dFmt, aFmt, asgn))
        ' Length is the only value here given the "'" suffix argument; every other distance passes
        ' an empty string.
        sw.WriteLine("        LENGTH            " + FormatDistance(arc.Length, "'"))
    End Sub
    ''' <summary>
    ''' Mirrors WriteArc line for line but sends each line to ReportWriter.RenderLine with False as
    ''' its second argument, so any change to the text report's curve block has to be repeated here
    ''' to keep both outputs alike.
    ''' </summary>
    Private Shared Sub WriteArc_Html(ByVal arc As Object, ByVal align As Alignment, ByVal rw As ReportWriter)

        Dim prec As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Precision.Value
        Dim units As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Unit.Value
        Dim dFmt As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Rounding.Value
        Dim aFmt As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Format.Value
        Dim asgn As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Sign.Value

        rw.RenderLine("************ Curve  ***************", False)
        rw.RenderLine("        CC N " + FormatCoordinate(arc.CenterPoint.Y, "") + "  E " + FormatCoordinate(arc.CenterPoint.X, ""), False)
        rw.RenderLine("        PI N " + FormatDistance(arc.PIPoint.Y, "") + "  E " + FormatDistance(arc.PIPoint.X, ""), False)
        rw.RenderLine("        TAN " + FormatDistance(arc.ExternalTangent, ""), False)
        rw.RenderLine("        Distance " + FormatDistance(arc.ChordLength, "") + "   Bearing " + FormatDirection(Math.PI / 2 - arc.ChordDirection, True), False)
        rw.RenderLine("        External Distance " + FormatDistance(arc.ExternalSecant, ""), False)
        rw.RenderLine("        Middle Ordinate   " + FormatDistance(arc.MidOrdinate, ""), False)
        rw.RenderLine("        Radius            " + FormatDistance(arc.Radius, ""), False)
        rw.RenderLine("        DEG               " + ReportFormat.FormatAngle(arc.DeflectedAngle, units, prec, dFmt, aFmt, asgn), False)
        rw.RenderLine("        DELTA             " + ReportFormat.FormatAngle(arc.Delta, units, prec, dFmt, aFmt, asgn), False)
        rw.RenderLine("        LENGTH            " + FormatDistance(arc.Length, "'"), False)
    End Sub
    ''' <summary>
    ''' Builds the radial bearing from the arc centre to its start point, or to its end point when
    ''' bLast is True, and passes that raw vector angle to FormatDirection with False, unlike the
    ''' chord bearing in WriteArc, which is first turned through PI/2 and formatted with True.
    ''' </summary>
    Private Shared Function RadialBearing(ByVal arc As AlignmentArc, Optional ByVal bLast As Boolean = False) As String
        Dim pt2d As Point2d
        If Not bLast Then
            pt2d = arc.StartPoint
        Else
            pt2d = arc.EndPoint
        End If

        ' Vector2d.Angle is measured from the x axis, so a centre at (0,0) and a start point at
        ' (0,10) give PI/2.
        Return "  **Non-Tangent** Radial Bearing " + FormatDirection(arc.CenterPoint.GetVectorTo(pt2d).Angle, False)

    End Function

    ''' <summary>
    ''' Writes two lines for a tangent: the start direction with the line length, then the end
    ''' point's northing and easting followed by its station, padded by the szSp spaces.
    ''' </summary>
    Private Shared Sub WriteAlignmentLineData(ByVal align As Alignment, ByVal line As Autodesk.Civil.DatabaseServices.AlignmentLine, ByVal sw As System.IO.StreamWriter)

        Dim sgn As Double
        Dim sq As Autodesk.Civil.DatabaseServices.StationEquationCollection
        Dim f As String = ""
        Dim szSp As String = "               " ' spaces

        Dim LineSta As String

        sq = align.StationEquations

        sgn = GetElementDirection(line, True) 'True = case Line We get start direction

        sw.WriteLine("  " + FormatDirection(sgn, True) + "   " + FormatDistance(line.Length, ""))

        ' The end station is turned into a display string with station equations applied, so the
        ' printed station follows the alignment's equation numbering rather than the raw station.
        LineSta = align.GetStationStringWithEquations(line.EndStation)


        f = "  N " + FormatCoordinate(line.EndPoint.Y, "") + "  E " + FormatCoordinate(line.EndPoint.X, "") + szSp + LineSta

        sw.WriteLine(f)

    End Sub

    ''' <summary>
    ''' Returns True only when the equation's raw back station lies inside the entity's station
    ''' range and at or before its midpoint. With a start of 100 and an end of 300 the midpoint is
    ''' 200, so 150 and 200 give True, while 250 gives False. A station of 350, outside the range,
    ''' also gives False, so False cannot tell "second half" from "outside"; callers must check the
    ''' range first. An object of any other type also returns False.
    ''' </summary>
    Private Shared Function IsStaEqNearEntStart(ByVal sq As Autodesk.Civil.DatabaseServices.StationEquation, ByVal o As Object) As Boolean


        Dim bIsNearStart As Boolean = False
        Dim dMid As Double = 0.0

        ' ===== Set the correct Object type
        Dim arc As AlignmentArc = Nothing
        Dim line As Autodesk.Civil.DatabaseServices.AlignmentLine = Nothing
        Dim sarc As AlignmentSubEntityArc = Nothing
        Dim sline As AlignmentSubEntityLine = Nothing
        Dim spiral As AlignmentSubEntitySpiral = Nothing

        ' The five branches repeat the same range and midpoint test and differ only in the type
        ' the object is cast to.
        If TypeOf o Is AlignmentArc Then
            arc = CType(o, AlignmentArc)
            If arc.StartStation <= sq.RawStationBack And sq.RawStationBack <= arc.EndStation Then
                dMid = (arc.EndStation - arc.StartStation) / 2.0 + arc.StartStation
                If sq.RawStationBack <= dMid Then
                    bIsNearStart = True
                Else
                    bIsNearStart = False
                End If

            End If
        ElseIf TypeOf o Is Autodesk.Civil.DatabaseServices.AlignmentLine Then
            line = CType(o, Autodesk.Civil.DatabaseServices.AlignmentLine)
            If line.StartStation <= sq.RawStationBack And sq.RawStationBack <= line.EndStation Then
                dMid = (line.EndStation - line.StartStation) / 2.0 + line.StartStation
                If sq.RawStationBack <= dMid Then
                    bIsNearStart = True
                Else
                    bIsNearStart = False
                End If
            End If

        ElseIf TypeOf o Is AlignmentSubEntityArc Then
            sarc = CType(o, AlignmentSubEntityArc)
            If sarc.StartStation <= sq.RawStationBack And sq.RawStationBack <= sarc.EndStation Then
                dMid = (sarc.EndStation - sarc.StartStation) / 2.0 + sarc.StartStation
                If sq.RawStationBack <= dMid Then
                    bIsNearStart = True
                Else
                    bIsNearStart = False
                End If
            End If
        ElseIf TypeOf o Is AlignmentSubEntityLine Then
            sline = CType(o, AlignmentSubEntityLine)
            If sline.StartStation <= sq.RawStationBack And sq.RawStationBack <= sline.EndStation Then
                dMid = (sline.EndStation - sline.StartStation) / 2.0 + sline.StartStation
                If sq.RawStationBack <= dMid Then
                    bIsNearStart = True
                Else
                    bIsNearStart = False
                End If
            End If
        ElseIf TypeOf o Is AlignmentSubEntitySpiral Then

            spiral = CType(o, AlignmentSubEntitySpiral)
            If spiral.StartStation <= sq.RawStationBack And sq.RawStationBack <= spiral.EndStation Then
                dMid = (spiral.EndStation - spiral.StartStation) / 2.0 + spiral.StartStation
                If sq.RawStationBack <= dMid Then
                    bIsNearStart = True
                Else
                    bIsNearStart = False
                End If
            End If
        End If

        Return bIsNearStart

    End Function

    ''' <summary>
    ''' bIsStartPoint selects whether equations in the first half of the entity (True) or the second
    ''' half (False) are written, and iNum tags this entity's keys. sdSQ keeps the keys from earlier
    ''' calls, so the same dictionary should be passed for each entity of one alignment.
    ''' </summary>
    Private Shared Sub CheckEntForStationEquation(ByVal bIsStartPoint As Boolean, ByVal iNum As Integer, ByVal align As Alignment, ByVal o As Object, _
                                               ByVal sw As System.IO.StreamWriter, ByRef sdSQ As SortedDictionary(Of String, StationEquation))

        ' ================== Set initial common data =============================
        Dim sq As StationEquationCollection = align.StationEquations
        Dim sgn As Double = GetElementDirection(o, True)

        ' ===== Set the correct Object type
        Dim arc As AlignmentArc = Nothing
        Dim line As Autodesk.Civil.DatabaseServices.AlignmentLine = Nothing
        Dim sarc As AlignmentSubEntityArc = Nothing
        Dim sline As AlignmentSubEntityLine = Nothing
        Dim spiral As AlignmentSubEntitySpiral = Nothing

        Dim bIsNearStart As Boolean = False
        Dim sqt As StationEquation = Nothing
        Dim sKey As String
        ' ===== Load Sqation Node into SortedDictionary and make 1 ullamate decision for station equation
        '       the reason for this is if there are startation equation both lastpoint of the current entity
        '       and first point of the neext entity, there may be 2 display of the same station equation.


        If TypeOf o Is AlignmentArc Then
            arc = CType(o, AlignmentArc)
            For Each sqt In sq
                If arc.StartStation <= sqt.RawStationBack And sqt.RawStationBack <= arc.EndStation Then
                    bIsNearStart = IsStaEqNearEntStart(sqt, arc)

                    ' The key has the form entity|raw back station|near-start flag, for example
                    ' "3|1250.5|True", so the same equation found from two neighbouring entities
                    ' gets two keys that differ only in the entity number.
                    sKey = iNum.ToString + "|" + sqt.RawStationBack.ToString + "|" + bIsNearStart.ToString
                    ' The ContainsKey check skips an equation already stored for this entity and
                    ' end, so calling again for the same entity adds no duplicate entries.
                    If Not sdSQ.ContainsKey(sKey) Then
                        sdSQ.Add(sKey, sqt)
                    End If
                End If
            Next
        ElseIf TypeOf o Is Autodesk.Civil.DatabaseServices.AlignmentLine Then
            line = CType(o, Autodesk.Civil.DatabaseServices.AlignmentLine)
            For Each sqt In sq
                If line.StartStation <= sqt.RawStationBack And sqt.RawStationBack <= line.EndStation Then

                    bIsNearStart = IsStaEqNearEntStart(sqt, line)
                    sKey = iNum.ToString + "|" + sqt.RawStationBack.ToString + "|" + bIsNearStart.ToString
                    If Not sdSQ.ContainsKey(sKey) Then
                        sdSQ.Add(sKey, sqt)
                    End If
                End If
            Next
        ElseIf TypeOf o Is AlignmentSubEntityArc Then
            sarc = CType(o, AlignmentSubEntityArc)
            For Each sqt In sq
                If sarc.StartStation <= sqt.RawStationBack And sqt.RawStationBack <= sarc.EndStation Then
                    bIsNearStart = IsStaEqNearEntStart(sqt, sarc)
                    sKey = iNum.ToString + "|" + sqt.RawStationBack.ToString + "|" + bIsNearStart.ToString
                    If Not sdSQ.ContainsKey(sKey) Then
                        sdSQ.Add(sKey, sqt)
                    End If
                End If
            Next
        ElseIf TypeOf o Is AlignmentSubEntityLine Then
            sline = CType(o, AlignmentSubEntityLine)
            For Each sqt In sq
                If sline.StartStation <= sqt.RawStationBack And sqt.RawStationBack <= sline.EndStation Then
                    bIsNearStart = IsStaEqNearEntStart(sqt, sline)

                    sKey = iNum.ToString + "|" + sqt.RawStationBack.ToString + "|" + bIsNearStart.ToString
                    If Not sdSQ.ContainsKey(sKey) Then
                        sdSQ.Add(sKey, sqt)
                    End If
                End If
            Next
        ElseIf TypeOf o Is AlignmentSubEntitySpiral Then

            spiral = CType(o, AlignmentSubEntitySpiral)
            For Each sqt In sq
                If spiral.StartStation <= sqt.RawStationBack And sqt.RawStationBack <= spiral.EndStation Then
                    bIsNearStart = IsStaEqNearEntStart(sqt, spiral)

                    sKey = iNum.ToString + "|" + sqt.RawStationBack.ToString + "|" + bIsNearStart.ToString
                    If Not sdSQ.ContainsKey(sKey) Then
                        sdSQ.Add(sKey, sqt)
                    End If
                End If
            Next

        End If

        '==== Process Key making Decision
        Dim lstKeys As List(Of String) = sdSQ.Keys.ToList
        Dim aSep() As String = {"|"}
        Dim Key1 As String = String.Empty
        Dim Key2 As String = String.Empty
        Dim Key3 As String = String.Empty

        Dim sqKey As String

        ' All stored keys are walked, including those left by earlier entities, but the test below
        ' lets through only this entity's entries. Keys are strings, so they sort as text;
        ' "10|..." comes before "2|...".
        For Each sqKey In lstKeys
            Dim aKeys() As String = sqKey.Split(aSep, StringSplitOptions.None)
            ' The three parts are the entity number, the raw back station as text, and the
            ' near-start flag, which Convert.ToBoolean reads back from "True" or "False".
            Key1 = aKeys(0)
            Key2 = aKeys(1)
            Key3 = aKeys(2)
            sqt = sdSQ.Item(sqKey)

            ' An entry is written only if it belongs to this entity, matches the requested end,
            ' and neither its full key nor its raw back station equals the last one written.
            ' Example: an equation at station 500 written for the end of entity 3 leaves
            ' _sLastSqRawStaBack as "500", so the key "4|500|True" found at the start of entity 4
            ' is skipped, as long as no other equation was written in between.
            If Key1 = iNum.ToString And bIsStartPoint = Convert.ToBoolean(Key3) And
               sqKey <> _sLastKey And Key2 <> _sLastSqRawStaBack Then
                ' ===== Stations points on both sides of ea end or begin of Line or Arc Entity

                sw.WriteLine("")
                ' Station Back is formatted from the raw station 0.0001 before the equation, so it
                ' takes the numbering in effect just behind it; Station Ahead is formatted from
                ' the equation's own raw station.
                sw.WriteLine("**Station Equation**    Station Back: " + align.GetStationStringWithEquations(sqt.RawStationBack - 0.0001) + "    Station Ahead: " + align.GetStationStringWithEquations(sqt.RawStationBack))
                sw.WriteLine("")

                ' These shared fields are assigned only here, and they are what suppresses the
                ' repeat on later calls, so they keep their values from one call to the next.
                _sLastKey = sqKey
                _sLastSqRawStaBack = Key2
            End If

        Next

    End Sub

End Class
