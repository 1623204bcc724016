' Designer-side half of a Windows Forms dialog. It disposes the designer's component container,
' declares the WithEvents fields for the dialog's toolstrip buttons, grid columns, progress bar
' and help button, and holds formatting, direction and polyline state for the editor. Shared
' fields hold one value for the whole process, while instance fields belong to each form.
Imports Acdb = Autodesk.AutoCAD.DatabaseServices
Imports Microsoft.VisualBasic.CompilerServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Form disposal run even when disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed components
            ' are left alone. The Nothing check covers a form whose designer never created the
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the other partial files attach to these controls.
    ''' Assigning a new control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents AddCOGOPointsButton As ToolStripButton
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents TraverseControlLabel As DataGridViewTextBoxColumn
    Friend WithEvents PointNameColumn As DataGridViewTextBoxColumn
    Friend WithEvents PointPoint As DataGridViewImageColumn
    Friend WithEvents EastingColumn As DataGridViewTextBoxColumn
    Friend WithEvents NorthingColumn As DataGridViewTextBoxColumn
    Friend WithEvents PickLocation As DataGridViewImageColumn
    Friend WithEvents HelpButtonX As Button
    Friend WithEvents ZoomInDrawingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents PanButton As ToolStripButton
    Friend WithEvents UpdatePolyline As ToolStripButton
    Friend WithEvents ScaleCheckBox As DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents Direction1Column As DataGridViewTextBoxColumn
    Friend WithEvents PickDir1 As DataGridViewImageColumn
    Friend WithEvents Direction2Column As DataGridViewTextBoxColumn
    Friend WithEvents PickDir2 As DataGridViewImageColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents CodeColumn As DataGridViewComboBoxColumn
    Friend WithEvents AngleColumn As DataGridViewTextBoxColumn
    Friend WithEvents DistanceColumn As DataGridViewTextBoxColumn
    Friend WithEvents RadiusColumn As DataGridViewTextBoxColumn
    Friend WithEvents DeltaColumn As DataGridViewTextBoxColumn
    Friend WithEvents DescriptionColumn As DataGridViewTextBoxColumn
    Friend WithEvents HoldColumn As DataGridViewCheckBoxColumn

    ''' <summary>
    ''' These Shared fields are not tied to a form instance, so every DialogBase sees and overwrites
    ''' the same values.
    ''' </summary>
    Public Shared g_formatDist As String = ""
    Public Shared g_formatCoordXY As String = ""
    Public Shared g_formatDirectionPrec As Integer = 1
    Public Shared g_formatAnglePrec As Integer = 1
    ''' <summary>
    ''' Unlike the strings above, these two have no initializer and start as Nothing.
    ''' </summary>
    Public Shared g_sCoordFormat As String
    Public Shared g_sDistFormat As String

    Public Shared g_sDirection1 As String = ""
    Public Shared g_sDirection2 As String = ""

    ''' <summary>
    ''' The flag starts False, and the ObjectId structure starts at its default value until
    ''' something assigns it.
    ''' </summary>
    Public Shared g_bUpdatePolyline As Boolean = False
    Public Shared g_oidPolyline As Acdb.ObjectId

#Region "Fields"

    ''' <summary>
    ''' These shared integers start at 0.
    ''' </summary>
    Public Shared g_iDirection As Integer
    Public Shared g_iAngle As Integer
    ''' <summary>
    ''' Private instance fields, unlike the shared ones above, are separate for each open dialog.
    ''' </summary>
    Private g_txtTrvFilename As String

    Private g_bClearing As Boolean

    Private g_reportForm As TraverseReports
    Private g_settingsForm As SettingsForm
    Public g_Traverse As Traverse
    ' Prevents recursion when the table is updating y values

#End Region

End Class
