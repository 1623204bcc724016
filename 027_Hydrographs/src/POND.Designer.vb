<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class POND
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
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
	Public WithEvents _PEDIT_1 As System.Windows.Forms.Button
	Public WithEvents _PEDIT_0 As System.Windows.Forms.Button
	Public WithEvents InterCheck As System.Windows.Forms.CheckBox
	Public WithEvents ConnectPond As System.Windows.Forms.ComboBox
	Public WithEvents WETPOND As System.Windows.Forms.ComboBox
	Public WithEvents PONDLIST As System.Windows.Forms.ComboBox
	Public WithEvents INFLOW1 As System.Windows.Forms.ComboBox
	Public WithEvents _Label2_1 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents _Label2_0 As System.Windows.Forms.Label
	Public WithEvents Label18 As System.Windows.Forms.Label
	Public WithEvents Frame3D1 As System.Windows.Forms.GroupBox
	Public WithEvents HydNo As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Panel3D1 As System.Windows.Forms.Panel
    Public WithEvents DESCR As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Panel3D5 As System.Windows.Forms.Panel
	Public WithEvents Progress As System.Windows.Forms.Label
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(POND))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Plot = New System.Windows.Forms.Button()
        Me._PEDIT_1 = New System.Windows.Forms.Button()
        Me._PEDIT_0 = New System.Windows.Forms.Button()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.Ok = New System.Windows.Forms.Button()
        Me.Frame3D1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.InterCheck = New System.Windows.Forms.CheckBox()
        Me.ConnectPond = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.PONDLIST = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me._Label2_0 = New System.Windows.Forms.Label()
        Me._Label2_1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.WETPOND = New System.Windows.Forms.ComboBox()
        Me.INFLOW1 = New System.Windows.Forms.ComboBox()
        Me.Panel3D1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.HydNo = New System.Windows.Forms.Label()
        Me.Panel3D5 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.DESCR = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Progress = New System.Windows.Forms.Label()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.TIMEINT = New System.Windows.Forms.TextBox()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Frame3D1.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.Panel3D1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel3D5.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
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
        '_PEDIT_1
        '
        Me._PEDIT_1.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me._PEDIT_1, "_PEDIT_1")
        Me._PEDIT_1.Name = "_PEDIT_1"
        Me.ToolTip1.SetToolTip(Me._PEDIT_1, resources.GetString("_PEDIT_1.ToolTip"))
        '
        '_PEDIT_0
        '
        Me._PEDIT_0.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me._PEDIT_0, "_PEDIT_0")
        Me._PEDIT_0.Name = "_PEDIT_0"
        Me.ToolTip1.SetToolTip(Me._PEDIT_0, resources.GetString("_PEDIT_0.ToolTip"))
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
        'Frame3D1
        '
        Me.Frame3D1.Controls.Add(Me.TableLayoutPanel4)
        resources.ApplyResources(Me.Frame3D1, "Frame3D1")
        Me.Frame3D1.ForeColor = System.Drawing.Color.Navy
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.TabStop = False
        '
        'TableLayoutPanel4
        '
        resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel6, 1, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel5, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label18, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me._Label2_0, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me._Label2_1, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Label3, 0, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.WETPOND, 1, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.INFLOW1, 1, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        '
        'TableLayoutPanel6
        '
        resources.ApplyResources(Me.TableLayoutPanel6, "TableLayoutPanel6")
        Me.TableLayoutPanel6.Controls.Add(Me.InterCheck, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me._PEDIT_1, 2, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.ConnectPond, 1, 0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        '
        'InterCheck
        '
        Me.InterCheck.BackColor = System.Drawing.SystemColors.Control
        Me.InterCheck.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.InterCheck, "InterCheck")
        Me.InterCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.InterCheck.Name = "InterCheck"
        Me.InterCheck.UseVisualStyleBackColor = False
        '
        'ConnectPond
        '
        Me.ConnectPond.BackColor = System.Drawing.SystemColors.Window
        Me.ConnectPond.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.ConnectPond, "ConnectPond")
        Me.ConnectPond.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ConnectPond.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ConnectPond.Name = "ConnectPond"
        '
        'TableLayoutPanel5
        '
        resources.ApplyResources(Me.TableLayoutPanel5, "TableLayoutPanel5")
        Me.TableLayoutPanel5.Controls.Add(Me._PEDIT_0, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.PONDLIST, 0, 0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        '
        'PONDLIST
        '
        Me.PONDLIST.BackColor = System.Drawing.SystemColors.Window
        Me.PONDLIST.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.PONDLIST, "PONDLIST")
        Me.PONDLIST.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PONDLIST.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PONDLIST.Name = "PONDLIST"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label18.Name = "Label18"
        '
        '_Label2_0
        '
        resources.ApplyResources(Me._Label2_0, "_Label2_0")
        Me._Label2_0.BackColor = System.Drawing.Color.Transparent
        Me._Label2_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Label2_0.Name = "_Label2_0"
        '
        '_Label2_1
        '
        resources.ApplyResources(Me._Label2_1, "_Label2_1")
        Me._Label2_1.BackColor = System.Drawing.Color.Transparent
        Me._Label2_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Label2_1.Name = "_Label2_1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Name = "Label3"
        '
        'WETPOND
        '
        Me.WETPOND.BackColor = System.Drawing.SystemColors.Window
        Me.WETPOND.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.WETPOND, "WETPOND")
        Me.WETPOND.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WETPOND.ForeColor = System.Drawing.SystemColors.WindowText
        Me.WETPOND.Name = "WETPOND"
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
        'Panel3D1
        '
        Me.Panel3D1.BackColor = System.Drawing.Color.FromArgb(0, 0, 64)
        Me.Panel3D1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3D1.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.Panel3D1, "Panel3D1")
        Me.Panel3D1.Name = "Panel3D1"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.HydNo, 2, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(0, 0, 64)
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Name = "Label5"
        '
        'HydNo
        '
        Me.HydNo.BackColor = System.Drawing.Color.FromArgb(0, 0, 64)
        Me.HydNo.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.HydNo, "HydNo")
        Me.HydNo.ForeColor = System.Drawing.Color.White
        Me.HydNo.Name = "HydNo"
        '
        'Panel3D5
        '
        Me.Panel3D5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3D5.Controls.Add(Me.TableLayoutPanel2)
        resources.ApplyResources(Me.Panel3D5, "Panel3D5")
        Me.Panel3D5.Name = "Panel3D5"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.DESCR, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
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
        'Progress
        '
        resources.ApplyResources(Me.Progress, "Progress")
        Me.Progress.BackColor = System.Drawing.SystemColors.Control
        Me.Progress.Cursor = System.Windows.Forms.Cursors.Default
        Me.Progress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Progress.Name = "Progress"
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
        'ProgressBar
        '
        resources.ApplyResources(Me.ProgressBar, "ProgressBar")
        Me.ProgressBar.Name = "ProgressBar"
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.Progress, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.ProgressBar, 1, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'POND
        '
        Me.AcceptButton = Me.Ok
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Cancel
        Me.Controls.Add(Me.TableLayoutPanel3)
        Me.Controls.Add(Me.TIMEINT)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Plot)
        Me.Controls.Add(Me.Ok)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.Panel3D1)
        Me.Controls.Add(Me.Panel3D5)
        Me.Controls.Add(Me.Image1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "POND"
        Me.ShowInTaskbar = False
        Me.Frame3D1.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.Panel3D1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel3D5.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents TIMEINT As System.Windows.Forms.TextBox
	Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel5 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel6 As TableLayoutPanel
#End Region
End Class
