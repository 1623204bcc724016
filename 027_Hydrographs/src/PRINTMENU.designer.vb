<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class PRINTMENU
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents PreviewBut As System.Windows.Forms.Button
	Public WithEvents Ok As System.Windows.Forms.Button
	Public WithEvents Cancel As System.Windows.Forms.Button
	Public WithEvents LegendCheck As System.Windows.Forms.CheckBox
	Public WithEvents PondNumeric As System.Windows.Forms.CheckBox
	Public WithEvents ModelCheck As System.Windows.Forms.CheckBox
	Public WithEvents IDFCheck As System.Windows.Forms.CheckBox
	Public WithEvents ContentsCheck As System.Windows.Forms.CheckBox
	Public WithEvents StartPg As System.Windows.Forms.TextBox
	Public WithEvents PageNoCheck As System.Windows.Forms.CheckBox
	Public WithEvents ResOptionGraph As System.Windows.Forms.RadioButton
	Public WithEvents ResOptionNum As System.Windows.Forms.RadioButton
	Public WithEvents POND As System.Windows.Forms.CheckBox
	Public WithEvents HYETOYES As System.Windows.Forms.CheckBox
	Public WithEvents TR55REP As System.Windows.Forms.CheckBox
	Public WithEvents PRINTHYDS As System.Windows.Forms.CheckBox
	Public WithEvents SUMMARY As System.Windows.Forms.CheckBox
	Public WithEvents RTCAP As System.Windows.Forms.CheckBox
	Public WithEvents HOURS As System.Windows.Forms.RadioButton
	Public WithEvents MINUTES As System.Windows.Forms.RadioButton
	Public WithEvents TInterval As System.Windows.Forms.TextBox
	Public WithEvents REXPANDED As System.Windows.Forms.CheckBox
	Public WithEvents MINQ As System.Windows.Forms.TextBox
	Public WithEvents TOO As System.Windows.Forms.TextBox
	Public WithEvents FROM As System.Windows.Forms.TextBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents _Label1_3 As System.Windows.Forms.Label
	Public WithEvents _Label1_2 As System.Windows.Forms.Label
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents METRIC As System.Windows.Forms.RadioButton
	Public WithEvents ENGLISH As System.Windows.Forms.RadioButton
	Public WithEvents _ACTIVE_7 As System.Windows.Forms.CheckBox
	Public WithEvents _ACTIVE_6 As System.Windows.Forms.CheckBox
	Public WithEvents _ACTIVE_5 As System.Windows.Forms.CheckBox
	Public WithEvents _ACTIVE_4 As System.Windows.Forms.CheckBox
	Public WithEvents _ACTIVE_3 As System.Windows.Forms.CheckBox
	Public WithEvents _ACTIVE_2 As System.Windows.Forms.CheckBox
	Public WithEvents _ACTIVE_1 As System.Windows.Forms.CheckBox
	Public WithEvents _ACTIVE_0 As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PRINTMENU))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.LegendCheck = New System.Windows.Forms.CheckBox()
    Me.PondNumeric = New System.Windows.Forms.CheckBox()
    Me.ModelCheck = New System.Windows.Forms.CheckBox()
    Me.IDFCheck = New System.Windows.Forms.CheckBox()
    Me.ContentsCheck = New System.Windows.Forms.CheckBox()
    Me.StartPg = New System.Windows.Forms.TextBox()
    Me.PageNoCheck = New System.Windows.Forms.CheckBox()
    Me.ResOptionGraph = New System.Windows.Forms.RadioButton()
    Me.ResOptionNum = New System.Windows.Forms.RadioButton()
    Me.POND = New System.Windows.Forms.CheckBox()
    Me.HYETOYES = New System.Windows.Forms.CheckBox()
    Me.TR55REP = New System.Windows.Forms.CheckBox()
    Me.PRINTHYDS = New System.Windows.Forms.CheckBox()
    Me.SUMMARY = New System.Windows.Forms.CheckBox()
    Me.RTCAP = New System.Windows.Forms.CheckBox()
    Me.TInterval = New System.Windows.Forms.TextBox()
    Me.REXPANDED = New System.Windows.Forms.CheckBox()
    Me.MINQ = New System.Windows.Forms.TextBox()
    Me.TOO = New System.Windows.Forms.TextBox()
    Me.FROM = New System.Windows.Forms.TextBox()
    Me.PreviewBut = New System.Windows.Forms.Button()
    Me.Ok = New System.Windows.Forms.Button()
    Me.Cancel = New System.Windows.Forms.Button()
    Me.Frame3D1 = New System.Windows.Forms.GroupBox()
    Me.FlowLayoutPanel6 = New System.Windows.Forms.FlowLayoutPanel()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.FlowLayoutPanel5 = New System.Windows.Forms.FlowLayoutPanel()
    Me.MINUTES = New System.Windows.Forms.RadioButton()
    Me.HOURS = New System.Windows.Forms.RadioButton()
    Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
    Me._Label1_2 = New System.Windows.Forms.Label()
    Me._Label1_3 = New System.Windows.Forms.Label()
    Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
    Me._Label1_0 = New System.Windows.Forms.Label()
    Me._Label1_1 = New System.Windows.Forms.Label()
    Me.ALL = New System.Windows.Forms.Button()
    Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
    Me.SSFrame1 = New System.Windows.Forms.GroupBox()
    Me.METRIC = New System.Windows.Forms.RadioButton()
    Me.ENGLISH = New System.Windows.Forms.RadioButton()
    Me.SSFrame2 = New System.Windows.Forms.GroupBox()
    Me._ACTIVE_7 = New System.Windows.Forms.CheckBox()
    Me._ACTIVE_6 = New System.Windows.Forms.CheckBox()
    Me._ACTIVE_5 = New System.Windows.Forms.CheckBox()
    Me._ACTIVE_4 = New System.Windows.Forms.CheckBox()
    Me._ACTIVE_3 = New System.Windows.Forms.CheckBox()
    Me._ACTIVE_2 = New System.Windows.Forms.CheckBox()
    Me._ACTIVE_1 = New System.Windows.Forms.CheckBox()
    Me._ACTIVE_0 = New System.Windows.Forms.CheckBox()
    Me.Frame3D1.SuspendLayout()
    Me.FlowLayoutPanel6.SuspendLayout()
    Me.FlowLayoutPanel5.SuspendLayout()
    Me.FlowLayoutPanel4.SuspendLayout()
    Me.FlowLayoutPanel3.SuspendLayout()
    Me.FlowLayoutPanel2.SuspendLayout()
    Me.FlowLayoutPanel1.SuspendLayout()
    Me.SSFrame1.SuspendLayout()
    Me.SSFrame2.SuspendLayout()
    Me.SuspendLayout()
    '
    'LegendCheck
    '
    resources.ApplyResources(Me.LegendCheck, "LegendCheck")
    Me.LegendCheck.BackColor = System.Drawing.SystemColors.Control
    Me.LegendCheck.Cursor = System.Windows.Forms.Cursors.Default
    Me.LegendCheck.ForeColor = System.Drawing.SystemColors.ControlText
    Me.LegendCheck.Name = "LegendCheck"
    Me.ToolTip1.SetToolTip(Me.LegendCheck, resources.GetString("LegendCheck.ToolTip"))
    Me.LegendCheck.UseVisualStyleBackColor = False
    '
    'PondNumeric
    '
    resources.ApplyResources(Me.PondNumeric, "PondNumeric")
    Me.PondNumeric.BackColor = System.Drawing.SystemColors.Control
    Me.PondNumeric.Cursor = System.Windows.Forms.Cursors.Default
    Me.PondNumeric.ForeColor = System.Drawing.SystemColors.ControlText
    Me.PondNumeric.Name = "PondNumeric"
    Me.ToolTip1.SetToolTip(Me.PondNumeric, resources.GetString("PondNumeric.ToolTip"))
    Me.PondNumeric.UseVisualStyleBackColor = False
    '
    'ModelCheck
    '
    resources.ApplyResources(Me.ModelCheck, "ModelCheck")
    Me.ModelCheck.BackColor = System.Drawing.SystemColors.Control
    Me.ModelCheck.Cursor = System.Windows.Forms.Cursors.Default
    Me.ModelCheck.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ModelCheck.Name = "ModelCheck"
    Me.ToolTip1.SetToolTip(Me.ModelCheck, resources.GetString("ModelCheck.ToolTip"))
    Me.ModelCheck.UseVisualStyleBackColor = False
    '
    'IDFCheck
    '
    resources.ApplyResources(Me.IDFCheck, "IDFCheck")
    Me.IDFCheck.BackColor = System.Drawing.SystemColors.Control
    Me.IDFCheck.Cursor = System.Windows.Forms.Cursors.Default
    Me.IDFCheck.ForeColor = System.Drawing.SystemColors.ControlText
    Me.IDFCheck.Name = "IDFCheck"
    Me.ToolTip1.SetToolTip(Me.IDFCheck, resources.GetString("IDFCheck.ToolTip"))
    Me.IDFCheck.UseVisualStyleBackColor = False
    '
    'ContentsCheck
    '
    resources.ApplyResources(Me.ContentsCheck, "ContentsCheck")
    Me.ContentsCheck.BackColor = System.Drawing.SystemColors.Control
    Me.ContentsCheck.Cursor = System.Windows.Forms.Cursors.Default
    Me.ContentsCheck.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ContentsCheck.Name = "ContentsCheck"
    Me.ToolTip1.SetToolTip(Me.ContentsCheck, resources.GetString("ContentsCheck.ToolTip"))
    Me.ContentsCheck.UseVisualStyleBackColor = False
    '
    'StartPg
    '
    Me.StartPg.AcceptsReturn = True
    Me.StartPg.BackColor = System.Drawing.SystemColors.Window
    Me.StartPg.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.StartPg, "StartPg")
    Me.StartPg.ForeColor = System.Drawing.SystemColors.WindowText
    Me.StartPg.Name = "StartPg"
    Me.ToolTip1.SetToolTip(Me.StartPg, resources.GetString("StartPg.ToolTip"))
    '
    'PageNoCheck
    '
    resources.ApplyResources(Me.PageNoCheck, "PageNoCheck")
    Me.PageNoCheck.BackColor = System.Drawing.SystemColors.Control
    Me.PageNoCheck.Checked = True
    Me.PageNoCheck.CheckState = System.Windows.Forms.CheckState.Checked
    Me.PageNoCheck.Cursor = System.Windows.Forms.Cursors.Default
    Me.PageNoCheck.ForeColor = System.Drawing.SystemColors.ControlText
    Me.PageNoCheck.Name = "PageNoCheck"
    Me.ToolTip1.SetToolTip(Me.PageNoCheck, resources.GetString("PageNoCheck.ToolTip"))
    Me.PageNoCheck.UseVisualStyleBackColor = False
    '
    'ResOptionGraph
    '
    resources.ApplyResources(Me.ResOptionGraph, "ResOptionGraph")
    Me.ResOptionGraph.BackColor = System.Drawing.SystemColors.Control
    Me.ResOptionGraph.Checked = True
    Me.ResOptionGraph.Cursor = System.Windows.Forms.Cursors.Default
    Me.ResOptionGraph.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ResOptionGraph.Name = "ResOptionGraph"
    Me.ResOptionGraph.TabStop = True
    Me.ToolTip1.SetToolTip(Me.ResOptionGraph, resources.GetString("ResOptionGraph.ToolTip"))
    Me.ResOptionGraph.UseVisualStyleBackColor = False
    '
    'ResOptionNum
    '
    resources.ApplyResources(Me.ResOptionNum, "ResOptionNum")
    Me.ResOptionNum.BackColor = System.Drawing.SystemColors.Control
    Me.ResOptionNum.Cursor = System.Windows.Forms.Cursors.Default
    Me.ResOptionNum.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ResOptionNum.Name = "ResOptionNum"
    Me.ResOptionNum.TabStop = True
    Me.ToolTip1.SetToolTip(Me.ResOptionNum, resources.GetString("ResOptionNum.ToolTip"))
    Me.ResOptionNum.UseVisualStyleBackColor = False
    '
    'POND
    '
    resources.ApplyResources(Me.POND, "POND")
    Me.POND.BackColor = System.Drawing.SystemColors.Control
    Me.POND.Cursor = System.Windows.Forms.Cursors.Default
    Me.POND.ForeColor = System.Drawing.SystemColors.ControlText
    Me.POND.Name = "POND"
    Me.ToolTip1.SetToolTip(Me.POND, resources.GetString("POND.ToolTip"))
    Me.POND.UseVisualStyleBackColor = False
    '
    'HYETOYES
    '
    resources.ApplyResources(Me.HYETOYES, "HYETOYES")
    Me.HYETOYES.BackColor = System.Drawing.SystemColors.Control
    Me.HYETOYES.Cursor = System.Windows.Forms.Cursors.Default
    Me.HYETOYES.ForeColor = System.Drawing.SystemColors.ControlText
    Me.HYETOYES.Name = "HYETOYES"
    Me.ToolTip1.SetToolTip(Me.HYETOYES, resources.GetString("HYETOYES.ToolTip"))
    Me.HYETOYES.UseVisualStyleBackColor = False
    '
    'TR55REP
    '
    resources.ApplyResources(Me.TR55REP, "TR55REP")
    Me.TR55REP.BackColor = System.Drawing.SystemColors.Control
    Me.TR55REP.Cursor = System.Windows.Forms.Cursors.Default
    Me.TR55REP.ForeColor = System.Drawing.SystemColors.ControlText
    Me.TR55REP.Name = "TR55REP"
    Me.ToolTip1.SetToolTip(Me.TR55REP, resources.GetString("TR55REP.ToolTip"))
    Me.TR55REP.UseVisualStyleBackColor = False
    '
    'PRINTHYDS
    '
    resources.ApplyResources(Me.PRINTHYDS, "PRINTHYDS")
    Me.PRINTHYDS.BackColor = System.Drawing.SystemColors.Control
    Me.PRINTHYDS.Cursor = System.Windows.Forms.Cursors.Default
    Me.PRINTHYDS.ForeColor = System.Drawing.SystemColors.ControlText
    Me.PRINTHYDS.Name = "PRINTHYDS"
    Me.ToolTip1.SetToolTip(Me.PRINTHYDS, resources.GetString("PRINTHYDS.ToolTip"))
    Me.PRINTHYDS.UseVisualStyleBackColor = False
    '
    'SUMMARY
    '
    resources.ApplyResources(Me.SUMMARY, "SUMMARY")
    Me.SUMMARY.BackColor = System.Drawing.SystemColors.Control
    Me.SUMMARY.Cursor = System.Windows.Forms.Cursors.Default
    Me.SUMMARY.ForeColor = System.Drawing.SystemColors.ControlText
    Me.SUMMARY.Name = "SUMMARY"
    Me.ToolTip1.SetToolTip(Me.SUMMARY, resources.GetString("SUMMARY.ToolTip"))
    Me.SUMMARY.UseVisualStyleBackColor = False
    '
    'RTCAP
    '
    resources.ApplyResources(Me.RTCAP, "RTCAP")
    Me.RTCAP.BackColor = System.Drawing.SystemColors.Control
    Me.RTCAP.Cursor = System.Windows.Forms.Cursors.Default
    Me.RTCAP.ForeColor = System.Drawing.SystemColors.ControlText
    Me.RTCAP.Name = "RTCAP"
    Me.ToolTip1.SetToolTip(Me.RTCAP, resources.GetString("RTCAP.ToolTip"))
    Me.RTCAP.UseVisualStyleBackColor = False
    '
    'TInterval
    '
    Me.TInterval.AcceptsReturn = True
    Me.TInterval.BackColor = System.Drawing.SystemColors.Window
    Me.TInterval.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.TInterval, "TInterval")
    Me.TInterval.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TInterval.Name = "TInterval"
    Me.ToolTip1.SetToolTip(Me.TInterval, resources.GetString("TInterval.ToolTip"))
    '
    'REXPANDED
    '
    resources.ApplyResources(Me.REXPANDED, "REXPANDED")
    Me.REXPANDED.BackColor = System.Drawing.SystemColors.Control
    Me.REXPANDED.Cursor = System.Windows.Forms.Cursors.Default
    Me.REXPANDED.ForeColor = System.Drawing.SystemColors.ControlText
    Me.REXPANDED.Name = "REXPANDED"
    Me.ToolTip1.SetToolTip(Me.REXPANDED, resources.GetString("REXPANDED.ToolTip"))
    Me.REXPANDED.UseVisualStyleBackColor = False
    '
    'MINQ
    '
    Me.MINQ.AcceptsReturn = True
    Me.MINQ.BackColor = System.Drawing.SystemColors.Window
    Me.MINQ.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.MINQ, "MINQ")
    Me.MINQ.ForeColor = System.Drawing.SystemColors.WindowText
    Me.MINQ.Name = "MINQ"
    Me.ToolTip1.SetToolTip(Me.MINQ, resources.GetString("MINQ.ToolTip"))
    '
    'TOO
    '
    Me.TOO.AcceptsReturn = True
    Me.TOO.BackColor = System.Drawing.SystemColors.Window
    Me.TOO.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.TOO, "TOO")
    Me.TOO.ForeColor = System.Drawing.SystemColors.WindowText
    Me.TOO.Name = "TOO"
    Me.ToolTip1.SetToolTip(Me.TOO, resources.GetString("TOO.ToolTip"))
    '
    'FROM
    '
    Me.FROM.AcceptsReturn = True
    Me.FROM.BackColor = System.Drawing.SystemColors.Window
    Me.FROM.Cursor = System.Windows.Forms.Cursors.IBeam
    resources.ApplyResources(Me.FROM, "FROM")
    Me.FROM.ForeColor = System.Drawing.SystemColors.WindowText
    Me.FROM.Name = "FROM"
    Me.ToolTip1.SetToolTip(Me.FROM, resources.GetString("FROM.ToolTip"))
    '
    'PreviewBut
    '
    Me.PreviewBut.BackColor = System.Drawing.SystemColors.Control
    Me.PreviewBut.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.PreviewBut, "PreviewBut")
    Me.PreviewBut.ForeColor = System.Drawing.SystemColors.ControlText
    Me.PreviewBut.Name = "PreviewBut"
    Me.PreviewBut.UseVisualStyleBackColor = False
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
    Me.Frame3D1.Controls.Add(Me.FlowLayoutPanel6)
    Me.Frame3D1.Controls.Add(Me.FlowLayoutPanel5)
    Me.Frame3D1.Controls.Add(Me.FlowLayoutPanel4)
    Me.Frame3D1.Controls.Add(Me.FlowLayoutPanel3)
    Me.Frame3D1.Controls.Add(Me.FlowLayoutPanel2)
    Me.Frame3D1.Controls.Add(Me.FlowLayoutPanel1)
    Me.Frame3D1.Controls.Add(Me.LegendCheck)
    Me.Frame3D1.Controls.Add(Me.PondNumeric)
    Me.Frame3D1.Controls.Add(Me.ModelCheck)
    Me.Frame3D1.Controls.Add(Me.IDFCheck)
    Me.Frame3D1.Controls.Add(Me.ContentsCheck)
    Me.Frame3D1.Controls.Add(Me.POND)
    Me.Frame3D1.Controls.Add(Me.HYETOYES)
    Me.Frame3D1.Controls.Add(Me.TR55REP)
    Me.Frame3D1.Controls.Add(Me.PRINTHYDS)
    Me.Frame3D1.Controls.Add(Me.SUMMARY)
    Me.Frame3D1.Controls.Add(Me.RTCAP)
    Me.Frame3D1.Controls.Add(Me.REXPANDED)
    Me.Frame3D1.ForeColor = System.Drawing.Color.Navy
    resources.ApplyResources(Me.Frame3D1, "Frame3D1")
    Me.Frame3D1.Name = "Frame3D1"
    Me.Frame3D1.TabStop = False
    '
    'FlowLayoutPanel6
    '
    Me.FlowLayoutPanel6.Controls.Add(Me.PageNoCheck)
    Me.FlowLayoutPanel6.Controls.Add(Me.Label4)
    Me.FlowLayoutPanel6.Controls.Add(Me.StartPg)
    resources.ApplyResources(Me.FlowLayoutPanel6, "FlowLayoutPanel6")
    Me.FlowLayoutPanel6.Name = "FlowLayoutPanel6"
    '
    'Label4
    '
    resources.ApplyResources(Me.Label4, "Label4")
    Me.Label4.BackColor = System.Drawing.SystemColors.Control
    Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label4.Name = "Label4"
    '
    'FlowLayoutPanel5
    '
    Me.FlowLayoutPanel5.Controls.Add(Me.MINUTES)
    Me.FlowLayoutPanel5.Controls.Add(Me.HOURS)
    resources.ApplyResources(Me.FlowLayoutPanel5, "FlowLayoutPanel5")
    Me.FlowLayoutPanel5.Name = "FlowLayoutPanel5"
    '
    'MINUTES
    '
    resources.ApplyResources(Me.MINUTES, "MINUTES")
    Me.MINUTES.BackColor = System.Drawing.SystemColors.Control
    Me.MINUTES.Cursor = System.Windows.Forms.Cursors.Default
    Me.MINUTES.ForeColor = System.Drawing.SystemColors.ControlText
    Me.MINUTES.Name = "MINUTES"
    Me.MINUTES.TabStop = True
    Me.MINUTES.UseVisualStyleBackColor = False
    '
    'HOURS
    '
    resources.ApplyResources(Me.HOURS, "HOURS")
    Me.HOURS.BackColor = System.Drawing.SystemColors.Control
    Me.HOURS.Cursor = System.Windows.Forms.Cursors.Default
    Me.HOURS.ForeColor = System.Drawing.SystemColors.ControlText
    Me.HOURS.Name = "HOURS"
    Me.HOURS.TabStop = True
    Me.HOURS.UseVisualStyleBackColor = False
    '
    'FlowLayoutPanel4
    '
    Me.FlowLayoutPanel4.Controls.Add(Me.Label2)
    Me.FlowLayoutPanel4.Controls.Add(Me.TInterval)
    Me.FlowLayoutPanel4.Controls.Add(Me.Label3)
    resources.ApplyResources(Me.FlowLayoutPanel4, "FlowLayoutPanel4")
    Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
    '
    'Label2
    '
    resources.ApplyResources(Me.Label2, "Label2")
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label2.Name = "Label2"
    '
    'Label3
    '
    resources.ApplyResources(Me.Label3, "Label3")
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label3.Name = "Label3"
    '
    'FlowLayoutPanel3
    '
    Me.FlowLayoutPanel3.Controls.Add(Me._Label1_2)
    Me.FlowLayoutPanel3.Controls.Add(Me.MINQ)
    Me.FlowLayoutPanel3.Controls.Add(Me._Label1_3)
    resources.ApplyResources(Me.FlowLayoutPanel3, "FlowLayoutPanel3")
    Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
    '
    '_Label1_2
    '
    resources.ApplyResources(Me._Label1_2, "_Label1_2")
    Me._Label1_2.BackColor = System.Drawing.Color.Transparent
    Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
    Me._Label1_2.ForeColor = System.Drawing.SystemColors.WindowText
    Me._Label1_2.Name = "_Label1_2"
    '
    '_Label1_3
    '
    resources.ApplyResources(Me._Label1_3, "_Label1_3")
    Me._Label1_3.BackColor = System.Drawing.Color.Transparent
    Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
    Me._Label1_3.ForeColor = System.Drawing.SystemColors.WindowText
    Me._Label1_3.Name = "_Label1_3"
    '
    'FlowLayoutPanel2
    '
    Me.FlowLayoutPanel2.Controls.Add(Me._Label1_0)
    Me.FlowLayoutPanel2.Controls.Add(Me.FROM)
    Me.FlowLayoutPanel2.Controls.Add(Me._Label1_1)
    Me.FlowLayoutPanel2.Controls.Add(Me.TOO)
    Me.FlowLayoutPanel2.Controls.Add(Me.ALL)
    resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
    Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
    '
    '_Label1_0
    '
    resources.ApplyResources(Me._Label1_0, "_Label1_0")
    Me._Label1_0.BackColor = System.Drawing.Color.Transparent
    Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._Label1_0.ForeColor = System.Drawing.SystemColors.WindowText
    Me._Label1_0.Name = "_Label1_0"
    '
    '_Label1_1
    '
    resources.ApplyResources(Me._Label1_1, "_Label1_1")
    Me._Label1_1.BackColor = System.Drawing.Color.Transparent
    Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
    Me._Label1_1.ForeColor = System.Drawing.SystemColors.WindowText
    Me._Label1_1.Name = "_Label1_1"
    '
    'ALL
    '
    resources.ApplyResources(Me.ALL, "ALL")
    Me.ALL.Name = "ALL"
    Me.ALL.UseVisualStyleBackColor = True
    '
    'FlowLayoutPanel1
    '
    Me.FlowLayoutPanel1.Controls.Add(Me.ResOptionGraph)
    Me.FlowLayoutPanel1.Controls.Add(Me.ResOptionNum)
    resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
    Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
    '
    'SSFrame1
    '
    Me.SSFrame1.Controls.Add(Me.METRIC)
    Me.SSFrame1.Controls.Add(Me.ENGLISH)
    Me.SSFrame1.ForeColor = System.Drawing.Color.Navy
    resources.ApplyResources(Me.SSFrame1, "SSFrame1")
    Me.SSFrame1.Name = "SSFrame1"
    Me.SSFrame1.TabStop = False
    '
    'METRIC
    '
    resources.ApplyResources(Me.METRIC, "METRIC")
    Me.METRIC.BackColor = System.Drawing.SystemColors.Control
    Me.METRIC.Cursor = System.Windows.Forms.Cursors.Default
    Me.METRIC.ForeColor = System.Drawing.SystemColors.ControlText
    Me.METRIC.Name = "METRIC"
    Me.METRIC.TabStop = True
    Me.METRIC.UseVisualStyleBackColor = False
    '
    'ENGLISH
    '
    resources.ApplyResources(Me.ENGLISH, "ENGLISH")
    Me.ENGLISH.BackColor = System.Drawing.SystemColors.Control
    Me.ENGLISH.Checked = True
    Me.ENGLISH.Cursor = System.Windows.Forms.Cursors.Default
    Me.ENGLISH.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ENGLISH.Name = "ENGLISH"
    Me.ENGLISH.TabStop = True
    Me.ENGLISH.UseVisualStyleBackColor = False
    '
    'SSFrame2
    '
    Me.SSFrame2.Controls.Add(Me._ACTIVE_7)
    Me.SSFrame2.Controls.Add(Me._ACTIVE_6)
    Me.SSFrame2.Controls.Add(Me._ACTIVE_5)
    Me.SSFrame2.Controls.Add(Me._ACTIVE_4)
    Me.SSFrame2.Controls.Add(Me._ACTIVE_3)
    Me.SSFrame2.Controls.Add(Me._ACTIVE_2)
    Me.SSFrame2.Controls.Add(Me._ACTIVE_1)
    Me.SSFrame2.Controls.Add(Me._ACTIVE_0)
    Me.SSFrame2.ForeColor = System.Drawing.Color.Navy
    resources.ApplyResources(Me.SSFrame2, "SSFrame2")
    Me.SSFrame2.Name = "SSFrame2"
    Me.SSFrame2.TabStop = False
    '
    '_ACTIVE_7
    '
    resources.ApplyResources(Me._ACTIVE_7, "_ACTIVE_7")
    Me._ACTIVE_7.BackColor = System.Drawing.SystemColors.Control
    Me._ACTIVE_7.Cursor = System.Windows.Forms.Cursors.Default
    Me._ACTIVE_7.ForeColor = System.Drawing.SystemColors.ControlText
    Me._ACTIVE_7.Name = "_ACTIVE_7"
    Me._ACTIVE_7.UseVisualStyleBackColor = False
    '
    '_ACTIVE_6
    '
    resources.ApplyResources(Me._ACTIVE_6, "_ACTIVE_6")
    Me._ACTIVE_6.BackColor = System.Drawing.SystemColors.Control
    Me._ACTIVE_6.Cursor = System.Windows.Forms.Cursors.Default
    Me._ACTIVE_6.ForeColor = System.Drawing.SystemColors.ControlText
    Me._ACTIVE_6.Name = "_ACTIVE_6"
    Me._ACTIVE_6.UseVisualStyleBackColor = False
    '
    '_ACTIVE_5
    '
    resources.ApplyResources(Me._ACTIVE_5, "_ACTIVE_5")
    Me._ACTIVE_5.BackColor = System.Drawing.SystemColors.Control
    Me._ACTIVE_5.Cursor = System.Windows.Forms.Cursors.Default
    Me._ACTIVE_5.ForeColor = System.Drawing.SystemColors.ControlText
    Me._ACTIVE_5.Name = "_ACTIVE_5"
    Me._ACTIVE_5.UseVisualStyleBackColor = False
    '
    '_ACTIVE_4
    '
    resources.ApplyResources(Me._ACTIVE_4, "_ACTIVE_4")
    Me._ACTIVE_4.BackColor = System.Drawing.SystemColors.Control
    Me._ACTIVE_4.Cursor = System.Windows.Forms.Cursors.Default
    Me._ACTIVE_4.ForeColor = System.Drawing.SystemColors.ControlText
    Me._ACTIVE_4.Name = "_ACTIVE_4"
    Me._ACTIVE_4.UseVisualStyleBackColor = False
    '
    '_ACTIVE_3
    '
    resources.ApplyResources(Me._ACTIVE_3, "_ACTIVE_3")
    Me._ACTIVE_3.BackColor = System.Drawing.SystemColors.Control
    Me._ACTIVE_3.Cursor = System.Windows.Forms.Cursors.Default
    Me._ACTIVE_3.ForeColor = System.Drawing.SystemColors.ControlText
    Me._ACTIVE_3.Name = "_ACTIVE_3"
    Me._ACTIVE_3.UseVisualStyleBackColor = False
    '
    '_ACTIVE_2
    '
    resources.ApplyResources(Me._ACTIVE_2, "_ACTIVE_2")
    Me._ACTIVE_2.BackColor = System.Drawing.SystemColors.Control
    Me._ACTIVE_2.Cursor = System.Windows.Forms.Cursors.Default
    Me._ACTIVE_2.ForeColor = System.Drawing.SystemColors.ControlText
    Me._ACTIVE_2.Name = "_ACTIVE_2"
    Me._ACTIVE_2.UseVisualStyleBackColor = False
    '
    '_ACTIVE_1
    '
    resources.ApplyResources(Me._ACTIVE_1, "_ACTIVE_1")
    Me._ACTIVE_1.BackColor = System.Drawing.SystemColors.Control
    Me._ACTIVE_1.Cursor = System.Windows.Forms.Cursors.Default
    Me._ACTIVE_1.ForeColor = System.Drawing.SystemColors.ControlText
    Me._ACTIVE_1.Name = "_ACTIVE_1"
    Me._ACTIVE_1.UseVisualStyleBackColor = False
    '
    '_ACTIVE_0
    '
    resources.ApplyResources(Me._ACTIVE_0, "_ACTIVE_0")
    Me._ACTIVE_0.BackColor = System.Drawing.SystemColors.Control
    Me._ACTIVE_0.Cursor = System.Windows.Forms.Cursors.Default
    Me._ACTIVE_0.ForeColor = System.Drawing.SystemColors.ControlText
    Me._ACTIVE_0.Name = "_ACTIVE_0"
    Me._ACTIVE_0.UseVisualStyleBackColor = False
    '
    'PRINTMENU
    '
    Me.AcceptButton = Me.PreviewBut
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.CancelButton = Me.Cancel
    Me.Controls.Add(Me.PreviewBut)
    Me.Controls.Add(Me.Ok)
    Me.Controls.Add(Me.Cancel)
    Me.Controls.Add(Me.Frame3D1)
    Me.Controls.Add(Me.SSFrame1)
    Me.Controls.Add(Me.SSFrame2)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.ForeColor = System.Drawing.SystemColors.WindowText
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "PRINTMENU"
    Me.ShowInTaskbar = False
    Me.Frame3D1.ResumeLayout(False)
    Me.Frame3D1.PerformLayout()
    Me.FlowLayoutPanel6.ResumeLayout(False)
    Me.FlowLayoutPanel6.PerformLayout()
    Me.FlowLayoutPanel5.ResumeLayout(False)
    Me.FlowLayoutPanel5.PerformLayout()
    Me.FlowLayoutPanel4.ResumeLayout(False)
    Me.FlowLayoutPanel4.PerformLayout()
    Me.FlowLayoutPanel3.ResumeLayout(False)
    Me.FlowLayoutPanel3.PerformLayout()
    Me.FlowLayoutPanel2.ResumeLayout(False)
    Me.FlowLayoutPanel2.PerformLayout()
    Me.FlowLayoutPanel1.ResumeLayout(False)
    Me.FlowLayoutPanel1.PerformLayout()
    Me.SSFrame1.ResumeLayout(False)
    Me.SSFrame1.PerformLayout()
    Me.SSFrame2.ResumeLayout(False)
    Me.SSFrame2.PerformLayout()
    Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ALL As System.Windows.Forms.Button
	Friend WithEvents SSFrame1 As System.Windows.Forms.GroupBox
	Friend WithEvents SSFrame2 As System.Windows.Forms.GroupBox
	Friend WithEvents Frame3D1 As System.Windows.Forms.GroupBox
	Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
	Friend WithEvents FlowLayoutPanel5 As FlowLayoutPanel
	Friend WithEvents FlowLayoutPanel4 As FlowLayoutPanel
	Friend WithEvents FlowLayoutPanel3 As FlowLayoutPanel
	Friend WithEvents FlowLayoutPanel6 As FlowLayoutPanel
End Class
