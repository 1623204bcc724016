Option Strict On
Option Explicit On


Namespace Autodesk.Aecc

        Friend Module AssemblyInformation
            Friend Const Comments As String = ""
            ''' <summary>
            ''' FileVersion and ProductVersion hold the same string. Change both together to keep
            ''' them in step.
            ''' </summary>
            Friend Const BuildTag As String = "C3D_17SP1_Prod64_771.0"
            Friend Const CompanyName As String = "Autodesk, Inc."
            Friend Const ProductName As String = "AutoCAD Civil 3D"
            Friend Const ProductVersion As String = "11.0.771.0"
            Friend Const LegalTrademarks As String = ""
            Friend Const CopyrightNotice As String = "©Autodesk, Inc. 1998-2016. All rights reserved."
            Friend Const FileVersion As String = "11.0.771.0"
        End Module


End Namespace
