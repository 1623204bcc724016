Partial Friend Class HYDPLOT
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HYDPLOT))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ResetBut = New System.Windows.Forms.Button
        Me.XMAXUPBUT = New System.Windows.Forms.Button
        Me.XMAXDNBUT = New System.Windows.Forms.Button
        Me.XMINUPBUT = New System.Windows.Forms.Button
        Me.XMINDNBUT = New System.Windows.Forms.Button
        Me.QVSTBUT = New System.Windows.Forms.RadioButton
        Me.EXITBUT = New System.Windows.Forms.Button
        Me.PRINTBUT = New System.Windows.Forms.Button
        Me.EXPORTBUT = New System.Windows.Forms.Button
        Me.ELVSTBUT = New System.Windows.Forms.RadioButton
        Me.RAIN = New System.Windows.Forms.RadioButton
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.AllCheck = New System.Windows.Forms.CheckBox
        Me.Pic = New HydroPictureBox
        Me._Frequency_7 = New System.Windows.Forms.RadioButton
        Me._Frequency_6 = New System.Windows.Forms.RadioButton
        Me._Frequency_5 = New System.Windows.Forms.RadioButton
        Me._Frequency_4 = New System.Windows.Forms.RadioButton
        Me._Frequency_3 = New System.Windows.Forms.RadioButton
        Me._Frequency_2 = New System.Windows.Forms.RadioButton
        Me._Frequency_1 = New System.Windows.Forms.RadioButton
        Me._Frequency_0 = New System.Windows.Forms.RadioButton
        Me.RainStyleBut = New System.Windows.Forms.Button
        Me.TimeUnitBut = New System.Windows.Forms.Button
        Me.FILNAM = New System.Windows.Forms.Label
        Me.VOLUME = New System.Windows.Forms.Label
        Me.TPEAK = New System.Windows.Forms.Label
        Me.QPEAK = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.MNUFile = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUExport = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUExportPlot = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUExportCSV = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUBar = New System.Windows.Forms.ToolStripSeparator
        Me.MNUExit = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUGraph = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUGraphHydro = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUGraphElvsT = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUGraphHyeto = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUGraphIncr = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUGraphCum = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUOptionsVol = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUOptionsReqStor = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUOptionsDetentionTime = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUOptionsUpper = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUExfilOn = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUOptionsTime = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUOptionsTimeMin = New System.Windows.Forms.ToolStripMenuItem
        Me.MNUOptionsTimeHrs = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel14 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.TableLayoutPanel15 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.Grid = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel
        Me.TableLayoutPanel13 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel12 = New System.Windows.Forms.TableLayoutPanel
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainMenu1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel14.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TableLayoutPanel15.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel13.SuspendLayout()
        Me.TableLayoutPanel12.SuspendLayout()
        Me.SuspendLayout()
        '
        'ResetBut
        '
        Me.ResetBut.BackColor = System.Drawing.SystemColors.Control
        Me.ResetBut.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.ResetBut, "ResetBut")
        Me.ResetBut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ResetBut.Name = "ResetBut"
        Me.ResetBut.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ResetBut, resources.GetString("ResetBut.ToolTip"))
        Me.ResetBut.UseVisualStyleBackColor = False
        '
        'XMAXUPBUT
        '
        Me.XMAXUPBUT.BackColor = System.Drawing.SystemColors.Control
        Me.XMAXUPBUT.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.XMAXUPBUT, "XMAXUPBUT")
        Me.XMAXUPBUT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.XMAXUPBUT.Name = "XMAXUPBUT"
        Me.ToolTip1.SetToolTip(Me.XMAXUPBUT, resources.GetString("XMAXUPBUT.ToolTip"))
        Me.XMAXUPBUT.UseVisualStyleBackColor = False
        '
        'XMAXDNBUT
        '
        resources.ApplyResources(Me.XMAXDNBUT, "XMAXDNBUT")
        Me.XMAXDNBUT.BackColor = System.Drawing.SystemColors.Control
        Me.XMAXDNBUT.Cursor = System.Windows.Forms.Cursors.Default
        Me.XMAXDNBUT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.XMAXDNBUT.Name = "XMAXDNBUT"
        Me.ToolTip1.SetToolTip(Me.XMAXDNBUT, resources.GetString("XMAXDNBUT.ToolTip"))
        Me.XMAXDNBUT.UseVisualStyleBackColor = False
        '
        'XMINUPBUT
        '
        Me.XMINUPBUT.BackColor = System.Drawing.SystemColors.Control
        Me.XMINUPBUT.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.XMINUPBUT, "XMINUPBUT")
        Me.XMINUPBUT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.XMINUPBUT.Name = "XMINUPBUT"
        Me.ToolTip1.SetToolTip(Me.XMINUPBUT, resources.GetString("XMINUPBUT.ToolTip"))
        Me.XMINUPBUT.UseVisualStyleBackColor = False
        '
        'XMINDNBUT
        '
        Me.XMINDNBUT.BackColor = System.Drawing.SystemColors.Control
        Me.XMINDNBUT.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.XMINDNBUT, "XMINDNBUT")
        Me.XMINDNBUT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.XMINDNBUT.Name = "XMINDNBUT"
        Me.ToolTip1.SetToolTip(Me.XMINDNBUT, resources.GetString("XMINDNBUT.ToolTip"))
        Me.XMINDNBUT.UseVisualStyleBackColor = False
        '
        'QVSTBUT
        '
        resources.ApplyResources(Me.QVSTBUT, "QVSTBUT")
        Me.QVSTBUT.Checked = True
        Me.QVSTBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.QVSTBUT.FlatAppearance.BorderSize = 0
        Me.QVSTBUT.Name = "QVSTBUT"
        Me.QVSTBUT.TabStop = True
        Me.ToolTip1.SetToolTip(Me.QVSTBUT, resources.GetString("QVSTBUT.ToolTip"))
        '
        'EXITBUT
        '
        resources.ApplyResources(Me.EXITBUT, "EXITBUT")
        Me.EXITBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.EXITBUT.FlatAppearance.BorderSize = 0
        Me.EXITBUT.Name = "EXITBUT"
        Me.ToolTip1.SetToolTip(Me.EXITBUT, resources.GetString("EXITBUT.ToolTip"))
        '
        'PRINTBUT
        '
        resources.ApplyResources(Me.PRINTBUT, "PRINTBUT")
        Me.PRINTBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.PRINTBUT.FlatAppearance.BorderSize = 0
        Me.PRINTBUT.Name = "PRINTBUT"
        Me.ToolTip1.SetToolTip(Me.PRINTBUT, resources.GetString("PRINTBUT.ToolTip"))
        '
        'EXPORTBUT
        '
        resources.ApplyResources(Me.EXPORTBUT, "EXPORTBUT")
        Me.EXPORTBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.EXPORTBUT.FlatAppearance.BorderSize = 0
        Me.EXPORTBUT.Name = "EXPORTBUT"
        Me.ToolTip1.SetToolTip(Me.EXPORTBUT, resources.GetString("EXPORTBUT.ToolTip"))
        '
        'ELVSTBUT
        '
        resources.ApplyResources(Me.ELVSTBUT, "ELVSTBUT")
        Me.ELVSTBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.ELVSTBUT.FlatAppearance.BorderSize = 0
        Me.ELVSTBUT.Name = "ELVSTBUT"
        Me.ToolTip1.SetToolTip(Me.ELVSTBUT, resources.GetString("ELVSTBUT.ToolTip"))
        '
        'RAIN
        '
        resources.ApplyResources(Me.RAIN, "RAIN")
        Me.RAIN.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.RAIN.FlatAppearance.BorderSize = 0
        Me.RAIN.Name = "RAIN"
        Me.ToolTip1.SetToolTip(Me.RAIN, resources.GetString("RAIN.ToolTip"))
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Name = "Button1"
        Me.Button1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button1, resources.GetString("Button1.ToolTip"))
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button2.Name = "Button2"
        Me.ToolTip1.SetToolTip(Me.Button2, resources.GetString("Button2.ToolTip"))
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button3.Name = "Button3"
        Me.ToolTip1.SetToolTip(Me.Button3, resources.GetString("Button3.ToolTip"))
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.SystemColors.Control
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button4.Name = "Button4"
        Me.ToolTip1.SetToolTip(Me.Button4, resources.GetString("Button4.ToolTip"))
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.BackColor = System.Drawing.SystemColors.Control
        Me.Button5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button5.Name = "Button5"
        Me.ToolTip1.SetToolTip(Me.Button5, resources.GetString("Button5.ToolTip"))
        Me.Button5.UseVisualStyleBackColor = False
        '
        'AllCheck
        '
        resources.ApplyResources(Me.AllCheck, "AllCheck")
        Me.AllCheck.BackColor = System.Drawing.SystemColors.Control
        Me.AllCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.AllCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AllCheck.Name = "AllCheck"
        Me.AllCheck.UseVisualStyleBackColor = False
        '
        'Pic
        '
        Me.Pic.BackColor = System.Drawing.Color.White
        Me.Pic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pic.CurrentX = 0.0!
        Me.Pic.CurrentY = 0.0!
        Me.Pic.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Pic, "Pic")
        Me.Pic.DrawMode = Global.Hydrographs.SetupConstants.PenModeConstants.vbCopyPen
        Me.Pic.DrawStyle = Global.Hydrographs.SetupConstants.DrawStyleConstants.vbSolid
        Me.Pic.DrawWidth = 1
        Me.Pic.FillColor = Global.Hydrographs.SetupConstants.FillColorConstants.vbBlack
        Me.Pic.FillStyle = Global.Hydrographs.SetupConstants.FillStyleConstants.vbFSTransparent
        Me.Pic.FontBold = False
        Me.Pic.FontItalic = False
        Me.Pic.FontName = "Arial"
        Me.Pic.FontSize = 8.25!
        Me.Pic.FontStrikethru = False
        Me.Pic.FontTransparent = True
        Me.Pic.FontUnderline = False
        Me.Pic.Name = "Pic"
        Me.Pic.NetForeColor = System.Drawing.Color.Black
        Me.Pic.ScaleHeight = 720.0!
        Me.Pic.ScaleLeft = 0.0!
        Me.Pic.ScaleMode = 0
        Me.Pic.ScaleTop = 0.0!
        Me.Pic.ScaleWidth = 1440.0!
        Me.Pic.TabStop = False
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
        '_Frequency_6
        '
        resources.ApplyResources(Me._Frequency_6, "_Frequency_6")
        Me._Frequency_6.BackColor = System.Drawing.SystemColors.Control
        Me._Frequency_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._Frequency_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frequency_6.Name = "_Frequency_6"
        Me._Frequency_6.UseVisualStyleBackColor = False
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
        '_Frequency_4
        '
        resources.ApplyResources(Me._Frequency_4, "_Frequency_4")
        Me._Frequency_4.BackColor = System.Drawing.SystemColors.Control
        Me._Frequency_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Frequency_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frequency_4.Name = "_Frequency_4"
        Me._Frequency_4.UseVisualStyleBackColor = False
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
        '_Frequency_2
        '
        resources.ApplyResources(Me._Frequency_2, "_Frequency_2")
        Me._Frequency_2.BackColor = System.Drawing.SystemColors.Control
        Me._Frequency_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Frequency_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frequency_2.Name = "_Frequency_2"
        Me._Frequency_2.UseVisualStyleBackColor = False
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
        '_Frequency_0
        '
        resources.ApplyResources(Me._Frequency_0, "_Frequency_0")
        Me._Frequency_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frequency_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Frequency_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frequency_0.Name = "_Frequency_0"
        Me._Frequency_0.UseVisualStyleBackColor = False
        '
        'RainStyleBut
        '
        Me.RainStyleBut.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.RainStyleBut.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.RainStyleBut, "RainStyleBut")
        Me.RainStyleBut.Name = "RainStyleBut"
        '
        'TimeUnitBut
        '
        resources.ApplyResources(Me.TimeUnitBut, "TimeUnitBut")
        Me.TimeUnitBut.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.TimeUnitBut.FlatAppearance.BorderSize = 0
        Me.TimeUnitBut.Name = "TimeUnitBut"
        '
        'FILNAM
        '
        resources.ApplyResources(Me.FILNAM, "FILNAM")
        Me.FILNAM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FILNAM.Name = "FILNAM"
        '
        'VOLUME
        '
        Me.VOLUME.BackColor = System.Drawing.SystemColors.Info
        Me.VOLUME.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.VOLUME, "VOLUME")
        Me.VOLUME.Name = "VOLUME"
        '
        'TPEAK
        '
        Me.TPEAK.BackColor = System.Drawing.SystemColors.Info
        Me.TPEAK.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TPEAK, "TPEAK")
        Me.TPEAK.Name = "TPEAK"
        '
        'QPEAK
        '
        Me.QPEAK.BackColor = System.Drawing.SystemColors.Info
        Me.QPEAK.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.QPEAK, "QPEAK")
        Me.QPEAK.Name = "QPEAK"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Name = "Label1"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Name = "Label4"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label6.Name = "Label6"
        '
        'CMDialog1Save
        '
        resources.ApplyResources(Me.CMDialog1Save, "CMDialog1Save")
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUFile, Me.MNUGraph, Me.MNUOptions})
        resources.ApplyResources(Me.MainMenu1, "MainMenu1")
        Me.MainMenu1.Name = "MainMenu1"
        '
        'MNUFile
        '
        Me.MNUFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUExport, Me.MNUPrint, Me.MNUBar, Me.MNUExit})
        Me.MNUFile.Name = "MNUFile"
        resources.ApplyResources(Me.MNUFile, "MNUFile")
        '
        'MNUExport
        '
        Me.MNUExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUExportPlot, Me.MNUExportCSV})
        Me.MNUExport.Name = "MNUExport"
        resources.ApplyResources(Me.MNUExport, "MNUExport")
        '
        'MNUExportPlot
        '
        Me.MNUExportPlot.Name = "MNUExportPlot"
        resources.ApplyResources(Me.MNUExportPlot, "MNUExportPlot")
        '
        'MNUExportCSV
        '
        Me.MNUExportCSV.Name = "MNUExportCSV"
        resources.ApplyResources(Me.MNUExportCSV, "MNUExportCSV")
        '
        'MNUPrint
        '
        Me.MNUPrint.Name = "MNUPrint"
        resources.ApplyResources(Me.MNUPrint, "MNUPrint")
        '
        'MNUBar
        '
        Me.MNUBar.Name = "MNUBar"
        resources.ApplyResources(Me.MNUBar, "MNUBar")
        '
        'MNUExit
        '
        Me.MNUExit.Name = "MNUExit"
        resources.ApplyResources(Me.MNUExit, "MNUExit")
        '
        'MNUGraph
        '
        Me.MNUGraph.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUGraphHydro, Me.MNUGraphElvsT, Me.MNUGraphHyeto})
        Me.MNUGraph.Name = "MNUGraph"
        resources.ApplyResources(Me.MNUGraph, "MNUGraph")
        '
        'MNUGraphHydro
        '
        Me.MNUGraphHydro.Name = "MNUGraphHydro"
        resources.ApplyResources(Me.MNUGraphHydro, "MNUGraphHydro")
        '
        'MNUGraphElvsT
        '
        Me.MNUGraphElvsT.Name = "MNUGraphElvsT"
        resources.ApplyResources(Me.MNUGraphElvsT, "MNUGraphElvsT")
        '
        'MNUGraphHyeto
        '
        Me.MNUGraphHyeto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUGraphIncr, Me.MNUGraphCum})
        Me.MNUGraphHyeto.Name = "MNUGraphHyeto"
        resources.ApplyResources(Me.MNUGraphHyeto, "MNUGraphHyeto")
        '
        'MNUGraphIncr
        '
        Me.MNUGraphIncr.Name = "MNUGraphIncr"
        resources.ApplyResources(Me.MNUGraphIncr, "MNUGraphIncr")
        '
        'MNUGraphCum
        '
        Me.MNUGraphCum.Name = "MNUGraphCum"
        resources.ApplyResources(Me.MNUGraphCum, "MNUGraphCum")
        '
        'MNUOptions
        '
        Me.MNUOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUOptionsVol, Me.MNUOptionsReqStor, Me.MNUOptionsDetentionTime, Me.MNUOptionsUpper, Me.MNUExfilOn, Me.MNUOptionsTime})
        Me.MNUOptions.Name = "MNUOptions"
        resources.ApplyResources(Me.MNUOptions, "MNUOptions")
        '
        'MNUOptionsVol
        '
        Me.MNUOptionsVol.Name = "MNUOptionsVol"
        resources.ApplyResources(Me.MNUOptionsVol, "MNUOptionsVol")
        '
        'MNUOptionsReqStor
        '
        Me.MNUOptionsReqStor.Checked = True
        Me.MNUOptionsReqStor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MNUOptionsReqStor.Name = "MNUOptionsReqStor"
        resources.ApplyResources(Me.MNUOptionsReqStor, "MNUOptionsReqStor")
        '
        'MNUOptionsDetentionTime
        '
        Me.MNUOptionsDetentionTime.Name = "MNUOptionsDetentionTime"
        resources.ApplyResources(Me.MNUOptionsDetentionTime, "MNUOptionsDetentionTime")
        '
        'MNUOptionsUpper
        '
        Me.MNUOptionsUpper.Checked = True
        Me.MNUOptionsUpper.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MNUOptionsUpper.Name = "MNUOptionsUpper"
        resources.ApplyResources(Me.MNUOptionsUpper, "MNUOptionsUpper")
        '
        'MNUExfilOn
        '
        Me.MNUExfilOn.Name = "MNUExfilOn"
        resources.ApplyResources(Me.MNUExfilOn, "MNUExfilOn")
        '
        'MNUOptionsTime
        '
        Me.MNUOptionsTime.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUOptionsTimeMin, Me.MNUOptionsTimeHrs})
        Me.MNUOptionsTime.Name = "MNUOptionsTime"
        resources.ApplyResources(Me.MNUOptionsTime, "MNUOptionsTime")
        '
        'MNUOptionsTimeMin
        '
        Me.MNUOptionsTimeMin.Name = "MNUOptionsTimeMin"
        resources.ApplyResources(Me.MNUOptionsTimeMin, "MNUOptionsTimeMin")
        '
        'MNUOptionsTimeHrs
        '
        Me.MNUOptionsTimeHrs.Name = "MNUOptionsTimeHrs"
        resources.ApplyResources(Me.MNUOptionsTimeHrs, "MNUOptionsTimeHrs")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel14, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Grid, 1, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'TableLayoutPanel14
        '
        resources.ApplyResources(Me.TableLayoutPanel14, "TableLayoutPanel14")
        Me.TableLayoutPanel14.Controls.Add(Me.Panel3, 0, 2)
        Me.TableLayoutPanel14.Controls.Add(Me.Pic, 0, 0)
        Me.TableLayoutPanel14.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanel14.Name = "TableLayoutPanel14"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.TableLayoutPanel15)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'TableLayoutPanel15
        '
        resources.ApplyResources(Me.TableLayoutPanel15, "TableLayoutPanel15")
        Me.TableLayoutPanel15.Controls.Add(Me.VOLUME, 5, 0)
        Me.TableLayoutPanel15.Controls.Add(Me.TPEAK, 3, 0)
        Me.TableLayoutPanel15.Controls.Add(Me.Label6, 2, 0)
        Me.TableLayoutPanel15.Controls.Add(Me.Label1, 4, 0)
        Me.TableLayoutPanel15.Controls.Add(Me.QPEAK, 1, 0)
        Me.TableLayoutPanel15.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel15.Name = "TableLayoutPanel15"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.ResetBut, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel4, 4, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.XMINUPBUT, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.XMINDNBUT, 0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'TableLayoutPanel4
        '
        resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
        Me.TableLayoutPanel4.Controls.Add(Me.XMAXUPBUT, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.XMAXDNBUT, 0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        '
        'Grid
        '
        Me.Grid.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.flexResizeNone
        Me.Grid.AutoSearchDelay = 2
        resources.ApplyResources(Me.Grid, "Grid")
        Me.Grid.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExNone
        Me.Grid.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.Grid.Name = "Grid"
        Me.Grid.NodeClosedPicture = Nothing
        Me.Grid.NodeOpenPicture = Nothing
        Me.Grid.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.Grid.OutlineCol = 0
        Me.Grid.SheetBorder = System.Drawing.SystemColors.WindowFrame
        Me.Grid.StyleInfo = resources.GetString("Grid.StyleInfo")
        Me.Grid.Tree.Column = 0
        Me.Grid.Tree.LineColor = System.Drawing.SystemColors.ControlDark
        Me.Grid.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.Grid.TreeColor = System.Drawing.SystemColors.ControlDark
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.Controls.Add(Me._Frequency_0)
        Me.FlowLayoutPanel3.Controls.Add(Me._Frequency_1)
        Me.FlowLayoutPanel3.Controls.Add(Me._Frequency_2)
        Me.FlowLayoutPanel3.Controls.Add(Me._Frequency_3)
        Me.FlowLayoutPanel3.Controls.Add(Me._Frequency_4)
        Me.FlowLayoutPanel3.Controls.Add(Me._Frequency_5)
        Me.FlowLayoutPanel3.Controls.Add(Me._Frequency_6)
        Me.FlowLayoutPanel3.Controls.Add(Me._Frequency_7)
        Me.FlowLayoutPanel3.Controls.Add(Me.AllCheck)
        resources.ApplyResources(Me.FlowLayoutPanel3, "FlowLayoutPanel3")
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        '
        'TableLayoutPanel5
        '
        resources.ApplyResources(Me.TableLayoutPanel5, "TableLayoutPanel5")
        Me.TableLayoutPanel5.Controls.Add(Me.Button1, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.TableLayoutPanel6, 0, 0)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        '
        'TableLayoutPanel6
        '
        resources.ApplyResources(Me.TableLayoutPanel6, "TableLayoutPanel6")
        Me.TableLayoutPanel6.Controls.Add(Me.Button2, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Button3, 0, 0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        '
        'TableLayoutPanel7
        '
        resources.ApplyResources(Me.TableLayoutPanel7, "TableLayoutPanel7")
        Me.TableLayoutPanel7.Controls.Add(Me.Button4, 1, 0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        '
        'FlowLayoutPanel2
        '
        resources.ApplyResources(Me.FlowLayoutPanel2, "FlowLayoutPanel2")
        Me.FlowLayoutPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FlowLayoutPanel2.Controls.Add(Me.TableLayoutPanel13)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        '
        'TableLayoutPanel13
        '
        resources.ApplyResources(Me.TableLayoutPanel13, "TableLayoutPanel13")
        Me.TableLayoutPanel13.Controls.Add(Me.QVSTBUT, 3, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.PRINTBUT, 2, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.TimeUnitBut, 7, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.RainStyleBut, 6, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.EXPORTBUT, 1, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.EXITBUT, 0, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.FILNAM, 8, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.ELVSTBUT, 4, 0)
        Me.TableLayoutPanel13.Controls.Add(Me.RAIN, 5, 0)
        Me.TableLayoutPanel13.Name = "TableLayoutPanel13"
        '
        'TableLayoutPanel12
        '
        resources.ApplyResources(Me.TableLayoutPanel12, "TableLayoutPanel12")
        Me.TableLayoutPanel12.Controls.Add(Me.FlowLayoutPanel3, 0, 1)
        Me.TableLayoutPanel12.Controls.Add(Me.FlowLayoutPanel2, 0, 0)
        Me.TableLayoutPanel12.Controls.Add(Me.TableLayoutPanel1, 0, 2)
        Me.TableLayoutPanel12.Name = "TableLayoutPanel12"
        '
        'HYDPLOT
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.TableLayoutPanel12)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.Color.Black
        Me.MinimizeBox = False
        Me.Name = "HYDPLOT"
        Me.ShowInTaskbar = False
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel14.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.TableLayoutPanel15.ResumeLayout(False)
        Me.TableLayoutPanel15.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel13.ResumeLayout(False)
        Me.TableLayoutPanel13.PerformLayout()
        Me.TableLayoutPanel12.ResumeLayout(False)
        Me.TableLayoutPanel12.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
