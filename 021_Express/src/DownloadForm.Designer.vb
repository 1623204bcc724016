<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class DownloadForm
	Inherits System.Windows.Forms.Form

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(Disposing)
	End Sub

	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents List1 As System.Windows.Forms.ListBox
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents cmdDownload As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DownloadForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.List1 = New System.Windows.Forms.ListBox()
		Me.Command1 = New System.Windows.Forms.Button()
		Me.Text1 = New System.Windows.Forms.TextBox()
		Me.cmdDownload = New System.Windows.Forms.Button()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
		Me.SuspendLayout()
		'
		'List1
		'
		Me.List1.BackColor = System.Drawing.SystemColors.Window
		Me.List1.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.List1, "List1")
		Me.List1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.List1.Name = "List1"
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.Command1, "Command1")
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Name = "Command1"
		Me.Command1.UseVisualStyleBackColor = False
		'
		'Text1
		'
		Me.Text1.AcceptsReturn = True
		Me.Text1.BackColor = System.Drawing.SystemColors.Window
		Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.Text1, "Text1")
		Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text1.Name = "Text1"
		'
		'cmdDownload
		'
		Me.cmdDownload.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDownload.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.cmdDownload, "cmdDownload")
		Me.cmdDownload.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDownload.Name = "cmdDownload"
		Me.cmdDownload.UseVisualStyleBackColor = False
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.Label2, "Label2")
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Name = "Label2"
		'
		'Label1
		'
		resources.ApplyResources(Me.Label1, "Label1")
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Name = "Label1"
		'
		'ProgressBar1
		'
		resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
		Me.ProgressBar1.Name = "ProgressBar1"
		'
		'DownloadForm
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Controls.Add(Me.ProgressBar1)
		Me.Controls.Add(Me.List1)
		Me.Controls.Add(Me.Command1)
		Me.Controls.Add(Me.Text1)
		Me.Controls.Add(Me.cmdDownload)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "DownloadForm"
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
End Class
