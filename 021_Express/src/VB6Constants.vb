' Supplies unit support for the program: VB6-valued constants, an axis-rescaling helper, and a
' family of value structures that convert between English and SI units. Each converter structure
' stores its value in English units and applies a factor chosen by a shared unit type, so one
' switch changes how every instance reads and writes. UnitConvertersManager.IsSI flips those
' shared types together. The velocity and intensity structures have no type of their own and
' follow the length converters instead. CoordinateConverter turns an English axis into a start,
' increment and tick count that fall on round numbers in the converted unit.
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic

''' <summary>
''' VB6 constant values are kept under their old names as module-level variables rather than Const,
''' so an assignment anywhere changes them for every user.
''' </summary>
Module VB6Constants

    'Desired Unit Constants
    Public vbUser As Integer = 0 '0- User-defined
    Public vbTwips As Integer = 1 '1- Default. Equivalent to 1/1440th of an inch. Also used for the smallest printer resolution available. Provides a device-independent unit of measurement.
    Public vbPoints As Integer = 2 '2-Printer's point=1/72th of an inch height
    Public vbPixels As Integer = 3 '3-The smallest unit of resolution offered by the screen and varies with screen resolutions.
    Public vbCharacters As Integer = 4 '4
    Public vbInches As Integer = 5 '5-Inches
    Public vbMillimeters As Integer = 6 '6
    Public vbCentimeters As Integer = 7 '7
    Public vbHimetric As Integer = 8 '8
    Public vbContainerPosition As Integer = 9 '9
    Public vbContainerSize As Integer = 10 '10

    'System Color Constants
    Public vbBlack As Integer = &H0
    ''' <summary>
    ''' Colours use VB6 byte order, with red in the low byte and blue in the third, so vbRed is
    ''' &amp;HFF and vbBlue is &amp;HFF0000.
    ''' </summary>
    Public vbRed As Integer = &HFF
    Public vbGreen As Integer = &HFF00
    Public vbYellow As Integer = &HFFFF
    Public vbBlue As Integer = &HFF0000
    Public vbMagenta As Integer = &HFF00FF
    Public vbCyan As Integer = &HFFFF00
    Public vbWhite As Integer = &HFFFFFF
    ''' <summary>
    ''' System colours set the top bit and carry a system colour index in the low byte; as VB.NET
    ''' Integer literals they are negative, so &amp;H80000000 is -2147483648.
    ''' </summary>
    Public vbScrollBars As Integer = &H80000000
    Public vbDesktop As Integer = &H80000001
    Public vbActiveTitleBar As Integer = &H80000002
    Public vbInactiveTitleBar As Integer = &H80000003
    Public vbMenuBar As Integer = &H80000004
    Public vbWindowBackground As Integer = &H80000005
    Public vbWindowFrame As Integer = &H80000006
    Public vbMenuText As Integer = &H80000007
    Public vbWindowText As Integer = &H80000008
    Public vbTitleBarText As Integer = &H80000009
    Public vbActiveBorder As Integer = &H8000000A
    Public vbInactiveBorder As Integer = &H8000000B
    Public vbApplicationWorkspace As Integer = &H8000000C
    Public vbHighlight As Integer = &H8000000D
    Public vbHighlightText As Integer = &H8000000E
    Public vbButtonFace As Integer = &H8000000F
    Public vbButtonShadow As Integer = &H80000010
    Public vbGrayText As Integer = &H80000011
    Public vbButtonText As Integer = &H80000012
    Public vbInactiveCaptionText As Integer = &H80000013
    Public vb3DHighlight As Integer = &H80000014
    Public vb3DDKShadow As Integer = &H80000015
    Public vb3DLight As Integer = &H80000016
    ''' <summary>
    ''' vb3DFace and vb3Dshadow repeat the values of vbButtonFace and vbButtonShadow.
    ''' </summary>
    Public vb3DFace As Integer = &H8000000F
    Public vb3Dshadow As Integer = &H80000010
    Public vbInfoText As Integer = &H80000017
    Public vbInfoBackground As Integer = &H80000018
    ''' <summary>
    ''' Fill style and line pattern values, numbered 0 to 7.
    ''' </summary>
    Public VbFSSolid As Integer = 0 '=0
    Public VbFSTransparent As Integer = 1 '=1
    Public VbHorizontalLine As Integer = 2 '=2
    Public VbVerticalLine As Integer = 3 '=3
    Public VbUpwardDiagonal As Integer = 4 '=4
    Public VbDownwardDiagonal As Integer = 5 '=5
    Public VbCross As Integer = 6 '=6
    Public VbDiagonalCross As Integer = 7 '=7

