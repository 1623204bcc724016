' Registers the plug-in's AutoCAD commands. Each command opens its dialog modally, turning the
' floating window off before ShowDialog and back on after the dialog returns.
#Region "Imports"

Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports AeccHydroFeaturesLib.CoreStuff

#End Region

''' <summary>
''' AutoCAD calls Initialize when the assembly loads and Terminate when it shuts down. Both are
''' empty, so no setup or cleanup happens there.
''' </summary>
Friend Class MyApplication
    Implements IExtensionApplication

    Public Sub Initialize() Implements IExtensionApplication.Initialize

    End Sub

    Public Sub Terminate() Implements IExtensionApplication.Terminate

    End Sub

End Class

Public Class AeccCmdHydroFeatures

#Region "Region of AutoCAD commands available for end user."

    ''' <summary>
    ''' CommandFlags.Modal means the command cannot be started transparently while another command
    ''' is running.
    ''' </summary>
    <CommandMethod("AeccHydroFeatures", "AeccStageStorage", "AeccHF_Cmd_StageStorage", CommandFlags.Modal)> _
    Public Shared Sub CommandStageStorage()
        Dim StageStorageDialog = New AeccStagedStorage
        If StageStorageDialog IsNot Nothing Then
            AeccShowCommonDialogs.EnableFloatingWindow(False)
            StageStorageDialog.ShowDialog()
            AeccShowCommonDialogs.EnableFloatingWindow(True)
        End If
    End Sub

    <CommandMethod("AeccHydroFeatures", "AeccExportHECRAS", "AeccHF_Cmd_ExportHECRAS", CommandFlags.Modal)> _
    Public Shared Sub CommandExportHECRAS()

        Dim ExportHECRASDialog = New AlignToHECRAS
        If ExportHECRASDialog IsNot Nothing Then
            AeccShowCommonDialogs.EnableFloatingWindow(False)
            ExportHECRASDialog.ShowDialog()
            AeccShowCommonDialogs.EnableFloatingWindow(True)
        End If

    End Sub

    <CommandMethod("AeccHydroFeatures", "AeccImportHECRAS", "AeccHF_Cmd_ImportHECRAS", CommandFlags.Modal)> _
    Public Shared Sub CommandImportHECRAS()

        Dim ImportHECRASDialog = New AeccHECRASImport
        If ImportHECRASDialog IsNot Nothing Then
            AeccShowCommonDialogs.EnableFloatingWindow(False)
            ImportHECRASDialog.ShowDialog()
            AeccShowCommonDialogs.EnableFloatingWindow(True)
        End If

    End Sub

#End Region

End Class
