' Writes a plain-text listing of one alignment's horizontal geometry, limited to a requested
' station range, to a StreamWriter supplied by the caller. ExtractData_Txt reads angle and station
' display settings from the drawing, finds the .NET Alignment for the COM alignment through its
' hex handle inside a transaction, and then walks the entity collection from FirstEntity through
' EntityAfter links to LastEntity with a label-and-GoTo loop. Each single arc, line or multi-piece
' group (spirals, arcs, tangents) that passes the range filter is written as a labelled block,
' with station-equation checks before and after it. Variables declared before the loop carry the
' previous direction, curve handedness, radial bearing and last end point from one pass to the
' next. After the loop it writes a closing point and the total length, adds the area when the
' alignment closes on itself, and returns True only if no exception escaped.
Option Strict Off
Option Explicit On

Imports Autodesk.Civil.DatabaseServices
Imports Autodesk.AutoCAD.DatabaseServices

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application


Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AECC.Interop.UAD
Imports Autodesk.AECC.Interop.Roadway
Imports Autodesk.AutoCAD.Geometry
Imports System.IO
Imports System.Text.RegularExpressions



Partial Friend Class AcAlignment_ExtractData
#Region "Text Reports"
    ''' <summary>
    ''' Returns True when the whole listing is written without an exception reaching the outer
    ''' Catch, and False otherwise; text already written to sw stays there in either case, and the
    ''' caller owns sw. The alignment's handle is resolved against the MdiActiveDocument database,
    ''' so oAlign must belong to the active drawing. dStaStart and dStaEnd bound the listing through
    ''' SetStaRange and are also compared directly with the alignment's rounded start and end
    ''' stations.
    ''' </summary>
    Public Shared Function ExtractData_Txt(ByVal oAlign As AeccAlignment, ByVal dStaStart As Double, ByVal dStaEnd As Double, ByVal sw As StreamWriter) As Boolean
        ' Left False until the Try block finishes, so the default answer for any early exit is
        ' failure.
        Dim bSuccess As Boolean
        ' In this method the instance serves only as a station filter: SetStaRange stores the
        ' requested range, and each IsInRange call below decides whether one entity or group piece
        ' is written.
        Dim oData As New AcAlignment_ExtractData
        oData.SetStaRange(dStaStart, dStaEnd)
        ' A single dictionary is created per call and passed to every CheckEntForStationEquation
        ' call, so whatever that method records in it carries over from one entity to the next
        ' within this alignment, but not between separate calls of ExtractData_Txt.
        Dim dicStaEquations As New SortedDictionary(Of String, StationEquation)


        '-----------------------------------------------------------------------
        'Begin Extracting Data from Alignment
        '-----------------------------------------------------------------------
        Dim dAngleCurve As Double
        ' One Try spans settings lookup, handle conversion, the transaction and all writing, so
        ' any exception in any of them turns into a False return rather than propagating to the
        ' caller.
        Try

            ' Of the ambient angle settings read here, precision and unit are passed to
            ' FormatAngle for each single arc's Delta line; the rounding, format and sign
            ' arguments there are given as fixed enum values instead.
            Dim iAnglePrecision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Precision.Value
            Dim iAngleUnit As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Unit.Value
            Dim iAngleRound As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Rounding.Value
            Dim iAngleFormat As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Format.Value
            Dim iAngleSign As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Sign.Value
            ' Station precision, used only to round the alignment's start and end stations before
            ' they are compared with the requested range. Example: with precision 3, a
            ' StartingStation of 0.0004 rounds to 0.0 and so equals a requested start of 0.
            Dim iDistPrecision As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Precision.Value


            'get the civil doc
            Dim oCurDoc As Document = Application.DocumentManager.MdiActiveDocument

            'acad editor for the selecting the entity
            Dim oCurEd As Editor = oCurDoc.Editor



            ' The COM handle is a hexadecimal string, so it is parsed in base 16; for example
            ' "2A3" gives 2*256 + 10*16 + 3 = 675. Text that is not valid hex throws here and the
            ' method returns False.
            Dim nl As Int64 = Convert.ToInt64(oAlign.Handle, 16)
            'convert to handle
            Dim oH As New Handle(nl)
            'convert to object id
            Dim oObjId As ObjectId = oCurDoc.Database.GetObjectId(False, oH, 0)
            ' Set True after an in-range single arc and False after an in-range line or the last
            ' piece of an SCS group; out-of-range entities leave it as it was.
            Dim bContinuous As Boolean = False 'Item follows a curve, used for compound / reversing curves
            ' Only read while bContinuous is True, when it holds the Clockwise value of the
            ' preceding single arc.
            Dim bClockwise As Boolean 'Current Clockwise status of curve
            Dim dDirectionBack As Double = 0
            ' Written only in the single-arc branch; the line branch compares its own direction
            ' with this value to decide whether to print a radial bearing.
            Dim dDirectionAhead As Double = 0

            ' The transaction is committed at the end so the erase of the area polyline is kept;
            ' if an exception escapes inside the Using block, the transaction is disposed without
            ' a commit and its changes are rolled back.
            Using oTr As Transaction = oCurDoc.Database.TransactionManager.StartTransaction
                ' With Option Strict Off the DBObject returned here is converted to Alignment
                ' implicitly; an object of another type throws InvalidCastException, which reaches
                ' the outer Catch.
                Dim oAlignCivil As Alignment = oTr.GetObject(oObjId, OpenMode.ForRead, False)

                ' When no object comes back nothing is written for the alignment, yet the
                ' transaction is still committed and the method returns True.
                If Not oAlignCivil Is Nothing Then

                    'Selects all entities in the alignment
                    Dim oCAes As AlignmentEntityCollection = oAlignCivil.Entities

                    'Get the first entity in the alignment
                    Dim oAent As AlignmentEntity = CType(oCAes.EntityAtId(oCAes.FirstEntity), AlignmentEntity)

                    ' A blank line and the "Begin" marker open this alignment's section; the
                    ' matching "End" marker is written after the loop.
                    sw.WriteLine("")
                    sw.WriteLine("Begin " & oAlign.Name)


                    ' PointLocation fills these ByRef: easting into dStaX and northing into dStaY,
                    ' which is why Y is printed after N and X after E.
                    Dim dStaX As Double
                    Dim dStaY As Double
                    ' The alignment's own start point is written only when its rounded start
                    ' station equals the requested start. Example: StartingStation 100.0004 at
                    ' precision 3 rounds to 100.0 and matches dStaStart 100; with dStaStart 150
                    ' this line is skipped, and only a group piece that is first in range writes a
                    ' start point.
                    If Math.Round(oAlign.StartingStation, iDistPrecision) = CType(dStaStart, Double) Then
                        oAlign.PointLocation(oAlign.StartingStation, 0, dStaX, dStaY)
                        ' The station text comes from GetStationStringWithEquations, so any
                        ' station equations are applied to the printed value.
                        sw.WriteLine("  N " & FormatCoordinate(dStaY) & "  E " & FormatCoordinate(dStaX) & "               " & oAlign.GetStationStringWithEquations(oAlign.StartingStation))
                        sw.WriteLine("")

                    End If

                    ' Stays True until the first in-range single arc or line; while True, the
                    ' radial-bearing comparison is skipped because no earlier direction exists.
                    ' Group pieces do not clear it.
                    Dim bFirstEntityList As Boolean = True
                    ' Holds the radial bearing built from the last single arc (RadialBearing with
                    ' True); only a following line prints it, and until an arc sets it the value
                    ' is the empty string.
                    Dim sRadialBearing As String = ""
                    ' Set True once the last entity has been handled, which stops the GoTo loop.
                    Dim bContinue As Boolean = False 'used for when the alignment length is shorter then the requested station range

                    ' Incremented once per loop pass for every entity visited, whether written or
                    ' not. Example: if the first two entities lie outside the range, the first
                    ' block written is labelled "(3)".
                    Dim iCurve As Integer = 1
                    ' Chosen before the loop and read after it to decide how the listing is
                    ' closed.
                    Dim bCreatePolyline As Boolean = False
                    ' Cleared by any in-range entity; only group pieces check it, writing a start
                    ' point and opening a group header when they are the first thing in the
                    ' listing.
                    Dim bFirstEntity As Boolean = True
                    ' Each written group piece overwrites it with the text LastAlignmentPoint
                    ' returns, so after the loop it holds the value from the last group piece
                    ' written.
                    Dim sPC1 As String = "" 'string that will store the first point data
                    ' Filled ByRef by LastAlignmentPoint for group pieces only, so after the loop
                    ' it is the end station of the last group piece written, or 0 if none was.
                    Dim dStaEndAlign As Double = 0 'this stores the ending station of the alignment incase the objects do not reach the end
                    ' Filled ByRef by LastAlignmentPoint for single arcs and lines only; compared
                    ' with dStaEndAlign after the loop.
                    Dim dLastEndStation As Double = 0
                    ' True when the requested start lies past the alignment's start, or the
                    ' alignment's end lies past the requested end, both at station precision. After
                    ' the loop, this flag chooses between writing sPC1 and writing the alignment's
                    ' end point.
                    If Math.Round(oAlign.StartingStation, iDistPrecision) < dStaStart Or Math.Round(oAlign.EndingStation, iDistPrecision) > Math.Round(dStaEnd, iDistPrecision) Then
                        ' Example: an alignment running from station 0 to 500 with a requested
                        ' range of 0 to 300 sets the flag, because the rounded end 500 is greater
                        ' than 300.
                        bCreatePolyline = True
                    End If

