' Declares, as WithEvents fields, the controls of a user control: a picture box, three tab pages,
' eight radio buttons and seventeen menu items. WithEvents lets methods of the partial class bind
' to their events with Handles clauses, and each field is Nothing until a control is assigned to
' it.
Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Typed as HydroPictureBox rather than a plain PictureBox, so its events and members come from
    ''' that type.
    ''' </summary>
    Public WithEvents Picture1 As HydroPictureBox
    Public WithEvents _Tab1_TabPage0 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The suffixes 0 to 7 follow control-array naming, but these are eight separate fields, so a
    ''' shared handler must list each in its Handles clause.
    ''' </summary>
    Public WithEvents _Frequency_7 As System.Windows.Forms.RadioButton
    Public WithEvents _Frequency_6 As System.Windows.Forms.RadioButton
    Public WithEvents _Frequency_5 As System.Windows.Forms.RadioButton
    Public WithEvents _Frequency_4 As System.Windows.Forms.RadioButton
    Public WithEvents _Frequency_3 As System.Windows.Forms.RadioButton
    Public WithEvents _Frequency_2 As System.Windows.Forms.RadioButton
    Public WithEvents _Frequency_1 As System.Windows.Forms.RadioButton
    Public WithEvents _Frequency_0 As System.Windows.Forms.RadioButton
    Public WithEvents _Tab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents _Tab1_TabPage2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Public fields, so code outside the class can reach and change these menu items directly.
    ''' </summary>
    Public WithEvents MNUNEW As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUOPEN As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUSAVE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUSAVAS As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUPRINT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUEXIT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUFILE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUSCS As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNURAT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUSBUH As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUMAN As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUEVENT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUEDIT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUCUSTOM As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUIDFED As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUIDFEAST As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUIDFWEST As System.Windows.Forms.ToolStripMenuItem
End Class
