Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices


Module Geometry
#Region "Methods"

#Region "Public"

#Region "2D Geometry"
    ''' <summary>
    ''' Z of the result is always 0.0 and input Z values are ignored. Example: (0,0) and (4,2) give
    ''' (2,1,0).
    ''' </summary>
    Public Function GetLineMidPoint(ByVal ptFrom As Point3d, ByVal ptTo As Point3d) As Point3d
        Dim dXVal As Double = (ptFrom.X + ptTo.X) / 2
        Dim dYVal As Double = (ptFrom.Y + ptTo.Y) / 2
        Return New Point3d(dXVal, dYVal, 0.0)
    End Function

    ''' <summary>
    ''' The sign of the sum of (x2 - x1)(y2 + y1) around the closed path decides the turn direction.
    ''' A zero sum, as for collinear points, returns True.
    ''' </summary>
    Public Function IsArcCW(ByVal pt1 As Point3d, ByVal pt2 As Point3d, ByVal pt3 As Point3d) As Boolean
        Dim bIsCW As Boolean = False
        Dim ptArcPI As Point3d = GetLineMidPoint(pt1, pt2)
        Dim dRes As Double = (ptArcPI.X - pt1.X) * (ptArcPI.Y + pt1.Y) + _
                     (pt2.X - ptArcPI.X) * (pt2.Y + ptArcPI.Y) + _
                     (pt3.X - pt2.X) * (pt3.Y + pt2.Y) + _
                     (pt1.X - pt3.X) * (pt1.Y + pt3.Y)
        If dRes < 0 Then
            bIsCW = False
        Else
            bIsCW = True
        End If
        Return bIsCW
    End Function
    Public Function BulgeFromArc(ByVal arc As Arc, ByVal bCW As Boolean) As Double
        Dim dBulge As Double = 0.0

        ' A Nothing arc returns a bulge of 0.0.
        If Not arc Is Nothing Then
            Dim dStartAngle As Double = 0.0
            ' StartAngle exceeds EndAngle when the arc passes through angle zero. Subtracting 2*pi
            ' (8*Atan(1)) keeps the sweep positive, so a start of 350 degrees and an end of 10
            ' degrees give a sweep of 20 degrees.
            If arc.StartAngle > arc.EndAngle Then
                dStartAngle = arc.StartAngle - (8.0 * Math.Atan(1))
            Else
                dStartAngle = arc.StartAngle
            End If

            ' Bulge is tan(sweep / 4), so a half circle with sweep pi gives 1.0.
            dBulge = Math.Tan((arc.EndAngle - dStartAngle) / 4.0)

            ' The sign comes from bCW, not from the arc itself, and clockwise gives a negative
            ' bulge.
            If bCW Then
                dBulge = -dBulge
            End If
        End If

        Return dBulge
    End Function
