' Formats alignment report values and holds station-range state for extracting alignment data. The
' constants give the slot positions of one element's values, and the shared sorted list is common
' to every instance. Each private formatter reads the current ambient alignment settings from the
' active database, then hands the value and those settings to ReportFormat. SetStaRange overrides
' the zero range that the constructor sets.
Imports AeccAl = Autodesk.AECC.Interop.Land
Imports AeccPl = Autodesk.AECC.Interop.Roadway
Imports AutoCAD = Autodesk.AutoCAD.Interop

Partial Friend Class AcAlignment_ExtractData

    ' index for alignment elements data
    Public Const INDEX_STATION As UInteger = 0
    Public Const INDEX_NORTHING As UInteger = 1
    Public Const INDEX_EASTING As UInteger = 2
    Public Const INDEX_LENGTHVALUE As UInteger = 3
    Public Const INDEX_DIRECTION As UInteger = 4
    Public Const INDEX_NORTHING_VAL As UInteger = 5
    Public Const INDEX_EASTING_VAL As UInteger = 6
    Public Const INDEX_LAST As UInteger = 6

    Private m_dStaStart As Double
    Private m_dStaEnd As Double
    ''' <summary>
    ''' Shared rather than per instance, so every extractor reads and writes the same collection,
    ''' which SortedList keeps ordered by key.
    ''' </summary>
    Public Shared AlignDataArr As New SortedList
    Private Shared _sLastKey As String = String.Empty
    Private Shared _sLastSqRawStaBack As String = String.Empty

    Public Sub New()

        m_dStaStart = 0.0
        m_dStaEnd = 0.0

    End Sub

    ''' <summary>
    ''' Settings are fetched on every call, so later changes to the drawing's coordinate settings
    ''' affect the next formatted value.
    ''' </summary>
    Private Shared Function FormatCoordSettings(ByVal dDis As Double) As String
        Dim sResValue As String
        Dim CoordinateSettings As AeccAl.AeccSettingsCoordinate
        With ReportApplication.AeccXDatabase.Settings.AlignmentSettings.AmbientSettings
            CoordinateSettings = .CoordinateSettings
        End With
        sResValue = ReportFormat.FormatCoordinate(dDis, CoordinateSettings.Unit.Value, CoordinateSettings.Precision.Value, CoordinateSettings.Rounding.Value, CoordinateSettings.Sign.Value, True)
        Return sResValue
    End Function


    Private Shared Function FormatDistSettings(ByVal dDis As Double) As String
        Dim sResValue As String
        Dim DistanceSettings As AeccAl.IAeccSettingsDistance
        With ReportApplication.AeccXDatabase.Settings.AlignmentSettings.AmbientSettings
            DistanceSettings = .DistanceSettings
        End With
        sResValue = ReportFormat.FormatDistance(dDis, DistanceSettings.Unit.Value, DistanceSettings.Precision.Value, DistanceSettings.Rounding.Value, DistanceSettings.Sign.Value, True)
        Return sResValue
    End Function

    ''' <summary>
    ''' Direction needs more settings than distance or coordinate, adding format, direction,
    ''' capitalization, measurement type and bearing quadrant.
    ''' </summary>
    Private Shared Function FormatDirSettings(ByVal dDirection As Double) As String
        Dim sResValue As String
        Dim DirectionSettings As AeccAl.AeccSettingsDirection
        With ReportApplication.AeccXDatabase.Settings.AlignmentSettings.AmbientSettings
            DirectionSettings = .DirectionSettings
        End With
        sResValue = ReportFormat.FormatDirection(dDirection, DirectionSettings.Unit.Value, DirectionSettings.Precision.Value, DirectionSettings.Rounding.Value, DirectionSettings.Format.Value, DirectionSettings.Direction.Value, DirectionSettings.Capitalization.Value, DirectionSettings.Sign.Value, DirectionSettings.MeasurementType.Value, DirectionSettings.BearingQuadrant.Value, True)

        Return sResValue
    End Function

    ''' <summary>
    ''' Stores both stations as given, without reordering or checking them.
    ''' </summary>
    Public Sub SetStaRange(ByVal dStaStart As Double, _
                              ByVal dStaEnd As Double)
        m_dStaStart = dStaStart
        m_dStaEnd = dStaEnd
    End Sub

End Class
