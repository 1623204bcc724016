Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' MainMenu members that its other pieces call: the control arrays, the task numbers, the inlet grid, the weir
''' report, the inlet and weir performance curves, the unit switch and the reload of a project changed on disk.
''' </summary>
Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

    ' The task numbers held in Task, as ExpressEnums.EnumTask gives them.
    Private Const TskCULV As Short = ExpressEnums.EnumTask.MainMenu_Culverts
    Private Const TskCHAN As Short = ExpressEnums.EnumTask.MainMenu_Channels
    Private Const TskINLT As Short = ExpressEnums.EnumTask.MainMenu_Inlets
    Private Const TskHYDR As Short = ExpressEnums.EnumTask.MainMenu_Hydrology
    Private Const TskWEIR As Short = ExpressEnums.EnumTask.MainMenu_Weirs

    ''' <summary>
    ''' Fills the VB6 control arrays: the task buttons (0 to 4, and the panel that holds them at 5), the section
    ''' buttons 0 to 20 and the tool buttons. The first task is the one shown.
    ''' </summary>
    Private Sub InitializeScreen()
        TaskBut(0) = TaskBut0
        TaskBut(1) = TaskBut1
        TaskBut(2) = TaskBut2
        TaskBut(3) = TaskBut3
        TaskBut(4) = TaskBut4
        TaskBut(5) = TaskBut5
        SectionBut(0) = RadioButton0 : SectionBut(1) = RadioButton1 : SectionBut(2) = RadioButton2
        SectionBut(3) = RadioButton3 : SectionBut(4) = RadioButton4 : SectionBut(5) = RadioButton5
        SectionBut(6) = RadioButton6 : SectionBut(7) = RadioButton7 : SectionBut(8) = RadioButton8
        SectionBut(9) = RadioButton9 : SectionBut(10) = RadioButton10 : SectionBut(11) = RadioButton11
        SectionBut(12) = RadioButton12 : SectionBut(13) = RadioButton13 : SectionBut(14) = RadioButton14
        SectionBut(15) = RadioButton15 : SectionBut(16) = RadioButton16 : SectionBut(17) = RadioButton17
        SectionBut(18) = RadioButton18 : SectionBut(19) = RadioButton19 : SectionBut(20) = RadioButton20
        BUTTON(0) = Button1
        BUTTON(1) = Button2
        BUTTON(2) = Button3
        BUTTON(3) = Button4
        BUTTON(4) = Button5
        BUTTON(5) = ButtonUnits
        ' Row height of the input and result grids and height of the drawing area, in twips.
        GridRowHt = 300
        ' The last index of the help pictures, which the plots hide before they draw.
        PicIndex = Pic2.UBound()
        ' The drawing colours, as the inlet plot sets them, so the other plots have them from the start.
        Concrete = RGB(244, 244, 244) : GutterColor = RGB(100, 100, 100) : WaterFill = RGB(146, 219, 255) : WaterColor = RGB(49, 106, 197) : InletColor = RGB(50, 50, 50)
        ' Pic1Ht is 55 percent of the working-area height, held in twips, and PlotInlet converts
        ' it back to pixels when it sizes Pic1.
        Pic1Ht = CSng(VB6.PixelsToTwipsY(Screen.PrimaryScreen.WorkingArea.Height) * 0.55)
        ' An existing Task is kept, so a second call does not move the user off the current task.
        ' Only an empty Task falls back to culverts on tab 0.
        If String.IsNullOrEmpty(Task) Then
            Task = CStr(TskCULV)
            PreTabIndex = 0
        End If
    End Sub

    ''' <summary>Scale units of a pixel offset: pixel 0 to max spans the scale range.</summary>
    Private Function ToPixelsUserX(ByVal pixel As Single, ByVal minPixel As Single, ByVal maxPixel As Single, ByVal range As Single) As Single
        ' A zero pixel span returns 0 rather than dividing by zero. Example: pixel 150, min 100,
        ' max 300, range 40 gives 50 / 200 * 40 = 10.
        If maxPixel = minPixel Then Return 0
        Return (pixel - minPixel) / (maxPixel - minPixel) * range
    End Function

    ''' <summary>
    ''' The formula is the same as in ToPixelsUserX with no flip of direction, so larger pixel
    ''' offsets give larger scale values.
    ''' </summary>
    Private Function ToPixelsUserY(ByVal pixel As Single, ByVal minPixel As Single, ByVal maxPixel As Single, ByVal range As Single) As Single
        If maxPixel = minPixel Then Return 0
        Return (pixel - minPixel) / (maxPixel - minPixel) * range
    End Function

#Region "Project file changed on disk"
    ''' <summary>The watcher's Changed handler: marks the open project as changed; Timer1 asks to reload it.</summary>
    Public Shared Sub OnEXPFileChanged(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs)
        ' This handler only sets the flag. The question and the reload happen in Timer1_Tick.
        EXPFileChanged = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer polls the flag, so most ticks leave here at once.
        If Not EXPFileChanged Then Exit Sub
        ' The flag is cleared and the timer stopped before the modal box opens. A change raised
        ' while the box is open sets the flag again, and a later tick asks about it.
        EXPFileChanged = False
        Timer1.Enabled = False
        If MsgBox(My.Resources.The_project_you_are_editing_has_been_changed_on_disk__Would_you_like_to_reload_this_project_,
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.File_Changed) = MsgBoxResult.Yes Then
            ' After the reload, activation is run again so the screen is rebuilt from the reloaded
            ' data.
            FileModule.OpenFile()
            MainMenu_Activated(Me, New System.EventArgs())
        End If
        ' The timer resumes only while the watcher raises events. With watching off, it stays
        ' stopped.
        Timer1.Enabled = FileSystemWatcher1.EnableRaisingEvents
    End Sub
