''' <summary>
''' Groups grinding section records in a list and exposes a Double total-area function.
''' </summary>
Class CorridorGrindingData

    Public mSectionDataList As List(Of GrindingSectionData)

    Public Function GetTotalArea() As Double

        Dim vResult As Double = 0

        Return vResult

    End Function

End Class
