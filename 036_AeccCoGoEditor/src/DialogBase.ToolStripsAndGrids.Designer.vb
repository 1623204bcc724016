Partial Public Class DialogBase
    Inherits Form

    Friend WithEvents GridDownButton As ToolStripButton
    Friend WithEvents GridReverseButton As ToolStripButton
    Friend WithEvents GridUpButton As ToolStripButton
    Friend WithEvents GridCalculatorButton As ToolStripButton
    Friend WithEvents GridPickPointsButton As ToolStripButton
    Friend WithEvents GridToolStrip As ToolStrip
    Friend WithEvents GridPickLocationsButton As ToolStripButton
    Friend WithEvents ZoomDropDownList As ToolStripSplitButton
    Friend WithEvents ZoomRowToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ZoomExtentsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents dataGridPoints As EnterAsTabDataGrid
    Friend WithEvents DataGridViewImageColumn1 As DataGridViewImageColumn
    Friend WithEvents DataGridViewImageColumn2 As DataGridViewImageColumn
    Friend WithEvents DataGridViewImageColumn3 As DataGridViewImageColumn
    Friend WithEvents gridTraverseData As NumberedDataGrid
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents InsertMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteMenuItem As ToolStripMenuItem
    Friend WithEvents DuplicateMenuItem As ToolStripMenuItem
    Friend WithEvents OpenButton As ToolStripButton
    Friend WithEvents CreateFromPolyline As ToolStripButton
    Friend WithEvents NewButton As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents SaveButton As ToolStripButton
    Friend WithEvents TraverseToolStrip As ToolStrip
    Friend WithEvents SaveAsButton As ToolStripButton
    Friend WithEvents SettingsButton As ToolStripButton
    Friend WithEvents CheckButton As ToolStripButton
    Friend WithEvents AdjustementDropDownList As ToolStripComboBox
    Friend WithEvents AddTraverseAsPolylineButton As ToolStripButton
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents ScaleRotateDataGridView As EnterAsTabDataGrid
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents ExpandCollapseButton As Button
    Friend WithEvents CloseButton As Button
End Class
