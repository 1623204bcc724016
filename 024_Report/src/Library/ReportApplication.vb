Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AECC.Interop.UiLand
Imports Autodesk.AutoCAD.ApplicationServices

''' <summary>
''' The host objects every report reads: the active drawing and its civil document and database
''' (through the civil host's automation interface).
''' </summary>
Public Class ReportApplication
    Private Const sAeccAppProgId As String = "AeccXUiLand.AeccApplication"

    Public Shared ReadOnly Property ActiveDocument() As Document
        Get
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        End Get
    End Property

    Public Shared ReadOnly Property AeccXApplication() As AeccApplication
        Get
            Dim acadApp As Object = Autodesk.AutoCAD.ApplicationServices.Core.Application.AcadApplication
            ' Each read fetches the civil application late-bound, through GetInterfaceObject with
            ' the ProgID. The document and database properties below call this again on every
            ' access, so each AeccXDatabase read walks host, application and document anew.
            Return CType(acadApp.GetInterfaceObject(sAeccAppProgId), AeccApplication)
        End Get
    End Property

    Public Shared ReadOnly Property AeccXDocument() As AeccDocument
        Get
            Return CType(AeccXApplication.ActiveDocument, AeccDocument)
        End Get
    End Property

    Public Shared ReadOnly Property AeccXDatabase() As IAeccDatabase
        Get
            Return AeccXDocument.Database
        End Get
    End Property

    Public Shared Sub InvokeHelp(ByVal topic As String)
        ' Any failure to open help is swallowed, so it never reaches the dialog.
        Try
            Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(String.Empty, topic)
        Catch ex As Exception
        End Try
    End Sub
End Class
