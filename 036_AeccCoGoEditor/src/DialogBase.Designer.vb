Partial Class DialogBase
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As New ComponentModel.ComponentResourceManager(GetType(DialogBase))
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As DataGridViewCellStyle = New DataGridViewCellStyle()
        GridDownButton = New ToolStripButton()
        GridReverseButton = New ToolStripButton()
        GridUpButton = New ToolStripButton()
        GridCalculatorButton = New ToolStripButton()
        GridPickPointsButton = New ToolStripButton()
        GridToolStrip = New ToolStrip()
        ToolStripSeparator2 = New ToolStripSeparator()
        GridPickLocationsButton = New ToolStripButton()
        ToolStripSeparator4 = New ToolStripSeparator()
        ToolStripSeparator5 = New ToolStripSeparator()
        ZoomDropDownList = New ToolStripSplitButton()
        ZoomRowToolStripMenuItem = New ToolStripMenuItem()
        ZoomExtentsToolStripMenuItem = New ToolStripMenuItem()
        ZoomInDrawingToolStripMenuItem = New ToolStripMenuItem()
        PanButton = New ToolStripButton()
        DataGridViewImageColumn1 = New DataGridViewImageColumn()
        DataGridViewImageColumn2 = New DataGridViewImageColumn()
        DataGridViewImageColumn3 = New DataGridViewImageColumn()
        ContextMenuStrip1 = New ContextMenuStrip(components)
        InsertMenuItem = New ToolStripMenuItem()
        DeleteMenuItem = New ToolStripMenuItem()
        DuplicateMenuItem = New ToolStripMenuItem()
        OpenButton = New ToolStripButton()
        CreateFromPolyline = New ToolStripButton()
        NewButton = New ToolStripButton()
        ToolStripSeparator3 = New ToolStripSeparator()
        SaveButton = New ToolStripButton()
        TraverseToolStrip = New ToolStrip()
        UpdatePolyline = New ToolStripButton()
        ToolStripSeparator6 = New ToolStripSeparator()
        SaveAsButton = New ToolStripButton()
        SettingsButton = New ToolStripButton()
        ToolStripSeparator1 = New ToolStripSeparator()
        AdjustementDropDownList = New ToolStripComboBox()
        CheckButton = New ToolStripButton()
        ToolStripSeparator7 = New ToolStripSeparator()
        AddTraverseAsPolylineButton = New ToolStripButton()
        AddCOGOPointsButton = New ToolStripButton()
        SaveFileDialog1 = New SaveFileDialog()
        OpenFileDialog1 = New OpenFileDialog()
        SplitContainer1 = New SplitContainer()
        ExpandCollapseButton = New Button()
        CloseButton = New Button()
        ProgressBar1 = New ProgressBar()
        HelpButtonX = New Button()
        ScaleRotateDataGridView = New EnterAsTabDataGrid()
        ScaleCheckBox = New DataGridViewCheckBoxColumn()
        DataGridViewTextBoxColumn5 = New DataGridViewTextBoxColumn()
        Direction1Column = New DataGridViewTextBoxColumn()
        PickDir1 = New DataGridViewImageColumn()
        Direction2Column = New DataGridViewTextBoxColumn()
        PickDir2 = New DataGridViewImageColumn()
        DataGridViewTextBoxColumn6 = New DataGridViewTextBoxColumn()
        dataGridPoints = New EnterAsTabDataGrid()
        TraverseControlLabel = New DataGridViewTextBoxColumn()
        PointNameColumn = New DataGridViewTextBoxColumn()
        PointPoint = New DataGridViewImageColumn()
        EastingColumn = New DataGridViewTextBoxColumn()
        NorthingColumn = New DataGridViewTextBoxColumn()
        PickLocation = New DataGridViewImageColumn()
        gridTraverseData = New NumberedDataGrid()
        CodeColumn = New DataGridViewComboBoxColumn()
        AngleColumn = New DataGridViewTextBoxColumn()
        DistanceColumn = New DataGridViewTextBoxColumn()
        RadiusColumn = New DataGridViewTextBoxColumn()
        DeltaColumn = New DataGridViewTextBoxColumn()
        DescriptionColumn = New DataGridViewTextBoxColumn()
        HoldColumn = New DataGridViewCheckBoxColumn()
        GridToolStrip.SuspendLayout()
        ContextMenuStrip1.SuspendLayout()
        TraverseToolStrip.SuspendLayout()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        CType(ScaleRotateDataGridView, ComponentModel.ISupportInitialize).BeginInit()
        CType(dataGridPoints, ComponentModel.ISupportInitialize).BeginInit()
        CType(gridTraverseData, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        '
        ' GridDownButton
        '
        GridDownButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        GridDownButton.Image = CType(resources.GetObject("GridDownButton.Image"), Image)
        GridDownButton.ImageTransparentColor = Color.Magenta
        GridDownButton.Name = "GridDownButton"
        GridDownButton.Size = New Size(23, 22)
        GridDownButton.Text = "ToolStripButton3"
        GridDownButton.ToolTipText = My.Resources.AECCTRT_STR_MOVE_SELECTION_DOWN
        '
        ' GridReverseButton
        '
        GridReverseButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        GridReverseButton.Image = CType(resources.GetObject("GridReverseButton.Image"), Image)
        GridReverseButton.ImageTransparentColor = Color.Magenta
        GridReverseButton.Name = "GridReverseButton"
        GridReverseButton.Size = New Size(23, 22)
        GridReverseButton.Text = "ToolStripButton4"
        GridReverseButton.ToolTipText = My.Resources.AECCTRT_STR_REVERSE_DIRECTION_OF_SELECTED_SIDES
        '
        ' GridUpButton
        '
        GridUpButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        GridUpButton.Image = CType(resources.GetObject("GridUpButton.Image"), Image)
        GridUpButton.ImageTransparentColor = Color.Magenta
        GridUpButton.Name = "GridUpButton"
        GridUpButton.Size = New Size(23, 22)
        GridUpButton.Text = "ToolStripButton2"
        GridUpButton.ToolTipText = My.Resources.AECCTRT_STR_MOVE_SELECTION_UP
        '
        ' GridCalculatorButton
        '
        GridCalculatorButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        GridCalculatorButton.Image = CType(resources.GetObject("GridCalculatorButton.Image"), Image)
        GridCalculatorButton.ImageTransparentColor = Color.Magenta
        GridCalculatorButton.Name = "GridCalculatorButton"
        GridCalculatorButton.Size = New Size(23, 22)
        GridCalculatorButton.Text = "ToolStripButton5"
        GridCalculatorButton.ToolTipText = My.Resources.AECCTRT_STR_CURVE_CALCULATOR
        '
        ' GridPickPointsButton
        '
        GridPickPointsButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        GridPickPointsButton.Image = CType(resources.GetObject("GridPickPointsButton.Image"), Image)
        GridPickPointsButton.ImageTransparentColor = Color.Magenta
        GridPickPointsButton.Name = "GridPickPointsButton"
        GridPickPointsButton.Size = New Size(23, 22)
        GridPickPointsButton.Text = "ToolStripButton4"
        GridPickPointsButton.ToolTipText = My.Resources.AECCTRT_STR_PICK_COGO_POINTS_IN_DRAWING
        '
        ' GridToolStrip
        '
        GridToolStrip.GripStyle = ToolStripGripStyle.Hidden
        GridToolStrip.Items.AddRange(New ToolStripItem() {GridUpButton, GridDownButton, GridReverseButton, ToolStripSeparator2, GridPickPointsButton, GridPickLocationsButton, ToolStripSeparator4, GridCalculatorButton, ToolStripSeparator5, ZoomDropDownList, PanButton})
        GridToolStrip.Location = New Point(0, 0)
        GridToolStrip.Name = "GridToolStrip"
        GridToolStrip.RenderMode = ToolStripRenderMode.System
        GridToolStrip.Size = New Size(744, 25)
        GridToolStrip.TabIndex = 5
        GridToolStrip.Text = "GridToolStrip"
        '
        ' ToolStripSeparator2
        '
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(6, 25)
        '
        ' GridPickLocationsButton
        '
        GridPickLocationsButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        GridPickLocationsButton.Image = CType(resources.GetObject("GridPickLocationsButton.Image"), Image)
        GridPickLocationsButton.ImageTransparentColor = Color.Magenta
        GridPickLocationsButton.Name = "GridPickLocationsButton"
        GridPickLocationsButton.Size = New Size(23, 22)
        GridPickLocationsButton.Text = "ToolStripButton2"
        GridPickLocationsButton.ToolTipText = My.Resources.AECCTRT_STR_SELECT_LOCATIONS_IN_DRAWING_FOR_DIRECTION_DISTANCE
        '
        ' ToolStripSeparator4
        '
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Size = New Size(6, 25)
        '
        ' ToolStripSeparator5
        '
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Size = New Size(6, 25)
        '
        ' ZoomDropDownList
        '
        ZoomDropDownList.DisplayStyle = ToolStripItemDisplayStyle.Image
        ZoomDropDownList.DropDownItems.AddRange(New ToolStripItem() {ZoomRowToolStripMenuItem, ZoomExtentsToolStripMenuItem, ZoomInDrawingToolStripMenuItem})
        ZoomDropDownList.Image = CType(resources.GetObject("ZoomDropDownList.Image"), Image)
        ZoomDropDownList.ImageTransparentColor = Color.Magenta
        ZoomDropDownList.Name = "ZoomDropDownList"
        ZoomDropDownList.Size = New Size(32, 22)
        ZoomDropDownList.Text = "ToolStripSplitButton1"
        '
        ' ZoomRowToolStripMenuItem
        '
        ZoomRowToolStripMenuItem.Image = CType(resources.GetObject("ZoomRowToolStripMenuItem.Image"), Image)
        ZoomRowToolStripMenuItem.Name = "ZoomRowToolStripMenuItem"
        ZoomRowToolStripMenuItem.Size = New Size(211, 24)
        ZoomRowToolStripMenuItem.Text = My.Resources.AECCTRT_STR_ZOOM_TO_SELECTION
        ZoomRowToolStripMenuItem.ToolTipText = My.Resources.AECCTRT_STR_ZOOM_TO_EXTENTS_OF_SELECTED_SIDES
        '
        ' ZoomExtentsToolStripMenuItem
        '
        ZoomExtentsToolStripMenuItem.Image = CType(resources.GetObject("ZoomExtentsToolStripMenuItem.Image"), Image)
        ZoomExtentsToolStripMenuItem.Name = "ZoomExtentsToolStripMenuItem"
        ZoomExtentsToolStripMenuItem.Size = New Size(211, 24)
        ZoomExtentsToolStripMenuItem.Text = My.Resources.AECCTRT_STR_ZOOM_EXTENTS
        ZoomExtentsToolStripMenuItem.ToolTipText = My.Resources.AECCTRT_STR_ZOOM_TO_EXTENTS_OF_TRAVERSE
        '
        ' ZoomInDrawingToolStripMenuItem
        '
        ZoomInDrawingToolStripMenuItem.Image = CType(resources.GetObject("ZoomInDrawingToolStripMenuItem.Image"), Image)
        ZoomInDrawingToolStripMenuItem.Name = "ZoomInDrawingToolStripMenuItem"
        ZoomInDrawingToolStripMenuItem.Size = New Size(211, 24)
        ZoomInDrawingToolStripMenuItem.Text = My.Resources.AECCTRT_STR_ZOOM_IN_DRAWING
        ZoomInDrawingToolStripMenuItem.ToolTipText = My.Resources.AECCTRT_STR_ZOOM_IN_DRAWING
        '
        ' PanButton
        '
        PanButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        PanButton.Image = My.Resources.panToSource
        PanButton.ImageTransparentColor = Color.Magenta
        PanButton.Name = "PanButton"
        PanButton.Size = New Size(23, 22)
        PanButton.Text = "ToolStripButton1"
        PanButton.ToolTipText = My.Resources.AECCTRT_STR_PAN_TO_SELECTION
        '
        ' DataGridViewImageColumn1
        '
        DataGridViewImageColumn1.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
        DataGridViewImageColumn1.DividerWidth = 1
        DataGridViewImageColumn1.FillWeight = 65.85641F
        DataGridViewImageColumn1.HeaderText = ""
        DataGridViewImageColumn1.Image = CType(resources.GetObject("DataGridViewImageColumn1.Image"), Image)
        DataGridViewImageColumn1.MinimumWidth = 22
        DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        DataGridViewImageColumn1.Resizable = DataGridViewTriState.[False]
        DataGridViewImageColumn1.ToolTipText = My.Resources.AECCTRT_STR_PICK_POINTS_IN_DRAWING_TO_ESTABLISH_DISTANCE
        '
        ' DataGridViewImageColumn2
        '
        DataGridViewImageColumn2.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
        DataGridViewImageColumn2.DividerWidth = 1
        DataGridViewImageColumn2.FillWeight = 65.85641F
        DataGridViewImageColumn2.HeaderText = ""
        DataGridViewImageColumn2.Image = CType(resources.GetObject("DataGridViewImageColumn2.Image"), Image)
        DataGridViewImageColumn2.MinimumWidth = 22
        DataGridViewImageColumn2.Name = "DataGridViewImageColumn2"
        DataGridViewImageColumn2.Resizable = DataGridViewTriState.[False]
        DataGridViewImageColumn2.ToolTipText = My.Resources.AECCTRT_STR_PICK_POINTS_IN_DRAWING_TO_ESTABLISH_DISTANCE
        '
        ' DataGridViewImageColumn3
        '
        DataGridViewImageColumn3.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
        DataGridViewImageColumn3.FillWeight = 65.85641F
        DataGridViewImageColumn3.HeaderText = ""
        DataGridViewImageColumn3.Image = CType(resources.GetObject("DataGridViewImageColumn3.Image"), Image)
        DataGridViewImageColumn3.MinimumWidth = 22
        DataGridViewImageColumn3.Name = "DataGridViewImageColumn3"
        DataGridViewImageColumn3.Resizable = DataGridViewTriState.[True]
        DataGridViewImageColumn3.ToolTipText = My.Resources.AECCTRT_STR_PICK_POINTS_IN_DRAWING_TO_ESTABLISH_DISTANCE
        '
        ' ContextMenuStrip1
        '
        ContextMenuStrip1.Items.AddRange(New ToolStripItem() {InsertMenuItem, DeleteMenuItem, DuplicateMenuItem})
        ContextMenuStrip1.Name = "ContextMenuStrip1"
        ContextMenuStrip1.ShowImageMargin = False
        ContextMenuStrip1.Size = New Size(155, 76)
        '
        ' InsertMenuItem
        '
        InsertMenuItem.Name = "InsertMenuItem"
        InsertMenuItem.Size = New Size(154, 24)
        InsertMenuItem.Text = My.Resources.AECCTRT_STR_INSERT_ROW
        '
        ' DeleteMenuItem
        '
        DeleteMenuItem.Name = "DeleteMenuItem"
        DeleteMenuItem.Size = New Size(154, 24)
        DeleteMenuItem.Text = My.Resources.AECCTRT_STR_DELETE_ROW
        '
        ' DuplicateMenuItem
        '
        DuplicateMenuItem.Name = "DuplicateMenuItem"
        DuplicateMenuItem.Size = New Size(154, 24)
        DuplicateMenuItem.Text = My.Resources.AECCTRT_STR_DUPLICATE_ROW
        '
        ' OpenButton
        '
        OpenButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        OpenButton.Image = CType(resources.GetObject("OpenButton.Image"), Image)
        OpenButton.ImageTransparentColor = Color.Magenta
        OpenButton.Name = "OpenButton"
        OpenButton.Size = New Size(23, 24)
        OpenButton.ToolTipText = My.Resources.AECCTRT_STR_LOAD_TRAVERSE_FROM_FILE
        '
        ' CreateFromPolyline
        '
        CreateFromPolyline.DisplayStyle = ToolStripItemDisplayStyle.Image
        CreateFromPolyline.Image = CType(resources.GetObject("CreateFromPolyline.Image"), Image)
        CreateFromPolyline.ImageTransparentColor = Color.Magenta
        CreateFromPolyline.Name = "CreateFromPolyline"
        CreateFromPolyline.Size = New Size(23, 24)
        CreateFromPolyline.ToolTipText = My.Resources.AECCTRT_STR_LOAD_TRAVERSE_FROM_POLYLINE
        '
        ' NewButton
        '
        NewButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        NewButton.Image = CType(resources.GetObject("NewButton.Image"), Image)
        NewButton.ImageTransparentColor = Color.Magenta
        NewButton.Name = "NewButton"
        NewButton.Size = New Size(23, 24)
        NewButton.ToolTipText = My.Resources.AECCTRT_STR_NEW_TRAVERSE
        '
        ' ToolStripSeparator3
        '
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(6, 27)
        '
        ' SaveButton
        '
        SaveButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        SaveButton.Image = CType(resources.GetObject("SaveButton.Image"), Image)
        SaveButton.ImageTransparentColor = Color.Magenta
        SaveButton.Name = "SaveButton"
        SaveButton.Size = New Size(23, 24)
        SaveButton.ToolTipText = My.Resources.AECCTRT_STR_SAVE_TRAVERSE_TO_FILE
        '
        ' TraverseToolStrip
        '
        TraverseToolStrip.GripStyle = ToolStripGripStyle.Hidden
        TraverseToolStrip.Items.AddRange(New ToolStripItem() {NewButton, OpenButton, CreateFromPolyline, UpdatePolyline, ToolStripSeparator6, SaveButton, SaveAsButton, ToolStripSeparator3, SettingsButton, ToolStripSeparator1, AdjustementDropDownList, CheckButton, ToolStripSeparator7, AddTraverseAsPolylineButton, AddCOGOPointsButton})
        TraverseToolStrip.Location = New Point(0, 0)
        TraverseToolStrip.Name = "TraverseToolStrip"
        TraverseToolStrip.RenderMode = ToolStripRenderMode.System
        TraverseToolStrip.Size = New Size(752, 27)
        TraverseToolStrip.TabIndex = 26
        TraverseToolStrip.Text = "ToolStrip1"
        '
        ' UpdatePolyline
        '
        UpdatePolyline.CheckOnClick = True
        UpdatePolyline.DisplayStyle = ToolStripItemDisplayStyle.Image
        UpdatePolyline.Image = CType(resources.GetObject("UpdatePolyline.Image"), Image)
        UpdatePolyline.ImageTransparentColor = Color.Magenta
        UpdatePolyline.Name = "UpdatePolyline"
        UpdatePolyline.Size = New Size(23, 24)
        UpdatePolyline.ToolTipText = My.Resources.AECCTRT_STR_UPDATE_POLYLINE_TRAVERSE_LOADED_FROM
        '
        ' ToolStripSeparator6
        '
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        ToolStripSeparator6.Size = New Size(6, 27)
        '
        ' SaveAsButton
        '
        SaveAsButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        SaveAsButton.Image = CType(resources.GetObject("SaveAsButton.Image"), Image)
        SaveAsButton.ImageTransparentColor = Color.Magenta
        SaveAsButton.Name = "SaveAsButton"
        SaveAsButton.Size = New Size(23, 24)
        SaveAsButton.ToolTipText = My.Resources.AECCTRT_STR_SAVE_TRAVERSE_TO_FILE_AS
        '
        ' SettingsButton
        '
        SettingsButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        SettingsButton.Image = CType(resources.GetObject("SettingsButton.Image"), Image)
        SettingsButton.ImageTransparentColor = Color.Magenta
        SettingsButton.Name = "SettingsButton"
        SettingsButton.Size = New Size(23, 24)
        SettingsButton.ToolTipText = My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR_SETTINGS
        '
        ' ToolStripSeparator1
        '
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(6, 27)
        '
        ' AdjustementDropDownList
        '
        AdjustementDropDownList.DropDownStyle = ComboBoxStyle.DropDownList
        AdjustementDropDownList.DropDownWidth = 300
        AdjustementDropDownList.Name = "AdjustementDropDownList"
        AdjustementDropDownList.Size = New Size(220, 27)
        AdjustementDropDownList.ToolTipText = My.Resources.AECCTRT_STR_ADJUSTMENT_BALANCE_RULES
        '
        ' CheckButton
        '
        CheckButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        CheckButton.Image = CType(resources.GetObject("CheckButton.Image"), Image)
        CheckButton.ImageTransparentColor = Color.Magenta
        CheckButton.Name = "CheckButton"
        CheckButton.Size = New Size(23, 24)
        CheckButton.ToolTipText = My.Resources.AECCTRT_STR_DISPLAY_TRAVERSE_CLOSURE_AND_ADJUSTMENT_REPORTS
        '
        ' ToolStripSeparator7
        '
        ToolStripSeparator7.Name = "ToolStripSeparator7"
        ToolStripSeparator7.Size = New Size(6, 27)
        '
        ' AddTraverseAsPolylineButton
        '
        AddTraverseAsPolylineButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        AddTraverseAsPolylineButton.Image = CType(resources.GetObject("AddTraverseAsPolylineButton.Image"), Image)
        AddTraverseAsPolylineButton.ImageTransparentColor = Color.Magenta
        AddTraverseAsPolylineButton.Name = "AddTraverseAsPolylineButton"
        AddTraverseAsPolylineButton.Size = New Size(23, 24)
        AddTraverseAsPolylineButton.ToolTipText = My.Resources.AECCTRT_STR_CREATE_POLYLINE_FROM_TRAVERSE
        '
        ' AddCOGOPointsButton
        '
        AddCOGOPointsButton.DisplayStyle = ToolStripItemDisplayStyle.Image
        AddCOGOPointsButton.Image = CType(resources.GetObject("AddCOGOPointsButton.Image"), Image)
        AddCOGOPointsButton.ImageTransparentColor = Color.Magenta
        AddCOGOPointsButton.Name = "AddCOGOPointsButton"
        AddCOGOPointsButton.Size = New Size(23, 24)
        AddCOGOPointsButton.ToolTipText = My.Resources.AECCTRT_STR_ADD_COGO_POINTS_TO_DRAWING
        '
        ' OpenFileDialog1
        '
        OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        ' SplitContainer1
        '
        SplitContainer1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        SplitContainer1.FixedPanel = FixedPanel.Panel1
        SplitContainer1.Location = New Point(0, 31)
        SplitContainer1.Margin = New Padding(6, 3, 6, 6)
        SplitContainer1.Name = "SplitContainer1"
        SplitContainer1.Orientation = Orientation.Horizontal
        '
        ' SplitContainer1.Panel1
        '
        SplitContainer1.Panel1.AllowDrop = True
        SplitContainer1.Panel1.AutoScroll = True
        SplitContainer1.Panel1.BackColor = SystemColors.ActiveBorder
        SplitContainer1.Panel1.Controls.Add(ScaleRotateDataGridView)
        SplitContainer1.Panel1.Controls.Add(dataGridPoints)
        '
        ' SplitContainer1.Panel2
        '
        SplitContainer1.Panel2.AllowDrop = True
        SplitContainer1.Panel2.AutoScroll = True
        SplitContainer1.Panel2.Controls.Add(GridToolStrip)
        SplitContainer1.Panel2.Controls.Add(gridTraverseData)
        SplitContainer1.Size = New Size(744, 371)
        SplitContainer1.SplitterDistance = 120
        SplitContainer1.TabIndex = 27
        '
        ' ExpandCollapseButton
        '
        ExpandCollapseButton.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ExpandCollapseButton.FlatStyle = FlatStyle.Flat
        ExpandCollapseButton.Image = CType(resources.GetObject("ExpandCollapseButton.Image"), Image)
        ExpandCollapseButton.Location = New Point(721, 3)
        ExpandCollapseButton.Name = "ExpandCollapseButton"
        ExpandCollapseButton.Size = New Size(20, 18)
        ExpandCollapseButton.TabIndex = 28
        ExpandCollapseButton.UseVisualStyleBackColor = True
        '
        ' CloseButton
        '
        CloseButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        CloseButton.DialogResult = DialogResult.Cancel
        CloseButton.ForeColor = SystemColors.ControlText
        CloseButton.Location = New Point(585, 411)
        CloseButton.Name = "CloseButton"
        CloseButton.Size = New Size(75, 23)
        CloseButton.TabIndex = 29
        CloseButton.Text = My.Resources.AECCTRT_STR_CLOSE
        CloseButton.UseVisualStyleBackColor = True
        '
        ' ProgressBar1
        '
        ProgressBar1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        ProgressBar1.Location = New Point(0, 411)
        ProgressBar1.Name = "ProgressBar1"
        ProgressBar1.Size = New Size(144, 23)
        ProgressBar1.TabIndex = 30
        ProgressBar1.Visible = False
        '
        ' HelpButtonX
        '
        HelpButtonX.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        HelpButtonX.ForeColor = SystemColors.ControlText
        HelpButtonX.Location = New Point(666, 411)
        HelpButtonX.Name = "HelpButtonX"
        HelpButtonX.Size = New Size(75, 23)
        HelpButtonX.TabIndex = 31
        HelpButtonX.Text = My.Resources.AECCTRT_STR_HELP
        HelpButtonX.UseVisualStyleBackColor = True
        '
        ' ScaleRotateDataGridView
        '
        ScaleRotateDataGridView.AllowUserToAddRows = False
        ScaleRotateDataGridView.AllowUserToDeleteRows = False
        ScaleRotateDataGridView.AllowUserToResizeRows = False
        ScaleRotateDataGridView.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        ScaleRotateDataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = SystemColors.Control
        DataGridViewCellStyle1.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle1.ForeColor = SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = DataGridViewTriState.[True]
        ScaleRotateDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        ScaleRotateDataGridView.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        ScaleRotateDataGridView.Columns.AddRange(New DataGridViewColumn() {ScaleCheckBox, DataGridViewTextBoxColumn5, Direction1Column, PickDir1, Direction2Column, PickDir2, DataGridViewTextBoxColumn6})
        DataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = SystemColors.Window
        DataGridViewCellStyle2.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle2.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = DataGridViewTriState.[False]
        ScaleRotateDataGridView.DefaultCellStyle = DataGridViewCellStyle2
        ScaleRotateDataGridView.Location = New Point(0, 0)
        ScaleRotateDataGridView.Margin = New Padding(0)
        ScaleRotateDataGridView.MultiSelect = False
        ScaleRotateDataGridView.Name = "ScaleRotateDataGridView"
        DataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = SystemColors.Control
        DataGridViewCellStyle3.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle3.ForeColor = SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = DataGridViewTriState.[True]
        ScaleRotateDataGridView.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        ScaleRotateDataGridView.RowHeadersVisible = False
        DataGridViewCellStyle4.ForeColor = Color.Black
        ScaleRotateDataGridView.RowsDefaultCellStyle = DataGridViewCellStyle4
        ScaleRotateDataGridView.ShowEditingIcon = False
        ScaleRotateDataGridView.ShowRowErrors = False
        ScaleRotateDataGridView.Size = New Size(744, 46)
        ScaleRotateDataGridView.TabIndex = 17
        '
        ' ScaleCheckBox
        '
        ScaleCheckBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ScaleCheckBox.FalseValue = "0"
        ScaleCheckBox.HeaderText = My.Resources.AECCTRT_STR_SCALE_AND_ROTATE_OUTPUT
        ScaleCheckBox.Name = "ScaleCheckBox"
        ScaleCheckBox.ToolTipText = My.Resources.AECCTRT_STR_APPLY_SCALE_AND_ROTATION_TO_DIRECTION_AND_DISTANCE
        ScaleCheckBox.TrueValue = "1"
        '
        ' DataGridViewTextBoxColumn5
        '
        DataGridViewTextBoxColumn5.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DataGridViewTextBoxColumn5.HeaderText = My.Resources.AECCTRT_STR_SCALE_FACTOR
        DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        DataGridViewTextBoxColumn5.SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridViewTextBoxColumn5.ToolTipText = My.Resources.AECCTRT_STR_SCALE_FACTOR
        '
        ' Direction1Column
        '
        Direction1Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Direction1Column.HeaderText = My.Resources.AECCTRT_STR_DIRECTION1
        Direction1Column.Name = "Direction1Column"
        Direction1Column.ToolTipText = My.Resources.AECCTRT_STR_ENTER_A_DIRECTION
        '
        ' PickDir1
        '
        PickDir1.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
        PickDir1.HeaderText = ""
        PickDir1.Image = CType(resources.GetObject("PickDir1.Image"), Image)
        PickDir1.MinimumWidth = 22
        PickDir1.Name = "PickDir1"
        PickDir1.ToolTipText = My.Resources.AECCTRT_STR_PICK_TWO_POINTS_TO_SPECIFY_A_DIRECTION
        PickDir1.Width = 22
        '
        ' Direction2Column
        '
        Direction2Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Direction2Column.HeaderText = My.Resources.AECCTRT_STR_DIRECTION2
        Direction2Column.Name = "Direction2Column"
        Direction2Column.ToolTipText = My.Resources.AECCTRT_STR_ENTER_A_DIRECTION
        '
        ' PickDir2
        '
        PickDir2.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
        PickDir2.HeaderText = ""
        PickDir2.Image = CType(resources.GetObject("PickDir2.Image"), Image)
        PickDir2.MinimumWidth = 22
        PickDir2.Name = "PickDir2"
        PickDir2.ToolTipText = My.Resources.AECCTRT_STR_PICK_TWO_POINTS_TO_SPECIFY_SECOND_DIRECTION
        PickDir2.Width = 22
        '
        ' DataGridViewTextBoxColumn6
        '
        DataGridViewTextBoxColumn6.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DataGridViewTextBoxColumn6.HeaderText = My.Resources.AECCTRT_STR_ROTATION_ANGLE
        DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        DataGridViewTextBoxColumn6.SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridViewTextBoxColumn6.ToolTipText = My.Resources.AECCTRT_STR_ENTER_ROTATION_ANGLE
        '
        ' dataGridPoints
        '
        dataGridPoints.AllowUserToAddRows = False
        dataGridPoints.AllowUserToDeleteRows = False
        dataGridPoints.AllowUserToResizeRows = False
        dataGridPoints.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        dataGridPoints.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        DataGridViewCellStyle5.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = SystemColors.Control
        DataGridViewCellStyle5.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle5.ForeColor = SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = DataGridViewTriState.[True]
        dataGridPoints.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        dataGridPoints.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dataGridPoints.Columns.AddRange(New DataGridViewColumn() {TraverseControlLabel, PointNameColumn, PointPoint, EastingColumn, NorthingColumn, PickLocation})
        DataGridViewCellStyle6.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = SystemColors.Window
        DataGridViewCellStyle6.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle6.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = DataGridViewTriState.[False]
        dataGridPoints.DefaultCellStyle = DataGridViewCellStyle6
        dataGridPoints.Location = New Point(0, 47)
        dataGridPoints.Margin = New Padding(0)
        dataGridPoints.MultiSelect = False
        dataGridPoints.Name = "dataGridPoints"
        DataGridViewCellStyle7.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = SystemColors.Control
        DataGridViewCellStyle7.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle7.ForeColor = SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = DataGridViewTriState.[True]
        dataGridPoints.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        dataGridPoints.RowHeadersVisible = False
        DataGridViewCellStyle8.ForeColor = Color.Black
        dataGridPoints.RowsDefaultCellStyle = DataGridViewCellStyle8
        dataGridPoints.ShowEditingIcon = False
        dataGridPoints.ShowRowErrors = False
        dataGridPoints.Size = New Size(744, 75)
        dataGridPoints.TabIndex = 15
        '
        ' TraverseControlLabel
        '
        TraverseControlLabel.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle9.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle9.ForeColor = SystemColors.ControlText
        TraverseControlLabel.DefaultCellStyle = DataGridViewCellStyle9
        TraverseControlLabel.FillWeight = 116.5714F
        TraverseControlLabel.HeaderText = My.Resources.AECCTRT_STR_TRAVERSE_CONTROL
        TraverseControlLabel.Name = "TraverseControlLabel"
        TraverseControlLabel.ReadOnly = True
        TraverseControlLabel.SortMode = DataGridViewColumnSortMode.NotSortable
        TraverseControlLabel.ToolTipText = My.Resources.AECCTRT_STR_POINTS
        '
        ' PointNameColumn
        '
        PointNameColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        PointNameColumn.FillWeight = 116.5714F
        PointNameColumn.HeaderText = My.Resources.AECCTRT_STR_POINT_NAME_NUMBER
        PointNameColumn.Name = "PointNameColumn"
        PointNameColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        PointNameColumn.ToolTipText = My.Resources.AECCTRT_STR_ENTER_COGO_POINT_NAME_NUMBER_FOR_POB_POC
        '
        ' PointPoint
        '
        PointPoint.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
        PointPoint.HeaderText = ""
        PointPoint.Image = CType(resources.GetObject("PointPoint.Image"), Image)
        PointPoint.MinimumWidth = 22
        PointPoint.Name = "PointPoint"
        PointPoint.Resizable = DataGridViewTriState.[True]
        PointPoint.ToolTipText = My.Resources.AECCTRT_STR_SELECT_COGO_POINT_IN_DRAWING_FOR_POB_POC
        PointPoint.Width = 22
        '
        ' EastingColumn
        '
        EastingColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        EastingColumn.FillWeight = 116.5714F
        EastingColumn.HeaderText = My.Resources.AECCTRT_STR_EASTINGX
        EastingColumn.Name = "EastingColumn"
        EastingColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        EastingColumn.ToolTipText = My.Resources.AECCTRT_STR_ENTER_EASTINGX
        '
        ' NorthingColumn
        '
        NorthingColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        NorthingColumn.HeaderText = My.Resources.AECCTRT_STR_NORTHINGY
        NorthingColumn.Name = "NorthingColumn"
        NorthingColumn.ToolTipText = My.Resources.AECCTRT_STR_ENTER_NORTHINGY
        '
        ' PickLocation
        '
        PickLocation.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
        PickLocation.HeaderText = ""
        PickLocation.Image = CType(resources.GetObject("PickLocation.Image"), Image)
        PickLocation.MinimumWidth = 22
        PickLocation.Name = "PickLocation"
        PickLocation.Resizable = DataGridViewTriState.[True]
        PickLocation.ToolTipText = My.Resources.AECCTRT_STR_PICK_LOCATION_IN_DRAWING_FOR_POB_POC
        PickLocation.Width = 22
        '
        ' gridTraverseData
        '
        DataGridViewCellStyle10.BackColor = Color.FromArgb(CByte(215), CByte(255), CByte(215))
        gridTraverseData.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle10
        gridTraverseData.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        gridTraverseData.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle11.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = SystemColors.Control
        DataGridViewCellStyle11.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle11.ForeColor = SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = DataGridViewTriState.[True]
        gridTraverseData.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        gridTraverseData.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        gridTraverseData.Columns.AddRange(New DataGridViewColumn() {CodeColumn, AngleColumn, DistanceColumn, RadiusColumn, DeltaColumn, DescriptionColumn, HoldColumn})
        gridTraverseData.ContextMenuStrip = ContextMenuStrip1
        DataGridViewCellStyle12.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = Color.FromArgb(CByte(255), CByte(255), CByte(235))
        DataGridViewCellStyle12.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle12.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle12.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = DataGridViewTriState.[False]
        gridTraverseData.DefaultCellStyle = DataGridViewCellStyle12
        gridTraverseData.Location = New Point(0, 28)
        gridTraverseData.Name = "gridTraverseData"
        DataGridViewCellStyle13.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = SystemColors.Control
        DataGridViewCellStyle13.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataGridViewCellStyle13.ForeColor = SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = DataGridViewTriState.[True]
        gridTraverseData.RowHeadersDefaultCellStyle = DataGridViewCellStyle13
        gridTraverseData.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle14.ForeColor = Color.Black
        gridTraverseData.RowsDefaultCellStyle = DataGridViewCellStyle14
        gridTraverseData.Size = New Size(744, 219)
        gridTraverseData.TabIndex = 4
        '
        ' CodeColumn
        '
        CodeColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        CodeColumn.FillWeight = 1F
        CodeColumn.HeaderText = My.Resources.AECCTRT_STR_SIDE_TYPE
        CodeColumn.Items.AddRange(New Object() {My.Resources.AECCTRT_STR_LINE, My.Resources.AECCTRT_STR_TANGENT_CURVE, My.Resources.AECCTRT_STR_CHORD_CURVE, My.Resources.AECCTRT_STR_RADIAL_CURVE, My.Resources.AECCTRT_STR_SIDE_SHOT})
        CodeColumn.MinimumWidth = 70
        CodeColumn.Name = "CodeColumn"
        CodeColumn.Resizable = DataGridViewTriState.[True]
        CodeColumn.ToolTipText = My.Resources.AECCTRT_STR_SPECIFY_SIDE_TYPE
        '
        ' AngleColumn
        '
        AngleColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        AngleColumn.FillWeight = 64.02729F
        AngleColumn.HeaderText = My.Resources.AECCTRT_STR_ANGLE_DIRECTION
        AngleColumn.Name = "AngleColumn"
        AngleColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        AngleColumn.ToolTipText = My.Resources.AECCTRT_STR_ENTER_ANGLE_DIRECTION_FOR_SIDE
        AngleColumn.DefaultCellStyle.NullValue = ""
        '
        ' DistanceColumn
        '
        DistanceColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DistanceColumn.FillWeight = 64.02729F
        DistanceColumn.HeaderText = My.Resources.AECCTRT_STR_DISTANCE
        DistanceColumn.Name = "DistanceColumn"
        DistanceColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        DistanceColumn.ToolTipText = My.Resources.AECCTRT_STR_SPECIFY_DISTANCE_OF_SIDE
        DistanceColumn.DefaultCellStyle.NullValue = ""
        '
        ' RadiusColumn
        '
        RadiusColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        RadiusColumn.FillWeight = 55.91884F
        RadiusColumn.HeaderText = My.Resources.AECCTRT_STR_RADIUS
        RadiusColumn.Name = "RadiusColumn"
        RadiusColumn.ToolTipText = My.Resources.AECCTRT_STR_ENTER_RADIUS_FOR_CURVES
        RadiusColumn.DefaultCellStyle.NullValue = ""
        '
        ' DeltaColumn
        '
        DeltaColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DeltaColumn.HeaderText = My.Resources.AECCTRT_STR_DELTA_ANGLE
        DeltaColumn.Name = "DeltaColumn"
        DeltaColumn.ToolTipText = My.Resources.AECCTRT_STR_ENTER_DELTA_ANGLE_FOR_CURVES
        DeltaColumn.DefaultCellStyle.NullValue = ""
        '
        ' DescriptionColumn
        '
        DescriptionColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DescriptionColumn.FillWeight = 64.02729F
        DescriptionColumn.HeaderText = My.Resources.AECCTRT_STR_DESCRIPTION
        DescriptionColumn.Name = "DescriptionColumn"
        DescriptionColumn.Resizable = DataGridViewTriState.[True]
        DescriptionColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        DescriptionColumn.ToolTipText = My.Resources.AECCTRT_STR_ENTER_RAW_DESCRIPTION
        DescriptionColumn.DefaultCellStyle.NullValue = ""
        '
        ' HoldColumn
        '
        HoldColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        HoldColumn.HeaderText = My.Resources.AECCTRT_STR_HOLD
        HoldColumn.Name = "HoldColumn"
        HoldColumn.ToolTipText = My.Resources.AECCTRT_STR_HOLD_DIRECTION_DISTANCE_ON_ADJUSTMENT
        HoldColumn.Width = 35
        HoldColumn.DefaultCellStyle.NullValue = False
        '
        ' DialogBase
        '
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = CloseButton
        ClientSize = New Size(752, 448)
        Controls.Add(HelpButtonX)
        Controls.Add(ProgressBar1)
        Controls.Add(SplitContainer1)
        Controls.Add(ExpandCollapseButton)
        Controls.Add(TraverseToolStrip)
        Controls.Add(CloseButton)
        ForeColor = SystemColors.ControlText
        Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        MaximizeBox = False
        MinimizeBox = False
        MinimumSize = New Size(760, 482)
        Name = "DialogBase"
        SizeGripStyle = SizeGripStyle.Hide
        Text = My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR
        GridToolStrip.ResumeLayout(False)
        GridToolStrip.PerformLayout()
        ContextMenuStrip1.ResumeLayout(False)
        TraverseToolStrip.ResumeLayout(False)
        TraverseToolStrip.PerformLayout()
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel2.ResumeLayout(False)
        SplitContainer1.Panel2.PerformLayout()
        SplitContainer1.ResumeLayout(False)
        CType(ScaleRotateDataGridView, ComponentModel.ISupportInitialize).EndInit()
        CType(dataGridPoints, ComponentModel.ISupportInitialize).EndInit()
        CType(gridTraverseData, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