' Loop head: each pass handles oAent with exactly one of the type branches below, then advances to
' the next entity near the end. An entity that matches none of these types writes nothing but
' still advances the counter.
NextCurve:
                    If TypeOf oAent Is AlignmentArc Then

                        ' A single arc is tested as one entity; if it lies outside the range
                        ' nothing is written and no shared state changes.
                        If oData.IsInRange(oAent) Then
                            bFirstEntity = False

                            'Cast to Arcs
                            Dim objArc1 As AlignmentArc = oAent
                            Dim s As String
                            'Check for reversing or compound curves and calculate radial bearing
                            If bContinuous Then
                                ' Runs only when the previous in-range entity was a single arc:
                                ' the same turning direction prints "Compound Curve", the opposite
                                ' one prints "Reversing Curve".
                                If objArc1.Clockwise = bClockwise Then
                                    sw.WriteLine("  Compound Curve")
                                Else
                                    sw.WriteLine("  Reversing Curve")
                                End If
                                sw.WriteLine("")
                            End If

                            ' Skipped for the first single arc or line in the listing, since
                            ' dAngleCurve does not yet hold a direction written by this method.
                            If bFirstEntityList = False Then
                                'Get the direction of arc
                                Dim dArcDir As Double = GetElementDirection(objArc1, True)
                                'Round off to six decimal place because the difference at this decimal
                                'place is minimal
                                Dim dArc3 As Double = Math.Round(Geometry.AngleToDecimalDegrees(dArcDir, AngleUnit.Radians), 6)
                                ' dAngleCurve holds the outgoing direction of the previous
                                ' in-range entity, set by the line branch, the arc branch or the
                                ' closing piece of a group. Both directions are converted to
                                ' decimal degrees and rounded to six places so tiny floating
                                ' differences do not count as a change.
                                Dim dLine3 As Double = Math.Round(Geometry.AngleToDecimalDegrees(dAngleCurve, AngleUnit.Radians), 6)
                                Dim dDifD3 As Double = 0
                                dDifD3 = Math.Abs(dArc3 - dLine3)
                                Dim isRadial3 As Boolean = False
                                'Check direction if different print radial bearing
                                If dArc3 <> dLine3 Then
                                    ' A difference of exactly 360 is treated as the same
                                    ' direction. Example: 0.0 on one side and 360.0 on the other
                                    ' differ in value, but the absolute difference is 360, so no
                                    ' radial bearing is printed.
                                    If dDifD3 <> 360 Then
                                        isRadial3 = True
                                    End If
                                End If

                                If isRadial3 Then
                                    ' The one-argument RadialBearing form is written here, ahead
                                    ' of the "Curve" label, while the True form computed later is
                                    ' saved for a following line.
                                    sw.WriteLine(RadialBearing(objArc1))
                                End If
                            Else
                                bFirstEntityList = False
                            End If

                            'clockwise
                            s = ""
                            ' The side marker (RT) or (LT) is appended to the Delta line below.
                            If objArc1.Clockwise Then
                                s = "(RT)"
                            Else
                                s = "(LT)"
                            End If


                            '-----------------------------------------
                            'Internal Tangent and Chord Direction names are switched
                            'becuase civil 3d has a different way of calculating and using names
                            'ChordDirection = T1
                            'ExternalTangent= Tc


                            Dim Tc As Double = 0 'Tangent1
                            ' Chord length, printed as the Distance on the Chord Direction line;
                            ' it stays 0 if reading it throws.
                            Dim Cl As Double = 0
                            ' Chord direction after the π/2 reflection below; printed with
                            ' FormatDirection.
                            Dim dT1 As Double = 0 'Chord Direction
                            Dim pS2 As New Point2d
                            Dim pE2 As New Point2d
                            ' Stays the default Point2d unless the construction lines intersect.
                            Dim iArcPI As New Point2d
                            Dim Pl As Line = New Line
                            Dim Pl2 As New Line
                            ' IntersectWith appends the intersection points to this collection;
                            ' only the first one is used.
                            Dim ptCol As New Point3dCollection
                            ' Length of the two construction lines; since the intersection extends
                            ' both lines, this value sets only where the second point lies, not
                            ' how far the search reaches.
                            Dim curveTangentLength As Double = 100
                            Dim curveTangentLocationAngle As Double = 0
                            Dim curveTangentLocationAngle2 As Double = 0

                            ' When True, the PI coordinates and the Tangent line are printed as
                            ' N/A.
                            Dim bNoIntersection As Boolean = False
                            ' Any exception while building the PI is caught just below and turns
                            ' the PI and Tangent into N/A, so the rest of the arc block is still
                            ' written.
                            Try

                                Cl = objArc1.ChordLength
                                dT1 = objArc1.ChordDirection
                                ' Reflects the angle about π/2, turning a
                                ' counter-clockwise-from-east angle into a clockwise-from-north
                                ' one and back. Example: a ChordDirection of 0 becomes π/2, and
                                ' π/2 becomes 0; a value of π gives −π/2.
                                dT1 = (Math.PI / 2) - dT1
                                ' The test is true for every Delta other than exactly π, both
                                ' below and above it; exactly π falls through to the ElseIf.
                                If objArc1.Delta < Math.PI Or objArc1.Delta > Math.PI Then 'FOr some reason civil 3d gives incorrect
                                    'external tangent when it's greater than 180*
                                    Tc = objArc1.ExternalTangent
                                    If objArc1.Clockwise Then
                                        ' A clockwise arc offsets its start point at −90° and its
                                        ' end point at +90°; a counter-clockwise arc swaps the two
                                        ' signs. The offset points define one construction line
                                        ' from each arc end.
                                        curveTangentLocationAngle = ConvertAngle.toRadians(-90, AngleUnit.DecimalDegrees)
                                        curveTangentLocationAngle2 = ConvertAngle.toRadians(90, AngleUnit.DecimalDegrees)
                                    Else
                                        curveTangentLocationAngle = ConvertAngle.toRadians(90, AngleUnit.DecimalDegrees)
                                        curveTangentLocationAngle2 = ConvertAngle.toRadians(-90, AngleUnit.DecimalDegrees)

                                    End If
                                    ' Point_Angle_Distance receives the arc end, the center, the
                                    ' ±90° angle and the 100-unit length, in radians.
                                    pS2 = Geometry.Point_Angle_Distance(objArc1.StartPoint, objArc1.CenterPoint, curveTangentLocationAngle, curveTangentLength, AngleUnit.Radians)
                                    pE2 = Geometry.Point_Angle_Distance(objArc1.EndPoint, objArc1.CenterPoint, curveTangentLocationAngle2, curveTangentLength, AngleUnit.Radians)

                                    ' The lines are built at Z = 0 so the intersection is purely
                                    ' in plan.
                                    Dim e1 As New Line(New Point3d(objArc1.StartPoint.X, objArc1.StartPoint.Y, 0), New Point3d(pS2.X, pS2.Y, 0))
                                    Pl = New Line(New Point3d(objArc1.EndPoint.X, objArc1.EndPoint.Y, 0), New Point3d(pE2.X, pE2.Y, 0))
                                    ' Intersect.ExtendBoth treats both segments as unbounded
                                    ' lines, so the PI is found even when it lies far beyond the
                                    ' 100-unit construction points.
                                    e1.IntersectWith(Pl, Intersect.ExtendBoth, ptCol, New IntPtr, New IntPtr)

                                    ' If no point was found, iArcPI keeps its default value and
                                    ' bNoIntersection stays False.
                                    If ptCol.Count > 0 Then
                                        iArcPI = New Point2d(ptCol(0).X, ptCol(0).Y)
                                    End If

                                ElseIf objArc1.Delta = Math.PI Then 'If radius =180 then no intersection
                                    ' Exactly π gives a half circle whose end tangents are
                                    ' parallel, so no PI exists; Tc stays 0 but is printed as N/A.
                                    bNoIntersection = True
                                End If

                            Catch ex As Exception
                                ' Cl and dT1 keep whatever was assigned before the exception, so
                                ' the Chord Direction line is still printed with those values.
                                bNoIntersection = True
                            End Try

                            ' The same "Curve (n)" label opens and closes the block, and the
                            ' station-equation checks sit just inside it.
                            sw.WriteLine("Curve (" & iCurve & ")")
                            ' The cast to AlignmentCurve gives access to StartPoint and
                            ' StartStation; the station is formatted by the COM alignment with
                            ' equations applied.
                            sw.WriteLine("  BC   N " & FormatCoordinate(CType(objArc1, AlignmentCurve).StartPoint.Y) & "  E " & FormatCoordinate(CType(objArc1, AlignmentCurve).StartPoint.X) & "          " & oAlign.GetStationStringWithEquations(CType(objArc1, AlignmentCurve).StartStation))
                            ' True checks the arc's start, after the BC line; the matching False
                            ' check at the end is placed before the EC line.
                            CheckEntForStationEquation(True, iCurve, oAlignCivil, objArc1, sw, dicStaEquations)

                            sw.WriteLine("  CTR  N " & FormatCoordinate(objArc1.CenterPoint.Y) & "  E " & FormatCoordinate(objArc1.CenterPoint.X))
                            ' The PI line and the Tangent line follow the same flag, so both are
                            ' either valid or both N/A.
                            If bNoIntersection Then
                                sw.WriteLine("  PI   N N/A  E N/A")
                            Else

                                sw.WriteLine("  PI   N " & FormatCoordinate(iArcPI.Y) & "  E " & FormatCoordinate(iArcPI.X))
                            End If
                            sw.WriteLine("")
                            ' The back direction is printed only; the comparison against the
                            ' previous entity was already done above with a separate call.
                            dDirectionBack = GetElementDirection(objArc1, True)
                            sw.WriteLine("    Direction Back  " & FormatDirection(dDirectionBack, True))
                            sw.WriteLine("      Radius    " & FormatDistance(objArc1.Radius))
                            ' Delta is formatted with the drawing's angle unit and precision but
                            ' with fixed normal rounding, degree-minute-second format and
                            ' negative-sign style, then the (RT)/(LT) suffix is added.
                            sw.WriteLine("      Delta     " & ReportFormat.FormatAngle(objArc1.Delta, iAngleUnit, iAnglePrecision, AeccRoundingType.aeccRoundingNormal, AeccFormatType.aeccFormatDegreeMinuteSecond, AeccSignType.aeccSignNegative) & s)
                            sw.WriteLine("      Length    " & FormatDistance(CType(objArc1, AlignmentCurve).Length))

                            If bNoIntersection Then
                                sw.WriteLine("      Tangent   N/A")
                            Else
                                sw.WriteLine("      Tangent   " & FormatDistance(Tc))
                            End If

                            ' Uses the reflected dT1 computed in the PI block, so the chord
                            ' direction is printed even when the PI is N/A.
                            sw.WriteLine("      Chord Direction    " & FormatDirection(dT1, True) & "  Distance  " & FormatDistance(Cl))
                            ' Kept in dDirectionAhead so that a following line can compare its own
                            ' direction with it.
                            dDirectionAhead = GetElementDirection(objArc1, False)
                            sw.WriteLine("    Direction Ahead " & FormatDirection(dDirectionAhead, True))
                            sw.WriteLine("")

                            ' The end-of-arc equation check comes before the EC line, mirroring
                            ' the start check after the BC line.
                            CheckEntForStationEquation(False, iCurve, oAlignCivil, objArc1, sw, dicStaEquations)
                            sw.WriteLine("  EC   N " & FormatCoordinate(CType(objArc1, AlignmentCurve).EndPoint.Y) & "  E " & FormatCoordinate(CType(objArc1, AlignmentCurve).EndPoint.X) & "          " & oAlign.GetStationStringWithEquations(CType(objArc1, AlignmentCurve).EndStation))
                            sw.WriteLine("Curve (" & iCurve & ")")
                            sw.WriteLine("")


                            ' Stores the outgoing direction for the next single arc's
                            ' radial-bearing comparison.
                            dAngleCurve = GetElementDirection(objArc1, False)

                            ' Computed now but printed only if the next written entity is a line
                            ' whose direction differs.
                            sRadialBearing = RadialBearing(objArc1, True)
                            bContinuous = True 'Stores a continuous curve to test for compound, reversing
                            bClockwise = objArc1.Clockwise 'Stores the clockwise status of the curve
                            'Gets curve end point for end of chord distance measurement
                            LastAlignmentPoint(CType(objArc1, AlignmentEntity), oAlign, dLastEndStation)
                        End If


                    ElseIf TypeOf oAent Is AlignmentLine Then

                        'tests to see if the curve is in the report range
                        If oData.IsInRange(oAent) Then
                            ' Marks that something has been written, so later group pieces neither
                            ' repeat the start point nor reopen a header.
                            bFirstEntity = False

                            Dim objLine1 As AlignmentLine = oAent
                            ' Here the label comes first and any radial bearing follows inside the
                            ' block, whereas the arc branch writes its bearing before its label.
                            sw.WriteLine("Line (" & iCurve & ")")
                            'Printed based on data from GetAlignmentLine_ to allow compatibility
                            'with ver 7 reports. Then check for station breaks and for
                            'station equations
                            If bFirstEntityList = False Then
                                ' Same six-place decimal-degree comparison as the arc branch,
                                ' including the rule that a 360 difference counts as equal.
                                Dim dLineDir As Double = GetElementDirection(objLine1, True)
                                Dim dLine3 As Double = Math.Round(Geometry.AngleToDecimalDegrees(dLineDir, AngleUnit.Radians), 6)

                                ' dDirectionAhead is only written by the single-arc branch, so
                                ' this compares against the last single arc written, or 0 if none
                                ' has been written yet.
                                Dim dArc3 As Double = Math.Round(Geometry.AngleToDecimalDegrees(dDirectionAhead, AngleUnit.Radians), 6)
                                Dim dDifD3 As Double = 0
                                dDifD3 = Math.Abs(dLine3 - dArc3)
                                Dim isRadial3 As Boolean = False
                                'Check direction if different print radial bearing
                                If dLine3 <> dArc3 Then
                                    If dDifD3 <> 360 Then
                                        isRadial3 = True
                                    End If
                                End If
                                If isRadial3 Then
                                    ' Writes the bearing saved from the last single arc; if no arc
                                    ' has set it, this writes an empty line.
                                    sw.WriteLine(sRadialBearing)
                                End If
                            Else
                                bFirstEntityList = False
                            End If
                            ' Start equation check comes after the label and any bearing, and
                            ' before the line data.
                            CheckEntForStationEquation(True, iCurve, oAlignCivil, objLine1, sw, dicStaEquations)

                            ' Writes the body of the line block from the .NET alignment line.
                            WriteAlignmentLineData(oAlignCivil, objLine1, sw)
                            CheckEntForStationEquation(False, iCurve, oAlignCivil, objLine1, sw, dicStaEquations)
                            bContinuous = False 'Stores a continuous curve to test for compound, reversing
                            sw.WriteLine("Line (" & iCurve & ")")
                            sw.WriteLine("")
                            ' The next single arc compares its back direction with this value.
                            dAngleCurve = GetElementDirection(objLine1, True)
                            Dim dLineD As String = FormatDirection(dAngleCurve, True)

                            'Gets curve end point for end of chord distance measurement
                            LastAlignmentPoint(CType(objLine1, AlignmentEntity), oAlign, dLastEndStation)
                        End If

                    ElseIf TypeOf oAent Is AlignmentSCS Then

                        'Used to change the station increment in the listing
                        'when printing a spiral, curve and spiral
                        Dim bIsInGroup As Boolean = False

                        ' The group pieces below each sit in their own Try, so a failure on one
                        ' piece does not stop the later pieces from being written.
                        Dim objSCS1 As AlignmentSCS = oAent

                        'Tests to see if the spiral section is in the report range if it is it will write it
                        Try
                            ' First piece: an exception here is swallowed without writing
                            ' anything, and bIsInGroup stays False.
                            If oData.IsInRange(objSCS1.SpiralIn) Then
                                ' When this is the first in-range item of the whole listing, its
                                ' start point and start equation are written before the group
                                ' header.
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCS1.SpiralIn.StartPoint.Y) & "  E " & FormatCoordinate(objSCS1.SpiralIn.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCS1.SpiralIn.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCS1.SpiralIn, sw, dicStaEquations)
                                    sw.WriteLine("")
                                End If
                                ' The first piece always opens the group header when it is
                                ' written; later pieces open it only when they are the first thing
                                ' in the listing.
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                WriteSpiral(objSCS1.SpiralIn, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCS1.SpiralIn, sw, dicStaEquations)
                                ' Lets the Catch blocks of later pieces close the header this
                                ' piece opened if they fail.
                                bIsInGroup = True
                                ' Records the end text and end station of this piece; later pieces
                                ' overwrite both.
                                sPC1 = LastAlignmentPoint(objSCS1.SpiralIn, oAlign, dStaEndAlign)
                            End If

                        Catch
                        End Try


                        Try
                            ' Middle piece: when it is the first item written, the header is
                            ' opened here, because the SpiralIn block did not open it.
                            If oData.IsInRange(objSCS1.Arc) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCS1.Arc.StartPoint.Y) & "  E " & FormatCoordinate(objSCS1.Arc.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCS1.Arc.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCS1.Arc, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteArc(objSCS1.Arc, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCS1.Arc, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objSCS1.Arc, oAlign, dStaEndAlign)
                            End If

                        Catch
                            ' On failure, the header is closed only if the first piece opened it,
                            ' and a blank line separates what follows.
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                        Try
                            If oData.IsInRange(objSCS1.SpiralOut) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCS1.SpiralOut.StartPoint.Y) & "  E " & FormatCoordinate(objSCS1.SpiralOut.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCS1.SpiralOut.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCS1.SpiralOut, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteSpiral(objSCS1.SpiralOut, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCS1.SpiralOut, sw, dicStaEquations)
                                ' The group's outgoing direction comes from GetDirection, not
                                ' GetElementDirection, and becomes the value the next single arc
                                ' compares with.
                                dAngleCurve = GetDirection(objSCS1.SpiralOut, oAlign, False)
                                ' After an SCS group the next single arc is not labelled compound
                                ' or reversing.
                                bContinuous = False  'Stores a continuous curve to test for compound, reversing
                                ' The closing header is written only when the last piece is in
                                ' range; otherwise it appears only from a Catch.
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                sw.WriteLine("")
                                sPC1 = LastAlignmentPoint(objSCS1.SpiralOut, oAlign, dStaEndAlign)

                            End If

                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                    ElseIf TypeOf oAent Is AlignmentCCRC Then

                        'Used to change the station increment in the listing
                        'when printing a spiral, curve and spiral
                        Dim bIsInGroup As Boolean = False

                        ' Three arcs in sequence; the same per-piece Try pattern as the SCS group
                        ' applies.
                        Dim objCCRC1 As AlignmentCCRC = oAent

                        Try
                            ' First arc of the group: an exception here writes nothing.
                            If oData.IsInRange(objCCRC1.Arc1) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objCCRC1.Arc1.StartPoint.Y) & "  E " & FormatCoordinate(objCCRC1.Arc1.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objCCRC1.Arc1.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objCCRC1.Arc1, sw, dicStaEquations)
                                    sw.WriteLine("")
                                End If
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                WriteArc(objCCRC1.Arc1, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objCCRC1.Arc1, sw, dicStaEquations)
                                bIsInGroup = True
                                sPC1 = LastAlignmentPoint(objCCRC1.Arc1, oAlign, dStaEndAlign)
                            End If
                        Catch
                        End Try


                        Try
                            If oData.IsInRange(objCCRC1.Arc2) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objCCRC1.Arc2.StartPoint.Y) & "  E " & FormatCoordinate(objCCRC1.Arc2.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objCCRC1.Arc2.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objCCRC1.Arc2, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                ' "Compound Curve" is written before the second arc by position in
                                ' the group, not from a comparison of the arcs' Clockwise values
                                ' as the single-arc branch does.
                                sw.WriteLine("  Compound Curve")
                                WriteArc(objCCRC1.Arc2, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objCCRC1.Arc2, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objCCRC1.Arc2, oAlign, dStaEndAlign)
                            End If
                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                        Try
                            If oData.IsInRange(objCCRC1.Arc3) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objCCRC1.Arc3.StartPoint.Y) & "  E " & FormatCoordinate(objCCRC1.Arc3.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objCCRC1.Arc3.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objCCRC1.Arc3, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                ' "Reversing Curve" is likewise written before the third arc by
                                ' position alone.
                                sw.WriteLine("  Reversing Curve")
                                WriteArc(objCCRC1.Arc3, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objCCRC1.Arc3, sw, dicStaEquations)
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                sw.WriteLine("")
                                ' The third arc's outgoing direction becomes the reference for the
                                ' next single arc.
                                dAngleCurve = GetDirection(objCCRC1.Arc3, oAlign, False)
                                sPC1 = LastAlignmentPoint(objCCRC1.Arc3, oAlign, dStaEndAlign)
                            End If

                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try
                    ElseIf TypeOf oAent Is AlignmentCRC Then
                        'Used to change the station increment in the listing
                        'when printing a spiral, curve and spiral
                        Dim bIsInGroup As Boolean = False

                        ' Two arcs in sequence with the same per-piece Try pattern.
                        Dim objCRC1 As AlignmentCRC = oAent

                        Try
                            If oData.IsInRange(objCRC1.Arc1) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objCRC1.Arc1.StartPoint.Y) & "  E " & FormatCoordinate(objCRC1.Arc1.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objCRC1.Arc1.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objCRC1.Arc1, sw, dicStaEquations)
                                    sw.WriteLine("")
                                End If
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                WriteArc(objCRC1.Arc1, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objCRC1.Arc1, sw, dicStaEquations)
                                bIsInGroup = True
                                sPC1 = LastAlignmentPoint(objCRC1.Arc1, oAlign, dStaEndAlign)
                            End If
                        Catch
                        End Try


                        Try
                            If oData.IsInRange(objCRC1.Arc2) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objCRC1.Arc2.StartPoint.Y) & "  E " & FormatCoordinate(objCRC1.Arc2.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objCRC1.Arc2.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objCRC1.Arc2, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                ' "Reversing Curve" is written before the second arc by position
                                ' in the group.
                                sw.WriteLine("  Reversing Curve")
                                WriteArc(objCRC1.Arc2, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objCRC1.Arc2, sw, dicStaEquations)
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                sw.WriteLine("")
                                ' The second arc's outgoing direction becomes the reference for
                                ' the next single arc.
                                dAngleCurve = GetDirection(objCRC1.Arc2, oAlign, False)
                                sPC1 = LastAlignmentPoint(objCRC1.Arc2, oAlign, dStaEndAlign)
                            End If

                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                    ElseIf TypeOf oAent Is AlignmentCTC Then

                        'Used to change the station increment in the listing
                        'when printing a spiral, curve and spiral
                        Dim bIsInGroup As Boolean = False

                        ' Arc, tangent, arc: the middle piece is written with WriteTangent instead
                        ' of WriteArc.
                        Dim objCTC1 As AlignmentCTC = oAent

                        Try
                            If oData.IsInRange(objCTC1.Arc1) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objCTC1.Arc1.StartPoint.Y) & "  E " & FormatCoordinate(objCTC1.Arc1.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objCTC1.Arc1.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objCTC1.Arc1, sw, dicStaEquations)
                                    sw.WriteLine("")
                                End If
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                WriteArc(objCTC1.Arc1, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objCTC1.Arc1, sw, dicStaEquations)
                                bIsInGroup = True
                                sPC1 = LastAlignmentPoint(objCTC1.Arc1, oAlign, dStaEndAlign)
                            End If

                        Catch
                        End Try


                        Try
                            ' The tangent piece opens the header itself only when it is the first
                            ' item in the listing.
                            If oData.IsInRange(objCTC1.Tangent) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objCTC1.Tangent.StartPoint.Y) & "  E " & FormatCoordinate(objCTC1.Tangent.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objCTC1.Tangent.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objCTC1.Tangent, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteTangent(objCTC1.Tangent, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objCTC1.Tangent, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objCTC1.Tangent, oAlign, dStaEndAlign)
                            End If
                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try


                        Try
                            If oData.IsInRange(objCTC1.Arc2) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objCTC1.Arc2.StartPoint.Y) & "  E " & FormatCoordinate(objCTC1.Arc2.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objCTC1.Arc2.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objCTC1.Arc2, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteArc(objCTC1.Arc2, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objCTC1.Arc2, sw, dicStaEquations)
                                ' The closing header is written only with the last arc; if that
                                ' arc is out of range the group stays open unless a Catch closes
                                ' it.
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                sw.WriteLine("")
                                dAngleCurve = GetDirection(objCTC1.Arc2, oAlign, False)
                                sPC1 = LastAlignmentPoint(objCTC1.Arc2, oAlign, dStaEndAlign)
                            End If
                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                    ElseIf TypeOf oAent Is AlignmentSCSCS Then
                        'Used to change the station increment in the listing
                        'when printing a spiral, curve and spiral
                        Dim bIsInGroup As Boolean = False

                        ' Five pieces, spiral, arc, spiral, arc, spiral; only the first opens the
                        ' header unconditionally and only the last closes it.
                        Dim objSCSCS1 As AlignmentSCSCS = oAent

                        'Tests to see if the spiral section is in the report range if it is it will write it


                        Try
                            ' An exception on this first spiral is swallowed and writes nothing.
                            If oData.IsInRange(objSCSCS1.Spiral1) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCSCS1.Spiral1.StartPoint.Y) & "  E " & FormatCoordinate(objSCSCS1.Spiral1.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCSCS1.Spiral1.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCSCS1.Spiral1, sw, dicStaEquations)
                                    sw.WriteLine("")
                                End If
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                WriteSpiral(objSCSCS1.Spiral1, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCSCS1.Spiral1, sw, dicStaEquations)
                                bIsInGroup = True
                                sPC1 = LastAlignmentPoint(objSCSCS1.Spiral1, oAlign, dStaEndAlign)
                            End If
                        Catch
                        End Try


                        Try
                            If oData.IsInRange(objSCSCS1.Arc1) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCSCS1.Arc1.StartPoint.Y) & "  E " & FormatCoordinate(objSCSCS1.Arc1.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCSCS1.Arc1.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCSCS1.Arc1, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If

                                WriteArc(objSCSCS1.Arc1, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCSCS1.Arc1, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objSCSCS1.Arc1, oAlign, dStaEndAlign)
                            End If

                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                        Try
                            If oData.IsInRange(objSCSCS1.Spiral2) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCSCS1.Spiral2.StartPoint.Y) & "  E " & FormatCoordinate(objSCSCS1.Spiral2.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCSCS1.Spiral2.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCSCS1.Spiral2, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteSpiral(objSCSCS1.Spiral2, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCSCS1.Spiral2, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objSCSCS1.Spiral2, oAlign, dStaEndAlign)

                            End If

                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                        Try
                            If oData.IsInRange(objSCSCS1.Arc2) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCSCS1.Arc2.StartPoint.Y) & "  E " & FormatCoordinate(objSCSCS1.Arc2.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCSCS1.Arc2.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCSCS1.Arc2, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteArc(objSCSCS1.Arc2, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCSCS1.Arc2, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objSCSCS1.Arc2, oAlign, dStaEndAlign)
                            End If

                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                        Try
                            If oData.IsInRange(objSCSCS1.Spiral3) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCSCS1.Spiral3.StartPoint.Y) & "  E " & FormatCoordinate(objSCSCS1.Spiral3.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCSCS1.Spiral3.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCSCS1.Spiral3, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteSpiral(objSCSCS1.Spiral3, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCSCS1.Spiral3, sw, dicStaEquations)
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                sw.WriteLine("")
                                ' The last spiral's outgoing direction becomes the reference for
                                ' the next single arc.
                                dAngleCurve = GetDirection(objSCSCS1.Spiral3, oAlign, False)
                                sPC1 = LastAlignmentPoint(objSCSCS1.Spiral3, oAlign, dStaEndAlign)
                            End If
                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try
                    ElseIf TypeOf oAent Is AlignmentSCSSCS Then
                        'Used to change the station increment in the listing
                        'when printing a spiral, curve and spiral
                        Dim bIsInGroup As Boolean = False

                        ' Six pieces, spiral, arc, two spirals, arc, spiral, written in that order
                        ' with the same per-piece Try pattern.
                        Dim objSCSSCS1 As AlignmentSCSSCS = oAent


                        Try
                            ' An exception on this first spiral is swallowed and writes nothing.
                            If oData.IsInRange(objSCSSCS1.Spiral1) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCSSCS1.Spiral1.StartPoint.Y) & "  E " & FormatCoordinate(objSCSSCS1.Spiral1.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCSSCS1.Spiral1.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCSSCS1.Spiral1, sw, dicStaEquations)
                                    sw.WriteLine("")
                                End If
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                WriteSpiral(objSCSSCS1.Spiral1, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCSSCS1.Spiral1, sw, dicStaEquations)
                                bIsInGroup = True
                                sPC1 = LastAlignmentPoint(objSCSSCS1.Spiral1, oAlign, dStaEndAlign)
                            End If

                        Catch
                        End Try

                        Try
                            If oData.IsInRange(objSCSSCS1.Arc1) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCSSCS1.Arc1.StartPoint.Y) & "  E " & FormatCoordinate(objSCSSCS1.Arc1.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCSSCS1.Arc1.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCSSCS1.Arc1, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteArc(objSCSSCS1.Arc1, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCSSCS1.Arc1, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objSCSSCS1.Arc1, oAlign, dStaEndAlign)
                            End If

                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                        Try
                            If oData.IsInRange(objSCSSCS1.Spiral2) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCSSCS1.Spiral2.StartPoint.Y) & "  E " & FormatCoordinate(objSCSSCS1.Spiral2.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCSSCS1.Spiral2.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCSSCS1.Spiral2, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteSpiral(objSCSSCS1.Spiral2, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCSSCS1.Spiral2, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objSCSSCS1.Spiral2, oAlign, dStaEndAlign)

                            End If

                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                        Try
                            If oData.IsInRange(objSCSSCS1.Spiral3) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCSSCS1.Spiral3.StartPoint.Y) & "  E " & FormatCoordinate(objSCSSCS1.Spiral3.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCSSCS1.Spiral3.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCSSCS1.Spiral3, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteSpiral(objSCSSCS1.Spiral3, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCSSCS1.Spiral3, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objSCSSCS1.Spiral3, oAlign, dStaEndAlign)
                            End If

                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                        Try
                            If oData.IsInRange(objSCSSCS1.Arc2) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCSSCS1.Arc2.StartPoint.Y) & "  E " & FormatCoordinate(objSCSSCS1.Arc2.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCSSCS1.Arc2.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCSSCS1.Arc2, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteArc(objSCSSCS1.Arc2, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCSSCS1.Arc2, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objSCSSCS1.Arc2, oAlign, dStaEndAlign)
                            End If
                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                        Try
                            If oData.IsInRange(objSCSSCS1.Spiral4) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSCSSCS1.Spiral4.StartPoint.Y) & "  E " & FormatCoordinate(objSCSSCS1.Spiral4.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSCSSCS1.Spiral4.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSCSSCS1.Spiral4, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteSpiral(objSCSSCS1.Spiral4, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSCSSCS1.Spiral4, sw, dicStaEquations)
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                sw.WriteLine("")
                                ' The last spiral's outgoing direction becomes the reference for
                                ' the next single arc.
                                dAngleCurve = GetDirection(objSCSSCS1.Spiral4, oAlign, False)
                                sPC1 = LastAlignmentPoint(objSCSSCS1.Spiral4, oAlign, dStaEndAlign)
                            End If
                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                    ElseIf TypeOf oAent Is AlignmentSSCSS Then
                        Dim bIsInGroup As Boolean = False

                        ' Five pieces, two spirals, an arc, then two spirals; only Spiral1 opens
                        ' the header unconditionally and only Spiral4 closes it.
                        Dim objSSCSS1 As AlignmentSSCSS = oAent

                        'Tests to see if the spiral section is in the report range if it is it will write it

                        Try
                            ' An exception on this first spiral is swallowed and writes nothing.
                            If oData.IsInRange(objSSCSS1.Spiral1) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSSCSS1.Spiral1.StartPoint.Y) & "  E " & FormatCoordinate(objSSCSS1.Spiral1.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSSCSS1.Spiral1.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSSCSS1.Spiral1, sw, dicStaEquations)
                                    sw.WriteLine("")
                                End If
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                WriteSpiral(objSSCSS1.Spiral1, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSSCSS1.Spiral1, sw, dicStaEquations)
                                bIsInGroup = True
                                sPC1 = LastAlignmentPoint(objSSCSS1.Spiral1, oAlign, dStaEndAlign)

                            End If
                        Catch
                        End Try


                        Try
                            If oData.IsInRange(objSSCSS1.Spiral2) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSSCSS1.Spiral2.StartPoint.Y) & "  E " & FormatCoordinate(objSSCSS1.Spiral2.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSSCSS1.Spiral2.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSSCSS1.Spiral2, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteSpiral(objSSCSS1.Spiral2, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSSCSS1.Spiral2, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objSSCSS1.Spiral2, oAlign, dStaEndAlign)
                            End If

                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                        Try
                            If oData.IsInRange(objSSCSS1.Arc) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSSCSS1.Arc.StartPoint.Y) & "  E " & FormatCoordinate(objSSCSS1.Arc.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSSCSS1.Arc.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSSCSS1.Arc, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteArc(objSSCSS1.Arc, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSSCSS1.Arc, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objSSCSS1.Arc, oAlign, dStaEndAlign)
                            End If

                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                        Try
                            If oData.IsInRange(objSSCSS1.Spiral3) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSSCSS1.Spiral3.StartPoint.Y) & "  E " & FormatCoordinate(objSSCSS1.Spiral3.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSSCSS1.Spiral3.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSSCSS1.Spiral3, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteSpiral(objSSCSS1.Spiral3, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSSCSS1.Spiral3, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objSSCSS1.Spiral3, oAlign, dStaEndAlign)
                            End If

                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try

                        Try
                            If oData.IsInRange(objSSCSS1.Spiral4) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSSCSS1.Spiral4.StartPoint.Y) & "  E " & FormatCoordinate(objSSCSS1.Spiral4.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSSCSS1.Spiral4.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSSCSS1.Spiral4, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteSpiral(objSSCSS1.Spiral4, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSSCSS1.Spiral4, sw, dicStaEquations)
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                sw.WriteLine("")
                                ' The last spiral's outgoing direction becomes the reference for
                                ' the next single arc.
                                dAngleCurve = GetDirection(objSSCSS1.Spiral4, oAlign, False)
                                sPC1 = LastAlignmentPoint(objSSCSS1.Spiral4, oAlign, dStaEndAlign)
                            End If
                        Catch ex As Exception
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try
                    ElseIf TypeOf oAent Is AlignmentSTS Then
                        'Used to change the station increment in the listing
                        'when printing a spiral, curve and spiral
                        Dim bIsInGroup As Boolean = False

                        ' Spiral, tangent, spiral; the tangent is written with WriteTangent.
                        Dim objSTS1 As AlignmentSTS = oAent

                        Try
                            ' An exception on the incoming spiral is swallowed and writes nothing.
                            If oData.IsInRange(objSTS1.SpiralIn) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSTS1.SpiralIn.StartPoint.Y) & "  E " & FormatCoordinate(objSTS1.SpiralIn.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSTS1.SpiralIn.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSTS1.SpiralIn, sw, dicStaEquations)
                                    sw.WriteLine("")
                                End If
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                                WriteSpiral(objSTS1.SpiralIn, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSTS1.SpiralIn, sw, dicStaEquations)
                                bIsInGroup = True
                                sPC1 = LastAlignmentPoint(objSTS1.SpiralIn, oAlign, dStaEndAlign)
                            End If
                        Catch
                        End Try


                        Try
                            If oData.IsInRange(objSTS1.Tangent) Then
                                If bFirstEntity Then
                                    bFirstEntity = False
                                    sw.WriteLine("  N " & FormatCoordinate(objSTS1.Tangent.StartPoint.Y) & "  E " & FormatCoordinate(objSTS1.Tangent.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSTS1.Tangent.StartStation))
                                    CheckEntForStationEquation(True, iCurve, oAlignCivil, objSTS1.Tangent, sw, dicStaEquations)
                                    sw.WriteLine("")
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                End If
                                WriteTangent(objSTS1.Tangent, oAlignCivil, sw)
                                CheckEntForStationEquation(False, iCurve, oAlignCivil, objSTS1.Tangent, sw, dicStaEquations)
                                sPC1 = LastAlignmentPoint(objSTS1.Tangent, oAlign, dStaEndAlign)
                            End If
                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try


                        Try
                            ' Only this group checks for a missing final piece; when SpiralOut is
                            ' Nothing, neither the closing header nor dAngleCurve nor sPC1 is
                            ' updated from it.
                            If objSTS1.SpiralOut IsNot Nothing Then
                                If oData.IsInRange(objSTS1.SpiralOut) Then
                                    If bFirstEntity Then
                                        bFirstEntity = False
                                        sw.WriteLine("  N " & FormatCoordinate(objSTS1.SpiralOut.StartPoint.Y) & "  E " & FormatCoordinate(objSTS1.SpiralOut.StartPoint.X) & "               " & oAlign.GetStationStringWithEquations(objSTS1.SpiralOut.StartStation))
                                        CheckEntForStationEquation(True, iCurve, oAlignCivil, objSTS1.SpiralOut, sw, dicStaEquations)
                                        sw.WriteLine("")
                                        sw.WriteLine("Curve Group (" & iCurve & ")")
                                    End If
                                    WriteSpiral(objSTS1.SpiralOut, oAlignCivil, sw)
                                    CheckEntForStationEquation(False, iCurve, oAlignCivil, objSTS1.SpiralOut, sw, dicStaEquations)
                                    sw.WriteLine("Curve Group (" & iCurve & ")")
                                    sw.WriteLine("")
                                    ' The outgoing spiral's direction becomes the reference for
                                    ' the next single arc.
                                    dAngleCurve = GetDirection(objSTS1.SpiralOut, oAlign, False)
                                    sPC1 = LastAlignmentPoint(objSTS1.SpiralOut, oAlign, dStaEndAlign)
                                End If
                            End If
                        Catch
                            If bIsInGroup Then
                                sw.WriteLine("Curve Group (" & iCurve & ")")
                            End If
                            sw.WriteLine("")
                        End Try
                    End If

                    ' Entity ids are compared, so the loop ends after the entity whose id equals
                    ' LastEntity has been handled; otherwise the next entity is fetched through
                    ' its EntityAfter link.
                    If oAent.EntityId = oCAes.LastEntity Then
                        bContinue = True
                    Else
                        oAent = oCAes.EntityAtId(oAent.EntityAfter)
                    End If
                    ' Incremented on every pass, including passes for entities that were out of
                    ' range or matched no branch.
                    iCurve = iCurve + 1


                    'goes to the beginning of next foor loop
                    If bContinue = False Then
                        ' Jumps back to the type dispatch at NextCurve for the entity just
                        ' fetched.
                        GoTo NextCurve
                    End If
                    '-----End Loop---------

                    If bCreatePolyline Then
                        ' When the range cuts the alignment, the saved group end text is written
                        ' only if the last group piece ended after the last single arc or line and
                        ' before the alignment's end. Example: last line ends at 300, last group
                        ' piece at 420, alignment at 500, so sPC1 is written; a group ending at
                        ' 500 is not.
                        If dStaEndAlign > dLastEndStation And dStaEndAlign < oAlign.EndingStation Then
                            sw.WriteLine(sPC1)
                        End If
                    Else
                        ' When the range covers the whole alignment, its end point is written
                        ' unless the last group piece already ended exactly there. Example: with
                        ' no group written dStaEndAlign is 0, so an end at 500 is always printed.
                        If oAlign.EndingStation > dStaEndAlign Then
                            Dim dStaY2 As Double = 0
                            Dim dStaX2 As Double = 0
                            ' As at the start, PointLocation returns easting into the X variable
                            ' and northing into the Y variable.
                            oAlign.PointLocation(oAlign.EndingStation, 0, dStaX2, dStaY2)
                            sw.WriteLine("  N " & FormatCoordinate(dStaY2) & "  E " & FormatCoordinate(dStaX2) & "               " & oAlign.GetStationStringWithEquations(oAlign.EndingStation))
                        End If
                    End If


                    ' Closes the section opened by the "Begin" line, followed by a rule line and
                    ' the summary.
                    sw.WriteLine("End " & oAlign.Name)
                    sw.WriteLine("")
                    sw.WriteLine("*************************************************************************")
                    ' The length is that of the whole alignment, not of the requested station
                    ' range.
                    sw.WriteLine("Alignment Length: " & FormatDistance(oAlign.Length))


                    Dim xStart As Double = 0.0
                    Dim yStart As Double = 0.0
                    Dim xEnd As Double = 0.0
                    Dim yEnd As Double = 0.0
                    ' The start and end coordinates are taken from the .NET alignment to test
                    ' whether the alignment closes on itself.
                    oAlignCivil.PointLocation(oAlignCivil.StartingStation, 0, xStart, yStart)
                    oAlignCivil.PointLocation(oAlignCivil.EndingStation, 0, xEnd, yEnd)


                    ' Coordinates are compared exactly, so ends that differ by any amount, however
                    ' small, are not treated as closed and no area is written.
                    If xStart = xEnd And yStart = yEnd Then
                        ' The ObjectId returned by GetPolyline is opened for read within the
                        ' current top transaction; the polyline is used only for its Area and then
                        ' erased.
                        Dim oPolyline As Polyline = oAlignCivil.GetPolyline().GetObject(OpenMode.ForRead)
                        ' The ambient area unit setting chooses which units are printed; only
                        ' values 1, 2 and 3 produce an area line.
                        Dim iAreaSetting As Int32 = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AreaSettings.Unit.Value
                        ' Print out Area information
                        ' Print the Area in the proper units
                        Select Case iAreaSetting
                            Case 3
                                ' FormatDistance formats the square-foot figure; any apostrophe in
                                ' its text is removed so the number reads as square feet, and the
                                ' acres figure follows from FormatArea.
                                Dim dTempArea As String = FormatDistance(oPolyline.Area).Replace("'", "")
                                sw.WriteLine("Alignment Area: " & dTempArea & " sq. feet  " & FormatArea(oPolyline.Area, " acres"))
                            Case 2
                                sw.WriteLine("Alignment Area: " & FormatArea(oPolyline.Area, " sq. feet"))
                            Case 1
                                sw.WriteLine("Alignment Area: " & FormatArea(oPolyline.Area, " sq. meters"))
                        End Select

                        ' The polyline is upgraded to write mode before Erase; the erase takes
                        ' effect when the transaction is committed below.
                        oPolyline.UpgradeOpen()
                        oPolyline.Erase()

                    End If
                    ' Closing rule line, written whether or not an area line was printed.
                    sw.WriteLine("*************************************************************************")
                End If
                ' Commit makes the polyline erase permanent; if this line is never reached, the
                ' Using block disposes the transaction uncommitted.
                oTr.Commit()

            End Using
            ' Reached only after the Using block has completed without an exception.
            bSuccess = True
        Catch
            ' Any exception in settings lookup, handle parsing, geometry access or writing ends up
            ' here; partial output already sent to sw is left as is.
            bSuccess = False
        End Try
        ' A single return point, so the result depends only on whether the Try block completed.
        Return bSuccess

    End Function
#End Region
End Class
