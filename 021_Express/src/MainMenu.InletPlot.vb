' Draws a sketch of the inlet at index Sc of the per-inlet arrays onto the Pic1 surface, in one of
' three ways. It shows a centered stock picture from Pic2 when that inlet is not in the current
' calculation or DiagBut is checked. It shows the InPCurvePlot output when PCBut is checked.
' Otherwise it draws the inlet itself: it sizes a world window from the spreads and depths, places
' a viewpoint (Xu, Yu, Zu), and fills the shared point arrays Gut, Inlet, Depr, Water and Slot or
' Grate with 3D coordinates, which are projected onto the X-Y plane whenever ThreeDBut is
' unchecked. Every filled area depends on call order: its boundary is first drawn in the exact
' color FloodFill stops at, then H and K are loaded with the seed and ConvertToPixels is called,
' and only then is FloodFill run. Captions, red dimension markers and an optional splash-over
' warning are drawn last, followed by Pic1.EndDraw.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1TrueDBGrid
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Besides drawing, the method leaves values in names declared outside it, and later calls read
    ''' them. These are ScaleXX and ScaleYY, the window SX1, SY1, SX2 and SY2 (reset only when no
    ''' zoom is active), the viewpoint Xu, Yu and Zu, ZMin, ZMax, XRed, WedgeX, PictureIndex and the
    ''' point arrays. PFactorX and PFactorY are overwritten only when they are zero, so nonzero
    ''' values set before the call move the viewpoint.
    ''' </summary>
    Public Sub PlotInlet()
        Dim XTip As Single
        Dim XJunc As Single
        Dim CurbFt As Single
        Dim VMIX As Single
        Dim XMax As Single
        Dim YMax As Single
        Dim Units As String
        Dim i As Short
        Dim XOffset As Single
        Dim YOffset As Single
        Dim VelLine As Single
        ' Each caption is put in TextBox and measured with TextWidth or TextHeight to place
        ' CurrentX and CurrentY before it is printed, so it must be assigned before the placement
        ' lines that use it.
        Dim TextBox As String = ""
        Dim MidGutter As Single
        Dim BaseGutterWidth As Single
        Dim GRrn As Short
        Dim j As Short
        ' Slot is sized only at the grate step, from the grate length GTL of the current inlet, so
        ' its upper bound changes from call to call.
        Dim Slot(,) As Single
        Dim Grrrr As Single
        Dim DeprDepth As Single 'DEPTH OF THE INLET DEPRESSION
        ' Receives the return value of each FloodFill call.
        Dim P2 As Object

        ' Every Pic2 picture up to PicIndex is hidden first, so at most one of them is visible
        ' after the call: the one the static-picture path chooses below.
        For i = 0 To PicIndex
            Pic2(i).Visible = False
        Next i

        ' ThreeDBut, the four spin buttons and REDO are enabled only when PCBut is unchecked.
        ' EGLBUT and OutlineBut are disabled on every path through this method, since nothing
        ' below re-enables them.
        If PCBut.Checked Then
            ThreeDBut.Enabled = False
            SPINSCALEUP.Enabled = False
            SPINSCALEDOWN.Enabled = False
            SPINXLEFT.Enabled = False
            SPINXRIGHT.Enabled = False
            REDO.Enabled = False
        Else
            ThreeDBut.Enabled = True
            SPINSCALEUP.Enabled = True
            SPINSCALEDOWN.Enabled = True
            SPINXLEFT.Enabled = True
            SPINXRIGHT.Enabled = True
            REDO.Enabled = True
        End If
        EGLBUT.Enabled = False
        OutlineBut.Enabled = False

        ' Static-picture path, taken when the inlet is outside the current calculation or DiagBut
        ' is checked. The scroll bars and ScrollPanel follow ImZoomed, the zoom and redraw buttons
        ' are disabled, and the method returns at the Exit Sub below without computing scales,
        ' setting the error handler or calling EndDraw.
        If Not InCurrentCalc(Sc) Or DiagBut.Checked Then
            SCROLLX.Visible = ImZoomed
            SCROLLY.Visible = ImZoomed
            ScrollPanel.Visible = ImZoomed
            ZOOMOUTBUT.Enabled = False
            ZOOMBUT.Enabled = False
            REDRAW.Enabled = False

            ' Pic1Ht is held in twips and converted to pixels here, so the sketch area gets the
            ' panel width and the fixed height before it is cleared.
            Pic1.Width = Panel.Width
            Pic1.Height = VB6.TwipsToPixelsY(Pic1Ht)
            Pic1.Cls()
            Pic1.Scale()

            ' PCBut selects picture 8; otherwise each of the six inlet types maps to one picture
            ' from 9 to 14. There is no Case Else, so for any other InlType value PictureIndex
            ' keeps whatever it held before the call.
            If PCBut.Checked Then
                PictureIndex = 8
            Else
                Select Case InlType(Sc)
                    Case ExpressEnums.EnumInlType.ExpressApp_Curb  'LOCAL CURB INLET
                        PictureIndex = 9
                    Case ExpressEnums.EnumInlType.ExpressApp_Grate  'LOCAL GRATE INLET
                        PictureIndex = 10
                    Case ExpressEnums.EnumInlType.ExpressApp_Combination  'LOCAL COMBO INLET
                        PictureIndex = 11
                    Case ExpressEnums.EnumInlType.ExpressApp_Drop_Curb  'DROP INLET OR CURB OPENING
                        PictureIndex = 12
                    Case ExpressEnums.EnumInlType.ExpressApp_Drop_Grate  'DROP GRATE
                        PictureIndex = 13
                    Case ExpressEnums.EnumInlType.ExpressApp_Slotted  'LOCAL SLOTTED INLET
                        PictureIndex = 14
                End Select
            End If
            ' The free space is halved in twips and converted back to pixels. For example, Pic1
            ' 600 pixels wide and a picture 200 pixels wide give a left edge of about 200, leaving
            ' 200 on each side apart from rounding. Top is centered the same way from the heights.
            Pic2(PictureIndex).Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Pic1.Width) - VB6.PixelsToTwipsX(Pic2(PictureIndex).Width)) * 0.5)
            Pic2(PictureIndex).Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Pic1.Height) - VB6.PixelsToTwipsY(Pic2(PictureIndex).Height)) * 0.5)
            Pic2(PictureIndex).Visible = True
            Exit Sub
        End If

        ' Computed-drawing path: the surface is cleared and Redraw and both zoom buttons are
        ' re-enabled before either the curve plot or the inlet sketch is drawn.
        Pic1.Cls()
        REDRAW.Enabled = True
        ZOOMOUTBUT.Enabled = True
        ZOOMBUT.Enabled = True

        ' The SHOWERROR handler is armed only around InPCurvePlot. On Error GoTo 0 disarms it just
        ' after, so an exception raised in the sketch code below goes to the caller instead of to
        ' the message box at the end.
        On Error GoTo SHOWERROR

        If PCBut.Checked Then
            InPCurvePlot()
            Exit Sub
        End If
        On Error GoTo 0
        ' Both factors multiply ScaleXX and ScaleYY after the layout step. A zero would collapse
        ' the window and a negative value would mirror it, so any non-positive factor is reset to
        ' 1 before use.
        If YScaleFactor <= 0 Then YScaleFactor = 1
        If XScaleFactor <= 0 Then XScaleFactor = 1
        ' CurbFt is the extra height above the opening. It is added when placing the top of curb
        ' (XJunc) and the drop-box top, and taken back off for the opening-height dimension and
        ' the Inlet 5 point.
        CurbFt = 0.333 * SIFeet
        ' VMIX is fixed at 1, so XOffset - 3*VMIX places the curb-top strip (Gut 1 and 2, Inlet 1
        ' and 10) 3 units left of the curb face.
        VMIX = 1.0#
        ' From here on, every per-inlet array is read at index 1 or above.
        If Sc = 0 Then Sc = 1
        ThreeDBut.Visible = True
        SPINSCALEUP.Visible = True
        SPINSCALEDOWN.Visible = True
        SPINXLEFT.Visible = True
        SPINXRIGHT.Visible = True
        REDO.Visible = True
        EGLBUT.Visible = True
        ZOOMBUT.Visible = True
        ZOOMOUTBUT.Visible = True
        REDRAW.Visible = True
        ' This call is made before any drawing. The matching Pic1.EndDraw is called only on the
        ' normal exit at the end, not on the early returns or the error path.
        Pic1.CreateHydroScreenGraphics()
        Pic1.DrawStyle = 0
        Pic1.FillStyle = 1
        Pic1.DrawWidth = 2
        Pic1.FillColor = RGB(0, 0, 0)
        Pic1.Cls()
        Pic1.Scale()

        ' World extents per inlet type. There is no Case Else, so for any other InlType value
        ' ScaleXX and ScaleYY keep the values from the previous call.
        Select Case InlType(Sc)
            Case ExpressEnums.EnumInlType.ExpressApp_Slotted, ExpressEnums.EnumInlType.ExpressApp_Curb, ExpressEnums.EnumInlType.ExpressApp_Grate, ExpressEnums.EnumInlType.ExpressApp_Combination

                'CHECK FOR HOLES IN SKETCHPAD
                XMax = 0
                Select Case InlType(Sc)
                    Case ExpressEnums.EnumInlType.ExpressApp_Slotted, ExpressEnums.EnumInlType.ExpressApp_Curb, ExpressEnums.EnumInlType.ExpressApp_Grate, ExpressEnums.EnumInlType.ExpressApp_Combination
                        ' Only the last point of the spread table, index InlNPoints, sets the
                        ' horizontal extent, since XMax starts at 0.
                        If InlISpread(InlNPoints) > XMax Then XMax = InlISpread(InlNPoints)
                End Select
                ' For example, a last spread of 12 that exceeds 5*SIFeet gives XMax 12 and ScaleXX
                ' 15. A smaller spread is raised to the 5*SIFeet floor first.
                If XMax < 5 * SIFeet Then XMax = 5 * SIFeet
                ScaleXX = 1.25 * XMax
                YMax = 1 * SIFeet
                Select Case InlType(Sc)
                    Case ExpressEnums.EnumInlType.ExpressApp_Slotted, ExpressEnums.EnumInlType.ExpressApp_Curb, ExpressEnums.EnumInlType.ExpressApp_Grate, ExpressEnums.EnumInlType.ExpressApp_Combination
                        If InlIDepth(InlNPoints).EngValue > YMax Then YMax = InlIDepth(InlNPoints).EngValue
                End Select
                If YMax < DesignD Then YMax = DesignD
                ' ScaleYY is 2.75 times the largest of 1*SIFeet, the last-point depth and DesignD.
                ' For example, when a depth of 1.2 is the largest, ScaleYY is 3.3.
                ScaleYY = 2.75 * YMax

            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Curb, ExpressEnums.EnumInlType.ExpressApp_Drop_Grate
                XMax = 0
                Select Case InlType(Sc)
                    Case ExpressEnums.EnumInlType.ExpressApp_Drop_Curb, ExpressEnums.EnumInlType.ExpressApp_Drop_Grate
                        ' The drop-curb extent is twice the last spread plus a quarter of INL,
                        ' matching the ISpreadWidth used later to center the box between two
                        ' spreads. For example, spread 8 and INL 20 give 16 + 5 = 21. A drop grate
                        ' uses the spread alone.
                        If InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Curb Then  'back it up through the gutter depression
                            XMax = (InlISpread(InlNPoints)) * 2 + INL(Sc).EngValue * 0.25
                        Else
                            XMax = InlISpread(InlNPoints)
                        End If
                End Select
                ' The cap applies to both drop types. ScaleXX then equals XMax with no extra
                ' margin, unlike the 1.25 factor used for local inlets.
                If XMax > 30 * SIFeet Then XMax = 30 * SIFeet
                ScaleXX = XMax * 1
                YMax = 0
                If InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Curb Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Grate Then
                    YMax = InlIDepth(InlNPoints).EngValue
                End If
                If YMax < DesignD Then YMax = DesignD
                ' On grade the height is 4 times YMax; any other INLSAG value gives 6 times. For
                ' example, YMax 0.5 gives ScaleYY 2 on grade and 3 otherwise.
                If INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then
                    ScaleYY = YMax * 4
                Else
                    ScaleYY = YMax * 6
                End If
        End Select

        Pic1.Scale()
        ' When not zoomed, Pic1 takes the full panel width. When zoomed, it is narrowed to leave
        ' room for the grid (5% beyond its width) and 1.5 scroll-bar widths, and its height loses
        ' one scroll-bar height.
        If Not ImZoomed Then
            Pic1.Width = Panel.Width
            Pic1.Height = VB6.TwipsToPixelsY(Pic1Ht)
        Else
            Pic1.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.Width) - VB6.PixelsToTwipsX(Grid.Left) - VB6.PixelsToTwipsX(Grid.Width) * 1.05 - 1.5 * VB6.PixelsToTwipsX(SCROLLY.Width))
            Pic1.Height = VB6.TwipsToPixelsY(Pic1Ht - VB6.PixelsToTwipsY(SCROLLX.Height))
            ' The vertical bar is attached to Pic1's right edge and the horizontal bar to its
            ' bottom edge, each sized to match that side.
            SCROLLY.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Pic1.Left) + VB6.PixelsToTwipsX(Pic1.Width))
            SCROLLY.Top = Pic1.Top
            SCROLLY.Height = Pic1.Height
            SCROLLX.Left = Pic1.Left
            SCROLLX.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Pic1.Top) + VB6.PixelsToTwipsY(Pic1.Height))
            SCROLLX.Width = Pic1.Width
        End If

        SCROLLX.Visible = ImZoomed
        SCROLLY.Visible = ImZoomed

        ' ScrollPanel fills the corner square where the two scroll bars meet, and it is shown only
        ' while zoomed, like the bars.
        ScrollPanel.Top = SCROLLX.Top
        ScrollPanel.Left = SCROLLY.Left
        ScrollPanel.Width = SCROLLY.Width : ScrollPanel.Height = SCROLLX.Height
        ScrollPanel.Visible = ImZoomed
        ' The factors are applied after the layout step and before the window is set, so they
        ' stretch every coordinate derived from ScaleXX or ScaleYY, including XOffset, YOffset and
        ' the viewpoint.
        ScaleYY = ScaleYY * YScaleFactor : ScaleXX = ScaleXX * XScaleFactor
        ' The default window is rebuilt only when neither ZoomOn nor ImZoomed is set; otherwise
        ' the SX1 to SY2 left by zooming or scrolling are kept. For example, ScaleXX 15 and
        ' ScaleYY 3.3 give X from -7.5 to 22.5 and Y from 3.3 to -0.825.
        If Not ZoomOn And Not ImZoomed Then
            SX1 = -0.5 * ScaleXX
            SX2 = ScaleXX * 1.5
            SY1 = ScaleYY
            SY2 = -0.25 * ScaleYY
            SetScroll()
        End If
        Pic1.Scale(SX1, SY1, SX2, SY2)

        ' The bold underlined section title is printed only in the unzoomed ThreeDBut view. It is
        ' centered by subtracting half its measured width from the middle of the scale width.
        If Not ImZoomed And ThreeDBut.Checked Then
            Pic1.Font = VB6.FontChangeSize(Pic1.Font, 10)
            Pic1.Font = VB6.FontChangeBold(Pic1.Font, True)
            Pic1.Font = VB6.FontChangeUnderline(Pic1.Font, True)
            Pic1.ForeColor = QBColor(0)
            TextBox = My.Resources.MainMenu_Inlet_Section
            Pic1.CurrentX = Pic1.ScaleLeft + Pic1.ScaleWidth * 0.5 - 0.5 * Pic1.TextWidth(TextBox)
            Pic1.CurrentY = Pic1.ScaleTop - Math.Abs(Pic1.ScaleHeight * 0.95) - 1 * Pic1.TextHeight(TextBox)
            Pic1.Print(TextBox)
            ' The "looking downstream" subtitle is added only on grade, one text line below the
            ' title, in plain 8-point type.
            If INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then
                Pic1.Font = VB6.FontChangeSize(Pic1.Font, 8)
                Pic1.Font = VB6.FontChangeBold(Pic1.Font, False)
                Pic1.Font = VB6.FontChangeUnderline(Pic1.Font, False)
                Pic1.ForeColor = QBColor(0)
                TextBox = My.Resources.MainMenu_Looking_downstream
                Pic1.CurrentX = Pic1.ScaleLeft + Pic1.ScaleWidth * 0.5 - 0.5 * Pic1.TextWidth(TextBox)
                Pic1.CurrentY = Pic1.ScaleTop - Math.Abs(Pic1.ScaleHeight * 0.95)
                Pic1.Print(TextBox)
            End If
        End If
        ' Unchecked ThreeDBut means the perspective view, so the spin buttons adjust projection;
        ' checked means the flat view, so they adjust scale.
        If Not ThreeDBut.Checked Then
            ToolTip1.SetToolTip(SPINSCALEUP, My.Resources.MainMenu_Adjust_Y_Projection)
            ToolTip1.SetToolTip(SPINSCALEDOWN, My.Resources.MainMenu_Adjust_Y_Projection)
            ToolTip1.SetToolTip(SPINXLEFT, My.Resources.MainMenu_Adjust_X_Projection)
            ToolTip1.SetToolTip(SPINXRIGHT, My.Resources.MainMenu_Adjust_X_Projection)
        Else
            ToolTip1.SetToolTip(SPINSCALEUP, My.Resources.MainMenu_Adjust_Y_Scale)
            ToolTip1.SetToolTip(SPINSCALEDOWN, My.Resources.MainMenu_Adjust_Y_Scale)
            ToolTip1.SetToolTip(SPINXLEFT, My.Resources.MainMenu_Adjust_X_Scale)
            ToolTip1.SetToolTip(SPINXRIGHT, My.Resources.MainMenu_Adjust_X_Scale)
        End If
        ' Resets the pen width and the font to plain 8-point so the title settings above do not
        ' carry into the geometry and dimension labels.
        Pic1.DrawWidth = 2
        Pic1.Font = VB6.FontChangeSize(Pic1.Font, 8)
        Pic1.Font = VB6.FontChangeBold(Pic1.Font, False)
        Pic1.Font = VB6.FontChangeUnderline(Pic1.Font, False)
        ' The sketch origin sits a quarter of the way into each scaled extent. For example,
        ' ScaleXX 15 and ScaleYY 3.3 give XOffset 3.75 and YOffset 0.825.
        XOffset = ScaleXX * 0.25 : YOffset = ScaleYY * 0.25
        ' GutterColor, InletColor and WaterColor also serve as FloodFill boundary colors, so any
        ' outline meant to stop a fill must be drawn in exactly that color.
        Concrete = RGB(244, 244, 244) : GutterColor = RGB(100, 100, 100) : WaterFill = RGB(146, 219, 255) : WaterColor = RGB(49, 106, 197) : InletColor = RGB(50, 50, 50)
        Select Case InlType(Sc)
            Case ExpressEnums.EnumInlType.ExpressApp_Slotted, ExpressEnums.EnumInlType.ExpressApp_Curb, ExpressEnums.EnumInlType.ExpressApp_Grate, ExpressEnums.EnumInlType.ExpressApp_Combination
                ' Each factor is defaulted only when it is zero, so a nonzero value set before the
                ' call keeps its place. The defaults differ by type and, for drop grates, by
                ' on-grade versus other placement.
                If PFactorX = 0 Then PFactorX = 0.55 'UPPER LEFT INLET CORNER
                If PFactorY = 0 Then PFactorY = 0.65
            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Curb
                If PFactorX = 0 Then PFactorX = 0.7 'UPPER LEFT INLET CORNER
                If PFactorY = 0 Then PFactorY = 0.85
            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Grate
                If PFactorX = 0 Then
                    If INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then PFactorX = 0.5 Else PFactorX = 0.7
                End If
                If PFactorY = 0 Then
                    If INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then PFactorY = 0.65 Else PFactorY = 0.85
                End If

        End Select
        ' The viewpoint's X and Y are fractions of the scaled extents. For example, ScaleXX 15
        ' with PFactorX 0.55 gives Xu 8.25. Projected points converge toward (Xu, Yu) as Z grows.
        Xu = ScaleXX * PFactorX : Yu = ScaleYY * PFactorY 'FIND OBSERVER LOCATION
        ' Zu is the viewer's depth on the negative Z side. For the drop curb it is -25, pushed
        ' further back to minus the first spread when that spread exceeds 25. For example, a
        ' spread of 30 gives Zu -30. A sag drop grate uses -18 with the same rule, and everything
        ' else uses -6.
        Select Case InlType(Sc)
            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Curb
                Zu = -25
                If Math.Abs(Zu) < InlISpread(0) Then Zu = InlISpread(0) * -1
            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Grate
                If INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag Then
                    Zu = -18
                    If Math.Abs(Zu) < InlISpread(0) Then Zu = InlISpread(0) * -1
                Else
                    Zu = -6
                End If
            Case Else
                Zu = -6
        End Select
        ' ZMin is 0.9*Zu, so it lies between the viewer and Z = 0; ZMax is eight times |Zu|
        ' beyond. For example, Zu -6 gives ZMin -5.4 and ZMax 48.
        ZMin = 0.9 * Zu : ZMax = -8 * Zu
        Xn = 0
        Yn = 0
        Zn = 0
        Select Case InlType(Sc)
            Case ExpressEnums.EnumInlType.ExpressApp_Curb, ExpressEnums.EnumInlType.ExpressApp_Grate, ExpressEnums.EnumInlType.ExpressApp_Combination
                ' XTip adds the depression slope to INSW only when both DEPINL and INGW are
                ' nonzero. For example, a DeprDepth of 0.1667 with INGW 2 gives XTip = INSW +
                ' 0.0833, so INGW*(INSW - XTip), used throughout below, is -0.1667, the depression
                ' depth. Slotted inlets are not listed, so XTip and DeprDepth stay 0 for them.
                If DEPINL(Sc).EngValue <> 0 And INGW(Sc).EngValue <> 0 Then
                    XTip = INSW(Sc) + (DEPINL(Sc).EngValue / InchPerFt) / INGW(Sc).EngValue
                    DeprDepth = (DEPINL(Sc).EngValue / InchPerFt)
                Else
                    XTip = INSW(Sc)
                    DeprDepth = 0
                End If
        End Select
        ' For curb and combination inlets, XJunc is the top-of-curb height: depression depth plus
        ' opening height plus CurbFt. For example, 0.1667 + 0.5 + CurbFt. The other types use the
        ' first inlet depth instead.
        If InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Curb Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Combination Then
            XJunc = DeprDepth + INTH(Sc).EngValue / InchPerFt + CurbFt '3d coord of top of curb along gutter line
        Else
            XJunc = InlIDepth(0).EngValue
        End If
        ' The floor keeps the curb-top strip visible when the opening or depth is very small.
        If XJunc < 0.5 * SIFeet Then XJunc = 0.5 * SIFeet
        ' XRed is the right-hand reach as a fraction of ScaleXX, with a floor of 0.75. For
        ' example, spread 12 and ScaleXX 15 give 0.84, a reach of 12.6 (1.05 times the spread).
        ' Spread 6 gives 0.42, which is raised to 0.75, a reach of 11.25.
        XRed = InlISpread(0) * 1.05 / ScaleXX
        If XRed < 0.75 Then XRed = 0.75 'RIGHT X FACTOR
        BaseGutterWidth = 0
        ' Local-inlet geometry. Column 1 is X across the road from the curb face at XOffset,
        ' column 2 is height Y above YOffset, and column 3 is Z, where 0 to BaseGutterWidth spans
        ' INL or GTL.
        Select Case InlType(Sc)
            Case ExpressEnums.EnumInlType.ExpressApp_Slotted, ExpressEnums.EnumInlType.ExpressApp_Curb, ExpressEnums.EnumInlType.ExpressApp_Grate, ExpressEnums.EnumInlType.ExpressApp_Combination
                'PLOT GRATE/INLET RELATIVELY
                Select Case InlType(Sc)
                    Case ExpressEnums.EnumInlType.ExpressApp_Curb, ExpressEnums.EnumInlType.ExpressApp_Combination
                        BaseGutterWidth = INL(Sc).EngValue
                        Grrrr = 1 * SIFeet 'width of curb
                    Case ExpressEnums.EnumInlType.ExpressApp_Slotted, ExpressEnums.EnumInlType.ExpressApp_Grate
                        BaseGutterWidth = GTL(Sc).EngValue
                        Grrrr = 1 * SIFeet
                End Select
                ' A zero length from the inlet data falls back to DInletLength, so the opening
                ' never has zero length along Z.
                If BaseGutterWidth = 0 Then BaseGutterWidth = DInletLength
                ' Gut 1 to 4 form the curb-top strip at height XJunc, 3 units wide, running the
                ' full depth from ZMin to ZMax.
                Gut(1, 1) = XOffset - 3 * VMIX : Gut(1, 2) = YOffset + XJunc : Gut(1, 3) = ZMin
                Gut(2, 1) = XOffset - 3 * VMIX : Gut(2, 2) = YOffset + XJunc : Gut(2, 3) = ZMax
                Gut(3, 1) = XOffset : Gut(3, 2) = YOffset + XJunc : Gut(3, 3) = ZMax
                Gut(4, 1) = XOffset : Gut(4, 2) = YOffset + XJunc : Gut(4, 3) = ZMin

                'PLOT GUTTER SURFACE
                Gut(5, 1) = XOffset : Gut(5, 2) = YOffset : Gut(5, 3) = ZMin 'bottom of curb face
                ' Gut 5 to 10 trace the curb-face profile along Z. It starts Grrrr ahead of the
                ' opening, drops by the depression depth at the gutter edge over Z 0 to
                ' BaseGutterWidth, and returns at BaseGutterWidth + Grrrr.
                Gut(6, 1) = XOffset : Gut(6, 2) = YOffset : Gut(6, 3) = -Grrrr 'top of curb face
                Gut(7, 1) = XOffset : Gut(7, 2) = YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) : Gut(7, 3) = 0 'outside edge of gutter before depression
                Gut(8, 1) = XOffset : Gut(8, 2) = YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) : Gut(8, 3) = BaseGutterWidth
                Gut(9, 1) = XOffset : Gut(9, 2) = YOffset : Gut(9, 3) = BaseGutterWidth + Grrrr 'top of curb
                Gut(10, 1) = XOffset : Gut(10, 2) = YOffset : Gut(10, 3) = ZMax 'far side of gutter top of curb
                ' Gut 11 and 12 sit one gutter width out, raised by INGW*INSW. For example, INGW 2
                ' and INSW 0.08 give a rise of 0.16. They span ZMin to ZMax.
                Gut(11, 1) = XOffset + INGW(Sc).EngValue : Gut(11, 2) = YOffset + INGW(Sc).EngValue * INSW(Sc) : Gut(11, 3) = ZMax 'back of curb
                Gut(12, 1) = XOffset + INGW(Sc).EngValue : Gut(12, 2) = YOffset + INGW(Sc).EngValue * INSW(Sc) : Gut(12, 3) = ZMin 'bottom of curb back
                ' Gut 13 and 14 carry the road surface out to the reach set by XRed, rising at
                ' cross slope INSX. For example, a reach of 12.6 with INSX 0.02 rises 0.252.
                Gut(13, 1) = XOffset + INGW(Sc).EngValue + ScaleXX * XRed : Gut(13, 2) = Gut(12, 2) + ScaleXX * XRed * INSX(Sc) : Gut(13, 3) = ZMin
                Gut(14, 1) = XOffset + INGW(Sc).EngValue + ScaleXX * XRed : Gut(14, 2) = Gut(13, 2) : Gut(14, 3) = ZMax 'top of curb back
                ' With a depression, Gut 15 and 16 mark its outer edge at Z 0 and BaseGutterWidth.
                ' Without one, both collapse onto Gut 14, so the later dashed lines would be drawn
                ' as points only.
                If DEPINL(Sc).EngValue > 0 Then
                    Gut(15, 1) = XOffset + INGW(Sc).EngValue : Gut(15, 2) = YOffset + INGW(Sc).EngValue * INSW(Sc) : Gut(15, 3) = 0 'bottom of back of closest depression
                    Gut(16, 1) = XOffset + INGW(Sc).EngValue : Gut(16, 2) = YOffset + INGW(Sc).EngValue * INSW(Sc) : Gut(16, 3) = BaseGutterWidth
                Else
                    Gut(15, 1) = Gut(14, 1) : Gut(15, 2) = Gut(14, 2) : Gut(15, 3) = Gut(14, 3)
                    Gut(16, 1) = Gut(14, 1) : Gut(16, 2) = Gut(14, 2) : Gut(16, 3) = Gut(14, 3)
                End If
                ' Gut(5,1) + (Gut(13,1) - Gut(5,1)) reduces to Gut(13,1), so the concrete fill
                ' seed lies at the far road edge, at curb-face height, at Z = 0.
                Gut(17, 1) = Gut(5, 1) + (Gut(13, 1) - Gut(5, 1)) : Gut(17, 2) = Gut(5, 2) : Gut(17, 3) = 0 'FILL POINT

                ' Perspective projection onto the Z = 0 plane from the viewer at (Xu, Yu, Zu).
                ' With Xu 8.25 and Zu -6, a point with X 3.75 stays at 3.75 at Z 0, moves to 7.75
                ' at Z 48, and is thrown out to -36.75 at Z -5.4. Projecting overwrites columns 1
                ' and 2 in place.
                If Not ThreeDBut.Checked Then
                    For i = 1 To 17
                        Xt = Gut(i, 1) : Yt = Gut(i, 2) : Zt = Gut(i, 3)
                        ' Clamping to ZMin keeps the divisor Zt - Zu at least 0.1*|Zu|, which is
                        ' 0.6 when Zu is -6, so no gutter point lands at or behind the viewer.
                        If Zt < ZMin Then Zt = ZMin 'FIND 2D COORDINATES FROM PERSPECTIVE
                        Gut(i, 1) = (Xu * Zt - Xt * Zu) / (Zt - Zu)
                        Gut(i, 2) = (Yu * Zt - Yt * Zu) / (Zt - Zu)
                    Next i
                End If
                ' In the perspective view only, the outer gutter outline is drawn in GutterColor
                ' and closed, so that the concrete flood fill seeded at Gut 17 is bounded by it.
                If Not ThreeDBut.Checked Then
                    Pic1.Line(Gut(1, 1), Gut(1, 2), Gut(2, 1), Gut(2, 2), GutterColor, False, False)
                    Pic1.Line(Gut(3, 1), Gut(3, 2), GutterColor)
                    'SOLID 2D CURB TOP ALONG GUTTER
                    Pic1.Line(Gut(10, 1), Gut(10, 2), GutterColor)
                    Pic1.Line(Gut(11, 1), Gut(11, 2), GutterColor)
                    Pic1.Line(Gut(14, 1), Gut(14, 2), GutterColor)
                    Pic1.Line(Gut(13, 1), Gut(13, 2), GutterColor)
                    Pic1.Line(Gut(12, 1), Gut(12, 2), GutterColor)
                    Pic1.Line(Gut(5, 1), Gut(5, 2), GutterColor)
                    Pic1.Line(Gut(4, 1), Gut(4, 2), GutterColor)
                    Pic1.Line(Gut(1, 1), Gut(1, 2), GutterColor)
                    ' The fill settings are applied before FloodFill, and FillColor is then set
                    ' back to white, so later Circle and fill calls don't reuse the concrete color
                    ' by accident.
                    Pic1.DrawMode = 13
                    Pic1.FillColor = Concrete
                    Pic1.FillStyle = 0
                    H = Gut(17, 1)
                    K = Gut(17, 2)
                    ConvertToPixels()
                    P2 = FloodFill(Pic1.hdc, H, K, GutterColor)
                    Pic1.FillColor = QBColor(15)
                End If
                ' These outline strokes run in both views. In the flat view, Z is ignored, so the
                ' strips fold into their X-Y cross-section.
                Pic1.Line(Gut(1, 1), Gut(1, 2), Gut(2, 1), Gut(2, 2), GutterColor, False, False)
                Pic1.Line(Gut(4, 1), Gut(4, 2), Gut(3, 1), Gut(3, 2), GutterColor, False, False)

                Pic1.Line(Gut(5, 1), Gut(5, 2), Gut(6, 1), Gut(6, 2), GutterColor, False, False)
                Pic1.Line(Gut(7, 1), Gut(7, 2), GutterColor)
                Pic1.Line(Gut(8, 1), Gut(8, 2), GutterColor)
                Pic1.Line(Gut(9, 1), Gut(9, 2), GutterColor)
                Pic1.Line(Gut(10, 1), Gut(10, 2), GutterColor)
                Pic1.Line(Gut(12, 1), Gut(12, 2), Gut(11, 1), Gut(11, 2), GutterColor, False, False)
                Pic1.Line(Gut(13, 1), Gut(13, 2), Gut(14, 1), Gut(14, 2), GutterColor, False, False)
                Pic1.Line(Gut(2, 1), Gut(2, 2), Gut(3, 1), Gut(3, 2), GutterColor, False, False)
                'SOLID 2D CURB TOP ALONG GUTTER
                Pic1.Line(Gut(10, 1), Gut(10, 2), GutterColor)
                Pic1.Line(Gut(11, 1), Gut(11, 2), GutterColor)
                Pic1.Line(Gut(14, 1), Gut(14, 2), GutterColor)

                ' Closes the curb-top strip and links the curb-face, back-of-gutter and road-edge
                ' lines at the near end.
                Pic1.Line(Gut(1, 1), Gut(1, 2), Gut(4, 1), Gut(4, 2), GutterColor, False, False)
                Pic1.Line(Gut(5, 1), Gut(5, 2), GutterColor)
                Pic1.Line(Gut(12, 1), Gut(12, 2), GutterColor)
                Pic1.Line(Gut(13, 1), Gut(13, 2), GutterColor)
                ' The depression edges are drawn at width 1, and the width is restored to 2 for
                ' the strokes that follow.
                If DEPINL(Sc).EngValue > 0 Then
                    Pic1.DrawWidth = 1
                    Pic1.Line(Gut(6, 1), Gut(6, 2), Gut(15, 1), Gut(15, 2), GutterColor, False, False)
                    Pic1.Line(Gut(7, 1), Gut(7, 2), GutterColor)
                    Pic1.Line(Gut(8, 1), Gut(8, 2), Gut(16, 1), Gut(16, 2), GutterColor, False, False)
                    Pic1.Line(Gut(9, 1), Gut(9, 2), GutterColor)
                    Pic1.DrawWidth = 2
                End If
                'INLET CURB
                Inlet(1, 1) = XOffset - 3 * VMIX : Inlet(1, 2) = YOffset + XJunc : Inlet(1, 3) = -Grrrr
                ' Inlet 1 to 3 and 8 to 10 lie at Z = -Grrrr and BaseGutterWidth + Grrrr, the same
                ' span as Gut 6 and Gut 9. The curb outline therefore meets the gutter profile at
                ' both ends.
                Inlet(2, 1) = XOffset : Inlet(2, 2) = YOffset + XJunc : Inlet(2, 3) = Inlet(1, 3)
                Inlet(3, 1) = XOffset : Inlet(3, 2) = YOffset : Inlet(3, 3) = Inlet(1, 3)
                Inlet(4, 1) = XOffset : Inlet(4, 2) = YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) : Inlet(4, 3) = 0

                ' For Curb and Combination types, Inlet 5 and 6 mark the top of the opening at
                ' XJunc - CurbFt. This equals depression depth plus opening height when XJunc was
                ' not floored. For Slotted and Grate types, they collapse onto Inlet 4 so the
                ' outline has no opening. Inlet 11 is the curb fill seed halfway along the
                ' opening.
                Select Case InlType(Sc)
                    Case ExpressEnums.EnumInlType.ExpressApp_Curb, ExpressEnums.EnumInlType.ExpressApp_Combination
                        Inlet(5, 1) = XOffset : Inlet(5, 2) = YOffset + XJunc - CurbFt : Inlet(5, 3) = 0
                        Inlet(6, 1) = XOffset : Inlet(6, 2) = Inlet(5, 2) : Inlet(6, 3) = BaseGutterWidth
                        Inlet(11, 1) = Inlet(5, 1) : Inlet(11, 2) = Inlet(4, 2) + (Inlet(5, 2) - Inlet(4, 2)) * 0.5 : Inlet(11, 3) = BaseGutterWidth * 0.5
                    Case ExpressEnums.EnumInlType.ExpressApp_Slotted, ExpressEnums.EnumInlType.ExpressApp_Grate
                        Inlet(5, 1) = Inlet(4, 1) : Inlet(5, 2) = Inlet(4, 2) : Inlet(5, 3) = Inlet(4, 3)
                        Inlet(6, 1) = Inlet(4, 1) : Inlet(6, 2) = Inlet(4, 2) : Inlet(6, 3) = Inlet(4, 3)
                        Inlet(11, 1) = Inlet(4, 1) : Inlet(11, 2) = Inlet(4, 2) + (Inlet(2, 2) - Inlet(4, 2)) * 0.5 : Inlet(11, 3) = BaseGutterWidth * 0.5
                End Select
                Inlet(7, 1) = XOffset : Inlet(7, 2) = Inlet(4, 2) : Inlet(7, 3) = BaseGutterWidth
                Inlet(8, 1) = XOffset : Inlet(8, 2) = YOffset : Inlet(8, 3) = BaseGutterWidth + Grrrr
                Inlet(9, 1) = XOffset : Inlet(9, 2) = YOffset + XJunc : Inlet(9, 3) = BaseGutterWidth + Grrrr
                Inlet(10, 1) = XOffset - 3 * VMIX : Inlet(10, 2) = YOffset + XJunc : Inlet(10, 3) = BaseGutterWidth + Grrrr
                ' Only Inlet 1 to 11 are set on this path, so entries 12 to 22 are zeroed rather
                ' than left from an earlier call in the shared array.
                For i = 12 To 22 : Inlet(i, 1) = 0 : Inlet(i, 2) = 0 : Inlet(i, 3) = 0 : Next i 'CLEAR THE REST
                If Not ThreeDBut.Checked Then
                    'CALCULATE FROM 3D TO 2D ALL INLET POINTS
                    For i = 1 To 11
                        Xt = Inlet(i, 1) : Yt = Inlet(i, 2) : Zt = Inlet(i, 3)
                        Inlet(i, 1) = (Xu * Zt - Xt * Zu) / (Zt - Zu)
                        Inlet(i, 2) = (Yu * Zt - Yt * Zu) / (Zt - Zu)
                    Next i
                End If
                ' The loop joins Inlet 1 to 10 in order, and the next two lines close the ring and
                ' add the gutter edge, forming the InletColor boundary the curb fill needs.
                For i = 1 To 9 'FRONT OF THE CURB
                    Pic1.Line(Inlet(i, 1), Inlet(i, 2), Inlet(i + 1, 1), Inlet(i + 1, 2), InletColor, False, False)
                Next i
                Pic1.Line(Inlet(10, 1), Inlet(10, 2), Inlet(1, 1), Inlet(1, 2), InletColor, False, False)
                Pic1.Line(Inlet(4, 1), Inlet(4, 2), Inlet(7, 1), Inlet(7, 2), InletColor, False, False)

                ' the CURB
                If Not ThreeDBut.Checked Then
                    ' The curb is filled with a near-white RGB(254, 254, 254) bounded by
                    ' InletColor, starting from the Inlet 11 seed.
                    Pic1.DrawMode = 13
                    Pic1.FillColor = RGB(254, 254, 254)
                    Pic1.FillStyle = 0
                    H = Inlet(11, 1) : K = Inlet(11, 2)
                    ConvertToPixels()
                    P2 = FloodFill(Pic1.hdc, H, K, InletColor)
                    Pic1.FillColor = QBColor(15)
                End If

                Pic1.Line(Inlet(9, 1), Inlet(9, 2), Inlet(2, 1), Inlet(2, 2), InletColor, False, False)
                ' In the flat view, curb and combination openings get a dashed horizontal line at
                ' the opening-top height, running from Inlet 5 back to Inlet 1's X.
                If ThreeDBut.Checked And (InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Curb Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Combination) Then
                    Pic1.DrawWidth = 1 : Pic1.DrawStyle = 2 'SETS LINE STYLE TO DASHED LINE
                    Pic1.Line(Inlet(5, 1), Inlet(5, 2), Inlet(1, 1), Inlet(5, 2), InletColor, False, False)
                    Pic1.DrawStyle = 0 : Pic1.DrawWidth = 2 'SETS LINE STYLE TO SOLID LINE
                End If
                'INLET DEPRESSION
                If DEPINL(Sc).EngValue <> 0 And ThreeDBut.Checked Then
                    ' Shown only in the flat view. For curb, grate and combination inlets with
                    ' nonzero INGW, the gutter-edge offset (-DeprDepth) plus DeprDepth cancels, so
                    ' Depr 1 sits at YOffset, the undepressed gutter line, and Depr 2 rises by
                    ' INGW*INSX across the gutter.
                    Depr(1, 1) = XOffset : Depr(1, 2) = YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) + DeprDepth : Depr(1, 3) = 0
                    Depr(2, 1) = XOffset + INGW(Sc).EngValue : Depr(2, 2) = Depr(1, 2) + INGW(Sc).EngValue * INSX(Sc) : Depr(2, 3) = 0
                    Depr(3, 1) = XOffset : Depr(3, 2) = Depr(1, 2) : Depr(3, 3) = BaseGutterWidth
                    Depr(4, 1) = XOffset + INGW(Sc).EngValue : Depr(4, 2) = Depr(2, 2) : Depr(4, 3) = BaseGutterWidth
                    If Not ThreeDBut.Checked Then
                        For i = 1 To 4
                            Xt = Depr(i, 1) : Yt = Depr(i, 2) : Zt = Depr(i, 3)
                            Depr(i, 1) = (Xu * Zt - Xt * Zu) / (Zt - Zu)
                            Depr(i, 2) = (Yu * Zt - Yt * Zu) / (Zt - Zu)
                        Next i
                    End If
                    Pic1.DrawWidth = 1 : Pic1.DrawStyle = 2 'SETS LINE STYLE TO DASHED LINE
                    Pic1.Line(Depr(1, 1), Depr(1, 2), Depr(2, 1), Depr(2, 2), GutterColor, False, False)
                    Pic1.Line(Depr(3, 1), Depr(3, 2), Depr(4, 1), Depr(4, 2), GutterColor, False, False)
                    Pic1.DrawStyle = 0 'SETS LINE STYLE TO SOLID LINE
                End If
                ' Water outline. Point 1 is gutter depth at ZMin, 2 is inlet depth at the opening
                ' start, 3 and 4 are bypass depth from the opening end to ZMax, 5 and 6 are out at
                ' the bypass spread, 7 is out at the inlet spread, and 8 is back at the approach
                ' gutter spread.
                If InCurrentCalc(Sc) Then 'DO FLOW PATH AND FLOODED AREAS
                    Water(1, 1) = XOffset : Water(1, 2) = YOffset + InlGDepth(0) : Water(1, 3) = ZMin
                    Water(2, 1) = XOffset : Water(2, 2) = YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) + InlIDepth(0).EngValue : Water(2, 3) = 0
                    Water(3, 1) = XOffset : Water(3, 2) = YOffset + InlBypDepth(0).EngValue : Water(3, 3) = BaseGutterWidth
                    Water(4, 1) = XOffset : Water(4, 2) = YOffset + InlBypDepth(0).EngValue : Water(4, 3) = ZMax
                    Water(5, 1) = XOffset + InlBypSpread(0).EngValue : Water(5, 2) = YOffset + InlBypDepth(0).EngValue : Water(5, 3) = ZMax
                    Water(6, 1) = XOffset + InlBypSpread(0).EngValue : Water(6, 2) = YOffset + InlBypDepth(0).EngValue : Water(6, 3) = BaseGutterWidth
                    Water(7, 1) = XOffset + InlISpread(0) : Water(7, 2) = Water(2, 2) : Water(7, 3) = 0
                    ' In a sag, no approach flow is drawn separately: point 8 takes point 7's
                    ' position, and the line below also collapses the bypass points 3 to 6 onto
                    ' the inlet depth and spread.
                    If INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag Then
                        Water(8, 1) = Water(7, 1) : Water(8, 2) = Water(7, 2) : Water(8, 3) = ZMin
                    Else
                        Water(8, 1) = XOffset + InlGSpread(0).EngValue : Water(8, 2) = YOffset + InlGDepth(0) : Water(8, 3) = ZMin
                    End If
                    If INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag Then
                        Water(3, 2) = Water(2, 2) : Water(4, 1) = Water(2, 1) : Water(4, 2) = Water(2, 2) : Water(5, 1) = Water(7, 1) : Water(5, 2) = Water(7, 2) : Water(6, 1) = Water(7, 1) : Water(6, 2) = Water(7, 2)
                    End If
                    ' The fill seed sits midway between the curb face and the inlet spread, at
                    ' inlet depth and Z = 0.
                    Water(9, 1) = Water(2, 1) + (Water(7, 1) - Water(2, 1)) * 0.5
                    Water(9, 2) = Water(2, 2) : Water(9, 3) = 0  'FILL POINT
                    Pic1.DrawWidth = 2
                    ' The water outline is drawn in RGB(49, 106, 197), the same value as
                    ' WaterColor, so the WaterColor-bounded FloodFill below stops at it.
                    If Not ThreeDBut.Checked Then
                        For i = 1 To 9
                            Xt = Water(i, 1) : Yt = Water(i, 2) : Zt = Water(i, 3)
                            Water(i, 1) = (Xu * Zt - Xt * Zu) / (Zt - Zu)
                            Water(i, 2) = (Yu * Zt - Yt * Zu) / (Zt - Zu)
                        Next i
                        Pic1.Line(Water(1, 1), Water(1, 2), Water(2, 1), Water(2, 2), RGB(49, 106, 197), False, False)
                        Pic1.Line(Water(3, 1), Water(3, 2), RGB(49, 106, 197))
                        'BLUE EDGES OF ROADWAY
                        If InlQBY(0).EngValue > 0 Or INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag Then
                            ' The bypass edges are drawn only when bypass flow InlQBY(0) is
                            ' positive or the inlet is in a sag. Otherwise the fill may run past
                            ' the open side up to other boundary pixels of that color.
                            Pic1.Line(Water(4, 1), Water(4, 2), RGB(49, 106, 197))
                            Pic1.Line(Water(5, 1), Water(5, 2), RGB(49, 106, 197))
                        End If
                        Pic1.Line(Water(6, 1), Water(6, 2), RGB(49, 106, 197)) 'gutter face
                        Pic1.Line(Water(7, 1), Water(7, 2), RGB(49, 106, 197)) 'behind inlet
                        Pic1.Line(Water(8, 1), Water(8, 2), RGB(49, 106, 197)) 'edge of street to gutter bottom
                        Pic1.Line(Water(1, 1), Water(1, 2), RGB(49, 106, 197))

                        ' The water fill uses DrawMode 10 with WaterFill, and DrawMode is set back
                        ' to 13 afterwards, the mode the other outlines are drawn with.
                        Pic1.FillColor = WaterFill
                        Pic1.DrawMode = 10
                        H = Water(9, 1) : K = Water(9, 2) : ConvertToPixels()
                        P2 = FloodFill(Pic1.hdc, H, K, WaterColor)
                        Pic1.FillColor = QBColor(15) : Pic1.DrawMode = 13

                        ' The dashed line across the water surface at the opening start shows the
                        ' flow path in perspective.
                        Pic1.DrawWidth = 1 : Pic1.DrawStyle = 1
                        Pic1.Line(Water(2, 1), Water(2, 2), Water(7, 1), Water(7, 2), RGB(49, 106, 197), False, False)
                        Pic1.DrawStyle = 0
                    Else
                        ' In the flat view the water is shown as a single solid surface line from
                        ' the curb face out to the inlet spread.
                        Pic1.DrawStyle = 0
                        Pic1.DrawWidth = 2
                        Pic1.Line(Water(2, 1), Water(2, 2), Water(7, 1), Water(7, 2), RGB(49, 106, 197), False, False)
                    End If
                End If

                'INLET GRATES
                If InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Grate Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Combination Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Slotted Then
                    ' The point count is 4 corners plus 2 per half-SIFeet of grate length. For
                    ' example, a GTL of 3*SIFeet gives Int(6) = 6 and i = 16, with slot pairs at
                    ' indices 5/6 through 15/16.
                    i = 4 + 2 * VB.Int(GTL(Sc).EngValue / (0.5 * SIFeet)) '4+2*max number of undulations
                    ReDim Slot(i, 3) 'SET MAXIMUM NUMBER OF POINTS IN SLOTS
                    ' The well runs back along Z from BaseGutterWidth by GTL. BaseGutterWidth is
                    ' GTL for grate and slotted inlets but INL for combinations. The far corner
                    ' Slot 3 is GTW across and rises by GTW*XTip.
                    Slot(1, 1) = XOffset : Slot(1, 2) = YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) : Slot(1, 3) = BaseGutterWidth
                    Slot(2, 1) = Slot(1, 1) : Slot(2, 2) = Slot(1, 2) : Slot(2, 3) = Slot(1, 3) - GTL(Sc).EngValue 'top corner of well
                    Slot(3, 1) = Slot(1, 1) + GTW(Sc).EngValue : Slot(3, 2) = Slot(2, 2) + GTW(Sc).EngValue * XTip : Slot(3, 3) = Slot(2, 3) 'far inside corner of well
                    Slot(4, 1) = Slot(3, 1) : Slot(4, 2) = Slot(3, 2) : Slot(4, 3) = Slot(1, 3) 'BOTTOM CORNER OF WELL
                    j = 0
                    ' Each pass adds a bar across the well every 0.5*SIFeet, stepping from
                    ' BaseGutterWidth toward the front corner. With GTL of 3*SIFeet, the sixth bar
                    ' lands on the front corner itself.
                    For GRrn = 5 To i - 1 Step 2 'UNDULATIONS
                        j = j + 1
                        Slot(GRrn, 1) = Slot(1, 1) : Slot(GRrn, 2) = Slot(1, 2) : Slot(GRrn, 3) = Slot(1, 3) - 0.5 * SIFeet * j 'front vertical corner of slot
                        Slot(GRrn + 1, 1) = Slot(3, 1) : Slot(GRrn + 1, 2) = Slot(3, 2) : Slot(GRrn + 1, 3) = Slot(GRrn, 3) 'far vertical corner of slot
                    Next GRrn
                    ' GRrn is reused to hold the point count, since i serves again as the
                    ' projection and drawing counter below.
                    GRrn = i
                    If Not ThreeDBut.Checked Then
                        For i = 1 To GRrn
                            Xt = Slot(i, 1) : Yt = Slot(i, 2) : Zt = Slot(i, 3)
                            Slot(i, 1) = (Xu * Zt - Xt * Zu) / (Zt - Zu)
                            Slot(i, 2) = (Yu * Zt - Yt * Zu) / (Zt - Zu)
                        Next i
                    End If
                    Pic1.DrawWidth = 2
                    ' The well is outlined in black, then each bar is drawn as a separate segment
                    ' between its front and far corners.
                    Pic1.Line(Slot(1, 1), Slot(1, 2), Slot(2, 1), Slot(2, 2), QBColor(0), False, False)
                    Pic1.Line(Slot(3, 1), Slot(3, 2), QBColor(0))
                    Pic1.Line(Slot(4, 1), Slot(4, 2), QBColor(0))
                    Pic1.Line(Slot(1, 1), Slot(1, 2), QBColor(0))
                    For i = 5 To GRrn - 1 Step 2
                        Pic1.Line(Slot(i, 1), Slot(i, 2), Slot(i + 1, 1), Slot(i + 1, 2), QBColor(0), False, False) 'SLOT UNDULATIONS
                    Next i
                End If
            ' Drop-curb geometry is symmetric about 0.5*ScaleXX, with the box as the centered
            ' strip of width IGutterWidth and Z from 0 to BaseGutterWidth.
            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Curb

                ' Both the strip width and the Z length are a quarter of INL. ISpreadWidth spans a
                ' spread on each side. For example, INL 20 and spread 8 give IGutterWidth 5 and
                ' ISpreadWidth 21.
                IGutterWidth = INL(Sc).EngValue * 0.25
                ISpreadWidth = InlISpread(0) * 2 + IGutterWidth
                BaseGutterWidth = INL(Sc).EngValue * 0.25
                Grrrr = 0

                'A************************************************************A
                'A DROP INLET PLOT
                'GUTTER SURFACE                                               'A
                'A************************************************************A
                'GUTTER
                H = 1.25 * InlISpread(InlNPoints)
                ' H is the approach distance: 1.25 times the last spread, capped at |ZMin|. For
                ' example, spread 8 gives 10 and ZMin -22.5 leaves it uncapped. H is reused as a
                ' fill coordinate later.
                If H > Math.Abs(ZMin) Then H = Math.Abs(ZMin)
                ' Gut 1, 2, 5 and 8 are the outer corners H beyond the box on each side and ends,
                ' raised by H*INSX. Gut 3, 4, 6 and 7 are the box corners at YOffset.
                Gut(1, 1) = 0.5 * ScaleXX - 0.5 * IGutterWidth - H : Gut(1, 2) = YOffset + H * INSX(Sc) : Gut(1, 3) = -H 'OFFSET X&Y
                Gut(2, 1) = Gut(1, 1) : Gut(2, 2) = Gut(1, 2) : Gut(2, 3) = BaseGutterWidth + H
                Gut(3, 1) = 0.5 * ScaleXX - 0.5 * IGutterWidth : Gut(3, 2) = YOffset : Gut(3, 3) = 0
                Gut(4, 1) = 0.5 * ScaleXX - 0.5 * IGutterWidth : Gut(4, 2) = YOffset : Gut(4, 3) = BaseGutterWidth
                Gut(5, 1) = 0.5 * ScaleXX + 0.5 * IGutterWidth + H : Gut(5, 2) = Gut(1, 2) : Gut(5, 3) = Gut(1, 3)
                Gut(6, 1) = 0.5 * ScaleXX + 0.5 * IGutterWidth : Gut(6, 2) = YOffset : Gut(6, 3) = 0
                Gut(7, 1) = 0.5 * ScaleXX + 0.5 * IGutterWidth : Gut(7, 2) = YOffset : Gut(7, 3) = BaseGutterWidth
                Gut(8, 1) = 0.5 * ScaleXX + 0.5 * IGutterWidth + H : Gut(8, 2) = Gut(5, 2) : Gut(8, 3) = Gut(2, 3)
                ' All unused gutter entries are zeroed before the seeds below are computed, so
                ' nothing remains from a local-inlet call in the shared array.
                For i = 9 To 17 : Gut(i, 1) = 0 : Gut(i, 2) = 0 : Gut(i, 3) = 0 : Next i   'CLEAR ALL UNUSED GUTTER ARRAY POINTS
                ' Gut 9, 10 and 11 are midpoints used as fill seeds for the left, far and right
                ' sloped panels. Gut 12 lies below the box at Z = -H/2.
                Gut(9, 1) = Gut(1, 1) + (Gut(3, 1) - Gut(1, 1)) * 0.5
                Gut(9, 2) = Gut(3, 2) + (Gut(1, 2) - Gut(3, 2)) * 0.5
                Gut(9, 3) = Gut(1, 3) + (Gut(2, 3) - Gut(1, 3)) * 0.5
                Gut(10, 1) = Gut(4, 1) + (Gut(7, 1) - Gut(4, 1)) * 0.5
                Gut(10, 2) = Gut(4, 2) + (Gut(2, 2) - Gut(4, 2)) * 0.5
                Gut(10, 3) = BaseGutterWidth + H * 0.5
                Gut(11, 1) = Gut(6, 1) + (Gut(5, 1) - Gut(6, 1)) * 0.5
                Gut(11, 2) = Gut(9, 2) : Gut(11, 3) = Gut(9, 3)
                Gut(12, 1) = Gut(10, 1) : Gut(12, 2) = Gut(10, 2) : Gut(12, 3) = -H * 0.5 'CENTER OF LOW POINT FOR BYPASS

                ' The same projection and ZMin clamp as the local gutter, applied to the 12 points
                ' that are set.
                If Not ThreeDBut.Checked Then 'GO NOW TO PERSPECTIVE IF APPLICABLE
                    For i = 1 To 12 'CALCULATE FROM 3D TO 2D ALL GUTTER POINTS
                        Xt = Gut(i, 1) : Yt = Gut(i, 2) : Zt = Gut(i, 3)
                        If Zt < ZMin Then Zt = ZMin 'DON'T EXTEND BELOW BOTTOM OF SKETCHPAD
                        Gut(i, 1) = (Xu * Zt - Xt * Zu) / (Zt - Zu)
                        Gut(i, 2) = (Yu * Zt - Yt * Zu) / (Zt - Zu)
                    Next i
                End If
                'GUTTER SURFACE
                Pic1.DrawWidth = 2
                ' The left panel, right panel and box strip are each traced as closed GutterColor
                ' outlines, so the concrete fills below stay inside them.
                Pic1.Line(Gut(1, 1), Gut(1, 2), Gut(2, 1), Gut(2, 2), GutterColor, False, False)
                Pic1.Line(Gut(4, 1), Gut(4, 2), GutterColor)
                Pic1.Line(Gut(3, 1), Gut(3, 2), GutterColor)
                Pic1.Line(Gut(1, 1), Gut(1, 2), GutterColor)

                Pic1.Line(Gut(5, 1), Gut(5, 2), Gut(8, 1), Gut(8, 2), GutterColor, False, False)
                Pic1.Line(Gut(7, 1), Gut(7, 2), GutterColor)
                Pic1.Line(Gut(6, 1), Gut(6, 2), GutterColor)
                Pic1.Line(Gut(5, 1), Gut(5, 2), GutterColor)

                Pic1.Line(Gut(3, 1), Gut(3, 2), Gut(6, 1), Gut(6, 2), GutterColor, False, False)
                Pic1.Line(Gut(4, 1), Gut(4, 2), Gut(7, 1), Gut(7, 2), GutterColor, False, False)
                ' The far-end line is added only in perspective, closing the far panel before the
                ' three concrete fills from the Gut 9 to 11 seeds.
                If Not ThreeDBut.Checked Then
                    Pic1.Line(Gut(2, 1), Gut(2, 2), Gut(8, 1), Gut(8, 2), GutterColor, False, False)
                    Pic1.FillColor = Concrete
                    Pic1.FillStyle = 0
                    For i = 9 To 11
                        H = Gut(i, 1) : K = Gut(i, 2) : ConvertToPixels()
                        P2 = FloodFill(Pic1.hdc, H, K, GutterColor)
                    Next i
                    ' Only when the projected box edge sits above the outer corner is the near
                    ' panel closed and filled from Gut 12.
                    If Gut(3, 2) > Gut(1, 2) Then
                        Pic1.Line(Gut(1, 1), Gut(1, 2), Gut(5, 1), Gut(5, 2), GutterColor, False, False)
                        H = Gut(12, 1) : K = Gut(12, 2) : ConvertToPixels()
                        P2 = FloodFill(Pic1.hdc, H, K, GutterColor)
                    End If
                    ' The box strip between Gut 3 and 6 is filled in RGB(49, 106, 197), seeded at
                    ' its projected middle.
                    Pic1.FillColor = RGB(49, 106, 197)
                    H = Gut(3, 1) + (Gut(6, 1) - Gut(3, 1)) * 0.5 : K = Gut(6, 2) + (Gut(4, 2) - Gut(6, 2)) * 0.5 : ConvertToPixels()
                    P2 = FloodFill(Pic1.hdc, H, K, GutterColor)
                    Pic1.FillColor = QBColor(15)
                End If

                'A************************************************************A
                'A DROP INLET PLOT
                'CREATE PLOT OF WATER SURFACE IN GUTTER                        'A
                'A************************************************************A
                'WATER SURFACE
                If InCurrentCalc(Sc) Then
                    ' For example, ScaleXX 21, IGutterWidth 5 and spread 8 give 10.5 - 2.5 - 8 +
                    ' 4.8 = 4.8. WedgeX is read only by the water-level marker in the flat view.
                    WedgeX = 0.5 * ScaleXX - 0.5 * IGutterWidth - InlISpread(0) 'DISTANCE GIVEN TO DEPRESSION
                    WedgeX = WedgeX + 0.6 * InlISpread(0) 'DISTANCE USABLE IN DEPRESSION
                    ' H is how far the water reaches ahead along Z, depth divided by cross slope,
                    ' capped at |ZMin|. For example, depth 0.3 and INSX 0.02 give 15.
                    H = InlIDepth(0).EngValue / INSX(Sc)
                    If H > Math.Abs(ZMin) Then H = Math.Abs(ZMin)
                    ' The water is a level rectangle at inlet depth spanning ISpreadWidth across
                    ' and from -H to BaseGutterWidth + H along Z. Points 2, 3, 6 and 7 mark the
                    ' box ends for the edge lines.
                    Water(1, 1) = 0.5 * ScaleXX - 0.5 * ISpreadWidth : Water(1, 2) = YOffset + InlIDepth(0).EngValue : Water(1, 3) = -H
                    Water(2, 1) = Water(1, 1) : Water(2, 2) = Water(1, 2) : Water(2, 3) = 0
                    Water(3, 1) = Water(1, 1) : Water(3, 2) = Water(1, 2) : Water(3, 3) = BaseGutterWidth
                    Water(4, 1) = Water(1, 1) : Water(4, 2) = Water(1, 2) : Water(4, 3) = BaseGutterWidth + H
                    Water(5, 1) = 0.5 * ScaleXX + 0.5 * ISpreadWidth : Water(5, 2) = Water(1, 2) : Water(5, 3) = Water(4, 3)
                    Water(6, 1) = Water(5, 1) : Water(6, 2) = Water(1, 2) : Water(6, 3) = BaseGutterWidth
                    Water(7, 1) = Water(5, 1) : Water(7, 2) = Water(1, 2) : Water(7, 3) = 0
                    Water(8, 1) = Water(5, 1) : Water(8, 2) = Water(1, 2) : Water(8, 3) = Water(1, 3)
                    Water(9, 1) = Water(1, 1) + (Water(8, 1) - Water(1, 1)) * 0.5
                    Water(9, 2) = Water(1, 2) : Water(9, 3) = 0  'FILL POINT
                    Pic1.DrawWidth = 2
                    ' Drawn, filled and restored as for local inlets: WaterColor outline, then
                    ' DrawMode 10 fill from point 9, then DrawMode 13 again.
                    If Not ThreeDBut.Checked Then
                        For i = 1 To 9
                            Xt = Water(i, 1) : Yt = Water(i, 2) : Zt = Water(i, 3)
                            Water(i, 1) = (Xu * Zt - Xt * Zu) / (Zt - Zu)
                            Water(i, 2) = (Yu * Zt - Yt * Zu) / (Zt - Zu)
                        Next i
                        Pic1.Line(Water(1, 1), Water(1, 2), Water(2, 1), Water(2, 2), WaterColor, False, False)
                        Pic1.Line(Water(3, 1), Water(3, 2), WaterColor)
                        If InlQBY(0).EngValue > 0 Or INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag Then
                            Pic1.Line(Water(4, 1), Water(4, 2), WaterColor)
                            Pic1.Line(Water(5, 1), Water(5, 2), WaterColor)
                        End If
                        Pic1.Line(Water(6, 1), Water(6, 2), WaterColor) : Pic1.Line(Water(7, 1), Water(7, 2), WaterColor) : Pic1.Line(Water(8, 1), Water(8, 2), WaterColor) : Pic1.Line(Water(1, 1), Water(1, 2), WaterColor)
                        Pic1.FillColor = WaterFill : Pic1.DrawMode = 10
                        H = Water(9, 1) : K = Water(9, 2) : ConvertToPixels()
                        P2 = FloodFill(Pic1.hdc, H, K, WaterColor)
                        Pic1.FillColor = QBColor(15) : Pic1.DrawMode = 13

                    Else
                        Pic1.DrawStyle = 0
                        Pic1.DrawWidth = 2
                        Pic1.Line(Water(2, 1), Water(2, 2), Water(7, 1), Water(7, 2), RGB(49, 106, 197), False, False)
                    End If
                End If  'IF INC...

                'DROP INLET BOX
                Inlet(1, 1) = 0.5 * ScaleXX - 0.5 * IGutterWidth : Inlet(1, 2) = YOffset + INTH(Sc).EngValue / InchPerFt + CurbFt : Inlet(1, 3) = 0
                ' Inlet 1 to 4 form the box top at opening height plus CurbFt, 5 to 8 the top of
                ' the opening, and 9 to 12 the base at YOffset. For example, an INTH giving 0.5
                ' puts the faces at 0.5 + CurbFt and 0.5.
                Inlet(2, 1) = Inlet(1, 1) : Inlet(2, 2) = Inlet(1, 2) : Inlet(2, 3) = BaseGutterWidth
                Inlet(3, 1) = 0.5 * ScaleXX + 0.5 * IGutterWidth : Inlet(3, 2) = Inlet(1, 2) : Inlet(3, 3) = BaseGutterWidth
                Inlet(4, 1) = Inlet(3, 1) : Inlet(4, 2) = Inlet(1, 2) : Inlet(4, 3) = 0
                Inlet(5, 1) = Inlet(1, 1) : Inlet(5, 2) = YOffset + INTH(Sc).EngValue / InchPerFt : Inlet(5, 3) = 0
                Inlet(6, 1) = Inlet(4, 1) : Inlet(6, 2) = Inlet(5, 2) : Inlet(6, 3) = 0
                Inlet(7, 1) = Inlet(6, 1) : Inlet(7, 2) = Inlet(6, 2) : Inlet(7, 3) = BaseGutterWidth
                Inlet(8, 1) = Inlet(5, 1) : Inlet(8, 2) = Inlet(5, 2) : Inlet(8, 3) = Inlet(2, 3)
                Inlet(9, 1) = Inlet(1, 1) : Inlet(9, 2) = YOffset : Inlet(9, 3) = 0
                Inlet(10, 1) = Inlet(4, 1) : Inlet(10, 2) = YOffset : Inlet(10, 3) = 0
                Inlet(11, 1) = Inlet(7, 1) : Inlet(11, 2) = YOffset : Inlet(11, 3) = BaseGutterWidth
                Inlet(12, 1) = Inlet(1, 1) : Inlet(12, 2) = YOffset : Inlet(12, 3) = BaseGutterWidth
                For i = 13 To 22 : Inlet(i, 1) = 0 : Inlet(i, 2) = 0 : Inlet(i, 3) = 0 : Next i 'CLEAR THE REST
                ' Inlet 13 to 16 mark the water level on the box faces only when the depth reaches
                ' the opening height. The level is capped at the box top when the depth exceeds
                ' opening plus CurbFt.
                If InlIDepth(0).EngValue >= INTH(Sc).EngValue / InchPerFt Then 'WATER ABOVE THE CURB OPENING
                    Inlet(13, 1) = Inlet(1, 1)
                    If InlIDepth(0).EngValue > INTH(Sc).EngValue / InchPerFt + CurbFt Then
                        Inlet(13, 2) = Inlet(1, 2)
                    Else
                        Inlet(13, 2) = YOffset + InlIDepth(0).EngValue
                    End If
                    Inlet(13, 3) = Inlet(1, 3)
                    Inlet(14, 1) = Inlet(1, 1) : Inlet(14, 2) = Inlet(13, 2) : Inlet(14, 3) = Inlet(2, 3)
                    Inlet(15, 1) = Inlet(3, 1) : Inlet(15, 2) = Inlet(13, 2) : Inlet(15, 3) = Inlet(3, 3)
                    Inlet(16, 1) = Inlet(4, 1) : Inlet(16, 2) = Inlet(13, 2) : Inlet(16, 3) = Inlet(4, 3)
                End If
                ' All 22 entries are projected, including the zeroed ones, so the cleared points
                ' 13 to 22 also pass through the formula.
                If Not ThreeDBut.Checked Then
                    For i = 1 To 22
                        Xt = Inlet(i, 1) : Yt = Inlet(i, 2) : Zt = Inlet(i, 3)
                        Inlet(i, 1) = (Xu * Zt - Xt * Zu) / (Zt - Zu)
                        Inlet(i, 2) = (Yu * Zt - Yt * Zu) / (Zt - Zu)
                    Next i
                End If
                Pic1.FillStyle = 0
                Pic1.FillColor = Concrete
                Pic1.DrawWidth = 3
                ' The four vertical edges are drawn at width 3 in InletColor.
                Pic1.Line(Inlet(5, 1), Inlet(5, 2), Inlet(9, 1), Inlet(9, 2), InletColor, False, False)
                Pic1.Line(Inlet(6, 1), Inlet(6, 2), Inlet(10, 1), Inlet(10, 2), InletColor, False, False)
                Pic1.Line(Inlet(7, 1), Inlet(7, 2), Inlet(11, 1), Inlet(11, 2), InletColor, False, False)
                Pic1.Line(Inlet(8, 1), Inlet(8, 2), Inlet(12, 1), Inlet(12, 2), InletColor, False, False)
                'BACK FACE
                Pic1.Line(Inlet(2, 1), Inlet(2, 2), Inlet(3, 1), Inlet(3, 2), RGB(20, 20, 20), False, False)
                ' Each face is first outlined in the distinct RGB(20, 20, 20), so FloodFill stops
                ' only at that face and not at other lines, then redrawn in InletColor to match
                ' the rest of the box.
                Pic1.Line(Inlet(7, 1), Inlet(7, 2), RGB(20, 20, 20))
                Pic1.Line(Inlet(8, 1), Inlet(8, 2), RGB(20, 20, 20))
                Pic1.Line(Inlet(2, 1), Inlet(2, 2), RGB(20, 20, 20))
                ' Each face seed is the midpoint of two opposite corners of the projected face.
                H = Inlet(2, 1) + (Inlet(3, 1) - Inlet(2, 1)) * 0.5 : K = Inlet(8, 2) + (Inlet(2, 2) - Inlet(8, 2)) * 0.5 : ConvertToPixels()
                P2 = FloodFill(Pic1.hdc, H, K, RGB(20, 20, 20))
                Pic1.Line(Inlet(2, 1), Inlet(2, 2), Inlet(3, 1), Inlet(3, 2), InletColor, False, False)
                Pic1.Line(Inlet(7, 1), Inlet(7, 2), InletColor)
                Pic1.Line(Inlet(8, 1), Inlet(8, 2), InletColor)
                Pic1.Line(Inlet(2, 1), Inlet(2, 2), InletColor)
                'LEFT FACE
                Pic1.Line(Inlet(1, 1), Inlet(1, 2), Inlet(2, 1), Inlet(2, 2), RGB(20, 20, 20), False, False)
                Pic1.Line(Inlet(8, 1), Inlet(8, 2), RGB(20, 20, 20))
                Pic1.Line(Inlet(5, 1), Inlet(5, 2), RGB(20, 20, 20))
                Pic1.Line(Inlet(1, 1), Inlet(1, 2), RGB(20, 20, 20))
                H = Inlet(1, 1) + (Inlet(8, 1) - Inlet(1, 1)) * 0.5 : K = Inlet(5, 2) + (Inlet(2, 2) - Inlet(5, 2)) * 0.5 : ConvertToPixels()
                P2 = FloodFill(Pic1.hdc, H, K, RGB(20, 20, 20))
                Pic1.Line(Inlet(1, 1), Inlet(1, 2), Inlet(2, 1), Inlet(2, 2), InletColor, False, False)
                Pic1.Line(Inlet(8, 1), Inlet(8, 2), InletColor)
                Pic1.Line(Inlet(5, 1), Inlet(5, 2), InletColor)
                Pic1.Line(Inlet(1, 1), Inlet(1, 2), InletColor)
                ' In perspective with results, a face whose opening is reached by the water gets a
                ' thin water-level line and a WaterFill fill below it, bounded by InletColor, then
                ' the level line is redrawn in WaterColor.
                If Not ThreeDBut.Checked And InCurrentCalc(Sc) Then
                    If InlIDepth(0).EngValue >= INTH(Sc).EngValue / InchPerFt Then
                        Pic1.DrawWidth = 1
                        Pic1.Line(Inlet(13, 1), Inlet(13, 2), Inlet(14, 1), Inlet(14, 2), InletColor, False, False)
                        Pic1.FillColor = WaterFill
                        Pic1.DrawMode = 10
                        H = Inlet(13, 1) + (Inlet(14, 1) - Inlet(13, 1)) * 0.5 : K = Inlet(5, 2) + (Inlet(14, 2) - Inlet(5, 2)) * 0.5 : ConvertToPixels()
                        P2 = FloodFill(Pic1.hdc, H, K, InletColor)
                        Pic1.DrawMode = 13
                        Pic1.Line(Inlet(13, 1), Inlet(13, 2), Inlet(14, 1), Inlet(14, 2), WaterColor, False, False)
                        Pic1.FillColor = QBColor(15)
                        Pic1.DrawMode = 13
                        Pic1.DrawWidth = 2
                    End If
                    Pic1.FillColor = Concrete
                End If
                'RIGHT FACE
                Pic1.Line(Inlet(4, 1), Inlet(4, 2), Inlet(3, 1), Inlet(3, 2), RGB(20, 20, 20), False, False)
                Pic1.Line(Inlet(7, 1), Inlet(7, 2), RGB(20, 20, 20))
                Pic1.Line(Inlet(6, 1), Inlet(6, 2), RGB(20, 20, 20))
                Pic1.Line(Inlet(4, 1), Inlet(4, 2), RGB(20, 20, 20))
                H = Inlet(4, 1) + (Inlet(7, 1) - Inlet(4, 1)) * 0.5 : K = Inlet(6, 2) + (Inlet(3, 2) - Inlet(6, 2)) * 0.5 : ConvertToPixels()
                P2 = FloodFill(Pic1.hdc, H, K, RGB(20, 20, 20))
                Pic1.Line(Inlet(4, 1), Inlet(4, 2), Inlet(3, 1), Inlet(3, 2), InletColor, False, False)
                Pic1.Line(Inlet(7, 1), Inlet(7, 2), InletColor)
                Pic1.Line(Inlet(6, 1), Inlet(6, 2), InletColor)
                Pic1.Line(Inlet(4, 1), Inlet(4, 2), InletColor)
                If Not ThreeDBut.Checked And InCurrentCalc(Sc) Then
                    If InlIDepth(0).EngValue >= INTH(Sc).EngValue / InchPerFt Then
                        Pic1.DrawWidth = 1
                        Pic1.Line(Inlet(16, 1), Inlet(16, 2), Inlet(15, 1), Inlet(15, 2), InletColor, False, False)
                        Pic1.FillColor = WaterFill
                        Pic1.DrawMode = 10
                        H = Inlet(16, 1) + (Inlet(15, 1) - Inlet(16, 1)) * 0.5 : K = Inlet(6, 2) + (Inlet(15, 2) - Inlet(6, 2)) * 0.5 : ConvertToPixels()
                        P2 = FloodFill(Pic1.hdc, H, K, InletColor)
                        Pic1.DrawMode = 13
                        Pic1.Line(Inlet(16, 1), Inlet(16, 2), Inlet(15, 1), Inlet(15, 2), WaterColor, False, False)
                        Pic1.FillColor = QBColor(15)
                        Pic1.DrawMode = 13
                        Pic1.DrawWidth = 2
                    End If
                    Pic1.FillColor = Concrete
                End If
                'TOP OF THE BOX
                Pic1.Line(Inlet(1, 1), Inlet(1, 2), Inlet(2, 1), Inlet(2, 2), RGB(20, 20, 20), False, False)
                Pic1.Line(Inlet(3, 1), Inlet(3, 2), RGB(20, 20, 20))
                Pic1.Line(Inlet(4, 1), Inlet(4, 2), RGB(20, 20, 20))
                Pic1.Line(Inlet(1, 1), Inlet(1, 2), RGB(20, 20, 20))
                ' The top face is filled with WaterFill instead of concrete only when the water
                ' overtops the box (depth above opening height plus CurbFt).
                If InCurrentCalc(Sc) And Not ThreeDBut.Checked And InlIDepth(0).EngValue > INTH(Sc).EngValue / InchPerFt + CurbFt Then
                    Pic1.FillColor = WaterFill
                Else
                    Pic1.FillColor = Concrete
                End If
                H = Inlet(1, 1) + (Inlet(3, 1) - Inlet(1, 1)) * 0.5 : K = Inlet(1, 2) + (Inlet(2, 2) - Inlet(1, 2)) * 0.5 : ConvertToPixels()
                P2 = FloodFill(Pic1.hdc, H, K, RGB(20, 20, 20))
                Pic1.FillColor = Concrete
                Pic1.Line(Inlet(1, 1), Inlet(1, 2), Inlet(2, 1), Inlet(2, 2), InletColor, False, False)
                Pic1.Line(Inlet(3, 1), Inlet(3, 2), InletColor)
                Pic1.Line(Inlet(4, 1), Inlet(4, 2), InletColor)
                Pic1.Line(Inlet(1, 1), Inlet(1, 2), InletColor)
                'FRONT FACE
                Pic1.Line(Inlet(1, 1), Inlet(1, 2), Inlet(4, 1), Inlet(4, 2), RGB(20, 20, 20), False, False)
                ' The front face is drawn last so its outline and fill lie over the faces behind
                ' it.
                Pic1.Line(Inlet(6, 1), Inlet(6, 2), RGB(20, 20, 20))
                Pic1.Line(Inlet(5, 1), Inlet(5, 2), RGB(20, 20, 20))
                Pic1.Line(Inlet(1, 1), Inlet(1, 2), RGB(20, 20, 20))
                H = Inlet(1, 1) + (Inlet(4, 1) - Inlet(1, 1)) * 0.5 : K = Inlet(5, 2) + (Inlet(4, 2) - Inlet(5, 2)) * 0.5 : ConvertToPixels()
                P2 = FloodFill(Pic1.hdc, H, K, RGB(20, 20, 20))
                Pic1.Line(Inlet(1, 1), Inlet(1, 2), Inlet(4, 1), Inlet(4, 2), InletColor, False, False)
                Pic1.Line(Inlet(6, 1), Inlet(6, 2), InletColor)
                Pic1.Line(Inlet(5, 1), Inlet(5, 2), InletColor)
                Pic1.Line(Inlet(1, 1), Inlet(1, 2), InletColor)
                If Not ThreeDBut.Checked And InCurrentCalc(Sc) Then
                    If InlIDepth(0).EngValue >= INTH(Sc).EngValue / InchPerFt Then
                        Pic1.DrawWidth = 1
                        Pic1.Line(Inlet(13, 1), Inlet(13, 2), Inlet(16, 1), Inlet(16, 2), InletColor, False, False)
                        Pic1.FillColor = WaterFill
                        Pic1.DrawMode = 10
                        H = Inlet(13, 1) + (Inlet(16, 1) - Inlet(13, 1)) * 0.5 : K = Inlet(5, 2) + (Inlet(13, 2) - Inlet(5, 2)) * 0.5 : ConvertToPixels()
                        P2 = FloodFill(Pic1.hdc, H, K, InletColor)
                        Pic1.DrawMode = 13
                        Pic1.Line(Inlet(13, 1), Inlet(13, 2), Inlet(16, 1), Inlet(16, 2), WaterColor, False, False)
                        Pic1.FillColor = QBColor(15)
                        Pic1.DrawMode = 13
                    End If
                    Pic1.FillColor = QBColor(15)
                End If
                ' The flow path reuses the projected Water points from the water step: dashed
                ' across the box, then solid from point 1 to point 8 across the full reach.
                If Not ThreeDBut.Checked And InCurrentCalc(Sc) Then 'DO FLOW PATH IN INLET AREA
                    Pic1.DrawWidth = 1 : Pic1.DrawStyle = 1
                    Pic1.Line(Water(2, 1), Water(2, 2), Water(7, 1), Water(7, 2), RGB(49, 106, 197), False, False)
                    Pic1.DrawStyle = 0
                    Pic1.DrawWidth = 2
                    Pic1.Line(Water(1, 1), Water(1, 2), Water(8, 1), Water(8, 2), RGB(49, 106, 197), False, False)
                End If
            ' For the drop grate, the centered strip is INGW wide and GTL long along Z.
            ' ISpreadWidth is a single spread, not two spreads plus the strip as for the drop
            ' curb.
            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Grate

                IGutterWidth = INGW(Sc).EngValue
                ISpreadWidth = InlISpread(0)
                BaseGutterWidth = GTL(Sc).EngValue
                Grrrr = 0

                'A************************************************************A
                'A DROP GRATE PLOT
                'GUTTER SURFACE                                               'A
                'A************************************************************A
                If INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then
                    ' On grade, the road runs the full depth from ZMin to ZMax as three strips:
                    ' left slope, center strip and right slope, each slope spanning half the last
                    ' spread and rising by half-spread times INSX.
                    Gut(1, 1) = 0.5 * ScaleXX - 0.5 * IGutterWidth - 0.5 * InlISpread(InlNPoints) : Gut(1, 2) = YOffset + 0.5 * InlISpread(InlNPoints) * INSX(Sc) : Gut(1, 3) = ZMin
                    Gut(2, 1) = Gut(1, 1) : Gut(2, 2) = Gut(1, 2) : Gut(2, 3) = ZMax
                    Gut(3, 1) = 0.5 * ScaleXX - 0.5 * IGutterWidth : Gut(3, 2) = YOffset : Gut(3, 3) = ZMin
                    Gut(4, 1) = 0.5 * ScaleXX - 0.5 * IGutterWidth : Gut(4, 2) = YOffset : Gut(4, 3) = ZMax
                    Gut(6, 1) = 0.5 * ScaleXX + 0.5 * IGutterWidth : Gut(6, 2) = YOffset : Gut(6, 3) = ZMax
                    Gut(5, 1) = 0.5 * ScaleXX + 0.5 * IGutterWidth : Gut(5, 2) = YOffset : Gut(5, 3) = ZMin
                    Gut(7, 1) = 0.5 * ScaleXX + 0.5 * IGutterWidth + 0.5 * InlISpread(InlNPoints) : Gut(7, 2) = YOffset + 0.5 * InlISpread(InlNPoints) * INSX(Sc) : Gut(7, 3) = ZMin
                    Gut(8, 1) = Gut(7, 1) : Gut(8, 2) = Gut(7, 2) : Gut(8, 3) = ZMax
                    For i = 9 To 17 : Gut(i, 1) = 0 : Gut(i, 2) = 0 : Gut(i, 3) = 0 : Next i   'CLEAR ALL UNUSED GUTTER ARRAY POINTS
                    Gut(9, 1) = Gut(1, 1) + (Gut(3, 1) - Gut(1, 1)) * 0.5
                    Gut(9, 2) = Gut(3, 2) + (Gut(1, 2) - Gut(3, 2)) * 0.5
                    Gut(9, 3) = Gut(1, 3) + (Gut(2, 3) - Gut(1, 3)) * 0.5
                    Gut(10, 1) = Gut(3, 1) + (Gut(5, 1) - Gut(3, 1)) * 0.5
                    Gut(10, 2) = Gut(3, 2) + (Gut(4, 2) - Gut(3, 2)) * 0.5
                    Gut(10, 3) = 0
                    Gut(11, 1) = Gut(5, 1) + (Gut(7, 1) - Gut(5, 1)) * 0.5
                    Gut(11, 2) = Gut(9, 2) : Gut(11, 3) = Gut(9, 3)
                Else
                    ' Sag uses the drop-curb layout with H at half the last spread, capped at
                    ' |ZMin|.
                    H = 0.5 * InlISpread(InlNPoints)
                    If H > Math.Abs(ZMin) Then H = Math.Abs(ZMin)
                    Gut(1, 1) = 0.5 * ScaleXX - 0.5 * IGutterWidth - H : Gut(1, 2) = YOffset + H * INSX(Sc) : Gut(1, 3) = -H
                    Gut(2, 1) = Gut(1, 1) : Gut(2, 2) = Gut(1, 2) : Gut(2, 3) = BaseGutterWidth + H
                    Gut(3, 1) = 0.5 * ScaleXX - 0.5 * IGutterWidth : Gut(3, 2) = YOffset : Gut(3, 3) = 0
                    Gut(4, 1) = 0.5 * ScaleXX - 0.5 * IGutterWidth : Gut(4, 2) = YOffset : Gut(4, 3) = BaseGutterWidth
                    Gut(5, 1) = 0.5 * ScaleXX + 0.5 * IGutterWidth + H : Gut(5, 2) = Gut(1, 2) : Gut(5, 3) = Gut(1, 3)
                    Gut(6, 1) = 0.5 * ScaleXX + 0.5 * IGutterWidth : Gut(6, 2) = YOffset : Gut(6, 3) = 0
                    Gut(7, 1) = 0.5 * ScaleXX + 0.5 * IGutterWidth : Gut(7, 2) = YOffset : Gut(7, 3) = BaseGutterWidth
                    Gut(8, 1) = 0.5 * ScaleXX + 0.5 * IGutterWidth + H : Gut(8, 2) = Gut(5, 2) : Gut(8, 3) = Gut(2, 3)
                    For i = 9 To 17 : Gut(i, 1) = 0 : Gut(i, 2) = 0 : Gut(i, 3) = 0 : Next i   'CLEAR ALL UNUSED GUTTER ARRAY POINTS
                    Gut(9, 1) = Gut(1, 1) + (Gut(3, 1) - Gut(1, 1)) * 0.5
                    Gut(9, 2) = Gut(3, 2) + (Gut(1, 2) - Gut(3, 2)) * 0.5
                    Gut(9, 3) = Gut(1, 3) + (Gut(2, 3) - Gut(1, 3)) * 0.5
                    Gut(10, 1) = Gut(4, 1) + (Gut(7, 1) - Gut(4, 1)) * 0.5
                    Gut(10, 2) = Gut(4, 2) + (Gut(2, 2) - Gut(4, 2)) * 0.5
                    Gut(10, 3) = BaseGutterWidth + H * 0.5
                    Gut(11, 1) = Gut(6, 1) + (Gut(5, 1) - Gut(6, 1)) * 0.5
                    Gut(11, 2) = Gut(9, 2) : Gut(11, 3) = Gut(9, 3)
                    Gut(12, 1) = Gut(10, 1) : Gut(12, 2) = Gut(10, 2) : Gut(12, 3) = -H * 0.5 'CENTER OF LOW POINT FOR BYPASS
                End If

                ' The same clamped projection as the drop curb. On grade, Gut 12 is still zero
                ' from the clearing loop, and it is projected along with the rest.
                If Not ThreeDBut.Checked Then 'GO NOW TO PERSPECTIVE IF APPLICABLE
                    For i = 1 To 12 'CALCULATE FROM 3D TO 2D ALL GUTTER POINTS
                        Xt = Gut(i, 1) : Yt = Gut(i, 2) : Zt = Gut(i, 3)
                        If Zt < ZMin Then Zt = ZMin 'DON'T EXTEND BELOW BOTTOM OF SKETCHPAD
                        Gut(i, 1) = (Xu * Zt - Xt * Zu) / (Zt - Zu)
                        Gut(i, 2) = (Yu * Zt - Yt * Zu) / (Zt - Zu)
                    Next i
                End If
                Pic1.DrawWidth = 2
                Pic1.DrawMode = 13
                ' On grade, each strip is outlined as its own closed boundary so the three
                ' concrete fills from Gut 9 to 11 stay separate.
                If INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then
                    Pic1.Line(Gut(1, 1), Gut(1, 2), Gut(2, 1), Gut(2, 2), GutterColor, False, False)
                    Pic1.Line(Gut(3, 1), Gut(3, 2), Gut(4, 1), Gut(4, 2), GutterColor, False, False)
                    Pic1.Line(Gut(5, 1), Gut(5, 2), Gut(6, 1), Gut(6, 2), GutterColor, False, False)
                    Pic1.Line(Gut(7, 1), Gut(7, 2), Gut(8, 1), Gut(8, 2), GutterColor, False, False)
                    Pic1.Line(Gut(1, 1), Gut(1, 2), Gut(3, 1), Gut(3, 2), GutterColor, False, False)
                    Pic1.Line(Gut(5, 1), Gut(5, 2), GutterColor)
                    Pic1.Line(Gut(7, 1), Gut(7, 2), GutterColor)
                    Pic1.Line(Gut(2, 1), Gut(2, 2), Gut(4, 1), Gut(4, 2), GutterColor, False, False)
                    Pic1.Line(Gut(6, 1), Gut(6, 2), GutterColor)
                    Pic1.Line(Gut(8, 1), Gut(8, 2), GutterColor)
                    If Not ThreeDBut.Checked Then
                        Pic1.FillColor = Concrete
                        Pic1.FillStyle = 0
                        For i = 9 To 11
                            H = Gut(i, 1) : K = Gut(i, 2) : ConvertToPixels()
                            P2 = FloodFill(Pic1.hdc, H, K, GutterColor)
                        Next i
                    End If
                Else
                    ' The sag outline matches the drop curb, but the center strip is filled with
                    ' Concrete here, not blue.
                    Pic1.Line(Gut(1, 1), Gut(1, 2), Gut(2, 1), Gut(2, 2), GutterColor, False, False)
                    Pic1.Line(Gut(4, 1), Gut(4, 2), GutterColor)
                    Pic1.Line(Gut(3, 1), Gut(3, 2), GutterColor)
                    Pic1.Line(Gut(1, 1), Gut(1, 2), GutterColor)
                    Pic1.Line(Gut(5, 1), Gut(5, 2), Gut(8, 1), Gut(8, 2), GutterColor, False, False)
                    Pic1.Line(Gut(7, 1), Gut(7, 2), GutterColor)
                    Pic1.Line(Gut(6, 1), Gut(6, 2), GutterColor)
                    Pic1.Line(Gut(5, 1), Gut(5, 2), GutterColor)
                    Pic1.Line(Gut(3, 1), Gut(3, 2), Gut(6, 1), Gut(6, 2), GutterColor, False, False)
                    Pic1.Line(Gut(4, 1), Gut(4, 2), Gut(7, 1), Gut(7, 2), GutterColor, False, False)
                    If Not ThreeDBut.Checked Then
                        Pic1.Line(Gut(2, 1), Gut(2, 2), Gut(8, 1), Gut(8, 2), GutterColor, False, False)
                        Pic1.FillColor = Concrete
                        Pic1.FillStyle = 0
                        For i = 9 To 11
                            H = Gut(i, 1) : K = Gut(i, 2) : ConvertToPixels()
                            P2 = FloodFill(Pic1.hdc, H, K, GutterColor)
                        Next i
                        If Gut(3, 2) > Gut(1, 2) Then
                            Pic1.Line(Gut(1, 1), Gut(1, 2), Gut(5, 1), Gut(5, 2), GutterColor, False, False)
                            H = Gut(12, 1) : K = Gut(12, 2) : ConvertToPixels()
                            P2 = FloodFill(Pic1.hdc, H, K, GutterColor)
                        End If
                        Pic1.FillColor = Concrete
                        H = Gut(3, 1) + (Gut(6, 1) - Gut(3, 1)) * 0.5 : K = Gut(6, 2) + (Gut(4, 2) - Gut(6, 2)) * 0.5 : ConvertToPixels()
                        P2 = FloodFill(Pic1.hdc, H, K, GutterColor)
                        Pic1.FillColor = QBColor(15)
                    End If
                End If

                'WATER SURFACE
                If InCurrentCalc(Sc) Then
                    ' The two lines cancel, so WedgeX is simply 0.5*ScaleXX, the center of the
                    ' grate.
                    WedgeX = 0.5 * ScaleXX - 0.5 * InlISpread(0)
                    WedgeX = WedgeX + 0.5 * ISpreadWidth
                    If INLSAG(Sc) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then
                        ' On grade, the water narrows from the approach spread InlGSpread at ZMin,
                        ' to the inlet spread over the grate, to the bypass spread from
                        ' BaseGutterWidth to ZMax, all centered on 0.5*ScaleXX.
                        Water(1, 1) = 0.5 * ScaleXX - 0.5 * InlGSpread(0).EngValue : Water(1, 2) = YOffset + InlGDepth(0) : Water(1, 3) = ZMin
                        Water(2, 1) = 0.5 * ScaleXX - 0.5 * InlISpread(0) : Water(2, 2) = YOffset + InlIDepth(0).EngValue : Water(2, 3) = 0
                        If InlQBY(0).EngValue > 0 Then
                            ' BypSpreadDrop is called only when there is bypass flow, and it is
                            ' called before InlBypSpread(0) and InlBypDepth(0) are read on the
                            ' next lines.
                            Module3.BypSpreadDrop()
                        End If
                        Water(3, 1) = 0.5 * ScaleXX - 0.5 * InlBypSpread(0).EngValue : Water(3, 2) = YOffset + InlBypDepth(0).EngValue : Water(3, 3) = BaseGutterWidth
                        Water(4, 1) = Water(3, 1) : Water(4, 2) = YOffset + InlBypDepth(0).EngValue : Water(4, 3) = ZMax
                        Water(5, 1) = 0.5 * ScaleXX + 0.5 * InlBypSpread(0).EngValue : Water(5, 2) = YOffset + InlBypDepth(0).EngValue : Water(5, 3) = ZMax
                        Water(6, 1) = 0.5 * ScaleXX + 0.5 * InlBypSpread(0).EngValue : Water(6, 2) = YOffset + InlBypDepth(0).EngValue : Water(6, 3) = BaseGutterWidth
                        Water(7, 1) = 0.5 * ScaleXX + 0.5 * InlISpread(0) : Water(7, 2) = YOffset + InlIDepth(0).EngValue : Water(7, 3) = 0
                        Water(8, 1) = 0.5 * ScaleXX + 0.5 * InlGSpread(0).EngValue : Water(8, 2) = YOffset + InlGDepth(0) : Water(8, 3) = Water(1, 3)
                        If INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag Then
                            Water(3, 2) = Water(2, 2) : Water(6, 1) = Water(7, 1) : Water(6, 2) = Water(7, 2)
                        End If
                    Else
                        ' The sag water is the same level rectangle as the drop curb, using the
                        ' single-spread ISpreadWidth.
                        H = InlIDepth(0).EngValue / INSX(Sc)
                        If H > Math.Abs(ZMin) Then H = Math.Abs(ZMin)
                        Water(1, 1) = 0.5 * ScaleXX - 0.5 * ISpreadWidth : Water(1, 2) = YOffset + InlIDepth(0).EngValue : Water(1, 3) = -H
                        Water(2, 1) = Water(1, 1) : Water(2, 2) = Water(1, 2) : Water(2, 3) = 0
                        Water(3, 1) = Water(1, 1) : Water(3, 2) = Water(1, 2) : Water(3, 3) = BaseGutterWidth
                        Water(4, 1) = Water(1, 1) : Water(4, 2) = Water(1, 2) : Water(4, 3) = BaseGutterWidth + H
                        Water(5, 1) = 0.5 * ScaleXX + 0.5 * ISpreadWidth : Water(5, 2) = Water(1, 2) : Water(5, 3) = Water(4, 3)
                        Water(6, 1) = Water(5, 1) : Water(6, 2) = Water(1, 2) : Water(6, 3) = BaseGutterWidth
                        Water(7, 1) = Water(5, 1) : Water(7, 2) = Water(1, 2) : Water(7, 3) = 0
                        Water(8, 1) = Water(5, 1) : Water(8, 2) = Water(1, 2) : Water(8, 3) = Water(1, 3)
                    End If
                    ' The fill seed sits midway between points 1 and 8 at inlet depth and Z = 0.
                    ' The on-grade and sag branches both set points 1 and 8, so the seed works for
                    ' either.
                    Water(9, 1) = Water(1, 1) + (Water(8, 1) - Water(1, 1)) * 0.5
                    Water(9, 2) = Water(1, 2) : Water(9, 3) = 0  'FILL POINT
                    Pic1.DrawWidth = 2
                    ' The drawing follows the drop-curb water steps. The bypass edges are skipped
                    ' on grade when there is no bypass flow.
                    If Not ThreeDBut.Checked Then
                        For i = 1 To 9
                            Xt = Water(i, 1) : Yt = Water(i, 2) : Zt = Water(i, 3)
                            Water(i, 1) = (Xu * Zt - Xt * Zu) / (Zt - Zu)
                            Water(i, 2) = (Yu * Zt - Yt * Zu) / (Zt - Zu)
                        Next i
                        Pic1.Line(Water(1, 1), Water(1, 2), Water(2, 1), Water(2, 2), WaterColor, False, False)
                        Pic1.Line(Water(3, 1), Water(3, 2), WaterColor)
                        If InlQBY(0).EngValue > 0 Or INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag Then
                            Pic1.Line(Water(4, 1), Water(4, 2), WaterColor)
                            Pic1.Line(Water(5, 1), Water(5, 2), WaterColor)
                        End If
                        Pic1.Line(Water(6, 1), Water(6, 2), WaterColor) : Pic1.Line(Water(7, 1), Water(7, 2), WaterColor) : Pic1.Line(Water(8, 1), Water(8, 2), WaterColor) : Pic1.Line(Water(1, 1), Water(1, 2), WaterColor)
                        Pic1.FillColor = WaterFill : Pic1.DrawMode = 10
                        H = Water(9, 1) : K = Water(9, 2) : ConvertToPixels()
                        P2 = FloodFill(Pic1.hdc, H, K, WaterColor)
                        Pic1.FillColor = QBColor(15) : Pic1.DrawMode = 13

                    Else
                        Pic1.DrawStyle = 0
                        Pic1.DrawWidth = 2
                        Pic1.Line(Water(2, 1), Water(2, 2), Water(7, 1), Water(7, 2), RGB(49, 106, 197), False, False)
                    End If
                End If  'IF INC...

                ' Same count rule as the local slots. For example, a GTL of 3*SIFeet gives 16
                ' points.
                i = 4 + 2 * VB.Int(GTL(Sc).EngValue / (0.5 * SIFeet)) '4+2*max number of undulations
                ReDim Grate(i, 3) 'SET MAXIMUM NUMBER OF POINTS IN SLOTS
                ' The grate lies flat at YOffset, GTW wide and centered, with Z from 0 to GTL.
                ' Bars are added every 0.5*SIFeet from Z = 0 upward, the reverse direction of the
                ' local slots.
                Grate(1, 1) = 0.5 * ScaleXX - 0.5 * GTW(Sc).EngValue : Grate(1, 2) = YOffset : Grate(1, 3) = 0 'left vertical corner of well
                Grate(2, 1) = Grate(1, 1) : Grate(2, 2) = YOffset : Grate(2, 3) = GTL(Sc).EngValue 'top corner of well
                Grate(3, 1) = Grate(1, 1) + GTW(Sc).EngValue : Grate(3, 2) = YOffset : Grate(3, 3) = Grate(2, 3) 'far inside corner of well
                Grate(4, 1) = Grate(3, 1) : Grate(4, 2) = YOffset : Grate(4, 3) = 0 'BOTTOM CORNER OF WELL

                j = 0
                For GRrn = 5 To i - 1 Step 2 'UNDULATIONS
                    j = j + 1
                    Grate(GRrn, 1) = Grate(1, 1) : Grate(GRrn, 2) = YOffset : Grate(GRrn, 3) = 0 + 0.5 * SIFeet * j 'front vertical corner of slot
                    Grate(GRrn + 1, 1) = Grate(1, 1) + GTW(Sc).EngValue : Grate(GRrn + 1, 2) = YOffset : Grate(GRrn + 1, 3) = Grate(GRrn, 3) 'far vertical corner of slot
                Next GRrn
                GRrn = i

                If Not ThreeDBut.Checked Then
                    For i = 1 To GRrn
                        Xt = Grate(i, 1) : Yt = Grate(i, 2) : Zt = Grate(i, 3)
                        Grate(i, 1) = (Xu * Zt - Xt * Zu) / (Zt - Zu)
                        Grate(i, 2) = (Yu * Zt - Yt * Zu) / (Zt - Zu)
                    Next i
                End If
                ' In the flat view the grate collapses to its cross-section, so it is drawn as one
                ' thick line across its width.
                If ThreeDBut.Checked Then
                    Pic1.DrawWidth = 5
                    Pic1.Line(Grate(1, 1), Grate(1, 2), Grate(4, 1), Grate(4, 2), QBColor(0), False, False)
                    Pic1.DrawWidth = 2
                Else
                    Pic1.Line(Grate(1, 1), Grate(1, 2), Grate(2, 1), Grate(2, 2), QBColor(0), False, False)
                    Pic1.Line(Grate(3, 1), Grate(3, 2), QBColor(0))
                    Pic1.Line(Grate(4, 1), Grate(4, 2), QBColor(0))
                    Pic1.Line(Grate(1, 1), Grate(1, 2), QBColor(0))
                    For i = 5 To GRrn - 1 Step 2
                        Pic1.Line(Grate(i, 1), Grate(i, 2), Grate(i + 1, 1), Grate(i + 1, 2), QBColor(0), False, False) 'SLOT UNDULATIONS
                    Next i
                End If
                ' The dashed flow-path line uses the Water points projected in the water step.
                If Not ThreeDBut.Checked And InCurrentCalc(Sc) Then 'DO FLOW PATH IN GRATE AREA
                    Pic1.DrawWidth = 1 : Pic1.DrawStyle = 1
                    Pic1.Line(Water(2, 1), Water(2, 2), Water(7, 1), Water(7, 2), RGB(49, 106, 197), False, False)
                    Pic1.DrawStyle = 0
                End If
        End Select

        ' Water-level marker for the flat view, drawn only when the first spread is at least a
        ' tenth of ScaleXX.
        If InCurrentCalc(Sc) And ThreeDBut.Checked Then  'BLUE WATER IN GUTTER
            If InlISpread(0) >= 0.1 * ScaleXX Then
                Pic1.DrawWidth = 1
                Pic1.FillStyle = 0
                Pic1.FillColor = RGB(0, 0, 255)
                If InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Curb Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Grate Then 'PUT THE MARKER LEFT OF WATER DEPTH COORD
                    ' Drop types place the marker at WedgeX. Local inlets place it at 35% of the
                    ' spread, offset for the depression. Either way it sits 1.5% of ScaleYY above
                    ' the water surface.
                    Pic1.CurrentX = WedgeX
                    Pic1.CurrentY = YOffset + InlIDepth(0).EngValue + 0.015 * ScaleYY
                Else
                    Pic1.CurrentX = XOffset + InlISpread(0) * 0.35
                    Pic1.CurrentY = YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) + InlIDepth(0).EngValue + 0.015 * ScaleYY
                End If

                ' Starting at the CurrentX and CurrentY just set, the three strokes have
                ' horizontal parts -0.02, +0.04 and -0.02 of ScaleXX, which sum to zero. Their
                ' vertical parts are WMDFfactor*ScaleYY, 0 and -0.06*ScaleYY.
                Pic1.Line(True, 0, 0, True, -0.02 * ScaleXX, WMDFfactor * ScaleYY, RGB(49, 106, 197), False, False)

                Pic1.Line(True, 0, 0, True, 0.04 * ScaleXX, 0, RGB(49, 106, 197), False, False)

                Pic1.Line(True, 0, 0, True, -0.02 * ScaleXX, -0.06 * ScaleYY, RGB(49, 106, 197), False, False)

                If InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Curb Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Grate Then
                    ' The underline starts 5% of the spread left of the marker, 2% of ScaleYY
                    ' below the surface, and is 10% of the spread long.
                    Pic1.CurrentX = WedgeX - 0.05 * InlISpread(0)
                    Pic1.CurrentY = (YOffset + InlIDepth(0).EngValue) - 0.02 * ScaleYY
                Else
                    Pic1.CurrentX = XOffset + InlISpread(0) * 0.35 - 0.05 * InlISpread(0)
                    Pic1.CurrentY = YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) + InlIDepth(0).EngValue - 0.02 * ScaleYY
                End If

                Pic1.Line(True, 0, 0, True, 0.1 * InlISpread(0), 0, RGB(49, 106, 197), False, False)
            End If
        End If

        'ADD FIXED "ALL DIMENSIONS SHOWN IN..." DISPLAY
        Units = IIf(UnitConvertersManager.IsSI, My.Resources.MainMenu_All_dimensions_in_meters, My.Resources.MainMenu_All_dimensions_in_feet)
        ' The units note is printed in the top-left corner, half a character in from the left, in
        ' black at width 1.
        Pic1.DrawWidth = 1 : Pic1.ForeColor = QBColor(0)
        Pic1.CurrentX = Pic1.ScaleLeft + 0.5 * Pic1.TextWidth("A")
        Pic1.CurrentY = Pic1.ScaleTop
        Pic1.Print(Units)
        ' The warning appears only when a positive splash-over velocity is exceeded by the gutter
        ' velocity. A zero or negative InlSplashOverVel(0) suppresses it.
        If InlGVel(0).EngValue > InlSplashOverVel(0).EngValue And InlSplashOverVel(0).EngValue > 0 Then
            Pic1.Font = VB6.FontChangeBold(Pic1.Font, True)
            TextBox = My.Resources.ExpressApp_Warning
            Pic1.ForeColor = QBColor(4)
            Pic1.CurrentX = Pic1.ScaleLeft + 0.5 * Pic1.TextWidth("A")
            Pic1.CurrentY = Pic1.ScaleTop + Pic1.ScaleHeight - Pic1.TextHeight("A")
            Pic1.Print(TextBox)
            ' The velocities are formatted from .Value with UnitFormat and labeled with
            ' VelFts2Ms.Unit, while the length labels below convert EngValue with
            ' LengthFt2M.Factor.
            TextBox = String.Format(My.Resources.MainMenu_The_gutter_velocity__0___2___is_greater_than_the_splash_over_velocity__1___2____Please_consider_a_longer_grate_, VB6.Format(InlGVel(0).Value, UnitFormat), VB6.Format(InlSplashOverVel(0).Value, UnitFormat), VelFts2Ms.Unit)
            Pic1.DrawWidth = 1 : Pic1.ForeColor = QBColor(0)
            Pic1.CurrentX = Pic1.ScaleLeft + 0.5 * Pic1.TextWidth("A")
            Pic1.CurrentY = Pic1.ScaleTop + Pic1.ScaleHeight
            Pic1.Print(TextBox)
            Pic1.Font = VB6.FontChangeBold(Pic1.Font, False)
        End If

        'DIMENSION MARKERS FOR THE INLET
        Pic1.FillColor = RGB(255, 0, 0) : Pic1.FillStyle = 0 'FLOOD FILL VEHICLE MARKER RED
        ' VelLine is used as the radius of every red dot. For example, ScaleXX 15 gives 0.12.
        VelLine = 0.008 * ScaleXX 'LENGTH OF A DEPTH OR VELOCITY VECTOR

        ' Red dimension markers are measured from XOffset and from the gutter-edge height offset
        ' by the depression.
        Select Case InlType(Sc)
            Case ExpressEnums.EnumInlType.ExpressApp_Slotted, ExpressEnums.EnumInlType.ExpressApp_Curb, ExpressEnums.EnumInlType.ExpressApp_Grate, ExpressEnums.EnumInlType.ExpressApp_Combination
                'WIDTH MARKER IS PLACED AT FRONT FACE OF GUTTER TOP
                If INGW(Sc).EngValue >= 0 Then
                    'GUTTER LIP WIDTH
                    Pic1.Line(XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.1 * YOffset, XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.75 * YOffset, RGB(255, 0, 0), False, False)
                    ' The right tick of the gutter width starts INGW*XTip higher than the left
                    ' one, following the gutter's rise across its width. Both ticks end at the
                    ' same height.
                    Pic1.Line(XOffset + INGW(Sc).EngValue, YOffset + INGW(Sc).EngValue * XTip + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.1 * YOffset, XOffset + INGW(Sc).EngValue, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.75 * YOffset, RGB(255, 0, 0), False, False)
                    ' The spread tick and the longer dimension line are drawn only with results
                    ' and when the spread reaches past the gutter. Otherwise the line spans the
                    ' gutter width alone.
                    If InCurrentCalc(Sc) And InlISpread(0) >= INGW(Sc).EngValue Then 'MAKE SPREAD MARKERS
                        Pic1.Line(XOffset + InlISpread(0), YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) + InlIDepth(0).EngValue - 0.1 * YOffset, XOffset + InlISpread(0), YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.75 * YOffset, RGB(255, 0, 0), False, False)
                        Pic1.Line(XOffset - 0.2 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.5 * YOffset, XOffset + InlISpread(0) + 0.2 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.5 * YOffset, RGB(255, 0, 0), False, False)
                    Else
                        Pic1.Line(XOffset - 0.2 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.5 * YOffset, XOffset + INGW(Sc).EngValue + 0.2 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.5 * YOffset, RGB(255, 0, 0), False, False)
                    End If

                    Pic1.FillColor = RGB(255, 0, 0)
                    Pic1.FillStyle = 0
                    ' The dots are filled red because FillColor and FillStyle are set just above,
                    ' and they sit on the dimension line at each tick.
                    Pic1.Circle(XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.5 * YOffset, VelLine, RGB(255, 0, 0))
                    Pic1.Circle((XOffset + INGW(Sc).EngValue), YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.5 * YOffset, VelLine, RGB(255, 0, 0))
                    If InCurrentCalc(Sc) And InlISpread(0) >= INGW(Sc).EngValue Then
                        Pic1.Circle((XOffset + InlISpread(0)), YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.5 * YOffset, VelLine, RGB(255, 0, 0))
                    End If
                    ' The gutter width label is printed only for a positive INGW, centered over
                    ' the gutter from its display value.
                    If INGW(Sc).EngValue > 0 Then
                        'PRINT GUTTER WIDTH TEXT AT ABOVE MIDDLE
                        MidGutter = XOffset + 0.5 * INGW(Sc).EngValue
                        TextBox = VB6.Format(INGW(Sc).Value, "0.0#")
                        Pic1.CurrentX = (MidGutter - Pic1.TextWidth(TextBox) * 0.5)
                        Pic1.CurrentY = (YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.5 * YOffset - 1.1 * Pic1.TextHeight(TextBox))
                        Pic1.Print(TextBox)
                    End If
                End If
                'PRINT SPREAD TOTAL DISTANCE TEXT
                If InCurrentCalc(Sc) And InlISpread(0) >= INGW(Sc).EngValue Then
                    ' The label is the spread beyond the gutter, centered over that part. For
                    ' example, spread 10 and INGW 2 print 8 (times LengthFt2M.Factor) centered at
                    ' XOffset + 6.
                    MidGutter = XOffset + InlISpread(0) - 0.5 * (InlISpread(0) - INGW(Sc).EngValue)
                    TextBox = VB6.Format((InlISpread(0) - INGW(Sc).EngValue) * LengthFt2M.Factor, "0.0#")
                    Pic1.CurrentX = (MidGutter - Pic1.TextWidth(TextBox) * 0.5)
                    Pic1.CurrentY = (YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.5 * YOffset - 1.1 * Pic1.TextHeight(TextBox))
                    Pic1.Print(TextBox)
                End If
                'DEPTH
                If InCurrentCalc(Sc) Then
                    ' The depth dimension sits left of the curb face between 10% and 40% of
                    ' XOffset, with ticks at the gutter edge and at the water surface. The label
                    ' is printed from the display value, right-aligned to the ticks and centered
                    ' at half depth.
                    Pic1.Line(XOffset - 0.1 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip), XOffset - 0.4 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip), RGB(255, 0, 0), False, False)
                    Pic1.Line(XOffset - 0.1 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) + InlIDepth(0).EngValue, XOffset - 0.4 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) + InlIDepth(0).EngValue, RGB(255, 0, 0), False, False)
                    Pic1.Line(XOffset - 0.3 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.2 * YOffset, XOffset - 0.3 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) + 0.2 * YOffset + InlIDepth(0).EngValue, RGB(255, 0, 0), False, False)
                    'PERPENDICULARS

                    Pic1.Circle((XOffset - 0.3 * XOffset), YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) + InlIDepth(0).EngValue, VelLine, RGB(255, 0, 0))
                    Pic1.Circle((XOffset - 0.3 * XOffset), YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip), VelLine, RGB(255, 0, 0))
                    Pic1.FillColor = RGB(0, 0, 0)
                    MidGutter = XOffset - 0.4 * XOffset
                    TextBox = VB6.Format(InlIDepth(0).Value, "0.0#")
                    Pic1.CurrentX = MidGutter - Pic1.TextWidth(TextBox)
                    Pic1.CurrentY = (YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) + 0.5 * InlIDepth(0).EngValue - 0.5 * Pic1.TextHeight(TextBox))
                    Pic1.Print(TextBox)
                Else
                    ' Without results, curb and combination inlets show the opening height,
                    ' depression depth plus opening, from the gutter edge up to XJunc - CurbFt.
                    ' Grate and slotted inlets show no vertical dimension.
                    If InlType(Sc) <> ExpressEnums.EnumInlType.ExpressApp_Grate And InlType(Sc) <> ExpressEnums.EnumInlType.ExpressApp_Slotted Then
                        Pic1.Line(XOffset - 0.1 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip), XOffset - 0.4 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip), RGB(255, 0, 0), False, False)
                        Pic1.Line(XOffset - 0.1 * XOffset, YOffset + XJunc - CurbFt, XOffset - 0.4 * XOffset, YOffset + XJunc - CurbFt, RGB(255, 0, 0), False, False)
                        Pic1.Line(XOffset - 0.3 * XOffset, YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip) - 0.2 * YOffset, XOffset - 0.3 * XOffset, YOffset + XJunc - CurbFt + 0.2 * YOffset, RGB(255, 0, 0), False, False)
                        Pic1.Circle((XOffset - 0.3 * XOffset), YOffset + XJunc - CurbFt, VelLine, RGB(255, 0, 0))
                        Pic1.Circle((XOffset - 0.3 * XOffset), YOffset + INGW(Sc).EngValue * (INSW(Sc) - XTip), VelLine, RGB(255, 0, 0))
                        Pic1.FillColor = RGB(0, 0, 0)
                        MidGutter = XOffset - 0.4 * XOffset
                        TextBox = VB6.Format((DeprDepth + INTH(Sc).EngValue / InchPerFt) * LengthFt2M.Factor, "0.0#")
                        Pic1.CurrentX = MidGutter - Pic1.TextWidth(TextBox)
                        Pic1.CurrentY = (YOffset + 0.5 * (XJunc - CurbFt))
                        Pic1.Print(TextBox)
                    End If
                End If
                ' In the flat view the Sx label is placed halfway along the road reach, on the
                ' cross-slope line.
                If ThreeDBut.Checked Then 'PRINT Sx RIGHT OF OBSTRUCTION CORNER
                    TextBox = My.Resources.MainMenu_Sx
                    Pic1.CurrentX = XOffset + INGW(Sc).EngValue + ScaleXX * XRed * 0.5
                    Pic1.CurrentY = YOffset + INGW(Sc).EngValue * INSW(Sc) + ScaleXX * XRed * INSX(Sc) * 0.5 + 0.25 * Pic1.TextHeight(TextBox)
                    Pic1.Print(TextBox)
                End If

            ' Drop-type markers are laid out horizontally about 0.5*ScaleXX, with ticks rising
            ' from the base line and labels centered vertically on Y = 0.
            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Curb, ExpressEnums.EnumInlType.ExpressApp_Drop_Grate
                Pic1.FillColor = RGB(255, 0, 0) : Pic1.FillStyle = 0 'FLOOD FILL VEHICLE MARKER RED
                If InCurrentCalc(Sc) Then 'SPREAD
                    Pic1.PSet(0.5 * ScaleXX - 0.55 * ISpreadWidth, 0.04 * ScaleYY)
                    Pic1.Line(True, 0, 0, True, ISpreadWidth * 1.1, 0, RGB(255, 0, 0), False, False) 'UPPER GUTTER EDGE
                    Pic1.Line(0.5 * ScaleXX - 0.5 * ISpreadWidth, 0, 0.5 * ScaleXX - 0.5 * ISpreadWidth, YOffset + 0.8 * InlIDepth(0).EngValue, RGB(255, 0, 0), False, False) 'INSIDE EDGE DEPRESSION GUTTER WIDTH
                    Pic1.Circle((0.5 * ScaleXX - 0.5 * ISpreadWidth), 0.04 * ScaleYY, VelLine, RGB(255, 0, 0)) 'DRAW TOP
                    'WIDTH OF DEPRESSION
                    MidGutter = 0.5 * ScaleXX - 0.5 * IGutterWidth - 0.5 * InlIDepth(0).EngValue / INSX(Sc) 'HORIZONTAL DISTANCE FROM LIP OF GUTTER
                    ' The label is half of ISpreadWidth minus half of IGutterWidth. For the drop
                    ' curb, that is the spread itself: for example, (10.5 - 2.5) = 8 for
                    ' ISpreadWidth 21 and IGutterWidth 5. For the drop grate, it is half of spread
                    ' minus INGW.
                    TextBox = VB6.Format((ISpreadWidth * 0.5 - 0.5 * IGutterWidth) * LengthFt2M.Factor, "0.00")
                    Pic1.CurrentX = (MidGutter - 0.5 * Pic1.TextWidth(TextBox))
                    Pic1.CurrentY = (-0.5 * Pic1.TextHeight(TextBox))
                    Pic1.Print(TextBox)
                End If

                'WIDTH OF GUTTER
                Pic1.Line(0.5 * ScaleXX - 0.5 * IGutterWidth, 0, 0.5 * ScaleXX - 0.5 * IGutterWidth, 0.9 * YOffset, RGB(255, 0, 0), False, False)
                Pic1.Circle((0.5 * ScaleXX - 0.5 * IGutterWidth), 0.04 * ScaleYY, VelLine, RGB(255, 0, 0))
                MidGutter = 0.5 * ScaleXX
                TextBox = VB6.Format(IGutterWidth * LengthFt2M.Factor, "0.00")
                Pic1.CurrentX = (MidGutter - 0.5 * Pic1.TextWidth(TextBox))
                Pic1.CurrentY = (-0.5 * Pic1.TextHeight(TextBox))
                Pic1.Print(TextBox)
                'WIDTH OF DEPRESSION
                Pic1.Line(0.5 * ScaleXX + 0.5 * IGutterWidth, 0, 0.5 * ScaleXX + 0.5 * IGutterWidth, 0.9 * YOffset, RGB(255, 0, 0), False, False)
                Pic1.Circle((0.5 * ScaleXX + 0.5 * IGutterWidth), 0.04 * ScaleYY, VelLine, RGB(255, 0, 0))
                If InCurrentCalc(Sc) Then 'SPREAD
                    ' The right spread tick and label mirror the left ones, the label offset right
                    ' by half the water reach depth/INSX.
                    Pic1.Line(0.5 * ScaleXX + 0.5 * ISpreadWidth, 0, 0.5 * ScaleXX + 0.5 * ISpreadWidth, YOffset + 0.8 * InlIDepth(0).EngValue, RGB(255, 0, 0), False, False) 'INSIDE EDGE DEPRESSION GUTTER WIDTH
                    Pic1.Circle((0.5 * ScaleXX + 0.5 * ISpreadWidth), 0.04 * ScaleYY, VelLine, RGB(255, 0, 0)) 'DRAW TOP
                    MidGutter = 0.5 * ScaleXX + 0.5 * IGutterWidth + 0.5 * InlIDepth(0).EngValue / INSX(Sc) 'HORIZONTAL DISTANCE FROM LIP OF GUTTER
                    TextBox = VB6.Format((ISpreadWidth * 0.5 - 0.5 * IGutterWidth) * LengthFt2M.Factor, "0.00")
                    Pic1.CurrentX = (MidGutter - 0.5 * Pic1.TextWidth(TextBox))
                    Pic1.CurrentY = (-0.5 * Pic1.TextHeight(TextBox))
                    Pic1.Print(TextBox)
                End If
                'NOW DO DEPRESSION OBSTRUCTIONS

                If InCurrentCalc(Sc) Then 'DO LEFT SIDE
                    ' The depth dimension for drop types stands left of the spread, at 0.6 times
                    ' ISpreadWidth beyond the strip edge, with ticks at YOffset and at the water
                    ' surface.
                    Pic1.FillColor = RGB(255, 0, 0) 'FLOOD FILL VEHICLE MARKER RED
                    Pic1.FillStyle = 0
                    Pic1.Line(XOffset + XOffset - 0.75 * IGutterWidth, YOffset, 0.5 * ScaleXX - 0.5 * IGutterWidth - 0.6 * ISpreadWidth - 0.025 * ScaleXX, YOffset, RGB(255, 0, 0), False, False)
                    Pic1.Line(0.5 * ScaleXX - 0.6 * ISpreadWidth, YOffset + InlIDepth(0).EngValue, 0.5 * ScaleXX - 0.5 * IGutterWidth - 0.6 * ISpreadWidth - 0.025 * ScaleXX, YOffset + InlIDepth(0).EngValue, RGB(255, 0, 0), False, False)
                    Pic1.Line(0.5 * ScaleXX - 0.5 * IGutterWidth - 0.6 * ISpreadWidth, YOffset - 0.2 * YOffset, 0.5 * ScaleXX - 0.5 * IGutterWidth - 0.6 * ISpreadWidth, YOffset + 0.2 * YOffset + InlIDepth(0).EngValue, RGB(255, 0, 0), False, False)
                    'PERPENDICULARS
                    Pic1.Circle((0.5 * ScaleXX - 0.5 * IGutterWidth - 0.6 * ISpreadWidth), YOffset + InlIDepth(0).EngValue, VelLine, RGB(255, 0, 0))
                    Pic1.Circle((0.5 * ScaleXX - 0.5 * IGutterWidth - 0.6 * ISpreadWidth), YOffset, VelLine, RGB(255, 0, 0))
                    'VARIOUS INLET DETAILS
                    Pic1.FillColor = RGB(0, 0, 0)
                    MidGutter = 0.5 * ScaleXX - 0.5 * IGutterWidth - 0.64 * ISpreadWidth 'HORIZONTAL DISTANCE FROM NEEDED PLACE
                    TextBox = VB6.Format(InlIDepth(0).Value, "0.0#")
                    Pic1.CurrentX = (MidGutter - Pic1.TextWidth(TextBox))
                    Pic1.CurrentY = (YOffset + 0.5 * InlIDepth(0).EngValue - 0.5 * Pic1.TextHeight(TextBox))
                    Pic1.Print(TextBox)
                End If
        End Select

        ' EndDraw is reached only on the normal path; the early exits and the error path skip it.
        Pic1.EndDraw()
        On Error GoTo 0
        Exit Sub

SHOWERROR:
        ' Reached only from an exception in InPCurvePlot. The user sees a critical message box,
        ' the cursor is reset to the default and error trapping is turned off.
        Msg = My.Resources.MainMenu_An_error_occurred_while_trying_to_plot__Please_check_data_
        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.MainMenu_Plotting_Error)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
    End Sub


End Class
