Partial Class MainMenu
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ImageList5 As System.Windows.Forms.ImageList
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainMenu))
        Dim ImageList1 As System.Windows.Forms.ImageList
        Dim ImageList6 As System.Windows.Forms.ImageList
        Dim ImageList7 As System.Windows.Forms.ImageList
        Dim ImageList8 As System.Windows.Forms.ImageList
        Dim ImageList9 As System.Windows.Forms.ImageList
        Dim ImageList10 As System.Windows.Forms.ImageList
        Dim ImageList11 As System.Windows.Forms.ImageList
        Dim ImageList12 As System.Windows.Forms.ImageList
        Dim ImageList13 As System.Windows.Forms.ImageList
        Dim ImageList14 As System.Windows.Forms.ImageList
        Dim ImageList15 As System.Windows.Forms.ImageList
        Dim ImageList16 As System.Windows.Forms.ImageList
        Dim ImageList17 As System.Windows.Forms.ImageList
        Dim ImageList18 As System.Windows.Forms.ImageList
        Dim ImageList19 As System.Windows.Forms.ImageList
        Dim ImageList20 As System.Windows.Forms.ImageList
        Dim ImageList21 As System.Windows.Forms.ImageList
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SPINSCALEDOWN = New System.Windows.Forms.Button()
        Me.ImgList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.REDRAW = New System.Windows.Forms.Button()
        Me.SPINSCALEUP = New System.Windows.Forms.Button()
        Me.SPINXRIGHT = New System.Windows.Forms.Button()
        Me.ImgList32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ZOOMOUTBUT = New System.Windows.Forms.Button()
        Me.SPINXLEFT = New System.Windows.Forms.Button()
        Me.ZOOMBUT = New System.Windows.Forms.Button()
        Me.ProfBut = New System.Windows.Forms.RadioButton()
        Me.REDO = New System.Windows.Forms.Button()
        Me.EGLBUT = New System.Windows.Forms.CheckBox()
        Me.ImageList23 = New System.Windows.Forms.ImageList(Me.components)
        Me.PCBut = New System.Windows.Forms.RadioButton()
        Me.OutlineBut = New System.Windows.Forms.CheckBox()
        Me.DiagBut = New System.Windows.Forms.CheckBox()
        Me.VolBut = New System.Windows.Forms.CheckBox()
        Me.ThreeDBut = New System.Windows.Forms.CheckBox()
        Me.ImageList22 = New System.Windows.Forms.ImageList(Me.components)
        Me.SCROLLY = New System.Windows.Forms.VScrollBar()
        Me.SCROLLX = New System.Windows.Forms.HScrollBar()
        Me.RunBut = New System.Windows.Forms.Button()
        Me.ClearBut = New System.Windows.Forms.Button()
        Me.CMDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.ButtonUnits = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Panel = New System.Windows.Forms.Panel()
        Me.ScenarioName = New System.Windows.Forms.TextBox()
        Me.Tips = New System.Windows.Forms.Label()
        Me.Bar1 = New Microsoft.VisualBasic.Compatibility.VB6.ToolStripMenuItemArray(Me.components)
        Me.Pic2 = New Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray(Me.components)
        Me._Pic2_27 = New System.Windows.Forms.PictureBox()
        Me._Pic2_26 = New System.Windows.Forms.PictureBox()
        Me._Pic2_25 = New System.Windows.Forms.PictureBox()
        Me._Pic2_24 = New System.Windows.Forms.PictureBox()
        Me._Pic2_23 = New System.Windows.Forms.PictureBox()
        Me._Pic2_22 = New System.Windows.Forms.PictureBox()
        Me._Pic2_21 = New System.Windows.Forms.PictureBox()
        Me._Pic2_20 = New System.Windows.Forms.PictureBox()
        Me._Pic2_19 = New System.Windows.Forms.PictureBox()
        Me._Pic2_18 = New System.Windows.Forms.PictureBox()
        Me._Pic2_17 = New System.Windows.Forms.PictureBox()
        Me._Pic2_16 = New System.Windows.Forms.PictureBox()
        Me._Pic2_12 = New System.Windows.Forms.PictureBox()
        Me._Pic2_14 = New System.Windows.Forms.PictureBox()
        Me._Pic2_15 = New System.Windows.Forms.PictureBox()
        Me._Pic2_13 = New System.Windows.Forms.PictureBox()
        Me._Pic2_11 = New System.Windows.Forms.PictureBox()
        Me._Pic2_10 = New System.Windows.Forms.PictureBox()
        Me._Pic2_9 = New System.Windows.Forms.PictureBox()
        Me._Pic2_4 = New System.Windows.Forms.PictureBox()
        Me._Pic2_6 = New System.Windows.Forms.PictureBox()
        Me._Pic2_8 = New System.Windows.Forms.PictureBox()
        Me._Pic2_7 = New System.Windows.Forms.PictureBox()
        Me._Pic2_5 = New System.Windows.Forms.PictureBox()
        Me._Pic2_3 = New System.Windows.Forms.PictureBox()
        Me._Pic2_2 = New System.Windows.Forms.PictureBox()
        Me._Pic2_1 = New System.Windows.Forms.PictureBox()
        Me._Pic2_0 = New System.Windows.Forms.PictureBox()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.MNUFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me._Bar1_0 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUPrintReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUPrintTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUExportBMP = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUExportResults = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUExportCom = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUExportTab = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUIDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUIDFView = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUIDFNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUIDFEastern = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUIDFWestern = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUSCSPrecip = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUHELP = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUHELPAB = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUHELPContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUhydroWEB = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUGoOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUWebHomePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUWebTechSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUWebUpdateCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuPrint = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResultsGridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.ScrollPanel = New System.Windows.Forms.Panel()
        Me.ChPanelGrid = New System.Windows.Forms.Panel()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.ImageList4 = New System.Windows.Forms.ImageList(Me.components)
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton0 = New System.Windows.Forms.RadioButton()
        Me.ImageList0 = New System.Windows.Forms.ImageList(Me.components)
        Me.InlPanelGrid = New System.Windows.Forms.Panel()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.HydPanelGrid = New System.Windows.Forms.Panel()
        Me.RadioButton20 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.WeirPanelGrid = New System.Windows.Forms.Panel()
        Me.RadioButton19 = New System.Windows.Forms.RadioButton()
        Me.RadioButton18 = New System.Windows.Forms.RadioButton()
        Me.RadioButton17 = New System.Windows.Forms.RadioButton()
        Me.RadioButton16 = New System.Windows.Forms.RadioButton()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.ImageListTaskBut = New System.Windows.Forms.ImageList(Me.components)
        Me.TaskBut0 = New System.Windows.Forms.RadioButton()
        Me.TaskBut1 = New System.Windows.Forms.RadioButton()
        Me.TaskBut2 = New System.Windows.Forms.RadioButton()
        Me.TaskBut3 = New System.Windows.Forms.RadioButton()
        Me.TaskBut4 = New System.Windows.Forms.RadioButton()
        Me.TaskBut5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Pic1 = New Express.HydroPictureBox()
        Me.Grid = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.GridCR = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.ContextMenuUnits = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.USCustomaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        ImageList5 = New System.Windows.Forms.ImageList(Me.components)
        ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        ImageList6 = New System.Windows.Forms.ImageList(Me.components)
        ImageList7 = New System.Windows.Forms.ImageList(Me.components)
        ImageList8 = New System.Windows.Forms.ImageList(Me.components)
        ImageList9 = New System.Windows.Forms.ImageList(Me.components)
        ImageList10 = New System.Windows.Forms.ImageList(Me.components)
        ImageList11 = New System.Windows.Forms.ImageList(Me.components)
        ImageList12 = New System.Windows.Forms.ImageList(Me.components)
        ImageList13 = New System.Windows.Forms.ImageList(Me.components)
        ImageList14 = New System.Windows.Forms.ImageList(Me.components)
        ImageList15 = New System.Windows.Forms.ImageList(Me.components)
        ImageList16 = New System.Windows.Forms.ImageList(Me.components)
        ImageList17 = New System.Windows.Forms.ImageList(Me.components)
        ImageList18 = New System.Windows.Forms.ImageList(Me.components)
        ImageList19 = New System.Windows.Forms.ImageList(Me.components)
        ImageList20 = New System.Windows.Forms.ImageList(Me.components)
        ImageList21 = New System.Windows.Forms.ImageList(Me.components)
        Me.TopPanel.SuspendLayout()
        Me.Panel.SuspendLayout()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Pic2_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainMenu1.SuspendLayout()
        Me.ContextMenuPrint.SuspendLayout()
        Me.ChPanelGrid.SuspendLayout()
        Me.InlPanelGrid.SuspendLayout()
        Me.HydPanelGrid.SuspendLayout()
        Me.WeirPanelGrid.SuspendLayout()
        CType(Me.Pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pic1.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridCR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuUnits.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList5
        '
        ImageList5.ImageStream = CType(resources.GetObject("ImageList5.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList5.TransparentColor = System.Drawing.Color.Transparent
        ImageList5.Images.SetKeyName(0, "UserDefined.ico")
        ImageList5.Images.SetKeyName(1, "UserDefinedH.ico")
        '
        'ImageList1
        '
        ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList1.TransparentColor = System.Drawing.Color.Transparent
        ImageList1.Images.SetKeyName(0, "Triangular.ico")
        ImageList1.Images.SetKeyName(1, "TriangularH.ico")
        '
        'ImageList6
        '
        ImageList6.ImageStream = CType(resources.GetObject("ImageList6.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList6.TransparentColor = System.Drawing.Color.Transparent
        ImageList6.Images.SetKeyName(0, "CURBXP.ico")
        ImageList6.Images.SetKeyName(1, "CURBXPH.ico")
        '
        'ImageList7
        '
        ImageList7.ImageStream = CType(resources.GetObject("ImageList7.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList7.TransparentColor = System.Drawing.Color.Transparent
        ImageList7.Images.SetKeyName(0, "GRATExp.ico")
        ImageList7.Images.SetKeyName(1, "GRATExph.ico")
        '
        'ImageList8
        '
        ImageList8.ImageStream = CType(resources.GetObject("ImageList8.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList8.TransparentColor = System.Drawing.Color.Transparent
        ImageList8.Images.SetKeyName(0, "comboxp.ico")
        ImageList8.Images.SetKeyName(1, "comboxph.ico")
        '
        'ImageList9
        '
        ImageList9.ImageStream = CType(resources.GetObject("ImageList9.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList9.TransparentColor = System.Drawing.Color.Transparent
        ImageList9.Images.SetKeyName(0, "DROPCURBXP.ico")
        ImageList9.Images.SetKeyName(1, "DROPCURBXPH.ico")
        '
        'ImageList10
        '
        ImageList10.ImageStream = CType(resources.GetObject("ImageList10.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList10.TransparentColor = System.Drawing.Color.Transparent
        ImageList10.Images.SetKeyName(0, "DROPGRATEXP.ico")
        ImageList10.Images.SetKeyName(1, "DROPGRATEXPH.ico")
        '
        'ImageList11
        '
        ImageList11.ImageStream = CType(resources.GetObject("ImageList11.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList11.TransparentColor = System.Drawing.Color.Transparent
        ImageList11.Images.SetKeyName(0, "Slotted.ico")
        ImageList11.Images.SetKeyName(1, "SlottedH.ico")
        '
        'ImageList12
        '
        ImageList12.ImageStream = CType(resources.GetObject("ImageList12.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList12.TransparentColor = System.Drawing.Color.Transparent
        ImageList12.Images.SetKeyName(0, "RATXP.ico")
        ImageList12.Images.SetKeyName(1, "RATXPH.ico")
        '
        'ImageList13
        '
        ImageList13.ImageStream = CType(resources.GetObject("ImageList13.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList13.TransparentColor = System.Drawing.Color.Transparent
        ImageList13.Images.SetKeyName(0, "SCSMethod.ico")
        ImageList13.Images.SetKeyName(1, "SCSMethodH.ico")
        '
        'ImageList14
        '
        ImageList14.ImageStream = CType(resources.GetObject("ImageList14.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList14.TransparentColor = System.Drawing.Color.Transparent
        ImageList14.Images.SetKeyName(0, "RectWeir.ico")
        ImageList14.Images.SetKeyName(1, "RectWeirH.ico")
        '
        'ImageList15
        '
        ImageList15.ImageStream = CType(resources.GetObject("ImageList15.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList15.TransparentColor = System.Drawing.Color.Transparent
        ImageList15.Images.SetKeyName(0, "CompWeirB.ico")
        ImageList15.Images.SetKeyName(1, "CompWeirBH.ico")
        '
        'ImageList16
        '
        ImageList16.ImageStream = CType(resources.GetObject("ImageList16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList16.TransparentColor = System.Drawing.Color.Transparent
        ImageList16.Images.SetKeyName(0, "CirWeir.ico")
        ImageList16.Images.SetKeyName(1, "CirWeirH.ico")
        '
        'ImageList17
        '
        ImageList17.ImageStream = CType(resources.GetObject("ImageList17.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList17.TransparentColor = System.Drawing.Color.Transparent
        ImageList17.Images.SetKeyName(0, "V-Notch.ico")
        ImageList17.Images.SetKeyName(1, "V-NotchH.ico")
        '
        'ImageList18
        '
        ImageList18.ImageStream = CType(resources.GetObject("ImageList18.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList18.TransparentColor = System.Drawing.Color.Transparent
        ImageList18.Images.SetKeyName(0, "TrapezoidalWeir.ico")
        ImageList18.Images.SetKeyName(1, "TrapezoidalWeirH.ico")
        '
        'ImageList19
        '
        ImageList19.ImageStream = CType(resources.GetObject("ImageList19.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList19.TransparentColor = System.Drawing.Color.Transparent
        ImageList19.Images.SetKeyName(0, "PropWeir.ico")
        ImageList19.Images.SetKeyName(1, "PropWeirH.ico")
        '
        'ImageList20
        '
        ImageList20.ImageStream = CType(resources.GetObject("ImageList20.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList20.TransparentColor = System.Drawing.Color.Transparent
        ImageList20.Images.SetKeyName(0, "MODRATXP.ico")
        ImageList20.Images.SetKeyName(1, "MODRATXPH.ico")
        '
        'ImageList21
        '
        ImageList21.ImageStream = CType(resources.GetObject("ImageList21.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ImageList21.TransparentColor = System.Drawing.Color.Transparent
        ImageList21.Images.SetKeyName(0, "Printxp.ico")
        '
        'SPINSCALEDOWN
        '
        Me.SPINSCALEDOWN.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.SPINSCALEDOWN, "SPINSCALEDOWN")
        Me.SPINSCALEDOWN.ImageList = Me.ImgList16
        Me.SPINSCALEDOWN.Name = "SPINSCALEDOWN"
        Me.ToolTip1.SetToolTip(Me.SPINSCALEDOWN, resources.GetString("SPINSCALEDOWN.ToolTip"))
        Me.SPINSCALEDOWN.UseVisualStyleBackColor = True
        '
        'ImgList16
        '
        Me.ImgList16.ImageStream = CType(resources.GetObject("ImgList16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgList16.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgList16.Images.SetKeyName(0, "up.ico")
        Me.ImgList16.Images.SetKeyName(1, "down.ico")
        '
        'REDRAW
        '
        resources.ApplyResources(Me.REDRAW, "REDRAW")
        Me.REDRAW.Name = "REDRAW"
        Me.ToolTip1.SetToolTip(Me.REDRAW, resources.GetString("REDRAW.ToolTip"))
        Me.REDRAW.UseVisualStyleBackColor = True
        '
        'SPINSCALEUP
        '
        Me.SPINSCALEUP.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.SPINSCALEUP, "SPINSCALEUP")
        Me.SPINSCALEUP.ImageList = Me.ImgList16
        Me.SPINSCALEUP.Name = "SPINSCALEUP"
        Me.ToolTip1.SetToolTip(Me.SPINSCALEUP, resources.GetString("SPINSCALEUP.ToolTip"))
        Me.SPINSCALEUP.UseVisualStyleBackColor = True
        '
        'SPINXRIGHT
        '
        Me.SPINXRIGHT.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.SPINXRIGHT, "SPINXRIGHT")
        Me.SPINXRIGHT.ImageList = Me.ImgList32
        Me.SPINXRIGHT.Name = "SPINXRIGHT"
        Me.ToolTip1.SetToolTip(Me.SPINXRIGHT, resources.GetString("SPINXRIGHT.ToolTip"))
        Me.SPINXRIGHT.UseVisualStyleBackColor = True
        '
        'ImgList32
        '
        Me.ImgList32.ImageStream = CType(resources.GetObject("ImgList32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgList32.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgList32.Images.SetKeyName(0, "left.ico")
        Me.ImgList32.Images.SetKeyName(1, "right.ico")
        '
        'ZOOMOUTBUT
        '
        resources.ApplyResources(Me.ZOOMOUTBUT, "ZOOMOUTBUT")
        Me.ZOOMOUTBUT.Name = "ZOOMOUTBUT"
        Me.ToolTip1.SetToolTip(Me.ZOOMOUTBUT, resources.GetString("ZOOMOUTBUT.ToolTip"))
        Me.ZOOMOUTBUT.UseVisualStyleBackColor = True
        '
        'SPINXLEFT
        '
        Me.SPINXLEFT.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.SPINXLEFT, "SPINXLEFT")
        Me.SPINXLEFT.ImageList = Me.ImgList32
        Me.SPINXLEFT.Name = "SPINXLEFT"
        Me.ToolTip1.SetToolTip(Me.SPINXLEFT, resources.GetString("SPINXLEFT.ToolTip"))
        Me.SPINXLEFT.UseVisualStyleBackColor = True
        '
        'ZOOMBUT
        '
        resources.ApplyResources(Me.ZOOMBUT, "ZOOMBUT")
        Me.ZOOMBUT.Name = "ZOOMBUT"
        Me.ToolTip1.SetToolTip(Me.ZOOMBUT, resources.GetString("ZOOMBUT.ToolTip"))
        Me.ZOOMBUT.UseVisualStyleBackColor = True
        '
        'ProfBut
        '
        resources.ApplyResources(Me.ProfBut, "ProfBut")
        Me.ProfBut.Checked = True
        Me.ProfBut.Name = "ProfBut"
        Me.ProfBut.TabStop = True
        Me.ToolTip1.SetToolTip(Me.ProfBut, resources.GetString("ProfBut.ToolTip"))
        Me.ProfBut.UseVisualStyleBackColor = True
        '
        'REDO
        '
        resources.ApplyResources(Me.REDO, "REDO")
        Me.REDO.Name = "REDO"
        Me.ToolTip1.SetToolTip(Me.REDO, resources.GetString("REDO.ToolTip"))
        Me.REDO.UseVisualStyleBackColor = True
        '
        'EGLBUT
        '
        resources.ApplyResources(Me.EGLBUT, "EGLBUT")
        Me.EGLBUT.ImageList = Me.ImageList23
        Me.EGLBUT.Name = "EGLBUT"
        Me.ToolTip1.SetToolTip(Me.EGLBUT, resources.GetString("EGLBUT.ToolTip"))
        Me.EGLBUT.UseVisualStyleBackColor = True
        '
        'ImageList23
        '
        Me.ImageList23.ImageStream = CType(resources.GetObject("ImageList23.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList23.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList23.Images.SetKeyName(0, "EGLBUT.ico")
        Me.ImageList23.Images.SetKeyName(1, "EGLBUTOff.ico")
        '
        'PCBut
        '
        resources.ApplyResources(Me.PCBut, "PCBut")
        Me.PCBut.Name = "PCBut"
        Me.ToolTip1.SetToolTip(Me.PCBut, resources.GetString("PCBut.ToolTip"))
        Me.PCBut.UseVisualStyleBackColor = True
        '
        'OutlineBut
        '
        resources.ApplyResources(Me.OutlineBut, "OutlineBut")
        Me.OutlineBut.Checked = True
        Me.OutlineBut.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OutlineBut.Name = "OutlineBut"
        Me.ToolTip1.SetToolTip(Me.OutlineBut, resources.GetString("OutlineBut.ToolTip"))
        Me.OutlineBut.UseVisualStyleBackColor = True
        '
        'DiagBut
        '
        resources.ApplyResources(Me.DiagBut, "DiagBut")
        Me.DiagBut.Name = "DiagBut"
        Me.ToolTip1.SetToolTip(Me.DiagBut, resources.GetString("DiagBut.ToolTip"))
        Me.DiagBut.UseVisualStyleBackColor = True
        '
        'VolBut
        '
        resources.ApplyResources(Me.VolBut, "VolBut")
        Me.VolBut.Name = "VolBut"
        Me.ToolTip1.SetToolTip(Me.VolBut, resources.GetString("VolBut.ToolTip"))
        Me.VolBut.UseVisualStyleBackColor = True
        '
        'ThreeDBut
        '
        resources.ApplyResources(Me.ThreeDBut, "ThreeDBut")
        Me.ThreeDBut.ImageList = Me.ImageList22
        Me.ThreeDBut.Name = "ThreeDBut"
        Me.ToolTip1.SetToolTip(Me.ThreeDBut, resources.GetString("ThreeDBut.ToolTip"))
        Me.ThreeDBut.UseVisualStyleBackColor = True
        '
        'ImageList22
        '
        Me.ImageList22.ImageStream = CType(resources.GetObject("ImageList22.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList22.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList22.Images.SetKeyName(0, "2dInlet.ico")
        Me.ImageList22.Images.SetKeyName(1, "3dInlet.ico")
        '
        'SCROLLY
        '
        Me.SCROLLY.Cursor = System.Windows.Forms.Cursors.Default
        Me.SCROLLY.LargeChange = 1
        resources.ApplyResources(Me.SCROLLY, "SCROLLY")
        Me.SCROLLY.Maximum = 32767
        Me.SCROLLY.Name = "SCROLLY"
        '
        'SCROLLX
        '
        Me.SCROLLX.Cursor = System.Windows.Forms.Cursors.Default
        Me.SCROLLX.LargeChange = 1
        resources.ApplyResources(Me.SCROLLX, "SCROLLX")
        Me.SCROLLX.Maximum = 32767
        Me.SCROLLX.Name = "SCROLLX"
        '
        'RunBut
        '
        Me.RunBut.BackColor = System.Drawing.SystemColors.Control
        Me.RunBut.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.RunBut, "RunBut")
        Me.RunBut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RunBut.Name = "RunBut"
        Me.RunBut.UseVisualStyleBackColor = False
        '
        'ClearBut
        '
        Me.ClearBut.BackColor = System.Drawing.SystemColors.Control
        Me.ClearBut.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.ClearBut, "ClearBut")
        Me.ClearBut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ClearBut.Name = "ClearBut"
        Me.ClearBut.UseVisualStyleBackColor = False
        '
        'CMDialog1Open
        '
        resources.ApplyResources(Me.CMDialog1Open, "CMDialog1Open")
        '
        'CMDialog1Save
        '
        resources.ApplyResources(Me.CMDialog1Save, "CMDialog1Save")
        '
        'TopPanel
        '
        Me.TopPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TopPanel.Controls.Add(Me.ButtonUnits)
        Me.TopPanel.Controls.Add(Me.Button5)
        Me.TopPanel.Controls.Add(Me.Button1)
        Me.TopPanel.Controls.Add(Me.Button4)
        Me.TopPanel.Controls.Add(Me.Button2)
        Me.TopPanel.Controls.Add(Me.Button3)
        resources.ApplyResources(Me.TopPanel, "TopPanel")
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Tag = "SSPanel"
        '
        'ButtonUnits
        '
        Me.ButtonUnits.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.ButtonUnits, "ButtonUnits")
        Me.ButtonUnits.Name = "ButtonUnits"
        Me.ButtonUnits.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.ImageList = ImageList21
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Panel
        '
        Me.Panel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel.Controls.Add(Me.SPINSCALEDOWN)
        Me.Panel.Controls.Add(Me.REDRAW)
        Me.Panel.Controls.Add(Me.SPINSCALEUP)
        Me.Panel.Controls.Add(Me.SPINXRIGHT)
        Me.Panel.Controls.Add(Me.ZOOMOUTBUT)
        Me.Panel.Controls.Add(Me.SPINXLEFT)
        Me.Panel.Controls.Add(Me.ZOOMBUT)
        Me.Panel.Controls.Add(Me.ProfBut)
        Me.Panel.Controls.Add(Me.REDO)
        Me.Panel.Controls.Add(Me.ScenarioName)
        Me.Panel.Controls.Add(Me.EGLBUT)
        Me.Panel.Controls.Add(Me.PCBut)
        Me.Panel.Controls.Add(Me.OutlineBut)
        Me.Panel.Controls.Add(Me.DiagBut)
        Me.Panel.Controls.Add(Me.VolBut)
        Me.Panel.Controls.Add(Me.ThreeDBut)
        resources.ApplyResources(Me.Panel, "Panel")
        Me.Panel.Name = "Panel"
        Me.Panel.Tag = "SSPanel"
        '
        'ScenarioName
        '
        Me.ScenarioName.AcceptsReturn = True
        Me.ScenarioName.BackColor = System.Drawing.SystemColors.Window
        Me.ScenarioName.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.ScenarioName, "ScenarioName")
        Me.ScenarioName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ScenarioName.Name = "ScenarioName"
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
        '_Pic2_27
        '
        Me._Pic2_27.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_27.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_27, "_Pic2_27")
        Me._Pic2_27.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_27, CType(27, Short))
        Me._Pic2_27.Name = "_Pic2_27"
        Me._Pic2_27.TabStop = False
        '
        '_Pic2_26
        '
        Me._Pic2_26.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_26.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_26, "_Pic2_26")
        Me._Pic2_26.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_26, CType(26, Short))
        Me._Pic2_26.Name = "_Pic2_26"
        Me._Pic2_26.TabStop = False
        '
        '_Pic2_25
        '
        Me._Pic2_25.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_25.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_25, "_Pic2_25")
        Me._Pic2_25.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_25, CType(25, Short))
        Me._Pic2_25.Name = "_Pic2_25"
        Me._Pic2_25.TabStop = False
        '
        '_Pic2_24
        '
        Me._Pic2_24.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_24.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_24, "_Pic2_24")
        Me._Pic2_24.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_24, CType(24, Short))
        Me._Pic2_24.Name = "_Pic2_24"
        Me._Pic2_24.TabStop = False
        '
        '_Pic2_23
        '
        Me._Pic2_23.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_23.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_23, "_Pic2_23")
        Me._Pic2_23.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_23, CType(23, Short))
        Me._Pic2_23.Name = "_Pic2_23"
        Me._Pic2_23.TabStop = False
        '
        '_Pic2_22
        '
        Me._Pic2_22.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_22.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_22, "_Pic2_22")
        Me._Pic2_22.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_22, CType(22, Short))
        Me._Pic2_22.Name = "_Pic2_22"
        Me._Pic2_22.TabStop = False
        '
        '_Pic2_21
        '
        Me._Pic2_21.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_21.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_21, "_Pic2_21")
        Me._Pic2_21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_21, CType(21, Short))
        Me._Pic2_21.Name = "_Pic2_21"
        Me._Pic2_21.TabStop = False
        '
        '_Pic2_20
        '
        Me._Pic2_20.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_20.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_20, "_Pic2_20")
        Me._Pic2_20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_20, CType(20, Short))
        Me._Pic2_20.Name = "_Pic2_20"
        Me._Pic2_20.TabStop = False
        '
        '_Pic2_19
        '
        Me._Pic2_19.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_19.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_19, "_Pic2_19")
        Me._Pic2_19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_19, CType(19, Short))
        Me._Pic2_19.Name = "_Pic2_19"
        Me._Pic2_19.TabStop = False
        '
        '_Pic2_18
        '
        Me._Pic2_18.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_18.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_18, "_Pic2_18")
        Me._Pic2_18.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_18, CType(18, Short))
        Me._Pic2_18.Name = "_Pic2_18"
        Me._Pic2_18.TabStop = False
        '
        '_Pic2_17
        '
        Me._Pic2_17.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_17.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_17, "_Pic2_17")
        Me._Pic2_17.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_17, CType(17, Short))
        Me._Pic2_17.Name = "_Pic2_17"
        Me._Pic2_17.TabStop = False
        '
        '_Pic2_16
        '
        Me._Pic2_16.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_16.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_16, "_Pic2_16")
        Me._Pic2_16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_16, CType(16, Short))
        Me._Pic2_16.Name = "_Pic2_16"
        Me._Pic2_16.TabStop = False
        '
        '_Pic2_12
        '
        Me._Pic2_12.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_12.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_12, "_Pic2_12")
        Me._Pic2_12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_12, CType(12, Short))
        Me._Pic2_12.Name = "_Pic2_12"
        Me._Pic2_12.TabStop = False
        '
        '_Pic2_14
        '
        Me._Pic2_14.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_14.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_14, "_Pic2_14")
        Me._Pic2_14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_14, CType(14, Short))
        Me._Pic2_14.Name = "_Pic2_14"
        Me._Pic2_14.TabStop = False
        '
        '_Pic2_15
        '
        Me._Pic2_15.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_15.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_15, "_Pic2_15")
        Me._Pic2_15.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_15, CType(15, Short))
        Me._Pic2_15.Name = "_Pic2_15"
        Me._Pic2_15.TabStop = False
        '
        '_Pic2_13
        '
        Me._Pic2_13.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_13.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_13, "_Pic2_13")
        Me._Pic2_13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_13, CType(13, Short))
        Me._Pic2_13.Name = "_Pic2_13"
        Me._Pic2_13.TabStop = False
        '
        '_Pic2_11
        '
        Me._Pic2_11.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_11.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_11, "_Pic2_11")
        Me._Pic2_11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_11, CType(11, Short))
        Me._Pic2_11.Name = "_Pic2_11"
        Me._Pic2_11.TabStop = False
        '
        '_Pic2_10
        '
        Me._Pic2_10.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_10.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_10, "_Pic2_10")
        Me._Pic2_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_10, CType(10, Short))
        Me._Pic2_10.Name = "_Pic2_10"
        Me._Pic2_10.TabStop = False
        '
        '_Pic2_9
        '
        Me._Pic2_9.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_9.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_9, "_Pic2_9")
        Me._Pic2_9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_9, CType(9, Short))
        Me._Pic2_9.Name = "_Pic2_9"
        Me._Pic2_9.TabStop = False
        '
        '_Pic2_4
        '
        Me._Pic2_4.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_4.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_4, "_Pic2_4")
        Me._Pic2_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_4, CType(4, Short))
        Me._Pic2_4.Name = "_Pic2_4"
        Me._Pic2_4.TabStop = False
        '
        '_Pic2_6
        '
        Me._Pic2_6.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_6.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_6, "_Pic2_6")
        Me._Pic2_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_6, CType(6, Short))
        Me._Pic2_6.Name = "_Pic2_6"
        Me._Pic2_6.TabStop = False
        '
        '_Pic2_8
        '
        Me._Pic2_8.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_8.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_8, "_Pic2_8")
        Me._Pic2_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_8, CType(8, Short))
        Me._Pic2_8.Name = "_Pic2_8"
        Me._Pic2_8.TabStop = False
        '
        '_Pic2_7
        '
        Me._Pic2_7.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_7.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_7, "_Pic2_7")
        Me._Pic2_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_7, CType(7, Short))
        Me._Pic2_7.Name = "_Pic2_7"
        Me._Pic2_7.TabStop = False
        '
        '_Pic2_5
        '
        Me._Pic2_5.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_5.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_5, "_Pic2_5")
        Me._Pic2_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_5, CType(5, Short))
        Me._Pic2_5.Name = "_Pic2_5"
        Me._Pic2_5.TabStop = False
        '
        '_Pic2_3
        '
        Me._Pic2_3.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_3.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_3, "_Pic2_3")
        Me._Pic2_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_3, CType(3, Short))
        Me._Pic2_3.Name = "_Pic2_3"
        Me._Pic2_3.TabStop = False
        '
        '_Pic2_2
        '
        Me._Pic2_2.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_2.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_2, "_Pic2_2")
        Me._Pic2_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_2, CType(2, Short))
        Me._Pic2_2.Name = "_Pic2_2"
        Me._Pic2_2.TabStop = False
        '
        '_Pic2_1
        '
        Me._Pic2_1.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_1, "_Pic2_1")
        Me._Pic2_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_1, CType(1, Short))
        Me._Pic2_1.Name = "_Pic2_1"
        Me._Pic2_1.TabStop = False
        '
        '_Pic2_0
        '
        Me._Pic2_0.BackColor = System.Drawing.SystemColors.Window
        Me._Pic2_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._Pic2_0.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me._Pic2_0, "_Pic2_0")
        Me._Pic2_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pic2.SetIndex(Me._Pic2_0, CType(0, Short))
        Me._Pic2_0.Name = "_Pic2_0"
        Me._Pic2_0.TabStop = False
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUFile, Me.MNUEdit, Me.MNUHELP})
        resources.ApplyResources(Me.MainMenu1, "MainMenu1")
        Me.MainMenu1.Name = "MainMenu1"
        '
        'MNUFile
        '
        Me.MNUFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUNew, Me.MNUOpen, Me._Bar1_0, Me.MNUSave, Me.MNUSaveAs, Me.Bar2, Me.MNUPrint, Me.Bar3, Me.MNUExport, Me.Bar, Me.MNUExit})
        Me.MNUFile.Name = "MNUFile"
        resources.ApplyResources(Me.MNUFile, "MNUFile")
        '
        'MNUNew
        '
        Me.MNUNew.Name = "MNUNew"
        resources.ApplyResources(Me.MNUNew, "MNUNew")
        '
        'MNUOpen
        '
        Me.MNUOpen.Name = "MNUOpen"
        resources.ApplyResources(Me.MNUOpen, "MNUOpen")
        '
        '_Bar1_0
        '
        Me._Bar1_0.Name = "_Bar1_0"
        resources.ApplyResources(Me._Bar1_0, "_Bar1_0")
        '
        'MNUSave
        '
        Me.MNUSave.Name = "MNUSave"
        resources.ApplyResources(Me.MNUSave, "MNUSave")
        '
        'MNUSaveAs
        '
        Me.MNUSaveAs.Name = "MNUSaveAs"
        resources.ApplyResources(Me.MNUSaveAs, "MNUSaveAs")
        '
        'Bar2
        '
        Me.Bar2.Name = "Bar2"
        resources.ApplyResources(Me.Bar2, "Bar2")
        '
        'MNUPrint
        '
        Me.MNUPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUPrintReport, Me.MNUPrintTable})
        Me.MNUPrint.Name = "MNUPrint"
        resources.ApplyResources(Me.MNUPrint, "MNUPrint")
        '
        'MNUPrintReport
        '
        Me.MNUPrintReport.Name = "MNUPrintReport"
        resources.ApplyResources(Me.MNUPrintReport, "MNUPrintReport")
        '
        'MNUPrintTable
        '
        Me.MNUPrintTable.Name = "MNUPrintTable"
        resources.ApplyResources(Me.MNUPrintTable, "MNUPrintTable")
        '
        'Bar3
        '
        Me.Bar3.Name = "Bar3"
        resources.ApplyResources(Me.Bar3, "Bar3")
        '
        'MNUExport
        '
        Me.MNUExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUExportBMP, Me.MNUExportResults})
        Me.MNUExport.Name = "MNUExport"
        resources.ApplyResources(Me.MNUExport, "MNUExport")
        '
        'MNUExportBMP
        '
        Me.MNUExportBMP.Name = "MNUExportBMP"
        resources.ApplyResources(Me.MNUExportBMP, "MNUExportBMP")
        '
        'MNUExportResults
        '
        Me.MNUExportResults.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUExportCom, Me.MNUExportTab})
        Me.MNUExportResults.Name = "MNUExportResults"
        resources.ApplyResources(Me.MNUExportResults, "MNUExportResults")
        '
        'MNUExportCom
        '
        Me.MNUExportCom.Name = "MNUExportCom"
        resources.ApplyResources(Me.MNUExportCom, "MNUExportCom")
        '
        'MNUExportTab
        '
        Me.MNUExportTab.Name = "MNUExportTab"
        resources.ApplyResources(Me.MNUExportTab, "MNUExportTab")
        '
        'Bar
        '
        Me.Bar.Name = "Bar"
        resources.ApplyResources(Me.Bar, "Bar")
        '
        'MNUExit
        '
        Me.MNUExit.Name = "MNUExit"
        resources.ApplyResources(Me.MNUExit, "MNUExit")
        '
        'MNUEdit
        '
        Me.MNUEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUIDF, Me.MNUSCSPrecip})
        Me.MNUEdit.Name = "MNUEdit"
        resources.ApplyResources(Me.MNUEdit, "MNUEdit")
        '
        'MNUIDF
        '
        Me.MNUIDF.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUIDFView, Me.MNUIDFNew})
        Me.MNUIDF.Name = "MNUIDF"
        resources.ApplyResources(Me.MNUIDF, "MNUIDF")
        '
        'MNUIDFView
        '
        Me.MNUIDFView.Name = "MNUIDFView"
        resources.ApplyResources(Me.MNUIDFView, "MNUIDFView")
        '
        'MNUIDFNew
        '
        Me.MNUIDFNew.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUIDFEastern, Me.MNUIDFWestern})
        Me.MNUIDFNew.Name = "MNUIDFNew"
        resources.ApplyResources(Me.MNUIDFNew, "MNUIDFNew")
        '
        'MNUIDFEastern
        '
        Me.MNUIDFEastern.Name = "MNUIDFEastern"
        resources.ApplyResources(Me.MNUIDFEastern, "MNUIDFEastern")
        '
        'MNUIDFWestern
        '
        Me.MNUIDFWestern.Name = "MNUIDFWestern"
        resources.ApplyResources(Me.MNUIDFWestern, "MNUIDFWestern")
        '
        'MNUSCSPrecip
        '
        Me.MNUSCSPrecip.Name = "MNUSCSPrecip"
        resources.ApplyResources(Me.MNUSCSPrecip, "MNUSCSPrecip")
        '
        'MNUHELP
        '
        Me.MNUHELP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUHELPAB, Me.MNUHELPContents, Me.MNUhydroWEB, Me.MNUGoOnline})
        Me.MNUHELP.Name = "MNUHELP"
        resources.ApplyResources(Me.MNUHELP, "MNUHELP")
        '
        'MNUHELPAB
        '
        Me.MNUHELPAB.Name = "MNUHELPAB"
        resources.ApplyResources(Me.MNUHELPAB, "MNUHELPAB")
        '
        'MNUHELPContents
        '
        Me.MNUHELPContents.Name = "MNUHELPContents"
        resources.ApplyResources(Me.MNUHELPContents, "MNUHELPContents")
        '
        'MNUhydroWEB
        '
        Me.MNUhydroWEB.Name = "MNUhydroWEB"
        resources.ApplyResources(Me.MNUhydroWEB, "MNUhydroWEB")
        '
        'MNUGoOnline
        '
        Me.MNUGoOnline.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUWebHomePage, Me.MNUWebTechSupport, Me.MNUWebUpdateCheck})
        resources.ApplyResources(Me.MNUGoOnline, "MNUGoOnline")
        Me.MNUGoOnline.Name = "MNUGoOnline"
        '
        'MNUWebHomePage
        '
        Me.MNUWebHomePage.Name = "MNUWebHomePage"
        resources.ApplyResources(Me.MNUWebHomePage, "MNUWebHomePage")
        '
        'MNUWebTechSupport
        '
        Me.MNUWebTechSupport.Name = "MNUWebTechSupport"
        resources.ApplyResources(Me.MNUWebTechSupport, "MNUWebTechSupport")
        '
        'MNUWebUpdateCheck
        '
        Me.MNUWebUpdateCheck.Name = "MNUWebUpdateCheck"
        resources.ApplyResources(Me.MNUWebUpdateCheck, "MNUWebUpdateCheck")
        '
        'ContextMenuPrint
        '
        Me.ContextMenuPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportToolStripMenuItem, Me.ResultsGridToolStripMenuItem})
        Me.ContextMenuPrint.Name = "ContextMenuPrint"
        resources.ApplyResources(Me.ContextMenuPrint, "ContextMenuPrint")
        '
        'ReportToolStripMenuItem
        '
        Me.ReportToolStripMenuItem.Name = "ReportToolStripMenuItem"
        resources.ApplyResources(Me.ReportToolStripMenuItem, "ReportToolStripMenuItem")
        '
        'ResultsGridToolStripMenuItem
        '
        Me.ResultsGridToolStripMenuItem.Name = "ResultsGridToolStripMenuItem"
        resources.ApplyResources(Me.ResultsGridToolStripMenuItem, "ResultsGridToolStripMenuItem")
        '
        'ProgressBar
        '
        resources.ApplyResources(Me.ProgressBar, "ProgressBar")
        Me.ProgressBar.Name = "ProgressBar"
        '
        'ScrollPanel
        '
        Me.ScrollPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.ScrollPanel, "ScrollPanel")
        Me.ScrollPanel.Name = "ScrollPanel"
        '
        'ChPanelGrid
        '
        Me.ChPanelGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChPanelGrid.Controls.Add(Me.RadioButton5)
        Me.ChPanelGrid.Controls.Add(Me.RadioButton4)
        Me.ChPanelGrid.Controls.Add(Me.RadioButton3)
        Me.ChPanelGrid.Controls.Add(Me.RadioButton2)
        Me.ChPanelGrid.Controls.Add(Me.RadioButton1)
        Me.ChPanelGrid.Controls.Add(Me.RadioButton0)
        resources.ApplyResources(Me.ChPanelGrid, "ChPanelGrid")
        Me.ChPanelGrid.Name = "ChPanelGrid"
        Me.ChPanelGrid.Tag = "SSPanel"
        '
        'RadioButton5
        '
        resources.ApplyResources(Me.RadioButton5, "RadioButton5")
        Me.RadioButton5.ImageList = ImageList5
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        resources.ApplyResources(Me.RadioButton4, "RadioButton4")
        Me.RadioButton4.ImageList = Me.ImageList4
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'ImageList4
        '
        Me.ImageList4.ImageStream = CType(resources.GetObject("ImageList4.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList4.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList4.Images.SetKeyName(0, "pipe_express.ico")
        Me.ImageList4.Images.SetKeyName(1, "pipeH.ico")
        '
        'RadioButton3
        '
        resources.ApplyResources(Me.RadioButton3, "RadioButton3")
        Me.RadioButton3.ImageList = Me.ImageList3
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "Gutter.ico")
        Me.ImageList3.Images.SetKeyName(1, "GutterH.ico")
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.ImageList = Me.ImageList2
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "trapezoidal.ico")
        Me.ImageList2.Images.SetKeyName(1, "trapezoidalH.ico")
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.ImageList = ImageList1
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton0
        '
        resources.ApplyResources(Me.RadioButton0, "RadioButton0")
        Me.RadioButton0.Checked = True
        Me.RadioButton0.ImageList = Me.ImageList0
        Me.RadioButton0.Name = "RadioButton0"
        Me.RadioButton0.TabStop = True
        Me.RadioButton0.UseVisualStyleBackColor = True
        '
        'ImageList0
        '
        Me.ImageList0.ImageStream = CType(resources.GetObject("ImageList0.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList0.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList0.Images.SetKeyName(0, "rectangular.ico")
        Me.ImageList0.Images.SetKeyName(1, "rectangularH.ico")
        '
        'InlPanelGrid
        '
        Me.InlPanelGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InlPanelGrid.Controls.Add(Me.RadioButton11)
        Me.InlPanelGrid.Controls.Add(Me.RadioButton6)
        Me.InlPanelGrid.Controls.Add(Me.RadioButton10)
        Me.InlPanelGrid.Controls.Add(Me.RadioButton7)
        Me.InlPanelGrid.Controls.Add(Me.RadioButton9)
        Me.InlPanelGrid.Controls.Add(Me.RadioButton8)
        resources.ApplyResources(Me.InlPanelGrid, "InlPanelGrid")
        Me.InlPanelGrid.Name = "InlPanelGrid"
        Me.InlPanelGrid.Tag = "SSPanel"
        '
        'RadioButton11
        '
        resources.ApplyResources(Me.RadioButton11, "RadioButton11")
        Me.RadioButton11.ImageList = ImageList11
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        resources.ApplyResources(Me.RadioButton6, "RadioButton6")
        Me.RadioButton6.Checked = True
        Me.RadioButton6.ImageList = ImageList6
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton10
        '
        resources.ApplyResources(Me.RadioButton10, "RadioButton10")
        Me.RadioButton10.ImageList = ImageList10
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'RadioButton7
        '
        resources.ApplyResources(Me.RadioButton7, "RadioButton7")
        Me.RadioButton7.ImageList = ImageList7
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton9
        '
        resources.ApplyResources(Me.RadioButton9, "RadioButton9")
        Me.RadioButton9.ImageList = ImageList9
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'RadioButton8
        '
        resources.ApplyResources(Me.RadioButton8, "RadioButton8")
        Me.RadioButton8.ImageList = ImageList8
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'HydPanelGrid
        '
        Me.HydPanelGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HydPanelGrid.Controls.Add(Me.RadioButton20)
        Me.HydPanelGrid.Controls.Add(Me.RadioButton13)
        Me.HydPanelGrid.Controls.Add(Me.RadioButton12)
        resources.ApplyResources(Me.HydPanelGrid, "HydPanelGrid")
        Me.HydPanelGrid.Name = "HydPanelGrid"
        Me.HydPanelGrid.Tag = "SSPanel"
        '
        'RadioButton20
        '
        resources.ApplyResources(Me.RadioButton20, "RadioButton20")
        Me.RadioButton20.ImageList = ImageList20
        Me.RadioButton20.Name = "RadioButton20"
        Me.RadioButton20.UseVisualStyleBackColor = True
        '
        'RadioButton13
        '
        resources.ApplyResources(Me.RadioButton13, "RadioButton13")
        Me.RadioButton13.ImageList = ImageList13
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.UseVisualStyleBackColor = True
        '
        'RadioButton12
        '
        resources.ApplyResources(Me.RadioButton12, "RadioButton12")
        Me.RadioButton12.Checked = True
        Me.RadioButton12.ImageList = ImageList12
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.TabStop = True
        Me.RadioButton12.UseVisualStyleBackColor = True
        '
        'WeirPanelGrid
        '
        Me.WeirPanelGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.WeirPanelGrid.Controls.Add(Me.RadioButton19)
        Me.WeirPanelGrid.Controls.Add(Me.RadioButton18)
        Me.WeirPanelGrid.Controls.Add(Me.RadioButton17)
        Me.WeirPanelGrid.Controls.Add(Me.RadioButton16)
        Me.WeirPanelGrid.Controls.Add(Me.RadioButton15)
        Me.WeirPanelGrid.Controls.Add(Me.RadioButton14)
        resources.ApplyResources(Me.WeirPanelGrid, "WeirPanelGrid")
        Me.WeirPanelGrid.Name = "WeirPanelGrid"
        Me.WeirPanelGrid.Tag = "SSPanel"
        '
        'RadioButton19
        '
        resources.ApplyResources(Me.RadioButton19, "RadioButton19")
        Me.RadioButton19.ImageList = ImageList19
        Me.RadioButton19.Name = "RadioButton19"
        Me.RadioButton19.UseVisualStyleBackColor = True
        '
        'RadioButton18
        '
        resources.ApplyResources(Me.RadioButton18, "RadioButton18")
        Me.RadioButton18.ImageList = ImageList18
        Me.RadioButton18.Name = "RadioButton18"
        Me.RadioButton18.UseVisualStyleBackColor = True
        '
        'RadioButton17
        '
        resources.ApplyResources(Me.RadioButton17, "RadioButton17")
        Me.RadioButton17.ImageList = ImageList17
        Me.RadioButton17.Name = "RadioButton17"
        Me.RadioButton17.UseVisualStyleBackColor = True
        '
        'RadioButton16
        '
        resources.ApplyResources(Me.RadioButton16, "RadioButton16")
        Me.RadioButton16.ImageList = ImageList16
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.UseVisualStyleBackColor = True
        '
        'RadioButton15
        '
        resources.ApplyResources(Me.RadioButton15, "RadioButton15")
        Me.RadioButton15.ImageList = ImageList15
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.UseVisualStyleBackColor = True
        '
        'RadioButton14
        '
        resources.ApplyResources(Me.RadioButton14, "RadioButton14")
        Me.RadioButton14.Checked = True
        Me.RadioButton14.ImageList = ImageList14
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.TabStop = True
        Me.RadioButton14.UseVisualStyleBackColor = True
        '
        'ImageListTaskBut
        '
        Me.ImageListTaskBut.ImageStream = CType(resources.GetObject("ImageListTaskBut.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTaskBut.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListTaskBut.Images.SetKeyName(0, "taskbar.png")
        Me.ImageListTaskBut.Images.SetKeyName(1, "TaskRollOver.png")
        Me.ImageListTaskBut.Images.SetKeyName(2, "tasktrue.png")
        Me.ImageListTaskBut.Images.SetKeyName(3, "taskfalse.png")
        '
        'TaskBut0
        '
        resources.ApplyResources(Me.TaskBut0, "TaskBut0")
        Me.TaskBut0.Checked = True
        Me.TaskBut0.FlatAppearance.BorderSize = 0
        Me.TaskBut0.ImageList = Me.ImageListTaskBut
        Me.TaskBut0.Name = "TaskBut0"
        Me.TaskBut0.TabStop = True
        Me.TaskBut0.UseVisualStyleBackColor = True
        '
        'TaskBut1
        '
        resources.ApplyResources(Me.TaskBut1, "TaskBut1")
        Me.TaskBut1.FlatAppearance.BorderSize = 0
        Me.TaskBut1.ImageList = Me.ImageListTaskBut
        Me.TaskBut1.Name = "TaskBut1"
        Me.TaskBut1.UseVisualStyleBackColor = True
        '
        'TaskBut2
        '
        resources.ApplyResources(Me.TaskBut2, "TaskBut2")
        Me.TaskBut2.FlatAppearance.BorderSize = 0
        Me.TaskBut2.ImageList = Me.ImageListTaskBut
        Me.TaskBut2.Name = "TaskBut2"
        Me.TaskBut2.UseVisualStyleBackColor = True
        '
        'TaskBut3
        '
        resources.ApplyResources(Me.TaskBut3, "TaskBut3")
        Me.TaskBut3.FlatAppearance.BorderSize = 0
        Me.TaskBut3.ImageList = Me.ImageListTaskBut
        Me.TaskBut3.Name = "TaskBut3"
        Me.TaskBut3.UseVisualStyleBackColor = True
        '
        'TaskBut4
        '
        resources.ApplyResources(Me.TaskBut4, "TaskBut4")
        Me.TaskBut4.FlatAppearance.BorderSize = 0
        Me.TaskBut4.ImageList = Me.ImageListTaskBut
        Me.TaskBut4.Name = "TaskBut4"
        Me.TaskBut4.UseVisualStyleBackColor = True
        '
        'TaskBut5
        '
        resources.ApplyResources(Me.TaskBut5, "TaskBut5")
        Me.TaskBut5.Name = "TaskBut5"
        '
        'Pic1
        '
        Me.Pic1.BackColor = System.Drawing.SystemColors.Window
        Me.Pic1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pic1.Controls.Add(Me._Pic2_27)
        Me.Pic1.Controls.Add(Me._Pic2_26)
        Me.Pic1.Controls.Add(Me._Pic2_25)
        Me.Pic1.Controls.Add(Me._Pic2_24)
        Me.Pic1.Controls.Add(Me._Pic2_23)
        Me.Pic1.Controls.Add(Me._Pic2_22)
        Me.Pic1.Controls.Add(Me._Pic2_21)
        Me.Pic1.Controls.Add(Me._Pic2_20)
        Me.Pic1.Controls.Add(Me._Pic2_19)
        Me.Pic1.Controls.Add(Me._Pic2_18)
        Me.Pic1.Controls.Add(Me._Pic2_17)
        Me.Pic1.Controls.Add(Me._Pic2_16)
        Me.Pic1.Controls.Add(Me._Pic2_12)
        Me.Pic1.Controls.Add(Me._Pic2_14)
        Me.Pic1.Controls.Add(Me._Pic2_15)
        Me.Pic1.Controls.Add(Me._Pic2_13)
        Me.Pic1.Controls.Add(Me._Pic2_11)
        Me.Pic1.Controls.Add(Me._Pic2_10)
        Me.Pic1.Controls.Add(Me._Pic2_9)
        Me.Pic1.Controls.Add(Me._Pic2_4)
        Me.Pic1.Controls.Add(Me._Pic2_6)
        Me.Pic1.Controls.Add(Me._Pic2_8)
        Me.Pic1.Controls.Add(Me._Pic2_7)
        Me.Pic1.Controls.Add(Me._Pic2_5)
        Me.Pic1.Controls.Add(Me._Pic2_3)
        Me.Pic1.Controls.Add(Me._Pic2_2)
        Me.Pic1.Controls.Add(Me._Pic2_1)
        Me.Pic1.Controls.Add(Me._Pic2_0)
        Me.Pic1.CurrentX = 0.0!
        Me.Pic1.CurrentY = 0.0!
        Me.Pic1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Pic1.DrawMode = 0
        Me.Pic1.DrawStyle = 0
        Me.Pic1.DrawWidth = 1
        Me.Pic1.FillColor = 0
        Me.Pic1.FillStyle = 1
        Me.Pic1.FontBold = False
        Me.Pic1.FontItalic = False
        Me.Pic1.FontName = "Arial"
        Me.Pic1.FontSize = 8.0!
        Me.Pic1.FontStrikethru = False
        Me.Pic1.FontTransparent = True
        Me.Pic1.FontUnderline = False
        resources.ApplyResources(Me.Pic1, "Pic1")
        Me.Pic1.Name = "Pic1"
        Me.Pic1.NetForeColor = System.Drawing.Color.Black
        Me.Pic1.ScaleHeight = 720.0!
        Me.Pic1.ScaleLeft = 0.0!
        Me.Pic1.ScaleMode = 0
        Me.Pic1.ScaleTop = 0.0!
        Me.Pic1.ScaleWidth = 1440.0!
        Me.Pic1.TabStop = False
        '
        'Grid
        '
        Me.Grid.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.None
        Me.Grid.AutoSearchDelay = 2.0R
        resources.ApplyResources(Me.Grid, "Grid")
        Me.Grid.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.None
        Me.Grid.ExtendLastCol = True
        Me.Grid.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.Grid.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.Grid.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.RestrictRows
        Me.Grid.Name = "Grid"
        Me.Grid.NodeClosedPicture = Nothing
        Me.Grid.NodeOpenPicture = Nothing
        Me.Grid.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.None
        Me.Grid.OutlineCol = 0
        Me.Grid.SheetBorder = System.Drawing.SystemColors.WindowFrame
        Me.Grid.StyleInfo = resources.GetString("Grid.StyleInfo")
        Me.Grid.Tree.Column = 0
        Me.Grid.Tree.LineColor = System.Drawing.SystemColors.ControlDark
        Me.Grid.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.Grid.TreeColor = System.Drawing.SystemColors.ControlDark
        '
        'GridCR
        '
        Me.GridCR.AllowBigSelection = False
        Me.GridCR.AllowSelection = False
        Me.GridCR.AllowUserResizing = C1.Win.C1FlexGrid.Classic.AllowUserResizeSettings.None
        Me.GridCR.AutoSearchDelay = 2.0R
        Me.GridCR.BackColorSel = System.Drawing.SystemColors.GradientActiveCaption
        resources.ApplyResources(Me.GridCR, "GridCR")
        Me.GridCR.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.None
        Me.GridCR.ExtendLastCol = True
        Me.GridCR.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.GridCR.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.GridCR.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.GridCR.Name = "GridCR"
        Me.GridCR.NodeClosedPicture = Nothing
        Me.GridCR.NodeOpenPicture = Nothing
        Me.GridCR.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.None
        Me.GridCR.OutlineCol = 0
        Me.GridCR.SheetBorder = System.Drawing.SystemColors.WindowFrame
        Me.GridCR.StyleInfo = resources.GetString("GridCR.StyleInfo")
        Me.GridCR.Tree.Column = 0
        Me.GridCR.Tree.LineColor = System.Drawing.SystemColors.ControlDark
        Me.GridCR.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.GridCR.TreeColor = System.Drawing.SystemColors.ControlDark
        '
        'ContextMenuUnits
        '
        Me.ContextMenuUnits.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.USCustomaryToolStripMenuItem, Me.SIToolStripMenuItem})
        Me.ContextMenuUnits.Name = "ContextMenuUnits"
        resources.ApplyResources(Me.ContextMenuUnits, "ContextMenuUnits")
        '
        'USCustomaryToolStripMenuItem
        '
        Me.USCustomaryToolStripMenuItem.Name = "USCustomaryToolStripMenuItem"
        resources.ApplyResources(Me.USCustomaryToolStripMenuItem, "USCustomaryToolStripMenuItem")
        '
        'SIToolStripMenuItem
        '
        Me.SIToolStripMenuItem.Name = "SIToolStripMenuItem"
        resources.ApplyResources(Me.SIToolStripMenuItem, "SIToolStripMenuItem")
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.NotifyFilter = CType((System.IO.NotifyFilters.FileName Or System.IO.NotifyFilters.LastWrite), System.IO.NotifyFilters)
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'MainMenu
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.GridCR)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.TaskBut1)
        Me.Controls.Add(Me.TaskBut5)
        Me.Controls.Add(Me.TaskBut4)
        Me.Controls.Add(Me.TaskBut3)
        Me.Controls.Add(Me.TaskBut2)
        Me.Controls.Add(Me.WeirPanelGrid)
        Me.Controls.Add(Me.TaskBut0)
        Me.Controls.Add(Me.HydPanelGrid)
        Me.Controls.Add(Me.ChPanelGrid)
        Me.Controls.Add(Me.InlPanelGrid)
        Me.Controls.Add(Me.ScrollPanel)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.SCROLLY)
        Me.Controls.Add(Me.SCROLLX)
        Me.Controls.Add(Me.RunBut)
        Me.Controls.Add(Me.ClearBut)
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.Panel)
        Me.Controls.Add(Me.Pic1)
        Me.Controls.Add(Me.Tips)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Name = "MainMenu"
        Me.TopPanel.ResumeLayout(False)
        Me.Panel.ResumeLayout(False)
        Me.Panel.PerformLayout()
        CType(Me.Bar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Pic2_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ContextMenuPrint.ResumeLayout(False)
        Me.ChPanelGrid.ResumeLayout(False)
        Me.InlPanelGrid.ResumeLayout(False)
        Me.HydPanelGrid.ResumeLayout(False)
        Me.WeirPanelGrid.ResumeLayout(False)
        CType(Me.Pic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pic1.ResumeLayout(False)
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridCR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuUnits.ResumeLayout(False)
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
