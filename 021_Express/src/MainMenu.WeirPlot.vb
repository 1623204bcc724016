' Draws a scaled cross-section of weir entry SC on the Pic1 canvas, or shows a stock picture in
' its place. PlotWeir takes one of three paths: a centred static picture when SC has no current
' calculation or DiagBut is checked, WeirPCurvePlot when PCBut is checked, or a scaled drawing.
' The drawing path sets the vertical range, calls SetScreen, traces and optionally fills the water
' section, marks the surface, then outlines the opening and the plate, optionally hatches the
' plate and draws the energy line. Every outline is a pen walk: PSet sets a start point and each
' single-point Line extends from the last point, so the order of statements defines the shape.
' Scale and layout values such as SCX, LIMIT, XMINV, StartY, DATUM and HT are shared with
' SetScreen and other members of the control.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

#Region "Weirs"
    ''' <summary>
    ''' Redraws the whole weir view on each call, choosing the path from WeirCurrentCalc(SC) and
    ''' DiagBut first and then from PCBut.
    ''' </summary>
    Sub PlotWeir()
        ' XCenter is the horizontal centre of the opening in user units. POINT is the opening's
        ' width at the crest height WeirD, and the final plate outline leaves a gap of exactly
        ' that width centred on XCenter.
        Dim XCenter As Single, POINT As Single
        Dim WeirKind As ExpressEnums.EnumWeirType
        Pic1.Cls()
        ' Hides every overlay picture from 0 to PicIndex inclusive, so only the one chosen below,
        ' if any, is left showing.
        For i As Short = 0 To PicIndex
            Pic2(i).Visible = False
        Next i
        ' Falls back to a fixed sketch when there is no current result or the diagram is
        ' requested. The zoom, redraw, EGL and outline buttons are disabled because there is no
        ' scaled plot for them to act on.
        If WeirCurrentCalc(SC) = False Or DiagBut.Checked Then
            SCROLLX.Visible = ImZoomed
            SCROLLY.Visible = ImZoomed
            ScrollPanel.Visible = ImZoomed
            ZOOMOUTBUT.Enabled = False
            ZOOMBUT.Enabled = False
            REDRAW.Enabled = False
            EGLBUT.Enabled = False
            OutlineBut.Enabled = False
            Pic1.Width = Panel.Width
            ' Pic1Ht is held in twips and is converted to pixels here.
            Pic1.Height = CInt(VB6.TwipsToPixelsY(CDbl(Pic1Ht)))
            Pic1.Cls()
            Pic1.Scale()
            ' Picture 8 serves the curve view for every weir type. Otherwise pictures 21 to 26
            ' follow the weir type, and a type matching none of them leaves PictureIndex
            ' unchanged.
            If PCBut.Checked Then
                PictureIndex = 8
            Else
                WeirKind = WeirType(SC)
                Select Case WeirKind
                    Case ExpressEnums.EnumWeirType.ExpressApp_Rectangular
                        PictureIndex = 21
                    Case ExpressEnums.EnumWeirType.ExpressApp_Compound
                        PictureIndex = 22
                    Case ExpressEnums.EnumWeirType.ExpressApp_Circular
                        PictureIndex = 23
                    Case ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                        PictureIndex = 24
                    Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                        PictureIndex = 25
                    Case ExpressEnums.EnumWeirType.ExpressApp_Proportional
                        PictureIndex = 26
                End Select
            End If
            ' Centres the picture by halving the spare width and height; the round trip through
            ' twips gives pixels again. For example, a 600-pixel canvas and a 200-pixel picture
            ' give a left offset of 200.
            Pic2(PictureIndex).Left = CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Pic1.Width) - VB6.PixelsToTwipsX(Pic2(PictureIndex).Width)) * 0.5))
            Pic2(PictureIndex).Top = CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Pic1.Height) - VB6.PixelsToTwipsY(Pic2(PictureIndex).Height)) * 0.5))
            Pic2(PictureIndex).Visible = True
            ' Leaves at once so none of the scaled drawing below is painted over the picture.
            Exit Sub
        Else
            Pic1.Cls()
            REDRAW.Enabled = True
            ZOOMOUTBUT.Enabled = True
            ZOOMBUT.Enabled = True
            EGLBUT.Enabled = True
            OutlineBut.Enabled = True
            ' WeirPCurvePlot draws the curve view by itself. The EGL and outline toggles only
            ' affect the section drawing, so they are disabled again after being enabled above.
            If PCBut.Checked Then
                WeirPCurvePlot()
                EGLBUT.Enabled = False
                OutlineBut.Enabled = False
                Exit Sub
            End If
            ' Resets shared scale values so nothing left over from an earlier plot feeds into
            ' SetScreen or the drawing below. LIMIT and XMINV are read again later for the extent
            ' of the plate.
            InterYScale = 0
            PADX = 0
            YScaleTicks = 0
            PlotBottom = 0
            DATUM = 0
            HT = 0
            IncV = 0
            SideSlopeD = 0
            SideSlopeU = 0
            LIMIT = 0
            XMINV = 0
            Pic1.CreateHydroScreenGraphics()
            Pic1.Cls()
            ' Sentinel extremes that survive only if the weir type matches none of the cases
            ' below.
            YMAXV = -10000.0#
            YMINV = 10000.0#
            WeirKind = WeirType(SC)
            Select Case WeirKind
                ' Each case puts the bottom at zero and the top at the weir depth WeirD; only the
                ' width differs between cases.
                Case ExpressEnums.EnumWeirType.ExpressApp_Circular, ExpressEnums.EnumWeirType.ExpressApp_Compound, ExpressEnums.EnumWeirType.ExpressApp_Proportional, ExpressEnums.EnumWeirType.ExpressApp_Rectangular
                    YMINV = 0
                    YMAXV = WeirD(SC).EngValue
                    XMINV = 0
                    XMAXV = WeirL(SC).EngValue
                Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                    YMINV = 0
                    YMAXV = WeirD(SC).EngValue
                    XMINV = 0
                    ' The trapezoid's width uses a fixed factor of 4 per side, while the drawing
                    ' uses Weirz. For example, WeirL = 2 and WeirD = 0.5 give 2 + 0.5 × 8 = 6.
                    XMAXV = WeirL(SC).EngValue + WeirD(SC).EngValue * 4 * 2
                Case ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                    YMINV = 0
                    YMAXV = WeirD(SC).EngValue
                    XMINV = 0
                    ' The width assumes a fixed 120-degree notch, giving WeirD × tan 60° × 2 ≈
                    ' 3.46 × WeirD. The drawing below uses the angle held in WeirL instead.
                    XMAXV = WeirD(SC).EngValue * System.Math.Tan(120 * (PI / 180) * 0.5) * 2
            End Select
            ' For non-negative values this rounds the top up to the next whole unit strictly above
            ' it. For example, 2.3 becomes 3 and 2.0 also becomes 3.
            If Fix(YMAXV + 1) - YMAXV > 1 Then YMAXV = Fix(YMAXV) Else YMAXV = Fix(YMAXV + 1)
            ' Rounds the bottom down to a whole unit below it, so the usual YMINV of 0 becomes −1
            ' and leaves a margin under the crest.
            If YMINV - Fix(YMINV - 1) > 1 Then YMINV = Fix(YMINV) Else YMINV = Fix(YMINV - 1)
            ' DATUM and HT form the vertical range handed to SetScreen, so they must be set before
            ' that call. SCX, LIMIT and StartY are read after the call to place the section.
            DATUM = YMINV : HT = YMAXV
            SetScreen()
            WeirKind = WeirType(SC)
            Select Case WeirKind
                ' The first pass traces the water boundary in WaterFill, using the water depth
                ' WeirDepth(0) and the surface width WeirTopWid(0). The later flood fill stops at
                ' this boundary colour.
                Case ExpressEnums.EnumWeirType.ExpressApp_Rectangular
                    POINT = WeirL(SC).EngValue
                    H = 0
                    K = 0
                    ' Rectangular and compound openings begin at x = SCX, so their centre is SCX
                    ' plus half of WeirL. The weir pass below also starts at SCX.
                    XCenter = CSng(SCX + WeirL(SC).EngValue * 0.5)
                    Pic1.ForeColor = WaterFill
                    Pic1.DrawWidth = 1
                    ' The walk runs from the top left down to the floor, across WeirL, back up,
                    ' then left by the surface width. It closes only when the surface width equals
                    ' WeirL.
                    H = XCenter - WeirTopWid(0).EngValue * 0.5
                    K = WeirDepth(0).EngValue
                    Pic1.PSet((H), (K))
                    K = 0
                    Pic1.Line((H), (K))
                    H = H + WeirL(SC).EngValue
                    Pic1.Line((H), (K))
                    K = WeirDepth(0).EngValue
                    Pic1.Line((H), (K))
                    H = H - WeirTopWid(0).EngValue
                    Pic1.Line((H), (K))
                Case ExpressEnums.EnumWeirType.ExpressApp_Compound
                    POINT = WeirL(SC).EngValue
                    H = 0
                    K = 0
                    XCenter = CSng(SCX + WeirL(SC).EngValue * 0.5)
                    Pic1.ForeColor = WaterFill
                    Pic1.DrawWidth = 1
                    H = XCenter - WeirTopWid(0).EngValue * 0.5
                    K = WeirDepth(0).EngValue
                    Pic1.PSet(H, K)
                    ' When the water is above the ledge height Weira, the walk goes down to the
                    ' ledge, in by (WeirL − Weirx)/2, down the inner notch of width Weirx, then
                    ' mirrors back out. For example, WeirL = 3 and Weirx = 1 give ledges 1 wide.
                    If WeirDepth(0).EngValue > Weira(SC).EngValue Then
                        K = Weira(SC).EngValue
                        Pic1.Line(H, K)
                        H = CSng(H + (WeirL(SC).EngValue - Weirx(SC).EngValue) * 0.5)
                        Pic1.Line((H), (K))
                        K = 0
                        Pic1.Line((H), (K))
                        H = H + Weirx(SC).EngValue
                        Pic1.Line((H), (K))
                        K = Weira(SC).EngValue
                        Pic1.Line(H, K)
                        H = CSng(H + (WeirL(SC).EngValue - Weirx(SC).EngValue) * 0.5)
                        Pic1.Line(H, K)
                        K = WeirDepth(0).EngValue
                        Pic1.Line(H, K)
                        H = CSng(XCenter - WeirTopWid(0).EngValue * 0.5)
                        Pic1.Line(H, K)
                    Else
                        ' When the water is below the ledge it sits only in the inner notch, so
                        ' the floor uses Weirx and the return uses the surface width.
                        K = 0
                        Pic1.Line(H, K)
                        H = H + Weirx(SC).EngValue
                        Pic1.Line((H), (K))
                        K = WeirDepth(0).EngValue
                        Pic1.Line((H), (K))
                        H = H - WeirTopWid(0).EngValue
                        Pic1.Line((H), (K))
                    End If
                Case ExpressEnums.EnumWeirType.ExpressApp_Circular
                    POINT = WeirL(SC).EngValue
                    ' Shapes other than rectangular and compound are centred at half of LIMIT ×
                    ' SCX.
                    XCenter = CSng(LIMIT * SCX * 0.5)
                    Pic1.ForeColor = WaterFill
                    Pic1.DrawWidth = 2
                    H = XCenter - WeirTopWid(0).EngValue * 0.5
                    K = WeirDepth(0).EngValue
                    Pic1.PSet((H), (K))
                    ' K steps by 0.01 as a vertical offset from the circle centre at radius r =
                    ' WeirL/2. Each point is x = centre − √(r² − K²), y = r − K, so y falls from
                    ' the water depth to the bottom. For example, r = 0.5 and depth 0.3 start at K
                    ' = 0.2 with x ≈ centre − 0.458.
                    For K = WeirL(SC).EngValue * 0.5 - WeirDepth(0).EngValue To WeirL(SC).EngValue * 0.5 Step 0.01
                        H = XCenter - (System.Math.Pow(WeirL(SC).EngValue * 0.5, 2) - System.Math.Pow(K, 2)) ^ 0.5
                        Pic1.Line((H), (WeirL(SC).EngValue * 0.5 - K))
                    Next
                    H = XCenter
                    K = 0
                    Pic1.Line((H), (K))
                    H = XCenter + WeirTopWid(0).EngValue * 0.5
                    K = WeirDepth(0).EngValue
                    Pic1.PSet((H), (K))
                    ' The same arc is mirrored to the right of the centre and again ends at the
                    ' bottom point.
                    For K = WeirL(SC).EngValue * 0.5 - WeirDepth(0).EngValue To WeirL(SC).EngValue * 0.5 Step 0.01
                        H = XCenter + (System.Math.Pow(WeirL(SC).EngValue * 0.5, 2) - System.Math.Pow(K, 2)) ^ 0.5
                        Pic1.Line((H), (WeirL(SC).EngValue * 0.5 - K))
                    Next
                    H = XCenter
                    K = 0
                    Pic1.Line((H), (K))
                    H = XCenter - WeirTopWid(0).EngValue * 0.5
                    K = WeirDepth(0).EngValue
                    Pic1.PSet((H), (K))
                    H = XCenter + WeirTopWid(0).EngValue * 0.5
                    Pic1.Line((H), (K))
                Case ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                    ' For the V-notch WeirL holds the notch angle in degrees, and the crest width
                    ' is 2 × WeirD × tan(angle/2). For example, WeirD = 1 and 90 degrees give 2.
                    POINT = WeirD(SC).EngValue * System.Math.Tan(WeirL(SC).EngValue * (PI / 180) * 0.5) * 2
                    H = 0
                    K = 0
                    XCenter = CSng(LIMIT * SCX * 0.5)
                    Pic1.ForeColor = WaterFill
                    Pic1.DrawWidth = 1
                    ' Traces a triangle from the left surface point to the vertex at the bottom
                    ' centre, then to the right surface point and back.
                    H = XCenter - WeirTopWid(0).EngValue * 0.5
                    K = WeirDepth(0).EngValue
                    Pic1.PSet((H), (K))
                    K = 0
                    H = XCenter
                    Pic1.Line((H), (K))
                    H = XCenter + WeirTopWid(0).EngValue * 0.5
                    K = WeirDepth(0).EngValue
                    Pic1.Line((H), (K))
                    H = XCenter - WeirTopWid(0).EngValue * 0.5
                    Pic1.Line((H), (K))
                Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                    ' The crest width is the bottom width plus Weirz horizontal units per unit of
                    ' height on each side.
                    POINT = WeirL(SC).EngValue + WeirD(SC).EngValue * Weirz(SC) * 2
                    H = 0
                    K = 0
                    XCenter = CSng(LIMIT * SCX * 0.5)
                    Pic1.ForeColor = WaterFill
                    Pic1.DrawWidth = 1
                    H = XCenter - WeirTopWid(0).EngValue * 0.5
                    K = WeirDepth(0).EngValue
                    Pic1.PSet((H), (K))
                    K = 0
                    ' The walk visits the bottom corners, each half of WeirL from the centre, then
                    ' the right surface point, and closes along the surface.
                    H = CSng(XCenter - 0.5 * WeirL(SC).EngValue)
                    Pic1.Line(H, K)
                    H = CSng(XCenter + 0.5 * WeirL(SC).EngValue)
                    Pic1.Line(H, K)
                    H = XCenter + WeirTopWid(0).EngValue * 0.5
                    K = WeirDepth(0).EngValue
                    Pic1.Line((H), (K))
                    H = XCenter - WeirTopWid(0).EngValue * 0.5
                    Pic1.Line((H), (K))
                Case ExpressEnums.EnumWeirType.ExpressApp_Proportional
                    ' The opening is a base of height Weira and width WeirL with curved sides
                    ' above it. At height h above the base the width is WeirL × (1 −
                    ' 0.315·atan√(h/Weira)). For example, WeirL = 1, Weira = 0.1 and WeirD = 0.5
                    ' give POINT ≈ 0.651.
                    POINT = WeirL(SC).EngValue * (1 - 0.315 * System.Math.Atan((((WeirD(SC).EngValue - Weira(SC).EngValue) / Weira(SC).EngValue) ^ 0.5)))
                    H = 0
                    K = 0
                    XCenter = CSng(LIMIT * SCX * 0.5)
                    Pic1.ForeColor = WaterFill
                    Pic1.DrawWidth = 1
                    H = XCenter - WeirTopWid(0).EngValue * 0.5
                    K = WeirDepth(0).EngValue
                    Pic1.PSet((H), (K))
                    H = XCenter + WeirTopWid(0).EngValue * 0.5
                    Pic1.Line((H), (K))
                    ' Above the base the walk goes down the right curve, around the base
                    ' rectangle, and up the left curve. Otherwise only the base rectangle holds
                    ' water.
                    If WeirDepth(0).EngValue > Weira(SC).EngValue Then
                        For K = WeirDepth(0).EngValue - Weira(SC).EngValue To 0 Step -0.01
                            H = WeirL(SC).EngValue * (1 - 0.315 * System.Math.Atan(((K / Weira(SC).EngValue) ^ 0.5)))
                            H = XCenter + H * 0.5
                            Pic1.Line(H, K + Weira(SC).EngValue)
                        Next
                        H = XCenter + WeirL(SC).EngValue * 0.5
                        K = Weira(SC).EngValue
                        Pic1.Line((H), (K))
                        K = 0
                        Pic1.Line((H), (K))
                        H = H - WeirL(SC).EngValue
                        Pic1.Line((H), (K))
                        K = Weira(SC).EngValue
                        Pic1.Line((H), (K))
                        For K = 0 To WeirDepth(0).EngValue - Weira(SC).EngValue Step 0.01
                            H = WeirL(SC).EngValue * (1 - 0.315 * System.Math.Atan(((K / Weira(SC).EngValue) ^ 0.5)))
                            H = XCenter - H * 0.5
                            Pic1.Line(H, K + Weira(SC).EngValue)
                        Next
                        H = XCenter - WeirTopWid(0).EngValue * 0.5
                        K = WeirDepth(0).EngValue
                        Pic1.Line((H), (K))
                    Else
                        H = XCenter + WeirL(SC).EngValue * 0.5
                        K = WeirDepth(0).EngValue
                        Pic1.PSet((H), (K))
                        K = 0
                        Pic1.Line((H), (K))
                        H = H - WeirL(SC).EngValue
                        Pic1.Line((H), (K))
                        K = WeirDepth(0).EngValue
                        Pic1.Line((H), (K))
                    End If
            End Select
            ' Sets a solid fill (FillStyle 0) in copy-pen mode (DrawMode 13), seeded at the centre
            ' of the water at half its depth.
            Pic1.FillColor = WaterFill
            Pic1.FillStyle = 0
            Pic1.DrawMode = 13
            H = XCenter
            K = WeirDepth(0).EngValue * 0.5
            ' Runs only when OutlineBut is checked. ConvertToPixels runs first because FloodFill
            ' takes device-context coordinates, and the fill spreads until it meets the WaterFill
            ' boundary traced above.
            If OutlineBut.Checked Then ConvertToPixels(): Call FloodFill(CInt(Pic1.hdc), CInt(H), CInt(K), WaterFill)
            Pic1.ForeColor = WaterColor
            Pic1.DrawWidth = 2
            Pic1.Line(XCenter - WeirTopWid(0).EngValue * 0.5, WeirDepth(0).EngValue, XCenter + WeirTopWid(0).EngValue * 0.5, WeirDepth(0).EngValue)
            ' The surface marker is drawn only when the surface is wider than 0.2 inch on screen.
            ' Its offsets are given in inches and scaled to user units, so it keeps a fixed size
            ' at any zoom.
            If Pic1.ScaleX((WeirTopWid(0).EngValue), VB6Constants.vbUser, VB6Constants.vbInches) > 0.2 Then
                H = XCenter
                K = WeirDepth(0).EngValue - Pic1.ScaleY(0.05!, VB6Constants.vbInches, VB6Constants.vbUser)
                Pic1.DrawWidth = 1
                ' Draws a small triangle: the apex sits at the centre near the surface, the sides
                ' run 0.1 inch out each way, and the line returns to the apex.
                Pic1.PSet((H), (K))
                Pic1.DrawWidth = 1
                H = H - Pic1.ScaleX(0.1!, VB6Constants.vbInches, VB6Constants.vbUser)
                K = K - Pic1.ScaleY(0.1!, VB6Constants.vbInches, VB6Constants.vbUser)
                Pic1.Line((H), (K))
                H = H + 2 * Pic1.ScaleX(0.1!, VB6Constants.vbInches, VB6Constants.vbUser)
                Pic1.Line((H), (K))
                H = XCenter
                K = WeirDepth(0).EngValue - Pic1.ScaleY(0.05!, VB6Constants.vbInches, VB6Constants.vbUser)
                Pic1.Line((H), (K))
                ' Abs is applied because ScaleY can return a signed value. The 0.3-inch and
                ' 0.2-inch dashes are added only when the water is deeper than 0.12 inch on
                ' screen.
                If System.Math.Abs((Pic1.ScaleY(0.12!, VB6Constants.vbInches, VB6Constants.vbUser))) < WeirDepth(0).EngValue Then
                    K = WeirDepth(0).EngValue + Pic1.ScaleY(0.05!, VB6Constants.vbInches, VB6Constants.vbUser)
                    H = H - Pic1.ScaleX(0.15!, VB6Constants.vbInches, VB6Constants.vbUser)
                    Pic1.PSet((H), (K))
                    H = H + Pic1.ScaleX(0.3!, VB6Constants.vbInches, VB6Constants.vbUser)
                    Pic1.Line((H), (K))
                    K = WeirDepth(0).EngValue + Pic1.ScaleY(0.1!, VB6Constants.vbInches, VB6Constants.vbUser)
                    H = XCenter
                    H = H - Pic1.ScaleX(0.1!, VB6Constants.vbInches, VB6Constants.vbUser)
                    Pic1.PSet((H), (K))
                    H = H + Pic1.ScaleX(0.2!, VB6Constants.vbInches, VB6Constants.vbUser)
                    Pic1.Line((H), (K))
                End If
            End If
            ' The second pass outlines the opening in WeirColor up to the crest height WeirD, so
            ' it can extend above the water. Each case starts with a thin PSet and then widens the
            ' pen for the lines.
            H = 0
            K = 0
            WeirKind = WeirType(SC)
            Select Case WeirKind
                Case ExpressEnums.EnumWeirType.ExpressApp_Rectangular
                    Pic1.ForeColor = WeirColor
                    Pic1.DrawWidth = 1
                    H = SCX
                    K = WeirD(SC).EngValue
                    Pic1.PSet((H), (K))
                    Pic1.DrawWidth = 2
                    K = 0
                    Pic1.Line((H), (K))
                    H = H + WeirL(SC).EngValue
                    Pic1.Line((H), (K))
                    K = WeirD(SC).EngValue
                    Pic1.Line((H), (K))
                ' Follows the same stepped path as the water pass, but starts from the crest
                ' height and uses Weira as the ledge height.
                Case ExpressEnums.EnumWeirType.ExpressApp_Compound
                    Pic1.ForeColor = WeirColor
                    Pic1.DrawWidth = 1
                    H = SCX
                    K = WeirD(SC).EngValue
                    Pic1.PSet((H), (K))
                    Pic1.DrawWidth = 2
                    K = Weira(SC).EngValue
                    Pic1.Line(H, K)
                    H = CSng(H + (WeirL(SC).EngValue - Weirx(SC).EngValue) * 0.5)
                    Pic1.Line((H), (K))
                    K = 0
                    Pic1.Line((H), (K))
                    H = H + Weirx(SC).EngValue
                    Pic1.Line(H, K)
                    K = Weira(SC).EngValue
                    Pic1.Line(H, K)
                    H = CSng(H + (WeirL(SC).EngValue - Weirx(SC).EngValue) * 0.5)
                    Pic1.Line((H), (K))
                    K = WeirD(SC).EngValue
                    Pic1.Line((H), (K))
                Case ExpressEnums.EnumWeirType.ExpressApp_Circular
                    ' Draws the lower semicircle from the left end of the horizontal diameter down
                    ' to the bottom centre, then its mirror on the right. K starts at 0 here, so
                    ' the whole half circle is drawn.
                    XCenter = CSng(LIMIT * SCX * 0.5)
                    Pic1.ForeColor = WeirColor
                    Pic1.DrawWidth = 2
                    H = XCenter - WeirL(SC).EngValue * 0.5
                    K = WeirL(SC).EngValue * 0.5
                    Pic1.PSet((H), (K))
                    For K = 0 To WeirL(SC).EngValue * 0.5 Step 0.01
                        H = XCenter - (System.Math.Pow(WeirL(SC).EngValue * 0.5, 2) - System.Math.Pow(K, 2)) ^ 0.5
                        Pic1.Line((H), (WeirL(SC).EngValue * 0.5 - K))
                    Next
                    H = XCenter
                    K = 0
                    Pic1.Line((H), (K))
                    H = XCenter + WeirL(SC).EngValue * 0.5
                    K = WeirL(SC).EngValue * 0.5
                    Pic1.PSet((H), (K))
                    For K = 0 To WeirL(SC).EngValue * 0.5 Step 0.01
                        H = XCenter + (System.Math.Pow(WeirL(SC).EngValue * 0.5, 2) - System.Math.Pow(K, 2)) ^ 0.5
                        Pic1.Line((H), (WeirL(SC).EngValue * 0.5 - K))
                    Next
                    H = XCenter
                    K = 0
                    Pic1.Line((H), (K))
                Case ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                    H = 0
                    K = 0
                    Pic1.ForeColor = WeirColor
                    Pic1.DrawWidth = 1
                    ' XCenter is not recomputed in this branch and keeps the value set in the
                    ' water pass.
                    H = XCenter - WeirD(SC).EngValue * System.Math.Tan(WeirL(SC).EngValue * (PI / 180) * 0.5) : K = WeirD(SC).EngValue
                    Pic1.PSet((H), (K))
                    Pic1.DrawWidth = 2
                    K = 0
                    H = XCenter
                    Pic1.Line((H), (K))
                    H = XCenter + WeirD(SC).EngValue * System.Math.Tan(WeirL(SC).EngValue * (PI / 180) * 0.5)
                    K = WeirD(SC).EngValue
                    Pic1.Line((H), (K))
                Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                    Pic1.ForeColor = WeirColor
                    Pic1.DrawWidth = 1
                    ' The top corners sit half of POINT, taken from the water pass, away from the
                    ' centre.
                    H = CSng(XCenter - POINT * 0.5)
                    K = WeirD(SC).EngValue
                    Pic1.PSet((H), (K))
                    Pic1.DrawWidth = 2
                    K = 0
                    H = CSng(XCenter - WeirL(SC).EngValue * 0.5)
                    Pic1.Line((H), (K))
                    H = CSng(XCenter + WeirL(SC).EngValue * 0.5)
                    Pic1.Line((H), (K))
                    H = CSng(XCenter + POINT * 0.5)
                    K = WeirD(SC).EngValue
                    Pic1.Line((H), (K))
                Case ExpressEnums.EnumWeirType.ExpressApp_Proportional
                    Pic1.ForeColor = WeirColor
                    ' POINT and XCenter are recomputed here from WeirD and Weira, so this branch
                    ' does not depend on the water pass for them.
                    POINT = WeirL(SC).EngValue * (1 - 0.315 * System.Math.Atan((((WeirD(SC).EngValue - Weira(SC).EngValue) / Weira(SC).EngValue) ^ 0.5)))
                    H = 0
                    K = 0
                    XCenter = CSng(LIMIT * SCX * 0.5)
                    Pic1.DrawWidth = 1
                    H = CSng(XCenter - POINT * 0.5)
                    K = WeirD(SC).EngValue
                    Pic1.PSet((H), (K))
                    Pic1.DrawWidth = 2
                    ' Traces the left curve from the crest down to the top of the base. The right
                    ' curve then restarts from its own PSet at the crest.
                    For K = WeirD(SC).EngValue - Weira(SC).EngValue To 0 Step -0.01
                        H = WeirL(SC).EngValue * (1 - 0.315 * System.Math.Atan(((K / Weira(SC).EngValue) ^ 0.5)))
                        H = CSng(XCenter - H * 0.5)
                        Pic1.Line(H, K + Weira(SC).EngValue)
                    Next
                    H = CSng(XCenter - WeirL(SC).EngValue * 0.5)
                    K = Weira(SC).EngValue
                    Pic1.Line((H), (K))
                    H = CSng(XCenter + POINT * 0.5)
                    K = WeirD(SC).EngValue
                    Pic1.DrawWidth = 1
                    Pic1.PSet((H), (K))
                    Pic1.DrawWidth = 2
                    For K = WeirD(SC).EngValue - Weira(SC).EngValue To 0 Step -0.01
                        H = WeirL(SC).EngValue * (1 - 0.315 * System.Math.Atan(((K / Weira(SC).EngValue) ^ 0.5)))
                        H = CSng(XCenter + H * 0.5)
                        Pic1.Line(H, K + Weira(SC).EngValue)
                    Next
                    H = CSng(XCenter + WeirL(SC).EngValue * 0.5)
                    K = Weira(SC).EngValue
                    Pic1.Line((H), (K))
                    ' Redraws the base rectangle from its top right corner: down, across WeirL,
                    ' and back up to the ledge.
                    H = CSng(XCenter + WeirL(SC).EngValue * 0.5)
                    K = Weira(SC).EngValue
                    Pic1.PSet((H), (K))
                    K = 0
                    Pic1.Line((H), (K))
                    H = H - WeirL(SC).EngValue
                    Pic1.Line((H), (K))
                    K = Weira(SC).EngValue
                    Pic1.Line((H), (K))
            End Select
            ' The plate runs from the left crest edge out to XMINV, down to StartY, across to
            ' LIMIT × SCX, up to the crest and in to the right crest edge. This encloses
            ' everything except the opening of width POINT.
            Pic1.ForeColor = WeirColor
            Pic1.DrawWidth = 1
            H = XCenter - POINT * 0.5
            K = WeirD(SC).EngValue
            Pic1.PSet((H), (K))
            Pic1.DrawWidth = 2
            H = XMINV
            Pic1.Line((H), (K))
            K = StartY
            Pic1.Line((H), (K))
            H = LIMIT * SCX
            Pic1.Line((H), (K))
            K = WeirD(SC).EngValue
            Pic1.Line((H), (K))
            H = XCenter + POINT * 0.5
            Pic1.Line((H), (K))
            'Weir
            Pic1.FillColor = QBColor(15)
            Pic1.FillStyle = 0
            ' Each side of the plate is filled from a seed half of SCX in from its end at height
            ' 0. It is filled first in solid white (QBColor(15)), then with FillStyle 5, a
            ' downward diagonal hatch in WeirColor, and both fills stop at WeirColor.
            If OutlineBut.Checked Then
                Pic1.DrawMode = 13
                H = SCX * 0.5
                K = 0
                ConvertToPixels(): Call FloodFill(CInt(Pic1.hdc), CInt(H), CInt(K), WeirColor)
                K = 0
                H = LIMIT * SCX - SCX * 0.5
                ConvertToPixels(): Call FloodFill(CInt(Pic1.hdc), CInt(H), CInt(K), WeirColor)
                Pic1.FillColor = WeirColor
                Pic1.FillStyle = 5
                Pic1.DrawMode = 13
                H = SCX * 0.5
                K = 0
                ConvertToPixels(): Call FloodFill(CInt(Pic1.hdc), CInt(H), CInt(K), WeirColor)
                K = 0
                H = LIMIT * SCX - SCX * 0.5
                ConvertToPixels(): Call FloodFill(CInt(Pic1.hdc), CInt(H), CInt(K), WeirColor)
            End If
            ' Draws the energy line as a dashed black line (DrawStyle 1) across the surface width
            ' at WeirEGL(0). Solid style is restored afterwards so later drawing is not dashed.
            If EGLBUT.Checked Then
                Pic1.ForeColor = QBColor(0)
                Pic1.DrawWidth = 1
                Pic1.DrawStyle = 1
                Pic1.Line(XCenter - WeirTopWid(0).EngValue * 0.5, WeirEGL(0).EngValue, XCenter + WeirTopWid(0).EngValue * 0.5, WeirEGL(0).EngValue)
                Pic1.DrawStyle = 0
            End If
            ' Reached only on the scaled drawing path, after every layer has been drawn.
            Pic1.EndDraw()
        End If
    End Sub
#End Region
End Class
