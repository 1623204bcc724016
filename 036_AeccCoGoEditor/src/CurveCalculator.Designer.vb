<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CurveCalculator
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CurveCalculator))
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.DeltaHold = New System.Windows.Forms.RadioButton()
        Me.RadiusHold = New System.Windows.Forms.RadioButton()
        Me.DeltaText = New System.Windows.Forms.TextBox()
        Me.RadiusText = New System.Windows.Forms.TextBox()
        Me.CurvatureText = New System.Windows.Forms.TextBox()
        Me.ArcLengthText = New System.Windows.Forms.TextBox()
        Me.ChordText = New System.Windows.Forms.TextBox()
        Me.TangentText = New System.Windows.Forms.TextBox()
        Me.ExtText = New System.Windows.Forms.TextBox()
        Me.MidText = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CurvatureDropDown = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Location = New System.Drawing.Point(243, 277)
        Me.OKButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(100, 28)
        Me.OKButton.TabIndex = 1
        Me.OKButton.Text = My.Resources.Resources.AECCTRT_STR_OK
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(351, 277)
        Me.CloseButton.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(100, 28)
        Me.CloseButton.TabIndex = 2
        Me.CloseButton.Text = My.Resources.Resources.AECCTRT_STR_CANCEL
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'DeltaHold
        '
        Me.DeltaHold.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeltaHold.Location = New System.Drawing.Point(416, 11)
        Me.DeltaHold.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DeltaHold.Name = "DeltaHold"
        Me.DeltaHold.Size = New System.Drawing.Size(307, 32)
        Me.DeltaHold.TabIndex = 3
        Me.DeltaHold.TabStop = True
        Me.DeltaHold.Text = My.Resources.Resources.AECCTRT_STR_HOLD_DELTA_ANGLE
        Me.DeltaHold.UseVisualStyleBackColor = True
        '
        'RadiusHold
        '
        Me.RadiusHold.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadiusHold.Location = New System.Drawing.Point(416, 49)
        Me.RadiusHold.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.RadiusHold.Name = "RadiusHold"
        Me.RadiusHold.Size = New System.Drawing.Size(307, 32)
        Me.RadiusHold.TabIndex = 4
        Me.RadiusHold.TabStop = True
        Me.RadiusHold.Text = My.Resources.Resources.AECCTRT_STR_HOLD_RADIUS_CURVATURE
        Me.RadiusHold.UseVisualStyleBackColor = True
        '
        'DeltaText
        '
        Me.DeltaText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeltaText.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DeltaText.Location = New System.Drawing.Point(279, 15)
        Me.DeltaText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DeltaText.Name = "DeltaText"
        Me.DeltaText.Size = New System.Drawing.Size(132, 22)
        Me.DeltaText.TabIndex = 6
        '
        'RadiusText
        '
        Me.RadiusText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadiusText.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.RadiusText.Location = New System.Drawing.Point(277, 47)
        Me.RadiusText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.RadiusText.Name = "RadiusText"
        Me.RadiusText.Size = New System.Drawing.Size(132, 22)
        Me.RadiusText.TabIndex = 7
        '
        'CurvatureText
        '
        Me.CurvatureText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CurvatureText.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.CurvatureText.Location = New System.Drawing.Point(279, 79)
        Me.CurvatureText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CurvatureText.Name = "CurvatureText"
        Me.CurvatureText.Size = New System.Drawing.Size(132, 22)
        Me.CurvatureText.TabIndex = 8
        '
        'ArcLengthText
        '
        Me.ArcLengthText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArcLengthText.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ArcLengthText.Location = New System.Drawing.Point(279, 111)
        Me.ArcLengthText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ArcLengthText.Name = "ArcLengthText"
        Me.ArcLengthText.Size = New System.Drawing.Size(132, 22)
        Me.ArcLengthText.TabIndex = 9
        '
        'ChordText
        '
        Me.ChordText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChordText.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ChordText.Location = New System.Drawing.Point(279, 143)
        Me.ChordText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChordText.Name = "ChordText"
        Me.ChordText.Size = New System.Drawing.Size(132, 22)
        Me.ChordText.TabIndex = 10
        '
        'TangentText
        '
        Me.TangentText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TangentText.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TangentText.Location = New System.Drawing.Point(279, 175)
        Me.TangentText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TangentText.Name = "TangentText"
        Me.TangentText.Size = New System.Drawing.Size(132, 22)
        Me.TangentText.TabIndex = 11
        '
        'ExtText
        '
        Me.ExtText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExtText.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ExtText.Location = New System.Drawing.Point(279, 207)
        Me.ExtText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ExtText.Name = "ExtText"
        Me.ExtText.Size = New System.Drawing.Size(132, 22)
        Me.ExtText.TabIndex = 12
        '
        'MidText
        '
        Me.MidText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MidText.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.MidText.Location = New System.Drawing.Point(279, 239)
        Me.MidText.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MidText.Name = "MidText"
        Me.MidText.Size = New System.Drawing.Size(132, 22)
        Me.MidText.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 18)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(275, 18)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = My.Resources.Resources.AECCTRT_STR_DELTA_ANGLE1
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 114)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(271, 16)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = My.Resources.Resources.AECCTRT_STR_ARC_LENGTH
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 146)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(271, 16)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = My.Resources.Resources.AECCTRT_STR_CHORD_DISTANCE
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 178)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(271, 16)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = My.Resources.Resources.AECCTRT_STR_TANGENT_DISTANCE
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 210)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(271, 16)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = My.Resources.Resources.AECCTRT_STR_EXTENAL_SECANT_DISTANCE
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(4, 242)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(271, 16)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = My.Resources.Resources.AECCTRT_STR_MID_ORDINATE_DISTANCE
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(168, 82)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(0, 17)
        Me.Label7.TabIndex = 20
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(4, 49)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(271, 16)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = My.Resources.Resources.AECCTRT_STR_RADIUS
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CurvatureDropDown
        '
        Me.CurvatureDropDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CurvatureDropDown.FormattingEnabled = True
        Me.CurvatureDropDown.Items.AddRange(New Object() {My.Resources.Resources.AECCTRT_STR_DOC_ARC, My.Resources.Resources.AECCTRT_STR_DOC_CHORD})
        Me.CurvatureDropDown.Location = New System.Drawing.Point(4, 78)
        Me.CurvatureDropDown.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CurvatureDropDown.Name = "CurvatureDropDown"
        Me.CurvatureDropDown.Size = New System.Drawing.Size(269, 24)
        Me.CurvatureDropDown.TabIndex = 26
        '
        'CurveCalculator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(723, 319)
        Me.Controls.Add(Me.CurvatureDropDown)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MidText)
        Me.Controls.Add(Me.ExtText)
        Me.Controls.Add(Me.TangentText)
        Me.Controls.Add(Me.ChordText)
        Me.Controls.Add(Me.ArcLengthText)
        Me.Controls.Add(Me.CurvatureText)
        Me.Controls.Add(Me.RadiusText)
        Me.Controls.Add(Me.DeltaText)
        Me.Controls.Add(Me.RadiusHold)
        Me.Controls.Add(Me.DeltaHold)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.OKButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(741, 364)
        Me.Name = "CurveCalculator"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = My.Resources.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR & " - " & My.Resources.Resources.AECCTRT_STR_CURVE_CALCULATOR
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents DeltaHold As System.Windows.Forms.RadioButton
    Friend WithEvents RadiusHold As System.Windows.Forms.RadioButton
    Friend WithEvents DeltaText As System.Windows.Forms.TextBox
    Friend WithEvents RadiusText As System.Windows.Forms.TextBox
    Friend WithEvents CurvatureText As System.Windows.Forms.TextBox
    Friend WithEvents ArcLengthText As System.Windows.Forms.TextBox
    Friend WithEvents ChordText As System.Windows.Forms.TextBox
    Friend WithEvents TangentText As System.Windows.Forms.TextBox
    Friend WithEvents ExtText As System.Windows.Forms.TextBox
    Friend WithEvents MidText As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CurvatureDropDown As System.Windows.Forms.ComboBox
End Class
