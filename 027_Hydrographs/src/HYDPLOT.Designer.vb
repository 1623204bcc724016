Partial Class HYDPLOT
    Inherits System.Windows.Forms.Form

    Public WithEvents EXITBUT As Button
    Public WithEvents PRINTBUT As Button
    Public WithEvents EXPORTBUT As Button
    Public WithEvents ELVSTBUT As RadioButton
    Public WithEvents RAIN As RadioButton
    Public WithEvents TimeUnitBut As Button
    Public WithEvents FILNAM As Label
    Public WithEvents VOLUME As Label
    Public WithEvents TPEAK As Label
    Public WithEvents QPEAK As Label
    Public WithEvents Label1 As Label
    Public WithEvents Label4 As Label
    Public WithEvents Label6 As Label
    Public WithEvents MNUExportPlot As ToolStripMenuItem
    Public WithEvents MNUExportCSV As ToolStripMenuItem
    Public WithEvents MNUExport As ToolStripMenuItem
    Public WithEvents MNUPrint As ToolStripMenuItem
    Public WithEvents MNUBar As ToolStripSeparator
    Public WithEvents MNUExit As ToolStripMenuItem
    Public WithEvents MNUFile As ToolStripMenuItem
    Public WithEvents MNUGraphHydro As ToolStripMenuItem
    Public WithEvents MNUGraphElvsT As ToolStripMenuItem
    Public WithEvents MNUGraphIncr As ToolStripMenuItem
    Public WithEvents MNUGraphCum As ToolStripMenuItem
    Public WithEvents MNUGraphHyeto As ToolStripMenuItem
    Public WithEvents MNUGraph As ToolStripMenuItem
    Public WithEvents MNUOptionsVol As ToolStripMenuItem
    Public WithEvents MNUOptionsReqStor As ToolStripMenuItem
    Public WithEvents MNUOptionsDetentionTime As ToolStripMenuItem
    Public WithEvents MNUOptionsUpper As ToolStripMenuItem
    Public WithEvents MNUExfilOn As ToolStripMenuItem
    Public WithEvents MNUOptionsTimeMin As ToolStripMenuItem
    Public WithEvents MNUOptionsTimeHrs As ToolStripMenuItem
    Public WithEvents MNUOptionsTime As ToolStripMenuItem
    Public WithEvents MNUOptions As ToolStripMenuItem
    Public WithEvents MainMenu1 As MenuStrip
End Class
