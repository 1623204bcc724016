<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AeccVbFormDefineBasins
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RBUsePolylines = New System.Windows.Forms.RadioButton()
        Me.RBUseSurfContours = New System.Windows.Forms.RadioButton()
        Me.TextBoxBasin = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TextBoxBlay = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.btnExtractFromSurface = New System.Windows.Forms.Button()
        Me.BtnHelp = New System.Windows.Forms.Button()
        Me.BtnDone = New System.Windows.Forms.Button()
        Me.CommandButtonDef = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.RBUsePolylines)
        Me.GroupBox1.Controls.Add(Me.RBUseSurfContours)
        Me.GroupBox1.Controls.Add(Me.TextBoxBasin)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(359, 132)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Basin Creation Parameters"
        '
        'RBUsePolylines
        '
        Me.RBUsePolylines.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RBUsePolylines.Location = New System.Drawing.Point(7, 97)
        Me.RBUsePolylines.Name = "RBUsePolylines"
        Me.RBUsePolylines.Size = New System.Drawing.Size(340, 24)
        Me.RBUsePolylines.TabIndex = 3
        Me.RBUsePolylines.TabStop = True
        Me.RBUsePolylines.Text = "Define Basin from Polylines"
        Me.RBUsePolylines.UseVisualStyleBackColor = True
        '
        'RBUseSurfContours
        '
        Me.RBUseSurfContours.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RBUseSurfContours.Location = New System.Drawing.Point(7, 67)
        Me.RBUseSurfContours.Name = "RBUseSurfContours"
        Me.RBUseSurfContours.Size = New System.Drawing.Size(340, 24)
        Me.RBUseSurfContours.TabIndex = 2
        Me.RBUseSurfContours.TabStop = True
        Me.RBUseSurfContours.Text = "Define Basin from Surface Contours"
        Me.RBUseSurfContours.UseVisualStyleBackColor = True
        '
        'TextBoxBasin
        '
        Me.TextBoxBasin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxBasin.Location = New System.Drawing.Point(7, 40)
        Me.TextBoxBasin.Name = "TextBoxBasin"
        Me.TextBoxBasin.Size = New System.Drawing.Size(340, 20)
        Me.TextBoxBasin.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(7, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Basin Name"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.CheckBox1)
        Me.GroupBox2.Controls.Add(Me.TextBoxBlay)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.CheckBox2)
        Me.GroupBox2.Controls.Add(Me.btnExtractFromSurface)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 152)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(359, 150)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Polyline Method Options"
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.Location = New System.Drawing.Point(7, 124)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(330, 24)
        Me.CheckBox1.TabIndex = 4
        Me.CheckBox1.Text = "Delete Unselected Entities on Selected  Layers"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TextBoxBlay
        '
        Me.TextBoxBlay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxBlay.Location = New System.Drawing.Point(7, 97)
        Me.TextBoxBlay.Name = "TextBoxBlay"
        Me.TextBoxBlay.Size = New System.Drawing.Size(340, 20)
        Me.TextBoxBlay.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(7, 77)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(333, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Basin Polyline Layers"
        '
        'CheckBox2
        '
        Me.CheckBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox2.Location = New System.Drawing.Point(7, 50)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(340, 24)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "Change Selected Entities to the following Layer"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'btnExtractFromSurface
        '
        Me.btnExtractFromSurface.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExtractFromSurface.Location = New System.Drawing.Point(7, 20)
        Me.btnExtractFromSurface.Name = "btnExtractFromSurface"
        Me.btnExtractFromSurface.Size = New System.Drawing.Size(340, 23)
        Me.btnExtractFromSurface.TabIndex = 0
        Me.btnExtractFromSurface.Text = "Extract Objects from Surface"
        Me.btnExtractFromSurface.UseVisualStyleBackColor = True
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Location = New System.Drawing.Point(297, 320)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(75, 23)
        Me.BtnHelp.TabIndex = 2
        Me.BtnHelp.Text = "Help"
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'BtnDone
        '
        Me.BtnDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDone.Location = New System.Drawing.Point(216, 319)
        Me.BtnDone.Name = "BtnDone"
        Me.BtnDone.Size = New System.Drawing.Size(75, 23)
        Me.BtnDone.TabIndex = 3
        Me.BtnDone.Text = "OK"
        Me.BtnDone.UseVisualStyleBackColor = True
        '
        'CommandButtonDef
        '
        Me.CommandButtonDef.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommandButtonDef.Location = New System.Drawing.Point(135, 319)
        Me.CommandButtonDef.Name = "CommandButtonDef"
        Me.CommandButtonDef.Size = New System.Drawing.Size(75, 23)
        Me.CommandButtonDef.TabIndex = 4
        Me.CommandButtonDef.Text = "Define"
        Me.CommandButtonDef.UseVisualStyleBackColor = True
        '
        'AeccVbFormDefineBasins
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 350)
        Me.Controls.Add(Me.CommandButtonDef)
        Me.Controls.Add(Me.BtnDone)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(392, 384)
        Me.Name = "AeccVbFormDefineBasins"
        Me.ShowIcon = False
        Me.Text = "Define Basin from Entities"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RBUsePolylines As System.Windows.Forms.RadioButton
    Friend WithEvents RBUseSurfContours As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxBasin As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents btnExtractFromSurface As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxBlay As System.Windows.Forms.TextBox
    Friend WithEvents BtnHelp As System.Windows.Forms.Button
    Friend WithEvents BtnDone As System.Windows.Forms.Button
    Friend WithEvents CommandButtonDef As System.Windows.Forms.Button
End Class
