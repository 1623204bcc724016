' Toggles the tools picture box TPic between a pond schematic and a stage-versus-discharge plot,
' and handles the outlet and automation check boxes on the form. In plot mode ToolsPlot scans the
' stage, discharge and target arrays of the current record RNO for axis limits, rounds them to
' tidy tick spacings, maps TPic to a user scale with margins, then draws the grid, labels, rating
' curve, riser HGL, target points, tailwater and top-of-pond lines and a legend. Any error, or too
' few points, falls through to the L0 label, which shows a centred "nothing to plot" message.
' ActiveCheck_CheckStateChanged maps eight check boxes onto culvert and weir flags, warns about
' incomplete multi-stage setups, clears stored row-0 results and may trigger AutoRefresh.
Option Strict Off
Option Explicit On
Imports Hydrographs.ReflectionLib

Partial Friend Class PondForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Draws the schematic when ToolsPlotType holds the schematic resource string; otherwise sets
	''' ToolsPlotType to the stage-vs-Q string and builds the plot from the globals for record RNO.
	''' </summary>
	Private Sub ToolsPlot()
		
        TPic.CreateHydroGraphics()
        ' Schematic branch: re-enables the view, zoom and scroll controls that the plot branch
        ' disables. DoEvents lets those control changes be processed before DrawPondSection
        ' paints.
        If ToolsPlotType = My.Resources.PondForm_Schematic Then
            ToolsPlotBut.Text = My.Resources.PondForm_Stage_vs_Q
            FrontBut.Enabled = True
            SecBut.Enabled = True
            LabelBut.Enabled = True
            HGLBUT.Enabled = True
            SCROLLY.Visible = True
            SCROLLX.Visible = True
            Label1(4).Visible = True
            ZoomOutToolsBut.Enabled = True
            ZoomInToolsBut.Enabled = True
            ZoomToolsResetBut.Enabled = True
            System.Windows.Forms.Application.DoEvents()
            DrawPondSection()
            Exit Sub
        End If
		
        ' Plot branch: schematic-only controls are disabled or hidden because the plot below
        ' ignores them.
        ToolsPlotBut.Text = My.Resources.PondForm_Schematic
		ToolsPlotType = My.Resources.PondForm_StagevsQ
		FrontBut.Enabled = False
		SecBut.Enabled = False
		LabelBut.Enabled = False
		HGLBUT.Enabled = False
		SCROLLY.Visible = False
		SCROLLX.Visible = False
		Label1(4).Visible = False
		ZoomOutToolsBut.Enabled = False
		ZoomInToolsBut.Enabled = False
		ZoomToolsResetBut.Enabled = False
		
		CancelPlot = 0
        ' From here on any runtime error jumps to L0 and shows the empty-plot message instead of a
        ' half-drawn graph.
        On Error GoTo L0
		
		' YMAXV starts at -1000 so the first scaled stage always replaces it.
		YMAXV = - 1000
		YMINV = 0
		XMAXV = 0
		XMINV = 0
		If XMINV < 0 Then XMINV = 0
		YMINV = 0 '//  FOR STAGE
		ElevAdjust = 0
		TopofPond = 0
		
		
		'//  HERE IS WHERE WE GET THE MAXIMUM AND MINIMUM VALUES TO SET SCALE
        Dim I As Short
        Dim StartYLabels As String
        ' TopofPond is the highest ELE value, kept as an elevation; the top-of-pond line later
        ' subtracts ELE(0) to turn it into a stage.
        For I = 1 To PondPts
            If ELE(I, RNO).EngValue > TopofPond Then TopofPond = ELE(I, RNO).EngValue
        Next I
        ' The vertical range must fit both the rating curve stages and every target stage, each
        ' scaled by SIElevFactor.
        For I = 1 To PondPts
            
            If STAG(I, RNO).EngValue * SIElevFactor > YMAXV Then YMAXV = STAG(I, RNO).EngValue * SIElevFactor
        Next I
        For I = 1 To IDF
            
            If StageTarget(I) * SIElevFactor > YMAXV Then YMAXV = StageTarget(I) * SIElevFactor
        Next I
		
        ' Points becomes the last index whose stage is positive; with fewer than two such points
        ' there is no curve, so control goes to L0.
        Points = 0
        For I = 1 To PondPts
            If STAG(I, RNO).EngValue > 0 Then Points = I
        Next I
        If Points < 2 Then GoTo L0
		
        '//  HERE IS WHERE WE GET THE MAXIMUM AND MINIMUM VALUES TO SET SCALE
        XMAXV = 0
        ' Index 0 is included here, unlike the stage loops, so the starting discharge also counts
        ' toward the axis maximum.
        For I = 0 To Points
            If DIS(I, RNO).EngValue > XMAXV Then XMAXV = DIS(I, RNO).EngValue
        Next I
        For I = 1 To IDF
            If QTarget(I).EngValue > XMAXV Then XMAXV = QTarget(I).EngValue
        Next I
		
        ' Rounds the discharge maximum up to a tidy value: 0.047 gives Fix(4.7)+1 = 5, so 0.05;
        ' 0.34 gives 0.4; 12.3 gives 13.
        If XMAXV <= 0 Then GoTo L0
        If XMAXV < 0.1 Then
            XMAXV = Fix(XMAXV * 100) + 1
            XMAXV = XMAXV / 100
        ElseIf XMAXV < 1 Then 
            XMAXV = Fix(XMAXV * 10) + 1
            XMAXV = XMAXV / 10
        Else
            XMAXV = Fix(XMAXV + 1)
        End If
		BottomTitle = My.Resources.HydroApp_Discharge_ & String.Format(My.Resources.HydroApp_format_p0p, UnitQ)
		XXaxisTicks = 5

        ' Label precision follows the axis size: three decimals below 0.1, one above 100, two
        ' otherwise.
        If XMAXV > 100 Then
            XFormat = "0.0"
        ElseIf XMAXV < 0.1 Then 
            XFormat = "0.000"
        Else
            XFormat = "0.00"
        End If

        ' QMax keeps the unrounded top stage for the tick trimming below; YMAXV is raised to the
        ' next whole unit, e.g. 7.4 becomes 8.
        QMax = YMAXV
        YMAXV = Fix(YMAXV + 1)

        DATUM = YMINV
        HT = YMAXV
        TPic.FontSize = 8

        TPic.DrawStyle = 0
        TPic.FillStyle = 0
        TPic.FillColor = RGB(0, 0, 255)
        TPic.FontSize = 8
        TPic.DrawStyle = 0
        TPic.FillStyle = 0
        TPic.FillColor = RGB(0, 0, 255)

		
		'First we'll clear the existing graph
		TPic.Cls()
		PADX = XMAXV - XMINV
		TPic.DrawWidth = 1
		' Tick spacing is one fifth of the range, rounded with a power of ten taken from the digit
		' count of its integer form. XMAXV = 13 gives 2.6, formatted "3", exponent 0, so SCX = 3.
		' XMAXV = 0.4 gives 0.08, which rounds to 0, so the fallback below restores 0.08.
		SCX = XMAXV / XXaxisTicks
        Dim exponent As Short = Len(HHVB6.Format(SCX, "0")) - 1
        Dim power As Single = 10 ^ exponent
        SCX = CShort(SCX / power) * power

        If XMAXV <= 5 And SCX <= 0 Then
            SCX = XMAXV / XXaxisTicks
        ElseIf XMAXV < 10 And SCX <= 0 Then 
            SCX = 0.5
        ElseIf SCX <= 0 Then 
            SCX = 1
        End If
		YScaleTicks = 5
		' Vertical ticks: YSCALE is the fifth of the span rounded up, and spans between 6 and 99
		' snap to the nearest ten, e.g. 23 becomes 20. With HT = 8, YSCALE = 2 and the adjustments
		' below settle on 4 ticks covering 0 to 8.
		StartY = CShort(Fix(DATUM))
        YSCALE = Fix((HT - StartY) / YScaleTicks)
        If YSCALE * YScaleTicks < HT - StartY Then YSCALE = YSCALE + 1
        If YSCALE > 5 And YSCALE < 100 Then
            YSCALE = CShort(YSCALE / 10) * 10
        End If
        ' These checks add or remove ticks until the ticks just cover HT - StartY. The QMax check
        ' drops a top tick that is not needed for the real stage.
        YScaleTicks = CShort((HT - StartY) / YSCALE) + 1
        If YSCALE * (YScaleTicks - 1) >= HT - StartY Then YScaleTicks = YScaleTicks - 1
        If YSCALE * YScaleTicks <= HT - StartY Then YScaleTicks = YScaleTicks + 1
        If YSCALE * (YScaleTicks - 1) >= HT - StartY And YScaleTicks > 1 Then YScaleTicks = YScaleTicks - 1
        If YSCALE * (YScaleTicks - 1) >= QMax And YScaleTicks > 1 Then YScaleTicks = YScaleTicks - 1
        ' A one- or two-unit span would leave only one or two gridlines, so it is redrawn as ten
        ' ticks of 0.1 or 0.2.
        If YScaleTicks = 1 Then
            YScaleTicks = 10
            YSCALE = 0.1
        End If
        If YScaleTicks = 2 Then
            YScaleTicks = 10
            YSCALE = 0.2
        End If
        ' LIMIT counts x ticks. If they fall short of XMAXV by more than a small tolerance, one
        ' tick is added and the axis extended: XMAXV = 13 with SCX = 3 gives Int(4.33) = 4, 12 <
        ' 13, so LIMIT = 5 and XMAXV = 15.
        LIMIT = CShort(Int(XMAXV / SCX))
        If LIMIT * SCX - XMAXV < -0.00005 Then
            LIMIT = CShort(LIMIT + 1)
            If LIMIT * SCX >= XMAXV Then XMAXV = LIMIT * SCX
        End If


        ' The converter, built with SIQFactor, returns the increment and tick count that replace
        ' SCX and LIMIT. XMAXV is then rebuilt from them so the axis ends exactly on a tick.
        Dim converter As New CoordinateConverter(SIQFactor, XMINV, SCX, LIMIT)
        SCX = converter.NewIncrement
        LIMIT = converter.NewNumOfTicks
        'LIMIT can be set to zero by CoordinateConverter when the values XMINV and XMAXV are equal.
        'XMAXV has to be greater than XMINV or the data returned by Scale will be an error
        'and the picture box will not display anything.
        XMAXV = LIMIT * SCX

        PADX = XMAXV - XMINV

        ' The user scale adds margins for labels: 14% of the x span on the left, 20% on the right,
        ' and 23% of the y span below and above. SY1 is the larger value, so y increases upward.
        PlotBottom = CSng(StartY - 0.23 * (YSCALE * YScaleTicks))
        SX1 = CSng(XMINV - 0.14 * PADX)
        SY1 = CSng(StartY + 1.23 * (YSCALE * YScaleTicks))
        SX2 = CSng(XMAXV + 0.2 * PADX)
        SY2 = PlotBottom
        TPic.Scale(SX1, SY1, SX2, SY2)   'SCALE TO XMIN,YMIN-XMAX,YMAX

        TPic.ForeColor =  QBColor(0)
        TPic.DrawWidth = 1    'HERE WE GET READY TO DRAW GRID
        TPic.FillStyle = 1
        ' InterYScale is the number of light minor gridlines per major step, capped at 5. For
        ' example, YSCALE 20 gives 10, then 6.67, then 5; a step of 1 also gets 5.
        InterYScale = YSCALE
        If InterYScale > 6 Then InterYScale = YSCALE / 2
        If InterYScale > 6 Then InterYScale = YSCALE / 3


        If InterYScale > 5 Then InterYScale = 5
        If InterYScale = 1 And YScaleTicks > 1 Then InterYScale = 5

        For I = 0 To YScaleTicks - 1
            IncV = I
            For J As Short = 1 To InterYScale
                IncV = IncV + 1 / InterYScale
                TPic.Line(XMINV, StartY + IncV * YSCALE, LIMIT * SCX, StartY + IncV * YSCALE, RGB(200, 200, 200), False, False)
            Next J
        Next I

        TPic.ForeColor =  QBColor(0)  'black
        TPic.DrawWidth = 1
        ' Vertical gridlines sit at discharge positions in engineering units, but their labels are
        ' multiplied by SIQFactor, so positions and printed values can differ in units.
        For I = 0 To LIMIT
            If I * SCX >= XMINV Then
                TPic.Line(I * SCX, StartY, I * SCX, StartY + YSCALE * YScaleTicks, RGB(0, 0, 0), False, False)

                TPic.CurrentX = I * SCX

                StartYLabels = HHVB6.Format(I * SCX * SIQFactor, XFormat)

                TPic.CurrentY = CSng(StartY - 0.5 * Math.Abs(TPic.TextHeight(StartYLabels)))
                TPic.CurrentX = CSng(TPic.CurrentX - 0.5 * TPic.TextWidth(StartYLabels))
                TPic.Print(StartYLabels)

            End If
        Next I

		StartYLabels = My.Resources.HydroApp_Stage_ & String.Format(My.Resources.HydroApp_format_p0p, UnitFeet)
		
        TPic.CurrentY = CSng(StartY + YSCALE * (YScaleTicks * 1.2) - 0.75 * Math.Abs(TPic.TextHeight(StartYLabels)))
        TPic.CurrentX = CSng(XMINV - 0.01 * PADX - 0.75 * Math.Abs(TPic.TextWidth(StartYLabels)))
        TPic.Print(StartYLabels)

        ' Each major horizontal line gets two labels: stage on the left, and on the right the same
        ' stage plus the scaled base elevation ELE(0), giving elevation.
        For I = 0 To YScaleTicks
            TPic.Line(XMINV - 0.01 * PADX, StartY + I * YSCALE, LIMIT * SCX + 0.01 * PADX, StartY + I * YSCALE, RGB(0, 0, 0), False, False)
			Dim YPLOTV As Single
			YPLOTV = StartY + I * YSCALE
			
            StartYLabels = HHVB6.Format(YPLOTV, UnitFormat)
            TPic.CurrentY = CSng(StartY + I * YSCALE + 0.5 * Math.Abs(TPic.TextHeight(StartYLabels)))
            TPic.CurrentX = CSng(XMINV - 0.01 * PADX - 1.25 * TPic.TextWidth(StartYLabels))
            TPic.Print(StartYLabels)

            TPic.CurrentY = CSng(StartY + I * YSCALE + 0.5 * Math.Abs(TPic.TextHeight(StartYLabels)))
            TPic.CurrentX = CSng(LIMIT * SCX + 0.01 * PADX + TPic.TextWidth("A"))
            StartYLabels = HHVB6.Format((YPLOTV + ELE(0, RNO).EngValue * SIElevFactor), UnitFormat)
            TPic.Print(StartYLabels)
        Next I
        StartYLabels = My.Resources.HydroApp_Elev_ & String.Format(My.Resources.HydroApp_format_p0p, UnitFeet)
        TPic.CurrentY = CSng(StartY + YSCALE * (YScaleTicks * 1.2) - 0.75 * Math.Abs(TPic.TextHeight(StartYLabels)))
        TPic.CurrentX = CSng(LIMIT * SCX + 0.01 * PADX + TPic.TextWidth("A"))
        TPic.Print(StartYLabels)
        StartYLabels = BottomTitle

        TPic.CurrentX = CSng(LIMIT * SCX - 0.25 * Math.Abs(TPic.TextWidth(StartYLabels)))


        TPic.CurrentY = CSng(StartY - 2 * Math.Abs(TPic.TextHeight(StartYLabels)))
        TPic.Print(BottomTitle)
		'''  NOW WE PLOT THE ACTUAL GRAPHIC
		
        TPic.CurrentX = CSng(XMINV)
        TPic.CurrentY = CSng(StartY + ElevAdjust + STAG(XMINV, RNO).EngValue * SIElevFactor)
        TPic.DrawWidth = 3
        For I = CShort(XMINV + 1) To Points
            If DIS(I, RNO).EngValue > 0 Then
                TPic.CurrentX = CSng(DIS(I, RNO).EngValue)
                TPic.CurrentY = CSng(StartY + ElevAdjust + STAG(I, RNO).EngValue * SIElevFactor)
                GoTo EX1
            End If
        Next I
EX1:
        For J As Short = I + 1 To Points
            Ix = CSng(DIS(J, RNO).EngValue)
            Iy = CSng(StartY + ElevAdjust + STAG(J, RNO).EngValue * SIElevFactor)
            TPic.Line(Ix, Iy, RGB(53, 138, 206))
        Next J
        TPic.DrawWidth = 1
        TPic.DrawStyle = 0
        'SHOW RISER HGL
        If Structures(12).Enabled And ShowRiser = 1 Then
            For I = CShort(XMINV + 1) To Points
                If RiserHG(I, RNO) > 0 Then
                    TPic.CurrentX = CSng(DIS(I, RNO).EngValue)
                    TPic.CurrentY = CSng(StartY + ElevAdjust + (RiserHG(I, RNO) - ELE(0, RNO).EngValue) * SIElevFactor)
                    GoTo EX2
                End If
            Next I
EX2:
            For J As Short = I + 1 To Points
                Ix = CSng(DIS(J, RNO).EngValue)
                Iy = CSng(StartY + ElevAdjust + (RiserHG(J, RNO) - ELE(0, RNO).EngValue) * SIElevFactor)
                TPic.Line(Ix, Iy, HGLColor(0))
            Next J
        End If

        TPic.DrawWidth = 1
        'STARTNG STAGE
        Ix = 0
        ' Marks the starting stage at zero discharge, in the same colour used for the target line.
        Iy = CSng(StartY + ElevAdjust + STAG(0, RNO).EngValue * SIElevFactor)
        TPic.PSet(Ix, Iy, LColor(11))

        TPic.DrawWidth = 3
        'PLOT TARGET Q,STAGE
        For J As Short = 1 To IDF
            If ACTIVEP(J) And QTarget(J).EngValue > 0 And StageTarget(J) > 0 Then
                Ix = CSng(QTarget(J).EngValue)
                Iy = CSng(StartY + ElevAdjust + StageTarget(J) * SIElevFactor)
                TPic.Line(Ix, Iy, LColor(11))
            End If
        Next J
        ' Each active target gets a filled circle at its own point, and a second circle on the
        ' same stage line at the first curve discharge whose stage reaches the target. Radius is
        ' 0.4% of the scale width, and the colour index is J + 1.
        For J As Short = 1 To IDF
            If ACTIVEP(J) And QTarget(J).EngValue > 0 And StageTarget(J) > 0 Then
                Ix = CSng(QTarget(J).EngValue)
                Iy = CSng(StartY + ElevAdjust + StageTarget(J) * SIElevFactor)
                TPic.DrawWidth = 3
                TPic.FillStyle = 0
                TPic.FillColor = LColor(J + 1)
                TPic.Circle(Ix, Iy, CSng(0.004 * TPic.ScaleWidth), LColor(J + 1), Single.NaN, Single.NaN, 1)
                For L As Short = CShort(XMINV + 1) To Points
                    If STAG(L, RNO).EngValue >= StageTarget(J) Then
                        Ix = CSng(DIS(L, RNO).EngValue)
                        TPic.Circle(Ix, Iy, CSng(0.004 * TPic.ScaleWidth), LColor(J + 1), Single.NaN, Single.NaN, 1)
                        GoTo Finished
                    End If
                Next L
Finished:
            End If
        Next J
		
		TPic.DrawWidth = 2
        ' Tailwater is drawn only when set, as a dashed line across the full axis, with its
        ' elevation converted to stage.
        If TAIL(RNO).EngValue > 0 Then
            TPic.DrawWidth = 1
            TPic.DrawStyle = 1
            TPic.CurrentX = CSng(XMINV)
            TPic.CurrentY = CSng(StartY + ElevAdjust + (TAIL(RNO).EngValue - ELE(0, RNO).EngValue) * SIElevFactor)
            Ix = CSng(LIMIT * SCX)
            Iy = CSng(StartY + ElevAdjust + (TAIL(RNO).EngValue - ELE(0, RNO).EngValue) * SIElevFactor)
            TPic.Line(Ix, Iy, LColor(10))
            TPic.DrawStyle = 0
        End If


		' The top-of-pond line is always dashed black. Its caption starts one x tick in, just
		' above the line.
		TPic.DrawWidth = 1
		TPic.DrawStyle = 1
		TPic.CurrentX = CSng(XMINV)
		TPic.CurrentY = CSng(StartY + ElevAdjust + (TopofPond - ELE(0, RNO).EngValue) * SIElevFactor)
		Ix = CSng(LIMIT * SCX)
        Iy = CSng(StartY + ElevAdjust + (TopofPond - ELE(0, RNO).EngValue) * SIElevFactor)
        TPic.Line(Ix, Iy, ColorTranslator.ToOle(Color.Black))
        TPic.DrawStyle = 0
        TPic.CurrentX = SCX
        TPic.CurrentY = Iy + Math.Abs(TPic.TextHeight(My.Resources.HydroApp_Top))
        TPic.Print(My.Resources.PondForm_Top_of_pond)

		'''   NOW LABEL THE PLOT
		TPic.FontBold = True
        TPic.FontSize = 8
        StartYLabels = My.Resources.PondForm_Stage___Discharge
        TPic.CurrentY = CSng(StartY + YSCALE * (YScaleTicks * 1.2) - 0.5 * Math.Abs(TPic.TextHeight(StartYLabels)))
        TPic.CurrentX = CSng(XMINV + 0.5 * PADX - 0.5 * TPic.TextWidth(StartYLabels))
        TPic.Print(StartYLabels)
        TPic.FontBold = False
        TPic.FontSize = 8
        TPic.DrawWidth = 3
        StartYLabels = My.Resources.PondForm___Actual_Q
        TPic.CurrentY = CSng(StartY - 2.5 * Math.Abs(TPic.TextHeight(StartYLabels)))
        TPic.CurrentX = CSng(XMINV)
        Iy = TPic.CurrentY
        Ix = CSng(TPic.CurrentX + 0.05 * PADX)
        TPic.Line(TPic.CurrentX, TPic.CurrentY, Ix, Iy, RGB(53, 138, 206), False, False)
        TPic.CurrentY = CSng(TPic.CurrentY + 0.5 * Math.Abs(TPic.TextHeight(StartYLabels)))
        TPic.Print(StartYLabels)
		TPic.DrawWidth = 3
        StartYLabels = My.Resources.PondForm___Target_Q
        TPic.CurrentY = CSng(StartY - 2.5 * Math.Abs(TPic.TextHeight(StartYLabels)))
        TPic.CurrentX = CSng(XMINV + 0.255 * PADX)
        Iy = TPic.CurrentY
        Ix = CSng(TPic.CurrentX + 0.05 * PADX)
        TPic.Line(TPic.CurrentX, TPic.CurrentY, Ix, Iy, LColor(11), False, False)
        TPic.CurrentY = CSng(TPic.CurrentY + 0.5 * Math.Abs(TPic.TextHeight(StartYLabels)))
        TPic.Print(StartYLabels)

        If Structures(12).Enabled And ShowRiser = 1 Then
            TPic.DrawWidth = 1
            TPic.DrawStyle = 0
            StartYLabels = My.Resources.HydroApp___Struct_HG
            TPic.CurrentY = CSng(StartY - 2.5 * Math.Abs(TPic.TextHeight(StartYLabels)))
            TPic.CurrentX = CSng(XMINV + 0.51 * PADX)
            Iy = TPic.CurrentY
            Ix = CSng(TPic.CurrentX + 0.05 * PADX)
            TPic.Line(TPic.CurrentX, TPic.CurrentY, Ix, Iy, HGLColor(0), False, False)
            TPic.CurrentY = CSng(TPic.CurrentY + 0.5 * Math.Abs(TPic.TextHeight(StartYLabels)))
            TPic.Print(StartYLabels)
        End If


        '''   END THE SCALING AND FORMATTING SECITON
		Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub

' Reached on any error or when there is too little data. A fixed 0-100 scale centres the message
' regardless of the scale set earlier.
L0:     StartYLabels = My.Resources.HydroApp_Nothing_to_plot_

        TPic.Cls()

        TPic.Scale(0, 0, 100, 100)
        TPic.FontSize = 10
        TPic.CurrentX = CSng(TPic.ScaleWidth * 0.5 - TPic.TextWidth(StartYLabels) * 0.5)
        TPic.CurrentY = CSng(TPic.ScaleHeight * 0.5)
        TPic.Print(StartYLabels)
        Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
	End Sub
	
    Private Sub ActiveCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _ActiveCheck_4.CheckStateChanged, _ActiveCheck_5.CheckStateChanged, _ActiveCheck_0.CheckStateChanged, _ActiveCheck_1.CheckStateChanged, _ActiveCheck_2.CheckStateChanged, _ActiveCheck_3.CheckStateChanged, _ActiveCheck_6.CheckStateChanged, _ActiveCheck_7.CheckStateChanged
        ' Boxes 0-3 map to culverts 1-4 and boxes 4-7 to weirs 1-4, e.g. index 5 sets
        ' ActiveWeir(2).
        Dim Index As Short = Me.ActiveCheck.IndexOf(eventSender)
        ' Changes made while the form loads or while events are suppressed are not stored.
        If ImLoading Or IgnoreEvents Then Exit Sub
        If Index <= 3 Then
            If (ActiveCheck.Item(Index).CheckState) = System.Windows.Forms.CheckState.Checked Then ActiveCulv(CShort(Index + 1), RNO) = True Else ActiveCulv(CShort(Index + 1), RNO) = False
        Else
            If (ActiveCheck.Item(Index).CheckState) = System.Windows.Forms.CheckState.Checked Then ActiveWeir(CShort(Index - 3), RNO) = True Else ActiveWeir(CShort(Index - 3), RNO) = False
        End If
        ' If any culvert 2-4 or weir 1-4 is both multi-stage and active, culvert 1 must be active
        ' with nonzero CSR and CSS values, otherwise a warning is shown. Nothing is changed.
        If (CSM(2, RNO) And ActiveCulv(2, RNO)) Or (CSM(3, RNO) And ActiveCulv(3, RNO)) Or (CSM(4, RNO) And ActiveCulv(4, RNO)) Or (WSM(1, RNO) And ActiveWeir(1, RNO)) Or (WSM(2, RNO) And ActiveWeir(2, RNO)) Or (WSM(3, RNO) And ActiveWeir(3, RNO)) Or (WSM(4, RNO) And ActiveWeir(4, RNO)) Then

            If CSR(1, RNO).EngValue = 0 Or CSS(1, RNO).EngValue = 0 Or ActiveCulv(1, RNO) = False Then
                Msg = My.Resources.PondForm_When_using_multi_stage_option_s___Culvert_A_data_must_be_complete_and_active_
                MsgBox(Msg, CType(vbExclamation + vbOKOnly, MsgBoxStyle), My.Resources.PondForm_Data_Missing)
			End If
		End If
        ' The same test without weir 1 checks that weir 1 is active with nonzero WSL and WSEL
        ' values; this is again only a warning.
        If (CSM(2, RNO) And ActiveCulv(2, RNO)) Or (CSM(3, RNO) And ActiveCulv(3, RNO)) Or (CSM(4, RNO) And ActiveCulv(4, RNO)) Or (WSM(2, RNO) And ActiveWeir(2, RNO)) Or (WSM(3, RNO) And ActiveWeir(3, RNO)) Or (WSM(4, RNO) And ActiveWeir(4, RNO)) Then

            If WSL(1, RNO).EngValue = 0 Or WSEL(1, RNO).EngValue = 0 Or ActiveWeir(1, RNO) = False Then
                Msg = My.Resources.PondForm_Adding_a_Riser_weir__Weir_A__is_recommended_when_using_multi_stage_option_s__
                MsgBox(Msg, CType(vbExclamation + vbOKOnly, MsgBoxStyle), My.Resources.PondForm_Drawing_error)
			End If
		End If
        ' Outlet flags changed, so the row-0 peak, storage, elevation and riser values for each
        ' IDF column are cleared before any refresh.
        For I As Short = 1 To IDF
            QPK(0, I).EngValue = 0
            MSTOR(0, I).EngValue = 0
            MEL(0, I).EngValue = 0
            MaxRiser(0, I) = 0
        Next I

		If AutoRefreshCheck.CheckState = System.Windows.Forms.CheckState.Checked Then AutoRefresh()
		
	End Sub
	
	Private Sub AutoRefreshCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AutoRefreshCheck.CheckStateChanged
		' Case 0 is Unchecked: the manual Update button is enabled only while auto-refresh is off.
		Select Case AutoRefreshCheck.CheckState
			Case 0
				UpdateBut.Enabled = True
			Case Else
				UpdateBut.Enabled = False
		End Select
	End Sub
	
	Private Sub AutoRoute_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AutoRoute.CheckStateChanged
		' Case 0 is Unchecked: the manual Route button is enabled only while automatic routing is
		' off.
		Select Case AutoRoute.CheckState
			Case 0
				RouteBut.Enabled = True
			Case Else
				RouteBut.Enabled = False
		End Select
	End Sub
End Class
