' Declares the controls and private state of a Windows Forms plotting window with a chart area, a
' grid and a row of eight frequency radio buttons. The constructor runs the designer setup first,
' then gathers the eight buttons into the Frequency list so they can be reached by index.
' ImLoading is True from field initialization until the constructor ends. Dispose releases the
' designer's component container before handing off to the base form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class HYDPLOT
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents AllCheck As System.Windows.Forms.CheckBox
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Replaces the list made by the field initializer, so Frequency holds only the buttons
		' added here.
		Frequency = New System.Collections.Generic.List(Of RadioButton)
		' Adds the buttons in suffix order, so Frequency(i) is _Frequency_i; for example,
		' Frequency(3) is _Frequency_3. Changing this order shifts which button each index refers
		' to.
		Frequency.Add(_Frequency_0)
		Frequency.Add(_Frequency_1)
		Frequency.Add(_Frequency_2)
		Frequency.Add(_Frequency_3)
		Frequency.Add(_Frequency_4)
		Frequency.Add(_Frequency_5)
		Frequency.Add(_Frequency_6)
		Frequency.Add(_Frequency_7)
		' Cleared last, so any control events raised while InitializeComponent sets properties or
		' while the list is filled still see ImLoading as True.
		ImLoading = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True when called through Dispose() and False from finalization, so the
		' managed components container is released only in the first case.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' Runs whether or not Disposing is set, so the form's own handle and child controls are
		' always released.
		MyBase.Dispose(Disposing)
	End Sub
	Public WithEvents ResetBut As System.Windows.Forms.Button
	Public WithEvents XMAXUPBUT As System.Windows.Forms.Button
	Public WithEvents XMAXDNBUT As System.Windows.Forms.Button
	Public WithEvents XMINUPBUT As System.Windows.Forms.Button
	Public WithEvents XMINDNBUT As System.Windows.Forms.Button
	Public WithEvents Pic As HydroPictureBox
	Public WithEvents _Frequency_7 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_6 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_5 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_4 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_3 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_2 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_1 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_0 As System.Windows.Forms.RadioButton
	Public WithEvents RainStyleBut As System.Windows.Forms.Button
	Public WithEvents QVSTBUT As System.Windows.Forms.RadioButton
	''' <summary>
	''' Declared without WithEvents, so its events cannot be wired with Handles clauses.
	''' </summary>
	Public CMDialog1Save As System.Windows.Forms.SaveFileDialog
	Public WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Public WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Public WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
	Public WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
	Public WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
	Public WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
	Public WithEvents Button1 As System.Windows.Forms.Button
	Public WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
	Public WithEvents Button2 As System.Windows.Forms.Button
	Public WithEvents Button3 As System.Windows.Forms.Button
	Public WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
	Public WithEvents Button4 As System.Windows.Forms.Button
	Public WithEvents Button5 As System.Windows.Forms.Button
	Public WithEvents Panel3 As System.Windows.Forms.Panel
	Public WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
	Public WithEvents TableLayoutPanel12 As System.Windows.Forms.TableLayoutPanel
	Public WithEvents TableLayoutPanel13 As System.Windows.Forms.TableLayoutPanel
	Public WithEvents TableLayoutPanel14 As System.Windows.Forms.TableLayoutPanel
	Public WithEvents TableLayoutPanel15 As System.Windows.Forms.TableLayoutPanel
	Public WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
	Public WithEvents Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

	Dim NPoints As Short
	
	Dim TimeUnit As Short
	Dim ImPrinting As Boolean
	Dim TOT As Single
	
	Dim HX As Short
	
	Dim PkP As Single
	
	Dim TmPkP As Single
	Dim GraphVol As Single 'when graph is currently displayed
	
	Dim Points As Short
	Dim BottomTitle As String
	Dim XFormat As String
	Dim QMax As Single
	Dim MaxXPoints As Short
	
	''' <summary>
	''' In VB.NET both names in this declaration take the type Short.
	''' </summary>
	Dim XMINMOD, XMAXMOD As Short
	''' <summary>
	''' Starts True and stays so until the constructor clears it.
	''' </summary>
	Dim ImLoading As Boolean = True
	
	'---------------------------------------------------------
	'   Constants needed for performing 'Save as' functions.
	'---------------------------------------------------------
	Private Const OFN_READONLY As Integer = &H1
	''' <summary>
	''' Each flag is a separate bit, so they combine with Or; for example, OFN_OVERWRITEPROMPT Or
	''' OFN_HIDEREADONLY gives &amp;H6.
	''' </summary>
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
	''' <summary>
	''' &amp;H8000 is written as an Integer literal, so it is the positive value 32768 rather than a
	''' negative Short.
	''' </summary>
	Private Const OFN_NOREADONLYRETURN As Integer = &H8000
	
	Dim XScaleAdjusting As Boolean
	Dim GraphType As Short
	Dim YMAXV As Single
	Dim YMINV As Single
	Dim XMINV As Single
	Dim XMAXV As Single
	Dim DATUM As Single
	Dim HT As Single
	Dim Ix As Single
	Dim Iy As Single
	Dim PlotBottom As Single
	Dim Iy1 As Single
	Dim SX1 As Single
	Dim SY1 As Single
	Dim SY2 As Single
	Dim SX2 As Single
	Dim IncV As Single
	Dim YScaleTicks As Single
	Dim YSCALE As Single
	Dim InterYScale As Single
	Dim PADX As Single
	Dim StartY As Single
	Dim LIMIT As Short
	Dim SCX As Single
	Dim PondNo As Short
	Dim PFormat As String
	
	Dim EXPFILN As String
	''' <summary>
	''' Public, so code outside the form can select a frequency button by its index in this list.
	''' </summary>
	Public Frequency As New System.Collections.Generic.List(Of RadioButton)
End Class
