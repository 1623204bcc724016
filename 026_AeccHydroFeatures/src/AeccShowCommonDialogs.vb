' Shows Windows Forms file and folder pickers modal to a given form and returns the chosen path,
' or an empty string when nothing is chosen. The file picker catches its own errors and reports
' them in a message box titled with the Civil application name.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.ApplicationServices

Imports System.Runtime.InteropServices
Imports AeccHydroFeaturesLib
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application

Module AeccShowCommonDialogs
    ''' <summary>
    ''' Binds to the native EnableFloatingWindowsHook export of accore.dll, so the empty body is
    ''' never run.
    ''' </summary>
    <DllImport("accore.dll", EntryPoint:="EnableFloatingWindowsHook")> _
    Public Sub EnableFloatingWindow(ByVal enabled As Boolean)
    End Sub

    Public Function ShowFileDlg(ByVal Owner As System.Windows.Forms.Form _
                                , ByVal bOpen As Boolean _
                                , ByVal Filter As String _
                                , ByVal InitialDir As String _
                                , ByVal DialogTitle As String _
                                ) As String
        ' The empty default stays the result on cancel and after any caught exception.
        ShowFileDlg = ""
        Try
            Dim mailfl As System.Windows.Forms.FileDialog = Nothing
            ' Both dialog kinds share the FileDialog base, so one setup path serves open and save.
            If bOpen Then
                mailfl = New System.Windows.Forms.OpenFileDialog()
            Else
                mailfl = New System.Windows.Forms.SaveFileDialog()
            End If
            If Not (mailfl Is Nothing) Then
                mailfl.Title = DialogTitle
                mailfl.Filter = Filter
                mailfl.InitialDirectory = InitialDir
                If (mailfl.ShowDialog(Owner) = System.Windows.Forms.DialogResult.OK) Then
                    ShowFileDlg = mailfl.FileName
                End If
            End If
        Catch ex As Exception
            ' A badly formed Filter string, for example, throws ArgumentException and ends up
            ' here.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, C3DFuncs.GetCivilAppName())
        End Try
    End Function
    Public Function GetFolder(ByVal Owner As System.Windows.Forms.Form _
                                , ByVal title As String _
                                , ByVal start As String _
                                ) As String
        ' There is no Try here, so dialog errors reach the caller.
        GetFolder = ""

        Dim dialog As New System.Windows.Forms.FolderBrowserDialog
        If Not (dialog Is Nothing) Then
            dialog.Description = title
            ' The start path preselects that folder when the dialog opens.
            dialog.SelectedPath = start
            If (dialog.ShowDialog(Owner) = System.Windows.Forms.DialogResult.OK) _
            Then GetFolder = dialog.SelectedPath
        End If
    End Function
End Module
