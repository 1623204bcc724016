' Shared helpers that connect the report forms to AutoCAD and Civil 3D through COM. AeccApp and
' AeccSurveyApp build and initialise a new application object on every read, and AeccDoc, AeccDb
' and AeccSurveyDoc each go through such a fresh object. RunReport first calls InitCivil3D, which
' needs an active document and database and loads the breaking tools ARX when it is missing, then
' shows the report form modally. The help and file-opening helpers discard any exception they
' raise.
Imports Autodesk.AECC.Interop
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Friend Class ReportUtilities
    Public Const IDH_AECC_SURFACE_CROSSING_BREAKLINE_REPORT_DLG As String = "IDH_AECC_SURFACE_CROSSING_BREAKLINE_REPORT_DLG"
    Public Const IDH_AECC_SURFACE_BREAKLINE_CHECK_REPORT_DLG As String = "IDH_AECC_SURFACE_BREAKLINE_CHECK_REPORT_DLG"
    Public Declare Auto Function GetUserDefaultLCID Lib "kernel32.dll" () As UInt32

    Public Shared ReadOnly Property AcadApp() As IAcadApplication
        Get
            Return Application.AcadApplication
        End Get
    End Property

    ''' <summary>
    ''' Nothing is cached: each read creates an AeccApplicationClass and calls Init with the AutoCAD
    ''' application.
    ''' </summary>
    Public Shared ReadOnly Property AeccApp() As UiLand.IAeccApplication
        Get
            Dim landApp As New UiLand.AeccApplicationClass
            landApp.Init(AcadApp)
            Return landApp
        End Get
    End Property

    Public Shared ReadOnly Property AeccSurveyApp() As UiSurvey.IAeccSurveyApplication
        Get
            Dim surveyApp As New UiSurvey.AeccSurveyApplicationClass
            surveyApp.Init(AcadApp)
            Return surveyApp
        End Get
    End Property

    Public Shared ReadOnly Property AeccSurveyDoc() As UiSurvey.IAeccSurveyDocument
        Get
            Return AeccSurveyApp.ActiveDocument
        End Get
    End Property

    Public Shared ReadOnly Property AeccDoc() As UiLand.IAeccDocument
        Get
            Return AeccApp.ActiveDocument
        End Get
    End Property

    ''' <summary>
    ''' The active document is cast to IAcadDocument to reach its Database; any failure returns
    ''' Nothing, which InitCivil3D treats as not ready.
    ''' </summary>
    Public Shared ReadOnly Property AeccDb() As Land.IAeccDatabase
        Get
            Try
                Return CType(AeccApp.ActiveDocument, IAcadDocument).Database
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Shared Function InitCivil3D() As Boolean
        ' Or evaluates both sides, so AeccDb is read even when AeccDoc is Nothing; the Try in
        ' AeccDb covers that case.
        If IsNothing(AeccDoc) Or IsNothing(AeccDb) Then
            Return False
        Else
            LoadArxBreakingTools()
            Return True
        End If
    End Function

    ''' <summary>
    ''' When no title is passed, the localized default title is used.
    ''' </summary>
    Public Shared Sub ACADMsgBox(ByVal msg As String, Optional ByVal title As String = Nothing)
        If title Is Nothing Then
            title = My.Resources.LocalizedStrings.ReportUtilitie_Msg_Title
        End If
        MsgBox(msg, MsgBoxStyle.ApplicationModal, title)
    End Sub

    Public Shared Sub RunReport(ByVal frm As System.Windows.Forms.Form)
        ' If initialisation fails, the error is shown and the form is never displayed.
        If Not InitCivil3D() Then
            ACADMsgBox(My.Resources.LocalizedStrings.C3D_Msg_InitErr, My.Resources.LocalizedStrings.C3D_Msg_Title)
            Return
        End If

        frm.ShowDialog()
        frm = Nothing
    End Sub

    Private Shared Sub LoadArxBreakingTools()
        ' The module names from ListArx are compared exactly, including case, and LoadArx runs
        ' only when no name matches.
        Dim arx() As String = CType(AcadApp.ListArx(), String())
        Dim bFlag = False
        For Each str As String In arx
            If str = "aeccuibreakingtools.arx" Then
                bFlag = True
                Exit For
            End If
        Next

        If Not bFlag Then
            AcadApp.LoadArx("aeccuibreakingtools.arx")
        End If
    End Sub

    Public Shared Sub OpenHelp(ByVal topic As String)
        Try
            Application.InvokeHelp(String.Empty, topic)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' UseShellExecute hands the file to the shell, so it opens in the application associated with
    ''' its type.
    ''' </summary>
    Public Shared Sub OpenFileByDefaultBrowser(ByVal fileName As String)
        Try
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo(fileName) With {.UseShellExecute = True})
        Catch ex As Exception
        End Try

    End Sub
End Class

Namespace Autodesk.Aecc
Friend Module AssemblyInformation
    Public Const BuildTag As String = "C3D_1308_20260729_0612"
    Public Const Comments As String = ""
    Public Const CompanyName As String = "Example Corp."
    Public Const ProductName As String = "Autodesk Civil 3D"
    Public Const ProductVersion As String = "13.9.1308.0"
    Public Const LegalTrademarks As String = ""
    Public Const CopyrightNotice As String = "©Example Corp. 1998-2026. All rights reserved."
    Public Const FileVersion As String = "13.9.1308.0"
    Public Const ReleaseYear As String = "2027"
End Module
End Namespace
