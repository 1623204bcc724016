''' <summary>
''' Left and right points are keyed by offset, so enumerating them runs from the smallest offset up.
''' A repeated offset key cannot be added twice.
''' </summary>
Class SlopeInfo_SectionData

    Public LeftDatas As New SortedDictionary(Of Double, SlopeInfo_PointData)  '(Of Offset Draw Order)
    Public LeftEndInfo As SlopeInfo_EndInfo
    Public RightDatas As New SortedDictionary(Of Double, SlopeInfo_PointData)  '(Of Offset Draw Order)
    Public RightEndInfo As SlopeInfo_EndInfo
    Public CenterLineInfo As New SlopeInfo_PointData

    ''' <summary>
    ''' These are keyed by draw order instead of offset.
    ''' </summary>
    Public LinksOnGraph As New SortedDictionary(Of Integer, List(Of SlopeInfo_PointData))  '(of Draw Order, A list of Offsets)
    Public EGDatas As New SortedDictionary(Of Integer, List(Of SlopeInfo_PointData))  '(of Draw Order, A list of Elevs along the linkes)

End Class
