''' <summary>
''' Plain record of a grinding section's start and end stations and its left and right offsets at
''' each end.
''' </summary>
Class GrindingSectionData

    Public mStartStation As Double
    Public mEndStation As Double
    Public mStartLeftOffset As Double
    Public mStartRightOffset As Double
    Public mEndLeftOffset As Double
    Public mEndRightOffset As Double

End Class
