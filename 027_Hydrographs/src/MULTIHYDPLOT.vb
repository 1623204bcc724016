''' <summary>
''' A form that draws several stored hydrographs for one selected frequency on a shared
''' flow-versus-time grid, and lets the user change the hydrograph range, the frequency, the time
''' unit and the visible time window, then export the picture as a bitmap or print it. PlotHyd does
''' all of the drawing. It reads the shared result arrays (H, QPK, TPK, Vol, DUR) and writes its
''' axis scale into the form's fields. Most handlers only change PlotFromHyd/PlotToHyd, FIndex,
''' TimeUnit, XMINMOD or MaxXPoints and then call PlotHyd again. Printing first writes a text
''' summary with PRINTSUMMARY, then hands the current StepHyd, XMINMOD, MaxXPoints, TimeUnit and SCX
''' to PrintPlot.PrintMultHyd, so the printed graph uses the same window as the screen.
''' </summary>
Friend Class MULTIHYDPLOT
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Right edge, as a point index, of the last drawn plot; XMAXUPBUT_Click checks ordinates at
    ''' this index before extending the window.
    ''' </summary>
    Dim NPoints As Short
    ''' <summary>
    ''' 0 lets PlotHyd choose minutes or hours; 1 means minutes and 60 means hours, and it is used
    ''' directly as the divisor for minute values.
    ''' </summary>
    Dim TimeUnit As Short
    ''' <summary>
    ''' While set, MULTIHYDPLOT_Activated neither resets the time window nor redraws; it is set by
    ''' printing and cleared only on exit.
    ''' </summary>
    Dim ImPrinting As Boolean
    Dim HX As Short
    ''' <summary>
    ''' Loop step over hydrograph numbers: 1 draws every hydrograph from PlotFromHyd to PlotToHyd,
    ''' and PlotToHyd - PlotFromHyd draws only the two ends.
    ''' </summary>
    Dim StepHyd As Short
    Dim Points As Short
    Dim BottomTitle As String
    Dim XFormat As String
    Dim QMax As Single
    Dim YMAXV As Single
    Dim YMINV As Single
    Dim XMINV As Single
    Dim XMAXV As Single
    Dim DATUM As Single
    Dim HT As Single
    Dim Ix As Single
    Dim Iy As Single
    Dim PlotBottom As Single
    Dim SX1 As Single
    Dim SY1 As Single
    Dim SY2 As Single
    Dim SX2 As Single
    Dim IncV As Single
    Dim YScaleTicks As Single
    Dim YSCALE As Single
    Dim InterYScale As Single
    Dim PADX As Single
    Dim StartY As Short
    Dim LIMIT As Short
    ''' <summary>
    ''' Spacing of the time-axis ticks, in point indices; the left-edge offset XMINMOD counts in
    ''' units of this.
    ''' </summary>
    Dim SCX As Single
    ''' <summary>
    ''' Number of SCX-wide ticks cut from the left of the plot; 0 starts at point 0.
    ''' </summary>
    Dim XMINMOD As Short
    ''' <summary>
    ''' Extra ticks added past the computed right edge; the shown handlers only ever set it to 0.
    ''' </summary>
    Dim XMAXMOD As Short
    ''' <summary>
    ''' Right extent of the plot in point indices; 0, or a call with bCalculateMaxXPoints True,
    ''' makes PlotHyd rescan the data for it.
    ''' </summary>
    Dim MaxXPoints As Short
    Const OFN_READONLY As Integer = &H1
    Const OFN_OVERWRITEPROMPT As Integer = &H2
    Const OFN_HIDEREADONLY As Integer = &H4
    Const OFN_NOCHANGEDIR As Integer = &H8
    Const OFN_SHOWHELP As Integer = &H10
    Const OFN_NOVALIDATE As Integer = &H100
    Const OFN_ALLOWMULTISELECT As Integer = &H200
    Const OFN_EXTENTIONDIFFERENT As Integer = &H400
    Const OFN_PATHMUSTEXIST As Integer = &H800
    Const OFN_FILEMUSTEXIST As Integer = &H1000
    Const OFN_CREATEPROMPT As Integer = &H2000
    Const OFN_SHAREAWARE As Integer = &H4000
    Const OFN_NOREADONLYRETURN As Integer = &H8000
    ''' <summary>
    ''' Frequency radio buttons in order, so list position + 1 is the frequency index stored in
    ''' FIndex (1 to 8).
    ''' </summary>
    Public Frequency As New List(Of RadioButton)
    Public Label1 As New List(Of Label)
    Public Label3 As New List(Of Label)
    Public Label4 As New List(Of Label)
    Public Label6 As New List(Of Label)
    ''' <summary>
    ''' Writes the printed page header on an 80 by 105 unit page. It draws the title rule and the
    ''' right-aligned program name, then places summaries of PlotFromHyd (left column, x = 4) and
    ''' PlotToHyd (right column, x = 49) side by side.
    ''' </summary>
    Private Sub PRINTSUMMARY()
        Dim OPr As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
        OPr = mainmen1.Printer
        MAINMOD1.OPr = mainmen1.Printer
        ConfigPrinter(OPr)
        With OPr
            ' Sets the shared volume divisor and format. Metric shows volumes as they are; English
            ' with AcreFeet divides cubic feet by 43560, so 87120 becomes 2.000. PlotHyd's volume
            ' labels read the same SFPAC.
            Select Case MetricPlot
                Case 1
                    AcreText = "#,##0.0"
                    SFPAC = 1
                Case Else
                    If AcreFeet Then
                        SFPAC = 43560
                        AcreText = "0.000"
                    Else
                        SFPAC = 1
                        AcreText = "#,##0"
                    End If
            End Select
            .FontName = "Arial"
            .FontSize = 8
            .Scale(0, 0, 80, 105)
            .DrawStyle = 0
            .DrawWidth = 6
            .FillStyle = 1
            .FontBold = True
            .FontSize = 18
            .Line(4, 7, 75, 7)
            .DrawWidth = 3
            .CurrentX = 4
            .CurrentY = 3
            .Print(My.Resources.MultiHydPlot_Multi_Hydrograph_Plot)
            .FontSize = 8
            .CurrentX = 66
            .CurrentY = 5
            .FontBold = False
            .CurrentX = 66
            .CurrentY = 8
            ' The window caption is overwritten with the program name, then measured so it can be
            ' printed right-aligned. Minor and revision are joined with no separator before Val,
            ' so major 10, minor 3, revision 2 gives 10.32.
            Me.Text = My.Resources.HydroApp_Hydraflow_Hydrographs_Extension_for_Civil_3D & My.Resources.HydroApp__by_Autodesk__Inc__v & _
            CStr(Val(My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Revision))
            ' Subtracting the measured caption width from the right margin at 75 makes the text
            ' end at the margin.
            .CurrentX = 75 - TextWidthInPrinter(PRINTMOD.graphics, Me.Text, PRINTMOD.strFormat, MAINMOD1.OPr)
            .CurrentY = 7.5
            .Print(Me.Text)
            .FontBold = True
            .FontSize = 14
            .CurrentY = 10
            .CurrentX = 4
            .Print(My.Resources.HydroApp_Hyd__No__ & CStr(PlotFromHyd))
            .FontSize = 12
            .FontBold = False
            .CurrentY = 13
            .CurrentX = 4
            .Print(HYDID(PlotFromHyd))
            .CurrentY = 16
            .CurrentX = 4
            .Write(My.Resources.HydroApp_Hydrograph_type)
            .CurrentX = 18
            .Print("=  " & EnumToString(GetType(Enums.EnumOGR), OGR(PlotFromHyd), True))
            .CurrentX = 4
            .Write(My.Resources.HydroApp_Peak_discharge)
            .CurrentX = 18
            .Write("=  " & HHVB6.Format(CType(QPK(PlotFromHyd, FIndex).EngValue * SIQFactor, Single), FormatCode(QPK(PlotFromHyd, FIndex).EngValue * SIQFactor)))
            .Print(" " & UnitQ)
            .CurrentX = 4
            .Write(My.Resources.HydroApp_Time_to_peak)
            .CurrentX = 18
            ' TPK is treated as minutes: in hours mode 735 prints as 12.25 hrs, otherwise it
            ' prints as 735 min.
            Select Case TimeUnit
                Case 60
                    .Print("=  " & HHVB6.Format(TPK(PlotFromHyd, FIndex) / TimeUnit, _
                                  "0.00") & My.Resources.HydroApp__hrs)
                Case Else
                    .Print("=  " & HHVB6.Format(TPK(PlotFromHyd, FIndex), _
                                  "0") & My.Resources.HydroApp__min)
            End Select
            .CurrentX = 4
            .Write(My.Resources.MultiHydPlot_Hyd__Volume)
            .CurrentX = 18
            .Print("=  " & HHVB6.Format(Vol(PlotFromHyd, FIndex).EngValue / SFPAC * SIQFactor, AcreText) & _
              " " & UnitVol)
            .FontBold = True
            .FontSize = 14
            .CurrentY = 10
            .CurrentX = 49
            .Print(My.Resources.HydroApp_Hyd__No__ & CStr(PlotToHyd))
            .FontSize = 12
            .FontBold = False
            .CurrentY = 13
            .CurrentX = 49
            .Print(HYDID(PlotToHyd))
            .CurrentY = 16
            .CurrentX = 49
            .Write(My.Resources.HydroApp_Hydrograph_type)
            .CurrentX = 63
            .Print("=  " & EnumToString(GetType(Enums.EnumOGR), OGR(PlotToHyd), True))
            .CurrentX = 49
            .Write(My.Resources.HydroApp_Peak_discharge)
            .CurrentX = 63
            .Write("=  " & HHVB6.Format(QPK(PlotToHyd, FIndex).EngValue * SIQFactor, UnitFormat))
            .Print(" " & UnitQ)
            .CurrentX = 49
            .Write(My.Resources.HydroApp_Time_to_peak)
            .CurrentX = 63
            Select Case TimeUnit
                Case 60
                    .Print("=  " & HHVB6.Format(TPK(PlotToHyd, FIndex) / TimeUnit, _
                                     "0.00") & My.Resources.HydroApp__hrs)
                Case Else
                    .Print("=  " & HHVB6.Format(TPK(PlotToHyd, FIndex), _
                                    "0") & My.Resources.HydroApp__min)
            End Select
            .CurrentX = 49
            .Write(My.Resources.MultiHydPlot_Hyd__Volume)
            .CurrentX = 63
            .Print("=  " & HHVB6.Format(Vol(PlotToHyd, FIndex).EngValue / SFPAC * SIQFactor, _
                     AcreText) & " " & UnitVol)
            .Print()
            ' Closing rule drawn at whatever line the last Print left the cursor on, under both
            ' columns.
            .Line(4, .CurrentY, 75, .CurrentY)
        End With
    End Sub
    ''' <summary>
    ''' Recomputes both axes and redraws the whole picture. With bCalculateMaxXPoints True it
    ''' rescans the ordinates to find the right edge; with False it keeps MaxXPoints as the extent
    ''' buttons left it.
    ''' </summary>
    Private Sub PlotHyd(ByVal bCalculateMaxXPoints As Boolean)
        Dim I As Object
        Dim S As Object
        Dim K As Short
        Dim J As Short
        Dim BStr As String
        Dim LColorIndex As Short
        Dim OneTime As Boolean = True
        Cursor = Cursors.WaitCursor

        ' An out-of-range FIndex falls back to the first active frequency; if no frequency is
        ' active, the loop ends with FIndex = IDF + 1.
        If (FIndex < 1) Or (FIndex > 8) Then
            For FIndex = 1 To IDF
                If ACTIVEP(FIndex) Then
                    Exit For
                End If
            Next FIndex
        End If
        ' OneTime is always True here. In the checked "and" mode only the end hydrographs are
        ' drawn: from 3 to 7 gives step 4, which visits 3 and 7. A zero step would be invalid, so
        ' step 1 is used when To equals From.
        If ToAndBut.Checked = OneTime Then
            ToAndBut.Image = AndToButImageList.Images.Item(1)
            StepHyd = PlotToHyd - PlotFromHyd
            If StepHyd <= 0 Then StepHyd = 1
        Else
            ToAndBut.Image = AndToButImageList.Images.Item(0)
            StepHyd = 1
        End If


        ' From here any runtime error jumps to L0, which shows the plotting error message;
        ' whatever was drawn before the error stays on the picture.
        On Error GoTo L0
        With _QPEAK_0
            .Text = HHVB6.Format(QPK(PlotFromHyd, FIndex).EngValue * SIQFactor, _
                    FormatCode(QPK(PlotFromHyd, FIndex).EngValue * SIQFactor)) & " " & UnitQ
        End With
        With _QPEAK_1
            .Text = HHVB6.Format(QPK(PlotToHyd, FIndex).EngValue * SIQFactor, _
                    FormatCode(QPK(PlotToHyd, FIndex).EngValue * SIQFactor)) & " " & UnitQ
        End With
        ' Metric volumes are scaled by SIQFactor and shown with two decimals. English volumes are
        ' divided by SFPAC and shown with three decimals in acre-feet, or as whole cubic feet
        ' otherwise.
        Select Case MetricPlot
            Case 1
                S = Vol(PlotFromHyd, FIndex).EngValue * SIQFactor
                _VOLUME_0.Text = HHVB6.Format(S, "#,##0.00") & " " & UnitVol
                S = Vol(PlotToHyd, FIndex).EngValue * SIQFactor
                _VOLUME_1.Text = HHVB6.Format(S, "#,##0.00") & " " & UnitVol
            Case Else
                S = (Vol(PlotFromHyd, FIndex).EngValue / SFPAC)
                If AcreFeet = OneTime Then
                    _VOLUME_0.Text = HHVB6.Format(S, "0.000") & _
                                      " " & UnitVol
                Else
                    _VOLUME_0.Text = HHVB6.Format(S, "#,##0") & " " & UnitVol
                End If
                S = (Vol(PlotToHyd, FIndex).EngValue / SFPAC)
                If AcreFeet = OneTime Then
                    _VOLUME_1.Text = HHVB6.Format(S, "0.000") & " " & UnitVol
                Else
                    _VOLUME_1.Text = HHVB6.Format(S, "#,##0") & " " & UnitVol
                End If
        End Select
        ' Starting YMAXV at -1000 ensures any peak replaces it; the flow axis always starts at 0.
        YMAXV = -1000
        YMINV = 0
        XMAXV = 0
        ' The left edge uses the SCX from the previous draw, because SCX is recomputed later in
        ' this call: XMINMOD 2 with SCX 10 starts the plot at point 20.
        XMINV = XMINMOD * SCX
        If XMINV < 0 Then
            XMINV = 0
        End If
        ' For each drawn hydrograph, Points becomes the last index whose ordinate is at least 2%
        ' of that hydrograph's peak, plus 1. With peak 50 and the last ordinate of 1 or more at
        ' index 87, Points is 88. MaxXPoints keeps the widest value, and a Points of 0 is raised
        ' to 2, giving 3.
        If bCalculateMaxXPoints Then
            MaxXPoints = 0
            For HX = PlotFromHyd To PlotToHyd Step StepHyd
                For I = XMINV To (PN - 1)
                    If H(I, HX, FIndex) >= (0.02 * QPK(HX, FIndex).EngValue) Then _
                    Points = I
                Next I
                If Points = 0 Then Points = 2
                Points = Points + 1
                If Points > MaxXPoints Then MaxXPoints = Points
            Next HX
        End If
        Points = MaxXPoints
        ' HX is left at PlotToHyd so the time labels below use that hydrograph's DUR time step.
        HX = PlotToHyd
        For I = PlotFromHyd To PlotToHyd Step StepHyd
            If QPK(I, FIndex).EngValue > YMAXV Then _
            YMAXV = QPK(I, FIndex).EngValue
        Next I
        If MaxXPoints > 0 Then Points = MaxXPoints
        XMAXV = Points
        If MaxXPoints = 0 Then MaxXPoints = Points
        QMax = YMAXV
        ' Rounds the top of the axis up past the peak: 12.3 becomes 13, and 12.0 also becomes 13.
        ' QMax keeps the unrounded peak.
        YMAXV = Fix(YMAXV + 1)
        DATUM = YMINV
        HT = YMAXV
        ' In auto mode the span Points × DUR(HN) decides the unit. At 122 minutes or less the plot
        ' uses minutes; 100 points at 2 minutes is 200, which switches to hours.
        If TimeUnit = 0 Then
            If (Points * DUR(HN)) <= 122 Then
                TimeUnit = 1
                _TPEAK_0.Text = HHVB6.Format(TPK(PlotFromHyd, _
                                 FIndex), "0") & My.Resources.HydroApp__min
                _TPEAK_1.Text = HHVB6.Format(TPK(PlotToHyd, _
                                 FIndex), "0") & My.Resources.HydroApp__min
                BottomTitle = My.Resources.HydroApp_Time__min_
                MNUTimeMin.Checked = True
                MNUTimeHrs.Checked = False
            Else
                TimeUnit = 60
                _TPEAK_0.Text = HHVB6.Format(TPK(PlotFromHyd, _
                                 FIndex) / TimeUnit, "0.00") & My.Resources.HydroApp__hrs
                _TPEAK_1.Text = HHVB6.Format(TPK(PlotToHyd, _
                                 FIndex) / TimeUnit, "0.00") & My.Resources.HydroApp__hrs
                BottomTitle = My.Resources.HydroApp_Time__hrs_
                MNUTimeMin.Checked = False
                MNUTimeHrs.Checked = True
            End If
        Else
            Select Case TimeUnit
                Case 60
                    _TPEAK_0.Text = HHVB6.Format(TPK(PlotFromHyd, _
                                 FIndex) / TimeUnit, "0.00") & My.Resources.HydroApp__hrs
                    _TPEAK_1.Text = HHVB6.Format(TPK(PlotToHyd, _
                                 FIndex) / TimeUnit, "0.00") & My.Resources.HydroApp__hrs
                    BottomTitle = My.Resources.HydroApp_Time__hrs_
                    MNUTimeMin.Checked = False
                    MNUTimeHrs.Checked = True
                Case Else
                    _TPEAK_0.Text = HHVB6.Format(TPK(PlotFromHyd, _
                                 FIndex), "0") & My.Resources.HydroApp__min
                    _TPEAK_1.Text = HHVB6.Format(TPK(PlotToHyd, _
                                 FIndex), "0") & My.Resources.HydroApp__min
                    BottomTitle = My.Resources.HydroApp_Time__min_
                    MNUTimeMin.Checked = True
                    MNUTimeHrs.Checked = False
            End Select
        End If

        With Pic
            .FontSize = 8
            .DrawStyle = 0
            .FillStyle = 0
            .FillColor = RGB(0, 0, 255)
            .CreateHydroGraphics()
            .FontSize = 8
            .DrawStyle = 0
            .FillStyle = 0
            .FillColor = RGB(0, 0, 255)
            PADX = XMAXV - XMINV
            .DrawWidth = 1
            ' The time tick is about a tenth of the span, rounded to a multiple of 10 with
            ' CShort's banker's rounding, and at least 5. For 88 points, 8.8 gives 9, then 0.9
            ' gives 1, so SCX is 10. For 40 points, 4 gives 0.4, which rounds to 0, so SCX is 5.
            SCX = CShort(Points / 10)
            SCX = (CShort(SCX / 10) * 10)
            If SCX <= 0 Then SCX = 5
            ' Flow ticks start as 7 steps, each rounded up to cover the range; steps between 6 and
            ' 99 are snapped to tens, then the tick count is trimmed to just cover the range. For
            ' HT 13 and QMax 12.3: step 2 and CShort(6.5) = 6 give 7 ticks, so the axis runs 0 to
            ' 14.
            YScaleTicks = 7
            StartY = CShort(Fix(DATUM))
            YSCALE = Fix((HT - StartY) / YScaleTicks)
            If (YSCALE * YScaleTicks) < HT - StartY Then YSCALE = YSCALE + 1
            If YSCALE > 5 And YSCALE < 100 Then YSCALE = CShort(YSCALE / 10) * 10
            YScaleTicks = CShort((HT - StartY) / YSCALE) + 1
            If (YSCALE * (YScaleTicks - 1) >= (HT - StartY)) Then YScaleTicks = YScaleTicks - 1
            If (YSCALE * YScaleTicks <= (HT - StartY)) Then YScaleTicks = YScaleTicks + 1
            If (YSCALE * (YScaleTicks - 1) > QMax) And (YScaleTicks > 1) Then YScaleTicks = YScaleTicks - 1
            ' Small flows fall back to ten fine ticks. With QMax 0.3 the steps above end with one
            ' tick of size 1; this becomes ten ticks of 0.1, then 0.05 because QMax is below 0.5,
            ' so the axis runs 0 to 0.5.
            If YScaleTicks = 1 Then
                YScaleTicks = 10
                YSCALE = 0.1
            End If
            If (YScaleTicks = 10) And (QMax < 0.5) Then
                YScaleTicks = 10
                YSCALE = 0.05
            End If
            If (YScaleTicks = 10) And (QMax < 0.1) Then
                YScaleTicks = 10
                YSCALE = 0.01
            End If
            ' The converter's NewIncrement and NewNumOfTicks replace the scale computed above, and
            ' every grid line and label below uses the replaced values.
            With New CoordinateConverter(SIQFactor, StartY, YSCALE, _
                                         CType(YScaleTicks, UInt16))
                YSCALE = .NewIncrement
                YScaleTicks = .NewNumOfTicks
            End With
            ' LIMIT is the number of time ticks needed to reach XMAXV, plus XMAXMOD, and XMAXV is
            ' snapped to the last tick. With XMAXV 88 and SCX 10, LIMIT is 9 and XMAXV becomes 90.
            LIMIT = Int(XMAXV / SCX)
            If (LIMIT * SCX) < XMAXV Then
                LIMIT = LIMIT + 1
                If (LIMIT * SCX) >= XMAXV Then XMAXV = LIMIT * SCX
            End If
            LIMIT = LIMIT + XMAXMOD
            XMAXV = LIMIT * SCX
            Points = CShort(XMAXV)
            ' The array bound PN - 1 caps the window so H(I, …) is never read past the last
            ' ordinate.
            If Points > (PN - 1) Then
                Points = (PN - 1)
                XMAXV = Points
            End If
            PADX = XMAXV - XMINV
            ' The picture coordinates leave 14% of the time span on the left and 15% on the right,
            ' 33% of the flow height below the axis for labels and legend, and 25% above it for
            ' titles. Because the top y (SY1) is larger than the bottom y, flow increases upward.
            PlotBottom = StartY - (0.33 * (YSCALE * YScaleTicks))
            SX1 = XMINV - (0.14 * PADX)
            SY1 = StartY + (1.25 * (YSCALE * YScaleTicks))
            SX2 = XMAXV + (0.15 * PADX)
            SY2 = PlotBottom
            .Scale(SX1, SY1, SX2, SY2)
            .ForeColor = QBColor(0)
            .DrawWidth = 1
            .FillStyle = 1
            ' Sets the number of minor grid lines per major tick, at most 5. Step 2 gives 2 lines,
            ' step 1 gives 5, and step 10 or 20 gives 5. A fractional step such as 0.05 gives 0,
            ' so no minor lines are drawn.
            InterYScale = Fix(YSCALE)
            If InterYScale > 6 Then InterYScale = YSCALE / 2
            If InterYScale > 6 Then InterYScale = YSCALE / 3
            If InterYScale > 5 Then InterYScale = 5
            If InterYScale = 1 And YScaleTicks > 1 Then InterYScale = 5
            ' Within major tick J, minor line K sits at J + K/InterYScale steps above StartY, so
            ' the last one coincides with the next major line.
            For J = 0 To (YScaleTicks - 1)
                IncV = J
                For K = 1 To CShort(InterYScale)
                    IncV = IncV + 1 / InterYScale

                    .Line(XMINV, StartY + IncV * YSCALE, LIMIT * SCX, StartY + IncV * YSCALE, RGB(200, 200, 200), False, False)
                Next K
            Next J
            ' Hour labels get one decimal unless the visible window spans at least 24 hours.
            If TimeUnit = 60 Then
                If ((((LIMIT * SCX - XMINV) * DUR(HX)) / TimeUnit) >= 24) Then
                    XFormat = "0"
                Else
                    XFormat = "0.0"
                End If
            Else
                XFormat = "0"
            End If
            .ForeColor = QBColor(0)
            .DrawWidth = 1
            ' Ticks left of XMINV are skipped. A point index becomes a time as index × DUR /
            ' TimeUnit: tick 30 with a 2-minute step in hours mode is labelled 1.0. Each label is
            ' centred under its gridline.
            For J = 0 To LIMIT
                If (J * SCX) >= XMINV Then
                    .Line(J * SCX, StartY, J * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0), False, False)
                    .CurrentX = J * SCX
                    BStr = HHVB6.Format((J * SCX * DUR(HX)) / TimeUnit, XFormat)
                    .CurrentY = StartY - (0.5 * Math.Abs(.TextHeight(BStr)))
                    .CurrentX = .CurrentX - (0.5 * .TextWidth(BStr))
                    .Print(BStr)
                End If
            Next J
            ' Flow axis title placed just above the top of the grid, right-aligned against the
            ' left axis.
            BStr = My.Resources.HydroApp_Q_ & String.Format(My.Resources.HydroApp_format_p0p, UnitQ)
            .CurrentY = StartY + YSCALE * (YScaleTicks * 1.2) - (0.75 * Math.Abs(.TextHeight(BStr)))
            .CurrentX = XMINV - (0.01 * PADX) - Math.Abs(.TextWidth(BStr))
            .Print(BStr)
            ' Draws one rule per major tick, including the top one, with the flow value scaled by
            ' SIQFactor on the left. The right side repeats the flow, or with VolumeOn shows the
            ' percentage of axis height: tick 3 of 6 shows 50.
            For J = 0 To CShort(YScaleTicks)
                .Line(XMINV - (0.01 * PADX), StartY + (J * YSCALE), LIMIT * SCX + (0.01 * PADX), StartY + (J * YSCALE), RGB(0, 0, 0), False, False)
                BStr = HHVB6.Format((StartY + (J * YSCALE)) * SIQFactor, UnitFormat)
                .CurrentY = StartY + (J * YSCALE) + 0.5 * Math.Abs(.TextHeight(BStr))
                .CurrentX = XMINV - (0.01 * PADX) - (1.25 * .TextWidth(BStr))
                .Print(BStr)
                .CurrentY = StartY + (J * YSCALE) + 0.5 * Math.Abs(.TextHeight(BStr))
                .CurrentX = (LIMIT * SCX) + 0.01 * PADX + .TextWidth("A")
                If VolumeOn Then
                    BStr = HHVB6.Format(CType(J / YScaleTicks * 100, Short), "0")
                End If
                .Print(BStr)
            Next J
            BStr = My.Resources.HydroApp_Q_ & String.Format(My.Resources.HydroApp_format_p0p, UnitQ)
            .CurrentY = StartY + YSCALE * (YScaleTicks * 1.2) - (0.75 * Math.Abs(.TextHeight(BStr)))
            .CurrentX = (LIMIT * SCX) + 0.01 * PADX + .TextWidth("A")
            .Print(BStr)
            BStr = BottomTitle
            .CurrentX = (LIMIT * SCX) - 0.3 * Math.Abs(.TextWidth(BStr))
            .CurrentY = StartY - (2 * Math.Abs(.TextHeight(BStr)))
            .Print(BottomTitle)
            .FontBold = True
            .FontSize = 10
            ' The title reads "from through to" when every hydrograph in the range is drawn (step
            ' 1), and "from and to" when only the two ends are drawn.
            BStr = HYDID(PlotFromHyd)
            If StepHyd = 1 Then
                BStr = BStr & My.Resources.HydroApp__through_
            Else
                BStr = BStr & My.Resources.HydroApp__and_
            End If
            BStr = BStr & HYDID(PlotToHyd)
            .CurrentY = StartY + YSCALE * (YScaleTicks * 1.25) - _
                            (0.5 * Math.Abs(.TextHeight(BStr)))
            .CurrentX = XMINV + (0.5 * PADX) - (0.5 * .TextWidth(BStr))
            .Print(BStr)
            .FontBold = False
            .FontSize = 8
            BStr = HHVB6.Format(RetPd(FIndex), "0") & My.Resources.HydroApp__yr_frequency
            .CurrentY = StartY + YSCALE * (YScaleTicks * 1.15) - _
                                (0.5 * Math.Abs(.TextHeight(BStr)))
            .CurrentX = XMINV + (0.5 * PADX) - (0.5 * .TextWidth(BStr))
            .Print(BStr)
            ' Colors cycle through LColor(0) to LColor(16) in drawing order. In through mode the
            ' two end curves are drawn 3 wide and the curves between them 2 wide. Each curve is a
            ' chain of Line calls from the current point, with ordinates offset by StartY.
            LColorIndex = -1
            For HX = PlotFromHyd To PlotToHyd Step StepHyd
                .DrawWidth = 3
                If StepHyd = 1 Then
                    If HX <> PlotFromHyd And HX <> PlotToHyd Then
                        .DrawWidth = 2
                    End If
                End If
                LColorIndex = LColorIndex + 1
                If LColorIndex > 16 Then _
                LColorIndex = 0
                .CurrentX = XMINV
                .CurrentY = StartY + H(XMINV, HX, FIndex)
                ' Points is the snapped and clamped right edge here, so every curve ends at the
                ' same time.
                For I = XMINV To Points
                    Iy = StartY + H(I, HX, FIndex)
                    Ix = I
                    .Line(Ix, Iy, LColor(LColorIndex))
                Next I
            Next HX
            ' The legend below the time labels shows a short colored stroke and the number of the
            ' first hydrograph. The last hydrograph gets a second entry a quarter of the span to
            ' the right, drawn in the last color used by the curve loop.
            BStr = My.Resources.HydroApp___Hyd_No__ & HHVB6.Format(PlotFromHyd, "0")
            .CurrentY = StartY - (3.25 * Math.Abs(.TextHeight(BStr)))
            .CurrentX = XMINV
            Iy = .CurrentY
            Ix = .CurrentX + (0.05 * PADX)
            .Line(.CurrentX, .CurrentY, Ix, Iy, LColor(0), False, False)
            .CurrentY = .CurrentY + 0.5 * Math.Abs(.TextHeight(BStr))
            .Print(BStr)
            If PlotToHyd > PlotFromHyd Then
                BStr = My.Resources.HydroApp___Hyd_No__ & HHVB6.Format(PlotToHyd, "0")
                .CurrentY = StartY - (3.25 * Math.Abs(.TextHeight(BStr)))
                .CurrentX = XMINV + (0.25 * PADX)
                Iy = .CurrentY
                Ix = .CurrentX + (0.05 * PADX)
                .Line(.CurrentX, .CurrentY, Ix, Iy, LColor(LColorIndex), False, False)
                .CurrentY = .CurrentY + (0.5 * Math.Abs(.TextHeight(BStr)))
                .Print(BStr)
            End If
        End With
        ' Records the drawn right edge for XMAXUPBUT_Click.
        NPoints = Points
        Cursor = Cursors.Default
        On Error GoTo 0
        Exit Sub
