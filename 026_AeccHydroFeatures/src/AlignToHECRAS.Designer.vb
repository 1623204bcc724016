<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlignToHECRAS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AlignToHECRAS))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BNPickReach = New System.Windows.Forms.Button()
        Me.ReachAlignCB = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BNPickSurface = New System.Windows.Forms.Button()
        Me.SiteCB = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SurfaceCB = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TB_RightBank = New System.Windows.Forms.CheckBox()
        Me.TB_LeftBank = New System.Windows.Forms.CheckBox()
        Me.CHKBanks = New System.Windows.Forms.CheckBox()
        Me.EBRiverName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SectGrpCB = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BNHelp = New System.Windows.Forms.Button()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Export = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.BNPickReach)
        Me.GroupBox1.Controls.Add(Me.ReachAlignCB)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.BNPickSurface)
        Me.GroupBox1.Controls.Add(Me.SiteCB)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.SurfaceCB)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(220, 194)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Surface and Alignment"
        '
        'BNPickReach
        '
        Me.BNPickReach.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BNPickReach.Image = CType(resources.GetObject("BNPickReach.Image"), System.Drawing.Image)
        Me.BNPickReach.Location = New System.Drawing.Point(192, 123)
        Me.BNPickReach.Name = "BNPickReach"
        Me.BNPickReach.Size = New System.Drawing.Size(24, 24)
        Me.BNPickReach.TabIndex = 7
        Me.BNPickReach.UseVisualStyleBackColor = True
        '
        'ReachAlignCB
        '
        Me.ReachAlignCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReachAlignCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ReachAlignCB.FormattingEnabled = True
        Me.ReachAlignCB.Location = New System.Drawing.Point(7, 125)
        Me.ReachAlignCB.Name = "ReachAlignCB"
        Me.ReachAlignCB.Size = New System.Drawing.Size(180, 21)
        Me.ReachAlignCB.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Location = New System.Drawing.Point(7, 109)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(174, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Reach alignment:"
        '
        'BNPickSurface
        '
        Me.BNPickSurface.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BNPickSurface.Image = CType(resources.GetObject("BNPickSurface.Image"), System.Drawing.Image)
        Me.BNPickSurface.Location = New System.Drawing.Point(192, 35)
        Me.BNPickSurface.Name = "BNPickSurface"
        Me.BNPickSurface.Size = New System.Drawing.Size(24, 24)
        Me.BNPickSurface.TabIndex = 4
        Me.BNPickSurface.UseVisualStyleBackColor = True
        '
        'SiteCB
        '
        Me.SiteCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SiteCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SiteCB.FormattingEnabled = True
        Me.SiteCB.Location = New System.Drawing.Point(7, 81)
        Me.SiteCB.Name = "SiteCB"
        Me.SiteCB.Size = New System.Drawing.Size(180, 21)
        Me.SiteCB.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(7, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(174, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Site:"
        '
        'SurfaceCB
        '
        Me.SurfaceCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SurfaceCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SurfaceCB.FormattingEnabled = True
        Me.SurfaceCB.Location = New System.Drawing.Point(7, 37)
        Me.SurfaceCB.Name = "SurfaceCB"
        Me.SurfaceCB.Size = New System.Drawing.Size(180, 21)
        Me.SurfaceCB.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(7, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(174, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Surface:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.EBRiverName)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.SectGrpCB)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(229, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(221, 194)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select Sections to Export"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.TB_RightBank)
        Me.GroupBox3.Controls.Add(Me.TB_LeftBank)
        Me.GroupBox3.Controls.Add(Me.CHKBanks)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 108)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(209, 76)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "River Banks"
        '
        'TB_RightBank
        '
        Me.TB_RightBank.AutoSize = True
        Me.TB_RightBank.Location = New System.Drawing.Point(103, 48)
        Me.TB_RightBank.Name = "TB_RightBank"
        Me.TB_RightBank.Size = New System.Drawing.Size(51, 17)
        Me.TB_RightBank.TabIndex = 4
        Me.TB_RightBank.Text = "Right"
        Me.TB_RightBank.UseVisualStyleBackColor = True
        '
        'TB_LeftBank
        '
        Me.TB_LeftBank.AutoSize = True
        Me.TB_LeftBank.Location = New System.Drawing.Point(7, 48)
        Me.TB_LeftBank.Name = "TB_LeftBank"
        Me.TB_LeftBank.Size = New System.Drawing.Size(44, 17)
        Me.TB_LeftBank.TabIndex = 3
        Me.TB_LeftBank.Text = "Left"
        Me.TB_LeftBank.UseVisualStyleBackColor = True
        '
        'CHKBanks
        '
        Me.CHKBanks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CHKBanks.Location = New System.Drawing.Point(7, 23)
        Me.CHKBanks.Name = "CHKBanks"
        Me.CHKBanks.Size = New System.Drawing.Size(185, 18)
        Me.CHKBanks.TabIndex = 0
        Me.CHKBanks.Text = "Check this to use river banks"
        Me.CHKBanks.UseVisualStyleBackColor = True
        '
        'EBRiverName
        '
        Me.EBRiverName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EBRiverName.Location = New System.Drawing.Point(7, 81)
        Me.EBRiverName.Name = "EBRiverName"
        Me.EBRiverName.Size = New System.Drawing.Size(209, 20)
        Me.EBRiverName.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(7, 65)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(175, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "River name:"
        '
        'SectGrpCB
        '
        Me.SectGrpCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SectGrpCB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SectGrpCB.FormattingEnabled = True
        Me.SectGrpCB.Location = New System.Drawing.Point(7, 37)
        Me.SectGrpCB.Name = "SectGrpCB"
        Me.SectGrpCB.Size = New System.Drawing.Size(209, 21)
        Me.SectGrpCB.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(7, 20)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(175, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Sample line groups:"
        '
        'BNHelp
        '
        Me.BNHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BNHelp.Location = New System.Drawing.Point(387, 212)
        Me.BNHelp.Name = "BNHelp"
        Me.BNHelp.Size = New System.Drawing.Size(75, 22)
        Me.BNHelp.TabIndex = 2
        Me.BNHelp.Text = "Help"
        Me.BNHelp.UseVisualStyleBackColor = True
        '
        'Button_OK
        '
        Me.Button_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_OK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_OK.Location = New System.Drawing.Point(306, 212)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(75, 22)
        Me.Button_OK.TabIndex = 3
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'Export
        '
        Me.Export.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Export.Location = New System.Drawing.Point(225, 212)
        Me.Export.Name = "Export"
        Me.Export.Size = New System.Drawing.Size(75, 22)
        Me.Export.TabIndex = 4
        Me.Export.Text = "Export"
        Me.Export.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 6)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(453, 200)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'AlignToHECRAS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_OK
        Me.ClientSize = New System.Drawing.Size(474, 239)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Export)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.BNHelp)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(482, 273)
        Me.Name = "AlignToHECRAS"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export to HEC RAS"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SurfaceCB As System.Windows.Forms.ComboBox
    Friend WithEvents SiteCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ReachAlignCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BNPickSurface As System.Windows.Forms.Button
    Friend WithEvents BNPickReach As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents SectGrpCB As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents EBRiverName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CHKBanks As System.Windows.Forms.CheckBox
    Friend WithEvents BNHelp As System.Windows.Forms.Button
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents Export As System.Windows.Forms.Button
    Friend WithEvents TB_LeftBank As System.Windows.Forms.CheckBox
    Friend WithEvents TB_RightBank As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
