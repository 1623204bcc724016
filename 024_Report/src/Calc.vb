' Surveying and circular-curve geometry on AutoCAD points: planar distances, azimuths measured
' clockwise from the +Y axis, points set out by azimuth or by angle from a backsight, and arc
' elements such as delta, radius, tangent, external, mid-ordinate, chord, length, center, PI and
' polyline bulge. Most calculations come as a Point3d and a Point2d overload that read only X and
' Y, and the Point3d results are built with Z = 0. Angles pass through ConvertAngle: inputs are
' brought to radians or decimal degrees for the trigonometry, and results are converted to the
' unit code given in iAngleUnit. The center and point routines are built on the simpler ones; for
' example, the three-point Arc_RP combines Arc_Delta, Arc_Radius, Arc_IsCW and
' Point_By_Angle_Distance, which in turn calls Azimuth. No fields exist, so no call depends on the
' order of earlier calls.
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Public NotInheritable Class Calc
#Region " Constructors "

    ''' <summary>
    ''' Neither constructor does any work, and the class has no fields, so an instance holds
    ''' nothing; callers use the Shared members directly through Calc.
    ''' </summary>
    Public Sub New()
    End Sub
    Shared Sub New()
        ' // static constructor
    End Sub
#End Region
#Region "DISTANCE 2D  BY COORDINATES"
    ''' <summary>
    ''' Planar distance that ignores Z. For example, (0,0,5) to (3,4,-2) gives Sqrt(9 + 16) = 5.
    ''' Every chord-based arc routine below measures its chord with this function.
    ''' </summary>
    Public Shared Function Distance2D(ptFrom As Point3d, ptTo As Point3d) As Double
        'Return distance between two points coordinates
        Dim dOut As Double = 0
        Dim x As Double
        Dim y As Double
        x = ptFrom.X - ptTo.X
        y = ptFrom.Y - ptTo.Y
        dOut = Math.Sqrt(Math.Pow(x, 2) + Math.Pow(y, 2))
        Return dOut
    End Function

    ''' <summary>
    ''' Point2d twin of the distance above, with the same formula and result. The Point2d arc
    ''' overloads call it for their chord and side lengths.
    ''' </summary>
    Public Shared Function Distance2D(ptFrom As Point2d, ptTo As Point2d) As Double
        'Return distance between two points coordinates
        Dim dOut As Double = 0
        Dim x As Double
        Dim y As Double
        x = ptFrom.X - ptTo.X
        y = ptFrom.Y - ptTo.Y
        dOut = Math.Sqrt(Math.Pow(x, 2) + Math.Pow(y, 2))
        Return dOut
    End Function

