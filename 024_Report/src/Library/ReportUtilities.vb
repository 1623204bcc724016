Imports System.Globalization
Imports System.Threading
Imports Autodesk.AECC.Interop.Land
Imports Autodesk.Civil.DatabaseServices

''' <summary>
''' Helpers the report dialogs share: showing a dialog in the host, messages, the culture a report
''' is written in, and station text.
''' </summary>
Public Class ReportUtilities
    Private Shared m_ciSaved As CultureInfo

    Public Shared Function RunModalDialog(ByVal frm As Form) As DialogResult
        Return Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(frm)
    End Function

    Public Shared Function ACADMsgBox(ByVal msg As String, Optional ByVal title As String = Nothing, Optional ByVal style As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        If title Is Nothing Then title = My.Resources.ProjectResources.Str_Caption_Civil_3D_Reports
        Return MsgBox(msg, style Or MsgBoxStyle.ApplicationModal, title)
    End Function

    ''' <summary>
    ''' Reports are written in the user's own number format: the thread takes the user's culture
    ''' until RestoreThreadLocalSetting.
    ''' </summary>
    Public Shared Sub UpdateUserLocalSetting()
        m_ciSaved = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo(CultureInfo.CurrentCulture.Name, True)
    End Sub

    Public Shared Sub RestoreThreadLocalSetting()
        If m_ciSaved IsNot Nothing Then
            Thread.CurrentThread.CurrentCulture = m_ciSaved
            m_ciSaved = Nothing
        End If
    End Sub

    Public Shared Function GetStationPrecisionFromSettings() As Integer
        Return ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings.Precision.Value
    End Function

    ''' <summary>
    ''' A raw station as text by the drawing's station settings, as 12+34.50 (the part before the
    ''' delimiter counts hundreds).
    ''' </summary>
    Public Shared Function FormatStation(ByVal station As Double) As String
        Dim oSet = ReportApplication.AeccXDatabase.Settings.DrawingSettings.AmbientSettings.StationSettings
        Dim delim As String
        Select Case CInt(oSet.StationDelimiterCharacter.Value)
            Case 2 : delim = "-"
            Case 4 : delim = "_"
            Case 5 : delim = " "
            Case Else : delim = "+"
        End Select
        Dim prec As Integer = oSet.Precision.Value
        Dim rounded As Double = ReportFormat.RoundDouble(station, prec, oSet.Rounding.Value)
        Dim neg As Boolean = rounded < 0
        rounded = Math.Abs(rounded)
        Dim hundreds As Long = CLng(Math.Floor(rounded / 100.0 + 0.0000000001))
        Dim rest As Double = rounded - hundreds * 100.0
        If rest < 0 Then rest = 0
        Dim restText As String = rest.ToString(If(prec > 0, "00." & New String("0"c, prec), "00"), CultureInfo.CurrentCulture)
        Return If(neg, "-", "") & hundreds.ToString(CultureInfo.InvariantCulture) & delim & restText
    End Function

    ''' <summary>The raw station of a point on the alignment, without its station equations.</summary>
    Public Shared Function GetStationString(ByVal align As Alignment, ByVal station As Double, Optional ByVal fmt As Object = Nothing) As String
        Return FormatStation(station)
    End Function

    ''' <summary>
    ''' The raw station, followed by the station that the alignment's equations give it where it has
    ''' any.
    ''' </summary>
    Public Shared Function GetStationStringWithDerived(ByVal align As AeccAlignment, ByVal station As Double) As String
        Dim raw As String = FormatStation(station)
        If align Is Nothing OrElse align.StationEquations.Count = 0 Then Return raw
        Return raw & " (" & align.GetStationStringWithEquations(station) & ")"
    End Function

    Public Shared Sub OpenFileByDefaultBrowser(ByVal fileName As String)
        Try
            Process.Start(New ProcessStartInfo(fileName) With {.UseShellExecute = True})
        Catch ex As Exception
        End Try
    End Sub
End Class