#End Region

#Region "Tool buttons and menus with no handler"
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' The point is in Button4's own coordinates, so the menu drops down from its bottom-left
        ' corner.
        ContextMenuPrint.Show(Button4, New Point(0, Button4.Height))
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Button5 and the Help Contents item both open the manual through the same handler.
        MNUMANUAL_Click(sender, e)
    End Sub

    Private Sub MNUHELPContents_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MNUHELPContents.Click
        MNUMANUAL_Click(sender, e)
    End Sub

    Private Sub ButtonUnits_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonUnits.Click
        ' The units menu drops down under ButtonUnits, like the print menu.
        ContextMenuUnits.Show(ButtonUnits, New Point(0, ButtonUnits.Height))
    End Sub

    Private Sub SIToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SIToolStripMenuItem.Click
        ' SwitchUnits returns at once when the chosen system is already active, so picking the
        ' current one does nothing.
        SwitchUnits(True)
    End Sub

    Private Sub USCustomaryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles USCustomaryToolStripMenuItem.Click
        SwitchUnits(False)
    End Sub

    ''' <summary>
    ''' Switches the unit system. Values are held in US units (EngValue), so only the shown values change; the
    ''' screen of the current task is rebuilt in the new units.
    ''' </summary>
    Public Sub SwitchUnits(ByVal toSI As Boolean)
        ' No question is asked when the unit system already matches.
        If UnitConvertersManager.IsSI = toSI Then Exit Sub
        Dim question As String = If(toSI, My.Resources.mainmenu_Switch_to_SI_unit, My.Resources.mainmenu_Switch_to_US_Customary)
        ' Cancel, or closing the box, leaves the units as they were.
        If MsgBox(question, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, My.Resources.ExpressApp_Hydraflow_Express) <> MsgBoxResult.Ok Then Exit Sub
        ' IsSI changes before UpdateUnit runs, so UpdateUnit sees the new system. RunButClicked is
        ' then cleared before MainMenu_Activated rebuilds the screen.
        UnitConvertersManager.IsSI = toSI
        UpdateUnit()
        RunButClicked = False
        MainMenu_Activated(Me, New System.EventArgs())
    End Sub
#End Region

