<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ADDMAN
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
    Frequency = New List(Of RadioButton)
    Frequency.Add(_Frequency_0)
    Frequency.Add(_Frequency_1)
    Frequency.Add(_Frequency_2)
    Frequency.Add(_Frequency_3)
    Frequency.Add(_Frequency_4)
    Frequency.Add(_Frequency_5)
    Frequency.Add(_Frequency_6)
    Frequency.Add(_Frequency_7)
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
  Public WithEvents PASTEBUT As System.Windows.Forms.Button
  Public WithEvents COPYBUT As System.Windows.Forms.Button
  Public WithEvents CLEER As System.Windows.Forms.Button
  Public WithEvents IMPORTBUT As System.Windows.Forms.Button
  Public WithEvents SSPanel1 As System.Windows.Forms.Panel
  Public WithEvents DESCR As System.Windows.Forms.TextBox
  Public WithEvents Label4 As System.Windows.Forms.Label
  Public WithEvents Panel3D5 As System.Windows.Forms.Panel
  Public WithEvents HydNo As System.Windows.Forms.Label
  Public WithEvents Label5 As System.Windows.Forms.Label
  Public WithEvents Panel3D2 As System.Windows.Forms.Panel
  Public WithEvents ApplyMult As Button
  Public WithEvents ApplyTime As System.Windows.Forms.Button
  Public WithEvents Cancel As System.Windows.Forms.Button
  Public WithEvents Ok As System.Windows.Forms.Button
  Public WithEvents GRAPH As System.Windows.Forms.Button
  Public WithEvents _Frequency_0 As System.Windows.Forms.RadioButton
  Public WithEvents _Frequency_1 As System.Windows.Forms.RadioButton
  Public WithEvents _Frequency_2 As System.Windows.Forms.RadioButton
  Public WithEvents _Frequency_3 As System.Windows.Forms.RadioButton
  Public WithEvents _Frequency_4 As System.Windows.Forms.RadioButton
  Public WithEvents _Frequency_5 As System.Windows.Forms.RadioButton
  Public WithEvents _Frequency_6 As System.Windows.Forms.RadioButton
  Public WithEvents _Frequency_7 As System.Windows.Forms.RadioButton
  Public WithEvents MULT As System.Windows.Forms.TextBox
  Public WithEvents TIM2 As System.Windows.Forms.ComboBox
  Public WithEvents Label3 As System.Windows.Forms.Label
  Public WithEvents Label1 As System.Windows.Forms.Label
  Public WithEvents Frame3D1 As System.Windows.Forms.GroupBox
  Public CMDialog1Open As System.Windows.Forms.OpenFileDialog
  Public WithEvents TDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ADDMAN))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.GRAPH = New System.Windows.Forms.Button()
    Me.PASTEBUT = New System.Windows.Forms.Button()
    Me.COPYBUT = New System.Windows.Forms.Button()
    Me.CLEER = New System.Windows.Forms.Button()
    Me.IMPORTBUT = New System.Windows.Forms.Button()
    Me.ApplyMult = New System.Windows.Forms.Button()
    Me.ApplyTime = New System.Windows.Forms.Button()
    Me.SSPanel1 = New System.Windows.Forms.Panel()
    Me.Panel3D5 = New System.Windows.Forms.Panel()
    Me.DESCR = New System.Windows.Forms.TextBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Panel3D2 = New System.Windows.Forms.Panel()
    Me.HydNo = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Frame3D1 = New System.Windows.Forms.GroupBox()
    Me.TDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
    Me.Cancel = New System.Windows.Forms.Button()
    Me.Ok = New System.Windows.Forms.Button()
    Me._Frequency_0 = New System.Windows.Forms.RadioButton()
    Me._Frequency_1 = New System.Windows.Forms.RadioButton()
    Me._Frequency_2 = New System.Windows.Forms.RadioButton()
    Me._Frequency_3 = New System.Windows.Forms.RadioButton()
    Me._Frequency_4 = New System.Windows.Forms.RadioButton()
    Me._Frequency_5 = New System.Windows.Forms.RadioButton()
    Me._Frequency_6 = New System.Windows.Forms.RadioButton()
    Me._Frequency_7 = New System.Windows.Forms.RadioButton()
    Me.MULT = New System.Windows.Forms.TextBox()
    Me.TIM2 = New System.Windows.Forms.ComboBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.CMDialog1Open = New System.Windows.Forms.OpenFileDialog()
    Me.SSPanel1.SuspendLayout()
    Me.Panel3D5.SuspendLayout()
    Me.Panel3D2.SuspendLayout()
    Me.Frame3D1.SuspendLayout()
    CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'GRAPH
    '
    Me.GRAPH.BackColor = System.Drawing.SystemColors.Control
    Me.GRAPH.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.GRAPH, "GRAPH")
    Me.GRAPH.ForeColor = System.Drawing.SystemColors.ControlText
    Me.GRAPH.Name = "GRAPH"
    Me.ToolTip1.SetToolTip(Me.GRAPH, resources.GetString("GRAPH.ToolTip"))
    Me.GRAPH.UseVisualStyleBackColor = False
    '
    'PASTEBUT
    '
    resources.ApplyResources(Me.PASTEBUT, "PASTEBUT")
    Me.PASTEBUT.Name = "PASTEBUT"
    Me.ToolTip1.SetToolTip(Me.PASTEBUT, resources.GetString("PASTEBUT.ToolTip"))
    '
    'COPYBUT
    '
    resources.ApplyResources(Me.COPYBUT, "COPYBUT")
    Me.COPYBUT.Name = "COPYBUT"
    Me.ToolTip1.SetToolTip(Me.COPYBUT, resources.GetString("COPYBUT.ToolTip"))
    '
    'CLEER
    '
    resources.ApplyResources(Me.CLEER, "CLEER")
    Me.CLEER.Name = "CLEER"
    Me.ToolTip1.SetToolTip(Me.CLEER, resources.GetString("CLEER.ToolTip"))
    '
    'IMPORTBUT
    '
    resources.ApplyResources(Me.IMPORTBUT, "IMPORTBUT")
    Me.IMPORTBUT.Name = "IMPORTBUT"
    Me.ToolTip1.SetToolTip(Me.IMPORTBUT, resources.GetString("IMPORTBUT.ToolTip"))
    '
    'ApplyMult
    '
    resources.ApplyResources(Me.ApplyMult, "ApplyMult")
    Me.ApplyMult.Name = "ApplyMult"
    Me.ToolTip1.SetToolTip(Me.ApplyMult, resources.GetString("ApplyMult.ToolTip"))
    '
    'ApplyTime
    '
    resources.ApplyResources(Me.ApplyTime, "ApplyTime")
    Me.ApplyTime.Name = "ApplyTime"
    Me.ToolTip1.SetToolTip(Me.ApplyTime, resources.GetString("ApplyTime.ToolTip"))
    '
    'SSPanel1
    '
    Me.SSPanel1.Controls.Add(Me.PASTEBUT)
    Me.SSPanel1.Controls.Add(Me.COPYBUT)
    Me.SSPanel1.Controls.Add(Me.CLEER)
    Me.SSPanel1.Controls.Add(Me.IMPORTBUT)
    resources.ApplyResources(Me.SSPanel1, "SSPanel1")
    Me.SSPanel1.Name = "SSPanel1"
    '
    'Panel3D5
    '
    Me.Panel3D5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Panel3D5.Controls.Add(Me.DESCR)
    Me.Panel3D5.Controls.Add(Me.Label4)
    resources.ApplyResources(Me.Panel3D5, "Panel3D5")
    Me.Panel3D5.Name = "Panel3D5"
    '
    'DESCR
    '
    Me.DESCR.AcceptsReturn = True
    Me.DESCR.BackColor = System.Drawing.SystemColors.Window
    Me.DESCR.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.DESCR, "DESCR")
    Me.DESCR.ForeColor = System.Drawing.SystemColors.WindowText
    Me.DESCR.Name = "DESCR"
    '
    'Label4
    '
    resources.ApplyResources(Me.Label4, "Label4")
    Me.Label4.BackColor = System.Drawing.Color.Transparent
    Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Label4.Name = "Label4"
    '
    'Panel3D2
    '
    Me.Panel3D2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
    Me.Panel3D2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Panel3D2.Controls.Add(Me.HydNo)
    Me.Panel3D2.Controls.Add(Me.Label5)
    resources.ApplyResources(Me.Panel3D2, "Panel3D2")
    Me.Panel3D2.Name = "Panel3D2"
    '
    'HydNo
    '
    resources.ApplyResources(Me.HydNo, "HydNo")
    Me.HydNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
    Me.HydNo.Cursor = System.Windows.Forms.Cursors.Default
    Me.HydNo.ForeColor = System.Drawing.Color.White
    Me.HydNo.Name = "HydNo"
    '
    'Label5
    '
    resources.ApplyResources(Me.Label5, "Label5")
    Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
    Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label5.ForeColor = System.Drawing.Color.White
    Me.Label5.Name = "Label5"
    '
    'Frame3D1
    '
    Me.Frame3D1.Controls.Add(Me.TDBGrid1)
    Me.Frame3D1.Controls.Add(Me.ApplyMult)
    Me.Frame3D1.Controls.Add(Me.ApplyTime)
    Me.Frame3D1.Controls.Add(Me.Cancel)
    Me.Frame3D1.Controls.Add(Me.Ok)
    Me.Frame3D1.Controls.Add(Me.GRAPH)
    Me.Frame3D1.Controls.Add(Me._Frequency_0)
    Me.Frame3D1.Controls.Add(Me._Frequency_1)
    Me.Frame3D1.Controls.Add(Me._Frequency_2)
    Me.Frame3D1.Controls.Add(Me._Frequency_3)
    Me.Frame3D1.Controls.Add(Me._Frequency_4)
    Me.Frame3D1.Controls.Add(Me._Frequency_5)
    Me.Frame3D1.Controls.Add(Me._Frequency_6)
    Me.Frame3D1.Controls.Add(Me._Frequency_7)
    Me.Frame3D1.Controls.Add(Me.MULT)
    Me.Frame3D1.Controls.Add(Me.TIM2)
    Me.Frame3D1.Controls.Add(Me.Label3)
    Me.Frame3D1.Controls.Add(Me.Label1)
    resources.ApplyResources(Me.Frame3D1, "Frame3D1")
    Me.Frame3D1.Name = "Frame3D1"
    Me.Frame3D1.TabStop = False
    '
    'TDBGrid1
    '
    resources.ApplyResources(Me.TDBGrid1, "TDBGrid1")
    Me.TDBGrid1.BackColor = System.Drawing.Color.White
    Me.TDBGrid1.ForeColor = System.Drawing.Color.Black
    Me.TDBGrid1.Images.Add(CType(resources.GetObject("TDBGrid1.Images"), System.Drawing.Image))
    Me.TDBGrid1.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.Simple
    Me.TDBGrid1.Name = "TDBGrid1"
    Me.TDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
    Me.TDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
    Me.TDBGrid1.PreviewInfo.ZoomFactor = 75.0R
    Me.TDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
    Me.TDBGrid1.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
    Me.TDBGrid1.UseColumnStyles = False
    Me.TDBGrid1.PropBag = resources.GetString("TDBGrid1.PropBag")
    '
    'Cancel
    '
    Me.Cancel.BackColor = System.Drawing.SystemColors.Control
    Me.Cancel.Cursor = System.Windows.Forms.Cursors.Default
    Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    resources.ApplyResources(Me.Cancel, "Cancel")
    Me.Cancel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Cancel.Name = "Cancel"
    Me.Cancel.UseVisualStyleBackColor = False
    '
    'Ok
    '
    Me.Ok.BackColor = System.Drawing.SystemColors.Control
    Me.Ok.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.Ok, "Ok")
    Me.Ok.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Ok.Name = "Ok"
    Me.Ok.UseVisualStyleBackColor = False
    '
    '_Frequency_0
    '
    resources.ApplyResources(Me._Frequency_0, "_Frequency_0")
    Me._Frequency_0.BackColor = System.Drawing.SystemColors.Control
    Me._Frequency_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._Frequency_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me._Frequency_0.Name = "_Frequency_0"
    Me._Frequency_0.UseVisualStyleBackColor = False
    '
    '_Frequency_1
    '
    resources.ApplyResources(Me._Frequency_1, "_Frequency_1")
    Me._Frequency_1.BackColor = System.Drawing.SystemColors.Control
    Me._Frequency_1.Checked = True
    Me._Frequency_1.Cursor = System.Windows.Forms.Cursors.Default
    Me._Frequency_1.ForeColor = System.Drawing.SystemColors.ControlText
    Me._Frequency_1.Name = "_Frequency_1"
    Me._Frequency_1.TabStop = True
    Me._Frequency_1.UseVisualStyleBackColor = False
    '
    '_Frequency_2
    '
    resources.ApplyResources(Me._Frequency_2, "_Frequency_2")
    Me._Frequency_2.BackColor = System.Drawing.SystemColors.Control
    Me._Frequency_2.Cursor = System.Windows.Forms.Cursors.Default
    Me._Frequency_2.ForeColor = System.Drawing.SystemColors.ControlText
    Me._Frequency_2.Name = "_Frequency_2"
    Me._Frequency_2.UseVisualStyleBackColor = False
    '
    '_Frequency_3
    '
    resources.ApplyResources(Me._Frequency_3, "_Frequency_3")
    Me._Frequency_3.BackColor = System.Drawing.SystemColors.Control
    Me._Frequency_3.Cursor = System.Windows.Forms.Cursors.Default
    Me._Frequency_3.ForeColor = System.Drawing.SystemColors.ControlText
    Me._Frequency_3.Name = "_Frequency_3"
    Me._Frequency_3.UseVisualStyleBackColor = False
    '
    '_Frequency_4
    '
    resources.ApplyResources(Me._Frequency_4, "_Frequency_4")
    Me._Frequency_4.BackColor = System.Drawing.SystemColors.Control
    Me._Frequency_4.Cursor = System.Windows.Forms.Cursors.Default
    Me._Frequency_4.ForeColor = System.Drawing.SystemColors.ControlText
    Me._Frequency_4.Name = "_Frequency_4"
    Me._Frequency_4.UseVisualStyleBackColor = False
    '
    '_Frequency_5
    '
    resources.ApplyResources(Me._Frequency_5, "_Frequency_5")
    Me._Frequency_5.BackColor = System.Drawing.SystemColors.Control
    Me._Frequency_5.Cursor = System.Windows.Forms.Cursors.Default
    Me._Frequency_5.ForeColor = System.Drawing.SystemColors.ControlText
    Me._Frequency_5.Name = "_Frequency_5"
    Me._Frequency_5.UseVisualStyleBackColor = False
    '
    '_Frequency_6
    '
    resources.ApplyResources(Me._Frequency_6, "_Frequency_6")
    Me._Frequency_6.BackColor = System.Drawing.SystemColors.Control
    Me._Frequency_6.Cursor = System.Windows.Forms.Cursors.Default
    Me._Frequency_6.ForeColor = System.Drawing.SystemColors.ControlText
    Me._Frequency_6.Name = "_Frequency_6"
    Me._Frequency_6.UseVisualStyleBackColor = False
    '
    '_Frequency_7
    '
    resources.ApplyResources(Me._Frequency_7, "_Frequency_7")
    Me._Frequency_7.BackColor = System.Drawing.SystemColors.Control
    Me._Frequency_7.Cursor = System.Windows.Forms.Cursors.Default
    Me._Frequency_7.ForeColor = System.Drawing.SystemColors.ControlText
    Me._Frequency_7.Name = "_Frequency_7"
    Me._Frequency_7.UseVisualStyleBackColor = False
    '
    'MULT
    '
    Me.MULT.AcceptsReturn = True
    Me.MULT.BackColor = System.Drawing.SystemColors.Window
    Me.MULT.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.MULT, "MULT")
    Me.MULT.ForeColor = System.Drawing.SystemColors.WindowText
    Me.MULT.Name = "MULT"
    Me.MULT.TabStop = False
    '
    'TIM2
    '
    Me.TIM2.BackColor = System.Drawing.Color.White
    Me.TIM2.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.TIM2, "TIM2")
    Me.TIM2.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TIM2.Name = "TIM2"
    Me.TIM2.TabStop = False
    '
    'Label3
    '
    resources.ApplyResources(Me.Label3, "Label3")
    Me.Label3.BackColor = System.Drawing.Color.Transparent
    Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Label3.Name = "Label3"
    '
    'Label1
    '
    resources.ApplyResources(Me.Label1, "Label1")
    Me.Label1.BackColor = System.Drawing.Color.Transparent
    Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
    Me.Label1.Name = "Label1"
    '
    'CMDialog1Open
    '
    resources.ApplyResources(Me.CMDialog1Open, "CMDialog1Open")
    '
    'ADDMAN
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.CancelButton = Me.Cancel
    Me.Controls.Add(Me.SSPanel1)
    Me.Controls.Add(Me.Panel3D5)
    Me.Controls.Add(Me.Panel3D2)
    Me.Controls.Add(Me.Frame3D1)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.ForeColor = System.Drawing.SystemColors.WindowText
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "ADDMAN"
    Me.ShowInTaskbar = False
    Me.SSPanel1.ResumeLayout(False)
    Me.Panel3D5.ResumeLayout(False)
    Me.Panel3D5.PerformLayout()
    Me.Panel3D2.ResumeLayout(False)
    Me.Panel3D2.PerformLayout()
    Me.Frame3D1.ResumeLayout(False)
    Me.Frame3D1.PerformLayout()
    CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
#End Region
End Class
