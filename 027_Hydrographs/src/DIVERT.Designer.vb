<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DIVERT
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
	Public WithEvents Cancel As System.Windows.Forms.Button
	Public WithEvents Plot As System.Windows.Forms.Button
	Public WithEvents Ok As System.Windows.Forms.Button
	Public WithEvents HydNo As System.Windows.Forms.Panel
	Public WithEvents DESCR2 As System.Windows.Forms.TextBox
	Public WithEvents DESCR1 As System.Windows.Forms.TextBox
	Public WithEvents OUTFLOW1 As System.Windows.Forms.ComboBox
	Public WithEvents OUTFLOW2 As System.Windows.Forms.ComboBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label18 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Frame3D1 As System.Windows.Forms.GroupBox
	Public WithEvents Q As System.Windows.Forms.TextBox
	Public WithEvents Ratio As System.Windows.Forms.TextBox
	Public WithEvents ByVol As System.Windows.Forms.TextBox
	Public WithEvents OptionVol As System.Windows.Forms.RadioButton
	Public WithEvents OptionPondStruct As System.Windows.Forms.RadioButton
	Public WithEvents OptionRatio As System.Windows.Forms.RadioButton
	Public WithEvents OptionQ As System.Windows.Forms.RadioButton
	Public WithEvents ComboPond As System.Windows.Forms.ComboBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents SSFrame1 As System.Windows.Forms.GroupBox
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DIVERT))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Plot = New System.Windows.Forms.Button
		Me.Cancel = New System.Windows.Forms.Button
		Me.Ok = New System.Windows.Forms.Button
		Me.HydNo = New System.Windows.Forms.Panel
		Me.Frame3D1 = New System.Windows.Forms.GroupBox
		Me.DESCR2 = New System.Windows.Forms.TextBox
		Me.DESCR1 = New System.Windows.Forms.TextBox
		Me.OUTFLOW1 = New System.Windows.Forms.ComboBox
		Me.OUTFLOW2 = New System.Windows.Forms.ComboBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label18 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.SSFrame1 = New System.Windows.Forms.GroupBox
		Me.Q = New System.Windows.Forms.TextBox
		Me.Ratio = New System.Windows.Forms.TextBox
		Me.ByVol = New System.Windows.Forms.TextBox
		Me.OptionVol = New System.Windows.Forms.RadioButton
		Me.OptionPondStruct = New System.Windows.Forms.RadioButton
		Me.OptionRatio = New System.Windows.Forms.RadioButton
		Me.OptionQ = New System.Windows.Forms.RadioButton
		Me.ComboPond = New System.Windows.Forms.ComboBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.Image1 = New System.Windows.Forms.PictureBox
		Me.HydNoLabel = New System.Windows.Forms.Label
		Me.Frame3D1.SuspendLayout()
		Me.SSFrame1.SuspendLayout()
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Plot
		'
		Me.Plot.BackColor = System.Drawing.SystemColors.Control
		Me.Plot.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.Plot, "Plot")
		Me.Plot.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Plot.Name = "Plot"
		Me.ToolTip1.SetToolTip(Me.Plot, resources.GetString("Plot.ToolTip"))
		Me.Plot.UseVisualStyleBackColor = False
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
		'HydNo
		'
		Me.HydNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
		Me.HydNo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		resources.ApplyResources(Me.HydNo, "HydNo")
		Me.HydNo.Name = "HydNo"
		'
		'Frame3D1
		'
		Me.Frame3D1.Controls.Add(Me.DESCR2)
		Me.Frame3D1.Controls.Add(Me.DESCR1)
		Me.Frame3D1.Controls.Add(Me.OUTFLOW1)
		Me.Frame3D1.Controls.Add(Me.OUTFLOW2)
		Me.Frame3D1.Controls.Add(Me.Label3)
		Me.Frame3D1.Controls.Add(Me.Label1)
		Me.Frame3D1.Controls.Add(Me.Label18)
		Me.Frame3D1.Controls.Add(Me.Label2)
		resources.ApplyResources(Me.Frame3D1, "Frame3D1")
		Me.Frame3D1.ForeColor = System.Drawing.Color.Navy
		Me.Frame3D1.Name = "Frame3D1"
		Me.Frame3D1.TabStop = False
		'
		'DESCR2
		'
		Me.DESCR2.AcceptsReturn = True
		Me.DESCR2.BackColor = System.Drawing.SystemColors.Window
		Me.DESCR2.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.DESCR2, "DESCR2")
		Me.DESCR2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.DESCR2.Name = "DESCR2"
		'
		'DESCR1
		'
		Me.DESCR1.AcceptsReturn = True
		Me.DESCR1.BackColor = System.Drawing.SystemColors.Window
		Me.DESCR1.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.DESCR1, "DESCR1")
		Me.DESCR1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.DESCR1.Name = "DESCR1"
		'
		'OUTFLOW1
		'
		Me.OUTFLOW1.BackColor = System.Drawing.SystemColors.Window
		Me.OUTFLOW1.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.OUTFLOW1, "OUTFLOW1")
		Me.OUTFLOW1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.OUTFLOW1.Name = "OUTFLOW1"
		'
		'OUTFLOW2
		'
		Me.OUTFLOW2.BackColor = System.Drawing.SystemColors.Window
		Me.OUTFLOW2.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.OUTFLOW2, "OUTFLOW2")
		Me.OUTFLOW2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.OUTFLOW2.Name = "OUTFLOW2"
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
		'Label18
		'
		resources.ApplyResources(Me.Label18, "Label18")
		Me.Label18.BackColor = System.Drawing.Color.Transparent
		Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label18.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label18.Name = "Label18"
		'
		'Label2
		'
		resources.ApplyResources(Me.Label2, "Label2")
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label2.Name = "Label2"
		'
		'SSFrame1
		'
		Me.SSFrame1.Controls.Add(Me.Q)
		Me.SSFrame1.Controls.Add(Me.Ratio)
		Me.SSFrame1.Controls.Add(Me.ByVol)
		Me.SSFrame1.Controls.Add(Me.OptionVol)
		Me.SSFrame1.Controls.Add(Me.OptionPondStruct)
		Me.SSFrame1.Controls.Add(Me.OptionRatio)
		Me.SSFrame1.Controls.Add(Me.OptionQ)
		Me.SSFrame1.Controls.Add(Me.ComboPond)
		Me.SSFrame1.Controls.Add(Me.Label4)
		resources.ApplyResources(Me.SSFrame1, "SSFrame1")
		Me.SSFrame1.ForeColor = System.Drawing.Color.Navy
		Me.SSFrame1.Name = "SSFrame1"
		Me.SSFrame1.TabStop = False
		'
		'Q
		'
		Me.Q.AcceptsReturn = True
		Me.Q.BackColor = System.Drawing.SystemColors.Window
		Me.Q.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.Q, "Q")
		Me.Q.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Q.Name = "Q"
		'
		'Ratio
		'
		Me.Ratio.AcceptsReturn = True
		Me.Ratio.BackColor = System.Drawing.SystemColors.Window
		Me.Ratio.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.Ratio, "Ratio")
		Me.Ratio.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Ratio.Name = "Ratio"
		'
		'ByVol
		'
		Me.ByVol.AcceptsReturn = True
		Me.ByVol.BackColor = System.Drawing.SystemColors.Window
		Me.ByVol.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.ByVol, "ByVol")
		Me.ByVol.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ByVol.Name = "ByVol"
		'
		'OptionVol
		'
		resources.ApplyResources(Me.OptionVol, "OptionVol")
		Me.OptionVol.BackColor = System.Drawing.SystemColors.Control
		Me.OptionVol.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptionVol.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptionVol.Name = "OptionVol"
		Me.OptionVol.UseVisualStyleBackColor = False
		'
		'OptionPondStruct
		'
		resources.ApplyResources(Me.OptionPondStruct, "OptionPondStruct")
		Me.OptionPondStruct.BackColor = System.Drawing.SystemColors.Control
		Me.OptionPondStruct.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptionPondStruct.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptionPondStruct.Name = "OptionPondStruct"
		Me.OptionPondStruct.UseVisualStyleBackColor = False
		'
		'OptionRatio
		'
		resources.ApplyResources(Me.OptionRatio, "OptionRatio")
		Me.OptionRatio.BackColor = System.Drawing.SystemColors.Control
		Me.OptionRatio.Checked = True
		Me.OptionRatio.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptionRatio.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptionRatio.Name = "OptionRatio"
		Me.OptionRatio.TabStop = True
		Me.OptionRatio.UseVisualStyleBackColor = False
		'
		'OptionQ
		'
		resources.ApplyResources(Me.OptionQ, "OptionQ")
		Me.OptionQ.BackColor = System.Drawing.SystemColors.Control
		Me.OptionQ.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptionQ.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptionQ.Name = "OptionQ"
		Me.OptionQ.UseVisualStyleBackColor = False
		'
		'ComboPond
		'
		Me.ComboPond.BackColor = System.Drawing.SystemColors.Window
		Me.ComboPond.Cursor = System.Windows.Forms.Cursors.Default
		Me.ComboPond.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		resources.ApplyResources(Me.ComboPond, "ComboPond")
		Me.ComboPond.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ComboPond.Name = "ComboPond"
		'
		'Label4
		'
		resources.ApplyResources(Me.Label4, "Label4")
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label4.Name = "Label4"
		'
		'Image1
		'
		Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.Image1, "Image1")
		Me.Image1.Name = "Image1"
		Me.Image1.TabStop = False
		'
		'HydNoLabel
		'
		Me.HydNoLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
		resources.ApplyResources(Me.HydNoLabel, "HydNoLabel")
		Me.HydNoLabel.ForeColor = System.Drawing.Color.White
		Me.HydNoLabel.Name = "HydNoLabel"
		'
		'DIVERT
		'
		Me.AcceptButton = Me.Ok
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Cancel
		Me.Controls.Add(Me.HydNoLabel)
		Me.Controls.Add(Me.Cancel)
		Me.Controls.Add(Me.Plot)
		Me.Controls.Add(Me.Ok)
		Me.Controls.Add(Me.Frame3D1)
		Me.Controls.Add(Me.SSFrame1)
		Me.Controls.Add(Me.Image1)
		Me.Controls.Add(Me.HydNo)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "DIVERT"
		Me.ShowInTaskbar = False
		Me.Frame3D1.ResumeLayout(False)
		Me.Frame3D1.PerformLayout()
		Me.SSFrame1.ResumeLayout(False)
		Me.SSFrame1.PerformLayout()
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents HydNoLabel As System.Windows.Forms.Label
#End Region
End Class