#Region "Inlet grid"
    ''' <summary>Shows the gutter depression W x (Sw - Sx), in inches, in row 11 of the inlet grid.</summary>
    Private Sub SetGutterDrepressionInGrid()
        ' Grid.Text writes to the current cell, so the cursor is moved to row 11, column 2, and
        ' the caller's cell is put back afterward.
        Dim saveRow As Integer = Grid.Row
        Dim saveCol As Integer = Grid.Col
        Grid.Row = 11
        Grid.Col = 2
        ' W times (Sw - Sx) is the depression in feet. InchPerFt and LengthIn2MM.Factor then turn
        ' it into the shown unit. Example: W 2, Sw 0.05, Sx 0.02 gives 0.06 before those factors.
        Grid.Text = VB6.Format(INGW(Sc).EngValue * (INSW(Sc) - INSX(Sc)) * InchPerFt * LengthIn2MM.Factor, UnitFormat)
        Grid.Row = saveRow
        Grid.Col = saveCol
    End Sub

    ''' <summary>
    ''' Lays out the inlet input grid: the rows that RunBut and the grid's edit handlers read, with the values of
    ''' inlet Sc.
    ''' </summary>
    Public Sub InletGridSet()
        ' Sc is clamped into 1 to Max before any per-inlet array is read.
        If Sc = 0 Then Sc = 1
        If Sc > Max Then Sc = Max
        ' Zero type, location and method values are replaced with defaults and stored back, so
        ' rows 1, 2 and 15 always have a set enum value to name.
        If InlType(Sc) = 0 Then InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Curb
        If INLSAG(Sc) = 0 Then INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade
        If InlMethod(Sc) = 0 Then InlMethod(Sc) = ExpressEnums.EnumInlMethod.ExpressApp_Known_Q
        ' Redraw stays off while the grid is rebuilt and is turned back on near the end.
        Grid.Redraw = RedrawSettings.flexRDNone
        Grid.Clear()
        Grid.FixedRows = 1
        Grid.FixedCols = 2
        Grid.Cols = 3
        ' Merging column 0 lets the repeated section names (Inlet in rows 1 to 11, Gutter in 12 to
        ' 14, Calcs in 15 to 16) show as one cell each.
        Grid.MergeCol(0) = True
        ' The 17 rows are the header plus 16 data rows, and each data row is fixed to one meaning
        ' that other code reads by number.
        Grid.Rows = 17
        ' The header height is 4.4 percent of the control height times HMDFfactor. Data rows take
        ' GridRowHt times the same factor.
        Grid.RowHeight(0) = ((0.044 * VB6.PixelsToTwipsY(Me.Height)) * HMDFfactor)
        For RowNo As Short = 1 To (Grid.Rows - 1)
            Grid.RowHeight(RowNo) = (GridRowHt * HMDFfactor)
        Next RowNo
        Grid.Height = Grid.RowHeight(0) + (Grid.Rows - 1) * Grid.RowHeight(1) + 4
        ' The grid starts at the bottom edge of InlPanelGrid.
        Grid.Top = (VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(InlPanelGrid.Top) + VB6.PixelsToTwipsY(InlPanelGrid.Height)))

        Grid.Row = 0
        Dim heads() As String = {My.Resources.MainMenu_Section, My.Resources.MainMenu_Item, My.Resources.MainMenu_Input}
        Dim widths() As Single = {0.066, 0.11, 0.1}
        For c As Short = 0 To 2
            Grid.Col = c
            ' Item labels are right-aligned and the other columns are centred.
            Grid.ColAlignment(c) = If(c = 1, AlignmentSettings.flexAlignRightCenter, AlignmentSettings.flexAlignCenterCenter)
            Grid.FixedAlignment(c) = AlignmentSettings.flexAlignCenterCenter
            ' Only columns 0 and 1 are sized here, from fractions of the screen width. Column 2
            ' keeps its width.
            If c < 2 Then Grid.ColWidth(c) = (widths(c) * VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) * 0.06!)
            Grid.Text = heads(c)
            Grid.CellFontBold = True
            Grid.CellBackColor = ColorTranslator.FromOle(RGB(134, 142, 180))
            Grid.CellForeColor = Color.White
        Next c

        Grid.Col = 0
        For RowNo As Short = 1 To 11
            Grid.Row = RowNo
            Grid.Text = My.Resources.MainMenu_Inlet
        Next RowNo
        For RowNo As Short = 12 To 14
            Grid.Row = RowNo
            Grid.Text = My.Resources.ExpressApp_Gutter
        Next RowNo
        For RowNo As Short = 15 To 16
            Grid.Row = RowNo
            Grid.Text = My.Resources.MainMenu_Calcs
        Next RowNo

        ' Entry 0 is empty so each label index equals its row number. Row 16's label follows the
        ' method: maximum depth for Q vs Depth, Q otherwise.
        Dim labels() As String = {
            "",
            My.Resources.MainMenu_Inlet_Type___,
            My.Resources.MainMenu_Location___,
            String.Format(My.Resources.MainMenu_Length__L__0____, UnitFeet),
            String.Format(My.Resources.MainMenu_Throat_Ht__0____, UnitIn),
            String.Format(My.Resources.MainMenu_Open_Area__0____, UnitArea),
            String.Format(My.Resources.MainMenu_Grate_Width__0____, UnitFeet),
            String.Format(My.Resources.MainMenu_Grate_Length__0____, UnitFeet),
            String.Format(My.Resources.MainMenu_Local_Depression__0____, UnitIn),
            String.Format(My.Resources.MainMenu_Sw__0____, "ft/ft"),
            String.Format(My.Resources.MainMenu_Sx__0____, "ft/ft"),
            String.Format(My.Resources.MainMenu_Gutter_Depression__0____, UnitIn),
            String.Format(My.Resources.MainMenu_Gutter_Wid__0____, UnitFeet),
            My.Resources.MainMenu_Gutter_Slope____,
            My.Resources.MainMenu_n_value___,
            My.Resources.MainMenu_Compute_by___,
            If(InlMethod(Sc) = ExpressEnums.EnumInlMethod.ExpressApp_Q_vs_Depth,
               String.Format(My.Resources.MainMenu_Max_Depth__0____, UnitIn),
               String.Format(My.Resources.MainMenu_Q__0____, UnitQ))}
        Grid.Col = 1
        For RowNo As Short = 1 To 16
            Grid.Row = RowNo
            Grid.Text = labels(RowNo)
        Next RowNo

        ' Grate and drop grate inlets have no curb opening, so rows 3 and 4 show the
        ' unnecessary-input text instead of a length and throat height.
        Dim noCurb As Boolean = InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Grate Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Grate
        Grid.Col = 2
        Grid.Row = 1 : Grid.Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumInlType), InlType(Sc), True)
        Grid.Row = 2 : Grid.Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumINLSAG), INLSAG(Sc), True)
        Grid.Row = 3 : Grid.Text = If(noCurb, My.Resources.ExpressApp_Unnecessay_Input, VB6.Format(INL(Sc).Value, UnitFormat))
        Grid.Row = 4 : Grid.Text = If(noCurb, My.Resources.ExpressApp_Unnecessay_Input, VB6.Format(INTH(Sc).Value, UnitFormat))
        Grid.Row = 5 : Grid.Text = VB6.Format(GAREA(Sc).Value, UnitFormat)
        Grid.Row = 6 : Grid.Text = VB6.Format(GTW(Sc).Value, UnitFormat)
        Grid.Row = 7 : Grid.Text = VB6.Format(GTL(Sc).Value, UnitFormat)
        Grid.Row = 8 : Grid.Text = VB6.Format(DEPINL(Sc).Value, UnitFormat)
        ' Sw and Sx are shown as plain ft/ft ratios with three decimals, not through the unit
        ' format.
        Grid.Row = 9 : Grid.Text = VB6.Format(INSW(Sc), "0.000")
        Grid.Row = 10 : Grid.Text = VB6.Format(INSX(Sc), "0.000")
        ' Row 11 is derived, not typed in. Column 2 is set again afterward because the helper only
        ' restores the saved cell.
        SetGutterDrepressionInGrid()
        Grid.Col = 2
        Grid.Row = 12 : Grid.Text = VB6.Format(INGW(Sc).Value, UnitFormat)
        ' The gutter slope is stored as a ratio and shown as a percent. Example: 0.02 shows as 2.
        Grid.Row = 13 : Grid.Text = VB6.Format(INGS(Sc) * 100, UnitFormat)
        Grid.Row = 14 : Grid.Text = VB6.Format(GUTTERNV(Sc), "0.000")
        Grid.Row = 15 : Grid.Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumInlMethod), InlMethod(Sc), True)
        Grid.Row = 16
        ' Row 16's value matches its label: InlMaxD for Q vs Depth, InlQMIN otherwise.
        If InlMethod(Sc) = ExpressEnums.EnumInlMethod.ExpressApp_Q_vs_Depth Then
            Grid.Text = VB6.Format(InlMaxD(Sc).Value, UnitFormat)
        Else
            Grid.Text = VB6.Format(InlQMIN(Sc).Value, UnitFormat)
        End If
        Grid.Redraw = RedrawSettings.flexRDDirect
        ' The cursor lands on the location row, and during screen setup the tip text follows that
        ' row.
        Grid.Row = 2
        Grid.Col = 2
        If SettingUpScreen Then Tips.Text = GetTips(CShort(Grid.Row))
    End Sub
#End Region

#Region "Weir report"
    ''' <summary>The weir results table: depth, flow, area, velocity, top width and energy for each point.</summary>
    Public Sub WeirReport()
        GridCR.Redraw = False
        GridCR.Clear()
        GridCR.Cols = 6
        GridCR.FixedCols = 0
        ' The table has at least 10 rows, 2 headers plus 8, so short tables keep their size.
        ' Example: 5 points give 10 rows, 12 points give 14.
        If WeirNPoints < 8 Then
            GridCR.Rows = 10
        Else
            GridCR.Rows = WeirNPoints + 2
        End If
        GridCR.FixedRows = 2
        ' The grid takes 80 percent of the space between Pic1's bottom and the control's bottom.
        GridCR.Height = (Me.Bottom - Pic1.Bottom) * 0.8
        GridCR.Row = 0
        For J01 As Short = 0 To GridCR.Cols - 1
            GridCR.ColAlignment(J01) = AlignmentSettings.flexAlignCenterCenter
            GridCR.FixedAlignment(J01) = AlignmentSettings.flexAlignCenterCenter
            ' Each column gets Pic1's width over 6.5 (Cols plus 0.5), times 0.06.
            GridCR.ColWidth(J01) = VB6.PixelsToTwipsX(Pic1.Width) / (GridCR.Cols + 0.5) * 0.06F
        Next
        GridCR.MergeCells = MergeSettings.flexMergeFree
        GridCR.MergeRow(0) = False
        GridCR.MergeCol(0) = False
        GridCR.RowHeight(0) = GridRowHt * HMDFfactor

        Dim heads() As String = {My.Resources.MainMenu_Depth, My.Resources.MainMenu_Q, My.Resources.MainMenu_Area,
                                 My.Resources.MainMenu_Veloc, My.Resources.MainMenu_TopWidth, My.Resources.MainMenu_Energy}
        Dim units() As String = {UnitFeet, UnitQ, UnitArea, UnitVel, UnitFeet, UnitFeet}
        For J01 As Short = 0 To 5
            GridCR.Row = 0 : GridCR.Col = J01 : GridCR.Text = heads(J01)
            GridCR.Row = 1 : GridCR.Col = J01 : GridCR.Text = units(J01)
        Next
        GridCR.RowHeight(1) = GridRowHt * HMDFfactor

        GridCR.Row = 1
        ' Row heights are set by point index. GridCR.Row advances only for points with a positive
        ' Q, so kept points fill the rows with no gaps.
        For I01 As Short = 1 To WeirNPoints
            If I01 + 1 < GridCR.Rows Then GridCR.RowHeight(I01 + 1) = GridRowHt * HMDFfactor
            If WeirQ(I01).Value > 0 Then
                GridCR.Row = GridCR.Row + 1
                GridCR.Col = 0 : GridCR.Text = VB6.Format(WeirDepth(I01).Value, UnitFormat)
                ' Q and area use FormatTable, which picks a format from each value. The other
                ' columns use UnitFormat.
                GridCR.Col = 1 : GridCR.Text = VB6.Format(WeirQ(I01).Value, FormatTable(WeirQ(I01).Value))
                GridCR.Col = 2 : GridCR.Text = VB6.Format(WeirArea(I01).Value, FormatTable(WeirArea(I01).Value))
                GridCR.Col = 3 : GridCR.Text = VB6.Format(WeirVel(I01).Value, UnitFormat)
                GridCR.Col = 4 : GridCR.Text = VB6.Format(WeirTopWid(I01).Value, UnitFormat)
                GridCR.Col = 5 : GridCR.Text = VB6.Format(WeirEGL(I01).Value, UnitFormat)
            End If
        Next I01
        ' Selecting column 1 of the first data row and calling the click handler makes whatever it
        ' shows follow the first point.
        GridCR.Col = 1
        GridCR.Row = 2
        GridCR_ClickEvent(GridCR, New System.EventArgs())
        GridCR.Redraw = RedrawSettings.flexRDDirect
    End Sub
