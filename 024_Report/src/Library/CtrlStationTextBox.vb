Imports System.Globalization
Imports Autodesk.AECC.Interop.Land

''' <summary>
''' A station box. It accepts 12+34.5 or 1234.5, keeps the value within the alignment's stations
''' and shows it by the drawing's station settings.
''' </summary>
Public Class CtrlStationTextBox
    Private WithEvents m_textBox As TextBox
    Private m_align As IAeccAlignment
    Private m_dRawStation As Double

    Public Event StationChanged As EventHandler

    Public Sub Initialize(ByVal textBox As TextBox)
        m_textBox = textBox
        m_textBox.Text = ""
        ' The box is enabled only while an alignment is set. The Alignment setter keeps this in
        ' step, whichever of the two is called first.
        m_textBox.Enabled = m_align IsNot Nothing
    End Sub

    Public Property Alignment() As IAeccAlignment
        Get
            Return m_align
        End Get
        Set(ByVal value As IAeccAlignment)
            m_align = value
            If m_textBox IsNot Nothing Then m_textBox.Enabled = value IsNot Nothing
        End Set
    End Property

    Public Property RawStation() As Double
        Get
            Return m_dRawStation
        End Get
        Set(ByVal value As Double)
            m_dRawStation = value
            If m_textBox IsNot Nothing Then m_textBox.Text = ReportUtilities.FormatStation(value)
        End Set
    End Property

    ''' <summary>Station text to a raw station: the delimiter is dropped, as 12+34.5 is 1234.5.</summary>
    Public Shared Function ParseStation(ByVal text As String, ByRef station As Double) As Boolean
        ' Drops +, _ and spaces, then parses in the current culture, so 12+34.5 and 1234.5 both
        ' give 1234.5.
        Dim s As String = text.Trim().Replace("+", "").Replace("_", "").Replace(" ", "")
        Return Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, station)
    End Function

    Private Sub m_textBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles m_textBox.Validating
        ' Without an alignment, the typed text is left exactly as typed.
        If m_align Is Nothing Then Return
        Dim sta As Double
        If Not ParseStation(m_textBox.Text, sta) Then
            ' Text that doesn't parse is put back to the last station, and StationChanged is not
            ' raised.
            RawStation = m_dRawStation
            Return
        End If
        ' Clamps to the alignment's range: with stations 0 to 500, an entry of 6+00 becomes 500.
        sta = Math.Max(m_align.StartingStation, Math.Min(m_align.EndingStation, sta))
        RawStation = sta
        RaiseEvent StationChanged(Me, EventArgs.Empty)
    End Sub
End Class
