Class SlopeInfo_PointData

    Public mCodes As String = ""
    Public mOffsetString As String = ""
    Public mOffsetValue As Double
    Public mOffsetRounded As Double
    Public mElevationString As String = ""
    Public mElevationValue As Double
    Public mElevationRounded As Double
    Public mSlope As String = ""

    ''' <summary>
    ''' The string fields stay empty until Fill runs. The rounded values go to the formatters
    ''' together with the raw values.
    ''' </summary>
    Sub Fill(Codes As String, Offset As Double, Elev As Double, Optional Slope As String = "")

        mCodes = Codes
        mOffsetValue = Offset
        mElevationValue = Elev
        mSlope = Slope

        'Format the OffsetString and ElevationString
        mOffsetString = CorridorSlopeStakeInfo_ExtractData.FormatDistSettings(mOffsetValue, mOffsetRounded)
        mElevationString = CorridorSlopeStakeInfo_ExtractData.FormatElevSettings(mElevationValue, mElevationRounded)

    End Sub


End Class


''' <summary>
''' Orders points by ascending offset.
''' </summary>
Class SlopeInfo_PointData_Sorter
    Implements IComparer(Of SlopeInfo_PointData)

    ''' <summary>
    ''' Both points must be non-null. Equal offsets return 0, so an unstable sort such as List.Sort
    ''' may swap them.
    ''' </summary>
    Public Function Compare(x As SlopeInfo_PointData, y As SlopeInfo_PointData) As Integer Implements IComparer(Of SlopeInfo_PointData).Compare

        If x.mOffsetValue < y.mOffsetValue Then
            'If the first point offset is on the left of the second offset
            Return -1
        ElseIf x.mOffsetValue = y.mOffsetValue Then
            'Very very rare
            Return 0
        Else
            'If the first point offset is on the right of the second offset
            Return 1
        End If

    End Function

End Class
