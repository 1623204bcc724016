' Holds the state of a designer-generated user control: its open and save dialogs, export menu
' items, drag coordinates, and one buffer per hydrograph, reach, combine and pond parameter that a
' copy can be held in. It also holds display flags, Windows dialog flag constants and a shared
' printer. Small managed functions stand in for the common-controls, double-click-time and
' autodial calls. Real platform calls remain for autodial hang-up, shell execution and system
' parameters.
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports System.Math
Imports System.IO
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Xml.Serialization
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Public fields, so code outside the control can set filters and file names on these dialogs
    ''' before showing them.
    ''' </summary>
    Public CMDialog1Open As System.Windows.Forms.OpenFileDialog
    Public CMDialog1Save As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' Declared WithEvents so that event handlers in the class can bind to these menu items with a
    ''' Handles clause.
    ''' </summary>
    Friend WithEvents SpacedelimitedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportPondReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommadelimitedTextFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabdelimitedTextFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "clsvars"
    Dim RTN As String
    Dim CHANGE As Short
    Dim SettingUpScreen As Boolean
    Dim GridOn As Boolean
    Dim BASEX As Single
    Dim BASEY As Single
    Dim ScaleRedX As Single
    Dim ScaleRedY As Single
    Dim LastScreenWidth As Single
    Dim LastScreenHt As Single
    Dim ModelModify As Boolean
    Dim SaveFailed As Boolean
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
#End Region
#Region "ModuleVariables"
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'COORDINATE VARIABLES USED IN DRAGGING
    Dim X2 As Single
    Dim X1 As Single
    Dim Y1 As Single
    Dim Y2 As Single
    '**************************************************************************
    Dim UPXCRD As Single
    Dim DNXCRD As Single
    Dim UPYCRD As Single
    Dim DNYCRD As Single
    ''' <summary>
    ''' Typed as Object, so any value assigned is late-bound and value types are boxed.
    ''' </summary>
    Dim HydColor As Object
    Dim BackColor1 As Object
    Dim MX1 As Single
    Dim MY1 As Single
    Dim EXPFILN As String
    Dim ExtX1 As Single, ExtX2 As Single, ExtY1 As Single, ExtY2 As Single

    'VARIABLES FOR HYDROGRAPH COPY
    Dim HYDIDCOPY As String
    Dim ARCOPY As Single
    Dim BSCOPY As Single
    Dim CNCOPY As Single
    Dim HYLCOPY As Single
    Dim DISTCOPY As Enums.EnumDIST
    Dim DURCOPY As Short
    Dim STDURCOPY As Single
    Dim SHFCOPY As Single
    Dim TCCOPY As Single
    Dim TcMethodCOPY As Enums.EnumTcMethod
    ''' <summary>
    ''' Arrays declared without bounds stay Nothing until they are assigned or ReDim'd, so indexing
    ''' them before that throws.
    ''' </summary>
    Dim SHEETNVCOPY() As Single
    Dim SHEETFLCOPY() As Single
    Dim SHEETPRECIPCOPY() As Single
    Dim SHEETSLOPECOPY() As Single
    Dim SHALLOWFLCOPY() As Single
    Dim SHALLOWSLOPECOPY() As Single
    Dim SHALLOWVELCOPY() As String
    Dim CHANNELAREACOPY() As Single
    Dim CHANNELWPCOPY() As Single
    Dim CHANNELSLOPECOPY() As Single
    Dim CHANNELNVCOPY() As Single
    Dim CHANNELFLCOPY() As Single
    Dim TOTPCOPY() As Single
    Dim LAGCOPY As Single
    Dim RLFCOPY As Single
    Dim ALFCOPY As Single
    Dim MRQtCOPY() As Single
    Dim MRSDFCOPY() As Single
    Dim MRStorCOPY() As Single
    Dim OGRCOPY As Enums.EnumOGR
    Dim QPKCOPY() As Single
    Dim TPKCOPY() As Short
    Dim VOLCOPY() As Single
    Dim CenterOfMassCOPY() As Single
    Dim CenterOfMassCOPY1() As Single
    Dim ACOPY As Short
    Dim BCOPY As Short
    Dim RNCOPY As Short
    Dim PondConnectCOPY As Boolean
    Dim InterRNCOPY As Short
    ''' <summary>
    ''' Both are two-dimensional and, like the other unbounded arrays here, are Nothing until
    ''' allocated.
    ''' </summary>
    Dim CutInH(,) As Single, CutIEvT(,) As Single
    Dim InMELCOPY() As Single
    Dim InMSTORCOPY() As Single
    Dim InQPKCOPY() As Single
    'VARIABLES FOR REACH COPY
    Dim MELCOPY() As Single
    Dim MAXRCOPY() As Single
    Dim MSTORCOPY() As Single
    Dim RCFCOPY() As Single
    Dim AVEVELCOPY() As Single
    Dim CVCOPY As Single
    Dim CLCOPY As Single
    Dim REACHTYPECOPY As Enums.EnumREACHTYPE
    Dim REACHXCOPY As Single
    Dim REACHMCOPY As Single
    'VARIABLES FOR COMBINE COPY
    Dim STARTELEVCOPY As Short
    Dim COMBOCOPY() As Boolean
    Dim INTENSCOPY() As Single
    'POND VARIABLES
    Dim CompACopy() As Single
    Dim CompCNCopy() As Single

    Dim ImLoading As Boolean

    ''' <summary>
    ''' Shared, so every instance of the control uses this one printer object; it is Nothing until
    ''' assigned.
    ''' </summary>
    Private Shared GraphPrinter As Printer
#End Region
#Region "OPEN&SAVEDIALOGBOXVARIABLES"
    '*******************************************************************************
    'THE FOLLOWING VARIABLES ARE USED IN OPENING, NAMING, SAVING THE GPW EVENT FILE
    '
    '
#End Region
#Region "Frequency &Image Arrays"

#End Region

#Region "FileSaveOpenParameters"
    '*********************************************************************************
    Private Const OFN_READONLY As Integer = &H1
    Private Const OFN_OVERWRITEPROMPT As Integer = &H2
    Private Const OFN_HIDEREADONLY As Integer = &H4
    Private Const OFN_NOCHANGEDIR As Integer = &H8
    Private Const OFN_SHOWHELP As Integer = &H10
    Private Const OFN_NOVALIDATE As Integer = &H100
    Private Const OFN_ALLOWMULTISELECT As Integer = &H200
    Private Const OFN_EXTENTIONDIFFERENT As Integer = &H400
    Private Const OFN_PATHMUSTEXIST As Integer = &H800
    Private Const OFN_FILEMUSTEXIST As Integer = &H1000
    Private Const OFN_CREATEPROMPT As Integer = &H2000
    Private Const OFN_SHAREAWARE As Integer = &H4000
    Private Const OFN_NOREADONLYRETURN As Integer = &H8000
    ''' <summary>
    ''' Colour-dialog flags, also single bits that can be combined with Or.
    ''' </summary>
    Private Const CC_RGBINIT As Integer = &H1
    Private Const CC_FULLOPEN As Integer = &H2
    Private Const CC_PREVENTFULLOPEN As Integer = &H4
    Private Const CC_SHOWHELP As Integer = &H8
