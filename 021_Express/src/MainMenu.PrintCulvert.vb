' Prints a one-page culvert report on the VB6-compatible Printer. It writes a text header and two
' columns of input and computed values for the culvert at index Sc. It then adds either a profile
' drawing or, when PCBut or OutlineBut is checked, the output of PrintPCurve or
' PrintPictureToFitPage. The text block uses a fixed 80 by 105 page scale. The profile then
' rescales the page to the SX1..SX2, SY1..SY2 window and draws the grid, embankment, pipe,
' hydraulic grade line and optional energy grade line there, relying on shared layout values such
' as MHCenter, PipeLen, SCX, StartY, YSCALE and LIMIT being set beforehand. Any runtime error
' jumps to a single handler that shows a message, and the method does not itself call NewPage or
' EndDoc.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl


    Sub PrintCulv()
        Dim JpSng As Single
        Dim Zone As Short
        Dim LoopK As Short
        Dim TStr As String = String.Empty
        Dim aStr As Single = -1
        ' Any runtime error from here on, including printer or formatting failures, jumps to
        ' errhandle, which shows a message instead of letting the exception escape.
        On Error GoTo errhandle
        ' Orientation 1 is portrait in the VB6 printer model. The scale below maps the page to 80
        ' units wide by 105 tall, so header coordinates such as the left margin 4 and right edge
        ' 75 are in those units.
        Printer.Orientation = 1
        Printer.FontName = "Arial"
        Printer.FontSize = 8
        Printer.Scale(0, 0, 80, 105)

        ' Solid lines (DrawStyle 0) with transparent fill (FillStyle 1), so the rule drawn below
        ' is a plain line.
        Printer.DrawStyle = 0
        Printer.DrawWidth = 6
        Printer.FillStyle = 1
        Printer.FontBold = True

        Printer.FontSize = 18
        ' Rule under the title across the 4..75 text width.
        Printer.Line(4, 7, 75, 7)
        Printer.DrawWidth = 6
        Printer.CurrentX = 4
        Printer.CurrentY = 3
        Printer.Write(My.Resources.MainMenu_Culvert_Report)
        Printer.FontSize = 8
        Printer.FontBold = False
        TStr = My.Resources.MainMenu_Hydraflow_Express_Extension_for_AutoCAD__Civil_3D___by_Autodesk__Inc_
        Printer.CurrentX = 4
        ' Subtitle and date share the baseline 9.5 (11 / 2 + 4), between the rule at 7 and the
        ' culvert name at 11.
        Printer.CurrentY = 11 / 2 + 4
        Printer.Write(TStr)
        TStr = VB6.Format(Today(), My.Resources.MainMenu_dddd__mmm_d_yyyy)
        ' Right-aligns the date: its left edge is 75 minus its printed width, so a 12-unit-wide
        ' string starts at 63.
        Printer.CurrentX = 75 - Printer.TextWidth(TStr)
        Printer.CurrentY = 11 / 2 + 4
        Printer.Write(TStr)
        Printer.FontBold = True
        Printer.FontSize = 14
        Printer.CurrentY = 11
        Printer.CurrentX = 4
        ' When CulvName still equals the MainMenu__Name_ resource text, the heading is built from
        ' the shape's enum text plus a culvert suffix instead of the stored name.
        If CulvName = My.Resources.MainMenu__Name_ Then
            Printer.Write(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumLType), LType(Sc), True) & My.Resources.MainMenu__Culvert)
        Else
            Printer.Write(CulvName)
        End If
        Printer.FontSize = 12
        Printer.CurrentY = 15
        Printer.CurrentX = 4
        Printer.FontBold = False
        ' Each row writes its label at x 4 with Write, which keeps the pen on the same line. It
        ' then moves to XLeftValue and uses Print, which ends the line so the next row starts
        ' below.
        Printer.Write(String.Format(My.Resources.MainMenu_Invert_Elev_Dn__0_, UnitFeet))
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & VB6.Format(INVD(Sc).Value, UnitFormat))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Pipe_Length__0_, UnitFeet))
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & VB6.Format(RLC(Sc).Value, UnitFormat))
        Printer.CurrentX = 4
        Printer.Write(My.Resources.MainMenu_Slope_____)
        Printer.CurrentX = XLeftValue
        ' Slope is held as a ratio and shown as a percent, so 0.015 prints as 1.5 in the unit
        ' format.
        Printer.Print("=  " & VB6.Format(SLINV(Sc) * 100, UnitFormat))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Invert_Elev_Up__0_, UnitFeet))
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & VB6.Format(INVU(Sc).Value, UnitFormat))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Rise__0_, UnitIn))
        Printer.CurrentX = XLeftValue
        ' Rise is converted from the engineering value to inches and then by LengthIn2MM.Factor.
        ' If InchPerFt is 12 and the factor is 1, a rise of 1.5 prints as 18.0.
        Printer.Print("=  " & VB6.Format(PRISE(Sc).EngValue * InchPerFt * LengthIn2MM.Factor, "0.0"))
        Printer.CurrentX = 4
        Printer.Write(My.Resources.MainMenu_Shape)
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & EnumFuncs.EnumToString(GetType(ExpressEnums.EnumLType), LType(Sc), True))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Span__0_, UnitIn))
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & VB6.Format(PSPAN(Sc).EngValue * InchPerFt * LengthIn2MM.Factor, "0.0"))
        Printer.CurrentX = 4
        Printer.Write(My.Resources.MainMenu_No__Barrels)
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & VB6.Format(NB(Sc), "0"))
        Printer.CurrentX = 4
        Printer.Write(My.Resources.MainMenu_n_Value)
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & VB6.Format(NVC(Sc), "0.000"))
        Printer.CurrentX = 4
        Printer.Write(My.Resources.MainMenu_Culvert_Type)
        Printer.CurrentX = XLeftValue
        TStr = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumCulvertType), CulvertType(Sc), True)
        ' Long enum texts are split at the first comma. aStr holds its index, and -1 (no comma) or
        ' 0 falls through to the single-line branch.
        aStr = TStr.IndexOf(",")
        If aStr > 0 Then
            ' The first line keeps the comma, and the second starts two characters after it,
            ' skipping the comma and one following character. "Circular Concrete, Square edge"
            ' prints as "=  Circular Concrete," then "    Square edge" under the value column.
            Printer.Print("=  " & TStr.Substring(0, aStr + 1))
            Printer.CurrentX = XLeftValue
            Printer.Print("    " & TStr.Substring(aStr + 2, (TStr.Length - aStr - 2)))
        Else
            Printer.Print("=  " & TStr)
        End If
        Printer.CurrentX = 4
        Printer.Write(My.Resources.MainMenu_Culvert_Entrance)
        Printer.CurrentX = XLeftValue
        ' Same two-line split as the culvert type above, applied to the entrance text.
        TStr = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumCulvertEntrance), CulvertEntrance(Sc), True)
        aStr = TStr.IndexOf(",")
        If aStr > 0 Then
            Printer.Print("=  " & TStr.Substring(0, aStr + 1))
            Printer.CurrentX = XLeftValue
            Printer.Print("    " & TStr.Substring(aStr + 2, (TStr.Length - aStr - 2)))
        Else
            Printer.Print("=  " & TStr)
        End If

        Printer.CurrentX = 4
        Printer.Write(My.Resources.MainMenu_Coeff__K_M_c_Y_k)
        Printer.CurrentX = XLeftValue
        ' The five coefficients are joined with commas as they stand, with no number format.
        Printer.Print("=  " & HDS5K & ", " & HDS5M & ", " & HDS5c & ", " & HDS5y & ", " & JLC)
        Printer.FontBold = True
        ' Two units of space separate the embankment heading from the rows above it.
        Printer.CurrentY = Printer.CurrentY + 2
        Printer.CurrentX = 4
        Printer.Print(My.Resources.MainMenu_Embankment)
        Printer.FontBold = False

        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Top_Elevation__0_, UnitFeet))
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & VB6.Format(TOPELEV(Sc).Value, UnitFormat))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Top_Width__0_, UnitFeet))
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & VB6.Format(TOPWIDTH(Sc).Value, UnitFormat))
        Printer.CurrentX = 4
        Printer.Write(String.Format(My.Resources.MainMenu_Crest_Width__0_, UnitFeet))
        Printer.CurrentX = XLeftValue
        Printer.Print("=  " & VB6.Format(CRESTWIDTH(Sc).Value, UnitFormat))
        ' Resets to y 15 so the calculation column on the right starts level with the first row of
        ' the left column.
        Printer.CurrentY = 15
        Printer.CurrentX = XRightLabel
        Printer.FontBold = True
        Printer.Print(My.Resources.MainMenu_Calculations)
        Printer.FontBold = False
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Qmin__0_, UnitQ))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(QMIN(Sc).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Qmax__0_, UnitQ))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(QMax(Sc).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Tailwater_Elev__0_, UnitFeet))
        Printer.CurrentX = XRightValue
        ' Tailwater comes from StartHG and is printed without the unit format.
        Printer.Print("=  " & StartHG(Sc))
        Printer.CurrentY = Printer.CurrentY + 2
        Printer.CurrentX = XRightLabel
        Printer.FontBold = True
        Printer.Print(My.Resources.MainMenu_Highlighted)
        Printer.FontBold = False
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Qtotal__0_, UnitQ))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(QCH(Sc).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Qpipe__0_, UnitQ))
        Printer.CurrentX = XRightValue
        ' Pipe flow is derived as total flow minus overtopping flow, so Qtotal 30 and Qovertop 5
        ' print 25.
        Printer.Print("=  " & VB6.Format(QCH(Sc).Value - QTop(Sc).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Qovertop__0_, UnitQ))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(QTop(Sc).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Veloc_Dn__0_, UnitVel))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(VDN(Sc).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Veloc_Up__0_, UnitVel))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(VUP(Sc).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_HGL_Dn__0_, UnitFeet))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(HGDN(Sc).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_HGL_Up__0_, UnitFeet))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(HGUP(Sc).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Hw_Elev__0_, UnitFeet))
        Printer.CurrentX = XRightValue
        Printer.Print("=  " & VB6.Format(HGJ(Sc).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(String.Format(My.Resources.MainMenu_Hw_D__0_, UnitFeet))
        Printer.CurrentX = XRightValue
        ' Headwater over rise is (HGJ - upstream invert) / rise, all using .Value. A headwater of
        ' 105, invert of 102 and rise of 2 give 1.5.
        Printer.Print("=  " & VB6.Format((HGJ(Sc).Value - INVU(Sc).Value) / PRISE(Sc).Value, UnitFormat))
        Printer.CurrentX = XRightLabel
        Printer.Write(My.Resources.MainMenu_Flow_Regime_)
        Printer.CurrentX = XRightValue
        ' InlControl False selects the outlet-control text, and True selects inlet control.
        If InlControl(Sc) = False Then
            Printer.Print("=  " & My.Resources.MainMenu_Outlet_Control)
        Else
            Printer.Print("=  " & My.Resources.MainMenu_Inlet_Control)
        End If

        ' Either option replaces the profile drawing. PCBut is tested first and wins if both are
        ' checked, and both paths clear the error trap before returning, so the profile code below
        ' runs only when neither is checked.
        If PCBut.Checked Then
            PrintPCurve()
            On Error GoTo 0
            Exit Sub
        End If

        If OutlineBut.Checked Then
            PrintPictureToFitPage()
            On Error GoTo 0
            Exit Sub
        End If

        ' Rescales the page to the drawing window: left SX1, right SX2, bottom SY2, and top SY1
        ' plus 70% of SY1 - SY2. With SY1 110 and SY2 90 the top is 124, so the window's own
        ' 90..110 range fills 20/34 of the page height, leaving the rest for the text above.
        Printer.Scale(SX1 - (SX2 - SX1) * 0, SY1 + (SY1 - SY2) * 0.7, SX2, SY2 - (SY1 - SY2) * 0.0)

        Printer.FontSize = 10
        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = IntGridLineWidth
        Printer.FillStyle = 1

        ' Minor grid: for each major interval LoopK, IncV steps from LoopK + 1/InterYScale up to
        ' LoopK + 1, drawing light grey lines from XMINV to LIMIT * SCX. With InterYScale 4 they
        ' fall at 0.25, 0.5, 0.75 and 1.0 of each interval; the last coincides with the next major
        ' line, drawn later in black.
        For LoopK = 0 To YScaleTicks - 1
            IncV = LoopK
            For Zone = 1 To InterYScale
                IncV = IncV + 1 / InterYScale
                Printer.Line(XMINV, StartY + IncV * YSCALE, LIMIT * SCX, StartY + IncV * YSCALE, RGB(200, 200, 200))
            Next Zone
        Next LoopK

        Printer.ForeColor = QBColor(0)
        Printer.DrawWidth = GridLineWidth
        '-------------------------

        For LoopK = 0 To LIMIT

            ' Vertical grid lines every SCX units from 0 to LIMIT * SCX, each spanning all
            ' YScaleTicks major intervals.
            Printer.Line(LoopK * SCX, StartY, LoopK * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0))
            Printer.CurrentX = LoopK * SCX
            GridText = VB6.Format(LoopK * SCX * LengthFt2M.Factor, "0.0")
            Printer.CurrentY = StartY - 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = Printer.CurrentX - 0.5 * Printer.TextWidth(GridText)
            Printer.Write(GridText)

        Next LoopK

        Printer.FontSize = 12
        GridText = String.Format(My.Resources.ExpressApp_Elev_format_0, UnitFeet)
        ' Axis captions sit 2.5 text heights past the last major line. The elevation caption ends
        ' at XMINV and the depth caption is centred on the right edge LIMIT * SCX.
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2.5 * Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV - 1 * Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        GridText = String.Format(My.Resources.ExpressApp_Hw_Depth_format_0, UnitFeet)
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2.5 * Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = LIMIT * SCX - 1 * 0.5 * Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)

        GridText = My.Resources.MainMenu_Profile
        Printer.FontBold = True
        ' The Profile title uses 2 text heights instead of 2.5, so it sits slightly closer to the
        ' grid, centred between XMINV and XMAXV.
        Printer.CurrentY = StartY + YSCALE * YScaleTicks + 2 * Math.Abs(Printer.TextHeight(GridText))
        Printer.CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)

        '--------
        Printer.FontSize = 10
        Printer.FontBold = False
        ' Major lines run from 0 to YScaleTicks inclusive, one more than the number of intervals.
        ' Each is extended 2% of the scale width past both grid ends to carry the labels.
        For LoopK = 0 To YScaleTicks

            Printer.Line(XMINV - 0.02 * Printer.ScaleWidth, StartY + LoopK * YSCALE, LIMIT * SCX + 0.02 * Printer.ScaleWidth, StartY + LoopK * YSCALE, RGB(0, 0, 0))
            JpSng = StartY + LoopK * YSCALE
            ' The elevation is converted by LengthFt2M.Factor and truncated, not rounded, to two
            ' decimals. With factor 1, Fix(101.237 * 100) / 100 gives 101.23.
            JpSng = Fix(JpSng * LengthFt2M.Factor * 100) / 100
            GridText = VB6.Format(JpSng, UnitFormat)
            Printer.CurrentY = StartY + LoopK * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(GridText))
            ' The left label is right-aligned, ending a quarter of its own width before the
            ' extended line end.
            Printer.CurrentX = XMINV - 0.02 * Printer.ScaleWidth - 1.25 * Printer.TextWidth(GridText)
            Printer.Write(GridText)

            ' The right-hand scale shows depth above the upstream invert: a line at 104.00 with
            ' INVU 102.00 reads 2.00.
            GridText = VB6.Format(JpSng - INVU(Sc).Value, UnitFormat)
            Printer.CurrentY = StartY + LoopK * YSCALE + 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.CurrentX = LIMIT * SCX + 0.02 * Printer.ScaleWidth + Printer.TextWidth("A")
            Printer.Write(GridText)

        Next LoopK

        Printer.FontSize = 12
        GridText = String.Format(My.Resources.MainMenu_Reach__0_, UnitFeet)
        ' The Reach caption is placed from StartY, at the opposite edge of the grid from the
        ' Profile title.
        Printer.CurrentY = StartY + 2.5 * Printer.TextHeight(GridText)
        Printer.CurrentX = XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * Math.Abs(Printer.TextWidth(GridText))
        Printer.Write(GridText)
        Printer.FontSize = 10

        ' Pipe outline
        Printer.DrawStyle = 0
        ' The embankment outline is drawn as connected segments. PSet with width 1 fixes the start
        ' at the downstream crown, and each Line(True, 0, 0, ...) then runs from the last point to
        ' (H, K).
        H = MHCenter
        K = INVD(Sc).EngValue + PRISE(Sc).EngValue
        Printer.DrawWidth = 1
        Printer.PSet(H, K)
        Printer.DrawWidth = LineWidth
        ' The flat top of width TOPWIDTH is centred over the pipe. With PipeLen 100 and top width
        ' 20, the corners fall 40 and 60 past MHCenter, and the outline ends at 100, the upstream
        ' crown.
        H = H + (PipeLen - TOPWIDTH(Sc).EngValue) * 0.5
        K = TOPELEV(Sc).EngValue
        Printer.Line(True, 0, 0, False, H, K, EmbankColor)
        H = H + TOPWIDTH(Sc).EngValue
        Printer.Line(True, 0, 0, False, H, K, EmbankColor)
        H = H + (PipeLen - TOPWIDTH(Sc).EngValue) * 0.5
        K = INVU(Sc).EngValue + PRISE(Sc).EngValue
        Printer.Line(True, 0, 0, False, H, K, EmbankColor)

        GridText = My.Resources.MainMenu_Embankment

        ' The label height is the mean of the four outline heights: downstream crown, top twice,
        ' and upstream crown. Crowns of 100 and 102 with a top of 110 give (100 + 110 + 110 + 102)
        ' / 4 = 105.5.
        K = INVD(Sc).EngValue + PRISE(Sc).EngValue + TOPELEV(Sc).EngValue + TOPELEV(Sc).EngValue + (INVU(Sc).EngValue + PRISE(Sc).EngValue)
        K = K * 0.25
        Printer.CurrentY = K
        H = MHCenter + PipeLen * 0.5 - 0.5 * Math.Abs(Printer.TextWidth(GridText))
        Printer.CurrentX = H
        Printer.Write(GridText)

        ' For a mitered entrance, a segment runs SCX back from the downstream crown to a point on
        ' the extended invert slope (INVD - SCX * SLINV), then returns to the invert at MHCenter.
        ' Otherwise a vertical end line joins invert and crown.
        If EnumFuncs.CheckCulvertEntranceMitered(CulvertEntrance(Sc)) Then

            H = MHCenter
            K = INVD(Sc).EngValue + PRISE(Sc).EngValue
            Printer.DrawWidth = 1
            Printer.PSet(H, K, PipeOutline)
            Printer.DrawWidth = LineWidth

            H = MHCenter - SCX
            K = INVD(Sc).EngValue - SCX * SLINV(Sc)
            Printer.Line(True, 0, 0, False, H, K, PipeOutline)
            H = MHCenter
            K = INVD(Sc).EngValue
            Printer.Line(True, 0, 0, False, H, K, PipeOutline)
        Else
            H = MHCenter
            K = INVD(Sc).EngValue
            Printer.DrawWidth = 1
            Printer.PSet(H, K, PipeOutline)
            Printer.DrawWidth = LineWidth
            Printer.Line(True, 0, 0, False, H, K + PRISE(Sc).EngValue, PipeOutline)
        End If
        Printer.DrawWidth = LineWidth
        Printer.FillStyle = 0
        ' Invert and crown lines put the downstream end (INVD) at MHCenter and the upstream end
        ' (INVU) at MHCenter + PipeLen. Later segments use the same orientation.
        Printer.Line(MHCenter, INVD(Sc).EngValue, MHCenter + PipeLen, INVU(Sc).EngValue, PipeOutline)

        Printer.Line(MHCenter, INVD(Sc).EngValue + PRISE(Sc).EngValue, MHCenter + PipeLen, INVU(Sc).EngValue + PRISE(Sc).EngValue, PipeOutline)
        If EnumFuncs.CheckCulvertEntranceMitered(CulvertEntrance(Sc)) Then
            ' Upstream counterpart of the downstream mitre: out SCX past the pipe end along the
            ' invert slope, then back to the upstream invert.
            H = MHCenter + PipeLen
            K = INVU(Sc).EngValue + PRISE(Sc).EngValue
            Printer.DrawWidth = 1
            Printer.PSet(H, K, PipeOutline)
            Printer.DrawWidth = LineWidth
            H = H + SCX
            K = INVU(Sc).EngValue + SLINV(Sc) * SCX
            Printer.Line(True, 0, 0, False, H, K, PipeOutline)
            H = H - SCX
            K = INVU(Sc).EngValue
            Printer.Line(True, 0, 0, False, H, K, PipeOutline)
        Else
            H = MHCenter + PipeLen
            K = INVU(Sc).EngValue
            Printer.DrawWidth = 1
            Printer.PSet(H, K, PipeOutline)
            Printer.DrawWidth = LineWidth
            Printer.Line(True, 0, 0, False, H, K + PRISE(Sc).EngValue, PipeOutline)
        End If

        ' The pipe label is the length followed by the size. Circular pipes show rise only, boxes
        ' and ellipses show rise x span with the shape name, and other shapes get no size text.
        GridText = String.Format(My.Resources.MainMenu__0__Lf_of_, VB6.Format(PipeLen, UnitFormat))
        Select Case LType(Sc)
            Case ExpressEnums.EnumLType.ExpressApp_Circular
                ' "0,0" in VB6.Format groups thousands, so 1200 prints as 1,200.
                GridText = GridText & VB6.Format(PRISE(Sc).EngValue * InchPerFt * LengthIn2MM.Factor, "0,0") & UnitIn
            Case ExpressEnums.EnumLType.ExpressApp_Box, ExpressEnums.EnumLType.ExpressApp_Elliptical
                GridText = GridText &
                   String.Format(My.Resources.MainMenu__0__x__1__2___3_,
                             VB6.Format(PRISE(Sc).EngValue * InchPerFt * LengthIn2MM.Factor, "0,0"),
                             VB6.Format(PSPAN(Sc).EngValue * InchPerFt * LengthIn2MM.Factor, "0,0"),
                             UnitIn,
                             EnumFuncs.EnumToString(GetType(ExpressEnums.EnumLType), LType(Sc), True))

        End Select
        GridText = GridText & " @ " & VB6.Format(SLINV(Sc) * 100, UnitFormat) & " %"
        Printer.CurrentX = MHCenter + PipeLen * 0.5 - 0.5 * Math.Abs(Printer.TextWidth(GridText))
        ' The label sits half a rise plus half a text height from the midpoint of the invert line,
        ' near the pipe's mid-height.
        Printer.CurrentY = INVD(Sc).EngValue + (INVU(Sc).EngValue - INVD(Sc).EngValue) * 0.5 + 0.5 * PRISE(Sc).EngValue + 0.5 * Math.Abs(Printer.TextHeight(GridText))
        Printer.Write(GridText)

        Dim Mult As Single

        ' The ground line extends 1.5 * SCX past each end for mitered entrances, clearing the
        ' SCX-long bevels, and SCX otherwise.
        If EnumFuncs.CheckCulvertEntranceMitered(CulvertEntrance(Sc)) Then
            Mult = 1.5
        Else
            Mult = 1
        End If

        H = MHCenter - Mult * SCX
        ' Both ends follow the invert slope. With SCX 10, Mult 1.5 and SLINV 0.01, the downstream
        ' end is 0.15 below INVD and the upstream end 0.15 above INVU, giving a line parallel to
        ' the invert.
        K = INVD(Sc).EngValue - SLINV(Sc) * Mult * SCX
        Printer.DrawWidth = 1
        Printer.PSet(H, K, PipeOutline)
        Printer.DrawWidth = LineWidth
        H = MHCenter + PipeLen + Mult * SCX
        K = INVU(Sc).EngValue + SLINV(Sc) * Mult * SCX
        Printer.Line(True, 0, 0, False, H, K, PipeOutline)


        '======================================================================================================================================
        If ErrorHGL = False Then
            Dim Slope As Single
            'Water surface elevation

            Printer.DrawWidth = LineWidth
            Printer.DrawStyle = 0
            ' The HGL starts SCX downstream of the pipe at HGDN and runs flat to the pipe end at
            ' MHCenter.
            H = MHCenter - SCX
            K = HGDN(Sc).EngValue
            Printer.DrawWidth = 1
            Printer.PSet(H, K, WaterColor)
            H = MHCenter
            Printer.DrawWidth = LineWidth
            Printer.Line(True, 0, 0, False, H, K, WaterColor)
            H = MHCenter + PipeLen
            ' When Jump(Sc) is True, the line goes to HGJ2 at JmpLoc from the downstream end, then
            ' to HGJ1 at the end of JmpLen.
            If Jump(Sc) = True Then

                Dim LX As Object
                LX = H - PipeLen + JmpLoc(Sc)
                K = HGJ2(Sc)
                Printer.DrawWidth = LineWidth
                Printer.Line(True, 0, 0, False, LX, K, WaterColor)
                K = HGJ1(Sc)
                LX = LX + JmpLen(Sc)

                Printer.Line(True, 0, 0, False, LX, K, WaterColor)
                ' Above the upstream crown, the line ends at the crown. Under inlet control, the
                ' slope is taken over the remaining length PipeLen - JmpLoc - JmpLen and the line
                ' stops SCX short: HGUP 104, HGJ1 103, PipeLen 100, JmpLoc 30 and JmpLen 10 give a
                ' slope of 1/60, so with SCX 6 it stops at 103.9. Otherwise it goes straight to
                ' HGUP.
                If HGUP(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                    K = INVU(Sc).EngValue + PRISE(Sc).EngValue
                    Printer.Line(True, 0, 0, False, H, K, WaterColor)
                ElseIf InlControl(Sc) Then
                    Slope = (HGUP(Sc).EngValue - HGJ1(Sc)) / (PipeLen - JmpLoc(Sc) - JmpLen(Sc))

                    K = HGUP(Sc).EngValue - SCX * Slope
                    H = H - SCX
                    Printer.Line(True, 0, 0, False, H, K, WaterColor)
                    H = H + SCX
                    ' The last segment to the pipe end is capped at the upstream crown: it uses
                    ' HGJ when that is lower, and the crown otherwise.
                    If HGJ(Sc).EngValue < INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                        K = HGJ(Sc).EngValue
                    Else
                        K = INVU(Sc).EngValue + PRISE(Sc).EngValue
                    End If
                    Printer.Line(True, 0, 0, False, H, K, WaterColor)
                Else
                    K = HGUP(Sc).EngValue
                    Printer.Line(True, 0, 0, False, H, K, WaterColor)
                End If
            Else
                ' Without a jump, HGUP above the upstream crown sends the line straight to HGUP.
                ' Inlet control, or HGJ above the crown, uses the whole-pipe slope (HGUP - HGDN) /
                ' PipeLen for the point SCX before the end, then the same crown-capped step as
                ' above.
                If HGUP(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                    K = HGUP(Sc).EngValue
                    Printer.Line(True, 0, 0, False, H, K, WaterColor)
                ElseIf InlControl(Sc) Or HGJ(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                    Slope = (HGUP(Sc).EngValue - HGDN(Sc).EngValue) / PipeLen
                    K = HGUP(Sc).EngValue - SCX * Slope
                    H = H - SCX
                    Printer.Line(True, 0, 0, False, H, K, WaterColor)
                    H = H + SCX
                    If HGJ(Sc).EngValue < INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                        K = HGJ(Sc).EngValue
                    Else
                        K = INVU(Sc).EngValue + PRISE(Sc).EngValue
                    End If
                    Printer.Line(True, 0, 0, False, H, K, WaterColor)
                Else
                    K = HGUP(Sc).EngValue
                    Printer.Line(True, 0, 0, False, H, K, WaterColor)
                End If
                Printer.DrawWidth = LineWidth
            End If
            ' Common tail: half SCX upstream rising to the headwater HGJ, then a flat half SCX at
            ' that level.
            H = H + SCX * 0.5
            K = HGJ(Sc).EngValue
            Printer.Line(True, 0, 0, False, H, K, WaterColor)
            H = H + SCX * 0.5
            Printer.Line(True, 0, 0, False, H, K, WaterColor)
            Printer.ForeColor = WaterColor
            GridText = My.Resources.MainMenu___Hw

            ' Line leaves CurrentX and CurrentY at its last endpoint, so the Hw label starts at
            ' the end of the flat segment, offset half a text height.
            Printer.CurrentY = Printer.CurrentY + 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.Write(GridText)
            '======================================================================================================================================
            If ErrorHGL = False And EGLBUT.Checked = True Then
                Dim JpEGL As Single

                Printer.ForeColor = QBColor(0)
                Printer.DrawWidth = 1
                Printer.DrawStyle = 1
                H = MHCenter - SCX
                K = EGD(Sc)
                Printer.DrawWidth = 1
                Printer.PSet(H, K)
                H = MHCenter
                Printer.Line(H, K)
                H = MHCenter + PipeLen
                If Jump(Sc) = True Then

                    Dim LX As Object
                    LX = H - PipeLen + JmpLoc(Sc)
                    ' Within the jump, energy levels are grade plus velocity-head terms: HGJ2 +
                    ' HVJ2 before the jump and HGJ1 + HVJ1 after it.
                    K = HGJ2(Sc) + HVJ2(Sc)
                    Printer.Line(LX, K)
                    K = HGJ1(Sc) + HVJ1(Sc)
                    LX = LX + JmpLen(Sc)
                    Printer.Line(LX, K)

                    If HGUP(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                        K = INVU(Sc).EngValue + PRISE(Sc).EngValue
                        Printer.Line(H, K)
                    ElseIf InlControl(Sc) Then
                        ' Uses the same remaining-length slope as the HGL, but with EGU and the
                        ' post-jump energy. The final segment goes to EGJ with no crown cap.
                        JpEGL = (EGU(Sc) - (HGJ1(Sc) + HVJ1(Sc))) / (PipeLen - JmpLoc(Sc) - JmpLen(Sc))
                        K = EGU(Sc) - SCX * JpEGL
                        H = H - SCX
                        Printer.Line(H, K)
                        H = H + SCX
                        K = EGJ(Sc)
                        Printer.Line(H, K)
                    Else
                        K = EGU(Sc)
                        Printer.Line(H, K)
                    End If
                Else
                    ' The no-jump energy branches use EGU and the whole-pipe slope (EGU - EGD) /
                    ' PipeLen, and end at EGJ.
                    If HGU(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                        K = EGU(Sc)
                        Printer.Line(H, K)
                    ElseIf InlControl(Sc) Or HGJ(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                        JpEGL = (EGU(Sc) - EGD(Sc)) / PipeLen
                        K = EGU(Sc) - SCX * JpEGL
                        H = H - SCX
                        Printer.Line(H, K)
                        H = H + SCX
                        K = EGJ(Sc)
                        Printer.Line(H, K)
                    Else
                        K = EGU(Sc)
                        Printer.Line(H, K)
                    End If
                End If
                ' Same half-SCX headwater tail as the HGL, at level EGJ.
                H = H + SCX * 0.5
                K = EGJ(Sc)
                Printer.Line(H, K)
                H = H + SCX * 0.5
                Printer.Line(H, K)
                GridText = My.Resources.MainMenu_EGL
                ' The EGL and HGL labels are right-aligned a quarter of their width left of the
                ' line start MHCenter - SCX, each at its own starting height.
                Printer.CurrentX = MHCenter - SCX - 1.25 * Math.Abs(Printer.TextWidth(GridText))
                Printer.CurrentY = EGD(Sc) + 0.5 * Math.Abs(Printer.TextHeight(GridText))
                Printer.Write(GridText)
                '======================================================================================================================================
            End If
            ' Restores the water colour after the black EGL so the HGL label matches its line.
            Printer.ForeColor = WaterColor
            GridText = My.Resources.MainMenu_HGL
            Printer.CurrentX = MHCenter - SCX - 1.25 * Math.Abs(Printer.TextWidth(GridText))
            Printer.CurrentY = HGDN(Sc).EngValue + 0.5 * Math.Abs(Printer.TextHeight(GridText))
            Printer.Write(GridText)

        End If
        ' The normal exit clears the trap so later errors in the caller are not sent to errhandle.
        On Error GoTo 0
        Exit Sub
errhandle:
        ' The handler shows a critical message, resets the cursor and clears the trap. Printer
        ' settings and anything already drawn stay as they were when the error occurred.
        Msg = My.Resources.MainMenu_An_error_occurred_while_trying_to_print__Please_check_data_
        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.MainMenu_Printing_Error)
        Me.Cursor = Cursors.Default

        On Error GoTo 0

    End Sub


End Class
