Imports System.Globalization
Public Class LocalizationUtilities
    Public Declare Function GetUserDefaultLCID Lib "kernel32.dll" () As Integer
    ''' <summary>
    ''' Built once from the Windows user locale, not from the thread's current culture.
    ''' </summary>
    Private Shared m_ciOld As New CultureInfo(GetUserDefaultLCID)
    Public Shared Function ConsiderLocalSettings(ByVal numberString As String) As String
        Dim thisString As String
        Dim decimalSeparator As String = m_ciOld.NumberFormat.NumberDecimalSeparator
        ' Every "." becomes the local separator, so "12.5" gives "12,5" under a comma-decimal
        ' locale.
        thisString = numberString.Replace(".", decimalSeparator)
        Return thisString
    End Function
End Class
