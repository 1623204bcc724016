<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportForm_AcAlignment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportForm_AcAlignment))
        Me.GroupBox_ReportDesc = New System.Windows.Forms.GroupBox()
        Me.Label_ReportDesc = New System.Windows.Forms.Label()
        Me.GroupBox_Alignments = New System.Windows.Forms.GroupBox()
        Me.m_ts = New System.Windows.Forms.ToolStrip()
        Me.m_btnCheckAll = New System.Windows.Forms.ToolStripButton()
        Me.m_btnUncheckAll = New System.Windows.Forms.ToolStripButton()
        Me.m_btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.m_lvAlignments = New System.Windows.Forms.ListView()
        Me.GroupBox_Settings = New System.Windows.Forms.GroupBox()
        Me.TextBox_EndStation = New System.Windows.Forms.TextBox()
        Me.TextBox_StartStation = New System.Windows.Forms.TextBox()
        Me.Label_EndStation = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button_Save = New System.Windows.Forms.Button()
        Me.TextBox_SaveReport = New System.Windows.Forms.TextBox()
        Me.Label_SaveTo = New System.Windows.Forms.Label()
        Me.Button_Done = New System.Windows.Forms.Button()
        Me.Button_CreateReport = New System.Windows.Forms.Button()
        Me.GroupBox_Progress = New System.Windows.Forms.GroupBox()
        Me.ProgressBar_Creating = New System.Windows.Forms.ProgressBar()
        Me.GroupBox_ReportDesc.SuspendLayout()
        Me.GroupBox_Alignments.SuspendLayout()
        Me.m_ts.SuspendLayout()
        Me.GroupBox_Settings.SuspendLayout()
        Me.GroupBox_Progress.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox_ReportDesc
        '
        resources.ApplyResources(Me.GroupBox_ReportDesc, "GroupBox_ReportDesc")
        Me.GroupBox_ReportDesc.Controls.Add(Me.Label_ReportDesc)
        Me.GroupBox_ReportDesc.Name = "GroupBox_ReportDesc"
        Me.GroupBox_ReportDesc.TabStop = False
        '
        'Label_ReportDesc
        '
        resources.ApplyResources(Me.Label_ReportDesc, "Label_ReportDesc")
        Me.Label_ReportDesc.Name = "Label_ReportDesc"
        '
        'GroupBox_Alignments
        '
        resources.ApplyResources(Me.GroupBox_Alignments, "GroupBox_Alignments")
        Me.GroupBox_Alignments.Controls.Add(Me.m_ts)
        Me.GroupBox_Alignments.Controls.Add(Me.m_lvAlignments)
        Me.GroupBox_Alignments.Name = "GroupBox_Alignments"
        Me.GroupBox_Alignments.TabStop = False
        '
        'm_ts
        '
        resources.ApplyResources(Me.m_ts, "m_ts")
        Me.m_ts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_btnCheckAll, Me.m_btnUncheckAll, Me.m_btnRefresh})
        Me.m_ts.Name = "m_ts"
        '
        'm_btnCheckAll
        '
        Me.m_btnCheckAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_btnCheckAll.Image = My.Resources.ProjectResources.png_generic_check_all
        resources.ApplyResources(Me.m_btnCheckAll, "m_btnCheckAll")
        Me.m_btnCheckAll.Name = "m_btnCheckAll"
        '
        'm_btnUncheckAll
        '
        Me.m_btnUncheckAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_btnUncheckAll.Image = My.Resources.ProjectResources.png_generic_uncheck_all
        resources.ApplyResources(Me.m_btnUncheckAll, "m_btnUncheckAll")
        Me.m_btnUncheckAll.Name = "m_btnUncheckAll"
        '
        'm_btnRefresh
        '
        Me.m_btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.m_btnRefresh.Image = My.Resources.Resources.generic_refresh
        resources.ApplyResources(Me.m_btnRefresh, "m_btnRefresh")
        Me.m_btnRefresh.Name = "m_btnRefresh"
        '
        'm_lvAlignments
        '
        resources.ApplyResources(Me.m_lvAlignments, "m_lvAlignments")
        Me.m_lvAlignments.Name = "m_lvAlignments"
        Me.m_lvAlignments.UseCompatibleStateImageBehavior = False
        '
        'GroupBox_Settings
        '
        resources.ApplyResources(Me.GroupBox_Settings, "GroupBox_Settings")
        Me.GroupBox_Settings.Controls.Add(Me.TextBox_EndStation)
        Me.GroupBox_Settings.Controls.Add(Me.TextBox_StartStation)
        Me.GroupBox_Settings.Controls.Add(Me.Label_EndStation)
        Me.GroupBox_Settings.Controls.Add(Me.Label2)
        Me.GroupBox_Settings.Name = "GroupBox_Settings"
        Me.GroupBox_Settings.TabStop = False
        '
        'TextBox_EndStation
        '
        resources.ApplyResources(Me.TextBox_EndStation, "TextBox_EndStation")
        Me.TextBox_EndStation.Name = "TextBox_EndStation"
        '
        'TextBox_StartStation
        '
        resources.ApplyResources(Me.TextBox_StartStation, "TextBox_StartStation")
        Me.TextBox_StartStation.Name = "TextBox_StartStation"
        '
        'Label_EndStation
        '
        resources.ApplyResources(Me.Label_EndStation, "Label_EndStation")
        Me.Label_EndStation.Name = "Label_EndStation"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Button_Save
        '
        resources.ApplyResources(Me.Button_Save, "Button_Save")
        Me.Button_Save.Name = "Button_Save"
        Me.Button_Save.UseVisualStyleBackColor = True
        '
        'TextBox_SaveReport
        '
        resources.ApplyResources(Me.TextBox_SaveReport, "TextBox_SaveReport")
        Me.TextBox_SaveReport.Name = "TextBox_SaveReport"
        '
        'Label_SaveTo
        '
        resources.ApplyResources(Me.Label_SaveTo, "Label_SaveTo")
        Me.Label_SaveTo.Name = "Label_SaveTo"
        '
        'Button_Done
        '
        resources.ApplyResources(Me.Button_Done, "Button_Done")
        Me.Button_Done.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Done.Name = "Button_Done"
        Me.Button_Done.UseVisualStyleBackColor = True
        '
        'Button_CreateReport
        '
        resources.ApplyResources(Me.Button_CreateReport, "Button_CreateReport")
        Me.Button_CreateReport.Name = "Button_CreateReport"
        Me.Button_CreateReport.UseVisualStyleBackColor = True
        '
        'GroupBox_Progress
        '
        resources.ApplyResources(Me.GroupBox_Progress, "GroupBox_Progress")
        Me.GroupBox_Progress.Controls.Add(Me.ProgressBar_Creating)
        Me.GroupBox_Progress.Name = "GroupBox_Progress"
        Me.GroupBox_Progress.TabStop = False
        '
        'ProgressBar_Creating
        '
        resources.ApplyResources(Me.ProgressBar_Creating, "ProgressBar_Creating")
        Me.ProgressBar_Creating.Name = "ProgressBar_Creating"
        Me.ProgressBar_Creating.Step = 1
        '
        'ReportForm_AcAlignment
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton = Me.Button_Done
        Me.Controls.Add(Me.Button_Save)
        Me.Controls.Add(Me.GroupBox_Progress)
        Me.Controls.Add(Me.TextBox_SaveReport)
        Me.Controls.Add(Me.Button_CreateReport)
        Me.Controls.Add(Me.Button_Done)
        Me.Controls.Add(Me.Label_SaveTo)
        Me.Controls.Add(Me.GroupBox_Settings)
        Me.Controls.Add(Me.GroupBox_Alignments)
        Me.Controls.Add(Me.GroupBox_ReportDesc)
        Me.MinimizeBox = False
        Me.Name = "ReportForm_AcAlignment"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.GroupBox_ReportDesc.ResumeLayout(False)
        Me.GroupBox_Alignments.ResumeLayout(False)
        Me.GroupBox_Alignments.PerformLayout()
        Me.m_ts.ResumeLayout(False)
        Me.m_ts.PerformLayout()
        Me.GroupBox_Settings.ResumeLayout(False)
        Me.GroupBox_Settings.PerformLayout()
        Me.GroupBox_Progress.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox_ReportDesc As System.Windows.Forms.GroupBox
    Friend WithEvents Label_ReportDesc As System.Windows.Forms.Label
    Friend WithEvents GroupBox_Alignments As System.Windows.Forms.GroupBox
    Friend WithEvents m_lvAlignments As System.Windows.Forms.ListView
    Friend WithEvents GroupBox_Settings As System.Windows.Forms.GroupBox
    Friend WithEvents Button_Save As System.Windows.Forms.Button
    Friend WithEvents TextBox_SaveReport As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_EndStation As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_StartStation As System.Windows.Forms.TextBox
    Friend WithEvents Label_SaveTo As System.Windows.Forms.Label
    Friend WithEvents Label_EndStation As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button_Done As System.Windows.Forms.Button
    Friend WithEvents Button_CreateReport As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Progress As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar_Creating As System.Windows.Forms.ProgressBar
    Friend WithEvents m_ts As System.Windows.Forms.ToolStrip
    Friend WithEvents m_btnCheckAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_btnUncheckAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_btnRefresh As System.Windows.Forms.ToolStripButton
End Class
