''' <summary>
''' One point of a section. Numeric fields start as NaN rather than zero until Fill runs, so a zero
''' offset is a real value.
''' </summary>
Class Slope_PointData
    Public m_sCodes As String = String.Empty
    Public m_sOffset As String = String.Empty
    Public m_dOffsetValue As Double = Double.NaN
    Public m_dOffsetRounded As Double = Double.NaN
    Public m_sElevationString As String = String.Empty
    Public m_dElevationValue As Double = Double.NaN
    Public m_dElevationRounded As Double = Double.NaN
    ''' <summary>
    '''  slope at current point
    ''' </summary>
    Public m_sSlope As String = String.Empty

    ''' <summary>
    '''    Used to Draw Text dirrection of point
    ''' </summary>
    Public m_sPointCodeCutFill As String = String.Empty

    ''' <summary>
    '''    Used to Draw Text dirrection by X of point
    ''' </summary>
    Public m_sPointCodeDeltaX As String = String.Empty

    ''' <summary>
    '''    Used to Draw Text dirrection by Y of point
    ''' </summary>
    Public m_sPointCodeDeltaY As String = String.Empty
    Public m_bX As Boolean = False

    ''' <summary>
    ''' Raw values are stored first because the two format calls are passed m_dOffsetValue and
    ''' m_dElevationValue, so they must come after.
    ''' </summary>
    Public Sub Fill(Codes As String, Offset As Double, Elev As Double, Optional Slope As String = "")
        m_sCodes = Codes
        m_dOffsetValue = Offset
        m_dElevationValue = Elev
        m_sSlope = Slope

        m_sOffset = CorridorSlopeStake_ExtractData.FormatDistSettings(m_dOffsetValue, m_dOffsetRounded)
        m_sElevationString = CorridorSlopeStake_ExtractData.FormatElevSettings(m_dElevationValue, m_dElevationRounded)
    End Sub

End Class

Class Slope_PointData_Sorter
    Implements IComparer(Of Slope_PointData)
    ''' <summary>
    ''' Orders by offset, smallest first. A NaN offset on either side fails both tests and returns
    ''' 1, and a Nothing argument throws.
    ''' </summary>
    Public Function Compare(x As Slope_PointData, y As Slope_PointData) As Integer Implements System.Collections.Generic.IComparer(Of Slope_PointData).Compare

        If (x.m_dOffsetValue < y.m_dOffsetValue) Then
            Return -1
        ElseIf (x.m_dOffsetValue = y.m_dOffsetValue) Then
            Return 0
        Else
            Return 1
        End If

    End Function
End Class
