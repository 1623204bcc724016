' Converts a double angle between decimal degrees, packed degrees-minutes-seconds, grads, radians
' and mils, with the source unit given as an AeccAngleUnitType code. Each shared function produces
' one target unit. Other units are scaled by the ratio of their half-turn values (180, 200, 3200,
' pi). A DMS value is first turned into decimal degrees. A source already in the target unit, or a
' code no case matches, comes back unchanged.
Imports System.Math

Public NotInheritable Class ConvertAngle

    ''' <summary>
    ''' DMS input is packed as D.MMSS, so 30.1530 means 30 degrees 15 minutes 30 seconds and yields
    ''' 30 + 15/60 + 30/3600 = 30.258333.
    ''' </summary>
    Public Shared Function toDecimalDegrees(ByVal dAngle As Double, ByVal kAngleUnit As UInteger) As Double
        Select Case kAngleUnit
            Case Autodesk.Land.AeccAngleUnitType.aeccDegreesMinutesSeconds
                Dim iDegrees As Integer = CInt(Fix(dAngle))
                ' Rounding to six places before truncating keeps a value like 14.9999999 from
                ' dropping to 14 minutes; Fix truncates toward zero, so a negative angle keeps its
                ' sign in every part.
                Dim iMin As Integer = CInt(Fix(Math.Round((dAngle - iDegrees) * 100, 6)))
                ' Seconds are the digits left after degrees and minutes, shifted four places:
                ' 10000 * 0.0030 = 30.
                Dim dSec As Double = 10000 * (dAngle - iDegrees - (iMin / 100))
                Dim dMinVal As Double = iMin / 60
                Dim dSecVal As Double = dSec / 3600
                dAngle = iDegrees + (dMinVal + dSecVal)
            Case Autodesk.Land.AeccAngleUnitType.aeccGrads
                dAngle = dAngle / (200.0 / 180.0)
            Case Autodesk.Land.AeccAngleUnitType.aeccRadian
                dAngle = dAngle / ((4.0 * Math.Atan(1)) / 180.0)
            Case Autodesk.Land.AeccAngleUnitType.aeccMils
                dAngle = dAngle / (3200.0 / 180.0)
            ' Decimal degrees and unknown codes pass through unchanged.
            Case Else
        End Select

        Return dAngle
    End Function


    ''' <summary>
    ''' Grads divide by 200/pi and mils by 3200/pi, so 100 grads or 1600 mils both give pi/2.
    ''' </summary>
    Public Shared Function toRadians(ByVal dAngle As Double, ByVal kAngleUnit As UInteger) As Double
        Select Case kAngleUnit
            Case Autodesk.Land.AeccAngleUnitType.aeccDegrees
                dAngle = dAngle / (180.0 / (4.0 * Math.Atan(1)))
            Case Autodesk.Land.AeccAngleUnitType.aeccDegreesMinutesSeconds
                dAngle = toDecimalDegrees(dAngle, Autodesk.Land.AeccAngleUnitType.aeccDegreesMinutesSeconds)
                dAngle = dAngle / (180.0 / (4.0 * Math.Atan(1)))
            Case Autodesk.Land.AeccAngleUnitType.aeccGrads
                dAngle = dAngle / (200.0 / (4.0 * Math.Atan(1)))
            Case Autodesk.Land.AeccAngleUnitType.aeccMils
                dAngle = dAngle / (3200.0 / (4.0 * Math.Atan(1)))
            Case Autodesk.Land.AeccAngleUnitType.aeccRadian

        End Select

        Return dAngle
    End Function

    ''' <summary>
    ''' Inverse of toDecimalDegrees: 30.258333 degrees splits into 30 degrees, 15 whole minutes and
    ''' 30 seconds, packed as 30 + 0.15 + 0.0030 = 30.1530. A DMS source has no case and returns as
    ''' given.
    ''' </summary>
    Public Shared Function toDegreesMinutesSeconds(ByVal dAngle As Double, ByVal kAngleUnit As UInteger) As Double
        Select Case kAngleUnit
            Case Autodesk.Land.AeccAngleUnitType.aeccDegrees
                Dim iDegrees As Integer = CInt(Fix(dAngle))
                Dim dMin As Double = (dAngle - iDegrees) * 60
                Dim iMin As Integer = CInt(Fix(Math.Round(dMin, 6)))
                Dim dSec As Double = (dMin - iMin) * 60
                dAngle = iDegrees + ((iMin / 100) + (dSec / 10000))
            Case Autodesk.Land.AeccAngleUnitType.aeccGrads
                dAngle = dAngle / (200.0 / 180.0)
                ' Grads, radians and mils are scaled to decimal degrees, then packed by recursing
                ' on the degrees case.
                dAngle = toDegreesMinutesSeconds(dAngle, Autodesk.Land.AeccAngleUnitType.aeccDegrees)
            Case Autodesk.Land.AeccAngleUnitType.aeccRadian
                dAngle = dAngle / ((4.0 * Math.Atan(1)) / 180.0)
                dAngle = toDegreesMinutesSeconds(dAngle, Autodesk.Land.AeccAngleUnitType.aeccDegrees)
            Case Autodesk.Land.AeccAngleUnitType.aeccMils
                dAngle = dAngle / (3200.0 / 180.0)
                dAngle = toDegreesMinutesSeconds(dAngle, Autodesk.Land.AeccAngleUnitType.aeccDegrees)
        End Select

        Return dAngle
    End Function
    ''' <summary>
    ''' Degrees scale by 200/180, so 90 gives 100 grads; mils divide by 16. A grads source returns
    ''' as given.
    ''' </summary>
    Public Shared Function toGradians(ByVal dAngle As Double, ByVal kAngleUnit As UInteger) As Double
        Select Case kAngleUnit
            Case Autodesk.Land.AeccAngleUnitType.aeccDegrees
                dAngle = dAngle / (180.0 / 200.0)
            Case Autodesk.Land.AeccAngleUnitType.aeccDegreesMinutesSeconds
                dAngle = toDecimalDegrees(dAngle, Autodesk.Land.AeccAngleUnitType.aeccDegreesMinutesSeconds)
                dAngle = dAngle / (180.0 / 200.0)
            Case Autodesk.Land.AeccAngleUnitType.aeccRadian
                dAngle = dAngle / ((4.0 * Math.Atan(1)) / 200.0)
            Case Autodesk.Land.AeccAngleUnitType.aeccMils
                dAngle = dAngle / (3200.0 / 200.0)
        End Select

        Return dAngle
    End Function

    ''' <summary>
    ''' Degrees scale by 3200/180 and grads by 16, so 90 degrees or 100 grads give 1600 mils.
    ''' </summary>
    Public Shared Function toMils(ByVal dAngle As Double, ByVal kAngleUnit As UInteger) As Double
        Select Case kAngleUnit
            Case Autodesk.Land.AeccAngleUnitType.aeccDegrees
                dAngle = dAngle / (180.0 / 3200.0)
            Case Autodesk.Land.AeccAngleUnitType.aeccDegreesMinutesSeconds
                dAngle = toDecimalDegrees(dAngle, Autodesk.Land.AeccAngleUnitType.aeccDegreesMinutesSeconds)
                dAngle = dAngle / (180.0 / 3200.0)
            Case Autodesk.Land.AeccAngleUnitType.aeccGrads
                dAngle = dAngle / (200.0 / 3200.0)
            Case Autodesk.Land.AeccAngleUnitType.aeccRadian
                dAngle = dAngle / ((4.0 * Math.Atan(1)) / 3200.0)
            Case Autodesk.Land.AeccAngleUnitType.aeccMils
        End Select

        Return dAngle
    End Function

End Class
