' Lays out and fills the pond tools tab of PondForm. It sizes the frames, grid, plot area and
' scroll bars from the tab header height and the form height. It then loads the culvert and weir
' selectors, picks an inflow hydrograph, and fills a five-column grid with each event's inflow
' volume, peak inflow, target outflow and required storage for index RNO. Grid redraw is switched
' off and ImLoading is held True for the whole run, and both are restored only at the end.
' RtGridUpdate and then ToolsPlot are called after the grid is filled, so they see the Inflow
' value and the control states chosen here.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports C1.Win.C1FlexGrid


Partial Friend Class PondForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads INFLOWHYD.Items by index and the Vol, QPK, ReqStor and QTarget tables for Inflow and
    ''' events 1 to IDF, so these need to hold data before the routine is called.
    ''' </summary>
    Private Sub PondToolsSetup()

        Dim TS As Single
        Dim Val8 As Short
        Dim OutString As String
        Dim I As Short

        ' Stays True while control values, check states and grid cells are assigned in code below;
        ' it is reset to False only near the end.
        ImLoading = True
        ' Frame margins come from the tab header height: left and top offsets are half of it, the
        ' width leaves 2.5 left offsets, and the height leaves 3.25 header heights.
        PondToolsFrame.Left = VB6Compatability.TwipsToPixelsX(0.5 * VB6Compatability.PixelsToTwipsY(SSTab1.ItemSize.Height))
        PondToolsFrame.Top = VB6Compatability.TwipsToPixelsY(0.5 * VB6Compatability.PixelsToTwipsY(SSTab1.ItemSize.Height))
        PondToolsFrame.Width = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(SSTab1.Width) - 2.5 * VB6Compatability.PixelsToTwipsX(PondToolsFrame.Left))
        PondToolsFrame.Height = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(SSTab1.Height) - VB6Compatability.PixelsToTwipsY(SSTab1.ItemSize.Height) * 3.25)
        PToolsGrid.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(INFLOWHYD.Top) + VB6Compatability.PixelsToTwipsY(INFLOWHYD.Height) * 2.5)
        ' Grid painting stays off until the final lines, so the many cell-by-cell writes below do
        ' not each trigger a repaint.
        PToolsGrid.Redraw = RedrawSettings.flexRDNone

        PToolsGrid.Enabled = True
        PToolsGrid.Editable = EditableSettings.flexEDKbdMouse

        PToolsGrid.Clear()

        PToolsGrid.FixedRows = 1
        PToolsGrid.FixedCols = 1

        PToolsGrid.Clear()

        ' Row 0 holds column headers and column 0 the event label; the event loops write rows 1 to
        ' IDF, so IDF is expected to fit within the eight data rows.
        PToolsGrid.Cols = 5
        PToolsGrid.Rows = 9

        For I = 0 To PToolsGrid.Cols - 1
            PToolsGrid.FixedAlignment(I) = AlignmentSettings.flexAlignCenterCenter
        Next I

        ' Heights scale with the form height in twips, for example a 9000-twip form gives
        ' CInt(0.066*9000*0.066) = 39 for the header row and CInt(0.0277*9000*0.066) = 16 for each
        ' data row.
        PToolsGrid.RowHeight(0) = CInt(0.066 * VB6Compatability.PixelsToTwipsY(Me.Height) * 0.066)
        For I = 1 To PToolsGrid.Rows - 1
            PToolsGrid.RowHeight(I) = CInt(0.0277 * VB6Compatability.PixelsToTwipsY(Me.Height) * 0.066)
        Next I

        ' Dividing by 0.066 turns the row heights back into twips before adding a 50-twip pad;
        ' with the rows above this is 39/0.066 + 8*16/0.066 + 50, about 2580 twips.
        PToolsGrid.Height = VB6Compatability.TwipsToPixelsY((PToolsGrid.RowHeight(0) / 0.066 + (PToolsGrid.Rows - 1) * PToolsGrid.RowHeight(1) / 0.066) + 50)

        ' The compute button sits just below the grid, with a gap of 0.35 of its own height.
        PToolsComputeBut.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(PToolsGrid.Top) + VB6Compatability.PixelsToTwipsY(PToolsGrid.Height) + VB6Compatability.PixelsToTwipsY(PToolsComputeBut.Height) * 0.35)
        PToolsGrid.ColWidth(0) = 51
        PToolsGrid.ColWidth(1) = 51
        PToolsGrid.ColWidth(2) = 60
        PToolsGrid.ColWidth(3) = 51
        PToolsGrid.ColWidth(4) = 60
        PToolsGrid.Width = VB6Compatability.TwipsToPixelsX(4600)
        FrameTools.Top = VB6Compatability.TwipsToPixelsY(250)
        ' FrameTools is made as wide as the grid plus the grid's left offset on each side.
        FrameTools.Width = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(PToolsGrid.Width) + 2 * VB6Compatability.PixelsToTwipsX(PToolsGrid.Left))
        PToolsComputeBut.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(PToolsGrid.Left) + VB6Compatability.PixelsToTwipsX(PToolsGrid.Width) - VB6Compatability.PixelsToTwipsX(PToolsComputeBut.Width))
        ' The inflow selector is right-aligned with the grid edge and leaves room for Label1(0) to
        ' its left.
        INFLOWHYD.Width = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(PToolsGrid.Width) - VB6Compatability.PixelsToTwipsX(Label1(0).Width) * 1.1)
        INFLOWHYD.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(PToolsGrid.Left) + VB6Compatability.PixelsToTwipsX(PToolsGrid.Width) - VB6Compatability.PixelsToTwipsX(INFLOWHYD.Width))
        Label1(0).Left = PToolsGrid.Left
        Label1(2).Left = PToolsGrid.Left
        Label1(2).Top = PToolsComputeBut.Top
        Label1(3).Left = PToolsGrid.Left
        Label1(3).Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(Label1(2).Top) + VB6Compatability.PixelsToTwipsY(Label1(2).Height) * 1.4)
        ToolsPanel.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(FrameTools.Top) * 1.25)
        FrameTools.Left = VB6Compatability.TwipsToPixelsX(200)
        ' ToolsPanel starts to the right of FrameTools and takes the rest of the frame width, less
        ' one FrameTools.Left margin.
        ToolsPanel.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(FrameTools.Left) + VB6Compatability.PixelsToTwipsX(PToolsGrid.Left) + VB6Compatability.PixelsToTwipsX(FrameTools.Width))
        ToolsPanel.Width = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(PondToolsFrame.Width) - VB6Compatability.PixelsToTwipsX(ToolsPanel.Left) - 1 * VB6Compatability.PixelsToTwipsX(FrameTools.Left))
        ' Zoom buttons are right-aligned in the panel, each placed 1.1 of its width to the left of
        ' the previous one, so from the right they run reset, zoom out, zoom in.
        ZoomToolsResetBut.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(ToolsPanel.Width) - 1.1 * VB6Compatability.PixelsToTwipsX(ZoomToolsResetBut.Width))
        ZoomOutToolsBut.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(ZoomToolsResetBut.Left) - 1.1 * VB6Compatability.PixelsToTwipsX(ZoomOutToolsBut.Width))
        ZoomInToolsBut.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(ZoomOutToolsBut.Left) - 1.1 * VB6Compatability.PixelsToTwipsX(ZoomInToolsBut.Width))
        TPic.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(ToolsPanel.Top) + VB6Compatability.PixelsToTwipsY(ToolsPanel.Height) * 1.25)
        TPic.Left = ToolsPanel.Left
        TPic.Width = ToolsPanel.Width
        SSPanel1.Width = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(TPic.Left) + VB6Compatability.PixelsToTwipsX(TPic.Width) - VB6Compatability.PixelsToTwipsX(FrameTools.Left))
        SSPanel1.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(TPic.Left) + VB6Compatability.PixelsToTwipsX(TPic.Width) - VB6Compatability.PixelsToTwipsX(SSPanel1.Width))
        ' SSPanel1 is anchored near the frame bottom, and TPic's height then fills the space
        ' between ToolsPanel and SSPanel1, so SSPanel1 must be placed first.
        SSPanel1.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(PondToolsFrame.Height) - VB6Compatability.PixelsToTwipsY(SSPanel1.Height) - VB6Compatability.PixelsToTwipsY(FrameTools.Top) * 0.9)
        TPic.Height = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(PondToolsFrame.Height) - VB6Compatability.PixelsToTwipsY(SSPanel1.Height) - VB6Compatability.PixelsToTwipsY(TPic.Top) - VB6Compatability.PixelsToTwipsY(FrameTools.Top) * 1.3)
        ' FrameTools is stretched down to the bottom of TPic so both columns end at the same
        ' height.
        FrameTools.Height = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(TPic.Top) + VB6Compatability.PixelsToTwipsY(TPic.Height) - VB6Compatability.PixelsToTwipsY(FrameTools.Top))
        TPic.Scale()
        SCROLLY.Top = 0
        ' Scroll bars run along TPic's right and bottom edges, inset 50 twips, and Label1(4) is
        ' sized to fill the corner square where they meet.
        SCROLLY.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(TPic.Width) - VB6Compatability.PixelsToTwipsX(SCROLLY.Width) - 50)
        SCROLLY.Height = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(TPic.Height) - VB6Compatability.PixelsToTwipsY(SCROLLX.Height) - 50)
        SCROLLX.Left = 0
        SCROLLX.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(TPic.Height) - VB6Compatability.PixelsToTwipsY(SCROLLX.Height) - 50)
        SCROLLX.Width = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(TPic.Width) - VB6Compatability.PixelsToTwipsX(SCROLLY.Width) - 50)
        Label1(4).Left = SCROLLY.Left
        Label1(4).Width = SCROLLY.Width
        Label1(4).Height = SCROLLX.Height
        Label1(4).Top = SCROLLX.Top
        ' The manual Update and Route buttons are enabled only when the matching automatic option
        ' is unchecked.
        If AutoRefreshCheck.CheckState = 0 Then UpdateBut.Enabled = True Else UpdateBut.Enabled = False
        If AutoRoute.CheckState = 0 Then RouteBut.Enabled = True Else RouteBut.Enabled = False

        ' A zero SpinValue becomes 0.01, the slider minimum shown at the end; the slider works in
        ' hundredths, so 0.25 sets it to 25.
        If SpinValue = 0.0 Then SpinValue = 0.01

        Slider.Value = CInt(SpinValue / 0.01)

        SliderLabel.Text = HHVB6.Format(SpinValue, "0.00")

        ProgressBar.Minimum = 0
        ' One progress step per pond point, starting empty.
        ProgressBar.Maximum = PondPts
        ProgressBar.Value = ProgressBar.Minimum

        _Label3_0.Text = String.Format(My.Resources.HydroApp_Diameter_0__, LengthIn2MM.Unit)
        _Label3_1.Text = String.Format(My.Resources.HydroApp_Invert_EL_0__, LengthFt2M.Unit)
        _Label3_2.Text = String.Format(My.Resources.HydroApp_Crest_Len_0__, LengthFt2M.Unit)
        _Label3_3.Text = String.Format(My.Resources.HydroApp_Crest_Elev_0__, LengthFt2M.Unit)

        For I = 1 To 4
            If CSI(I, RNO).EngValue > 0.0! And CSR(I, RNO).EngValue > 0.0! Then CulvOption(I - 1).Enabled = True : ActiveCheck(I - 1).Enabled = True Else CulvOption(I - 1).Enabled = False : ActiveCheck(I - 1).Enabled = False
            If ActiveCulv(I, RNO) Then
                ActiveCheck(I - 1).CheckState = System.Windows.Forms.CheckState.Checked
            Else
                ActiveCheck(I - 1).CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        Next I
        ' Finds the first checked culvert option; when none is checked the loop stops with I = 4.
        I = 0
        Do While CulvOption(I).Checked = False
            I = I + 1
            If I > 3 Then Exit Do
        Loop

        Invert.Text = HHVB6.Format(CSI(I + 1, RNO).Value, "0.00")
        Dia.Text = HHVB6.Format(CSS(I + 1, RNO).Value, "0.00")

        ' The caption reads Span when CSS and CSR differ and Diameter when they are equal.
        If CSS(I + 1, RNO).EngValue <> CSR(I + 1, RNO).EngValue Then Label3(0).Text = String.Format(My.Resources.PondForm_Span__0________, LengthIn2MM.Unit) Else Label3(0).Text = String.Format(My.Resources.PondForm_Diameter__0___, LengthIn2MM.Unit)

        For I = 1 To 4
            ' A weir is selectable only when its WSEL value is positive; its ActiveCheck entry is
            ' offset by 4, so weirs 1 to 4 use entries 4 to 7.
            If WSEL(I, RNO).EngValue > 0.0! Then WeirOption(I - 1).Enabled = True : ActiveCheck(I - 1 + 4).Enabled = True Else WeirOption(I - 1).Enabled = False : ActiveCheck(I - 1 + 4).Enabled = False
            If ActiveWeir(I, RNO) Then
                ActiveCheck(I - 1 + 4).CheckState = System.Windows.Forms.CheckState.Checked
            Else
                ActiveCheck(I - 1 + 4).CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        Next I
        ' Same first-checked search as for culverts; the I <= 3 test below covers the case where
        ' no weir option is checked.
        I = 0
        Do While WeirOption(I).Checked = False
            I = I + 1
            If I > 3 Then Exit Do
        Loop

        CrestLen.Text = HHVB6.Format(WSL(I + 1, RNO).Value, "0.00")
        CrestEl.Text = HHVB6.Format(WSEL(I + 1, RNO).Value, "0.00")

        ' For WTYPE codes 5 through 120 the crest length box and its spin buttons are locked; any
        ' other code leaves them editable.
        If I <= 3 And WTYPE(I, RNO) >= 5 And WTYPE(I, RNO) <= 120 Then
            CrestLen.Enabled = False
            SpinCrestLenUp.Enabled = False
            SpinCrestLenDown.Enabled = False
        Else
            CrestLen.Enabled = True
            SpinCrestLenUp.Enabled = True
            SpinCrestLenDown.Enabled = True
        End If

        ' Falls back first to B(HN) and then to HN itself when no inflow hydrograph has been
        ' chosen.
        If Inflow = 0 Then Inflow = B(HN)
        If Inflow = 0 Then Inflow = HN

        If OGR(Inflow) = 0 Then
            For I = 0 To DX - 1
                If OGR(I + 1) <> 0 Then INFLOWHYD.Text = INFLOWHYD.Items.Item(I).ToString : Inflow = I + 1 : GoTo SkipI
            Next I
        Else
            INFLOWHYD.Text = INFLOWHYD.Items.Item(Inflow - 1).ToString
        End If
