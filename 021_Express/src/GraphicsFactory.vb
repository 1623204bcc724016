Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

''' <summary>
''' Holds the VB6 drawing state of a surface (colours as OLE integers, draw width and style, fill style, font)
''' and makes the pens, brushes and string format that draw with it.
''' </summary>
Public Class GraphicsFactory

    ''' <summary>
    ''' Starts as 8.25 pt Arial. The Font setter ignores Nothing and every other setter puts a new
    ''' Font in its place, so this field never holds Nothing.
    ''' </summary>
    Private m_font As Font = New Font("Arial", 8.25F)

    ''' <summary>
    ''' OLE colour integers, changed to Color by ColorTranslator.FromOle only when a pen or brush is
    ''' made; the default 0 is black.
    ''' </summary>
    Public Property ForeColor As Integer = 0
    Public Property FillColor As Integer = 0
    ''' <summary>0 solid, 1 transparent, 2 to 7 hatched (VB6 FillStyle).</summary>
    Public Property FillStyle As Integer = 1
    ''' <summary>0 solid, 1 dash, 2 dot, 3 dash-dot, 4 dash-dot-dot, 5 transparent, 6 inside solid.</summary>
    Public Property DrawStyle As Short = 0
    ''' <summary>
    ''' CreateDrawPen treats 0 or a negative width as 1.
    ''' </summary>
    Public Property DrawWidth As Short = 1
    Public Property FontTransparent As Boolean = True

    ''' <summary>
    ''' The caller owns the returned Pen and must dispose it. DrawStyle 0, 6 and any value outside 1
    ''' to 5 give a solid line. Style 5 keeps the width but makes the colour transparent, so the pen
    ''' draws nothing.
    ''' </summary>
    Public Function CreateDrawPen(ByVal color As Integer) As Pen
        Dim p As New Pen(ColorTranslator.FromOle(color), Math.Max(1, CInt(DrawWidth)))
        Select Case DrawStyle
            Case 1 : p.DashStyle = DashStyle.Dash
            Case 2 : p.DashStyle = DashStyle.Dot
            Case 3 : p.DashStyle = DashStyle.DashDot
            Case 4 : p.DashStyle = DashStyle.DashDotDot
            Case 5 : p.Color = System.Drawing.Color.Transparent
        End Select
        Return p
    End Function

    ''' <summary>
    ''' Ignores DrawStyle and FillStyle; it is always a solid brush of the given OLE colour.
    ''' </summary>
    Public Function CreateDrawBrush(ByVal color As Integer) As Brush
        Return New SolidBrush(ColorTranslator.FromOle(color))
    End Function

    ''' <summary>
    ''' FillStyle 1 and any value outside 0 to 7 give a fully transparent brush. Hatch backgrounds
    ''' are transparent, so only the hatch lines paint. For example, FillColor &amp;HFF with
    ''' FillStyle 6 gives a red cross hatch.
    ''' </summary>
    Public Function CreateFillBrush() As Brush
        Dim c As Color = ColorTranslator.FromOle(FillColor)
        Select Case FillStyle
            Case 0 : Return New SolidBrush(c)
            Case 2 : Return New HatchBrush(HatchStyle.Horizontal, c, System.Drawing.Color.Transparent)
            Case 3 : Return New HatchBrush(HatchStyle.Vertical, c, System.Drawing.Color.Transparent)
            Case 4 : Return New HatchBrush(HatchStyle.BackwardDiagonal, c, System.Drawing.Color.Transparent)
            Case 5 : Return New HatchBrush(HatchStyle.ForwardDiagonal, c, System.Drawing.Color.Transparent)
            Case 6 : Return New HatchBrush(HatchStyle.Cross, c, System.Drawing.Color.Transparent)
            Case 7 : Return New HatchBrush(HatchStyle.DiagonalCross, c, System.Drawing.Color.Transparent)
            Case Else : Return New SolidBrush(System.Drawing.Color.Transparent)
        End Select
    End Function

    Public Function CreateStringFormat() As StringFormat
        ' The shared GenericTypographic instance is cloned so that setting flags here does not
        ' change it for other code.
        Dim f As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
        ' Without this flag, trailing spaces would not count when a string is measured.
        f.FormatFlags = f.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
        Return f
    End Function

    Public Property Font As Font
        Get
            Return m_font
        End Get
        Set(value As Font)
            ' Nothing is ignored, and the previous font is kept.
            If value IsNot Nothing Then m_font = value
        End Set
    End Property

    Private Sub SetStyle(ByVal style As FontStyle, ByVal isOn As Boolean)
        ' Font is immutable, so one style bit is set or cleared on a new Font. For example, Bold
        ' plus Italic with Bold turned off gives Italic.
        m_font = New Font(m_font, If(isOn, m_font.Style Or style, m_font.Style And Not style))
    End Sub

    Public Property FontBold As Boolean
        Get
            Return m_font.Bold
        End Get
        Set(value As Boolean)
            SetStyle(FontStyle.Bold, value)
        End Set
    End Property

    Public Property FontItalic As Boolean
        Get
            Return m_font.Italic
        End Get
        Set(value As Boolean)
            SetStyle(FontStyle.Italic, value)
        End Set
    End Property

    Public Property FontUnderline As Boolean
        Get
            Return m_font.Underline
        End Get
        Set(value As Boolean)
            SetStyle(FontStyle.Underline, value)
        End Set
    End Property

    Public Property FontStrikethru As Boolean
        Get
            Return m_font.Strikeout
        End Get
        Set(value As Boolean)
            SetStyle(FontStyle.Strikeout, value)
        End Set
    End Property

    Public Property FontName As String
        Get
            Return m_font.Name
        End Get
        Set(value As String)
            ' Keeps the current size and style and changes only the family.
            m_font = New Font(value, m_font.Size, m_font.Style)
        End Set
    End Property

    Public Property FontSize As Single
        Get
            Return m_font.Size
        End Get
        Set(value As Single)
            ' Sizes of 0 or less are ignored.
            If value > 0 Then m_font = New Font(m_font.FontFamily, value, m_font.Style)
        End Set
    End Property

    Public ReadOnly Property FontCount As Short
        Get
            ' Builds a new InstalledFontCollection on each read, so the count reflects the fonts
            ' installed at that moment.
            Return CShort(New InstalledFontCollection().Families.Length)
        End Get
    End Property

    Public ReadOnly Property Fonts(ByVal index As Integer) As String
        Get
            ' The index is zero-based, like Families. An index outside 0 to FontCount - 1 throws.
            Return New InstalledFontCollection().Families(index).Name
        End Get
    End Property

End Class
