' Declares the pond form's controls and its form-level state: a tooltip, a save dialog,
' radio-button and button arrays, a C1FlexGridClassic grid, and plot scaling and axis values. It
' also declares grid bookkeeping, storage and flow arrays typed as LengthFt2M, AreaSqft2Sqm,
' VolCuft2Cum and FlowCfs2Cms, and boolean flags. Option Strict Off allows implicit narrowing
' conversions and late binding anywhere in the class. Arrays declared without bounds, and the List
' fields, stay Nothing until code creates them.
Option Strict Off
Option Explicit On
Imports ClassStuff
Imports C1.Win.C1FlexGrid.Classic
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class PondForm
	Inherits System.Windows.Forms.Form
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public CMDialog1Save As System.Windows.Forms.SaveFileDialog
	''' <summary>
	''' In VB the number in parentheses is the upper bound, so SectionBut has four slots, 0 to 3.
	''' GraphsOptionButs has a single slot at index 0. Each slot is Nothing until a control is
	''' assigned to it.
	''' </summary>
	Public SectionBut(3) As System.Windows.Forms.RadioButton
	Public GraphsOptionButs(0) As System.Windows.Forms.Button
	''' <summary>
	''' WithEvents lets methods bind to this grid's events through Handles clauses.
	''' </summary>
	Friend WithEvents FlexGrid As C1FlexGridClassic
	' Local Variables
	Dim Points As Short
	Dim BottomTitle As String
	Dim XFormat As String
	''' <summary>
	''' When several names share one trailing As clause, every name gets that type, so all eleven of
	''' these are Single.
	''' </summary>
	Dim X1, X2, Y1, Y2, INCDEPTH, YMAXV, YMINV, XMINV, XMAXV, DATUM, HT As Single
	''' <summary>
	''' By the same rule, Ix, Iy and PlotBottom are all Single.
	''' </summary>
	Dim Ix, Iy, PlotBottom As Single ' Convert in from Timeconst s file
	Dim SX1, SY1, SY2, SX2 As Single
	Dim IncV As Single
	Dim YScaleTicks As Single
	Dim YSCALE As Single
	Dim XIndex As Short
	Dim ElevAdjust As Single
	Dim XXaxisTicks As Short
	Dim InterYScale As Single
	Dim PADX As Single
	Dim StartY As Short
	Dim LIMIT As Short
	Dim SCX As Single
	Dim QMax As Single
	Dim GridRowHt As Single
	Dim ImLoading As Boolean
	Dim ImInserting As Boolean
	Dim StorageIndex As Short
	Dim STG() As LengthFt2M
	Dim ELEV() As LengthFt2M
	Dim CNT() As AreaSqft2Sqm
	Dim INS() As VolCuft2Cum
	Dim TS() As VolCuft2Cum
	Dim GridIndex As Short
	Dim DS() As Single
	Dim GridOutBColor() As Integer
	Dim GridOutBackColor As Integer
	Dim IgnoreEvents As Boolean
	Dim SumQ As Single
	Dim LastFocus As String
	Dim LastTab As Short
	Dim LastGridIndex As Short
	Dim SpinValue, SpinVariable As Single
	Dim TopofPond As Single
	Dim QInflow() As Single
	Dim QTarget() As FlowCfs2Cms
	Dim StageTarget() As Single
	Dim ReqStor() As VolCuft2Cum
	Dim HW() As Single
	' ''Tools plot
	Dim ToolsPlotType As String
	Dim PondDepth As Single
	Dim Pondz As Single
	Dim PondColor As System.Drawing.Color
	Dim FontnameBak As String
	' ****************************
	' *   Added 06-21-06
	' ****************************
	Dim XMax As Single
	Dim XMin As Single
	Dim YMax As Single
	Dim YMin As Single
	Dim ScaleRedX As Single
	Dim ScaleRedY As Single
	Dim X1Z, X2Z, Y1Z, Y2Z As Single
	Dim CHANGE As Short
	Dim L As Single
	Dim W As Single
	Dim WeirAdjust As Single
	Dim UsedX() As Boolean
	Dim DWOrder() As Short
	Dim LabelOn As Boolean
	Dim HGLOn As Boolean
	Dim RiserWallThickness As Single
	Dim LineWThin, LineWThick, FontAdd As Short
	Dim ImPrinting As Boolean
	''' <summary>
	''' Each value is a distinct power of two, so the flags combine with Or without overlap. For
	''' example, OFN_OVERWRITEPROMPT Or OFN_PATHMUSTEXIST gives &amp;H802.
	''' </summary>
	Private Const OFN_READONLY As Integer = &H1
	Private Const OFN_OVERWRITEPROMPT As Integer = &H2
	Private Const OFN_HIDEREADONLY As Integer = &H4
	Private Const OFN_NOCHANGEDIR As Integer = &H8
	Private Const OFN_SHOWHELP As Integer = &H10
	Private Const OFN_NOVALIDATE As Integer = &H100
	Private Const OFN_ALLOWMULTISELECT As Integer = &H200
	Private Const OFN_EXTENTIONDIFFERENT As Integer = &H400
	Private Const OFN_PATHMUSTEXIST As Integer = &H800
	Private Const OFN_FILEMUSTEXIST As Integer = &H1000
	Private Const OFN_CREATEPROMPT As Integer = &H2000
	Private Const OFN_SHAREAWARE As Integer = &H4000
	Private Const OFN_NOREADONLYRETURN As Integer = &H8000
	''' <summary>
	''' These lists are exposed as Public, so any code holding the form can read or replace them.
	''' </summary>
	Public ActiveCheck As System.Collections.Generic.List(Of System.Windows.Forms.CheckBox)
	Public CulvOption As System.Collections.Generic.List(Of System.Windows.Forms.RadioButton)
	Public Label1 As System.Collections.Generic.List(Of System.Windows.Forms.Label)
	Public Label2 As System.Collections.Generic.List(Of System.Windows.Forms.Label)
	Public Label3 As System.Collections.Generic.List(Of System.Windows.Forms.Label)
	Public Structures As System.Collections.Generic.List(Of System.Windows.Forms.CheckBox)
	Public WeirOption As System.Collections.Generic.List(Of System.Windows.Forms.RadioButton)
End Class
