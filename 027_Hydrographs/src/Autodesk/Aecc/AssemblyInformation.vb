' Holds the assembly's build and product strings as compile-time constants, which are substituted
' into any code that reads them.
Namespace Autodesk.Aecc

    ''' <summary>
    ''' Friend keeps these constants visible only inside this assembly.
    ''' </summary>
    Friend Module AssemblyInformation

        Public Const BuildTag As String = "C3D_17SP1_Prod64_771.0"
        Public Const Comments As String = ""

        Public Const CompanyName As String = "Autodesk, Inc."
        Public Const ProductName As String = "AutoCAD Civil 3D"
        Public Const ProductVersion As String = "11.0.771.0"
        Public Const LegalTrademarks As String = ""
        Public Const CopyrightNotice As String = "©Autodesk, Inc. 1998-2016. All rights reserved."
        Public Const FileVersion As String = "11.0.771.0"
    End Module

End Namespace
