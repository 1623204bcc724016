<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MULTIHYDPLOT
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Frequency = New List(Of RadioButton)
		Label1 = New List(Of Label)
		Label3 = New List(Of Label)
		Label4 = New List(Of Label)
		Label6 = New List(Of Label)
		Frequency.Add(_Frequency_0)
		Frequency.Add(_Frequency_1)
		Frequency.Add(_Frequency_2)
		Frequency.Add(_Frequency_3)
		Frequency.Add(_Frequency_4)
		Frequency.Add(_Frequency_5)
		Frequency.Add(_Frequency_6)
		Frequency.Add(_Frequency_7)
		Label1.Add(_Label1_0)
		Label1.Add(_Label1_1)
		Label3.Add(_Label3_0)
		Label3.Add(_Label3_1)
		Label4.Add(_Label4_0)
		Label4.Add(_Label4_1)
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
	Public WithEvents XMINDNBUT As System.Windows.Forms.Button
	Public WithEvents XMINUPBUT As System.Windows.Forms.Button
	Public WithEvents XMAXDNBUT As System.Windows.Forms.Button
	Public WithEvents XMAXUPBUT As System.Windows.Forms.Button
	Public WithEvents ResetBut As System.Windows.Forms.Button
	Public WithEvents _Frequency_7 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_6 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_5 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_4 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_3 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_2 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_1 As System.Windows.Forms.RadioButton
	Public WithEvents _Frequency_0 As System.Windows.Forms.RadioButton
	Public WithEvents TimeUnitBut As System.Windows.Forms.Button
	Public WithEvents EXITBUT As System.Windows.Forms.Button
	Public WithEvents PRINTBUT As System.Windows.Forms.Button
	Public WithEvents EXPORTBUT As System.Windows.Forms.Button
	Public WithEvents FROMBOX As System.Windows.Forms.ComboBox
	Public WithEvents TOBOX As System.Windows.Forms.ComboBox
	Public WithEvents _Label2_1 As System.Windows.Forms.Label
	Public WithEvents _Label6_1 As System.Windows.Forms.Label
	Public WithEvents _Label4_1 As System.Windows.Forms.Label
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents _Label3_1 As System.Windows.Forms.Label
	Public WithEvents _Label3_0 As System.Windows.Forms.Label
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents _Label4_0 As System.Windows.Forms.Label
	Public WithEvents _Label6_0 As System.Windows.Forms.Label
	Public CMDialog1Save As System.Windows.Forms.SaveFileDialog
	Public WithEvents MNUPrint As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MNUExport As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MNUBar As System.Windows.Forms.ToolStripSeparator
	Public WithEvents MNUExit As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MNUFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MNUTimeMin As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MNUTimeHrs As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MNUTime As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MNUOptions As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MULTIHYDPLOT))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.XMINDNBUT = New System.Windows.Forms.Button()
		Me.XMINUPBUT = New System.Windows.Forms.Button()
		Me.XMAXDNBUT = New System.Windows.Forms.Button()
		Me.XMAXUPBUT = New System.Windows.Forms.Button()
		Me.ResetBut = New System.Windows.Forms.Button()
		Me.TimeUnitBut = New System.Windows.Forms.Button()
		Me.EXITBUT = New System.Windows.Forms.Button()
		Me.PRINTBUT = New System.Windows.Forms.Button()
		Me.EXPORTBUT = New System.Windows.Forms.Button()
		Me._Frequency_7 = New System.Windows.Forms.RadioButton()
		Me._Frequency_6 = New System.Windows.Forms.RadioButton()
		Me._Frequency_5 = New System.Windows.Forms.RadioButton()
		Me._Frequency_4 = New System.Windows.Forms.RadioButton()
		Me._Frequency_3 = New System.Windows.Forms.RadioButton()
		Me._Frequency_2 = New System.Windows.Forms.RadioButton()
		Me._Frequency_1 = New System.Windows.Forms.RadioButton()
		Me._Frequency_0 = New System.Windows.Forms.RadioButton()
		Me.FROMBOX = New System.Windows.Forms.ComboBox()
		Me.TOBOX = New System.Windows.Forms.ComboBox()
		Me._Label2_1 = New System.Windows.Forms.Label()
		Me._Label6_1 = New System.Windows.Forms.Label()
		Me._Label4_1 = New System.Windows.Forms.Label()
		Me._Label1_1 = New System.Windows.Forms.Label()
		Me._Label3_1 = New System.Windows.Forms.Label()
		Me._Label3_0 = New System.Windows.Forms.Label()
		Me._Label1_0 = New System.Windows.Forms.Label()
		Me._Label4_0 = New System.Windows.Forms.Label()
		Me._Label6_0 = New System.Windows.Forms.Label()
		Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog()
		Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
		Me.MNUFile = New System.Windows.Forms.ToolStripMenuItem()
		Me.MNUPrint = New System.Windows.Forms.ToolStripMenuItem()
		Me.MNUExport = New System.Windows.Forms.ToolStripMenuItem()
		Me.MNUBar = New System.Windows.Forms.ToolStripSeparator()
		Me.MNUExit = New System.Windows.Forms.ToolStripMenuItem()
		Me.MNUOptions = New System.Windows.Forms.ToolStripMenuItem()
		Me.MNUTime = New System.Windows.Forms.ToolStripMenuItem()
		Me.MNUTimeMin = New System.Windows.Forms.ToolStripMenuItem()
		Me.MNUTimeHrs = New System.Windows.Forms.ToolStripMenuItem()
		Me.Panel3D1 = New System.Windows.Forms.Panel()
		Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
		Me.ToAndBut = New System.Windows.Forms.CheckBox()
		Me.PLOTBUT = New System.Windows.Forms.Button()
		Me.Pic = New HydroPictureBox()
		Me.AndToButImageList = New System.Windows.Forms.ImageList(Me.components)
		Me._Panel3D2_0 = New System.Windows.Forms.Panel()
		Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
		Me._VOLUME_1 = New System.Windows.Forms.Label()
		Me._VOLUME_0 = New System.Windows.Forms.Label()
		Me._TPEAK_1 = New System.Windows.Forms.Label()
		Me._QPEAK_1 = New System.Windows.Forms.Label()
		Me._TPEAK_0 = New System.Windows.Forms.Label()
		Me._QPEAK_0 = New System.Windows.Forms.Label()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
		Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
		Me.Panel3 = New System.Windows.Forms.Panel()
		Me.MainMenu1.SuspendLayout()
		Me.Panel3D1.SuspendLayout()
		Me.TableLayoutPanel2.SuspendLayout()
		CType(Me.Pic, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._Panel3D2_0.SuspendLayout()
		Me.TableLayoutPanel3.SuspendLayout()
		Me.TableLayoutPanel1.SuspendLayout()
		Me.TableLayoutPanel4.SuspendLayout()
		Me.FlowLayoutPanel1.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.SuspendLayout()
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
		'XMAXUPBUT
		'
		resources.ApplyResources(Me.XMAXUPBUT, "XMAXUPBUT")
		Me.XMAXUPBUT.BackColor = System.Drawing.SystemColors.Control
		Me.XMAXUPBUT.Cursor = System.Windows.Forms.Cursors.Default
		Me.XMAXUPBUT.ForeColor = System.Drawing.SystemColors.ControlText
		Me.XMAXUPBUT.Name = "XMAXUPBUT"
		Me.ToolTip1.SetToolTip(Me.XMAXUPBUT, resources.GetString("XMAXUPBUT.ToolTip"))
		Me.XMAXUPBUT.UseVisualStyleBackColor = False
		'
		'ResetBut
		'
		resources.ApplyResources(Me.ResetBut, "ResetBut")
		Me.ResetBut.BackColor = System.Drawing.SystemColors.Control
		Me.ResetBut.Cursor = System.Windows.Forms.Cursors.Default
		Me.ResetBut.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ResetBut.Name = "ResetBut"
		Me.ResetBut.TabStop = False
		Me.ToolTip1.SetToolTip(Me.ResetBut, resources.GetString("ResetBut.ToolTip"))
		Me.ResetBut.UseVisualStyleBackColor = False
		'
		'TimeUnitBut
		'
		resources.ApplyResources(Me.TimeUnitBut, "TimeUnitBut")
		Me.TimeUnitBut.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
		Me.TimeUnitBut.FlatAppearance.BorderSize = 0
		Me.TimeUnitBut.Name = "TimeUnitBut"
		Me.ToolTip1.SetToolTip(Me.TimeUnitBut, resources.GetString("TimeUnitBut.ToolTip"))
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
		'FROMBOX
		'
		Me.FROMBOX.BackColor = System.Drawing.Color.White
		Me.FROMBOX.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.FROMBOX, "FROMBOX")
		Me.FROMBOX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.FROMBOX.ForeColor = System.Drawing.Color.Black
		Me.FROMBOX.Name = "FROMBOX"
		Me.FROMBOX.TabStop = False
		'
		'TOBOX
		'
		Me.TOBOX.BackColor = System.Drawing.Color.White
		Me.TOBOX.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.TOBOX, "TOBOX")
		Me.TOBOX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.TOBOX.ForeColor = System.Drawing.Color.Black
		Me.TOBOX.Name = "TOBOX"
		Me.TOBOX.TabStop = False
		'
		'_Label2_1
		'
		resources.ApplyResources(Me._Label2_1, "_Label2_1")
		Me._Label2_1.BackColor = System.Drawing.Color.Transparent
		Me._Label2_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label2_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._Label2_1.Name = "_Label2_1"
		'
		'_Label6_1
		'
		resources.ApplyResources(Me._Label6_1, "_Label6_1")
		Me._Label6_1.BackColor = System.Drawing.Color.Transparent
		Me._Label6_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label6_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._Label6_1.Name = "_Label6_1"
		'
		'_Label4_1
		'
		resources.ApplyResources(Me._Label4_1, "_Label4_1")
		Me._Label4_1.BackColor = System.Drawing.Color.Transparent
		Me._Label4_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label4_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._Label4_1.Name = "_Label4_1"
		'
		'_Label1_1
		'
		resources.ApplyResources(Me._Label1_1, "_Label1_1")
		Me._Label1_1.BackColor = System.Drawing.Color.Transparent
		Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label1_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._Label1_1.Name = "_Label1_1"
		'
		'_Label3_1
		'
		resources.ApplyResources(Me._Label3_1, "_Label3_1")
		Me._Label3_1.BackColor = System.Drawing.SystemColors.Control
		Me._Label3_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label3_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label3_1.Name = "_Label3_1"
		'
		'_Label3_0
		'
		resources.ApplyResources(Me._Label3_0, "_Label3_0")
		Me._Label3_0.BackColor = System.Drawing.SystemColors.Control
		Me._Label3_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label3_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label3_0.Name = "_Label3_0"
		'
		'_Label1_0
		'
		resources.ApplyResources(Me._Label1_0, "_Label1_0")
		Me._Label1_0.BackColor = System.Drawing.Color.Transparent
		Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label1_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._Label1_0.Name = "_Label1_0"
		'
		'_Label4_0
		'
		resources.ApplyResources(Me._Label4_0, "_Label4_0")
		Me._Label4_0.BackColor = System.Drawing.Color.Transparent
		Me._Label4_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label4_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._Label4_0.Name = "_Label4_0"
		'
		'_Label6_0
		'
		resources.ApplyResources(Me._Label6_0, "_Label6_0")
		Me._Label6_0.BackColor = System.Drawing.Color.Transparent
		Me._Label6_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label6_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._Label6_0.Name = "_Label6_0"
		'
		'CMDialog1Save
		'
		resources.ApplyResources(Me.CMDialog1Save, "CMDialog1Save")
		'
		'MainMenu1
		'
		Me.MainMenu1.ImageScalingSize = New System.Drawing.Size(20, 20)
		Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUFile, Me.MNUOptions})
		resources.ApplyResources(Me.MainMenu1, "MainMenu1")
		Me.MainMenu1.Name = "MainMenu1"
		'
		'MNUFile
		'
		Me.MNUFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUPrint, Me.MNUExport, Me.MNUBar, Me.MNUExit})
		Me.MNUFile.Name = "MNUFile"
		resources.ApplyResources(Me.MNUFile, "MNUFile")
		'
		'MNUPrint
		'
		Me.MNUPrint.Name = "MNUPrint"
		resources.ApplyResources(Me.MNUPrint, "MNUPrint")
		'
		'MNUExport
		'
		Me.MNUExport.Name = "MNUExport"
		resources.ApplyResources(Me.MNUExport, "MNUExport")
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
		'MNUOptions
		'
		Me.MNUOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUTime})
		Me.MNUOptions.Name = "MNUOptions"
		resources.ApplyResources(Me.MNUOptions, "MNUOptions")
		'
		'MNUTime
		'
		Me.MNUTime.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUTimeMin, Me.MNUTimeHrs})
		Me.MNUTime.Name = "MNUTime"
		resources.ApplyResources(Me.MNUTime, "MNUTime")
		'
		'MNUTimeMin
		'
		Me.MNUTimeMin.Name = "MNUTimeMin"
		resources.ApplyResources(Me.MNUTimeMin, "MNUTimeMin")
		'
		'MNUTimeHrs
		'
		Me.MNUTimeHrs.Name = "MNUTimeHrs"
		resources.ApplyResources(Me.MNUTimeHrs, "MNUTimeHrs")
		'
		'Panel3D1
		'
		resources.ApplyResources(Me.Panel3D1, "Panel3D1")
		Me.Panel3D1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Panel3D1.Controls.Add(Me.TableLayoutPanel2)
		Me.Panel3D1.Name = "Panel3D1"
		'
		'TableLayoutPanel2
		'
		resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
		Me.TableLayoutPanel2.Controls.Add(Me.ToAndBut, 2, 0)
		Me.TableLayoutPanel2.Controls.Add(Me.PLOTBUT, 4, 0)
		Me.TableLayoutPanel2.Controls.Add(Me._Label2_1, 0, 0)
		Me.TableLayoutPanel2.Controls.Add(Me.TOBOX, 3, 0)
		Me.TableLayoutPanel2.Controls.Add(Me.FROMBOX, 1, 0)
		Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
		'
		'ToAndBut
		'
		resources.ApplyResources(Me.ToAndBut, "ToAndBut")
		Me.ToAndBut.Name = "ToAndBut"
		Me.ToAndBut.UseVisualStyleBackColor = True
		'
		'PLOTBUT
		'
		Me.PLOTBUT.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.PLOTBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
		resources.ApplyResources(Me.PLOTBUT, "PLOTBUT")
		Me.PLOTBUT.Name = "PLOTBUT"
		Me.PLOTBUT.UseVisualStyleBackColor = False
		'
		'Pic
		'
		Me.Pic.BackColor = System.Drawing.Color.White
		Me.Pic.CurrentX = 0.0!
		Me.Pic.CurrentY = 0.0!
		resources.ApplyResources(Me.Pic, "Pic")
		Me.Pic.DrawMode = 0
		Me.Pic.DrawStyle = 0
		Me.Pic.DrawWidth = 1
		Me.Pic.FillColor = 0
		Me.Pic.FillStyle = 1
		Me.Pic.FontBold = True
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
		'AndToButImageList
		'
		Me.AndToButImageList.ImageStream = CType(resources.GetObject("AndToButImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.AndToButImageList.TransparentColor = System.Drawing.Color.Transparent
		Me.AndToButImageList.Images.SetKeyName(0, "ToAndBut.ico")
		Me.AndToButImageList.Images.SetKeyName(1, "ToAndButDown.ico")
		'
		'_Panel3D2_0
		'
		Me._Panel3D2_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._Panel3D2_0.Controls.Add(Me.TableLayoutPanel3)
		resources.ApplyResources(Me._Panel3D2_0, "_Panel3D2_0")
		Me._Panel3D2_0.Name = "_Panel3D2_0"
		'
		'TableLayoutPanel3
		'
		resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
		Me.TableLayoutPanel3.Controls.Add(Me._VOLUME_1, 6, 1)
		Me.TableLayoutPanel3.Controls.Add(Me._Label3_0, 0, 0)
		Me.TableLayoutPanel3.Controls.Add(Me._VOLUME_0, 6, 0)
		Me.TableLayoutPanel3.Controls.Add(Me._TPEAK_1, 4, 1)
		Me.TableLayoutPanel3.Controls.Add(Me._Label1_1, 5, 1)
		Me.TableLayoutPanel3.Controls.Add(Me._Label3_1, 0, 1)
		Me.TableLayoutPanel3.Controls.Add(Me._Label1_0, 5, 0)
		Me.TableLayoutPanel3.Controls.Add(Me._QPEAK_1, 2, 1)
		Me.TableLayoutPanel3.Controls.Add(Me._TPEAK_0, 4, 0)
		Me.TableLayoutPanel3.Controls.Add(Me._Label4_0, 1, 0)
		Me.TableLayoutPanel3.Controls.Add(Me._Label4_1, 1, 1)
		Me.TableLayoutPanel3.Controls.Add(Me._Label6_1, 3, 1)
		Me.TableLayoutPanel3.Controls.Add(Me._QPEAK_0, 2, 0)
		Me.TableLayoutPanel3.Controls.Add(Me._Label6_0, 3, 0)
		Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
		'
		'_VOLUME_1
		'
		Me._VOLUME_1.BackColor = System.Drawing.SystemColors.Info
		Me._VOLUME_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		resources.ApplyResources(Me._VOLUME_1, "_VOLUME_1")
		Me._VOLUME_1.Name = "_VOLUME_1"
		'
		'_VOLUME_0
		'
		Me._VOLUME_0.BackColor = System.Drawing.SystemColors.Info
		Me._VOLUME_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		resources.ApplyResources(Me._VOLUME_0, "_VOLUME_0")
		Me._VOLUME_0.Name = "_VOLUME_0"
		'
		'_TPEAK_1
		'
		Me._TPEAK_1.BackColor = System.Drawing.SystemColors.Info
		Me._TPEAK_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		resources.ApplyResources(Me._TPEAK_1, "_TPEAK_1")
		Me._TPEAK_1.Name = "_TPEAK_1"
		'
		'_QPEAK_1
		'
		Me._QPEAK_1.BackColor = System.Drawing.SystemColors.Info
		Me._QPEAK_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		resources.ApplyResources(Me._QPEAK_1, "_QPEAK_1")
		Me._QPEAK_1.Name = "_QPEAK_1"
		'
		'_TPEAK_0
		'
		Me._TPEAK_0.BackColor = System.Drawing.SystemColors.Info
		Me._TPEAK_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		resources.ApplyResources(Me._TPEAK_0, "_TPEAK_0")
		Me._TPEAK_0.Name = "_TPEAK_0"
		'
		'_QPEAK_0
		'
		Me._QPEAK_0.BackColor = System.Drawing.SystemColors.Info
		Me._QPEAK_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		resources.ApplyResources(Me._QPEAK_0, "_QPEAK_0")
		Me._QPEAK_0.Name = "_QPEAK_0"
		'
		'TableLayoutPanel1
		'
		resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
		Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 1)
		Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 3)
		Me.TableLayoutPanel1.Controls.Add(Me.Pic, 0, 2)
		Me.TableLayoutPanel1.Controls.Add(Me._Panel3D2_0, 0, 4)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		'
		'TableLayoutPanel4
		'
		resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
		Me.TableLayoutPanel4.Controls.Add(Me.TimeUnitBut, 3, 0)
		Me.TableLayoutPanel4.Controls.Add(Me.EXITBUT, 0, 0)
		Me.TableLayoutPanel4.Controls.Add(Me.Panel3D1, 4, 0)
		Me.TableLayoutPanel4.Controls.Add(Me.EXPORTBUT, 1, 0)
		Me.TableLayoutPanel4.Controls.Add(Me.PRINTBUT, 2, 0)
		Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
		'
		'FlowLayoutPanel1
		'
		Me.FlowLayoutPanel1.Controls.Add(Me._Frequency_0)
		Me.FlowLayoutPanel1.Controls.Add(Me._Frequency_1)
		Me.FlowLayoutPanel1.Controls.Add(Me._Frequency_2)
		Me.FlowLayoutPanel1.Controls.Add(Me._Frequency_3)
		Me.FlowLayoutPanel1.Controls.Add(Me._Frequency_4)
		Me.FlowLayoutPanel1.Controls.Add(Me._Frequency_5)
		Me.FlowLayoutPanel1.Controls.Add(Me._Frequency_6)
		Me.FlowLayoutPanel1.Controls.Add(Me._Frequency_7)
		resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
		Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
		'
		'Panel3
		'
		resources.ApplyResources(Me.Panel3, "Panel3")
		Me.Panel3.Controls.Add(Me.XMINDNBUT)
		Me.Panel3.Controls.Add(Me.ResetBut)
		Me.Panel3.Controls.Add(Me.XMAXUPBUT)
		Me.Panel3.Controls.Add(Me.XMAXDNBUT)
		Me.Panel3.Controls.Add(Me.XMINUPBUT)
		Me.Panel3.Name = "Panel3"
		'
		'MULTIHYDPLOT
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Controls.Add(Me.TableLayoutPanel1)
		Me.Controls.Add(Me.MainMenu1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.ForeColor = System.Drawing.Color.Black
		Me.MinimizeBox = False
		Me.Name = "MULTIHYDPLOT"
		Me.ShowInTaskbar = False
		Me.MainMenu1.ResumeLayout(False)
		Me.MainMenu1.PerformLayout()
		Me.Panel3D1.ResumeLayout(False)
		Me.TableLayoutPanel2.ResumeLayout(False)
		Me.TableLayoutPanel2.PerformLayout()
		CType(Me.Pic, System.ComponentModel.ISupportInitialize).EndInit()
		Me._Panel3D2_0.ResumeLayout(False)
		Me.TableLayoutPanel3.ResumeLayout(False)
		Me.TableLayoutPanel3.PerformLayout()
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.TableLayoutPanel1.PerformLayout()
		Me.TableLayoutPanel4.ResumeLayout(False)
		Me.TableLayoutPanel4.PerformLayout()
		Me.FlowLayoutPanel1.ResumeLayout(False)
		Me.FlowLayoutPanel1.PerformLayout()
		Me.Panel3.ResumeLayout(False)
		Me.Panel3.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents Panel3D1 As System.Windows.Forms.Panel
	Friend WithEvents PLOTBUT As System.Windows.Forms.Button
	Friend WithEvents Pic As HydroPictureBox
	Friend WithEvents ToAndBut As System.Windows.Forms.CheckBox
	Friend WithEvents AndToButImageList As System.Windows.Forms.ImageList
	Friend WithEvents _Panel3D2_0 As System.Windows.Forms.Panel
	Friend WithEvents _QPEAK_0 As System.Windows.Forms.Label
	Friend WithEvents _TPEAK_0 As System.Windows.Forms.Label
	Friend WithEvents _VOLUME_0 As System.Windows.Forms.Label
	Friend WithEvents _VOLUME_1 As System.Windows.Forms.Label
	Friend WithEvents _TPEAK_1 As System.Windows.Forms.Label
	Friend WithEvents _QPEAK_1 As System.Windows.Forms.Label
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
#End Region
End Class
