<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportForm_OffsetAlignment
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportForm_OffsetAlignment))
        Me.Button_CreateReport = New System.Windows.Forms.Button()
        Me.Button_Done = New System.Windows.Forms.Button()
        Me.GroupBox_ReportDesc = New System.Windows.Forms.GroupBox()
        Me.Label_ReportDesc = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.m_lvMain = New System.Windows.Forms.ListView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Combo_Profile = New System.Windows.Forms.ComboBox()
        Me.TextBox_StartStation = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox_EndStation = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.m_lvOffset = New System.Windows.Forms.ListView()
        Me.Combo_OffsetProfile = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label_SaveTo = New System.Windows.Forms.Label()
        Me.Label_StationInc = New System.Windows.Forms.Label()
        Me.NumericUpDown_StationInc = New System.Windows.Forms.NumericUpDown()
        Me.Button_Save = New System.Windows.Forms.Button()
        Me.GroupBox_Settings = New System.Windows.Forms.GroupBox()
        Me.CheckBoxGeometryPoints = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Textbox_Author = New System.Windows.Forms.TextBox()
        Me.Label_Route = New System.Windows.Forms.Label()
        Me.Label_ContractNo = New System.Windows.Forms.Label()
        Me.Label_CoRtePm = New System.Windows.Forms.Label()
        Me.Label_Annotation = New System.Windows.Forms.Label()
        Me.TextBox_Annotation = New System.Windows.Forms.TextBox()
        Me.TextBox_Route = New System.Windows.Forms.TextBox()
        Me.TextBox_CoRtePm = New System.Windows.Forms.TextBox()
        Me.TextBox_ContractNo = New System.Windows.Forms.TextBox()
        Me.TextBox_SaveReport = New System.Windows.Forms.TextBox()
        Me.GroupBox_Progress = New System.Windows.Forms.GroupBox()
        Me.ProgressBar_Creating = New System.Windows.Forms.ProgressBar()
        Me.GroupBox_ReportDesc.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.NumericUpDown_StationInc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Settings.SuspendLayout()
        Me.GroupBox_Progress.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_CreateReport
        '
        Me.Button_CreateReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_CreateReport.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_CreateReport.Location = New System.Drawing.Point(466, 730)
        Me.Button_CreateReport.Name = "Button_CreateReport"
        Me.Button_CreateReport.Size = New System.Drawing.Size(125, 23)
        Me.Button_CreateReport.TabIndex = 4
        Me.Button_CreateReport.Text = "Create Report"
        Me.Button_CreateReport.UseVisualStyleBackColor = True
        '
        'Button_Done
        '
        Me.Button_Done.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Done.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Done.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_Done.Location = New System.Drawing.Point(597, 730)
        Me.Button_Done.Name = "Button_Done"
        Me.Button_Done.Size = New System.Drawing.Size(75, 23)
        Me.Button_Done.TabIndex = 5
        Me.Button_Done.Text = "Done"
        Me.Button_Done.UseVisualStyleBackColor = True
        '
        'GroupBox_ReportDesc
        '
        Me.GroupBox_ReportDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_ReportDesc.Controls.Add(Me.Label_ReportDesc)
        Me.GroupBox_ReportDesc.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox_ReportDesc.Name = "GroupBox_ReportDesc"
        Me.GroupBox_ReportDesc.Size = New System.Drawing.Size(660, 70)
        Me.GroupBox_ReportDesc.TabIndex = 0
        Me.GroupBox_ReportDesc.TabStop = False
        Me.GroupBox_ReportDesc.Text = "Alignment Offset Report"
        '
        'Label_ReportDesc
        '
        Me.Label_ReportDesc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_ReportDesc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_ReportDesc.Location = New System.Drawing.Point(7, 16)
        Me.Label_ReportDesc.Name = "Label_ReportDesc"
        Me.Label_ReportDesc.Size = New System.Drawing.Size(647, 47)
        Me.Label_ReportDesc.TabIndex = 0
        Me.Label_ReportDesc.Text = resources.GetString("Label_ReportDesc.Text")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select alignment:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(6, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Select offset alignment:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 88)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(660, 435)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select report components"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.m_lvMain)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Combo_Profile)
        Me.GroupBox2.Controls.Add(Me.TextBox_StartStation)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TextBox_EndStation)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(644, 215)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'm_lvMain
        '
        Me.m_lvMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_lvMain.Location = New System.Drawing.Point(6, 32)
        Me.m_lvMain.MultiSelect = False
        Me.m_lvMain.Name = "m_lvMain"
        Me.m_lvMain.Size = New System.Drawing.Size(632, 101)
        Me.m_lvMain.TabIndex = 1
        Me.m_lvMain.UseCompatibleStateImageBehavior = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(6, 187)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Start station:"
        '
        'Combo_Profile
        '
        Me.Combo_Profile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Combo_Profile.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Combo_Profile.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Combo_Profile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_Profile.FormattingEnabled = True
        Me.Combo_Profile.Location = New System.Drawing.Point(6, 157)
        Me.Combo_Profile.Name = "Combo_Profile"
        Me.Combo_Profile.Size = New System.Drawing.Size(632, 21)
        Me.Combo_Profile.TabIndex = 3
        '
        'TextBox_StartStation
        '
        Me.TextBox_StartStation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox_StartStation.Location = New System.Drawing.Point(78, 184)
        Me.TextBox_StartStation.Name = "TextBox_StartStation"
        Me.TextBox_StartStation.Size = New System.Drawing.Size(200, 20)
        Me.TextBox_StartStation.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(6, 141)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Select profile:"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(369, 187)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "End station:"
        '
        'TextBox_EndStation
        '
        Me.TextBox_EndStation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_EndStation.Location = New System.Drawing.Point(438, 184)
        Me.TextBox_EndStation.Name = "TextBox_EndStation"
        Me.TextBox_EndStation.Size = New System.Drawing.Size(200, 20)
        Me.TextBox_EndStation.TabIndex = 7
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.m_lvOffset)
        Me.GroupBox3.Controls.Add(Me.Combo_OffsetProfile)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 240)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(644, 189)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        '
        'm_lvOffset
        '
        Me.m_lvOffset.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_lvOffset.Location = New System.Drawing.Point(6, 32)
        Me.m_lvOffset.MultiSelect = False
        Me.m_lvOffset.Name = "m_lvOffset"
        Me.m_lvOffset.Size = New System.Drawing.Size(632, 100)
        Me.m_lvOffset.TabIndex = 1
        Me.m_lvOffset.UseCompatibleStateImageBehavior = False
        '
        'Combo_OffsetProfile
        '
        Me.Combo_OffsetProfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Combo_OffsetProfile.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Combo_OffsetProfile.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Combo_OffsetProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_OffsetProfile.FormattingEnabled = True
        Me.Combo_OffsetProfile.Location = New System.Drawing.Point(6, 156)
        Me.Combo_OffsetProfile.Name = "Combo_OffsetProfile"
        Me.Combo_OffsetProfile.Size = New System.Drawing.Size(632, 21)
        Me.Combo_OffsetProfile.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(6, 140)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Select offset profile:"
        '
        'Label_SaveTo
        '
        Me.Label_SaveTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_SaveTo.AutoSize = True
        Me.Label_SaveTo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_SaveTo.Location = New System.Drawing.Point(21, 157)
        Me.Label_SaveTo.Name = "Label_SaveTo"
        Me.Label_SaveTo.Size = New System.Drawing.Size(77, 13)
        Me.Label_SaveTo.TabIndex = 14
        Me.Label_SaveTo.Text = "Save report to:"
        '
        'Label_StationInc
        '
        Me.Label_StationInc.AutoSize = True
        Me.Label_StationInc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_StationInc.Location = New System.Drawing.Point(6, 28)
        Me.Label_StationInc.Name = "Label_StationInc"
        Me.Label_StationInc.Size = New System.Drawing.Size(92, 13)
        Me.Label_StationInc.TabIndex = 1
        Me.Label_StationInc.Text = "Station increment:"
        '
        'NumericUpDown_StationInc
        '
        Me.NumericUpDown_StationInc.DecimalPlaces = 2
        Me.NumericUpDown_StationInc.Location = New System.Drawing.Point(104, 26)
        Me.NumericUpDown_StationInc.Name = "NumericUpDown_StationInc"
        Me.NumericUpDown_StationInc.Size = New System.Drawing.Size(77, 20)
        Me.NumericUpDown_StationInc.TabIndex = 2
        '
        'Button_Save
        '
        Me.Button_Save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Save.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_Save.Location = New System.Drawing.Point(631, 152)
        Me.Button_Save.Name = "Button_Save"
        Me.Button_Save.Size = New System.Drawing.Size(23, 23)
        Me.Button_Save.TabIndex = 0
        Me.Button_Save.UseVisualStyleBackColor = True
        '
        'GroupBox_Settings
        '
        Me.GroupBox_Settings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Settings.Controls.Add(Me.CheckBoxGeometryPoints)
        Me.GroupBox_Settings.Controls.Add(Me.Label7)
        Me.GroupBox_Settings.Controls.Add(Me.Textbox_Author)
        Me.GroupBox_Settings.Controls.Add(Me.Label_Route)
        Me.GroupBox_Settings.Controls.Add(Me.Label_ContractNo)
        Me.GroupBox_Settings.Controls.Add(Me.Label_CoRtePm)
        Me.GroupBox_Settings.Controls.Add(Me.Label_Annotation)
        Me.GroupBox_Settings.Controls.Add(Me.TextBox_Annotation)
        Me.GroupBox_Settings.Controls.Add(Me.TextBox_Route)
        Me.GroupBox_Settings.Controls.Add(Me.TextBox_CoRtePm)
        Me.GroupBox_Settings.Controls.Add(Me.TextBox_ContractNo)
        Me.GroupBox_Settings.Controls.Add(Me.Button_Save)
        Me.GroupBox_Settings.Controls.Add(Me.NumericUpDown_StationInc)
        Me.GroupBox_Settings.Controls.Add(Me.Label_StationInc)
        Me.GroupBox_Settings.Controls.Add(Me.TextBox_SaveReport)
        Me.GroupBox_Settings.Controls.Add(Me.Label_SaveTo)
        Me.GroupBox_Settings.Location = New System.Drawing.Point(12, 529)
        Me.GroupBox_Settings.Name = "GroupBox_Settings"
        Me.GroupBox_Settings.Size = New System.Drawing.Size(660, 184)
        Me.GroupBox_Settings.TabIndex = 2
        Me.GroupBox_Settings.TabStop = False
        Me.GroupBox_Settings.Text = "Report settings"
        '
        'CheckBoxGeometryPoints
        '
        Me.CheckBoxGeometryPoints.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxGeometryPoints.AutoSize = True
        Me.CheckBoxGeometryPoints.Location = New System.Drawing.Point(370, 29)
        Me.CheckBoxGeometryPoints.Name = "CheckBoxGeometryPoints"
        Me.CheckBoxGeometryPoints.Size = New System.Drawing.Size(141, 17)
        Me.CheckBoxGeometryPoints.TabIndex = 3
        Me.CheckBoxGeometryPoints.Text = "Include Geometry Points"
        Me.CheckBoxGeometryPoints.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(57, 122)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Author:"
        '
        'Textbox_Author
        '
        Me.Textbox_Author.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Textbox_Author.Location = New System.Drawing.Point(104, 119)
        Me.Textbox_Author.MaxLength = 200
        Me.Textbox_Author.Name = "Textbox_Author"
        Me.Textbox_Author.Size = New System.Drawing.Size(200, 20)
        Me.Textbox_Author.TabIndex = 13
        '
        'Label_Route
        '
        Me.Label_Route.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Route.AutoSize = True
        Me.Label_Route.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_Route.Location = New System.Drawing.Point(367, 70)
        Me.Label_Route.Name = "Label_Route"
        Me.Label_Route.Size = New System.Drawing.Size(81, 13)
        Me.Label_Route.TabIndex = 6
        Me.Label_Route.Text = "County - Route:"
        '
        'Label_ContractNo
        '
        Me.Label_ContractNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_ContractNo.AutoSize = True
        Me.Label_ContractNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_ContractNo.Location = New System.Drawing.Point(60, 70)
        Me.Label_ContractNo.Name = "Label_ContractNo"
        Me.Label_ContractNo.Size = New System.Drawing.Size(38, 13)
        Me.Label_ContractNo.TabIndex = 4
        Me.Label_ContractNo.Text = "ID No:"
        '
        'Label_CoRtePm
        '
        Me.Label_CoRtePm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_CoRtePm.AutoSize = True
        Me.Label_CoRtePm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_CoRtePm.Location = New System.Drawing.Point(422, 93)
        Me.Label_CoRtePm.Name = "Label_CoRtePm"
        Me.Label_CoRtePm.Size = New System.Drawing.Size(26, 13)
        Me.Label_CoRtePm.TabIndex = 10
        Me.Label_CoRtePm.Text = "PM:"
        '
        'Label_Annotation
        '
        Me.Label_Annotation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_Annotation.AutoSize = True
        Me.Label_Annotation.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label_Annotation.Location = New System.Drawing.Point(35, 96)
        Me.Label_Annotation.Name = "Label_Annotation"
        Me.Label_Annotation.Size = New System.Drawing.Size(63, 13)
        Me.Label_Annotation.TabIndex = 8
        Me.Label_Annotation.Text = "Description:"
        '
        'TextBox_Annotation
        '
        Me.TextBox_Annotation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Annotation.Location = New System.Drawing.Point(104, 93)
        Me.TextBox_Annotation.MaxLength = 200
        Me.TextBox_Annotation.Name = "TextBox_Annotation"
        Me.TextBox_Annotation.Size = New System.Drawing.Size(200, 20)
        Me.TextBox_Annotation.TabIndex = 9
        '
        'TextBox_Route
        '
        Me.TextBox_Route.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Route.Location = New System.Drawing.Point(454, 67)
        Me.TextBox_Route.MaxLength = 50
        Me.TextBox_Route.Name = "TextBox_Route"
        Me.TextBox_Route.Size = New System.Drawing.Size(200, 20)
        Me.TextBox_Route.TabIndex = 7
        '
        'TextBox_CoRtePm
        '
        Me.TextBox_CoRtePm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_CoRtePm.Location = New System.Drawing.Point(454, 93)
        Me.TextBox_CoRtePm.MaxLength = 50
        Me.TextBox_CoRtePm.Name = "TextBox_CoRtePm"
        Me.TextBox_CoRtePm.Size = New System.Drawing.Size(200, 20)
        Me.TextBox_CoRtePm.TabIndex = 11
        '
        'TextBox_ContractNo
        '
        Me.TextBox_ContractNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox_ContractNo.Location = New System.Drawing.Point(104, 67)
        Me.TextBox_ContractNo.MaxLength = 30
        Me.TextBox_ContractNo.Name = "TextBox_ContractNo"
        Me.TextBox_ContractNo.Size = New System.Drawing.Size(200, 20)
        Me.TextBox_ContractNo.TabIndex = 5
        '
        'TextBox_SaveReport
        '
        Me.TextBox_SaveReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_SaveReport.Location = New System.Drawing.Point(104, 154)
        Me.TextBox_SaveReport.Name = "TextBox_SaveReport"
        Me.TextBox_SaveReport.Size = New System.Drawing.Size(521, 20)
        Me.TextBox_SaveReport.TabIndex = 15
        '
        'GroupBox_Progress
        '
        Me.GroupBox_Progress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Progress.Controls.Add(Me.ProgressBar_Creating)
        Me.GroupBox_Progress.Location = New System.Drawing.Point(12, 716)
        Me.GroupBox_Progress.Name = "GroupBox_Progress"
        Me.GroupBox_Progress.Size = New System.Drawing.Size(364, 37)
        Me.GroupBox_Progress.TabIndex = 0
        Me.GroupBox_Progress.TabStop = False
        Me.GroupBox_Progress.Text = "Creating report"
        '
        'ProgressBar_Creating
        '
        Me.ProgressBar_Creating.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar_Creating.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProgressBar_Creating.Location = New System.Drawing.Point(6, 19)
        Me.ProgressBar_Creating.Name = "ProgressBar_Creating"
        Me.ProgressBar_Creating.Size = New System.Drawing.Size(352, 12)
        Me.ProgressBar_Creating.Step = 1
        Me.ProgressBar_Creating.TabIndex = 0
        '
        'ReportForm_OffsetAlignment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton = Me.Button_Done
        Me.ClientSize = New System.Drawing.Size(684, 762)
        Me.Controls.Add(Me.GroupBox_Progress)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox_Settings)
        Me.Controls.Add(Me.GroupBox_ReportDesc)
        Me.Controls.Add(Me.Button_CreateReport)
        Me.Controls.Add(Me.Button_Done)
        Me.MinimumSize = New System.Drawing.Size(700, 800)
        Me.Name = "ReportForm_OffsetAlignment"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Alignment Relation Report"
        Me.GroupBox_ReportDesc.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.NumericUpDown_StationInc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Settings.ResumeLayout(False)
        Me.GroupBox_Settings.PerformLayout()
        Me.GroupBox_Progress.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_CreateReport As System.Windows.Forms.Button
    Friend WithEvents Button_Done As System.Windows.Forms.Button
    Friend WithEvents GroupBox_ReportDesc As System.Windows.Forms.GroupBox
    Friend WithEvents Label_ReportDesc As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label_SaveTo As System.Windows.Forms.Label
    Friend WithEvents TextBox_StartStation As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_EndStation As System.Windows.Forms.TextBox
    Friend WithEvents Label_StationInc As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_StationInc As System.Windows.Forms.NumericUpDown
    Friend WithEvents Button_Save As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Settings As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox_SaveReport As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_Progress As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar_Creating As System.Windows.Forms.ProgressBar
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Combo_OffsetProfile As System.Windows.Forms.ComboBox
    Friend WithEvents Combo_Profile As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Textbox_Author As System.Windows.Forms.TextBox
    Friend WithEvents Label_Route As System.Windows.Forms.Label
    Friend WithEvents Label_ContractNo As System.Windows.Forms.Label
    Friend WithEvents Label_CoRtePm As System.Windows.Forms.Label
    Friend WithEvents Label_Annotation As System.Windows.Forms.Label
    Friend WithEvents TextBox_Annotation As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Route As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_CoRtePm As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_ContractNo As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxGeometryPoints As System.Windows.Forms.CheckBox
    Friend WithEvents m_lvMain As System.Windows.Forms.ListView
    Friend WithEvents m_lvOffset As System.Windows.Forms.ListView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
End Class
