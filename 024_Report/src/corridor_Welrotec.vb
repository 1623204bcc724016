Imports ACAR = Autodesk.AECC.Interop.Roadway

Class corridor_Welrotec
    ' data container for one corridor
    Public mObject As ACAR.AeccCorridor
    ''' <summary>
    ''' Each key holds a list, so several baselines can share one key.
    ''' </summary>
    Public mBaselines As New Dictionary(Of String, List(Of CBaseline))
End Class
