Partial Class MainMenu
    Inherits System.Windows.Forms.UserControl

    Public WithEvents MNUIDFWestern As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUIDFNew As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUIDF As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUSCSPrecip As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUHELPAB As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUhydroWEB As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUWebHomePage As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUWebTechSupport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUWebUpdateCheck As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUGoOnline As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUHELP As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
End Class
