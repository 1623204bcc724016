''' <summary>
''' The VB6 constants that designers set on a HydroPictureBox.
''' </summary>
Partial Public Class HydroPictureBox

    ''' <summary>True where the Windows GDI calls of APIs can be made.</summary>
    Friend Shared ReadOnly GdiAvailable As Boolean = Environment.OSVersion.Platform = PlatformID.Win32NT

    Private Shared ReadOnly s_boxes As New List(Of HydroPictureBox)

    ''' <summary>Without the GDI, hdc is a small number that stands for this box (for FloodFill).</summary>
    Private Function HandleToken() As IntPtr
        Dim i As Integer = s_boxes.IndexOf(Me)
        If i < 0 Then
            s_boxes.Add(Me)
            i = s_boxes.Count - 1
        End If
        Return New IntPtr(i + 1)
    End Function

    ''' <summary>
    ''' FloodFill on the box that hdc stands for: from pixel (x, y), every connected pixel that is not of the boundary
    ''' colour (OLE) is painted with the fill brush (FillColor, FillStyle). Returns 0 where nothing was filled.
    ''' </summary>
    Friend Shared Function FloodFillHdc(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal boundary As Integer) As Integer
        If GdiAvailable Then Return APIs.GdiFloodFill(hdc, x, y, boundary)
        If hdc < 1 Or hdc > s_boxes.Count Then Return 0
        Dim box As HydroPictureBox = s_boxes(hdc - 1)
        Dim bmp As Bitmap = box.m_bmp
        If bmp Is Nothing OrElse x < 0 OrElse y < 0 OrElse x >= bmp.Width OrElse y >= bmp.Height Then Return 0
        Dim stopColor As Integer = ColorTranslator.FromOle(boundary).ToArgb()
        Dim w As Integer = bmp.Width, h As Integer = bmp.Height
        Dim rect As New Rectangle(0, 0, w, h)
        Dim data As Imaging.BitmapData = bmp.LockBits(rect, Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        Dim px(w * h - 1) As Integer
        Runtime.InteropServices.Marshal.Copy(data.Scan0, px, 0, px.Length)
        If px(y * w + x) = stopColor Then
            bmp.UnlockBits(data)
            Return 0
        End If
        Dim fp(w * h - 1) As Integer
        Using fill As New Bitmap(w, h, Imaging.PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(fill), br As Brush = box.m_graphicsFactory.CreateFillBrush()
                g.FillRectangle(br, rect)
            End Using
            Dim fd As Imaging.BitmapData = fill.LockBits(rect, Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
            Runtime.InteropServices.Marshal.Copy(fd.Scan0, fp, 0, fp.Length)
            fill.UnlockBits(fd)
        End Using
        Dim seen(w * h - 1) As Boolean
        Dim todo As New Stack(Of Integer)
        todo.Push(y * w + x)
        While todo.Count > 0
            Dim p As Integer = todo.Pop()
            If seen(p) OrElse px(p) = stopColor Then Continue While
            seen(p) = True
            If (fp(p) >> 24) <> 0 Then px(p) = fp(p)
            Dim col As Integer = p Mod w
            If col > 0 Then todo.Push(p - 1)
            If col < w - 1 Then todo.Push(p + 1)
            If p >= w Then todo.Push(p - w)
            If p < w * (h - 1) Then todo.Push(p + w)
        End While
        Runtime.InteropServices.Marshal.Copy(px, 0, data.Scan0, px.Length)
        bmp.UnlockBits(data)
        Return 1
    End Function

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
