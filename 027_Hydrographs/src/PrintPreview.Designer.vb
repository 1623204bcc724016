<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class PrintPreview
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
        PreviewPic = New List(Of Windows.Forms.PictureBox)
        PreviewPic.Add(_PreviewPic_0)
        PreviewPic.Add(_PreviewPic_1)

    End Sub
	'Form overrides dispose to clean up the component list.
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
    Public WithEvents _PreviewPic_1 As WMFHydroPictureBox
    Public WithEvents _PreviewPic_0 As WMFHydroPictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintPreview))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._PreviewPic_1 = New WMFHydroPictureBox()
        Me._PreviewPic_0 = New WMFHydroPictureBox()
        Me.BottomPanel = New System.Windows.Forms.StatusStrip()
        Me.Page = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TopPanel = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        CType(Me._PreviewPic_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._PreviewPic_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BottomPanel.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TopPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        '_PreviewPic_1
        '
        Me._PreviewPic_1.BackColor = System.Drawing.Color.White
        Me._PreviewPic_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._PreviewPic_1.CurrentX = 0!
        Me._PreviewPic_1.CurrentY = 0!
        Me._PreviewPic_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._PreviewPic_1.DrawMode = 0
        Me._PreviewPic_1.DrawStyle = 0
        Me._PreviewPic_1.DrawWidth = 1
        Me._PreviewPic_1.FillColor = 0
        Me._PreviewPic_1.FillStyle = 1
        Me._PreviewPic_1.FontBold = False
        Me._PreviewPic_1.FontItalic = False
        Me._PreviewPic_1.FontName = "Arial"
        Me._PreviewPic_1.FontSize = 8!
        Me._PreviewPic_1.FontStrikethru = False
        Me._PreviewPic_1.FontTransparent = True
        Me._PreviewPic_1.FontUnderline = False
        resources.ApplyResources(Me._PreviewPic_1, "_PreviewPic_1")
        Me._PreviewPic_1.Name = "_PreviewPic_1"
        Me._PreviewPic_1.NetForeColor = System.Drawing.Color.Black
        Me._PreviewPic_1.ScaleHeight = 720.0!
        Me._PreviewPic_1.ScaleLeft = 0!
        Me._PreviewPic_1.ScaleMode = 0
        Me._PreviewPic_1.ScaleTop = 0!
        Me._PreviewPic_1.ScaleWidth = 1440.0!
        Me._PreviewPic_1.TabStop = False
        '
        '_PreviewPic_0
        '
        Me._PreviewPic_0.BackColor = System.Drawing.Color.White
        Me._PreviewPic_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._PreviewPic_0.CurrentX = 0!
        Me._PreviewPic_0.CurrentY = 0!
        Me._PreviewPic_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._PreviewPic_0.DrawMode = 0
        Me._PreviewPic_0.DrawStyle = 0
        Me._PreviewPic_0.DrawWidth = 1
        Me._PreviewPic_0.FillColor = 0
        Me._PreviewPic_0.FillStyle = 1
        Me._PreviewPic_0.FontBold = False
        Me._PreviewPic_0.FontItalic = False
        Me._PreviewPic_0.FontName = "Arial"
        Me._PreviewPic_0.FontSize = 8!
        Me._PreviewPic_0.FontStrikethru = False
        Me._PreviewPic_0.FontTransparent = True
        Me._PreviewPic_0.FontUnderline = False
        resources.ApplyResources(Me._PreviewPic_0, "_PreviewPic_0")
        Me._PreviewPic_0.Name = "_PreviewPic_0"
        Me._PreviewPic_0.NetForeColor = System.Drawing.Color.Black
        Me._PreviewPic_0.ScaleHeight = 720.0!
        Me._PreviewPic_0.ScaleLeft = 0!
        Me._PreviewPic_0.ScaleMode = 0
        Me._PreviewPic_0.ScaleTop = 0!
        Me._PreviewPic_0.ScaleWidth = 1440.0!
        Me._PreviewPic_0.TabStop = False
        '
        'BottomPanel
        '
        Me.BottomPanel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Page})
        resources.ApplyResources(Me.BottomPanel, "BottomPanel")
        Me.BottomPanel.Name = "BottomPanel"
        '
        'Page
        '
        Me.Page.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Page.Name = "Page"
        resources.ApplyResources(Me.Page, "Page")
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me._PreviewPic_1)
        Me.Panel1.Controls.Add(Me._PreviewPic_0)
        Me.Panel1.Name = "Panel1"
        '
        'TopPanel
        '
        Me.TopPanel.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.TopPanel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripSeparator1, Me.ToolStripButton3, Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripButton6, Me.ToolStripSeparator2, Me.ToolStripButton7, Me.ToolStripButton8, Me.ToolStripButton9})
        resources.ApplyResources(Me.TopPanel, "TopPanel")
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripButton1
        '
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripButton2
        '
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.Name = "ToolStripButton2"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'ToolStripButton4
        '
        resources.ApplyResources(Me.ToolStripButton4, "ToolStripButton4")
        Me.ToolStripButton4.Name = "ToolStripButton4"
        '
        'ToolStripButton5
        '
        resources.ApplyResources(Me.ToolStripButton5, "ToolStripButton5")
        Me.ToolStripButton5.Name = "ToolStripButton5"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton6, "ToolStripButton6")
        Me.ToolStripButton6.Name = "ToolStripButton6"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton7, "ToolStripButton7")
        Me.ToolStripButton7.Name = "ToolStripButton7"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton8, "ToolStripButton8")
        Me.ToolStripButton8.Name = "ToolStripButton8"
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton9, "ToolStripButton9")
        Me.ToolStripButton9.Name = "ToolStripButton9"
        '
        'PrintPreview
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BottomPanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrintPreview"
        Me.ShowInTaskbar = False
        CType(Me._PreviewPic_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._PreviewPic_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BottomPanel.ResumeLayout(False)
        Me.BottomPanel.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
	Friend WithEvents BottomPanel As System.Windows.Forms.StatusStrip
	Friend WithEvents Page As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents TopPanel As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripButton3 As ToolStripButton
    Friend WithEvents ToolStripButton4 As ToolStripButton
    Friend WithEvents ToolStripButton5 As ToolStripButton
    Friend WithEvents ToolStripButton6 As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripButton7 As ToolStripButton
    Friend WithEvents ToolStripButton8 As ToolStripButton
    Friend WithEvents ToolStripButton9 As ToolStripButton
End Class