#End Region
#Region "Angle and Distance"
    Public Function AngleToDecimalDegrees(ByVal dAngle As Double, ByVal iAngleUnit As UInteger) As Double
        Select Case iAngleUnit
            Case Autodesk.Land.AeccAngleUnitType.aeccRadian
                ' Divides by pi/180. A single 360 is subtracted, and exactly 360 is left
                ' unchanged.
                dAngle = dAngle / (((4.0 * Math.Atan(1)) / 180.0))
                If dAngle > 360.0 Then
                    dAngle = dAngle - 360.0
                End If
            Case Autodesk.Land.AeccAngleUnitType.aeccDegrees
        End Select

        Return dAngle
    End Function
    ''' <summary>
    ''' Only degrees are converted; radians and any other unit come back unchanged.
    ''' </summary>
    Public Function AngleToRadians(ByVal dAngle As Double, ByVal iAngleUnit As UInteger) As Double
        Select Case iAngleUnit
            Case Autodesk.Land.AeccAngleUnitType.aeccRadian
            Case Autodesk.Land.AeccAngleUnitType.aeccDegrees
                dAngle = dAngle / (180.0 / (4.0 * Math.Atan(1)))
        End Select

        Return dAngle
    End Function
    Public Function Distance2D(ByVal dX1 As Double, ByVal dY1 As Double, ByVal dX2 As Double, ByVal dY2 As Double) As Double
        Distance2D = Math.Sqrt(((dX2 - dX1) ^ 2) + ((dY2 - dY1) ^ 2))
    End Function
#End Region


    ''' <summary>
    ''' Gives the same result as Distance2D, because each difference is squared after Abs.
    ''' </summary>
    Public Function CalcDist(ByVal dX1 As Double, ByVal dY1 As Double, _
                                 ByVal dX2 As Double, ByVal dY2 As Double) As Double

        CalcDist = Math.Sqrt(Math.Abs(dX2 - dX1) ^ 2 + Math.Abs(dY2 - dY1) ^ 2)

    End Function

    '////////////////////////////////////////////////////////////////////
    '// FUNCTIONS TO CALCULATE BEARINGS FROM COORDINATES               //
    '////////////////////////////////////////////////////////////////////
    Public Function CalcDirRad(ByVal dX1 As Double, ByVal dY1 As Double, _
                               ByVal dX2 As Double, ByVal dY2 As Double) As Double
        ' Direction clockwise from +Y (north) in radians, within [0, 2*pi). Example: (0,0) to
        ' (1,1) gives pi/4.
        Dim dY As Double = dY2 - dY1
        Dim dX As Double = dX2 - dX1
        Dim dAngle As Double
        ' Coincident points return 0 instead of failing.
        If ((dX = 0) And (dY = 0)) Then
            dAngle = 0
        ElseIf (dY = 0) Then
            If (dX > 0) Then
                dAngle = Math.PI / 2.0
            Else
                dAngle = 3.0 * Math.PI / 2.0
            End If
        ElseIf (dX = 0) Then
            If (dY > 0) Then
                dAngle = 0
            Else
                dAngle = Math.PI
            End If
        Else
            ' This is the acute angle from the X axis, and each branch turns it into a
            ' clockwise-from-north value. Example: dX = -1, dY = 1 gives 3*pi/2 + pi/4 = 7*pi/4.
            dAngle = Math.Atan2(Math.Abs(dY), Math.Abs(dX))
            If ((dY > 0) And (dX < 0)) Then
                dAngle = 3.0 * Math.PI / 2.0 + dAngle
            ElseIf ((dY < 0) And (dX < 0)) Then
                dAngle = 3.0 * Math.PI / 2.0 - dAngle
            ElseIf ((dY < 0) And (dX > 0)) Then
                dAngle = Math.PI / 2.0 + dAngle
            Else
                dAngle = Math.PI / 2.0 - dAngle
            End If
        End If

        Return dAngle
    End Function


    Public Function Point_Angle_Distance(ByVal dAzBs As Double, ByVal dAzFs As Double, ByVal ptAt As Point2d, ByVal dDist As Double, _
                                                ByVal iAngleUnit As UInteger) As Point2d
        'ROUTINE RETURNS A POINT AT A GIVEN DISTANCE AND DIRECTION FROM
        'A POINT WITH KNOWN (X,Y) COORDS.
        'NOTE THAT THE AXES ARE SWITCHED SO THAT:
        '   Y
        '   ^
        '   |
        '   |-->X
        'COMPASS BEARING IS USED, WHERE THE Y AXIS IS
        'CONSIDERED NORTH AND THE X AXIS IS CONSIDERED EAST.
        'WITHIN AN ACAD ENVIRONMENT, IF THE UCS IS NOT MOVED OR ROTATED
        'UNDER WCS WHEN THIS SOFTWARE WAS COMPOSED,
        'THEN THE WCS AXES WERE PARALLEL TO THE UCS AXES.
        '*************** Principal Formula **********************
        '******************  VARIABLES  *************

        Dim dSumAz As Double = 0.0

        '///////////////// ASSIGN RES ///////////////
        dAzBs = AngleToRadians(dAzBs, iAngleUnit)
        ' AngleToRadians converts only degrees, so any other unit is taken as radians here.
        dAzFs = AngleToRadians(dAzFs, iAngleUnit)
        dSumAz = dAzBs + dAzFs
        ' Sin goes to X and cos to Y, so a summed azimuth of 0 moves along +Y. Example: a sum of
        ' pi/2 and a distance of 10 from (0,0) give (10, ~0).
        Dim dPtX As Double = ptAt.X + dDist * Math.Sin(dSumAz)
        Dim dPtY As Double = ptAt.Y + dDist * Math.Cos(dSumAz)

        Return New Point2d(dPtX, dPtY)

    End Function 'POINTANGLEDISTANCE
    Public Function Azimuth(ByVal ptFrom As Point2d, ByVal ptTo As Point2d, _
                             ByVal iAngleUnit As UInteger) As Double

        'DETERMINES AZIMUTH BETWEEN TWO (X,Y) POINTS
        'INPUT  VARIABLES : XVALUE(REAL, DOUBLE PREC), (X COORD OF 1ST POINT)
        '         YVALUE(REAL, DOUBLE PREC), (Y COORD OF 1ST POINT)
        '         XVALUE(REAL, DOUBLE PREC), (X COORD OF 2ND PT.)
        '         YVALUE(REAL, DOUBLE PREC), (Y COORD OF 2ND PT.)
        'OUTPUT VARIABLES :
        '        FUNCTION VAL: AZIMUTH BETWEEN THE TWO POINTS
        '        WILL BE RETURNED IN RADIANS OR DEGREE DEPENDING ON 
        '        SYSTEM
        '***************  VARIABLES   ********************
        Dim dAzimuth As Double = 0                 'CALC AZIMUTH IN DEGREES
        Dim dDx As Double = 0.0                    'DIFF IN X VALS
        Dim dDy As Double = 0.0                    'DIFF IN Y VALS
        Dim bPosBearingY As Boolean = False                        'TEST BEARING IN Y DIRECTION
        Dim bPosBearingX As Boolean = False                        'TEST BEARING IN X DIRECTION
        'ASSUME  CANNOT GET AZIMUTH OF A POINT FROM ITSELF
        dDx = ptTo.X - ptFrom.X
        dDy = ptTo.Y - ptFrom.Y

        'DETERMINE POS BEARING IN BOTH X OR Y DIRECTIONS
        If dDx >= 0 Then
            bPosBearingX = True
        Else
            bPosBearingX = False 'NEGATIVE X DIRECTION
        End If
        If (dDy >= 0) Then
            bPosBearingY = True
        Else
            bPosBearingY = False 'NEGATIVE Y DIRECTION
        End If

        'CALCULATE PARTIAL AZIMUTH
        dAzimuth = Math.Abs(Math.Atan(dDx / dDy))
        dAzimuth = AngleToDecimalDegrees(dAzimuth, Autodesk.Land.AeccAngleUnitType.aeccRadian)

        'CALC FULL AZIMUTH BY CONSIDERING BOTH
        'X AND Y DIRECTIONS

        Dim dRetAzm As Double = 0.0
        If bPosBearingX And bPosBearingY Then
            dRetAzm = dAzimuth
        End If

        If bPosBearingX And Not bPosBearingY Then
            dRetAzm = 180.0 - dAzimuth
        End If

        If Not bPosBearingX And Not bPosBearingY Then
            dRetAzm = 180 + dAzimuth
        End If

        If Not bPosBearingX And bPosBearingY Then
            dRetAzm = 360.0 - dAzimuth
        End If

        ' Every unit other than radians returns degrees.
        Select Case iAngleUnit
            Case Autodesk.Land.AeccAngleUnitType.aeccRadian 'radiant
                dRetAzm = AngleToRadians(dRetAzm, Autodesk.Land.AeccAngleUnitType.aeccDegrees)
            Case Else

        End Select

        Return dRetAzm

    End Function 'AZIMUTH

    ''' <summary>
    ''' The offset angle dAngle is added to the azimuth from ptAt toward ptBS. Example: ptAt (0,0),
    ''' ptBS (0,5), 90 degrees and a distance of 10 give (10,0).
    ''' </summary>
    Public Function Point_Angle_Distance(ByVal ptAt As Point2d, ByVal ptBS As Point2d, ByVal dAngle As Double, ByVal dDist As Double, _
                                                ByVal iAngleUnit As UInteger) As Point2d
        'DETERMINE THE ANGLE AS IN THE COGO POINTANGLEDIST FUNCTION
        'WILL CALCULATE THE X BS OFFSET OR Y BS OFFSET COORDINATE

        '*************** Principal Formula **********************
        '*********************************************************
        '**************  VARIABLES *************
        Dim dAzBs As Double = 0.0               'AZIMUTH , RETURN THIS VAL
        Dim dAzAnt As Double = 0.0
        Dim dPtRetX As Double = 0.0             'RETURN PT X
        Dim dPtRetY As Double = 0.0
        Dim dOffX As Double = 0.0
        Dim dOffY As Double = 0.0

        '******************* Algorithm ***********************
        '*****************************************************

        dAzAnt = Azimuth(ptAt, ptBS, iAngleUnit)
        ' Azimuth returns degrees or radians according to iAngleUnit, and this brings either one
        ' to radians.
        dAzAnt = AngleToRadians(dAzAnt, iAngleUnit)
        dAngle = AngleToRadians(dAngle, iAngleUnit)

        dAzBs = dAzAnt + dAngle
        ' The sine goes into the X offset and the cosine into the Y offset, matching the north-up
        ' azimuth.
        dOffY = dDist * Math.Sin(dAzBs)
        dOffX = dDist * Math.Cos(dAzBs)

        dPtRetX = ptAt.X + dOffY
        dPtRetY = ptAt.Y + dOffX

        Return New Point2d(dPtRetX, dPtRetY)

    End Function 'POINTANGLEDIST


    Public Function Arc_MidPoint(ByVal ptPC As Point2d, ByVal ptPT As Point2d, ByVal dRadius As Double, ByVal dDelta As Double, _
                                            ByVal iAngleUnit As UInteger) As Point2d
        'PT PC
        ' X,Y

        Dim ptRetMid As Point2d

        dDelta = ConvertAngle.toRadians(dDelta, iAngleUnit)

        Return ptRetMid
    End Function 'ARC

#End Region

#End Region

End Module
