<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AeccStagedStorage
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBoxMethod = New System.Windows.Forms.GroupBox()
        Me.RBBoth = New System.Windows.Forms.RadioButton()
        Me.RBAvgArea = New System.Windows.Forms.RadioButton()
        Me.RBConic = New System.Windows.Forms.RadioButton()
        Me.LVSSTable = New System.Windows.Forms.ListView()
        Me.BtnDefineBasin = New System.Windows.Forms.Button()
        Me.BtnAddTable = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnHelp = New System.Windows.Forms.Button()
        Me.GroupBoxMethod.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxMethod
        '
        Me.GroupBoxMethod.Controls.Add(Me.RBBoth)
        Me.GroupBoxMethod.Controls.Add(Me.RBAvgArea)
        Me.GroupBoxMethod.Controls.Add(Me.RBConic)
        Me.GroupBoxMethod.Location = New System.Drawing.Point(12, 12)
        Me.GroupBoxMethod.Name = "GroupBoxMethod"
        Me.GroupBoxMethod.Size = New System.Drawing.Size(560, 48)
        Me.GroupBoxMethod.Text = "Volume method"
        '
        'RBBoth
        '
        Me.RBBoth.Checked = True
        Me.RBBoth.Location = New System.Drawing.Point(12, 18)
        Me.RBBoth.Name = "RBBoth"
        Me.RBBoth.Size = New System.Drawing.Size(80, 20)
        Me.RBBoth.Text = "Both"
        '
        'RBAvgArea
        '
        Me.RBAvgArea.Location = New System.Drawing.Point(110, 18)
        Me.RBAvgArea.Name = "RBAvgArea"
        Me.RBAvgArea.Size = New System.Drawing.Size(160, 20)
        Me.RBAvgArea.Text = "Average end area"
        '
        'RBConic
        '
        Me.RBConic.Location = New System.Drawing.Point(290, 18)
        Me.RBConic.Name = "RBConic"
        Me.RBConic.Size = New System.Drawing.Size(120, 20)
        Me.RBConic.Text = "Conic"
        '
        'LVSSTable
        '
        Me.LVSSTable.Columns.Add("Elevation", 80)
        Me.LVSSTable.Columns.Add("Area", 90)
        Me.LVSSTable.Columns.Add("Depth", 60)
        Me.LVSSTable.Columns.Add("Avg End Inc Vol", 90)
        Me.LVSSTable.Columns.Add("Avg End Total Vol", 90)
        Me.LVSSTable.Columns.Add("Conic Inc Vol", 80)
        Me.LVSSTable.Columns.Add("Conic Total Vol", 80)
        Me.LVSSTable.FullRowSelect = True
        Me.LVSSTable.GridLines = True
        Me.LVSSTable.Location = New System.Drawing.Point(12, 68)
        Me.LVSSTable.Name = "LVSSTable"
        Me.LVSSTable.Size = New System.Drawing.Size(560, 220)
        Me.LVSSTable.View = System.Windows.Forms.View.Details
        '
        'BtnDefineBasin
        '
        Me.BtnDefineBasin.Location = New System.Drawing.Point(12, 298)
        Me.BtnDefineBasin.Name = "BtnDefineBasin"
        Me.BtnDefineBasin.Size = New System.Drawing.Size(130, 24)
        Me.BtnDefineBasin.Text = "Define Basin..."
        '
        'BtnAddTable
        '
        Me.BtnAddTable.Location = New System.Drawing.Point(150, 298)
        Me.BtnAddTable.Name = "BtnAddTable"
        Me.BtnAddTable.Size = New System.Drawing.Size(130, 24)
        Me.BtnAddTable.Text = "Add Table"
        '
        'BtnClose
        '
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(404, 298)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(80, 24)
        Me.BtnClose.Text = "Close"
        '
        'BtnHelp
        '
        Me.BtnHelp.Location = New System.Drawing.Point(492, 298)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(80, 24)
        Me.BtnHelp.Text = "Help"
        '
        'AeccStagedStorage
        '
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(584, 334)
        Me.Controls.Add(Me.GroupBoxMethod)
        Me.Controls.Add(Me.LVSSTable)
        Me.Controls.Add(Me.BtnDefineBasin)
        Me.Controls.Add(Me.BtnAddTable)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AeccStagedStorage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stage Storage"
        Me.GroupBoxMethod.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBoxMethod As System.Windows.Forms.GroupBox
    Friend WithEvents RBBoth As System.Windows.Forms.RadioButton
    Friend WithEvents RBAvgArea As System.Windows.Forms.RadioButton
    Friend WithEvents RBConic As System.Windows.Forms.RadioButton
    Friend WithEvents LVSSTable As System.Windows.Forms.ListView
    Friend WithEvents BtnDefineBasin As System.Windows.Forms.Button
    Friend WithEvents BtnAddTable As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents BtnHelp As System.Windows.Forms.Button
End Class
