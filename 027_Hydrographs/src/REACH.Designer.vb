<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class REACH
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
	Public WithEvents REACHS As System.Windows.Forms.TextBox
	Public WithEvents LENGTH As System.Windows.Forms.TextBox
	Public WithEvents REACHN As System.Windows.Forms.ComboBox
	Public WithEvents REACHB As System.Windows.Forms.TextBox
	Public WithEvents REACHZ As System.Windows.Forms.TextBox
	Public WithEvents REACHD As System.Windows.Forms.TextBox
	Public WithEvents REACHKIND As System.Windows.Forms.ComboBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label_BottomWidth As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label_MaxDepth As System.Windows.Forms.Label
	Public WithEvents Label_ReachLength As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents SSFrame1 As System.Windows.Forms.GroupBox
	Public WithEvents COEFFX As System.Windows.Forms.TextBox
	Public WithEvents COEFFM As System.Windows.Forms.TextBox
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents INFLOW1 As System.Windows.Forms.ComboBox
	Public WithEvents TIMEINT As System.Windows.Forms.Label
	Public WithEvents Label18 As System.Windows.Forms.Label
	Public WithEvents Frame3D1 As System.Windows.Forms.GroupBox
	Public WithEvents DESCR As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Panel3D5 As System.Windows.Forms.Panel
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents HydNo As System.Windows.Forms.Label
	Public WithEvents Panel3D1 As System.Windows.Forms.Label
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(REACH))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Plot = New System.Windows.Forms.Button
		Me.Cancel = New System.Windows.Forms.Button
		Me.Ok = New System.Windows.Forms.Button
		Me.SSFrame1 = New System.Windows.Forms.GroupBox
		Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
		Me.Label_MaxDepth = New System.Windows.Forms.Label
		Me.REACHD = New System.Windows.Forms.TextBox
		Me.REACHZ = New System.Windows.Forms.TextBox
		Me.Label7 = New System.Windows.Forms.Label
		Me.REACHB = New System.Windows.Forms.TextBox
		Me.REACHN = New System.Windows.Forms.ComboBox
		Me.Label_BottomWidth = New System.Windows.Forms.Label
		Me.REACHS = New System.Windows.Forms.TextBox
		Me.Label11 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.LENGTH = New System.Windows.Forms.TextBox
		Me.REACHKIND = New System.Windows.Forms.ComboBox
		Me.Label_ReachLength = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
		Me.COEFFM = New System.Windows.Forms.TextBox
		Me.COEFFX = New System.Windows.Forms.TextBox
		Me.Label12 = New System.Windows.Forms.Label
		Me.Label13 = New System.Windows.Forms.Label
		Me.Frame3D1 = New System.Windows.Forms.GroupBox
		Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
		Me.INFLOW1 = New System.Windows.Forms.ComboBox
		Me.Label18 = New System.Windows.Forms.Label
		Me.TIMEINT = New System.Windows.Forms.Label
		Me.Panel3D5 = New System.Windows.Forms.Panel
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
		Me.DESCR = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Panel3D1 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.HydNo = New System.Windows.Forms.Label
		Me.Image1 = New System.Windows.Forms.PictureBox
		Me.SSFrame1.SuspendLayout()
		Me.TableLayoutPanel3.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.TableLayoutPanel4.SuspendLayout()
		Me.Frame3D1.SuspendLayout()
		Me.TableLayoutPanel2.SuspendLayout()
		Me.Panel3D5.SuspendLayout()
		Me.TableLayoutPanel1.SuspendLayout()
		Me.Panel3D1.SuspendLayout()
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
		'SSFrame1
		'
		Me.SSFrame1.Controls.Add(Me.TableLayoutPanel3)
		resources.ApplyResources(Me.SSFrame1, "SSFrame1")
		Me.SSFrame1.ForeColor = System.Drawing.Color.Navy
		Me.SSFrame1.Name = "SSFrame1"
		Me.SSFrame1.TabStop = False
		'
		'TableLayoutPanel3
		'
		resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
		Me.TableLayoutPanel3.Controls.Add(Me.Label_MaxDepth, 0, 6)
		Me.TableLayoutPanel3.Controls.Add(Me.REACHD, 1, 6)
		Me.TableLayoutPanel3.Controls.Add(Me.REACHZ, 1, 5)
		Me.TableLayoutPanel3.Controls.Add(Me.Label7, 0, 5)
		Me.TableLayoutPanel3.Controls.Add(Me.REACHB, 1, 4)
		Me.TableLayoutPanel3.Controls.Add(Me.REACHN, 1, 3)
		Me.TableLayoutPanel3.Controls.Add(Me.Label_BottomWidth, 0, 4)
		Me.TableLayoutPanel3.Controls.Add(Me.REACHS, 1, 2)
		Me.TableLayoutPanel3.Controls.Add(Me.Label11, 0, 0)
		Me.TableLayoutPanel3.Controls.Add(Me.Label3, 0, 3)
		Me.TableLayoutPanel3.Controls.Add(Me.LENGTH, 1, 1)
		Me.TableLayoutPanel3.Controls.Add(Me.REACHKIND, 1, 0)
		Me.TableLayoutPanel3.Controls.Add(Me.Label_ReachLength, 0, 1)
		Me.TableLayoutPanel3.Controls.Add(Me.Label8, 0, 2)
		Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
		'
		'Label_MaxDepth
		'
		resources.ApplyResources(Me.Label_MaxDepth, "Label_MaxDepth")
		Me.Label_MaxDepth.BackColor = System.Drawing.Color.Transparent
		Me.Label_MaxDepth.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_MaxDepth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label_MaxDepth.Name = "Label_MaxDepth"
		'
		'REACHD
		'
		Me.REACHD.AcceptsReturn = True
		Me.REACHD.BackColor = System.Drawing.SystemColors.Window
		Me.REACHD.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.REACHD, "REACHD")
		Me.REACHD.ForeColor = System.Drawing.SystemColors.WindowText
		Me.REACHD.Name = "REACHD"
		'
		'REACHZ
		'
		Me.REACHZ.AcceptsReturn = True
		Me.REACHZ.BackColor = System.Drawing.SystemColors.Window
		Me.REACHZ.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.REACHZ, "REACHZ")
		Me.REACHZ.ForeColor = System.Drawing.SystemColors.WindowText
		Me.REACHZ.Name = "REACHZ"
		'
		'Label7
		'
		resources.ApplyResources(Me.Label7, "Label7")
		Me.Label7.BackColor = System.Drawing.Color.Transparent
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Name = "Label7"
		'
		'REACHB
		'
		Me.REACHB.AcceptsReturn = True
		Me.REACHB.BackColor = System.Drawing.SystemColors.Window
		Me.REACHB.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.REACHB, "REACHB")
		Me.REACHB.ForeColor = System.Drawing.SystemColors.WindowText
		Me.REACHB.Name = "REACHB"
		'
		'REACHN
		'
		Me.REACHN.BackColor = System.Drawing.SystemColors.Window
		Me.REACHN.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.REACHN, "REACHN")
		Me.REACHN.ForeColor = System.Drawing.SystemColors.WindowText
		Me.REACHN.Name = "REACHN"
		'
		'Label_BottomWidth
		'
		resources.ApplyResources(Me.Label_BottomWidth, "Label_BottomWidth")
		Me.Label_BottomWidth.BackColor = System.Drawing.Color.Transparent
		Me.Label_BottomWidth.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_BottomWidth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label_BottomWidth.Name = "Label_BottomWidth"
		'
		'REACHS
		'
		Me.REACHS.AcceptsReturn = True
		Me.REACHS.BackColor = System.Drawing.SystemColors.Window
		Me.REACHS.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.REACHS, "REACHS")
		Me.REACHS.ForeColor = System.Drawing.SystemColors.WindowText
		Me.REACHS.Name = "REACHS"
		'
		'Label11
		'
		resources.ApplyResources(Me.Label11, "Label11")
		Me.Label11.BackColor = System.Drawing.Color.Transparent
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Name = "Label11"
		'
		'Label3
		'
		resources.ApplyResources(Me.Label3, "Label3")
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Name = "Label3"
		'
		'LENGTH
		'
		Me.LENGTH.AcceptsReturn = True
		Me.LENGTH.BackColor = System.Drawing.SystemColors.Window
		Me.LENGTH.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.LENGTH, "LENGTH")
		Me.LENGTH.ForeColor = System.Drawing.SystemColors.WindowText
		Me.LENGTH.Name = "LENGTH"
		'
		'REACHKIND
		'
		Me.REACHKIND.BackColor = System.Drawing.SystemColors.Window
		Me.REACHKIND.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.REACHKIND, "REACHKIND")
		Me.REACHKIND.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.REACHKIND.ForeColor = System.Drawing.SystemColors.WindowText
		Me.REACHKIND.Name = "REACHKIND"
		'
		'Label_ReachLength
		'
		resources.ApplyResources(Me.Label_ReachLength, "Label_ReachLength")
		Me.Label_ReachLength.BackColor = System.Drawing.Color.Transparent
		Me.Label_ReachLength.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_ReachLength.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label_ReachLength.Name = "Label_ReachLength"
		'
		'Label8
		'
		resources.ApplyResources(Me.Label8, "Label8")
		Me.Label8.BackColor = System.Drawing.Color.Transparent
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Name = "Label8"
		'
		'Frame1
		'
		Me.Frame1.Controls.Add(Me.TableLayoutPanel4)
		resources.ApplyResources(Me.Frame1, "Frame1")
		Me.Frame1.ForeColor = System.Drawing.Color.Navy
		Me.Frame1.Name = "Frame1"
		Me.Frame1.TabStop = False
		'
		'TableLayoutPanel4
		'
		resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
		Me.TableLayoutPanel4.Controls.Add(Me.COEFFM, 1, 1)
		Me.TableLayoutPanel4.Controls.Add(Me.COEFFX, 1, 0)
		Me.TableLayoutPanel4.Controls.Add(Me.Label12, 0, 0)
		Me.TableLayoutPanel4.Controls.Add(Me.Label13, 0, 1)
		Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
		'
		'COEFFM
		'
		Me.COEFFM.AcceptsReturn = True
		Me.COEFFM.BackColor = System.Drawing.SystemColors.Window
		Me.COEFFM.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.COEFFM, "COEFFM")
		Me.COEFFM.ForeColor = System.Drawing.SystemColors.WindowText
		Me.COEFFM.Name = "COEFFM"
		'
		'COEFFX
		'
		Me.COEFFX.AcceptsReturn = True
		Me.COEFFX.BackColor = System.Drawing.SystemColors.Window
		Me.COEFFX.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.COEFFX, "COEFFX")
		Me.COEFFX.ForeColor = System.Drawing.SystemColors.WindowText
		Me.COEFFX.Name = "COEFFX"
		'
		'Label12
		'
		resources.ApplyResources(Me.Label12, "Label12")
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Name = "Label12"
		'
		'Label13
		'
		resources.ApplyResources(Me.Label13, "Label13")
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Name = "Label13"
		'
		'Frame3D1
		'
		Me.Frame3D1.Controls.Add(Me.TableLayoutPanel2)
		Me.Frame3D1.Controls.Add(Me.TIMEINT)
		resources.ApplyResources(Me.Frame3D1, "Frame3D1")
		Me.Frame3D1.ForeColor = System.Drawing.Color.Navy
		Me.Frame3D1.Name = "Frame3D1"
		Me.Frame3D1.TabStop = False
		'
		'TableLayoutPanel2
		'
		resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
		Me.TableLayoutPanel2.Controls.Add(Me.INFLOW1, 1, 0)
		Me.TableLayoutPanel2.Controls.Add(Me.Label18, 0, 0)
		Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
		'
		'INFLOW1
		'
		Me.INFLOW1.BackColor = System.Drawing.SystemColors.Window
		Me.INFLOW1.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.INFLOW1, "INFLOW1")
		Me.INFLOW1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.INFLOW1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.INFLOW1.Name = "INFLOW1"
		'
		'Label18
		'
		resources.ApplyResources(Me.Label18, "Label18")
		Me.Label18.BackColor = System.Drawing.Color.Transparent
		Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label18.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label18.Name = "Label18"
		'
		'TIMEINT
		'
		Me.TIMEINT.BackColor = System.Drawing.Color.Linen
		Me.TIMEINT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		resources.ApplyResources(Me.TIMEINT, "TIMEINT")
		Me.TIMEINT.Name = "TIMEINT"
		'
		'Panel3D5
		'
		Me.Panel3D5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Panel3D5.Controls.Add(Me.TableLayoutPanel1)
		resources.ApplyResources(Me.Panel3D5, "Panel3D5")
		Me.Panel3D5.Name = "Panel3D5"
		'
		'TableLayoutPanel1
		'
		resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
		Me.TableLayoutPanel1.Controls.Add(Me.DESCR, 1, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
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
		'Panel3D1
		'
		Me.Panel3D1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
		Me.Panel3D1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Panel3D1.Controls.Add(Me.Label5)
		Me.Panel3D1.Controls.Add(Me.HydNo)
		resources.ApplyResources(Me.Panel3D1, "Panel3D1")
		Me.Panel3D1.Name = "Panel3D1"
		'
		'Label5
		'
		resources.ApplyResources(Me.Label5, "Label5")
		Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.Color.White
		Me.Label5.Name = "Label5"
		'
		'HydNo
		'
		resources.ApplyResources(Me.HydNo, "HydNo")
		Me.HydNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
		Me.HydNo.Cursor = System.Windows.Forms.Cursors.Default
		Me.HydNo.ForeColor = System.Drawing.Color.White
		Me.HydNo.Name = "HydNo"
		'
		'Image1
		'
		Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.Image1, "Image1")
		Me.Image1.Name = "Image1"
		Me.Image1.TabStop = False
		'
		'REACH
		'
		Me.AcceptButton = Me.Ok
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.Cancel
		Me.Controls.Add(Me.Cancel)
		Me.Controls.Add(Me.Plot)
		Me.Controls.Add(Me.Ok)
		Me.Controls.Add(Me.SSFrame1)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Frame3D1)
		Me.Controls.Add(Me.Panel3D5)
		Me.Controls.Add(Me.Panel3D1)
		Me.Controls.Add(Me.Image1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "REACH"
		Me.ShowInTaskbar = False
		Me.SSFrame1.ResumeLayout(False)
		Me.TableLayoutPanel3.ResumeLayout(False)
		Me.TableLayoutPanel3.PerformLayout()
		Me.Frame1.ResumeLayout(False)
		Me.TableLayoutPanel4.ResumeLayout(False)
		Me.TableLayoutPanel4.PerformLayout()
		Me.Frame3D1.ResumeLayout(False)
		Me.TableLayoutPanel2.ResumeLayout(False)
		Me.TableLayoutPanel2.PerformLayout()
		Me.Panel3D5.ResumeLayout(False)
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.TableLayoutPanel1.PerformLayout()
		Me.Panel3D1.ResumeLayout(False)
		Me.Panel3D1.PerformLayout()
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
