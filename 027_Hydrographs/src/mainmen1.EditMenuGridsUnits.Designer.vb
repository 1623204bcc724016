Partial Class mainmen1
    Inherits System.Windows.Forms.UserControl

    Public WithEvents MNUGridRowAltCON As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNUEDITCON As System.Windows.Forms.ContextMenuStrip
    Public WithEvents MNUADDCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUSCSCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNURATCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUSBUHCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUMANCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUCOMBINECON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUDIVERTCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUREACHCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNURESCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUEDLCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents EDTPLOTCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MNUCOPYCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUCUTCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUPASTECON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MNUINSERTCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUDELCON As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MNUEVENTCON As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TOPPANEL As FlowLayoutPanel
    Friend WithEvents ToolPanel As FlowLayoutPanel
    Public WithEvents Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents PondGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents ButtonUnits As Button
    Friend WithEvents UseAcrefeetToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents USCustomaryToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SIToolStripMenuItem As ToolStripMenuItem
    Public WithEvents MNUUNITS As ToolStripMenuItem
    Friend WithEvents ContextMenuUnits As ContextMenuStrip
    Friend WithEvents USCustomaryToolStripMenuItemBut As ToolStripMenuItem
    Friend WithEvents SIToolStripMenuItemBut As ToolStripMenuItem
    Friend WithEvents MNUUNITSCON As ToolStripMenuItem
    Friend WithEvents UseAcrefeetToolStripMenuItemCON As ToolStripMenuItem
    Friend WithEvents USCustomaryToolStripMenuItemCON As ToolStripMenuItem
    Friend WithEvents SIToolStripMenuItemCON As ToolStripMenuItem
    Friend WithEvents FileSystemWatcher1 As IO.FileSystemWatcher
    Friend WithEvents Timer1 As Timer
    Friend WithEvents ExportGridAsTextToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CommadelimitedToolStripMenuItem As ToolStripMenuItem
End Class
