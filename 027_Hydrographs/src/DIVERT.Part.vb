Partial Friend Class DIVERT
    ''' <summary>Peak flow of the hydrograph being diverted, for the selected return period.</summary>
    Private QPEAK As Single
End Class
