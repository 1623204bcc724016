''' <summary>
''' The VB6 coordinate system of a drawing surface: the scale (user scale or a unit scale mode), the current
''' position, and the conversions between scale units and the pixels of the surface's margin bounds.
''' </summary>
Public Class CoordinateSpace

    Private m_bounds As Rectangle
    Private m_dpiX As Single
    Private m_dpiY As Single
    Private m_scaleMode As Short = 1
    Private m_scaleLeft As Single = 0
    Private m_scaleTop As Single = 0
    Private m_scaleWidth As Single = 1
    Private m_scaleHeight As Single = 1

    Public Property CurrentX As Single
    Public Property CurrentY As Single

    Public Sub New(ByVal marginBounds As Rectangle, ByVal dpiX As Single, ByVal dpiY As Single)
        m_dpiX = dpiX
        m_dpiY = dpiY
        m_bounds = marginBounds
        ResetUnitScale()
    End Sub

    ''' <summary>
    ''' A user scale keeps its units on the new bounds; a unit scale takes the new size.
    ''' </summary>
    Public Sub SetMarginBounds(ByVal marginBounds As Rectangle)
        m_bounds = marginBounds
        ResetUnitScale()
    End Sub

    ''' <summary>
    ''' Units per pixel of a scale mode (twips 1, points 2, pixels 3, characters 4, inches 5, mm 6, cm 7,
    ''' himetric 8; 0 is the user scale).
    ''' </summary>
    Private Function UnitsPerPixel(ByVal mode As Short, ByVal horizontal As Boolean) As Single
        Dim dpi As Single = If(horizontal, m_dpiX, m_dpiY)
        Select Case mode
            Case 0
                Dim pixels As Single = If(horizontal, m_bounds.Width, m_bounds.Height)
                If pixels = 0 Then pixels = 1
                Return If(horizontal, m_scaleWidth, m_scaleHeight) / pixels
            Case 1 : Return 1440.0F / dpi
            Case 2 : Return 72.0F / dpi
            Case 4 : Return If(horizontal, 1440.0F / 120.0F, 1440.0F / 240.0F) / dpi
            Case 5 : Return 1.0F / dpi
            Case 6 : Return 25.4F / dpi
            Case 7 : Return 2.54F / dpi
            Case 8 : Return 2540.0F / dpi
            Case Else : Return 1.0F
        End Select
    End Function

    Private Sub ResetUnitScale()
        If m_scaleMode = 0 Then Return
        m_scaleLeft = 0
        m_scaleTop = 0
        m_scaleWidth = m_bounds.Width * UnitsPerPixel(m_scaleMode, True)
        m_scaleHeight = m_bounds.Height * UnitsPerPixel(m_scaleMode, False)
    End Sub

    Public Property ScaleMode As Short
        Get
            Return m_scaleMode
        End Get
        Set(ByVal value As Short)
            m_scaleMode = value
            ResetUnitScale()
        End Set
    End Property

    Public Property ScaleLeft As Single
        Get
            Return m_scaleLeft
        End Get
        Set(ByVal value As Single)
            m_scaleLeft = value
            m_scaleMode = 0
        End Set
    End Property

    Public Property ScaleTop As Single
        Get
            Return m_scaleTop
        End Get
        Set(ByVal value As Single)
            m_scaleTop = value
            m_scaleMode = 0
        End Set
    End Property

    Public Property ScaleWidth As Single
        Get
            Return m_scaleWidth
        End Get
        Set(ByVal value As Single)
            If value = 0 Then Err.Raise(380)
            m_scaleWidth = value
            m_scaleMode = 0
        End Set
    End Property

    Public Property ScaleHeight As Single
        Get
            Return m_scaleHeight
        End Get
        Set(ByVal value As Single)
            If value = 0 Then Err.Raise(380)
            m_scaleHeight = value
            m_scaleMode = 0
        End Set
    End Property

    ''' <summary>Back to twips with the origin at the top left.</summary>
    Public Sub Scale()
        m_scaleMode = 1
        ResetUnitScale()
    End Sub

    ''' <summary>A user scale whose top left corner is (x1, y1) and bottom right corner (x2, y2).</summary>
    Public Sub Scale(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        If x1 = x2 Or y1 = y2 Then Err.Raise(380)
        m_scaleMode = 0
        m_scaleLeft = x1
        m_scaleTop = y1
        m_scaleWidth = x2 - x1
        m_scaleHeight = y2 - y1
        CurrentX = x1
        CurrentY = y1
    End Sub

    Public Function ToPixelsX(ByVal x As Single) As Single
        Return m_bounds.Left + (x - m_scaleLeft) / UnitsPerPixel(m_scaleMode, True)
    End Function

    Public Function ToPixelsY(ByVal y As Single) As Single
        Return m_bounds.Top + (y - m_scaleTop) / UnitsPerPixel(m_scaleMode, False)
    End Function

    Public Function ToPixelsWidth(ByVal width As Single) As Single
        Return width / UnitsPerPixel(m_scaleMode, True)
    End Function

    Public Function ToPixelsHeight(ByVal height As Single) As Single
        Return height / UnitsPerPixel(m_scaleMode, False)
    End Function

    Public Function FromPixelsWidth(ByVal pixels As Single) As Single
        Return pixels * UnitsPerPixel(m_scaleMode, True)
    End Function

    Public Function FromPixelsHeight(ByVal pixels As Single) As Single
        Return pixels * UnitsPerPixel(m_scaleMode, False)
    End Function

    ''' <summary>Converts a width between scale modes; -1 stands for the current mode.</summary>
    Public Function ScaleX(ByVal value As Single, Optional ByVal fromScale As Short = 8, Optional ByVal toScale As Short = -1) As Single
        If fromScale = -1 Then fromScale = m_scaleMode
        If toScale = -1 Then toScale = m_scaleMode
        If fromScale = 3 And toScale = 3 Then Return value
        Return value / UnitsPerPixel(fromScale, True) * UnitsPerPixel(toScale, True)
    End Function

    Public Function ScaleY(ByVal value As Single, Optional ByVal fromScale As Short = 8, Optional ByVal toScale As Short = -1) As Single
        If fromScale = -1 Then fromScale = m_scaleMode
        If toScale = -1 Then toScale = m_scaleMode
        Return value / UnitsPerPixel(fromScale, False) * UnitsPerPixel(toScale, False)
    End Function

End Class
