<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ADDRAT
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Label6 = New List(Of System.Windows.Forms.Label)
		Label6.Add(_Label6_0)
		Label6.Add(_Label6_1)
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
	Public WithEvents ModRatOption As System.Windows.Forms.RadioButton
	Public WithEvents Cancel As System.Windows.Forms.Button
	Public WithEvents PlotBut As System.Windows.Forms.Button
	Public WithEvents Ok As System.Windows.Forms.Button
	Public WithEvents RCLF As System.Windows.Forms.TextBox
	Public WithEvents ACLF As System.Windows.Forms.TextBox
	Public WithEvents _Label6_1 As System.Windows.Forms.Label
	Public WithEvents _Label6_0 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents OptionsFrame As System.Windows.Forms.GroupBox
	Public WithEvents DekalbBut As System.Windows.Forms.RadioButton
	Public WithEvents Standard As System.Windows.Forms.RadioButton
	Public WithEvents TIMEINT As System.Windows.Forms.Label
	Public WithEvents IDFNAME As System.Windows.Forms.Label
	Public WithEvents CNBut As System.Windows.Forms.Button
	Public WithEvents TCBUT As System.Windows.Forms.Button
	Public WithEvents Runoff As System.Windows.Forms.Button
	Public WithEvents OptionTcFAA As System.Windows.Forms.RadioButton
	Public WithEvents OptionTcTR55 As System.Windows.Forms.RadioButton
	Public WithEvents OptionTcUser As System.Windows.Forms.RadioButton
	Public WithEvents TCONC As System.Windows.Forms.TextBox
	Public WithEvents CR As System.Windows.Forms.TextBox
	Public WithEvents DREA As System.Windows.Forms.TextBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Frame3D2 As System.Windows.Forms.GroupBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents HydNo As System.Windows.Forms.Label
	Public WithEvents Panel3D1 As System.Windows.Forms.Panel
	Public WithEvents DESCR As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Panel3D5 As System.Windows.Forms.Panel
	Public WithEvents Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ADDRAT))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
