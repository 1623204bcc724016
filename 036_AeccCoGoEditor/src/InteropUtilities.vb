' Gives shared access to the running AutoCAD application and to the Civil 3D land application, its
' active document and its database through COM interop. Each property catches any exception and
' returns Nothing. InitCivil3D relies on this and reports False when either the document or the
' database cannot be reached.
Imports Autodesk.AECC
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AECC.Interop


Public Class InteropUtilities

#Region "Civil3D"

    ''' <summary>
    ''' A single land application object is created once and shared by every call. AeccApp re-runs
    ''' Init on it with the AutoCAD application on each access.
    ''' </summary>
    Private Shared mLandApp As Autodesk.AECC.Interop.UiLand.AeccApplication = New Autodesk.AECC.Interop.UiLand.AeccApplication()

    Public Shared ReadOnly Property AcadApp() As Autodesk.AutoCAD.Interop.IAcadApplication
        Get
            Try
                Return Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication
            Catch
                Return Nothing
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property AeccApp() As Autodesk.AECC.Interop.UiLand.IAeccApplication
        Get
            Try
                mLandApp.Init(AcadApp)
                Return mLandApp
            Catch
                Return Nothing
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property AeccDoc() As Autodesk.AECC.Interop.UiLand.IAeccDocument
        Get
            Try
                Return AeccApp.ActiveDocument
            Catch
                Return Nothing
            End Try
        End Get
    End Property

    Public Shared ReadOnly Property AeccDb() As Autodesk.AECC.Interop.Land.IAeccDatabase
        Get
            Try
                Return AeccApp.ActiveDocument.Database
            Catch
                Return Nothing
            End Try
        End Get
    End Property
    Public Shared Function InitCivil3D() As Boolean
        Try
            ' Or evaluates both sides, so both properties are read even when the first is Nothing.
            ' Each read repeats the Init call.
            If IsNothing(InteropUtilities.AeccDoc) = True Or IsNothing(InteropUtilities.AeccDb) = True Then
                Return False
            Else
                Return True
            End If
        Catch
            Return False
        End Try
    End Function
#End Region

End Class
