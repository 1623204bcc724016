<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ADDSCS
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents RAIN As System.Windows.Forms.Button
	Public WithEvents SHAPE As System.Windows.Forms.TextBox
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents SSFrame2 As System.Windows.Forms.GroupBox
	Public WithEvents Cancel As System.Windows.Forms.Button
	Public WithEvents Ok As System.Windows.Forms.Button
	Public WithEvents COMPUTE As System.Windows.Forms.Button
	Public WithEvents LoadCustomBut As System.Windows.Forms.Button
	Public WithEvents STMDUR As System.Windows.Forms.TextBox
	Public WithEvents DISTRIB As System.Windows.Forms.ComboBox
	Public WithEvents TIM As System.Windows.Forms.ComboBox
	Public CMDialog1Open As System.Windows.Forms.OpenFileDialog
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents Label20 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Frame3D4 As System.Windows.Forms.GroupBox
	Public WithEvents HydNo As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Panel3D1 As System.Windows.Forms.Panel
	Public WithEvents DESCR As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Panel3D5 As System.Windows.Forms.Panel
	Public WithEvents TR55COMPBUT As System.Windows.Forms.Button
	Public WithEvents LAGG As System.Windows.Forms.RadioButton
	Public WithEvents KIRPICH As System.Windows.Forms.RadioButton
	Public WithEvents USER As System.Windows.Forms.RadioButton
	Public WithEvents TR55OPTION As System.Windows.Forms.RadioButton
	Public WithEvents HYLEN As System.Windows.Forms.TextBox
	Public WithEvents BSLOPE As System.Windows.Forms.TextBox
	Public WithEvents TCONC As System.Windows.Forms.TextBox
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents SSFrame1 As System.Windows.Forms.GroupBox
	Public WithEvents Runoff As System.Windows.Forms.Button
	Public WithEvents CNBut As System.Windows.Forms.Button
	Public WithEvents DREA As System.Windows.Forms.TextBox
	Public WithEvents CNUM As System.Windows.Forms.TextBox
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Frame3D2 As System.Windows.Forms.GroupBox
	Public WithEvents Pic As HydroPictureBox
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Panel3D2 As System.Windows.Forms.Panel
	Public WithEvents Frame3D1 As System.Windows.Forms.GroupBox
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ADDSCS))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.COMPUTE = New System.Windows.Forms.Button()
        Me.RAIN = New System.Windows.Forms.Button()
        Me.LoadCustomBut = New System.Windows.Forms.Button()
        Me.TR55COMPBUT = New System.Windows.Forms.Button()
        Me.Runoff = New System.Windows.Forms.Button()
        Me.CNBut = New System.Windows.Forms.Button()
        Me.SSFrame2 = New System.Windows.Forms.GroupBox()
        Me.SHAPE = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.Ok = New System.Windows.Forms.Button()
        Me.Frame3D4 = New System.Windows.Forms.GroupBox()
        Me.STMDUR = New System.Windows.Forms.TextBox()
        Me.DISTRIB = New System.Windows.Forms.ComboBox()
        Me.TIM = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CMDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.Panel3D1 = New System.Windows.Forms.Panel()
        Me.HydNo = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel3D5 = New System.Windows.Forms.Panel()
        Me.DESCR = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SSFrame1 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.LAGG = New System.Windows.Forms.RadioButton()
        Me.KIRPICH = New System.Windows.Forms.RadioButton()
        Me.USER = New System.Windows.Forms.RadioButton()
        Me.TR55OPTION = New System.Windows.Forms.RadioButton()
        Me.HYLEN = New System.Windows.Forms.TextBox()
        Me.BSLOPE = New System.Windows.Forms.TextBox()
        Me.TCONC = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Frame3D2 = New System.Windows.Forms.GroupBox()
        Me.DREA = New System.Windows.Forms.TextBox()
        Me.CNUM = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Frame3D1 = New System.Windows.Forms.GroupBox()
        Me.Pic = New Express.HydroPictureBox()
        Me.Panel3D2 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TPEAK = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.QPEAK = New System.Windows.Forms.Label()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.SSFrame2.SuspendLayout()
        Me.Frame3D4.SuspendLayout()
        Me.Panel3D1.SuspendLayout()
        Me.Panel3D5.SuspendLayout()
        Me.SSFrame1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3D2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'COMPUTE
        '
        Me.COMPUTE.BackColor = System.Drawing.SystemColors.Control
        Me.COMPUTE.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.COMPUTE, "COMPUTE")
        Me.COMPUTE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.COMPUTE.Name = "COMPUTE"
        Me.ToolTip1.SetToolTip(Me.COMPUTE, resources.GetString("COMPUTE.ToolTip"))
        Me.COMPUTE.UseVisualStyleBackColor = False
        '
        'RAIN
        '
        resources.ApplyResources(Me.RAIN, "RAIN")
        Me.RAIN.Name = "RAIN"
        Me.ToolTip1.SetToolTip(Me.RAIN, resources.GetString("RAIN.ToolTip"))
        '
        'LoadCustomBut
        '
        resources.ApplyResources(Me.LoadCustomBut, "LoadCustomBut")
        Me.LoadCustomBut.Name = "LoadCustomBut"
        Me.ToolTip1.SetToolTip(Me.LoadCustomBut, resources.GetString("LoadCustomBut.ToolTip"))
        '
        'TR55COMPBUT
        '
        resources.ApplyResources(Me.TR55COMPBUT, "TR55COMPBUT")
        Me.TR55COMPBUT.Name = "TR55COMPBUT"
        Me.ToolTip1.SetToolTip(Me.TR55COMPBUT, resources.GetString("TR55COMPBUT.ToolTip"))
        '
        'Runoff
        '
        resources.ApplyResources(Me.Runoff, "Runoff")
        Me.Runoff.Name = "Runoff"
        Me.ToolTip1.SetToolTip(Me.Runoff, resources.GetString("Runoff.ToolTip"))
        '
        'CNBut
        '
        resources.ApplyResources(Me.CNBut, "CNBut")
        Me.CNBut.Name = "CNBut"
        Me.ToolTip1.SetToolTip(Me.CNBut, resources.GetString("CNBut.ToolTip"))
        '
        'SSFrame2
        '
        Me.SSFrame2.Controls.Add(Me.RAIN)
        Me.SSFrame2.Controls.Add(Me.SHAPE)
        Me.SSFrame2.Controls.Add(Me.Label11)
        Me.SSFrame2.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.SSFrame2, "SSFrame2")
        Me.SSFrame2.Name = "SSFrame2"
        Me.SSFrame2.TabStop = False
        '
        'SHAPE
        '
        Me.SHAPE.AcceptsReturn = True
        Me.SHAPE.BackColor = System.Drawing.SystemColors.Window
        Me.SHAPE.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.SHAPE, "SHAPE")
        Me.SHAPE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SHAPE.Name = "SHAPE"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label11.Name = "Label11"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label3.Name = "Label3"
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
        'Frame3D4
        '
        Me.Frame3D4.Controls.Add(Me.LoadCustomBut)
        Me.Frame3D4.Controls.Add(Me.STMDUR)
        Me.Frame3D4.Controls.Add(Me.DISTRIB)
        Me.Frame3D4.Controls.Add(Me.TIM)
        Me.Frame3D4.Controls.Add(Me.Label17)
        Me.Frame3D4.Controls.Add(Me.Label20)
        Me.Frame3D4.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.Frame3D4, "Frame3D4")
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.TabStop = False
        '
        'STMDUR
        '
        Me.STMDUR.AcceptsReturn = True
        Me.STMDUR.BackColor = System.Drawing.SystemColors.Window
        Me.STMDUR.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.STMDUR, "STMDUR")
        Me.STMDUR.ForeColor = System.Drawing.SystemColors.WindowText
        Me.STMDUR.Name = "STMDUR"
        '
        'DISTRIB
        '
        Me.DISTRIB.BackColor = System.Drawing.SystemColors.Window
        Me.DISTRIB.Cursor = System.Windows.Forms.Cursors.Default
        Me.DISTRIB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.DISTRIB, "DISTRIB")
        Me.DISTRIB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DISTRIB.Name = "DISTRIB"
        '
        'TIM
        '
        Me.TIM.BackColor = System.Drawing.Color.White
        Me.TIM.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.TIM, "TIM")
        Me.TIM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TIM.Name = "TIM"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label17.Name = "Label17"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label20.Name = "Label20"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label14.Name = "Label14"
        '
        'CMDialog1Open
        '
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
        'SSFrame1
        '
        Me.SSFrame1.Controls.Add(Me.FlowLayoutPanel1)
        Me.SSFrame1.Controls.Add(Me.TR55COMPBUT)
        Me.SSFrame1.Controls.Add(Me.HYLEN)
        Me.SSFrame1.Controls.Add(Me.BSLOPE)
        Me.SSFrame1.Controls.Add(Me.TCONC)
        Me.SSFrame1.Controls.Add(Me.Label10)
        Me.SSFrame1.Controls.Add(Me.Label8)
        Me.SSFrame1.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.SSFrame1, "SSFrame1")
        Me.SSFrame1.Name = "SSFrame1"
        Me.SSFrame1.TabStop = False
        '
        'FlowLayoutPanel1
        '
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Controls.Add(Me.LAGG)
        Me.FlowLayoutPanel1.Controls.Add(Me.KIRPICH)
        Me.FlowLayoutPanel1.Controls.Add(Me.USER)
        Me.FlowLayoutPanel1.Controls.Add(Me.TR55OPTION)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'LAGG
        '
        resources.ApplyResources(Me.LAGG, "LAGG")
        Me.LAGG.BackColor = System.Drawing.SystemColors.Control
        Me.LAGG.Checked = True
        Me.LAGG.Cursor = System.Windows.Forms.Cursors.Default
        Me.LAGG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LAGG.Name = "LAGG"
        Me.LAGG.TabStop = True
        Me.LAGG.UseVisualStyleBackColor = False
        '
        'KIRPICH
        '
        resources.ApplyResources(Me.KIRPICH, "KIRPICH")
        Me.KIRPICH.BackColor = System.Drawing.SystemColors.Control
        Me.KIRPICH.Cursor = System.Windows.Forms.Cursors.Default
        Me.KIRPICH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KIRPICH.Name = "KIRPICH"
        Me.KIRPICH.UseVisualStyleBackColor = False
        '
        'USER
        '
        resources.ApplyResources(Me.USER, "USER")
        Me.USER.BackColor = System.Drawing.SystemColors.Control
        Me.USER.Cursor = System.Windows.Forms.Cursors.Default
        Me.USER.ForeColor = System.Drawing.SystemColors.ControlText
        Me.USER.Name = "USER"
        Me.USER.UseVisualStyleBackColor = False
        '
        'TR55OPTION
        '
        resources.ApplyResources(Me.TR55OPTION, "TR55OPTION")
        Me.TR55OPTION.BackColor = System.Drawing.SystemColors.Control
        Me.TR55OPTION.Cursor = System.Windows.Forms.Cursors.Default
        Me.TR55OPTION.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TR55OPTION.Name = "TR55OPTION"
        Me.TR55OPTION.UseVisualStyleBackColor = False
        '
        'HYLEN
        '
        Me.HYLEN.AcceptsReturn = True
        Me.HYLEN.BackColor = System.Drawing.SystemColors.Window
        Me.HYLEN.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.HYLEN, "HYLEN")
        Me.HYLEN.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HYLEN.Name = "HYLEN"
        '
        'BSLOPE
        '
        Me.BSLOPE.AcceptsReturn = True
        Me.BSLOPE.BackColor = System.Drawing.SystemColors.Window
        Me.BSLOPE.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.BSLOPE, "BSLOPE")
        Me.BSLOPE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.BSLOPE.Name = "BSLOPE"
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
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label10.Name = "Label10"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label8.Name = "Label8"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Name = "Label2"
        '
        'Frame3D2
        '
        Me.Frame3D2.Controls.Add(Me.Runoff)
        Me.Frame3D2.Controls.Add(Me.CNBut)
        Me.Frame3D2.Controls.Add(Me.DREA)
        Me.Frame3D2.Controls.Add(Me.CNUM)
        Me.Frame3D2.Controls.Add(Me.Label7)
        Me.Frame3D2.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.Frame3D2, "Frame3D2")
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.TabStop = False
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
        'CNUM
        '
        Me.CNUM.AcceptsReturn = True
        Me.CNUM.BackColor = System.Drawing.SystemColors.Window
        Me.CNUM.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.CNUM, "CNUM")
        Me.CNUM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CNUM.Name = "CNUM"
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
        'Frame3D1
        '
        Me.Frame3D1.Controls.Add(Me.Pic)
        Me.Frame3D1.Controls.Add(Me.Panel3D2)
        resources.ApplyResources(Me.Frame3D1, "Frame3D1")
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.TabStop = False
        '
        'Pic
        '
        Me.Pic.BackColor = System.Drawing.Color.White
        Me.Pic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pic.CurrentX = 0!
        Me.Pic.CurrentY = 0!
        Me.Pic.Cursor = System.Windows.Forms.Cursors.Default
        Me.Pic.DrawMode = Express.HydroPictureBox.DrawModeConstants.vbCopyPen
        Me.Pic.DrawStyle = Express.HydroPictureBox.DrawStyleConstants.vbSolid
        Me.Pic.DrawWidth = 1
        Me.Pic.FillColor = 0
        Me.Pic.FillStyle = Express.HydroPictureBox.FillStyleConstants.vbFSTransparent
        Me.Pic.FontBold = False
        Me.Pic.FontItalic = False
        Me.Pic.FontName = "Arial"
        Me.Pic.FontSize = 8.25!
        Me.Pic.FontStrikethru = False
        Me.Pic.FontTransparent = True
        Me.Pic.FontUnderline = False
        resources.ApplyResources(Me.Pic, "Pic")
        Me.Pic.Name = "Pic"
        Me.Pic.NetForeColor = System.Drawing.Color.Black
        Me.Pic.ScaleHeight = 720.0!
        Me.Pic.ScaleLeft = 0!
        Me.Pic.ScaleMode = Express.HydroPictureBox.ScaleModeConstants.vbTwips
        Me.Pic.ScaleTop = 0!
        Me.Pic.ScaleWidth = 1440.0!
        Me.Pic.TabStop = False
        '
        'Panel3D2
        '
        Me.Panel3D2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3D2.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.Panel3D2, "Panel3D2")
        Me.Panel3D2.Name = "Panel3D2"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.TPEAK, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.QPEAK, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'TPEAK
        '
        Me.TPEAK.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.TPEAK, "TPEAK")
        Me.TPEAK.Name = "TPEAK"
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
        'QPEAK
        '
        Me.QPEAK.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.QPEAK, "QPEAK")
        Me.QPEAK.Name = "QPEAK"
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Image1, "Image1")
        Me.Image1.Name = "Image1"
        Me.Image1.TabStop = False
        '
        'ADDSCS
        '
        Me.AcceptButton = Me.Ok
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Cancel
        Me.Controls.Add(Me.SSFrame2)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Ok)
        Me.Controls.Add(Me.COMPUTE)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Panel3D1)
        Me.Controls.Add(Me.Panel3D5)
        Me.Controls.Add(Me.SSFrame1)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.Image1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ADDSCS"
        Me.ShowInTaskbar = False
        Me.SSFrame2.ResumeLayout(False)
        Me.SSFrame2.PerformLayout()
        Me.Frame3D4.ResumeLayout(False)
        Me.Frame3D4.PerformLayout()
        Me.Panel3D1.ResumeLayout(False)
        Me.Panel3D1.PerformLayout()
        Me.Panel3D5.ResumeLayout(False)
        Me.Panel3D5.PerformLayout()
        Me.SSFrame1.ResumeLayout(False)
        Me.SSFrame1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.Frame3D2.ResumeLayout(False)
        Me.Frame3D2.PerformLayout()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3D2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents QPEAK As System.Windows.Forms.Label
    Friend WithEvents TPEAK As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
#End Region
End Class
