Partial Class PondForm
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PondForm))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.AutoRoute = New System.Windows.Forms.CheckBox()
		Me._CulvOption_0 = New System.Windows.Forms.RadioButton()
		Me._CulvOption_1 = New System.Windows.Forms.RadioButton()
		Me._CulvOption_2 = New System.Windows.Forms.RadioButton()
		Me._CulvOption_3 = New System.Windows.Forms.RadioButton()
		Me.UpdateBut = New System.Windows.Forms.Button()
		Me.AutoRefreshCheck = New System.Windows.Forms.CheckBox()
		Me.RouteBut = New System.Windows.Forms.Button()
		Me._WeirOption_0 = New System.Windows.Forms.RadioButton()
		Me._WeirOption_1 = New System.Windows.Forms.RadioButton()
		Me._WeirOption_2 = New System.Windows.Forms.RadioButton()
		Me._WeirOption_3 = New System.Windows.Forms.RadioButton()
		Me.UndoBut = New System.Windows.Forms.Button()
		Me.InsertRowBut = New System.Windows.Forms.Button()
		Me.DeleteRowBut = New System.Windows.Forms.Button()
		Me.ToolsPlotBut = New System.Windows.Forms.Button()
		Me.ZoomInToolsBut = New System.Windows.Forms.Button()
		Me.ZoomToolsResetBut = New System.Windows.Forms.Button()
		Me.ZoomOutToolsBut = New System.Windows.Forms.Button()
		Me.HGLBUT = New System.Windows.Forms.Button()
		Me.LabelBut = New System.Windows.Forms.Button()
		Me.ZOOMBUT = New System.Windows.Forms.Button()
		Me.ZOOMOUTBUT = New System.Windows.Forms.Button()
		Me.PRINTBUT = New System.Windows.Forms.Button()
		Me.EXITBUT = New System.Windows.Forms.Button()
		Me._SectionBut_0 = New System.Windows.Forms.RadioButton()
		Me._SectionBut_1 = New System.Windows.Forms.RadioButton()
		Me._SectionBut_2 = New System.Windows.Forms.RadioButton()
		Me._SectionBut_3 = New System.Windows.Forms.RadioButton()
		Me.FrontBut = New System.Windows.Forms.RadioButton()
		Me.SecBut = New System.Windows.Forms.RadioButton()
		Me.SSTab1 = New System.Windows.Forms.TabControl()
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
		Me.TableLayoutPanel21 = New System.Windows.Forms.TableLayoutPanel()
		Me.Tips = New System.Windows.Forms.Label()
		Me.TableLayoutPanel17 = New System.Windows.Forms.TableLayoutPanel()
		Me.TableLayoutPanel18 = New System.Windows.Forms.TableLayoutPanel()
		Me.StorClearBut = New System.Windows.Forms.Button()
		Me.StorApplyBut = New System.Windows.Forms.Button()
		Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
		Me.GridIn = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
		Me.TableLayoutPanel19 = New System.Windows.Forms.TableLayoutPanel()
		Me.TableLayoutPanel20 = New System.Windows.Forms.TableLayoutPanel()
		Me.PondName = New System.Windows.Forms.TextBox()
		Me._Label1_1 = New System.Windows.Forms.Label()
		Me.GridOut = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.UpdDisBox = New System.Windows.Forms.CheckBox()
		Me.DoneBut = New System.Windows.Forms.Button()
		Me.ProgressBarS = New System.Windows.Forms.ProgressBar()
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
		Me.GridResults = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
		Me.ProgressBarD = New System.Windows.Forms.ProgressBar()
		Me.OutletClearBut = New System.Windows.Forms.Button()
		Me.ComputeBut = New System.Windows.Forms.Button()
		Me.FrameCulv = New System.Windows.Forms.GroupBox()
		Me.GridCulv = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
		Me.FrameWeir = New System.Windows.Forms.GroupBox()
		Me.GridWeir = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
		Me.FrameExfil = New System.Windows.Forms.GroupBox()
		Me.GridExfil = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
		Me.FrameTw = New System.Windows.Forms.GroupBox()
		Me.GridTw = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
		Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
		Me.PondToolsFrame = New System.Windows.Forms.GroupBox()
		Me.ToolsPanel = New System.Windows.Forms.Panel()
		Me.TableLayoutPanel15 = New System.Windows.Forms.TableLayoutPanel()
		Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
		Me.SSPanel1 = New System.Windows.Forms.GroupBox()
		Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
		Me._ActiveCheck_4 = New System.Windows.Forms.CheckBox()
		Me._ActiveCheck_5 = New System.Windows.Forms.CheckBox()
		Me._ActiveCheck_6 = New System.Windows.Forms.CheckBox()
		Me._ActiveCheck_7 = New System.Windows.Forms.CheckBox()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.Label16 = New System.Windows.Forms.Label()
		Me.Label17 = New System.Windows.Forms.Label()
		Me.Label18 = New System.Windows.Forms.Label()
		Me.Label19 = New System.Windows.Forms.Label()
		Me.Label20 = New System.Windows.Forms.Label()
		Me._Label4_0 = New System.Windows.Forms.Label()
		Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label12 = New System.Windows.Forms.Label()
		Me._ActiveCheck_3 = New System.Windows.Forms.CheckBox()
		Me.Label13 = New System.Windows.Forms.Label()
		Me._ActiveCheck_2 = New System.Windows.Forms.CheckBox()
		Me._ActiveCheck_1 = New System.Windows.Forms.CheckBox()
		Me._ActiveCheck_0 = New System.Windows.Forms.CheckBox()
		Me.TableLayoutPanel11 = New System.Windows.Forms.TableLayoutPanel()
		Me.TableLayoutPanel12 = New System.Windows.Forms.TableLayoutPanel()
		Me.SpinCrestLenDown = New System.Windows.Forms.Button()
		Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.SpinCrestLenUp = New System.Windows.Forms.Button()
		Me.TableLayoutPanel13 = New System.Windows.Forms.TableLayoutPanel()
		Me.SpinCrestElevDown = New System.Windows.Forms.Button()
		Me.SpinCrestElevUp = New System.Windows.Forms.Button()
		Me._Label3_2 = New System.Windows.Forms.Label()
		Me._Label3_3 = New System.Windows.Forms.Label()
		Me.CrestLen = New System.Windows.Forms.TextBox()
		Me.CrestEl = New System.Windows.Forms.TextBox()
		Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
		Me._Label3_0 = New System.Windows.Forms.Label()
		Me._Label3_1 = New System.Windows.Forms.Label()
		Me.Dia = New System.Windows.Forms.TextBox()
		Me.Invert = New System.Windows.Forms.TextBox()
		Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
		Me.SpinDiaUp = New System.Windows.Forms.Button()
		Me.SpinDiaDown = New System.Windows.Forms.Button()
		Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
		Me.SPININVERTDNDOWN = New System.Windows.Forms.Button()
		Me.SPININVERTDNUP = New System.Windows.Forms.Button()
		Me.Slider = New System.Windows.Forms.TrackBar()
		Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
		Me.SliderLabelMax = New System.Windows.Forms.Label()
		Me.SliderLabel = New System.Windows.Forms.Label()
		Me.SliderLabelMin = New System.Windows.Forms.Label()
		Me.TableLayoutPanel14 = New System.Windows.Forms.TableLayoutPanel()
		Me.ProgressBar = New System.Windows.Forms.ProgressBar()
		Me.RtGrid = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
		Me.TPic = New Express.HydroPictureBox()
		Me._Label1_4 = New System.Windows.Forms.Label()
		Me.SCROLLX = New System.Windows.Forms.HScrollBar()
		Me.SCROLLY = New System.Windows.Forms.VScrollBar()
		Me.FrameTools = New System.Windows.Forms.GroupBox()
		Me.PToolsGrid = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
		Me.TableLayoutPanel16 = New System.Windows.Forms.TableLayoutPanel()
		Me.INFLOWHYD = New System.Windows.Forms.ComboBox()
		Me._Label1_0 = New System.Windows.Forms.Label()
		Me.PToolsComputeBut = New System.Windows.Forms.Button()
		Me._Label1_3 = New System.Windows.Forms.Label()
		Me._Label1_2 = New System.Windows.Forms.Label()
		Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
		Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
		Me.Pic = New Express.HydroPictureBox()
		Me.GraphPanel = New System.Windows.Forms.Panel()
		Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
		Me._GraphsOptionButs_0 = New System.Windows.Forms.Button()
		Me._Structures_0 = New System.Windows.Forms.CheckBox()
		Me._Structures_11 = New System.Windows.Forms.CheckBox()
		Me._Label2_0 = New System.Windows.Forms.Label()
		Me._Structures_1 = New System.Windows.Forms.CheckBox()
		Me._Structures_2 = New System.Windows.Forms.CheckBox()
		Me._Structures_3 = New System.Windows.Forms.CheckBox()
		Me._Structures_4 = New System.Windows.Forms.CheckBox()
		Me._Label2_1 = New System.Windows.Forms.Label()
		Me._Structures_5 = New System.Windows.Forms.CheckBox()
		Me._Structures_6 = New System.Windows.Forms.CheckBox()
		Me._Structures_7 = New System.Windows.Forms.CheckBox()
		Me._Structures_8 = New System.Windows.Forms.CheckBox()
		Me._Structures_9 = New System.Windows.Forms.CheckBox()
		Me._Structures_10 = New System.Windows.Forms.CheckBox()
		Me._Structures_12 = New System.Windows.Forms.CheckBox()
		Me._Structures_13 = New System.Windows.Forms.CheckBox()
		Me._SSTab1_TabPage4 = New System.Windows.Forms.TabPage()
		Me.FlexGrid = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
		Me.Notes = New System.Windows.Forms.Label()
		Me.SCALEPANEL = New System.Windows.Forms.Panel()
		Me.TOPPANEL = New System.Windows.Forms.Panel()
		Me.HELPBUT = New System.Windows.Forms.Button()
		Me.EXPORTBUT = New System.Windows.Forms.Button()
		Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog()
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		Me.TableLayoutPanel21.SuspendLayout()
		Me.TableLayoutPanel17.SuspendLayout()
		Me.TableLayoutPanel18.SuspendLayout()
		Me.TableLayoutPanel10.SuspendLayout()
		CType(Me.GridIn, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TableLayoutPanel19.SuspendLayout()
		Me.TableLayoutPanel20.SuspendLayout()
		CType(Me.GridOut, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel1.SuspendLayout()
		Me._SSTab1_TabPage1.SuspendLayout()
		CType(Me.GridResults, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FrameCulv.SuspendLayout()
		CType(Me.GridCulv, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FrameWeir.SuspendLayout()
		CType(Me.GridWeir, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FrameExfil.SuspendLayout()
		CType(Me.GridExfil, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FrameTw.SuspendLayout()
		CType(Me.GridTw, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage2.SuspendLayout()
		Me.PondToolsFrame.SuspendLayout()
		Me.ToolsPanel.SuspendLayout()
		Me.TableLayoutPanel15.SuspendLayout()
		Me.FlowLayoutPanel2.SuspendLayout()
		Me.SSPanel1.SuspendLayout()
		Me.TableLayoutPanel2.SuspendLayout()
		Me.TableLayoutPanel1.SuspendLayout()
		Me.TableLayoutPanel9.SuspendLayout()
		Me.TableLayoutPanel8.SuspendLayout()
		Me.TableLayoutPanel11.SuspendLayout()
		Me.TableLayoutPanel12.SuspendLayout()
		Me.TableLayoutPanel13.SuspendLayout()
		Me.TableLayoutPanel5.SuspendLayout()
		Me.TableLayoutPanel6.SuspendLayout()
		Me.TableLayoutPanel7.SuspendLayout()
		CType(Me.Slider, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TableLayoutPanel3.SuspendLayout()
		Me.TableLayoutPanel14.SuspendLayout()
		CType(Me.RtGrid, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TPic, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TPic.SuspendLayout()
		Me.FrameTools.SuspendLayout()
		CType(Me.PToolsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TableLayoutPanel16.SuspendLayout()
		Me._SSTab1_TabPage3.SuspendLayout()
		Me.TableLayoutPanel4.SuspendLayout()
		CType(Me.Pic, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GraphPanel.SuspendLayout()
		Me.FlowLayoutPanel1.SuspendLayout()
		Me._SSTab1_TabPage4.SuspendLayout()
		CType(Me.FlexGrid, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SCALEPANEL.SuspendLayout()
		Me.TOPPANEL.SuspendLayout()
		Me.SuspendLayout()
		'
		'AutoRoute
		'
		Me.AutoRoute.BackColor = System.Drawing.SystemColors.Control
		Me.AutoRoute.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.AutoRoute, "AutoRoute")
		Me.AutoRoute.ForeColor = System.Drawing.SystemColors.ControlText
		Me.AutoRoute.Name = "AutoRoute"
		Me.ToolTip1.SetToolTip(Me.AutoRoute, resources.GetString("AutoRoute.ToolTip"))
		Me.AutoRoute.UseVisualStyleBackColor = False
		'
		'_CulvOption_0
		'
		resources.ApplyResources(Me._CulvOption_0, "_CulvOption_0")
		Me._CulvOption_0.BackColor = System.Drawing.SystemColors.Control
		Me._CulvOption_0.Checked = True
		Me._CulvOption_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._CulvOption_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._CulvOption_0.Name = "_CulvOption_0"
		Me._CulvOption_0.TabStop = True
		Me.ToolTip1.SetToolTip(Me._CulvOption_0, resources.GetString("_CulvOption_0.ToolTip"))
		Me._CulvOption_0.UseVisualStyleBackColor = False
		'
		'_CulvOption_1
		'
		resources.ApplyResources(Me._CulvOption_1, "_CulvOption_1")
		Me._CulvOption_1.BackColor = System.Drawing.SystemColors.Control
		Me._CulvOption_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._CulvOption_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._CulvOption_1.Name = "_CulvOption_1"
		Me._CulvOption_1.TabStop = True
		Me.ToolTip1.SetToolTip(Me._CulvOption_1, resources.GetString("_CulvOption_1.ToolTip"))
		Me._CulvOption_1.UseVisualStyleBackColor = False
		'
		'_CulvOption_2
		'
		resources.ApplyResources(Me._CulvOption_2, "_CulvOption_2")
		Me._CulvOption_2.BackColor = System.Drawing.SystemColors.Control
		Me._CulvOption_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._CulvOption_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._CulvOption_2.Name = "_CulvOption_2"
		Me._CulvOption_2.TabStop = True
		Me.ToolTip1.SetToolTip(Me._CulvOption_2, resources.GetString("_CulvOption_2.ToolTip"))
		Me._CulvOption_2.UseVisualStyleBackColor = False
		'
		'_CulvOption_3
		'
		resources.ApplyResources(Me._CulvOption_3, "_CulvOption_3")
		Me._CulvOption_3.BackColor = System.Drawing.SystemColors.Control
		Me._CulvOption_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._CulvOption_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._CulvOption_3.Name = "_CulvOption_3"
		Me._CulvOption_3.TabStop = True
		Me.ToolTip1.SetToolTip(Me._CulvOption_3, resources.GetString("_CulvOption_3.ToolTip"))
		Me._CulvOption_3.UseVisualStyleBackColor = False
		'
		'UpdateBut
		'
		Me.UpdateBut.BackColor = System.Drawing.SystemColors.Control
		Me.UpdateBut.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.UpdateBut, "UpdateBut")
		Me.UpdateBut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.UpdateBut.Name = "UpdateBut"
		Me.ToolTip1.SetToolTip(Me.UpdateBut, resources.GetString("UpdateBut.ToolTip"))
		Me.UpdateBut.UseVisualStyleBackColor = False
		'
		'AutoRefreshCheck
		'
		Me.AutoRefreshCheck.BackColor = System.Drawing.SystemColors.Control
		Me.AutoRefreshCheck.Checked = True
		Me.AutoRefreshCheck.CheckState = System.Windows.Forms.CheckState.Checked
		Me.AutoRefreshCheck.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.AutoRefreshCheck, "AutoRefreshCheck")
		Me.AutoRefreshCheck.ForeColor = System.Drawing.SystemColors.ControlText
		Me.AutoRefreshCheck.Name = "AutoRefreshCheck"
		Me.ToolTip1.SetToolTip(Me.AutoRefreshCheck, resources.GetString("AutoRefreshCheck.ToolTip"))
		Me.AutoRefreshCheck.UseVisualStyleBackColor = False
		'
		'RouteBut
		'
		Me.RouteBut.BackColor = System.Drawing.SystemColors.Control
		Me.RouteBut.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.RouteBut, "RouteBut")
		Me.RouteBut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.RouteBut.Name = "RouteBut"
		Me.ToolTip1.SetToolTip(Me.RouteBut, resources.GetString("RouteBut.ToolTip"))
		Me.RouteBut.UseVisualStyleBackColor = False
		'
		'_WeirOption_0
		'
		resources.ApplyResources(Me._WeirOption_0, "_WeirOption_0")
		Me._WeirOption_0.BackColor = System.Drawing.SystemColors.Control
		Me._WeirOption_0.Checked = True
		Me._WeirOption_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._WeirOption_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._WeirOption_0.Name = "_WeirOption_0"
		Me._WeirOption_0.TabStop = True
		Me.ToolTip1.SetToolTip(Me._WeirOption_0, resources.GetString("_WeirOption_0.ToolTip"))
		Me._WeirOption_0.UseVisualStyleBackColor = False
		'
		'_WeirOption_1
		'
		resources.ApplyResources(Me._WeirOption_1, "_WeirOption_1")
		Me._WeirOption_1.BackColor = System.Drawing.SystemColors.Control
		Me._WeirOption_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._WeirOption_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._WeirOption_1.Name = "_WeirOption_1"
		Me._WeirOption_1.TabStop = True
		Me.ToolTip1.SetToolTip(Me._WeirOption_1, resources.GetString("_WeirOption_1.ToolTip"))
		Me._WeirOption_1.UseVisualStyleBackColor = False
		'
		'_WeirOption_2
		'
		resources.ApplyResources(Me._WeirOption_2, "_WeirOption_2")
		Me._WeirOption_2.BackColor = System.Drawing.SystemColors.Control
		Me._WeirOption_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._WeirOption_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._WeirOption_2.Name = "_WeirOption_2"
		Me._WeirOption_2.TabStop = True
		Me.ToolTip1.SetToolTip(Me._WeirOption_2, resources.GetString("_WeirOption_2.ToolTip"))
		Me._WeirOption_2.UseVisualStyleBackColor = False
		'
		'_WeirOption_3
		'
		resources.ApplyResources(Me._WeirOption_3, "_WeirOption_3")
		Me._WeirOption_3.BackColor = System.Drawing.SystemColors.Control
		Me._WeirOption_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._WeirOption_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._WeirOption_3.Name = "_WeirOption_3"
		Me._WeirOption_3.TabStop = True
		Me.ToolTip1.SetToolTip(Me._WeirOption_3, resources.GetString("_WeirOption_3.ToolTip"))
		Me._WeirOption_3.UseVisualStyleBackColor = False
		'
		'UndoBut
		'
		resources.ApplyResources(Me.UndoBut, "UndoBut")
		Me.UndoBut.Name = "UndoBut"
		Me.ToolTip1.SetToolTip(Me.UndoBut, resources.GetString("UndoBut.ToolTip"))
		'
		'InsertRowBut
		'
		resources.ApplyResources(Me.InsertRowBut, "InsertRowBut")
		Me.InsertRowBut.Name = "InsertRowBut"
		Me.ToolTip1.SetToolTip(Me.InsertRowBut, resources.GetString("InsertRowBut.ToolTip"))
		'
		'DeleteRowBut
		'
		resources.ApplyResources(Me.DeleteRowBut, "DeleteRowBut")
		Me.DeleteRowBut.Name = "DeleteRowBut"
		Me.ToolTip1.SetToolTip(Me.DeleteRowBut, resources.GetString("DeleteRowBut.ToolTip"))
		'
		'ToolsPlotBut
		'
		resources.ApplyResources(Me.ToolsPlotBut, "ToolsPlotBut")
		Me.ToolsPlotBut.Name = "ToolsPlotBut"
		Me.ToolTip1.SetToolTip(Me.ToolsPlotBut, resources.GetString("ToolsPlotBut.ToolTip"))
		'
		'ZoomInToolsBut
		'
		resources.ApplyResources(Me.ZoomInToolsBut, "ZoomInToolsBut")
		Me.ZoomInToolsBut.Name = "ZoomInToolsBut"
		Me.ToolTip1.SetToolTip(Me.ZoomInToolsBut, resources.GetString("ZoomInToolsBut.ToolTip"))
		'
		'ZoomToolsResetBut
		'
		resources.ApplyResources(Me.ZoomToolsResetBut, "ZoomToolsResetBut")
		Me.ZoomToolsResetBut.Name = "ZoomToolsResetBut"
		Me.ToolTip1.SetToolTip(Me.ZoomToolsResetBut, resources.GetString("ZoomToolsResetBut.ToolTip"))
		'
		'ZoomOutToolsBut
		'
		resources.ApplyResources(Me.ZoomOutToolsBut, "ZoomOutToolsBut")
		Me.ZoomOutToolsBut.Name = "ZoomOutToolsBut"
		Me.ToolTip1.SetToolTip(Me.ZoomOutToolsBut, resources.GetString("ZoomOutToolsBut.ToolTip"))
		'
		'HGLBUT
		'
		resources.ApplyResources(Me.HGLBUT, "HGLBUT")
		Me.HGLBUT.Name = "HGLBUT"
		Me.ToolTip1.SetToolTip(Me.HGLBUT, resources.GetString("HGLBUT.ToolTip"))
		'
		'LabelBut
		'
		resources.ApplyResources(Me.LabelBut, "LabelBut")
		Me.LabelBut.Name = "LabelBut"
		Me.ToolTip1.SetToolTip(Me.LabelBut, resources.GetString("LabelBut.ToolTip"))
		'
		'ZOOMBUT
		'
		resources.ApplyResources(Me.ZOOMBUT, "ZOOMBUT")
		Me.ZOOMBUT.Name = "ZOOMBUT"
		Me.ToolTip1.SetToolTip(Me.ZOOMBUT, resources.GetString("ZOOMBUT.ToolTip"))
		'
		'ZOOMOUTBUT
		'
		resources.ApplyResources(Me.ZOOMOUTBUT, "ZOOMOUTBUT")
		Me.ZOOMOUTBUT.Name = "ZOOMOUTBUT"
		Me.ToolTip1.SetToolTip(Me.ZOOMOUTBUT, resources.GetString("ZOOMOUTBUT.ToolTip"))
		'
		'PRINTBUT
		'
		Me.PRINTBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
		Me.PRINTBUT.FlatAppearance.BorderSize = 0
		resources.ApplyResources(Me.PRINTBUT, "PRINTBUT")
		Me.PRINTBUT.Name = "PRINTBUT"
		Me.ToolTip1.SetToolTip(Me.PRINTBUT, resources.GetString("PRINTBUT.ToolTip"))
		'
		'EXITBUT
		'
		Me.EXITBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
		Me.EXITBUT.FlatAppearance.BorderSize = 0
		resources.ApplyResources(Me.EXITBUT, "EXITBUT")
		Me.EXITBUT.Name = "EXITBUT"
		Me.ToolTip1.SetToolTip(Me.EXITBUT, resources.GetString("EXITBUT.ToolTip"))
		'
		'_SectionBut_0
		'
		resources.ApplyResources(Me._SectionBut_0, "_SectionBut_0")
		Me._SectionBut_0.Checked = True
		Me._SectionBut_0.Name = "_SectionBut_0"
		Me._SectionBut_0.TabStop = True
		Me._SectionBut_0.Tag = "0"
		Me.ToolTip1.SetToolTip(Me._SectionBut_0, resources.GetString("_SectionBut_0.ToolTip"))
		'
		'_SectionBut_1
		'
		resources.ApplyResources(Me._SectionBut_1, "_SectionBut_1")
		Me._SectionBut_1.Name = "_SectionBut_1"
		Me._SectionBut_1.Tag = "1"
		Me.ToolTip1.SetToolTip(Me._SectionBut_1, resources.GetString("_SectionBut_1.ToolTip"))
		'
		'_SectionBut_2
		'
		resources.ApplyResources(Me._SectionBut_2, "_SectionBut_2")
		Me._SectionBut_2.Name = "_SectionBut_2"
		Me._SectionBut_2.Tag = "2"
		Me.ToolTip1.SetToolTip(Me._SectionBut_2, resources.GetString("_SectionBut_2.ToolTip"))
		'
		'_SectionBut_3
		'
		resources.ApplyResources(Me._SectionBut_3, "_SectionBut_3")
		Me._SectionBut_3.Name = "_SectionBut_3"
		Me._SectionBut_3.Tag = "3"
		Me.ToolTip1.SetToolTip(Me._SectionBut_3, resources.GetString("_SectionBut_3.ToolTip"))
		'
		'FrontBut
		'
		resources.ApplyResources(Me.FrontBut, "FrontBut")
		Me.FrontBut.Name = "FrontBut"
		Me.ToolTip1.SetToolTip(Me.FrontBut, resources.GetString("FrontBut.ToolTip"))
		'
		'SecBut
		'
		resources.ApplyResources(Me.SecBut, "SecBut")
		Me.SecBut.Checked = True
		Me.SecBut.Name = "SecBut"
		Me.SecBut.TabStop = True
		Me.ToolTip1.SetToolTip(Me.SecBut, resources.GetString("SecBut.ToolTip"))
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage4)
		resources.ApplyResources(Me.SSTab1, "SSTab1")
		Me.SSTab1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.TabStop = False
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.Controls.Add(Me.TableLayoutPanel21)
		resources.ApplyResources(Me._SSTab1_TabPage0, "_SSTab1_TabPage0")
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		'
		'TableLayoutPanel21
		'
		resources.ApplyResources(Me.TableLayoutPanel21, "TableLayoutPanel21")
		Me.TableLayoutPanel21.Controls.Add(Me.Tips, 0, 1)
		Me.TableLayoutPanel21.Controls.Add(Me.TableLayoutPanel17, 0, 0)
		Me.TableLayoutPanel21.Controls.Add(Me.TableLayoutPanel19, 1, 0)
		Me.TableLayoutPanel21.Controls.Add(Me.Panel1, 1, 1)
		Me.TableLayoutPanel21.Name = "TableLayoutPanel21"
		'
		'Tips
		'
		resources.ApplyResources(Me.Tips, "Tips")
		Me.Tips.BackColor = System.Drawing.SystemColors.Control
		Me.Tips.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Tips.Cursor = System.Windows.Forms.Cursors.Default
		Me.Tips.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Tips.Name = "Tips"
		'
		'TableLayoutPanel17
		'
		resources.ApplyResources(Me.TableLayoutPanel17, "TableLayoutPanel17")
		Me.TableLayoutPanel17.Controls.Add(Me.TableLayoutPanel18, 0, 2)
		Me.TableLayoutPanel17.Controls.Add(Me.TableLayoutPanel10, 0, 0)
		Me.TableLayoutPanel17.Controls.Add(Me.GridIn, 0, 1)
		Me.TableLayoutPanel17.Name = "TableLayoutPanel17"
		'
		'TableLayoutPanel18
		'
		resources.ApplyResources(Me.TableLayoutPanel18, "TableLayoutPanel18")
		Me.TableLayoutPanel18.Controls.Add(Me.StorClearBut, 0, 0)
		Me.TableLayoutPanel18.Controls.Add(Me.StorApplyBut, 1, 0)
		Me.TableLayoutPanel18.Name = "TableLayoutPanel18"
		'
		'StorClearBut
		'
		Me.StorClearBut.BackColor = System.Drawing.SystemColors.Control
		Me.StorClearBut.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.StorClearBut, "StorClearBut")
		Me.StorClearBut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.StorClearBut.Name = "StorClearBut"
		Me.StorClearBut.UseVisualStyleBackColor = False
		'
		'StorApplyBut
		'
		resources.ApplyResources(Me.StorApplyBut, "StorApplyBut")
		Me.StorApplyBut.BackColor = System.Drawing.SystemColors.Control
		Me.StorApplyBut.Cursor = System.Windows.Forms.Cursors.Default
		Me.StorApplyBut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.StorApplyBut.Name = "StorApplyBut"
		Me.StorApplyBut.UseVisualStyleBackColor = False
		'
		'TableLayoutPanel10
		'
		resources.ApplyResources(Me.TableLayoutPanel10, "TableLayoutPanel10")
		Me.TableLayoutPanel10.Controls.Add(Me._SectionBut_2, 1, 1)
		Me.TableLayoutPanel10.Controls.Add(Me._SectionBut_1, 0, 1)
		Me.TableLayoutPanel10.Controls.Add(Me._SectionBut_0, 0, 0)
		Me.TableLayoutPanel10.Controls.Add(Me._SectionBut_3, 1, 0)
		Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
		'
		'GridIn
		'
		Me.GridIn.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.None
		Me.GridIn.AutoSearchDelay = 2.0R
		resources.ApplyResources(Me.GridIn, "GridIn")
		Me.GridIn.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.None
		Me.GridIn.ExtendLastCol = True
		Me.GridIn.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.GridIn.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
		Me.GridIn.Name = "GridIn"
		Me.GridIn.NodeClosedPicture = Nothing
		Me.GridIn.NodeOpenPicture = Nothing
		Me.GridIn.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.None
		Me.GridIn.OutlineCol = 0
		Me.GridIn.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.GridIn.SheetBorder = System.Drawing.SystemColors.WindowFrame
		Me.GridIn.StyleInfo = resources.GetString("GridIn.StyleInfo")
		Me.GridIn.Tree.Column = 0
		Me.GridIn.Tree.LineColor = System.Drawing.SystemColors.ControlDark
		Me.GridIn.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
		Me.GridIn.TreeColor = System.Drawing.SystemColors.ControlDark
		'
		'TableLayoutPanel19
		'
		resources.ApplyResources(Me.TableLayoutPanel19, "TableLayoutPanel19")
		Me.TableLayoutPanel19.Controls.Add(Me.TableLayoutPanel20, 0, 0)
		Me.TableLayoutPanel19.Controls.Add(Me.GridOut, 0, 1)
		Me.TableLayoutPanel19.Name = "TableLayoutPanel19"
		'
		'TableLayoutPanel20
		'
		resources.ApplyResources(Me.TableLayoutPanel20, "TableLayoutPanel20")
		Me.TableLayoutPanel20.Controls.Add(Me.PondName, 1, 0)
		Me.TableLayoutPanel20.Controls.Add(Me.InsertRowBut, 2, 0)
		Me.TableLayoutPanel20.Controls.Add(Me._Label1_1, 0, 0)
		Me.TableLayoutPanel20.Controls.Add(Me.UndoBut, 4, 0)
		Me.TableLayoutPanel20.Controls.Add(Me.DeleteRowBut, 3, 0)
		Me.TableLayoutPanel20.Name = "TableLayoutPanel20"
		'
		'PondName
		'
		Me.PondName.AcceptsReturn = True
		Me.PondName.BackColor = System.Drawing.SystemColors.Window
		Me.PondName.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.PondName, "PondName")
		Me.PondName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.PondName.Name = "PondName"
		'
		'_Label1_1
		'
		Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
		Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me._Label1_1, "_Label1_1")
		Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label1_1.Name = "_Label1_1"
		'
		'GridOut
		'
		Me.GridOut.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.None
		Me.GridOut.AutoSearchDelay = 2.0R
		resources.ApplyResources(Me.GridOut, "GridOut")
		Me.GridOut.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.None
		Me.GridOut.ExtendLastCol = True
		Me.GridOut.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.GridOut.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
		Me.GridOut.Name = "GridOut"
		Me.GridOut.NodeClosedPicture = Nothing
		Me.GridOut.NodeOpenPicture = Nothing
		Me.GridOut.OutlineCol = 0
		Me.GridOut.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.GridOut.SheetBorder = System.Drawing.SystemColors.WindowFrame
		Me.GridOut.StyleInfo = resources.GetString("GridOut.StyleInfo")
		Me.GridOut.TabBehavior = C1.Win.C1FlexGrid.Classic.TabBehaviorSettings.Cells
		Me.GridOut.Tree.Column = 0
		Me.GridOut.Tree.LineColor = System.Drawing.SystemColors.ControlDark
		Me.GridOut.TreeColor = System.Drawing.SystemColors.ControlDark
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.UpdDisBox)
		Me.Panel1.Controls.Add(Me.DoneBut)
		Me.Panel1.Controls.Add(Me.ProgressBarS)
		resources.ApplyResources(Me.Panel1, "Panel1")
		Me.Panel1.Name = "Panel1"
		'
		'UpdDisBox
		'
		resources.ApplyResources(Me.UpdDisBox, "UpdDisBox")
		Me.UpdDisBox.BackColor = System.Drawing.SystemColors.Control
		Me.UpdDisBox.Checked = True
		Me.UpdDisBox.CheckState = System.Windows.Forms.CheckState.Checked
		Me.UpdDisBox.Cursor = System.Windows.Forms.Cursors.Default
		Me.UpdDisBox.ForeColor = System.Drawing.SystemColors.ControlText
		Me.UpdDisBox.Name = "UpdDisBox"
		Me.UpdDisBox.UseVisualStyleBackColor = False
		'
		'DoneBut
		'
		resources.ApplyResources(Me.DoneBut, "DoneBut")
		Me.DoneBut.BackColor = System.Drawing.SystemColors.Control
		Me.DoneBut.Cursor = System.Windows.Forms.Cursors.Default
		Me.DoneBut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.DoneBut.Name = "DoneBut"
		Me.DoneBut.UseVisualStyleBackColor = False
		'
		'ProgressBarS
		'
		resources.ApplyResources(Me.ProgressBarS, "ProgressBarS")
		Me.ProgressBarS.Name = "ProgressBarS"
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.Controls.Add(Me.GridResults)
		Me._SSTab1_TabPage1.Controls.Add(Me.ProgressBarD)
		Me._SSTab1_TabPage1.Controls.Add(Me.OutletClearBut)
		Me._SSTab1_TabPage1.Controls.Add(Me.ComputeBut)
		Me._SSTab1_TabPage1.Controls.Add(Me.FrameCulv)
		Me._SSTab1_TabPage1.Controls.Add(Me.FrameWeir)
		Me._SSTab1_TabPage1.Controls.Add(Me.FrameExfil)
		Me._SSTab1_TabPage1.Controls.Add(Me.FrameTw)
		resources.ApplyResources(Me._SSTab1_TabPage1, "_SSTab1_TabPage1")
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		'
		'GridResults
		'
		Me.GridResults.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.None
		Me.GridResults.AutoSearchDelay = 2.0R
		resources.ApplyResources(Me.GridResults, "GridResults")
		Me.GridResults.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.None
		Me.GridResults.ExtendLastCol = True
		Me.GridResults.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.GridResults.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
		Me.GridResults.Name = "GridResults"
		Me.GridResults.NodeClosedPicture = Nothing
		Me.GridResults.NodeOpenPicture = Nothing
		Me.GridResults.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.None
		Me.GridResults.OutlineCol = 0
		Me.GridResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.GridResults.SheetBorder = System.Drawing.SystemColors.WindowFrame
		Me.GridResults.StyleInfo = resources.GetString("GridResults.StyleInfo")
		Me.GridResults.Tree.Column = 0
		Me.GridResults.Tree.LineColor = System.Drawing.SystemColors.ControlDark
		Me.GridResults.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
		Me.GridResults.TreeColor = System.Drawing.SystemColors.ControlDark
		'
		'ProgressBarD
		'
		resources.ApplyResources(Me.ProgressBarD, "ProgressBarD")
		Me.ProgressBarD.Name = "ProgressBarD"
		'
		'OutletClearBut
		'
		Me.OutletClearBut.BackColor = System.Drawing.SystemColors.Control
		Me.OutletClearBut.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.OutletClearBut, "OutletClearBut")
		Me.OutletClearBut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OutletClearBut.Name = "OutletClearBut"
		Me.OutletClearBut.UseVisualStyleBackColor = False
		'
		'ComputeBut
		'
		Me.ComputeBut.BackColor = System.Drawing.SystemColors.Control
		Me.ComputeBut.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.ComputeBut, "ComputeBut")
		Me.ComputeBut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComputeBut.Name = "ComputeBut"
		Me.ComputeBut.UseVisualStyleBackColor = False
		'
		'FrameCulv
		'
		Me.FrameCulv.Controls.Add(Me.GridCulv)
		resources.ApplyResources(Me.FrameCulv, "FrameCulv")
		Me.FrameCulv.ForeColor = System.Drawing.Color.Navy
		Me.FrameCulv.Name = "FrameCulv"
		Me.FrameCulv.TabStop = False
		'
		'GridCulv
		'
		Me.GridCulv.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.None
		Me.GridCulv.AutoSearchDelay = 2.0R
		resources.ApplyResources(Me.GridCulv, "GridCulv")
		Me.GridCulv.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.None
		Me.GridCulv.ExtendLastCol = True
		Me.GridCulv.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.GridCulv.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
		Me.GridCulv.Name = "GridCulv"
		Me.GridCulv.NodeClosedPicture = Nothing
		Me.GridCulv.NodeOpenPicture = Nothing
		Me.GridCulv.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.None
		Me.GridCulv.OutlineCol = 0
		Me.GridCulv.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.GridCulv.SheetBorder = System.Drawing.SystemColors.WindowFrame
		Me.GridCulv.StyleInfo = resources.GetString("GridCulv.StyleInfo")
		Me.GridCulv.Tree.Column = 0
		Me.GridCulv.Tree.LineColor = System.Drawing.SystemColors.ControlDark
		Me.GridCulv.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
		Me.GridCulv.TreeColor = System.Drawing.SystemColors.ControlDark
		'
		'FrameWeir
		'
		Me.FrameWeir.Controls.Add(Me.GridWeir)
		resources.ApplyResources(Me.FrameWeir, "FrameWeir")
		Me.FrameWeir.ForeColor = System.Drawing.Color.Navy
		Me.FrameWeir.Name = "FrameWeir"
		Me.FrameWeir.TabStop = False
		'
		'GridWeir
		'
		Me.GridWeir.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.None
		Me.GridWeir.AutoSearchDelay = 2.0R
		resources.ApplyResources(Me.GridWeir, "GridWeir")
		Me.GridWeir.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.None
		Me.GridWeir.ExtendLastCol = True
		Me.GridWeir.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.GridWeir.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
		Me.GridWeir.Name = "GridWeir"
		Me.GridWeir.NodeClosedPicture = Nothing
		Me.GridWeir.NodeOpenPicture = Nothing
		Me.GridWeir.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.None
		Me.GridWeir.OutlineCol = 0
		Me.GridWeir.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
		Me.GridWeir.SheetBorder = System.Drawing.SystemColors.WindowFrame
		Me.GridWeir.StyleInfo = resources.GetString("GridWeir.StyleInfo")
		Me.GridWeir.Tree.Column = 0
		Me.GridWeir.Tree.LineColor = System.Drawing.SystemColors.ControlDark
		Me.GridWeir.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
		Me.GridWeir.TreeColor = System.Drawing.SystemColors.ControlDark
		'
		'FrameExfil
		'
		Me.FrameExfil.Controls.Add(Me.GridExfil)
		resources.ApplyResources(Me.FrameExfil, "FrameExfil")
		Me.FrameExfil.ForeColor = System.Drawing.Color.Navy
		Me.FrameExfil.Name = "FrameExfil"
		Me.FrameExfil.TabStop = False
		'
		'GridExfil
		'
		Me.GridExfil.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.None
		Me.GridExfil.AutoSearchDelay = 2.0R
		resources.ApplyResources(Me.GridExfil, "GridExfil")
		Me.GridExfil.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.None
		Me.GridExfil.ExtendLastCol = True
		Me.GridExfil.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.GridExfil.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
		Me.GridExfil.Name = "GridExfil"
		Me.GridExfil.NodeClosedPicture = Nothing
		Me.GridExfil.NodeOpenPicture = Nothing
		Me.GridExfil.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.None
		Me.GridExfil.OutlineCol = 0
		Me.GridExfil.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.GridExfil.SheetBorder = System.Drawing.SystemColors.WindowFrame
		Me.GridExfil.StyleInfo = resources.GetString("GridExfil.StyleInfo")
		Me.GridExfil.Tree.Column = 0
		Me.GridExfil.Tree.LineColor = System.Drawing.SystemColors.ControlDark
		Me.GridExfil.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
		Me.GridExfil.TreeColor = System.Drawing.SystemColors.ControlDark
		'
		'FrameTw
		'
		Me.FrameTw.Controls.Add(Me.GridTw)
		resources.ApplyResources(Me.FrameTw, "FrameTw")
		Me.FrameTw.ForeColor = System.Drawing.Color.Navy
		Me.FrameTw.Name = "FrameTw"
		Me.FrameTw.TabStop = False
		'
		'GridTw
		'
		Me.GridTw.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.None
		Me.GridTw.AutoSearchDelay = 2.0R
		resources.ApplyResources(Me.GridTw, "GridTw")
		Me.GridTw.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.None
		Me.GridTw.ExtendLastCol = True
		Me.GridTw.FixedRows = 0
		Me.GridTw.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.GridTw.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
		Me.GridTw.Name = "GridTw"
		Me.GridTw.NodeClosedPicture = Nothing
		Me.GridTw.NodeOpenPicture = Nothing
		Me.GridTw.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.None
		Me.GridTw.OutlineCol = 0
		Me.GridTw.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.GridTw.SheetBorder = System.Drawing.SystemColors.WindowFrame
		Me.GridTw.StyleInfo = resources.GetString("GridTw.StyleInfo")
		Me.GridTw.Tree.Column = 0
		Me.GridTw.Tree.LineColor = System.Drawing.SystemColors.ControlDark
		Me.GridTw.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
		Me.GridTw.TreeColor = System.Drawing.SystemColors.ControlDark
		'
		'_SSTab1_TabPage2
		'
		Me._SSTab1_TabPage2.Controls.Add(Me.PondToolsFrame)
		resources.ApplyResources(Me._SSTab1_TabPage2, "_SSTab1_TabPage2")
		Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
		'
		'PondToolsFrame
		'
		Me.PondToolsFrame.Controls.Add(Me.ToolsPanel)
		Me.PondToolsFrame.Controls.Add(Me.SSPanel1)
		Me.PondToolsFrame.Controls.Add(Me.TPic)
		Me.PondToolsFrame.Controls.Add(Me.FrameTools)
		resources.ApplyResources(Me.PondToolsFrame, "PondToolsFrame")
		Me.PondToolsFrame.Name = "PondToolsFrame"
		Me.PondToolsFrame.TabStop = False
		'
		'ToolsPanel
		'
		Me.ToolsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.ToolsPanel.Controls.Add(Me.TableLayoutPanel15)
		resources.ApplyResources(Me.ToolsPanel, "ToolsPanel")
		Me.ToolsPanel.Name = "ToolsPanel"
		'
		'TableLayoutPanel15
		'
		resources.ApplyResources(Me.TableLayoutPanel15, "TableLayoutPanel15")
		Me.TableLayoutPanel15.Controls.Add(Me.FlowLayoutPanel2, 0, 0)
		Me.TableLayoutPanel15.Controls.Add(Me.ZoomInToolsBut, 1, 0)
		Me.TableLayoutPanel15.Controls.Add(Me.ZoomOutToolsBut, 2, 0)
		Me.TableLayoutPanel15.Controls.Add(Me.ZoomToolsResetBut, 3, 0)
		Me.TableLayoutPanel15.Name = "TableLayoutPanel15"
		'
		'FlowLayoutPanel2
		'
		Me.FlowLayoutPanel2.Controls.Add(Me.ToolsPlotBut)
		Me.FlowLayoutPanel2.Controls.Add(Me.SecBut)
		Me.FlowLayoutPanel2.Controls.Add(Me.FrontBut)
		Me.FlowLayoutPanel2.Controls.Add(Me.LabelBut)
		Me.FlowLayoutPanel2.Controls.Add(Me.HGLBUT)
		resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
		Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
		'
		'SSPanel1
		'
		Me.SSPanel1.Controls.Add(Me.TableLayoutPanel2)
		resources.ApplyResources(Me.SSPanel1, "SSPanel1")
		Me.SSPanel1.ForeColor = System.Drawing.Color.Navy
		Me.SSPanel1.Name = "SSPanel1"
		Me.SSPanel1.TabStop = False
		'
		'TableLayoutPanel2
		'
		resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
		Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel1, 2, 0)
		Me.TableLayoutPanel2.Controls.Add(Me.Slider, 0, 0)
		Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 1, 0)
		Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel14, 3, 0)
		Me.TableLayoutPanel2.Controls.Add(Me.RtGrid, 4, 0)
		Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
		'
		'TableLayoutPanel1
		'
		resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
		Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel9, 1, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel8, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel11, 1, 1)
		Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel5, 0, 1)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		'
		'TableLayoutPanel9
		'
		resources.ApplyResources(Me.TableLayoutPanel9, "TableLayoutPanel9")
		Me.TableLayoutPanel9.Controls.Add(Me._ActiveCheck_4, 2, 2)
		Me.TableLayoutPanel9.Controls.Add(Me._ActiveCheck_5, 3, 2)
		Me.TableLayoutPanel9.Controls.Add(Me._ActiveCheck_6, 4, 2)
		Me.TableLayoutPanel9.Controls.Add(Me._ActiveCheck_7, 5, 2)
		Me.TableLayoutPanel9.Controls.Add(Me.Label15, 2, 0)
		Me.TableLayoutPanel9.Controls.Add(Me.Label16, 3, 0)
		Me.TableLayoutPanel9.Controls.Add(Me.Label17, 4, 0)
		Me.TableLayoutPanel9.Controls.Add(Me.Label18, 5, 0)
		Me.TableLayoutPanel9.Controls.Add(Me._WeirOption_3, 5, 1)
		Me.TableLayoutPanel9.Controls.Add(Me._WeirOption_2, 4, 1)
		Me.TableLayoutPanel9.Controls.Add(Me._WeirOption_1, 3, 1)
		Me.TableLayoutPanel9.Controls.Add(Me._WeirOption_0, 2, 1)
		Me.TableLayoutPanel9.Controls.Add(Me.Label19, 1, 1)
		Me.TableLayoutPanel9.Controls.Add(Me.Label20, 1, 2)
		Me.TableLayoutPanel9.Controls.Add(Me._Label4_0, 1, 0)
		Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
		'
		'_ActiveCheck_4
		'
		resources.ApplyResources(Me._ActiveCheck_4, "_ActiveCheck_4")
		Me._ActiveCheck_4.BackColor = System.Drawing.SystemColors.Control
		Me._ActiveCheck_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._ActiveCheck_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._ActiveCheck_4.Name = "_ActiveCheck_4"
		Me._ActiveCheck_4.UseVisualStyleBackColor = False
		'
		'_ActiveCheck_5
		'
		resources.ApplyResources(Me._ActiveCheck_5, "_ActiveCheck_5")
		Me._ActiveCheck_5.BackColor = System.Drawing.SystemColors.Control
		Me._ActiveCheck_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._ActiveCheck_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._ActiveCheck_5.Name = "_ActiveCheck_5"
		Me._ActiveCheck_5.UseVisualStyleBackColor = False
		'
		'_ActiveCheck_6
		'
		resources.ApplyResources(Me._ActiveCheck_6, "_ActiveCheck_6")
		Me._ActiveCheck_6.BackColor = System.Drawing.SystemColors.Control
		Me._ActiveCheck_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._ActiveCheck_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._ActiveCheck_6.Name = "_ActiveCheck_6"
		Me._ActiveCheck_6.UseVisualStyleBackColor = False
		'
		'_ActiveCheck_7
		'
		resources.ApplyResources(Me._ActiveCheck_7, "_ActiveCheck_7")
		Me._ActiveCheck_7.BackColor = System.Drawing.SystemColors.Control
		Me._ActiveCheck_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._ActiveCheck_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._ActiveCheck_7.Name = "_ActiveCheck_7"
		Me._ActiveCheck_7.UseVisualStyleBackColor = False
		'
		'Label15
		'
		resources.ApplyResources(Me.Label15, "Label15")
		Me.Label15.BackColor = System.Drawing.SystemColors.Control
		Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label15.Name = "Label15"
		'
		'Label16
		'
		resources.ApplyResources(Me.Label16, "Label16")
		Me.Label16.BackColor = System.Drawing.SystemColors.Control
		Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label16.Name = "Label16"
		'
		'Label17
		'
		resources.ApplyResources(Me.Label17, "Label17")
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Name = "Label17"
		'
		'Label18
		'
		resources.ApplyResources(Me.Label18, "Label18")
		Me.Label18.BackColor = System.Drawing.SystemColors.Control
		Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label18.Name = "Label18"
		'
		'Label19
		'
		resources.ApplyResources(Me.Label19, "Label19")
		Me.Label19.BackColor = System.Drawing.SystemColors.Control
		Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label19.Name = "Label19"
		'
		'Label20
		'
		resources.ApplyResources(Me.Label20, "Label20")
		Me.Label20.BackColor = System.Drawing.SystemColors.Control
		Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label20.Name = "Label20"
		'
		'_Label4_0
		'
		resources.ApplyResources(Me._Label4_0, "_Label4_0")
		Me._Label4_0.BackColor = System.Drawing.SystemColors.Control
		Me._Label4_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label4_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label4_0.Name = "_Label4_0"
		'
		'TableLayoutPanel8
		'
		resources.ApplyResources(Me.TableLayoutPanel8, "TableLayoutPanel8")
		Me.TableLayoutPanel8.Controls.Add(Me.Label5, 0, 0)
		Me.TableLayoutPanel8.Controls.Add(Me.Label6, 1, 0)
		Me.TableLayoutPanel8.Controls.Add(Me.Label9, 2, 0)
		Me.TableLayoutPanel8.Controls.Add(Me.Label10, 3, 0)
		Me.TableLayoutPanel8.Controls.Add(Me.Label11, 4, 0)
		Me.TableLayoutPanel8.Controls.Add(Me.Label12, 0, 1)
		Me.TableLayoutPanel8.Controls.Add(Me._ActiveCheck_3, 4, 2)
		Me.TableLayoutPanel8.Controls.Add(Me.Label13, 0, 2)
		Me.TableLayoutPanel8.Controls.Add(Me._ActiveCheck_2, 3, 2)
		Me.TableLayoutPanel8.Controls.Add(Me._CulvOption_0, 1, 1)
		Me.TableLayoutPanel8.Controls.Add(Me._ActiveCheck_1, 2, 2)
		Me.TableLayoutPanel8.Controls.Add(Me._ActiveCheck_0, 1, 2)
		Me.TableLayoutPanel8.Controls.Add(Me._CulvOption_3, 4, 1)
		Me.TableLayoutPanel8.Controls.Add(Me._CulvOption_2, 3, 1)
		Me.TableLayoutPanel8.Controls.Add(Me._CulvOption_1, 2, 1)
		Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
		'
		'Label5
		'
		resources.ApplyResources(Me.Label5, "Label5")
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Name = "Label5"
		'
		'Label6
		'
		resources.ApplyResources(Me.Label6, "Label6")
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Name = "Label6"
		'
		'Label9
		'
		resources.ApplyResources(Me.Label9, "Label9")
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Name = "Label9"
		'
		'Label10
		'
		resources.ApplyResources(Me.Label10, "Label10")
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Name = "Label10"
		'
		'Label11
		'
		resources.ApplyResources(Me.Label11, "Label11")
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Name = "Label11"
		'
		'Label12
		'
		resources.ApplyResources(Me.Label12, "Label12")
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Name = "Label12"
		'
		'_ActiveCheck_3
		'
		resources.ApplyResources(Me._ActiveCheck_3, "_ActiveCheck_3")
		Me._ActiveCheck_3.BackColor = System.Drawing.SystemColors.Control
		Me._ActiveCheck_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._ActiveCheck_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._ActiveCheck_3.Name = "_ActiveCheck_3"
		Me._ActiveCheck_3.UseVisualStyleBackColor = False
		'
		'Label13
		'
		resources.ApplyResources(Me.Label13, "Label13")
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Name = "Label13"
		'
		'_ActiveCheck_2
		'
		resources.ApplyResources(Me._ActiveCheck_2, "_ActiveCheck_2")
		Me._ActiveCheck_2.BackColor = System.Drawing.SystemColors.Control
		Me._ActiveCheck_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._ActiveCheck_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._ActiveCheck_2.Name = "_ActiveCheck_2"
		Me._ActiveCheck_2.UseVisualStyleBackColor = False
		'
		'_ActiveCheck_1
		'
		resources.ApplyResources(Me._ActiveCheck_1, "_ActiveCheck_1")
		Me._ActiveCheck_1.BackColor = System.Drawing.SystemColors.Control
		Me._ActiveCheck_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._ActiveCheck_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._ActiveCheck_1.Name = "_ActiveCheck_1"
		Me._ActiveCheck_1.UseVisualStyleBackColor = False
		'
		'_ActiveCheck_0
		'
		resources.ApplyResources(Me._ActiveCheck_0, "_ActiveCheck_0")
		Me._ActiveCheck_0.BackColor = System.Drawing.SystemColors.Control
		Me._ActiveCheck_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._ActiveCheck_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._ActiveCheck_0.Name = "_ActiveCheck_0"
		Me._ActiveCheck_0.UseVisualStyleBackColor = False
		'
		'TableLayoutPanel11
		'
		resources.ApplyResources(Me.TableLayoutPanel11, "TableLayoutPanel11")
		Me.TableLayoutPanel11.Controls.Add(Me.TableLayoutPanel12, 2, 0)
		Me.TableLayoutPanel11.Controls.Add(Me.TableLayoutPanel13, 2, 1)
		Me.TableLayoutPanel11.Controls.Add(Me._Label3_2, 0, 0)
		Me.TableLayoutPanel11.Controls.Add(Me._Label3_3, 0, 1)
		Me.TableLayoutPanel11.Controls.Add(Me.CrestLen, 1, 0)
		Me.TableLayoutPanel11.Controls.Add(Me.CrestEl, 1, 1)
		Me.TableLayoutPanel11.Name = "TableLayoutPanel11"
		'
		'TableLayoutPanel12
		'
		resources.ApplyResources(Me.TableLayoutPanel12, "TableLayoutPanel12")
		Me.TableLayoutPanel12.Controls.Add(Me.SpinCrestLenDown, 0, 1)
		Me.TableLayoutPanel12.Controls.Add(Me.SpinCrestLenUp, 0, 0)
		Me.TableLayoutPanel12.Name = "TableLayoutPanel12"
		'
		'SpinCrestLenDown
		'
		resources.ApplyResources(Me.SpinCrestLenDown, "SpinCrestLenDown")
		Me.SpinCrestLenDown.ImageList = Me.ImageList1
		Me.SpinCrestLenDown.Name = "SpinCrestLenDown"
		Me.SpinCrestLenDown.UseVisualStyleBackColor = True
		'
		'ImageList1
		'
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
		Me.ImageList1.Images.SetKeyName(0, "down.png")
		Me.ImageList1.Images.SetKeyName(1, "up.png")
		'
		'SpinCrestLenUp
		'
		resources.ApplyResources(Me.SpinCrestLenUp, "SpinCrestLenUp")
		Me.SpinCrestLenUp.ImageList = Me.ImageList1
		Me.SpinCrestLenUp.Name = "SpinCrestLenUp"
		Me.SpinCrestLenUp.UseVisualStyleBackColor = True
		'
		'TableLayoutPanel13
		'
		resources.ApplyResources(Me.TableLayoutPanel13, "TableLayoutPanel13")
		Me.TableLayoutPanel13.Controls.Add(Me.SpinCrestElevDown, 0, 1)
		Me.TableLayoutPanel13.Controls.Add(Me.SpinCrestElevUp, 0, 0)
		Me.TableLayoutPanel13.Name = "TableLayoutPanel13"
		'
		'SpinCrestElevDown
		'
		resources.ApplyResources(Me.SpinCrestElevDown, "SpinCrestElevDown")
		Me.SpinCrestElevDown.ImageList = Me.ImageList1
		Me.SpinCrestElevDown.Name = "SpinCrestElevDown"
		Me.SpinCrestElevDown.UseVisualStyleBackColor = True
		'
		'SpinCrestElevUp
		'
		resources.ApplyResources(Me.SpinCrestElevUp, "SpinCrestElevUp")
		Me.SpinCrestElevUp.ImageList = Me.ImageList1
		Me.SpinCrestElevUp.Name = "SpinCrestElevUp"
		Me.SpinCrestElevUp.UseVisualStyleBackColor = True
		'
		'_Label3_2
		'
		resources.ApplyResources(Me._Label3_2, "_Label3_2")
		Me._Label3_2.BackColor = System.Drawing.SystemColors.Control
		Me._Label3_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label3_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label3_2.Name = "_Label3_2"
		'
		'_Label3_3
		'
		resources.ApplyResources(Me._Label3_3, "_Label3_3")
		Me._Label3_3.BackColor = System.Drawing.SystemColors.Control
		Me._Label3_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label3_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label3_3.Name = "_Label3_3"
		'
		'CrestLen
		'
		Me.CrestLen.AcceptsReturn = True
		Me.CrestLen.BackColor = System.Drawing.SystemColors.Info
		Me.CrestLen.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.CrestLen, "CrestLen")
		Me.CrestLen.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CrestLen.Name = "CrestLen"
		Me.CrestLen.TabStop = False
		'
		'CrestEl
		'
		Me.CrestEl.AcceptsReturn = True
		Me.CrestEl.BackColor = System.Drawing.SystemColors.Info
		Me.CrestEl.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.CrestEl, "CrestEl")
		Me.CrestEl.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CrestEl.Name = "CrestEl"
		Me.CrestEl.TabStop = False
		'
		'TableLayoutPanel5
		'
		resources.ApplyResources(Me.TableLayoutPanel5, "TableLayoutPanel5")
		Me.TableLayoutPanel5.Controls.Add(Me._Label3_0, 0, 0)
		Me.TableLayoutPanel5.Controls.Add(Me._Label3_1, 0, 1)
		Me.TableLayoutPanel5.Controls.Add(Me.Dia, 1, 0)
		Me.TableLayoutPanel5.Controls.Add(Me.Invert, 1, 1)
		Me.TableLayoutPanel5.Controls.Add(Me.TableLayoutPanel6, 2, 0)
		Me.TableLayoutPanel5.Controls.Add(Me.TableLayoutPanel7, 2, 1)
		Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
		'
		'_Label3_0
		'
		resources.ApplyResources(Me._Label3_0, "_Label3_0")
		Me._Label3_0.BackColor = System.Drawing.SystemColors.Control
		Me._Label3_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label3_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label3_0.Name = "_Label3_0"
		'
		'_Label3_1
		'
		resources.ApplyResources(Me._Label3_1, "_Label3_1")
		Me._Label3_1.BackColor = System.Drawing.SystemColors.Control
		Me._Label3_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label3_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label3_1.Name = "_Label3_1"
		'
		'Dia
		'
		Me.Dia.AcceptsReturn = True
		Me.Dia.BackColor = System.Drawing.SystemColors.Info
		Me.Dia.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.Dia, "Dia")
		Me.Dia.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Dia.Name = "Dia"
		Me.Dia.TabStop = False
		'
		'Invert
		'
		Me.Invert.AcceptsReturn = True
		Me.Invert.BackColor = System.Drawing.SystemColors.Info
		Me.Invert.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.Invert, "Invert")
		Me.Invert.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Invert.Name = "Invert"
		Me.Invert.TabStop = False
		'
		'TableLayoutPanel6
		'
		resources.ApplyResources(Me.TableLayoutPanel6, "TableLayoutPanel6")
		Me.TableLayoutPanel6.Controls.Add(Me.SpinDiaUp, 0, 0)
		Me.TableLayoutPanel6.Controls.Add(Me.SpinDiaDown, 0, 1)
		Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
		'
		'SpinDiaUp
		'
		resources.ApplyResources(Me.SpinDiaUp, "SpinDiaUp")
		Me.SpinDiaUp.ImageList = Me.ImageList1
		Me.SpinDiaUp.Name = "SpinDiaUp"
		Me.SpinDiaUp.UseVisualStyleBackColor = True
		'
		'SpinDiaDown
		'
		resources.ApplyResources(Me.SpinDiaDown, "SpinDiaDown")
		Me.SpinDiaDown.ImageList = Me.ImageList1
		Me.SpinDiaDown.Name = "SpinDiaDown"
		Me.SpinDiaDown.UseVisualStyleBackColor = True
		'
		'TableLayoutPanel7
		'
		resources.ApplyResources(Me.TableLayoutPanel7, "TableLayoutPanel7")
		Me.TableLayoutPanel7.Controls.Add(Me.SPININVERTDNDOWN, 0, 1)
		Me.TableLayoutPanel7.Controls.Add(Me.SPININVERTDNUP, 0, 0)
		Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
		'
		'SPININVERTDNDOWN
		'
		resources.ApplyResources(Me.SPININVERTDNDOWN, "SPININVERTDNDOWN")
		Me.SPININVERTDNDOWN.ImageList = Me.ImageList1
		Me.SPININVERTDNDOWN.Name = "SPININVERTDNDOWN"
		Me.SPININVERTDNDOWN.UseVisualStyleBackColor = True
		'
		'SPININVERTDNUP
		'
		resources.ApplyResources(Me.SPININVERTDNUP, "SPININVERTDNUP")
		Me.SPININVERTDNUP.ImageList = Me.ImageList1
		Me.SPININVERTDNUP.Name = "SPININVERTDNUP"
		Me.SPININVERTDNUP.UseVisualStyleBackColor = True
		'
		'Slider
		'
		resources.ApplyResources(Me.Slider, "Slider")
		Me.Slider.Maximum = 100
		Me.Slider.Minimum = 1
		Me.Slider.Name = "Slider"
		Me.Slider.TickFrequency = 10
		Me.Slider.Value = 10
		'
		'TableLayoutPanel3
		'
		resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
		Me.TableLayoutPanel3.Controls.Add(Me.SliderLabelMax, 0, 0)
		Me.TableLayoutPanel3.Controls.Add(Me.SliderLabel, 0, 1)
		Me.TableLayoutPanel3.Controls.Add(Me.SliderLabelMin, 0, 2)
		Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
		'
		'SliderLabelMax
		'
		resources.ApplyResources(Me.SliderLabelMax, "SliderLabelMax")
		Me.SliderLabelMax.BackColor = System.Drawing.Color.Transparent
		Me.SliderLabelMax.Cursor = System.Windows.Forms.Cursors.Default
		Me.SliderLabelMax.ForeColor = System.Drawing.Color.Black
		Me.SliderLabelMax.Name = "SliderLabelMax"
		'
		'SliderLabel
		'
		resources.ApplyResources(Me.SliderLabel, "SliderLabel")
		Me.SliderLabel.BackColor = System.Drawing.Color.Transparent
		Me.SliderLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.SliderLabel.ForeColor = System.Drawing.Color.Black
		Me.SliderLabel.Name = "SliderLabel"
		'
		'SliderLabelMin
		'
		resources.ApplyResources(Me.SliderLabelMin, "SliderLabelMin")
		Me.SliderLabelMin.BackColor = System.Drawing.Color.Transparent
		Me.SliderLabelMin.Cursor = System.Windows.Forms.Cursors.Default
		Me.SliderLabelMin.ForeColor = System.Drawing.Color.Black
		Me.SliderLabelMin.Name = "SliderLabelMin"
		'
		'TableLayoutPanel14
		'
		resources.ApplyResources(Me.TableLayoutPanel14, "TableLayoutPanel14")
		Me.TableLayoutPanel14.Controls.Add(Me.AutoRoute, 0, 4)
		Me.TableLayoutPanel14.Controls.Add(Me.ProgressBar, 0, 0)
		Me.TableLayoutPanel14.Controls.Add(Me.RouteBut, 0, 3)
		Me.TableLayoutPanel14.Controls.Add(Me.AutoRefreshCheck, 0, 2)
		Me.TableLayoutPanel14.Controls.Add(Me.UpdateBut, 0, 1)
		Me.TableLayoutPanel14.Name = "TableLayoutPanel14"
		'
		'ProgressBar
		'
		resources.ApplyResources(Me.ProgressBar, "ProgressBar")
		Me.ProgressBar.Name = "ProgressBar"
		'
		'RtGrid
		'
		Me.RtGrid.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.None
		Me.RtGrid.AutoSearchDelay = 2.0R
		resources.ApplyResources(Me.RtGrid, "RtGrid")
		Me.RtGrid.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.None
		Me.RtGrid.ExtendLastCol = True
		Me.RtGrid.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.RtGrid.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
		Me.RtGrid.Name = "RtGrid"
		Me.RtGrid.NodeClosedPicture = Nothing
		Me.RtGrid.NodeOpenPicture = Nothing
		Me.RtGrid.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.None
		Me.RtGrid.OutlineCol = 0
		Me.RtGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.RtGrid.SheetBorder = System.Drawing.SystemColors.WindowFrame
		Me.RtGrid.StyleInfo = resources.GetString("RtGrid.StyleInfo")
		Me.RtGrid.Tree.Column = 0
		Me.RtGrid.Tree.LineColor = System.Drawing.SystemColors.ControlDark
		Me.RtGrid.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
		Me.RtGrid.TreeColor = System.Drawing.SystemColors.ControlDark
		'
		'TPic
		'
		Me.TPic.BackColor = System.Drawing.Color.White
		Me.TPic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.TPic.Controls.Add(Me._Label1_4)
		Me.TPic.Controls.Add(Me.SCROLLX)
		Me.TPic.Controls.Add(Me.SCROLLY)
		Me.TPic.CurrentX = 0.0!
		Me.TPic.CurrentY = 0.0!
		Me.TPic.Cursor = System.Windows.Forms.Cursors.Default
		Me.TPic.DrawMode = 0
		Me.TPic.DrawStyle = 0
		Me.TPic.DrawWidth = 1
		Me.TPic.FillColor = 0
		Me.TPic.FillStyle = 1
		Me.TPic.FontBold = False
		Me.TPic.FontItalic = False
		Me.TPic.FontName = "Arial"
		Me.TPic.FontSize = 8.25!
		Me.TPic.FontStrikethru = False
		Me.TPic.FontTransparent = True
		Me.TPic.FontUnderline = False
		resources.ApplyResources(Me.TPic, "TPic")
		Me.TPic.Name = "TPic"
		Me.TPic.NetForeColor = System.Drawing.Color.Black
		Me.TPic.ScaleHeight = 720.0!
		Me.TPic.ScaleLeft = 0.0!
		Me.TPic.ScaleMode = 0
		Me.TPic.ScaleTop = 0.0!
		Me.TPic.ScaleWidth = 1440.0!
		Me.TPic.TabStop = False
		'
		'_Label1_4
		'
		Me._Label1_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me._Label1_4.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me._Label1_4, "_Label1_4")
		Me._Label1_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._Label1_4.Name = "_Label1_4"
		'
		'SCROLLX
		'
		resources.ApplyResources(Me.SCROLLX, "SCROLLX")
		Me.SCROLLX.Name = "SCROLLX"
		'
		'SCROLLY
		'
		resources.ApplyResources(Me.SCROLLY, "SCROLLY")
		Me.SCROLLY.Name = "SCROLLY"
		'
		'FrameTools
		'
		Me.FrameTools.Controls.Add(Me.PToolsGrid)
		Me.FrameTools.Controls.Add(Me.TableLayoutPanel16)
		Me.FrameTools.Controls.Add(Me.PToolsComputeBut)
		Me.FrameTools.Controls.Add(Me._Label1_3)
		Me.FrameTools.Controls.Add(Me._Label1_2)
		resources.ApplyResources(Me.FrameTools, "FrameTools")
		Me.FrameTools.ForeColor = System.Drawing.Color.Navy
		Me.FrameTools.Name = "FrameTools"
		Me.FrameTools.TabStop = False
		'
		'PToolsGrid
		'
		Me.PToolsGrid.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.None
		Me.PToolsGrid.AutoSearchDelay = 2.0R
		resources.ApplyResources(Me.PToolsGrid, "PToolsGrid")
		Me.PToolsGrid.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.None
		Me.PToolsGrid.ExtendLastCol = True
		Me.PToolsGrid.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.PToolsGrid.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
		Me.PToolsGrid.Name = "PToolsGrid"
		Me.PToolsGrid.NodeClosedPicture = Nothing
		Me.PToolsGrid.NodeOpenPicture = Nothing
		Me.PToolsGrid.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.None
		Me.PToolsGrid.OutlineCol = 0
		Me.PToolsGrid.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.PToolsGrid.SheetBorder = System.Drawing.SystemColors.WindowFrame
		Me.PToolsGrid.StyleInfo = resources.GetString("PToolsGrid.StyleInfo")
		Me.PToolsGrid.Tree.Column = 0
		Me.PToolsGrid.Tree.LineColor = System.Drawing.SystemColors.ControlDark
		Me.PToolsGrid.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
		Me.PToolsGrid.TreeColor = System.Drawing.SystemColors.ControlDark
		'
		'TableLayoutPanel16
		'
		resources.ApplyResources(Me.TableLayoutPanel16, "TableLayoutPanel16")
		Me.TableLayoutPanel16.Controls.Add(Me.INFLOWHYD, 1, 0)
		Me.TableLayoutPanel16.Controls.Add(Me._Label1_0, 0, 0)
		Me.TableLayoutPanel16.Name = "TableLayoutPanel16"
		'
		'INFLOWHYD
		'
		Me.INFLOWHYD.BackColor = System.Drawing.Color.White
		Me.INFLOWHYD.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.INFLOWHYD, "INFLOWHYD")
		Me.INFLOWHYD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.INFLOWHYD.ForeColor = System.Drawing.Color.Black
		Me.INFLOWHYD.Name = "INFLOWHYD"
		'
		'_Label1_0
		'
		resources.ApplyResources(Me._Label1_0, "_Label1_0")
		Me._Label1_0.BackColor = System.Drawing.Color.Transparent
		Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label1_0.Name = "_Label1_0"
		'
		'PToolsComputeBut
		'
		Me.PToolsComputeBut.BackColor = System.Drawing.SystemColors.Control
		Me.PToolsComputeBut.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.PToolsComputeBut, "PToolsComputeBut")
		Me.PToolsComputeBut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.PToolsComputeBut.Name = "PToolsComputeBut"
		Me.PToolsComputeBut.UseVisualStyleBackColor = False
		'
		'_Label1_3
		'
		Me._Label1_3.BackColor = System.Drawing.Color.Transparent
		Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me._Label1_3, "_Label1_3")
		Me._Label1_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label1_3.Name = "_Label1_3"
		'
		'_Label1_2
		'
		resources.ApplyResources(Me._Label1_2, "_Label1_2")
		Me._Label1_2.BackColor = System.Drawing.Color.Transparent
		Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label1_2.Name = "_Label1_2"
		'
		'_SSTab1_TabPage3
		'
		Me._SSTab1_TabPage3.Controls.Add(Me.TableLayoutPanel4)
		resources.ApplyResources(Me._SSTab1_TabPage3, "_SSTab1_TabPage3")
		Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
		'
		'TableLayoutPanel4
		'
		resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
		Me.TableLayoutPanel4.Controls.Add(Me.Pic, 0, 1)
		Me.TableLayoutPanel4.Controls.Add(Me.GraphPanel, 0, 0)
		Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
		'
		'Pic
		'
		resources.ApplyResources(Me.Pic, "Pic")
		Me.Pic.BackColor = System.Drawing.Color.White
		Me.Pic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Pic.CurrentX = 0.0!
		Me.Pic.CurrentY = 0.0!
		Me.Pic.Cursor = System.Windows.Forms.Cursors.Default
		Me.Pic.DrawMode = 0
		Me.Pic.DrawStyle = 0
		Me.Pic.DrawWidth = 1
		Me.Pic.FillColor = 0
		Me.Pic.FillStyle = 1
		Me.Pic.FontBold = False
		Me.Pic.FontItalic = False
		Me.Pic.FontName = "Arial"
		Me.Pic.FontSize = 8.25!
		Me.Pic.FontStrikethru = False
		Me.Pic.FontTransparent = True
		Me.Pic.FontUnderline = False
		Me.Pic.Name = "Pic"
		Me.Pic.NetForeColor = System.Drawing.Color.Black
		Me.Pic.ScaleHeight = 520.0!
		Me.Pic.ScaleLeft = 0.0!
		Me.Pic.ScaleMode = 0
		Me.Pic.ScaleTop = 0.0!
		Me.Pic.ScaleWidth = 1440.0!
		Me.Pic.TabStop = False
		'
		'GraphPanel
		'
		Me.GraphPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.GraphPanel.Controls.Add(Me.FlowLayoutPanel1)
		resources.ApplyResources(Me.GraphPanel, "GraphPanel")
		Me.GraphPanel.Name = "GraphPanel"
		'
		'FlowLayoutPanel1
		'
		Me.FlowLayoutPanel1.Controls.Add(Me._GraphsOptionButs_0)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_0)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_11)
		Me.FlowLayoutPanel1.Controls.Add(Me._Label2_0)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_1)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_2)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_3)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_4)
		Me.FlowLayoutPanel1.Controls.Add(Me._Label2_1)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_5)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_6)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_7)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_8)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_9)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_10)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_12)
		Me.FlowLayoutPanel1.Controls.Add(Me._Structures_13)
		resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
		Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
		'
		'_GraphsOptionButs_0
		'
		resources.ApplyResources(Me._GraphsOptionButs_0, "_GraphsOptionButs_0")
		Me._GraphsOptionButs_0.Name = "_GraphsOptionButs_0"
		Me._GraphsOptionButs_0.Tag = "0"
		'
		'_Structures_0
		'
		resources.ApplyResources(Me._Structures_0, "_Structures_0")
		Me._Structures_0.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_0.Checked = True
		Me._Structures_0.CheckState = System.Windows.Forms.CheckState.Checked
		Me._Structures_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_0.Name = "_Structures_0"
		Me._Structures_0.UseVisualStyleBackColor = False
		'
		'_Structures_11
		'
		resources.ApplyResources(Me._Structures_11, "_Structures_11")
		Me._Structures_11.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_11.Name = "_Structures_11"
		Me._Structures_11.UseVisualStyleBackColor = False
		'
		'_Label2_0
		'
		resources.ApplyResources(Me._Label2_0, "_Label2_0")
		Me._Label2_0.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_0.Name = "_Label2_0"
		'
		'_Structures_1
		'
		resources.ApplyResources(Me._Structures_1, "_Structures_1")
		Me._Structures_1.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_1.Name = "_Structures_1"
		Me._Structures_1.UseVisualStyleBackColor = False
		'
		'_Structures_2
		'
		resources.ApplyResources(Me._Structures_2, "_Structures_2")
		Me._Structures_2.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_2.Name = "_Structures_2"
		Me._Structures_2.UseVisualStyleBackColor = False
		'
		'_Structures_3
		'
		resources.ApplyResources(Me._Structures_3, "_Structures_3")
		Me._Structures_3.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_3.Name = "_Structures_3"
		Me._Structures_3.UseVisualStyleBackColor = False
		'
		'_Structures_4
		'
		resources.ApplyResources(Me._Structures_4, "_Structures_4")
		Me._Structures_4.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_4.Name = "_Structures_4"
		Me._Structures_4.UseVisualStyleBackColor = False
		'
		'_Label2_1
		'
		resources.ApplyResources(Me._Label2_1, "_Label2_1")
		Me._Label2_1.BackColor = System.Drawing.SystemColors.Control
		Me._Label2_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label2_1.Name = "_Label2_1"
		'
		'_Structures_5
		'
		resources.ApplyResources(Me._Structures_5, "_Structures_5")
		Me._Structures_5.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_5.Name = "_Structures_5"
		Me._Structures_5.UseVisualStyleBackColor = False
		'
		'_Structures_6
		'
		resources.ApplyResources(Me._Structures_6, "_Structures_6")
		Me._Structures_6.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_6.Name = "_Structures_6"
		Me._Structures_6.UseVisualStyleBackColor = False
		'
		'_Structures_7
		'
		resources.ApplyResources(Me._Structures_7, "_Structures_7")
		Me._Structures_7.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_7.Name = "_Structures_7"
		Me._Structures_7.UseVisualStyleBackColor = False
		'
		'_Structures_8
		'
		resources.ApplyResources(Me._Structures_8, "_Structures_8")
		Me._Structures_8.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_8.Name = "_Structures_8"
		Me._Structures_8.UseVisualStyleBackColor = False
		'
		'_Structures_9
		'
		resources.ApplyResources(Me._Structures_9, "_Structures_9")
		Me._Structures_9.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_9.Name = "_Structures_9"
		Me._Structures_9.UseVisualStyleBackColor = False
		'
		'_Structures_10
		'
		resources.ApplyResources(Me._Structures_10, "_Structures_10")
		Me._Structures_10.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_10.Name = "_Structures_10"
		Me._Structures_10.UseVisualStyleBackColor = False
		'
		'_Structures_12
		'
		resources.ApplyResources(Me._Structures_12, "_Structures_12")
		Me._Structures_12.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_12.Name = "_Structures_12"
		Me._Structures_12.UseVisualStyleBackColor = False
		'
		'_Structures_13
		'
		resources.ApplyResources(Me._Structures_13, "_Structures_13")
		Me._Structures_13.BackColor = System.Drawing.SystemColors.Control
		Me._Structures_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._Structures_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Structures_13.Name = "_Structures_13"
		Me._Structures_13.UseVisualStyleBackColor = False
		'
		'_SSTab1_TabPage4
		'
		Me._SSTab1_TabPage4.Controls.Add(Me.FlexGrid)
		Me._SSTab1_TabPage4.Controls.Add(Me.Notes)
		Me._SSTab1_TabPage4.Controls.Add(Me.SCALEPANEL)
		resources.ApplyResources(Me._SSTab1_TabPage4, "_SSTab1_TabPage4")
		Me._SSTab1_TabPage4.Name = "_SSTab1_TabPage4"
		'
		'FlexGrid
		'
		Me.FlexGrid.AutoSearchDelay = 2.0R
		resources.ApplyResources(Me.FlexGrid, "FlexGrid")
		Me.FlexGrid.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.Move
		Me.FlexGrid.ExtendLastCol = True
		Me.FlexGrid.GridColorFixed = System.Drawing.SystemColors.ControlDark
		Me.FlexGrid.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
		Me.FlexGrid.Name = "FlexGrid"
		Me.FlexGrid.NodeClosedPicture = Nothing
		Me.FlexGrid.NodeOpenPicture = Nothing
		Me.FlexGrid.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.None
		Me.FlexGrid.OutlineCol = 0
		Me.FlexGrid.SheetBorder = System.Drawing.SystemColors.WindowFrame
		Me.FlexGrid.StyleInfo = resources.GetString("FlexGrid.StyleInfo")
		Me.FlexGrid.Tree.Column = 0
		Me.FlexGrid.Tree.LineColor = System.Drawing.SystemColors.ControlDark
		Me.FlexGrid.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
		Me.FlexGrid.TreeColor = System.Drawing.SystemColors.ControlDark
		'
		'Notes
		'
		resources.ApplyResources(Me.Notes, "Notes")
		Me.Notes.BackColor = System.Drawing.SystemColors.Control
		Me.Notes.Cursor = System.Windows.Forms.Cursors.Default
		Me.Notes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Notes.Name = "Notes"
		'
		'SCALEPANEL
		'
		resources.ApplyResources(Me.SCALEPANEL, "SCALEPANEL")
		Me.SCALEPANEL.Controls.Add(Me.ZOOMBUT)
		Me.SCALEPANEL.Controls.Add(Me.ZOOMOUTBUT)
		Me.SCALEPANEL.Name = "SCALEPANEL"
		'
		'TOPPANEL
		'
		Me.TOPPANEL.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.TOPPANEL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TOPPANEL.Controls.Add(Me.HELPBUT)
		Me.TOPPANEL.Controls.Add(Me.PRINTBUT)
		Me.TOPPANEL.Controls.Add(Me.EXPORTBUT)
		Me.TOPPANEL.Controls.Add(Me.EXITBUT)
		resources.ApplyResources(Me.TOPPANEL, "TOPPANEL")
		Me.TOPPANEL.Name = "TOPPANEL"
		'
		'HELPBUT
		'
		Me.HELPBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
		Me.HELPBUT.FlatAppearance.BorderSize = 0
		resources.ApplyResources(Me.HELPBUT, "HELPBUT")
		Me.HELPBUT.Name = "HELPBUT"
		'
		'EXPORTBUT
		'
		Me.EXPORTBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
		Me.EXPORTBUT.FlatAppearance.BorderSize = 0
		resources.ApplyResources(Me.EXPORTBUT, "EXPORTBUT")
		Me.EXPORTBUT.Name = "EXPORTBUT"
		'
		'CMDialog1Save
		'
		resources.ApplyResources(Me.CMDialog1Save, "CMDialog1Save")
		'
		'PondForm
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.ControlDark
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.TOPPANEL)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.ForeColor = System.Drawing.Color.Black
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "PondForm"
		Me.ShowInTaskbar = False
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me.TableLayoutPanel21.ResumeLayout(False)
		Me.TableLayoutPanel21.PerformLayout()
		Me.TableLayoutPanel17.ResumeLayout(False)
		Me.TableLayoutPanel18.ResumeLayout(False)
		Me.TableLayoutPanel10.ResumeLayout(False)
		CType(Me.GridIn, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TableLayoutPanel19.ResumeLayout(False)
		Me.TableLayoutPanel20.ResumeLayout(False)
		Me.TableLayoutPanel20.PerformLayout()
		CType(Me.GridOut, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		CType(Me.GridResults, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FrameCulv.ResumeLayout(False)
		CType(Me.GridCulv, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FrameWeir.ResumeLayout(False)
		CType(Me.GridWeir, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FrameExfil.ResumeLayout(False)
		CType(Me.GridExfil, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FrameTw.ResumeLayout(False)
		CType(Me.GridTw, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage2.ResumeLayout(False)
		Me.PondToolsFrame.ResumeLayout(False)
		Me.ToolsPanel.ResumeLayout(False)
		Me.TableLayoutPanel15.ResumeLayout(False)
		Me.FlowLayoutPanel2.ResumeLayout(False)
		Me.FlowLayoutPanel2.PerformLayout()
		Me.SSPanel1.ResumeLayout(False)
		Me.TableLayoutPanel2.ResumeLayout(False)
		Me.TableLayoutPanel2.PerformLayout()
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.TableLayoutPanel9.ResumeLayout(False)
		Me.TableLayoutPanel9.PerformLayout()
		Me.TableLayoutPanel8.ResumeLayout(False)
		Me.TableLayoutPanel8.PerformLayout()
		Me.TableLayoutPanel11.ResumeLayout(False)
		Me.TableLayoutPanel11.PerformLayout()
		Me.TableLayoutPanel12.ResumeLayout(False)
		Me.TableLayoutPanel13.ResumeLayout(False)
		Me.TableLayoutPanel5.ResumeLayout(False)
		Me.TableLayoutPanel5.PerformLayout()
		Me.TableLayoutPanel6.ResumeLayout(False)
		Me.TableLayoutPanel7.ResumeLayout(False)
		CType(Me.Slider, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TableLayoutPanel3.ResumeLayout(False)
		Me.TableLayoutPanel3.PerformLayout()
		Me.TableLayoutPanel14.ResumeLayout(False)
		CType(Me.RtGrid, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.TPic, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TPic.ResumeLayout(False)
		Me.FrameTools.ResumeLayout(False)
		Me.FrameTools.PerformLayout()
		CType(Me.PToolsGrid, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TableLayoutPanel16.ResumeLayout(False)
		Me.TableLayoutPanel16.PerformLayout()
		Me._SSTab1_TabPage3.ResumeLayout(False)
		Me.TableLayoutPanel4.ResumeLayout(False)
		CType(Me.Pic, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GraphPanel.ResumeLayout(False)
		Me.FlowLayoutPanel1.ResumeLayout(False)
		Me.FlowLayoutPanel1.PerformLayout()
		Me._SSTab1_TabPage4.ResumeLayout(False)
		Me._SSTab1_TabPage4.PerformLayout()
		CType(Me.FlexGrid, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SCALEPANEL.ResumeLayout(False)
		Me.TOPPANEL.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
