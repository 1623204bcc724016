<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.Versioning.SupportedOSPlatform("windows")>
Partial Class UI_CrossingBreakline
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UI_CrossingBreakline))
        Me.ReportToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox_Settings = New System.Windows.Forms.GroupBox()
        Me.Button_Save = New System.Windows.Forms.Button()
        Me.TextBox_SaveReport = New System.Windows.Forms.TextBox()
        Me.Label_SaveTo = New System.Windows.Forms.Label()
        Me.Button_CreateReport = New System.Windows.Forms.Button()
        Me.Button_Help = New System.Windows.Forms.Button()
        Me.Button_Done = New System.Windows.Forms.Button()
        Me.GroupBox_Progress = New System.Windows.Forms.GroupBox()
        Me.ProgressBar_Creating = New System.Windows.Forms.ProgressBar()
        Me.Group_ReportDesc = New System.Windows.Forms.GroupBox()
        Me.Label_ReportDesc = New System.Windows.Forms.Label()
        Me.Group_CheckList = New BreakingReports.BreakingCheckList()
        Me.Elevation_Difference_Threshold = New System.Windows.Forms.Label()
        Me.numericElevationDifferenceThreshold = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox_Settings.SuspendLayout()
        Me.GroupBox_Progress.SuspendLayout()
        Me.Group_ReportDesc.SuspendLayout()
        CType(Me.numericElevationDifferenceThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox_Settings
        '
        resources.ApplyResources(Me.GroupBox_Settings, "GroupBox_Settings")
        Me.GroupBox_Settings.Controls.Add(Me.numericElevationDifferenceThreshold)
        Me.GroupBox_Settings.Controls.Add(Me.Elevation_Difference_Threshold)
        Me.GroupBox_Settings.Controls.Add(Me.Button_Save)
        Me.GroupBox_Settings.Controls.Add(Me.TextBox_SaveReport)
        Me.GroupBox_Settings.Controls.Add(Me.Label_SaveTo)
        Me.GroupBox_Settings.Name = "GroupBox_Settings"
        Me.GroupBox_Settings.TabStop = False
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
        'Button_CreateReport
        '
        resources.ApplyResources(Me.Button_CreateReport, "Button_CreateReport")
        Me.Button_CreateReport.Name = "Button_CreateReport"
        Me.Button_CreateReport.UseVisualStyleBackColor = True
        '
        'Button_Help
        '
        resources.ApplyResources(Me.Button_Help, "Button_Help")
        Me.Button_Help.Name = "Button_Help"
        Me.Button_Help.UseVisualStyleBackColor = True
        '
        'Button_Done
        '
        resources.ApplyResources(Me.Button_Done, "Button_Done")
        Me.Button_Done.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Done.Name = "Button_Done"
        Me.Button_Done.UseVisualStyleBackColor = True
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
        'Group_ReportDesc
        '
        resources.ApplyResources(Me.Group_ReportDesc, "Group_ReportDesc")
        Me.Group_ReportDesc.Controls.Add(Me.Label_ReportDesc)
        Me.Group_ReportDesc.Name = "Group_ReportDesc"
        Me.Group_ReportDesc.TabStop = False
        '
        'Label_ReportDesc
        '
        resources.ApplyResources(Me.Label_ReportDesc, "Label_ReportDesc")
        Me.Label_ReportDesc.Name = "Label_ReportDesc"
        '
        'Group_CheckList
        '
        resources.ApplyResources(Me.Group_CheckList, "Group_CheckList")
        Me.Group_CheckList.Name = "Group_CheckList"
        '
        'Elevation_Difference_Threshold
        '
        resources.ApplyResources(Me.Elevation_Difference_Threshold, "Elevation_Difference_Threshold")
        Me.Elevation_Difference_Threshold.Name = "Elevation_Difference_Threshold"
        '
        'numericElevationDifferenceThreshold
        '
        resources.ApplyResources(Me.numericElevationDifferenceThreshold, "numericElevationDifferenceThreshold")
        Me.numericElevationDifferenceThreshold.Name = "numericElevationDifferenceThreshold"
        '
        'UI_CrossingBreakline
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_Done
        Me.Controls.Add(Me.Group_ReportDesc)
        Me.Controls.Add(Me.Button_CreateReport)
        Me.Controls.Add(Me.Button_Help)
        Me.Controls.Add(Me.Button_Done)
        Me.Controls.Add(Me.GroupBox_Progress)
        Me.Controls.Add(Me.GroupBox_Settings)
        Me.Controls.Add(Me.Group_CheckList)
        Me.MinimizeBox = False
        Me.Name = "UI_CrossingBreakline"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.GroupBox_Settings.ResumeLayout(False)
        Me.GroupBox_Settings.PerformLayout()
        Me.GroupBox_Progress.ResumeLayout(False)
        Me.Group_ReportDesc.ResumeLayout(False)
        CType(Me.numericElevationDifferenceThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Group_CheckList As BreakingCheckList
    Friend WithEvents ReportToolTip As ToolTip
    Friend WithEvents GroupBox_Settings As GroupBox
    Friend WithEvents Button_Save As Button
    Friend WithEvents TextBox_SaveReport As TextBox
    Friend WithEvents Label_SaveTo As Label
    Friend WithEvents Button_CreateReport As Button
    Friend WithEvents Button_Help As Button
    Friend WithEvents Button_Done As Button
    Friend WithEvents GroupBox_Progress As GroupBox
    Friend WithEvents ProgressBar_Creating As ProgressBar
    Friend WithEvents Group_ReportDesc As GroupBox
    Friend WithEvents Label_ReportDesc As Label
    Friend WithEvents Elevation_Difference_Threshold As Label
    Friend WithEvents numericElevationDifferenceThreshold As NumericUpDown
End Class
