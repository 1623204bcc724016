Imports System.Globalization
Public Class LocalizationUtilities
    Public Declare Function GetUserDefaultLCID Lib "kernel32.dll" () As Integer
    ''' <summary>
    ''' Built once from the Windows user locale, not from the thread's current culture.
    ''' </summary>
    Private Shared m_ciOld As CultureInfo = UserCulture()
    Private Const WM_SETTINGCHANGE As Integer = &H1A

    ''' <summary>The user's locale; where the system call is missing, the thread's culture.</summary>
    Private Shared Function UserCulture() As CultureInfo
        Try
            Return New CultureInfo(GetUserDefaultLCID)
        Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
            Return CultureInfo.CurrentCulture
        End Try
    End Function

    ''' <summary>A change of the user's regional settings is taken up by the next report.</summary>
    Public Shared Sub UpdateCachedCultureInfo(ByVal m As Message)
        If m.Msg = WM_SETTINGCHANGE Then m_ciOld = UserCulture()
    End Sub
    Public Shared Function ConsiderLocalSettings(ByVal numberString As String) As String
        Dim thisString As String
        Dim decimalSeparator As String = m_ciOld.NumberFormat.NumberDecimalSeparator
        ' Every "." becomes the local separator, so "12.5" gives "12,5" under a comma-decimal
        ' locale.
        thisString = numberString.Replace(".", decimalSeparator)
        Return thisString
    End Function
End Class
