Partial Class PondForm
    Inherits System.Windows.Forms.Form

    Public WithEvents ZOOMBUT As System.Windows.Forms.Button
    Public WithEvents ZOOMOUTBUT As System.Windows.Forms.Button
    Public WithEvents SCALEPANEL As System.Windows.Forms.Panel
    Public WithEvents _SSTab1_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents HELPBUT As System.Windows.Forms.Button
    Public WithEvents PRINTBUT As System.Windows.Forms.Button
    Public WithEvents EXPORTBUT As System.Windows.Forms.Button
    Public WithEvents EXITBUT As System.Windows.Forms.Button
    Public WithEvents TOPPANEL As System.Windows.Forms.Panel

End Class
