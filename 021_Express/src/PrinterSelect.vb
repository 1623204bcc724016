Imports System.Drawing.Printing

''' <summary>
''' Printer choice for the print jobs: ShowPrinter lets the user pick a printer, SetDefaultPrinter makes it the
''' one the next job uses, and PrintCancel tells the caller that the choice was cancelled.
''' </summary>
Friend Module PrinterSelect

    ''' <summary>The name that stands for "no printer installed: pages are written to image files".</summary>
    Friend Const PrintToFileName As String = "Print to file"

    Public PrintCancel As Boolean = False

    Private m_settings As PrinterSettings

    ''' <summary>The settings of the chosen printer (the default printer until one is chosen).</summary>
    Public ReadOnly Property PrinterSettingsProperty As PrinterSettings
        Get
            If m_settings Is Nothing Then m_settings = New PrinterSettings()
            Return m_settings
        End Get
    End Property

    Private Function HavePrinter() As Boolean
        Try
            Return PrinterSettings.InstalledPrinters.Count > 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the print dialog and returns the chosen printer's name, or an empty string when it is cancelled.
    ''' Copies comes back as the number of copies asked for. Where no printer is installed there is nothing to
    ''' choose: the job goes to image files.
    ''' </summary>
    Public Function ShowPrinter(ByVal owner As IWin32Window, ByRef Copies As Integer) As String
        If Not HavePrinter() Then
            Copies = 1
            Return PrintToFileName
        End If
        Using dlg As New PrintDialog()
            dlg.PrinterSettings = PrinterSettingsProperty
            dlg.UseEXDialog = True
            If dlg.ShowDialog(owner) <> DialogResult.OK Then Return String.Empty
            Copies = dlg.PrinterSettings.Copies
            m_settings = dlg.PrinterSettings
            Return dlg.PrinterSettings.PrinterName
        End Using
    End Function

    ''' <summary>Makes the named printer the one that prints next; an empty name cancels the job.</summary>
    Public Sub SetDefaultPrinter(ByVal DeviceName As String)
        PrintCancel = String.IsNullOrEmpty(DeviceName)
        If PrintCancel OrElse DeviceName = PrintToFileName Then Exit Sub
        PrinterSettingsProperty.PrinterName = DeviceName
    End Sub

End Module
