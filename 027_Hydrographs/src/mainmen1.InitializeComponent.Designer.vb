Partial Class mainmen1
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mainmen1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OPENBUT = New System.Windows.Forms.Button()
        Me.SAVEBUT = New System.Windows.Forms.Button()
        Me.PRINTBUT = New System.Windows.Forms.Button()
        Me.IDFBUT = New System.Windows.Forms.Button()
        Me.CODEBUT = New System.Windows.Forms.Button()
        Me.PLOTBUT = New System.Windows.Forms.Button()
        Me.AUTOBUT = New System.Windows.Forms.Button()
        Me.ZOOMBUT = New System.Windows.Forms.Button()
        Me.ZOOMOUTBUT = New System.Windows.Forms.Button()
        Me.REDRAW = New System.Windows.Forms.Button()
        Me.QPRINTBUT = New System.Windows.Forms.Button()
        Me.DIVERTBUT = New System.Windows.Forms.Button()
        Me.RESBUT = New System.Windows.Forms.Button()
        Me.PONDBUT = New System.Windows.Forms.Button()
        Me.REACHBUT = New System.Windows.Forms.Button()
        Me.ADDBUT = New System.Windows.Forms.Button()
        Me.RATBUT = New System.Windows.Forms.Button()
        Me.SCSBUT = New System.Windows.Forms.Button()
        Me.Tab1 = New System.Windows.Forms.TabControl()
        Me._Tab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.SCALEPANEL = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Picture1 = New Express.HydroPictureBox()
        Me._Image1_99 = New System.Windows.Forms.PictureBox()
        Me._Image1_98 = New System.Windows.Forms.PictureBox()
        Me._Image1_97 = New System.Windows.Forms.PictureBox()
        Me._Image1_96 = New System.Windows.Forms.PictureBox()
        Me._Image1_95 = New System.Windows.Forms.PictureBox()
        Me._Image1_94 = New System.Windows.Forms.PictureBox()
        Me._Image1_93 = New System.Windows.Forms.PictureBox()
        Me._Image1_92 = New System.Windows.Forms.PictureBox()
        Me._Image1_91 = New System.Windows.Forms.PictureBox()
        Me._Image1_90 = New System.Windows.Forms.PictureBox()
        Me._Image1_89 = New System.Windows.Forms.PictureBox()
        Me._Image1_88 = New System.Windows.Forms.PictureBox()
        Me._Image1_87 = New System.Windows.Forms.PictureBox()
        Me._Image1_86 = New System.Windows.Forms.PictureBox()
        Me._Image1_85 = New System.Windows.Forms.PictureBox()
        Me._Image1_84 = New System.Windows.Forms.PictureBox()
        Me._Image1_83 = New System.Windows.Forms.PictureBox()
        Me._Image1_82 = New System.Windows.Forms.PictureBox()
        Me._Image1_81 = New System.Windows.Forms.PictureBox()
        Me._Image1_80 = New System.Windows.Forms.PictureBox()
        Me._Image1_79 = New System.Windows.Forms.PictureBox()
        Me._Image1_78 = New System.Windows.Forms.PictureBox()
        Me._Image1_77 = New System.Windows.Forms.PictureBox()
        Me._Image1_76 = New System.Windows.Forms.PictureBox()
        Me._Image1_75 = New System.Windows.Forms.PictureBox()
        Me._Image1_74 = New System.Windows.Forms.PictureBox()
        Me._Image1_73 = New System.Windows.Forms.PictureBox()
        Me._Image1_72 = New System.Windows.Forms.PictureBox()
        Me._Image1_71 = New System.Windows.Forms.PictureBox()
        Me._Image1_70 = New System.Windows.Forms.PictureBox()
        Me._Image1_69 = New System.Windows.Forms.PictureBox()
        Me._Image1_68 = New System.Windows.Forms.PictureBox()
        Me._Image1_67 = New System.Windows.Forms.PictureBox()
        Me._Image1_66 = New System.Windows.Forms.PictureBox()
        Me._Image1_65 = New System.Windows.Forms.PictureBox()
        Me._Image1_64 = New System.Windows.Forms.PictureBox()
        Me._Image1_63 = New System.Windows.Forms.PictureBox()
        Me._Image1_62 = New System.Windows.Forms.PictureBox()
        Me._Image1_61 = New System.Windows.Forms.PictureBox()
        Me._Image1_60 = New System.Windows.Forms.PictureBox()
        Me._Image1_59 = New System.Windows.Forms.PictureBox()
        Me._Image1_58 = New System.Windows.Forms.PictureBox()
        Me._Image1_57 = New System.Windows.Forms.PictureBox()
        Me._Image1_56 = New System.Windows.Forms.PictureBox()
        Me._Image1_55 = New System.Windows.Forms.PictureBox()
        Me._Image1_54 = New System.Windows.Forms.PictureBox()
        Me._Image1_53 = New System.Windows.Forms.PictureBox()
        Me._Image1_52 = New System.Windows.Forms.PictureBox()
        Me._Image1_51 = New System.Windows.Forms.PictureBox()
        Me._Image1_50 = New System.Windows.Forms.PictureBox()
        Me._Image1_49 = New System.Windows.Forms.PictureBox()
        Me._Image1_48 = New System.Windows.Forms.PictureBox()
        Me._Image1_47 = New System.Windows.Forms.PictureBox()
        Me._Image1_46 = New System.Windows.Forms.PictureBox()
        Me._Image1_45 = New System.Windows.Forms.PictureBox()
        Me._Image1_44 = New System.Windows.Forms.PictureBox()
        Me._Image1_43 = New System.Windows.Forms.PictureBox()
        Me._Image1_42 = New System.Windows.Forms.PictureBox()
        Me._Image1_41 = New System.Windows.Forms.PictureBox()
        Me._Image1_40 = New System.Windows.Forms.PictureBox()
        Me._Image1_39 = New System.Windows.Forms.PictureBox()
        Me._Image1_38 = New System.Windows.Forms.PictureBox()
        Me._Image1_37 = New System.Windows.Forms.PictureBox()
        Me._Image1_36 = New System.Windows.Forms.PictureBox()
        Me._Image1_35 = New System.Windows.Forms.PictureBox()
        Me._Image1_34 = New System.Windows.Forms.PictureBox()
        Me._Image1_33 = New System.Windows.Forms.PictureBox()
        Me._Image1_32 = New System.Windows.Forms.PictureBox()
        Me._Image1_31 = New System.Windows.Forms.PictureBox()
        Me._Image1_30 = New System.Windows.Forms.PictureBox()
        Me._Image1_29 = New System.Windows.Forms.PictureBox()
        Me._Image1_28 = New System.Windows.Forms.PictureBox()
        Me._Image1_27 = New System.Windows.Forms.PictureBox()
        Me._Image1_26 = New System.Windows.Forms.PictureBox()
        Me._Image1_25 = New System.Windows.Forms.PictureBox()
        Me._Image1_24 = New System.Windows.Forms.PictureBox()
        Me._Image1_23 = New System.Windows.Forms.PictureBox()
        Me._Image1_22 = New System.Windows.Forms.PictureBox()
        Me._Image1_21 = New System.Windows.Forms.PictureBox()
        Me._Image1_20 = New System.Windows.Forms.PictureBox()
        Me._Image1_19 = New System.Windows.Forms.PictureBox()
        Me._Image1_18 = New System.Windows.Forms.PictureBox()
        Me._Image1_17 = New System.Windows.Forms.PictureBox()
        Me._Image1_16 = New System.Windows.Forms.PictureBox()
        Me._Image1_15 = New System.Windows.Forms.PictureBox()
        Me._Image1_14 = New System.Windows.Forms.PictureBox()
        Me._Image1_13 = New System.Windows.Forms.PictureBox()
        Me._Image1_12 = New System.Windows.Forms.PictureBox()
        Me._Image1_11 = New System.Windows.Forms.PictureBox()
        Me._Image1_10 = New System.Windows.Forms.PictureBox()
        Me._Image1_9 = New System.Windows.Forms.PictureBox()
        Me._Image1_8 = New System.Windows.Forms.PictureBox()
        Me._Image1_7 = New System.Windows.Forms.PictureBox()
        Me._Image1_6 = New System.Windows.Forms.PictureBox()
        Me._Image1_5 = New System.Windows.Forms.PictureBox()
        Me._Image1_4 = New System.Windows.Forms.PictureBox()
        Me._Image1_3 = New System.Windows.Forms.PictureBox()
        Me._Image1_2 = New System.Windows.Forms.PictureBox()
        Me._Image1_1 = New System.Windows.Forms.PictureBox()
        Me._Image1_0 = New System.Windows.Forms.PictureBox()
        Me.SCROLLY = New System.Windows.Forms.VScrollBar()
        Me.SCROLLX = New System.Windows.Forms.HScrollBar()
        Me._Tab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.GridPanel = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me._Frequency_0 = New System.Windows.Forms.RadioButton()
        Me._Frequency_1 = New System.Windows.Forms.RadioButton()
        Me._Frequency_2 = New System.Windows.Forms.RadioButton()
        Me._Frequency_3 = New System.Windows.Forms.RadioButton()
        Me._Frequency_4 = New System.Windows.Forms.RadioButton()
        Me._Frequency_5 = New System.Windows.Forms.RadioButton()
        Me._Frequency_6 = New System.Windows.Forms.RadioButton()
        Me._Frequency_7 = New System.Windows.Forms.RadioButton()
        Me.Grid = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.MNUEDITCON = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MNUADDCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUSCSCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNURATCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUSBUHCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUMANCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUCOMBINECON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUDIVERTCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUREACHCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNURESCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUEDLCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.EDTPLOTCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUCOPYCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUCUTCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUPASTECON = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUINSERTCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUDELCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUEVENTCON = New System.Windows.Forms.ToolStripMenuItem()
        Me._Tab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.PondGrid = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.MNUAPPEARCON = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MNUModelCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNURECONFIGCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUHYDNUMBERSCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUHYDDESCRCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUHydArrowCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUUNITSCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.UseAcrefeetToolStripMenuItemCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.USCustomaryToolStripMenuItemCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.SIToolStripMenuItemCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUTOOLBOXCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUTOOLLCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUTOOLRCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUGridRowAltCON = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.MNUFILE = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUNEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUOPEN = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUSAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUSAVAS = New System.Windows.Forms.ToolStripMenuItem()
        Me._BAR_1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUIMPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUEXPORT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportGridAsTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommadelimitedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpacedelimitedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BAR3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUPRINT = New System.Windows.Forms.ToolStripMenuItem()
        Me._BAR2_0 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUEXIT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUEDIT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUADD = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUSCS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNURAT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUSBUH = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUMAN = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUCOMBINE = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUDIVERT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUREACH = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNURES = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUEDL = New System.Windows.Forms.ToolStripMenuItem()
        Me.EDTPLOT = New System.Windows.Forms.ToolStripMenuItem()
        Me._BAR1_0 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUCOPY = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUCUT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUPASTE = New System.Windows.Forms.ToolStripMenuItem()
        Me._BAR21_0 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUINSERT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUDEL = New System.Windows.Forms.ToolStripMenuItem()
        Me.BAR22 = New System.Windows.Forms.ToolStripSeparator()
        Me.MNUEVENT = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUSTORM = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUCUSTOM = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUIDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUIDFED = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUIDFH35 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUIDFEAST = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUIDFWEST = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUAPPEAR = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUModel = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNURECONFIG = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUHYDNUMBERS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUHYDDESCR = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUHydArrow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUUNITS = New System.Windows.Forms.ToolStripMenuItem()
        Me.UseAcrefeetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.USCustomaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUTOOLBOX = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUTOOLL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUTOOLR = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUGridRowAlt = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUHELP = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUHELPContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUwebsite = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUGoOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUWebHomePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUWebTechSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUWebUpdateCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.DELETEBUT = New System.Windows.Forms.Button()
        Me.INSERTBUT = New System.Windows.Forms.Button()
        Me.EDITBUT = New System.Windows.Forms.Button()
        Me.Panel3D1 = New System.Windows.Forms.StatusStrip()
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.FILENAME = New System.Windows.Forms.ToolStripStatusLabel()
        Me.IDFFILENAME = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PanelX = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PanelY = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TOPPANEL = New System.Windows.Forms.FlowLayoutPanel()
        Me.ButtonUnits = New System.Windows.Forms.Button()
        Me.ToolPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.ContextMenuUnits = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.USCustomaryToolStripMenuItemBut = New System.Windows.Forms.ToolStripMenuItem()
        Me.SIToolStripMenuItemBut = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ExportPondReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommadelimitedTextFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabdelimitedTextFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tab1.SuspendLayout()
        Me._Tab1_TabPage0.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SCALEPANEL.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me._Image1_99, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_98, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_97, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_96, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_95, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_94, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_93, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_92, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_91, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_90, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_89, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_88, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_87, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_86, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_85, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_84, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_83, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_82, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_81, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_80, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_79, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_78, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_77, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_76, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_75, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_74, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_73, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_72, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_71, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_70, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_69, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_68, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_67, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_66, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_65, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_64, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_63, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_62, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_61, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_60, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_59, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_58, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_57, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_56, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_55, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_54, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_53, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_52, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_51, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_50, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_49, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_48, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_47, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_46, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_45, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_44, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_43, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_42, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_41, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_40, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_38, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_37, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._Image1_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._Tab1_TabPage1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.GridPanel.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MNUEDITCON.SuspendLayout()
        Me._Tab1_TabPage2.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.PondGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MNUAPPEARCON.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        Me.Panel3D1.SuspendLayout()
        Me.TOPPANEL.SuspendLayout()
        Me.ToolPanel.SuspendLayout()
        Me.ContextMenuUnits.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OPENBUT
        '
        resources.ApplyResources(Me.OPENBUT, "OPENBUT")
        Me.OPENBUT.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.OPENBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.OPENBUT.FlatAppearance.BorderSize = 0
        Me.OPENBUT.ForeColor = System.Drawing.Color.Black
        Me.OPENBUT.Name = "OPENBUT"
        Me.ToolTip1.SetToolTip(Me.OPENBUT, resources.GetString("OPENBUT.ToolTip"))
        Me.OPENBUT.UseVisualStyleBackColor = False
        '
        'SAVEBUT
        '
        resources.ApplyResources(Me.SAVEBUT, "SAVEBUT")
        Me.SAVEBUT.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.SAVEBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.SAVEBUT.FlatAppearance.BorderSize = 0
        Me.SAVEBUT.ForeColor = System.Drawing.Color.Black
        Me.SAVEBUT.Name = "SAVEBUT"
        Me.ToolTip1.SetToolTip(Me.SAVEBUT, resources.GetString("SAVEBUT.ToolTip"))
        Me.SAVEBUT.UseVisualStyleBackColor = False
        '
        'PRINTBUT
        '
        resources.ApplyResources(Me.PRINTBUT, "PRINTBUT")
        Me.PRINTBUT.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.PRINTBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.PRINTBUT.FlatAppearance.BorderSize = 0
        Me.PRINTBUT.ForeColor = System.Drawing.Color.Black
        Me.PRINTBUT.Name = "PRINTBUT"
        Me.ToolTip1.SetToolTip(Me.PRINTBUT, resources.GetString("PRINTBUT.ToolTip"))
        Me.PRINTBUT.UseVisualStyleBackColor = False
        '
        'IDFBUT
        '
        resources.ApplyResources(Me.IDFBUT, "IDFBUT")
        Me.IDFBUT.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.IDFBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.IDFBUT.FlatAppearance.BorderSize = 0
        Me.IDFBUT.ForeColor = System.Drawing.Color.Black
        Me.IDFBUT.Name = "IDFBUT"
        Me.ToolTip1.SetToolTip(Me.IDFBUT, resources.GetString("IDFBUT.ToolTip"))
        Me.IDFBUT.UseVisualStyleBackColor = False
        '
        'CODEBUT
        '
        resources.ApplyResources(Me.CODEBUT, "CODEBUT")
        Me.CODEBUT.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CODEBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.CODEBUT.FlatAppearance.BorderSize = 0
        Me.CODEBUT.ForeColor = System.Drawing.Color.Black
        Me.CODEBUT.Name = "CODEBUT"
        Me.ToolTip1.SetToolTip(Me.CODEBUT, resources.GetString("CODEBUT.ToolTip"))
        Me.CODEBUT.UseVisualStyleBackColor = False
        '
        'PLOTBUT
        '
        resources.ApplyResources(Me.PLOTBUT, "PLOTBUT")
        Me.PLOTBUT.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.PLOTBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.PLOTBUT.FlatAppearance.BorderSize = 0
        Me.PLOTBUT.ForeColor = System.Drawing.Color.Black
        Me.PLOTBUT.Name = "PLOTBUT"
        Me.ToolTip1.SetToolTip(Me.PLOTBUT, resources.GetString("PLOTBUT.ToolTip"))
        Me.PLOTBUT.UseVisualStyleBackColor = False
        '
        'AUTOBUT
        '
        resources.ApplyResources(Me.AUTOBUT, "AUTOBUT")
        Me.AUTOBUT.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.AUTOBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.AUTOBUT.FlatAppearance.BorderSize = 0
        Me.AUTOBUT.ForeColor = System.Drawing.Color.Black
        Me.AUTOBUT.Name = "AUTOBUT"
        Me.ToolTip1.SetToolTip(Me.AUTOBUT, resources.GetString("AUTOBUT.ToolTip"))
        Me.AUTOBUT.UseVisualStyleBackColor = False
        '
        'ZOOMBUT
        '
        resources.ApplyResources(Me.ZOOMBUT, "ZOOMBUT")
        Me.ZOOMBUT.Name = "ZOOMBUT"
        Me.ZOOMBUT.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ZOOMBUT, resources.GetString("ZOOMBUT.ToolTip"))
        Me.ZOOMBUT.UseVisualStyleBackColor = True
        '
        'ZOOMOUTBUT
        '
        resources.ApplyResources(Me.ZOOMOUTBUT, "ZOOMOUTBUT")
        Me.ZOOMOUTBUT.Name = "ZOOMOUTBUT"
        Me.ZOOMOUTBUT.TabStop = False
        Me.ToolTip1.SetToolTip(Me.ZOOMOUTBUT, resources.GetString("ZOOMOUTBUT.ToolTip"))
        Me.ZOOMOUTBUT.UseVisualStyleBackColor = True
        '
        'REDRAW
        '
        resources.ApplyResources(Me.REDRAW, "REDRAW")
        Me.REDRAW.Name = "REDRAW"
        Me.REDRAW.TabStop = False
        Me.ToolTip1.SetToolTip(Me.REDRAW, resources.GetString("REDRAW.ToolTip"))
        Me.REDRAW.UseVisualStyleBackColor = True
        '
        'QPRINTBUT
        '
        Me.QPRINTBUT.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.QPRINTBUT, "QPRINTBUT")
        Me.QPRINTBUT.Name = "QPRINTBUT"
        Me.ToolTip1.SetToolTip(Me.QPRINTBUT, resources.GetString("QPRINTBUT.ToolTip"))
        Me.QPRINTBUT.UseVisualStyleBackColor = True
        '
        'DIVERTBUT
        '
        resources.ApplyResources(Me.DIVERTBUT, "DIVERTBUT")
        Me.DIVERTBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.DIVERTBUT.FlatAppearance.BorderSize = 0
        Me.DIVERTBUT.Name = "DIVERTBUT"
        Me.ToolTip1.SetToolTip(Me.DIVERTBUT, resources.GetString("DIVERTBUT.ToolTip"))
        Me.DIVERTBUT.UseVisualStyleBackColor = True
        '
        'RESBUT
        '
        Me.RESBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.RESBUT.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.RESBUT, "RESBUT")
        Me.RESBUT.Name = "RESBUT"
        Me.ToolTip1.SetToolTip(Me.RESBUT, resources.GetString("RESBUT.ToolTip"))
        Me.RESBUT.UseVisualStyleBackColor = True
        '
        'PONDBUT
        '
        Me.PONDBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.PONDBUT.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.PONDBUT, "PONDBUT")
        Me.PONDBUT.Name = "PONDBUT"
        Me.ToolTip1.SetToolTip(Me.PONDBUT, resources.GetString("PONDBUT.ToolTip"))
        Me.PONDBUT.UseVisualStyleBackColor = True
        '
        'REACHBUT
        '
        Me.REACHBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.REACHBUT.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.REACHBUT, "REACHBUT")
        Me.REACHBUT.Name = "REACHBUT"
        Me.ToolTip1.SetToolTip(Me.REACHBUT, resources.GetString("REACHBUT.ToolTip"))
        Me.REACHBUT.UseVisualStyleBackColor = True
        '
        'ADDBUT
        '
        Me.ADDBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.ADDBUT.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.ADDBUT, "ADDBUT")
        Me.ADDBUT.Name = "ADDBUT"
        Me.ToolTip1.SetToolTip(Me.ADDBUT, resources.GetString("ADDBUT.ToolTip"))
        Me.ADDBUT.UseVisualStyleBackColor = True
        '
        'RATBUT
        '
        Me.RATBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.RATBUT.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.RATBUT, "RATBUT")
        Me.RATBUT.Name = "RATBUT"
        Me.ToolTip1.SetToolTip(Me.RATBUT, resources.GetString("RATBUT.ToolTip"))
        Me.RATBUT.UseVisualStyleBackColor = True
        '
        'SCSBUT
        '
        Me.SCSBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.SCSBUT.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.SCSBUT, "SCSBUT")
        Me.SCSBUT.Name = "SCSBUT"
        Me.ToolTip1.SetToolTip(Me.SCSBUT, resources.GetString("SCSBUT.ToolTip"))
        Me.SCSBUT.UseVisualStyleBackColor = True
        '
        'Tab1
        '
        resources.ApplyResources(Me.Tab1, "Tab1")
        Me.Tab1.Controls.Add(Me._Tab1_TabPage0)
        Me.Tab1.Controls.Add(Me._Tab1_TabPage1)
        Me.Tab1.Controls.Add(Me._Tab1_TabPage2)
        Me.Tab1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Tab1.Name = "Tab1"
        Me.Tab1.SelectedIndex = 0
        Me.Tab1.TabStop = False
        '
        '_Tab1_TabPage0
        '
        Me._Tab1_TabPage0.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me._Tab1_TabPage0, "_Tab1_TabPage0")
        Me._Tab1_TabPage0.Name = "_Tab1_TabPage0"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.SCALEPANEL, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'SCALEPANEL
        '
        Me.SCALEPANEL.Controls.Add(Me.REDRAW)
        Me.SCALEPANEL.Controls.Add(Me.ZOOMOUTBUT)
        Me.SCALEPANEL.Controls.Add(Me.ZOOMBUT)
        resources.ApplyResources(Me.SCALEPANEL, "SCALEPANEL")
        Me.SCALEPANEL.Name = "SCALEPANEL"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.Picture1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.SCROLLY, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.SCROLLX, 0, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Controls.Add(Me._Image1_99)
        Me.Picture1.Controls.Add(Me._Image1_98)
        Me.Picture1.Controls.Add(Me._Image1_97)
        Me.Picture1.Controls.Add(Me._Image1_96)
        Me.Picture1.Controls.Add(Me._Image1_95)
        Me.Picture1.Controls.Add(Me._Image1_94)
        Me.Picture1.Controls.Add(Me._Image1_93)
        Me.Picture1.Controls.Add(Me._Image1_92)
        Me.Picture1.Controls.Add(Me._Image1_91)
        Me.Picture1.Controls.Add(Me._Image1_90)
        Me.Picture1.Controls.Add(Me._Image1_89)
        Me.Picture1.Controls.Add(Me._Image1_88)
        Me.Picture1.Controls.Add(Me._Image1_87)
        Me.Picture1.Controls.Add(Me._Image1_86)
        Me.Picture1.Controls.Add(Me._Image1_85)
        Me.Picture1.Controls.Add(Me._Image1_84)
        Me.Picture1.Controls.Add(Me._Image1_83)
        Me.Picture1.Controls.Add(Me._Image1_82)
        Me.Picture1.Controls.Add(Me._Image1_81)
        Me.Picture1.Controls.Add(Me._Image1_80)
        Me.Picture1.Controls.Add(Me._Image1_79)
        Me.Picture1.Controls.Add(Me._Image1_78)
        Me.Picture1.Controls.Add(Me._Image1_77)
        Me.Picture1.Controls.Add(Me._Image1_76)
        Me.Picture1.Controls.Add(Me._Image1_75)
        Me.Picture1.Controls.Add(Me._Image1_74)
        Me.Picture1.Controls.Add(Me._Image1_73)
        Me.Picture1.Controls.Add(Me._Image1_72)
        Me.Picture1.Controls.Add(Me._Image1_71)
        Me.Picture1.Controls.Add(Me._Image1_70)
        Me.Picture1.Controls.Add(Me._Image1_69)
        Me.Picture1.Controls.Add(Me._Image1_68)
        Me.Picture1.Controls.Add(Me._Image1_67)
        Me.Picture1.Controls.Add(Me._Image1_66)
        Me.Picture1.Controls.Add(Me._Image1_65)
        Me.Picture1.Controls.Add(Me._Image1_64)
        Me.Picture1.Controls.Add(Me._Image1_63)
        Me.Picture1.Controls.Add(Me._Image1_62)
        Me.Picture1.Controls.Add(Me._Image1_61)
        Me.Picture1.Controls.Add(Me._Image1_60)
        Me.Picture1.Controls.Add(Me._Image1_59)
        Me.Picture1.Controls.Add(Me._Image1_58)
        Me.Picture1.Controls.Add(Me._Image1_57)
        Me.Picture1.Controls.Add(Me._Image1_56)
        Me.Picture1.Controls.Add(Me._Image1_55)
        Me.Picture1.Controls.Add(Me._Image1_54)
        Me.Picture1.Controls.Add(Me._Image1_53)
        Me.Picture1.Controls.Add(Me._Image1_52)
        Me.Picture1.Controls.Add(Me._Image1_51)
        Me.Picture1.Controls.Add(Me._Image1_50)
        Me.Picture1.Controls.Add(Me._Image1_49)
        Me.Picture1.Controls.Add(Me._Image1_48)
        Me.Picture1.Controls.Add(Me._Image1_47)
        Me.Picture1.Controls.Add(Me._Image1_46)
        Me.Picture1.Controls.Add(Me._Image1_45)
        Me.Picture1.Controls.Add(Me._Image1_44)
        Me.Picture1.Controls.Add(Me._Image1_43)
        Me.Picture1.Controls.Add(Me._Image1_42)
        Me.Picture1.Controls.Add(Me._Image1_41)
        Me.Picture1.Controls.Add(Me._Image1_40)
        Me.Picture1.Controls.Add(Me._Image1_39)
        Me.Picture1.Controls.Add(Me._Image1_38)
        Me.Picture1.Controls.Add(Me._Image1_37)
        Me.Picture1.Controls.Add(Me._Image1_36)
        Me.Picture1.Controls.Add(Me._Image1_35)
        Me.Picture1.Controls.Add(Me._Image1_34)
        Me.Picture1.Controls.Add(Me._Image1_33)
        Me.Picture1.Controls.Add(Me._Image1_32)
        Me.Picture1.Controls.Add(Me._Image1_31)
        Me.Picture1.Controls.Add(Me._Image1_30)
        Me.Picture1.Controls.Add(Me._Image1_29)
        Me.Picture1.Controls.Add(Me._Image1_28)
        Me.Picture1.Controls.Add(Me._Image1_27)
        Me.Picture1.Controls.Add(Me._Image1_26)
        Me.Picture1.Controls.Add(Me._Image1_25)
        Me.Picture1.Controls.Add(Me._Image1_24)
        Me.Picture1.Controls.Add(Me._Image1_23)
        Me.Picture1.Controls.Add(Me._Image1_22)
        Me.Picture1.Controls.Add(Me._Image1_21)
        Me.Picture1.Controls.Add(Me._Image1_20)
        Me.Picture1.Controls.Add(Me._Image1_19)
        Me.Picture1.Controls.Add(Me._Image1_18)
        Me.Picture1.Controls.Add(Me._Image1_17)
        Me.Picture1.Controls.Add(Me._Image1_16)
        Me.Picture1.Controls.Add(Me._Image1_15)
        Me.Picture1.Controls.Add(Me._Image1_14)
        Me.Picture1.Controls.Add(Me._Image1_13)
        Me.Picture1.Controls.Add(Me._Image1_12)
        Me.Picture1.Controls.Add(Me._Image1_11)
        Me.Picture1.Controls.Add(Me._Image1_10)
        Me.Picture1.Controls.Add(Me._Image1_9)
        Me.Picture1.Controls.Add(Me._Image1_8)
        Me.Picture1.Controls.Add(Me._Image1_7)
        Me.Picture1.Controls.Add(Me._Image1_6)
        Me.Picture1.Controls.Add(Me._Image1_5)
        Me.Picture1.Controls.Add(Me._Image1_4)
        Me.Picture1.Controls.Add(Me._Image1_3)
        Me.Picture1.Controls.Add(Me._Image1_2)
        Me.Picture1.Controls.Add(Me._Image1_1)
        Me.Picture1.Controls.Add(Me._Image1_0)
        Me.Picture1.CurrentX = CType(0, Single)
        Me.Picture1.CurrentY = CType(0, Single)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Picture1, "Picture1")
        Me.Picture1.DrawMode = 0
        Me.Picture1.DrawStyle = 0
        Me.Picture1.DrawWidth = 1
        Me.Picture1.FillColor = 0
        Me.Picture1.FillStyle = 1
        Me.Picture1.FontBold = False
        Me.Picture1.FontItalic = False
        Me.Picture1.FontName = "Arial"
        Me.Picture1.FontSize = 8.25!
        Me.Picture1.FontStrikethru = False
        Me.Picture1.FontTransparent = True
        Me.Picture1.FontUnderline = False
        Me.Picture1.Name = "Picture1"
        Me.Picture1.NetForeColor = System.Drawing.Color.Black
        Me.Picture1.ScaleHeight = 720.0!
        Me.Picture1.ScaleLeft = 0.0!
        Me.Picture1.ScaleMode = 0
        Me.Picture1.ScaleTop = 0.0!
        Me.Picture1.ScaleWidth = 1440.0!
        Me.Picture1.TabStop = False
        '
        '_Image1_99
        '
        resources.ApplyResources(Me._Image1_99, "_Image1_99")
        Me._Image1_99.Name = "_Image1_99"
        Me._Image1_99.TabStop = False
        '
        '_Image1_98
        '
        resources.ApplyResources(Me._Image1_98, "_Image1_98")
        Me._Image1_98.Name = "_Image1_98"
        Me._Image1_98.TabStop = False
        '
        '_Image1_97
        '
        resources.ApplyResources(Me._Image1_97, "_Image1_97")
        Me._Image1_97.Name = "_Image1_97"
        Me._Image1_97.TabStop = False
        '
        '_Image1_96
        '
        resources.ApplyResources(Me._Image1_96, "_Image1_96")
        Me._Image1_96.Name = "_Image1_96"
        Me._Image1_96.TabStop = False
        '
        '_Image1_95
        '
        resources.ApplyResources(Me._Image1_95, "_Image1_95")
        Me._Image1_95.Name = "_Image1_95"
        Me._Image1_95.TabStop = False
        '
        '_Image1_94
        '
        resources.ApplyResources(Me._Image1_94, "_Image1_94")
        Me._Image1_94.Name = "_Image1_94"
        Me._Image1_94.TabStop = False
        '
        '_Image1_93
        '
        resources.ApplyResources(Me._Image1_93, "_Image1_93")
        Me._Image1_93.Name = "_Image1_93"
        Me._Image1_93.TabStop = False
        '
        '_Image1_92
        '
        resources.ApplyResources(Me._Image1_92, "_Image1_92")
        Me._Image1_92.Name = "_Image1_92"
        Me._Image1_92.TabStop = False
        '
        '_Image1_91
        '
        resources.ApplyResources(Me._Image1_91, "_Image1_91")
        Me._Image1_91.Name = "_Image1_91"
        Me._Image1_91.TabStop = False
        '
        '_Image1_90
        '
        resources.ApplyResources(Me._Image1_90, "_Image1_90")
        Me._Image1_90.Name = "_Image1_90"
        Me._Image1_90.TabStop = False
        '
        '_Image1_89
        '
        resources.ApplyResources(Me._Image1_89, "_Image1_89")
        Me._Image1_89.Name = "_Image1_89"
        Me._Image1_89.TabStop = False
        '
        '_Image1_88
        '
        resources.ApplyResources(Me._Image1_88, "_Image1_88")
        Me._Image1_88.Name = "_Image1_88"
        Me._Image1_88.TabStop = False
        '
        '_Image1_87
        '
        resources.ApplyResources(Me._Image1_87, "_Image1_87")
        Me._Image1_87.Name = "_Image1_87"
        Me._Image1_87.TabStop = False
        '
        '_Image1_86
        '
        resources.ApplyResources(Me._Image1_86, "_Image1_86")
        Me._Image1_86.Name = "_Image1_86"
        Me._Image1_86.TabStop = False
        '
        '_Image1_85
        '
        resources.ApplyResources(Me._Image1_85, "_Image1_85")
        Me._Image1_85.Name = "_Image1_85"
        Me._Image1_85.TabStop = False
        '
        '_Image1_84
        '
        resources.ApplyResources(Me._Image1_84, "_Image1_84")
        Me._Image1_84.Name = "_Image1_84"
        Me._Image1_84.TabStop = False
        '
        '_Image1_83
        '
        resources.ApplyResources(Me._Image1_83, "_Image1_83")
        Me._Image1_83.Name = "_Image1_83"
        Me._Image1_83.TabStop = False
        '
        '_Image1_82
        '
        resources.ApplyResources(Me._Image1_82, "_Image1_82")
        Me._Image1_82.Name = "_Image1_82"
        Me._Image1_82.TabStop = False
        '
        '_Image1_81
        '
        resources.ApplyResources(Me._Image1_81, "_Image1_81")
        Me._Image1_81.Name = "_Image1_81"
        Me._Image1_81.TabStop = False
        '
        '_Image1_80
        '
        resources.ApplyResources(Me._Image1_80, "_Image1_80")
        Me._Image1_80.Name = "_Image1_80"
        Me._Image1_80.TabStop = False
        '
        '_Image1_79
        '
        resources.ApplyResources(Me._Image1_79, "_Image1_79")
        Me._Image1_79.Name = "_Image1_79"
        Me._Image1_79.TabStop = False
        '
        '_Image1_78
        '
        resources.ApplyResources(Me._Image1_78, "_Image1_78")
        Me._Image1_78.Name = "_Image1_78"
        Me._Image1_78.TabStop = False
        '
        '_Image1_77
        '
        resources.ApplyResources(Me._Image1_77, "_Image1_77")
        Me._Image1_77.Name = "_Image1_77"
        Me._Image1_77.TabStop = False
        '
        '_Image1_76
        '
        resources.ApplyResources(Me._Image1_76, "_Image1_76")
        Me._Image1_76.Name = "_Image1_76"
        Me._Image1_76.TabStop = False
        '
        '_Image1_75
        '
        resources.ApplyResources(Me._Image1_75, "_Image1_75")
        Me._Image1_75.Name = "_Image1_75"
        Me._Image1_75.TabStop = False
        '
        '_Image1_74
        '
        resources.ApplyResources(Me._Image1_74, "_Image1_74")
        Me._Image1_74.Name = "_Image1_74"
        Me._Image1_74.TabStop = False
        '
        '_Image1_73
        '
        resources.ApplyResources(Me._Image1_73, "_Image1_73")
        Me._Image1_73.Name = "_Image1_73"
        Me._Image1_73.TabStop = False
        '
        '_Image1_72
        '
        resources.ApplyResources(Me._Image1_72, "_Image1_72")
        Me._Image1_72.Name = "_Image1_72"
        Me._Image1_72.TabStop = False
        '
        '_Image1_71
        '
        resources.ApplyResources(Me._Image1_71, "_Image1_71")
        Me._Image1_71.Name = "_Image1_71"
        Me._Image1_71.TabStop = False
        '
        '_Image1_70
        '
        resources.ApplyResources(Me._Image1_70, "_Image1_70")
        Me._Image1_70.Name = "_Image1_70"
        Me._Image1_70.TabStop = False
        '
        '_Image1_69
        '
        resources.ApplyResources(Me._Image1_69, "_Image1_69")
        Me._Image1_69.Name = "_Image1_69"
        Me._Image1_69.TabStop = False
        '
        '_Image1_68
        '
        resources.ApplyResources(Me._Image1_68, "_Image1_68")
        Me._Image1_68.Name = "_Image1_68"
        Me._Image1_68.TabStop = False
        '
        '_Image1_67
        '
        resources.ApplyResources(Me._Image1_67, "_Image1_67")
        Me._Image1_67.Name = "_Image1_67"
        Me._Image1_67.TabStop = False
        '
        '_Image1_66
        '
        resources.ApplyResources(Me._Image1_66, "_Image1_66")
        Me._Image1_66.Name = "_Image1_66"
        Me._Image1_66.TabStop = False
        '
        '_Image1_65
        '
        resources.ApplyResources(Me._Image1_65, "_Image1_65")
        Me._Image1_65.Name = "_Image1_65"
        Me._Image1_65.TabStop = False
        '
        '_Image1_64
        '
        resources.ApplyResources(Me._Image1_64, "_Image1_64")
        Me._Image1_64.Name = "_Image1_64"
        Me._Image1_64.TabStop = False
        '
        '_Image1_63
        '
        resources.ApplyResources(Me._Image1_63, "_Image1_63")
        Me._Image1_63.Name = "_Image1_63"
        Me._Image1_63.TabStop = False
        '
        '_Image1_62
        '
        resources.ApplyResources(Me._Image1_62, "_Image1_62")
        Me._Image1_62.Name = "_Image1_62"
        Me._Image1_62.TabStop = False
        '
        '_Image1_61
        '
        resources.ApplyResources(Me._Image1_61, "_Image1_61")
        Me._Image1_61.Name = "_Image1_61"
        Me._Image1_61.TabStop = False
        '
        '_Image1_60
        '
        resources.ApplyResources(Me._Image1_60, "_Image1_60")
        Me._Image1_60.Name = "_Image1_60"
        Me._Image1_60.TabStop = False
        '
        '_Image1_59
        '
        resources.ApplyResources(Me._Image1_59, "_Image1_59")
        Me._Image1_59.Name = "_Image1_59"
        Me._Image1_59.TabStop = False
        '
        '_Image1_58
        '
        resources.ApplyResources(Me._Image1_58, "_Image1_58")
        Me._Image1_58.Name = "_Image1_58"
        Me._Image1_58.TabStop = False
        '
        '_Image1_57
        '
        resources.ApplyResources(Me._Image1_57, "_Image1_57")
        Me._Image1_57.Name = "_Image1_57"
        Me._Image1_57.TabStop = False
        '
        '_Image1_56
        '
        resources.ApplyResources(Me._Image1_56, "_Image1_56")
        Me._Image1_56.Name = "_Image1_56"
        Me._Image1_56.TabStop = False
        '
        '_Image1_55
        '
        resources.ApplyResources(Me._Image1_55, "_Image1_55")
        Me._Image1_55.Name = "_Image1_55"
        Me._Image1_55.TabStop = False
        '
        '_Image1_54
        '
        resources.ApplyResources(Me._Image1_54, "_Image1_54")
        Me._Image1_54.Name = "_Image1_54"
        Me._Image1_54.TabStop = False
        '
        '_Image1_53
        '
        resources.ApplyResources(Me._Image1_53, "_Image1_53")
        Me._Image1_53.Name = "_Image1_53"
        Me._Image1_53.TabStop = False
        '
        '_Image1_52
        '
        resources.ApplyResources(Me._Image1_52, "_Image1_52")
        Me._Image1_52.Name = "_Image1_52"
        Me._Image1_52.TabStop = False
        '
        '_Image1_51
        '
        resources.ApplyResources(Me._Image1_51, "_Image1_51")
        Me._Image1_51.Name = "_Image1_51"
        Me._Image1_51.TabStop = False
        '
        '_Image1_50
        '
        resources.ApplyResources(Me._Image1_50, "_Image1_50")
        Me._Image1_50.Name = "_Image1_50"
        Me._Image1_50.TabStop = False
        '
        '_Image1_49
        '
        resources.ApplyResources(Me._Image1_49, "_Image1_49")
        Me._Image1_49.Name = "_Image1_49"
        Me._Image1_49.TabStop = False
        '
        '_Image1_48
        '
        resources.ApplyResources(Me._Image1_48, "_Image1_48")
        Me._Image1_48.Name = "_Image1_48"
        Me._Image1_48.TabStop = False
        '
        '_Image1_47
        '
        resources.ApplyResources(Me._Image1_47, "_Image1_47")
        Me._Image1_47.Name = "_Image1_47"
        Me._Image1_47.TabStop = False
        '
        '_Image1_46
        '
        resources.ApplyResources(Me._Image1_46, "_Image1_46")
        Me._Image1_46.Name = "_Image1_46"
        Me._Image1_46.TabStop = False
        '
        '_Image1_45
        '
        resources.ApplyResources(Me._Image1_45, "_Image1_45")
        Me._Image1_45.Name = "_Image1_45"
        Me._Image1_45.TabStop = False
        '
        '_Image1_44
        '
        resources.ApplyResources(Me._Image1_44, "_Image1_44")
        Me._Image1_44.Name = "_Image1_44"
        Me._Image1_44.TabStop = False
        '
        '_Image1_43
        '
        resources.ApplyResources(Me._Image1_43, "_Image1_43")
        Me._Image1_43.Name = "_Image1_43"
        Me._Image1_43.TabStop = False
        '
        '_Image1_42
        '
        resources.ApplyResources(Me._Image1_42, "_Image1_42")
        Me._Image1_42.Name = "_Image1_42"
        Me._Image1_42.TabStop = False
        '
        '_Image1_41
        '
        resources.ApplyResources(Me._Image1_41, "_Image1_41")
        Me._Image1_41.Name = "_Image1_41"
        Me._Image1_41.TabStop = False
        '
        '_Image1_40
        '
        resources.ApplyResources(Me._Image1_40, "_Image1_40")
        Me._Image1_40.Name = "_Image1_40"
        Me._Image1_40.TabStop = False
        '
        '_Image1_39
        '
        resources.ApplyResources(Me._Image1_39, "_Image1_39")
        Me._Image1_39.Name = "_Image1_39"
        Me._Image1_39.TabStop = False
        '
        '_Image1_38
        '
        resources.ApplyResources(Me._Image1_38, "_Image1_38")
        Me._Image1_38.Name = "_Image1_38"
        Me._Image1_38.TabStop = False
        '
        '_Image1_37
        '
        resources.ApplyResources(Me._Image1_37, "_Image1_37")
        Me._Image1_37.Name = "_Image1_37"
        Me._Image1_37.TabStop = False
        '
        '_Image1_36
        '
        resources.ApplyResources(Me._Image1_36, "_Image1_36")
        Me._Image1_36.Name = "_Image1_36"
        Me._Image1_36.TabStop = False
        '
        '_Image1_35
        '
        resources.ApplyResources(Me._Image1_35, "_Image1_35")
        Me._Image1_35.Name = "_Image1_35"
        Me._Image1_35.TabStop = False
        '
        '_Image1_34
        '
        resources.ApplyResources(Me._Image1_34, "_Image1_34")
        Me._Image1_34.Name = "_Image1_34"
        Me._Image1_34.TabStop = False
        '
        '_Image1_33
        '
        resources.ApplyResources(Me._Image1_33, "_Image1_33")
        Me._Image1_33.Name = "_Image1_33"
        Me._Image1_33.TabStop = False
        '
        '_Image1_32
        '
        resources.ApplyResources(Me._Image1_32, "_Image1_32")
        Me._Image1_32.Name = "_Image1_32"
        Me._Image1_32.TabStop = False
        '
        '_Image1_31
        '
        resources.ApplyResources(Me._Image1_31, "_Image1_31")
        Me._Image1_31.Name = "_Image1_31"
        Me._Image1_31.TabStop = False
        '
        '_Image1_30
        '
        resources.ApplyResources(Me._Image1_30, "_Image1_30")
        Me._Image1_30.Name = "_Image1_30"
        Me._Image1_30.TabStop = False
        '
        '_Image1_29
        '
        resources.ApplyResources(Me._Image1_29, "_Image1_29")
        Me._Image1_29.Name = "_Image1_29"
        Me._Image1_29.TabStop = False
        '
        '_Image1_28
        '
        resources.ApplyResources(Me._Image1_28, "_Image1_28")
        Me._Image1_28.Name = "_Image1_28"
        Me._Image1_28.TabStop = False
        '
        '_Image1_27
        '
        resources.ApplyResources(Me._Image1_27, "_Image1_27")
        Me._Image1_27.Name = "_Image1_27"
        Me._Image1_27.TabStop = False
        '
        '_Image1_26
        '
        resources.ApplyResources(Me._Image1_26, "_Image1_26")
        Me._Image1_26.Name = "_Image1_26"
        Me._Image1_26.TabStop = False
        '
        '_Image1_25
        '
        resources.ApplyResources(Me._Image1_25, "_Image1_25")
        Me._Image1_25.Name = "_Image1_25"
        Me._Image1_25.TabStop = False
        '
        '_Image1_24
        '
        resources.ApplyResources(Me._Image1_24, "_Image1_24")
        Me._Image1_24.Name = "_Image1_24"
        Me._Image1_24.TabStop = False
        '
        '_Image1_23
        '
        resources.ApplyResources(Me._Image1_23, "_Image1_23")
        Me._Image1_23.Name = "_Image1_23"
        Me._Image1_23.TabStop = False
        '
        '_Image1_22
        '
        resources.ApplyResources(Me._Image1_22, "_Image1_22")
        Me._Image1_22.Name = "_Image1_22"
        Me._Image1_22.TabStop = False
        '
        '_Image1_21
        '
        resources.ApplyResources(Me._Image1_21, "_Image1_21")
        Me._Image1_21.Name = "_Image1_21"
        Me._Image1_21.TabStop = False
        '
        '_Image1_20
        '
        resources.ApplyResources(Me._Image1_20, "_Image1_20")
        Me._Image1_20.Name = "_Image1_20"
        Me._Image1_20.TabStop = False
        '
        '_Image1_19
        '
        resources.ApplyResources(Me._Image1_19, "_Image1_19")
        Me._Image1_19.Name = "_Image1_19"
        Me._Image1_19.TabStop = False
        '
        '_Image1_18
        '
        resources.ApplyResources(Me._Image1_18, "_Image1_18")
        Me._Image1_18.Name = "_Image1_18"
        Me._Image1_18.TabStop = False
        '
        '_Image1_17
        '
        resources.ApplyResources(Me._Image1_17, "_Image1_17")
        Me._Image1_17.Name = "_Image1_17"
        Me._Image1_17.TabStop = False
        '
        '_Image1_16
        '
        resources.ApplyResources(Me._Image1_16, "_Image1_16")
        Me._Image1_16.Name = "_Image1_16"
        Me._Image1_16.TabStop = False
        '
        '_Image1_15
        '
        resources.ApplyResources(Me._Image1_15, "_Image1_15")
        Me._Image1_15.Name = "_Image1_15"
        Me._Image1_15.TabStop = False
        '
        '_Image1_14
        '
        resources.ApplyResources(Me._Image1_14, "_Image1_14")
        Me._Image1_14.Name = "_Image1_14"
        Me._Image1_14.TabStop = False
        '
        '_Image1_13
        '
        resources.ApplyResources(Me._Image1_13, "_Image1_13")
        Me._Image1_13.Name = "_Image1_13"
        Me._Image1_13.TabStop = False
        '
        '_Image1_12
        '
        resources.ApplyResources(Me._Image1_12, "_Image1_12")
        Me._Image1_12.Name = "_Image1_12"
        Me._Image1_12.TabStop = False
        '
        '_Image1_11
        '
        resources.ApplyResources(Me._Image1_11, "_Image1_11")
        Me._Image1_11.Name = "_Image1_11"
        Me._Image1_11.TabStop = False
        '
        '_Image1_10
        '
        resources.ApplyResources(Me._Image1_10, "_Image1_10")
        Me._Image1_10.Name = "_Image1_10"
        Me._Image1_10.TabStop = False
        '
        '_Image1_9
        '
        resources.ApplyResources(Me._Image1_9, "_Image1_9")
        Me._Image1_9.Name = "_Image1_9"
        Me._Image1_9.TabStop = False
        '
        '_Image1_8
        '
        resources.ApplyResources(Me._Image1_8, "_Image1_8")
        Me._Image1_8.Name = "_Image1_8"
        Me._Image1_8.TabStop = False
        '
        '_Image1_7
        '
        resources.ApplyResources(Me._Image1_7, "_Image1_7")
        Me._Image1_7.Name = "_Image1_7"
        Me._Image1_7.TabStop = False
        '
        '_Image1_6
        '
        resources.ApplyResources(Me._Image1_6, "_Image1_6")
        Me._Image1_6.Name = "_Image1_6"
        Me._Image1_6.TabStop = False
        '
        '_Image1_5
        '
        resources.ApplyResources(Me._Image1_5, "_Image1_5")
        Me._Image1_5.Name = "_Image1_5"
        Me._Image1_5.TabStop = False
        '
        '_Image1_4
        '
        resources.ApplyResources(Me._Image1_4, "_Image1_4")
        Me._Image1_4.Name = "_Image1_4"
        Me._Image1_4.TabStop = False
        '
        '_Image1_3
        '
        resources.ApplyResources(Me._Image1_3, "_Image1_3")
        Me._Image1_3.Name = "_Image1_3"
        Me._Image1_3.TabStop = False
        '
        '_Image1_2
        '
        resources.ApplyResources(Me._Image1_2, "_Image1_2")
        Me._Image1_2.Name = "_Image1_2"
        Me._Image1_2.TabStop = False
        '
        '_Image1_1
        '
        resources.ApplyResources(Me._Image1_1, "_Image1_1")
        Me._Image1_1.Name = "_Image1_1"
        Me._Image1_1.TabStop = False
        '
        '_Image1_0
        '
        resources.ApplyResources(Me._Image1_0, "_Image1_0")
        Me._Image1_0.Name = "_Image1_0"
        Me._Image1_0.TabStop = False
        '
        'SCROLLY
        '
        resources.ApplyResources(Me.SCROLLY, "SCROLLY")
        Me.SCROLLY.Name = "SCROLLY"
        '
        'SCROLLX
        '
        resources.ApplyResources(Me.SCROLLX, "SCROLLX")
        Me.SCROLLX.Name = "SCROLLX"
        '
        '_Tab1_TabPage1
        '
        Me._Tab1_TabPage1.Controls.Add(Me.TableLayoutPanel3)
        resources.ApplyResources(Me._Tab1_TabPage1, "_Tab1_TabPage1")
        Me._Tab1_TabPage1.Name = "_Tab1_TabPage1"
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.GridPanel, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Grid, 0, 1)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'GridPanel
        '
        Me.GridPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GridPanel.Controls.Add(Me.FlowLayoutPanel1)
        Me.GridPanel.Controls.Add(Me.QPRINTBUT)
        resources.ApplyResources(Me.GridPanel, "GridPanel")
        Me.GridPanel.Name = "GridPanel"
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
        '_Frequency_0
        '
        resources.ApplyResources(Me._Frequency_0, "_Frequency_0")
        Me._Frequency_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frequency_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Frequency_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frequency_0.Name = "_Frequency_0"
        Me._Frequency_0.UseVisualStyleBackColor = False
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
        '_Frequency_2
        '
        resources.ApplyResources(Me._Frequency_2, "_Frequency_2")
        Me._Frequency_2.BackColor = System.Drawing.SystemColors.Control
        Me._Frequency_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Frequency_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frequency_2.Name = "_Frequency_2"
        Me._Frequency_2.UseVisualStyleBackColor = False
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
        '_Frequency_4
        '
        resources.ApplyResources(Me._Frequency_4, "_Frequency_4")
        Me._Frequency_4.BackColor = System.Drawing.SystemColors.Control
        Me._Frequency_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Frequency_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frequency_4.Name = "_Frequency_4"
        Me._Frequency_4.UseVisualStyleBackColor = False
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
        '_Frequency_6
        '
        resources.ApplyResources(Me._Frequency_6, "_Frequency_6")
        Me._Frequency_6.BackColor = System.Drawing.SystemColors.Control
        Me._Frequency_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._Frequency_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frequency_6.Name = "_Frequency_6"
        Me._Frequency_6.UseVisualStyleBackColor = False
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
        'Grid
        '
        Me.Grid.AutoSearchDelay = 2.0R
        resources.ApplyResources(Me.Grid, "Grid")
        Me.Grid.ContextMenuStrip = Me.MNUEDITCON
        Me.Grid.ExplorerBar = CType(2, C1.Win.C1FlexGrid.Classic.ExplorerBarSettings)
        Me.Grid.ExtendLastCol = True
        Me.Grid.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.Grid.Name = "Grid"
        Me.Grid.NodeClosedPicture = Nothing
        Me.Grid.NodeOpenPicture = Nothing
        Me.Grid.OutlineBar = CType(0, C1.Win.C1FlexGrid.Classic.OutlineBarSettings)
        Me.Grid.OutlineCol = 0
        Me.Grid.SheetBorder = System.Drawing.SystemColors.WindowFrame
        Me.Grid.StyleInfo = resources.GetString("Grid.StyleInfo")
        Me.Grid.Tree.Column = 0
        Me.Grid.Tree.LineColor = System.Drawing.SystemColors.ControlDark
        Me.Grid.Tree.Style = CType(0, C1.Win.C1FlexGrid.TreeStyleFlags)
        Me.Grid.TreeColor = System.Drawing.SystemColors.ControlDark
        '
        'MNUEDITCON
        '
        Me.MNUEDITCON.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUADDCON, Me.MNUCOMBINECON, Me.MNUDIVERTCON, Me.MNUREACHCON, Me.MNURESCON, Me.MNUEDLCON, Me.EDTPLOTCON, Me.ToolStripSeparator1, Me.MNUCOPYCON, Me.MNUCUTCON, Me.MNUPASTECON, Me.ToolStripSeparator2, Me.MNUINSERTCON, Me.MNUDELCON, Me.ToolStripSeparator3, Me.MNUEVENTCON})
        Me.MNUEDITCON.Name = "MNUEDITCON"
        resources.ApplyResources(Me.MNUEDITCON, "MNUEDITCON")
        '
        'MNUADDCON
        '
        Me.MNUADDCON.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUSCSCON, Me.MNURATCON, Me.MNUSBUHCON, Me.MNUMANCON})
        Me.MNUADDCON.Name = "MNUADDCON"
        resources.ApplyResources(Me.MNUADDCON, "MNUADDCON")
        '
        'MNUSCSCON
        '
        Me.MNUSCSCON.Name = "MNUSCSCON"
        resources.ApplyResources(Me.MNUSCSCON, "MNUSCSCON")
        '
        'MNURATCON
        '
        Me.MNURATCON.Name = "MNURATCON"
        resources.ApplyResources(Me.MNURATCON, "MNURATCON")
        '
        'MNUSBUHCON
        '
        Me.MNUSBUHCON.Name = "MNUSBUHCON"
        resources.ApplyResources(Me.MNUSBUHCON, "MNUSBUHCON")
        '
        'MNUMANCON
        '
        Me.MNUMANCON.Name = "MNUMANCON"
        resources.ApplyResources(Me.MNUMANCON, "MNUMANCON")
        '
        'MNUCOMBINECON
        '
        Me.MNUCOMBINECON.Name = "MNUCOMBINECON"
        resources.ApplyResources(Me.MNUCOMBINECON, "MNUCOMBINECON")
        '
        'MNUDIVERTCON
        '
        Me.MNUDIVERTCON.Name = "MNUDIVERTCON"
        resources.ApplyResources(Me.MNUDIVERTCON, "MNUDIVERTCON")
        '
        'MNUREACHCON
        '
        Me.MNUREACHCON.Name = "MNUREACHCON"
        resources.ApplyResources(Me.MNUREACHCON, "MNUREACHCON")
        '
        'MNURESCON
        '
        Me.MNURESCON.Name = "MNURESCON"
        resources.ApplyResources(Me.MNURESCON, "MNURESCON")
        '
        'MNUEDLCON
        '
        Me.MNUEDLCON.Name = "MNUEDLCON"
        resources.ApplyResources(Me.MNUEDLCON, "MNUEDLCON")
        '
        'EDTPLOTCON
        '
        Me.EDTPLOTCON.Name = "EDTPLOTCON"
        resources.ApplyResources(Me.EDTPLOTCON, "EDTPLOTCON")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'MNUCOPYCON
        '
        Me.MNUCOPYCON.Name = "MNUCOPYCON"
        resources.ApplyResources(Me.MNUCOPYCON, "MNUCOPYCON")
        '
        'MNUCUTCON
        '
        Me.MNUCUTCON.Name = "MNUCUTCON"
        resources.ApplyResources(Me.MNUCUTCON, "MNUCUTCON")
        '
        'MNUPASTECON
        '
        Me.MNUPASTECON.Name = "MNUPASTECON"
        resources.ApplyResources(Me.MNUPASTECON, "MNUPASTECON")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'MNUINSERTCON
        '
        Me.MNUINSERTCON.Name = "MNUINSERTCON"
        resources.ApplyResources(Me.MNUINSERTCON, "MNUINSERTCON")
        '
        'MNUDELCON
        '
        Me.MNUDELCON.Name = "MNUDELCON"
        resources.ApplyResources(Me.MNUDELCON, "MNUDELCON")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'MNUEVENTCON
        '
        Me.MNUEVENTCON.Name = "MNUEVENTCON"
        resources.ApplyResources(Me.MNUEVENTCON, "MNUEVENTCON")
        '
        '_Tab1_TabPage2
        '
        Me._Tab1_TabPage2.Controls.Add(Me.TableLayoutPanel4)
        resources.ApplyResources(Me._Tab1_TabPage2, "_Tab1_TabPage2")
        Me._Tab1_TabPage2.Name = "_Tab1_TabPage2"
        '
        'TableLayoutPanel4
        '
        resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
        Me.TableLayoutPanel4.Controls.Add(Me.PondGrid, 0, 1)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        '
        'PondGrid
        '
        Me.PondGrid.AutoSearchDelay = 2.0R
        resources.ApplyResources(Me.PondGrid, "PondGrid")
        Me.PondGrid.ExplorerBar = CType(2, C1.Win.C1FlexGrid.Classic.ExplorerBarSettings)
        Me.PondGrid.ExtendLastCol = True
        Me.PondGrid.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.PondGrid.Name = "PondGrid"
        Me.PondGrid.NodeClosedPicture = Nothing
        Me.PondGrid.NodeOpenPicture = Nothing
        Me.PondGrid.OutlineBar = CType(0, C1.Win.C1FlexGrid.Classic.OutlineBarSettings)
        Me.PondGrid.OutlineCol = 0
        Me.PondGrid.SheetBorder = System.Drawing.SystemColors.WindowFrame
        Me.PondGrid.StyleInfo = resources.GetString("PondGrid.StyleInfo")
        Me.PondGrid.Tree.Column = 0
        Me.PondGrid.Tree.LineColor = System.Drawing.SystemColors.ControlDark
        Me.PondGrid.Tree.Style = CType(0, C1.Win.C1FlexGrid.TreeStyleFlags)
        Me.PondGrid.TreeColor = System.Drawing.SystemColors.ControlDark
        '
        'MNUAPPEARCON
        '
        Me.MNUAPPEARCON.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUModelCON, Me.MNUUNITSCON, Me.MNUTOOLBOXCON, Me.MNUGridRowAltCON})
        Me.MNUAPPEARCON.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.MNUAPPEARCON, "MNUAPPEARCON")
        '
        'MNUModelCON
        '
        Me.MNUModelCON.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNURECONFIGCON, Me.MNUHYDNUMBERSCON, Me.MNUHYDDESCRCON, Me.MNUHydArrowCON})
        Me.MNUModelCON.Name = "MNUModelCON"
        resources.ApplyResources(Me.MNUModelCON, "MNUModelCON")
        '
        'MNURECONFIGCON
        '
        Me.MNURECONFIGCON.Name = "MNURECONFIGCON"
        resources.ApplyResources(Me.MNURECONFIGCON, "MNURECONFIGCON")
        '
        'MNUHYDNUMBERSCON
        '
        Me.MNUHYDNUMBERSCON.Checked = True
        Me.MNUHYDNUMBERSCON.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MNUHYDNUMBERSCON.Name = "MNUHYDNUMBERSCON"
        resources.ApplyResources(Me.MNUHYDNUMBERSCON, "MNUHYDNUMBERSCON")
        '
        'MNUHYDDESCRCON
        '
        Me.MNUHYDDESCRCON.Name = "MNUHYDDESCRCON"
        resources.ApplyResources(Me.MNUHYDDESCRCON, "MNUHYDDESCRCON")
        '
        'MNUHydArrowCON
        '
        Me.MNUHydArrowCON.Checked = True
        Me.MNUHydArrowCON.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MNUHydArrowCON.Name = "MNUHydArrowCON"
        resources.ApplyResources(Me.MNUHydArrowCON, "MNUHydArrowCON")
        '
        'MNUUNITSCON
        '
        Me.MNUUNITSCON.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UseAcrefeetToolStripMenuItemCON, Me.USCustomaryToolStripMenuItemCON, Me.SIToolStripMenuItemCON})
        Me.MNUUNITSCON.Name = "MNUUNITSCON"
        resources.ApplyResources(Me.MNUUNITSCON, "MNUUNITSCON")
        '
        'UseAcrefeetToolStripMenuItemCON
        '
        Me.UseAcrefeetToolStripMenuItemCON.Name = "UseAcrefeetToolStripMenuItemCON"
        resources.ApplyResources(Me.UseAcrefeetToolStripMenuItemCON, "UseAcrefeetToolStripMenuItemCON")
        '
        'USCustomaryToolStripMenuItemCON
        '
        Me.USCustomaryToolStripMenuItemCON.Name = "USCustomaryToolStripMenuItemCON"
        resources.ApplyResources(Me.USCustomaryToolStripMenuItemCON, "USCustomaryToolStripMenuItemCON")
        '
        'SIToolStripMenuItemCON
        '
        Me.SIToolStripMenuItemCON.Name = "SIToolStripMenuItemCON"
        resources.ApplyResources(Me.SIToolStripMenuItemCON, "SIToolStripMenuItemCON")
        '
        'MNUTOOLBOXCON
        '
        Me.MNUTOOLBOXCON.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUTOOLLCON, Me.MNUTOOLRCON})
        Me.MNUTOOLBOXCON.Name = "MNUTOOLBOXCON"
        resources.ApplyResources(Me.MNUTOOLBOXCON, "MNUTOOLBOXCON")
        '
        'MNUTOOLLCON
        '
        Me.MNUTOOLLCON.Name = "MNUTOOLLCON"
        resources.ApplyResources(Me.MNUTOOLLCON, "MNUTOOLLCON")
        '
        'MNUTOOLRCON
        '
        Me.MNUTOOLRCON.Checked = True
        Me.MNUTOOLRCON.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MNUTOOLRCON.Name = "MNUTOOLRCON"
        resources.ApplyResources(Me.MNUTOOLRCON, "MNUTOOLRCON")
        '
        'MNUGridRowAltCON
        '
        Me.MNUGridRowAltCON.Name = "MNUGridRowAltCON"
        resources.ApplyResources(Me.MNUGridRowAltCON, "MNUGridRowAltCON")
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUFILE, Me.MNUEDIT, Me.MNUSTORM, Me.MNUAPPEAR, Me.MNUHELP})
        resources.ApplyResources(Me.MainMenu1, "MainMenu1")
        Me.MainMenu1.Name = "MainMenu1"
        '
        'MNUFILE
        '
        Me.MNUFILE.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUNEW, Me.MNUOPEN, Me.MNUSAVE, Me.MNUSAVAS, Me._BAR_1, Me.MNUIMPORT, Me.MNUEXPORT, Me.ExportGridAsTextToolStripMenuItem, Me.ExportPondReportToolStripMenuItem, Me.BAR3, Me.MNUPRINT, Me._BAR2_0, Me.MNUEXIT})
        Me.MNUFILE.Name = "MNUFILE"
        resources.ApplyResources(Me.MNUFILE, "MNUFILE")
        '
        'MNUNEW
        '
        Me.MNUNEW.Name = "MNUNEW"
        resources.ApplyResources(Me.MNUNEW, "MNUNEW")
        '
        'MNUOPEN
        '
        Me.MNUOPEN.Name = "MNUOPEN"
        resources.ApplyResources(Me.MNUOPEN, "MNUOPEN")
        '
        'MNUSAVE
        '
        Me.MNUSAVE.Name = "MNUSAVE"
        resources.ApplyResources(Me.MNUSAVE, "MNUSAVE")
        '
        'MNUSAVAS
        '
        Me.MNUSAVAS.Name = "MNUSAVAS"
        resources.ApplyResources(Me.MNUSAVAS, "MNUSAVAS")
        '
        '_BAR_1
        '
        Me._BAR_1.Name = "_BAR_1"
        resources.ApplyResources(Me._BAR_1, "_BAR_1")
        '
        'MNUIMPORT
        '
        Me.MNUIMPORT.Name = "MNUIMPORT"
        resources.ApplyResources(Me.MNUIMPORT, "MNUIMPORT")
        '
        'MNUEXPORT
        '
        Me.MNUEXPORT.Name = "MNUEXPORT"
        resources.ApplyResources(Me.MNUEXPORT, "MNUEXPORT")
        '
        'ExportGridAsTextToolStripMenuItem
        '
        Me.ExportGridAsTextToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CommadelimitedToolStripMenuItem, Me.SpacedelimitedToolStripMenuItem})
        Me.ExportGridAsTextToolStripMenuItem.Name = "ExportGridAsTextToolStripMenuItem"
        resources.ApplyResources(Me.ExportGridAsTextToolStripMenuItem, "ExportGridAsTextToolStripMenuItem")
        '
        'CommadelimitedToolStripMenuItem
        '
        Me.CommadelimitedToolStripMenuItem.Name = "CommadelimitedToolStripMenuItem"
        resources.ApplyResources(Me.CommadelimitedToolStripMenuItem, "CommadelimitedToolStripMenuItem")
        '
        'SpacedelimitedToolStripMenuItem
        '
        Me.SpacedelimitedToolStripMenuItem.Name = "SpacedelimitedToolStripMenuItem"
        resources.ApplyResources(Me.SpacedelimitedToolStripMenuItem, "SpacedelimitedToolStripMenuItem")
        '
        'BAR3
        '
        Me.BAR3.Name = "BAR3"
        resources.ApplyResources(Me.BAR3, "BAR3")
        '
        'MNUPRINT
        '
        Me.MNUPRINT.Name = "MNUPRINT"
        resources.ApplyResources(Me.MNUPRINT, "MNUPRINT")
        '
        '_BAR2_0
        '
        Me._BAR2_0.Name = "_BAR2_0"
        resources.ApplyResources(Me._BAR2_0, "_BAR2_0")
        '
        'MNUEXIT
        '
        Me.MNUEXIT.Name = "MNUEXIT"
        resources.ApplyResources(Me.MNUEXIT, "MNUEXIT")
        '
        'MNUEDIT
        '
        Me.MNUEDIT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUADD, Me.MNUCOMBINE, Me.MNUDIVERT, Me.MNUREACH, Me.MNURES, Me.MNUEDL, Me.EDTPLOT, Me._BAR1_0, Me.MNUCOPY, Me.MNUCUT, Me.MNUPASTE, Me._BAR21_0, Me.MNUINSERT, Me.MNUDEL, Me.BAR22, Me.MNUEVENT})
        Me.MNUEDIT.Name = "MNUEDIT"
        resources.ApplyResources(Me.MNUEDIT, "MNUEDIT")
        '
        'MNUADD
        '
        Me.MNUADD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUSCS, Me.MNURAT, Me.MNUSBUH, Me.MNUMAN})
        Me.MNUADD.Name = "MNUADD"
        resources.ApplyResources(Me.MNUADD, "MNUADD")
        '
        'MNUSCS
        '
        Me.MNUSCS.Name = "MNUSCS"
        resources.ApplyResources(Me.MNUSCS, "MNUSCS")
        '
        'MNURAT
        '
        Me.MNURAT.Name = "MNURAT"
        resources.ApplyResources(Me.MNURAT, "MNURAT")
        '
        'MNUSBUH
        '
        Me.MNUSBUH.Name = "MNUSBUH"
        resources.ApplyResources(Me.MNUSBUH, "MNUSBUH")
        '
        'MNUMAN
        '
        Me.MNUMAN.Name = "MNUMAN"
        resources.ApplyResources(Me.MNUMAN, "MNUMAN")
        '
        'MNUCOMBINE
        '
        Me.MNUCOMBINE.Name = "MNUCOMBINE"
        resources.ApplyResources(Me.MNUCOMBINE, "MNUCOMBINE")
        '
        'MNUDIVERT
        '
        Me.MNUDIVERT.Name = "MNUDIVERT"
        resources.ApplyResources(Me.MNUDIVERT, "MNUDIVERT")
        '
        'MNUREACH
        '
        Me.MNUREACH.Name = "MNUREACH"
        resources.ApplyResources(Me.MNUREACH, "MNUREACH")
        '
        'MNURES
        '
        Me.MNURES.Name = "MNURES"
        resources.ApplyResources(Me.MNURES, "MNURES")
        '
        'MNUEDL
        '
        Me.MNUEDL.Name = "MNUEDL"
        resources.ApplyResources(Me.MNUEDL, "MNUEDL")
        '
        'EDTPLOT
        '
        Me.EDTPLOT.Name = "EDTPLOT"
        resources.ApplyResources(Me.EDTPLOT, "EDTPLOT")
        '
        '_BAR1_0
        '
        Me._BAR1_0.Name = "_BAR1_0"
        resources.ApplyResources(Me._BAR1_0, "_BAR1_0")
        '
        'MNUCOPY
        '
        Me.MNUCOPY.Name = "MNUCOPY"
        resources.ApplyResources(Me.MNUCOPY, "MNUCOPY")
        '
        'MNUCUT
        '
        Me.MNUCUT.Name = "MNUCUT"
        resources.ApplyResources(Me.MNUCUT, "MNUCUT")
        '
        'MNUPASTE
        '
        Me.MNUPASTE.Name = "MNUPASTE"
        resources.ApplyResources(Me.MNUPASTE, "MNUPASTE")
        '
        '_BAR21_0
        '
        Me._BAR21_0.Name = "_BAR21_0"
        resources.ApplyResources(Me._BAR21_0, "_BAR21_0")
        '
        'MNUINSERT
        '
        Me.MNUINSERT.Name = "MNUINSERT"
        resources.ApplyResources(Me.MNUINSERT, "MNUINSERT")
        '
        'MNUDEL
        '
        Me.MNUDEL.Name = "MNUDEL"
        resources.ApplyResources(Me.MNUDEL, "MNUDEL")
        '
        'BAR22
        '
        Me.BAR22.Name = "BAR22"
        resources.ApplyResources(Me.BAR22, "BAR22")
        '
        'MNUEVENT
        '
        Me.MNUEVENT.Name = "MNUEVENT"
        resources.ApplyResources(Me.MNUEVENT, "MNUEVENT")
        '
        'MNUSTORM
        '
        Me.MNUSTORM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUCUSTOM, Me.MNUIDF})
        Me.MNUSTORM.Name = "MNUSTORM"
        resources.ApplyResources(Me.MNUSTORM, "MNUSTORM")
        '
        'MNUCUSTOM
        '
        Me.MNUCUSTOM.Name = "MNUCUSTOM"
        resources.ApplyResources(Me.MNUCUSTOM, "MNUCUSTOM")
        '
        'MNUIDF
        '
        Me.MNUIDF.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUIDFED, Me.MNUIDFH35})
        Me.MNUIDF.Name = "MNUIDF"
        resources.ApplyResources(Me.MNUIDF, "MNUIDF")
        '
        'MNUIDFED
        '
        Me.MNUIDFED.Name = "MNUIDFED"
        resources.ApplyResources(Me.MNUIDFED, "MNUIDFED")
        '
        'MNUIDFH35
        '
        Me.MNUIDFH35.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUIDFEAST, Me.MNUIDFWEST})
        Me.MNUIDFH35.Name = "MNUIDFH35"
        resources.ApplyResources(Me.MNUIDFH35, "MNUIDFH35")
        '
        'MNUIDFEAST
        '
        Me.MNUIDFEAST.Name = "MNUIDFEAST"
        resources.ApplyResources(Me.MNUIDFEAST, "MNUIDFEAST")
        '
        'MNUIDFWEST
        '
        Me.MNUIDFWEST.Name = "MNUIDFWEST"
        resources.ApplyResources(Me.MNUIDFWEST, "MNUIDFWEST")
        '
        'MNUAPPEAR
        '
        Me.MNUAPPEAR.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUModel, Me.MNUUNITS, Me.MNUTOOLBOX, Me.MNUGridRowAlt})
        Me.MNUAPPEAR.Name = "MNUAPPEAR"
        resources.ApplyResources(Me.MNUAPPEAR, "MNUAPPEAR")
        '
        'MNUModel
        '
        Me.MNUModel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNURECONFIG, Me.MNUHYDNUMBERS, Me.MNUHYDDESCR, Me.MNUHydArrow})
        Me.MNUModel.Name = "MNUModel"
        resources.ApplyResources(Me.MNUModel, "MNUModel")
        '
        'MNURECONFIG
        '
        Me.MNURECONFIG.Name = "MNURECONFIG"
        resources.ApplyResources(Me.MNURECONFIG, "MNURECONFIG")
        '
        'MNUHYDNUMBERS
        '
        Me.MNUHYDNUMBERS.Checked = True
        Me.MNUHYDNUMBERS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MNUHYDNUMBERS.Name = "MNUHYDNUMBERS"
        resources.ApplyResources(Me.MNUHYDNUMBERS, "MNUHYDNUMBERS")
        '
        'MNUHYDDESCR
        '
        Me.MNUHYDDESCR.Name = "MNUHYDDESCR"
        resources.ApplyResources(Me.MNUHYDDESCR, "MNUHYDDESCR")
        '
        'MNUHydArrow
        '
        Me.MNUHydArrow.Checked = True
        Me.MNUHydArrow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MNUHydArrow.Name = "MNUHydArrow"
        resources.ApplyResources(Me.MNUHydArrow, "MNUHydArrow")
        '
        'MNUUNITS
        '
        Me.MNUUNITS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UseAcrefeetToolStripMenuItem, Me.USCustomaryToolStripMenuItem, Me.SIToolStripMenuItem})
        Me.MNUUNITS.Name = "MNUUNITS"
        resources.ApplyResources(Me.MNUUNITS, "MNUUNITS")
        '
        'UseAcrefeetToolStripMenuItem
        '
        Me.UseAcrefeetToolStripMenuItem.Name = "UseAcrefeetToolStripMenuItem"
        resources.ApplyResources(Me.UseAcrefeetToolStripMenuItem, "UseAcrefeetToolStripMenuItem")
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
        'MNUTOOLBOX
        '
        Me.MNUTOOLBOX.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUTOOLL, Me.MNUTOOLR})
        Me.MNUTOOLBOX.Name = "MNUTOOLBOX"
        resources.ApplyResources(Me.MNUTOOLBOX, "MNUTOOLBOX")
        '
        'MNUTOOLL
        '
        Me.MNUTOOLL.Name = "MNUTOOLL"
        resources.ApplyResources(Me.MNUTOOLL, "MNUTOOLL")
        '
        'MNUTOOLR
        '
        Me.MNUTOOLR.Checked = True
        Me.MNUTOOLR.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MNUTOOLR.Name = "MNUTOOLR"
        resources.ApplyResources(Me.MNUTOOLR, "MNUTOOLR")
        '
        'MNUGridRowAlt
        '
        Me.MNUGridRowAlt.Name = "MNUGridRowAlt"
        resources.ApplyResources(Me.MNUGridRowAlt, "MNUGridRowAlt")
        '
        'MNUHELP
        '
        Me.MNUHELP.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNUHELPContents, Me.MNUwebsite, Me.MNUGoOnline})
        Me.MNUHELP.Name = "MNUHELP"
        resources.ApplyResources(Me.MNUHELP, "MNUHELP")
        '
        'MNUHELPContents
        '
        Me.MNUHELPContents.Name = "MNUHELPContents"
        resources.ApplyResources(Me.MNUHELPContents, "MNUHELPContents")
        '
        'MNUwebsite
        '
        Me.MNUwebsite.Name = "MNUwebsite"
        resources.ApplyResources(Me.MNUwebsite, "MNUwebsite")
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
        'DELETEBUT
        '
        resources.ApplyResources(Me.DELETEBUT, "DELETEBUT")
        Me.DELETEBUT.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.DELETEBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.DELETEBUT.FlatAppearance.BorderSize = 0
        Me.DELETEBUT.ForeColor = System.Drawing.Color.Black
        Me.DELETEBUT.Name = "DELETEBUT"
        Me.DELETEBUT.UseVisualStyleBackColor = False
        '
        'INSERTBUT
        '
        resources.ApplyResources(Me.INSERTBUT, "INSERTBUT")
        Me.INSERTBUT.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.INSERTBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.INSERTBUT.FlatAppearance.BorderSize = 0
        Me.INSERTBUT.ForeColor = System.Drawing.Color.Black
        Me.INSERTBUT.Name = "INSERTBUT"
        Me.INSERTBUT.UseVisualStyleBackColor = False
        '
        'EDITBUT
        '
        resources.ApplyResources(Me.EDITBUT, "EDITBUT")
        Me.EDITBUT.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.EDITBUT.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.EDITBUT.FlatAppearance.BorderSize = 0
        Me.EDITBUT.ForeColor = System.Drawing.Color.Black
        Me.EDITBUT.Name = "EDITBUT"
        Me.EDITBUT.UseVisualStyleBackColor = False
        '
        'Panel3D1
        '
        resources.ApplyResources(Me.Panel3D1, "Panel3D1")
        Me.Panel3D1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgressBar, Me.FILENAME, Me.IDFFILENAME, Me.PanelX, Me.PanelY})
        Me.Panel3D1.Name = "Panel3D1"
        '
        'ProgressBar
        '
        resources.ApplyResources(Me.ProgressBar, "ProgressBar")
        Me.ProgressBar.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ProgressBar.Name = "ProgressBar"
        '
        'FILENAME
        '
        resources.ApplyResources(Me.FILENAME, "FILENAME")
        Me.FILENAME.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.FILENAME.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.FILENAME.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.FILENAME.ForeColor = System.Drawing.Color.Black
        Me.FILENAME.Name = "FILENAME"
        '
        'IDFFILENAME
        '
        resources.ApplyResources(Me.IDFFILENAME, "IDFFILENAME")
        Me.IDFFILENAME.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.IDFFILENAME.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.IDFFILENAME.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.IDFFILENAME.ForeColor = System.Drawing.Color.Black
        Me.IDFFILENAME.Name = "IDFFILENAME"
        '
        'PanelX
        '
        resources.ApplyResources(Me.PanelX, "PanelX")
        Me.PanelX.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.PanelX.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.PanelX.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.PanelX.ForeColor = System.Drawing.Color.Black
        Me.PanelX.Name = "PanelX"
        '
        'PanelY
        '
        resources.ApplyResources(Me.PanelY, "PanelY")
        Me.PanelY.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.PanelY.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.PanelY.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.PanelY.ForeColor = System.Drawing.Color.Black
        Me.PanelY.Name = "PanelY"
        '
        'TOPPANEL
        '
        resources.ApplyResources(Me.TOPPANEL, "TOPPANEL")
        Me.TOPPANEL.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TOPPANEL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TOPPANEL.Controls.Add(Me.OPENBUT)
        Me.TOPPANEL.Controls.Add(Me.SAVEBUT)
        Me.TOPPANEL.Controls.Add(Me.PRINTBUT)
        Me.TOPPANEL.Controls.Add(Me.IDFBUT)
        Me.TOPPANEL.Controls.Add(Me.CODEBUT)
        Me.TOPPANEL.Controls.Add(Me.EDITBUT)
        Me.TOPPANEL.Controls.Add(Me.PLOTBUT)
        Me.TOPPANEL.Controls.Add(Me.AUTOBUT)
        Me.TOPPANEL.Controls.Add(Me.INSERTBUT)
        Me.TOPPANEL.Controls.Add(Me.DELETEBUT)
        Me.TOPPANEL.Controls.Add(Me.ButtonUnits)
        Me.TOPPANEL.Name = "TOPPANEL"
        '
        'ButtonUnits
        '
        resources.ApplyResources(Me.ButtonUnits, "ButtonUnits")
        Me.ButtonUnits.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ButtonUnits.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonFace
        Me.ButtonUnits.FlatAppearance.BorderSize = 0
        Me.ButtonUnits.ForeColor = System.Drawing.Color.Black
        Me.ButtonUnits.Name = "ButtonUnits"
        Me.ButtonUnits.UseVisualStyleBackColor = False
        '
        'ToolPanel
        '
        resources.ApplyResources(Me.ToolPanel, "ToolPanel")
        Me.ToolPanel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ToolPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ToolPanel.Controls.Add(Me.SCSBUT)
        Me.ToolPanel.Controls.Add(Me.RATBUT)
        Me.ToolPanel.Controls.Add(Me.ADDBUT)
        Me.ToolPanel.Controls.Add(Me.REACHBUT)
        Me.ToolPanel.Controls.Add(Me.PONDBUT)
        Me.ToolPanel.Controls.Add(Me.RESBUT)
        Me.ToolPanel.Controls.Add(Me.DIVERTBUT)
        Me.ToolPanel.Name = "ToolPanel"
        '
        'ContextMenuUnits
        '
        resources.ApplyResources(Me.ContextMenuUnits, "ContextMenuUnits")
        Me.ContextMenuUnits.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.USCustomaryToolStripMenuItemBut, Me.SIToolStripMenuItemBut})
        Me.ContextMenuUnits.Name = "ContextMenuUnits"
        '
        'USCustomaryToolStripMenuItemBut
        '
        Me.USCustomaryToolStripMenuItemBut.Name = "USCustomaryToolStripMenuItemBut"
        resources.ApplyResources(Me.USCustomaryToolStripMenuItemBut, "USCustomaryToolStripMenuItemBut")
        '
        'SIToolStripMenuItemBut
        '
        Me.SIToolStripMenuItemBut.Name = "SIToolStripMenuItemBut"
        resources.ApplyResources(Me.SIToolStripMenuItemBut, "SIToolStripMenuItemBut")
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.NotifyFilter = CType((System.IO.NotifyFilters.FileName Or System.IO.NotifyFilters.LastWrite), System.IO.NotifyFilters)
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'ExportPondReportToolStripMenuItem
        '
        Me.ExportPondReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CommadelimitedTextFileToolStripMenuItem, Me.TabdelimitedTextFileToolStripMenuItem})
        Me.ExportPondReportToolStripMenuItem.Name = "ExportPondReportToolStripMenuItem"
        resources.ApplyResources(Me.ExportPondReportToolStripMenuItem, "ExportPondReportToolStripMenuItem")
        '
        'CommadelimitedTextFileToolStripMenuItem
        '
        Me.CommadelimitedTextFileToolStripMenuItem.Name = "CommadelimitedTextFileToolStripMenuItem"
        resources.ApplyResources(Me.CommadelimitedTextFileToolStripMenuItem, "CommadelimitedTextFileToolStripMenuItem")
        '
        'TabdelimitedTextFileToolStripMenuItem
        '
        Me.TabdelimitedTextFileToolStripMenuItem.Name = "TabdelimitedTextFileToolStripMenuItem"
        resources.ApplyResources(Me.TabdelimitedTextFileToolStripMenuItem, "TabdelimitedTextFileToolStripMenuItem")
        '
        'mainmen1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Controls.Add(Me.ToolPanel)
        Me.Controls.Add(Me.Panel3D1)
        Me.Controls.Add(Me.Tab1)
        Me.Controls.Add(Me.TOPPANEL)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Name = "mainmen1"
        Me.Tab1.ResumeLayout(False)
        Me._Tab1_TabPage0.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.SCALEPANEL.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        CType(Me._Image1_99, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_98, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_97, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_96, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_95, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_94, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_93, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_92, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_91, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_90, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_89, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_88, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_87, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_86, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_85, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_84, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_83, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_82, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_81, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_80, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_79, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_78, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_77, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_76, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_75, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_74, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_73, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_72, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_71, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_70, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_69, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_68, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_67, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_66, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_65, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_64, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_63, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_62, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_61, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_60, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_59, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_58, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_57, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_56, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_55, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_54, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_53, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_52, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_51, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_50, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_49, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_48, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_47, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_46, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_45, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_44, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_43, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_41, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_38, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._Image1_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me._Tab1_TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.GridPanel.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MNUEDITCON.ResumeLayout(False)
        Me._Tab1_TabPage2.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        CType(Me.PondGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MNUAPPEARCON.ResumeLayout(False)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.Panel3D1.ResumeLayout(False)
        Me.Panel3D1.PerformLayout()
        Me.TOPPANEL.ResumeLayout(False)
        Me.TOPPANEL.PerformLayout()
        Me.ToolPanel.ResumeLayout(False)
        Me.ToolPanel.PerformLayout()
        Me.ContextMenuUnits.ResumeLayout(False)
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
