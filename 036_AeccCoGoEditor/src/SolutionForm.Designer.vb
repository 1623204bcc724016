<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolutionForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SolutionForm))
        Me.Solution1Button = New System.Windows.Forms.Button()
        Me.Solution2Button = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Solution1Button
        '
        Me.Solution1Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Solution1Button.Location = New System.Drawing.Point(30, 66)
        Me.Solution1Button.Name = "Solution1Button"
        Me.Solution1Button.Size = New System.Drawing.Size(75, 23)
        Me.Solution1Button.TabIndex = 0
        Me.Solution1Button.UseVisualStyleBackColor = True
        '
        'Solution2Button
        '
        Me.Solution2Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Solution2Button.Location = New System.Drawing.Point(136, 66)
        Me.Solution2Button.Name = "Solution2Button"
        Me.Solution2Button.Size = New System.Drawing.Size(75, 23)
        Me.Solution2Button.TabIndex = 1
        Me.Solution2Button.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(39, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = Global.AeccCoGoEditor.My.Resources.Resources.AECCTRT_STR_SOLUTION1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(147, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = Global.AeccCoGoEditor.My.Resources.Resources.AECCTRT_STR_SOLUTION2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(217, 32)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = Global.AeccCoGoEditor.My.Resources.Resources.AECCTRT_STR_TWO_SOLUTION_FOUND_SELECT_ONE
        '
        'SolutionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(241, 103)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Solution2Button)
        Me.Controls.Add(Me.Solution1Button)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SolutionForm"
        Me.Text = Global.AeccCoGoEditor.My.Resources.Resources.AECCTRT_STR_SELECT_SOLUTION
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Solution1Button As System.Windows.Forms.Button
    Friend WithEvents Solution2Button As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
