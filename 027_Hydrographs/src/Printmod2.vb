' Printer drawing helpers for a VB6-compatible printer object, plus format-string choices for
' numbers. PaintPicture converts where a picture goes from the printer's scale units into pixels,
' and checks that the requested source region overlaps the image. HHPolygon fills a polygon on an
' off-screen bitmap sized to the points' box and passes that bitmap to OPr.PaintPicture. It
' switches the printer to pixel scale while it works and sets the saved scale again at the end.
' Both drawing routines use NormalizeRectangle to make negative extents positive.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Math
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.PowerPacks.Printing

Partial Module Printmod2


    Private UPXCRD As Single
    Private DNXCRD As Single
    Private UPYCRD As Single
    Private DNYCRD As Single
    Public Sub PaintPicture(ByRef prt As Compatibility.VB6.Printer, ByVal picture As Image, ByVal x1 As Single, ByVal y1 As Single, Optional ByVal width1 As Single = Single.NaN, Optional ByVal height1 As Single = Single.NaN, Optional ByVal x2 As Single = 0, Optional ByVal y2 As Single = 0, Optional ByVal width2 As Single = Single.NaN, Optional ByVal height2 As Single = Single.NaN)
        Dim destRect As Rectangle
        Dim sourceRect As Rectangle
        Dim srcClipRect As Rectangle
        Dim pic_width2 As Single
        Dim pic_height2 As Single
        Dim intersectRect As Rectangle

        ' Error 91 is the VB object-variable-not-set error, raised before any property of the
        ' missing picture is read.
        If picture Is Nothing Then Err.Raise(91)

        ' Pixels divided by dots per inch give inches, scale mode 5, which is then converted to
        ' the printer's current units.
        pic_width2 = prt.ScaleX(picture.Width / picture.HorizontalResolution, 5, prt.ScaleMode)
        pic_height2 = prt.ScaleY(picture.Height / picture.VerticalResolution, 5, prt.ScaleMode)

        ' Omitted source sizes run from the source offset to the picture's far edge, and omitted
        ' destination sizes copy the source size, so a bare call places the whole picture at its
        ' natural size.
        If Single.IsNaN(width2) Then width2 = pic_width2 - x2
        If Single.IsNaN(height2) Then height2 = pic_height2 - y2
        If Single.IsNaN(width1) Then width1 = width2
        If Single.IsNaN(height1) Then height1 = height2

        'Convert to pixels everything so prt.Drawimage will work.
        destRect.X = CInt(prt.ScaleX(x1, prt.ScaleMode, VB6Constants.vbPixels))
        destRect.Y = CInt(prt.ScaleY(y1, prt.ScaleMode, VB6Constants.vbPixels))
        destRect.Width = CInt(prt.ScaleX(width1, prt.ScaleMode, VB6Constants.vbPixels))
        destRect.Height = CInt(prt.ScaleY(height1, prt.ScaleMode, VB6Constants.vbPixels))

        Dim prtClipRect As Rectangle
        prtClipRect = destRect
        NormalizeRectangle(prtClipRect)

        ' Source offsets are made relative to the printer's scale origin, then converted to
        ' picture pixels through inches and the picture's resolution.
        srcClipRect.X = CInt(Round(prt.ScaleX(x2 - prt.ScaleLeft, prt.ScaleMode, 5) * picture.HorizontalResolution))
        srcClipRect.Y = CInt(Round(prt.ScaleY(y2 - prt.ScaleTop, prt.ScaleMode, 5) * picture.VerticalResolution))
        srcClipRect.Width = CInt(Round(prt.ScaleX(width2, prt.ScaleMode, 5) * picture.HorizontalResolution))
        srcClipRect.Height = CInt(Round(prt.ScaleY(height2, prt.ScaleMode, 5) * picture.VerticalResolution))
        prtClipRect = srcClipRect
        NormalizeRectangle(prtClipRect)

        'Define the destination and source rectangles
        With sourceRect
            .X = 0
            .Y = 0
            .Width = picture.Width
            .Height = picture.Height
            ' Shifting the full-picture rectangle by the negative offset and zeroing the clip
            ' origin puts both in the clip's frame, e.g. an offset of 30 with picture width 100
            ' gives a source at X -30 reaching 70.
            .X -= srcClipRect.X
            .Y -= srcClipRect.Y
        End With
        srcClipRect.X = 0
        srcClipRect.Y = 0

        'Next, clip the source rectangle to the actual picture.
        intersectRect = Rectangle.Intersect(srcClipRect, sourceRect)
        ' Error 5, invalid procedure call, is raised when the requested source region does not
        ' overlap the picture at all.
        If intersectRect.Width <= 0 OrElse intersectRect.Height <= 0 Then
            Err.Raise(5)
        End If

    End Sub

    'Return rectangle that has top left corner and width and height positive
    Private Sub NormalizeRectangle(ByRef rect As Rectangle)
        ' Moves the corner to the smaller edge and makes the extents positive, e.g. X 10 with
        ' Width -4 becomes X 6 with Width 4.
        rect.X = Min(rect.X, rect.X + rect.Width)
        rect.Y = Min(rect.Y, rect.Y + rect.Height)
        rect.Width = Abs(rect.Width)
        rect.Height = Abs(rect.Height)
    End Sub

    'Return rectangle that has top left corner and width and height positive
    Private Sub NormalizeRectangle(ByRef rect As RectangleF)
        rect.X = Min(rect.X, rect.X + rect.Width)
        rect.Y = Min(rect.Y, rect.Y + rect.Height)
        rect.Width = Abs(rect.Width)
        rect.Height = Abs(rect.Height)
    End Sub

    Public Sub HHPolygon(ByRef printer As Compatibility.VB6.Printer, ByRef points() As PointF, ByVal color As Integer)
        Dim sleft As Single
        Dim scaleTop As Single
        Dim swidth As Single
        Dim sheight As Single
        sleft = printer.ScaleLeft
        scaleTop = printer.ScaleTop
        swidth = printer.ScaleWidth
        sheight = printer.ScaleHeight
        Dim i As Integer
        ' The caller's points are rewritten in place as pixels from the scale origin, and after
        ' the call they stay shifted into bitmap coordinates.
        For i = 0 To points.Length - 1
            points(i).X = printer.ScaleX(points(i).X - printer.ScaleLeft, printer.ScaleMode, VB6Constants.vbPixels)
            points(i).Y = printer.ScaleY(points(i).Y - printer.ScaleTop, printer.ScaleMode, VB6Constants.vbPixels)
        Next i
        ' Pixel scale is set so the box and the drawing offsets below use the same units as the
        ' converted points.
        printer.ScaleMode = VB6Constants.vbPixels

        Dim r As RectangleF = PRINTMOD.CalcRoundBox(points)
        NormalizeRectangle(r)

        ' Points are moved so that the box's top-left corner becomes the bitmap origin.
        For i = 0 To points.Length - 1
            points(i).X = points(i).X - r.Left
            points(i).Y = points(i).Y - r.Top
        Next i

        Using b As New Bitmap(CInt(r.Width), CInt(r.Height))
            Using g As Graphics = Graphics.FromImage(b)
                Using br As New SolidBrush(ColorTranslator.FromOle(color))
                    g.FillPolygon(br, points)
                End Using
                OPr.PaintPicture(b, r.Left, r.Top, r.Width, r.Height)
            End Using
        End Using

        ' Sets again the scale rectangle saved at entry, whose values were read before the switch
        ' to pixels.
        printer.Scale(sleft, scaleTop, sleft + swidth, scaleTop + sheight)
    End Sub

    Function FormatCode(ByRef Flow As Single) As String
        ' Values of 10 and above get two decimals and smaller ones get three, e.g. 12.5 gives 0.00
        ' and 9.99 gives 0.000.
        If Flow >= 10.0! Then
            FormatCode = "0.00"
        Else
            FormatCode = "0.000"
        End If
    End Function

    ' Express's ModuleH holds the formats, for both programs.
    Function FormatTable(ByRef Stor As Single) As String
        Return ModuleH.FormatTable(Stor)
    End Function
End Module
