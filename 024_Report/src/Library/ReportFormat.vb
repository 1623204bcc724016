Imports System.Globalization

''' <summary>
''' Formats the numbers of a report by the drawing's settings: unit, precision, rounding and sign.
''' Unit, rounding, sign and format arguments take the values of the civil host's setting enums.
''' Directions are angles in radians counter-clockwise from east, as the host gives them.
''' </summary>
Public Class ReportFormat

    ''' <summary>
    ''' Up and truncate work on the absolute value, so they round away from and toward zero. The
    ''' inner rounding to 9 places clears float noise: 1.15*100 is 114.99999999999999, which would
    ''' truncate to 1.14 without it.
    ''' </summary>
    Public Shared Function RoundDouble(ByVal value As Double, ByVal precision As Integer, ByVal rounding As Integer) As Double
        ' A negative precision counts as 0.
        Dim f As Double = Math.Pow(10, Math.Max(precision, 0))
        Select Case rounding
            Case Autodesk.AECC.Interop.Land.AeccRoundingType.aeccRoundingUp
                Return Math.Sign(value) * Math.Ceiling(Math.Round(Math.Abs(value) * f, 9)) / f
            Case Autodesk.AECC.Interop.Land.AeccRoundingType.aeccRoundingTruncate
                Return Math.Sign(value) * Math.Floor(Math.Round(Math.Abs(value) * f, 9)) / f
            Case Else
                ' Any other rounding setting rounds half away from zero: at precision 0, 2.5 gives
                ' 3 and -2.5 gives -3.
                Return Math.Round(value, Math.Max(precision, 0), MidpointRounding.AwayFromZero)
        End Select
    End Function

    ''' <summary>A rounded number with its sign put the way the sign setting asks.</summary>
    Private Shared Function FormatNumber(ByVal value As Double, ByVal precision As Integer, ByVal rounding As Integer, ByVal sign As Integer, Optional ByVal grouping As Boolean = False) As String
        ' The sign is read from the rounded value, so with normal rounding -0.004 at precision 2
        ' shows 0.00 without a minus.
        Dim r As Double = RoundDouble(value, precision, rounding)
        ' Only the magnitude is formatted, with precision digits. N adds the culture's group
        ' separators and F doesn't.
        Dim s As String = Math.Abs(r).ToString(If(grouping, "N", "F") & Math.Max(precision, 0), CultureInfo.CurrentCulture)
        Select Case sign
            Case Autodesk.AECC.Interop.Land.AeccSignType.aeccSignAlways
                ' Always puts a plus even on zero.
                Return If(r < 0, "-", "+") & s
            Case Autodesk.AECC.Interop.Land.AeccSignType.aeccSignBracketed
                ' Bracketed at precision 2 turns -1.5 into (1.50).
                Return If(r < 0, "(" & s & ")", s)
            Case Autodesk.AECC.Interop.Land.AeccSignType.aeccSignNone
                Return s
            Case Else
                ' Any other sign setting puts a minus on negatives only.
                Return If(r < 0, "-", "") & s
        End Select
    End Function

    Private Shared Function LinearSuffix(ByVal unit As Integer) As String
        Select Case unit
            Case Autodesk.AECC.Interop.Land.AeccCoordinateUnitType.aeccCoordinateUnitMeter : Return "m"
            Case Autodesk.AECC.Interop.Land.AeccCoordinateUnitType.aeccCoordinateUnitFoot : Return "'"
            ' Any other unit gets no suffix.
            Case Else : Return ""
        End Select
    End Function

    Public Shared Function FormatDistance(ByVal value As Double, ByVal unit As Integer, ByVal precision As Integer, ByVal rounding As Integer, ByVal sign As Integer, ByVal bAddUnits As Boolean) As String
        Return FormatNumber(value, precision, rounding, sign) & If(bAddUnits, LinearSuffix(unit), "")
    End Function

    Public Shared Function FormatElevation(ByVal value As Double, ByVal unit As Integer, ByVal precision As Integer, ByVal rounding As Integer, ByVal sign As Integer, ByVal bAddUnits As Boolean) As String
        ' Elevations come out exactly as distances do.
        Return FormatDistance(value, unit, precision, rounding, sign, bAddUnits)
    End Function

    ''' <summary>A distance by the host's distance settings object (Unit, Precision, Rounding, Sign), without units.</summary>
    Public Shared Function FormatDistance(ByVal value As Double, ByVal settings As Object) As String
        ' The settings object is read late-bound; the Value of each setting is passed on, and
        ' units are never added.
        Return FormatDistance(value, settings.Unit.Value, settings.Precision.Value, settings.Rounding.Value, settings.Sign.Value, False)
    End Function

    ''' <summary>An elevation by the host's elevation settings object, without units.</summary>
    Public Shared Function FormatElevation(ByVal value As Double, ByVal settings As Object) As String
        Return FormatElevation(value, settings.Unit.Value, settings.Precision.Value, settings.Rounding.Value, settings.Sign.Value, False)
    End Function

    Public Shared Function FormatCoordinate(ByVal value As Double, ByVal unit As Integer, ByVal precision As Integer, ByVal rounding As Integer, ByVal sign As Integer, ByVal bAddUnits As Boolean) As String
        Return FormatNumber(value, precision, rounding, sign) & If(bAddUnits, LinearSuffix(unit), "")
    End Function

    Public Shared Function FormatArea(ByVal value As Double, ByVal unit As Integer, ByVal precision As Integer, ByVal rounding As Integer, ByVal sign As Integer, ByVal bAddUnits As Boolean) As String
        Dim suffix As String = ""
        If bAddUnits Then
            Select Case unit
                ' Each suffix starts with a space; an area unit not listed gets none.
                Case Autodesk.AECC.Interop.Land.AeccAreaUnitType.aeccAreaUnitSquareMeter : suffix = " sq.m"
                Case Autodesk.AECC.Interop.Land.AeccAreaUnitType.aeccAreaUnitSquareFoot : suffix = " sq.ft"
                Case Autodesk.AECC.Interop.Land.AeccAreaUnitType.aeccAreaUnitAcre : suffix = " ac"
                Case Autodesk.AECC.Interop.Land.AeccAreaUnitType.aeccAreaUnitHectare : suffix = " ha"
            End Select
        End If
        Return FormatNumber(value, precision, rounding, sign) & suffix
    End Function

    ''' <summary>A grade given as a ratio (0.02 is 2%), as percent or as a run-to-rise ratio.</summary>
    Public Shared Function FormatGrade(ByVal value As Double, ByVal format As Integer, ByVal precision As Integer, ByVal rounding As Integer, ByVal sign As Integer) As String
        Select Case format
            Case Autodesk.AECC.Interop.Land.AeccGradeSlopeFormatType.aeccGradeSlopeFormatDecimal
                Return FormatNumber(value, precision, rounding, sign)
            Case Autodesk.AECC.Interop.Land.AeccGradeSlopeFormatType.aeccGradeSlopeFormatRunRise
                ' A zero grade returns 0 rather than dividing by zero.
                If value = 0 Then Return "0"
                ' Run to rise is the inverse: 0.25 at precision 2 gives 4.00:1, and a negative
                ' grade gives a negative run.
                Return FormatNumber(1 / value, precision, rounding, sign) & ":1"
            Case Else
                ' Percent is the default: 0.02 at precision 2 gives 2.00%.
                Return FormatNumber(value * 100.0, precision, rounding, sign) & "%"
        End Select
    End Function

    ''' <summary>A grade by the host's grade settings object (Format, Precision, Rounding, Sign).</summary>
    Public Shared Function FormatGrade(ByVal value As Double, ByVal settings As Object) As String
        Return FormatGrade(value, settings.Format.Value, settings.Precision.Value, settings.Rounding.Value, settings.Sign.Value)
    End Function

    ''' <summary>An angle given in radians, in the unit and format of the settings.</summary>
    Public Shared Function FormatAngle(ByVal radians As Double, ByVal unit As Integer, ByVal precision As Integer, ByVal rounding As Integer, ByVal format As Integer, ByVal sign As Integer) As String
        Select Case unit
            Case Autodesk.Land.AeccAngleUnitType.aeccRadian
                Return FormatNumber(radians, precision, rounding, sign) & "r"
            Case Autodesk.Land.AeccAngleUnitType.aeccGrads
                ' A circle is 400 grads or 6400 mils, so π/2 gives 100g or 1600mil.
                Return FormatNumber(radians * 200.0 / Math.PI, precision, rounding, sign) & "g"
            Case Autodesk.Land.AeccAngleUnitType.aeccMils
                Return FormatNumber(radians * 3200.0 / Math.PI, precision, rounding, sign) & "mil"
        End Select
        ' Every other unit is shown in degrees, as a decimal or as DMS depending on the format.
        Dim degrees As Double = radians * 180.0 / Math.PI
        If format = Autodesk.AECC.Interop.Land.AeccFormatType.aeccFormatDecimal Then
            Return FormatNumber(degrees, precision, rounding, sign) & ChrW(176)
        End If
        Return FormatDms(degrees, precision, rounding, sign, format = Autodesk.AECC.Interop.Land.AeccFormatType.aeccFormatDegreeMinuteSecondSpaced)
    End Function

    ''' <summary>
    ''' Degrees, minutes and seconds; precision counts the digits after the degrees, as in
    ''' 12.3456 for 12°34'56" with precision 4.
    ''' </summary>
    Private Shared Function FormatDms(ByVal degrees As Double, ByVal precision As Integer, ByVal rounding As Integer, ByVal sign As Integer, ByVal spaced As Boolean) As String
        ' Precision 4 gives whole seconds; precision 6 gives seconds with 2 decimals.
        Dim secDigits As Integer = Math.Max(precision - 4, 0)
        ' Rounding the total seconds once lets carries reach minutes and degrees. At precision 4,
        ' 12.99999° is 46799.964 s, which rounds to 46800 and shows 13°00'00" rather than
        ' 12°59'60".
        Dim totalSec As Double = RoundDouble(Math.Abs(degrees) * 3600.0, secDigits, rounding)
        ' The tiny addition keeps Floor from dropping a whole unit when the quotient lands just
        ' below a whole number.
        Dim d As Integer = CInt(Math.Floor(totalSec / 3600.0 + 0.0000000001))
        Dim m As Integer = CInt(Math.Floor((totalSec - d * 3600.0) / 60.0 + 0.0000000001))
        Dim sec As Double = totalSec - d * 3600.0 - m * 60.0
        Dim secText As String = Math.Max(sec, 0).ToString(If(secDigits > 0, "00." & New String("0"c, secDigits), "00"), CultureInfo.CurrentCulture)
        Dim text As String
        If spaced Then
            text = d & " " & m.ToString("00") & " " & secText
        ElseIf precision <= 0 Then
            text = CInt(Math.Round(Math.Abs(degrees))) & ChrW(176)
        ElseIf precision <= 2 Then
            text = d & ChrW(176) & CInt(Math.Round((Math.Abs(degrees) - d) * 60)).ToString("00") & "'"
        Else
            text = d & ChrW(176) & m.ToString("00") & "'" & secText & """"
        End If
        ' Negatives only ever get a leading minus, under any sign setting other than none,
        ' including always and bracketed.
        If degrees < 0 AndAlso sign <> Autodesk.AECC.Interop.Land.AeccSignType.aeccSignNone Then Return "-" & text
        Return text
    End Function

    ''' <summary>
    ''' A direction as a bearing (N 45°00'00" E) or as an azimuth from north, by the direction
    ''' settings.
    ''' </summary>
    Public Shared Function FormatDirection(ByVal direction As Double, ByVal unit As Integer, ByVal precision As Integer, ByVal rounding As Integer,
                                           ByVal format As Integer, ByVal directionType As Integer, ByVal capitalization As Integer, ByVal sign As Integer,
                                           ByVal measurementType As Integer, ByVal bearingQuadrant As Integer, ByVal bAddUnits As Boolean) As String
        ' Turns counter-clockwise from east into clockwise from north, then wraps into [0, 2π).
        ' East (0) gives 90° and west (π) gives 270°.
        Dim azimuth As Double = Math.PI / 2.0 - direction
        Dim twoPi As Double = 2.0 * Math.PI
        azimuth = azimuth - Math.Floor(azimuth / twoPi) * twoPi
        Dim text As String
        Select Case directionType
            Case Autodesk.AECC.Interop.Land.AeccDirectionType.aeccDirectionNorthAzimuth
                text = FormatAngle(azimuth, unit, precision, rounding, format, Autodesk.AECC.Interop.Land.AeccSignType.aeccSignNone)
            Case Autodesk.AECC.Interop.Land.AeccDirectionType.aeccDirectionSouthAzimuth
                ' The south azimuth is half a turn from the north one: a north azimuth of 30°
                ' gives 210°.
                Dim south As Double = azimuth + Math.PI
                south = south - Math.Floor(south / twoPi) * twoPi
                text = FormatAngle(south, unit, precision, rounding, format, Autodesk.AECC.Interop.Land.AeccSignType.aeccSignNone)
            Case Else
                ' Boundaries fall on the N and E side: azimuth 90° reads N 90° E, 180° reads S 0°
                ' E, and 270° reads N 90° W.
                Dim ns As String = If(azimuth <= Math.PI / 2.0 OrElse azimuth >= 1.5 * Math.PI, "N", "S")
                Dim ew As String = If(azimuth <= Math.PI, "E", "W")
                Dim a As Double
                If ns = "N" Then
                    a = If(ew = "E", azimuth, twoPi - azimuth)
                Else
                    ' In the south half the angle is measured from south, so azimuth 135° gives S
                    ' 45°00'00" E.
                    a = If(ew = "E", Math.PI - azimuth, azimuth - Math.PI)
                End If
                ' The quadrant angle is never negative, and the sign setting is forced to none.
                text = ns & " " & FormatAngle(a, unit, precision, rounding, format, Autodesk.AECC.Interop.Land.AeccSignType.aeccSignNone) & " " & ew
        End Select
        ' Only the lower-case setting changes the text; any other leaves N, S, E and W in upper
        ' case.
        If capitalization = Autodesk.AECC.Interop.Land.AeccCapitalizationType.aeccCapitalizationLowerCase Then text = text.ToLowerInvariant()
        Return text
    End Function
End Class
