''' <summary>A point of a corridor cross section: its point codes, offset and elevation.</summary>
Friend Class CorridorCS_PointData
    Public Codes As String = String.Empty
    Public Offset As Double
    Public Elevation As Double
End Class
