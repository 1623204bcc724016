' Draws a side profile of culvert Sc on Pic1, or shows a prepared picture instead. PlotCulv picks
' one of three modes: a centred Pic2 picture when there is no current calculation or the diagram
' option is on, the PCurvePlot output when PCBut is checked, or a scaled profile. For the profile
' it resets shared plot variables and derives vertical and horizontal bounds from the stored
' elevations before calling SetScreen. It then draws in layers: optional filled concrete, water
' and embankment areas, then the embankment, pipe, gridline, water line, optional energy line and
' a control label on top. Runtime errors in the profile path go to a message box.
#Region " Option Statements "

Option Strict Off
Option Explicit On

#End Region

#Region " Imports Statements "

Imports Microsoft.VisualBasic.Compatibility

#End Region

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

#Region " Windows - Plot Particular Culvert "

    '****************************************************************************************************
    '*  Plot the culvert in question.
    Private Sub PlotCulv()

        ' g and z hold the energy-line and water-line slopes, x and y hold offsets for the
        ' overtopping outline, and o is the gridline overhang in SCX units; as Singles they all
        ' start at zero.
        Dim g, o, x, y, z As Single
        Dim I As Object
        ' aa holds the x position of the hydraulic jump ends; because Option Strict is Off, this
        ' Object can be used in arithmetic and passed to Pic1.Line as a number.
        Dim aa As Object
        Dim PicNum As Short

        ZOOMOUTBUT.Enabled = ZoomOn

        '************************************************************************************************
        '*  Clear all hydro pictures that might be showing on the form.
        For PicNum = 0 To PicIndex
            ' Every picture from Pic2(0) to Pic2(PicIndex) is hidden first, so only the one chosen
            ' below can remain visible.
            Pic2(PicNum).Visible = False
        Next

        '************************************************************************************************
        '*  If this is a diagram, then display the proper picture.
        If Not CurrentCalc(Sc) Or DiagBut.Checked Then
            ' Diagram mode: the scroll bars and panel show only when ImZoomed is set, and the
            ' zoom, redraw, energy-line and outline buttons are disabled because no calculated
            ' profile is drawn.
            SCROLLX.Visible = ImZoomed
            SCROLLY.Visible = ImZoomed
            ScrollPanel.Visible = ImZoomed
            ZOOMOUTBUT.Enabled = False
            ZOOMBUT.Enabled = False
            REDRAW.Enabled = False
            EGLBUT.Enabled = False
            OutlineBut.Enabled = False
            ' Pic1 is sized to the panel width and to the stored Pic1Ht height, given in twips,
            ' then cleared to give a blank backdrop for the picture.
            Pic1.Width = Panel.Width
            Pic1.Height = VB6.TwipsToPixelsY(Pic1Ht)
            Pic1.Cls()
            Pic1.Scale()
            If PCBut.Checked Then
                ' Pic2(1) is the picture for the PC option and Pic2(0) the ordinary diagram.
                PictureIndex = 1
            Else
                PictureIndex = 0
            End If
            ' The picture is centred as (Pic1 size - picture size) / 2, worked in twips and
            ' converted back. A 600 pixel wide Pic1 and a 200 pixel picture give a left edge of
            ' 200 pixels, apart from conversion rounding.
            Pic2(PictureIndex).Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Pic1.Width) - VB6.PixelsToTwipsX(Pic2(PictureIndex).Width)) * 0.5)
            Pic2(PictureIndex).Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Pic1.Height) - VB6.PixelsToTwipsY(Pic2(PictureIndex).Height)) * 0.5)
            Pic2(PictureIndex).Visible = True
            ' This return comes before On Error is set, so the diagram branch runs with no error
            ' handler.
            Return
        End If

        '************************************************************************************************
        '*  Plot the culvert in question for regular calcs.
        Pic1.Cls()
        ' Profile mode turns the plot buttons back on; the PC branch below disables the
        ' energy-line and outline buttons again.
        REDRAW.Enabled = True
        ZOOMOUTBUT.Enabled = True
        ZOOMBUT.Enabled = True
        EGLBUT.Enabled = True
        OutlineBut.Enabled = True

        '************************************************************************************************
        '*  See if this is a pressure or PC bar plot.
        On Error GoTo hell
        ' From here on, any runtime error jumps to the hell label, which shows a plotting error
        ' message instead of stopping the program.
        If PCBut.Checked Then
            PCurvePlot()
            EGLBUT.Enabled = False
            OutlineBut.Enabled = False
            Exit Sub
        End If

        ' These shared values are cleared so that nothing left over from an earlier plot feeds
        ' into this one. SideSlopeD and SideSlopeU are recomputed just below.
        InterYScale = 0 ' Inter-plot variables.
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

        '************************************************************************************************
        '*  Clear the old crap off the screen.
        Pic1.Cls()
        ' Sc is raised to 1 before the profile reads any arrays, so an index of 0 falls back to
        ' entry 1.
        If Sc = 0 Then Sc = 1

        '************************************************************************************************
        '*  Set the multi plate arch variables.
        If RLC(Sc).EngValue > 0 And RLC(Sc).EngValue > TOPWIDTH(Sc).EngValue Then
            ' Side slopes apply only when RLC exceeds TOPWIDTH. Each slope is the rise from the
            ' crown (invert plus PRISE) to TOPELEV, divided by half the length difference.
            ' Example: TOPELEV 110, INVD 100, PRISE 4, RLC 50 and TOPWIDTH 30 give 6 / 10 = 0.6.
            ' The two ends differ only through INVD and INVU.
            SideSlopeD = TOPELEV(Sc).EngValue - INVD(Sc).EngValue - PRISE(Sc).EngValue
            SideSlopeD = SideSlopeD / ((RLC(Sc).EngValue - TOPWIDTH(Sc).EngValue) * 0.5)
            SideSlopeU = TOPELEV(Sc).EngValue - INVU(Sc).EngValue - PRISE(Sc).EngValue
            SideSlopeU = SideSlopeU / ((RLC(Sc).EngValue - TOPWIDTH(Sc).EngValue) * 0.5)
        Else
            ' With zero slopes, the SideSlopeD <> 0 and SideSlopeU <> 0 tests below make the water
            ' outline meet the pipe end directly.
            SideSlopeD = 0
            SideSlopeU = 0
        End If

        '************************************************************************************************
        '*  Check to see if there are any elevation points above the top of the roadway.
        YMAXV = -10000
        ' YMAXV starts below any expected elevation and YMINV above one, so the first comparisons
        ' replace both.
        YMINV = 10000
        If TOPELEV(Sc).EngValue > YMAXV Then YMAXV = TOPELEV(Sc).EngValue
        If INVD(Sc).EngValue + PRISE(Sc).EngValue > YMAXV Then YMAXV = INVD(Sc).EngValue + PRISE(Sc).EngValue
        If INVU(Sc).EngValue + PRISE(Sc).EngValue > YMAXV Then YMAXV = INVU(Sc).EngValue + PRISE(Sc).EngValue
        If HGDN(Sc).EngValue > YMAXV Then YMAXV = HGDN(Sc).EngValue
        If HGJ(Sc).EngValue > YMAXV Then YMAXV = HGJ(Sc).EngValue
        ' Fix(YMAXV + 1) leaves headroom above the highest point: 107.4 becomes 108.
        YMAXV = Fix(YMAXV + 1)
        If INVD(Sc).EngValue < YMINV Then YMINV = INVD(Sc).EngValue
        If INVU(Sc).EngValue < YMINV Then YMINV = INVU(Sc).EngValue
        ' DATUM keeps the exact lower invert before YMINV is truncated; Fix drops the fraction
        ' toward zero, so 99.7 becomes 99.
        DATUM = YMINV
        YMINV = Fix(YMINV)
        HT = YMAXV
        ' The plot width is the larger of RLC and TOPWIDTH, with a floor of 10 so that a short
        ' culvert still gets a readable scale. All bounds are set before SetScreen is called.
        XMAXV = RLC(Sc).EngValue
        If TOPWIDTH(Sc).EngValue > RLC(Sc).EngValue Then XMAXV = TOPWIDTH(Sc).EngValue
        If XMAXV < 10 Then XMAXV = 10
        SetScreen()
        PipeLen = RLC(Sc).EngValue
        ' This early exit still calls EndDraw, as the normal end of the profile does.
        If PipeLen <= 0 Then Pic1.EndDraw() : Exit Sub ' No need to draw a culvert that has no length.

        '************************************************************************************************
        '*  Set the middle of the culvert.
        MHCenter = 2 * SCX  ' The middle of the culvert is two units from the y-axis.

        '************************************************************************************************
        '*  Draw the outline of the culvert first.
        If OutlineBut.Checked Then
            ' MHCenter at 2 * SCX leaves room left of the downstream end for a mitered end (one
            ' SCX) and the gridline overhang (up to 1.5 SCX). In outline mode each region is drawn
            ' as a closed boundary in the colour it is later flooded with. FloodFill stops at
            ' pixels of the colour it is given, so boundary and fill colours must match.
            Pic1.ForeColor = Concrete

            '********************************************************************************************
            '*  First, draw the downstream entrance type.
            If CheckCulvertEntranceMitered(CulvertEntrance(Sc)) Then
                '*  Welded sections pipes can be plotted herein.
                H = MHCenter
                ' A mitered end is a triangle. It runs from the crown at MHCenter to a point one
                ' SCX back on the invert extended along SLINV, then forward to the invert. With
                ' INVD 100, SLINV 0.02 and SCX 2, the outer point is at 99.96.
                K = INVD(Sc).EngValue + PRISE(Sc).EngValue
                Pic1.DrawWidth = 1
                ' The width-1 PSet marks where the chain starts; each following Line(H, K, -1)
                ' continues it to the new H, K.
                Pic1.PSet(H, K)
                Pic1.DrawWidth = 2
                H -= SCX
                K = INVD(Sc).EngValue - SLINV(Sc) * SCX
                Pic1.Line(H, K, -1)
                H = MHCenter
                K = INVD(Sc).EngValue
                Pic1.Line(H, K, -1)
            Else
                ' A square-cut end is a single vertical line from the invert up by PRISE.
                H = MHCenter  ' Else, its square cut here.
                K = INVD(Sc).EngValue
                Pic1.DrawWidth = 1
                Pic1.PSet(H, K)
                Pic1.DrawWidth = 2
                Pic1.Line(H, K + PRISE(Sc).EngValue, -1)
            End If

            '********************************************************************************************
            '*  Draw the culvert.
            Pic1.DrawWidth = 2
            Pic1.FillStyle = 0
            ' Invert and crown run straight from MHCenter at INVD to MHCenter + PipeLen at INVU,
            ' so downstream is on the left and upstream on the right.
            Pic1.Line(MHCenter, INVD(Sc).EngValue, MHCenter + PipeLen, INVU(Sc).EngValue, -1, False, False) ' Print top line.
            Pic1.Line(MHCenter, INVD(Sc).EngValue + PRISE(Sc).EngValue, MHCenter + PipeLen, INVU(Sc).EngValue + PRISE(Sc).EngValue, -1, False, False) ' Print top line.

            '********************************************************************************************
            '*  Draw the upstream entrance type.
            If CheckCulvertEntranceMitered(CulvertEntrance(Sc)) Then
                '*  Welded sections pipes can be plotted herein.
                H = MHCenter + PipeLen
                ' The upstream miter mirrors the downstream one. Its outer point lies one SCX past
                ' the pipe end and SLINV * SCX above INVU.
                K = INVU(Sc).EngValue + PRISE(Sc).EngValue
                Pic1.DrawWidth = 1
                Pic1.PSet(H, K)
                Pic1.DrawWidth = 2
                H += SCX
                K = INVU(Sc).EngValue + SLINV(Sc) * SCX
                Pic1.Line(H, K, -1)
                H -= SCX
                K = INVU(Sc).EngValue
                Pic1.Line(H, K, -1)
            Else
                H = MHCenter + PipeLen  ' Else, its square cut here.
                K = INVU(Sc).EngValue
                Pic1.DrawWidth = 1
                Pic1.PSet(H, K)
                Pic1.DrawWidth = 2
                Pic1.Line(H, K + PRISE(Sc).EngValue, -1)
            End If

            '********************************************************************************************
            '*  Fill in concrete walls.
            Pic1.FillColor = Concrete
            Pic1.FillStyle = 0
            Pic1.DrawMode = 13
            ' Three seed points are flooded with Concrete: half an SCX inside each end and one at
            ' mid-length. Each is raised half of PRISE above the invert, using SLINV to follow the
            ' slope, and is passed through ConvertToPixels before FloodFill receives H and K.
            H = MHCenter + SCX * 0.5
            K = INVD(Sc).EngValue + 0.5 * PRISE(Sc).EngValue
            ConvertToPixels()
            I = FloodFill(Pic1.hdc, H, K, Concrete)
            H = MHCenter + PipeLen * 0.5
            K = INVD(Sc).EngValue + PipeLen * SLINV(Sc) * 0.5 + 0.5 * PRISE(Sc).EngValue
            ConvertToPixels()
            I = FloodFill(Pic1.hdc, H, K, Concrete)
            H = MHCenter + PipeLen - SCX * 0.5
            K = INVU(Sc).EngValue + 0.5 * PRISE(Sc).EngValue - SCX * 0.5 * SLINV(Sc)
            ConvertToPixels()
            I = FloodFill(Pic1.hdc, H, K, Concrete)

            '********************************************************************************************
            '*  Plot the water surface.
            If Not ErrorHGL Then
                ' ErrorHGL suppresses all water and energy drawing, while the pipe and embankment
                ' still draw.
                Pic1.ForeColor = WaterFill
                ' The tailwater pocket is a closed shape left of MHCenter. It runs from HGDN one
                ' SCX out, across to the pipe end, down to the invert, out along the slope and
                ' back up to HGDN.
                H = MHCenter - SCX
                K = HGDN(Sc).EngValue
                Pic1.DrawWidth = 1
                Pic1.PSet(H, K)
                Pic1.DrawWidth = 2
                ' When HGDN is above the downstream crown, the surface stops where it meets the
                ' embankment slope: H = MHCenter + (HGDN - crown) / SideSlopeD. HGDN 107, crown
                ' 104 and slope 0.6 put it 5 units right of MHCenter; with no slope it stops at
                ' MHCenter.
                If HGDN(Sc).EngValue > INVD(Sc).EngValue + PRISE(Sc).EngValue Then ' Is the HGL higher than the bottom of the deck?
                    If SideSlopeD <> 0 Then
                        H = MHCenter + (HGDN(Sc).EngValue - (INVD(Sc).EngValue + PRISE(Sc).EngValue)) / SideSlopeD ' Draw multi plate arch limits.
                    Else
                        H = MHCenter
                    End If
                    Pic1.Line(H, K, -1)
                    K = INVD(Sc).EngValue + PRISE(Sc).EngValue
                    H = MHCenter
                    Pic1.Line(H, K, -1)
                Else
                    H = MHCenter
                    Pic1.Line(H, K, -1)
                End If
                K = INVD(Sc).EngValue
                Pic1.Line(H, K, -1)
                H = MHCenter - SCX
                K -= SLINV(Sc) * SCX
                Pic1.Line(H, K, -1)
                K = HGDN(Sc).EngValue
                Pic1.Line(H, K, -1)
                '********************************************************************************************
                '*  Fill in the water.
                Pic1.FillColor = WaterFill
                Pic1.FillStyle = 0
                Pic1.DrawMode = 13
                H = MHCenter - SCX * 0.5
                ' K still holds HGDN here, so the seed falls midway down. HGDN 103 and INVD 100
                ' give 101.5, half an SCX left of MHCenter.
                K = K - (HGDN(Sc).EngValue - INVD(Sc).EngValue) * 0.5
                ConvertToPixels()
                I = FloodFill(Pic1.hdc, H, K, WaterFill)
                ' Water inside the pipe starts at the downstream end, capped at the crown so it
                ' never rises above the pipe top.
                H = MHCenter
                If HGDN(Sc).EngValue > INVD(Sc).EngValue + PRISE(Sc).EngValue Then
                    K = INVD(Sc).EngValue + PRISE(Sc).EngValue ' Is the HGL higher than the bottom of the deck?
                Else
                    K = HGDN(Sc).EngValue
                End If
                Pic1.DrawWidth = 1
                Pic1.PSet(H, K)

                H += PipeLen
                If Jump(Sc) Then
                    ' With a hydraulic jump, the surface runs to HGJ2 at JmpLoc along the pipe,
                    ' then to HGJ1 at JmpLoc + JmpLen.
                    aa = H - PipeLen + JmpLoc(Sc)
                    K = HGJ2(Sc)
                    Pic1.DrawWidth = 2
                    Pic1.Line(aa, K, -1)
                    K = HGJ1(Sc)
                    aa += JmpLen(Sc)
                    Pic1.Line(aa, K, -1)
                    If HGUP(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                        K = INVU(Sc).EngValue + PRISE(Sc).EngValue ' Is the HGL higher than the bottom of the deck?
                        Pic1.Line(H, K, -1)
                    Else
                        ' Under inlet control, the last SCX follows the straight slope from HGJ1
                        ' to HGUP over the length left after the jump, so that length must be
                        ' non-zero. HGUP 104, HGJ1 102, PipeLen 50, JmpLoc 10 and JmpLen 5 give z
                        ' = 2 / 35 ≈ 0.057. With SCX 2, the point one SCX before the end is about
                        ' 103.886.
                        If (InlControl(Sc)) Then
                            z = (HGUP(Sc).EngValue - HGJ1(Sc)) / (PipeLen - JmpLoc(Sc) - JmpLen(Sc))
                            K = HGUP(Sc).EngValue - SCX * z
                            H -= SCX
                            Pic1.Line(H, K, -1)
                            H += SCX
                            ' At the upstream end the water is taken to HGJ or the crown,
                            ' whichever is lower.
                            If HGJ(Sc).EngValue < INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                                K = HGJ(Sc).EngValue  ' Is the HGL higher than the bottom of the deck?
                            Else
                                K = INVU(Sc).EngValue + PRISE(Sc).EngValue
                            End If
                            Pic1.Line(H, K, -1)
                        Else
                            K = HGUP(Sc).EngValue
                            Pic1.Line(H, K, -1)
                        End If
                    End If
                Else
                    If HGUP(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                        K = HGUP(Sc).EngValue
                        Pic1.Line(H, K, -1)
                    Else
                        ' Without a jump, the same end treatment uses the slope over the whole
                        ' length, (HGUP - HGDN) / PipeLen. For example, (104 - 101) / 50 = 0.06.
                        If (InlControl(Sc)) Or (HGJ(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue) Then
                            z = (HGUP(Sc).EngValue - HGDN(Sc).EngValue) / PipeLen
                            K = HGUP(Sc).EngValue - SCX * z
                            H -= SCX
                            Pic1.Line(H, K, -1)
                            H += SCX
                            If HGJ(Sc).EngValue < INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                                K = HGJ(Sc).EngValue  ' Is the HGL higher than the bottom of the deck?
                            Else
                                K = INVU(Sc).EngValue + PRISE(Sc).EngValue
                            End If
                            Pic1.Line(H, K, -1)
                        Else
                            K = HGUP(Sc).EngValue
                            Pic1.Line(H, K, -1)
                        End If
                    End If
                    Pic1.DrawWidth = 2
                End If
                ' The in-pipe outline closes back along the invert to MHCenter and up to the
                ' downstream water level, again capped at the crown.
                K = INVU(Sc).EngValue
                Pic1.Line(H, K, -1)
                H = MHCenter
                K = INVD(Sc).EngValue
                Pic1.Line(H, K, -1)
                If HGDN(Sc).EngValue > INVD(Sc).EngValue + PRISE(Sc).EngValue Then
                    K = INVD(Sc).EngValue + PRISE(Sc).EngValue ' Is the HGL higher than the bottom of the deck?
                Else
                    K = HGDN(Sc).EngValue
                End If
                Pic1.Line(H, K, -1)
                Pic1.FillColor = WaterFill
                Pic1.FillStyle = 0
                Pic1.DrawMode = 13
                ' Fill seeds sit half an SCX inside each end, at half the local depth (DEPD
                ' downstream, DEPU upstream) above the invert.
                H = MHCenter + SCX * 0.5
                K = INVD(Sc).EngValue + 0.5 * DEPD(Sc) + SCX * 0.5 * SLINV(Sc)
                ConvertToPixels()
                I = FloodFill(Pic1.hdc, H, K, WaterFill)
                H = MHCenter + PipeLen * 0.5
                K = INVD(Sc).EngValue + PipeLen * SLINV(Sc) * 0.5 + 0.5 * (DEPD(Sc) + DEPU(Sc)) * 0.5
                ConvertToPixels()
                H = MHCenter + PipeLen - SCX * 0.5
                K = INVU(Sc).EngValue + 0.5 * DEPU(Sc) - SCX * 0.5 * SLINV(Sc)
                ConvertToPixels()
                I = FloodFill(Pic1.hdc, H, K, WaterFill)
                ' The headwater pocket starts one SCX past the upstream end at HGJ and is outlined
                ' back toward the pipe.
                H = MHCenter + PipeLen + SCX
                K = HGJ(Sc).EngValue
                Pic1.DrawWidth = 1
                Pic1.PSet(H, K)
                Pic1.DrawWidth = 2
                ' When HGJ is above the upstream crown or inlet control applies, the surface meets
                ' the upstream slope at MHCenter + PipeLen - (HGJ - crown) / SideSlopeU, mirroring
                ' the downstream case.
                If HGJ(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Or InlControl(Sc) Then
                    If SideSlopeU <> 0 Then
                        H = MHCenter + PipeLen - (HGJ(Sc).EngValue - (INVU(Sc).EngValue + PRISE(Sc).EngValue)) / SideSlopeU ' Draw multi plate arch limits.
                        ' When HGJ is above TOPELEV, the outline is carried over the road top.
                        ' Here y is the smaller of TOPWIDTH and SCX, and x is one third of the
                        ' depth above TOPELEV, so HGJ 112 and TOPELEV 110 give x = 0.66.
                        If HGJ(Sc).EngValue > TOPELEV(Sc).EngValue Then
                            If TOPWIDTH(Sc).EngValue < SCX Then
                                y = TOPWIDTH(Sc).EngValue
                            Else
                                y = SCX
                            End If
                            H = MHCenter + PipeLen - (PipeLen - TOPWIDTH(Sc).EngValue) * 0.5
                            Pic1.Line(H, K, -1)
                            H -= y
                            x = (HGJ(Sc).EngValue - TOPELEV(Sc).EngValue) * 0.33
                            K -= x
                            Pic1.Line(H, K, -1)
                            H += y
                            H -= TOPWIDTH(Sc).EngValue
                            Pic1.Line(H, K, -1)
                            H = MHCenter - (x ^ 2 + (x / SideSlopeD) ^ 2) ^ 0.5  ' Replace this with CIRCLE command later.
                            K = INVD(Sc).EngValue + PRISE(Sc).EngValue
                            Pic1.Line(H, K, -1)
                            K = HGDN(Sc).EngValue
                            Pic1.Line(H, K, -1)
                            H = MHCenter
                            Pic1.Line(H, K, -1)
                            K = INVD(Sc).EngValue + PRISE(Sc).EngValue
                            Pic1.Line(H, K, -1)
                            H = MHCenter + (PipeLen - TOPWIDTH(Sc).EngValue) * 0.5
                            K = TOPELEV(Sc).EngValue
                            Pic1.Line(H, K, -1)
                            H += TOPWIDTH(Sc).EngValue
                        End If
                        Pic1.Line(H, K, -1) ' Draw multi plate arch limits.
                    Else
                        H = MHCenter + PipeLen
                        Pic1.Line(H, K, -1)
                    End If
                    ' The pocket then meets the upstream end at HGJ or the crown, whichever is
                    ' lower.
                    If HGJ(Sc).EngValue < INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                        K = HGJ(Sc).EngValue
                    Else
                        K = INVU(Sc).EngValue + PRISE(Sc).EngValue
                    End If
                    H = MHCenter + PipeLen
                    Pic1.Line(H, K, -1)
                Else
                    ' Otherwise, outside inlet control the surface first steps half an SCX past
                    ' the end at HGJ. In either case it then returns to HGUP at the pipe end.
                    If Not InlControl(Sc) Then
                        H = MHCenter + PipeLen + SCX * 0.5
                        K = HGJ(Sc).EngValue
                        Pic1.Line(H, K, -1)
                    End If
                    H = MHCenter + PipeLen
                    K = HGUP(Sc).EngValue
                    Pic1.Line(H, K, -1)
                End If
                ' The pocket closes down to INVU, out one SCX along SLINV, and back up to HGJ.
                K = INVU(Sc).EngValue
                Pic1.Line(H, K, -1)
                H += SCX
                K += SLINV(Sc) * SCX
                Pic1.Line(H, K, -1)
                K = HGJ(Sc).EngValue
                Pic1.Line(H, K, -1)
                Pic1.FillColor = WaterFill
                Pic1.FillStyle = 0
                Pic1.DrawMode = 13
                H = MHCenter + PipeLen + SCX * 0.5
                ' K holds HGJ here, so the seed lies a quarter of the depth below it: HGJ 104 and
                ' INVU 101 give 103.25.
                K = K - (HGJ(Sc).EngValue - INVU(Sc).EngValue) * 0.25
                ConvertToPixels()
                I = FloodFill(Pic1.hdc, H, K, WaterFill)
                ' The overtopped area gets its own seed. x is the offset set in the overtopping
                ' branch above, or zero from its declaration if that branch did not run.
                If HGJ(Sc).EngValue > TOPELEV(Sc).EngValue Then
                    H = MHCenter + (PipeLen - TOPWIDTH(Sc).EngValue) * 0.5
                    K = TOPELEV(Sc).EngValue + x * 0.5
                    ConvertToPixels()
                    I = FloodFill(Pic1.hdc, H, K, WaterFill)
                End If

            End If

            '********************************************************************************************
            '*  Draw the embankment.
            Pic1.DrawStyle = 0
            ' The embankment rises from the downstream crown to TOPELEV with the road top centred
            ' over the length. It starts (PipeLen - TOPWIDTH) / 2 in, so 50 and 30 give 10. It
            ' then runs TOPWIDTH across, falls to the upstream crown and closes along the pipe.
            Pic1.ForeColor = EmbankFill
            Pic1.DrawWidth = 2
            H = MHCenter
            K = INVD(Sc).EngValue + PRISE(Sc).EngValue
            Pic1.DrawWidth = 1
            Pic1.PSet(H, K)
            Pic1.DrawWidth = 2
            H += (PipeLen - TOPWIDTH(Sc).EngValue) * 0.5
            K = TOPELEV(Sc).EngValue
            Pic1.Line(H, K, -1)
            H += TOPWIDTH(Sc).EngValue
            Pic1.Line(H, K, -1)
            H += (PipeLen - TOPWIDTH(Sc).EngValue) * 0.5
            K = INVU(Sc).EngValue + PRISE(Sc).EngValue
            Pic1.Line(H, K, -1)
            H = MHCenter
            K = INVD(Sc).EngValue + PRISE(Sc).EngValue
            Pic1.Line(H, K, -1)
            Pic1.FillColor = EmbankFill
            Pic1.FillStyle = 0
            Pic1.DrawMode = 13
            ' The embankment seeds sit near the downstream slope, high in the middle (three
            ' quarters of the way from mid-crown to TOPELEV) and near the upstream slope.
            H = MHCenter + 0.5 * SCX
            K = INVD(Sc).EngValue + PRISE(Sc).EngValue + SideSlopeD * 0.25 * SCX
            ConvertToPixels()
            I = FloodFill(Pic1.hdc, H, K, EmbankFill)
            H = SCX + PipeLen * 0.5
            K = INVD(Sc).EngValue + PRISE(Sc).EngValue + (INVU(Sc).EngValue - INVD(Sc).EngValue) * 0.5
            K += 0.75 * (TOPELEV(Sc).EngValue - K)
            ConvertToPixels()
            I = FloodFill(Pic1.hdc, H, K, EmbankFill)
            H = SCX + PipeLen - SCX * 0.5
            K = INVU(Sc).EngValue + PRISE(Sc).EngValue
            K += SideSlopeU * SCX * 0.2
            ConvertToPixels()
            I = FloodFill(Pic1.hdc, H, K, EmbankFill)
            Pic1.DrawMode = 13
            ' The fill colour goes back to QBColor(15), white, once the outline fills are done.
            Pic1.FillColor = QBColor(15)
        End If

500:
        ' The embankment, pipe and gridline are drawn in both modes, on top of any fills, so the
        ' outlines stay visible; the slopes and road top use width 3.
        Pic1.DrawStyle = 0
        Pic1.ForeColor = EmbankColor
        H = MHCenter
        K = INVD(Sc).EngValue + PRISE(Sc).EngValue
        Pic1.DrawWidth = 1
        Pic1.PSet(H, K)
        Pic1.DrawWidth = 3
        H += (PipeLen - TOPWIDTH(Sc).EngValue) * 0.5
        K = TOPELEV(Sc).EngValue
        Pic1.Line(H, K, -1)
        H += TOPWIDTH(Sc).EngValue
        Pic1.Line(H, K, -1)
        H += (PipeLen - TOPWIDTH(Sc).EngValue) * 0.5
        K = INVU(Sc).EngValue + PRISE(Sc).EngValue
        Pic1.Line(H, K, -1)
        ' The closing line along the crown is drawn thin, at width 1.
        Pic1.DrawWidth = 1
        H = MHCenter
        K = INVD(Sc).EngValue + PRISE(Sc).EngValue
        Pic1.Line(H, K, -1)

        '********************************************************************************************
        '*  Draw the downstream entrance type.
        Pic1.ForeColor = PipeOutline
        ' The pipe is redrawn in PipeOutline with the same miter or square-cut geometry as in
        ' outline mode.
        If CheckCulvertEntranceMitered(CulvertEntrance(Sc)) Then
            '*  Welded sections pipes can be plotted herein.
            H = MHCenter
            K = INVD(Sc).EngValue + PRISE(Sc).EngValue
            Pic1.DrawWidth = 1
            Pic1.PSet(H, K)
            Pic1.DrawWidth = 2
            H -= SCX
            K = INVD(Sc).EngValue - SCX * SLINV(Sc)
            Pic1.Line(H, K, -1)
            H = MHCenter
            K = INVD(Sc).EngValue
            Pic1.Line(H, K, -1)
        Else
            H = MHCenter  ' Else, its square cut here.
            K = INVD(Sc).EngValue
            Pic1.DrawWidth = 1
            Pic1.PSet(H, K)
            Pic1.DrawWidth = 2
            Pic1.Line(H, K + PRISE(Sc).EngValue, -1)
        End If

        '************************************************************************************************
        '*  Draw the culvert.
        Pic1.DrawWidth = 2
        Pic1.FillStyle = 0
        Pic1.Line(MHCenter, INVD(Sc).EngValue, MHCenter + PipeLen, INVU(Sc).EngValue, -1, False, False) ' Print top line.
        Pic1.Line(MHCenter, INVD(Sc).EngValue + PRISE(Sc).EngValue, MHCenter + PipeLen, INVU(Sc).EngValue + PRISE(Sc).EngValue, -1, False, False) ' Print top line.

        '************************************************************************************************
        '*  Draw the upstream entrance type.
        If CheckCulvertEntranceMitered(CulvertEntrance(Sc)) Then
            '*  Welded sections pipes can be plotted herein.
            H = MHCenter + PipeLen
            K = INVU(Sc).EngValue + PRISE(Sc).EngValue
            Pic1.DrawWidth = 1
            Pic1.PSet(H, K)
            Pic1.DrawWidth = 2
            H += SCX
            K = INVU(Sc).EngValue + SLINV(Sc) * SCX
            Pic1.Line(H, K, -1)
            H -= SCX
            K = INVU(Sc).EngValue
            Pic1.Line(H, K, -1)
        Else
            H = MHCenter + PipeLen  ' Else, its square cut here.
            K = INVU(Sc).EngValue
            Pic1.DrawWidth = 1
            Pic1.PSet(H, K)
            Pic1.DrawWidth = 2
            Pic1.Line(H, K + PRISE(Sc).EngValue, -1)
        End If

        '************************************************************************************************
        '*  Set the offset distance to gridlines.
        If CheckCulvertEntranceMitered(CulvertEntrance(Sc)) Then
            ' o sets how far the gridline overhangs each end, in SCX units.
            o = 1.5  ' To line up with the end of the culvert, could also use SCX * 1.5
        Else
            o = 1
        End If

        '************************************************************************************************
        '*  Go to both extreme ends of the culvert and draw gridlines there, draw it.
        H = MHCenter - o * SCX
        ' With SCX 2 and mitered ends, the gridline starts 3 units left of MHCenter at INVD -
        ' SLINV * 3. It ends the same distance past the upstream end, following the slope.
        K = INVD(Sc).EngValue - SLINV(Sc) * o * SCX
        Pic1.DrawWidth = 1
        Pic1.PSet(H, K)
        Pic1.DrawWidth = 2
        H = MHCenter + PipeLen + o * SCX
        K = INVU(Sc).EngValue + SLINV(Sc) * o * SCX
        Pic1.Line(H, K, -1) ' Print top line.

        '************************************************************************************************
        '*  Draw the water line.
        Pic1.DrawStyle = 0
        Pic1.ForeColor = PipeOutline
        Pic1.DrawWidth = 2
        ' The water line is drawn as a single line in WaterColor. It follows the same jump,
        ' inlet-control and crown rules as the filled outline.
        If Not ErrorHGL Then
            Pic1.ForeColor = WaterColor
            Pic1.DrawWidth = 2
            Pic1.DrawStyle = 0
            H = MHCenter - SCX
            K = HGDN(Sc).EngValue
            Pic1.DrawWidth = 1
            Pic1.PSet(H, K)
            H = MHCenter
            Pic1.DrawWidth = 2
            Pic1.Line(H, K, -1)

            H = MHCenter + PipeLen
            If Jump(Sc) Then
                aa = H - PipeLen + JmpLoc(Sc)
                K = HGJ2(Sc)
                Pic1.DrawWidth = 2
                Pic1.Line(aa, K, -1)
                K = HGJ1(Sc)
                aa = aa + JmpLen(Sc)
                Pic1.Line(aa, K, -1)
                If HGUP(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                    K = INVU(Sc).EngValue + PRISE(Sc).EngValue
                    Pic1.Line(H, K, -1)
                Else
                    If (InlControl(Sc)) Then
                        z = (HGUP(Sc).EngValue - HGJ1(Sc)) / (PipeLen - JmpLoc(Sc) - JmpLen(Sc))
                        K = HGUP(Sc).EngValue - SCX * z
                        H -= SCX
                        Pic1.Line(H, K, -1)
                        H += SCX
                        If HGJ(Sc).EngValue < INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                            K = HGJ(Sc).EngValue  ' Is the HGL higher than the bottom of the deck?
                        Else
                            K = INVU(Sc).EngValue + PRISE(Sc).EngValue
                        End If
                        Pic1.Line(H, K, -1)
                    Else
                        K = HGUP(Sc).EngValue
                        Pic1.Line(H, K, -1)
                    End If
                End If
            Else
                If HGUP(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                    K = HGUP(Sc).EngValue
                    Pic1.Line(H, K, -1)
                Else
                    If (InlControl(Sc)) Or (HGJ(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue) Then
                        z = (HGUP(Sc).EngValue - HGDN(Sc).EngValue) / PipeLen
                        K = HGUP(Sc).EngValue - SCX * z
                        H -= SCX
                        Pic1.Line(H, K, -1)
                        H += SCX
                        If HGJ(Sc).EngValue < INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                            K = HGJ(Sc).EngValue  ' Is the HGL higher than the bottom of the deck?
                        Else
                            K = INVU(Sc).EngValue + PRISE(Sc).EngValue
                        End If
                        Pic1.Line(H, K, -1)
                    Else
                        K = HGUP(Sc).EngValue
                        Pic1.Line(H, K, -1)
                    End If
                End If
                Pic1.DrawWidth = 2
            End If
            ' Past the upstream end, the line steps to HGJ half an SCX out and runs flat for
            ' another half SCX.
            H += SCX * 0.5
            K = HGJ(Sc).EngValue
            Pic1.Line(H, K, -1)
            H += SCX * 0.5
            Pic1.Line(H, K, -1)
            ' The energy line is dashed (DrawStyle 1) in QBColor(0), black, and takes the water
            ' line's path. It uses EGD, EGU and EGJ in place of the water levels, and HGJ2 + HVJ2
            ' and HGJ1 + HVJ1 at the jump.
            If (Not ErrorHGL) And (EGLBUT.Checked) Then
                Pic1.ForeColor = QBColor(0)
                Pic1.DrawWidth = 1
                Pic1.DrawStyle = 1
                H = MHCenter - SCX
                K = EGD(Sc)
                Pic1.DrawWidth = 1
                Pic1.PSet(H, K)
                H = MHCenter
                Pic1.Line(H, K, -1)
                H = MHCenter + PipeLen
                If Jump(Sc) Then
                    aa = H - PipeLen + JmpLoc(Sc)
                    K = HGJ2(Sc) + HVJ2(Sc)
                    Pic1.Line(aa, K, -1)
                    K = HGJ1(Sc) + HVJ1(Sc)
                    aa = aa + JmpLen(Sc)
                    Pic1.Line(aa, K, -1)
                    If HGUP(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                        K = INVU(Sc).EngValue + PRISE(Sc).EngValue
                        Pic1.Line(H, K, -1)
                    Else
                        If (InlControl(Sc)) Then
                            ' Under inlet control with a jump, the energy slope g runs from HGJ1 +
                            ' HVJ1 to EGU over the length after the jump.
                            g = (EGU(Sc) - (HGJ1(Sc) + HVJ1(Sc))) / (PipeLen - JmpLoc(Sc) - JmpLen(Sc))
                            K = EGU(Sc) - SCX * g
                            H -= SCX
                            Pic1.Line(H, K, -1)
                            H += SCX
                            K = EGJ(Sc)
                            Pic1.Line(H, K, -1)
                        Else
                            K = EGU(Sc)
                            Pic1.Line(H, K, -1)
                        End If
                    End If
                Else
                    If HGU(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue Then
                        K = EGU(Sc)
                        Pic1.Line(H, K, -1)
                    Else
                        If (InlControl(Sc)) Or (HGJ(Sc).EngValue > INVU(Sc).EngValue + PRISE(Sc).EngValue) Then
                            ' Without a jump, g is the slope from EGD to EGU over the whole
                            ' length. For example, (106 - 104) / 50 = 0.04.
                            g = (EGU(Sc) - EGD(Sc)) / PipeLen
                            K = EGU(Sc) - SCX * g
                            H -= SCX
                            Pic1.Line(H, K, -1)
                            H += SCX
                            K = EGJ(Sc)
                            Pic1.Line(H, K, -1)
                        Else
                            K = EGU(Sc)
                            Pic1.Line(H, K, -1)
                        End If
                    End If
                End If
                H += SCX * 0.5
                K = EGJ(Sc)
                Pic1.Line(H, K, -1)
                H += SCX * 0.5
                Pic1.Line(H, K, -1)
            End If

            '********************************************************************************************
            '*  Write type of control.
            Pic1.ForeColor = QBColor(4)
            ' The control label is drawn in QBColor(4), red, and only when the water line is
            ' drawn.
            If InlControl(Sc) Then
                GridText = My.Resources.MainMenu__Inlet_control
            Else
                GridText = My.Resources.MainMenu__Outlet_control
            End If

            ' CurrentY moves down by half the text height before Print writes the label at the
            ' current position. Abs keeps that step positive whatever sign TextHeight returns
            ' under the current scale.
            Pic1.CurrentY = Pic1.CurrentY + 0.5 * System.Math.Abs(Pic1.TextHeight(GridText))
            Pic1.Print(GridText)
        End If
        ' The normal path closes drawing and clears error handling before Exit Sub, so control
        ' does not fall into the handler.
        Pic1.EndDraw()
        On Error GoTo 0
        Exit Sub

' The handler shows the plotting error, restores the default cursor and clears error handling.
hell:
        Msg = My.Resources.MainMenu_An_error_occurred_while_trying_to_plot__Please_check_data_
        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.MainMenu_Plotting_Error)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0

    End Sub

#End Region

End Class