#End Region

#Region "Performance curves"
    ''' <summary>
    ''' Draws a rating curve of x against y (index 1 to n) on Pic1, with the axis titles given, and marks the
    ''' point at index 0 when it is on the curve's range.
    ''' </summary>
    Private Sub PlotCurve(ByVal n As Short, ByVal xs() As Single, ByVal ys() As Single, ByVal xTitle As String, ByVal yTitle As String, ByVal lineColor As Integer)
        ' With fewer than two points no line can be drawn, so a message is centred on a 0 to 100
        ' scale instead.
        Pic1.CreateHydroGraphics()
        Pic1.Cls()
        If n < 2 Then
            Pic1.Scale(0, 0, 100, 100)
            Pic1.ForeColor = ColorTranslator.ToOle(Color.Black)
            GridText = My.Resources.MainMenu_Plot_not_available
            Pic1.CurrentX = 50 - Pic1.TextWidth(GridText) * 0.5
            Pic1.CurrentY = 50
            Pic1.Print(GridText)
            Exit Sub
        End If
        ' The maxima come from points 1 to n only, so the marked point 0 does not widen the axes.
        Dim xMax As Single = 0, yMax As Single = 0
        For i As Short = 1 To n
            If xs(i) > xMax Then xMax = xs(i)
            If ys(i) > yMax Then yMax = ys(i)
        Next i
        ' A zero or negative maximum becomes 1, which keeps the scale from collapsing and keeps
        ' Log10 in NiceTop defined.
        If xMax <= 0 Then xMax = 1
        If yMax <= 0 Then yMax = 1
        ' NiceTop rounds each maximum up to a round axis top. Example: 37 becomes 50, and 0.37
        ' becomes 0.5.
        xMax = NiceTop(xMax)
        yMax = NiceTop(yMax)
        ' While zoomed, the stored window is kept. Otherwise x runs from -16 to 110 percent of
        ' xMax, and y from 115 percent at the top to -14 percent at the bottom, so y increases
        ' upward.
        If Not ZoomOn And Not ImZoomed Then
            SX1 = -0.16 * xMax
            SX2 = 1.1 * xMax
            SY1 = 1.15 * yMax
            SY2 = -0.14 * yMax
        End If
        Pic1.Scale(SX1, SY1, SX2, SY2)
        Pic1.Font = VB6.FontChangeSize(Pic1.Font, 8)
        Pic1.DrawStyle = 0
        Pic1.FillStyle = 1
        Pic1.DrawWidth = 1
        Dim gridColor As Integer = ColorTranslator.ToOle(Color.FromArgb(200, 200, 200))
        Pic1.ForeColor = ColorTranslator.ToOle(Color.Black)
        ' There are 11 grid lines at tenths of each axis. Labels have no decimals once the axis
        ' top reaches 10, and two decimals below that.
        For t As Short = 0 To 10
            Dim gx As Single = xMax * t / 10
            Dim gy As Single = yMax * t / 10
            Pic1.Line(gx, 0, gx, yMax, gridColor, False, False)
            Pic1.Line(0, gy, xMax, gy, gridColor, False, False)
            GridText = VB6.Format(gx, If(xMax >= 10, "0", "0.00"))
            Pic1.CurrentX = gx - Pic1.TextWidth(GridText) * 0.5
            ' Because y increases upward, a negative y puts the x labels just under the axis.
            Pic1.CurrentY = -0.02 * yMax
            Pic1.Print(GridText)
            GridText = VB6.Format(gy, If(yMax >= 10, "0", "0.00"))
            ' Each y label ends just left of x = 0, so labels of any width line up on their right
            ' edge.
            Pic1.CurrentX = -Pic1.TextWidth(GridText) - 0.01 * xMax
            Pic1.CurrentY = gy - Pic1.TextHeight(GridText) * 0.5
            Pic1.Print(GridText)
        Next t
        ' The Box flag draws the frame from the origin to (xMax, yMax).
        Pic1.Line(0, 0, xMax, yMax, ColorTranslator.ToOle(Color.Black), True, False)
        Pic1.CurrentX = xMax * 0.5 - Pic1.TextWidth(xTitle) * 0.5
        Pic1.CurrentY = -0.07 * yMax
        Pic1.Print(xTitle)
        Pic1.CurrentX = 0
        Pic1.CurrentY = 1.1 * yMax
        Pic1.Print(yTitle)
        Pic1.DrawWidth = 2
        For i As Short = 2 To n
            Pic1.Line(xs(i - 1), ys(i - 1), xs(i), ys(i), lineColor, False, False)
        Next i
        ' The only test for the marker is a positive x at index 0. Its radius is 0.8 percent of
        ' the scale width.
        If xs(0) > 0 Then
            Pic1.FillStyle = 0
            Pic1.FillColor = ColorTranslator.ToOle(Color.Red)
            Pic1.Circle(xs(0), ys(0), 0.008 * Pic1.ScaleWidth, ColorTranslator.ToOle(Color.Red), Single.NaN, Single.NaN, 1)
            Pic1.FillStyle = 1
        End If
        Pic1.DrawWidth = 1
    End Sub

    Private Shared Function NiceTop(ByVal v As Single) As Single
        ' p is the power of ten at or below v. Example: v 37 gives p 10, then 50 is the first of
        ' 10, 20, 25, 50 that reaches 37.
        Dim p As Double = 10 ^ Math.Floor(Math.Log10(v))
        For Each m As Double In {1, 2, 2.5, 5, 10}
            If m * p >= v Then Return CSng(m * p)
        Next
        ' Since 10p is always above a finite positive v, this line is reached only for values such
        ' as NaN.
        Return v
    End Function

    ''' <summary>The inlet performance curve: captured and bypassed flow against the approach flow.</summary>
    Public Sub InPCurvePlot()
        ' Both arrays are sized to the point count. Index 0 is the marked point and 1 to n form
        ' the curve.
        Dim n As Short = InlNPoints
        Dim xs(n), ys(n) As Single
        For i As Short = 0 To n
            ' Indexes past InlQ's upper bound stay 0, so a point count larger than the results
            ' arrays reads nothing past them.
            If i <= UBound(InlQ) Then
                xs(i) = InlQ(i).Value
                ys(i) = InlQC(i).Value
            End If
        Next i
        ' The captured-flow title has its {0} replaced directly with the unit in brackets.
        PlotCurve(n, xs, ys, My.Resources.MainMenu_Q & " (" & UnitQ & ")", My.Resources.MainMenu_Q_Capt__0_.Replace("{0}", "(" & UnitQ & ")"), InletColor)
    End Sub

    ''' <summary>The weir rating curve: depth over the crest against flow.</summary>
    Public Sub WeirPCurvePlot()
        Dim n As Short = WeirNPoints
        Dim xs(n), ys(n) As Single
        For i As Short = 0 To n
            ' WeirQ's bound guards the WeirDepth read as well. In the plot, flow is on x and depth
            ' is on y.
            If i <= UBound(WeirQ) Then
                xs(i) = WeirQ(i).Value
                ys(i) = WeirDepth(i).Value
            End If
        Next i
        PlotCurve(n, xs, ys, My.Resources.MainMenu_Q & " (" & UnitQ & ")", My.Resources.MainMenu_Depth & " (" & UnitFeet & ")", WaterColor)
    End Sub
#End Region

End Class

''' <summary>
''' Hands the host form's activation to MainMenu: each time its form comes to the front (at the start and after
''' every dialog) the screen of the current task is laid out and redrawn, and the form shows MainMenu's title.
''' </summary>
Partial Public Class MainMenu
    ''' <summary>
    ''' This is the form currently hosting the control. It is kept so the Activated handler can be
    ''' moved when the parent changes.
    ''' </summary>
    Private m_host As Form

    Private Sub MainMenu_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        ' The handler is removed from the old form before the new one is attached, so a reparented
        ' control gets activation from one form only. ParentForm is Nothing when the control has
        ' no form.
        If m_host IsNot Nothing Then RemoveHandler m_host.Activated, AddressOf Host_Activated
        m_host = Me.ParentForm
        If m_host IsNot Nothing Then AddHandler m_host.Activated, AddressOf Host_Activated
    End Sub

    Private Sub Host_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        MainMenu_Activated(Me, e)
        ' The title is copied after MainMenu_Activated runs, so the form shows the Text set during
        ' activation.
        If m_host IsNot Nothing Then m_host.Text = Me.Text
    End Sub
End Class