SkipI:
        ' Covers the case where the scan found nothing and left the selector text empty.
        If INFLOWHYD.Text = String.Empty Then INFLOWHYD.Text = INFLOWHYD.Items.Item(Inflow - 1).ToString
        PToolsGrid.Row = 0
        PToolsGrid.Col = 0
        PToolsGrid.CellAlignment = AlignmentSettings.flexAlignCenterCenter
        PToolsGrid.ColAlignment(0) = AlignmentSettings.flexAlignRightTop
        PToolsGrid.CellFontBold = True
        ' The header row gets a blue background with bold white text; the loop below moves Col
        ' along row 0 to style each header cell.
        PToolsGrid.CellBackColor = ColorTranslator.FromOle(RGB(53, 138, 206))
        PToolsGrid.CellForeColor = System.Drawing.Color.White
        For I = 1 To PToolsGrid.Cols - 1
            PToolsGrid.Col = I
            PToolsGrid.ColAlignment(I) = AlignmentSettings.flexAlignCenterCenter
            PToolsGrid.CellFontBold = True
            PToolsGrid.CellBackColor = ColorTranslator.FromOle(RGB(53, 138, 206))
            PToolsGrid.CellForeColor = System.Drawing.Color.White
        Next I

        PToolsGrid.Row = 0
        PToolsGrid.Col = 0
        PToolsGrid.Text = My.Resources.PondForm_Event & vbCrLf & My.Resources.PondForm__yrs_
        PToolsGrid.Col = 2
        PToolsGrid.Text = My.Resources.PondForm_Qp_In & vbCrLf & String.Format(My.Resources.HydroApp_format_p0p, FlowCfs2Cms.Unit)
        PToolsGrid.Col = 3
        PToolsGrid.Text = My.Resources.PondForm_Target & vbCrLf & String.Format(My.Resources.HydroApp_format_p0p, FlowCfs2Cms.Unit)

        PToolsGrid.Cell(CellPropertySettings.flexcpText, 0, 0, 0, 0) = My.Resources.PondForm_Event & vbCrLf & My.Resources.PondForm__yrs_
        PToolsGrid.Cell(CellPropertySettings.flexcpText, 0, 2, 0, 2) = My.Resources.PondForm_Qp_In & vbCrLf & String.Format(My.Resources.HydroApp_format_p0p, FlowCfs2Cms.Unit)
        PToolsGrid.Cell(CellPropertySettings.flexcpText, 0, 3, 0, 3) = My.Resources.PondForm_Target & vbCrLf & String.Format(My.Resources.HydroApp_format_p0p, FlowCfs2Cms.Unit)

        ' The volume unit is chosen once for the Vol In and Req Stor headers, and the same SI,
        ' acre-feet or cubic-feet branches pick the number format in the loops below.
        If UnitConvertersManager.IsSI Then
            OutString = My.Resources.HydroApp__cum_
        ElseIf AcreFeet Then
            OutString = My.Resources.HydroApp__acft_
        Else
            OutString = My.Resources.HydroApp__cuft_
        End If

        PToolsGrid.Col = 1
        PToolsGrid.Text = My.Resources.PondForm_Vol_In & vbCrLf & OutString
        PToolsGrid.Col = 4
        PToolsGrid.Text = My.Resources.PondForm_Req__Stor & vbCrLf & OutString

        PToolsGrid.Cell(CellPropertySettings.flexcpText, 0, 1, 0, 1) = My.Resources.PondForm_Vol_In & vbCrLf & OutString
        PToolsGrid.Cell(CellPropertySettings.flexcpText, 0, 4, 0, 4) = My.Resources.PondForm_Req__Stor & vbCrLf & OutString

        PToolsGrid.Col = 0
        PToolsGrid.ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
        ' Column 0 lists the return period of every event, active or not.
        For I = 1 To IDF
            PToolsGrid.Row = I
            PToolsGrid.Text = GetReturnPeriod(I)
        Next I
        PToolsGrid.ColAlignment(1) = AlignmentSettings.flexAlignCenterCenter

        PToolsGrid.Col = 1
        For I = 1 To IDF
            PToolsGrid.Row = I
            ' Active events get three decimals in SI or acre-feet and whole numbers with thousands
            ' separators otherwise; inactive rows are blanked with a white background.
            If ACTIVEP(I) Then
                If UnitConvertersManager.IsSI Then
                    PToolsGrid.Text = HHVB6.Format(Vol(Inflow, I).Value, "0.000")
                ElseIf AcreFeet Then
                    PToolsGrid.Text = HHVB6.Format(Vol(Inflow, I).EngValue / SFPAC, "0.000")
                Else
                    PToolsGrid.Text = HHVB6.Format(Vol(Inflow, I).EngValue / SFPAC, "#,##0")
                End If

                PToolsGrid.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
            Else
                PToolsGrid.Text = String.Empty
                PToolsGrid.CellBackColor = System.Drawing.Color.White
            End If
        Next I
        PToolsGrid.Col = 2
        PToolsGrid.ColAlignment(2) = AlignmentSettings.flexAlignCenterCenter
        For I = 1 To IDF
            PToolsGrid.Row = I
            If ACTIVEP(I) Then
                ' Peak inflow uses whatever format string FormatCode returns for that value.
                PToolsGrid.Text = HHVB6.Format(QPK(Inflow, I).Value, FormatCode(QPK(Inflow, I).Value))
                PToolsGrid.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
            Else
                PToolsGrid.Text = String.Empty
                PToolsGrid.CellBackColor = System.Drawing.Color.White
            End If
        Next I
        ' TS ends as the largest ACST value over the PondPts points; it stays 0 when every value
        ' is zero or below.
        TS = 0.0!
        For Val8 = 1 To PondPts
            If ACST(Val8, RNO).EngValue > TS Then TS = ACST(Val8, RNO).EngValue
        Next Val8
        Label1(3).Visible = False
        PToolsGrid.Col = 4
        For I = 1 To IDF
            PToolsGrid.Row = I
            If ACTIVEP(I) Then
                If UnitConvertersManager.IsSI Then
                    PToolsGrid.Text = HHVB6.Format(ReqStor(I).Value, "0.000")
                ElseIf AcreFeet Then
                    PToolsGrid.Text = HHVB6.Format(ReqStor(I).EngValue / SFPAC, "0.000")
                Else
                    PToolsGrid.Text = HHVB6.Format(ReqStor(I).EngValue / SFPAC, "#,##0")
                End If

                PToolsGrid.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
            Else
                PToolsGrid.Text = String.Empty
                PToolsGrid.CellBackColor = System.Drawing.Color.White
            End If
            ' Required storage above TS is marked with an asterisk and shows the warning label;
            ' when TS is 0 nothing is flagged.
            If ReqStor(I).EngValue > TS And TS > 0.0! Then
                PToolsGrid.Text = PToolsGrid.Text & "*"
                Label1(3).Visible = True
                Label1(3).Text = My.Resources.PondForm__Exceeds_available_storage_
            End If
        Next I
        ' Target flows are written only for active events; inactive rows keep whatever text the
        ' cell already holds.
        PToolsGrid.Col = 3
        For I = 1 To IDF
            PToolsGrid.Row = I
            If ACTIVEP(I) Then
                PToolsGrid.Text = HHVB6.Format(QTarget(I).Value, FormatCode(QTarget(I).Value))
            End If
        Next I

        ' Lets the form process pending messages so the new panel sizes are applied before RtGrid
        ' is sized from them and before RtGridUpdate and ToolsPlot run.
        Application.DoEvents()
        RtGrid.Width = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(SSPanel1.Width) - VB6Compatability.PixelsToTwipsX(RtGrid.Left) - VB6Compatability.PixelsToTwipsX(SSPanel1.Left))
        RtGridUpdate()
        Application.DoEvents()
        ToolsPlot()

        ' Without a usable hydrograph the user is prompted and the selector gets focus; otherwise
        ' the first active event row is selected and the grid gets focus.
        If OGR(Inflow) = 0 Then
            Label1(2).Text = My.Resources.PondForm_Choose_inflow_hydrograph_
            INFLOWHYD.Focus()
        Else
            For I = 1 To IDF
                If ACTIVEP(I) Then
                    PToolsGrid.Row = I
                    Exit For
                End If
            Next I
            PToolsGrid.Focus()
        End If
        ' Column widths are fitted to the final cell text, including any asterisks added above.
        PToolsGrid.AutoSize(0, PToolsGrid.Cols - 1, False, 0)
        ImLoading = False
        ' Painting resumes only after all cell values and styles are in place.
        PToolsGrid.Redraw = RedrawSettings.flexRDDirect
        SliderLabelMin.Text = CStr(0.01)
        SliderLabelMax.Text = HHVB6.Format(1, "0.0")
    End Sub
End Class
