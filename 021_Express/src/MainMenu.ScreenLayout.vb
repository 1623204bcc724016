' Works out the axis ranges and tick spacing for the profile plot in Pic1 and draws its empty
' frame: minor and major grid, axis numbers, axis titles, plot title and a legend. SetScreen first
' snaps the X step (SCX) and Y step (YSCALE) to round values from the ranges XMINV..XMAXV and
' StartY..HT, passes both axes through CoordinateConverter, then maps Pic1's user scale onto the
' result before drawing. Task picks the variant: 1 uses the culvert name and INVU, 2 the channel
' name and ChInvEl, 5 the weir name. SCX, YSCALE, LIMIT, StartY and SX1..SY2 are outer variables,
' so their values outlive the call. SetScroll runs only when the view is not zoomed, recentring
' both scroll bars and recording the unzoomed right and top edges.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ExpressExtensionMethods

Partial Public Class MainMenu
	Inherits System.Windows.Forms.UserControl

#Region "Variable Declarations"

#End Region

#Region "ReSet and Resize screen"

    ''' <summary>
    ''' Recomputes the grid from the current data ranges on each call, so XMINV, XMAXV, StartY and
    ''' the scale variables are all overwritten here and must hold fresh data ranges beforehand.
    ''' </summary>
    Public Sub SetScreen()
        Dim FromLeft As Single

        Pic1.Font = VB6.FontChangeSize(Pic1.Font, 8)
        Pic1.DrawWidth = 2
        Pic1.DrawStyle = 0
        Pic1.FillStyle = 0
        Pic1.FillColor = RGB(0, 0, 255)


        PADX = XMAXV - XMINV

        Pic1.DrawStyle = 0
        Pic1.DrawWidth = 1
        ' Case ranges share their endpoints and the first match wins, so a span of exactly 1.0
        ' gives SCX = 0.25, not 0.5; a span of 23 gives SCX = 5.
        Select Case XMAXV - XMINV
            Case Is <= 0.5
                SCX = 0.1
            Case 0.5 To 1.0
                SCX = 0.25
            Case 1.0 To 4.5
                SCX = 0.5
            Case 4.5 To 10.0
                SCX = 1.0
            Case 10.0 To 20.0
                SCX = 2.0
            Case 20 To 75
                SCX = 5
            Case 75 To 150
                SCX = 10.0
            Case 150 To 200
                SCX = 20.0
            Case 200 To 500
                SCX = 50.0
            Case Is > 500
                SCX = 100
            Case Else
                SCX = 0.5
        End Select

        YScaleTicks = 5

        ' Pads the right end of the X range by a few steps, e.g. span 23 with SCX 5 in task 1 puts
        ' XMAXV 20 further out.
        Select Case Task

            Case 1
                XMAXV = XMAXV + 4 * SCX
            Case 2
                ' A circular channel is drawn at equal aspect later, so its X step is kept at 1 or
                ' more.
                If ChType(Sc) = EnumChType.ExpressApp_Circular And SCX < 1 Then SCX = 1
                XMAXV = XMAXV + 2 * SCX
            Case 5
                XMAXV = XMAXV + 2 * SCX
        End Select

        Select Case Task

            Case 1
                StartY = YMINV
            Case 2, 5
                StartY = YMINV
        End Select

        ' Tasks other than 1, 2 and 5 keep whatever StartY already held.
        If StartY > DATUM Then StartY = StartY - 1

        ' First guess at the Y step is a fifth of the height range; e.g. HT 20 and StartY 3 give
        ' 3.4, which Fix truncates to 3 below.
        YSCALE = (HT - StartY) / YScaleTicks

        ' Steps of 1 or more are truncated to whole units; smaller steps snap to 1, 0.5, 0.25 or
        ' 0.1, with shared endpoints taking the earlier case.
        Select Case YSCALE
            Case Is >= 1
                YSCALE = Fix((HT - StartY) / YScaleTicks)
            Case 0.75 To 1.0
                YSCALE = 1
            Case 0.35 To 0.75
                YSCALE = 0.5
            Case 0.2 To 0.35
                YSCALE = 0.25
            Case Is < 0.2
                YSCALE = 0.1
        End Select

        ' Drops the axis start one more step when the first gridline would sit above DATUM.
        If StartY + YSCALE > DATUM Then StartY = StartY - YSCALE

        YScaleTicks = (HT - StartY) / YSCALE


        ' If the tick count falls short of covering HT, one extra tick is tried first; only if
        ' that still falls short is the step itself widened by 1.
        If YSCALE * YScaleTicks < HT - StartY Then
            If YSCALE * (YScaleTicks + 1) >= HT - StartY Then
                YScaleTicks = YScaleTicks + 1
            Else
                YSCALE = YSCALE + 1
            End If
        End If


        ' For task 5 the axis starts one step below zero, e.g. YSCALE 0.5 puts StartY at -0.5, and
        ' the tick count is recomputed for the new span.
        If Task = 5 Then
            StartY = YSCALE * -1
            YScaleTicks = (HT - StartY) / YSCALE

        End If

        ' Rounds the X tick count up so LIMIT * SCX reaches XMAXV: 23 / 5 gives Int 4, 20 < 23, so
        ' LIMIT becomes 5 and the grid ends at 25.
        LIMIT = Int(XMAXV / SCX)

        If LIMIT * SCX < XMAXV Then
            LIMIT = LIMIT + 1

        End If

        ' Minor Y lines per major step, taken from YSCALE before conversion; it is cut back
        ' further before drawing.
        InterYScale = YSCALE * 10

        ' The X grid's start, step and tick count are replaced by the values CoordinateConverter
        ' returns for them with LengthFt2M.Factor, and all later X drawing uses these.
        Dim c As New CoordinateConverter(LengthFt2M.Factor, XMINV, SCX, ((LIMIT)))
        SCX = c.NewIncrement
        LIMIT = c.NewNumOfTicks
        XMINV = c.NewStartValue

        ' Same replacement for the Y axis; YSCALE * YScaleTicks after this is the plotted height
        ' span.
        Dim c1 As New CoordinateConverter(LengthFt2M.Factor, StartY, YSCALE, ((YScaleTicks)))
        YSCALE = c1.NewIncrement
        YScaleTicks = c1.NewNumOfTicks
        StartY = c1.NewStartValue

        ' Stretches XMAXV to the last gridline, and PADX is then recomputed from the widened
        ' range.
        If LIMIT * SCX >= XMAXV Then XMAXV = LIMIT * SCX

        PADX = XMAXV - XMINV

        ' Simplifies to StartY - 0.2 * span; with span 18 the bottom edge sits 3.6 below StartY,
        ' leaving room for the X numbers and legend.
        PlotBottom = StartY - 0.1 * (StartY + 2 * (YSCALE * YScaleTicks) - StartY)
        ' While zoomed, the existing SX1..SY2 window is kept, so only an unzoomed view gets the
        ' default margins: 16% of PADX on each side and 20% of the span above the grid.
        If Not ZoomOn And Not ImZoomed Then

            SX1 = XMINV - 0.16 * PADX
            SY1 = StartY + 1.2 * (YSCALE * YScaleTicks)

            SX2 = XMAXV + 0.16 * PADX
            SY2 = PlotBottom
            ' Circular channels need equal units per twip on both axes so the pipe draws round.
            ' SX2 is set from the Y extent times the picture's width-to-height ratio, a
            ' provisional scale is applied to measure 12% of the width in user units, and the left
            ' edge is moved to that distance left of zero.
            If Task = 2 And ChType(Sc) = EnumChType.ExpressApp_Circular Then
                SX1 = XMINV - 2 * SCX
                SX2 = SX1 + (SY1 - SY2) * ((VB6.PixelsToTwipsX(Pic1.Width)) / (VB6.PixelsToTwipsY(Pic1.Height)))
                Pic1.Scale((SX1), (SY1), (SX2), (SY2))
                SX1 = -(Pic1.ScaleX(0.12 * VB6.PixelsToTwipsX(Pic1.Width), VB6Constants.vbTwips, VB6Constants.vbUser))
                SX2 = SX1 + (SY1 - SY2) * ((VB6.PixelsToTwipsX(Pic1.Width)) / (VB6.PixelsToTwipsY(Pic1.Height)))
            End If
            ' Called only in the unzoomed branch, so the scroll reference edges are the default
            ' view's.
            SetScroll()

        End If
        Pic1.Scale()
        ' Set Pic1 to start at upper left
        Select Case ImZoomed
            ' Sizing differs by zoom: unzoomed fills the panel at height Pic1Ht; zoomed shrinks
            ' the picture to leave room beside Grid and for both scroll bars, which are moved to
            ' its right and bottom edges.
            Case False
                Pic1.Width = Panel.Width
                Pic1.Height = VB6.TwipsToPixelsY(Pic1Ht)
            Case Else
                Pic1.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Width) - VB6.PixelsToTwipsX(Grid.Left) - VB6.PixelsToTwipsX(Grid.Width) * (1.05) - 1.5 * VB6.PixelsToTwipsX(SCROLLY.Width))
                Pic1.Height = VB6.TwipsToPixelsY(Pic1Ht - VB6.PixelsToTwipsY(SCROLLX.Height))
                SCROLLY.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Pic1.Left) + VB6.PixelsToTwipsX(Pic1.Width))
                SCROLLY.Top = Pic1.Top
                SCROLLY.Height = Pic1.Height

                SCROLLX.Left = Pic1.Left
                SCROLLX.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Pic1.Top) + VB6.PixelsToTwipsY(Pic1.Height))
                SCROLLX.Width = Pic1.Width

        End Select

        SCROLLX.Visible = ImZoomed
        SCROLLY.Visible = ImZoomed

        ' Position the scroll panel to cover the unused scroll corner
        ScrollPanel.Top = SCROLLX.Top
        ScrollPanel.Left = SCROLLY.Left
        ScrollPanel.Width = SCROLLY.Width
        ScrollPanel.Height = SCROLLX.Height
        ScrollPanel.Visible = ImZoomed

        ' The user scale is reapplied after the size change so the window maps onto the picture's
        ' new dimensions.
        Pic1.Scale((SX1), (SY1), (SX2), (SY2))
        Pic1.ForeColor = QBColor(0)
        Pic1.DrawWidth = 1
        Pic1.FillStyle = 1

        Dim J As Short
        Dim I As Short

        ' Caps the minor lines: YSCALE 3 gives 30, halved to 15, then set to 5; YSCALE 1 gives 10,
        ' set to 5; YSCALE 0.5 stays at 5.
        If InterYScale > 10 Then InterYScale = InterYScale / 2

        If InterYScale >= 10 Then InterYScale = 5

        ' For each major step J the minor lines sit at J + i / InterYScale steps; the last one
        ' lands on the next major line, which is overdrawn in black later.
        For J = 0 To YScaleTicks - 1
            IncV = J
            For I = 1 To InterYScale
                IncV = IncV + 1 / InterYScale
                Pic1.Line(CSng(XMINV), CSng(StartY + IncV * YSCALE), CSng(LIMIT * SCX), CSng(StartY + IncV * YSCALE), RGB(200, 200, 200), False, False)
            Next I
        Next J


        Pic1.ForeColor = QBColor(0)
        Pic1.DrawWidth = 1

        ' One vertical gridline per X step from XMINV / SCX to LIMIT, each labelled with its
        ' station times LengthFt2M.Factor and centred on the line.
        For I = CShort(XMINV / SCX) To LIMIT

            Pic1.Line(CDbl((I * SCX)), CDbl((StartY + 0.01 * Pic1.ScaleHeight)), CDbl((I * SCX)), CDbl((StartY + YSCALE * YScaleTicks)), RGB(0, 0, 0), False, False)
            Pic1.CurrentX = CSng(I * SCX)

            ' User-defined channels label each line one step lower, so with SCX 5 the line at x =
            ' 5 reads 0.
            If Task = 2 And ChType(Sc) = EnumChType.ExpressApp_User_defined Then

                GridText = Str((I * SCX - SCX) * LengthFt2M.Factor)
            Else
                GridText = Str(I * SCX * LengthFt2M.Factor)
            End If
            ' Abs keeps the text offset in a fixed direction whatever sign TextHeight returns in
            ' user units.
            Pic1.CurrentY = CSng(StartY - 0.55 * System.Math.Abs(Pic1.TextHeight(GridText)))

            Pic1.CurrentX = CSng(Pic1.CurrentX - 0.5 * Pic1.TextWidth(GridText))
            Pic1.Print(GridText)
        Next I

        ' Prints the left and right axis titles above the grid top and leaves the plot name in
        ' GridText for the bold centred title below.
        Select Case Task

            Case 1
                GridText = String.Format(My.Resources.ExpressApp_Elev_format_0, UnitFeet)
                Pic1.CurrentY = CSng(StartY + YSCALE * YScaleTicks + 2.5 * System.Math.Abs(Pic1.TextHeight(GridText)))
                Pic1.CurrentX = CSng(XMINV - 1.5 * System.Math.Abs(Pic1.TextWidth(GridText)))
                Pic1.Print(GridText)

                GridText = String.Format(My.Resources.ExpressApp_Hw_Depth_format_0, UnitFeet)
                Pic1.CurrentY = CSng(StartY + YSCALE * YScaleTicks + 2.5 * System.Math.Abs(Pic1.TextHeight(GridText)))
                Pic1.CurrentX = CSng(XMINV + LIMIT * SCX - 0.2 * System.Math.Abs(Pic1.TextWidth(GridText)))
                Pic1.Print(GridText)
                GridText = CulvName
            Case 2
                GridText = String.Format(My.Resources.ExpressApp_Elev_format_0, UnitFeet)
                Pic1.CurrentY = CSng(StartY + YSCALE * YScaleTicks + 2.5 * System.Math.Abs(Pic1.TextHeight(GridText)))
                Pic1.CurrentX = CSng(XMINV - 1.5 * System.Math.Abs(Pic1.TextWidth(GridText)))
                Pic1.Print(GridText)
                GridText = String.Format(My.Resources.ExpressApp_Depth_format_0, UnitFeet)
                Pic1.CurrentY = CSng(StartY + YSCALE * YScaleTicks + 2.5 * System.Math.Abs(Pic1.TextHeight(GridText)))
                Pic1.CurrentX = CSng(LIMIT * SCX + 0.02 * Pic1.ScaleWidth)
                Pic1.Print(GridText)
                GridText = ChannelName
            Case 5
                GridText = String.Format(My.Resources.ExpressApp_Depth_format_0, UnitFeet)
                Pic1.CurrentY = CSng(StartY + YSCALE * YScaleTicks + 2.5 * System.Math.Abs(Pic1.TextHeight(GridText)))
                Pic1.CurrentX = CSng(XMINV - 1.25 * System.Math.Abs(Pic1.TextWidth(GridText)))
                Pic1.Print(GridText)
                GridText = String.Format(My.Resources.ExpressApp_Depth_format_0, UnitFeet)
                Pic1.CurrentY = CSng(StartY + YSCALE * YScaleTicks + 2.5 * System.Math.Abs(Pic1.TextHeight(GridText)))
                Pic1.CurrentX = CSng(LIMIT * SCX + 0.02 * Pic1.ScaleWidth)
                Pic1.Print(GridText)
                GridText = WeirName

        End Select

        Pic1.Font = VB6.FontChangeBold(Pic1.Font, (True))
        Pic1.Font = VB6.FontChangeSize(Pic1.Font, (10))

        ' The name is centred on the X midpoint in 10-point bold, then the font is put back to
        ' 8-point regular for the numbers.
        Pic1.CurrentY = CSng(StartY + YSCALE * YScaleTicks + 2.0 * System.Math.Abs(Pic1.TextHeight(GridText)))
        Pic1.CurrentX = CSng(XMINV + (XMAXV - XMINV) * 0.5 - 0.5 * System.Math.Abs(Pic1.TextWidth(GridText)))
        Pic1.Print(GridText)

        Pic1.Font = VB6.FontChangeSize(Pic1.Font, (8))
        Pic1.Font = VB6.FontChangeBold(Pic1.Font, False)

        ' Draws YScaleTicks + 1 major lines, each 2% of the scale width past both ends. The left
        ' label is the converted elevation; the right label subtracts the invert, e.g. 105 minus
        ' an invert of 100 reads 5.
        For J = 0 To YScaleTicks
            Pic1.Line(CDbl(XMINV - 0.02 * Pic1.ScaleWidth), CDbl(StartY + J * YSCALE), CDbl(LIMIT * SCX + 0.02 * Pic1.ScaleWidth), CDbl(StartY + J * YSCALE), RGB(0, 0, 0), False, False)
            FromLeft = StartY + J * YSCALE
            FromLeft = FromLeft * LengthFt2M.Factor
            GridText = VB6.Format(FromLeft, UnitFormat)
            Pic1.CurrentY = CSng(StartY + J * YSCALE + 0.5 * System.Math.Abs(Pic1.TextHeight(GridText)))
            Pic1.CurrentX = CSng(XMINV - 0.02 * Pic1.ScaleWidth - 1.25 * Pic1.TextWidth(GridText))
            Pic1.Print(GridText)
            Pic1.CurrentY = CSng(StartY + J * YSCALE + 0.5 * System.Math.Abs(Pic1.TextHeight(GridText)))
            Pic1.CurrentX = CSng(LIMIT * SCX + 0.02 * Pic1.ScaleWidth + Pic1.TextWidth("A"))
            ' Task 5 has no case here, so its right label repeats the left elevation text.
            Select Case Task

                Case 1
                    GridText = VB6.Format((FromLeft - INVU(Sc).Value), UnitFormat)
                Case 2
                    GridText = VB6.Format((FromLeft - ChInvEl(Sc).Value), UnitFormat)
            End Select
            Pic1.Print(GridText)
        Next J

        ' X axis title: station for a user-defined channel, reach otherwise, length for the weir,
        ' and blank for a circular channel when EGLBUT is checked. It is centred on XMAXV.
        If Task = 2 And ChType(Sc) = EnumChType.ExpressApp_User_defined Then
            GridText = String.Format(My.Resources.MainMenu_Sta__0_, (UnitFeet))
        Else
            GridText = String.Format(My.Resources.MainMenu_Reach__0_, (UnitFeet))
        End If

        If Task = TskWEIR Then
            GridText = String.Format(My.Resources.MainMenu_Length__0_, UnitFeet)
        End If

        If EGLBUT.Checked And Task = TskCHAN And ChType(Sc) = EnumChType.ExpressApp_Circular Then GridText = String.Empty

        Pic1.CurrentY = CSng(StartY + 0.075 * Pic1.ScaleHeight)
        Pic1.CurrentX = CSng(XMINV + (XMAXV - XMINV) * 1.0 - 0.5 * System.Math.Abs(Pic1.TextWidth(GridText)))
        Pic1.Print(GridText)
        ' FromLeft is reused as the legend sample length, 5% of the scale width.
        FromLeft = 0.05 * Pic1.ScaleWidth
        Select Case Task
            Case 1
                GridText = String.Format(My.Resources.MainMenu____0__Culvert, EnumToString(GetType(EnumLType), LType(Sc), True))
                Pic1.ForeColor = PipeOutline
                Pic1.DrawWidth = 2
                Pic1.DrawStyle = 0
                ' Each legend entry is a short line in the item's colour followed by black text.
                ' The line takes the ForeColor set just before it, which is why ForeColor switches
                ' to the item colour and back to black for the text.
                H = XMINV
                K = StartY + 2.5 * Pic1.TextHeight(GridText)
                Pic1.Line(CSng(H), CSng(K), CSng(H + FromLeft), CSng(K), -1, False, False)

                Pic1.CurrentY = CSng(K - 0.5 * Pic1.TextHeight(GridText))
                Pic1.ForeColor = QBColor(0)
                Pic1.Print(GridText)

                Pic1.ForeColor = WaterColor
                Pic1.DrawWidth = 2
                Pic1.DrawStyle = 0

                ' Each next sample starts after the previous text plus a gap of FromLeft, so
                ' entries run left to right along one row.
                H = XMINV + FromLeft + Pic1.TextWidth(GridText) + 1.0 * FromLeft
                K = StartY + 2.5 * Pic1.TextHeight(GridText)
                Pic1.Line(CSng(H), CSng(K), CSng(H + FromLeft), CSng(K), -1, False, False)

                Pic1.CurrentY = CSng(K - 0.5 * Pic1.TextHeight(GridText))
                Pic1.ForeColor = QBColor(0)
                GridText = My.Resources.MainMenu___HGL
                Pic1.Print(GridText)
                Pic1.ForeColor = EmbankColor
                Pic1.DrawWidth = 2
                Pic1.DrawStyle = 0

                H = H + FromLeft + Pic1.TextWidth(GridText) + 1.0 * FromLeft
                K = StartY + 2.5 * Pic1.TextHeight(GridText)
                Pic1.Line(CSng(H), CSng(K), CSng(H + FromLeft), CSng(K), -1, False, False)

                Pic1.CurrentY = CSng(K - 0.5 * Pic1.TextHeight(GridText))
                Pic1.ForeColor = QBColor(0)
                GridText = My.Resources.MainMenu___Embank
                Pic1.Print(GridText)
                ' The EGL sample is dashed (DrawStyle 1); DrawStyle is reset to 0 afterwards so
                ' later drawing is solid.
                If EGLBUT.Checked Then

                    Pic1.ForeColor = QBColor(0)
                    Pic1.DrawWidth = 1
                    Pic1.DrawStyle = 1

                    H = H + FromLeft + Pic1.TextWidth(GridText) + 1.0 * FromLeft
                    K = StartY + 2.5 * Pic1.TextHeight(GridText)
                    Pic1.Line(CSng(H), CSng(K), CSng(H + FromLeft), CSng(K), -1, False, False)


                    Pic1.CurrentY = CSng(K - 0.5 * Pic1.TextHeight(GridText))
                    Pic1.ForeColor = QBColor(0)
                    GridText = My.Resources.MainMenu___EGL
                    Pic1.Print(GridText)
                    Pic1.DrawStyle = 0

                End If

            Case 2, 5


                FromLeft = 0.05 * Pic1.ScaleWidth

                ' Sample colour and width follow what is drawn: weir colour, pipe outline for
                ' circular channels, gutter colour at width 3 for gutters, embankment colour for
                ' other channels.
                If Task = TskWEIR Then
                    GridText = My.Resources.MainMenu___Weir
                    Pic1.ForeColor = (WeirColor)
                    Pic1.DrawWidth = 2
                Else
                    GridText = My.Resources.MainMenu___Channel
                    Select Case ChType(Sc)

                        Case EnumChType.ExpressApp_Circular

                            Pic1.ForeColor = PipeOutline
                            Pic1.DrawWidth = 2

                        Case EnumChType.ExpressApp_Gutter

                            Pic1.ForeColor = GutterColor
                            Pic1.DrawWidth = 3

                        Case Else

                            Pic1.ForeColor = EmbankColor
                            Pic1.DrawWidth = 3

                    End Select
                End If

                Pic1.DrawStyle = 0

                H = XMINV
                K = StartY + 2.5 * Pic1.TextHeight(GridText)
                Pic1.Line(CSng(H), CSng(K), CSng(H + FromLeft), CSng(K), -1, False, False)

                Pic1.CurrentY = CSng(K - 0.5 * Pic1.TextHeight(GridText))
                Pic1.ForeColor = QBColor(0)
                Pic1.Print(GridText)

                Pic1.ForeColor = WaterColor
                Pic1.DrawWidth = 2
                Pic1.DrawStyle = 0

                H = XMINV + FromLeft + Pic1.TextWidth(GridText) + 1.0 * FromLeft
                K = StartY + 2.5 * Pic1.TextHeight(GridText)
                Pic1.Line(CSng(H), CSng(K), CSng(H + FromLeft), CSng(K), -1, False, False)

                Pic1.CurrentY = CSng(K - 0.5 * Pic1.TextHeight(GridText))
                Pic1.ForeColor = QBColor(0)
                GridText = My.Resources.MainMenu___W_S_
                Pic1.Print(GridText)
                If EGLBUT.Checked Then

                    Pic1.ForeColor = QBColor(0)
                    Pic1.DrawWidth = 1
                    Pic1.DrawStyle = 1

                    H = H + FromLeft + Pic1.TextWidth(GridText) + 1.0 * FromLeft
                    K = StartY + 2.5 * Pic1.TextHeight(GridText)
                    Pic1.Line(CSng(H), CSng(K), CSng(H + FromLeft), CSng(K), -1, False, False)


                    Pic1.CurrentY = CSng(K - 0.5 * Pic1.TextHeight(GridText))
                    Pic1.ForeColor = QBColor(0)
                    GridText = My.Resources.MainMenu___EGL
                    Pic1.Print(GridText)
                    Pic1.DrawStyle = 0

                End If
        End Select

    End Sub


