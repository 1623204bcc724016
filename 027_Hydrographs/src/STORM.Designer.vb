<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class STORM
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Cancel As System.Windows.Forms.Button
    Public WithEvents Ok As System.Windows.Forms.Button
    Public WithEvents Pic As HydroPictureBox
    Public WithEvents StyleBut As System.Windows.Forms.Button
    Public WithEvents TIM2 As System.Windows.Forms.ComboBox
    Public WithEvents CDSNAME As System.Windows.Forms.Label
    Public CMDialog1Open As System.Windows.Forms.OpenFileDialog
    Public CMDialog1Save As System.Windows.Forms.SaveFileDialog
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame3D1 As System.Windows.Forms.GroupBox
    Public WithEvents OPEN As System.Windows.Forms.Button
    Public WithEvents CLEAR As System.Windows.Forms.Button
    Public WithEvents SAVE As System.Windows.Forms.Button
    Public WithEvents _SSPanel1_8 As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(STORM))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Cancel = New System.Windows.Forms.Button
        Me.Ok = New System.Windows.Forms.Button
        Me.StyleBut = New System.Windows.Forms.Button
        Me.Frame3D1 = New System.Windows.Forms.GroupBox
        Me.TDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.TIM2 = New System.Windows.Forms.ComboBox
        Me.Pic = New Express.HydroPictureBox
        Me.CDSNAME = New System.Windows.Forms.Label
        Me.CMDialog1Open = New System.Windows.Forms.OpenFileDialog
        Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog
        Me._SSPanel1_8 = New System.Windows.Forms.Panel
        Me.OPEN = New System.Windows.Forms.Button
        Me.CLEAR = New System.Windows.Forms.Button
        Me.SAVE = New System.Windows.Forms.Button
        Me.Frame3D1.SuspendLayout()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSPanel1_8.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cancel
        '
        Me.Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.Cancel, "Cancel")
        Me.Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cancel.Name = "Cancel"
        Me.ToolTip1.SetToolTip(Me.Cancel, resources.GetString("Cancel.ToolTip"))
        Me.Cancel.UseVisualStyleBackColor = False
        '
        'Ok
        '
        Me.Ok.BackColor = System.Drawing.SystemColors.Control
        Me.Ok.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.Ok, "Ok")
        Me.Ok.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Ok.Name = "Ok"
        Me.ToolTip1.SetToolTip(Me.Ok, resources.GetString("Ok.ToolTip"))
        Me.Ok.UseVisualStyleBackColor = False
        '
        'StyleBut
        '
        Me.StyleBut.BackColor = System.Drawing.SystemColors.Control
        Me.StyleBut.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.StyleBut, "StyleBut")
        Me.StyleBut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StyleBut.Name = "StyleBut"
        Me.ToolTip1.SetToolTip(Me.StyleBut, resources.GetString("StyleBut.ToolTip"))
        Me.StyleBut.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.Controls.Add(Me.TDBGrid1)
        Me.Frame3D1.Controls.Add(Me.TableLayoutPanel1)
        Me.Frame3D1.Controls.Add(Me.Ok)
        Me.Frame3D1.Controls.Add(Me.Pic)
        Me.Frame3D1.Controls.Add(Me.StyleBut)
        Me.Frame3D1.Controls.Add(Me.CDSNAME)
        resources.ApplyResources(Me.Frame3D1, "Frame3D1")
        Me.Frame3D1.ForeColor = System.Drawing.Color.Navy
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.TabStop = False
        '
        'TDBGrid1
        '
        resources.ApplyResources(Me.TDBGrid1, "TDBGrid1")
        Me.TDBGrid1.BackColor = System.Drawing.Color.White
        Me.TDBGrid1.ForeColor = System.Drawing.Color.Black
        Me.TDBGrid1.Images.Add(CType(resources.GetObject("TDBGrid1.Images"), System.Drawing.Image))
        Me.TDBGrid1.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.Simple
        Me.TDBGrid1.Name = "TDBGrid1"
        Me.TDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.TDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.TDBGrid1.PreviewInfo.ZoomFactor = 75
        Me.TDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.TDBGrid1.UseColumnStyles = False
        Me.TDBGrid1.PropBag = resources.GetString("TDBGrid1.PropBag")
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TIM2, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Name = "Label1"
        '
        'TIM2
        '
        Me.TIM2.BackColor = System.Drawing.Color.White
        Me.TIM2.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.TIM2, "TIM2")
        Me.TIM2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TIM2.Name = "TIM2"
        '
        'Pic
        '
        Me.Pic.BackColor = System.Drawing.Color.White
        Me.Pic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pic.CurrentX = 0
        Me.Pic.CurrentY = 0
        Me.Pic.Cursor = System.Windows.Forms.Cursors.Default
        Me.Pic.DrawMode = 0
        Me.Pic.DrawStyle = 0
        Me.Pic.DrawWidth = 1
        Me.Pic.FillColor = 0
        Me.Pic.FillStyle = 1
        Me.Pic.FontBold = False
        Me.Pic.FontItalic = False
        Me.Pic.FontName = "Microsoft Sans Serif"
        Me.Pic.FontSize = 8.25!
        Me.Pic.FontStrikethru = False
        Me.Pic.FontTransparent = True
        Me.Pic.FontUnderline = False
        resources.ApplyResources(Me.Pic, "Pic")
        Me.Pic.Name = "Pic"
        Me.Pic.NetForeColor = System.Drawing.Color.Black
        Me.Pic.ScaleHeight = 720
        Me.Pic.ScaleLeft = 0
        Me.Pic.ScaleMode = 0
        Me.Pic.ScaleTop = 0
        Me.Pic.ScaleWidth = 1440
        Me.Pic.TabStop = False
        '
        'CDSNAME
        '
        Me.CDSNAME.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.CDSNAME, "CDSNAME")
        Me.CDSNAME.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CDSNAME.Name = "CDSNAME"
        '
        'CMDialog1Open
        '
        '
        'CMDialog1Save
        '
        '
        '_SSPanel1_8
        '
        Me._SSPanel1_8.Controls.Add(Me.OPEN)
        Me._SSPanel1_8.Controls.Add(Me.CLEAR)
        Me._SSPanel1_8.Controls.Add(Me.SAVE)
        resources.ApplyResources(Me._SSPanel1_8, "_SSPanel1_8")
        Me._SSPanel1_8.Name = "_SSPanel1_8"
        '
        'OPEN
        '
        resources.ApplyResources(Me.OPEN, "OPEN")
        Me.OPEN.Name = "OPEN"
        '
        'CLEAR
        '
        resources.ApplyResources(Me.CLEAR, "CLEAR")
        Me.CLEAR.Name = "CLEAR"
        '
        'SAVE
        '
        resources.ApplyResources(Me.SAVE, "SAVE")
        Me.SAVE.Name = "SAVE"
        '
        'STORM
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Cancel
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me._SSPanel1_8)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "STORM"
        Me.ShowInTaskbar = False
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.Pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSPanel1_8.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents TDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
#End Region
End Class
