''' <summary>
''' Holds the slope stake data for one section: points and links kept apart by side, the centre
''' line, the ROW points, graph links, surface point lists keyed by integer, and cut/fill totals.
''' </summary>
Class Slope_SectionData

    Public LeftPoints As New SortedDictionary(Of String, Slope_PointData)
    Public LeftEndInfo As New Slope_EndInfo

    Public RightPoints As New SortedDictionary(Of String, Slope_PointData)
    Public RightEndInfo As New Slope_EndInfo

    Public CenterLineInfo As New Slope_PointData

    Public LinksOnGraph As New SortedDictionary(Of Integer, List(Of Slope_PointData))

    Public ROWPoints As New List(Of Slope_PointData)

    Public EGSurfPoints As New SortedDictionary(Of Integer, List(Of Slope_PointData))
    Public CorridorSurfPoints As New SortedDictionary(Of Integer, List(Of Slope_PointData))

    ''' <summary>
    ''' Starts False, with both areas and the cumulative volume at zero until the caller fills them.
    ''' </summary>
    Public HaveMaterialInfo As Boolean = False
    Public CutArea As Double = 0.0
    Public FillArea As Double = 0.0
    Public CumulativeNetVolume As Double = 0.0

    Public _leftLinks As New SortedDictionary(Of String, LinkInfo)
    Public _rightLinks As New SortedDictionary(Of String, LinkInfo)

End Class

''' <summary>
''' All three values are strings and stay Nothing until assigned.
''' </summary>
Class Slope_EndInfo

    Public EndType As String
    Public DeltaOffset As String
    Public EndSlope As String

End Class