#End Region

#Region "Scroll Procedure"

    ''' <summary>
    ''' Centres both scroll bars and stores SX2 and SY1 as the reference right and top edges of the
    ''' unzoomed view. Change is 1 only while the bars are being reset.
    ''' </summary>
    Private Sub SetScroll()
        Change = 1
        InitialScrollSX2 = SX2
        InitialScrollSY1 = SY1

        ' Maximum is 50 + LargeChange - 1 because a scroll bar's highest reachable value is
        ' Maximum - LargeChange + 1, so the usable range is exactly -50 to 50.
        SCROLLX.Minimum = -50
        SCROLLX.Maximum = 50 + SCROLLX.LargeChange - 1
        ' Midpoint of the usable range: -50 + (50 - (-50)) * 0.5 = 0, so the bar starts centred.
        SCROLLX.Value = CInt(SCROLLX.Minimum + (((SCROLLX.Maximum - SCROLLX.LargeChange + 1) - SCROLLX.Minimum) * 0.5))
        SCROLLY.Minimum = -50
        SCROLLY.Maximum = 50 + SCROLLY.LargeChange - 1
        SCROLLY.Value = CInt(SCROLLY.Minimum + (((SCROLLY.Maximum - SCROLLY.LargeChange + 1) - SCROLLY.Minimum) * 0.5))

        Change = 0
    End Sub

#End Region

End Class
