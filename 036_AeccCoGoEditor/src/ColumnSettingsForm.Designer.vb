<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColumnSettingsForm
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
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.dgColumns = New System.Windows.Forms.DataGridView()
        Me.buttonUp = New System.Windows.Forms.Button()
        Me.buttonDown = New System.Windows.Forms.Button()
        Me.cColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cDisplay = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.dgColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(249, 221)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 8
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'buttonOK
        '
        Me.buttonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonOK.Location = New System.Drawing.Point(168, 221)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 23)
        Me.buttonOK.TabIndex = 9
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'dgColumns
        '
        Me.dgColumns.AllowUserToAddRows = False
        Me.dgColumns.AllowUserToDeleteRows = False
        Me.dgColumns.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgColumns.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cColumn, Me.cName, Me.cDisplay})
        Me.dgColumns.Location = New System.Drawing.Point(12, 12)
        Me.dgColumns.Name = "dgColumns"
        Me.dgColumns.RowHeadersVisible = False
        Me.dgColumns.Size = New System.Drawing.Size(388, 203)
        Me.dgColumns.TabIndex = 10
        '
        'buttonUp
        '
        Me.buttonUp.Location = New System.Drawing.Point(406, 12)
        Me.buttonUp.Name = "buttonUp"
        Me.buttonUp.Size = New System.Drawing.Size(75, 23)
        Me.buttonUp.TabIndex = 11
        Me.buttonUp.Text = "Move Up"
        Me.buttonUp.UseVisualStyleBackColor = True
        '
        'buttonDown
        '
        Me.buttonDown.Location = New System.Drawing.Point(406, 41)
        Me.buttonDown.Name = "buttonDown"
        Me.buttonDown.Size = New System.Drawing.Size(75, 23)
        Me.buttonDown.TabIndex = 12
        Me.buttonDown.Text = "Move Down"
        Me.buttonDown.UseVisualStyleBackColor = True
        '
        'cColumn
        '
        Me.cColumn.HeaderText = "Column Name"
        Me.cColumn.Name = "cColumn"
        '
        'cName
        '
        Me.cName.HeaderText = "Display Name"
        Me.cName.Name = "cName"
        '
        'cDisplay
        '
        Me.cDisplay.HeaderText = "Display"
        Me.cDisplay.Name = "cDisplay"
        Me.cDisplay.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.cDisplay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'ColumnSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(487, 256)
        Me.Controls.Add(Me.buttonDown)
        Me.Controls.Add(Me.buttonUp)
        Me.Controls.Add(Me.dgColumns)
        Me.Controls.Add(Me.buttonOK)
        Me.Controls.Add(Me.buttonCancel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ColumnSettingsForm"
        Me.Text = "ColumnSettingsForm"
        CType(Me.dgColumns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents dgColumns As System.Windows.Forms.DataGridView
    Friend WithEvents buttonUp As System.Windows.Forms.Button
    Friend WithEvents buttonDown As System.Windows.Forms.Button
    Friend WithEvents cColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cDisplay As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
