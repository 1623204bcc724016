' Declares the fields of the MainMenu user control and handles its construction and disposal. The
' fields are fixed-size arrays of buttons, radio buttons and Single tables, X offsets for laying
' out label and value columns, shared flags, and WithEvents references to the panels, scroll bars,
' picture boxes and menu items used by the rest of the class. Construction records the new object
' in a shared field, builds the designer controls, then sets up the screen, in that order. Shared
' fields exist once per process, so every MainMenu instance reads and writes the same values.
Option Strict Off
Option Explicit On

#Region "Imports"

Imports C1.Win

#End Region

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

#Region "Global Declarations"

    ''' <summary>
    ''' VB array bounds are upper bounds, so BUTTON and TaskBut each hold six slots, indices 0 to 5,
    ''' and every slot is Nothing until filled.
    ''' </summary>
    Dim BUTTON(5) As System.Windows.Forms.Button
    Dim TaskBut(5) As System.Windows.Forms.Control
    ''' <summary>
    ''' Twenty-one slots, indices 0 to 20.
    ''' </summary>
    Dim SectionBut(20) As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Each table is two-dimensional with a second index running 0 to 3; Gut, for example, holds 18
    ''' by 4 Single values, all zero until assigned.
    ''' </summary>
    Dim Gut(17, 3), Inlet(22, 3), Depr(4, 3), Water(9, 3) As Single

    'these X's control the X position of Labels and values
    Dim XLeftLabel As Double = 4
    ''' <summary>
    ''' Left and right columns keep the same gap between label and value: 21.5 - 4 = 17.5 and 64 -
    ''' 46.5 = 17.5.
    ''' </summary>
    Dim XLeftValue As Double = 21.5
    Dim XRightLabel As Double = 46.5
    Dim XRightValue As Double = 64
    ''' <summary>
    ''' Shared, so a single flag covers every instance; it starts False.
    ''' </summary>
    Public Shared EXPFileChanged As Boolean = False
#End Region

#Region "Instance Management"

    ' Keeps track of the latest instance created.
    Private Shared _currentInstance As MainMenu = Nothing

#End Region

#Region "Public Declarations"

    ''' <summary>
    ''' Public and Shared, so any code can set it whether or not a MainMenu exists yet; it defaults
    ''' to False.
    ''' </summary>
    Public Shared m_bRunningFromC3D As Boolean = False

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        ' Stored before InitializeComponent and InitializeScreen run, so code reached from either
        ' already finds this instance as the current one.
        _currentInstance = Me
        InitializeComponent()
        ' Runs after InitializeComponent so the controls it works with already exist.
        InitializeScreen()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The container can be Nothing when no components were added, and the base Dispose runs in
        ' both cases.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these fields, and assigning a different control to
    ''' a field moves those handlers to the new control.
    ''' </summary>
    Public WithEvents SCROLLY As System.Windows.Forms.VScrollBar
    Public WithEvents SCROLLX As System.Windows.Forms.HScrollBar
    Public WithEvents RunBut As System.Windows.Forms.Button
    Public WithEvents ClearBut As System.Windows.Forms.Button
    Public WithEvents TopPanel As System.Windows.Forms.Panel
    Public WithEvents ScenarioName As System.Windows.Forms.TextBox
    Public WithEvents Panel As System.Windows.Forms.Panel
    ''' <summary>
    ''' These fields cover indices 0 through 27 without gaps; their order here has no effect on
    ''' behavior.
    ''' </summary>
    Public WithEvents _Pic2_27 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_26 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_25 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_24 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_23 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_22 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_21 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_20 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_19 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_18 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_17 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_16 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_12 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_14 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_15 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_13 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_11 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_10 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_9 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_4 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_6 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_8 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_7 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_5 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_3 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_2 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_1 As System.Windows.Forms.PictureBox
    Public WithEvents _Pic2_0 As System.Windows.Forms.PictureBox
    Public WithEvents Pic1 As HydroPictureBox
    Public WithEvents Tips As System.Windows.Forms.Label
    ''' <summary>
    ''' VB6 compatibility arrays group controls by index, so one handler can serve the whole group
    ''' and learn from the index which control raised the event.
    ''' </summary>
    Public WithEvents Bar1 As Microsoft.VisualBasic.Compatibility.VB6.ToolStripMenuItemArray
    Public WithEvents Pic2 As Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray
    Public WithEvents MNUNew As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUOpen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUSaveAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Bar2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MNUPrintReport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUPrintTable As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUPrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Bar3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MNUExportBMP As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUExportCom As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUExportTab As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUExportResults As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUExport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Bar As System.Windows.Forms.ToolStripSeparator
    Public WithEvents MNUExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUIDFView As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUIDFEastern As System.Windows.Forms.ToolStripMenuItem

End Class
