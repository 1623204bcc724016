' Parses and formats the surveying angles, bearings and distances typed into a coordinate-geometry
' editor. Text is converted to radians or drawing units, and values are converted back to text,
' according to the active drawing's ambient angle, direction and distance settings.
' GetAngleFromString and GetDistance are the input paths: they sort text into quadrant bearings,
' quadrant-coded spaced DMS, point-to-point "TO" expressions, deflections or plain numbers, hand
' the numeric parts to DMS, find points through GetCogoPoint and evaluate arithmetic with
' FloatMathApp. Output runs through Converter.AngleToString plus the bearing clean-up helpers, or
' through GetOutputDirectionOrAngle and OutFormatDirectionOrAngle, which reshape text without
' going through radians. The only shared state is the XY plane and the one-letter localized
' direction letters, which are set once when the class loads.
Imports System.Text.RegularExpressions
Imports Autodesk.Civil
Imports Autodesk.Civil.ApplicationServices
Imports Autodesk.Civil.DatabaseServices
Imports Autodesk.Civil.Settings
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Geometry

''' <summary>
''' Every member except SnapToPoint is Shared, so callers use the class without an instance.
''' SnapToPoint is an instance method and needs a Utilities object.
''' </summary>
Friend Class Utilities
    Public Const IDH_AECC_COORDINATE_GEOMETRY_EDITOR = "IDH_AECC_COORDINATE_GEOMETRY_EDITOR"

    ''' <summary>
    ''' World XY plane through the origin. AngleOnPlane measures the direction between two points
    ''' against it, and Convert2d projects onto it, so point-to-point directions and distances
    ''' ignore Z.
    ''' </summary>
    Private Shared xyz As Plane = New Plane(New Point3d(0, 0, 0), Vector3d.ZAxis)

    ''' <summary>
    ''' Each field holds the first character of a localized resource word. Parsing compares text
    ''' against these letters as well as the English N, S, E and W, so bearings typed with
    ''' translated letters are also recognized. Shared initializers run once, so later resource
    ''' changes are not picked up.
    ''' </summary>
    Public Shared sLN As String = Left(My.Resources.AECCTRT_STR_NORTH, 1)
    Public Shared sLS As String = Left(My.Resources.AECCTRT_STR_SOUTH, 1)
    Public Shared sLE As String = Left(My.Resources.AECCTRT_STR_EAST, 1)
    Public Shared sLW As String = Left(My.Resources.AECCTRT_STR_WEST, 1)
    ''' <summary>
    ''' Left and right letters are used for deflection angles; sLU, the first letter of the unknown
    ''' word, makes GetAngleFromString reject text that starts with it.
    ''' </summary>
    Public Shared sLL As String = Left(My.Resources.AECCTRT_STR_LEFT, 1)
    Public Shared sLR As String = Left(My.Resources.AECCTRT_STR_RIGHT, 1)
    Public Shared sLU As String = Left(My.Resources.AECCTRT_STR_UNKNOWN, 1)

    ' Set value for precision

    Public Shared Function setPrecision(ByVal iPrecision As Integer) As String
        ' Builds a custom .NET numeric format string: "0", then a point and iPrecision zeros when
        ' iPrecision is positive. For example, 3 gives "0.000", so 1.23456 formats as "1.235".
        ' Zero or a negative count gives "0", which rounds to a whole number.
        Dim strPrecision As String
        Dim i As Integer
        strPrecision = "0"

        If iPrecision > 0 Then
            strPrecision = strPrecision & "."
            For i = 1 To iPrecision
                strPrecision = strPrecision & "0"
            Next i
        End If

        Return strPrecision
    End Function

    ' get angle value from string 
    Public Shared Function GetAngleFromString(ByVal strDegrees As String, ByRef dblDegrees As Double) As Boolean

        ' On success dblDegrees holds radians measured counter-clockwise from east (east 0, north
        ' π/2, west π). Null or empty text returns False and leaves dblDegrees untouched, and any
        ' exception inside the Try also ends in False.
        If String.IsNullOrEmpty(strDegrees) Then
            Return False
        End If

        Try
            ' Trimming and upper-casing happen before every comparison, so "n 45 e" is handled
            ' like "N 45 E". The localized letters are compared without upper-casing, so they only
            ' match when the resource letter is already upper case.
            strDegrees = strDegrees.Trim
            strDegrees = UCase(strDegrees)

            ' IsDirection routes text into the bearing branch when it starts with N or S, ends
            ' with E or W, contains TO, or starts with a digit followed by "..". Everything else
            ' is treated as a plain angle or a deflection below.
            If IsDirection(strDegrees) Then
                'Check if angle is only a direction

                If strDegrees = "N" OrElse strDegrees = sLN Then
                    ' A bare cardinal letter maps to a fixed angle: N π/2, E 0, S -π/2, W π. S is
                    ' therefore negative here, while S-quadrant bearings below land near 3π/2.
                    dblDegrees = Math.PI / 2
                    Return True
                End If
                If strDegrees = "E" OrElse strDegrees = sLE Then
                    dblDegrees = 0
                    Return True
                End If
                If strDegrees = "S" OrElse strDegrees = sLS Then
                    dblDegrees = Math.PI / -2
                    Return True
                End If
                If strDegrees = "W" OrElse strDegrees = sLW Then
                    dblDegrees = Math.PI
                    Return True
                End If

                ' Quadrant code: 1 NE, 2 SE, 3 SW, 4 NW, 5 N with no trailing E/W, 6 S with no
                ' trailing E/W, 0 none. The same digits serve as the prefix of the spaced-DMS form
                ' "q..d m s".
                Dim nQuad As Integer = 0

                Dim sFirstLetter As String = Left(strDegrees, 1)
                Dim sLastLetter As String = Right(strDegrees, 1)

                If sFirstLetter = "N" OrElse sFirstLetter = sLN Then
                    If sLastLetter = "E" OrElse sLastLetter = sLE Then
                        nQuad = 1
                        ' Jumping past the remaining tests keeps a later test from overwriting the
                        ' quadrant once it is found.
                        GoTo SkipQuadSearch
                    End If
                End If

                If sFirstLetter = "S" OrElse sFirstLetter = sLS Then
                    If sLastLetter = "E" OrElse sLastLetter = sLE Then
                        nQuad = 2
                        GoTo SkipQuadSearch
                    End If
                End If

                If sFirstLetter = "S" OrElse sFirstLetter = sLS Then
                    If sLastLetter = "W" OrElse sLastLetter = sLW Then
                        nQuad = 3
                        GoTo SkipQuadSearch
                    End If
                End If

                If sFirstLetter = "N" OrElse sFirstLetter = sLN Then
                    If sLastLetter = "W" OrElse sLastLetter = sLW Then
                        nQuad = 4
                        GoTo SkipQuadSearch
                    End If
                End If

                'Avoiding only n/s Directions - INVALID ANGLE

                If sFirstLetter = "N" OrElse sFirstLetter = sLN Then
                    ' Codes 5 and 6 still produce an angle below: 5 is rotated like NE and 6 like
                    ' SW. For example, "N 30" gives the same result as "N 30 E".
                    nQuad = 5
                ElseIf sFirstLetter = "S" OrElse sFirstLetter = sLS Then
                    nQuad = 6
                End If

SkipQuadSearch:
                ' Removes the direction letters. A quadrant bearing loses its first and last
                ' characters, so "N 45 30 E" becomes "45 30". Codes 5 and 6 lose only the leading
                ' letter.
                If nQuad > 0 AndAlso nQuad < 5 Then
                    strDegrees = Trim(Mid(strDegrees, 2, Len(strDegrees) - 2))
                ElseIf nQuad > 4 Then 'If Direction is n/s
                    strDegrees = Trim(Mid(strDegrees, 2, Len(strDegrees) - 1))
                End If

                ' Spaced-DMS form, where the first character is the quadrant digit. "2..45 30"
                ' sets nQuad to 2 and leaves "45 30". If that first character is not a digit, CInt
                ' throws and the Catch returns False.
                If Mid(strDegrees, 2, 2) = ".." Then 'Spaced dms direction
                    nQuad = CInt(Left(strDegrees, 1))
                    strDegrees = Right(strDegrees, Len(strDegrees) - 3)
                End If

                ' isDirection True makes DMS read the value with the drawing's direction unit and
                ' format instead of its angle settings.
                If Not DMS(strDegrees, dblDegrees, True) Then
                    Return False
                End If

                ' Turns a quadrant bearing into an angle from east. With 30°: NE gives 90-30=60°,
                ' SE gives 270+30=300°, SW gives 270-30=240°, NW gives 90+30=120°, all in radians.
                ' Code 0 leaves the DMS result unrotated.
                Select Case nQuad
                    Case 1, 5
                        dblDegrees = Math.PI / 2 - dblDegrees
                    Case 2
                        dblDegrees = 3 * Math.PI / 2 + dblDegrees
                    Case 3
                        dblDegrees = 3 * Math.PI / 2 - dblDegrees
                    Case 4
                        dblDegrees = Math.PI / 2 + dblDegrees
                    Case 6
                        dblDegrees = 3 * Math.PI / 2 - dblDegrees
                End Select

                ' Point-to-point direction such as "1TO2+10": the bearing from point 1 to point 2
                ' plus an optional deflection. Text like this matches neither DMS form, so the DMS
                ' call above returned True without changing dblDegrees, and execution reaches this
                ' point.
                If strDegrees Like "*TO*" OrElse strDegrees Like "*" + My.Resources.AECCTRT_STR_TO + "*" Then
                    Dim strSplitBy As String = ""
                    If strDegrees Like "*TO*" Then
                        strSplitBy = "TO"
                    Else
                        strSplitBy = My.Resources.AECCTRT_STR_TO
                    End If

                    ' The deflection is the text after the first "+", or the text after the first
                    ' "-" with a minus sign put back. Further pieces after another sign are
                    ' ignored. With no sign, strPlusMinus stays empty and the deflection is 0.
                    Dim strPlusMinus As String = ""
                    Dim arrSplit() As String
                    If strDegrees Like "*+*" Then
                        arrSplit = Split(strDegrees, "+")
                        strPlusMinus = arrSplit(1).Trim
                    ElseIf strDegrees Like "*-*" Then
                        arrSplit = Split(strDegrees, "-")
                        strPlusMinus = "-" + arrSplit(1).Trim
                    End If

                    Dim dDeflAng As Double = 0
                    ' The deflection is read with the direction settings, so it comes back in
                    ' radians and can be added straight to the computed direction.
                    If IsNumeric(strPlusMinus) OrElse IsDMSAngle(strPlusMinus) Then
                        If Not DMS(strPlusMinus, dDeflAng, True) Then
                            Return False
                        End If
                    End If

                    ' Spaces are removed first so that "1 TO 2" and "1TO2" split the same way.
                    strDegrees = strDegrees.Replace(" ", "")
                    ' Splitting on the character array breaks the text at every T and every O, not
                    ' at the two-letter word. For example, "12TO15" gives "12", "" and "15". Only
                    ' the first and last pieces are used.
                    Dim aStr() As String = strDegrees.Split(strSplitBy.ToCharArray())
                    If aStr.Length < 2 Then
                        GoTo ValidAngle
                    End If
                    Dim strFirst As String = aStr(0)

                    ' Walks back over the trailing digits of the first piece to take the point
                    ' number at its end. "A12" yields "12", and a piece with no trailing digits
                    ' yields an empty name.
                    Dim i As Integer = strFirst.Length - 1
                    While i >= 0 AndAlso IsNumeric(strFirst.Chars(i))
                        i = i - 1
                    End While

                    Dim sFirstPoint As String = Right(strFirst, strFirst.Length - i - 1)

                    ' The last piece supplies the second point. Its leading digits are the point
                    ' number, and anything after them, such as "+10", is ignored for the lookup.
                    Dim strSecond As String = aStr(aStr.Length - 1)

                    i = 0
                    While i < strSecond.Length AndAlso IsNumeric(strSecond.Chars(i))
                        i = i + 1
                    End While

                    Dim sSecondPoint As String = Left(strSecond, i)

                    Dim ptFirst As New Point3d
                    ' Both lookups always run, so when both points are missing the user sees a
                    ' not-found message for each one.
                    Dim bFound As Boolean = GetCogoPoint(sFirstPoint, ptFirst)
                    Dim ptSecond As New Point3d
                    Dim bFound1 As Boolean = GetCogoPoint(sSecondPoint, ptSecond)

                    If bFound Then
                        If bFound1 Then
                            Dim strBearingDistance As String = ""
                            ' AngleOnPlane gives the direction from the first point to the second,
                            ' counter-clockwise from the X axis. It is written with the signed
                            ' deflection in invariant culture so the decimal separator is always a
                            ' point, for example "0.785398163397448+0.1".
                            If dDeflAng >= 0 Then
                                strBearingDistance = (ptFirst.GetVectorTo(ptSecond).AngleOnPlane(xyz)).ToString(System.Globalization.CultureInfo.InvariantCulture) + "+" + dDeflAng.ToString(System.Globalization.CultureInfo.InvariantCulture)
                            Else
                                strBearingDistance = (ptFirst.GetVectorTo(ptSecond).AngleOnPlane(xyz)).ToString(System.Globalization.CultureInfo.InvariantCulture) + dDeflAng.ToString(System.Globalization.CultureInfo.InvariantCulture)
                            End If
                            Dim mathApp As New FloatMathApp

                            ' The expression is wrapped in parentheses unless it already starts
                            ' with "(" and ends with ")". GetDistance prepares its expressions for
                            ' FloatMathApp the same way.
                            If Not strBearingDistance Like "(*)" Then
                                strBearingDistance = "(" & strBearingDistance & ")"
                            End If
                            Try
                                ' The text is evaluated by FloatMathApp.EvalNumExpr. Any exception
                                ' raised while evaluating becomes a False return rather than
                                ' reaching the outer Catch.
                                dblDegrees = mathApp.EvalNumExpr(strBearingDistance, 0, 0)
                            Catch
                                Return False
                            End Try

                            Return True
                        End If
                    End If
                    ' Reached when either point was not found, so the whole direction is rejected.
                    Return False

                End If

' Reached when the TO split produced fewer than two pieces. The method then falls through to
' Return True with dblDegrees as DMS and the quadrant rotation left it.
ValidAngle:

            Else

                ' Non-direction text: a plain number or a DMS string is read with the drawing's
                ' angle settings, not its direction settings.
                If IsNumeric(strDegrees) OrElse IsDMSAngle(strDegrees) Then 'It may be a decimal value or a dms string in radians
                    Return DMS(strDegrees, dblDegrees, False)
                End If

                ' Deflection angles: a leading L stays positive and a leading R becomes a minus
                ' sign. Replace acts on every occurrence of the letter, not only the first. For
                ' example, "R 15.5" becomes "-15.5", while "L 15 30" becomes " 15 30", which the
                ' DMS patterns accept with leading spaces.
                If IsDeflectionAngle(strDegrees) Then
                    If strDegrees Like "L*" Then
                        strDegrees = strDegrees.Replace("L", "")
                    ElseIf strDegrees Like sLL + "*" Then
                        strDegrees = strDegrees.Replace(sLL, "")
                    ElseIf strDegrees Like "R*" Then
                        ' Spaces are removed after R so the minus sign touches the number. That
                        ' also joins any spaced DMS parts, so "R 10 30" becomes "-1030".
                        strDegrees = strDegrees.Replace("R", "-")
                        strDegrees = strDegrees.Replace(" ", "")
                    ElseIf strDegrees Like sLR + "*" Then
                        strDegrees = strDegrees.Replace(sLR, "-")
                        strDegrees = strDegrees.Replace(" ", "")
                    End If
                    Return DMS(strDegrees, dblDegrees, False)
                End If

                ' Text starting with U, or with the localized unknown letter, is rejected. Any
                ' other unrecognized text falls through to Return True without setting dblDegrees.
                If strDegrees Like "U*" OrElse strDegrees Like sLU + "*" Then
                    Return False
                End If

            End If

            ' Success for a bearing without TO, or for text that matched none of the earlier
            ' branches.
            Return True
        Catch
            ' Exceptions from CInt, Mid and similar calls are passed to PrintError with this label
            ' before returning False.
            PrintError("get angle from string")

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Converts radians to degrees-minutes-seconds text with indx decimal places. The 'd' from
    ''' Converter is replaced by a degree sign, and one-digit minutes and seconds are padded. For
    ''' example, "45d5'3\"" becomes "45°05'03\"". Empty converter output or any exception gives "".
    ''' </summary>
    Public Shared Function RadianAngleToDegreeString(ByVal Decimal_Deg As Double, ByVal indx As Integer) As String

        Try
            Dim sAngleDeg As String

            'Convert to degree minute second 
            sAngleDeg = Converter.AngleToString(Decimal_Deg, AngularUnitFormat.DegreesMinutesSeconds, indx)

            ' Returns early so the pattern checks below never run on empty converter output.
            If String.IsNullOrEmpty(sAngleDeg) = True Then
                Return ""
            End If

            'Display angle in the dialog
            sAngleDeg = sAngleDeg.Replace("d", "°")
            ' "°#'" means exactly one digit between the degree sign and the minute mark. Inserting
            ' "0" after the degree sign makes "5'" into "05'".
            If sAngleDeg Like "*°#'*" Then
                sAngleDeg = sAngleDeg.Replace("°", "°0")

            End If

            ' Pads seconds that have a single digit before either a decimal point or the seconds
            ' mark, for example "'7.5" to "'07.5" or "'7\"" to "'07\"".
            If sAngleDeg Like "*'#.*" Or sAngleDeg Like "*'#""*" Then
                sAngleDeg = sAngleDeg.Replace("'", "'0")
            End If

            Return sAngleDeg
        Catch

        End Try

        Return ""
    End Function

    ' **************************************************************************************** '
    ' Function: AngleToBearing                                                                 '
    ' Description: Converts angle expressed in radians to a degree string with a direction.    '
    ' Input params: - a - angle expressed in radians                                           '
    '               - indx - number of decimal places to be displayed                          '
    ' Output params: - Bearing angle string                                                    '
    ' **************************************************************************************** '
    Public Shared Function AngleToBearing(ByVal a As Double, ByVal indx As Integer) As String

        Dim sAngleDir As String

        ' Converter.AngleToString in SurveyorUnits gives the bearing text, and ClearBearingFormat
        ' pads it. Any exception, including one from the converter, yields "".
        Try
            'Convert to surveyor units 
            sAngleDir = ClearBearingFormat(Converter.AngleToString(a, AngularUnitFormat.SurveyorUnits, indx))

            'Convert the angle to display in the dialog
            Return sAngleDir

        Catch
            Return ""
        End Try

    End Function

    ' **************************************************************************************** '
    ' Function: ClearBearingFormat                                                             '
    ' Description: This function fixes the degree minute second formats for bearings.          '
    ' Input params: - strAngle - original angle format string                                  '
    ' Output params: - strNewAngle - adjusted angle format string                              '
    ' **************************************************************************************** '
    Public Shared Function ClearBearingFormat(ByVal strAngle As String) As String

        Try
            Dim strNewAngle As String
            ' Null or empty input returns "" before any replacement.
            If String.IsNullOrEmpty(strAngle) Then
                Return ""

            End If

            'replace 'd' with '°' in decimal degrees

            strNewAngle = strAngle.Replace("d", "°")

            ' Traced example: "N 5d3'7\" E" becomes "N 5°3'7\" E" after replacing d, then "N
            ' 5°03'7\" E" here. Every lowercase d in the text is replaced, not only the degree
            ' mark.
            If strNewAngle Like "*°#'*" Then
                strNewAngle = strNewAngle.Replace("°", "°0")
            End If

            ' "? #°*" matches a direction letter, a space and a single-digit degree. The example
            ' above becomes "N 05°03'7\" E" by inserting "0" after the first two characters.
            If strNewAngle Like "? #°*" Then
                strNewAngle = Left(strNewAngle, 2) + "0" + Mid(strNewAngle, 3)
            End If

            ' The seconds padding then gives "N 05°03'07\" E".
            If strNewAngle Like "*'#.*" Or strNewAngle Like "*'#""*" Then
                strNewAngle = strNewAngle.Replace("'", "'0")
            End If

            Return strNewAngle

        Catch

        End Try
        Return ""

    End Function

    Public Shared Function ClearSpacedBearingFormat(ByVal strAngle As String) As String
        Try
            ' Null or empty input returns "" directly.
            If String.IsNullOrEmpty(strAngle) Then
                Return ""
            End If

            ' Degree and minute marks become spaces and the seconds mark is dropped, so "N
            ' 05°03'07\" E" becomes "N 05 03 07 E". GetDecimalDegreeAngleByPrecision then strips
            ' the outer letters from this spaced form.
            Return strAngle.Replace("°", " ").Replace("'", " ").Replace("""", "")

        Catch

        End Try

        Return ""
    End Function

    Public Shared Function ProcessAnglePrecision(ByVal astr As String) As Boolean

        ' Returns False only when the text, upper-cased with spaces removed, contains "TO",
        ' meaning a point-to-point expression. Everything else returns True, including input that
        ' makes the check throw, such as Nothing.
        Try
            Dim yesno As Boolean = True

            ' Spaces are removed first so "1 T O 2" is caught as well as "1TO2".
            If UCase(astr.Replace(" ", "")) Like "*TO*" Then
                yesno = False
            End If

            Return yesno

        Catch

        End Try

        Return True
    End Function

    ' ************************************************************************************** '
    ' Function: IsSpacedDMS                                                                  '
    ' Description: This function checks if a string is updated to dms with spaces as format  '
    ' Input params: - strAngle - original angle string                                       '
    ' ************************************************************************************** '
    Public Shared Function IsSpacedDMS(ByVal strAngle As String) As Boolean

        'XML is retrieving an incorrect angle unit type
        Dim doc As CivilDocument = CivilApplication.ActiveDocument
        ' The check reads the ambient angle unit, not the direction unit. In gradian or radian
        ' drawings no text counts as spaced DMS.
        If doc.Settings.DrawingSettings.AmbientSettings.Angle.Unit.Value = AngleUnitType.Gradians OrElse _
            doc.Settings.DrawingSettings.AmbientSettings.Angle.Unit.Value = AngleUnitType.Radians Then
            Return False
        End If

        Dim sAngle As String = strAngle.Trim
        ' Two passes of replacing double spaces collapse runs of up to four spaces into one. For
        ' example, four spaces become two and then one. Longer runs leave extra spaces, which
        ' create empty parts in the split below, and those parts fail the numeric test.
        sAngle = sAngle.Replace("  ", " ")

        sAngle = sAngle.Replace("  ", " ")

        Dim c1, c2 As String

        c1 = Left(sAngle, 1)
        c2 = Right(sAngle, 1)

        ' When neither end is a digit, the first and last characters are taken as direction
        ' letters and dropped. "N 45 30 E" becomes "45 30". Only one character is removed from
        ' each end.
        If Not IsNumeric(c1) AndAlso Not IsNumeric(c2) Then
            sAngle = Mid(sAngle, 2, (sAngle.Length - 2))
            sAngle = sAngle.Trim
        End If

        ' A single number by itself also counts as spaced DMS.
        If IsNumeric(sAngle) Then Return True

        ' Three numeric parts (degrees, minutes, seconds) or two (degrees, minutes) qualify. "45
        ' 30 15" and "45 30" return True, while "45°30'" is not numeric and returns False.
        Dim aStr() As String = Split(Trim(sAngle), " ")

        If UBound(aStr) = 2 Then
            Dim sDegrees, sMinutes, sSeconds As String

            sDegrees = aStr(0).Trim
            sMinutes = aStr(1).Trim
            sSeconds = aStr(2).Trim

            If IsNumeric(sDegrees) AndAlso IsNumeric(sMinutes) AndAlso IsNumeric(sSeconds) Then
                'string is updated already in dms with spaces as format
                Return True
            End If
        End If

        If UBound(aStr) = 1 Then
            Dim sDegrees, sMinutes As String

            sDegrees = aStr(0).Trim
            sMinutes = aStr(1).Trim

            If IsNumeric(sDegrees) AndAlso IsNumeric(sMinutes) Then
                'string is updated already in dms with spaces as format
                Return True
            End If
        End If

        Return False

    End Function

    Public Shared Function GetPrecisionedGradsOrRadians(ByRef a As String, ByVal iPrecision As Integer) As Boolean
        ' Rewrites a in place with iPrecision decimals and returns True for three shapes. With
        ' precision 2: a plain number "1.23456" becomes "1.23"; a grads form "1..45.678" becomes
        ' "1..45.68"; a value between letters "N45.678E" becomes "N45.68E". Anything else returns
        ' False with a unchanged, and Nothing input is caught as False.
        Try
            Dim sAngle As String
            Dim strPrecision As String
            sAngle = a.Trim

            strPrecision = setPrecision(iPrecision)

            'Radian angle
            If IsNumeric(sAngle) Then
                ' The custom format rounds to the chosen number of decimals. Both CDbl and
                ' ToString use the current culture's decimal separator.
                a = (CDbl(sAngle)).ToString(strPrecision)
                Return True
            End If

            'Grads angle
            If sAngle Like "*..*" Then
                ' Both sides of ".." must be numeric. The prefix is kept as typed and only the
                ' value after ".." is rounded.
                Dim aStr() As String = Split(sAngle, "..")

                Dim sPrefix As String = ""
                Dim sValue As String = ""

                If UBound(aStr) = 1 Then
                    sPrefix = Trim(aStr(0))
                    sValue = Trim(aStr(1))
                    If IsNumeric(sPrefix) AndAlso IsNumeric(sValue) Then
                        a = sPrefix + ".." + (CDbl(sValue)).ToString(strPrecision)
                        Return True
                    End If
                End If
            End If
            Dim newString As String = sAngle
            Dim c1, c2 As String

            c1 = Left(newString, 1)
            c2 = Right(newString, 1)

            ' Spaces between the letters and the number are lost: "N 45.678 E" is rebuilt as
            ' "N45.68E".
            If Not IsNumeric(c1) AndAlso Not IsNumeric(c2) Then
                newString = Mid(newString, 2, (newString.Length - 2))
                newString = newString.Trim
                'string is Grads angle
                If IsNumeric(newString) Then
                    a = c1 + (CDbl(newString)).ToString(strPrecision) + c2
                    Return True
                End If
            End If

            ' No recognized shape, so a is left as passed in.
            Return False
        Catch
            Return False
        End Try
    End Function

    'Format the sAngle by precision
    Public Shared Function GetDecimalDegreeAngleByPrecision(ByRef a As String, ByVal iPrecision As Integer) As Boolean

        Try

            ' Only degree-based drawings are handled; gradian or radian angle units return False
            ' right away.
            Dim doc As CivilDocument = CivilApplication.ActiveDocument
            If doc.Settings.DrawingSettings.AmbientSettings.Angle.Unit.Value = AngleUnitType.Gradians OrElse _
            doc.Settings.DrawingSettings.AmbientSettings.Angle.Unit.Value = AngleUnitType.Radians Then
                Return False
            End If

            Dim sAngle As String
            Dim strPrecision As String
            Dim strPrefix As String
            Dim strNumber As String
            sAngle = a.Trim

            strPrecision = setPrecision(iPrecision)

            'format angle string to avoid degree, minute signs
            'Spaced dms angle
            If Mid(sAngle, 2, 2) = ".." Then
                ' The first character is the quadrant digit of the "q..rest" form. A character
                ' that CInt cannot convert throws, and the Catch returns False.
                Dim sQuad As Integer = CInt(Left(sAngle, 1))
                If sQuad >= 0 AndAlso sQuad < 10 Then 'Range for spaced dms directions
                    'Check if angle is only a direction
                    Dim nDirection As String = Right(sAngle, Len(sAngle) - 3)
                    Dim strDirection As String = ""
                    ' The quadrant digit is turned back into letters around the rest, so "1..45
                    ' 30" becomes "N45 30E". Codes 0 and 7 to 9 leave strDirection empty, which
                    ' GetAngleFromString rejects, so those inputs fall through.
                    Select Case sQuad
                        Case 1
                            strDirection = "N" + nDirection + "E"
                        Case 2
                            strDirection = "S" + nDirection + "E"
                        Case 3
                            strDirection = "S" + nDirection + "W"
                        Case 4
                            strDirection = "N" + nDirection + "W"
                        Case 5
                            strDirection = "N" + nDirection
                        Case 6
                            strDirection = "S" + nDirection
                    End Select

                    Dim dValue As Double = 0

                    Dim strDirectionWithoutChange As String = strDirection 'Sometimes the retrieved value will be incorrect in XML
                    ' The bearing is parsed to radians and then re-formatted in surveyor units.
                    ' The precision used here is DialogBase.g_formatAnglePrec, not iPrecision.
                    If GetAngleFromString(strDirection, dValue) Then
                        strDirection = Converter.AngleToString(dValue, AngularUnitFormat.SurveyorUnits, DialogBase.g_formatAnglePrec)
                        strDirection = ClearBearingFormat(strDirection)
                        ' The spaced check runs on the letter form built above, before conversion.
                        ' "N45 30E" has its letters stripped to "45 30", which is two numeric
                        ' parts, so it qualifies.
                        If IsSpacedDMS(strDirectionWithoutChange) Then
                            strDirection = ClearSpacedBearingFormat(strDirection)
                            ' Mid drops the first and last characters of the spaced bearing, which
                            ' are the letters. The quadrant digit and ".." are put back in front,
                            ' and spaces next to the numbers remain.
                            a = sQuad.ToString + ".." + Mid(strDirection, 2, strDirection.Length - 2)

                            Return True
                        End If
                    End If
                End If

            End If

            'string is Radian angle
            If IsNumeric(sAngle) Then
                ' A plain number is rounded with the iPrecision format.
                a = (CDbl(sAngle)).ToString(strPrecision)
                Return True
            End If

            ' Everything else returns False with a untouched, including a spaced-DMS code that did
            ' not parse or did not pass IsSpacedDMS.
            Return False

        Catch
            Return False
        End Try

    End Function

    Public Shared Function GetCogoPoint(ByVal name As String, ByRef pt As Point3d) As Boolean
        Try

            ' Assigning Nothing to a Point3d gives the zero point, so pt holds the origin whenever
            ' the method returns False.
            pt = Nothing
            Dim cpids As ObjectIdCollection
            cpids = CivilApplication.ActiveDocument.GetAllPointIds()
            ' The no-points message is shown before the name is checked, so even an empty name
            ' triggers it in a drawing without points.
            If cpids.Count = 0 Then
                MsgBox(My.Resources.AECCTRT_STR_NO_POINTS_IN_DRAWING, MsgBoxStyle.Exclamation, _
                       My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR)
                Return False
            End If

            ' An empty name returns False without a not-found message.
            If name = "" Then
                Return False
            End If

            Dim cpid As ObjectId
            ' The transaction is started through the active document's transaction manager and is
            ' needed to open each point for reading.
            Using Transaction As Transaction = Core.Application.DocumentManager.MdiActiveDocument.TransactionManager.StartTransaction()
                Try

                    Dim cpoint As CogoPoint = Nothing
                    For Each cpid In cpids
                        ' Points are opened one by one in the order GetAllPointIds returns them.
                        ' The first point that matches by name or by number wins.
                        cpoint = DirectCast(Transaction.GetObject(cpid, OpenMode.ForRead), CogoPoint)
                        If Not String.IsNullOrEmpty(cpoint.PointName) Then
                            ' Name matching ignores case: "cp1" finds a point named "CP1".
                            If UCase(cpoint.PointName) = UCase(name) Then
                                Exit For
                            End If
                        End If
                        If IsNumeric(name) Then
                            ' CInt rounds numeric text, so "12.7" looks for point 13. A number too
                            ' large for Integer throws, and the inner Catch returns False.
                            If cpoint.PointNumber = CInt(name) Then
                                Exit For
                            End If
                        End If
                        ' Resetting on every miss means cpoint is non-Nothing after the loop only
                        ' when Exit For left it on a match.
                        cpoint = Nothing
                    Next
                    ' No match after scanning every point shows the not-found message with the
                    ' searched name.
                    If cpoint Is Nothing Then

                        MsgBox(String.Format(My.Resources.AECCTRT_STR_POINT_NOT_FOUND_IN_DRAWING, name),
                               MsgBoxStyle.Information, My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR)
                        Return False
                    End If
                    pt = cpoint.Location

                    Return True

                Catch
                    Return False
                Finally
                    ' The Finally block runs on every exit from the Try, including the Return
                    ' statements, so the transaction is always committed before the Using block
                    ' disposes it.
                    Transaction.Commit()
                End Try
            End Using


        Catch
            Return False
        End Try
    End Function


    ' **************************************************************************************** '
    ' Function: DMS Angle Validator                                                            '
    ' Description: This function service returns true if string is a degree/min/sec angle     '
    '   such as 180 00 00, 180-00-00, 180.00.00, 180d00'00".
    '   if string contains numeric value, it will return true
    '   if string value is not dms, it will treated as degree angle
    ' Input params: - sText - string to be validated                                           '
    '           - isDirection - boolean value, True is only continguration is different
    '   bearing angle => 350 degree = 10.0000' if direction angle
    '   angle => 350 degree = 350.0000' if not direction angle
    ' Output params: - boolean value                                                          '
    ' **************************************************************************************** '

    Public Shared Function DMS(ByVal sInputAngle As String, ByRef dDegrees As Double, ByVal isDirection As Boolean) As Boolean
        ' Converts angle text to radians in dDegrees. The unit and format come from the ambient
        ' angle settings, or from the direction settings when isDirection is True. Any exception
        ' returns False.
        Try
            Dim doc As CivilDocument = CivilApplication.ActiveDocument
            ' Both settings are read up front and then overridden by the direction settings when
            ' needed, so each branch below uses one pair.
            Dim unitAngle As AngleUnitType = doc.Settings.DrawingSettings.AmbientSettings.Angle.Unit.Value
            Dim angleFormat As AngleFormatType = doc.Settings.DrawingSettings.AmbientSettings.Angle.Format.Value
            'check direction
            If isDirection Then
                unitAngle = doc.Settings.DrawingSettings.AmbientSettings.Direction.Unit.Value
                angleFormat = doc.Settings.DrawingSettings.AmbientSettings.Direction.Format.Value
            End If

            'Check if string is numeric
            If IsNumeric(sInputAngle) Then
                'Convert string to double
                If unitAngle = AngleUnitType.DecimalDegrees Then
                    ' With a decimal-degree unit and decimal format, the number is degrees. For
                    ' example, 90 gives π/2.
                    If angleFormat = AngleFormatType.DecimalDegrees Then
                        dDegrees = Double.Parse(sInputAngle) * Math.PI / 180
                    ElseIf angleFormat = AngleFormatType.DegreesMinutesSeconds OrElse angleFormat = AngleFormatType.DMSNESNWSE OrElse angleFormat = AngleFormatType.DegreeMinMinute Then

                        ' In the DMS formats a plain number is packed as d.mmss. For 45.3015:
                        ' degree 45; minute floor(round(0.3015×100, 9)) = 30; second
                        ' (45.3015-45-0.30)×10000 = 15. The total is 45+30/60+15/3600 = 45.50417°,
                        ' then converted to radians.
                        Dim dDegree As Double = Math.Floor(Double.Parse(sInputAngle))
                        ' Rounding to nine places before Floor keeps binary error in the product,
                        ' such as 29.9999999, from dropping a whole minute.
                        Dim dMinute As Double = Math.Floor(Math.Round((Double.Parse(sInputAngle) - dDegree) * 100.0, 9))
                        Dim dSecond As Double = (Double.Parse(sInputAngle) - dDegree - dMinute / 100.0) * 10000.0

                        dDegrees = (dDegree + dMinute / 60.0 + dSecond / 3600.0) * Math.PI / 180

                    End If
                ElseIf unitAngle = AngleUnitType.Radians Then
                    ' In a radian drawing the number is already radians.
                    dDegrees = Double.Parse(sInputAngle)
                ElseIf unitAngle = AngleUnitType.Gradians Then
                    ' A gradian value times 0.9 gives degrees, then radians. For example, 100
                    ' grads is 90°, which is π/2.
                    dDegrees = Double.Parse(sInputAngle) * 0.9 * (Math.PI / 180)
                End If
            ElseIf IsDMSAngle(sInputAngle) Then

                Dim strRegex1, strRegex2 As String
                ' Pattern 1 is space-separated: "d", "d m" or "d m s", where minutes and seconds
                ' have one or two digits and seconds may carry a decimal part. Pattern 2 uses
                ' marks: d° or d d, then m' and s". IgnoreCase lets "D" stand for the degree mark.
                ' Only pattern 2's result changes the text below.
                strRegex1 = "^ *(\d+|-\d+)( *$| +\d\d? *$| +\d\d? +(\d\d?\.? *$|\d\d?\.\d* *$))"

                'regular expression for dms angle format
                strRegex2 = "^ *(\d+|-\d+)(°|d)( *$| *\d\d?' *$| *\d\d?' *(\d\d?\.?"" *$|\d\d?\.\d*"" *$))"

                Dim angleformat1 As New Regex(strRegex1, RegexOptions.IgnoreCase)
                Dim angleformat2 As New Regex(strRegex2, RegexOptions.IgnoreCase)

                'find match for first format degree, minute, second must have a space in between
                Dim flg1, flg2 As Boolean

                flg1 = angleformat1.IsMatch(sInputAngle)

                flg2 = angleformat2.IsMatch(sInputAngle)

                ' Marked input is turned into spaced input. "45°30'15\"" becomes "45 30'15\"" and
                ' ends as "45 30 15 " before the spaces are collapsed.
                If flg2 Then
                    'replace '°" with empty space (#° #' ####")
                    sInputAngle = sInputAngle.Replace("°", " ")
                    sInputAngle = sInputAngle.Replace("D", " ")
                    sInputAngle = sInputAngle.Replace("d", " ")
                    sInputAngle = sInputAngle.Replace("'", " ")
                    sInputAngle = sInputAngle.Replace("""", " ")
                End If

                'replace double spaces with single space
                While (sInputAngle Like "*  *")
                    sInputAngle = sInputAngle.Replace("  ", " ")
                    'loop until there is only a single space between the digits

                End While

                ' After collapsing and trimming, the text splits into one to three numeric parts.
                ' The patterns allow no more than three.
                sInputAngle = sInputAngle.Trim

                'Split angle using the space and validate each type
                Dim sAngles() As String = Split(sInputAngle, " ")

                'dms angle

                Dim dDegree As Double = 0
                Dim dMinute As Double = 0
                Dim dSecond As Double = 0

                ' The number of parts decides which of degrees, minutes and seconds are set;
                ' missing parts stay 0.
                Select Case UBound(sAngles)
                    Case 0
                        dDegree = Double.Parse(sAngles(0))
                    Case 1
                        dDegree = Double.Parse(sAngles(0))
                        dMinute = Double.Parse(sAngles(1))
                    Case 2
                        dDegree = Double.Parse(sAngles(0))
                        dMinute = Double.Parse(sAngles(1))
                        dSecond = Double.Parse(sAngles(2))
                End Select

                ' Every unit and format branch applies the same degrees-minutes-seconds to radians
                ' formula. "45 30 00" gives 45.5° = 0.794125 rad even in a radian or gradian
                ' drawing. A unit or format not listed leaves dDegrees unchanged.
                If unitAngle = AngleUnitType.DecimalDegrees Then
                    If angleFormat = AngleFormatType.DecimalDegrees Then
                        dDegrees = ((dDegree) + (dMinute / 60.0) + (dSecond / 3600.0)) * Math.PI / 180
                    ElseIf angleFormat = AngleFormatType.DegreesMinutesSeconds Then
                        dDegrees = ((dDegree) + (dMinute / 60.0) + (dSecond / 3600.0)) * Math.PI / 180
                    ElseIf angleFormat = AngleFormatType.DMSNESNWSE Then
                        dDegrees = ((dDegree) + (dMinute / 60.0) + (dSecond / 3600.0)) * Math.PI / 180
                    ElseIf angleFormat = AngleFormatType.DegreeMinMinute Then
                        dDegrees = ((dDegree) + (dMinute / 60.0) + (dSecond / 3600.0)) * Math.PI / 180
                    End If

                ElseIf unitAngle = AngleUnitType.Radians Then
                    dDegrees = ((dDegree) + (dMinute / 60.0) + (dSecond / 3600.0)) * Math.PI / 180

                ElseIf unitAngle = AngleUnitType.Gradians Then
                    dDegrees = ((dDegree) + (dMinute / 60.0) + (dSecond / 3600.0)) * Math.PI / 180
                End If
            End If

            ' Also reached when the text was neither numeric nor DMS. True is returned without
            ' touching dDegrees, and GetAngleFromString counts on this for point-to-point text.
            Return True
        Catch
            Return False

        End Try

    End Function

    Public Shared Function GetAngleFromPoints(ByVal iPrec As Integer) As String
        ' Prompts for an angle on the command line and returns it as bearing text with iPrec
        ' decimals. Cancel or any other non-OK status gives "". There is no Try here, so
        ' exceptions reach the caller.
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim pat As New PromptAngleOptions(vbLf & My.Resources.AECCTRT_STR_SPECIFY_DIRECTION)
        Dim param As PromptDoubleResult = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.GetAngle(pat)

        ' GetAngle returns radians, which AngleToBearing formats in surveyor units.
        If param.Status = PromptStatus.OK Then
            Return AngleToBearing(param.Value, iPrec)
        End If
        Return ""
    End Function

    Public Shared Function GetDistanceFromPoints(ByVal sFormat As String) As String
        ' Prompts for a distance and formats it with the VB Format pattern sFormat. For example,
        ' "0.00" turns 12.3456 into "12.35". Cancel or any exception gives "".
        Try
            Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim pdo As New PromptDistanceOptions(vbLf & My.Resources.AECCTRT_STR_SPECIFY_DISTANCE)
            ' Only2d makes the picked distance ignore Z differences between the two picks.
            pdo.Only2d = True
            Dim pdr As PromptDoubleResult = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.GetDistance(pdo)
            ed.WriteMessage(vbCrLf)
            If pdr.Status = PromptStatus.OK Then
                ' The value goes to text and back through CDbl in the same culture before Format
                ' applies sFormat.
                Return Format(CDbl(pdr.Value.ToString()), sFormat)
            End If

            Return ""
        Catch
            Return ""

        End Try

    End Function

    Public Shared Function PointSnap(ByVal sPrompt As String, ByRef strPointName As String) As Boolean
        Try
            ' Entity prompt that accepts only COGO points. Any other pick shows the reject message
            ' and asks again.
            Dim peo As New PromptEntityOptions(vbCrLf + sPrompt)
            peo.SetRejectMessage(Environment.NewLine & My.Resources.AECCTRT_STR_SELECT_COGO_POINT_OBJECT)
            ' The True argument asks for an exact class match, so only objects whose class is
            ' CogoPoint itself are selectable.
            peo.AddAllowedClass(GetType(CogoPoint), True)

            Dim per As PromptEntityResult = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.GetEntity(peo)

            If per.Status <> PromptStatus.OK Then
                Return False
            End If

            ' A read transaction from the drawing database is needed to open the picked point.
            Dim ted As Transaction = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction()

            Using (ted)
                Try

                    Dim pt As CogoPoint = CType(ted.GetObject(per.ObjectId, OpenMode.ForRead), CogoPoint)
                    ' The point's name is returned when it has one, otherwise its number as text,
                    ' which are the two forms GetCogoPoint can look up.
                    If Not String.IsNullOrEmpty(pt.PointName) Then
                        strPointName = pt.PointName
                    Else
                        strPointName = pt.PointNumber.ToString
                    End If
                    Return True

                Catch
                    Return False

                Finally
                    ' Commit runs on every path out of the Try, including both Return statements.
                    ted.Commit()
                End Try
            End Using
        Catch
            Return False
        End Try

    End Function


    ' **************************************************************************************** '
    ' Function: PickPoint                                                                      '
    ' Description: Allows the user to pick a point in the drawing using Civil 3D.              '
    ' Output params:  - pt3d - Point3d structure containing the picked point                   '
    ' Return: True - if point picked by the user is successful                                 '
    '         False - if user picks point is not successful                                    '
    ' **************************************************************************************** '
    Public Shared Function PickPoint(ByRef pt As Point3d) As Boolean

        ' Prompts for a location and returns True with pt set only when the user picks. On cancel
        ' or an exception pt keeps its incoming value.
        Try

            Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim ppo As New PromptPointOptions(vbLf & My.Resources.AECCTRT_STR_SELECT_POINT_LOCATION)
            Dim ppr As PromptPointResult = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.GetPoint(ppo)

            If ppr.Status = PromptStatus.OK Then
                pt = ppr.Value
                Return True
            End If

            Return False

        Catch
            Return False
        End Try

    End Function

    ' **************************************************************************************** '
    ' Function: ReadLine                                                                       '
    ' Description: Retreives a string from a file, removes any quotes                          '
    ' Input params: - file - file object                                                       '
    ' Return: the line without quotes                                                          '
    ' **************************************************************************************** '
    Public Shared Function ReadLine(ByVal file As System.IO.StreamReader) As String
        ' ReadLine gives Nothing at the end of the stream. That case and a blank line both become
        ' "", so a caller cannot tell them apart.
        Dim s As String

        ' read in line
        s = file.ReadLine

        ' stop processing if the string is empty or null
        If String.IsNullOrEmpty(s) Then
            Return ""
        End If

        ' Every double-quote character in the line is removed, not only the outer ones.
        ' "\"A\",\"B\"" becomes "A,B".
        ReadLine = s.Replace(Chr(34), "")
    End Function

    ' **************************************************************************************** '
    ' Function: GetValueUnitsForChains                                                         '
    ' Description: Allows for distance value input using Chains and Chain units.                '
    ' Input params: - strIn - input string                                                     '
    ' Output params: - strValue - value portion                                                '
    '               - strUnits - chains/chain units                                            '
    ' Return: True - parse was performed correctly                                             '
    '         False - parse was not performed correctly                                        '
    ' **************************************************************************************** '
    Public Shared Function GetValueUnitsForChains(ByVal strIn As String, ByRef strValue As String, ByRef strUnit As String) As Boolean

        Dim strTemp As String
        Dim c As Char
        ' strIn must not be Nothing: Trim would throw, and this method has no Try of its own.
        strIn = strIn.Trim

        ' The unit test ignores case, but the number is read only from the leading characters. For
        ' example, "12.5 chains" becomes "12.5chains" after spaces are removed.
        If UCase(strIn) Like "*CHAINS" OrElse UCase(strIn) Like "*CHAIN" Then
            strTemp = strIn

            strTemp = strTemp.Replace(" ", "")

            Dim achar() As Char = strTemp.ToCharArray
            Dim strNum As String = ""
            For Each c In achar
                ' Collects leading digits, minus signs and points, and stops at the first other
                ' character. "1,000 chains" gives only "1", and its leftover ",000chains" then
                ' fails the unit test.
                If c = "0" OrElse c = "1" OrElse c = "2" OrElse c = "3" OrElse c = "4" OrElse _
                c = "5" OrElse c = "6" OrElse c = "7" OrElse c = "8" OrElse c = "9" OrElse _
                c = "-" OrElse c = "." Then
                    strNum = strNum & c
                Else
                    Exit For
                End If
            Next

            'get value part
            If IsNumeric(strNum) Then
                ' strValue is set before the unit test, so a False result can still leave strValue
                ' changed.
                strValue = strNum

                'get unit part
                strUnit = strTemp.Replace(strNum, "")
                ' Removing the number text leaves the unit: "12.5chains" minus "12.5" is "chains".
                ' Replace removes every copy of the number text, not only the first.
                If UCase(strUnit) = "CHAINS" OrElse UCase(strUnit) = "CHAIN" Then
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    Public Shared Function GetDistance(ByVal strCurDistance As String, ByRef dblDistance As Double) As Boolean

        ' Tries the input forms in order: plain number, number with M or ', number of chains,
        ' point-to-point TO expression, and finally arithmetic evaluation. dblDistance is in the
        ' drawing's distance unit. Any exception returns False.
        Try
            strCurDistance = strCurDistance.Trim
            ' A plain number is taken as already being in drawing units, with no conversion.
            If IsNumeric(strCurDistance) Then
                'Check if current distance is numeric
                dblDistance = CDbl(strCurDistance)
                Return True
            End If

            ' Text ending in M also includes "12.5 KM". Its remainder "12.5 K" is not numeric, so
            ' that text skips the unit conversion and continues to the later checks.
            If UCase(strCurDistance) Like "*M" OrElse strCurDistance Like "*'" Then
                'Convert string to double and return string returns distance in ft
                Dim strNewDistance As String = strCurDistance
                Dim doc As CivilDocument = CivilApplication.ActiveDocument
                Dim settingsAmbient As SettingsAmbient = doc.Settings.DrawingSettings.AmbientSettings
                Dim settingsUnitZone As SettingsUnitZone = doc.Settings.DrawingSettings.UnitZoneSettings

                Dim len As Integer = strNewDistance.Length
                ' The last character is the unit mark and the rest should be the number. "100m"
                ' splits into "100" and "m".
                Dim lastChar As String = strNewDistance.Substring(len - 1)
                Dim newDistance As String = strNewDistance.Substring(0, len - 1)

                If IsNumeric(newDistance) Then
                    Dim dDistance As Double = CDbl(newDistance)
                    ' The drawing's distance unit is mapped to a UnitsValue. Any LinearUnitType
                    ' that is not mapped is treated as feet.
                    Dim valUnit As UnitsValue = GetUnitsValueFromLinearUnitType(settingsAmbient.Distance.Unit.Value)

                    If UCase(lastChar) = "M" Then
                        Dim dConversionFactor As Double

                        ' The factor converts meters to the drawing unit. In a foot drawing with
                        ' the US-International setting, the override applies: 100 M × 3.2808333 =
                        ' 328.08333.
                        dConversionFactor = UnitsConverter.GetConversionFactor(UnitsValue.Meters, valUnit)
                        'If feet, then value is about 3.2808
                        If (settingsUnitZone.ImperialToMetricConversion = LinearConversionType.ConversionUSInternational) AndAlso (valUnit = UnitsValue.Feet) Then
                            'Different constant values in AutoCAD-our system and VBA-XML
                            'US Foot is the unit of distance measurement that is currently being used in our system whereas the XML/VBA gives international foot as conversion
                            dConversionFactor = 3.2808333333333333
                        End If


                        ' The product is in drawing units.
                        Dim sd As Double = dDistance * dConversionFactor
                        ' The result is rounded through text with DialogBase.g_formatDist and read
                        ' back, so it carries the display precision. With a format of "0.00",
                        ' 328.08333 would become 328.08.
                        dblDistance = CDbl(sd.ToString(DialogBase.g_formatDist))
                        Return True

                    ElseIf lastChar = "'" Then
                        Dim dConversionFactor As Double

                        ' Same idea for feet: the factor converts feet to the drawing unit. In a
                        ' meter drawing with the US-International setting, 100' × 0.3048006 =
                        ' 30.48006.
                        dConversionFactor = UnitsConverter.GetConversionFactor(UnitsValue.Feet, valUnit)
                        'If meters, then value is about 0.3048
                        If (settingsUnitZone.ImperialToMetricConversion = LinearConversionType.ConversionUSInternational) AndAlso (valUnit = UnitsValue.Meters) Then
                            'Different constant values in AutoCAD-our system and VBA-XML
                            'US Foot is the unit of distance measurement that is currently being used in our system whereas the XML/VBA gives international foot as conversion
                            dConversionFactor = 0.3048006096012192
                        End If

                        ' The product is in drawing units and is rounded the same way as meters.
                        Dim sd As Double = dDistance * dConversionFactor
                        dblDistance = CDbl(sd.ToString(DialogBase.g_formatDist))
                        Return True

                    End If
                End If
            End If

            ' Chain input is parsed by GetValueUnitsForChains. The factor is feet-to-drawing-unit
            ' × 66, so 2 chains in a foot drawing is 2 × 66 = 132.
            If UCase(strCurDistance) Like "*CHAINS" OrElse UCase(strCurDistance) Like "*CHAIN" Then
                'Convert string to double and return string returns distance in ft
                Dim strNewDistance As String = strCurDistance
                Dim doc As CivilDocument = CivilApplication.ActiveDocument
                Dim settingsAmbient As SettingsAmbient = doc.Settings.DrawingSettings.AmbientSettings
                Dim settingsUnitZone As SettingsUnitZone = doc.Settings.DrawingSettings.UnitZoneSettings

                'Get value and units from string - Only for imperial values in chains or chain
                Dim sValue As String = ""
                Dim sLinearUnit As String = ""
                ' Text that ends in chain but whose leading number cannot be separated, such as
                ' "1,000 chains", returns False here instead of reaching arithmetic evaluation.
                If Not GetValueUnitsForChains(strNewDistance, sValue, sLinearUnit) Then
                    Return False
                End If

                Dim newDistance As Double = CDbl(sValue)
                Dim valUnit As UnitsValue = GetUnitsValueFromLinearUnitType(settingsAmbient.Distance.Unit.Value)
                'If chains, ft = 1 chains * 66 ft * Chain (ft) Value from AutoCAD 2011
                Dim dConversionFactor As Double = UnitsConverter.GetConversionFactor(UnitsValue.Feet, valUnit) * 66
                ' In a meter drawing with the US-International setting, the per-chain factor is
                ' replaced as a whole, so 2 chains gives 40.2337 meters.
                If (settingsUnitZone.ImperialToMetricConversion = LinearConversionType.ConversionUSInternational) AndAlso (valUnit = UnitsValue.Meters) Then
                    'Different constant values in AutoCAD-our system and VBA-XML
                    'US Foot is the unit of distance measurement that is currently being used in our system whereas the XML/VBA gives international foot as conversion
                    dConversionFactor = 20.116840233680467
                End If
                ' Chain results go through the same display-precision rounding as the meter and
                ' foot results.
                Dim dDistance As Double = newDistance * dConversionFactor
                dblDistance = CDbl(dDistance.ToString(DialogBase.g_formatDist))
                Return True

            End If

            ' bHasNoTo is True when the upper-cased text contains the English "TO"; bHasTo is True
            ' when it contains the resource word. When both match, the English form is used for
            ' splitting and replacement.
            Dim bHasNoTo As Boolean = UCase(strCurDistance) Like "*TO*"
            Dim bHasTo As Boolean = UCase(strCurDistance) Like "*" + My.Resources.AECCTRT_STR_TO + "*"
            If bHasNoTo OrElse bHasTo Then
                strCurDistance = strCurDistance.Replace(" ", "")
                Dim aStr() As String
                If bHasNoTo Then
                    ' As in GetAngleFromString, splitting on the character array breaks the text
                    ' at each T and O. Only the first and last pieces give the point numbers.
                    aStr = UCase(strCurDistance).Split("TO".ToCharArray())
                Else
                    aStr = UCase(strCurDistance).Split(My.Resources.AECCTRT_STR_TO.ToCharArray())
                End If
                ' Fewer than two pieces jumps to InvalidString and returns False.
                If aStr.Length < 2 Then
                    GoTo InvalidString
                End If
                Dim strFirst As String = aStr(0)

                ' Trailing digits of the first piece and leading digits of the last piece are the
                ' two point numbers. "12TO15*2" gives 12 and 15.
                Dim i As Integer = strFirst.Length - 1
                While i >= 0 AndAlso IsNumeric(strFirst.Chars(i))
                    i = i - 1
                End While

                Dim sFirstPoint As String = Right(strFirst, strFirst.Length - i - 1)

                Dim strSecond As String = aStr(aStr.Length - 1)

                i = 0
                ' Scanning stops at the first non-digit, so in "15*2" the "*2" stays in the
                ' expression.
                While i < strSecond.Length AndAlso IsNumeric(strSecond.Chars(i))
                    i = i + 1
                End While

                Dim sSecondPoint As String = Left(strSecond, i)

                Dim ptFirst As New Point3d
                ' Both points are looked up even if the first is missing, so each failed lookup
                ' shows its own message.
                Dim bFound As Boolean = GetCogoPoint(sFirstPoint, ptFirst)
                Dim ptSecond As New Point3d
                Dim bFound1 As Boolean = GetCogoPoint(sSecondPoint, ptSecond)

                If bFound Then
                    If bFound1 Then

                        Dim ptFirst2d, ptSecond2d As Point2d

                        ' Projecting both points onto the XY plane makes the distance horizontal,
                        ' ignoring elevation.
                        ptFirst2d = ptFirst.Convert2d(xyz)
                        ptSecond2d = ptSecond.Convert2d(xyz)

                        Dim dTemp As String = UCase(strCurDistance)
                        If bHasNoTo Then
                            ' "12TO15" is replaced in the upper-cased, space-free text by the
                            ' measured distance in invariant culture. With a distance of 25.3,
                            ' "12TO15*2" becomes "25.3*2" and evaluates to 50.6.
                            dTemp = dTemp.Replace(sFirstPoint + "TO" + sSecondPoint, ptFirst2d.GetDistanceTo(ptSecond2d).ToString(System.Globalization.CultureInfo.InvariantCulture))
                        Else
                            dTemp = dTemp.Replace(sFirstPoint + My.Resources.AECCTRT_STR_TO + sSecondPoint, ptFirst2d.GetDistanceTo(ptSecond2d).ToString(System.Globalization.CultureInfo.InvariantCulture))
                        End If

                        Dim FM As New FloatMathApp

                        ' The expression is wrapped in parentheses unless it is already enclosed,
                        ' then evaluated. An exception during evaluation returns False.
                        If Not dTemp Like "(*)" Then
                            dTemp = "(" & dTemp & ")"
                        End If
                        Try
                            dblDistance = FM.EvalNumExpr(dTemp, 0, 0)
                        Catch
                            Return False
                        End Try

                        Return True
                    End If
                End If

                ' One or both points were not found.
                Return False

            End If

            ' Last resort: any other text is evaluated as an expression, so "100+25.5" becomes
            ' "(100+25.5)" and gives 125.5. Text the evaluator rejects returns False.
            Dim FMath As New FloatMathApp
            If Not strCurDistance Like "(*)" Then 'avoid the closed parenthesis
                strCurDistance = "(" & strCurDistance & ")"
            End If
            Try
                dblDistance = FMath.EvalNumExpr(strCurDistance, 0, 0)
            Catch
                Return False
            End Try
            Return True 'if has non value like +,-,

' Only the TO branch jumps here, when its split gives fewer than two pieces.
InvalidString:
            Return False
        Catch
            ' handle the exception...
            PrintError("GetDistance")
            Return False

        End Try

    End Function

    ' zoom window
    Public Shared Sub ZoomWin(ByVal ed As Editor, ByVal min As Point3d, ByVal max As Point3d)
        ' Sets the view to cover the XY box from min to max with a 10% margin; Z is ignored. From
        ' (0,0) to (100,50) the center is (50,25), the height 55 and the width 110. Any exception
        ' leaves the view unchanged.
        Try

            Dim ll As New Point2d(min.X, min.Y)
            Dim ur As New Point2d(max.X, max.Y)
            Dim view = New ViewTableRecord
            ' The center is the lower-left corner plus half the diagonal vector, which is the
            ' midpoint of the box.
            view.CenterPoint = ll + ((ur - ll) / 2)
            ' Height and width are each scaled by 1.1 so objects on the box edge are not clipped.
            view.Height = (ur.Y - ll.Y) * 1.1
            view.Width = (ur.X - ll.X) * 1.1
            ed.SetCurrentView(view)

        Catch

        End Try
    End Sub
    ' zoom center
    Public Shared Sub ZoomCenter(ByVal ed As Editor, ByVal center As Point2d, ByVal dHeight As Double)
        ' Centers the view on center with the given height. Any exception is ignored.
        Try

            Dim view = New ViewTableRecord
            view.CenterPoint = center
            view.Height = dHeight
            ed.SetCurrentView(view)

        Catch
        End Try
    End Sub

    ' Pan
    Public Shared Sub Pan(ByVal ed As Editor, ByVal cpt As Point2d)
        ' Moves the view center to cpt and keeps the current view height, so the zoom level does
        ' not change. Only AutoCAD runtime exceptions are caught; others reach the caller.
        Try
            Dim iHeight As Integer = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GraphicsManager.DeviceIndependentDisplaySize.Height

            ' The height is copied from the current view because a new ViewTableRecord does not
            ' carry it.
            Dim cv As ViewTableRecord = ed.GetCurrentView()
            Dim dHeight As Double
            dHeight = cv.Height

            Dim view = New ViewTableRecord
            view.CenterPoint = cpt
            view.Height = dHeight

            ed.SetCurrentView(view)
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' handle the exception...

        End Try
    End Sub

    Public Function SnapToPoint() As String
        ' Asks the user to pick a COGO point and returns its name, or its number when it has no
        ' name. Cancel gives "". Only AutoCAD runtime exceptions are caught.
        Dim strSnapPoint As String
        Dim strPointName As String = ""

        Try
            'snap to point and return pointname
            If Not PointSnap(vbLf + My.Resources.AECCTRT_STR_SELECT_COGO_POINT, strPointName) Then
                Return ""
            End If

            strSnapPoint = strPointName

            Return strSnapPoint

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            ' handle the exception...
            Return ""

        End Try
    End Function


    ' **************************************************************************************** '
    ' Function: SetLayer                                                                       '
    ' Description: Checks if the designated layer exists. If not, one is created for the      '
    '              drawing.                                                                    '
    ' Input params: - sLayer - layer to set                                                    '
    ' Output params: - layer id object for specified layer                                     '
    ' Return: Layer Id                                                                         '
    ' **************************************************************************************** '
    Public Shared Function SetLayer(ByVal sLayer As String) As ObjectId

        Try

            Dim doc As DocumentCollection = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager
            Dim ed As Editor = doc.MdiActiveDocument.Editor
            Dim db As Database = doc.MdiActiveDocument.Database
            Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager

            ' Returns the id of the named layer, adding a layer of that name when the table has
            ' none. An exception makes the function end without a Return and so give a default
            ' ObjectId.
            Using tr As Transaction = tm.StartTransaction()

                Dim lyrTbl As LayerTable
                ' The layer table is opened for reading first. The write upgrade happens only when
                ' a new layer is needed.
                lyrTbl = DirectCast(tm.GetObject(db.LayerTableId, OpenMode.ForRead, False), LayerTable)
                Dim allIds As ObjectIdCollection = New ObjectIdCollection()

                ' Has checks for the name before Item, so a missing layer gives ObjectId.Null
                ' instead of an exception. ObjectId.Null is not valid, which triggers creation.
                Dim lyrId As ObjectId = If(lyrTbl.Has(sLayer), lyrTbl.Item(sLayer), ObjectId.Null)
                If Not lyrId.IsValid Then
                    Dim lyrTblRec As LayerTableRecord = New LayerTableRecord()
                    ' Assign the layer a name
                    lyrTblRec.Name = sLayer
                    ' The table was opened for read, and Add needs write access, so the table is
                    ' upgraded just before adding.
                    lyrTbl.UpgradeOpen()
                    lyrId = lyrTbl.Add(lyrTblRec)
                    ' Registering the new record with the transaction lets it be saved on Commit,
                    ' or discarded if the transaction ends without one.
                    tr.AddNewlyCreatedDBObject(lyrTblRec, True)
                End If

                ' Commit runs for both found and created layers, so the returned id refers to a
                ' record that exists in the database.
                tr.Commit()
                Return lyrId
            End Using


        Catch
        End Try

    End Function

    Public Shared Function GetUnitsValueFromLinearUnitType(ByVal uFrom As LinearUnitType) As UnitsValue
        ' Maps a Civil LinearUnitType to the matching UnitsValue so UnitsConverter can compute
        ' factors. Any value not listed here keeps the Feet default.
        Dim uTo As UnitsValue = UnitsValue.Feet

        Select Case uFrom
            Case LinearUnitType.Kilometers
                uTo = UnitsValue.Kilometers

            Case LinearUnitType.Miles
                uTo = UnitsValue.Miles

            Case LinearUnitType.Meters
                uTo = UnitsValue.Meters

            Case LinearUnitType.Centimeters
                uTo = UnitsValue.Centimeters

            Case LinearUnitType.Yards
                uTo = UnitsValue.Yards

            Case LinearUnitType.Feet
                uTo = UnitsValue.Feet

            Case LinearUnitType.Inches
                uTo = UnitsValue.Inches

            Case LinearUnitType.Decimeters
                uTo = UnitsValue.Decimeters

            Case LinearUnitType.Millimeters
                uTo = UnitsValue.Millimeters

        End Select

        Return uTo
    End Function

    Public Shared Sub PrintError(ByVal err As String)

    End Sub

    Public Shared Sub OpenHelp(ByVal topic As String)

        ' Errors raised while opening help are ignored, so a missing topic does not interrupt the
        ' caller.
        Try
            Call Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(String.Empty, topic)

        Catch
        End Try


    End Sub


    ' **************************************************************************************** '
    ' Function: IsDMSAngle                                                                     '
    ' Description: This function returns true if string is a degree minute second angle        '
    ' Input params: - sText - string to check if dms format                                    '
    ' **************************************************************************************** '
    Public Shared Function IsDMSAngle(ByVal sText As String) As Boolean
        ' The patterns are the same ones DMS and OutFormatDirectionOrAngle use. "45", "45 30", "45
        ' 30 15.5", "-45 30", "45°30'15\"" and "45d30'" match. "45.5" does not, because no decimal
        ' degree part is allowed. Minutes and seconds are checked only for one or two digits, so
        ' "45 75" also matches.
        Dim strRegex1, strRegex2 As String
        strRegex1 = "^ *(\d+|-\d+)( *$| +\d\d? *$| +\d\d? +(\d\d?\.? *$|\d\d?\.\d* *$))"
        strRegex2 = "^ *(\d+|-\d+)(°|d)( *$| *\d\d?' *$| *\d\d?' *(\d\d?\.?"" *$|\d\d?\.\d*"" *$))"

        Dim angleformat1 As New Regex(strRegex1, RegexOptions.IgnoreCase)
        Dim angleformat2 As New Regex(strRegex2, RegexOptions.IgnoreCase)

        'Find match
        Dim flg1, flg2 As Boolean
        flg1 = angleformat1.IsMatch(sText)
        flg2 = angleformat2.IsMatch(sText)

        ' Either shape is enough. Callers that go on to parse the text must handle both.
        If flg1 OrElse flg2 Then
            Return True
        Else
            Return False
        End If

    End Function

    ' **************************************************************************************** '
    ' Function: IsDirection                                                                    '
    ' Description: This function returns true if string is a direction angle                   '
    ' Input params: - sAngle - string to check if dms format                                   '
    ' Return Values:                                                                           '
    '   N 15° E, N 15.32 E, N E, N 02 30 00 E, etc.                                            '
    ' **************************************************************************************** '
    Public Shared Function IsDirection(ByVal sAngle As String) As Boolean
        ' Matches text that starts with N or S, ends with E or W, contains TO, or starts with a
        ' digit and "..", in English or with the localized letters and word. Callers in this class
        ' pass trimmed, upper-cased text. "N 45 E", "2..45 30", "1TO2" and "45E" all return True.
        If sAngle Like "N*" OrElse sAngle Like "S*" OrElse sAngle Like "#..*" OrElse _
            sAngle Like "*TO*" OrElse sAngle Like "*E" OrElse sAngle Like "*W" _
            OrElse sAngle Like sLN + "*" OrElse sAngle Like sLS + "*" OrElse _
            sAngle Like "*" + My.Resources.AECCTRT_STR_TO + "*" OrElse sAngle Like "*" + sLE OrElse _
            sAngle Like "*" + sLW Then
            Return True
        End If

        Return False
    End Function

    ' **************************************************************************************** '
    ' Function: IsDeflectionAngle                                                              '
    ' Description: This function returns true if string is a deflection angle                  '
    ' Input params: - sText - string to check if deflection angle format                       '
    ' Return Values:                                                                           '
    '   L 15° 03' , R 15.01'                                                                   '
    ' **************************************************************************************** '
    Public Shared Function IsDeflectionAngle(ByVal sText As String) As Boolean
        ' Only the first character is tested, in either case: "L 15° 03'" and "r 15.01" return
        ' True. The rest of the text is not checked here.
        If sText Like "L*" OrElse sText Like "l*" OrElse sText Like "R*" OrElse sText Like "r*" Then
            Return True
        End If

        Return False
    End Function

    ' **************************************************************************************** '
    ' Function: GetOutputDirectionOrAngle                                                                    
    ' Description: Get value to output to cells                   
    ' Input params: - sText - string to check if deflection angle format                       
    ' Return Values:                                                                           
    '   L 15° 03' , R 15.01'                                                                   
    ' **************************************************************************************** '
    Public Shared Function GetOutputDirectionOrAngle(ByVal sText As String, ByVal doc As CivilDocument) As String
        ' Rewrites cell text into the drawing's angle or direction format and keeps its shape:
        ' letters, quadrant prefix, TO expression or deflection letter. No radian value is
        ' computed. When no branch applies, the original text is returned unchanged.
        Dim strOutput As String = sText

        ' All pattern tests below use the trimmed, upper-cased copy. strOutput keeps the original
        ' text for the unmatched case.
        Dim sTextUCase As String = UCase(sText.Trim)
        If IsDirection(sTextUCase) Then

            '1. Determine direction type
            Dim strDirection As String = ""
            Dim strType As String = ""
            Dim strText As String = ""
            ' A bare cardinal letter is returned upper-cased with nothing to format.
            If sTextUCase = "N" OrElse sTextUCase = sLN OrElse _
            sTextUCase = "S" OrElse sTextUCase = sLS OrElse _
            sTextUCase = "E" OrElse sTextUCase = sLE OrElse _
            sTextUCase = "W" OrElse sTextUCase = sLW Then
                'Check if angle is only a direction
                strOutput = sTextUCase

            ElseIf sTextUCase Like "N?*" OrElse sTextUCase Like sLN + "?*" Then

                ' The leading N is kept and put back around the formatted number.
                strDirection = Left(sTextUCase, 1)

                'Last character of direction
                Dim lastChar As String = Right(sTextUCase, 1)
                ' When the text ends in E or W, that letter is kept and both ends are stripped. "N
                ' 45.3015 E" leaves "45.3015".
                If lastChar = "E" OrElse lastChar = sLE OrElse _
                lastChar = "W" OrElse lastChar = sLW Then
                    strType = lastChar
                    strText = sTextUCase.Substring(1, sTextUCase.Length - 2).Trim
                Else
                    ' With no trailing letter, N gets E appended and S gets W appended, so "N45"
                    ' comes back as "N...E".
                    If sTextUCase Like "N?*" Then
                        strType = "E"
                    Else
                        strType = sLE
                    End If

                    strText = sTextUCase.Substring(1, sTextUCase.Length - 1).Trim
                End If

                'If DMS string, convert to Decimal
                If IsNumeric(strText) OrElse IsDMSAngle(strText) Then
                    ' Traced with a DMS direction format: "45.3015" goes to FormatToDecimalDMS and
                    ' becomes "45.301500", so the output is "N45.301500E" with the spaces removed.
                    strOutput = strDirection + OutFormatDirectionOrAngle(strText, doc, True) + strType
                End If
            ElseIf sTextUCase Like "S?*" OrElse sTextUCase Like sLS + "?*" Then

                ' The S branch mirrors the N branch above, except that the default trailing letter
                ' is W.
                strDirection = Left(sTextUCase, 1)

                'Last character of direction
                Dim lastchar As String = Right(sTextUCase, 1)
                If lastchar = "E" OrElse lastchar = sLE OrElse _
                lastchar = "W" OrElse lastchar = sLW Then
                    strType = lastchar
                    strText = sTextUCase.Substring(1, sTextUCase.Length - 2).Trim
                Else
                    If sTextUCase Like "S?*" Then
                        strType = "W"
                    Else
                        strType = sLW
                    End If

                    strText = sTextUCase.Substring(1, sTextUCase.Length - 1).Trim
                End If

                'If DMS string, convert to Decimal
                If IsNumeric(strText) OrElse IsDMSAngle(strText) Then
                    strOutput = strDirection + OutFormatDirectionOrAngle(strText, doc, True) + strType
                End If
            ElseIf sTextUCase Like "#..*" Then
                'If Spaced DMS, convert to Decimal
                strDirection = sTextUCase.Substring(0, 3)
                ' For "q..rest", the first three characters are kept as the prefix. "1..45 30"
                ' with a DMS direction format becomes "1.." + "45.300000".
                strText = sTextUCase.Substring(3, sTextUCase.Length - 3).Trim

                If IsNumeric(strText) OrElse IsDMSAngle(strText) Then
                    ' Only the text after the prefix is formatted, with the direction settings.
                    strOutput = strDirection + OutFormatDirectionOrAngle(strText, doc, True)
                End If
            ElseIf sTextUCase Like "*TO*" OrElse sTextUCase Like "*" + My.Resources.AECCTRT_STR_TO + "*" Then
                If Not sTextUCase Like "*TO*" Then
                    Dim sTO As String = My.Resources.AECCTRT_STR_TO
                End If

                'Bearing Angle + or - Deflection Angle
                Dim sSign As String
                Dim sPlusMinusArray() As String
                ' In a TO expression only the deflection after the first sign is reformatted, and
                ' the part before it is kept as typed (upper-cased). "1TO2+10" in a decimal-degree
                ' format stays "1TO2+10". With "-", the sign travels inside strText, so no
                ' separator is added when rebuilding.
                If sTextUCase Like "*+*" Then
                    'DEGREES ( N 12' E ) + ( + 30' )

                    'Get Sign
                    sPlusMinusArray = Split(sTextUCase, "+")
                    strDirection = sPlusMinusArray(0)
                    strText = sPlusMinusArray(1).Trim

                ElseIf sTextUCase Like "*-*" Then
                    'DEGREES ( N 12' E ) - ( - 30' )
                    'Get Sign
                    sPlusMinusArray = Split(sTextUCase, "-")
                    strDirection = sPlusMinusArray(0)
                    ' The minus sign is put back in front of the deflection text so that
                    ' formatting keeps it negative.
                    strText = "-" + sPlusMinusArray(1).Trim
                Else
                    ' With no sign the upper-cased text is returned. strText stays empty and fails
                    ' the numeric and DMS tests below.
                    strOutput = sTextUCase
                End If

                ' A deflection that is neither numeric nor DMS leaves strOutput as the original
                ' text.
                If IsNumeric(strText) OrElse IsDMSAngle(strText) Then
                    If sTextUCase Like "*+*" Then
                        'plus case
                        strOutput = strDirection + "+" + OutFormatDirectionOrAngle(strText, doc, True)
                    ElseIf sTextUCase Like "*-*" Then
                        ' The "-" case needs no extra sign because strText already starts with
                        ' "-".
                        strOutput = strDirection + OutFormatDirectionOrAngle(strText, doc, True)
                    End If
                End If
            End If
        ElseIf IsNumeric(sTextUCase) OrElse IsDMSAngle(sTextUCase) Then
            ' A plain angle uses the angle settings rather than the direction settings.
            strOutput = OutFormatDirectionOrAngle(sTextUCase, doc, False)


        ElseIf IsDeflectionAngle(sTextUCase) Then
            ' The L or R letter is kept and only the rest is formatted. "R 10 30" becomes "R"
            ' followed by the formatted "10 30".
            Dim strSign As String = Left(sTextUCase, 1)
            Dim strText As String = sTextUCase.Substring(1, sTextUCase.Length - 1).Trim
            If IsNumeric(strText) OrElse IsDMSAngle(strText) Then
                strOutput = strSign + OutFormatDirectionOrAngle(strText, doc, False)
            End If
        End If

        ' The text comes back unchanged when the input matched none of the shapes or its numeric
        ' part did not qualify.
        Return strOutput

    End Function

    ' **************************************************************************************** '
    ' Function: GetStandardDMS
    ' Description: To give the dms format in following order (they are string format)
    '       deg, min, sec, min/sec
    '       Example:
    '           - "1" , "22" , "1", "00" 
    '           - "1" , "22" , "1", "01" 
    ' Input params:    
    '   sDegree, sMinutes,sSeconds,mmss"
    '   - String, Represent the degree, minute, second, minute/second  
    ' Return Value: 
    '   "return degree, minute, second, min/sec as ref" 
    '   - "1" , "22" , "1", "00" 
    '   - "1" , "22" , "1", "01"
    ' **************************************************************************************** '
    Public Shared Function GetStandardDMS(ByVal sDegrees As String, ByVal sMinutes As String, ByVal sSeconds As String, ByRef dd As String, ByRef mm As String, ByRef ss As String, ByRef mmss As String) As Boolean
        'Decimal value on minute as seconds
        If sSeconds = "" Then
            ' Normalizes degree, minute and second text into two-digit minutes and seconds plus
            ' the fractional seconds digits in mmss, carrying overflow upward. ("10","75","90.25")
            ' gives dd "11", mm "16", ss "30", mmss "25". Empty parts become "0" or "00".
            ' Non-numeric parts make Double.Parse throw, and there is no Try here.
            ss = "00"
            mmss = "00"
        ElseIf sSeconds Like "*.*" Then
            ' decimal values on seconds
            Dim aSecondValues() As String
            ' Split on "." takes the whole seconds and the digits after the point as typed.
            ' "15.125" keeps mmss "125", and only one- or two-digit values are padded later.
            aSecondValues = Split(sSeconds, ".")
            ss = aSecondValues(0)
            mmss = aSecondValues(1)
        Else
            ss = sSeconds
            mmss = "00"
        End If

        ' Seconds of 60 or more are carried into minutes. 90 seconds gives 1 minute carried and 30
        ' seconds left.
        If Double.Parse(ss) >= 60.0 Then

            Dim newmin As Double = Math.Floor(Double.Parse(ss) / 60.0)
            ss = (Double.Parse(ss) - (newmin * 60.0)).ToString()
            If sMinutes <> "" Then
                mm = (Double.Parse(sMinutes) + newmin).ToString()

            Else
                mm = newmin.ToString()

            End If
        Else
            If sMinutes <> "" Then
                mm = sMinutes
            Else
                mm = "00"
            End If

        End If

        ' Minutes of 60 or more are carried into degrees the same way, after the seconds carry has
        ' been added. 76 minutes gives 1 degree and 16 minutes.
        If Double.Parse(mm) >= 60.0 Then

            Dim newdeg As Double = Math.Floor(Double.Parse(mm) / 60.0)
            mm = (Double.Parse(mm) - (newdeg * 60.0)).ToString()
            If sDegrees <> "" Then
                dd = (Double.Parse(sDegrees) + newdeg).ToString()

            Else
                dd = newdeg.ToString()

            End If

        Else
            If sDegrees <> "" Then
                dd = sDegrees
            Else
                dd = "0"
            End If

        End If

        ' Degrees are brought into the open range (-360, 360) by whole turns. 725 becomes 5, and
        ' -370 becomes -10.
        While Double.Parse(dd) >= 360.0
            dd = (Double.Parse(dd) - 360.0).ToString()
        End While

        While Double.Parse(dd) <= -360.0
            dd = (Double.Parse(dd) + 360.0).ToString()
        End While

        'check length of dms
        If mm.Length = 1 Then
            ' One-digit minutes and seconds get a leading zero, so the packed and marked outputs
            ' keep fixed widths.
            mm = "0" & mm
        End If
        If ss.Length = 1 Then
            ss = "0" & ss
        End If
        ' The fraction digits are padded to at least two, which fills the ".mmss" part of
        ' ConvertDMSToDMS.
        If mmss.Length = 0 Then
            mmss = "00"
        ElseIf mmss.Length = 1 Then
            mmss = "0" & mmss
        End If

        Return True
    End Function

    ' **************************************************************************************** '
    ' Function: ConvertDMSToDecimal
    ' Description: To give the Decimal format for parameters
    ' Input params: - sDegree, sMinutes,sSeconds"
    '             - String, Represent the degree, minute, second 
    ' Return Value: - decimal degrees as string
    ' **************************************************************************************** '
    Public Shared Function ConvertDMSToDecimal(ByVal sDegrees As String, ByVal sMinutes As String, ByVal sSeconds As String) As String
        ' Sums the parts into decimal degrees. ("45","30","36") gives 45 + 0.5 + 0.01 = 45.51.
        ' Empty parts count as 0.
        Dim decimalDeg As Double = 0.0
        Dim decimalMin As Double = 0.0
        Dim decimalSec As Double = 0.0
        If sDegrees <> "" Then
            decimalDeg = Double.Parse(sDegrees)
        End If
        If sMinutes <> "" Then
            decimalMin = Double.Parse(sMinutes)
        End If
        If sSeconds <> "" Then
            decimalSec = Double.Parse(sSeconds)
        End If
        ' The sum is wrapped into (-360, 360), and ToString uses the current culture's decimal
        ' separator.
        Dim newAngle As Double = decimalDeg + decimalMin / 60.0 + decimalSec / 3600.0
        ' Whole turns are removed in a loop, so very large inputs take many iterations.
        While newAngle >= 360.0
            newAngle -= 360.0
        End While
        While newAngle <= -360.0
            newAngle += 360.0
        End While
        Return newAngle.ToString
    End Function

    ' **************************************************************************************** '
    ' Function: ConvertDMSToDecimalDMS
    ' Description: To give the Decimal DMS format for parameters
    ' Input params: - sDegree, sMinutes,sSeconds"
    '             - String, Represent the degree, minute, second 
    ' Return Value: - d-mmss
    ' **************************************************************************************** '
    Public Shared Function ConvertDMSToDecimalDMS(ByVal sDegrees As String, ByVal sMinutes As String, ByVal sSeconds As String) As String
        ' Packs the normalized parts as d.mmss followed by the fraction digits. ("45","30","15")
        ' gives "45.301500", which is the packed form that DMS reads back for the DMS formats.
        Dim dd, mm, ss, mmss As String
        dd = ""
        mm = ""
        ss = ""
        mmss = ""
        ' The Boolean result is not checked. GetStandardDMS always returns True, and bad numbers
        ' surface as exceptions instead.
        GetStandardDMS(sDegrees, sMinutes, sSeconds, dd, mm, ss, mmss)

        ' Minutes, seconds and fraction are joined without separators, which only works because
        ' GetStandardDMS pads each to at least two digits.
        Return dd + "." + mm + ss + mmss
    End Function

    ' **************************************************************************************** '
    ' Function: ConvertDMSToDMS
    ' Description: To give the DMS format for parameters
    ' Input params: - sDegree, sMinutes,sSeconds"
    '             - String, Represent the degree, minute, second 
    ' Return Value: - --°--'--.--"
    ' **************************************************************************************** '
    Public Shared Function ConvertDMSToDMS(ByVal sDegrees As String, ByVal sMinutes As String, ByVal sSeconds As String) As String
        ' Marked form: ("45","30","15") gives "45°30'15.00\"".
        Dim dd, mm, ss, mmss As String
        dd = ""
        mm = ""
        ss = ""
        mmss = ""
        GetStandardDMS(sDegrees, sMinutes, sSeconds, dd, mm, ss, mmss)

        ' The seconds always show a decimal part because mmss is at least "00".
        Return dd + "°" + mm + "'" + ss + "." + mmss + """"
    End Function

    ' **************************************************************************************** '
    ' Function: ConvertDMSToSpacedDMS
    ' Description: To give the Spaced DMS format for parameters
    ' Input params: - sDegree, sMinutes,sSeconds"
    '             - String, Represent the degree, minute, second 
    ' Return Value: - --° --' --.--"
    ' **************************************************************************************** '
    Public Shared Function ConvertDMSToSpacedDMS(ByVal sDegrees As String, ByVal sMinutes As String, ByVal sSeconds As String) As String
        ' Same as ConvertDMSToDMS with a space after each mark: "45° 30' 15.00\"".
        Dim dd, mm, ss, mmss As String
        dd = ""
        mm = ""
        ss = ""
        mmss = ""
        GetStandardDMS(sDegrees, sMinutes, sSeconds, dd, mm, ss, mmss)

        ' The spaced form separates degrees, minutes and seconds with a space after each mark.
        Return dd + "° " + mm + "' " + ss + "." + mmss + """"
    End Function

    ' **************************************************************************************** '
    ' Function: ConvertDMSToRadian 
    ' Description: To give the Radian format for parameters
    ' Input params: - sDegree, sMinutes,sSeconds"
    '             - String, Represent the degree, minute, second 
    ' Return Value: - xx radian as string
    ' **************************************************************************************** '
    Public Shared Function ConvertDMSToRadian(ByVal sDegrees As String, ByVal sMinutes As String, ByVal sSeconds As String) As String
        ' Converts the parts to radians and wraps into (-2π, 2π). (90, 0, 0) gives π/2, about
        ' 1.5708.
        Dim decimalDeg As Double = 0.0
        Dim decimalMin As Double = 0.0
        Dim decimalSec As Double = 0.0
        If sDegrees <> "" Then
            decimalDeg = Double.Parse(sDegrees)
        End If
        If sMinutes <> "" Then
            decimalMin = Double.Parse(sMinutes)
        End If
        If sSeconds <> "" Then
            decimalSec = Double.Parse(sSeconds)
        End If
        ' Degrees are summed first and then multiplied by π/180, so the minutes and seconds scale
        ' the same way as the degrees.
        Dim newAngle As Double = (decimalDeg + decimalMin / 60.0 + decimalSec / 3600.0) * Math.PI / 180
        While newAngle >= Math.PI * 2.0
            newAngle -= Math.PI * 2.0
        End While
        While newAngle <= -Math.PI * 2.0
            newAngle += Math.PI * 2.0
        End While
        Return newAngle.ToString
    End Function

    ' **************************************************************************************** '
    ' Function: ConvertDMSToGrad 
    ' Description: To give the Grad format for parameters
    ' Input params: - sDegree, sMinutes,sSeconds"
    '             - String, Represent the degree, minute, second 
    ' Return Value: - xx grad as string
    ' **************************************************************************************** '
    Public Shared Function ConvertDMSToGrad(ByVal sDegrees As String, ByVal sMinutes As String, ByVal sSeconds As String) As String
        ' Converts the parts to grads by ×100/90 and wraps into (-400, 400). 90° gives 100, and
        ' 45°30' gives 50.5556.
        Dim decimalDeg As Double = 0.0
        Dim decimalMin As Double = 0.0
        Dim decimalSec As Double = 0.0
        If sDegrees <> "" Then
            decimalDeg = Double.Parse(sDegrees)
        End If
        If sMinutes <> "" Then
            decimalMin = Double.Parse(sMinutes)
        End If
        If sSeconds <> "" Then
            decimalSec = Double.Parse(sSeconds)
        End If
        ' 100/90 grads per degree, since a right angle is 100 grads.
        Dim newAngle As Double = (decimalDeg + decimalMin / 60.0 + decimalSec / 3600.0) * 100.0 / 90.0
        While newAngle >= 400
            newAngle -= 400
        End While
        While newAngle <= -400
            newAngle += 400
        End While
        Return newAngle.ToString
    End Function

    ' **************************************************************************************** '
    ' Function:  GetDMSFromString
    ' Description: To give the dms format in following order (they are string format)
    '       deg, min, sec, min/sec
    '       Example:
    '           - "1" , "22" , "1", "00" 
    '           - "1" , "22" , "1", "01" 
    ' Input params:    - sInputAngle - Format could be in any format
    ' Return Value:  
    '   - "1" , "22" , "1", "00" 
    '   - "1" , "22" , "1", "01" 
    ' **************************************************************************************** '
    Public Shared Function GetDMSFromString(ByVal sInputAngle As String, ByRef dd As String, ByRef mm As String, ByRef ss As String, ByRef mmss As String) As Boolean

        ' Reads packed d.mmss text into parts. After the point, the first two digits are minutes,
        ' the next two seconds and the next two fraction. A short tail gets a trailing zero, so
        ' "45.3" means 30 minutes. Digits beyond six are dropped. Empty text gives zero, and
        ' non-numeric text makes Double.Parse throw.
        If sInputAngle = "" Then
            dd = "0"
            mm = "00"
            ss = "00"
            mmss = "00"
        ElseIf sInputAngle Like "*.*" Then
            ' decimal values on seconds
            Dim aDMS() As String
            ' Only the first two pieces of the split are used, so a second point and whatever
            ' follows it are ignored.
            aDMS = Split(sInputAngle, ".")

            If aDMS(0) <> "" Then
                dd = aDMS(0)
            Else
                dd = "0"
            End If
            ' The length of the digits after the point decides how they are shared out. "45.30155"
            ' has five digits and gives mm "30", ss "15", mmss "50".
            If aDMS(1).Length = 0 Then
                mm = "00"
                ss = "00"
                mmss = "00"
            ElseIf aDMS(1).Length = 1 Then
                mm = aDMS(1) & "0"
                ss = "00"
                mmss = "00"
            ElseIf aDMS(1).Length = 2 Then
                mm = aDMS(1)
                ss = "00"
                mmss = "00"
            ElseIf aDMS(1).Length = 3 Then
                ' Three digits: "45.301" gives 30 minutes and "1" padded to "10" seconds, because
                ' the digits are read left-aligned.
                mm = Left(aDMS(1), 2)
                ss = aDMS(1).Substring(2, 1) & "0"
                mmss = "00"
            ElseIf aDMS(1).Length = 4 Then
                mm = Left(aDMS(1), 2)
                ss = aDMS(1).Substring(2, 2)
                mmss = "00"
            ElseIf aDMS(1).Length = 5 Then
                mm = Left(aDMS(1), 2)
                ss = aDMS(1).Substring(2, 2)
                mmss = aDMS(1).Substring(4, 1) & "0"
            ElseIf aDMS(1).Length > 5 Then
                ' Six or more digits: the first six are used as mm, ss and mmss, and the rest are
                ' dropped.
                mm = Left(aDMS(1), 2)
                ss = aDMS(1).Substring(2, 2)
                mmss = aDMS(1).Substring(4, 2)
            End If
        Else
            dd = sInputAngle
            mm = "00"
            ss = "00"
            mmss = "00"
        End If

        ' Carries work as in GetStandardDMS. "10.7590" reads mm 75 and ss 90. The seconds carry
        ' gives mm 76 and ss 30, then the minutes carry gives dd 11 and mm 16.
        If Double.Parse(ss) >= 60.0 Then

            Dim newmin As Double = Math.Floor(Double.Parse(ss) / 60.0)
            ss = (Double.Parse(ss) - (newmin * 60.0)).ToString
            mm = (Double.Parse(mm) + newmin).ToString

        End If

        If Double.Parse(mm) >= 60.0 Then

            Dim newdeg As Double = Math.Floor(Double.Parse(mm) / 60.0)
            mm = (Double.Parse(mm) - (newdeg * 60.0)).ToString
            dd = (Double.Parse(dd) + newdeg).ToString

        End If

        ' Degrees are wrapped into (-360, 360) by whole turns, the same as in GetStandardDMS.
        While Double.Parse(dd) >= 360.0
            dd = (Double.Parse(dd) - 360.0).ToString()
        End While

        While Double.Parse(dd) <= -360.0
            dd = (Double.Parse(dd) + 360.0).ToString()
        End While

        'check length of dms
        If mm.Length = 1 Then
            mm = "0" & mm
        End If
        If ss.Length = 1 Then
            ss = "0" & ss
        End If
        If mmss.Length = 0 Then
            mmss = "00"
        ElseIf mmss.Length = 1 Then
            mmss = "0" & mmss
        End If

        Return True
    End Function

    ' **************************************************************************************** '
    ' Function: FormatToDecimalDMS
    ' Description: To give the standard dms format in following order (they are string format)
    '       deg, min, sec, min/sec
    '       Example:
    '           - "1" , "22" , "1", "00" 
    '           - "1" , "22" , "1", "01" 
    ' Input params:    - sInputAngle - Format could be in any format
    ' Return Value:  "return dms format(as string): d-mmss" 
    '       Example:
    '           - "1" , "22" , "1", "00" as "1.22100" 
    '           - "1" , "22" , "1", "01" as "1.22101"
    ' **************************************************************************************** '
    Public Shared Function FormatToDecimalDMS(ByVal sInputAngle As String) As String
        ' Re-emits packed d.mmss text in normalized form. "45.3" gives "45.300000", and "10.7590"
        ' gives "11.163000".
        Dim dd, mm, ss, mmss As String
        dd = ""
        mm = ""
        ss = ""
        mmss = ""
        GetDMSFromString(sInputAngle, dd, mm, ss, mmss)

        ' The result has the same layout as ConvertDMSToDecimalDMS, so both input kinds format
        ' alike.
        Return dd + "." + mm + ss + mmss
    End Function
    ' Function: FormatToDMS
    ' Description: To give the standard dms format in following order (they are string format)
    '       deg, min, sec, min/sec
    '       Example:
    '           - "1" , "22" , "1", "00" 
    '           - "1" , "22" , "1", "01" 
    ' Input params:    
    '   - sInputAngle - Format could be in any format
    ' Return Value: 
    '   - "return dms format(as string):  --°--'--.--""" 
    ' **************************************************************************************** '
    Public Shared Function FormatToDMS(ByVal sInputAngle As String) As String
        ' Marked form of packed input: "45.3015" gives "45°30'15.00\"".
        Dim dd, mm, ss, mmss As String
        dd = ""
        mm = ""
        ss = ""
        mmss = ""
        GetDMSFromString(sInputAngle, dd, mm, ss, mmss)

        ' The fraction digits always follow the seconds after a point.
        Return dd + "°" + mm + "'" + ss + "." + mmss + """"
    End Function

    ' **************************************************************************************** '
    ' Function: FormatToSpacedDMS
    ' Description: To give the standard spaced dms format in following order (they are string format)
    '       deg, min, sec, min/sec
    '       Example:
    '           - "1" , "22" , "1", "00" 
    '           - "1" , "22" , "1", "01" 
    ' Input params:    - sInputAngle - Format could be in any format
    ' Return Value:  "return dms format(as string): --° --' --.--""" 
    ' **************************************************************************************** '
    Public Shared Function FormatToSpacedDMS(ByVal sInputAngle As String) As String
        ' Spaced marked form of packed input: "45.3015" gives "45° 30' 15.00\"".
        Dim dd, mm, ss, mmss As String
        dd = ""
        mm = ""
        ss = ""
        mmss = ""
        GetDMSFromString(sInputAngle, dd, mm, ss, mmss)

        Return dd + "° " + mm + "' " + ss + "." + mmss + """"
    End Function

    ' **************************************************************************************** '
    ' Function: OutFormatDirectionOrAngle
    ' Description: 
    '   Formats an angle string according to the drawing's angle or direction settings
    ' Input params:    - sInputAngle - Format could be in any format
    '                  - doc - civil document with the ambient settings
    '                  - IsDirection - True to use the direction settings
    ' Return Value:  formatted angle string
    ' **************************************************************************************** '
    Public Shared Function OutFormatDirectionOrAngle(ByVal sInputAngle As String, ByVal doc As CivilDocument, ByVal IsDirection As Boolean) As String

        ' Reshapes angle text to the drawing's unit and format without converting to radians. The
        ' direction settings are used when IsDirection is True. A plain number is decimal degrees
        ' for the decimal format, packed d.mmss for the DMS formats, and a value already in the
        ' drawing unit for radians or grads, which is only wrapped into range.
        Dim unitAngle As AngleUnitType = doc.Settings.DrawingSettings.AmbientSettings.Angle.Unit.Value
        Dim angleFormat As AngleFormatType = doc.Settings.DrawingSettings.AmbientSettings.Angle.Format.Value
        'check direction
        If IsDirection Then
            unitAngle = doc.Settings.DrawingSettings.AmbientSettings.Direction.Unit.Value
            angleFormat = doc.Settings.DrawingSettings.AmbientSettings.Direction.Format.Value
        End If

        Dim strNewAngle As String = ""

        'Check if string is numeric
        If IsNumeric(sInputAngle) Then
            'decimal degree
            'Convert string to double
            If unitAngle = AngleUnitType.DecimalDegrees Then
                ' In the decimal-degree format the number is only wrapped. 370 becomes "10".
                If angleFormat = AngleFormatType.DecimalDegrees Then

                    ' Each step parses and re-formats the text, so the value is re-read from text
                    ' one turn at a time. 725 goes to 365 and then to 5.
                    While Double.Parse(sInputAngle) >= 360
                        sInputAngle = (Double.Parse(sInputAngle) - 360).ToString
                    End While

                    While Double.Parse(sInputAngle) <= -360
                        sInputAngle = (Double.Parse(sInputAngle) + 360).ToString
                    End While

                    strNewAngle = sInputAngle

                ElseIf angleFormat = AngleFormatType.DegreesMinutesSeconds Then
                    ' In the DMS formats a number is taken as packed d.mmss and rebuilt in the
                    ' chosen layout: packed, marked, or spaced and marked.
                    strNewAngle = FormatToDecimalDMS(sInputAngle)


                ElseIf angleFormat = AngleFormatType.DMSNESNWSE Then
                    strNewAngle = FormatToDMS(sInputAngle)

                ElseIf angleFormat = AngleFormatType.DegreeMinMinute Then
                    strNewAngle = FormatToSpacedDMS(sInputAngle)

                End If

            ElseIf unitAngle = AngleUnitType.Radians Then
                ' Radian values are wrapped by 2π. 7 becomes about 0.7168.
                While Double.Parse(sInputAngle) >= 2.0 * Math.PI
                    sInputAngle = (Double.Parse(sInputAngle) - 2.0 * Math.PI).ToString
                End While

                While Double.Parse(sInputAngle) <= -2.0 * Math.PI
                    sInputAngle = (Double.Parse(sInputAngle) + 2.0 * Math.PI).ToString
                End While

                strNewAngle = sInputAngle

            ElseIf unitAngle = AngleUnitType.Gradians Then
                ' Grad values are wrapped by 400. 450 becomes 50.
                While Double.Parse(sInputAngle) >= 400
                    sInputAngle = (Double.Parse(sInputAngle) - 400).ToString
                End While

                While Double.Parse(sInputAngle) <= -400
                    sInputAngle = (Double.Parse(sInputAngle) + 400).ToString
                End While

                strNewAngle = sInputAngle

            End If

        ElseIf IsDMSAngle(sInputAngle) Then
            Dim strRegex1, strRegex2 As String

            ' DMS text is split into parts the same way DMS does: marks become spaces, spaces are
            ' collapsed, and the result is split. The parts are then rebuilt with the ConvertDMSTo
            ' helpers.
            strRegex1 = "^ *(\d+|-\d+)( *$| +\d\d? *$| +\d\d? +(\d\d?\.? *$|\d\d?\.\d* *$))"

            'regular expression for dms angle format
            strRegex2 = "^ *(\d+|-\d+)(°|d)( *$| *\d\d?' *$| *\d\d?' *(\d\d?\.?"" *$|\d\d?\.\d*"" *$))"

            Dim angleformat1 As New Regex(strRegex1, RegexOptions.IgnoreCase)
            Dim angleformat2 As New Regex(strRegex2, RegexOptions.IgnoreCase)

            'find match for first format degree, minute, second must have a space in between
            Dim flg1, flg2 As Boolean

            flg1 = angleformat1.IsMatch(sInputAngle)

            flg2 = angleformat2.IsMatch(sInputAngle)


            ' Marked input such as "45°30'15\"" becomes "45 30 15" before splitting.
            If flg2 Then
                'replace '°" with empty space (#° #' ####")
                sInputAngle = sInputAngle.Replace("°", " ")
                sInputAngle = sInputAngle.Replace("D", " ")
                sInputAngle = sInputAngle.Replace("d", " ")
                sInputAngle = sInputAngle.Replace("'", " ")
                sInputAngle = sInputAngle.Replace("""", " ")
            End If

            'replace double spaces with single space
            While (sInputAngle Like "*  *")
                sInputAngle = sInputAngle.Replace("  ", " ")
                'loop until there is only a single space between the digits

            End While

            sInputAngle = sInputAngle.Trim

            'Split angle using the space and validate each type
            Dim sAngles() As String = Split(sInputAngle, " ")


            'dms angle
            Dim dd As String = ""
            Dim mm As String = ""
            Dim ss As String = ""

            ' One to three parts fill dd, mm and ss, and missing parts stay empty. The helpers
            ' treat an empty part as zero.
            Select Case UBound(sAngles)
                Case 0
                    dd = sAngles(0)
                Case 1
                    dd = sAngles(0)
                    mm = sAngles(1)
                Case 2
                    dd = sAngles(0)
                    mm = sAngles(1)
                    ss = sAngles(2)
            End Select

            ' The decimal format gives decimal degrees. The other formats give packed, marked or
            ' spaced output: "45 30 15" with DMSNESNWSE gives "45°30'15.00\"". Radian and grad
            ' drawings get a true unit conversion here, unlike plain numbers.
            If unitAngle = AngleUnitType.DecimalDegrees Then
                If angleFormat = AngleFormatType.DecimalDegrees Then

                    strNewAngle = ConvertDMSToDecimal(dd, mm, ss)
                ElseIf angleFormat = AngleFormatType.DegreesMinutesSeconds Then
                    strNewAngle = ConvertDMSToDecimalDMS(dd, mm, ss)
                ElseIf angleFormat = AngleFormatType.DMSNESNWSE Then
                    strNewAngle = ConvertDMSToDMS(dd, mm, ss)
                ElseIf angleFormat = AngleFormatType.DegreeMinMinute Then
                    strNewAngle = ConvertDMSToSpacedDMS(dd, mm, ss)
                End If

            ElseIf unitAngle = AngleUnitType.Radians Then
                strNewAngle = ConvertDMSToRadian(dd, mm, ss)

            ElseIf unitAngle = AngleUnitType.Gradians Then
                strNewAngle = ConvertDMSToGrad(dd, mm, ss)
            End If
        End If

        ' Returns "" when the unit and format pair is not listed, or when the text is neither
        ' numeric nor DMS.
        Return strNewAngle

    End Function
End Class
