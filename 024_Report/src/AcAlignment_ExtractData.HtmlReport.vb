' Writes a plain-text geometry report for one Civil 3D alignment between two stations, sending
' every output line through the ReportWriter it is given. ExtractData_Html turns the COM alignment
' into its .NET Alignment inside one transaction. It then walks the entity chain from first to
' last. For each element or sub-element that the station-range helper accepts, it writes
' coordinates, stations, directions and curve data through the shared Write*_Html and formatting
' helpers. Local flags carry state from one element to the next: whether the previous element was
' a reported arc, the last ahead direction, whether anything has been reported yet, and the last
' point seen. After the loop it writes a closing point and the total length, plus the area when
' the alignment's start and end points coincide.
Imports System.Math
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.Civil.DatabaseServices

Partial Friend Class AcAlignment_ExtractData

    ''' <summary>
    ''' Returns True once the report has been written and the transaction committed. Any exception
    ''' anywhere in the body is caught by the outer Try and turned into False, so partial output may
    ''' already be in rw. dStaStart and dStaEnd bound the report. The start-point test below
    ''' compares the alignment start, rounded to station precision, with dStaStart exactly as
    ''' passed. oAlign is the COM object used for the name, stations, station text and point
    ''' locations; the .NET object opened below supplies the entity chain.
    ''' </summary>
    Public Shared Function ExtractData_Html(ByVal oAlign As Autodesk.AECC.Interop.Land.AeccAlignment,
                                            ByVal dStaStart As Double,
                                            ByVal dStaEnd As Double,
                                            ByVal rw As ReportWriter) As Boolean

        '   Create the AlignmentAscii class object
        Dim acAlignAscii As New AcAlignment_ExtractData

        '   Set the stations being reported
        acAlignAscii.SetStaRange(dStaStart, dStaEnd)

        ' The station window is stored on a separate instance of this class, so every IsInRange
        ' call below tests against the same dStaStart and dStaEnd. The Try wraps all the work so
        ' that a failure anywhere gives False instead of an exception.
        Try

            '   Report variables
            Dim dCourseDirAhead As Double
            ' dCourseDirAhead is the ahead direction of the last reported simple arc, line or
            ' closing piece of a composite group, and the next simple arc compares its back
            ' direction with it. dCourseDirBack only holds the current arc's back direction for
            ' printing.
            Dim dCourseDirBack As Double
            ' Ahead direction of the most recent reported simple arc only. The line branch
            ' compares against this value rather than dCourseDirAhead, so a line is always
            ' measured against the last simple arc, even when a composite group came in between.
            Dim dCourseDirAhead_SavedValue As Double

            '   Get the values set for the angle style
            Dim nPrec As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Precision.Value
            ' The angle unit code read here is passed into the Delta formatting below together
            ' with nPrec. Changing the drawing's ambient angle unit or precision therefore changes
            ' how Delta is printed.
            Dim nFormatType As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Unit.Value
            Dim nRoundingType As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Rounding.Value
            Dim nDirectionFormatType As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Format.Value
            Dim nSuppAzimuth As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AngleSettings.Sign.Value

            '   Get the values set for the station style
            Dim nStatPrec As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Precision.Value

            '   Get a wrapper class for the application and for the drawing
            Dim oAcadApp As DocumentCollection = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager
            ' The active document must be the one that owns oAlign, because the alignment's handle
            ' is resolved against this document's database below.
            Dim oAcadDoc As Document = oAcadApp.MdiActiveDocument
            Dim oEditor As Editor = oAcadDoc.Editor

            '   Create a AutoCAD.NET transaction manager object
            Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = oAcadDoc.Database.TransactionManager

            '   Get the ObjectId of the AeCC Alignment
            Dim lngval As Long = System.Convert.ToInt64(oAlign.Handle, 16)
            ' The COM Handle property is a hexadecimal string, so it is parsed in base 16 into a
            ' 64-bit value. For example, the handle text 1F4 becomes 500, which is then wrapped in
            ' a database Handle.
            Dim hand As New Handle(lngval)
            ' GetObjectId with createIfMissing False looks the handle up in the active drawing's
            ' database. This id is the bridge from the COM alignment to the .NET Alignment opened
            ' inside the transaction.
            Dim oAlignmentObj As ObjectId = oAcadDoc.Database.GetObjectId(False, hand, 0)

            ' Set after each reported simple arc, and cleared by a reported line or by the closing
            ' spiral of a spiral-curve-spiral group. While it is set, the next reported simple arc
            ' gets a Compound Curve or Reversing Curve heading.
            Dim bIsReversingCurve As Boolean = False

            '   Get a civil description if any
            Dim sCivilDescription As String = ""
            ' Turning direction of the last reported simple arc. The next simple arc compares its
            ' own Clockwise value with it to choose between the compound and reversing headings.
            Dim bClockwise As Boolean = False

            ' Bearing Strings
            Dim sRadialBearingOut As String = ""

            ' Element number shown in every Line, Curve and Curve Group heading. It increases once
            ' per entity in the chain, whether or not that entity is reported, so the numbers
            ' follow each entity's position in the alignment rather than the order of output.
            Dim nCurve As Integer = 1
            ' After the loop, this decides whether the closing point comes from the last composite
            ' sub-element or from the alignment's own ending station.
            Dim bPrintedOutOfRange As Boolean = False


            '   Start a transaction
            Using myT As Transaction = tm.StartTransaction

                '   Get the alignment object
                Dim oAlign_Out As Alignment
                ' Opened read-only with openErased False. Every entity, sub-entity and property
                ' read below must happen before this transaction ends.
                oAlign_Out = CType(myT.GetObject(oAlignmentObj, OpenMode.ForRead, False), Alignment)

                ' When the lookup gives Nothing, no report body is written, yet the transaction
                ' still commits and the function still returns True.
                If oAlign_Out IsNot Nothing Then
                    '   Get the alignment entities
                    Dim entities As AlignmentEntityCollection = oAlign_Out.Entities
                    Dim ent As AlignmentEntity
                    ' Entities are reached through ids. FirstEntity gives the first element's id,
                    ' and EntityAfter, used at the bottom of the loop, gives each next one, so the
                    ' report follows the alignment's link order.
                    ent = entities.EntityAtId(entities.FirstEntity)

                    ' A blank line and the alignment name open the section; the End line written
                    ' after the loop closes it.
                    rw.RenderLine("", False)
                    ' assume that begin alignment point has never been printed
                    rw.RenderLine("Begin " & oAlign.Name, False)

                    ' test to see if beginning of alignment point has already been processed
                    If Math.Round(oAlign.StartingStation, nStatPrec) = dStaStart Then
                        ' Write the starting alignment point if not written already
                        Dim dX As Double
                        Dim dY As Double
                        ' PointLocation at offset 0 returns easting and then northing, which is
                        ' why N prints dY and E prints dX on the next line.
                        oAlign.PointLocation(oAlign.StartingStation, 0.0, dX, dY)

                        ' The station text comes from GetStationStringWithEquations, so any
                        ' station equations on the alignment show up instead of the raw station
                        ' value.
                        rw.RenderLine("  N " & FormatCoordinate(dY, "") & "  E " & FormatCoordinate(dX, "") & _
                            "               " & oAlign.GetStationStringWithEquations(oAlign.StartingStation), False)

                        rw.RenderLine("", False)
                    End If

                    ' bIsFirstEntity skips the direction comparison on the first reported simple
                    ' arc or line, because no earlier ahead direction exists yet. Composite
                    ' branches neither read nor clear it.
                    Dim bIsFirstEntity As Boolean = True
                    ' Loop exit flag, set once the entity just processed has the id LastEntity.
                    Dim bIsLastEntity As Boolean = False
                    ' True until the first element or sub-element is reported. Composite branches
                    ' use it to write a bare start point (and, for pieces after the first, the
                    ' group heading) before their first reported piece. Simple arcs and lines only
                    ' clear it.
                    Dim bFoundFirstEntity As Boolean = True
                    ' Holds the point text returned by LastAlignmentPoint for the most recently
                    ' reported composite sub-element. It is written after the loop when the report
                    ' window is clipped.
                    Dim sStr As String = ""
                    ' Station variable that composite branches hand to LastAlignmentPoint
                    ' alongside sStr. After the loop it is compared with dSavedStation and with
                    ' the alignment's ending station.
                    Dim dLastAlignPointStation As Double = 0.0
                    ' Station variable that the simple arc and line branches hand to
                    ' LastAlignmentPoint. Comparing it with dLastAlignPointStation after the loop
                    ' tells whether a composite piece ended later than the last simple element.
                    Dim dSavedStation As Double = 0.0

                    ' The flag is set when the rounded alignment start lies below dStaStart or the
                    ' rounded alignment end lies above the rounded dStaEnd. It decides how the
                    ' closing point is chosen after the loop.
                    If Math.Round(oAlign.StartingStation, nStatPrec) < dStaStart Or _
                        Math.Round(oAlign.EndingStation, nStatPrec) > Math.Round(dStaEnd, nStatPrec) Then
                        ' Example with nStatPrec 2: an alignment running from 0.00 to 1500.00 and
                        ' reported for 200 to 900 sets the flag. Reporting 0 to 1500 leaves it
                        ' False, so the alignment's true end point is written instead.
                        bPrintedOutOfRange = True
                    End If

                    '   Start the loop through the alignment entities
                    Do While (bIsLastEntity = False)

                        'Process arcs
                        If TypeOf ent Is AlignmentArc Then
                            'Determine if entity is in range
                            Dim bAlignmentLineInSta As Boolean = acAlignAscii.IsInRange(ent)

                            ' IsInRange is given the whole arc. An arc outside the window writes
                            ' nothing and leaves all carried state unchanged, though nCurve still
                            ' advances below.
                            If bAlignmentLineInSta = True Then
                                bFoundFirstEntity = False

                                Dim alignmentArc As AlignmentArc = CType(ent, AlignmentArc)

                                ' A simple arc that follows a reported simple arc, with the flag
                                ' still set, gets a heading. The same turning direction gives
                                ' Compound Curve; the opposite gives Reversing Curve. For example,
                                ' a clockwise arc after another clockwise arc prints Compound
                                ' Curve.
                                If bIsReversingCurve Then
                                    If alignmentArc.Clockwise = bClockwise Then
                                        ' Issue Compound Curve Header
                                        rw.RenderLine("  Compound Curve", False)
                                    Else
                                        ' Issue Reverse Curve Header
                                        rw.RenderLine("  Reversing Curve", False)
                                    End If
                                    rw.RenderLine("", False)
                                End If

                                '   If the first entity, skip the check for curve in same direction
                                If bIsFirstEntity = False Then
                                    ' Both directions are converted to decimal degrees and rounded
                                    ' to six places, so tiny floating-point differences are not
                                    ' counted as a change of direction.
                                    Dim SameDirectionValue As Double = Round(Geometry.AngleToDecimalDegrees(GetElementDirection(alignmentArc, True), 0), 6)
                                    Dim dTemp As Double = Round(Geometry.AngleToDecimalDegrees(dCourseDirAhead, 0), 6)
                                    ' A difference of exactly 360 is the same bearing written once
                                    ' as 0 and once as 360, for example 0.000000 against
                                    ' 360.000000, and is treated as equal.
                                    Dim dTemp_2 As Double = Abs(SameDirectionValue - dTemp)
                                    Dim bCheckForCurveInSameDirection As Boolean = False

                                    ' The incoming radial bearing is printed only when this arc's
                                    ' back direction really differs from the previous ahead
                                    ' direction. A tangent continuation prints nothing extra.
                                    If SameDirectionValue <> dTemp AndAlso dTemp_2 <> 360.0 Then
                                        bCheckForCurveInSameDirection = True
                                    End If

                                    If bCheckForCurveInSameDirection = True Then
                                        rw.RenderLine(RadialBearing(alignmentArc, False), False)
                                    End If
                                Else
                                    ' First reported simple element: there is no earlier direction
                                    ' to compare, so only the flag is cleared.
                                    bIsFirstEntity = False
                                End If


                                '   Get a general description of the arc
                                sCivilDescription = ""
                                ' Clockwise arcs are tagged (RT) and counter-clockwise arcs (LT);
                                ' the tag is appended to the Delta line.
                                If alignmentArc.Clockwise = True Then
                                    sCivilDescription = "(RT)"
                                Else
                                    sCivilDescription = "(LT)"
                                End If

                                ' Default values for the PI data. If the two tangent lines below
                                ' give no intersection, dIntersectionPt keeps its default; the N/A
                                ' flag covers the half-circle and failure cases.
                                Dim dExternal As Double = 0.0
                                Dim dChordLength_Temp As Double = 0.0
                                Dim dChordDirection_Temp As Double = 0.0
                                Dim dIntersectionPt As Point2d = New Point2d()
                                Dim StartTangentControlPoint As Point2d = New Point2d()
                                Dim EndTangentControlPoint As Point2d = New Point2d()
                                Dim oLineOrig As Autodesk.AutoCAD.DatabaseServices.Line = New Autodesk.AutoCAD.DatabaseServices.Line()
                                Dim oLineControl As Autodesk.AutoCAD.DatabaseServices.Line = New Autodesk.AutoCAD.DatabaseServices.Line()
                                Dim oOffsetPointCollection As Point3dCollection = New Point3dCollection()
                                ' Length of the helper tangent segments. Its size does not move
                                ' the PI, because the intersection below extends both lines.
                                Dim dSearchLength As Double = 100.0
                                Dim dStartAngle As Double = 0.0
                                Dim dEndAngle As Double = 0.0
                                ' Marks arcs whose PI and tangent are printed as N/A: an arc of
                                ' exactly 180 degrees, or any arc whose chord or tangent reads
                                ' throw.
                                Dim bIsPI_EqualsPT As Boolean = False

                                Try
                                    dChordLength_Temp = alignmentArc.ChordLength
                                    dChordDirection_Temp = alignmentArc.ChordDirection
                                    ' PI/2 minus an angle swaps between an angle measured
                                    ' counter-clockwise from east and one measured clockwise from
                                    ' north. A chord angle of 0 becomes PI/2, and PI/2 becomes 0,
                                    ' before it reaches FormatDirection.
                                    dChordDirection_Temp = Math.PI / 2 - dChordDirection_Temp

                                    ' An arc of exactly 180 degrees has parallel end tangents, so
                                    ' no PI exists; every other delta goes through the
                                    ' construction below. The test is exact, so a delta that is
                                    ' only close to PI still takes this path.
                                    If alignmentArc.Delta < Math.PI Or alignmentArc.Delta > Math.PI Then

                                        '   Get the External Distance if not 180 degree arcs
                                        dExternal = alignmentArc.ExternalTangent

                                        ' Quarter-turn angles, whose signs swap with the arc's
                                        ' turning direction, are handed to Point_Angle_Distance
                                        ' with each end point and the center. This places one
                                        ' control point on each end tangent.
                                        If alignmentArc.Clockwise = True Then
                                            dStartAngle = Geometry.AngleToRadians(-90.0, 1)
                                            dEndAngle = Geometry.AngleToRadians(90.0, 1)
                                        Else
                                            dStartAngle = Geometry.AngleToRadians(90.0, 1)
                                            dEndAngle = Geometry.AngleToRadians(-90.0, 1)
                                        End If

                                        ' Each control point lies dSearchLength away from its arc
                                        ' end. The segment from that end point through the control
                                        ' point is used as that end's tangent line.
                                        StartTangentControlPoint = Geometry.Point_Angle_Distance(alignmentArc.StartPoint,
                                                                                                 alignmentArc.CenterPoint,
                                                                                                 dStartAngle, dSearchLength, 0)
                                        ' Same construction at the arc's end point, using the
                                        ' opposite quarter-turn so that it matches the turning
                                        ' direction chosen above.
                                        EndTangentControlPoint = Geometry.Point_Angle_Distance(alignmentArc.EndPoint,
                                                                                               alignmentArc.CenterPoint,
                                                                                               dEndAngle, dSearchLength, 0)

                                        '   Intersect the lines to determine the PI location
                                        oLineOrig = New Autodesk.AutoCAD.DatabaseServices.Line(New Point3d(alignmentArc.StartPoint.X, alignmentArc.StartPoint.Y, 0.0), New Point3d(StartTangentControlPoint.X, StartTangentControlPoint.Y, 0.0))
                                        oLineControl = New Autodesk.AutoCAD.DatabaseServices.Line(New Point3d(alignmentArc.EndPoint.X, alignmentArc.EndPoint.Y, 0.0), New Point3d(EndTangentControlPoint.X, EndTangentControlPoint.Y, 0.0))
                                        ' ExtendBoth treats both segments as unbounded lines, so
                                        ' they meet at the PI even though each helper segment is
                                        ' only 100 units long.
                                        oLineOrig.IntersectWith(oLineControl, Intersect.ExtendBoth, oOffsetPointCollection, IntPtr.Zero, IntPtr.Zero)
                                        ' The first intersection point found is taken as the PI.
                                        ' If the collection is empty, the default point set
                                        ' earlier stays in place.
                                        If oOffsetPointCollection.Count > 0 Then
                                            dIntersectionPt = New Point2d(oOffsetPointCollection(0).X, oOffsetPointCollection(0).Y)
                                        End If

                                    ElseIf alignmentArc.Delta = Math.PI Then
                                        ' Exact half circle: the end tangents are parallel and
                                        ' never meet, so PI and tangent are reported as N/A.
                                        bIsPI_EqualsPT = True
                                    End If

                                Catch oEx As Exception
                                    ' Any failure while reading chord or tangent data, or while
                                    ' intersecting, falls back to N/A instead of abandoning the
                                    ' whole report.
                                    bIsPI_EqualsPT = True
                                End Try

                                ' Opening Curve heading. The same text is written again after the
                                ' EC line, so each arc's block is bracketed by a matching pair.
                                rw.RenderLine("Curve (" & nCurve & ")", False)

                                '   Start of curve
                                rw.RenderLine("  BC   N " & FormatCoordinate(alignmentArc.StartPoint.Y, "") & "  E " & FormatCoordinate(alignmentArc.StartPoint.X, "") & _
                                    "          " & oAlign.GetStationStringWithEquations(alignmentArc.StartStation), False)

                                '   Center point location
                                rw.RenderLine("  CTR  N " & FormatCoordinate(alignmentArc.CenterPoint.Y, "") & "  E " & FormatCoordinate(alignmentArc.CenterPoint.X, ""), False)

                                '   PI location
                                If bIsPI_EqualsPT = True Then
                                    ' Written for half circles and failed reads; both cases were
                                    ' flagged in the Try above.
                                    rw.RenderLine("  PI   N N/A  E N/A", False)
                                Else
                                    rw.RenderLine("  PI   N " & FormatCoordinate(dIntersectionPt.Y, "") & "  E " & FormatCoordinate(dIntersectionPt.X, ""), False)
                                End If
                                rw.RenderLine("", False)

                                ' In this file, True is passed to GetElementDirection for an arc's
                                ' back direction and False for its ahead direction.
                                dCourseDirBack = GetElementDirection(alignmentArc, True)
                                rw.RenderLine("    Direction Back  " & FormatDirection(dCourseDirBack, True), False)

                                '   Radius
                                rw.RenderLine("      Radius    " & FormatDistance(alignmentArc.Radius, ""), False)

                                '   Delta
                                rw.RenderLine("      Delta     " & ReportFormat.FormatAngle(alignmentArc.Delta, nFormatType, nPrec, Autodesk.AECC.Interop.Land.AeccRoundingType.aeccRoundingNormal, Autodesk.AECC.Interop.Land.AeccFormatType.aeccFormatDegreeMinuteSecond, Autodesk.AECC.Interop.Land.AeccSignType.aeccSignNegative) & sCivilDescription, False)

                                '   Length
                                rw.RenderLine("      Length    " & FormatDistance(alignmentArc.Length, ""), False)

                                ' Uses the same flag as the PI, because no external tangent value
                                ' was computed for half circles or failed reads.
                                If bIsPI_EqualsPT = True Then
                                    '   Tangent 
                                    rw.RenderLine("      Tangent   N/A", False)
                                Else
                                    '   Tangent (if not a 180 degree curve)
                                    rw.RenderLine("      Tangent   " & FormatDistance(dExternal, ""), False)
                                End If
                                '   Chord
                                rw.RenderLine("      Chord Direction    " & FormatDirection(dChordDirection_Temp, True) & "  Distance  " & FormatDistance(dChordLength_Temp, ""), False)
                                ' Saved separately because the next line compares its back
                                ' direction against this arc-only value.
                                dCourseDirAhead_SavedValue = GetElementDirection(alignmentArc, False)
                                rw.RenderLine("    Direction Ahead " & FormatDirection(dCourseDirAhead_SavedValue, True), False)

                                rw.RenderLine("", False)

                                ' Add end of curve point
                                rw.RenderLine("  EC   N " & FormatCoordinate(alignmentArc.EndPoint.Y, "") & "  E " & FormatCoordinate(alignmentArc.EndPoint.X, "") & _
                                            "          " & oAlign.GetStationStringWithEquations(alignmentArc.EndStation), False)

                                ' Closing heading with the same number as the opening one.
                                rw.RenderLine("Curve (" & nCurve & ")", False)

                                rw.RenderLine("", False)

                                ' State handed to the next element: the ahead direction, the
                                ' outgoing radial bearing text for a following line, the arc flag,
                                ' and the arc's turn so that the next arc can choose its heading.
                                dCourseDirAhead = GetElementDirection(alignmentArc, False)
                                ' RadialBearing with True builds the outgoing radial line. It is
                                ' not written now; the next reported line writes it, and only when
                                ' that line's direction differs.
                                sRadialBearingOut = RadialBearing(alignmentArc, True)
                                bIsReversingCurve = True
                                bClockwise = alignmentArc.Clockwise

                                '   Set the last point on this entity
                                LastAlignmentPoint(alignmentArc, oAlign, dSavedStation)

                            End If

                            'Process lines
                        ElseIf TypeOf ent Is AlignmentLine Then
                            '   Determine if entity is in range
                            Dim bAlignmentLineInSta As Boolean = acAlignAscii.IsInRange(ent)

                            ' A line outside the window is skipped entirely. It neither writes
                            ' anything nor clears bIsReversingCurve.
                            If bAlignmentLineInSta = True Then
                                bFoundFirstEntity = False

                                Dim alignLine As AlignmentLine = CType(ent, AlignmentLine)

                                ' The element number in the heading comes from nCurve, so lines
                                ' and arcs share one numbering sequence.
                                rw.RenderLine("Line (" & nCurve & ")", False)

                                ' If this is not the first entity check the line's back direction against the last curve's ahead direction. 
                                ' If they are equal then don't print the radial bearing (this info is redundant). If they are not equal 
                                ' then print the radial bearing of the last curve
                                If bIsFirstEntity = False Then

                                    Dim SameDirectionValue As Double = Round(Geometry.AngleToDecimalDegrees(GetElementDirection(alignLine, True), 0), 6)
                                    Dim dTemp As Double = Round(Geometry.AngleToDecimalDegrees(dCourseDirAhead_SavedValue, 0), 6)
                                    ' Same six-decimal and 360-degree test as in the arc branch.
                                    ' For example, a line at 45.000000 after an arc ending at
                                    ' 44.999000 prints the saved outgoing radial bearing.
                                    Dim dTemp_2 As Double = Abs(SameDirectionValue - dTemp)
                                    Dim bCheckForCurveInSameDirection As Boolean = False

                                    If SameDirectionValue <> dTemp AndAlso dTemp_2 <> 360.0 Then
                                        bCheckForCurveInSameDirection = True
                                    End If

                                    If bCheckForCurveInSameDirection = True Then
                                        rw.RenderLine(sRadialBearingOut, False)
                                    End If
                                Else
                                    bIsFirstEntity = False
                                End If

                                ' Called between the two Line headings, so whatever it writes sits
                                ' inside this line's block.
                                CheckStationEquations_Html(oAlign_Out, alignLine, rw)

                                ' A line ends any arc sequence, so the next simple arc gets no
                                ' Compound or Reversing heading.
                                bIsReversingCurve = False

                                ' Closing Line heading, paired with the opening one above.
                                rw.RenderLine("Line (" & nCurve & ")", False)
                                rw.RenderLine("", False)

                                ' A straight line has the same direction at both ends, so its back
                                ' direction (True) also serves as the ahead direction that the
                                ' next arc compares with.
                                dCourseDirAhead = GetElementDirection(alignLine, True)
                                FormatDirection(dCourseDirAhead, True)

                                '   Set the last point on this entity
                                LastAlignmentPoint(alignLine, oAlign, dSavedStation)

                            End If

                            'Process spiral-curve-spiral
                        ElseIf TypeOf ent Is AlignmentSCS Then
                            ' bIsWrittenSPI records that the first piece wrote this group's
                            ' opening heading. When a later piece throws, its Catch uses the flag
                            ' to write a matching closing heading.
                            Dim bIsWrittenSPI As Boolean = False
                            Dim alignmentSCS As AlignmentSCS = CType(ent, AlignmentSCS)

                            ' Each sub-element has its own Try, so a failure in one piece does not
                            ' stop the next piece from being reported. This first piece's Catch is
                            ' empty.
                            Try

                                'Spiral in
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCS.SpiralIn)
                                ' IsInRange is applied to each sub-element separately. A group
                                ' that only partly overlaps the window reports just the pieces
                                ' inside it.
                                If bAlignmentSubEntityInRange = True Then
                                    ' When this group is the first thing reported, its starting
                                    ' point is written on a line of its own before the group
                                    ' heading, in the same layout as the alignment start point.
                                    If bFoundFirstEntity = True Then
                                        ' Print a spiral start point if the alignment starts with a spiral
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCS.SpiralIn.StartPoint.Y, "") & _
                                                        "  E " & FormatCoordinate(alignmentSCS.SpiralIn.StartPoint.X, "") & _
                                                        "               " & _
                                                        oAlign.GetStationStringWithEquations(alignmentSCS.SpiralIn.StartStation), False)
                                        rw.RenderLine("", False)
                                    End If

                                    ' The spiral-in opens the group heading whenever it is
                                    ' reported.
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    ' The writer receives the .NET alignment, while
                                    ' LastAlignmentPoint below is given the COM alignment.
                                    WriteSpiral_Html(alignmentSCS.SpiralIn, oAlign_Out, rw)
                                    bIsWrittenSPI = True

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCS.SpiralIn, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                            End Try

                            'Spiral Arc
                            Try
                                ' If the spiral-in was skipped and nothing has been reported yet,
                                ' the arc writes the start point and opens the group itself. If
                                ' earlier elements were already reported, the arc is written with
                                ' no new heading.
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCS.Arc)
                                If bAlignmentSubEntityInRange = True Then

                                    ' This test is false whenever any earlier element or piece has
                                    ' been reported, which includes the spiral-in of this same
                                    ' group.
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCS.Arc.StartPoint.Y, "") & _
                                                        "  E " & FormatCoordinate(alignmentSCS.Arc.StartPoint.X, "") & _
                                                        "               " & _
                                                        oAlign.GetStationStringWithEquations(alignmentSCS.Arc.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    ' sStr and dLastAlignPointStation are overwritten after every
                                    ' reported piece, so after the loop they describe the last
                                    ' in-range piece.
                                    WriteArc_Html(alignmentSCS.Arc, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCS.Arc, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                ' A failure after the spiral-in opened the group closes it here,
                                ' keeping the heading pair balanced. A blank line is written
                                ' either way.
                                If bIsWrittenSPI = True Then rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                rw.RenderLine("", False)
                            End Try

                            'Spiral out
                            Try
                                ' The outgoing spiral is the only piece of this group that writes
                                ' the closing heading and updates the ahead direction.
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCS.SpiralOut)
                                If bAlignmentSubEntityInRange = True Then

                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCS.SpiralOut.StartPoint.Y, "") & _
                                                        "  E " & FormatCoordinate(alignmentSCS.SpiralOut.StartPoint.X, "") & _
                                                        "               " & _
                                                        oAlign.GetStationStringWithEquations(alignmentSCS.SpiralOut.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    ' After this spiral is written, GetDirection with False gives
                                    ' the group's ending direction, which the next simple arc
                                    ' compares with.
                                    WriteSpiral_Html(alignmentSCS.SpiralOut, oAlign_Out, rw)

                                    ' Get the ending direction
                                    dCourseDirAhead = GetDirection(alignmentSCS.SpiralOut, oAlign, False)
                                    ' Clearing the flag means a simple arc after this group gets
                                    ' no Compound or Reversing heading.
                                    bIsReversingCurve = False

                                    ' Closing group heading, written only when the spiral-out
                                    ' itself is reported.
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    rw.RenderLine("", False)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCS.SpiralOut, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                rw.RenderLine("", False)
                            End Try

                            'Process compound-reversing curve
                        ElseIf TypeOf ent Is AlignmentCCRC Then
                            ' Three arcs reported as one group. The second is labelled Compound
                            ' Curve and the third Reversing Curve; these labels are fixed and do
                            ' not depend on each arc's turning direction.
                            Dim bIsWrittenSPI As Boolean = False
                            Dim alignmentCCRC As AlignmentCCRC = CType(ent, AlignmentCCRC)

                            Try
                                'Arc 1
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentCCRC.Arc1)
                                ' Arc1 plays the same role as the spiral-in above: it writes the
                                ' start point when it is the first reported piece and always opens
                                ' the group.
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentCCRC.Arc1.StartPoint.Y, "") & _
                                                        "  E " & FormatCoordinate(alignmentCCRC.Arc1.StartPoint.X, "") & _
                                                        "               " & _
                                                        oAlign.GetStationStringWithEquations(alignmentCCRC.Arc1.StartStation), False)
                                        rw.RenderLine("", False)
                                    End If

                                    ' Opening heading for the group, numbered with the whole
                                    ' entity's nCurve so that all of its pieces share one number.
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    WriteArc_Html(alignmentCCRC.Arc1, oAlign_Out, rw)
                                    bIsWrittenSPI = True

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentCCRC.Arc1, oAlign, dLastAlignPointStation)

                                End If

                            Catch
                            End Try

                            ' The Compound Curve label is written for Arc2 whenever Arc2 is
                            ' reported. It comes after any start point and group heading written
                            ' because Arc2 is the first reported piece.
                            Try
                                'Check for second arc in CC
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentCCRC.Arc2)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentCCRC.Arc2.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentCCRC.Arc2.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentCCRC.Arc2.StartStation), False)

                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    ' Fixed label, written before the arc's own details.
                                    rw.RenderLine("  Compound Curve", False)
                                    WriteArc_Html(alignmentCCRC.Arc2, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentCCRC.Arc2, oAlign, dLastAlignPointStation)

                                End If

                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try

                            ' Arc3 is the only piece that writes this group's closing heading,
                            ' blank line and ahead direction, and it does so only when Arc3 itself
                            ' is in range.
                            Try
                                'Check for third arc in CC
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentCCRC.Arc3)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentCCRC.Arc3.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentCCRC.Arc3.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentCCRC.Arc3.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    ' Fixed label for the third arc, written before its details.
                                    rw.RenderLine("  Reversing Curve", False)
                                    WriteArc_Html(alignmentCCRC.Arc3, oAlign_Out, rw)

                                    ' Closing heading for the group, paired with the opening one
                                    ' written by Arc1 or by the first reported piece.
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    rw.RenderLine("", False)

                                    ' Get the ending direction
                                    dCourseDirAhead = GetDirection(alignmentCCRC.Arc3, oAlign, False)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentCCRC.Arc3, oAlign, dLastAlignPointStation)

                                End If

                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try

                            'Process compound-reversing curve
                        ElseIf TypeOf ent Is AlignmentCRC Then
                            ' Two arcs: Arc1 opens the group, and Arc2, labelled Reversing Curve,
                            ' closes it and supplies the ahead direction.
                            Dim alignmentCRC As AlignmentCRC = CType(ent, AlignmentCRC)
                            Dim bIsWrittenSPI As Boolean = False

                            Try
                                'Arc 1
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentCRC.Arc1)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentCRC.Arc1.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentCRC.Arc1.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentCRC.Arc1.StartStation), False)
                                        rw.RenderLine("", False)
                                    End If

                                    ' Same opening pattern as the other groups: the heading, the
                                    ' arc's details, then bIsWrittenSPI so that a later failure
                                    ' can close the group.
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    WriteArc_Html(alignmentCRC.Arc1, oAlign_Out, rw)
                                    bIsWrittenSPI = True

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentCRC.Arc1, oAlign, dLastAlignPointStation)
                                End If

                            Catch
                            End Try

                            ' The second arc is handled like the last piece of the other groups.
                            ' Its Catch closes the group only if Arc1 opened it.
                            Try
                                'Check for second arc in CRC
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentCRC.Arc2)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentCRC.Arc2.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentCRC.Arc2.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentCRC.Arc2.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    ' Fixed label for the second arc of this group, written before
                                    ' its details.
                                    rw.RenderLine("  Reversing Curve", False)
                                    WriteArc_Html(alignmentCRC.Arc2, oAlign_Out, rw)

                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    rw.RenderLine("", False)

                                    ' Get the ending direction
                                    dCourseDirAhead = GetDirection(alignmentCRC.Arc2, oAlign, False)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentCRC.Arc2, oAlign, dLastAlignPointStation)

                                End If

                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try

                            'Process curve-tangent-curve
                        ElseIf TypeOf ent Is AlignmentCTC Then
                            ' Arc, tangent, arc group. The middle tangent is written through
                            ' WriteTangent_Html, and the second arc closes the group.
                            Dim alignmentCTC As AlignmentCTC = CType(ent, AlignmentCTC)
                            Dim bIsWrittenSPI As Boolean = False

                            Try
                                'Arc 1
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentCTC.Arc1)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentCTC.Arc1.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentCTC.Arc1.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentCTC.Arc1.StartStation), False)
                                        rw.RenderLine("", False)
                                    End If

                                    ' Heading, arc details and the written flag, in the same order
                                    ' as in the other groups.
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    WriteArc_Html(alignmentCTC.Arc1, oAlign_Out, rw)
                                    bIsWrittenSPI = True

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentCTC.Arc1, oAlign, dLastAlignPointStation)

                                End If

                            Catch
                            End Try
                            ' Only the tangent's details go into the output; it belongs to the
                            ' surrounding Curve Group rather than getting a Line heading of its
                            ' own.
                            Try
                                'Tangent
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentCTC.Tangent)
                                ' If neither arc nor tangent has been reported before this point,
                                ' the tangent's start point and the group heading are written
                                ' first.
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a tangent
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentCTC.Tangent.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentCTC.Tangent.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentCTC.Tangent.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    ' Writes the tangent's details with the .NET alignment, as the
                                    ' arc and spiral writers do.
                                    WriteTangent_Html(alignmentCTC.Tangent, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentCTC.Tangent, oAlign, dLastAlignPointStation)

                                End If

                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try

                            ' Arc2 closes the group and sets the ahead direction. If it throws,
                            ' the Catch closes the heading only when Arc1 opened it.
                            Try
                                'Arc 2
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentCTC.Arc2)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentCTC.Arc2.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentCTC.Arc2.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentCTC.Arc2.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If
                                    ' Written directly after any first-piece start point and
                                    ' heading; no extra label precedes this arc.
                                    WriteArc_Html(alignmentCTC.Arc2, oAlign_Out, rw)

                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    rw.RenderLine("", False)

                                    ' Get the ending direction
                                    dCourseDirAhead = GetDirection(alignmentCTC.Arc2, oAlign, False)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentCTC.Arc2, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try

                        ElseIf TypeOf ent Is AlignmentSCSCS Then
                            ' Five pieces alternating spiral and arc. Spiral1 opens the group when
                            ' it is reported, Spiral3 closes it, and the middle pieces add only
                            ' their details.
                            Dim alignmentSCSCS As AlignmentSCSCS = CType(ent, AlignmentSCSCS)
                            Dim bIsWrittenSPI As Boolean = False

                            Try
                                'spiral 1
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCSCS.Spiral1)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCSCS.Spiral1.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentSCSCS.Spiral1.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentSCSCS.Spiral1.StartStation), False)
                                        rw.RenderLine("", False)
                                    End If

                                    ' Opening heading for the five-piece group, written only when
                                    ' Spiral1 is in range.
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    WriteSpiral_Html(alignmentSCSCS.Spiral1, oAlign_Out, rw)
                                    bIsWrittenSPI = True

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCSCS.Spiral1, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                            End Try
                            ' Arc1 writes its own start point and heading only when nothing before
                            ' it has been reported.
                            Try
                                'arc 1
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCSCS.Arc1)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCSCS.Arc1.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentSCSCS.Arc1.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentSCSCS.Arc1.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    WriteArc_Html(alignmentSCSCS.Arc1, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCSCS.Arc1, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try

                            ' Spiral2 sits between the two arcs and neither opens nor closes the
                            ' group.
                            Try
                                'spiral 2
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCSCS.Spiral2)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCSCS.Spiral2.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentSCSCS.Spiral2.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentSCSCS.Spiral2.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    WriteSpiral_Html(alignmentSCSCS.Spiral2, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCSCS.Spiral2, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try
                            ' Arc2 follows the same first-piece check and Catch as the other
                            ' middle pieces.
                            Try
                                'arc 2
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCSCS.Arc2)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCSCS.Arc2.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentSCSCS.Arc2.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentSCSCS.Arc2.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    WriteArc_Html(alignmentSCSCS.Arc2, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCSCS.Arc2, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try
                            ' Spiral3 ends the group: when it is reported, it writes the closing
                            ' heading and the ahead direction used by the next simple arc.
                            Try
                                'spiral 3
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCSCS.Spiral3)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCSCS.Spiral3.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentSCSCS.Spiral3.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentSCSCS.Spiral3.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    WriteSpiral_Html(alignmentSCSCS.Spiral3, oAlign_Out, rw)

                                    ' Closing heading, paired with the one written by Spiral1 or
                                    ' by the first reported piece.
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    rw.RenderLine("", False)

                                    ' Get the ending direction
                                    dCourseDirAhead = GetDirection(alignmentSCSCS.Spiral3, oAlign, False)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCSCS.Spiral3, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try

                        ElseIf TypeOf ent Is AlignmentSCSSCS Then
                            ' Six pieces, read below in the order spiral, arc, spiral, spiral,
                            ' arc, spiral. Spiral4 closes the group and sets the ahead direction.
                            Dim alignmentSCSSCS As AlignmentSCSSCS = CType(ent, AlignmentSCSSCS)
                            Dim bIsWrittenSPI As Boolean = False

                            Try
                                'spiral 1
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCSSCS.Spiral1)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCSSCS.Spiral1.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentSCSSCS.Spiral1.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentSCSSCS.Spiral1.StartStation), False)
                                        rw.RenderLine("", False)
                                    End If

                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    ' Spiral1 opens the group here, and the written flag lets a
                                    ' failure in a later piece close it.
                                    WriteSpiral_Html(alignmentSCSSCS.Spiral1, oAlign_Out, rw)
                                    bIsWrittenSPI = True

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCSSCS.Spiral1, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                            End Try
                            ' Middle pieces write only their details, unless one of them happens
                            ' to be the first reported element.
                            Try
                                'arc 1
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCSSCS.Arc1)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCSSCS.Arc1.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentSCSSCS.Arc1.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentSCSSCS.Arc1.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    WriteArc_Html(alignmentSCSSCS.Arc1, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCSSCS.Arc1, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try
                            Try
                                'spiral 2
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCSSCS.Spiral2)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCSSCS.Spiral2.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentSCSSCS.Spiral2.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentSCSSCS.Spiral2.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    WriteSpiral_Html(alignmentSCSSCS.Spiral2, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCSSCS.Spiral2, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try
                            ' The third spiral in this group follows the same middle-piece
                            ' pattern, including the Catch that closes the group when Spiral1
                            ' opened it.
                            Try
                                'spiral 3
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCSSCS.Spiral3)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCSSCS.Spiral3.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentSCSSCS.Spiral3.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentSCSSCS.Spiral3.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    WriteSpiral_Html(alignmentSCSSCS.Spiral3, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCSSCS.Spiral3, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try
                            Try
                                'arc 2
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCSSCS.Arc2)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCSSCS.Arc2.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentSCSSCS.Arc2.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentSCSSCS.Arc2.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    WriteArc_Html(alignmentSCSSCS.Arc2, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCSSCS.Arc2, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try
                            Try
                                'spiral 4
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSCSSCS.Spiral4)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSCSSCS.Spiral4.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentSCSSCS.Spiral4.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentSCSSCS.Spiral4.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    ' The final spiral's details come before the closing heading,
                                    ' so the group's last point and direction belong to this
                                    ' piece.
                                    WriteSpiral_Html(alignmentSCSSCS.Spiral4, oAlign_Out, rw)

                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    rw.RenderLine("", False)

                                    ' Get the ending direction
                                    dCourseDirAhead = GetDirection(alignmentSCSSCS.Spiral4, oAlign, False)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSCSSCS.Spiral4, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try
                            'Process spiral-spiral-curve-spiral-spiral
                        ElseIf TypeOf ent Is AlignmentSSCSS Then
                            ' Spirals 1 and 2 lead into the single arc, and spirals 3 and 4 lead
                            ' out. Spiral4 closes the group and sets the ahead direction.
                            Dim alignmentSSCSS As AlignmentSSCSS = CType(ent, AlignmentSSCSS)
                            Dim bIsWrittenSPI As Boolean = False

                            Try
                                'spiral 1
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSSCSS.Spiral1)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSSCSS.Spiral1.StartPoint.Y, "") & _
                                                        "  E " & FormatCoordinate(alignmentSSCSS.Spiral1.StartPoint.X, "") & _
                                                        "               " & _
                                                        oAlign.GetStationStringWithEquations(alignmentSSCSS.Spiral1.StartStation), False)
                                        rw.RenderLine("", False)
                                    End If

                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    WriteSpiral_Html(alignmentSSCSS.Spiral1, oAlign_Out, rw)
                                    bIsWrittenSPI = True

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSSCSS.Spiral1, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                            End Try
                            ' Spiral2 is a middle piece; it opens a heading only when it is the
                            ' first element reported.
                            Try
                                'spiral 2
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSSCSS.Spiral2)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSSCSS.Spiral2.StartPoint.Y, "") & _
                                                        "  E " & FormatCoordinate(alignmentSSCSS.Spiral2.StartPoint.X, "") & _
                                                        "               " & _
                                                        oAlign.GetStationStringWithEquations(alignmentSSCSS.Spiral2.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    WriteSpiral_Html(alignmentSSCSS.Spiral2, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSSCSS.Spiral2, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try
                            ' The group's single arc is written with WriteArc_Html and records its
                            ' end point through LastAlignmentPoint like every other piece.
                            Try
                                'arc
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSSCSS.Arc)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSSCSS.Arc.StartPoint.Y, "") & _
                                                        "  E " & FormatCoordinate(alignmentSSCSS.Arc.StartPoint.X, "") & _
                                                        "               " & _
                                                        oAlign.GetStationStringWithEquations(alignmentSSCSS.Arc.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    WriteArc_Html(alignmentSSCSS.Arc, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSSCSS.Arc, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try
                            ' Spiral3 follows the same middle-piece pattern as Spiral2.
                            Try
                                'spiral 3
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSSCSS.Spiral3)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSSCSS.Spiral3.StartPoint.Y, "") & _
                                                        "  E " & FormatCoordinate(alignmentSSCSS.Spiral3.StartPoint.X, "") & _
                                                        "               " & _
                                                        oAlign.GetStationStringWithEquations(alignmentSSCSS.Spiral3.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    WriteSpiral_Html(alignmentSSCSS.Spiral3, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSSCSS.Spiral3, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try
                            Try
                                'spiral 4
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSSCSS.Spiral4)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSSCSS.Spiral4.StartPoint.Y, "") & _
                                                        "  E " & FormatCoordinate(alignmentSSCSS.Spiral4.StartPoint.X, "") & _
                                                        "               " & _
                                                        oAlign.GetStationStringWithEquations(alignmentSSCSS.Spiral4.StartStation), False)

                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    ' Last piece: its details, the closing heading, the ending
                                    ' direction and its end point are all taken here.
                                    WriteSpiral_Html(alignmentSSCSS.Spiral4, oAlign_Out, rw)

                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    rw.RenderLine("", False)

                                    ' Get the ending direction
                                    dCourseDirAhead = GetDirection(alignmentSSCSS.Spiral4, oAlign, False)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSSCSS.Spiral4, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try

                        ElseIf TypeOf ent Is AlignmentSTS Then
                            ' Spiral, tangent, spiral group, handled like the other groups, with
                            ' the tangent written through WriteTangent_Html.
                            Dim alignmentSTS As AlignmentSTS = CType(ent, AlignmentSTS)
                            Dim bIsWrittenSPI As Boolean = False

                            Try
                                'spiral 1
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSTS.SpiralIn)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSTS.SpiralIn.StartPoint.Y, "") & _
                                                        "  E " & FormatCoordinate(alignmentSTS.SpiralIn.StartPoint.X, "") & _
                                                        "               " & _
                                                        oAlign.GetStationStringWithEquations(alignmentSTS.SpiralIn.StartStation), False)
                                        rw.RenderLine("", False)
                                    End If

                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    WriteSpiral_Html(alignmentSTS.SpiralIn, oAlign_Out, rw)
                                    bIsWrittenSPI = True

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSTS.SpiralIn, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                            End Try

                            ' The tangent inside this group is written without a Line heading and
                            ' without the line branch's direction check.
                            Try
                                'tangent
                                Dim bAlignmentSubEntityInRange As Boolean = acAlignAscii.IsInRange(alignmentSTS.Tangent)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSTS.Tangent.StartPoint.Y, "") & _
                                                      "  E " & FormatCoordinate(alignmentSTS.Tangent.StartPoint.X, "") & _
                                                      "               " & _
                                                      oAlign.GetStationStringWithEquations(alignmentSTS.Tangent.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    ' The tangent's end point becomes the group's last point if
                                    ' the outgoing spiral is not reported.
                                    WriteTangent_Html(alignmentSTS.Tangent, oAlign_Out, rw)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSTS.Tangent, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)
                            End Try

                            ' SpiralOut is tested for Nothing before IsInRange, and AndAlso
                            ' short-circuits, so a group without an outgoing spiral reports no
                            ' closing piece instead of throwing into the Catch.
                            Try
                                'spiral 2
                                Dim bAlignmentSubEntityInRange As Boolean = alignmentSTS.SpiralOut IsNot Nothing AndAlso acAlignAscii.IsInRange(alignmentSTS.SpiralOut)
                                If bAlignmentSubEntityInRange = True Then
                                    If bFoundFirstEntity = True Then
                                        ' Print a curve start point if the alignment starts with a curve
                                        bFoundFirstEntity = False

                                        ' Reverse X and Y so that N is Y and E is X
                                        rw.RenderLine("  N " & FormatCoordinate(alignmentSTS.SpiralOut.StartPoint.Y, "") & _
                                                        "  E " & FormatCoordinate(alignmentSTS.SpiralOut.StartPoint.X, "") & _
                                                        "               " & _
                                                        oAlign.GetStationStringWithEquations(alignmentSTS.SpiralOut.StartStation), False)
                                        rw.RenderLine("", False)

                                        rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    End If

                                    WriteSpiral_Html(alignmentSTS.SpiralOut, oAlign_Out, rw)

                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                    rw.RenderLine("", False)

                                    ' Get the ending direction
                                    dCourseDirAhead = GetDirection(alignmentSTS.SpiralOut, oAlign, False)

                                    ' Get the last alignment point on this entity
                                    sStr = LastAlignmentPoint(alignmentSTS.SpiralOut, oAlign, dLastAlignPointStation)

                                End If
                            Catch
                                If bIsWrittenSPI = True Then
                                    rw.RenderLine("Curve Group (" & nCurve & ")", False)
                                End If
                                rw.RenderLine("", False)

                            End Try
                        End If

                        ' Stops after processing the entity whose id is LastEntity; otherwise it
                        ' follows EntityAfter. Entity types not matched above fall through to here
                        ' and produce no output.
                        If ent.EntityId = entities.LastEntity Then
                            bIsLastEntity = True
                        Else
                            ent = entities.EntityAtId(ent.EntityAfter)
                        End If

                        ' Example: a line, an out-of-range arc and another line produce Line (1)
                        ' and Line (3).
                        nCurve += 1

                        '   End of loop through the alignment entities
                    Loop

                    'Print last alignment point
                    If bPrintedOutOfRange = True Then
                        ' Clipped report: the composite point text in sStr is written only when
                        ' its station lies after the last simple element's station and before the
                        ' alignment end. For example, with a group ending at 850, a line ending at
                        ' 600 and an alignment ending at 1500, sStr is written; a group ending at
                        ' 1500 is not.
                        If dLastAlignPointStation > dSavedStation And _
                            dLastAlignPointStation < oAlign.EndingStation Then
                            rw.RenderLine(sStr, False)
                        End If
                    Else
                        ' Full-range report: the alignment's true end point is written unless a
                        ' composite piece already ended at or past the ending station. With no
                        ' composite pieces, dLastAlignPointStation stays 0, so any positive ending
                        ' station gets its point written.
                        If oAlign.EndingStation > dLastAlignPointStation Then
                            Dim dX As Double = 0.0
                            Dim dY As Double = 0.0
                            ' The two outputs are passed in the reverse order of the earlier call,
                            ' so here dY receives the easting and dX the northing, which is why N
                            ' prints dX.
                            oAlign.PointLocation(oAlign.EndingStation, 0.0, dY, dX)

                            rw.RenderLine("  N " & FormatCoordinate(dX, "") & "  E " & FormatCoordinate(dY, "") & _
                                 "               " & oAlign.GetStationStringWithEquations(oAlign.EndingStation), False)
                        End If
                    End If

                    ' Footer: the End line, the separator and the length follow the geometry
                    ' whenever the alignment object was found.
                    rw.RenderLine("End " & oAlign.Name, False)
                    rw.RenderLine("", False)
                    rw.RenderLine("*************************************************************************", False)

                    ' Uses the whole alignment's length, not just the reported station window.
                    rw.RenderLine("Alignment Length: " & FormatDistance(oAlign.Length, ""), False)

                    ' For closed alignment, add area
                    Dim X As Double = 0.0
                    Dim Y As Double = 0.0
                    Dim X2 As Double = 0.0
                    Dim Y2 As Double = 0.0

                    ' Get the X, Y for the first and the last point
                    oAlign_Out.PointLocation(oAlign_Out.StartingStation, 0.0, X, Y)
                    ' Start and end points at offset 0, read from the .NET alignment. Identical
                    ' coordinates mark a closed alignment.
                    oAlign_Out.PointLocation(oAlign_Out.EndingStation, 0.0, X2, Y2)

                    ' Exact equality: end points that differ by any amount, however small, skip
                    ' the area section.
                    If X = X2 And Y = Y2 Then
                        ' GetPolyline gives the id of a polyline that follows the alignment. It is
                        ' opened for read here so that its Area can be measured.
                        Dim acadPolyline As Autodesk.AutoCAD.DatabaseServices.Polyline = DirectCast(oAlign_Out.GetPolyline.GetObject(OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Polyline)
                        Dim nAreaUnit As Integer = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.AreaSettings.Unit.Value
                        ' Area unit codes 1 to 3 choose the label. Any other code writes no area
                        ' line, but the polyline is still erased below.
                        Select Case nAreaUnit
                            Case Is = 3     ' square feet and acreage
                                ' Any prime marks in the FormatDistance text are removed to leave
                                ' a bare number. The square-feet figure is then followed by the
                                ' acreage from FormatArea on the same line.
                                Dim dSqInch As String = (FormatDistance(acadPolyline.Area, "")).Replace("'", "")  ' remove primes

                                ' Write out square feet then output acres
                                rw.RenderLine("Alignment Area: " & dSqInch & " sq. feet  " & FormatArea(acadPolyline.Area, " acres"), False)
                            ' Square feet only, with the unit text supplied to FormatArea.
                            Case Is = 2     ' square feet
                                rw.RenderLine("Alignment Area: " & FormatArea(acadPolyline.Area, " sq. feet"), False)
                            Case Is = 1     ' square meters
                                rw.RenderLine("Alignment Area: " & FormatArea(acadPolyline.Area, " sq. meters"), False)
                        End Select

                        ' The polyline was needed only for its area, so it is upgraded to write
                        ' and erased inside this transaction. The commit below makes the erase
                        ' permanent.
                        acadPolyline.UpgradeOpen()
                        acadPolyline.Erase()
                    End If

                    rw.RenderLine("*************************************************************************", False)

                    ' End the transaction
                End If
                ' The commit is also needed for the erase above. When an exception skips this
                ' line, disposing the transaction at End Using rolls everything back.
                myT.Commit()
            End Using

            ' Reached only when every step above completed without throwing.
            Return True

        Catch
            ' Any failure, including one from RenderLine, ends the report here. Lines already
            ' rendered stay in rw.
            Return False

        End Try

    End Function

End Class
