<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class COMPC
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
	Public WithEvents CANCEL As System.Windows.Forms.Button
	Public WithEvents OKCOMP As System.Windows.Forms.Button
	Public WithEvents CLEARBUT As System.Windows.Forms.Button
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Frame3D4 As System.Windows.Forms.GroupBox
	Public WithEvents C3 As System.Windows.Forms.TextBox
	Public WithEvents Area3 As System.Windows.Forms.TextBox
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label_Area3 As System.Windows.Forms.Label
	Public WithEvents Frame3D3 As System.Windows.Forms.GroupBox
	Public WithEvents C2 As System.Windows.Forms.TextBox
	Public WithEvents Area2 As System.Windows.Forms.TextBox
	Public WithEvents Label_Area2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame3D2 As System.Windows.Forms.GroupBox
	Public WithEvents Area1 As System.Windows.Forms.TextBox
	Public WithEvents C1 As System.Windows.Forms.TextBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label_Area1 As System.Windows.Forms.Label
	Public WithEvents Frame3D1 As System.Windows.Forms.GroupBox
	Public WithEvents Area4 As System.Windows.Forms.TextBox
	Public WithEvents C4 As System.Windows.Forms.TextBox
	Public WithEvents Label_Area4 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents SSFrame1 As System.Windows.Forms.GroupBox
	Public WithEvents Area5 As System.Windows.Forms.TextBox
	Public WithEvents C5 As System.Windows.Forms.TextBox
	Public WithEvents Label_Area5 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents SSFrame2 As System.Windows.Forms.GroupBox
	Public WithEvents Area6 As System.Windows.Forms.TextBox
	Public WithEvents C6 As System.Windows.Forms.TextBox
	Public WithEvents Label_Area6 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents SSFrame3 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(COMPC))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.CANCEL = New System.Windows.Forms.Button
