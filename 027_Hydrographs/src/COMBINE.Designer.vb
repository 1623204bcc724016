<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class COMBINE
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
	Public WithEvents Ok As System.Windows.Forms.Button
	Public WithEvents Plot As System.Windows.Forms.Button
	Public WithEvents Cancel As System.Windows.Forms.Button
	Public WithEvents List1 As System.Windows.Forms.ListBox
	Public WithEvents Frame3D1 As System.Windows.Forms.GroupBox
	Public WithEvents HydNo As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Panel3D1 As System.Windows.Forms.Panel
	Public WithEvents DESCR As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Panel3D5 As System.Windows.Forms.Panel
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(COMBINE))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Plot = New System.Windows.Forms.Button()
		Me.Ok = New System.Windows.Forms.Button()
		Me.Cancel = New System.Windows.Forms.Button()
		Me.Frame3D1 = New System.Windows.Forms.GroupBox()
		Me.List1 = New System.Windows.Forms.ListBox()
		Me.Panel3D1 = New System.Windows.Forms.Panel()
		Me.HydNo = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Panel3D5 = New System.Windows.Forms.Panel()
		Me.DESCR = New System.Windows.Forms.TextBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Image1 = New System.Windows.Forms.PictureBox()
		Me.TIMEINT = New System.Windows.Forms.TextBox()
		Me.Frame3D1.SuspendLayout()
		Me.Panel3D1.SuspendLayout()
		Me.Panel3D5.SuspendLayout()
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
		'Ok
		'
		Me.Ok.BackColor = System.Drawing.SystemColors.Control
		Me.Ok.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.Ok, "Ok")
		Me.Ok.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Ok.Name = "Ok"
		Me.Ok.UseVisualStyleBackColor = False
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
		'Frame3D1
		'
		Me.Frame3D1.Controls.Add(Me.List1)
		resources.ApplyResources(Me.Frame3D1, "Frame3D1")
		Me.Frame3D1.Name = "Frame3D1"
		Me.Frame3D1.TabStop = False
		'
		'List1
		'
		Me.List1.BackColor = System.Drawing.SystemColors.Window
		Me.List1.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.List1, "List1")
		Me.List1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.List1.Name = "List1"
		Me.List1.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
		'
		'Panel3D1
		'
		Me.Panel3D1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
		Me.Panel3D1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Panel3D1.Controls.Add(Me.HydNo)
		Me.Panel3D1.Controls.Add(Me.Label5)
		resources.ApplyResources(Me.Panel3D1, "Panel3D1")
		Me.Panel3D1.Name = "Panel3D1"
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
		'Panel3D5
		'
		Me.Panel3D5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Panel3D5.Controls.Add(Me.DESCR)
		Me.Panel3D5.Controls.Add(Me.Label1)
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
		'Label1
		'
		resources.ApplyResources(Me.Label1, "Label1")
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label1.Name = "Label1"
		'
		'Image1
		'
		Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.Image1, "Image1")
		Me.Image1.Name = "Image1"
		Me.Image1.TabStop = False
		'
		'TIMEINT
		'
		resources.ApplyResources(Me.TIMEINT, "TIMEINT")
		Me.TIMEINT.Name = "TIMEINT"
		Me.TIMEINT.ReadOnly = True
		'
		'COMBINE
		'
		Me.AcceptButton = Me.Ok
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Cancel
		Me.Controls.Add(Me.TIMEINT)
		Me.Controls.Add(Me.Ok)
		Me.Controls.Add(Me.Plot)
		Me.Controls.Add(Me.Cancel)
		Me.Controls.Add(Me.Frame3D1)
		Me.Controls.Add(Me.Panel3D1)
		Me.Controls.Add(Me.Panel3D5)
		Me.Controls.Add(Me.Image1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "COMBINE"
		Me.ShowInTaskbar = False
		Me.Frame3D1.ResumeLayout(False)
		Me.Panel3D1.ResumeLayout(False)
		Me.Panel3D1.PerformLayout()
		Me.Panel3D5.ResumeLayout(False)
		Me.Panel3D5.PerformLayout()
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents TIMEINT As System.Windows.Forms.TextBox
#End Region 
End Class
