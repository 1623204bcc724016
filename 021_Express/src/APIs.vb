''' <summary>
''' Declares gdi32 drawing calls that work on raw device-context handles, plus the constants they
''' take: the DC brush stock index, hatch styles and the plain-copy raster code. A brush from
''' CreateHatchBrush must be freed with DeleteObject once SelectObject has swapped it out of any DC.
''' OpenWebAddress passes a string to the shell and ignores the failure raised when nothing can open
''' it.
''' </summary>
Friend Module APIs

    ''' <summary>
    ''' Index passed to GetStockObject for the DC brush, whose colour SetDCBrushColor then changes
    ''' without a new brush being created.
    ''' </summary>
    Public Const DC_BRUSH As Integer = 18

    ''' <summary>
    ''' crColor is a COLORREF packed as 0x00BBGGRR, and the return value is the previous colour.
    ''' </summary>
    Public Declare Function SetDCBrushColor Lib "gdi32" _
(ByVal hdc As IntPtr, _
 ByVal crColor As Integer) As Integer

    Public Declare Function SetROP2 Lib "gdi32" _
    (ByVal hdc As IntPtr, ByVal fnDrawMode As Integer) _
                                                   As Integer

    Public Declare Function SelectObject Lib "gdi32" (ByVal hdc As IntPtr, _
  ByVal hgdiobj As IntPtr) As IntPtr

    Public Declare Function GetStockObject Lib "gdi32" _
        (ByVal fnObject As IntPtr) As IntPtr

    Public Declare Function GetROP2 Lib "gdi32" (ByVal hdc As Integer) As Integer

    Public Declare Function BitBlt Lib "gdi32" _
        (ByVal hdcDest As IntPtr, _
        ByVal nXDest As Integer, _
        ByVal nYDest As Integer, _
        ByVal nWidth As Integer, _
        ByVal nHeight As Integer, _
        ByVal hdcSrc As IntPtr, _
        ByVal nXSrc As Integer, _
        ByVal nYSrc As Integer, _
        ByVal dwRop As Integer) As Boolean

    Public Declare Function CreateHatchBrush Lib "gdi32" _
    (ByVal fnStyle As Integer, _
     ByVal clrref As Integer) As IntPtr


    Public Const HS_HORIZONTAL As Integer = 0
    Public Const HS_VERTICAL As Integer = 1
    Public Const HS_FDIAGONAL As Integer = 2
    Public Const HS_BDIAGONAL As Integer = 3
    Public Const HS_CROSS As Integer = 4
    Public Const HS_DIAGCROSS As Integer = 5

    Public Const SRCCOPY As Integer = &HCC0020

    Public Declare Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Boolean

    Public Declare Function GdiFloodFill Lib "gdi32" Alias "FloodFill" (ByVal hDC As Integer, ByVal x As Integer, ByVal y As Integer, ByVal crColor As Integer) As Integer
    ''' <summary>
    ''' Hands a web address to the system's browser (Explorer.exe is not there under Mono). Where
    ''' no browser is set up, nothing opens.
    ''' </summary>
    Public Sub OpenWebAddress(ByVal Address As String)
        Try
            Process.Start(Address)
        Catch ex As System.ComponentModel.Win32Exception
        End Try
    End Sub
End Module
