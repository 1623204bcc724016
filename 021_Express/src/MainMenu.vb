Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Library
Imports System.Threading
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Public, unlike the Friend controls here, so code outside the assembly can reach ToolTip1 and
    ''' the two file dialogs below.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public CMDialog1Open As System.Windows.Forms.OpenFileDialog
    Public CMDialog1Save As System.Windows.Forms.SaveFileDialog
    Friend WithEvents _Bar1_0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ContextMenuPrint As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResultsGridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents ScrollPanel As System.Windows.Forms.Panel
    Friend WithEvents ChPanelGrid As System.Windows.Forms.Panel
    Friend WithEvents RadioButton0 As System.Windows.Forms.RadioButton
    Friend WithEvents ImageList0 As System.Windows.Forms.ImageList
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList4 As System.Windows.Forms.ImageList
    Friend WithEvents InlPanelGrid As System.Windows.Forms.Panel
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents HydPanelGrid As System.Windows.Forms.Panel
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents WeirPanelGrid As System.Windows.Forms.Panel
    Friend WithEvents RadioButton19 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton18 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton17 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton20 As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ImageListTaskBut As System.Windows.Forms.ImageList
    Friend WithEvents TaskBut0 As System.Windows.Forms.RadioButton
    Friend WithEvents TaskBut1 As System.Windows.Forms.RadioButton
    Friend WithEvents TaskBut2 As System.Windows.Forms.RadioButton
    Friend WithEvents TaskBut3 As System.Windows.Forms.RadioButton
    Friend WithEvents TaskBut4 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Unlike TaskBut0 to TaskBut4 this is a TableLayoutPanel, not a RadioButton, so it has no
    ''' Checked state and takes no part in their grouping.
    ''' </summary>
    Friend WithEvents TaskBut5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PCBut As System.Windows.Forms.RadioButton
    Friend WithEvents ProfBut As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' DiagBut, ThreeDBut, OutlineBut, VolBut and EGLBUT are CheckBoxes that toggle on their own,
    ''' while PCBut and ProfBut are RadioButtons that exclude each other when they share a
    ''' container.
    ''' </summary>
    Friend WithEvents DiagBut As System.Windows.Forms.CheckBox
    Friend WithEvents ThreeDBut As System.Windows.Forms.CheckBox
    Friend WithEvents ImageList22 As System.Windows.Forms.ImageList
    Friend WithEvents REDO As System.Windows.Forms.Button
    Friend WithEvents OutlineBut As System.Windows.Forms.CheckBox
    Friend WithEvents VolBut As System.Windows.Forms.CheckBox
    Friend WithEvents EGLBUT As System.Windows.Forms.CheckBox
    Friend WithEvents ImageList23 As System.Windows.Forms.ImageList
    Friend WithEvents REDRAW As System.Windows.Forms.Button
    Friend WithEvents ZOOMOUTBUT As System.Windows.Forms.Button
    Friend WithEvents ZOOMBUT As System.Windows.Forms.Button
    Friend WithEvents ImgList16 As System.Windows.Forms.ImageList
    Friend WithEvents ImgList32 As System.Windows.Forms.ImageList
    Friend WithEvents SPINSCALEDOWN As System.Windows.Forms.Button
    Friend WithEvents SPINSCALEUP As System.Windows.Forms.Button
    Friend WithEvents SPINXRIGHT As System.Windows.Forms.Button
    Friend WithEvents SPINXLEFT As System.Windows.Forms.Button
    Friend WithEvents ButtonUnits As System.Windows.Forms.Button
    Friend WithEvents ContextMenuUnits As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents USCustomaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SIToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so ticks never overlap, but a slow Tick
    ''' handler freezes the screen while it runs.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' FileSystemWatcher raises its events on a thread-pool thread unless SynchronizingObject is
    ''' set, so a handler that touches controls on this screen must reach them through the UI
    ''' thread.
    ''' </summary>
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents MNUHELPContents As System.Windows.Forms.ToolStripMenuItem

#Region "DLLs for accessing internet sites and files"
    ''' <summary>
    ''' Declare binds to the DLL export on first call, not when the control loads, so a missing DLL
    ''' or entry point only shows up when that function is first used.
    ''' </summary>
    Private Declare Function InitCommonControls Lib "comctl32.dll" () As Integer
    Private Declare Function Rectangle Lib "gdi32" (ByVal hDC As Integer, ByVal nRectLeft As Integer, ByVal nRectTop As Integer, ByVal nRectRight As Integer, ByVal nRectBottom As Integer) As Boolean
    ''' <summary>
    ''' crColor is a Win32 COLORREF laid out as &amp;H00BBGGRR, the reverse of the ARGB order of
    ''' System.Drawing.Color; pure red is &amp;HFF and pure blue is &amp;HFF0000.
    ''' </summary>
    Private Declare Function SetDCPenColor Lib "gdi32" (ByVal hDC As Integer, ByVal crColor As Integer) As Integer

    'These items are used to check for internet connectivity and for ShellExecuting files
    ' Dialling up is the system's job (wininet is not there under Mono); the connection is taken as there.
    Private Function InternetAutodial(ByVal dwFlags As Integer, ByVal dwReserved As Integer) As Integer
        Return 1
    End Function
    ''' <summary>
    ''' dwReserved is reserved and is passed as 0.
    ''' </summary>
    Private Declare Function InternetAutodialHangup Lib "wininet.dll" (ByVal dwReserved As Integer) As Integer
    ''' <summary>
    ''' These two are bit flags for the dwFlags of InternetAutodial and can be combined with Or,
    ''' giving 3.
    ''' </summary>
    Private Const INTERNET_AUTODIAL_FORCE_ONLINE As Short = 1
    Private Const INTERNET_AUTODIAL_FORCE_UNATTENDED As Short = 2

    ' This procedure takes care of calling the ShellExecute API function
    Private Declare Function ShellExecute Lib "shell32.dll" _
    (ByVal hWnd As Integer, ByVal lpOperation As String, _
    ByVal lpFile As String, ByVal lpParameters As String, _
    ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' Passed as nShowCmd so the opened file or page appears in a normal window.
    ''' </summary>
    Private Const SW_SHOWNORMAL As Short = 1

    ''' <summary>
    ''' Shared, so every MainMenu instance in the process prints through this one Printer object,
    ''' and settings left on it by one instance carry over to the next.
    ''' </summary>
    Private Shared ExpressPrinter As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer

