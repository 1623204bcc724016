Partial Class mainmen1
    Inherits System.Windows.Forms.UserControl

    Public WithEvents MNUIDFH35 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUIDF As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUSTORM As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNURECONFIG As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUHYDNUMBERS As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUHYDDESCR As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUHydArrow As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUModel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUTOOLL As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUTOOLR As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUTOOLBOX As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUGridRowAlt As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUAPPEAR As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUHELPContents As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUwebsite As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUWebHomePage As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUWebTechSupport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUWebUpdateCheck As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUGoOnline As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUHELP As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
End Class
