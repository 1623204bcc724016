''' <summary>
''' Holds three text fields for one end: its type, DeltaOffset and slope.
''' </summary>
Class SlopeInfo_EndInfo

    Public EndType As String
    Public DeltaOffset As String
    Public EndSlope As String

End Class