#End Region

#Region "Variables"
    Private Task As String
    Private SettingUpScreen As Boolean
    ''' <summary>
    ''' Dim at class level declares a Private field, the same access as the Private lines around it.
    ''' </summary>
    Dim GridText As String 'Temporary string variable for grid tooltips
    Private EmbankColor As Integer
    Private EmbankFill As Integer
    Private PipeOutline As Integer
    Private PCurveIcColor As Integer
    Private PCurveOcColor As Integer
    Private Concrete As Integer
    Private WaterFill As Integer
    Private WaterColor As Integer
    Private GutterColor As Integer
    Private InletColor As Integer
    Private HydColorIn As Integer
    Private HydColorOut As Integer
    Private HydReqStorColor As Integer
    Private HydVolColor As Integer
    Private WeirColor As Integer
    ''' <summary>
    ''' Nothing until sized, so it must be ReDim'd before any label is flagged.
    ''' </summary>
    Dim NoHGL() As Boolean 'Used to identify labels that are out of graph
    Private ImPrinting As Boolean
    'Variables used to scale the selector depending on the resolution of the screen
    Private GridLineWidth As Short
    Private IntGridLineWidth As Short
    Private LineWidth As Short
    Private Pic1Ht As Single
    Private GridRowHt As Single

    'When you have more than one picture this tells which one is picture i.e. index of picture control array
    Private PicIndex As Short
    'Used when saving graphs to see which is xs, 3D, plan, long, or cross
    Private PictureIndex As Short

    'The following factors are used to adjust the width and the height of the hydraulic design box pictures
    Private Const WMDFfactor As Single = 0.06!
    Private Const HMDFfactor As Single = 0.075!

    'Plan View variables
    Private NPoints As Short
    Private ZoomOn As Boolean ' True, if Zooming on
    Private ImZoomed As Boolean 'True, if it was ZoomING earlier
    Private SX1 As Single
    Private SY1 As Single
    Private SX2 As Single
    Private SY2 As Single
    Private H As Single
    Private K As Single
    Private Change As Short
    Private ZX1 As Single
    Private ZX2 As Single
    Private ZY1 As Single
    Private ZY2 As Single
    'Saves the x and y values of the first left click on the plan picture
    Private InitialScrollSX2 As Double
    Private InitialScrollSY1 As Double
    'copies the contents of the drawing picture box when process is complete
    Private oldImage As System.Drawing.Image
    'buffer to transfer bmp to ZoomBut
    Private ImaBuf1 As System.Drawing.Image
    'buffer to transfer bmp to ZoomOut
    Private ImaBuf2 As System.Drawing.Image

    Private YMAXV As Single
    Private YMINV As Single
    Private XMAXV As Single 'also used in plan view
    Private XMINV As Single
    Private SCX As Single
    Private YSCALE As Single
    Private MHCenter As Single
    Private ErrorHGL As Boolean
    Private InterYScale As Single
    Private PADX As Single
    Private YScaleTicks As Short
    'MHDraw 
    Private PlotBottom As Single
    Private DATUM As Single
    Private HT As Single
    Private IncV As Single
    Private SideSlopeD As Single
    Private SideSlopeU As Single
    Private LIMIT As Short
    Private StartY As Single
    ' used for drawing selectors in SelectDiagram
    Private PipeLen As Single
    Private Flow As Single
    Private ChNPoints As Short
    Private GetChannelData As Boolean

    Private SaveRow As Short
    Private InlNPoints As Short
    Private YScaleFactor As Single
    'CROSS SECTION
    Private XScaleFactor As Single

    Private XRed As Single
    Private TopCurbWidth As Single

    Private SFactor As Single
    'Defining points for the gutter

    Private ISpreadWidth As Single
    Private IGutterWidth As Single

    Private ScaleYY As Single
    Private ScaleXX As Single
    Private WedgeX As Single
    Private Yu As Single
    Private Xu As Single
    Private Zu As Single
    Private Yt As Single
    Private Xt As Single
    Private Zt As Single
    Private Yn As Single
    Private Xn As Single
    Private Zn As Single
    Private ZMin As Single
    Private ZMax As Single
    Private PFactorY As Single
    Private PFactorX As Single
    Private Grate(,) As Single
    Private VolumeOn As Boolean
    Private WeirNPoints As Short

    Private TimeUnit As Short
    Private QMx As Single

    Dim FindMax As Boolean
#End Region
#Region "Declarations and Variables for Tool Bars"

    'XLeftLabel is distance to left edge of Label (xr) & XLeftValue is the distance to the left edge of the value(xlt)
    'XRightLabel is the total width of the Label, XRightValue is the total width of the Value box

#End Region
End Class