Me.PlotBut = New System.Windows.Forms.Button()
Me.CNBut = New System.Windows.Forms.Button()
Me.Runoff = New System.Windows.Forms.Button()
Me.TCBUT = New System.Windows.Forms.Button()
Me.ModRatOption = New System.Windows.Forms.RadioButton()
Me.Cancel = New System.Windows.Forms.Button()
Me.Ok = New System.Windows.Forms.Button()
Me.OptionsFrame = New System.Windows.Forms.GroupBox()
Me.RCLF = New System.Windows.Forms.TextBox()
Me.ACLF = New System.Windows.Forms.TextBox()
Me._Label6_1 = New System.Windows.Forms.Label()
Me.Label2 = New System.Windows.Forms.Label()
Me.Label3 = New System.Windows.Forms.Label()
Me._Label6_0 = New System.Windows.Forms.Label()
Me.DekalbBut = New System.Windows.Forms.RadioButton()
Me.Standard = New System.Windows.Forms.RadioButton()
Me.TIMEINT = New System.Windows.Forms.Label()
Me.IDFNAME = New System.Windows.Forms.Label()
Me.Frame3D2 = New System.Windows.Forms.GroupBox()
Me.OptionTcFAA = New System.Windows.Forms.RadioButton()
Me.OptionTcTR55 = New System.Windows.Forms.RadioButton()
Me.OptionTcUser = New System.Windows.Forms.RadioButton()
Me.TCONC = New System.Windows.Forms.TextBox()
Me.CR = New System.Windows.Forms.TextBox()
Me.DREA = New System.Windows.Forms.TextBox()
Me.Label7 = New System.Windows.Forms.Label()
Me.Label9 = New System.Windows.Forms.Label()
Me.Label10 = New System.Windows.Forms.Label()
Me.Label4 = New System.Windows.Forms.Label()
Me.Panel3D1 = New System.Windows.Forms.Panel()
Me.Label5 = New System.Windows.Forms.Label()
Me.HydNo = New System.Windows.Forms.Label()
Me.Panel3D5 = New System.Windows.Forms.Panel()
Me.DESCR = New System.Windows.Forms.TextBox()
Me.Label1 = New System.Windows.Forms.Label()
Me.Grid = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
Me.Image1 = New System.Windows.Forms.PictureBox()
Me.OptionsFrame.SuspendLayout()
Me.Frame3D2.SuspendLayout()
Me.Panel3D1.SuspendLayout()
Me.Panel3D5.SuspendLayout()
CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'PlotBut
'
Me.PlotBut.BackColor = System.Drawing.SystemColors.Control
Me.PlotBut.Cursor = System.Windows.Forms.Cursors.Default
resources.ApplyResources(Me.PlotBut, "PlotBut")
Me.PlotBut.ForeColor = System.Drawing.SystemColors.ControlText
Me.PlotBut.Name = "PlotBut"
Me.ToolTip1.SetToolTip(Me.PlotBut, resources.GetString("PlotBut.ToolTip"))
Me.PlotBut.UseVisualStyleBackColor = False
'
'CNBut
'
resources.ApplyResources(Me.CNBut, "CNBut")
Me.CNBut.Name = "CNBut"
Me.ToolTip1.SetToolTip(Me.CNBut, resources.GetString("CNBut.ToolTip"))
'
'Runoff
'
resources.ApplyResources(Me.Runoff, "Runoff")
Me.Runoff.Name = "Runoff"
Me.ToolTip1.SetToolTip(Me.Runoff, resources.GetString("Runoff.ToolTip"))
'
'TCBUT
'
Me.TCBUT.ForeColor = System.Drawing.Color.Navy
resources.ApplyResources(Me.TCBUT, "TCBUT")
Me.TCBUT.Name = "TCBUT"
Me.ToolTip1.SetToolTip(Me.TCBUT, resources.GetString("TCBUT.ToolTip"))
'
'ModRatOption
'
resources.ApplyResources(Me.ModRatOption, "ModRatOption")
Me.ModRatOption.BackColor = System.Drawing.SystemColors.Control
Me.ModRatOption.Cursor = System.Windows.Forms.Cursors.Default
Me.ModRatOption.ForeColor = System.Drawing.SystemColors.ControlText
Me.ModRatOption.Name = "ModRatOption"
Me.ModRatOption.TabStop = True
Me.ModRatOption.UseVisualStyleBackColor = False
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
'OptionsFrame
'
Me.OptionsFrame.Controls.Add(Me.RCLF)
Me.OptionsFrame.Controls.Add(Me.ACLF)
Me.OptionsFrame.Controls.Add(Me._Label6_1)
Me.OptionsFrame.Controls.Add(Me.Label2)
Me.OptionsFrame.Controls.Add(Me.Label3)
Me.OptionsFrame.Controls.Add(Me._Label6_0)
resources.ApplyResources(Me.OptionsFrame, "OptionsFrame")
Me.OptionsFrame.Name = "OptionsFrame"
Me.OptionsFrame.TabStop = False
'
'RCLF
'
Me.RCLF.AcceptsReturn = True
Me.RCLF.BackColor = System.Drawing.SystemColors.Window
Me.RCLF.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.RCLF, "RCLF")
Me.RCLF.ForeColor = System.Drawing.SystemColors.WindowText
Me.RCLF.Name = "RCLF"
'
'ACLF
'
Me.ACLF.AcceptsReturn = True
Me.ACLF.BackColor = System.Drawing.SystemColors.Window
Me.ACLF.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.ACLF, "ACLF")
Me.ACLF.ForeColor = System.Drawing.SystemColors.WindowText
Me.ACLF.Name = "ACLF"
'
'_Label6_1
'
resources.ApplyResources(Me._Label6_1, "_Label6_1")
Me._Label6_1.BackColor = System.Drawing.SystemColors.Control
Me._Label6_1.Cursor = System.Windows.Forms.Cursors.Default
Me._Label6_1.ForeColor = System.Drawing.SystemColors.ControlText
Me._Label6_1.Name = "_Label6_1"
'
'Label2
'
resources.ApplyResources(Me.Label2, "Label2")
Me.Label2.BackColor = System.Drawing.Color.Transparent
Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label2.Name = "Label2"
'
'Label3
'
resources.ApplyResources(Me.Label3, "Label3")
Me.Label3.BackColor = System.Drawing.Color.Transparent
Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label3.Name = "Label3"
'
'_Label6_0
'
resources.ApplyResources(Me._Label6_0, "_Label6_0")
Me._Label6_0.BackColor = System.Drawing.SystemColors.Control
Me._Label6_0.Cursor = System.Windows.Forms.Cursors.Default
Me._Label6_0.ForeColor = System.Drawing.SystemColors.ControlText
Me._Label6_0.Name = "_Label6_0"
'
'DekalbBut
'
resources.ApplyResources(Me.DekalbBut, "DekalbBut")
Me.DekalbBut.BackColor = System.Drawing.SystemColors.Control
Me.DekalbBut.Cursor = System.Windows.Forms.Cursors.Default
Me.DekalbBut.ForeColor = System.Drawing.SystemColors.ControlText
Me.DekalbBut.Name = "DekalbBut"
Me.DekalbBut.TabStop = True
Me.DekalbBut.UseVisualStyleBackColor = False
'
'Standard
'
resources.ApplyResources(Me.Standard, "Standard")
Me.Standard.BackColor = System.Drawing.SystemColors.Control
Me.Standard.Checked = True
Me.Standard.Cursor = System.Windows.Forms.Cursors.Default
Me.Standard.ForeColor = System.Drawing.SystemColors.ControlText
Me.Standard.Name = "Standard"
Me.Standard.TabStop = True
Me.Standard.UseVisualStyleBackColor = False
'
'TIMEINT
'
Me.TIMEINT.BackColor = System.Drawing.SystemColors.Info
Me.TIMEINT.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
resources.ApplyResources(Me.TIMEINT, "TIMEINT")
Me.TIMEINT.Name = "TIMEINT"
'
'IDFNAME
'
Me.IDFNAME.BackColor = System.Drawing.SystemColors.Info
Me.IDFNAME.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
resources.ApplyResources(Me.IDFNAME, "IDFNAME")
Me.IDFNAME.Name = "IDFNAME"
'
'Frame3D2
'
Me.Frame3D2.Controls.Add(Me.CNBut)
Me.Frame3D2.Controls.Add(Me.TCBUT)
Me.Frame3D2.Controls.Add(Me.Runoff)
Me.Frame3D2.Controls.Add(Me.OptionTcFAA)
Me.Frame3D2.Controls.Add(Me.OptionTcTR55)
Me.Frame3D2.Controls.Add(Me.OptionTcUser)
Me.Frame3D2.Controls.Add(Me.TCONC)
Me.Frame3D2.Controls.Add(Me.CR)
Me.Frame3D2.Controls.Add(Me.DREA)
Me.Frame3D2.Controls.Add(Me.Label7)
Me.Frame3D2.Controls.Add(Me.Label9)
Me.Frame3D2.Controls.Add(Me.Label10)
resources.ApplyResources(Me.Frame3D2, "Frame3D2")
Me.Frame3D2.Name = "Frame3D2"
Me.Frame3D2.TabStop = False
'
'OptionTcFAA
'
resources.ApplyResources(Me.OptionTcFAA, "OptionTcFAA")
Me.OptionTcFAA.BackColor = System.Drawing.SystemColors.Control
Me.OptionTcFAA.Cursor = System.Windows.Forms.Cursors.Default
Me.OptionTcFAA.ForeColor = System.Drawing.SystemColors.ControlText
Me.OptionTcFAA.Name = "OptionTcFAA"
Me.OptionTcFAA.TabStop = True
Me.OptionTcFAA.UseVisualStyleBackColor = False
'
'OptionTcTR55
'
resources.ApplyResources(Me.OptionTcTR55, "OptionTcTR55")
Me.OptionTcTR55.BackColor = System.Drawing.SystemColors.Control
Me.OptionTcTR55.Cursor = System.Windows.Forms.Cursors.Default
Me.OptionTcTR55.ForeColor = System.Drawing.SystemColors.ControlText
Me.OptionTcTR55.Name = "OptionTcTR55"
Me.OptionTcTR55.TabStop = True
Me.OptionTcTR55.UseVisualStyleBackColor = False
'
'OptionTcUser
'
resources.ApplyResources(Me.OptionTcUser, "OptionTcUser")
Me.OptionTcUser.BackColor = System.Drawing.SystemColors.Control
Me.OptionTcUser.Cursor = System.Windows.Forms.Cursors.Default
Me.OptionTcUser.ForeColor = System.Drawing.SystemColors.ControlText
Me.OptionTcUser.Name = "OptionTcUser"
Me.OptionTcUser.TabStop = True
Me.OptionTcUser.UseVisualStyleBackColor = False
'
'TCONC
'
Me.TCONC.AcceptsReturn = True
Me.TCONC.BackColor = System.Drawing.SystemColors.Window
Me.TCONC.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.TCONC, "TCONC")
Me.TCONC.ForeColor = System.Drawing.SystemColors.WindowText
Me.TCONC.Name = "TCONC"
'
'CR
'
Me.CR.AcceptsReturn = True
Me.CR.BackColor = System.Drawing.SystemColors.Window
Me.CR.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.CR, "CR")
Me.CR.ForeColor = System.Drawing.SystemColors.WindowText
Me.CR.Name = "CR"
'
'DREA
'
Me.DREA.AcceptsReturn = True
Me.DREA.BackColor = System.Drawing.SystemColors.Window
Me.DREA.Cursor = System.Windows.Forms.Cursors.IBeam
resources.ApplyResources(Me.DREA, "DREA")
Me.DREA.ForeColor = System.Drawing.SystemColors.WindowText
Me.DREA.Name = "DREA"
'
'Label7
'
resources.ApplyResources(Me.Label7, "Label7")
Me.Label7.BackColor = System.Drawing.Color.Transparent
Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label7.Name = "Label7"
'
'Label9
'
resources.ApplyResources(Me.Label9, "Label9")
Me.Label9.BackColor = System.Drawing.Color.Transparent
Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label9.Name = "Label9"
'
'Label10
'
resources.ApplyResources(Me.Label10, "Label10")
Me.Label10.BackColor = System.Drawing.Color.Transparent
Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
Me.Label10.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label10.Name = "Label10"
'
'Label4
'
resources.ApplyResources(Me.Label4, "Label4")
Me.Label4.BackColor = System.Drawing.Color.Transparent
Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
Me.Label4.Name = "Label4"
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
'Grid
'
Me.Grid.AllowBigSelection = False
Me.Grid.AllowSelection = False
Me.Grid.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.flexResizeNone
Me.Grid.AutoSearchDelay = 2.0R
resources.ApplyResources(Me.Grid, "Grid")
Me.Grid.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExNone
Me.Grid.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Heavy
Me.Grid.GridColorFixed = System.Drawing.SystemColors.ControlDark
Me.Grid.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
Me.Grid.Name = "Grid"
Me.Grid.NodeClosedPicture = Nothing
Me.Grid.NodeOpenPicture = Nothing
Me.Grid.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
Me.Grid.OutlineCol = 0
Me.Grid.ScrollBars = System.Windows.Forms.ScrollBars.None
Me.Grid.SheetBorder = System.Drawing.SystemColors.WindowFrame
Me.Grid.StyleInfo = resources.GetString("Grid.StyleInfo")
Me.Grid.Tree.Column = 0
Me.Grid.Tree.LineColor = System.Drawing.SystemColors.ControlDark
Me.Grid.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
Me.Grid.TreeColor = System.Drawing.SystemColors.ControlDark
'
'Image1
'
Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
resources.ApplyResources(Me.Image1, "Image1")
Me.Image1.Name = "Image1"
Me.Image1.TabStop = False
'
'ADDRAT
'
Me.AcceptButton = Me.Ok
resources.ApplyResources(Me, "$this")
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.SystemColors.Control
Me.CancelButton = Me.Cancel
Me.Controls.Add(Me.ModRatOption)
Me.Controls.Add(Me.Cancel)
Me.Controls.Add(Me.PlotBut)
Me.Controls.Add(Me.Ok)
Me.Controls.Add(Me.OptionsFrame)
Me.Controls.Add(Me.DekalbBut)
Me.Controls.Add(Me.Standard)
Me.Controls.Add(Me.TIMEINT)
Me.Controls.Add(Me.IDFNAME)
Me.Controls.Add(Me.Label4)
Me.Controls.Add(Me.Frame3D2)
Me.Controls.Add(Me.Panel3D1)
Me.Controls.Add(Me.Panel3D5)
Me.Controls.Add(Me.Grid)
Me.Controls.Add(Me.Image1)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.ForeColor = System.Drawing.SystemColors.WindowText
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "ADDRAT"
Me.ShowInTaskbar = False
Me.OptionsFrame.ResumeLayout(False)
Me.OptionsFrame.PerformLayout()
Me.Frame3D2.ResumeLayout(False)
Me.Frame3D2.PerformLayout()
Me.Panel3D1.ResumeLayout(False)
Me.Panel3D1.PerformLayout()
Me.Panel3D5.ResumeLayout(False)
Me.Panel3D5.PerformLayout()
CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
#End Region 
End Class
