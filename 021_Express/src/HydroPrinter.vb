' Wraps a Visual Basic Power Packs VB6-compatibility Printer behind members that largely match
' HydroPictureBox, so printing code can use the same drawing, text and scale calls. Nearly every
' member forwards its arguments unchanged to the printer held in m_printer. The four-coordinate
' Line reorders the y values of box corners first, and Line(x2, y2) expands to the full relative
' form. The caller supplies the printer and ends or cancels the job through EndDoc, KillDoc and
' NewPage; the Printer property returns the same instance.
Imports VBPrinter = Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer

Public Class HydroPrinter

    ''' <summary>
    ''' The one printer every member forwards to; it is set only in the constructor.
    ''' </summary>
    Private m_printer As VBPrinter

    ''' <summary>
    ''' Stores the given printer as is; a null printer makes every later member fail on a null
    ''' reference.
    ''' </summary>
    Public Sub New(ByVal printer As VBPrinter)
        m_printer = printer
    End Sub

    ''' <summary>
    ''' Circle overloads pass the NaN angle defaults through, so the printer decides how a missing
    ''' angle is handled.
    ''' </summary>
    Public Sub Circle(ByVal x As Single, ByVal y As Single, ByVal radius As Single, Optional ByVal color As Integer = -1, Optional ByVal startAngle As Single = Single.NaN, Optional ByVal endAngle As Single = Single.NaN, Optional ByVal aspect As Single = 1.0F)
        m_printer.Circle(x, y, radius, color, startAngle, endAngle, aspect)
    End Sub

    Public Sub Circle(ByVal relativeStart As Boolean, ByVal x As Single, ByVal y As Single, ByVal radius As Single, Optional ByVal color As Integer = -1, Optional ByVal startAngle As Single = Single.NaN, Optional ByVal endAngle As Single = Single.NaN, Optional ByVal aspect As Single = 1.0F)
        m_printer.Circle(relativeStart, x, y, radius, color, startAngle, endAngle, aspect)
    End Sub

    ''' <summary>
    ''' EndDoc sends the accumulated pages to the print job, and KillDoc abandons them.
    ''' </summary>
    Public Sub EndDoc()
        m_printer.EndDoc()
    End Sub

    Public Sub KillDoc()
        m_printer.KillDoc()
    End Sub

    ''' <summary>
    ''' Line from the printer's current position to (x2, y2): relativeStart with a zero offset, and
    ''' -1 to let the printer pick its own color.
    ''' </summary>
    Public Sub Line(ByVal x2 As Single, ByVal y2 As Single)
        m_printer.Line(True, 0.0F, 0.0F, False, x2, y2, -1, False, False)
    End Sub

    ''' <summary>
    ''' For boxes, y1 and y2 are put in page order before forwarding. Each y is turned into a
    ''' fraction of ScaleHeight from ScaleTop, and the corners are swapped when the first lies
    ''' further along. Example: ScaleTop 0 and ScaleHeight 100 with y1 80 and y2 20 give 0.8 and
    ''' 0.2, so they swap to y1 20, y2 80. With ScaleTop 100 and ScaleHeight −100 the same values
    ''' give 0.2 and 0.8, so there is no swap. The x values are left untouched.
    ''' </summary>
    Public Sub Line(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, Optional ByVal color As Integer = -1, Optional ByVal box As Boolean = False, Optional ByVal fill As Boolean = False)
        If (box) Then
            ' A ScaleHeight of 0 makes these Single divisions give infinity or NaN rather than an
            ' error. NaN fails the comparison, so no swap happens then.
            Dim yts1 As Single = (y1 - m_printer.ScaleTop) / m_printer.ScaleHeight
            Dim yts2 As Single = (y2 - m_printer.ScaleTop) / m_printer.ScaleHeight
            If (yts1 > yts2) Then
                Dim temp As Single = y1
                y1 = y2
                y2 = temp
            End If
        End If
        m_printer.Line(x1, y1, x2, y2, color, box, fill)
    End Sub

    ''' <summary>
    ''' Full relative form, passed through without any corner reordering.
    ''' </summary>
    Public Sub Line(ByVal relativeStart As Boolean, ByVal x1 As Single, ByVal y1 As Single, ByVal relativeEnd As Boolean, ByVal x2 As Single, ByVal y2 As Single, Optional ByVal color As Integer = -1, Optional ByVal box As Boolean = False, Optional ByVal fill As Boolean = False)
        m_printer.Line(relativeStart, x1, y1, relativeEnd, x2, y2, color, box, fill)
    End Sub

    ''' <summary>
    ''' Ends the current page and starts another in the same job.
    ''' </summary>
    Public Sub NewPage()
        m_printer.NewPage()
    End Sub

    ''' <summary>
    ''' The NaN size defaults and zero source offsets are passed through unchanged for the printer
    ''' to interpret.
    ''' </summary>
    Public Sub PaintPicture(ByVal picture As Image, ByVal x1 As Single, ByVal y1 As Single, Optional ByVal width1 As Single = Single.NaN, Optional ByVal height1 As Single = Single.NaN, Optional ByVal x2 As Single = 0, Optional ByVal y2 As Single = 0, Optional ByVal width2 As Single = Single.NaN, Optional ByVal height2 As Single = Single.NaN)
        m_printer.PaintPicture(picture, x1, y1, width1, height1, x2, y2, width2, height2)
    End Sub

    ''' <summary>
    ''' Passing the Object() array to a ParamArray of the same type hands over its elements, not one
    ''' nested array, so the printer sees the same arguments as the caller gave.
    ''' </summary>
    Public Sub Print(ByVal ParamArray args() As Object)
        m_printer.Print(args)
    End Sub

    ''' <summary>
    ''' The PSet overloads map one to one onto the printer's.
    ''' </summary>
    Public Sub PSet(ByVal x As Single, ByVal y As Single)
        m_printer.PSet(x, y)
    End Sub

    Public Sub PSet(ByVal x As Single, ByVal y As Single, ByVal color As Integer)
        m_printer.PSet(x, y, color)
    End Sub

    Public Sub PSet(ByVal relativeStart As Boolean, ByVal x As Single, ByVal y As Single, ByVal color As Integer)
        m_printer.PSet(relativeStart, x, y, color)
    End Sub

    ''' <summary>
    ''' Scale calls and the unit conversions below forward with the same default unit codes as
    ''' HydroPictureBox.
    ''' </summary>
    Public Sub Scale()
        m_printer.Scale()
    End Sub

    Public Sub Scale(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        m_printer.Scale(x1, y1, x2, y2)
    End Sub

    Public Function ScaleX(ByVal value As Single, Optional ByVal fromScale As Short = 8, Optional ByVal toScale As Short = -1) As Single
        Return m_printer.ScaleX(value, fromScale, toScale)
    End Function

    Public Function ScaleY(ByVal value As Single, Optional ByVal fromScale As Short = 8, Optional ByVal toScale As Short = -1) As Single
        Return m_printer.ScaleY(value, fromScale, toScale)
    End Function

    ''' <summary>
    ''' Text size is measured by the printer in its own scale units and font.
    ''' </summary>
    Public Function TextHeight(ByVal text As String) As Single
        Return m_printer.TextHeight(text)
    End Function

    Public Function TextWidth(ByVal text As String) As Single
        Return m_printer.TextWidth(text)
    End Function

    ''' <summary>
    ''' Same ParamArray pass-through as Print.
    ''' </summary>
    Public Sub Write(ByVal ParamArray args() As Object)
        m_printer.Write(args)
    End Sub

    ''' <summary>
    ''' The job settings (ColorMode through Duplex) are read from and written to the wrapped printer
    ''' without checks here.
    ''' </summary>
    Public Property ColorMode As Short
        Get
            Return m_printer.ColorMode
        End Get

        Set(ByVal value As Short)
            m_printer.ColorMode = value
        End Set
    End Property

    Public Property Copies As Short
        Get
            Return m_printer.Copies
        End Get

        Set(ByVal value As Short)
            m_printer.Copies = value
        End Set
    End Property

    ''' <summary>
    ''' The printer keeps its own pen position, separate from any HydroPictureBox.
    ''' </summary>
    Public Property CurrentX As Single
        Get
            Return m_printer.CurrentX
        End Get

        Set(ByVal value As Single)
            m_printer.CurrentX = value
        End Set
    End Property

    Public Property CurrentY As Single
        Get
            Return m_printer.CurrentY
        End Get

        Set(ByVal value As Single)
            m_printer.CurrentY = value
        End Set
    End Property

    Public ReadOnly Property DeviceName As String
        Get
            Return m_printer.DeviceName
        End Get
    End Property

    Public Property DocumentName As String
        Get
            Return m_printer.DocumentName
        End Get

        Set(ByVal value As String)
            m_printer.DocumentName = value
        End Set
    End Property

    Public Property DrawStyle As Short
        Get
            Return m_printer.DrawStyle
        End Get

        Set(ByVal value As Short)
            m_printer.DrawStyle = value
        End Set
    End Property

    Public Property DrawWidth As Short
        Get
            Return m_printer.DrawWidth
        End Get

        Set(ByVal value As Short)
            m_printer.DrawWidth = value
        End Set
    End Property

    Public Property Duplex As Short
        Get
            Return m_printer.Duplex
        End Get

        Set(ByVal value As Short)
            m_printer.Duplex = value
        End Set
    End Property

    ''' <summary>
    ''' Fill and font settings apply to later drawing on the printer only.
    ''' </summary>
    Public Property FillColor As Integer
        Get
            Return m_printer.FillColor
        End Get

        Set(ByVal value As Integer)
            m_printer.FillColor = value
        End Set
    End Property

    Public Property FillStyle As Short
        Get
            Return m_printer.FillStyle
        End Get

        Set(ByVal value As Short)
            m_printer.FillStyle = value
        End Set
    End Property

    ''' <summary>
    ''' A plain property here, since HydroPrinter is not a control and has no base Font to shadow.
    ''' </summary>
    Public Property Font As Font
        Get
            Return m_printer.Font
        End Get
        Set(value As Font)
            m_printer.Font = value
        End Set
    End Property

    Public Property FontBold As Boolean
        Get
            Return m_printer.FontBold
        End Get

        Set(ByVal value As Boolean)
            m_printer.FontBold = value
        End Set
    End Property

    Public ReadOnly Property FontCount As Short
        Get
            Return m_printer.FontCount
        End Get
    End Property

    Public Property FontItalic As Boolean
        Get
            Return m_printer.FontItalic
        End Get

        Set(ByVal value As Boolean)
            m_printer.FontItalic = value
        End Set
    End Property

    Public Property FontName As String
        Get
            Return m_printer.FontName
        End Get
        Set(value As String)
            m_printer.FontName = value
        End Set
    End Property

    Default Public ReadOnly Property Fonts(ByVal index As Integer) As String
        Get
            Return m_printer.Fonts(index)
        End Get
    End Property

    Public Property FontSize As Single
        Get
            Return m_printer.FontSize
        End Get

        Set(ByVal value As Single)
            m_printer.FontSize = value
        End Set
    End Property

    Public Property FontStrikethru As Boolean
        Get
            Return m_printer.FontStrikethru
        End Get

        Set(ByVal value As Boolean)
            m_printer.FontStrikethru = value
        End Set
    End Property

    Public Property FontTransparent As Boolean
        Get
            Return m_printer.FontTransparent
        End Get

        Set(ByVal value As Boolean)
            m_printer.FontTransparent = value
        End Set
    End Property

    Public Property FontUnderline As Boolean
        Get
            Return m_printer.FontUnderline
        End Get

        Set(ByVal value As Boolean)
            m_printer.FontUnderline = value
        End Set
    End Property

    Public Property ForeColor As Integer
        Get
            Return m_printer.ForeColor
        End Get

        Set(ByVal value As Integer)
            m_printer.ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Page size and orientation values come straight from the printer.
    ''' </summary>
    Public Property Height As Integer
        Get
            Return m_printer.Height
        End Get
        Set(value As Integer)
            m_printer.Height = value
        End Set
    End Property

    Public ReadOnly Property IsDefaultPrinter As Boolean
        Get
            Return m_printer.IsDefaultPrinter
        End Get
    End Property

    Public Property Orientation As Short
        Get
            Return m_printer.Orientation
        End Get

        Set(ByVal value As Short)
            m_printer.Orientation = value
        End Set
    End Property

    Public ReadOnly Property Page As Short
        Get
            Return m_printer.Page
        End Get
    End Property

    Public Property PaperBin As Short
        Get
            Return m_printer.PaperBin
        End Get

        Set(ByVal value As Short)
            m_printer.PaperBin = value
        End Set
    End Property

    Public Property PaperSize As Short
        Get
            Return m_printer.PaperSize
        End Get

        Set(ByVal value As Short)
            m_printer.PaperSize = value
        End Set
    End Property

    ''' <summary>
    ''' Passes System.Drawing.Printing.PrintAction values through unchanged.
    ''' </summary>
    Public Property PrintAction As System.Drawing.Printing.PrintAction
        Get
            Return m_printer.PrintAction
        End Get

        Set(ByVal value As System.Drawing.Printing.PrintAction)
            m_printer.PrintAction = value
        End Set
    End Property

    Public Property PrintFileName As String
        Get
            Return m_printer.PrintFileName
        End Get

        Set(ByVal value As String)
            m_printer.PrintFileName = value
        End Set
    End Property

    Public Property PrintQuality As Short
        Get
            Return m_printer.PrintQuality
        End Get

        Set(ByVal value As Short)
            m_printer.PrintQuality = value
        End Set
    End Property

    Public Property RightToLeft As Boolean
        Get
            Return m_printer.RightToLeft
        End Get
        Set(value As Boolean)
            m_printer.RightToLeft = value
        End Set
    End Property

    ''' <summary>
    ''' The Scale properties define the printer's coordinate system, which the box-corner ordering
    ''' in Line reads.
    ''' </summary>
    Public Property ScaleHeight As Single
        Get
            Return m_printer.ScaleHeight
        End Get

        Set(ByVal value As Single)
            m_printer.ScaleHeight = value
        End Set
    End Property

    Public Property ScaleLeft As Single
        Get
            Return m_printer.ScaleLeft
        End Get

        Set(ByVal value As Single)
            m_printer.ScaleLeft = value
        End Set
    End Property

    Public Property ScaleMode As Short
        Get
            Return m_printer.ScaleMode
        End Get

        Set(ByVal value As Short)
            m_printer.ScaleMode = value
        End Set
    End Property

    Public Property ScaleTop As Single
        Get
            Return m_printer.ScaleTop
        End Get

        Set(ByVal value As Single)
            m_printer.ScaleTop = value
        End Set
    End Property

    Public Property ScaleWidth As Single
        Get
            Return m_printer.ScaleWidth
        End Get

        Set(ByVal value As Single)
            m_printer.ScaleWidth = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only conversion factors reported by the printer.
    ''' </summary>
    Public ReadOnly Property TwipsPerPixelX As Single
        Get
            Return m_printer.TwipsPerPixelX
        End Get
    End Property

    Public ReadOnly Property TwipsPerPixelY As Single
        Get
            Return m_printer.TwipsPerPixelY
        End Get
    End Property

    Public Property Width As Integer
        Get
            Return m_printer.Width
        End Get
        Set(value As Integer)
            m_printer.Width = value
        End Set
    End Property

    ''' <summary>
    ''' Gives callers the wrapped printer for members this class does not expose.
    ''' </summary>
    Public ReadOnly Property Printer As VBPrinter
        Get
            Return m_printer
        End Get
    End Property
End Class
