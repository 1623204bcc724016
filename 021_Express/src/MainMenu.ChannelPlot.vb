' Draws the selected channel section Sc into Pic1 in one of three ways. It shows a centred static
' diagram when no current calculation exists for Sc or DiagBut is checked. It hands off to
' ChPCurvePlot when PCBut is checked. Otherwise it draws a scaled cross section: it derives the
' plot extents from the channel geometry into shared fields (YMAXV, YMINV, XMINV, XMAXV, DATUM,
' HT), which SetScreen then uses. A first pass over the 50 StaEl station/elevation pairs outlines,
' fills and marks the wetted area below the water surface, and a second pass draws the channel or
' pipe outline on top.
Option Strict Off
Option Explicit On

#Region "Using directives"
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System
#End Region

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

    Public Sub PlotChannel()

        Dim Wscale, FH As Single
        Dim AAA, BBB, D1, D As Single
        Dim CHANGE As Short
        Dim F As Short
        ' Declared as Object so it can hold whatever FloodFill returns; it is only assigned when
        ' OutlineBut is checked, and is later passed to HHVal.
        Dim FillPxls As Object
        ' hold marks the left edge of the wetted area (where the first plotted point is a surface
        ' crossing), and hold1 marks the right edge that closes the water polygon.
        Dim hold As Boolean
        Dim hold1 As Boolean

        ' Every diagram picture from index 0 to PicIndex is hidden first, so at most the one
        ' picked below ends up visible.
        For CHANGE = 0 To PicIndex
            Pic2(CHANGE).Visible = False
        Next CHANGE
        ' Without a current result, or when the diagram view is requested, no scaled plot is
        ' drawn, so the zoom, redraw, EGL and outline controls are disabled.
        If ChCurrentCalc(Sc) = False Or DiagBut.Checked = True Then
            SCROLLX.Visible = ImZoomed
            SCROLLY.Visible = ImZoomed
            ScrollPanel.Visible = ImZoomed
            ZOOMOUTBUT.Enabled = False
            ZOOMBUT.Enabled = False
            REDRAW.Enabled = False
            EGLBUT.Enabled = False
            OutlineBut.Enabled = False
            Pic1.Width = Panel.Width
            Pic1.Height = VB6.TwipsToPixelsY(Pic1Ht)
            Pic1.Cls()
            Pic1.Scale()
            ' A checked PCBut overrides the channel type and shows diagram 8; a ChType value not
            ' listed below leaves PictureIndex at its previous value.
            If PCBut.Checked = True Then
                PictureIndex = 8
            Else
                Select Case ChType(Sc)
                    Case ExpressEnums.EnumChType.ExpressApp_Rectangular
                        PictureIndex = 2
                    Case ExpressEnums.EnumChType.ExpressApp_Trapezoidal
                        PictureIndex = 3
                    Case ExpressEnums.EnumChType.ExpressApp_Triangular
                        PictureIndex = 4
                    Case ExpressEnums.EnumChType.ExpressApp_Circular
                        PictureIndex = 6
                    Case ExpressEnums.EnumChType.ExpressApp_Gutter
                        PictureIndex = 5
                    Case ExpressEnums.EnumChType.ExpressApp_User_defined
                        PictureIndex = 7
                End Select
            End If
            ' Centres the chosen picture in Pic1, working in twips: half of the difference between
            ' the container and picture sizes.
            Pic2(PictureIndex).Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Pic1.Width) - VB6.PixelsToTwipsX(Pic2(PictureIndex).Width)) * 0.5)
            Pic2(PictureIndex).Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Pic1.Height) - VB6.PixelsToTwipsY(Pic2(PictureIndex).Height)) * 0.5)
            Pic2(PictureIndex).Visible = True
        Else
            Pic1.Cls()
            REDRAW.Enabled = True
            ZOOMOUTBUT.Enabled = True
            ZOOMBUT.Enabled = True
            EGLBUT.Enabled = True
            OutlineBut.Enabled = True

            ' From here until the handler is reset, any runtime error jumps to PlotError1 and is
            ' reported in a message box.
            On Error GoTo PlotError1

            ' The PCBut plot has no water polygon or energy line, so EGL and outline stay disabled
            ' after it draws.
            If PCBut.Checked = True Then
                ChPCurvePlot()
                EGLBUT.Enabled = False
                OutlineBut.Enabled = False
                Exit Sub
            End If

            'clear variables
            InterYScale = 0
            ' These fields are shared with SetScreen and the drawing helpers; zeroing them keeps
            ' values from an earlier plot out of this one.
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

            'create screen graphics
            Pic1.CreateHydroScreenGraphics()
            Pic1.Cls()

            'Find max coordinate values (YMAXV)
            'Find min coordinate values (YMINV)
            'Find max coordinate values (XMAXV)
            'Find min coordinate values (XMINV)
            YMAXV = -10000
            ' Start values lie outside any expected elevation, so the first real value replaces
            ' them.
            YMINV = 10000

            Select Case ChType(Sc)
                Case ExpressEnums.EnumChType.ExpressApp_Circular

                    ' A pipe spans from its invert up to one diameter, and across from 0 to one
                    ' diameter.
                    YMINV = ChInvEl(Sc).EngValue
                    YMAXV = YMINV + DepthDia(Sc).EngValue
                    XMINV = 0
                    XMAXV = DepthDia(Sc).EngValue

                Case ExpressEnums.EnumChType.ExpressApp_Gutter

                    ' A gutter gets a fixed 0.5 of height above its invert.
                    YMINV = ChInvEl(Sc).EngValue
                    YMAXV = YMINV + 0.5
                    XMINV = 0
                    ' FH is the rise across the gutter width at slope Sw. The rest of the curb
                    ' height continues at cross slope Sx, e.g. width 2, Sw 0.08, CurbHeight 0.5,
                    ' Sx 0.02 gives FH 0.16, BBB 0.34, AAA 17, XMAXV 19.
                    Wscale = GutterWidth(Sc).EngValue
                    FH = Sw(Sc) * Wscale
                    BBB = CurbHeight - FH
                    ' When the gutter rise already meets the curb height, the section ends at the
                    ' gutter width.
                    If BBB < 0 Then
                        BBB = 0
                        XMAXV = Wscale
                    Else
                        AAA = BBB / Sx(Sc)
                        XMAXV = GutterWidth(Sc).EngValue + AAA
                    End If

                Case Else
                    ' Other shapes take their X range from the stations whose elevation is above
                    ' zero; if none qualify, XMINV stays at 10000000 and XMAXV at 0.
                    YMINV = ChInvEl(Sc).EngValue
                    YMAXV = YMINV + DepthDia(Sc).EngValue
                    XMAXV = 0
                    XMINV = 10000000.0#
                    For F = 1 To 50
                        If StaEl(F, 1, Sc).EngValue > 0 Then
                            If (StaEl(F, 0, Sc).EngValue > XMAXV) Then XMAXV = StaEl(F, 0, Sc).EngValue
                            If (StaEl(F, 0, Sc).EngValue < XMINV) Then XMINV = StaEl(F, 0, Sc).EngValue
                        End If
                    Next F

            End Select

            ' Rounds the top up to the next whole number strictly above it: 12.3 and 12 both give
            ' 13. For negative values, Fix truncates toward zero instead, e.g. -2.5 gives -2.
            If Fix(YMAXV + 1) - YMAXV > 1 Then
                YMAXV = Fix(YMAXV)
            Else
                YMAXV = Fix(YMAXV + 1)
            End If
            ' DATUM keeps the exact invert, while YMINV is truncated toward zero for the axis and
            ' HT takes the rounded top.
            DATUM = YMINV
            YMINV = Fix(YMINV)
            HT = YMAXV

            ' SetScreen must run after the extents are set, because the drawing below is in the
            ' user coordinates they define.
            SetScreen()

            'plot polygon or lines
            H = 0
            K = 0
            ' D is the water surface elevation: the depth ChDepth(0) added to the invert.
            D = ChDepth(0).EngValue + ChInvEl(Sc).EngValue

            ' Stations are taken in order. A point with both coordinates zero counts as an unused
            ' slot and is skipped, so the wetted outline is built segment by segment from left to
            ' right.
            For F = 1 To 50
                Pic1.ForeColor = WaterFill
                If StaEl(F, 0, Sc).EngValue > 0 Or StaEl(F, 1, Sc).EngValue > 0 Then
                    'WATER DEPTH GREATER THAN POINT DEPRESSION
                    If D > StaEl(F, 1, Sc).EngValue And F > 1 Then
                        'WATER DEPTH IS LESS THAN SEGMENT DEFINING POINT
                        If D <= StaEl(F - 1, 1, Sc).EngValue Then
                            ' A falling segment crosses the surface, so X is interpolated back
                            ' from the current point. For example, with (2,105) then (4,101) and D
                            ' 103: D1 = 2*2/4 = 1, so H = 3.
                            D1 = ((StaEl(F, 0, Sc).EngValue - StaEl(F - 1, 0, Sc).EngValue) * (D - StaEl(F, 1, Sc).EngValue)) / Math.Abs(StaEl(F, 1, Sc).EngValue - StaEl(F - 1, 1, Sc).EngValue)
                            K = D
                            H = StaEl(F, 0, Sc).EngValue - D1
                            hold = True
                        Else
                            'WATER DEPTH IS GREATER THAN SEGMENT DEFINING POINT
                            K = StaEl(F, 1, Sc).EngValue
                            H = StaEl(F, 0, Sc).EngValue
                            ' A submerged point lying exactly on the surface also starts the
                            ' wetted outline.
                            If K = D Then
                                hold = True
                            End If
                        End If
                        '       WATER DEPTH IS LESS THAN POINT DEPRESSION
                    ElseIf D <= StaEl(F, 1, Sc).EngValue And F > 1 And D > StaEl(F - 1, 1, Sc).EngValue Then
                        If D < StaEl(F, 1, Sc).EngValue Then
                            ' A rising segment crosses the surface, so X is interpolated forward
                            ' from the previous point. For example, with (6,101) then (8,105) and
                            ' D 103: D1 = 2*2/4 = 1, so H = 7.
                            D1 = ((StaEl(F, 0, Sc).EngValue - StaEl(F - 1, 0, Sc).EngValue) * (D - StaEl(F - 1, 1, Sc).EngValue)) / (StaEl(F, 1, Sc).EngValue - StaEl(F - 1, 1, Sc).EngValue)
                            K = D
                            H = StaEl(F - 1, 0, Sc).EngValue + D1
                            hold1 = True
                        Else
                            K = StaEl(F, 1, Sc).EngValue
                            H = StaEl(F, 0, Sc).EngValue
                            hold1 = True
                        End If
                        'FIRST POINT IS A DEPRESSION
                    ElseIf D = StaEl(F, 1, Sc).EngValue Then
                        ' The point sits exactly at the surface without meeting either crossing
                        ' case above, so it is treated as a left edge.
                        K = StaEl(F, 1, Sc).EngValue
                        H = StaEl(F, 0, Sc).EngValue
                        hold = True
                    End If

                    'Plot X,Y
                    Pic1.DrawWidth = 1
                    ' A zero H and K means this station produced no outline point.
                    If H > 0 Or K > 0 Then
                        ' The left crossing is set as the starting point and saved in AAA. H and K
                        ' are then reloaded with the station itself, so the following Line reaches
                        ' the real point.
                        If hold = True Then
                            Pic1.PSet(H + SCX, K)
                            AAA = H
                            K = StaEl(F, 1, Sc).EngValue
                            H = StaEl(F, 0, Sc).EngValue
                            hold = False
                        End If
                        Pic1.Line(H + SCX, K, -1)
                        ' At the right crossing, BBB saves the right edge and a line back to AAA
                        ' at the same height closes the wetted polygon.
                        If hold1 = True Then
                            BBB = H
                            Pic1.DrawWidth = 1
                            Pic1.Line(AAA + SCX, K, -1)
                            hold1 = False
                            Pic1.FillColor = WaterFill
                            Pic1.FillStyle = 0
                            Pic1.DrawMode = 13
                            ' The flood-fill seed must fall inside the water polygon. Gutter and
                            ' user-defined shapes use a quarter of the width at 90% of the depth,
                            ' and other shapes use the middle at half the depth.
                            Select Case ChType(Sc)
                                Case ExpressEnums.EnumChType.ExpressApp_Gutter, ExpressEnums.EnumChType.ExpressApp_User_defined
                                    H = SCX + AAA + ((H - AAA) * 0.25)
                                    K = (ChDepth(0).EngValue * 0.9) + ChInvEl(Sc).EngValue
                                Case Else
                                    H = SCX + AAA + ((H - AAA) * 0.5)
                                    K = (ChDepth(0).EngValue * 0.5) + ChInvEl(Sc).EngValue
                            End Select
                            If OutlineBut.Checked Then
                                ConvertToPixels()
                                FillPxls = FloodFill(Pic1.hdc, H, K, WaterFill)
                            End If
                            Pic1.ForeColor = WaterColor
                            Pic1.DrawWidth = 2
                            ' The water surface is drawn 2 pixels wide across the full wetted
                            ' width, from AAA to BBB at elevation D.
                            Pic1.Line(AAA + SCX, D, BBB + SCX, D, -1, False, False)
                            ' The energy grade line is drawn dotted in black at the invert plus
                            ' ChEGL(0), across the same width as the water surface.
                            If EGLBUT.Checked Then
                                Pic1.ForeColor = QBColor(0)
                                Pic1.DrawWidth = 1
                                Pic1.DrawStyle = 1
                                Pic1.Line(AAA + SCX, ChInvEl(Sc).EngValue + ChEGL(0).EngValue, BBB + SCX, ChInvEl(Sc).EngValue + ChEGL(0).EngValue, -1, False, False)
                                Pic1.DrawStyle = 0
                                Pic1.ForeColor = WaterColor
                            End If

                            ' The surface width is converted to inches so the surface symbol is
                            ' only drawn when it is wider than 0.2 inch on screen.
                            Wscale = Pic1.ScaleX(BBB - AAA, VB6Constants.vbUser, VB6Constants.vbInches)
                            If Wscale > 0.2 Then
                                ' A pipe flowing full, or one under 1 in diameter, gets no symbol,
                                ' and the loop ends here.
                                If (D = DepthDia(Sc).EngValue + ChInvEl(Sc).EngValue And ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Circular) OrElse (DepthDia(Sc).EngValue < 1 And ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Circular) Then
                                    Exit For
                                End If
                                If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then
                                    Wscale = 0.4
                                Else
                                    Wscale = 0.5

                                End If
                                ' The symbol is placed 0.4 of the way across a gutter and halfway
                                ' across other shapes, with a 0.05 inch offset from the surface
                                ' line.
                                H = AAA + SCX + ((BBB - AAA) * Wscale)
                                K = D - Pic1.ScaleY(0.05, VB6Constants.vbInches, VB6Constants.vbUser)
                                Pic1.DrawWidth = 1
                                Pic1.PSet(H, K)
                                Pic1.DrawWidth = 1
                                ' Lines out to 0.1 inch either side and 0.1 inch up, then back to
                                ' the start, form the triangle of the surface symbol.
                                H = H - Pic1.ScaleX(0.1, VB6Constants.vbInches, VB6Constants.vbUser)
                                K = K - Pic1.ScaleY(0.1, VB6Constants.vbInches, VB6Constants.vbUser)
                                Pic1.Line(H, K, -1)
                                H = H + (2 * Pic1.ScaleX(0.1, VB6Constants.vbInches, VB6Constants.vbUser))
                                Pic1.Line(H, K, -1)
                                H = AAA + SCX + ((BBB - AAA) * Wscale)
                                K = D - Pic1.ScaleY(0.05, VB6Constants.vbInches, VB6Constants.vbUser)
                                Pic1.Line(H, K, -1)
                                ' When the depth exceeds the user-unit size of 0.12 inch, and the
                                ' shape is not a gutter, two short dashes of 0.3 and 0.2 inch are
                                ' added at 0.05 and 0.1 inch offsets from the surface.
                                If Math.Abs(Pic1.ScaleY(0.12, VB6Constants.vbInches, VB6Constants.vbUser)) < ChDepth(0).EngValue And ChType(Sc) <> ExpressEnums.EnumChType.ExpressApp_Gutter Then
                                    K = (D + Pic1.ScaleY(0.05, VB6Constants.vbInches, VB6Constants.vbUser))
                                    H = H - Pic1.ScaleX(0.15, VB6Constants.vbInches, VB6Constants.vbUser)
                                    Pic1.PSet(H, K)
                                    H = (H + (Pic1.ScaleX(0.3, VB6Constants.vbInches, VB6Constants.vbUser)))
                                    Pic1.Line(H, K, -1)
                                    K = (D + Pic1.ScaleY(0.1, VB6Constants.vbInches, VB6Constants.vbUser))
                                    H = AAA + SCX + ((BBB - AAA) * 0.5)
                                    H = H - Pic1.ScaleX(0.1, VB6Constants.vbInches, VB6Constants.vbUser)
                                    Pic1.PSet(H, K)
                                    H = (H + (Pic1.ScaleX(0.2, VB6Constants.vbInches, VB6Constants.vbUser)))
                                    Pic1.Line(H, K, -1)
                                End If
                                ' H and K are cleared so that later stations are not plotted from
                                ' this symbol's coordinates.
                                H = 0
                                K = 0
                            End If
                            H = 0
                            K = 0
                        End If
                    End If
                End If
            Next F

            ' For a pipe flowing full, the wetted area is instead traced around every station
            ' point, starting and ending at the top centre, and then filled.
            If D = DepthDia(Sc).EngValue + ChInvEl(Sc).EngValue And ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Circular And HHVal(FillPxls) = 0 Then
                Pic1.ForeColor = WaterFill
                Pic1.PSet(SCX + (0.5 * DepthDia(Sc).EngValue), DepthDia(Sc).EngValue + ChInvEl(Sc).EngValue)
                For F = 1 To 50
                    If StaEl(F, 0, Sc).EngValue > 0 Or StaEl(F, 1, Sc).EngValue > 0 Then
                        K = StaEl(F, 1, Sc).EngValue
                        H = StaEl(F, 0, Sc).EngValue + SCX
                        Pic1.Line(H, K, -1)
                    End If
                Next F
                Pic1.Line(SCX + (0.5 * DepthDia(Sc).EngValue), DepthDia(Sc).EngValue + ChInvEl(Sc).EngValue, -1)
                Pic1.FillColor = WaterFill
                Pic1.FillStyle = 0
                Pic1.DrawMode = 13
                H = SCX + AAA + ((H - AAA) * 0.5)
                K = (ChDepth(0).EngValue * 0.5) + ChInvEl(Sc).EngValue
                If OutlineBut.Checked Then
                    ConvertToPixels()
                    FillPxls = FloodFill(Pic1.hdc, H, K, WaterFill)
                End If
            End If
            ' The working coordinates are reset before the outline pass, so nothing from the water
            ' pass carries over.
            AAA = 0
            BBB = 0
            H = 0
            K = 0
            Select Case ChType(Sc)
                Case ExpressEnums.EnumChType.ExpressApp_Circular
                    Pic1.ForeColor = PipeOutline
                    Pic1.DrawWidth = 1
                    ' A pipe outline starts at the first station and is closed by a final line
                    ' back to it.
                    H = StaEl(1, 0, Sc).EngValue + SCX
                    K = StaEl(1, 1, Sc).EngValue
                    Pic1.PSet(H, K)
                    Pic1.DrawWidth = 2
                    For F = 1 To 50
                        H = StaEl(F, 0, Sc).EngValue
                        K = StaEl(F, 1, Sc).EngValue
                        If H > 0 Or K > 0 Then
                            Pic1.Line(H + SCX, K, -1)
                        End If
                    Next F
                    H = StaEl(1, 0, Sc).EngValue + SCX
                    K = StaEl(1, 1, Sc).EngValue
                    Pic1.Line(H, K, -1)
                ' Gutters and other open shapes are drawn 3 pixels wide through every used
                ' station, with no line back to the first point.
                Case Else
                    If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then
                        Pic1.ForeColor = GutterColor
                    Else
                        Pic1.ForeColor = EmbankColor
                    End If
                    Pic1.DrawWidth = 1
                    H = StaEl(1, 0, Sc).EngValue + SCX
                    K = StaEl(1, 1, Sc).EngValue
                    Pic1.PSet(H, K)
                    Pic1.DrawWidth = 3
                    For F = 1 To 50
                        H = StaEl(F, 0, Sc).EngValue
                        K = StaEl(F, 1, Sc).EngValue
                        If H > 0 Or K > 0 Then Pic1.Line(H + SCX, K, -1)
                    Next F
                    Pic1.Line(Pic1.CurrentX + SCX, Pic1.CurrentY, -1)
            End Select
            ' EndDraw is reached only on the successful path; the error handler does not call it.
            Pic1.EndDraw()
            On Error GoTo 0
            Exit Sub
PlotError1:

            ' The error handler replaces the plot with a message and restores the default cursor.
            Msg = My.Resources.MainMenu_An_error_occurred_while_trying_to_plot__Please_check_data_ 'An error occurred while trying to plot.  Please check data.
            MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.MainMenu_Plotting_Error)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            On Error GoTo 0
        End If

    End Sub
End Class
