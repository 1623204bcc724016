' Prints two report pages on the shared VB6-style Printer: a plot of pond stage against required
' orifice diameter with drawdown times, and a text inlet report. Both read the current scenario
' index Sc, scenario arrays, unit strings and layout values that neither method assigns, so these
' must be set before either is called. PrintHydPCurvePlot sets its own scale, then draws the grid,
' the axis labels, the curve and a legend, in that order. PrintInlet lays out a header and two
' columns of label/value pairs. It then hands off to PrintInlPCurve or PrintPictureToFitPage,
' depending on the PCBut check box.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility
Partial Public Class MainMenu
	Inherits System.Windows.Forms.UserControl

    ' Public Shared Property Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer

    Public Sub PrintHydPCurvePlot()
        Dim IncH, IncK, XINCREMENT, XINCSCAL, XINCV As Single
        Dim I, J As Short

        ' With no positive target flow there is nothing to plot, so only a centred notice is
        ' printed and none of the plot globals are read.
        If QTarget(Sc).EngValue <= 0 Then 'No Print 
            ' A 0 to 100 scale makes 50 the page centre on both axes; subtracting half the text
            ' width centres the notice horizontally.
            Printer.Scale(0, 0, 100, 100)
            GridText = My.Resources.MainMenu_Plot_not_available__Target_Q_must_be_greater_than_0_
            Printer.CurrentX = 50 - Printer.TextWidth(GridText) * 0.5
            Printer.CurrentY = 50
            Printer.Write(GridText)
            Exit Sub
        End If

        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = 1
        Printer.DrawWidth = IntGridLineWidth
        Printer.FillStyle = 1
        Printer.DrawStyle = 0
        Printer.FontSize = 10
        ' The top edge is pushed past SY1 by half the span between SY1 and SY2. For example, SY1 =
        ' 10 and SY2 = 0 give a top of 15, leaving a third of the page above the data range for
        ' labels and the legend.
        Printer.Scale(SX1, SY1 + (SY1 - SY2) * 0.5, SX2, SY2)
        ' These are minor grid lines. Each major Y band gets InterYScale light gray lines, at I +
        ' J/InterYScale bands above StartY, spanning the plot's full width of LIMIT columns of SCX
        ' each.
        For I = 0 To YScaleTicks - 1
            IncV = I
            For J = 1 To InterYScale
                IncV = IncV + (1 / InterYScale)
                Printer.Line(XMINV, StartY + (IncV * YSCALE), XMINV + (LIMIT * SCX), StartY + (IncV * YSCALE), RGB(200, 200, 200), False)
            Next
        Next
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = GridLineWidth
        ' There are LIMIT + 1 vertical lines, so the last one closes the grid at XMINV + LIMIT *
        ' SCX.
        For I = 0 To LIMIT
            Printer.Line(XMINV + (I * SCX), StartY, XMINV + (I * SCX), StartY + (YSCALE * YScaleTicks), RGB(0, 0, 0), False)
            Printer.CurrentX = XMINV + (I * SCX)
            ' The label is the X coordinate itself, scaled by LengthIn2MM.Factor and rounded to a
            ' whole number. The drawing therefore stays in one coordinate system while only the
            ' printed text follows the unit setting.
            GridText = VB6.Format((XMINV + (I * SCX)) * LengthIn2MM.Factor, "0")
            ' Abs keeps the half-height offset pointing the same way whether TextHeight comes back
            ' positive or negative under the flipped Y scale.
            Printer.CurrentY = StartY - (0.5 * System.Math.Abs(Printer.TextHeight(GridText)))
            Printer.CurrentX = Printer.CurrentX - (0.5 * Printer.TextWidth(GridText))
            Printer.Write(GridText)
        Next
        GridText = String.Format(My.Resources.MainMenu_Pond_Depth__0_, UnitFeet)
        Printer.CurrentY = StartY + (YSCALE * YScaleTicks) + 2 * System.Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV - 0.75 * System.Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        GridText = String.Format(My.Resources.MainMenu_Drawdown__0_, UnitTime)
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2 * System.Math.Abs(Printer.TextHeight(GridText))
        ' The drawdown axis title sits over the right-hand time labels, 2% of the scale width past
        ' the grid's right edge.
        Printer.CurrentX = XMINV + LIMIT * SCX + 0.02 * Printer.ScaleWidth - 0.4 * System.Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        GridText = My.Resources.MainMenu_Pond_Depth_vs_Orifice_Diameter
        Printer.FontBold = True
        Printer.FontSize = 12
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 3 * System.Math.Abs(Printer.TextHeight(GridText))
        ' The title is centred over the full XMINV to XMAXV range rather than over the gridded
        ' width.
        Printer.CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * System.Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        Printer.FontSize = 10
        Printer.FontBold = False

        ' Major lines run from 0 to YScaleTicks inclusive, giving one more line than there are
        ' bands. Each line overhangs the grid by 2% of the scale width on both sides so the labels
        ' at its ends line up with it.
        For I = 0 To YScaleTicks
            Printer.Line(XMINV - 0.02 * Printer.ScaleWidth, StartY + (I * YSCALE), XMINV + (LIMIT * SCX) + 0.02 * Printer.ScaleWidth, StartY + (I * YSCALE), RGB(0, 0, 0), False)
            XINCREMENT = (StartY + (I * YSCALE))
            XINCSCAL = XINCREMENT
            ' Fix truncates toward zero after shifting two decimals, e.g. 2.3456 becomes 234.56,
            ' then 234, then 2.34.
            XINCSCAL = Fix(XINCSCAL * 100) / 100
            ' The conversion factor is applied after truncation. "0.0#" prints one or two
            ' decimals, e.g. 2.34 as 2.34 and 2.3 as 2.3.
            GridText = VB6.Format((XINCSCAL * LengthFt2M.Factor), "0.0#")
            Printer.CurrentY = StartY + (I * YSCALE) + (0.5 * System.Math.Abs(Printer.TextHeight(GridText)))
            ' The label ends a quarter of its own width short of the overhanging line, so it is
            ' right-aligned just outside it.
            Printer.CurrentX = XMINV - (0.02 * Printer.ScaleWidth) - (1.25 * Printer.TextWidth(GridText))
            Printer.Write(GridText)

            Printer.CurrentY = StartY + (I * YSCALE) + (0.5 * System.Math.Abs(Printer.TextHeight(GridText)))
            ' The right-hand labels start one letter width past the overhang, so they never touch
            ' the line.
            Printer.CurrentX = XMINV + (LIMIT * SCX) + (0.02 * Printer.ScaleWidth) + Printer.TextWidth("A")
            ' ReqTime holds one entry per major line and is indexed by the same I. In hours mode
            ' it is divided by 60 with two decimals, so 90 prints as 1.50; otherwise it prints
            ' with one decimal.
            If UnitTime = My.Resources.ExpressApp__hrs_ Then
                GridText = VB6.Format(ReqTime(I) / 60, "0.00")
            Else
                GridText = VB6.Format(ReqTime(I), "0.0")
            End If
            Printer.Write(GridText)
        Next
        GridText = String.Format(My.Resources.MainMenu_Req__Orifice_Dia__0_, UnitIn)
        ' XMINV + (XMAXV - XMINV) reduces to XMAXV, so this header is centred on the right end of
        ' the X range, near the top of the page.
        Printer.CurrentX = XMINV + (XMAXV - XMINV) - 0.5 * Printer.TextWidth(GridText)
        Printer.CurrentY = YMINV + 1.75 * Printer.TextHeight(GridText)
        Printer.Write(GridText)
        Printer.ForeColor = PCurveOcColor
        Printer.DrawWidth = 1
        Printer.DrawStyle = 0
        For I = 1 To StageMax
            If ReqDia(I) > 0 Then
                H = ReqDia(I)
                K = PStage(I)
                Exit For
            End If
        Next
        ' PSet both plots the start point and makes it the printer's current position, which the
        ' Step segments below draw from.
        Printer.PSet((H), (K))
        Printer.DrawWidth = LineWidth
        ' The loop starts at the same index, so its first segment has zero length and later
        ' segments join consecutive stages.
        For J = I To StageMax
            H = ReqDia(J)
            K = PStage(J)
            ' With Step set and a 0,0 start, each segment begins at the current position. Drawing
            ' moves that position to (H, K), so the calls chain into one polyline of diameter
            ' against stage.
            Printer.Line(True, 0, 0, False, H, K, PCurveOcColor)
        Next
        ' The legend sample line is 5% of the page's scale width long.
        IncH = 0.05 * Printer.ScaleWidth
        GridText = My.Resources.MainMenu___Target_Q___ + VB6.Format(QTarget(Sc).Value, UnitFormat) + " " + UnitQ
        GridText = GridText + My.Resources.MainMenu___Req_Stor___ + VB6.Format(MSTOR(Sc).Value, "#,##0") + " " + UnitVol
        Printer.DrawWidth = LineWidth
        Printer.DrawStyle = 0
        H = XMINV
        ' The legend is placed 2.5 text heights from the grid's starting Y, inside the extra band
        ' created by the shifted scale.
        K = StartY + (2.5 * Printer.TextHeight(GridText))
        Printer.Line(H, K, (H) + IncH, K, PCurveOcColor)
        ' After Line, the current X is the sample's right end, so the text starts right after it
        ' and is vertically centred on it.
        Printer.CurrentY = K - (0.5 * Printer.TextHeight(GridText))
        Printer.ForeColor = QBColor(0)
        Printer.Write(GridText)
    End Sub
    ''' <summary>
    ''' Builds the inlet report on a portrait page scaled 80 wide by 105 tall, then calls one of two
    ''' routines to print the lower part. Any runtime error jumps to ErrHandler, which shows a
    ''' message instead of leaving a partial page silently.
    ''' </summary>
    Public Sub PrintInlet()

        On Error GoTo ErrHandler

        Dim MyText As String = String.Empty

        Printer.Orientation = 1 'ccPRPortrait
        Printer.FontName = "Arial"
        Printer.FontSize = 8
        ' All fixed positions below, such as the 4 and 75 margins and the 7 and 7.5 header rows,
        ' are in these 80 by 105 units.
        Printer.Scale(0, 0, 80, 105)
        Printer.DrawStyle = 0
        Printer.DrawWidth = 6
        Printer.FillStyle = 1
        Printer.FontBold = True
        Printer.FontSize = 18
        ' The rule under the title spans from the left margin at 4 to the right margin at 75.
        Printer.Line(4, 7, 75, 7)
        Printer.DrawWidth = 6
        Printer.CurrentX = 4
        Printer.CurrentY = 3
        Printer.Print(My.Resources.MainMenu_Inlet_Report)
        Printer.FontSize = 8
        Printer.FontBold = False
        MyText = My.Resources.MainMenu_Hydraflow_Express_Extension_for_AutoCAD__Civil_3D___by_Autodesk__Inc_
        Printer.CurrentX = 4
        Printer.CurrentY = 7.5
        Printer.Print(MyText)

        MyText = VB6.Format(Today, My.Resources.MainMenu_dddd__mmm_d_yyyy)
        ' Subtracting the text width right-aligns the date on the 75 margin.
        Printer.CurrentX = 75 - Printer.TextWidth(MyText)
        Printer.CurrentY = 7.5
        Printer.Print(MyText)

        Printer.FontBold = True
        Printer.FontSize = 14
        ' The inlet name at Y 11 and the type line at Y 15 start the left column. Each Print then
        ' advances the line for the rows that follow.
        Printer.CurrentY = 11
        Printer.CurrentX = 4
        Printer.Print(InletName)
        Printer.FontSize = 12
        Printer.CurrentY = 15
        Printer.CurrentX = 4
        Printer.Print(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumInlType), InlType(Sc), True) & My.Resources.MainMenu__Inlet)

        Printer.FontBold = False
        Printer.CurrentX = 4
        ' Write leaves the print position on the same line, so the value placed at XLeftValue
        ' lands beside its label. Print then moves to the next row.
        Printer.Write(My.Resources.MainMenu_Location)
        Printer.CurrentX = XLeftValue
        Printer.Print(String.Format("=  {0}", EnumFuncs.EnumToString(GetType(ExpressEnums.EnumINLSAG), INLSAG(Sc), True)))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Curb_Length__0_, UnitFeet))
        Printer.CurrentX = XLeftValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(INL(Sc).Value, UnitFormat))))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Throat_Height__0_, UnitIn))
        Printer.CurrentX = XLeftValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(INTH(Sc).Value, UnitFormat))))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Grate_Area__0_, UnitArea))
        Printer.CurrentX = XLeftValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(GAREA(Sc).Value, UnitFormat))))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Grate_Width__0_, UnitFeet))
        Printer.CurrentX = XLeftValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(GTW(Sc).Value, UnitFormat))))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Grate_Length__0_, UnitFeet))
        Printer.CurrentX = XLeftValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(GTL(Sc).Value, UnitFormat))))
        Printer.Print()
        Printer.CurrentX = 4
        Printer.FontBold = True
        Printer.Print(My.Resources.ExpressApp_Gutter)
        Printer.FontBold = False
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Slope__Sw__0_, UnitSlope))
        Printer.CurrentX = XLeftValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(INSW(Sc), "0.000"))))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Slope__Sx__0_, UnitSlope))
        Printer.CurrentX = XLeftValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(INSX(Sc), "0.000"))))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Local_Depr__0_, UnitIn))
        Printer.CurrentX = XLeftValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(DEPINL(Sc).Value, UnitFormat))))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Gutter_Width__0_, UnitFeet))
        Printer.CurrentX = XLeftValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(INGW(Sc).Value, UnitFormat))))
        Printer.CurrentX = 4
        Printer.Write(My.Resources.MainMenu_Gutter_Slope____)
        Printer.CurrentX = XLeftValue
        ' The gutter slope is multiplied by 100 because its label is a percentage.
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(INGS(Sc) * 100, UnitFormat))))
        Printer.CurrentX = 4
        Printer.Write(My.Resources.MainMenu_Gutter_n_value)
        Printer.CurrentX = XLeftValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(GUTTERNV(Sc), "0.000"))))

        ' Resetting Y to 15 starts the right column level with the inlet type line, however many
        ' rows the left column used.
        Printer.CurrentY = 15
        Printer.CurrentX = XRightLabel
        Printer.FontBold = True
        Printer.Print(My.Resources.MainMenu_Calculations)
        Printer.FontBold = False
        Printer.CurrentX = XRightLabel
        Printer.Write(My.Resources.MainMenu_Compute_by_colon)
        Printer.CurrentX = XRightValue
        Printer.Print(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumInlMethod), InlMethod(Sc), True))

        ' The Q vs Depth method reports its maximum depth, whole-number formatted; every other
        ' method reports the flow value in InlQMIN.
        Select Case InlMethod(Sc)
            Case ExpressEnums.EnumInlMethod.ExpressApp_Q_vs_Depth
                Printer.CurrentX = XRightLabel
                Printer.Write(String.Format(My.Resources.MainMenu_Max_Depth__0_, UnitIn))
                Printer.CurrentX = XRightValue
                Printer.Print(String.Format("=  {0}", VB6.Format(InlMaxD(Sc).Value, "0")))
            Case Else
                Printer.CurrentX = XRightLabel
                Printer.Write(String.Format(My.Resources.ExpressApp_Q_format_0, UnitQ))
                Printer.CurrentX = XRightValue
                Printer.Print(String.Format("=  {0}", VB6.Format(InlQMIN(Sc).Value, UnitFormat)))
        End Select

        Printer.Print()
        Printer.CurrentX = XRightLabel
        Printer.FontBold = True
        Printer.Print(My.Resources.MainMenu_Highlighted)
        Printer.FontBold = False
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Q_Total__0_, UnitQ))
        Printer.CurrentX = XRightValue
        ' Index 0 of each result array holds the highlighted results printed in this block.
        Printer.Print(String.Format("=  {0}", VB6.Format(InlQ(0).Value, UnitFormat)))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Q_Capt__0_, UnitQ))
        Printer.CurrentX = XRightValue
        Printer.Print(String.Format("=  {0}", VB6.Format(InlQC(0).Value, UnitFormat)))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Q_Bypass__0_, UnitQ))
        Printer.CurrentX = XRightValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(InlQBY(0).Value, UnitFormat))))

        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Depth_at_Inlet__0_, UnitIn))
        Printer.CurrentX = XRightValue
        ' Depths are multiplied by InchPerFt and then LengthIn2MM.Factor, so the value matches the
        ' inch-based unit in its label.
        Printer.Print(String.Format("=  {0}", VB6.Format(InlIDepth(0).EngValue * InchPerFt * LengthIn2MM.Factor, UnitFormat)))
        Printer.CurrentX = XRightLabel
        Printer.Write(My.Resources.MainMenu_Efficiency____)
        Printer.CurrentX = XRightValue
        Printer.Print(String.Format("=  {0}", VB6.Format(InlEff(0), "0")))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Gutter_Spread__0_, UnitFeet))
        Printer.CurrentX = XRightValue
        Printer.Print(String.Format("=  {0}", VB6.Format(InlGSpread(0).Value, UnitFormat)))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Gutter_Vel__0_, UnitVel))
        Printer.CurrentX = XRightValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(InlGVel(0).Value, UnitFormat))))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Bypass_Spread__0_, UnitFeet))
        Printer.CurrentX = XRightValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(InlBypSpread(0).Value, UnitFormat))))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Bypass_Depth__0_, UnitIn))
        Printer.CurrentX = XRightValue
        Printer.Print(String.Format("=  {0}", GetPrintText(VB6.Format(InlBypDepth(0).EngValue * InchPerFt * LengthIn2MM.Factor, UnitFormat))))
        ' The checked state of PCBut picks what fills the rest of the page: the inlet performance
        ' curve or the fitted picture.
        If PCBut.Checked = True Then
            PrintInlPCurve()
        Else
            PrintPictureToFitPage()
        End If


        ' Error handling is switched off before the normal exit so that later code does not reuse
        ' this handler.
        On Error GoTo 0
        Exit Sub


' On any error the user sees a critical message box, and the cursor is reset to the default in
' case it was left in a busy state.
ErrHandler:
        Msg = My.Resources.MainMenu_An_error_occurred_while_trying_to_print__Please_check_data_
        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.MainMenu_Printing_Error)
        Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0

    End Sub
End Class
