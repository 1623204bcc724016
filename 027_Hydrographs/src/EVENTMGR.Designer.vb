<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EVENTMGR
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call
		Active = New System.Collections.Generic.List(Of CheckBox)
		CUSTOM = New System.Collections.Generic.List(Of TextBox)
		HufIndy = New System.Collections.Generic.List(Of TextBox)
		Huff1 = New System.Collections.Generic.List(Of TextBox)
		Huff2 = New System.Collections.Generic.List(Of TextBox)
		Huff3 = New System.Collections.Generic.List(Of TextBox)
		Huff4 = New System.Collections.Generic.List(Of TextBox)
		SCS = New System.Collections.Generic.List(Of TextBox)
		SCS6H = New System.Collections.Generic.List(Of TextBox)
		SSPanel1 = New System.Collections.Generic.List(Of Label)
		Active.Add(_Active_0)
		Active.Add(_Active_1)
		Active.Add(_Active_2)
		Active.Add(_Active_3)
		Active.Add(_Active_4)
		Active.Add(_Active_5)
		Active.Add(_Active_6)
		Active.Add(_Active_7)
		CUSTOM.Add(_CUSTOM_0)
		CUSTOM.Add(_CUSTOM_1)
		CUSTOM.Add(_CUSTOM_2)
		CUSTOM.Add(_CUSTOM_3)
		CUSTOM.Add(_CUSTOM_4)
		CUSTOM.Add(_CUSTOM_5)
		CUSTOM.Add(_CUSTOM_6)
		CUSTOM.Add(_CUSTOM_7)
		HufIndy.Add(_HufIndy_0)
		HufIndy.Add(_HufIndy_1)
		HufIndy.Add(_HufIndy_2)
		HufIndy.Add(_HufIndy_3)
		HufIndy.Add(_HufIndy_4)
		HufIndy.Add(_HufIndy_5)
		HufIndy.Add(_HufIndy_6)
		HufIndy.Add(_HufIndy_7)
		Huff1.Add(_Huff1_0)
		Huff1.Add(_Huff1_1)
		Huff1.Add(_Huff1_2)
		Huff1.Add(_Huff1_3)
		Huff1.Add(_Huff1_4)
		Huff1.Add(_Huff1_5)
		Huff1.Add(_Huff1_6)
		Huff1.Add(_Huff1_7)
		Huff2.Add(_Huff2_0)
		Huff2.Add(_Huff2_1)
		Huff2.Add(_Huff2_2)
		Huff2.Add(_Huff2_3)
		Huff2.Add(_Huff2_4)
		Huff2.Add(_Huff2_5)
		Huff2.Add(_Huff2_6)
		Huff2.Add(_Huff2_7)
		Huff3.Add(_Huff3_0)
		Huff3.Add(_Huff3_1)
		Huff3.Add(_Huff3_2)
		Huff3.Add(_Huff3_3)
		Huff3.Add(_Huff3_4)
		Huff3.Add(_Huff3_5)
		Huff3.Add(_Huff3_6)
		Huff3.Add(_Huff3_7)
		Huff4.Add(_Huff4_0)
		Huff4.Add(_Huff4_1)
		Huff4.Add(_Huff4_2)
		Huff4.Add(_Huff4_3)
		Huff4.Add(_Huff4_4)
		Huff4.Add(_Huff4_5)
		Huff4.Add(_Huff4_6)
		Huff4.Add(_Huff4_7)
		SCS.Add(_SCS_0)
		SCS.Add(_SCS_1)
		SCS.Add(_SCS_2)
		SCS.Add(_SCS_3)
		SCS.Add(_SCS_4)
		SCS.Add(_SCS_5)
		SCS.Add(_SCS_6)
		SCS.Add(_SCS_7)
		SCS6H.Add(_SCS6H_0)
		SCS6H.Add(_SCS6H_1)
		SCS6H.Add(_SCS6H_2)
		SCS6H.Add(_SCS6H_3)
		SCS6H.Add(_SCS6H_4)
		SCS6H.Add(_SCS6H_5)
		SCS6H.Add(_SCS6H_6)
		SCS6H.Add(_SCS6H_7)
		SSPanel1.Add(_SSPanel1_0)
		SSPanel1.Add(_SSPanel1_1)
		SSPanel1.Add(_SSPanel1_2)
		SSPanel1.Add(_SSPanel1_3)
		SSPanel1.Add(_SSPanel1_4)
		SSPanel1.Add(_SSPanel1_5)
		SSPanel1.Add(_SSPanel1_6)
		SSPanel1.Add(_SSPanel1_7)
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents HELPBUT As System.Windows.Forms.Button
	Public WithEvents OKBUT As System.Windows.Forms.Button
	Public WithEvents CANCELBUT As System.Windows.Forms.Button
	Public WithEvents _HufIndy_7 As System.Windows.Forms.TextBox
	Public WithEvents _HufIndy_6 As System.Windows.Forms.TextBox
	Public WithEvents _HufIndy_5 As System.Windows.Forms.TextBox
	Public WithEvents _HufIndy_4 As System.Windows.Forms.TextBox
	Public WithEvents _HufIndy_3 As System.Windows.Forms.TextBox
	Public WithEvents _HufIndy_2 As System.Windows.Forms.TextBox
	Public WithEvents _HufIndy_1 As System.Windows.Forms.TextBox
	Public WithEvents _HufIndy_0 As System.Windows.Forms.TextBox
	Public WithEvents _Huff4_7 As System.Windows.Forms.TextBox
	Public WithEvents _Huff4_6 As System.Windows.Forms.TextBox
	Public WithEvents _Huff4_5 As System.Windows.Forms.TextBox
	Public WithEvents _Huff4_4 As System.Windows.Forms.TextBox
	Public WithEvents _Huff4_3 As System.Windows.Forms.TextBox
	Public WithEvents _Huff4_2 As System.Windows.Forms.TextBox
	Public WithEvents _Huff4_1 As System.Windows.Forms.TextBox
	Public WithEvents _Huff4_0 As System.Windows.Forms.TextBox
	Public WithEvents _Huff3_7 As System.Windows.Forms.TextBox
	Public WithEvents _Huff3_6 As System.Windows.Forms.TextBox
	Public WithEvents _Huff3_5 As System.Windows.Forms.TextBox
	Public WithEvents _Huff3_4 As System.Windows.Forms.TextBox
	Public WithEvents _Huff3_3 As System.Windows.Forms.TextBox
	Public WithEvents _Huff3_2 As System.Windows.Forms.TextBox
	Public WithEvents _Huff3_1 As System.Windows.Forms.TextBox
	Public WithEvents _Huff3_0 As System.Windows.Forms.TextBox
	Public WithEvents _Huff2_7 As System.Windows.Forms.TextBox
	Public WithEvents _Huff2_6 As System.Windows.Forms.TextBox
	Public WithEvents _Huff2_5 As System.Windows.Forms.TextBox
	Public WithEvents _Huff2_4 As System.Windows.Forms.TextBox
	Public WithEvents _Huff2_3 As System.Windows.Forms.TextBox
	Public WithEvents _Huff2_2 As System.Windows.Forms.TextBox
	Public WithEvents _Huff2_1 As System.Windows.Forms.TextBox
	Public WithEvents _Huff2_0 As System.Windows.Forms.TextBox
    Public WithEvents _Active_7 As System.Windows.Forms.CheckBox
    Public WithEvents _Active_6 As System.Windows.Forms.CheckBox
    Public WithEvents _Active_5 As System.Windows.Forms.CheckBox
    Public WithEvents _Active_4 As System.Windows.Forms.CheckBox
    Public WithEvents _Active_3 As System.Windows.Forms.CheckBox
    Public WithEvents _Active_2 As System.Windows.Forms.CheckBox
    Public WithEvents _Active_1 As System.Windows.Forms.CheckBox
    Public WithEvents _Active_0 As System.Windows.Forms.CheckBox
	Public WithEvents _SCS6H_7 As System.Windows.Forms.TextBox
	Public WithEvents _SCS6H_6 As System.Windows.Forms.TextBox
	Public WithEvents _SCS6H_5 As System.Windows.Forms.TextBox
	Public WithEvents _SCS6H_4 As System.Windows.Forms.TextBox
	Public WithEvents _SCS6H_3 As System.Windows.Forms.TextBox
	Public WithEvents _SCS6H_2 As System.Windows.Forms.TextBox
	Public WithEvents _SCS6H_1 As System.Windows.Forms.TextBox
	Public WithEvents _SCS6H_0 As System.Windows.Forms.TextBox
	Public WithEvents _CUSTOM_7 As System.Windows.Forms.TextBox
	Public WithEvents _CUSTOM_6 As System.Windows.Forms.TextBox
	Public WithEvents _CUSTOM_5 As System.Windows.Forms.TextBox
	Public WithEvents _CUSTOM_4 As System.Windows.Forms.TextBox
	Public WithEvents _CUSTOM_3 As System.Windows.Forms.TextBox
	Public WithEvents _CUSTOM_2 As System.Windows.Forms.TextBox
	Public WithEvents _CUSTOM_1 As System.Windows.Forms.TextBox
	Public WithEvents _CUSTOM_0 As System.Windows.Forms.TextBox
	Public WithEvents _Huff1_7 As System.Windows.Forms.TextBox
	Public WithEvents _Huff1_6 As System.Windows.Forms.TextBox
	Public WithEvents _Huff1_5 As System.Windows.Forms.TextBox
	Public WithEvents _Huff1_4 As System.Windows.Forms.TextBox
	Public WithEvents _Huff1_3 As System.Windows.Forms.TextBox
	Public WithEvents _Huff1_2 As System.Windows.Forms.TextBox
	Public WithEvents _Huff1_1 As System.Windows.Forms.TextBox
	Public WithEvents _Huff1_0 As System.Windows.Forms.TextBox
	Public WithEvents _SCS_7 As System.Windows.Forms.TextBox
	Public WithEvents _SCS_6 As System.Windows.Forms.TextBox
	Public WithEvents _SCS_5 As System.Windows.Forms.TextBox
	Public WithEvents _SCS_4 As System.Windows.Forms.TextBox
	Public WithEvents _SCS_3 As System.Windows.Forms.TextBox
	Public WithEvents _SCS_2 As System.Windows.Forms.TextBox
	Public WithEvents _SCS_1 As System.Windows.Forms.TextBox
	Public WithEvents _SCS_0 As System.Windows.Forms.TextBox
	Public WithEvents _SSPanel1_0 As System.Windows.Forms.Label
	Public WithEvents _SSPanel1_1 As System.Windows.Forms.Label
	Public WithEvents _SSPanel1_2 As System.Windows.Forms.Label
	Public WithEvents _SSPanel1_3 As System.Windows.Forms.Label
	Public WithEvents _SSPanel1_4 As System.Windows.Forms.Label
	Public WithEvents _SSPanel1_5 As System.Windows.Forms.Label
	Public WithEvents _SSPanel1_6 As System.Windows.Forms.Label
	Public WithEvents _SSPanel1_7 As System.Windows.Forms.Label
	Public WithEvents Label_HuffIndy As System.Windows.Forms.Label
	Public WithEvents Label_Huff4 As System.Windows.Forms.Label
	Public WithEvents Label_Huff3 As System.Windows.Forms.Label
	Public WithEvents Label_Huff2 As System.Windows.Forms.Label
	Public WithEvents Label_SCS6 As System.Windows.Forms.Label
	Public WithEvents Label_Custom As System.Windows.Forms.Label
	Public WithEvents Label_Huff1 As System.Windows.Forms.Label
	Public WithEvents Label_SCS24 As System.Windows.Forms.Label
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents SSFrame1 As System.Windows.Forms.GroupBox
	Public CMDialog1Open As System.Windows.Forms.OpenFileDialog
	Public CMDialog1Save As System.Windows.Forms.SaveFileDialog
    Public WithEvents SAVEBUT As System.Windows.Forms.Button
    Public WithEvents CLEARBUT As System.Windows.Forms.Button
	Public WithEvents OPENBUT As System.Windows.Forms.Button
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents _SSPanel1_8 As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EVENTMGR))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SAVEBUT = New System.Windows.Forms.Button()
        Me.CLEARBUT = New System.Windows.Forms.Button()
        Me.OPENBUT = New System.Windows.Forms.Button()
        Me.HELPBUT = New System.Windows.Forms.Button()
        Me.OKBUT = New System.Windows.Forms.Button()
        Me.CANCELBUT = New System.Windows.Forms.Button()
        Me.SSFrame1 = New System.Windows.Forms.GroupBox()
        Me._HufIndy_7 = New System.Windows.Forms.TextBox()
        Me._HufIndy_6 = New System.Windows.Forms.TextBox()
        Me._HufIndy_5 = New System.Windows.Forms.TextBox()
        Me._HufIndy_4 = New System.Windows.Forms.TextBox()
        Me._HufIndy_3 = New System.Windows.Forms.TextBox()
        Me._HufIndy_2 = New System.Windows.Forms.TextBox()
        Me._HufIndy_1 = New System.Windows.Forms.TextBox()
        Me._HufIndy_0 = New System.Windows.Forms.TextBox()
        Me._Huff4_7 = New System.Windows.Forms.TextBox()
        Me._Huff4_6 = New System.Windows.Forms.TextBox()
        Me._Huff4_5 = New System.Windows.Forms.TextBox()
        Me._Huff4_4 = New System.Windows.Forms.TextBox()
        Me._Huff4_3 = New System.Windows.Forms.TextBox()
        Me._Huff4_2 = New System.Windows.Forms.TextBox()
        Me._Huff4_1 = New System.Windows.Forms.TextBox()
        Me._Huff4_0 = New System.Windows.Forms.TextBox()
        Me._Huff3_7 = New System.Windows.Forms.TextBox()
        Me._Huff3_6 = New System.Windows.Forms.TextBox()
        Me._Huff3_5 = New System.Windows.Forms.TextBox()
        Me._Huff3_4 = New System.Windows.Forms.TextBox()
        Me._Huff3_3 = New System.Windows.Forms.TextBox()
        Me._Huff3_2 = New System.Windows.Forms.TextBox()
        Me._Huff3_1 = New System.Windows.Forms.TextBox()
        Me._Huff3_0 = New System.Windows.Forms.TextBox()
        Me._Huff2_7 = New System.Windows.Forms.TextBox()
        Me._Huff2_6 = New System.Windows.Forms.TextBox()
        Me._Huff2_5 = New System.Windows.Forms.TextBox()
        Me._Huff2_4 = New System.Windows.Forms.TextBox()
        Me._Huff2_3 = New System.Windows.Forms.TextBox()
        Me._Huff2_2 = New System.Windows.Forms.TextBox()
        Me._Huff2_1 = New System.Windows.Forms.TextBox()
        Me._Huff2_0 = New System.Windows.Forms.TextBox()
        Me._Active_7 = New System.Windows.Forms.CheckBox()
        Me._Active_6 = New System.Windows.Forms.CheckBox()
        Me._Active_5 = New System.Windows.Forms.CheckBox()
        Me._Active_4 = New System.Windows.Forms.CheckBox()
        Me._Active_3 = New System.Windows.Forms.CheckBox()
        Me._Active_2 = New System.Windows.Forms.CheckBox()
        Me._Active_1 = New System.Windows.Forms.CheckBox()
        Me._Active_0 = New System.Windows.Forms.CheckBox()
        Me._SCS6H_7 = New System.Windows.Forms.TextBox()
        Me._SCS6H_6 = New System.Windows.Forms.TextBox()
        Me._SCS6H_5 = New System.Windows.Forms.TextBox()
        Me._SCS6H_4 = New System.Windows.Forms.TextBox()
        Me._SCS6H_3 = New System.Windows.Forms.TextBox()
        Me._SCS6H_2 = New System.Windows.Forms.TextBox()
        Me._SCS6H_1 = New System.Windows.Forms.TextBox()
        Me._SCS6H_0 = New System.Windows.Forms.TextBox()
        Me._CUSTOM_7 = New System.Windows.Forms.TextBox()
        Me._CUSTOM_6 = New System.Windows.Forms.TextBox()
        Me._CUSTOM_5 = New System.Windows.Forms.TextBox()
        Me._CUSTOM_4 = New System.Windows.Forms.TextBox()
        Me._CUSTOM_3 = New System.Windows.Forms.TextBox()
        Me._CUSTOM_2 = New System.Windows.Forms.TextBox()
        Me._CUSTOM_1 = New System.Windows.Forms.TextBox()
        Me._CUSTOM_0 = New System.Windows.Forms.TextBox()
        Me._Huff1_7 = New System.Windows.Forms.TextBox()
        Me._Huff1_6 = New System.Windows.Forms.TextBox()
        Me._Huff1_5 = New System.Windows.Forms.TextBox()
        Me._Huff1_4 = New System.Windows.Forms.TextBox()
        Me._Huff1_3 = New System.Windows.Forms.TextBox()
        Me._Huff1_2 = New System.Windows.Forms.TextBox()
        Me._Huff1_1 = New System.Windows.Forms.TextBox()
        Me._Huff1_0 = New System.Windows.Forms.TextBox()
        Me._SCS_7 = New System.Windows.Forms.TextBox()
        Me._SCS_6 = New System.Windows.Forms.TextBox()
        Me._SCS_5 = New System.Windows.Forms.TextBox()
        Me._SCS_4 = New System.Windows.Forms.TextBox()
        Me._SCS_3 = New System.Windows.Forms.TextBox()
        Me._SCS_2 = New System.Windows.Forms.TextBox()
        Me._SCS_1 = New System.Windows.Forms.TextBox()
        Me._SCS_0 = New System.Windows.Forms.TextBox()
        Me._SSPanel1_0 = New System.Windows.Forms.Label()
        Me._SSPanel1_1 = New System.Windows.Forms.Label()
        Me._SSPanel1_2 = New System.Windows.Forms.Label()
        Me._SSPanel1_3 = New System.Windows.Forms.Label()
        Me._SSPanel1_4 = New System.Windows.Forms.Label()
        Me._SSPanel1_5 = New System.Windows.Forms.Label()
        Me._SSPanel1_6 = New System.Windows.Forms.Label()
        Me._SSPanel1_7 = New System.Windows.Forms.Label()
        Me.Label_HuffIndy = New System.Windows.Forms.Label()
        Me.Label_Huff4 = New System.Windows.Forms.Label()
        Me.Label_Huff3 = New System.Windows.Forms.Label()
        Me.Label_Huff2 = New System.Windows.Forms.Label()
        Me.Label_SCS6 = New System.Windows.Forms.Label()
        Me.Label_Custom = New System.Windows.Forms.Label()
        Me.Label_Huff1 = New System.Windows.Forms.Label()
        Me.Label_SCS24 = New System.Windows.Forms.Label()
        Me._Label1_1 = New System.Windows.Forms.Label()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.CMDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me._SSPanel1_8 = New System.Windows.Forms.Panel()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.SSFrame1.SuspendLayout()
        Me._SSPanel1_8.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SAVEBUT
        '
        resources.ApplyResources(Me.SAVEBUT, "SAVEBUT")
        Me.SAVEBUT.Name = "SAVEBUT"
        Me.ToolTip1.SetToolTip(Me.SAVEBUT, resources.GetString("SAVEBUT.ToolTip"))
        '
        'CLEARBUT
        '
        resources.ApplyResources(Me.CLEARBUT, "CLEARBUT")
        Me.CLEARBUT.Name = "CLEARBUT"
        Me.ToolTip1.SetToolTip(Me.CLEARBUT, resources.GetString("CLEARBUT.ToolTip"))
        '
        'OPENBUT
        '
        resources.ApplyResources(Me.OPENBUT, "OPENBUT")
        Me.OPENBUT.Name = "OPENBUT"
        Me.ToolTip1.SetToolTip(Me.OPENBUT, resources.GetString("OPENBUT.ToolTip"))
        '
        'HELPBUT
        '
        Me.HELPBUT.BackColor = System.Drawing.SystemColors.Control
        Me.HELPBUT.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.HELPBUT, "HELPBUT")
        Me.HELPBUT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HELPBUT.Name = "HELPBUT"
        Me.HELPBUT.UseVisualStyleBackColor = False
        '
        'OKBUT
        '
        Me.OKBUT.BackColor = System.Drawing.SystemColors.Control
        Me.OKBUT.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.OKBUT, "OKBUT")
        Me.OKBUT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKBUT.Name = "OKBUT"
        Me.OKBUT.UseVisualStyleBackColor = False
        '
        'CANCELBUT
        '
        Me.CANCELBUT.BackColor = System.Drawing.SystemColors.Control
        Me.CANCELBUT.Cursor = System.Windows.Forms.Cursors.Default
        Me.CANCELBUT.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.CANCELBUT, "CANCELBUT")
        Me.CANCELBUT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CANCELBUT.Name = "CANCELBUT"
        Me.CANCELBUT.UseVisualStyleBackColor = False
        '
        'SSFrame1
        '
        Me.SSFrame1.Controls.Add(Me._HufIndy_7)
        Me.SSFrame1.Controls.Add(Me._HufIndy_6)
        Me.SSFrame1.Controls.Add(Me._HufIndy_5)
        Me.SSFrame1.Controls.Add(Me._HufIndy_4)
        Me.SSFrame1.Controls.Add(Me._HufIndy_3)
        Me.SSFrame1.Controls.Add(Me._HufIndy_2)
        Me.SSFrame1.Controls.Add(Me._HufIndy_1)
        Me.SSFrame1.Controls.Add(Me._HufIndy_0)
        Me.SSFrame1.Controls.Add(Me._Huff4_7)
        Me.SSFrame1.Controls.Add(Me._Huff4_6)
        Me.SSFrame1.Controls.Add(Me._Huff4_5)
        Me.SSFrame1.Controls.Add(Me._Huff4_4)
        Me.SSFrame1.Controls.Add(Me._Huff4_3)
        Me.SSFrame1.Controls.Add(Me._Huff4_2)
        Me.SSFrame1.Controls.Add(Me._Huff4_1)
        Me.SSFrame1.Controls.Add(Me._Huff4_0)
        Me.SSFrame1.Controls.Add(Me._Huff3_7)
        Me.SSFrame1.Controls.Add(Me._Huff3_6)
        Me.SSFrame1.Controls.Add(Me._Huff3_5)
        Me.SSFrame1.Controls.Add(Me._Huff3_4)
        Me.SSFrame1.Controls.Add(Me._Huff3_3)
        Me.SSFrame1.Controls.Add(Me._Huff3_2)
        Me.SSFrame1.Controls.Add(Me._Huff3_1)
        Me.SSFrame1.Controls.Add(Me._Huff3_0)
        Me.SSFrame1.Controls.Add(Me._Huff2_7)
        Me.SSFrame1.Controls.Add(Me._Huff2_6)
        Me.SSFrame1.Controls.Add(Me._Huff2_5)
        Me.SSFrame1.Controls.Add(Me._Huff2_4)
        Me.SSFrame1.Controls.Add(Me._Huff2_3)
        Me.SSFrame1.Controls.Add(Me._Huff2_2)
        Me.SSFrame1.Controls.Add(Me._Huff2_1)
        Me.SSFrame1.Controls.Add(Me._Huff2_0)
        Me.SSFrame1.Controls.Add(Me._Active_7)
        Me.SSFrame1.Controls.Add(Me._Active_6)
        Me.SSFrame1.Controls.Add(Me._Active_5)
        Me.SSFrame1.Controls.Add(Me._Active_4)
        Me.SSFrame1.Controls.Add(Me._Active_3)
        Me.SSFrame1.Controls.Add(Me._Active_2)
        Me.SSFrame1.Controls.Add(Me._Active_1)
        Me.SSFrame1.Controls.Add(Me._Active_0)
        Me.SSFrame1.Controls.Add(Me._SCS6H_7)
        Me.SSFrame1.Controls.Add(Me._SCS6H_6)
        Me.SSFrame1.Controls.Add(Me._SCS6H_5)
        Me.SSFrame1.Controls.Add(Me._SCS6H_4)
        Me.SSFrame1.Controls.Add(Me._SCS6H_3)
        Me.SSFrame1.Controls.Add(Me._SCS6H_2)
        Me.SSFrame1.Controls.Add(Me._SCS6H_1)
        Me.SSFrame1.Controls.Add(Me._SCS6H_0)
        Me.SSFrame1.Controls.Add(Me._CUSTOM_7)
        Me.SSFrame1.Controls.Add(Me._CUSTOM_6)
        Me.SSFrame1.Controls.Add(Me._CUSTOM_5)
        Me.SSFrame1.Controls.Add(Me._CUSTOM_4)
        Me.SSFrame1.Controls.Add(Me._CUSTOM_3)
        Me.SSFrame1.Controls.Add(Me._CUSTOM_2)
        Me.SSFrame1.Controls.Add(Me._CUSTOM_1)
        Me.SSFrame1.Controls.Add(Me._CUSTOM_0)
        Me.SSFrame1.Controls.Add(Me._Huff1_7)
        Me.SSFrame1.Controls.Add(Me._Huff1_6)
        Me.SSFrame1.Controls.Add(Me._Huff1_5)
        Me.SSFrame1.Controls.Add(Me._Huff1_4)
        Me.SSFrame1.Controls.Add(Me._Huff1_3)
        Me.SSFrame1.Controls.Add(Me._Huff1_2)
        Me.SSFrame1.Controls.Add(Me._Huff1_1)
        Me.SSFrame1.Controls.Add(Me._Huff1_0)
        Me.SSFrame1.Controls.Add(Me._SCS_7)
        Me.SSFrame1.Controls.Add(Me._SCS_6)
        Me.SSFrame1.Controls.Add(Me._SCS_5)
        Me.SSFrame1.Controls.Add(Me._SCS_4)
        Me.SSFrame1.Controls.Add(Me._SCS_3)
        Me.SSFrame1.Controls.Add(Me._SCS_2)
        Me.SSFrame1.Controls.Add(Me._SCS_1)
        Me.SSFrame1.Controls.Add(Me._SCS_0)
        Me.SSFrame1.Controls.Add(Me._SSPanel1_0)
        Me.SSFrame1.Controls.Add(Me._SSPanel1_1)
        Me.SSFrame1.Controls.Add(Me._SSPanel1_2)
        Me.SSFrame1.Controls.Add(Me._SSPanel1_3)
        Me.SSFrame1.Controls.Add(Me._SSPanel1_4)
        Me.SSFrame1.Controls.Add(Me._SSPanel1_5)
        Me.SSFrame1.Controls.Add(Me._SSPanel1_6)
        Me.SSFrame1.Controls.Add(Me._SSPanel1_7)
        Me.SSFrame1.Controls.Add(Me.Label_HuffIndy)
        Me.SSFrame1.Controls.Add(Me.Label_Huff4)
        Me.SSFrame1.Controls.Add(Me.Label_Huff3)
        Me.SSFrame1.Controls.Add(Me.Label_Huff2)
        Me.SSFrame1.Controls.Add(Me.Label_SCS6)
        Me.SSFrame1.Controls.Add(Me.Label_Custom)
        Me.SSFrame1.Controls.Add(Me.Label_Huff1)
        Me.SSFrame1.Controls.Add(Me.Label_SCS24)
        Me.SSFrame1.Controls.Add(Me._Label1_1)
        Me.SSFrame1.Controls.Add(Me._Label1_0)
        resources.ApplyResources(Me.SSFrame1, "SSFrame1")
        Me.SSFrame1.ForeColor = System.Drawing.Color.Navy
        Me.SSFrame1.Name = "SSFrame1"
        Me.SSFrame1.TabStop = False
        '
        '_HufIndy_7
        '
        Me._HufIndy_7.AcceptsReturn = True
        Me._HufIndy_7.BackColor = System.Drawing.SystemColors.Window
        Me._HufIndy_7.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._HufIndy_7, "_HufIndy_7")
        Me._HufIndy_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._HufIndy_7.Name = "_HufIndy_7"
        '
        '_HufIndy_6
        '
        Me._HufIndy_6.AcceptsReturn = True
        Me._HufIndy_6.BackColor = System.Drawing.SystemColors.Window
        Me._HufIndy_6.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._HufIndy_6, "_HufIndy_6")
        Me._HufIndy_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._HufIndy_6.Name = "_HufIndy_6"
        '
        '_HufIndy_5
        '
        Me._HufIndy_5.AcceptsReturn = True
        Me._HufIndy_5.BackColor = System.Drawing.SystemColors.Window
        Me._HufIndy_5.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._HufIndy_5, "_HufIndy_5")
        Me._HufIndy_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._HufIndy_5.Name = "_HufIndy_5"
        '
        '_HufIndy_4
        '
        Me._HufIndy_4.AcceptsReturn = True
        Me._HufIndy_4.BackColor = System.Drawing.SystemColors.Window
        Me._HufIndy_4.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._HufIndy_4, "_HufIndy_4")
        Me._HufIndy_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._HufIndy_4.Name = "_HufIndy_4"
        '
        '_HufIndy_3
        '
        Me._HufIndy_3.AcceptsReturn = True
        Me._HufIndy_3.BackColor = System.Drawing.SystemColors.Window
        Me._HufIndy_3.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._HufIndy_3, "_HufIndy_3")
        Me._HufIndy_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._HufIndy_3.Name = "_HufIndy_3"
        '
        '_HufIndy_2
        '
        Me._HufIndy_2.AcceptsReturn = True
        Me._HufIndy_2.BackColor = System.Drawing.SystemColors.Window
        Me._HufIndy_2.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._HufIndy_2, "_HufIndy_2")
        Me._HufIndy_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._HufIndy_2.Name = "_HufIndy_2"
        '
        '_HufIndy_1
        '
        Me._HufIndy_1.AcceptsReturn = True
        Me._HufIndy_1.BackColor = System.Drawing.SystemColors.Window
        Me._HufIndy_1.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._HufIndy_1, "_HufIndy_1")
        Me._HufIndy_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._HufIndy_1.Name = "_HufIndy_1"
        '
        '_HufIndy_0
        '
        Me._HufIndy_0.AcceptsReturn = True
        Me._HufIndy_0.BackColor = System.Drawing.SystemColors.Window
        Me._HufIndy_0.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._HufIndy_0, "_HufIndy_0")
        Me._HufIndy_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._HufIndy_0.Name = "_HufIndy_0"
        '
        '_Huff4_7
        '
        Me._Huff4_7.AcceptsReturn = True
        Me._Huff4_7.BackColor = System.Drawing.SystemColors.Window
        Me._Huff4_7.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff4_7, "_Huff4_7")
        Me._Huff4_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff4_7.Name = "_Huff4_7"
        '
        '_Huff4_6
        '
        Me._Huff4_6.AcceptsReturn = True
        Me._Huff4_6.BackColor = System.Drawing.SystemColors.Window
        Me._Huff4_6.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff4_6, "_Huff4_6")
        Me._Huff4_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff4_6.Name = "_Huff4_6"
        '
        '_Huff4_5
        '
        Me._Huff4_5.AcceptsReturn = True
        Me._Huff4_5.BackColor = System.Drawing.SystemColors.Window
        Me._Huff4_5.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff4_5, "_Huff4_5")
        Me._Huff4_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff4_5.Name = "_Huff4_5"
        '
        '_Huff4_4
        '
        Me._Huff4_4.AcceptsReturn = True
        Me._Huff4_4.BackColor = System.Drawing.SystemColors.Window
        Me._Huff4_4.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff4_4, "_Huff4_4")
        Me._Huff4_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff4_4.Name = "_Huff4_4"
        '
        '_Huff4_3
        '
        Me._Huff4_3.AcceptsReturn = True
        Me._Huff4_3.BackColor = System.Drawing.SystemColors.Window
        Me._Huff4_3.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff4_3, "_Huff4_3")
        Me._Huff4_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff4_3.Name = "_Huff4_3"
        '
        '_Huff4_2
        '
        Me._Huff4_2.AcceptsReturn = True
        Me._Huff4_2.BackColor = System.Drawing.SystemColors.Window
        Me._Huff4_2.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff4_2, "_Huff4_2")
        Me._Huff4_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff4_2.Name = "_Huff4_2"
        '
        '_Huff4_1
        '
        Me._Huff4_1.AcceptsReturn = True
        Me._Huff4_1.BackColor = System.Drawing.SystemColors.Window
        Me._Huff4_1.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff4_1, "_Huff4_1")
        Me._Huff4_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff4_1.Name = "_Huff4_1"
        '
        '_Huff4_0
        '
        Me._Huff4_0.AcceptsReturn = True
        Me._Huff4_0.BackColor = System.Drawing.SystemColors.Window
        Me._Huff4_0.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff4_0, "_Huff4_0")
        Me._Huff4_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff4_0.Name = "_Huff4_0"
        '
        '_Huff3_7
        '
        Me._Huff3_7.AcceptsReturn = True
        Me._Huff3_7.BackColor = System.Drawing.SystemColors.Window
        Me._Huff3_7.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff3_7, "_Huff3_7")
        Me._Huff3_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff3_7.Name = "_Huff3_7"
        '
        '_Huff3_6
        '
        Me._Huff3_6.AcceptsReturn = True
        Me._Huff3_6.BackColor = System.Drawing.SystemColors.Window
        Me._Huff3_6.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff3_6, "_Huff3_6")
        Me._Huff3_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff3_6.Name = "_Huff3_6"
        '
        '_Huff3_5
        '
        Me._Huff3_5.AcceptsReturn = True
        Me._Huff3_5.BackColor = System.Drawing.SystemColors.Window
        Me._Huff3_5.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff3_5, "_Huff3_5")
        Me._Huff3_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff3_5.Name = "_Huff3_5"
        '
        '_Huff3_4
        '
        Me._Huff3_4.AcceptsReturn = True
        Me._Huff3_4.BackColor = System.Drawing.SystemColors.Window
        Me._Huff3_4.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff3_4, "_Huff3_4")
        Me._Huff3_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff3_4.Name = "_Huff3_4"
        '
        '_Huff3_3
        '
        Me._Huff3_3.AcceptsReturn = True
        Me._Huff3_3.BackColor = System.Drawing.SystemColors.Window
        Me._Huff3_3.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff3_3, "_Huff3_3")
        Me._Huff3_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff3_3.Name = "_Huff3_3"
        '
        '_Huff3_2
        '
        Me._Huff3_2.AcceptsReturn = True
        Me._Huff3_2.BackColor = System.Drawing.SystemColors.Window
        Me._Huff3_2.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff3_2, "_Huff3_2")
        Me._Huff3_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff3_2.Name = "_Huff3_2"
        '
        '_Huff3_1
        '
        Me._Huff3_1.AcceptsReturn = True
        Me._Huff3_1.BackColor = System.Drawing.SystemColors.Window
        Me._Huff3_1.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff3_1, "_Huff3_1")
        Me._Huff3_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff3_1.Name = "_Huff3_1"
        '
        '_Huff3_0
        '
        Me._Huff3_0.AcceptsReturn = True
        Me._Huff3_0.BackColor = System.Drawing.SystemColors.Window
        Me._Huff3_0.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff3_0, "_Huff3_0")
        Me._Huff3_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff3_0.Name = "_Huff3_0"
        '
        '_Huff2_7
        '
        Me._Huff2_7.AcceptsReturn = True
        Me._Huff2_7.BackColor = System.Drawing.SystemColors.Window
        Me._Huff2_7.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff2_7, "_Huff2_7")
        Me._Huff2_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff2_7.Name = "_Huff2_7"
        '
        '_Huff2_6
        '
        Me._Huff2_6.AcceptsReturn = True
        Me._Huff2_6.BackColor = System.Drawing.SystemColors.Window
        Me._Huff2_6.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff2_6, "_Huff2_6")
        Me._Huff2_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff2_6.Name = "_Huff2_6"
        '
        '_Huff2_5
        '
        Me._Huff2_5.AcceptsReturn = True
        Me._Huff2_5.BackColor = System.Drawing.SystemColors.Window
        Me._Huff2_5.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff2_5, "_Huff2_5")
        Me._Huff2_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff2_5.Name = "_Huff2_5"
        '
        '_Huff2_4
        '
        Me._Huff2_4.AcceptsReturn = True
        Me._Huff2_4.BackColor = System.Drawing.SystemColors.Window
        Me._Huff2_4.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff2_4, "_Huff2_4")
        Me._Huff2_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff2_4.Name = "_Huff2_4"
        '
        '_Huff2_3
        '
        Me._Huff2_3.AcceptsReturn = True
        Me._Huff2_3.BackColor = System.Drawing.SystemColors.Window
        Me._Huff2_3.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff2_3, "_Huff2_3")
        Me._Huff2_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff2_3.Name = "_Huff2_3"
        '
        '_Huff2_2
        '
        Me._Huff2_2.AcceptsReturn = True
        Me._Huff2_2.BackColor = System.Drawing.SystemColors.Window
        Me._Huff2_2.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff2_2, "_Huff2_2")
        Me._Huff2_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff2_2.Name = "_Huff2_2"
        '
        '_Huff2_1
        '
        Me._Huff2_1.AcceptsReturn = True
        Me._Huff2_1.BackColor = System.Drawing.SystemColors.Window
        Me._Huff2_1.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff2_1, "_Huff2_1")
        Me._Huff2_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff2_1.Name = "_Huff2_1"
        '
        '_Huff2_0
        '
        Me._Huff2_0.AcceptsReturn = True
        Me._Huff2_0.BackColor = System.Drawing.SystemColors.Window
        Me._Huff2_0.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff2_0, "_Huff2_0")
        Me._Huff2_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff2_0.Name = "_Huff2_0"
        '
        '_Active_7
        '
        Me._Active_7.BackColor = System.Drawing.SystemColors.Control
        Me._Active_7.Checked = True
        Me._Active_7.CheckState = System.Windows.Forms.CheckState.Checked
        Me._Active_7.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Active_7, "_Active_7")
        Me._Active_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Active_7.Name = "_Active_7"
        Me._Active_7.TabStop = False
        Me._Active_7.UseVisualStyleBackColor = False
        '
        '_Active_6
        '
        Me._Active_6.BackColor = System.Drawing.SystemColors.Control
        Me._Active_6.Checked = True
        Me._Active_6.CheckState = System.Windows.Forms.CheckState.Checked
        Me._Active_6.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Active_6, "_Active_6")
        Me._Active_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Active_6.Name = "_Active_6"
        Me._Active_6.TabStop = False
        Me._Active_6.UseVisualStyleBackColor = False
        '
        '_Active_5
        '
        Me._Active_5.BackColor = System.Drawing.SystemColors.Control
        Me._Active_5.Checked = True
        Me._Active_5.CheckState = System.Windows.Forms.CheckState.Checked
        Me._Active_5.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Active_5, "_Active_5")
        Me._Active_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Active_5.Name = "_Active_5"
        Me._Active_5.TabStop = False
        Me._Active_5.UseVisualStyleBackColor = False
        '
        '_Active_4
        '
        Me._Active_4.BackColor = System.Drawing.SystemColors.Control
        Me._Active_4.Checked = True
        Me._Active_4.CheckState = System.Windows.Forms.CheckState.Checked
        Me._Active_4.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Active_4, "_Active_4")
        Me._Active_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Active_4.Name = "_Active_4"
        Me._Active_4.TabStop = False
        Me._Active_4.UseVisualStyleBackColor = False
        '
        '_Active_3
        '
        Me._Active_3.BackColor = System.Drawing.SystemColors.Control
        Me._Active_3.Checked = True
        Me._Active_3.CheckState = System.Windows.Forms.CheckState.Checked
        Me._Active_3.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Active_3, "_Active_3")
        Me._Active_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Active_3.Name = "_Active_3"
        Me._Active_3.TabStop = False
        Me._Active_3.UseVisualStyleBackColor = False
        '
        '_Active_2
        '
        Me._Active_2.BackColor = System.Drawing.SystemColors.Control
        Me._Active_2.Checked = True
        Me._Active_2.CheckState = System.Windows.Forms.CheckState.Checked
        Me._Active_2.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Active_2, "_Active_2")
        Me._Active_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Active_2.Name = "_Active_2"
        Me._Active_2.TabStop = False
        Me._Active_2.UseVisualStyleBackColor = False
        '
        '_Active_1
        '
        Me._Active_1.BackColor = System.Drawing.SystemColors.Control
        Me._Active_1.Checked = True
        Me._Active_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me._Active_1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Active_1, "_Active_1")
        Me._Active_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Active_1.Name = "_Active_1"
        Me._Active_1.TabStop = False
        Me._Active_1.UseVisualStyleBackColor = False
        '
        '_Active_0
        '
        Me._Active_0.BackColor = System.Drawing.SystemColors.Control
        Me._Active_0.Checked = True
        Me._Active_0.CheckState = System.Windows.Forms.CheckState.Checked
        Me._Active_0.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Active_0, "_Active_0")
        Me._Active_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Active_0.Name = "_Active_0"
        Me._Active_0.TabStop = False
        Me._Active_0.UseVisualStyleBackColor = False
        '
        '_SCS6H_7
        '
        Me._SCS6H_7.AcceptsReturn = True
        Me._SCS6H_7.BackColor = System.Drawing.SystemColors.Window
        Me._SCS6H_7.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS6H_7, "_SCS6H_7")
        Me._SCS6H_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS6H_7.Name = "_SCS6H_7"
        '
        '_SCS6H_6
        '
        Me._SCS6H_6.AcceptsReturn = True
        Me._SCS6H_6.BackColor = System.Drawing.SystemColors.Window
        Me._SCS6H_6.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS6H_6, "_SCS6H_6")
        Me._SCS6H_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS6H_6.Name = "_SCS6H_6"
        '
        '_SCS6H_5
        '
        Me._SCS6H_5.AcceptsReturn = True
        Me._SCS6H_5.BackColor = System.Drawing.SystemColors.Window
        Me._SCS6H_5.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS6H_5, "_SCS6H_5")
        Me._SCS6H_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS6H_5.Name = "_SCS6H_5"
        '
        '_SCS6H_4
        '
        Me._SCS6H_4.AcceptsReturn = True
        Me._SCS6H_4.BackColor = System.Drawing.SystemColors.Window
        Me._SCS6H_4.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS6H_4, "_SCS6H_4")
        Me._SCS6H_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS6H_4.Name = "_SCS6H_4"
        '
        '_SCS6H_3
        '
        Me._SCS6H_3.AcceptsReturn = True
        Me._SCS6H_3.BackColor = System.Drawing.SystemColors.Window
        Me._SCS6H_3.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS6H_3, "_SCS6H_3")
        Me._SCS6H_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS6H_3.Name = "_SCS6H_3"
        '
        '_SCS6H_2
        '
        Me._SCS6H_2.AcceptsReturn = True
        Me._SCS6H_2.BackColor = System.Drawing.SystemColors.Window
        Me._SCS6H_2.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS6H_2, "_SCS6H_2")
        Me._SCS6H_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS6H_2.Name = "_SCS6H_2"
        '
        '_SCS6H_1
        '
        Me._SCS6H_1.AcceptsReturn = True
        Me._SCS6H_1.BackColor = System.Drawing.SystemColors.Window
        Me._SCS6H_1.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS6H_1, "_SCS6H_1")
        Me._SCS6H_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS6H_1.Name = "_SCS6H_1"
        '
        '_SCS6H_0
        '
        Me._SCS6H_0.AcceptsReturn = True
        Me._SCS6H_0.BackColor = System.Drawing.SystemColors.Window
        Me._SCS6H_0.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS6H_0, "_SCS6H_0")
        Me._SCS6H_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS6H_0.Name = "_SCS6H_0"
        '
        '_CUSTOM_7
        '
        Me._CUSTOM_7.AcceptsReturn = True
        Me._CUSTOM_7.BackColor = System.Drawing.SystemColors.Window
        Me._CUSTOM_7.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._CUSTOM_7, "_CUSTOM_7")
        Me._CUSTOM_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._CUSTOM_7.Name = "_CUSTOM_7"
        '
        '_CUSTOM_6
        '
        Me._CUSTOM_6.AcceptsReturn = True
        Me._CUSTOM_6.BackColor = System.Drawing.SystemColors.Window
        Me._CUSTOM_6.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._CUSTOM_6, "_CUSTOM_6")
        Me._CUSTOM_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._CUSTOM_6.Name = "_CUSTOM_6"
        '
        '_CUSTOM_5
        '
        Me._CUSTOM_5.AcceptsReturn = True
        Me._CUSTOM_5.BackColor = System.Drawing.SystemColors.Window
        Me._CUSTOM_5.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._CUSTOM_5, "_CUSTOM_5")
        Me._CUSTOM_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._CUSTOM_5.Name = "_CUSTOM_5"
        '
        '_CUSTOM_4
        '
        Me._CUSTOM_4.AcceptsReturn = True
        Me._CUSTOM_4.BackColor = System.Drawing.SystemColors.Window
        Me._CUSTOM_4.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._CUSTOM_4, "_CUSTOM_4")
        Me._CUSTOM_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._CUSTOM_4.Name = "_CUSTOM_4"
        '
        '_CUSTOM_3
        '
        Me._CUSTOM_3.AcceptsReturn = True
        Me._CUSTOM_3.BackColor = System.Drawing.SystemColors.Window
        Me._CUSTOM_3.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._CUSTOM_3, "_CUSTOM_3")
        Me._CUSTOM_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._CUSTOM_3.Name = "_CUSTOM_3"
        '
        '_CUSTOM_2
        '
        Me._CUSTOM_2.AcceptsReturn = True
        Me._CUSTOM_2.BackColor = System.Drawing.SystemColors.Window
        Me._CUSTOM_2.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._CUSTOM_2, "_CUSTOM_2")
        Me._CUSTOM_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._CUSTOM_2.Name = "_CUSTOM_2"
        '
        '_CUSTOM_1
        '
        Me._CUSTOM_1.AcceptsReturn = True
        Me._CUSTOM_1.BackColor = System.Drawing.SystemColors.Window
        Me._CUSTOM_1.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._CUSTOM_1, "_CUSTOM_1")
        Me._CUSTOM_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._CUSTOM_1.Name = "_CUSTOM_1"
        '
        '_CUSTOM_0
        '
        Me._CUSTOM_0.AcceptsReturn = True
        Me._CUSTOM_0.BackColor = System.Drawing.SystemColors.Window
        Me._CUSTOM_0.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._CUSTOM_0, "_CUSTOM_0")
        Me._CUSTOM_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._CUSTOM_0.Name = "_CUSTOM_0"
        '
        '_Huff1_7
        '
        Me._Huff1_7.AcceptsReturn = True
        Me._Huff1_7.BackColor = System.Drawing.SystemColors.Window
        Me._Huff1_7.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff1_7, "_Huff1_7")
        Me._Huff1_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff1_7.Name = "_Huff1_7"
        '
        '_Huff1_6
        '
        Me._Huff1_6.AcceptsReturn = True
        Me._Huff1_6.BackColor = System.Drawing.SystemColors.Window
        Me._Huff1_6.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff1_6, "_Huff1_6")
        Me._Huff1_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff1_6.Name = "_Huff1_6"
        '
        '_Huff1_5
        '
        Me._Huff1_5.AcceptsReturn = True
        Me._Huff1_5.BackColor = System.Drawing.SystemColors.Window
        Me._Huff1_5.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff1_5, "_Huff1_5")
        Me._Huff1_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff1_5.Name = "_Huff1_5"
        '
        '_Huff1_4
        '
        Me._Huff1_4.AcceptsReturn = True
        Me._Huff1_4.BackColor = System.Drawing.SystemColors.Window
        Me._Huff1_4.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff1_4, "_Huff1_4")
        Me._Huff1_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff1_4.Name = "_Huff1_4"
        '
        '_Huff1_3
        '
        Me._Huff1_3.AcceptsReturn = True
        Me._Huff1_3.BackColor = System.Drawing.SystemColors.Window
        Me._Huff1_3.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff1_3, "_Huff1_3")
        Me._Huff1_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff1_3.Name = "_Huff1_3"
        '
        '_Huff1_2
        '
        Me._Huff1_2.AcceptsReturn = True
        Me._Huff1_2.BackColor = System.Drawing.SystemColors.Window
        Me._Huff1_2.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff1_2, "_Huff1_2")
        Me._Huff1_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff1_2.Name = "_Huff1_2"
        '
        '_Huff1_1
        '
        Me._Huff1_1.AcceptsReturn = True
        Me._Huff1_1.BackColor = System.Drawing.SystemColors.Window
        Me._Huff1_1.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff1_1, "_Huff1_1")
        Me._Huff1_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff1_1.Name = "_Huff1_1"
        '
        '_Huff1_0
        '
        Me._Huff1_0.AcceptsReturn = True
        Me._Huff1_0.BackColor = System.Drawing.SystemColors.Window
        Me._Huff1_0.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._Huff1_0, "_Huff1_0")
        Me._Huff1_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Huff1_0.Name = "_Huff1_0"
        '
        '_SCS_7
        '
        Me._SCS_7.AcceptsReturn = True
        Me._SCS_7.BackColor = System.Drawing.SystemColors.Window
        Me._SCS_7.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS_7, "_SCS_7")
        Me._SCS_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS_7.Name = "_SCS_7"
        '
        '_SCS_6
        '
        Me._SCS_6.AcceptsReturn = True
        Me._SCS_6.BackColor = System.Drawing.SystemColors.Window
        Me._SCS_6.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS_6, "_SCS_6")
        Me._SCS_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS_6.Name = "_SCS_6"
        '
        '_SCS_5
        '
        Me._SCS_5.AcceptsReturn = True
        Me._SCS_5.BackColor = System.Drawing.SystemColors.Window
        Me._SCS_5.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS_5, "_SCS_5")
        Me._SCS_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS_5.Name = "_SCS_5"
        '
        '_SCS_4
        '
        Me._SCS_4.AcceptsReturn = True
        Me._SCS_4.BackColor = System.Drawing.SystemColors.Window
        Me._SCS_4.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS_4, "_SCS_4")
        Me._SCS_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS_4.Name = "_SCS_4"
        '
        '_SCS_3
        '
        Me._SCS_3.AcceptsReturn = True
        Me._SCS_3.BackColor = System.Drawing.SystemColors.Window
        Me._SCS_3.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS_3, "_SCS_3")
        Me._SCS_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS_3.Name = "_SCS_3"
        '
        '_SCS_2
        '
        Me._SCS_2.AcceptsReturn = True
        Me._SCS_2.BackColor = System.Drawing.SystemColors.Window
        Me._SCS_2.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS_2, "_SCS_2")
        Me._SCS_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS_2.Name = "_SCS_2"
        '
        '_SCS_1
        '
        Me._SCS_1.AcceptsReturn = True
        Me._SCS_1.BackColor = System.Drawing.SystemColors.Window
        Me._SCS_1.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS_1, "_SCS_1")
        Me._SCS_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS_1.Name = "_SCS_1"
        '
        '_SCS_0
        '
        Me._SCS_0.AcceptsReturn = True
        Me._SCS_0.BackColor = System.Drawing.SystemColors.Window
        Me._SCS_0.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me._SCS_0, "_SCS_0")
        Me._SCS_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._SCS_0.Name = "_SCS_0"
        '
        '_SSPanel1_0
        '
        Me._SSPanel1_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me._SSPanel1_0, "_SSPanel1_0")
        Me._SSPanel1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._SSPanel1_0.Name = "_SSPanel1_0"
        '
        '_SSPanel1_1
        '
        Me._SSPanel1_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me._SSPanel1_1, "_SSPanel1_1")
        Me._SSPanel1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._SSPanel1_1.Name = "_SSPanel1_1"
        '
        '_SSPanel1_2
        '
        Me._SSPanel1_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me._SSPanel1_2, "_SSPanel1_2")
        Me._SSPanel1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._SSPanel1_2.Name = "_SSPanel1_2"
        '
        '_SSPanel1_3
        '
        Me._SSPanel1_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me._SSPanel1_3, "_SSPanel1_3")
        Me._SSPanel1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._SSPanel1_3.Name = "_SSPanel1_3"
        '
        '_SSPanel1_4
        '
        Me._SSPanel1_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me._SSPanel1_4, "_SSPanel1_4")
        Me._SSPanel1_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._SSPanel1_4.Name = "_SSPanel1_4"
        '
        '_SSPanel1_5
        '
        Me._SSPanel1_5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me._SSPanel1_5, "_SSPanel1_5")
        Me._SSPanel1_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._SSPanel1_5.Name = "_SSPanel1_5"
        '
        '_SSPanel1_6
        '
        Me._SSPanel1_6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me._SSPanel1_6, "_SSPanel1_6")
        Me._SSPanel1_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._SSPanel1_6.Name = "_SSPanel1_6"
        '
        '_SSPanel1_7
        '
        Me._SSPanel1_7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me._SSPanel1_7, "_SSPanel1_7")
        Me._SSPanel1_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._SSPanel1_7.Name = "_SSPanel1_7"
        '
        'Label_HuffIndy
        '
        resources.ApplyResources(Me.Label_HuffIndy, "Label_HuffIndy")
        Me.Label_HuffIndy.BackColor = System.Drawing.Color.Transparent
        Me.Label_HuffIndy.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_HuffIndy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_HuffIndy.Name = "Label_HuffIndy"
        '
        'Label_Huff4
        '
        resources.ApplyResources(Me.Label_Huff4, "Label_Huff4")
        Me.Label_Huff4.BackColor = System.Drawing.Color.Transparent
        Me.Label_Huff4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Huff4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Huff4.Name = "Label_Huff4"
        '
        'Label_Huff3
        '
        resources.ApplyResources(Me.Label_Huff3, "Label_Huff3")
        Me.Label_Huff3.BackColor = System.Drawing.Color.Transparent
        Me.Label_Huff3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Huff3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Huff3.Name = "Label_Huff3"
        '
        'Label_Huff2
        '
        resources.ApplyResources(Me.Label_Huff2, "Label_Huff2")
        Me.Label_Huff2.BackColor = System.Drawing.Color.Transparent
        Me.Label_Huff2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Huff2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Huff2.Name = "Label_Huff2"
        '
        'Label_SCS6
        '
        resources.ApplyResources(Me.Label_SCS6, "Label_SCS6")
        Me.Label_SCS6.BackColor = System.Drawing.Color.Transparent
        Me.Label_SCS6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_SCS6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_SCS6.Name = "Label_SCS6"
        '
        'Label_Custom
        '
        resources.ApplyResources(Me.Label_Custom, "Label_Custom")
        Me.Label_Custom.BackColor = System.Drawing.Color.Transparent
        Me.Label_Custom.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Custom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Custom.Name = "Label_Custom"
        '
        'Label_Huff1
        '
        resources.ApplyResources(Me.Label_Huff1, "Label_Huff1")
        Me.Label_Huff1.BackColor = System.Drawing.Color.Transparent
        Me.Label_Huff1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Huff1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Huff1.Name = "Label_Huff1"
        '
        'Label_SCS24
        '
        resources.ApplyResources(Me.Label_SCS24, "Label_SCS24")
        Me.Label_SCS24.BackColor = System.Drawing.Color.Transparent
        Me.Label_SCS24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_SCS24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_SCS24.Name = "Label_SCS24"
        '
        '_Label1_1
        '
        resources.ApplyResources(Me._Label1_1, "_Label1_1")
        Me._Label1_1.BackColor = System.Drawing.Color.Transparent
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_1.Name = "_Label1_1"
        '
        '_Label1_0
        '
        resources.ApplyResources(Me._Label1_0, "_Label1_0")
        Me._Label1_0.BackColor = System.Drawing.Color.Transparent
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Name = "_Label1_0"
        '
        'CMDialog1Open
        '
        resources.ApplyResources(Me.CMDialog1Open, "CMDialog1Open")
        '
        'CMDialog1Save
        '
        resources.ApplyResources(Me.CMDialog1Save, "CMDialog1Save")
        '
        '_SSPanel1_8
        '
        Me._SSPanel1_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._SSPanel1_8.Controls.Add(Me.SAVEBUT)
        Me._SSPanel1_8.Controls.Add(Me.CLEARBUT)
        Me._SSPanel1_8.Controls.Add(Me.OPENBUT)
        Me._SSPanel1_8.Controls.Add(Me.Image1)
        resources.ApplyResources(Me._SSPanel1_8, "_SSPanel1_8")
        Me._SSPanel1_8.Name = "_SSPanel1_8"
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Image1, "Image1")
        Me.Image1.Name = "Image1"
        Me.Image1.TabStop = False
        '
        'EVENTMGR
        '
        Me.AcceptButton = Me.OKBUT
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.CANCELBUT
        Me.Controls.Add(Me.HELPBUT)
        Me.Controls.Add(Me.OKBUT)
        Me.Controls.Add(Me.CANCELBUT)
        Me.Controls.Add(Me.SSFrame1)
        Me.Controls.Add(Me._SSPanel1_8)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EVENTMGR"
        Me.ShowInTaskbar = False
        Me.SSFrame1.ResumeLayout(False)
        Me.SSFrame1.PerformLayout()
        Me._SSPanel1_8.ResumeLayout(False)
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