End Module

    ''' <summary>
    ''' Rescales axis tick settings given in English units so that, once multiplied by factor, the
    ''' increment lands on a round value and the start on a multiple of its power of ten. All
    ''' results come back in the original units.
    ''' </summary>
    Public Class CoordinateConverter

        Private m_factor As Single = 0
        Private m_startValue As Single = 0
        Private m_increment As Single = 0
        Private m_numOfTicks As UShort = 0

        Public Sub New(ByVal factor As Single, ByVal startValue As Single, ByVal increment As Single, ByVal numOfTicks As UShort)
            m_factor = factor
            m_startValue = startValue
            m_increment = increment
            m_numOfTicks = numOfTicks
        End Sub

        Public ReadOnly Property NewStartValue() As Single
            Get
                ' With a factor of 1 the start is returned untouched. Otherwise it is floored in
                ' converted units: start 3 in, increment 2 in and factor 2.54 give 7.62 cm,
                ' floored at the 10^0 place to 7, then 7 / 2.54 ≈ 2.756 in.
                If IsEng(m_factor) Then Return m_startValue
                Return ConvertGridStartValue(m_startValue * m_factor, m_increment * m_factor) / m_factor
            End Get
        End Property
        Public ReadOnly Property NewIncrement() As Single
            Get
                If IsEng(m_factor) Then Return m_increment
                ' Rounds the converted increment and divides it back: 2 in × 2.54 = 5.08 cm rounds
                ' to 5, returned as 5 / 2.54 ≈ 1.9685 in.
                Return Me.Convert(m_increment * m_factor) / m_factor
            End Get
        End Property
        Public ReadOnly Property NewNumOfTicks() As UShort
            Get
                If IsEng(m_factor) Then Return m_numOfTicks
                ' Covers the span from the new start to the old axis end with the new increment,
                ' rounding up so the old end is still reached. For start 3, increment 2 and 10
                ' ticks, (3 − 2.756 + 20) / 1.9685 ≈ 10.28, which gives 11. The Double from
                ' Math.Ceiling is narrowed to UShort on return.
                Return Math.Ceiling((m_startValue - NewStartValue + m_increment * m_numOfTicks) / NewIncrement)
            End Get
        End Property
        ''' <summary>
        ''' Returns the exponent of the leading digit, floor(log10 num) for positive num: 254 gives
        ''' 2, 0.03 gives -2 and 1 gives 0. Convert calls it only after ruling out zero and negative
        ''' scales.
        ''' </summary>
        Private Function getThePowerOfTen(ByVal num As Single) As Short

            Dim i As Short = 0
            If num > 1 Then
                While num >= 10
                    num /= 10
                    i += Short.Parse("1")
                End While
            End If

            If num < 1 Then
                While num < 1
                    num *= 10
                    i -= Short.Parse("1")
                End While
            End If

            Return i

        End Function
        ''' <summary>
        ''' Rounds a positive scale to the nearest half of its leading digit. The scale is shifted
        ''' into 1 to 10, the digit split off, and the remaining fraction compared with the quarter
        ''' points. A fraction above 0.75 rounds up, 0.25 to 0.75 becomes .5, and below 0.25 rounds
        ''' down. So 1.8 gives 2, 3.6 gives 3.5, and 0.06096 (pow -2, scaled to 6.096) gives 0.06.
        ''' Zero or negative input returns 0, and exactly 1 returns 1.
        ''' </summary>
        Private Function Convert(ByVal scale As Single) As Single
            Dim minVal As Single = 0

            If scale <= 0 Then
                Convert = 0
            ElseIf scale = 1 Then
                Convert = 1
            Else
                Dim pow As Short = getThePowerOfTen(scale)
                'bring the scale into the range from 1 to 10
                scale = scale * CSng(System.Math.Pow(10, -pow))

                'round the leading digit to the nearest half
                Dim firstDigit As UShort = Fix(scale)
                ' temp is the fractional part less 0.5, so it lies in [-0.5, 0.5), and the
                ' branches below split it at ±0.25.
                Dim temp As Single = scale - firstDigit - 0.5

                If temp > 0.25 Then
                    Convert = (firstDigit + 1) * (10 ^ pow)
                Else
                    If (temp <= 0.25) And (temp >= -0.25) Then
                        Convert = (firstDigit + 0.5) * (10 ^ pow)
                    Else
                        If temp < -0.25 Then
                            Convert = firstDigit * (10 ^ pow)
                        Else
                            Convert = minVal
                        End If
                    End If
                End If
            End If
            Return Convert
        End Function
        Private Function ConvertGridStartValue(ByVal startVal As Single, ByVal scale As Single) As Single
            ' Round the start value down to the power of ten of the scale
            Dim pow As Short = getThePowerOfTen(scale)
            ' Uses the power of ten of the raw converted increment, not the rounded one: 7.62 with
            ' scale 5.08 (pow 0) floors to 7, and 123 with scale 25 (pow 1) floors to 120.
            ConvertGridStartValue = Math.Floor(startVal * (10 ^ -pow)) * (10 ^ pow)
        End Function
        Private Function IsEng(ByVal factor As Single) As Boolean
            ' Treats any factor within 1e-7 of 1 as English units, in which case every New
            ' property returns its input unchanged.
            If Math.Abs(factor - 1) < 0.0000001 Then Return True Else Return False
        End Function

    End Class

    ''' <summary>
    ''' Stores an inch length in m_value and presents it in inches or centimetres according to the
    ''' shared Type. For example, EngValue 2 reads back as Value 5.08 under UT_SI_cm, and writing
    ''' Value 10 stores about 3.937.
    ''' </summary>
    Public Structure LengthIn2CM
        Enum UnitType
            UT_Eng_in
            UT_SI_cm
        End Enum
        ''' <summary>
        ''' Indexed by the UnitType value, so the array order must match the enum: 0 for English and
        ''' 1 for SI.
        ''' </summary>
        Private Shared s_factors() As Single = {1, 2.54}
        ''' <summary>
        ''' Unit labels are read from resources once, when the structure type is first initialised.
        ''' </summary>
        Private Shared s_unitStrings() As String = {My.Resources.ExpressApp_in, My.Resources.ExpressApp_cm}
        Private m_value As Single
        ''' <summary>
        ''' Shared by every instance, so changing Type alters what all existing values return
        ''' through Value, while EngValue stays the same.
        ''' </summary>
        Private Shared s_unitType As UnitType = UnitType.UT_Eng_in
        Public Shared Property Type() As UnitType
            Set(ByVal value As UnitType)
                s_unitType = value
            End Set
            Get
                Return s_unitType
            End Get
        End Property
        Public Shared ReadOnly Property Factor() As Single
            Get
                Return s_factors(Type)
            End Get
        End Property
        Public Shared ReadOnly Property Unit() As String
            Get
                Return s_unitStrings(Type)
            End Get
        End Property
        Public Property Value() As Single
            Get
                Return m_value * s_factors(Type)
            End Get
            Set(ByVal value As Single)
                m_value = value / s_factors(Type)
            End Set
        End Property
        Public Property EngValue() As Single
            Get
                Return m_value
            End Get
            Set(ByVal value As Single)
                m_value = value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Same pattern as LengthIn2CM but with millimetres: EngValue 2 in reads as 50.8 under
    ''' UT_SI_mm.
    ''' </summary>
    Public Structure LengthIn2MM
        Enum UnitType
            UT_Eng_in
            UT_SI_mm
        End Enum
        Private Shared s_factors() As Single = {1, 25.4}
        Private Shared s_unitStrings() As String = {My.Resources.ExpressApp_in, My.Resources.ExpressApp_mm}
        Private m_value As Single
        Private Shared s_unitType As UnitType = UnitType.UT_Eng_in
        Public Shared Property Type() As UnitType
            Set(ByVal value As UnitType)
                s_unitType = value
            End Set
            Get
                Return s_unitType
            End Get
        End Property
        Public Shared ReadOnly Property Factor() As Single
            Get
                Return s_factors(Type)
            End Get
        End Property
        Public Shared ReadOnly Property Unit() As String
            Get
                Return s_unitStrings(Type)
            End Get
        End Property
        Public Property Value() As Single
            Get
                Return m_value * s_factors(Type)
            End Get
            Set(ByVal value As Single)
                m_value = value / s_factors(Type)
            End Set
        End Property
        Public Property EngValue() As Single
            Get
                Return m_value
            End Get
            Set(ByVal value As Single)
                m_value = value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Feet-to-metres version of the same pattern: EngValue 10 ft reads as 3.048 under UT_SI_m.
    ''' </summary>
    Public Structure LengthFt2M
        Enum UnitType
            UT_Eng_ft
            UT_SI_m
        End Enum
        Private Shared s_factors() As Single = {1, 0.3048}
        Private Shared s_unitStrings() As String = {My.Resources.ExpressApp_ft, My.Resources.ExpressApp_m}
        Private m_value As Single
        Private Shared s_unitType As UnitType = UnitType.UT_Eng_ft
        Public Shared Property Type() As UnitType
            Set(ByVal value As UnitType)
                s_unitType = value
            End Set
            Get
                Return s_unitType
            End Get
        End Property
        Public Shared ReadOnly Property Factor() As Single
            Get
                Return s_factors(Type)
            End Get
        End Property
        Public Shared ReadOnly Property Unit() As String
            Get
                Return s_unitStrings(Type)
            End Get
        End Property
        Public Property Value() As Single
            Get
                Return m_value * s_factors(Type)
            End Get
            Set(ByVal value As Single)
                m_value = value / s_factors(Type)
            End Set
        End Property
        Public Property EngValue() As Single
            Get
                Return m_value
            End Get
            Set(ByVal value As Single)
                m_value = value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Has no unit type of its own; factor and label follow LengthFt2M, so it reads in ft/s or m/s
    ''' as the length setting switches.
    ''' </summary>
    Public Structure VelFts2Ms
        Private m_value As Single
        Public Shared ReadOnly Property Factor() As Single
            Get
                Return LengthFt2M.Factor
            End Get
        End Property
        Public Shared ReadOnly Property Unit() As String
            Get
                Return LengthFt2M.Unit & "/" & My.Resources.ExpressApp_s
            End Get
        End Property
        Public Property Value() As Single
            Get
                Return m_value * Factor
            End Get
            Set(ByVal value As Single)
                m_value = value / Factor
            End Set
        End Property
        Public Property EngValue() As Single
            Get
                Return m_value
            End Get
            Set(ByVal value As Single)
                m_value = value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Follows LengthIn2CM for both factor and label, giving hourly rates in inches or centimetres;
    ''' 2 in/hr reads as 5.08 under SI.
    ''' </summary>
    Public Structure IntensityInhr2Cmhr
        Private m_value As Single
        Public Shared ReadOnly Property Factor() As Single
            Get
                Return LengthIn2CM.Factor
            End Get
        End Property
        Public Shared ReadOnly Property Unit() As String
            Get
                Return LengthIn2CM.Unit & "/" & My.Resources.ExpressApp_hr
            End Get
        End Property
        Public Property Value() As Single
            Get
                Return m_value * Factor
            End Get
            Set(ByVal value As Single)
                m_value = value / Factor
            End Set
        End Property
        Public Property EngValue() As Single
            Get
                Return m_value
            End Get
            Set(ByVal value As Single)
                m_value = value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Flow converter with its own shared Type; 0.028317 converts cubic feet per second to cubic
    ''' metres per second, so 100 cfs reads as 2.8317.
    ''' </summary>
    Public Structure FlowCfs2Cms
        Enum UnitType
            UT_Eng_cfs
            UT_SI_cms
        End Enum
        Private Shared s_factors() As Single = {1, 0.028317}
        Private Shared s_unitStrings() As String = {My.Resources.ExpressApp_cfs, My.Resources.ExpressApp_cms}
        Private m_value As Single
        Private Shared s_unitType As UnitType = UnitType.UT_Eng_cfs
        Public Shared Property Type() As UnitType
            Set(ByVal value As UnitType)
                s_unitType = value
            End Set
            Get
                Return s_unitType
            End Get
        End Property
        Public Shared ReadOnly Property Factor() As Single
            Get
                Return s_factors(Type)
            End Get
        End Property
        Public Shared ReadOnly Property Unit() As String
            Get
                Return s_unitStrings(Type)
            End Get
        End Property
        Public Property Value() As Single
            Get
                Return m_value * s_factors(Type)
            End Get
            Set(ByVal value As Single)
                m_value = value / s_factors(Type)
            End Set
        End Property
        Public Property EngValue() As Single
            Get
                Return m_value
            End Get
            Set(ByVal value As Single)
                m_value = value
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Uses the same 0.028317 factor as flow, since both convert cubic feet to cubic metres.
    ''' </summary>
    Public Structure VolCuft2Cum
        Enum UnitType
            UT_Eng_cuft
            UT_SI_cum
        End Enum
        Private Shared s_factors() As Single = {1, 0.028317}
        Private Shared s_unitStrings() As String = {My.Resources.ExpressApp_cuft, My.Resources.ExpressApp_cum}
        Private m_value As Single
        Private Shared s_unitType As UnitType = UnitType.UT_Eng_cuft
        Public Shared Property Type() As UnitType
            Set(ByVal value As UnitType)
                s_unitType = value
            End Set
            Get
                Return s_unitType
            End Get
        End Property
        Public Shared ReadOnly Property Factor() As Single
            Get
                Return s_factors(Type)
            End Get
        End Property
        Public Shared ReadOnly Property Unit() As String
            Get
                Return s_unitStrings(Type)
            End Get
        End Property
        Public Property Value() As Single
            Get
                Return m_value * s_factors(Type)
            End Get
            Set(ByVal value As Single)
                m_value = value / s_factors(Type)
            End Set
        End Property
        Public Property EngValue() As Single
            Get
                Return m_value
            End Get
            Set(ByVal value As Single)
                m_value = value
            End Set
        End Property
    End Structure

    Friend Class UnitConvertersManager
        Private Shared s_isSI As Boolean = False
        ''' <summary>
        ''' Switches every shared unit type at once. The setter acts only when the value changes, so
        ''' a Type set directly on one structure is not reset by assigning the current IsSI value
        ''' again. Velocity and intensity follow through their length converters.
        ''' </summary>
        Public Shared Property IsSI() As Boolean
            Get
                Return s_isSI
            End Get
            Set(ByVal value As Boolean)
                If s_isSI <> value Then
                    s_isSI = value
                    If s_isSI Then
                        AreaAc2Ha.Type = AreaAc2Ha.UnitType.UT_SI_Ha
                        AreaSqft2Sqm.Type = AreaSqft2Sqm.UnitType.UT_SI_sqm

                        VolCuft2Cum.Type = VolCuft2Cum.UnitType.UT_SI_cum

                        FlowCfs2Cms.Type = FlowCfs2Cms.UnitType.UT_SI_cms

                        LengthFt2M.Type = LengthFt2M.UnitType.UT_SI_m
                        LengthIn2MM.Type = LengthIn2MM.UnitType.UT_SI_mm
                        LengthIn2CM.Type = LengthIn2CM.UnitType.UT_SI_cm
                    Else
                        AreaAc2Ha.Type = AreaAc2Ha.UnitType.UT_Eng_Acre
                        AreaSqft2Sqm.Type = AreaSqft2Sqm.UnitType.UT_Eng_sqft

                        VolCuft2Cum.Type = VolCuft2Cum.UnitType.UT_Eng_cuft

                        FlowCfs2Cms.Type = FlowCfs2Cms.UnitType.UT_Eng_cfs

                        LengthFt2M.Type = LengthFt2M.UnitType.UT_Eng_ft
                        LengthIn2MM.Type = LengthIn2MM.UnitType.UT_Eng_in
                        LengthIn2CM.Type = LengthIn2CM.UnitType.UT_Eng_in
                    End If
                End If
            End Set
        End Property

        Public Sub New()
        End Sub
    End Class
