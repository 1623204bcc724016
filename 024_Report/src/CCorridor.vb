Imports ACAR = Autodesk.AECC.Interop.Roadway

Class CCorridor

    Public mObject As ACAR.IAeccCorridor
    ''' <summary>
    ''' Baselines keyed by string, kept in sorted key order.
    ''' </summary>
    Public mBaselines As New SortedDictionary(Of String, CBaseline)
    ''' <summary>
    ''' Csv TIN work with xref corridor. This is not in CorridorCollection.mMainDataContainer,
    ''' data from corridor is put to mMainDataContainer to be used in exporting
    ''' </summary>
    Public Property IsXrefCorridor As Boolean


    ''' <summary>
    ''' Defaults to Nothing until assigned.
    ''' </summary>
    Public Property XrefCivDoc As Autodesk.Civil.ApplicationServices.CivilDocument

End Class
