' Prints a page number on a VB6-compatible printer and measures text for printer output.
' ConfigPrinter builds a shared measurement Graphics and StringFormat for the current printer. The
' TextWidth/TextHeight helpers measure a string in pixels with those objects and convert the
' result to the printer's ScaleMode. Overloads of the same helpers let a HydroPictureBox measure
' the text instead. PrintPageNo reconfigures the printer when not previewing, then uses these
' helpers to place the page number at the top right.
Imports Microsoft.VisualBasic.PowerPacks

Module PRINTMOD
    ''' <summary>
    ''' Shared measurement state: ConfigPrinter replaces both objects, and PrintPageNo passes them
    ''' to the measuring helpers, so ConfigPrinter must run before any measurement.
    ''' </summary>
    Friend graphics As Drawing.Graphics = Nothing
    Friend strFormat As Drawing.StringFormat = Nothing

    Private ColCount As Short
    Private LineCount As Short

    Private StartQ As Short
    Private Q As Short

    Private CurX2
    Private CurX
    Private CurY

    Private DE As Single
    Private DD As Single
    Private DQ As Single
    Private QR As Single
    Private Const TRANSPARENT As Short = 1
    Private Const OPAQUE As Short = 2
    Private iBKMode As Integer ' BACKGROUND MODE (OPAQUE, TRANSPARENT)

    Private Declare Function SetBkMode Lib "gdi32" (ByVal hDC As Integer, ByVal nBkMode As Integer) As Integer

    Sub ConfigPrinter(ByRef OPr As Printing.Compatibility.VB6.Printer)
        Try
            ' Disposing the previous Graphics first stops its GDI resources from piling up each
            ' time the printer is reconfigured.
            If graphics IsNot Nothing Then graphics.Dispose()
            graphics = PrinterSelect.PrinterSettingsProperty.CreateMeasurementGraphics()
        Catch ex As NotImplementedException
            ' Mono's printer settings give no measurement graphics; the screen measures the text.
            graphics = Drawing.Graphics.FromImage(New Drawing.Bitmap(1, 1))
        End Try
        ' Pixel units make MeasureString return pixels, which is the source unit the ScaleX/ScaleY
        ' conversions below assume.
        graphics.PageUnit = Drawing.GraphicsUnit.Pixel

        strFormat = CreateStringFormatFromPrinter(OPr)
    End Sub

    Public Function CreateStringFormatFromPrinter(ByRef printer As Printing.Compatibility.VB6.Printer) As System.Drawing.StringFormat
        ' Cloning leaves the shared GenericTypographic instance untouched when the direction flag
        ' is changed below.
        Dim format = CType(Drawing.StringFormat.GenericTypographic.Clone(), Drawing.StringFormat)

        If printer.RightToLeft = True Then
            format.FormatFlags = format.FormatFlags Or Drawing.StringFormatFlags.DirectionRightToLeft
        Else
            format.FormatFlags = format.FormatFlags And Not Drawing.StringFormatFlags.DirectionRightToLeft
        End If

        Return format
    End Function

    Private Function MeasureStringInternal(ByRef g As Drawing.Graphics, ByRef line As String, ByRef format As Drawing.StringFormat, ByRef printer As Printing.Compatibility.VB6.Printer) As SizeF
        ' GenericTypographic does not measure trailing spaces, so an empty or all-space line would
        ' measure as zero width. Appending the resource string makes the spaces interior, and
        ' subtracting that string's own width leaves the width of the spaces alone.
        If Trim(line).Length = 0 Then
            Dim SingleCharacterString = My.Resources.HydroApp_W
            Dim testString As String = line + SingleCharacterString
            Dim singleCharacterSizeF As SizeF = g.MeasureString(SingleCharacterString, printer.Font, Integer.MaxValue, format)
            Dim singleCharacterAndInputSizeF As SizeF = g.MeasureString(testString, printer.Font, Integer.MaxValue, format)
            singleCharacterAndInputSizeF.Width = singleCharacterAndInputSizeF.Width - singleCharacterSizeF.Width
            Return singleCharacterAndInputSizeF
        Else
            Dim inputSizeF As SizeF = g.MeasureString(line, printer.Font, Integer.MaxValue, format)
            Return inputSizeF
        End If
    End Function


    Public Function TextWidthInPrinter(ByRef g As Drawing.Graphics, ByRef line As String, ByRef format As Drawing.StringFormat, ByRef printer As Printing.Compatibility.VB6.Printer) As Single
        Dim StringFSingle As Single = MeasureStringInternal(g, line, format, printer).Width
        ' Source unit 3 is the VB6 pixel scale mode. For example, 96 measured pixels on a 96 dpi
        ' device with ScaleMode set to inches gives 1.
        TextWidthInPrinter = printer.ScaleX(StringFSingle, 3, printer.ScaleMode)
    End Function

    Public Function TextHeightInPrinter(ByRef g As Drawing.Graphics, ByRef line As String, ByRef format As Drawing.StringFormat, ByRef printer As Printing.Compatibility.VB6.Printer) As Single
        Dim StringFSingle As Single = MeasureStringInternal(g, line, format, printer).Height
        TextHeightInPrinter = printer.ScaleY(StringFSingle, 3, printer.ScaleMode)
    End Function

    Public Function TextWidthInPrinter(ByRef g As Drawing.Graphics, ByRef line As String, ByRef format As Drawing.StringFormat, ByRef pictureBoxControl As HydroPictureBox) As Single
        ' These PictureBox overloads ignore g and format and return the control's own TextWidth
        ' and TextHeight in its units.
        Dim StringFSingle As Single = pictureBoxControl.TextWidth(line)
        TextWidthInPrinter = StringFSingle
    End Function

    Public Function TextHeightInPrinter(ByRef g As Drawing.Graphics, ByRef line As String, ByRef format As Drawing.StringFormat, ByRef pictureBoxControl As HydroPictureBox) As Single
        Dim StringFSingle As Single = pictureBoxControl.TextHeight(line)
        TextHeightInPrinter = StringFSingle
    End Function


    Public Function CalcRoundBox(ByRef points As Drawing.PointF()) As Drawing.RectangleF


        ' Each point becomes a zero-size rectangle, so the unions give the bounding box of points
        ' 0 to 3. The array needs at least four points, and any extra points are ignored. For
        ' example, (0,0), (2,1), (1,3) and (-1,2) give X -1, Y 0, width 3, height 3.
        Dim firstRectangleF As RectangleF = Drawing.RectangleF.Union(New RectangleF(points(0).X, points(0).Y, 0, 0), New RectangleF(points(1).X, points(1).Y, 0, 0))
        Dim secondRectangleF As RectangleF = Drawing.RectangleF.Union(New RectangleF(points(2).X, points(2).Y, 0, 0), New RectangleF(points(3).X, points(3).Y, 0, 0))
        Dim unionRectangleF As RectangleF = Drawing.RectangleF.Union(firstRectangleF, secondRectangleF)
        Return unionRectangleF
    End Function

    Sub PrintPageNo()
        Dim P As String
        ' When printing, the measurement objects are rebuilt from the current printer before
        ' measuring, even if the number is then skipped.
        If Preview = False Then ConfigPrinter(OPr)
        If RPageNo = -1 Then Exit Sub ' Don't print page number
        OPr.FontSize = 12 * FontScale
        OPr.FontBold = True
        ' The counter is incremented before printing, so the printed number is one more than the
        ' value on entry.
        RPageNo = RPageNo + 1
        P = HHVB6.Format(RPageNo, "0")
        ' Right-aligns the number with a margin of 7% of the right edge. With ScaleLeft 0,
        ' ScaleWidth 1000 and a text width of 20, CurrentX = 1000 - 20 - 70 = 910.
        OPr.CurrentX = (OPr.ScaleLeft + OPr.ScaleWidth) - TextWidthInPrinter(graphics, P, strFormat, OPr) - (OPr.ScaleLeft + OPr.ScaleWidth) * 0.07 ' Right Margin
        OPr.CurrentY = OPr.ScaleTop + TextHeightInPrinter(graphics, P, strFormat, OPr)
        OPr.Print(P)
        ' Restores the body-text font so that later output is not printed large and bold.
        OPr.FontSize = 10 * FontScale
        OPr.FontBold = False
    End Sub

End Module
