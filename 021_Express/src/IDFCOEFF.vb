' Declares the IDFCOEFF form, whose constructor builds its controls through InitializeComponent
' and whose Dispose override frees the component container before base cleanup; the other members
' are form-level fields.
#Region "Imports"
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports C1.Win.C1TrueDBGrid
Imports System.Runtime.InteropServices
#End Region
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class IDFCOEFF
	Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' AndAlso skips the call when components is Nothing, and the Disposing flag limits this to
        ' explicit disposal rather than finalization.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in either case so the base form still releases its own resources.
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer

    Dim JustStarting As Boolean
    ''' <summary>
    ''' Class-level Dim makes these Private; unassigned Singles read zero and Booleans False.
    ''' </summary>
    Dim GraphOn As Boolean
    Dim Edited As Boolean
    Dim YMAXV As Single
    Dim YMINV As Single
    Dim XMINV As Single
    Dim XMAXV As Single
    Dim DATUM As Single
    Dim HT As Single
    Dim Ix As Single
    Dim Iy As Single
    Dim PlotBottom As Single
    Dim SX1 As Single
    Dim SY1 As Single
    Dim SY2 As Single
    Dim SX2 As Single
    Dim IncV As Single
    Dim YScaleTicks As Single
    Dim YSCALE As Single
    Dim F As Single
    Dim D As Single
    Dim B As Single
    Dim E As Single
    Dim LnTCX As Single
    ''' <summary>
    ''' Holds Color.Empty until assigned.
    ''' </summary>
    Dim LColor As System.Drawing.Color
    Dim TCX As Single
    Dim InterYScale As Single
    Dim T As Single
    Dim PADX As Single

    Dim StartY, LIMIT As Short
    Dim SCX As Single
End Class
