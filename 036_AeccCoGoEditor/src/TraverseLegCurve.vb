' Models curved traverse legs in three input styles. A chord leg takes a chord length and a
' radius. A radial leg takes a bearing to the center, a radius and a delta. A tangent leg takes a
' radius and a delta and continues from the previous leg's direction. Each Calculate parses the
' radius (and delta) text and flags or clears the dialog cell. It then derives the center cPt, the
' end point, the bulge and endDirection, and ends by calling Draw. Draw builds an Arc around cPt
' between sPt and ePt, applies the host's m3 transform when requested, and adds it as a transient
' recorded in g_drawn. A negative radius means a clockwise curve: the arc's start and end angles
' are swapped and the bulge is negated.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface

Public MustInherit Class TraverseLegCurve
    Inherits TraverseLeg

    ''' <summary>
    ''' Signed radius: positive turns counterclockwise (left) from start to end, negative clockwise;
    ''' only the absolute value sets the arc size.
    ''' </summary>
    Protected dRadius As Double = 0.0#
    Protected dDeltaAngle As Double = 0.0#
    ''' <summary>
    ''' Direction of travel at the curve's end point, in radians; a following tangent curve reads it
    ''' as its in-tangent instead of dDirection.
    ''' </summary>
    Public endDirection As Double = 0.0#
    ''' <summary>
    ''' Polyline bulge, tan(delta/4), negated for a clockwise curve; e.g. a 60-degree curve gives
    ''' tan(15°) ≈ 0.268.
    ''' </summary>
    Public dBulge As Double = 0.0#

    Protected oArc, oArcAdjusted As Arc

    ''' <summary>
    ''' Arc center, set by each subclass's Calculate before Draw reads it.
    ''' </summary>
    Public cPt As Point3d

    Public Sub New(ByVal i As Integer, _
                   ByVal s1 As String, _
                   ByVal s2 As String, _
                   ByVal s3 As String, _
                   ByVal s4 As String, _
                   ByVal s5 As String, _
                   ByVal s6 As String, _
                   ByVal b1 As Boolean, _
                   ByRef host As Traverse)
        MyBase.New(i, s1, s2, s3, s4, s5, s6, b1, host)
    End Sub

    Public Overrides Sub EraseGraphics(Optional bAdj As Boolean = False)
        MyBase.EraseGraphics(bAdj)
    End Sub
    Public Overrides Function Radius() As Double
        Return dRadius
    End Function
    Public Overrides Function DeltaAngle() As Double
        Return dDeltaAngle
    End Function


End Class

Public Class TraverseLegCurveChord
    Inherits TraverseLegCurve

    Public Sub New(ByVal i As Integer, _
                   ByVal s1 As String, _
                   ByVal s2 As String, _
                   ByVal s3 As String, _
                   ByVal s4 As String, _
                   ByVal s5 As String, _
                   ByVal s6 As String, _
                   ByVal b1 As Boolean, _
                   ByRef host As Traverse)

        MyBase.New(i, s1, s2, s3, s4, s5, s6, b1, host)
    End Sub

    Public Overrides Sub Draw()
        Try
            MyBase.Draw()

            oArc = New Arc()
            oArc.Center = cPt
            oArc.Radius = Math.Abs(dRadius)
            ' An Arc always runs counterclockwise from StartAngle to EndAngle, so a
            ' counterclockwise leg starts at sPt, while a clockwise leg swaps the points to cover
            ' the same span.
            If dRadius > 0.0# Then
                oArc.StartAngle = cPt.GetVectorTo(sPt).AngleOnPlane(xyz)
                oArc.EndAngle = cPt.GetVectorTo(ePt).AngleOnPlane(xyz)
                ' At the end of a counterclockwise arc the tangent is the radius angle plus 90
                ' degrees; for a clockwise leg the end point is the arc's start, so 90 degrees is
                ' subtracted instead.
                endDirection = oArc.EndAngle + Math.PI / 2.0#
            Else
                oArc.StartAngle = cPt.GetVectorTo(ePt).AngleOnPlane(xyz)
                oArc.EndAngle = cPt.GetVectorTo(sPt).AngleOnPlane(xyz)
                endDirection = oArc.StartAngle - Math.PI / 2.0#
            End If

            ' The display transform is applied after endDirection is taken, so endDirection stays
            ' in untransformed coordinates.
            If gHost.bScaleRotate Then
                oArc.TransformBy(gHost.m3)
            End If
            oArc.LineWeight = LineWeight.LineWeight035
            oArc.ColorIndex = My.Settings.TempGraphicsChain
            gHost.g_tm.AddTransient(oArc, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawn.Add(oArc)
        Catch
            Utilities.PrintError("error: chord draw")
        End Try
    End Sub

    Public Overrides Sub Calculate()
        Try
            MyBase.Calculate()

            ' Earlier positions are kept so the arc is redrawn only when a point or the center
            ' actually moves.
            Dim sPtOld As Point3d = sPt
            Dim ePtOld As Point3d = ePt
            Dim cPtOld As Point3d = cPt

            If Not Utilities.GetDistance(sRawRadius, dRadius) Then
                gHost.g_Dialog.SetErrorOnCell(3, iSide - 1, My.Resources.Resources.AECCTRT_STR_INVALID_RADIUS_VALUE)
                Exit Sub
            Else
                gHost.g_Dialog.ClearErrorOnCell(3, iSide - 1)
            End If
            Dim dRadiusABS As Double = Math.Abs(dRadius)
            Dim theta As Double = 0.0#
            If dRadiusABS > 0.0# Then
                ' A chord longer than the diameter has no circle through both ends, and Asin would
                ' get an argument above 1.
                If dLength > 2.0# * dRadiusABS Then
                    gHost.g_Dialog.SetErrorOnCell(3, iSide - 1, My.Resources.Resources.AECCTRT_STR_INVALID_RADIUS_VALUE)
                    Exit Sub
                End If
                ' Central angle from half-chord over radius; e.g. chord 10 and radius 10 give
                ' 2·asin(0.5) = 60 degrees. A zero radius leaves theta, the bulge and the center
                ' offset at zero.
                theta = 2.0# * Math.Asin(dLength / 2.0# / dRadiusABS)
            End If

            dBulge = Math.Tan(theta * 0.25)

            If dRadius < 0.0# Then
                dBulge *= -1.0#
            End If

            Dim myVector As Vector3d
            ' Distance from chord midpoint to center is R·cos(theta/2), 10·cos(30°) ≈ 8.66 in the
            ' example; negating it for a clockwise curve moves the center to the right of the
            ' chord.
            Dim o As Double = dRadiusABS * Math.Cos(theta / 2.0#)
            If dRadius < 0.0# Then o = -o

            cPt = New Point3d( _
                    (sPt.X + ePt.X) / 2.0#, _
                    (sPt.Y + ePt.Y) / 2.0#, _
                    0.0#)
            ' A +Y vector rotated by the chord direction is perpendicular to the chord, pointing
            ' to its left for positive o.
            myVector = New Vector3d(0.0#, o, 0.0#)
            myVector = myVector.RotateBy(dDirection, Vector3d.ZAxis)
            cPt += myVector

            If sPtOld <> sPt OrElse ePtOld <> ePt OrElse cPtOld <> cPt Then
                Draw()
            End If

        Catch
            Utilities.PrintError("chord curve calculate")
        End Try
    End Sub

End Class

Public Class TraverseLegCurveRadial
    Inherits TraverseLegCurve

    Public Sub New(ByVal i As Integer, _
                   ByVal s1 As String, _
                   ByVal s2 As String, _
                   ByVal s3 As String, _
                   ByVal s4 As String, _
                   ByVal s5 As String, _
                   ByVal s6 As String, _
                   ByVal b1 As Boolean, _
                   ByRef host As Traverse)

        MyBase.New(i, s1, s2, s3, s4, s5, s6, b1, host)
    End Sub

    Public Overrides Sub EraseGraphics(Optional bAdj As Boolean = False)
        MyBase.EraseGraphics(bAdj)
    End Sub

    Private oLine2, oArrow3, oArrow4 As Line
    Public Overrides Sub Draw()
        Try
            ' Clears this leg's earlier transients; the base Draw is not called, so the two radial
            ' lines below take the place of a leg line.
            EraseGraphics()
            Dim dDelta As Double = dDeltaAngle
            Dim v As Vector3d
            dBulge = Math.Tan(dDelta * 0.25)
            ' Radius vector from center to start, rotated through the delta to find the end point,
            ' so ePt is produced here rather than in Calculate.
            v = cPt.GetVectorTo(sPt)

            oArc = New Arc()
            oArc.Center = cPt
            oArc.Radius = Math.Abs(dRadius)

            If dRadius > 0.0# Then
                ' Positive radius sweeps counterclockwise; e.g. sPt (0,0) and cPt (10,0) with a
                ' 90-degree delta turn (-10,0) into (0,-10), giving ePt (10,-10), arc angles 180
                ' to 270 degrees and endDirection 360 degrees, heading east.
                v = v.RotateBy(dDelta, Vector3d.ZAxis)
                ePt = cPt + v
                oArc.StartAngle = cPt.GetVectorTo(sPt).AngleOnPlane(xyz)
                oArc.EndAngle = cPt.GetVectorTo(ePt).AngleOnPlane(xyz)
                endDirection = oArc.EndAngle + Math.PI / 2.0#
            Else
                ' Clockwise curve: rotate the other way and swap the arc angles so the Arc still
                ' runs counterclockwise over the same span.
                dDelta = dDeltaAngle * -1.0#
                v = v.RotateBy(dDelta, Vector3d.ZAxis)
                ePt = cPt + v
                oArc.StartAngle = cPt.GetVectorTo(ePt).AngleOnPlane(xyz)
                oArc.EndAngle = cPt.GetVectorTo(sPt).AngleOnPlane(xyz)
                endDirection = oArc.StartAngle - Math.PI / 2.0#
                dBulge *= -1.0#
            End If

            oLine = New Line(sPt, cPt)
            oLine2 = New Line(cPt, ePt)



            If gHost.bScaleRotate Then
                oArc.TransformBy(gHost.m3)
                oLine.TransformBy(gHost.m3)
                oLine2.TransformBy(gHost.m3)
            End If

            oArc.LineWeight = LineWeight.LineWeight035
            oArc.ColorIndex = My.Settings.TempGraphicsChain
            gHost.g_tm.AddTransient(oArc, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawn.Add(oArc)

            oLine.LineWeight = LineWeight.LineWeight035
            oLine.ColorIndex = My.Settings.TempGraphicsTraverse

            ' The leg being edited gets its own highlight color.
            If iSide = gHost.iCurrentSide Then
                oLine.ColorIndex = My.Settings.TempGraphicsCurrentSide
            End If
            gHost.g_tm.AddTransient(oLine, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawn.Add(oLine)

            ' Each arrow is drawn at a line's end pointing back along it, so one marks the center
            ' and the other the curve's end point.
            DrawArrow(oLine.EndPoint, oLine.Angle + Math.PI)

            oLine2.LineWeight = LineWeight.LineWeight035
            ' The second radial line shares the first line's color, including the current-side
            ' highlight.
            oLine2.ColorIndex = oLine.ColorIndex
            gHost.g_tm.AddTransient(oLine2, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawn.Add(oLine2)

            DrawArrow2(oLine2.EndPoint, oLine2.Angle + Math.PI)


        Catch
            Utilities.PrintError("error: radial draw")
        End Try

    End Sub

    Public Overrides Sub Calculate()
        Try
            MyBase.Calculate()

            If Not Utilities.GetDistance(sRawRadius, dRadius) Then
                gHost.g_Dialog.SetErrorOnCell(3, iSide - 1, My.Resources.Resources.AECCTRT_STR_INVALID_RADIUS_VALUE)
                Exit Sub
            Else
                gHost.g_Dialog.ClearErrorOnCell(3, iSide - 1)
            End If

            If Not Utilities.GetAngleFromString(sRawDelta, dDeltaAngle) Then
                gHost.g_Dialog.SetErrorOnCell(4, iSide - 1, My.Resources.Resources.AECCTRT_STR_INVALID_DELTA_ANGLE)
                Exit Sub
            Else
                gHost.g_Dialog.ClearErrorOnCell(4, iSide - 1)
            End If

            Dim v As Vector3d
            ' The leg's direction is the bearing from the start point to the center, so the center
            ' lies |R| along dDirection from sPt whatever the radius sign.
            v = New Vector3d(Math.Abs(dRadius), 0.0#, 0.0#)
            v = v.RotateBy(dDirection, Vector3d.ZAxis)
            cPt = sPt + v

            v *= -1.0#

            ' Draw derives ePt, the bulge and endDirection from this center.
            Draw()


        Catch
            Utilities.PrintError("error: radial Calculate")
        End Try

    End Sub

    ''' <summary>
    ''' Arrowhead at pt made of two short lines scaled from VIEWSIZE, the view height in drawing
    ''' units, so the head keeps a similar size on screen at any zoom.
    ''' </summary>
    Public Sub DrawArrow2(ByVal pt As Point3d, ByVal dir As Double)

        Try
            'Get the view scale
            Dim dScale As Double = CDbl(Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("VIEWSIZE"))
            dScale *= 0.01

            'create the arrow head
            Dim v2 As Vector3d
            ' Barb offsets (2s, ±s) rotated by dir; e.g. VIEWSIZE 100 gives s = 1, barbs about
            ' 2.24 units long, splayed about 26.6 degrees either side of dir.
            v2 = New Vector3d(dScale * 2.0#, dScale, 0.0#)
            v2 = v2.RotateBy(dir, Vector3d.ZAxis)

            oArrow3 = New Line(pt, pt + v2)
            oArrow3.ColorIndex = oLine2.ColorIndex
            oArrow3.LineWeight = LineWeight.LineWeight035
            gHost.g_tm.AddTransient(oArrow3, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawn.Add(oArrow3)

            v2 = New Vector3d(dScale * 2.0#, -dScale, 0.0#)
            v2 = v2.RotateBy(dir, Vector3d.ZAxis)

            oArrow4 = New Line(pt, pt + v2)
            oArrow4.ColorIndex = oLine2.ColorIndex
            oArrow4.LineWeight = LineWeight.LineWeight035
            gHost.g_tm.AddTransient(oArrow4, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawn.Add(oArrow4)
        Catch
            Utilities.PrintError("error: radial DrawArrow2")
        End Try

    End Sub
End Class

Public Class TraverseLegCurveTangent
    Inherits TraverseLegCurve

    Public Sub New(ByVal i As Integer, _
                   ByVal s1 As String, _
                   ByVal s2 As String, _
                   ByVal s3 As String, _
                   ByVal s4 As String, _
                   ByVal s5 As String, _
                   ByVal s6 As String, _
                   ByVal b1 As Boolean, _
                   ByRef host As Traverse)

        MyBase.New(i, s1, s2, s3, s4, s5, s6, b1, host)

    End Sub
    Public Overrides Sub Draw()
        MyBase.Draw()


        ' Center, radius and end point come from Calculate; this adds the arc over the base leg
        ' graphics.
        oArc = New Arc()
        oArc.Center = cPt
        oArc.Radius = Math.Abs(dRadius)

        Dim v As Vector3d
        v = New Vector3d(0.0#, dRadius, 0.0#)
        v = v.RotateBy(dInTangent, Vector3d.ZAxis)
        v *= -1.0#

        If dRadius > 0.0# Then
            oArc.StartAngle = cPt.GetVectorTo(sPt).AngleOnPlane(xyz)
            oArc.EndAngle = cPt.GetVectorTo(ePt).AngleOnPlane(xyz)
        Else
            oArc.StartAngle = cPt.GetVectorTo(ePt).AngleOnPlane(xyz)
            oArc.EndAngle = cPt.GetVectorTo(sPt).AngleOnPlane(xyz)
        End If

        If gHost.bScaleRotate Then
            oArc.TransformBy(gHost.m3)
        End If
        oArc.LineWeight = LineWeight.LineWeight035
        oArc.ColorIndex = My.Settings.TempGraphicsChain
        gHost.g_tm.AddTransient(oArc, TransientDrawingMode.DirectTopmost, 0, ic)
        g_drawn.Add(oArc)

    End Sub

    ''' <summary>
    ''' In-tangent bearing from the previous leg; on the first side it keeps whatever value it
    ''' already holds, initially zero.
    ''' </summary>
    Dim dInTangent As Double = 0.0#
    Public Overrides Sub Calculate()
        Try

            MyBase.Calculate()

            Dim v As Vector3d

            If Not Utilities.GetDistance(sRawRadius, dRadius) Then
                gHost.g_Dialog.SetErrorOnCell(3, iSide - 1, My.Resources.Resources.AECCTRT_STR_INVALID_RADIUS_VALUE)
                Exit Sub
            Else
                gHost.g_Dialog.ClearErrorOnCell(3, iSide - 1)
            End If

            ' dLength briefly holds the radius and is replaced by the arc length at the end of
            ' Calculate.
            dLength = dRadius

            If Not Utilities.GetAngleFromString(sRawDelta, dDeltaAngle) Then
                gHost.g_Dialog.SetErrorOnCell(4, iSide - 1, My.Resources.Resources.AECCTRT_STR_INVALID_DELTA_ANGLE)
                Exit Sub
            Else
                gHost.g_Dialog.ClearErrorOnCell(4, iSide - 1)
            End If


            Dim objLeg As TraverseLeg = Nothing
            If iSide > 1 Then
                objLeg = gHost.cLegs(iSide - 1)
            End If

            ' After a curve the in-tangent is that curve's end tangent; after any other leg it is
            ' that leg's direction.
            If TypeOf (objLeg) Is TraverseLegCurve Then
                dInTangent = CType(objLeg, TraverseLegCurve).endDirection
            ElseIf Not objLeg Is Nothing Then
                dInTangent = objLeg.dDirection
            End If

            If sRawRadius = "" Then Exit Sub

            Dim dR As Double = Math.Abs(dRadius)

            dBulge = Math.Tan(dDeltaAngle * 0.25)

            ' Center lies |R| from the start at right angles to the in-tangent, left for positive
            ' radius and right for negative, since the sign of dRadius flips the Y offset.
            cPt = sPt
            v = New Vector3d(0.0#, dRadius, 0.0#)
            v = v.RotateBy(dInTangent, Vector3d.ZAxis)
            cPt += v

            ' Reversed vector runs center to start. E.g. sPt (0,0), in-tangent 0, R 10, delta 90
            ' degrees: cPt (0,10), v (0,-10) turns to (10,0), ePt (10,10), endDirection 90
            ' degrees.
            v *= -1.0#
            If dRadius > 0.0# Then
                v = v.RotateBy(dDeltaAngle, Vector3d.ZAxis)
                ePt = cPt + v
                endDirection = cPt.GetVectorTo(ePt).AngleOnPlane(xyz) + Math.PI / 2.0#
            Else
                v = v.RotateBy(dDeltaAngle * -1.0#, Vector3d.ZAxis)
                ePt = cPt + v
                endDirection = cPt.GetVectorTo(ePt).AngleOnPlane(xyz) - Math.PI / 2.0#
                dBulge *= -1.0#
            End If

            ' The leg direction becomes the chord bearing (45 degrees in the example) and dLength
            ' the arc length R·|delta| ≈ 15.71.
            dDirection = sPt.GetVectorTo(ePt).AngleOnPlane(xyz)
            dLength = dR * Math.Abs(dDeltaAngle)

            Draw()
        Catch
            Utilities.PrintError("Error: chord calculate")
        End Try


    End Sub

End Class