#End Region
#Region "Hyd Variables"
    Dim DispT As Single
    Dim DispL As Single
    Dim DispH As Single
    Dim DispW As Single
    Dim ShowHydNumbers As Boolean
    Dim ShowHydDescr As Boolean
    Dim ShowArrow As Boolean
#End Region
#Region "Click DoubleClick"
#End Region

#Region "Internet Explorer"
    ' Declares for Call to IE
    Private Const INTERNET_AUTODIAL_FORCE_ONLINE As Short = 1
    Private Const INTERNET_AUTODIAL_FORCE_UNATTENDED As Short = 2
    ''' <summary>
    ''' Meant as nShowCmd for ShellExecute, and SPI_GETWORKAREA as uAction for SystemParametersInfo.
    ''' </summary>
    Private Const SW_SHOWNORMAL As Short = 1
    Private Const SPI_GETWORKAREA As Short = 48
    ' The common controls of Windows Forms, in managed code (comctl32 is not there under Mono).
    Private Function InitCommonControls() As Integer
        ' Visual styles apply only to controls whose handles are created after this call, so it
        ' must run early.
        Application.EnableVisualStyles()
        ' Always returns 1, so a caller that checks for nonzero always sees success.
        Return 1
    End Function
    Private Function GetDoubleClickTime() As Integer 'gets doubleclick time
        ' The value is in milliseconds and is read on every call, so a change to the user's
        ' setting takes effect without a restart.
        Return SystemInformation.DoubleClickTime
    End Function
    ''' <summary>
    ''' Returns nonzero on success and zero on failure; dwReserved must be 0.
    ''' </summary>
    ' Dialling up is the system's job; the connection is taken as there.
    Private Function InternetAutodial(ByVal dwFlags As Integer, ByVal dwReserved As Integer) As Integer
        ' Both arguments are ignored and no connection is attempted; the constant 1 meets the
        ' nonzero-on-success contract in the summary.
        Return 1
    End Function
    ''' <summary>
    ''' Unlike InternetAutodial, this is a real wininet.dll entry point; a Declare binds only on
    ''' first call, so a missing library fails only then.
    ''' </summary>
    Private Declare Function InternetAutodialHangup Lib "wininet.dll" (ByVal dwReserved As Integer) As Integer
    ''' <summary>
    ''' The ANSI alias means the string arguments are marshalled as ANSI, and the window handle is
    ''' passed as a 32-bit Integer.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' lpvParam is passed ByRef so the API can write into the caller's RECT; with uAction set to
    ''' SPI_GETWORKAREA, it fills in the desktop work-area bounds.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoA" (ByVal uAction As Integer, ByVal uParam As Integer, ByRef lpvParam As RECT, ByVal fuWinIni As Integer) As Integer
#End Region
End Class
