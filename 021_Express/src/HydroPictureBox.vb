''' <summary>
''' Turns a PictureBox into a VB6-style drawing surface: text, points, lines, boxes, circles, arcs,
''' pies and polygons are drawn through the Graphics field G using user scale coordinates. The pen
''' position (CurrentX/CurrentY) and the scale-to-pixel mapping live in m_coordinateSpace. Colors,
''' pen, brush and font settings live in m_graphicsFactory, which builds the Pen and Brush objects
''' that each call uses and then disposes. CreateHydroGraphics (draws into an off-screen bitmap
''' shown as Image) or CreateHydroScreenGraphics (draws on the control surface) must run before any
''' drawing, because each creates G. A raw device context can be borrowed through hdc for GDI calls,
''' the methods that draw or measure with G release it first, and EndDraw closes a drawing pass.
''' </summary>
Public Class HydroPictureBox
    Inherits PictureBox

    ''' <summary>
    ''' Target of every managed drawing and measuring call; Nothing until one of the Create methods
    ''' runs, so any drawing before that fails on a null reference.
    ''' </summary>
    Protected G As Graphics = Nothing
    Protected m_coordinateSpace As CoordinateSpace
    Private m_graphicsFactory As GraphicsFactory
    ''' <summary>
    ''' Off-screen bitmap that G draws into in bitmap mode and that is assigned to Image; in screen
    ''' mode EndDraw replaces it with a snapshot of the screen.
    ''' </summary>
    Private m_bmp As Bitmap = Nothing
    ''' <summary>
    ''' Set once G exists, so the Create methods know there is a previous G (and bitmap) to dispose.
    ''' </summary>
    Protected m_isInitialized As Boolean = False
    ''' <summary>
    ''' Last nonzero control size, reused when the control reports a zero width or height; if the
    ''' control has never had a nonzero size, both stay 0 and the Bitmap constructor rejects them.
    ''' </summary>
    Private m_preWidth As Integer
    Private m_preHeight As Integer
    ''' <summary>
    ''' Only stored and returned here; the DrawMode setter applies it to the device context in
    ''' screen mode.
    ''' </summary>
    Private m_DrawMode As Integer = 0
    ''' <summary>
    ''' Device context borrowed from G through the hdc property, or IntPtr.Zero when none is held;
    ''' GDI+ refuses to draw on a Graphics whose HDC is outstanding, hence the ReleaseHDC call
    ''' before each use of G.
    ''' </summary>
    Private m_hdc As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' True after CreateHydroScreenGraphics; decides whether SelectBrush and DrawMode touch the
    ''' device context and which branch EndDraw takes.
    ''' </summary>
    Protected m_IsScreenMode As Boolean = False
    ''' <summary>
    ''' GDI brush handle that SelectBrush selects into hdc; EndDraw deletes it.
    ''' </summary>
    Protected m_hgdiBrush As IntPtr = IntPtr.Zero

    ''' <summary>
    ''' Returns the raw pixel size from G with no scale conversion and no blank-text handling,
    ''' unlike TextWidth and TextHeight.
    ''' </summary>
    Public Sub MeasureString(ByVal text As String, ByVal font As Font, ByRef textSize As SizeF)
        If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()
        textSize = G.MeasureString(text, font)
    End Sub

    ''' <summary>
    ''' Clears both the displayed Image (when it reports a real pixel format) and the surface behind
    ''' G to BackColor, so both bitmap mode and screen mode come back blank.
    ''' </summary>
    Public Overridable Sub Cls()
        If Me.Image IsNot Nothing AndAlso Me.Image.PixelFormat <> System.Drawing.Imaging.PixelFormat.DontCare Then
            Dim bmp As System.Drawing.Image = Me.Image
            Using gClear As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                gClear.Clear(Me.BackColor)
            End Using
            Me.Image = bmp
        End If

        If Me.G IsNot Nothing Then
            If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()
            Me.G.Clear(Me.BackColor)
        End If

    End Sub

    ''' <summary>
    ''' Height of text in current scale units: measured in pixels by MeasureStringInternal, then
    ''' converted by FromPixelsHeight; a null text is measured as an empty string, which the
    ''' blank-text path turns into one line height.
    ''' </summary>
    Public Function TextHeight(ByVal text As String) As Single
        If text Is Nothing Then
            text = String.Empty
        End If
        If text.Length = 0 Then
            text = String.Empty
        End If
        Dim format As StringFormat = m_graphicsFactory.CreateStringFormat()
        If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()
        ' pixelWidth holds the measured height here, not a width.
        Dim pixelWidth As Single = Me.MeasureStringInternal(Me.G, text, format).Height
        format.Dispose()
        Return m_coordinateSpace.FromPixelsHeight(pixelWidth)

    End Function

    ''' <summary>
    ''' Measures with the shadowed Font property (the factory font) and Integer.MaxValue as the
    ''' layout width, so the text is never wrapped. Example for a blank line "  ": proxy is "  W",
    ''' and width("  W") minus width("W") leaves the width of the two spaces, while the height is a
    ''' normal line height; for an empty string the width comes out as 0.
    ''' </summary>
    Private Function MeasureStringInternal(gr As Graphics, line As String, format As StringFormat) As SizeF
        If Trim(line).Length = 0 Then
            'The size of blank text cannot be obtained by measuring the spaces alone,
            'so a normal character is appended and its own width is subtracted.
            Dim mchar As String = "W"
            Dim proxy As String = (line + mchar)
            Dim mcharSize As SizeF = gr.MeasureString(mchar, Font, Integer.MaxValue, format)
            Dim proxySize As SizeF = gr.MeasureString(proxy, Font, Integer.MaxValue, format)
            proxySize.Width -= mcharSize.Width
            Return proxySize
        Else
            Return gr.MeasureString(line, Font, Integer.MaxValue, format)
        End If

    End Function

    ''' <summary>
    ''' Width counterpart of TextHeight: pixel width from MeasureStringInternal converted with
    ''' FromPixelsWidth; null is measured as an empty string and so gives about 0.
    ''' </summary>
    Public Function TextWidth(ByVal text As String) As Single
        If text Is Nothing Then
            text = String.Empty
        End If
        Dim format As StringFormat = m_graphicsFactory.CreateStringFormat()
        If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()
        Dim pixelWidth As Single = Me.MeasureStringInternal(Me.G, text, format).Width
        format.Dispose()
        Return m_coordinateSpace.FromPixelsWidth(pixelWidth)
    End Function

    ''' <summary>
    ''' The Scale properties forward to m_coordinateSpace; changing them affects only how later
    ''' coordinates are converted to pixels, not what is already drawn.
    ''' </summary>
    Public Property ScaleHeight As Single
        Get
            Return m_coordinateSpace.ScaleHeight
        End Get

        Set(ByVal value As Single)
            m_coordinateSpace.ScaleHeight = value
        End Set
    End Property

    Public Property ScaleLeft As Single
        Get
            Return m_coordinateSpace.ScaleLeft
        End Get

        Set(ByVal value As Single)
            m_coordinateSpace.ScaleLeft = value
        End Set
    End Property

    Public Property ScaleMode As Short
        Get
            Return m_coordinateSpace.ScaleMode
        End Get

        Set(ByVal value As Short)
            m_coordinateSpace.ScaleMode = value
        End Set
    End Property

    Public Property ScaleTop As Single
        Get
            Return m_coordinateSpace.ScaleTop
        End Get

        Set(ByVal value As Single)
            m_coordinateSpace.ScaleTop = value
        End Set
    End Property

    Sub New()
        MyBase.New()
        m_graphicsFactory = New GraphicsFactory
        ' The size at construction time is only a starting point; both Create methods reset the
        ' margin bounds to the real drawing size.
        Dim marginBounds As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
        ' Assumes 96 dots per inch in both directions for unit conversions.
        m_coordinateSpace = New CoordinateSpace(marginBounds, 96.0F, 96.0F)
    End Sub

    ''' <summary>
    ''' Bitmap mode: disposes the previous bitmap and G, allocates a bitmap of the control size (or
    ''' the last nonzero size), and points G and Image at it.
    ''' </summary>
    Public Overridable Sub CreateHydroGraphics()
        If m_isInitialized Then
            If m_bmp IsNot Nothing Then m_bmp.Dispose()
            G.Dispose()
        End If
        If (Me.Width <> 0 And Me.Height <> 0) Then
            Me.m_preWidth = Me.Width
            Me.m_preHeight = Me.Height
            m_bmp = New System.Drawing.Bitmap(Me.Width, Me.Height)
        Else
            m_bmp = New Bitmap(m_preWidth, m_preHeight)
        End If
        G = Graphics.FromImage(m_bmp)
        ' The handle fields are zeroed because the old handles belonged to the surface that was
        ' just replaced.
        m_hdc = IntPtr.Zero
        m_hgdiBrush = IntPtr.Zero
        m_IsScreenMode = False
        m_isInitialized = True

        ' Showing the bitmap as Image lets the PictureBox repaint the drawing; EndDraw invalidates
        ' the control so new strokes appear.
        Image = m_bmp
        Dim marginBounds As Rectangle = New Rectangle(0, 0, m_bmp.Width, m_bmp.Height)
        ' Keeps the scale mapping on the bitmap's actual pixel size, which can be the remembered
        ' size rather than the current control size.
        m_coordinateSpace.SetMarginBounds(marginBounds)

    End Sub

    ''' <summary>
    ''' Screen mode: G comes from CreateGraphics and draws directly on the control, cleared to white
    ''' rather than BackColor. m_bmp is kept until EndDraw swaps in a snapshot.
    ''' </summary>
    Public Overridable Sub CreateHydroScreenGraphics()
        ' Without the Windows GDI (under Mono) the screen drawing goes to the bitmap, which shows the same result.
        If Not GdiAvailable Then CreateHydroGraphics() : Return
        If m_isInitialized Then
            G.Dispose()
            m_isInitialized = False
        End If

        Me.G = CreateGraphics()
        Me.G.Clear(Color.White)
        m_hdc = IntPtr.Zero
        m_hgdiBrush = IntPtr.Zero
        m_IsScreenMode = True
        Dim marginBounds As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
        m_coordinateSpace.SetMarginBounds(marginBounds)
        m_isInitialized = True
    End Sub


    ''' <summary>
    ''' Draws text at the pen position, then advances CurrentX by the measured width converted back
    ''' to scale units while leaving CurrentY alone, so consecutive Write calls continue on the same
    ''' line.
    ''' </summary>
    Public Sub Write(ByRef text As String)
        Dim br As Brush = Me.m_graphicsFactory.CreateDrawBrush(Me.ForeColor)
        Dim pixelX As Single = m_coordinateSpace.ToPixelsX(CurrentX)
        Dim pixelY As Single = m_coordinateSpace.ToPixelsY(CurrentY)

        If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()

        G.DrawString(text, Me.Font, br, pixelX, pixelY)
        br.Dispose()
        CurrentX = CurrentX + m_coordinateSpace.FromPixelsWidth(G.MeasureString(text, Me.Font).Width)
    End Sub

    ''' <summary>
    ''' Same drawing as Write, but advances CurrentY by one text height and keeps CurrentX. For
    ''' example, if FromPixelsHeight maps pixels one to one and the text is 15 pixels high, CurrentY
    ''' 30 becomes 45.
    ''' </summary>
    Public Sub Print(ByRef text As String)
        Dim br As Brush = m_graphicsFactory.CreateDrawBrush(ForeColor)
        Dim pixelX As Single = m_coordinateSpace.ToPixelsX(CurrentX)
        Dim pixelY As Single = m_coordinateSpace.ToPixelsY(CurrentY)

        If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()

        G.DrawString(text, Me.Font, br, pixelX, pixelY)
        br.Dispose()
        CurrentY = CurrentY + m_coordinateSpace.FromPixelsHeight(G.MeasureString(text, Me.Font).Height)
    End Sub

    ''' <summary>
    ''' Line break without text: CurrentX returns to 0 (not to ScaleLeft) and CurrentY moves down by
    ''' the height of "W" as one line.
    ''' </summary>
    Public Sub Print()
        CurrentX = 0.0F
        If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()
        CurrentY = CurrentY + m_coordinateSpace.FromPixelsHeight(G.MeasureString("W", Me.Font).Height)
    End Sub

    ''' <summary>
    ''' xPos and yPos are pixel positions, since they go straight into TranslateTransform. Angle is
    ''' negated because GDI+ rotates clockwise, so a positive Angle turns the text counterclockwise.
    ''' The text is drawn at the new origin without moving CurrentX/CurrentY.
    ''' </summary>
    Public Sub PrintTextAtAnAngle(ByVal Angle As Integer, ByVal xPos As Integer, ByVal yPos As Integer, ByVal Text As String)
        If Me.m_hdc <> IntPtr.Zero Then
            ReleaseHDC()
        End If
        G.TranslateTransform(xPos, yPos)
        G.RotateTransform(-Angle)
        Print(Text, 0.0F, 0.0F)
        ' The inverse rotation and translation are applied in reverse order, which returns G's
        ' transform to its earlier state for later calls.
        G.RotateTransform(Angle)
        G.TranslateTransform(-xPos, -yPos)
    End Sub

    ''' <summary>
    ''' x and y are pixel coordinates used as is, and CurrentX/CurrentY are not changed.
    ''' </summary>
    Public Sub Print(ByRef text As String, ByVal x As Single, ByVal y As Single)
        Dim br As Brush = m_graphicsFactory.CreateDrawBrush(ForeColor)
        If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()

        G.DrawString(text, Me.Font, br, x, y)
        br.Dispose()
    End Sub

    Public Sub Scale()
        m_coordinateSpace.Scale()
    End Sub

    Public Sub Scale(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        m_coordinateSpace.Scale(x1, y1, x2, y2)
    End Sub

    ''' <summary>
    ''' Both conversion helpers forward to the coordinate space with the same default unit codes.
    ''' </summary>
    Public Function ScaleX(ByVal value As Single, Optional ByVal fromScale As Short = 8, Optional ByVal toScale As Short = -1) As Single
        Return m_coordinateSpace.ScaleX(value, fromScale, toScale)
    End Function

    Public Function ScaleY(ByVal value As Single, Optional ByVal fromScale As Short = 8, Optional ByVal toScale As Short = -1) As Single
        Return m_coordinateSpace.ScaleY(value, fromScale, toScale)
    End Function

    ''' <summary>
    ''' Draws from the pen position to the absolute point (x2, y2): relativeStart with a zero offset
    ''' makes the start CurrentX/CurrentY.
    ''' </summary>
    Public Sub Line(ByVal x2 As Single, ByVal y2 As Single, Optional ByVal color As Integer = -1)
        If color = -1 Then
            Line(True, 0.0F, 0.0F, False, x2, y2, ForeColor, False, False)
        Else
            Line(True, 0.0F, 0.0F, False, x2, y2, color, False, False)
        End If

    End Sub

    Public Sub Line(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, Optional ByVal color As Integer = -1, Optional ByVal box As Boolean = False, Optional ByVal fill As Boolean = False)
        Line(False, x1, y1, False, x2, y2, color, box, fill)
    End Sub

    ''' <summary>
    ''' Double overload; the values are narrowed to Single before drawing.
    ''' </summary>
    Public Sub Line(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, Optional ByVal color As Integer = -1, Optional ByVal box As Boolean = False, Optional ByVal fill As Boolean = False)
        Line(False, CSng(x1), CSng(y1), False, CSng(x2), CSng(y2), color, box, fill)
    End Sub

    ''' <summary>
    ''' Each vertex is converted from scale units to pixels and the polygon is filled with the OLE
    ''' color; no outline is drawn and the points array is left unchanged.
    ''' </summary>
    Public Sub FillPolygon(ByRef points() As PointF, ByVal color As Integer)
        Dim pixel_points As PointF() = New PointF(points.Length - 1) {}
        For i As Integer = 0 To points.Length - 1
            pixel_points(i).X = m_coordinateSpace.ToPixelsX(points(i).X)
            pixel_points(i).Y = m_coordinateSpace.ToPixelsY(points(i).Y)
        Next i

        If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()

        Using fillBrush As New SolidBrush(ColorTranslator.FromOle(color))
            G.FillPolygon(fillBrush, pixel_points)
        End Using
    End Sub

    ''' <summary>
    ''' x1 and y1 are used as pixel positions, and the image is drawn at its own size, not fitted to
    ''' a rectangle.
    ''' </summary>
    Public Sub PaintPicture(ByVal picture As Image, ByVal x1 As Single, ByVal y1 As Single)
        If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()
        G.DrawImage(picture, x1, y1)
    End Sub

    ''' <summary>
    ''' Shadows Control.ForeColor with an OLE color integer held by the factory; the control's own
    ''' ForeColor is not changed by this property.
    ''' </summary>
    Public Shadows Property ForeColor() As Integer
        Get
            Return Me.m_graphicsFactory.ForeColor
        End Get
        Set(value As Integer)
            Me.m_graphicsFactory.ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Same stored value seen as a System.Drawing.Color, converted through ColorTranslator in both
    ''' directions.
    ''' </summary>
    Public Property NetForeColor() As System.Drawing.Color
        Get
            Return ColorTranslator.FromOle(m_graphicsFactory.ForeColor)
        End Get
        Set(value As System.Drawing.Color)
            Me.m_graphicsFactory.ForeColor = ColorTranslator.ToOle(value)
        End Set
    End Property

    Public Sub PSet(ByVal x As Single, ByVal y As Single)
        PSet(False, x, y, -1)
    End Sub

    Public Sub PSet(ByVal x As Single, ByVal y As Single, ByVal color As Integer)
        PSet(False, x, y, color)
    End Sub

    ''' <summary>
    ''' A color of -1 means ForeColor, and relativeStart offsets the point from the pen position.
    ''' The point becomes the new pen position, so with CurrentX 10 and x 5 relative, the pixel
    ''' lands at scale x 15 and CurrentX becomes 15.
    ''' </summary>
    Public Sub PSet(ByVal relativeStart As Boolean, ByVal x As Single, ByVal y As Single, ByVal color As Integer)
        If color = -1 Then
            color = ForeColor
        End If

        If (relativeStart) Then
            x = x + CurrentX
            y = y + CurrentY
        End If

        CurrentX = x
        CurrentY = y

        Dim pixelX As Integer = CInt(Math.Round(m_coordinateSpace.ToPixelsX(x)))
        Dim pixelY As Integer = CInt(Math.Round(m_coordinateSpace.ToPixelsY(y)))

        If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()

        ' A width-1 point is stamped as a 1x1 bitmap, which sets exactly one pixel; wider points
        ' are drawn as a one-pixel-long line with the factory pen, whose thickness gives the dot
        ' its size.
        If DrawWidth = 1 Then
            Using bmp As New Bitmap(1, 1)
                bmp.SetPixel(0, 0, ColorTranslator.FromOle(color))
                G.DrawImage(bmp, pixelX, pixelY)
            End Using
            Return
        End If

        Dim py As Pen = Me.m_graphicsFactory.CreateDrawPen(color)
        G.DrawLine(py, pixelX, pixelY, pixelX + 1, pixelY)
        py.Dispose()
    End Sub

    ''' <summary>
    ''' Order matters: the color sentinel is resolved, a relative start is offset from the pen, and
    ''' a relative end is offset from that adjusted start. Example: CurrentX 10, CurrentY 20,
    ''' relative start (0,0) and relative end (5,5) give a line from (10,20) to (15,25), and the pen
    ''' ends at (15,25).
    ''' </summary>
    Public Sub Line(ByVal relativeStart As Boolean, ByVal x1 As Single, ByVal y1 As Single, ByVal relativeEnd As Boolean, ByVal x2 As Single, ByVal y2 As Single, Optional ByVal color As Integer = -1, Optional ByVal box As Boolean = False, Optional ByVal fill As Boolean = False)

        If color = -1 Then
            color = ForeColor
        End If
        If relativeStart Then
            x1 += CurrentX
            y1 += CurrentY
        End If
        If relativeEnd Then
            x2 += x1
            y2 += y1
        End If
        ' The pen moves to the end point before drawing, so it moves even for boxes.
        CurrentX = x2
        CurrentY = y2

        If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()

        If (box = True) Then
            Dim rect As RectangleF = Me.CalculateBoxBounds(x1, y1, x2, y2)
            ' A filled box uses the line color for its interior; otherwise the interior gets the
            ' factory fill brush (FillColor/FillStyle) and then a pen outline in the line color.
            If fill Then

                Dim drawBrush As Brush = Me.m_graphicsFactory.CreateDrawBrush(color)
                G.FillRectangle(drawBrush, rect)
                drawBrush.Dispose()
            Else
                Dim brush As Brush = Me.m_graphicsFactory.CreateFillBrush()
                G.FillRectangle(brush, rect)
                brush.Dispose()
                Dim pen As Pen = Me.m_graphicsFactory.CreateDrawPen(color)
                G.DrawRectangle(pen, rect.X, rect.Y, rect.Width, rect.Height)
                pen.Dispose()
            End If
            Return
        End If


        Dim p1 As PointF = New PointF(0, 0)
        p1.X = m_coordinateSpace.ToPixelsX(x1)
        p1.Y = m_coordinateSpace.ToPixelsY(y1)
        Dim p2 As PointF = New PointF(0, 0)
        p2.X = m_coordinateSpace.ToPixelsX(x2)
        p2.Y = m_coordinateSpace.ToPixelsY(y2)


        'this is an aparent kludge, but because of rounding errors

        If Math.Abs(p1.X - p2.X) < 1 AndAlso
           Math.Abs(p1.Y - p2.Y) < 1 Then
            ' Widening by one pixel keeps a line whose ends fall in the same pixel from drawing
            ' nothing.
            p2.X = p2.X + 1
        End If

        Dim re As Pen = m_graphicsFactory.CreateDrawPen(color)
        G.DrawLine(re, p1, p2)
        re.Dispose()
    End Sub

    Public Property DrawStyle As Short
        Get
            Return m_graphicsFactory.DrawStyle
        End Get

        Set(ByVal value As Short)
            m_graphicsFactory.DrawStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Also read by PSet to choose between a single pixel and a pen dot.
    ''' </summary>
    Public Property DrawWidth As Short
        Get
            Return m_graphicsFactory.DrawWidth
        End Get

        Set(ByVal value As Short)
            m_graphicsFactory.DrawWidth = value
        End Set
    End Property

    ''' <summary>
    ''' Converts both corners to pixels and normalizes them to a top-left origin with positive size,
    ''' so reversed corners or an inverted scale still give a valid rectangle. Example: pixel
    ''' corners (50,10) and (20,40) give X 20, Y 10, width 30, height 30.
    ''' </summary>
    Private Function CalculateBoxBounds(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As RectangleF
        x1 = m_coordinateSpace.ToPixelsX(x1)
        y1 = m_coordinateSpace.ToPixelsY(y1)

        x2 = m_coordinateSpace.ToPixelsX(x2)
        y2 = m_coordinateSpace.ToPixelsY(y2)

        Dim rect As RectangleF = New RectangleF(0.0F, 0.0F, 0.0F, 0.0F)

        rect.X = Math.Min(x1, x2)
        rect.Y = Math.Min(y1, y2)
        rect.Width = Math.Abs(x2 - x1)
        rect.Height = Math.Abs(y2 - y1)

        Return rect
    End Function

    ''' <summary>
    ''' The pen position is kept in scale units inside the coordinate space, and the drawing methods
    ''' move it.
    ''' </summary>
    Public Property CurrentX As Single
        Get
            Return m_coordinateSpace.CurrentX
        End Get

        Set(ByVal value As Single)
            m_coordinateSpace.CurrentX = value
        End Set
    End Property

    Public Property CurrentY As Single
        Get
            Return m_coordinateSpace.CurrentY
        End Get

        Set(ByVal value As Single)
            m_coordinateSpace.CurrentY = value
        End Set
    End Property


    ''' <summary>
    ''' A negative radius raises error 380 through Err. The radius is converted as a horizontal
    ''' length, and aspect shrinks one half-extent: with a pixel radius of 40, aspect 2 gives h 20
    ''' and w 40, so the bounds are 40 wide and 80 high; aspect 0.5 gives 80 wide and 40 high. A
    ''' negative aspect uses its magnitude in the multiplying branch whatever its size.
    ''' </summary>
    Private Function CalculateCircleBounds(ByVal x As Single, ByVal y As Single, ByVal radius As Single, ByVal aspect As Single) As RectangleF
        If radius < 0 Then
            Err.Raise(380)
        End If
        Dim w As Single
        Dim h As Single
        Dim rect As RectangleF = New RectangleF(0.0F, 0.0F, 0.0F, 0.0F)
        Dim pixelRadius As Single = m_coordinateSpace.ToPixelsWidth(radius)
        If aspect > 0.0F Then
            If aspect >= 1.0F Then
                h = pixelRadius / aspect
                w = pixelRadius
            Else
                h = pixelRadius
                w = pixelRadius * aspect
            End If
        Else
            aspect = -aspect
            h = pixelRadius
            w = pixelRadius * aspect
        End If

        h = Math.Abs(h)
        w = Math.Abs(w)
        Dim pixelX As Single = m_coordinateSpace.ToPixelsX(x)
        Dim pixelY As Single = m_coordinateSpace.ToPixelsY(y)
        rect.X = pixelX - h
        rect.Y = pixelY - w
        rect.Width = h * 2
        rect.Height = w * 2
        Return rect
    End Function

    ''' <summary>
    ''' Absolute-center form of Circle.
    ''' </summary>
    Public Sub Circle(ByVal x As Single, ByVal y As Single, ByVal radius As Single, Optional ByVal color As Integer = -1, Optional ByVal startAngle As Single = Single.NaN, Optional ByVal endAngle As Single = Single.NaN, Optional ByVal aspect As Single = 1.0F)
        Circle(False, x, y, radius, color, startAngle, endAngle, aspect)
    End Sub

    ''' <summary>
    ''' Angles are radians whose magnitude must be below 2π, or error 380 is raised; NaN compares
    ''' false, so the NaN defaults pass. The center becomes the new pen position.
    ''' </summary>
    Public Sub Circle(ByVal relativeStart As Boolean, ByVal x As Single, ByVal y As Single, ByVal radius As Single, Optional ByVal color As Integer = -1, Optional ByVal startAngle As Single = Single.NaN, Optional ByVal endAngle As Single = Single.NaN, Optional ByVal aspect As Single = 1.0F)
        If (Math.Abs(startAngle) >= Math.PI * 2 Or Math.Abs(endAngle) >= Math.PI * 2) Then
            Err.Raise(380)
        End If

        If (relativeStart) Then
            x = x + CurrentX
            y = y + CurrentY
        End If

        CurrentX = x
        CurrentY = y

        If color = -1 Then
            color = ForeColor
        End If
        Dim rect As RectangleF = CalculateCircleBounds(x, y, radius, aspect)

        If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()


        ' With no angles, a full ellipse is filled with the factory fill brush and outlined with
        ' the pen.
        If (Single.IsNaN(startAngle) And Single.IsNaN(endAngle)) Then
            Dim brush As Brush = Me.m_graphicsFactory.CreateFillBrush()
            G.FillEllipse(brush, rect)
            brush.Dispose()
            Dim pen As Pen = Me.m_graphicsFactory.CreateDrawPen(color)
            G.DrawEllipse(pen, rect)
            pen.Dispose()
            Return
        End If

        ' A single missing angle is treated as 0.
        If Single.IsNaN(startAngle) Then startAngle = 0.0F
        If Single.IsNaN(endAngle) Then endAngle = 0.0F

        Dim pieAngleStart As Single = ToDegree(startAngle)
        Dim pieAngleSweep As Single = CalculateSweep(startAngle, endAngle)

        ' A negative angle draws a radius line from the center to that point; when both are
        ' negative, the pie interior is also filled, making a closed wedge.
        If (startAngle < 0 AndAlso endAngle < 0) Then
            Dim brushPie As Brush = Me.m_graphicsFactory.CreateFillBrush()
            G.FillPie(brushPie, rect.X, rect.Y, rect.Width, rect.Height, pieAngleStart, pieAngleSweep)
            brushPie.Dispose()
        End If
        Dim p As Pen = Me.m_graphicsFactory.CreateDrawPen(color)
        G.DrawArc(p, rect, pieAngleStart, pieAngleSweep)
        ' Pixel center of the bounds, the common start of the radius lines.
        Dim xo As Single = rect.X + (rect.Width / 2)
        Dim yo As Single = rect.Y + (rect.Height / 2)
        If (startAngle < 0) Then
            Dim pStart As PointF = PointOnCircle(rect, startAngle)
            G.DrawLine(p, xo, yo, pStart.X, pStart.Y)
        End If
        If (endAngle < 0) Then
            Dim pEnd As PointF = PointOnCircle(rect, endAngle)
            G.DrawLine(p, xo, yo, pEnd.X, pEnd.Y)
        End If
        p.Dispose()
    End Sub

    ''' <summary>
    ''' Point on the ellipse edge for an angle magnitude, using the same 2π−|angle| flip as ToDegree
    ''' and the ellipse equation x = rx·ry/√(rx²m²+ry²) with slope m = tan. x is negated in the left
    ''' half. Example: for a 100x100 rect at the origin and angle −π, the flipped angle is π, the
    ''' slope is about 0, and x is 50 negated, giving about (0, 50), the left edge.
    ''' </summary>
    Private Function PointOnCircle(ByVal rect As RectangleF, ByVal angle As Single) As PointF
        Dim point_ As New PointF
        Dim rx As Single
        rx = rect.Width / 2
        Dim ry As Single
        ry = rect.Height / 2
        Dim cx As Single
        cx = rect.X + rx
        Dim cy As Single
        cy = rect.Y + ry
        angle = (CSng(2 * Math.PI)) - Math.Abs(angle)

        Dim slope As Single = CSng(Math.Tan(angle))
        Dim x As Single = CSng(Math.Sqrt((rx * rx * ry * ry / ((rx * rx * slope * slope) + (ry * ry)))))
        If (Math.PI / 2 < angle AndAlso angle < 3 * Math.PI / 2) Then
            x = -x
        End If

        point_.X = cx + x
        point_.Y = cy + (x * slope)

        Return point_
    End Function

    ''' <summary>
    ''' Converts an angle magnitude in radians to GDI+ degrees, which run clockwise with y down.
    ''' Example: π/2 becomes 3π/2, that is 270°, the top of the ellipse, so counterclockwise input
    ''' lands where expected.
    ''' </summary>
    Private Function ToDegree(ByVal angle As Single) As Single
        angle = CSng(2 * Math.PI) - Math.Abs(angle)
        Return CSng((angle * 180) / Math.PI)
    End Function

    ''' <summary>
    ''' Negative sweeps run counterclockwise in GDI+. Start 0 and end π/2 give 360 and 270, so the
    ''' sweep is −90. Start π/2 and end 0 give 270−360 plus a wrap, so the sweep is −270. Equal
    ''' angles give −360, a full ellipse.
    ''' </summary>
    Private Function CalculateSweep(ByVal startAngle As Single, ByVal endAngle As Single) As Single
        Dim s_deg As Single
        Dim e_deg As Single
        s_deg = ToDegree(startAngle)
        e_deg = ToDegree(endAngle)

        Dim sweep As Single
        If (s_deg > e_deg) Then
            sweep = e_deg - s_deg
        Else
            sweep = e_deg - s_deg - 360
        End If

        Return sweep
    End Function

    Public Property ScaleWidth As Single
        Get
            Return m_coordinateSpace.ScaleWidth
        End Get

        Set(ByVal value As Single)
            m_coordinateSpace.ScaleWidth = value
        End Set
    End Property

    ''' <summary>
    ''' In screen mode the new color is pushed into the device context at once through SelectBrush.
    ''' </summary>
    Public Property FillColor As Integer
        Get
            Return m_graphicsFactory.FillColor
        End Get

        Set(ByVal value As Integer)
            m_graphicsFactory.FillColor = value
            SelectBrush()
        End Set
    End Property

    ''' <summary>
    ''' Acts only in screen mode with a live G. Solid and transparent styles use a stock brush
    ''' recolored with SetDCBrushColor, and the hatch styles create a hatch brush, with FillStyle
    ''' offset by two as the hatch index. Reading hdc borrows the device context, which stays held
    ''' until the next drawing method releases it.
    ''' </summary>
    Private Sub SelectBrush()
        If Me.G IsNot Nothing And m_IsScreenMode Then
            Select Case m_graphicsFactory.FillStyle
                Case VB6Constants.VbFSSolid, VB6Constants.VbFSTransparent
                    m_hgdiBrush = APIs.GetStockObject(New IntPtr(18))
                    APIs.DeleteObject(APIs.SelectObject(hdc, m_hgdiBrush))
                    APIs.SetDCBrushColor(hdc, m_graphicsFactory.FillColor)

                Case VB6Constants.VbHorizontalLine To VB6Constants.VbDiagonalCross
                    m_hgdiBrush = APIs.CreateHatchBrush(m_graphicsFactory.FillStyle - 2, m_graphicsFactory.FillColor)
                    ' The brush that SelectObject returns, the one that was selected before, is
                    ' what gets passed to DeleteObject.
                    APIs.DeleteObject(APIs.SelectObject(hdc, m_hgdiBrush))
            End Select

        End If
    End Sub

    Public Property FillStyle As Integer
        Get
            Return m_graphicsFactory.FillStyle
        End Get
        Set(ByVal value As Integer)
            m_graphicsFactory.FillStyle = value
            SelectBrush()
        End Set
    End Property

    ''' <summary>
    ''' Shadows the control's Font; MeasureStringInternal, Write and Print all draw and measure with
    ''' this factory font.
    ''' </summary>
    Public Shadows Property Font As Font
        Get
            Return m_graphicsFactory.Font
        End Get
        Set(value As Font)
            m_graphicsFactory.Font = value
        End Set
    End Property

    ''' <summary>
    ''' The Font attribute properties forward to the factory, which owns the Font used for text.
    ''' </summary>
    Public Property FontBold As Boolean
        Get
            Return m_graphicsFactory.FontBold
        End Get

        Set(ByVal value As Boolean)
            m_graphicsFactory.FontBold = value
        End Set
    End Property

    Public ReadOnly Property FontCount As Short
        Get
            Return m_graphicsFactory.FontCount
        End Get
    End Property

    Public Property FontItalic As Boolean
        Get
            Return m_graphicsFactory.FontItalic
        End Get

        Set(ByVal value As Boolean)
            m_graphicsFactory.FontItalic = value
        End Set
    End Property

    Public Property FontName As String
        Get
            Return m_graphicsFactory.FontName
        End Get
        Set(value As String)
            m_graphicsFactory.FontName = value
        End Set
    End Property

    ''' <summary>
    ''' Default indexed property returning a font name from the factory's list.
    ''' </summary>
    Default Public ReadOnly Property Fonts(ByVal index As Integer) As String
        Get
            Return m_graphicsFactory.Fonts(index)
        End Get
    End Property

    Public Property FontSize As Single
        Get
            Return m_graphicsFactory.FontSize
        End Get

        Set(ByVal value As Single)
            m_graphicsFactory.FontSize = value
        End Set
    End Property

    Public Property FontStrikethru As Boolean
        Get
            Return m_graphicsFactory.FontStrikethru
        End Get

        Set(ByVal value As Boolean)
            m_graphicsFactory.FontStrikethru = value
        End Set
    End Property

    Public Property FontTransparent As Boolean
        Get
            Return m_graphicsFactory.FontTransparent
        End Get

        Set(ByVal value As Boolean)
            m_graphicsFactory.FontTransparent = value
        End Set
    End Property

    Public Property FontUnderline As Boolean
        Get
            Return m_graphicsFactory.FontUnderline
        End Get

        Set(ByVal value As Boolean)
            m_graphicsFactory.FontUnderline = value
        End Set
    End Property

    ''' <summary>
    ''' In screen mode the value goes to the device context at once through SetROP2, which borrows
    ''' hdc. In bitmap mode it is only stored, and the managed drawing calls do not read it.
    ''' </summary>
    Public Property DrawMode As Integer
        Get
            Return Me.m_DrawMode
        End Get
        Set(ByVal value As Integer)
            If Me.G IsNot Nothing And m_IsScreenMode Then
                APIs.SetROP2(hdc, value)
            End If
            Me.m_DrawMode = value
        End Set
    End Property

    ''' <summary>
    ''' Borrows the device context from G on first read and caches it, so repeated reads return the
    ''' same handle until ReleaseHDC. When GdiAvailable is false, HandleToken() is returned instead
    ''' and G is not touched.
    ''' </summary>
    Public ReadOnly Property hdc As IntPtr
        Get
            If Not GdiAvailable Then Return HandleToken()
            If Me.m_hdc = IntPtr.Zero Then
                Me.m_hdc = G.GetHdc()
            End If
            Return Me.m_hdc
        End Get
    End Property

    ''' <summary>
    ''' Safe to call repeatedly; after it runs, G can be drawn on again.
    ''' </summary>
    Protected Sub ReleaseHDC()
        If Me.m_hdc <> IntPtr.Zero Then
            G.ReleaseHdc()
            Me.m_hdc = IntPtr.Zero
        End If
    End Sub

    ''' <summary>
    ''' Closes a drawing pass. Bitmap mode just invalidates so the control repaints Image. Screen
    ''' mode copies what was drawn on screen into a new bitmap the size of the control (or the last
    ''' nonzero size) and makes it the Image, so the drawing survives a repaint.
    ''' </summary>
    Public Overridable Sub EndDraw()
        If Not Me.m_IsScreenMode Then Me.Invalidate()
        If Me.m_IsScreenMode Then
            Dim oldBmp As Bitmap = Me.m_bmp
            If (Me.Width <> 0 And Me.Height <> 0) = True Then
                Me.m_preWidth = Me.Width
                Me.m_preHeight = Me.Height
                Me.m_bmp = New System.Drawing.Bitmap(Me.Width, Me.Height)
            Else
                Me.m_bmp = New Bitmap(m_preWidth, m_preHeight)
            End If
            Dim g2 As Graphics = Graphics.FromImage(Me.m_bmp)

            ' The cached handle is released before the hdc property borrows a fresh one from G as
            ' the copy source.
            If Me.m_hdc <> IntPtr.Zero Then ReleaseHDC()

            APIs.BitBlt(g2.GetHdc(), 0, 0, m_preWidth, m_preHeight, hdc, 0, 0, 13369376)
            g2.ReleaseHdc()
            g2.Dispose()
            If (Me.m_hdc <> IntPtr.Zero) Then ReleaseHDC()
            If (Me.m_hgdiBrush <> IntPtr.Zero) Then APIs.DeleteObject(Me.m_hgdiBrush)
            Me.Image = m_bmp
            ' The previous bitmap is disposed only after Image points at the new one, so the
            ' control never holds a disposed image.
            If oldBmp IsNot Nothing Then oldBmp.Dispose()
        End If
    End Sub

End Class
