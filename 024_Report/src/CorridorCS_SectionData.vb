''' <summary>
''' Holds one section's point data in a SortedDictionary, so entries stay in ascending key order.
''' </summary>
Friend Class CorridorCS_SectionData
    Public Datas As New SortedDictionary(Of Double, CorridorCS_PointData)

End Class
