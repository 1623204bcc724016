' Holds one named link as a segment between two 2D points, where each point's X is read as an
' offset and its Y as an elevation. The constructor and the StartPt and EndPt setters both copy
' those coordinates into separate offset and elevation fields. This keeps the read-only offset and
' elevation properties in step with the points. The code strings are stored exactly as given.
Imports Autodesk.AutoCAD.Geometry

Class LinkInfo
    Private _sStartCodes As String = String.Empty
    Private _sEndCodes As String = String.Empty
    Private _sName As String = String.Empty
    Private _ptStart As New Point2d(0.0, 0.0)
    Private _ptEnd As New Point2d(0.0, 0.0)
    Private _dStartOffset As Double = 0.0
    Private _dStartElev As Double = 0.0
    Private _dEndOffset As Double = 0.0
    Private _dEndElev As Double = 0.0

    ''' <summary>
    ''' Leaves the name and codes empty, both points at the origin and all offsets and elevations at
    ''' zero.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Splits each point into its cached values, so ptStart (3.5, 102.0) gives StartOffset 3.5 and
    ''' StartElev 102.0; omitted codes stay empty.
    ''' </summary>
    Public Sub New(sLinkName As String, ptStart As Point2d _
                     , ptEnd As Point2d, Optional sStartCodes As String = "", Optional sEndCodes As String = "")
        _sName = sLinkName
        _ptStart = ptStart
        _dStartOffset = ptStart.X
        _dStartElev = ptStart.Y
        _ptEnd = ptEnd
        _dEndOffset = ptEnd.X
        _dEndElev = ptEnd.Y
        _sStartCodes = sStartCodes
        _sEndCodes = sEndCodes

    End Sub

    Public Property Name() As String
        Get
            Return _sName
        End Get
        Set(value As String)
            _sName = value
        End Set
    End Property

    Public Property StartCodes() As String
        Get
            Return _sStartCodes
        End Get
        Set(value As String)
            _sStartCodes = value
        End Set
    End Property

    Public Property EndCodes() As String
        Get
            Return _sEndCodes
        End Get
        Set(value As String)
            _sEndCodes = value
        End Set
    End Property

    Public Property StartPt() As Point2d
        Get
            Return _ptStart
        End Get
        Set(value As Point2d)
            ' The cached offset and elevation must be refreshed here too, or StartOffset and
            ' StartElev would keep reporting the old point.
            _ptStart = value
            _dStartOffset = value.X
            _dStartElev = value.Y
        End Set
    End Property

    Public Property EndPt() As Point2d
        Get
            Return _ptEnd
        End Get
        Set(value As Point2d)
            _ptEnd = value
            _dEndOffset = value.X
            _dEndElev = value.Y
        End Set
    End Property

    ''' <summary>
    ''' Read-only, so it changes only through the constructor or EndPt.
    ''' </summary>
    Public ReadOnly Property EndOffset() As Double
        Get
            Return _dEndOffset
        End Get
    End Property

    Public ReadOnly Property StartOffset() As Double
        Get
            Return _dStartOffset
        End Get
    End Property
    Public ReadOnly Property StartElev() As Double
        Get
            Return _dStartElev
        End Get
    End Property
    Public ReadOnly Property EndElev() As Double
        Get
            Return _dEndElev
        End Get
    End Property
End Class