L0:
        Msg = My.Resources.HydroApp_Plotting_error__Cannot_plot_
        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
        Cursor = Cursors.Default
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Saves the current picture as a bitmap chosen in a save dialog. The file name is cleared
    ''' first, so a dismissed dialog leaves it empty and nothing is written. With Resume Next, a
    ''' failed save returns without a message.
    ''' </summary>
    Private Sub EXPORT()
        CMDialog1Save.FileName = String.Empty
        On Error Resume Next
        With CMDialog1Save
            .Title = My.Resources.HydroApp_Export_Plot
            .Filter = My.Resources.HydroApp_Bitmap____bmp____bmp
            .FilterIndex = 1
            .ShowDialog()
        End With

        ' Error number 32755 skips directly to restoring normal error handling.
        If Err.Number = 32755 Then
            GoTo 100
        End If
        If CMDialog1Save.FileName = String.Empty Then
            Exit Sub
        Else
            ' Lets pending window messages run before the picture image is written.
            System.Windows.Forms.Application.DoEvents()
            Pic.Image.Save(CMDialog1Save.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
        End If
100:    On Error GoTo 0
    End Sub
    Private Sub EXITBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EXITBUT.Click
        ' Resets the shared view state so the next opening chooses its own time unit and rescans
        ' the extent.
        ImPrinting = False
        TimeUnit = 0
        MaxXPoints = 0
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub EXPORTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EXPORTBUT.Click
        EXPORT()
    End Sub
    ''' <summary>
    ''' Refills the hydrograph lists, clamps the selected range, syncs the frequency buttons and,
    ''' unless printing, clears the time window and redraws with a full rescan. Load and Resize call
    ''' it directly.
    ''' </summary>
    Private Sub MULTIHYDPLOT_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim J As Short
        FROMBOX.Items.Clear()
        TOBOX.Items.Clear()
        ' Entries are numbered from 1, so list index = hydrograph number - 1; the Items lookups
        ' below rely on that.
        For J = 0 To DX - 1
            FROMBOX.Items.Add(Str(J + 1) & ". " & _
            EnumToString(GetType(Enums.EnumOGR), OGR(J + 1), True))
            TOBOX.Items.Add(Str(J + 1) & ". " & _
             EnumToString(GetType(Enums.EnumOGR), OGR(J + 1), True))
        Next J
        If (PlotFromHyd <= 0) Then
            PlotFromHyd = 1
        End If
        ' On the first pass, before the form is visible, the range ends at HN; later passes keep
        ' the user's choice.
        If Not Me.Visible Then PlotToHyd = HN
        ' Keeps To inside From..DX so the list lookup below stays in range.
        If (PlotToHyd < PlotFromHyd) Or (PlotToHyd > DX) Then
            PlotToHyd = PlotFromHyd
        End If
        FROMBOX.Text = FROMBOX.Items.Item(PlotFromHyd - 1).ToString
        TOBOX.Text = TOBOX.Items.Item(PlotToHyd - 1).ToString
        ' Button i is enabled only if frequency i + 1 is active. Checking the current button can
        ' raise Frequency_CheckedChanged, which redraws.
        If Frequency.Count > 0 Then
            For J = 1 To 8
                Frequency(J - 1).Enabled = ACTIVEP(J)
            Next J
            Frequency(FIndex - 1).Checked = True
        End If
        If Me.Height > System.Windows.Forms.SystemInformation.WorkingArea.Height Then
            Me.Height = System.Windows.Forms.SystemInformation.WorkingArea.Height
            Me.Top = System.Windows.Forms.SystemInformation.WorkingArea.Top

        End If
        ' Pan offsets and the left edge are reset before a full redraw, so every resize or
        ' activation returns to the automatic window.
        If Not ImPrinting Then
            XMINV = 0
            XMINMOD = 0
            XMAXMOD = 0
            System.Windows.Forms.Application.DoEvents()
            CustomPlot = 0
            PlotHyd(True)
            System.Windows.Forms.Application.DoEvents()

        End If
    End Sub
    ''' <summary>
    ''' Applies the shared unit system (each setter redraws), then runs the activation logic to fill
    ''' the lists and redraw again.
    ''' </summary>
    Private Sub MULTIHYDPLOT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim FormHeight As Integer = System.Windows.Forms.SystemInformation.WorkingArea.Height
        If UnitConvertersManager.IsSI Then
            Call SetUnit2Metric()
        Else
            Call SetUnit2English()
        End If
        MULTIHYDPLOT_Activated(Me, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Each resize rebuilds the lists and redraws at the new size.
    ''' </summary>
    Private Sub MULTIHYDPLOT_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        MULTIHYDPLOT_Activated(Me, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Any close other than OK goes through the exit path so the shared view state is reset.
    ''' </summary>
    Private Sub MULTIHYDPLOT_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            EXITBUT_ClickEvent(EXITBUT, New System.EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' Unchecking a button also raises this event, so only the newly checked one acts. The time
    ''' window is reset but MaxXPoints is kept; PlotHyd is called only once the image list PlotHyd
    ''' indexes at 0 and 1 has images.
    ''' </summary>
    Private Sub Frequency_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Frequency_1.CheckedChanged, _Frequency_7.CheckedChanged, _Frequency_6.CheckedChanged, _Frequency_0.CheckedChanged, _Frequency_5.CheckedChanged, _Frequency_4.CheckedChanged, _Frequency_3.CheckedChanged, _Frequency_2.CheckedChanged
        If CBool(eventSender.Checked) Then
            FIndex = CType(Frequency.IndexOf(eventSender) + 1, Short)
            XMINMOD = 0
            XMAXMOD = 0
            If AndToButImageList.Images.Count > 0 Then PlotHyd(False)
        End If
    End Sub
    ''' <summary>
    ''' Switches the shared unit settings, then redraws with a full rescan.
    ''' </summary>
    Sub SetUnit2English()
        MAINMOD1.SetUnit2English()
        PlotHyd(True)
    End Sub
    Sub SetUnit2Metric()
        MAINMOD1.SetUnit2Metric()
        PlotHyd(True)
    End Sub

    Public Sub MNUExit_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MNUExit.Click
        EXITBUT_ClickEvent(EXITBUT, New EventArgs())
    End Sub

    Public Sub MNUExport_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MNUExport.Click
        EXPORT()
    End Sub

    Public Sub MNUPrint_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MNUPrint.Click
        PRINTBUT_ClickEvent(PRINTBUT, New EventArgs())
    End Sub

    ''' <summary>
    ''' Forces hours and redraws without rescanning the extent.
    ''' </summary>
    Public Sub MNUTimeHrs_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MNUTimeHrs.Click
        TimeUnit = 60
        PlotHyd(False)
    End Sub

    Public Sub MNUTimeMin_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MNUTimeMin.Click
        TimeUnit = 1
        PlotHyd(False)
    End Sub

    ''' <summary>
    ''' An empty selection gives SelectedIndex -1, which becomes hydrograph 1; To is raised to From
    ''' if it comes before it.
    ''' </summary>
    Private Sub PLOTBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PLOTBUT.Click
        PlotFromHyd = CShort(FROMBOX.SelectedIndex + 1)
        If (PlotFromHyd <= 0) Or (PlotFromHyd > DX) Then
            PlotFromHyd = 1
        End If
        PlotToHyd = CShort(TOBOX.SelectedIndex + 1)
        If (PlotToHyd < PlotFromHyd) Then
            PlotToHyd = PlotFromHyd
        End If
        FROMBOX.Text = FROMBOX.Items.Item(PlotFromHyd - 1).ToString
        TOBOX.Text = TOBOX.Items.Item(PlotToHyd - 1).ToString
        PlotHyd(False)
    End Sub
    ''' <summary>
    ''' Asks for a printer; a cancel exits through L0. It then prints the summary header and passes
    ''' this form's current plot state to PrintPlot.PrintMultHyd, so the printed graph matches the
    ''' screen window. The document is ended, and completion is reported unless the output is a
    ''' preview.
    ''' </summary>
    Private Sub PRINTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PRINTBUT.Click
        ImPrinting = True
        On Error GoTo L0
        PrinterSelect.SetDefaultPrinter(PrinterSelect.ShowPrinter(Me, 0))
        If PrinterSelect.PrintCancel Then
            PrinterSelect.PrintCancel = False
            GoTo L0
        End If
        GetLineWidths()
        Me.Refresh()
        Cursor = Cursors.WaitCursor
        PRINTSUMMARY()
        Dim OPr As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
        OPr = mainmen1.Printer
        PrintPlot.PrintMultHyd(OPr, StepHyd, XMINMOD, MaxXPoints, TimeUnit, SCX)
        mainmen1.Printer = OPr
        mainmen1.Printer.EndDoc()
        On Error GoTo 0
        If mainmen1.Printer.PrintAction <> System.Drawing.Printing.PrintAction.PrintToPreview Then
            Msg = My.Resources.HydroApp_Printing_complete_
            MsgBox(Msg, MsgBoxStyle.Information, My.Resources.HydroApp_Hydraflow_Hydrographs_Extension)
        End If
        Cursor = Cursors.Default
        Exit Sub
L0:     On Error GoTo 0
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clears the left pan and rescans the right edge; XMAXMOD is left unchanged.
    ''' </summary>
    Private Sub ResetBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ResetBut.Click
        XMINMOD = 0
        MaxXPoints = 0
        PlotHyd(True)
    End Sub
    ''' <summary>
    ''' Toggles between minutes and hours and mirrors the choice in the shared UnitHr.
    ''' </summary>
    Private Sub TimeUnitBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimeUnitBut.Click
        If TimeUnit = 60 Then
            TimeUnit = 1
            UnitHr = False
        Else
            TimeUnit = 60
            UnitHr = True
        End If
        PlotHyd(False)
    End Sub
    ''' <summary>
    ''' Shrinks the right edge by one tick. It refuses with a beep when only 2 or fewer ticks
    ''' remain, or when the edge would reach the left edge.
    ''' </summary>
    Private Sub XMAXDNBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles XMAXDNBUT.Click
        If (LIMIT <= 2) Or ((XMAXV - SCX) <= XMINV) Then
            Beep()
            Exit Sub
        End If
        MaxXPoints = CShort(MaxXPoints - SCX)
        PlotHyd(False)
    End Sub
    ''' <summary>
    ''' Extends the right edge by one tick. It refuses if the step would pass the array end PN, or
    ''' if both end hydrographs are zero at NPoints after truncating to two decimals (0.004 counts
    ''' as zero).
    ''' </summary>
    Private Sub XMAXUPBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles XMAXUPBUT.Click
        If CShort(NPoints + (SCX / DUR(HN))) >= PN Or (Fix(H(NPoints, _
           PlotFromHyd, FIndex) * 100) * 0.01 <= 0 And _
           Fix(H(NPoints, PlotToHyd, _
           FIndex) * 100) * 0.01 <= 0) Then
            Beep()
            Exit Sub
        End If
        MaxXPoints = CShort(MaxXPoints + SCX)
        PlotHyd(False)
    End Sub
    ''' <summary>
    ''' Moves the left edge back one tick; it beeps and stays at 0 rather than going negative.
    ''' </summary>
    Private Sub XMINDNBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles XMINDNBUT.Click
        XMINMOD = XMINMOD - 1
        If XMINMOD < 0 Then
            Beep()
            XMINMOD = 0
            Exit Sub
        End If
        PlotHyd(False)
    End Sub
    ''' <summary>
    ''' Moves the left edge forward one tick. With SCX 10 and XMAXV 90, XMINMOD can reach 8; at 9
    ''' the step is undone with a beep.
    ''' </summary>
    Private Sub XMINUPBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles XMINUPBUT.Click
        XMINMOD = XMINMOD + 1
        If XMINMOD * SCX >= XMAXV Then
            Beep()
            XMINMOD = XMINMOD - 1
            Exit Sub
        End If
        PlotHyd(False)
    End Sub

    ''' <summary>
    ''' Switching between "through" and "and" changes StepHyd inside PlotHyd; the current extent is
    ''' kept.
    ''' </summary>
    Private Sub ToAndBut_CheckedChanged(sender As Object, e As EventArgs) Handles ToAndBut.CheckedChanged
        PlotHyd(False)
    End Sub
End Class
