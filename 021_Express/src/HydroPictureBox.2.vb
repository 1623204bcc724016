''' <summary>
''' The VB6 constants that designers set on a HydroPictureBox.
''' </summary>
Partial Public Class HydroPictureBox

    ''' <summary>
    ''' Circle with a centre or radius worked out in Double (as the Line overload with Doubles).
    ''' </summary>
    Public Sub Circle(ByVal x As Double, ByVal y As Double, ByVal radius As Double, Optional ByVal color As Integer = -1, Optional ByVal startAngle As Single = Single.NaN, Optional ByVal endAngle As Single = Single.NaN, Optional ByVal aspect As Single = 1.0F)
        Circle(False, CSng(x), CSng(y), CSng(radius), color, startAngle, endAngle, aspect)
    End Sub

    Public Enum FillStyleConstants
        vbFSSolid = 0
        vbFSTransparent = 1
        vbHorizontalLine = 2
        vbVerticalLine = 3
        vbUpwardDiagonal = 4
        vbDownwardDiagonal = 5
        vbCross = 6
        vbDiagonalCross = 7
    End Enum

    Public Enum DrawStyleConstants
        vbSolid = 0
        vbDash = 1
        vbDot = 2
        vbDashDot = 3
        vbDashDotDot = 4
        vbInvisible = 5
        vbInsideSolid = 6
    End Enum

    Public Enum ScaleModeConstants
        vbUser = 0
        vbTwips = 1
        vbPoints = 2
        vbPixels = 3
        vbCharacters = 4
        vbInches = 5
        vbMillimeters = 6
        vbCentimeters = 7
        vbHimetric = 8
    End Enum

    Public Enum DrawModeConstants
        vbBlackness = 1
        vbNotMergePen = 2
        vbMaskNotPen = 3
        vbNotCopyPen = 4
        vbMaskPenNot = 5
        vbInvert = 6
        vbXorPen = 7
        vbNotMaskPen = 8
        vbMaskPen = 9
        vbNotXorPen = 10
        vbNop = 11
        vbMergeNotPen = 12
        vbCopyPen = 13
        vbMergePenNot = 14
        vbMergePen = 15
        vbWhiteness = 16
    End Enum

End Class
