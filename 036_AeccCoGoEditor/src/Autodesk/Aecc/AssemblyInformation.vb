' Supplies assembly metadata as compile-time string constants in a Friend module, so they are
' visible only to code inside this assembly.
Option Strict Off
Option Explicit On
Imports Autodesk.AutoCAD.Runtime
Imports AcadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.Aecc.Interop.Land


Namespace Global.Autodesk.Aecc
Friend Module AssemblyInformation
    Public Const Comments = ""
    Public Const CompanyName = "Fabrikam, Inc."
    Public Const ProductName = "Fabrikam Civil 3D"
    Public Const ProductVersion = "13.9.1308.0"

    Public Const LegalTrademarks = ""
    ''' <summary>
    ''' The concatenated literals fold at compile time, so BuildTag is still a constant.
    ''' </summary>
    Public Const BuildTag = "C3D_" & "1308_" & "20260729_" & "0612"

    Public Const CopyrightNotice = "©Fabrikam, Inc. 1998-2026. All rights reserved."

    Public Const FileVersion = "13.9.1308.0"
    Public Const ReleaseYear = "2027"

End Module
End Namespace
