' Drives the hydrograph plot window's menus and buttons: each handler changes shared state, then
' redraws through PlotHyd or Hyetograph. That state is the form's GraphType, TimeUnit, XMINMOD,
' MaxXPoints and XScaleAdjusting, plus the MAINMOD1 module fields for frequency index, units,
' volume and required-storage display. GraphType picks the redraw: 0 and 1 go to PlotHyd and 2
' goes to Hyetograph. Load sizes and centres the form, sets the check marks and unit factors, then
' runs HYDPLOT_Activated. The print, CSV and plot-export commands all read the same state.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Math
Imports C1.Win.c1FlexGrid
Imports System.Drawing.Printing

Partial Friend Class HYDPLOT
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
#End Region
#Region "Upgrade Support "
#End Region

    ''' <summary>
    ''' Setting Width and Height in Load raises Resize, so resizes are ignored while ImLoading is
    ''' set; afterwards every resize goes through HYDPLOT_Activated, the routine Load also ends
    ''' with.
    ''' </summary>
    Private Sub HYDPLOT_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        If ImLoading = True Then Exit Sub
        HYDPLOT_Activated()
    End Sub
    Private Sub HYDPLOT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ImLoading = True

        ' The form starts at 800 by 600. If that is taller than the working area, it is cut to the
        ' working-area height and pinned to the top; otherwise it is centred on both axes.
        Me.Width = 800
        Me.Height = 600

        If Me.Height > System.Windows.Forms.SystemInformation.WorkingArea.Height Then
            Me.Height = System.Windows.Forms.SystemInformation.WorkingArea.Height
            Me.Top = System.Windows.Forms.SystemInformation.WorkingArea.Top
            ' With BoundsSpecified.Location only X and Y are applied, so the zero width and height
            ' are ignored and the form keeps its clipped size.
            Me.SetBounds((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2, 0, 0, 0, BoundsSpecified.Location)
        Else
            Me.SetBounds((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2, (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        End If

        ' Cleared before the unit setters below, because they redraw and the redraw must not be
        ' blocked by the loading flag.
        ImLoading = False

        MNUOptionsVol.Checked = False
        MNUOptionsReqStor.Checked = True 'TRUE MEANS SHOW OFF

        If UnitConvertersManager.IsSI Then
            SetUnit2Metric()
        Else
            SetUnit2English()
        End If

        HYDPLOT_Activated()
    End Sub
    Private Sub HYDPLOT_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Any close without an OK dialog result runs the Exit button's handler, so closing the
        ' window does the same work as pressing Exit.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            EXITBUT_ClickEvent(EXITBUT, New System.EventArgs())
        End If
    End Sub
    Private Sub ContextMenuStrip1_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles ContextMenuStrip1.Closed
        ' A ToolStripItem belongs to only one strip, so adding the items back to MNUExport takes
        ' them out of the context menu. The array snapshot is needed because that move changes the
        ' collection being copied.
        Dim ray(ContextMenuStrip1.Items.Count - 1) As ToolStripItem
        Call ContextMenuStrip1.Items.CopyTo(ray, 0)
        MNUExport.DropDownItems.Clear()
        MNUExport.DropDownItems.AddRange(ray)
    End Sub
    Private Sub FillContextMenuStrip1()
        ' Moves the export submenu items into the context menu; ContextMenuStrip1_Closed moves
        ' them back, so the two must run in pairs or the items stay in the popup.
        Dim ray(MNUExport.DropDownItems.Count - 1) As ToolStripItem
        Call MNUExport.DropDownItems.CopyTo(ray, 0)
        ContextMenuStrip1.Items.Clear()
        ContextMenuStrip1.Items.AddRange(ray)
    End Sub
#Region "Event Definitions"
    Private Sub Frequency_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Frequency_7.CheckedChanged, _Frequency_6.CheckedChanged, _Frequency_5.CheckedChanged, _Frequency_4.CheckedChanged, _Frequency_3.CheckedChanged, _Frequency_2.CheckedChanged, _Frequency_1.CheckedChanged, _Frequency_0.CheckedChanged
        ' CheckedChanged fires for both the button turning off and the one turning on; only the
        ' newly checked button is acted on.
        If eventSender.Checked Then
            ' Frequency control indices start at 0 while FIndex starts at 1, hence Index + 1; for
            ' example _Frequency_2 gives FIndex 3.
            Dim Index As Short = Frequency.IndexOf(eventSender)
            Select Case GraphType
                Case 0
                    MAINMOD1.FIndex = Index + 1
                    ' On the hydrograph view a new frequency resets the left offset. It keeps a
                    ' user-widened right extent only while XScaleAdjusting is set by the X-scale
                    ' buttons.
                    XMINMOD = 0
                    If XScaleAdjusting = True Then
                        'DON'T RESET IT
                    Else
                        MaxXPoints = 0
                    End If
                    PlotHyd()
                Case 1
                    MAINMOD1.FIndex = Index + 1
                    PlotHyd()
                Case 2
                    MAINMOD1.FIndex = Index + 1
                    Hyetograph()
            End Select
        End If
    End Sub
    Public Sub MNUExfilOn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUExfilOn.Click
        If MNUExfilOn.Checked = False Then
            MNUExfilOn.Checked = True
        Else
            MNUExfilOn.Checked = False
        End If
        PlotHyd()
    End Sub
    Public Sub MNUExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUExit.Click
        EXITBUT_ClickEvent(EXITBUT, New System.EventArgs())
    End Sub
    Public Sub MNUExportCSV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUExportCSV.Click

        ' An FIndex above IDF is pulled back to 2 before it is used to look up RetPd for the file
        ' name.
        If MAINMOD1.FIndex > MAINMOD1.IDF Then MAINMOD1.FIndex = 2

        ' Default file name: the OGR enum text for the current hydrograph, then the return period
        ' as a whole number, then the year suffix resource.
        EXPFILN = EnumFuncs.EnumToString(GetType(Enums.EnumOGR), MAINMOD1.OGR(MAINMOD1.HN), True) & MAINMOD1.HHVB6.Format(PONDCALC.RetPd(MAINMOD1.FIndex), "0") & My.Resources.Resources.HydroApp_yr


        CMDialog1Save.FileName = EXPFILN

        ' From here on any runtime error falls through to the next statement instead of stopping
        ' the export.
        On Error Resume Next
        CMDialog1Save.Title = String.Empty
        CMDialog1Save.Filter = My.Resources.Resources.HydroApp__csv_Files____csv
        CMDialog1Save.FilterIndex = 1
        CMDialog1Save.DefaultExt = "csv"

        If CMDialog1Save.ShowDialog = DialogResult.OK Then
        Else
            Exit Sub
        End If

        Me.Refresh()

        If Err.Number = 32755 Then Exit Sub  'IF USER CANCELS THEN EXIT SUBROUTINE

        ' An empty file name after OK also skips the export, so ExportHyd only runs with the
        ' chosen path in EXPFILN.
        If CMDialog1Save.FileName = String.Empty Then Exit Sub

        EXPFILN = CMDialog1Save.FileName
        ExportHyd()
        Exit Sub

1001:
        On Error GoTo 0

    End Sub
    Public Sub MNUExportPlot_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUExportPlot.Click
        EXPORTPlot()
    End Sub
    Public Sub MNUGraphCum_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUGraphCum.Click
        Application.DoEvents()
        ' GSTYLE 1 draws the hyetograph in its cumulative style and GSTYLE 0 (see
        ' MNUGraphIncr_Click) in its incremental style.
        GraphType = 2
        MAINMOD1.GSTYLE = 1
        Call Hyetograph()
    End Sub
    Public Sub MNUGraphElvsT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUGraphElvsT.Click
        GraphType = 1
        ' When AllCheck is checked, this only clears it and does not call PlotHyd here; a direct
        ' redraw happens only when the box was already clear.
        If AllCheck.CheckState = CheckState.Checked Then
            AllCheck.CheckState = CheckState.Unchecked
        Else
            PlotHyd()
        End If
    End Sub
    Public Sub MNUGraphHydro_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUGraphHydro.Click
        GraphType = 0
        PlotHyd()
    End Sub
    Public Sub MNUGraphIncr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUGraphIncr.Click
        Application.DoEvents()
        GraphType = 2
        MAINMOD1.GSTYLE = 0
        Call Hyetograph()
    End Sub
    Public Sub MNUOptionsDetentionTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUOptionsDetentionTime.Click
        If MNUOptionsDetentionTime.Checked = False Then
            MNUOptionsDetentionTime.Checked = True
        Else
            MNUOptionsDetentionTime.Checked = False
        End If
        PlotHyd()
    End Sub
    Public Sub MNUOptionsReqStor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUOptionsReqStor.Click
        If MNUOptionsReqStor.Checked = False Then
            MNUOptionsReqStor.Checked = True 'TRUE MEANS SHOW OFF
            MAINMOD1.ReqStorOn = True
        Else
            MNUOptionsReqStor.Checked = False 'FALSE MEANS DON'T SHOW
            MAINMOD1.ReqStorOn = False
        End If
        PlotHyd()
    End Sub
    Public Sub MNUOptionsTimeHrs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUOptionsTimeHrs.Click
        ' TimeUnit 60 is always paired with UnitHr True and TimeUnit 1 with UnitHr False;
        ' TimeUnitBut_ClickEvent keeps the same pairing and the same check marks.
        TimeUnit = 60
        MAINMOD1.UnitHr = True
        Me.MNUOptionsTimeHrs.Checked = True
        Me.MNUOptionsTimeMin.Checked = False
        Select Case GraphType
            Case 0 To 1
                PlotHyd()
            Case Else
                Hyetograph()
        End Select
    End Sub
    Public Sub MNUOptionsTimeMin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUOptionsTimeMin.Click
        TimeUnit = 1
        MAINMOD1.UnitHr = False
        Me.MNUOptionsTimeHrs.Checked = False
        Me.MNUOptionsTimeMin.Checked = True
        Select Case GraphType
            Case 0 To 1
                PlotHyd()
            Case Else
                Hyetograph()
        End Select
    End Sub

    Public Sub SetUnit2English()
        ' English units use factors of 1, so plotted values are the stored values. Only the volume
        ' label and SFPAC depend on AcreFeet.
        MAINMOD1.MetricPlot = 0
        MAINMOD1.SIQFactor = 1
        MAINMOD1.SIElevFactor = 1
        MAINMOD1.SIPrecipFactor = 1
        MAINMOD1.SIAcreFactor = 1
        MAINMOD1.UnitFormat = "0.00"

        'Define All Unit Variables

        MAINMOD1.UnitFeet = My.Resources.Resources.HydroApp_ft
        MAINMOD1.UnitIn = My.Resources.Resources.HydroApp_in
        MAINMOD1.UnitArea = My.Resources.Resources.HydroApp_sqft
        MAINMOD1.UnitAcre = My.Resources.Resources.HydroApp_ac
        MAINMOD1.UnitQ = My.Resources.Resources.HydroApp_cfs
        MAINMOD1.UnitVel = My.Resources.Resources.HydroApp_ft_s
        If MAINMOD1.AcreFeet = True Then
            MAINMOD1.UnitVol = My.Resources.Resources.HydroApp_acft
            ' 43560 is the number of square feet in an acre, so a volume held in cubic feet
            ' divided by SFPAC gives acre-feet; with cubic feet chosen the divisor is 1.
            MAINMOD1.SFPAC = 43560
        Else
            MAINMOD1.UnitVol = My.Resources.Resources.HydroApp_cuft
            MAINMOD1.SFPAC = 1
        End If

        Select Case GraphType
            Case 0 To 1
                PlotHyd()
            Case Else
                Hyetograph()
        End Select
    End Sub
    Public Sub SetUnit2Metric()
        MAINMOD1.MetricPlot = 1
        ' Metric factors: 28.317 litres per cubic foot over 1000 gives cubic metres per second
        ' from cfs; 0.3048 m per foot; 25.4 mm per inch; 0.40468565 hectares per acre. SFPAC stays
        ' 1 because there is no acre-feet option in metric.
        MAINMOD1.SIQFactor = CSng(28.317 / 1000)
        MAINMOD1.SIElevFactor = 0.3048!
        MAINMOD1.SIPrecipFactor = 25.4
        MAINMOD1.SIAcreFactor = 0.40468565!
        MAINMOD1.SFPAC = 1
        ' Metric values are shown to three decimals instead of two because the converted numbers
        ' are smaller.
        MAINMOD1.UnitFormat = "0.000"

        'Define All Unit Variables
        MAINMOD1.UnitFeet = My.Resources.Resources.HydroApp_m
        MAINMOD1.UnitIn = My.Resources.Resources.HydroApp_mm
        MAINMOD1.UnitArea = My.Resources.Resources.HydroApp_sqm
        MAINMOD1.UnitAcre = My.Resources.Resources.HydroApp_hectare
        MAINMOD1.UnitQ = My.Resources.Resources.HydroApp_cms
        MAINMOD1.UnitVol = My.Resources.Resources.HydroApp_cum
        MAINMOD1.UnitVel = My.Resources.Resources.HydroApp_m_s

        Select Case GraphType
            Case 0 To 1
                PlotHyd()
            Case Else
                Call Hyetograph()
        End Select
    End Sub
    Public Sub MNUOptionsUpper_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUOptionsUpper.Click
        If MNUOptionsUpper.Checked = False Then
            MNUOptionsUpper.Checked = True
        Else
            MNUOptionsUpper.Checked = False
        End If
        PlotHyd()
    End Sub
    Public Sub MNUOptionsVol_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUOptionsVol.Click

        Dim X As Boolean

        X = True

        ' X is always True, so the second case matches when VolumeOn is True; the net effect is a
        ' toggle of VolumeOn kept in step with the menu check mark.
        Select Case MAINMOD1.VolumeOn
            Case False
                MAINMOD1.VolumeOn = True
                MNUOptionsVol.Checked = True
            Case X
                MAINMOD1.VolumeOn = False
                MNUOptionsVol.Checked = False
        End Select
        PlotHyd()
    End Sub
    Public Sub MNUPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUPrint.Click
        PRINTBUT_ClickEvent(PRINTBUT, New System.EventArgs())
    End Sub
    Private Sub PRINTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PRINTBUT.Click

        ' ImPrinting is set before the printer dialog and is not cleared anywhere in this handler.
        ImPrinting = True

        On Error GoTo Cancel
        PrinterSelect.SetDefaultPrinter(PrinterSelect.ShowPrinter(Me, 0))

        ' A cancelled printer choice clears PrintCancel so the next print starts fresh, then jumps
        ' to Cancel to restore the cursor without printing.
        If PrinterSelect.PrintCancel = True Then PrinterSelect.PrintCancel = False : GoTo Cancel
        On Error GoTo 0

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        MAINMOD1.Preview = False


        ' Printing uses mainmen1.Printer at scale 1.0 with a 3.0 line width, and GetLineWidths
        ' runs after the width is set.
        MAINMOD1.OPr = mainmen1.Printer
        MAINMOD1.FontScale = 1.0
        MAINMOD1.PLineWidth = 3.0
        GetLineWidths()

        ' Same FIndex clamp as the CSV export, so the summary and the plot print the same
        ' frequency.
        If MAINMOD1.FIndex > MAINMOD1.IDF Then MAINMOD1.FIndex = 2

        ' The summary is written before the graph, and both go to the same document, which EndDoc
        ' then closes.
        PRINTSUMMARYSUB(HX, GraphType, MAINMOD1.FIndex)

        Select Case GraphType
            Case 0 To 1
                PrintPlot.PrintHyd(HX, GraphType, MAINMOD1.VolumeOn, XMINMOD, MaxXPoints, TimeUnit, SCX, MAINMOD1.ReqStorOn, MAINMOD1.FIndex)
            Case 2
                PrintPlot.PrintHyetograph(HX, MAINMOD1.GSTYLE, MAINMOD1.VolumeOn, XMINMOD, MaxXPoints, TimeUnit, SCX, MAINMOD1.FIndex)
        End Select

        On Error GoTo Cancel  'IN CASE USER SELECTS TO NOT PRINT STARTS
        'FROM PRINTER

        mainmen1.Printer.EndDoc()

        Me.Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0

        ' For a preview the completion message is skipped, because nothing went to a printer.
        If mainmen1.Printer.PrintAction = System.Drawing.Printing.PrintAction.PrintToPreview Then Exit Sub

        MAINMOD1.Msg = My.Resources.Resources.HydroApp_Printing_complete_
        MsgBox(MAINMOD1.Msg, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.Resources.HydroApp_Hydraflow_Hydrographs_Extension)

        Exit Sub
Cancel:
        On Error GoTo 0
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub
    Private Sub QVSTBUT_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles QVSTBUT.MouseDown
        ' The three view buttons act as one group: pressing one clears the other two, resets the
        ' right extent and shows the rain-style button only for the hyetograph.
        RAIN.Checked = False
        ELVSTBUT.Checked = False
        MaxXPoints = 0
        GraphType = 0
        RainStyleBut.Visible = False
        PlotHyd()
    End Sub
    Private Sub RAIN_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles RAIN.MouseDown
        Application.DoEvents()
        QVSTBUT.Checked = False
        ELVSTBUT.Checked = False
        MaxXPoints = 0
        GraphType = 2
        RainStyleBut.Visible = True

        Call Hyetograph()
    End Sub
    Private Sub RainStyleBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RainStyleBut.Click
        ' Any GSTYLE other than 1 becomes 1, so an unexpected value settles into the two-state
        ' toggle.
        Select Case MAINMOD1.GSTYLE
            Case 1
                MAINMOD1.GSTYLE = 0
            Case Else
                MAINMOD1.GSTYLE = 1
        End Select
        Call Hyetograph()
    End Sub
    Private Sub ResetBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ResetBut.Click
        ' Reset puts both axis offsets back to zero and clears XScaleAdjusting, so the next
        ' frequency change on the hydrograph view also resets MaxXPoints.
        XMINMOD = 0
        MaxXPoints = 0
        XScaleAdjusting = False
        Select Case GraphType
            Case 0 To 1
                PlotHyd()
            Case Else
                Hyetograph()
        End Select
    End Sub
    Private Sub TimeUnitBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimeUnitBut.Click
        If TimeUnit = 60 Then
            TimeUnit = 1
            MAINMOD1.UnitHr = False
            Me.MNUOptionsTimeHrs.Checked = False
            Me.MNUOptionsTimeMin.Checked = True
            Select Case GraphType
                Case 0 To 1
                    PlotHyd()
                Case Else
                    Hyetograph()
            End Select
        Else
            TimeUnit = 60
            MAINMOD1.UnitHr = True
            Me.MNUOptionsTimeHrs.Checked = True
            Me.MNUOptionsTimeMin.Checked = False
            Select Case GraphType
                Case 0 To 1
                    PlotHyd()
                Case Else
                    Hyetograph()
            End Select
        End If
    End Sub
    Private Sub XMAXDNBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles XMAXDNBUT.Click
        ' Refused when LIMIT is 2 or less, or when one step would bring the maximum to the minimum
        ' or below; for example XMAXV 10, SCX 2 and XMINV 8 gives 8 <= 8, so it beeps.
        If LIMIT <= 2 Or XMAXV - SCX <= XMINV Then
            Beep()
            Exit Sub
        End If
        ' MaxXPoints holds the change to the right extent in axis units, one SCX step per press;
        ' it can go negative to shrink the axis.
        MaxXPoints = MaxXPoints - SCX
        XScaleAdjusting = True
        Select Case GraphType
            Case 0 To 1
                PlotHyd()
            Case Else
                Hyetograph()
        End Select
    End Sub
    Private Sub XMAXUPBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles XMAXUPBUT.Click
        Dim XPOS As Short
        ' Assigning to a Short rounds the quotient; for example NPoints 50, SCX 10 and DUR 5 give
        ' XPOS 52. Widening is allowed only while XPOS stays below PN.
        XPOS = NPoints + SCX / MAINMOD1.DUR(MAINMOD1.HN)
        Select Case GraphType
            Case 0 To 1
                ' Fix(v * 100) * 0.01 cuts the value at NPoints to two decimals, so 0.004 counts
                ' as 0 and blocks widening. Or does not short-circuit, so both conditions are
                ' always evaluated.
                If XPOS >= MAINMOD1.PN Or Fix(MAINMOD1.H(NPoints, MAINMOD1.HN, MAINMOD1.FIndex) * 100) * 0.01 <= 0 Then
                    Beep()
                    Exit Sub
                End If
                MaxXPoints = MaxXPoints + SCX
                XScaleAdjusting = True
            Case Else
                ' For the hyetograph the check uses PR at XPOS with three decimals, so 0.0004
                ' counts as 0 and blocks widening.
                If XPOS >= MAINMOD1.PN Or Fix(MAINMOD1.PR(XPOS, MAINMOD1.FIndex) * 1000) * 0.001 <= 0 Then
                    Beep()
                    Exit Sub
                End If
                MaxXPoints = MaxXPoints + SCX
                XScaleAdjusting = True
        End Select
        Select Case GraphType
            Case 0 To 1
                PlotHyd()
            Case Else
                Hyetograph()
        End Select
    End Sub
    Private Sub XMINDNBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles XMINDNBUT.Click
        ' XScaleAdjusting is set even when the step is refused, and the offset is clamped back to
        ' 0 without a redraw.
        XMINMOD = XMINMOD - 1
        XScaleAdjusting = True
        If XMINMOD < 0 Then
            Beep()
            XMINMOD = 0
        Else
            Select Case GraphType
                Case 0 To 1
                    PlotHyd()
                Case Else
                    Hyetograph()
            End Select
        End If
    End Sub
    Private Sub XMINUPBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles XMINUPBUT.Click
        XMINMOD = XMINMOD + 1
        XScaleAdjusting = True
        ' The left offset is in SCX steps; with SCX 2 and XMAXV 10, moving to 5 gives 10 >= 10, so
        ' it beeps and returns to 4, keeping the left edge below the right.
        If XMINMOD * SCX >= XMAXV Then
            Beep()
            XMINMOD = XMINMOD - 1
        Else
            Select Case GraphType
                Case 0 To 1
                    PlotHyd()
                Case Else
                    Hyetograph()
            End Select
        End If
    End Sub
#End Region
End Class