#End Region
#Region "ARC DELTA "


    ''' <summary>
    ''' Central angle of the arc that passes through A, B and C in that order, with B on the arc
    ''' between the ends. Example: A(-1,0), B(0,1), C(1,0) gives an angle of 90° at B, so the delta
    ''' is 360 - 180 = 180°.
    ''' </summary>
    Public Shared Function Arc_Delta(ptA As Point3d, ptB As Point3d, ptC As Point3d,
                                iAngleUnit As UInteger) As Double

        Dim dOut As Double = 0
        Dim a As Double = 0
        Dim b As Double = 0
        Dim c As Double = 0
        Dim alfa As Double = 0


        a = Calc.Distance2D(ptB, ptC)

        b = Calc.Distance2D(ptA, ptC)

        c = Calc.Distance2D(ptA, ptB)

        ' Law of cosines for the angle at vertex B: a = |BC|, b = |AC| (the chord) and c = |AB|.
        ' If B coincides with A or C, a or c is zero, the quotient is not finite, and Acos returns
        ' NaN.
        alfa = Math.Acos((Math.Pow(a, 2) - Math.Pow(b, 2) + Math.Pow(c, 2)) / (2 * a * c))
        alfa = ConvertAngle.toDecimalDegrees(alfa, AngleUnit.Radians)

        ' By the inscribed-angle theorem, the arc through B subtends twice the angle at B on its
        ' far side, so the arc containing B spans 360° minus twice that angle. Only this form
        ' distinguishes arcs longer than 180°.
        dOut = 360 - (2 * alfa)
        'Angle unit conversion
        Select Case iAngleUnit
            Case = AngleUnit.DecimalDegrees
                dOut = ConvertAngle.toDecimalDegrees(dOut, AngleUnit.DecimalDegrees) 'elimino errori numerici (es: 360.0000001)
            Case = AngleUnit.DegreesMinutesSeconds
                dOut = ConvertAngle.toDegreesMinutesSeconds(dOut, AngleUnit.DecimalDegrees) 'elimino errori numerici
            Case = AngleUnit.Gradians
                dOut = ConvertAngle.toGradians(dOut, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Mils
                dOut = ConvertAngle.toMils(dOut, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Radians
                dOut = ConvertAngle.toRadians(dOut, AngleUnit.DecimalDegrees)
        End Select

        Return dOut

    End Function

    ''' <summary>
    ''' Point2d version of the three-point delta. Its result in decimal degrees feeds the Point2d
    ''' Arc_RP and Arc_RP_By_Arc_MidPoint.
    ''' </summary>
    Public Shared Function Arc_Delta(ptA As Point2d, ptB As Point2d, ptC As Point2d, iAngleUnit As UInteger
                                ) As Double

        Dim dOut As Double = 0
        Dim a As Double = 0
        Dim b As Double = 0
        Dim c As Double = 0
        Dim alfa As Double = 0


        a = Calc.Distance2D(ptB, ptC)

        b = Calc.Distance2D(ptA, ptC)

        c = Calc.Distance2D(ptA, ptB)

        alfa = Math.Acos((Math.Pow(a, 2) - Math.Pow(b, 2) + Math.Pow(c, 2)) / (2 * a * c))
        alfa = ConvertAngle.toDecimalDegrees(alfa, AngleUnit.Radians)

        dOut = 360 - (2 * alfa)

        Select Case iAngleUnit
            Case = AngleUnit.DecimalDegrees
                dOut = ConvertAngle.toDecimalDegrees(dOut, AngleUnit.DecimalDegrees) 'elimino errori numerici (es: 360.0000001)
            Case = AngleUnit.DegreesMinutesSeconds
                dOut = ConvertAngle.toDegreesMinutesSeconds(dOut, AngleUnit.DecimalDegrees) 'elimino errori numerici
            Case = AngleUnit.Gradians
                dOut = ConvertAngle.toGradians(dOut, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Mils
                dOut = ConvertAngle.toMils(dOut, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Radians
                dOut = ConvertAngle.toRadians(dOut, AngleUnit.DecimalDegrees)
        End Select

        Return dOut

    End Function
    ''' <summary>
    ''' Delta from the chord PC–PT and the radius. Asin gives half the central angle, so the result
    ''' is always the minor arc, from 0 to π. Example: chord 10 and radius 10 give Asin(0.5) = π/6,
    ''' so the delta is π/3, or 60°. A chord longer than 2·dRadius makes Asin return NaN.
    ''' </summary>
    Public Shared Function Arc_Delta(ptPC As Point3d, ptPT As Point3d, dRadius As Double, iAngleUnit As UInteger
                               ) As Double

        Dim dOut As Double = 0
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim Tangent As Double = 0

        ' Abs makes the result independent of the sign of dRadius, so a negative radius yields the
        ' same delta as a positive one.
        dDelta = Math.Abs(System.Math.Asin(Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)

        Tangent = Math.Abs(dRadius * System.Math.Tan(dDelta / 2))

        dChord = Tangent * System.Math.Tan(dDelta / 4)

        d2 = System.Math.Cos(dDelta / 2)

        dOut = dDelta

        dOut = dDelta

        'Angle unit conversion
        Select Case iAngleUnit
            Case = AngleUnit.DecimalDegrees
                dOut = ConvertAngle.toDecimalDegrees(dOut, AngleUnit.Radians)
            Case = AngleUnit.DegreesMinutesSeconds
                dOut = ConvertAngle.toDegreesMinutesSeconds(dOut, AngleUnit.Radians)
            Case = AngleUnit.Gradians
                dOut = ConvertAngle.toGradians(dOut, AngleUnit.Radians)
            Case = AngleUnit.Mils
                dOut = ConvertAngle.toMils(dOut, AngleUnit.Radians)
            Case = AngleUnit.Radians
                dOut = ConvertAngle.toRadians(dOut, AngleUnit.Radians)
        End Select


        Return dOut
    End Function

    ''' <summary>
    ''' Point2d version of the chord-and-radius delta, with the same minor-arc result and the same
    ''' NaN when the chord exceeds the diameter.
    ''' </summary>
    Public Shared Function Arc_Delta(ptPC As Point2d, ptPT As Point2d, dRadius As Double, iAngleUnit As UInteger
                               ) As Double

        Dim dOut As Double = 0
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim Tangent As Double = 0

        dDelta = Math.Abs(System.Math.Asin(Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        Tangent = Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = Tangent * System.Math.Tan(dDelta / 4)
        d2 = System.Math.Cos(dDelta / 2)
        dOut = dDelta
        dOut = dDelta

        Select Case iAngleUnit
            Case = AngleUnit.DecimalDegrees
                dOut = ConvertAngle.toDecimalDegrees(dOut, AngleUnit.Radians)
            Case = AngleUnit.DegreesMinutesSeconds
                dOut = ConvertAngle.toDegreesMinutesSeconds(dOut, AngleUnit.Radians)
            Case = AngleUnit.Gradians
                dOut = ConvertAngle.toGradians(dOut, AngleUnit.Radians)
            Case = AngleUnit.Mils
                dOut = ConvertAngle.toMils(dOut, AngleUnit.Radians)
            Case = AngleUnit.Radians
                dOut = ConvertAngle.toRadians(dOut, AngleUnit.Radians)
        End Select


        Return dOut
    End Function


#End Region

#Region "ARC CURVE IN CLOCKWISE ROTATION "

    ''' <summary>
    ''' Orientation test on the triangle pt1, pt3, pt2. Feeding pt3 before pt2 reverses the order,
    ''' so a positive signed area here means pt1→pt2→pt3 turns clockwise. Example: (0,0), (0,1),
    ''' (1,0) gives Det = +0.5, so the result is True.
    ''' </summary>
    Public Shared Function Arc_IsCW_From_Area(pt1 As Point3d, pt2 As Point3d, pt3 As Point3d) As Boolean
        'Arc curve rotation from area: returns TRUE if rotation is clockwise
        Dim dOut As Boolean = False
        Dim x1, x2, x3, y1, y2, y3 As Double
        Dim Det As Double = 0
        x1 = pt1.X
        x2 = pt3.X
        x3 = pt2.X
        y1 = pt1.Y
        y2 = pt3.Y
        y3 = pt2.Y
        ' Det is half the shoelace determinant, which is the signed area. Collinear or repeated
        ' points give Det = 0, and this overload then returns False.
        Det = 0.5 * (x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2))
        If (Det > 0) Then
            dOut = True
        Else
            dOut = False
        End If

        Return dOut

    End Function

    ''' <summary>
    ''' Same swapped-order area test as the Point3d overload. Here the zero case goes to the Else
    ''' branch, so collinear points return True.
    ''' </summary>
    Public Shared Function Arc_IsCW_From_Area(pt1 As Point2d, pt2 As Point2d, pt3 As Point2d) As Boolean
        'Arc curve rotation from area:. returns TRUE if rotation is clockwise
        Dim dOut As Boolean = False
        Dim x1, x2, x3, y1, y2, y3 As Double
        Dim Det As Double = 0
        x1 = pt1.X
        x2 = pt3.X
        x3 = pt2.X
        y1 = pt1.Y
        y2 = pt3.Y
        y3 = pt2.Y
        Det = 0.5 * (x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2))
        If (Det < 0) Then
            dOut = False
        Else
            dOut = True
        End If

        Return dOut

    End Function

    ''' <summary>
    ''' Orientation from the shoelace-style sum Σ(x₂−x₁)(y₂+y₁) over the closed path
    ''' pt1→mid→pt2→pt3→pt1. The sum is positive when the path runs clockwise. The Arc_RP overloads
    ''' use this test to choose on which side of the chord the center lies.
    ''' </summary>
    Public Shared Function Arc_IsCW(pt1 As Point3d, pt2 As Point3d, pt3 As Point3d) As Boolean
        'Arc curve rotation. Returns true if rotation is Clockwise

        Dim dOut As Boolean = False
        Dim ptMid As Point3d

        'vertices
        ptMid = Line_MidPoint(pt1, pt2)

        Dim iArea As Double = 0
        Dim a As Double = 0
        Dim b As Double = 0
        Dim c As Double = 0

        ' ptMid lies on the segment pt1–pt2, so splitting that edge leaves the total equal to the
        ' triangle's own sum. Example: (0,0), (0,1), (1,0) gives terms 0, 0, 1 and 0, for a total
        ' of 1, so the result is True.
        a = (ptMid.X - pt1.X) * (ptMid.Y + pt1.Y)
        b = (pt2.X - ptMid.X) * (pt2.Y + ptMid.Y)
        c = (pt3.X - pt2.X) * (pt3.Y + pt2.Y)
        iArea = (pt1.X - pt3.X) * (pt1.Y + pt3.Y)

        iArea = a + b + c + iArea

        'CCW 
        If iArea < 0 Then
            dOut = False
        Else
            dOut = True
        End If

        Return dOut

    End Function
    ''' <summary>
    ''' Point2d copy of the edge-sum orientation test, with the same zero-counts-as-clockwise rule.
    ''' </summary>
    Public Shared Function Arc_IsCW(pt1 As Point2d, pt2 As Point2d, pt3 As Point2d) As Boolean
        'Arc curve rotation. Returns true if rotation is Clockwise

        Dim dOut As Boolean = False
        Dim ptMid As Point2d

        'vertices
        ptMid = Line_MidPoint(pt1, pt2)

        Dim iArea As Double = 0
        Dim a As Double = 0
        Dim b As Double = 0
        Dim c As Double = 0

        a = (ptMid.X - pt1.X) * (ptMid.Y + pt1.Y)
        b = (pt2.X - ptMid.X) * (pt2.Y + ptMid.Y)
        c = (pt3.X - pt2.X) * (pt3.Y + pt2.Y)
        iArea = (pt1.X - pt3.X) * (pt1.Y + pt3.Y)

        iArea = a + b + c + iArea

        'CCW = FALSE
        If iArea < 0 Then
            dOut = False
        Else
            dOut = True
        End If

        Return dOut

    End Function

#End Region
#Region "ACAD CURVES  CALCULATION"
    ''' <summary>
    ''' AutoCAD polyline bulge for an Arc, which is tan(sweep/4) and positive for counterclockwise
    ''' arcs. For any other curve, or Nothing, the cast fails and 0 is returned, meaning a straight
    ''' segment. bCW flips the sign for a clockwise traversal.
    ''' </summary>
    Public Shared Function BulgeFromCurve(curve As Curve, bCW As Boolean) As Double
        Dim dOut As Double = 0
        Dim arc As Arc = TryCast(curve, Arc)
        Dim start As Double
        If Not (arc Is Nothing) Then
            ' Arc angles are measured counterclockwise. When the arc crosses angle zero, 8·Atan(1)
            ' = 2π is subtracted from the start angle. Example: start 350° and end 10° become
            ' start −10°, so the sweep is 20° rather than −340°.
            If (arc.StartAngle > arc.EndAngle) Then
                start = arc.StartAngle - 8.0 * (Math.Atan(1.0))
            Else
                start = arc.StartAngle
            End If
            ' A 20° sweep gives tan(5°) ≈ 0.0875. A half circle gives tan(45°) = 1.
            dOut = Math.Tan((arc.EndAngle - start) / 4.0)
            If bCW Then
                dOut = dOut * -1
            End If
        End If

        Return dOut
    End Function

#End Region

#Region "AZIMUTH / DISTANCE BY COORDINATES"

    ''' <summary>
    ''' Returns both results through ByRef: dDist is the planar distance, and dAz is the
    ''' whole-circle azimuth from north (+Y) turning clockwise toward east (+X), expressed in
    ''' iAngleUnit. Whatever values the caller passes in dAz and dDist are overwritten.
    ''' </summary>
    Public Shared Sub Azimuth_Distance(ptStart As Point3d, ptTo As Point3d, ByRef dAz As Double,
                                         ByRef dDist As Double, iAngleUnit As UInteger)
        'Retun azimuth and distance between 2 poiints by coordinates
        Dim alfa As Double = 0
        Dim xx As Double = 0
        Dim yy As Double = 0
        'Delta x distance
        xx = ptTo.X - ptStart.X
        'Delta y distance
        yy = ptTo.Y - ptStart.Y

        'Distance
        dDist = Math.Sqrt(Math.Pow(xx, 2) + Math.Pow(yy, 2))

        'Azimuth
        Dim bnord As Boolean = False
        Dim beast As Boolean = False

        ' A zero delta counts as east or north, so due east has beast = True and bnord = True, and
        ' falls into the first quadrant.
        If xx >= 0 Then beast = True Else beast = False
        If yy >= 0 Then bnord = True Else bnord = False
        ' This is the bearing angle from the Y axis, from 0 to 90°. When yy = 0, xx/yy is
        ' ±Infinity, and Atan gives π/2, or 90°. When both deltas are zero, the result is NaN, and
        ' so is the azimuth.
        alfa = Math.Abs(Math.Atan(xx / yy))
        alfa = ConvertAngle.toDecimalDegrees(alfa, AngleUnit.Radians)
        ' Exactly one of the four flag combinations holds, so dAz is always assigned. Example:
        ' (0,0) to (1,−1) has east = True and north = False, and with alfa = 45 gives 180 − 45 =
        ' 135.
        If (beast = True) Then
            If (bnord = True) Then
                dAz = alfa
            End If
        End If
        If (beast = True And bnord = False) Then dAz = 180 - alfa
        If (beast = False And bnord = False) Then dAz = 180 + alfa
        If (beast = False) Then
            If (bnord = True) Then
                dAz = 360 - alfa
            End If
        End If

        'Angle unit conversion
        Select Case iAngleUnit
            Case = AngleUnit.DecimalDegrees
                dAz = ConvertAngle.toDecimalDegrees(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.DegreesMinutesSeconds
                dAz = ConvertAngle.toDegreesMinutesSeconds(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Gradians
                dAz = ConvertAngle.toGradians(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Mils
                dAz = ConvertAngle.toMils(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Radians
                dAz = ConvertAngle.toRadians(dAz, AngleUnit.DecimalDegrees)
        End Select


    End Sub

    ''' <summary>
    ''' Point2d version of the azimuth-and-distance pair, with identical quadrant handling.
    ''' Arc_MidPoint calls it in decimal degrees to get the chord direction.
    ''' </summary>
    Public Shared Sub Azimuth_Distance(ptStart As Point2d, ptTo As Point2d, ByRef dAz As Double,
                                         ByRef dDist As Double, iAngleUnit As UInteger)
        'Retun azimuth and distance between 2 poiints by coordinates
        Dim alfa As Double = 0
        Dim xx As Double = 0
        Dim yy As Double = 0
        'Delta x distance
        xx = ptTo.X - ptStart.X
        'Delta y distance
        yy = ptTo.Y - ptStart.Y

        'Distance
        dDist = Math.Sqrt(Math.Pow(xx, 2) + Math.Pow(yy, 2))

        'Azimuth
        Dim bnord As Boolean = False
        Dim beast As Boolean = False

        If xx >= 0 Then
            beast = True
        Else
            beast = False
        End If
        If yy >= 0 Then
            bnord = True
        Else
            bnord = False
        End If
        alfa = Math.Abs(Math.Atan(xx / yy))

        'Angle unit conversion
        alfa = ConvertAngle.toDecimalDegrees(alfa, AngleUnit.Radians)

        If (beast = True) Then
            If (bnord = True) Then
                dAz = alfa
            End If
        End If
        If (beast = True And bnord = False) Then dAz = 180 - alfa
        If (beast = False And bnord = False) Then dAz = 180 + alfa
        If (beast = False) Then
            If (bnord = True) Then
                dAz = 360 - alfa
            End If
        End If

        'Angle unit conversion
        Select Case iAngleUnit
            Case = AngleUnit.DecimalDegrees
                dAz = ConvertAngle.toDecimalDegrees(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.DegreesMinutesSeconds
                dAz = ConvertAngle.toDegreesMinutesSeconds(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Gradians
                dAz = ConvertAngle.toGradians(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Mils
                dAz = ConvertAngle.toMils(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Radians
                dAz = ConvertAngle.toRadians(dAz, AngleUnit.DecimalDegrees)
        End Select

    End Sub

#End Region

#Region "NEW POINT BY AZIMUTH AND DISTANCE"

    ''' <summary>
    ''' Sets out a point from ptOcc. The two angles, both given in iAngleUnit, are added to give the
    ''' azimuth. Arc_MidPoint passes the chord azimuth as dAzBS and 90 as dAzFS, which offsets the
    ''' point at right angles to the chord.
    ''' </summary>
    Public Shared Function Point_By_Angle_Distance(dAzBS As Double, dAzFS As Double, ptOcc As Point3d,
                                     dDist As Double, iAngleUnit As UInteger) As Point3d
        'Return Point3d from a start point, azimuth to, and distance
        Dim x As Double
        Dim y As Double
        Dim dAng As Double

        'Angle unit conversion
        dAzBS = ConvertAngle.toRadians(dAzBS, iAngleUnit)
        dAzFS = ConvertAngle.toRadians(dAzFS, iAngleUnit)

        dAng = dAzBS + dAzFS
        ' Sin is applied to X and Cos to Y because azimuths run clockwise from +Y. Example: 90 +
        ' 90 = 180° with a distance of 10 from (0,0) lands at about (0, −10).
        x = ptOcc.X + dDist * Math.Sin(dAng)
        y = ptOcc.Y + dDist * Math.Cos(dAng)

        Return New Point3d(x, y, 0)

    End Function

    ''' <summary>
    ''' Point2d version of setting out by a summed azimuth and a distance from ptOcc.
    ''' </summary>
    Public Shared Function Point_By_Angle_Distance(
      dAzBS As Double,
      dAzFS As Double,
      ptOcc As Point2d,
      dDist As Double, iAngleUnit As UInteger) As Point2d
        'Return Point2d from a start point, azimuth to, and distance
        Dim x As Double
        Dim y As Double
        Dim dAng As Double
        dAzBS = ConvertAngle.toRadians(dAzBS, iAngleUnit)
        dAzFS = ConvertAngle.toRadians(dAzFS, iAngleUnit)
        dAng = dAzBS + dAzFS
        x = ptOcc.X + dDist * Math.Sin(dAng)
        y = ptOcc.Y + dDist * Math.Cos(dAng)

        Return New Point2d(x, y)

    End Function


    ''' <summary>
    ''' Sets out a point by turning dAngle clockwise from the line ptOcc→ptBS. Example: from (0,0)
    ''' with the backsight at (0,10), the backsight azimuth is 0, so an angle of 90 and a distance
    ''' of 5 give (5,0). The result has Z = 0.
    ''' </summary>
    Public Shared Function Point_By_Angle_Distance(ptOcc As Point3d, ptBS As Point3d,
                                        dAngle As Double, dDist As Double,
                                        iAngleUnit As UInteger) As Point3d
        'Return Point3d by a start point, an angle from backsight orientation, and a distance
        Dim x As Double = 0
        Dim y As Double = 0
        Dim dx As Double = 0
        Dim dy As Double = 0
        Dim dAngAbs As Double = 0 ' absolute angle
        'Academic angle
        dAngAbs = Calc.Azimuth(ptOcc, ptBS, iAngleUnit)
        dAngAbs = ConvertAngle.toRadians(dAngAbs, iAngleUnit)
        dAngle = ConvertAngle.toRadians(dAngle, iAngleUnit)
        Dim dAngTot As Double = dAngAbs + dAngle
        dy = dDist * Math.Sin(dAngTot)
        dx = dDist * Math.Cos(dAngTot)
        ' dy holds the Sin component and dx the Cos component, so the Sin term moves X and the Cos
        ' term moves Y, following the azimuth convention.
        x = ptOcc.X + dy
        y = ptOcc.Y + dx

        Return New Point3d(x, y, 0)

    End Function

    ''' <summary>
    ''' Point2d form of setting out by an angle from a backsight. The arc-center routines call it
    ''' with the chord or chord-midpoint line as the backsight.
    ''' </summary>
    Public Shared Function Point_By_Angle_Distance(ptAt As Point2d, ptBS As Point2d,
                                        dAngle As Double, dDist As Double, iAngleUnit As UInteger) As Point2d
        'Return Point2d by a start point, an angle from backsight orientation, and a distance
        Dim x As Double = 0
        Dim y As Double = 0
        Dim dx As Double = 0
        Dim dy As Double = 0
        Dim dAngAbs As Double = 0 ' absolute angle
        'Academic angle
        dAngAbs = Calc.Azimuth(ptAt, ptBS, iAngleUnit)
        dAngAbs = ConvertAngle.toRadians(dAngAbs, iAngleUnit)
        dAngle = ConvertAngle.toRadians(dAngle, iAngleUnit)
        Dim dAngTot As Double = dAngAbs + dAngle
        dy = dDist * Math.Sin(dAngTot)
        dx = dDist * Math.Cos(dAngTot)
        x = ptAt.X + dy
        y = ptAt.Y + dx

        Return New Point2d(x, y)

    End Function
#End Region

#Region "ARC CENTER POINT COORDS BY TANGENT,DELTA   && 3 POINT"


    ''' <summary>
    ''' Midpoint of the arc. The method starts at the chord midpoint and moves the mid-ordinate
    ''' distance at the chord azimuth plus 90°, which puts the point on the right-hand side of the
    ''' direction PC→PT. dDelta is read in iAngleUnit and converted to radians first.
    ''' </summary>
    Public Shared Function Arc_MidPoint(ptPC As Point3d, ptPT As Point3d, dRadius As Double, dDelta As Double, iAngleUnit As UInteger) As Point3d
        'Return arc mid point coordinates by chord end points, delta, radius
        Dim ptOut As New Point3d
        Dim dAx As Double = 0
        Dim Dr, Rr As Double

        'angle unit conversion
        dDelta = ConvertAngle.toRadians(dDelta, iAngleUnit)

        ' Example: a radius of 10 and a delta of 60° give a mid-ordinate of 10·(1 − cos 30°) ≈
        ' 1.340.
        dAx = Calc.Arc_MidOrdinate(dRadius, dDelta, AngleUnit.Radians)
        Calc.Azimuth_Distance(ptPC, ptPT, Dr, Rr, AngleUnit.DecimalDegrees)
        ptOut = Calc.Line_MidPoint(ptPC, ptPT)
        ' For PC(0,0) and PT(10,0), the chord azimuth Dr is 90, so 90 + 90 = 180 points south, and
        ' the midpoint lands at about (5, −1.340).
        Return Calc.Point_By_Angle_Distance(Dr, 90, ptOut, dAx, AngleUnit.DecimalDegrees)
    End Function

    ''' <summary>
    ''' Point2d version of the arc midpoint. It uses the same right-hand offset of the mid-ordinate
    ''' from the chord midpoint.
    ''' </summary>
    Public Shared Function Arc_MidPoint(ptPC As Point2d, ptPT As Point2d, dRadius As Double, dDelta As Double, iAngleUnit As UInteger) As Point2d
        'Return arc mid point coordinates by chord end points, delta, radius
        Dim ptOut As New Point2d
        Dim dAx As Double = 0
        Dim Dr, Rr As Double

        'angle unit conversion
        dDelta = ConvertAngle.toRadians(dDelta, iAngleUnit)

        dAx = Calc.Arc_MidOrdinate(dRadius, dDelta, AngleUnit.Radians)
        Calc.Azimuth_Distance(ptPC, ptPT, Dr, Rr, AngleUnit.DecimalDegrees)
        ptOut = Calc.Line_MidPoint(ptPC, ptPT)
        Return Calc.Point_By_Angle_Distance(Dr, 90, ptOut, dAx, AngleUnit.DecimalDegrees)
    End Function
    ''' <summary>
    ''' Plain average of X and Y. The Z of the returned point is always 0, not the mean of the
    ''' inputs' Z values.
    ''' </summary>
    Public Shared Function Line_MidPoint(ptStart As Point3d, ptEnd As Point3d) As Point3d
        ''Return mid point of a line
        Dim dx As Double
        Dim dy As Double
        dx = (ptStart.X + ptEnd.X) / 2
        dy = (ptStart.Y + ptEnd.Y) / 2
        Return New Point3d(dx, dy, 0)

    End Function
    ''' <summary>
    ''' Point2d midpoint by averaging coordinates. Arc_IsCW and the chord-based arc routines rely on
    ''' it.
    ''' </summary>
    Public Shared Function Line_MidPoint(ptStart As Point2d, ptEnd As Point2d) As Point2d
        ''Return mid point of a line
        Dim dx As Double
        Dim dy As Double
        dx = (ptStart.X + ptEnd.X) / 2
        dy = (ptStart.Y + ptEnd.Y) / 2
        Return New Point2d(dx, dy)

    End Function

    ''' <summary>
    ''' Arc center from the start PC, a point on the arc POC and the end PT. The method turns the
    ''' angle between the chord and the radius at PC away from the chord direction, then walks one
    ''' radius from PC. Its sign is set by whether the arc exceeds 180° and by the arc's rotation.
    ''' </summary>
    Public Shared Function Arc_RP(ptPC As Point3d, ptPOC As Point3d, ptPT As Point3d) As Point3d
        'Retun arc center by mid arc OC-start point-end point-
        Dim ptOut As Point3d
        Dim dDelta As Double = 0
        Dim Ra, a, b, c, ce As Double
        dDelta = Arc_Delta(ptPC, ptPOC, ptPT, AngleUnit.DecimalDegrees)

        'triangle sides
        a = InlineAssignHelper(b, InlineAssignHelper(Ra, Arc_Radius(ptPC, ptPOC, ptPT)))
        c = Calc.Distance2D(ptPC, ptPT)

        'Angle value for Arc_RP(PC) calculation
        ce = Math.Acos((-1 * Math.Pow(a, 2) + Math.Pow(b, 2) + Math.Pow(c, 2)) / (2 * b * c))
        ce = ConvertAngle.toDecimalDegrees(ce, AngleUnit.Radians)
        ' Each flip mirrors the center across the chord. A major arc puts the center on the arc's
        ' side of the chord, and a counterclockwise arc reverses the turning direction.
        If dDelta > 180 Then
            ce = -1 * ce
        End If
        If Not Arc_IsCW(ptPC, ptPOC, ptPT) Then
            ce = -1 * ce
        End If

        ' Example: PC(0,0), POC(5,1.34) and PT(10,0) is a clockwise 60° arc, so ce = +60. The
        ' backsight azimuth of 90 plus 60 gives 150°, and a distance of 10 leads to the center at
        ' about (5, −8.66).
        ptOut = Point_By_Angle_Distance(ptPC, ptPT, ce, Ra, AngleUnit.DecimalDegrees)
        Return ptOut
    End Function

    ''' <summary>
    ''' Point2d version of the three-point center, with the same isosceles-triangle angle and the
    ''' same two sign flips.
    ''' </summary>
    Public Shared Function Arc_RP(ptPC As Point2d, ptPOC As Point2d, ptPT As Point2d) As Point2d
        'Retun arc center by mid arc OC-start point-end point-

        Dim ptOut As Point2d
        Dim dDelta As Double = 0
        Dim Ra, a, b, c, ce As Double
        dDelta = Arc_Delta(ptPC, ptPOC, ptPT, AngleUnit.DecimalDegrees)

        'triangle sides
        a = InlineAssignHelper(b, InlineAssignHelper(Ra, Arc_Radius(ptPC, ptPOC, ptPT)))
        c = Calc.Distance2D(ptPC, ptPT)

        'Angle value for Arc_RP(PC) calculation
        ce = Math.Acos((-1 * Math.Pow(a, 2) + Math.Pow(b, 2) + Math.Pow(c, 2)) / (2 * b * c))
        ce = ConvertAngle.toDecimalDegrees(ce, AngleUnit.Radians)

        If dDelta > 180 Then
            ce = -1 * ce
        End If
        If Not Arc_IsCW(ptPC, ptPOC, ptPT) Then
            ce = -1 * ce
        End If

        ptOut = Point_By_Angle_Distance(ptPC, ptPT, ce, Ra, AngleUnit.DecimalDegrees)

        Return ptOut

    End Function

    ''' <summary>
    ''' Center from the chord ends and the radius. The method builds an arc midpoint by offsetting
    ''' the mid-ordinate from the chord midpoint, then hands the three points to
    ''' Arc_RP_By_Arc_MidPoint. Because the delta comes from Asin, only minor arcs are described.
    ''' </summary>
    Public Shared Function Arc_RP(ptPC As Point2d, ptPT As Point2d, dRadius As Double) As Point2d
        'Return arc center coordinates by tangent , delta, radius
        Dim ptOut As New Point2d
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim ptMid As New Point2d
        Dim Tangent As Double = 0
        ptMid = Calc.Line_MidPoint(ptPC, ptPT)
        ''arc elements calculation
        dDelta = System.Math.Abs(System.Math.Asin(Calc.Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        Tangent = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = Tangent * System.Math.Tan(dDelta / 4)
        ' dChord holds the external distance T·tan(Δ/4), and multiplying it by cos(Δ/2) gives the
        ' mid-ordinate R·(1 − cos(Δ/2)), which is about 1.340 in the example above.
        d2 = dChord * System.Math.Cos(dDelta / 2)
        ' The offset is taken from the chord midpoint by turning 90 from the line back to PC, with
        ' the unit code passed as the literal 1 rather than as an AngleUnit member.
        ptOut = Calc.Point_By_Angle_Distance(ptMid, ptPC, 90, d2, 1) ''Arc midpoint
        ' The returned center depends on which side of the chord the constructed midpoint fell.
        ptOut = Arc_RP_By_Arc_MidPoint(ptPC, ptOut, ptPT)           ' Arc Radiuos point
        Return ptOut

    End Function

    ''' <summary>
    ''' Center from the chord ends and a radius, with the side chosen by the intersection point
    ''' ptPI. The arc midpoint lies on the line from the chord midpoint toward ptPI, at the
    ''' mid-ordinate distance.
    ''' </summary>
    Public Shared Function Arc_RP(ptPC As Point2d, ptPI As Point2d, ptPT As Point2d, dRadius As Double) As Point2d
        'Return arc center coordinates by tangent , delta, radius
        Dim ptOut As New Point2d
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim ptMid As New Point2d
        ptMid = Calc.Line_MidPoint(ptPC, ptPT)
        ''arc elements calculation
        dDelta = System.Math.Abs(System.Math.Asin(Calc.Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        Dim Tangent As Double = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = Tangent * System.Math.Tan(dDelta / 4)
        d2 = dChord * System.Math.Cos(dDelta / 2)
        ' A turn of 0 from the backsight means heading straight at ptPI, so the midpoint lands on
        ' the PI side of the chord.
        ptOut = Calc.Point_By_Angle_Distance(ptMid, ptPI, 0, d2, 1) ''Arc midpoint
        ptOut = Arc_RP_By_Arc_MidPoint(ptPC, ptOut, ptPT)           ' Arc Radiuos point
        Return ptOut

    End Function

    ''' <summary>
    ''' Point3d version of the PI-guided center. It walks the mid-ordinate toward ptPI and then
    ''' resolves the center from the arc midpoint.
    ''' </summary>
    Public Shared Function Arc_RP(ptPC As Point3d, ptPI As Point3d, ptPT As Point3d, dRadius As Double) As Point3d
        'Return arc center coordinates by tangent , delta, radius
        Dim ptOut As New Point3d
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim ptMid As New Point3d
        ptMid = Calc.Line_MidPoint(ptPC, ptPT)
        ''arc elements calculation
        dDelta = System.Math.Abs(System.Math.Asin(Calc.Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        Dim Tangent As Double = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = Tangent * System.Math.Tan(dDelta / 4)
        d2 = dChord * System.Math.Cos(dDelta / 2)
        ptOut = Calc.Point_By_Angle_Distance(ptMid, ptPI, 0, d2, 1) ''Arc midpoint
        ptOut = Arc_RP_By_Arc_MidPoint(ptPC, ptOut, ptPT)           ' Arc Radiuos point
        Return ptOut

    End Function

    ''' <summary>
    ''' Point3d version of the chord-and-radius center. It offsets by 90 from the line to PC using
    ''' unit code 1, then calls Arc_RP_By_Arc_MidPoint.
    ''' </summary>
    Public Shared Function Arc_RP(ptPC As Point3d, ptPT As Point3d, dRadius As Double) As Point3d
        'Return arc center coordinates by tangent , delta, radius
        Dim ptOut As New Point3d
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim ptMid As New Point3d
        Dim Tangent As Double = 0
        ptMid = Calc.Line_MidPoint(ptPC, ptPT)
        ''arc elements calculation
        dDelta = System.Math.Abs(System.Math.Asin(Calc.Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        Tangent = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = Tangent * System.Math.Tan(dDelta / 4)
        d2 = dChord * System.Math.Cos(dDelta / 2)
        ptOut = Calc.Point_By_Angle_Distance(ptMid, ptPC, 90, d2, 1) ''Arc midpoint
        ptOut = Arc_RP_By_Arc_MidPoint(ptPC, ptOut, ptPT)           ' Arc Radiuos point
        Return ptOut

    End Function


    ''' <summary>
    ''' Center from the arc midpoint ptMid. The center lies on the line from ptMid through the chord
    ''' midpoint, one radius away. The returned point comes from ptMid, that chord midpoint and the
    ''' three-point radius. If ptMid coincides with the chord midpoint (collinear input), the
    ''' azimuth is NaN.
    ''' </summary>
    Public Shared Function Arc_RP_By_Arc_MidPoint(ptPC As Point3d, ptMid As Point3d, ptPT As Point3d) As Point3d
        'Return arc center coordinates by curve mid arc point
        Dim ptOut As Point3d
        Dim LM As Double = 0
        Dim dDelta As Double = 0
        Dim dAz As Double = 0
        Dim dRadius As Double = 0
        Dim ptPOC As Point3d
        'Line mid point
        ptPOC = Calc.Line_MidPoint(ptPC, ptPT)
        dDelta = Arc_Delta(ptPC, ptMid, ptPT, AngleUnit.DecimalDegrees)
        'Radius
        dRadius = Arc_Radius(ptPC, ptMid, ptPT)
        'ordinate
        LM = Arc_MidOrdinate(dRadius, dDelta, AngleUnit.DecimalDegrees)
        ''Azimuth
        dAz = Azimuth(ptMid, ptPOC, AngleUnit.DecimalDegrees)
        ' Arc radius point
        ptOut = Point_By_Angle_Distance(ptMid, ptPOC, 0, dRadius, AngleUnit.DecimalDegrees)

        Return ptOut

    End Function

    ''' <summary>
    ''' Point2d version of finding the center from the arc midpoint. It heads from ptMid toward the
    ''' chord midpoint for one radius.
    ''' </summary>
    Public Shared Function Arc_RP_By_Arc_MidPoint(ptPC As Point2d, ptMid As Point2d, ptPT As Point2d) As Point2d
        'Return arc center coordinates by curve mid arc point
        Dim ptOut As Point2d
        Dim LM As Double = 0
        Dim dDelta As Double = 0
        Dim dAz As Double = 0
        Dim dRadius As Double = 0
        Dim ptPOC As Point2d

        'Line mid point
        ptPOC = Calc.Line_MidPoint(ptPC, ptPT)
        dDelta = Arc_Delta(ptPC, ptMid, ptPT, AngleUnit.DecimalDegrees)
        'Radius
        dRadius = Arc_Radius(ptPC, ptMid, ptPT)
        'ordinate
        LM = Arc_MidOrdinate(dRadius, dDelta, AngleUnit.DecimalDegrees)
        ''Azimuth
        dAz = Azimuth(ptMid, ptPOC, AngleUnit.DecimalDegrees)
        ' Arc radius point
        ptOut = Point_By_Angle_Distance(ptMid, ptPOC, 0, dRadius, AngleUnit.DecimalDegrees)

        Return ptOut

    End Function

    ''' <summary>
    ''' Radius of the circle through three points, R = abc / (4K), where the area K comes from
    ''' Heron's formula. Example: sides 3, 4 and 5 give s = 6, K = 6 and R = 60/24 = 2.5.
    ''' </summary>
    Public Shared Function Arc_Radius(ptA As Point3d, ptB As Point3d, ptC As Point3d) As Double
        'Return arc radius from 3 points
        Dim a As Double = 0
        Dim b As Double = 0
        Dim c As Double = 0
        Dim s As Double = 0
        Dim T As Double = 0


        a = Calc.Distance2D(ptB, ptC)

        b = Calc.Distance2D(ptA, ptC)

        c = Calc.Distance2D(ptA, ptB)

        ' s is the semiperimeter, so each factor s − side is non-negative for a real triangle.
        s = 0.5 * (a + b + c)

        T = Math.Sqrt(s * (s - a) * (s - b) * (s - c))

        ' Collinear or repeated points give K = 0, and the quotient is then not finite. Rounding
        ' that drives the product under the root slightly negative gives NaN instead.
        Return ((a * b * c) / (4 * T))

    End Function

    ''' <summary>
    ''' Point2d version of the circumradius. It feeds the Point2d Arc_RP and Arc_RP_By_Arc_MidPoint.
    ''' </summary>
    Public Shared Function Arc_Radius(ptA As Point2d, ptB As Point2d, ptC As Point2d) As Double
        'Return arc radius from 3 points
        Dim a As Double = 0
        Dim b As Double = 0
        Dim c As Double = 0
        Dim s As Double = 0
        Dim T As Double = 0


        a = Calc.Distance2D(ptB, ptC)

        b = Calc.Distance2D(ptA, ptC)

        c = Calc.Distance2D(ptA, ptB)

        s = 0.5 * (a + b + c)

        T = Math.Sqrt(s * (s - a) * (s - b) * (s - c))

        Return ((a * b * c) / (4 * T))

    End Function

#End Region

#Region "AZIMUTH POINT 1 - POINT 2"

    ''' <summary>
    ''' Whole-circle azimuth from ptStart to ptEnd, clockwise from +Y, in iAngleUnit. It uses the
    ''' same quadrant logic as Azimuth_Distance but returns only the angle. Point_By_Angle_Distance
    ''' uses it to orient every backsight.
    ''' </summary>
    Public Shared Function Azimuth(ptStart As Point3d, ptEnd As Point3d, iAngleUnit As UInteger) As Double
        'Return azimuth between 2 points
        Dim alfa As Double = 0
        Dim xx As Double = 0
        Dim yy As Double = 0

        xx = ptEnd.X - ptStart.X
        yy = ptEnd.Y - ptStart.Y
        Dim bnord As Boolean = False
        Dim beast As Boolean = False

        If xx >= 0 Then
            beast = True
        Else
            beast = False
        End If
        If yy >= 0 Then
            bnord = True
        Else
            bnord = False
        End If
        ' As in Azimuth_Distance, a zero Y delta becomes an infinite ratio, giving 90°. Identical
        ' points give 0/0, so the angle is NaN.
        alfa = Math.Abs(Math.Atan(xx / yy))
        alfa = ConvertAngle.toDecimalDegrees(alfa, AngleUnit.Radians)

        Dim dAz As Double = 0
        ' Example: from (0,0) to (−3,4), east = False and north = True, and alfa ≈ 36.87 gives an
        ' azimuth of 323.13.
        If (beast = True) Then
            If (bnord = True) Then
                dAz = alfa
            End If
        End If

        If (beast = True And bnord = False) Then dAz = 180 - alfa

        If (beast = False And bnord = False) Then dAz = 180 + alfa

        If (beast = False) Then
            If (bnord = True) Then
                dAz = 360 - alfa
            End If
        End If
        ' The conversion source is always decimal degrees, because the quadrant arithmetic above
        ' works in degrees.
        Select Case iAngleUnit
            Case = AngleUnit.DecimalDegrees
                dAz = ConvertAngle.toDecimalDegrees(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.DegreesMinutesSeconds
                dAz = ConvertAngle.toDegreesMinutesSeconds(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Gradians
                dAz = ConvertAngle.toGradians(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Mils
                dAz = ConvertAngle.toMils(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Radians
                dAz = ConvertAngle.toRadians(dAz, AngleUnit.DecimalDegrees)
        End Select

        Return dAz

    End Function
    ''' <summary>
    ''' Point2d version of the whole-circle azimuth. It is used by the Point2d backsight overload of
    ''' Point_By_Angle_Distance.
    ''' </summary>
    Public Shared Function Azimuth(ptStart As Point2d, ptEnd As Point2d, iAngleUnit As UInteger) As Double
        'Return azimuth between 2 points
        Dim alfa As Double = 0
        Dim xx As Double = 0
        Dim yy As Double = 0

        xx = ptEnd.X - ptStart.X
        yy = ptEnd.Y - ptStart.Y
        Dim bnord As Boolean = False
        Dim beast As Boolean = False

        If xx >= 0 Then
            beast = True
        Else
            beast = False
        End If
        If yy >= 0 Then
            bnord = True
        Else
            bnord = False
        End If
        alfa = Math.Abs(Math.Atan(xx / yy))
        alfa = ConvertAngle.toDecimalDegrees(alfa, AngleUnit.Radians)

        Dim dAz As Double = 0
        If (beast = True) Then
            If (bnord = True) Then
                dAz = alfa
            End If
        End If

        If (beast = True And bnord = False) Then dAz = 180 - alfa

        If (beast = False And bnord = False) Then dAz = 180 + alfa

        If (beast = False) Then
            If (bnord = True) Then
                dAz = 360 - alfa
            End If
        End If
        Select Case iAngleUnit
            Case = AngleUnit.DecimalDegrees
                dAz = ConvertAngle.toDecimalDegrees(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.DegreesMinutesSeconds
                dAz = ConvertAngle.toDegreesMinutesSeconds(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Gradians
                dAz = ConvertAngle.toGradians(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Mils
                dAz = ConvertAngle.toMils(dAz, AngleUnit.DecimalDegrees)
            Case = AngleUnit.Radians
                dAz = ConvertAngle.toRadians(dAz, AngleUnit.DecimalDegrees)
        End Select

        Return dAz

    End Function


#End Region

#Region "ARC TO POINT PI (common tangent point PC- & PT)"
    ''' <summary>
    ''' The intersection of the tangents at PC and PT. It lies on the perpendicular bisector of the
    ''' chord at the mid-ordinate plus the external distance from the chord midpoint, which equals
    ''' T·sin(Δ/2). Example: R = 10 and Δ = 60° give 1.340 + 1.547 = 2.887 = 5.774·0.5.
    ''' </summary>
    Public Shared Function Arc_PI(ptPC As Point3d, ptPT As Point3d, dRadius As Double) As Point3d
        'Return arc tangent intersection point (when PC & PT are two roads tangent points)
        Dim ptOut As Point3d
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim ptMid As Point3d
        ptMid = Calc.Line_MidPoint(ptPC, ptPT)

        ''arc elements calculation
        dDelta = System.Math.Abs(System.Math.Asin(Calc.Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        ' This is the external distance E = T·tan(Δ/4) = R·(sec(Δ/2) − 1), about 1.547 for R = 10
        ' and Δ = 60°.
        dChord = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2)) * System.Math.Tan(dDelta / 4)
        d2 = dChord * System.Math.Cos(dDelta / 2)

        ' The turn of 90° from the line back to PC is clockwise. For PC(0,0) and PT(10,0), the
        ' backsight azimuth of 270 plus 90 points north, so the PI is at about (5, 2.887), to the
        ' left of the direction PC→PT.
        ptOut = Point_By_Angle_Distance(ptMid, ptPC, 90, d2 + dChord, AngleUnit.DecimalDegrees)
        Return ptOut
    End Function

    ''' <summary>
    ''' Point2d version of the PI. It is offset to the left of PC→PT by the mid-ordinate plus the
    ''' external distance.
    ''' </summary>
    Public Shared Function Arc_PI(ptPC As Point2d, ptPT As Point2d, dRadius As Double) As Point2d
        'Return arc tangent intersection point (when PC & PT are two roads tangent points)
        Dim ptOut As Point2d
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim ptMid As Point2d
        ptMid = Calc.Line_MidPoint(ptPC, ptPT)

        ''arc elements calculation
        dDelta = System.Math.Abs(System.Math.Asin(Calc.Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        dChord = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2)) * System.Math.Tan(dDelta / 4)
        d2 = dChord * System.Math.Cos(dDelta / 2)

        ptOut = Point_By_Angle_Distance(ptMid, ptPC, 90, d2 + dChord, AngleUnit.DecimalDegrees)
        Return ptOut
    End Function


#End Region

#Region "ARC TANGENT"

#Region "ARC TANGENT RADIUS OC"
    ''' <summary>
    ''' Tangent length T = R·tan(Δ/2), with Δ taken as the minor angle from the chord. Example:
    ''' chord 10 and R = 10 give 10·tan 30° ≈ 5.774.
    ''' </summary>
    Public Shared Function Arc_Tangent(ptPC As Point3d, ptPT As Point3d, dRadius As Double) As Double
        'Return arc tangent
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim dTangent As Double = 0
        dDelta = System.Math.Abs(System.Math.Asin(Calc.Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        dTangent = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = dTangent * System.Math.Tan(dDelta / 4)
        d2 = dTangent * System.Math.Cos(dDelta / 2)
        Return dTangent
    End Function

    ''' <summary>
    ''' Point2d version of the tangent length from the chord and the radius.
    ''' </summary>
    Public Shared Function Arc_Tangent(ptPC As Point2d, ptPT As Point2d, dRadius As Double) As Double
        'Return arc tangent
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim dTangent As Double = 0
        dDelta = System.Math.Abs(System.Math.Asin(Calc.Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        dTangent = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = dTangent * System.Math.Tan(dDelta / 4)
        d2 = dTangent * System.Math.Cos(dDelta / 2)
        Return dTangent
    End Function

#End Region

    ''' <summary>
    ''' Tangent length from a given delta in iAngleUnit. Unlike the chord forms, a delta above 180°
    ''' is accepted, and Abs keeps the result positive even where tan(Δ/2) turns negative.
    ''' </summary>
    Public Shared Function Arc_Tangent(dRadius As Double, dDelta As Double, iAngleUnit As UInteger) As Double
        ''Return tangent by Radius and Delta
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim dTangent As Double = 0

        ' Angle unit conversion
        dDelta = ConvertAngle.toRadians(dDelta, iAngleUnit)

        dTangent = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = dTangent * System.Math.Tan(dDelta / 4)
        d2 = dTangent * System.Math.Cos(dDelta / 2)
        Return dTangent
    End Function
#End Region

#Region "ARC BY POINT OC AND OTHER "
    ''' <summary>
    ''' Mid-ordinate, the distance from the chord midpoint to the arc midpoint, for the minor arc on
    ''' chord PC–PT.
    ''' </summary>
    Public Shared Function Arc_MidOrdinate(ptPC As Point3d, ptPT As Point3d, dRadius As Double) As Double
        'Return arc ordinate distance from chord
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim dTangent As Double = 0
        dDelta = System.Math.Abs(System.Math.Asin(Calc.Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        dTangent = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = dTangent * System.Math.Tan(dDelta / 4)
        ' E·cos(Δ/2) is algebraically R·(1 − cos(Δ/2)). Example: R = 10 and Δ = 60° give ≈ 1.340.
        Return dChord * System.Math.Cos(dDelta / 2)

    End Function


    ''' <summary>
    ''' Point2d version of the chord-based mid-ordinate.
    ''' </summary>
    Public Shared Function Arc_MidOrdinate(ptPC As Point2d, ptPT As Point2d, dRadius As Double) As Double
        'Return arc ordinate distance from chord
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim dTangent As Double = 0
        dDelta = System.Math.Abs(System.Math.Asin(Calc.Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        dTangent = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = dTangent * System.Math.Tan(dDelta / 4)
        Return dChord * System.Math.Cos(dDelta / 2)
    End Function

    ''' <summary>
    ''' Mid-ordinate from a radius and a delta in iAngleUnit. Arc_MidPoint calls it with radians,
    ''' and Arc_RP_By_Arc_MidPoint with decimal degrees.
    ''' </summary>
    Public Shared Function Arc_MidOrdinate(dRadius As Double, dDelta As Double, iAngleUnit As UInteger) As Double
        ' Return Arc ordinate distance from chord
        Dim dChord As Double = 0
        Dim dTangent As Double = 0
        'Angle unit conversion
        dDelta = ConvertAngle.toRadians(dDelta, iAngleUnit)

        dTangent = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = dTangent * System.Math.Tan(dDelta / 4)
        Return dChord * System.Math.Cos(dDelta / 2)
    End Function

    ''' <summary>
    ''' Returns the external distance from the arc midpoint to the PI, computed as T·tan(Δ/4). For
    ''' chord 10 and R = 10, this is ≈ 1.547.
    ''' </summary>
    Public Shared Function Arc_External(ptPC As Point2d, ptPT As Point2d, dRadius As Double) As Double
        'Return arc external dimension 
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim dTangent As Double = 0
        dDelta = System.Math.Abs(System.Math.Asin(Calc.Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        dTangent = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        ' tan(Δ/4) turns the tangent length into the external distance, since T·tan(Δ/4) =
        ' R·(sec(Δ/2) − 1).
        dChord = dTangent * System.Math.Tan(dDelta / 4)
        d2 = dTangent * System.Math.Cos(dDelta / 2)
        Return dChord
    End Function
    ''' <summary>
    ''' Point3d version of the external distance from the chord and the radius.
    ''' </summary>
    Public Shared Function Arc_External(ptPC As Point3d, ptPT As Point3d, dRadius As Double) As Double
        'Return arc external dimension 
        Dim dDelta As Double = 0
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim dTangent As Double = 0
        dDelta = System.Math.Abs(System.Math.Asin(Calc.Distance2D(ptPC, ptPT) / (2 * dRadius)) * 2)
        dTangent = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = dTangent * System.Math.Tan(dDelta / 4)
        d2 = dTangent * System.Math.Cos(dDelta / 2)
        Return dChord
    End Function

    ''' <summary>
    ''' External distance from a radius and a delta in iAngleUnit. No Abs is applied to tan(Δ/4), so
    ''' the value follows the sign of that tangent.
    ''' </summary>
    Public Shared Function Arc_External(dRadius As Double, dDelta As Double, iAngleUnit As UInteger) As Double
        'Return arc external dimension 
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim dTangent As Double = 0
        'Angle unit conversion
        dDelta = ConvertAngle.toRadians(dDelta, iAngleUnit)

        dTangent = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        dChord = dTangent * System.Math.Tan(dDelta / 4)
        d2 = dTangent * System.Math.Cos(dDelta / 2)
        Return dChord
    End Function
    ''' <summary>
    ''' Chord length 2R·sin(Δ/2) from a radius and a delta in iAngleUnit. Example: R = 10 and Δ =
    ''' 60° give 10.
    ''' </summary>
    Public Shared Function Arc_Chord(dRadius As Double, dDelta As Double, iAngleUnit As UInteger) As Double
        ' Return Arc chord distance
        Dim dChord As Double = 0
        Dim d2 As Double = 0
        Dim dTangent As Double = 0
        'Angle unit conversion
        dDelta = ConvertAngle.toRadians(dDelta, iAngleUnit)

        dTangent = System.Math.Abs(dRadius * System.Math.Tan(dDelta / 2))
        ' Abs keeps the length positive for a negative radius or delta.
        Dim dCh As Double = System.Math.Abs(dRadius * 2 * System.Math.Sin(dDelta / 2))
        dChord = dTangent * System.Math.Tan(dDelta / 4)
        d2 = dTangent * System.Math.Cos(dDelta / 2)
        Return dCh
    End Function

    ''' <summary>
    ''' Arc length R·Δ. The delta is brought to decimal degrees and multiplied by π/180. Example: R
    ''' = 10 and Δ = 60° give ≈ 10.472. Abs makes the sign of either input irrelevant.
    ''' </summary>
    Public Shared Function Arc_Length(dRadius As Double, dDelta As Double, iAngleUnit As UInteger) As Double
        'Return arc Length
        Dim dLength As Double = 0
        Dim Ra As Double = dRadius
        ' dLength temporarily holds the delta in decimal degrees, not a length.
        dLength = ConvertAngle.toDecimalDegrees(dDelta, iAngleUnit)

        Return System.Math.Abs((((Ra * dLength * Math.PI) / 180)))

    End Function

#End Region

    ''' <summary>
    ''' Writes value into target through ByRef and also returns it, which lets Arc_RP set several
    ''' variables in one expression.
    ''' </summary>
    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, value As T) As T
        target = value
        Return value
    End Function

End Class