Me.OKCOMP = New System.Windows.Forms.Button
Me.CLEARBUT = New System.Windows.Forms.Button
Me.Frame3D4 = New System.Windows.Forms.GroupBox
Me.COMC = New System.Windows.Forms.TextBox
Me.Label7 = New System.Windows.Forms.Label
Me.Frame3D3 = New System.Windows.Forms.GroupBox
Me.C3 = New System.Windows.Forms.TextBox
Me.Area3 = New System.Windows.Forms.TextBox
Me.Label6 = New System.Windows.Forms.Label
Me.Label_Area3 = New System.Windows.Forms.Label
Me.Frame3D2 = New System.Windows.Forms.GroupBox
Me.C2 = New System.Windows.Forms.TextBox
Me.Area2 = New System.Windows.Forms.TextBox
Me.Label_Area2 = New System.Windows.Forms.Label
Me.Label3 = New System.Windows.Forms.Label
Me.Frame3D1 = New System.Windows.Forms.GroupBox
Me.Area1 = New System.Windows.Forms.TextBox
Me.C1 = New System.Windows.Forms.TextBox
Me.Label2 = New System.Windows.Forms.Label
Me.Label_Area1 = New System.Windows.Forms.Label
Me.SSFrame1 = New System.Windows.Forms.GroupBox
Me.Area4 = New System.Windows.Forms.TextBox
Me.C4 = New System.Windows.Forms.TextBox
Me.Label_Area4 = New System.Windows.Forms.Label
Me.Label8 = New System.Windows.Forms.Label
Me.SSFrame2 = New System.Windows.Forms.GroupBox
Me.Area5 = New System.Windows.Forms.TextBox
Me.C5 = New System.Windows.Forms.TextBox
Me.Label_Area5 = New System.Windows.Forms.Label
Me.Label10 = New System.Windows.Forms.Label
Me.SSFrame3 = New System.Windows.Forms.GroupBox
Me.Area6 = New System.Windows.Forms.TextBox
Me.C6 = New System.Windows.Forms.TextBox
Me.Label_Area6 = New System.Windows.Forms.Label
Me.Label12 = New System.Windows.Forms.Label
Me.Frame3D4.SuspendLayout()
Me.Frame3D3.SuspendLayout()
Me.Frame3D2.SuspendLayout()
Me.Frame3D1.SuspendLayout()
Me.SSFrame1.SuspendLayout()
Me.SSFrame2.SuspendLayout()
Me.SSFrame3.SuspendLayout()
Me.SuspendLayout()
Me.CANCEL.BackColor = System.Drawing.SystemColors.Control
Me.CANCEL.Cursor = System.Windows.Forms.Cursors.Default
Me.CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
resources.ApplyResources(Me.CANCEL, "CANCEL")
Me.CANCEL.ForeColor = System.Drawing.SystemColors.ControlText
Me.CANCEL.Name = "CANCEL"
Me.CANCEL.UseVisualStyleBackColor = False
Me.OKCOMP.BackColor = System.Drawing.SystemColors.Control
Me.OKCOMP.Cursor = System.Windows.Forms.Cursors.Default
resources.ApplyResources(Me.OKCOMP, "OKCOMP")
Me.OKCOMP.ForeColor = System.Drawing.SystemColors.ControlText
Me.OKCOMP.Name = "OKCOMP"
Me.OKCOMP.UseVisualStyleBackColor = False
Me.CLEARBUT.BackColor = System.Drawing.SystemColors.Control
Me.CLEARBUT.Cursor = System.Windows.Forms.Cursors.Default
resources.ApplyResources(Me.CLEARBUT, "CLEARBUT")
Me.CLEARBUT.ForeColor = System.Drawing.SystemColors.ControlText
Me.CLEARBUT.Name = "CLEARBUT"
Me.CLEARBUT.UseVisualStyleBackColor = False
Me.Frame3D4.Controls.Add(Me.COMC)
Me.Frame3D4.Controls.Add(Me.Label7)
resources.ApplyResources(Me.Frame3D4, "Frame3D4")
Me.Frame3D4.Name = "Frame3D4"
Me.Frame3D4.TabStop = False
Me.COMC.BackColor = System.Drawing.SystemColors.Info
resources.ApplyResources(Me.COMC, "COMC")
Me.COMC.Name = "COMC"
resources.ApplyResources(Me.Label7, "Label7")
Me.Label7.BackColor = System.Drawing.Color.Transparent
Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
Me.Label7.ForeColor = System.Drawing.Color.Black
Me.Label7.Name = "Label7"
Me.Frame3D3.Controls.Add(Me.C3)
Me.Frame3D3.Controls.Add(Me.Area3)
Me.Frame3D3.Controls.Add(Me.Label6)
Me.Frame3D3.Controls.Add(Me.Label_Area3)
resources.ApplyResources(Me.Frame3D3, "Frame3D3")
Me.Frame3D3.Name = "Frame3D3"
Me.Frame3D3.TabStop = False
Me.C3.AcceptsReturn = True
Me.C3.BackColor = System.Drawing.SystemColors.Window
Me.C3.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.C3, "C3")
Me.C3.ForeColor = System.Drawing.Color.Black
Me.C3.Name = "C3"
Me.Area3.AcceptsReturn = True
Me.Area3.BackColor = System.Drawing.SystemColors.Window
Me.Area3.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.Area3, "Area3")
Me.Area3.ForeColor = System.Drawing.Color.Black
Me.Area3.Name = "Area3"
resources.ApplyResources(Me.Label6, "Label6")
Me.Label6.BackColor = System.Drawing.Color.Transparent
Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label6.Name = "Label6"
resources.ApplyResources(Me.Label_Area3, "Label_Area3")
Me.Label_Area3.BackColor = System.Drawing.Color.Transparent
Me.Label_Area3.Cursor = System.Windows.Forms.Cursors.Default
Me.Label_Area3.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label_Area3.Name = "Label_Area3"
Me.Frame3D2.Controls.Add(Me.C2)
Me.Frame3D2.Controls.Add(Me.Area2)
Me.Frame3D2.Controls.Add(Me.Label_Area2)
Me.Frame3D2.Controls.Add(Me.Label3)
resources.ApplyResources(Me.Frame3D2, "Frame3D2")
Me.Frame3D2.Name = "Frame3D2"
Me.Frame3D2.TabStop = False
Me.C2.AcceptsReturn = True
Me.C2.BackColor = System.Drawing.SystemColors.Window
Me.C2.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.C2, "C2")
Me.C2.ForeColor = System.Drawing.Color.Black
Me.C2.Name = "C2"
Me.Area2.AcceptsReturn = True
Me.Area2.BackColor = System.Drawing.SystemColors.Window
Me.Area2.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.Area2, "Area2")
Me.Area2.ForeColor = System.Drawing.Color.Black
Me.Area2.Name = "Area2"
resources.ApplyResources(Me.Label_Area2, "Label_Area2")
Me.Label_Area2.BackColor = System.Drawing.Color.Transparent
Me.Label_Area2.Cursor = System.Windows.Forms.Cursors.Default
Me.Label_Area2.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label_Area2.Name = "Label_Area2"
resources.ApplyResources(Me.Label3, "Label3")
Me.Label3.BackColor = System.Drawing.Color.Transparent
Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label3.Name = "Label3"
Me.Frame3D1.Controls.Add(Me.Area1)
Me.Frame3D1.Controls.Add(Me.C1)
Me.Frame3D1.Controls.Add(Me.Label2)
Me.Frame3D1.Controls.Add(Me.Label_Area1)
resources.ApplyResources(Me.Frame3D1, "Frame3D1")
Me.Frame3D1.Name = "Frame3D1"
Me.Frame3D1.TabStop = False
Me.Area1.AcceptsReturn = True
Me.Area1.BackColor = System.Drawing.Color.White
Me.Area1.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.Area1, "Area1")
Me.Area1.ForeColor = System.Drawing.Color.Black
Me.Area1.Name = "Area1"
Me.C1.AcceptsReturn = True
Me.C1.BackColor = System.Drawing.SystemColors.Window
Me.C1.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.C1, "C1")
Me.C1.ForeColor = System.Drawing.Color.Black
Me.C1.Name = "C1"
resources.ApplyResources(Me.Label2, "Label2")
Me.Label2.BackColor = System.Drawing.Color.Transparent
Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label2.Name = "Label2"
resources.ApplyResources(Me.Label_Area1, "Label_Area1")
Me.Label_Area1.BackColor = System.Drawing.Color.Transparent
Me.Label_Area1.Cursor = System.Windows.Forms.Cursors.Default
Me.Label_Area1.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label_Area1.Name = "Label_Area1"
Me.SSFrame1.Controls.Add(Me.Area4)
Me.SSFrame1.Controls.Add(Me.C4)
Me.SSFrame1.Controls.Add(Me.Label_Area4)
Me.SSFrame1.Controls.Add(Me.Label8)
resources.ApplyResources(Me.SSFrame1, "SSFrame1")
Me.SSFrame1.Name = "SSFrame1"
Me.SSFrame1.TabStop = False
Me.Area4.AcceptsReturn = True
Me.Area4.BackColor = System.Drawing.SystemColors.Window
Me.Area4.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.Area4, "Area4")
Me.Area4.ForeColor = System.Drawing.Color.Black
Me.Area4.Name = "Area4"
Me.C4.AcceptsReturn = True
Me.C4.BackColor = System.Drawing.SystemColors.Window
Me.C4.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.C4, "C4")
Me.C4.ForeColor = System.Drawing.Color.Black
Me.C4.Name = "C4"
resources.ApplyResources(Me.Label_Area4, "Label_Area4")
Me.Label_Area4.BackColor = System.Drawing.Color.Transparent
Me.Label_Area4.Cursor = System.Windows.Forms.Cursors.Default
Me.Label_Area4.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label_Area4.Name = "Label_Area4"
resources.ApplyResources(Me.Label8, "Label8")
Me.Label8.BackColor = System.Drawing.Color.Transparent
Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label8.Name = "Label8"
Me.SSFrame2.Controls.Add(Me.Area5)
Me.SSFrame2.Controls.Add(Me.C5)
Me.SSFrame2.Controls.Add(Me.Label_Area5)
Me.SSFrame2.Controls.Add(Me.Label10)
resources.ApplyResources(Me.SSFrame2, "SSFrame2")
Me.SSFrame2.Name = "SSFrame2"
Me.SSFrame2.TabStop = False
Me.Area5.AcceptsReturn = True
Me.Area5.BackColor = System.Drawing.SystemColors.Window
Me.Area5.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.Area5, "Area5")
Me.Area5.ForeColor = System.Drawing.Color.Black
Me.Area5.Name = "Area5"
Me.C5.AcceptsReturn = True
Me.C5.BackColor = System.Drawing.SystemColors.Window
Me.C5.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.C5, "C5")
Me.C5.ForeColor = System.Drawing.Color.Black
Me.C5.Name = "C5"
resources.ApplyResources(Me.Label_Area5, "Label_Area5")
Me.Label_Area5.BackColor = System.Drawing.Color.Transparent
Me.Label_Area5.Cursor = System.Windows.Forms.Cursors.Default
Me.Label_Area5.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label_Area5.Name = "Label_Area5"
resources.ApplyResources(Me.Label10, "Label10")
Me.Label10.BackColor = System.Drawing.Color.Transparent
Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
Me.Label10.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label10.Name = "Label10"
Me.SSFrame3.Controls.Add(Me.Area6)
Me.SSFrame3.Controls.Add(Me.C6)
Me.SSFrame3.Controls.Add(Me.Label_Area6)
Me.SSFrame3.Controls.Add(Me.Label12)
resources.ApplyResources(Me.SSFrame3, "SSFrame3")
Me.SSFrame3.Name = "SSFrame3"
Me.SSFrame3.TabStop = False
Me.Area6.AcceptsReturn = True
Me.Area6.BackColor = System.Drawing.SystemColors.Window
Me.Area6.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.Area6, "Area6")
Me.Area6.ForeColor = System.Drawing.Color.Black
Me.Area6.Name = "Area6"
Me.C6.AcceptsReturn = True
Me.C6.BackColor = System.Drawing.SystemColors.Window
Me.C6.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.C6, "C6")
Me.C6.ForeColor = System.Drawing.Color.Black
Me.C6.Name = "C6"
resources.ApplyResources(Me.Label_Area6, "Label_Area6")
Me.Label_Area6.BackColor = System.Drawing.Color.Transparent
Me.Label_Area6.Cursor = System.Windows.Forms.Cursors.Default
Me.Label_Area6.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label_Area6.Name = "Label_Area6"
resources.ApplyResources(Me.Label12, "Label12")
Me.Label12.BackColor = System.Drawing.Color.Transparent
Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
Me.Label12.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label12.Name = "Label12"
Me.AcceptButton = Me.OKCOMP
resources.ApplyResources(Me, "$this")
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.SystemColors.Control
Me.CancelButton = Me.CANCEL
Me.Controls.Add(Me.CANCEL)
Me.Controls.Add(Me.OKCOMP)
Me.Controls.Add(Me.CLEARBUT)
Me.Controls.Add(Me.Frame3D4)
Me.Controls.Add(Me.Frame3D3)
Me.Controls.Add(Me.Frame3D2)
Me.Controls.Add(Me.Frame3D1)
Me.Controls.Add(Me.SSFrame1)
Me.Controls.Add(Me.SSFrame2)
Me.Controls.Add(Me.SSFrame3)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.ForeColor = System.Drawing.Color.Black
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "COMPC"
Me.ShowInTaskbar = False
Me.Frame3D4.ResumeLayout(False)
Me.Frame3D4.PerformLayout()
Me.Frame3D3.ResumeLayout(False)
Me.Frame3D3.PerformLayout()
Me.Frame3D2.ResumeLayout(False)
Me.Frame3D2.PerformLayout()
Me.Frame3D1.ResumeLayout(False)
Me.Frame3D1.PerformLayout()
Me.SSFrame1.ResumeLayout(False)
Me.SSFrame1.PerformLayout()
Me.SSFrame2.ResumeLayout(False)
Me.SSFrame2.PerformLayout()
Me.SSFrame3.ResumeLayout(False)
Me.SSFrame3.PerformLayout()
Me.ResumeLayout(False)

End Sub
	Friend WithEvents COMC As System.Windows.Forms.TextBox
#End Region 
End Class
