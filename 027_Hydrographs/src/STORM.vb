' Edits a custom design storm held in PCUST, where element 0 is the time step in minutes and
' elements 1 to PN are cumulative precipitation ratios between 0 and 1. Values flow from PCUST
' into TableArray through TABLEGRID for display in TDBGrid1, back into PCUST through UpdateValues
' when OK is pressed, and onto Pic through Plot, drawn as a cumulative curve or as incremental
' bars according to GSTYLE. OPEN and SAVE read and write the same PN+1 values in order, step
' first. Changing the step in TIM2 can resample the ratios to the new step through CONVERT before
' the grid is reloaded.
Option Strict Off
Option Explicit On
Partial Friend Class STORM
	Inherits System.Windows.Forms.Form
	
	
	
    ''' <summary>
    ''' Backing table for TDBGrid1 with three columns (point number, time, ratio); TABLEGRID
    ''' rebuilds it from PCUST and UpdateValues reads the ratio back from column index 2.
    ''' </summary>
    Public TableArray As New DataTable
    ''' <summary>
    ''' Plot style toggled by StyleBut: 0 draws the cumulative curve and 1 the incremental bars; it
    ''' starts at 0.
    ''' </summary>
    Dim GSTYLE As Short

    Public Sub EDITHYD()

    End Sub

    ''' <summary>
    ''' Resamples the cumulative ratios from the old step PCUST(0) to the step chosen in TIM2 by
    ''' linear interpolation inside each old interval. For example, going from 6 to 3 minutes with
    ''' PCUST(1) = 0.1, new point 1 at 3 minutes gets 0.05 and new point 2 at 6 minutes gets 0.1.
    ''' </summary>
    Private Sub CONVERT()

        Dim C, I, A As Short
        Dim HLEFT As Single
        Dim HALL As Object
        Dim XPREC As Object
        Dim YPREC, PTIME, PLAST As Single
        Dim PX1, PX2 As Single
        ' New values are built in X so PCUST keeps the old ratios while they are still being read;
        ' entries never reached stay empty and compare equal to 0 in the check below.
        Dim X(PN) As Object

        HALL = HHVal(Int(TIM2.Text))
        If HALL <> PCUST(0) Then
            XPREC = PCUST(0)

            ' PCUST(0) is set to 0 so that, for the first old interval, PCUST(C - 1) acts as a
            ' zero starting ratio instead of the step length.
            PCUST(0) = 0
            Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' PTIME is the end time of old interval C and YPREC its rise in ratio; each new point
            ' whose time falls in (PTIME - XPREC, PTIME] is interpolated along that segment.
            For C = 1 To PN
                PTIME = C * XPREC
                YPREC = PCUST(C) - PCUST(C - 1)

                For I = 1 To PN
                    HLEFT = I * HALL

                    If (HLEFT > (PTIME - XPREC)) And (HLEFT <= PTIME) Then

                        PX2 = HLEFT - (PTIME - XPREC)

                        X(I) = PCUST(C - 1) + (YPREC / XPREC) * PX2
                    End If
                Next
                ' Once the old curve reaches 1 the rest is ignored, and PTIME is left at the end
                ' time of that interval for the check below.
                If PCUST(C) >= 1 Then Exit For
            Next
            'Check points #3 and greater
            For A = 3 To PN
                ' Finds the first empty point after two filled ones, which marks the end of the
                ' resampled data, and forces the curve to finish at 1: at the last filled point if
                ' its time is already at or past PTIME, otherwise at the empty point after it.
                If (((X(A) = 0) And (X(A - 1) > 0)) And (X(A - 2) > 0)) Then
                    If (A - 1) * HALL >= PTIME Then
                        X(A - 1) = 1
                        Exit For
                    Else
                        X(A) = 1
                        Exit For
                    End If
                End If
            Next A

            ' Copying back and restoring the new step in PCUST(0) before TABLEGRID makes the grid
            ' show the resampled values, which OK_Click later reads back.
            For A = 1 To PN
                PCUST(A) = X(A)
            Next A
            PCUST(0) = HALL
            TABLEGRID()
            Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub
	
	''' <summary>
	''' Draws the storm on Pic with point indices on the x axis and ratios on the y axis; tick
	''' labels are converted to minutes or hours and to percent.
	''' </summary>
	Private Sub Plot()
		Dim YAXDIS As String
		Dim JUNIT As Object
		Dim TMPSTR As String
        Dim I As Short
		Dim JJ As Short

        Dim YMAX As Single
		Dim YMIN As Single
		Dim YPOINT As Single
		Dim YMINY As Single
		Dim IYMINR As Short
        Dim IYMAXR As Short
		Dim XPOINT2 As Single
		Dim YPOINT2 As Single
		Dim XPOINT1 As Single
		Dim YPOINT1 As Single
		Dim YMAXY As Single
		Dim IXI As Short
		Dim BYMIN, XMAX, XMIN, YMAX2, DEL, DELU, SCALE, YSCALE As Single
        Dim DELU1, XADJN, XADJP, XRANGE As Single
		Dim IDEL, IDELS As Short

		Cursor = System.Windows.Forms.Cursors.WaitCursor
		On Error GoTo 0
		' YMAX starts below any valid ratio so the first positive value replaces it.
		YMAX = -1000
		YMIN = 0
		XMIN = 0
		XADJP = 0
		XADJN = CInt(XADJP * DELU1)
		If XADJN < 0 Then
			XADJN = 0
		End If

		With Me
			'FIND # OF PRECIP VALUES
            'TAKES CARE OF ZEROS OUTSIDE THE VALID DATA POINTS
			For I = 1 To PN
                ' XMAX ends as the index of the last positive ratio; YMAX becomes the largest
                ' cumulative ratio or, in incremental style, the largest rise between neighbouring
                ' points.
                If PCUST(I) > 0 Then
                    XMAX = I
                    If GSTYLE = 0 Then
                        'cumulative
                        If PCUST(I) > YMAX Then YMAX = PCUST(I)
                    Else

                        If (PCUST(I) - PCUST(I - 1)) > YMAX Then YMAX = (PCUST(I) - PCUST(I - 1))
                    End If
                End If
            Next I
            ' With no positive ratio there is nothing to draw, so the picture is cleared and the
            ' cursor restored before leaving.
            If XMAX <= 0 Then
                Pic.Cls()
                Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If

            'FIND THE NORMAL RANGE
            XRANGE = XMAX
            YMAX2 = YMAX
            ' YPOINT is never assigned, so YMIN, and with it the start index of the drawing loops,
            ' is 0.
            YMIN = YPOINT

            YMINY = YMIN

            ' The time unit switches to hours when the last point lies beyond 240 minutes; for
            ' example 50 points at a 6 minute step is 300 minutes, 5 hours, labelled with one
            ' decimal, and whole hours are used from 24 hours up.
            If XMAX * PCUST(0) / 60 > 4 Then
                JUNIT = 60
                YAXDIS = My.Resources.HydroApp_Time__hrs_ 'TIME(hrs) DISPL LABEL
                If XMAX * PCUST(0) / 60 >= 24 Then
                    TMPSTR = "0"
                Else
                    TMPSTR = "0.0"
                End If
            Else
                JUNIT = 1
                YAXDIS = My.Resources.HydroApp_Time__min_ 'TIME(min) DISPL LABEL
                TMPSTR = "0"
            End If

            Pic.CreateHydroGraphics()

            Pic.FontSize = 8

            Pic.DrawStyle = 0
            Pic.FillStyle = 0


            'SET DEFAULT COLOR FOR SUBSEQUENT DRAWS
            Pic.FillColor = RGB(0, 0, 255)

            Dim vRange As Single
            Dim xDivisions As Short
            Dim YDIVSION As Single
            Dim xMinValue As Single
            Dim xMaxValue As Single
            Dim yMinValue As Single
            Dim yMaxValue As Single
            Dim xOffset As Short
            ' BYMIN is never assigned, so vRange equals the y peak here and the x range once the
            ' axis is fixed below.
            vRange = YMAX2 - BYMIN

            Pic.DrawWidth = 1

            ' IDEL is the x tick spacing in points: a tenth of the duration brought back to
            ' points, rounded down to tens and then to a multiple of JUNIT, with fallbacks when a
            ' step gives 0. For 10 points at 6 minutes this gives 6, then 1, then 0, so Int(10/10)
            ' = 1, kept as 1 with JUNIT 1, giving a tick every 6 minutes.
            IDEL = XMAX * PCUST(0) / 10
            IDEL = IDEL \ PCUST(0)
            IDEL = (IDEL \ 10) * 10
            If (IDEL <= 0) Then IDEL = Int(XMAX / 10)
            IDEL = Int(IDEL / JUNIT) * JUNIT
            If IDEL <= 0 Then IDEL = 1

            yMinValue = YMIN
            YDIVSION = 7
            ' yMaxValue is the y value of the graph's base; for ratios, which stay below 7, the
            ' truncation makes it 0.
            yMaxValue = Fix((YMAX2 - yMinValue) / YDIVSION)

            ' The y grid has five divisions of DELU1 each, and DELU1 shrinks for small peaks so
            ' the grid stays close to the data; a 0.2 spacing covers ratios up to 1.0.
            YDIVSION = 5
            DELU1 = 0.2
            If YMAX2 < 0.5 Then DELU1 = 0.1
            If YMAX2 < 0.25 Then DELU1 = 0.05
            If YMAX2 <= 0.1 Then DELU1 = 0.02
            If YMAX2 <= 0.05 Then DELU1 = 0.01
            'DETERMINES THE MAXIMUM OF THE RANGE OF VALUES FOR THE X AXIS
            JJ = Int(XRANGE / IDEL)
            If (JJ * IDEL) < XRANGE Then
                JJ = JJ + 1
                If (JJ * IDEL >= XRANGE) Then XRANGE = JJ * IDEL
            End If
            If JJ > 10 Then
                '        'DETERMINES THE MAXIMUM OF THE RANGE OF VALUES FOR THE X AXIS
                JJ = 10
                IDEL = XRANGE / JJ
                If (IDEL * JJ) < XRANGE Then IDEL = IDEL + 1
                If JJ * IDEL >= XRANGE Then JJ = XRANGE / IDEL
                If (JJ * IDEL) < XRANGE Then JJ = JJ + 1
            End If
            ' XRANGE is rounded up to a whole number of ticks so the last tick sits at the right
            ' end of the grid.
            XRANGE = JJ * IDEL
            vRange = XRANGE - BYMIN

            ' The graph's base is yMaxValue (0): the margins below it (tick labels) and above it (titles)
            ' are measured from the base, not from the left edge.

            yMinValue = XMIN - 0.16 * vRange
            ' Despite their names, yMinValue and xMaxValue hold the left and right x limits and
            ' xMinValue the top y limit, 1.4 grid heights above the base; the bottom limit lies
            ' 0.36 grid heights below the base to leave room for the time labels.
            xMinValue = yMaxValue + (1.4 * (DELU1 * YDIVSION))

            xMaxValue = XRANGE + 0.18 * vRange

            Pic.Scale(yMinValue, xMinValue, xMaxValue, yMaxValue - 0.36 * (DELU1 * YDIVSION))
            '------------------------------------------
            Pic.ForeColor = QBColor(0)         'black

            Pic.DrawWidth = 1
            'HORIZ GRID LINES
            Pic.FillStyle = 1

            Pic.ForeColor = QBColor(0) 'black

            Pic.DrawWidth = 1
            ' The tick format is kept apart from TMPSTR, which each label overwrites.
            Dim XFMT As String = TMPSTR
            ' Each tick is a vertical line at IXI * IDEL points spanning the grid height, labelled
            ' with its time (points times step divided by JUNIT) and centred on the line.
            For IXI = 0 To JJ
                If ((IXI * IDEL) >= (XMIN)) Then
                    ''VERT LINES
                    Pic.Line((IXI * IDEL), yMaxValue, (IXI * IDEL), yMaxValue + DELU1 * YDIVSION, RGB(0, 0, 0), False, False)

                    Pic.CurrentX = (IXI * IDEL)
                    TMPSTR = HHVB6.Format((IXI * IDEL * PCUST(0) / JUNIT), XFMT)
                    Pic.CurrentY = yMaxValue - 0.5 * Math.Abs(Pic.TextHeight(TMPSTR))
                    Pic.CurrentX = Pic.CurrentX - 0.5 * Pic.TextWidth(TMPSTR)
                    Pic.Print(TMPSTR)
                End If
            Next IXI
            'X as lable
            TMPSTR = My.Resources.storm_P____ 'P(in)
            Pic.CurrentY = yMaxValue + (DELU1 * YDIVSION * 1.3)
            Pic.CurrentX = XMIN - 0.01 * vRange - 1.2 * Math.Abs(Pic.TextWidth(TMPSTR))
            Pic.Print(TMPSTR)

            ' Horizontal grid lines sit at each DELU1 step and are labelled in whole percent on
            ' both sides; each value is truncated to four decimals before being scaled by 100.
            For I = 0 To YDIVSION
                Pic.Line(XMIN - 0.01 * vRange, yMaxValue + I * DELU1, XRANGE + 0.01 * vRange, yMaxValue + I * DELU1, RGB(0, 0, 0), False, False)
                TMPSTR = HHVB6.Format(Fix((yMaxValue + I * DELU1) * 10000) / 10000 * 100, "0")
                Pic.CurrentY = yMaxValue + I * DELU1 + (0.5 * Math.Abs(Pic.TextHeight(TMPSTR)))
                Pic.CurrentX = XMIN - 0.01 * vRange - 1.25 * Pic.TextWidth(TMPSTR)
                Pic.Print(TMPSTR)
                Pic.CurrentY = yMaxValue + I * DELU1 + (0.5 * Math.Abs(Pic.TextHeight(TMPSTR)))
                Pic.CurrentX = XRANGE + 0.01 * vRange + Pic.TextWidth("A")
                Pic.Print(TMPSTR)
            Next I
            'Precip. ALABEL
            TMPSTR = My.Resources.storm_P____ 'P(in)  center
            Pic.CurrentY = yMaxValue + (DELU1 * YDIVSION * 1.3)
            Pic.CurrentX = XRANGE + 0.01 * vRange
            Pic.Print(TMPSTR)

            'TIME ALABEL
            TMPSTR = YAXDIS 'SET HORIZ LABEL
            Pic.CurrentX = XRANGE - 0.3 * Math.Abs(Pic.TextWidth(TMPSTR))
            Pic.CurrentY = yMaxValue - 1.5 * Math.Abs(Pic.TextHeight(TMPSTR))
            Pic.Print(YAXDIS)

            Pic.FontBold = False
            Pic.FontSize = 8

            '------------------------------------------
            TMPSTR = CDSTITLE
            ' The file title and then the style name are stacked above the grid, each centred over
            ' the plot width.
            Pic.CurrentY = yMaxValue + DELU1 * YDIVSION + 2.6 * Math.Abs(Pic.TextHeight(TMPSTR))
            Pic.CurrentX = YMIN + 0.5 * vRange - 0.5 * Pic.TextWidth(TMPSTR)
            Pic.Print(TMPSTR)

            Pic.FontBold = False
            Pic.FontSize = 8

            Pic.DrawWidth = 2

            Pic.FontBold = True
            Pic.FontSize = 8
            If GSTYLE = 1 Then
                TMPSTR = My.Resources.HydroApp_Incremental
            Else
                TMPSTR = My.Resources.storm_Cumulative
            End If
            Pic.CurrentY = yMaxValue + DELU1 * YDIVSION + 1.5 * Math.Abs(Pic.TextHeight(TMPSTR))
            Pic.CurrentX = YMIN + 0.5 * vRange - 0.5 * Pic.TextWidth(TMPSTR)
            Pic.Print(TMPSTR)
            Pic.FontBold = False
            ' Cumulative style draws a polyline from the origin set just before the loop through
            ' each point up to XMAX; point 0 is forced to 0 because PCUST(0) holds the step, not a
            ' ratio.
            Select Case GSTYLE
                Case 0
                    Pic.CurrentY = 0
                    Pic.CurrentX = 0
                    For I = CShort(YMIN) To XMAX
                        XPOINT2 = I
                        If I = 0 Then
                            YPOINT2 = 0
                        Else
                            YPOINT2 = PCUST(I)
                        End If
                        Pic.Line(XPOINT2, YPOINT2, RGB(0, 102, 204))
                    Next I
                ' Incremental style outlines one bar per interval: up the left edge to the rise,
                ' across to the right edge, then back down to 0. The first rise is PCUST(1)
                ' itself, for the same reason that point 0 is skipped above.
                Case 1
                    Pic.CurrentY = 0
                    Pic.CurrentX = YMIN
                    For I = CShort(YMIN + 1) To XMAX
                        XPOINT1 = I - 1
                        If I = 1 Then
                            YPOINT1 = PCUST(I)
                        Else
                            YPOINT1 = PCUST(I) - PCUST(I - 1)
                        End If
                        Pic.Line(XPOINT1, 0, XPOINT1, YPOINT1, RGB(0, 102, 204), False, False)
                        XPOINT1 = I
                        Pic.Line(XPOINT1, YPOINT1, RGB(0, 102, 204))
                        YPOINT1 = 0
                        Pic.Line(XPOINT1, YPOINT1, RGB(0, 102, 204))
                    Next I
            End Select
        End With
		Cursor = System.Windows.Forms.Cursors.Default
        On Error GoTo 0
    End Sub
	
	''' <summary>
	''' Commits pending grid edits and copies the ratio column into PCUST(1) to PN. Out-of-range
	''' entries are replaced by "0" in the table before the copy, with one message per bad row; the
	''' ordering and first-point checks only warn and leave the values as entered.
	''' </summary>
	Private Sub UpdateValues()
		
		Dim J, K As Short
		
		TDBGrid1.Update()
		
		For K = 1 To PN
			If (HHVal(TableArray.Rows(K - 1).Item(2)) < 0) Or (HHVal(TableArray.Rows(K - 1).Item(2)) > 1) Then
                TableArray.Rows(K - 1).Item(2) = "0"
                Msg = My.Resources.storm_Invalid_values_were_found__Precip__ratio_s__must_be_greater_equal_0_and_less_equal_1dot0_
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Invalid_Value_s_)
            End If
		Next K
		
		J = 2
		For K = 1 To PN
			PCUST(K) = HHVal(CStr(TableArray.Rows(K - 1).Item(J)))
		Next K
        For K = 2 To PN
            ' A zero is not reported, so trailing unused points may follow the last ratio.
            If (PCUST(K) < PCUST(K - 1)) And PCUST(K) <> 0 Then
                Msg = My.Resources.storm_Precipitation_ratios_must_increase_with_time_
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.storm_Invalid_Values)
            End If
        Next K
        If PCUST(1) <= 0 Then
            Msg = My.Resources.storm_Precipitation_ratios_must_begin__greater_than_zero__at_Point_No__1_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.storm_Invalid_Values)
        End If
    End Sub
	
	''' <summary>
	''' Rebuilds TableArray from PCUST with one row per point and rebinds the grid. Steps up to 15
	''' minutes show times in minutes; longer steps show hours to one decimal, so point 3 at a 30
	''' minute step reads 1.5. Zero ratios show as "-".
	''' </summary>
	Private Sub TABLEGRID()

        'INITIALIZE X-Y TABLE

        TableArray.Clear()
        ' Columns are cleared as well because the time column header depends on the current step.
        TableArray.Columns.Clear()

        TableArray.Columns.Add(My.Resources.HydroApp_Point & vbCrLf & My.Resources.HydroApp_No_)
        If PCUST(0) <= 15 Then
            TableArray.Columns.Add(My.Resources.HydroApp_Time & vbCrLf & My.Resources.HydroApp__min_)
        Else
            TableArray.Columns.Add(My.Resources.HydroApp_Time & vbCrLf & My.Resources.HydroApp__hrs_)
        End If
        TableArray.Columns.Add(My.Resources.storm_Precip_ & vbCrLf & My.Resources.storm_Ratio)


        Dim I, J As Short
        For I = 1 To PN

            Dim newRow As DataRow = TableArray.NewRow

            For J = 0 To 2
                Select Case J
                    Case 0
                        newRow.Item(J) = HHVB6.Format(I, "0")
                    Case 1
                        If PCUST(0) <= 15 Then
                            newRow.Item(J) = HHVB6.Format(I * PCUST(0), "0")
                        Else
                            newRow.Item(J) = HHVB6.Format((I / 60) * PCUST(0), "0.0")
                        End If
                    Case 2
                        If PCUST(I) = 0 Then
                            newRow.Item(J) = "-"
                        Else
                            newRow.Item(J) = HHVB6.Format(PCUST(I), "0.0000")
                        End If
                End Select
            Next J
            TableArray.Rows.Add(newRow)
        Next I
        Cursor = System.Windows.Forms.Cursors.Default
        TDBGrid1.SetDataBinding(TableArray, "")
        TDBGrid1.Rebind(True)
        TDBGrid1.Splits(0).ColumnCaptionHeight = 50

        TDBGrid1.Focus()
		TDBGrid1.MoveFirst()
		
	End Sub
	
	
	''' <summary>
	''' Closes with a Cancel result; nothing here restores PCUST, so changes already made by OK,
	''' CLEAR, OPEN or a conversion remain.
	''' </summary>
	Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        TDBGrid1.EditActive = False
        Me.Close()
	End Sub
	
	Private Sub CLEAR_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CLEAR.Click
		
		Msg = My.Resources.storm_Clear_pricipitation_table_
		Beep()
        If (MsgBox(Msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.HydroApp_Clear_Table) <> MsgBoxResult.Yes) Then
            TDBGrid1.Focus()
            Exit Sub
        End If
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' ReDim without Preserve resets every ratio to 0; the step is then set to the 6 minute
        ' default and shown in TIM2.
        ReDim PCUST(PN)

        PCUST(0) = 6
        TIM2.Text = CStr(PCUST(0))
        TABLEGRID()
        Plot()

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub
	
	''' <summary>
	''' Refreshes every view from PCUST (step box, file label, grid and plot) and is invoked
	''' directly by STORM_Load and OPEN_ClickEvent. A zero step is replaced by 6 first, since
	''' TABLEGRID and Plot scale times by it.
	''' </summary>
	Private Sub STORM_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If PCUST(0) = 0 Then PCUST(0) = 6
        TIM2.Text = CStr(PCUST(0))

        CDSNAME.Text = My.Resources.storm_CDS_file__ & CDSTITLE
        TABLEGRID()
        Plot()
    End Sub
	
	Private Sub STORM_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Centres the form on the primary screen, changing only its X and Y bounds.
		SetBounds(CInt(VB6Compatability.TwipsToPixelsX((VB6Compatability.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)-VB6Compatability.PixelsToTwipsX(Width))/2)), CInt(VB6Compatability.TwipsToPixelsY((VB6Compatability.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)-VB6Compatability.PixelsToTwipsY(Height))/2)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        ' The step choices run from 1 to 480 minutes, the same range TIM2_Leave accepts.
        TIM2.Items.Clear()
        TIM2.Items.Add("1")
        TIM2.Items.Add("2")
        TIM2.Items.Add("3")
        TIM2.Items.Add("4")
        TIM2.Items.Add("5")
        TIM2.Items.Add("6")
        TIM2.Items.Add("10")
        TIM2.Items.Add("12")
        TIM2.Items.Add("15")
        TIM2.Items.Add("30")
        TIM2.Items.Add("60")
        TIM2.Items.Add("90")
        TIM2.Items.Add("120")
        TIM2.Items.Add("180")
        TIM2.Items.Add("240")
        TIM2.Items.Add("300")
        TIM2.Items.Add("360")
        TIM2.Items.Add("420")
        TIM2.Items.Add("480")
        STORM_Activated(Me, New EventArgs())
    End Sub
	
	''' <summary>
	''' Reads and validates the grid into PCUST, rebuilds the table from PCUST so replaced entries
	''' and formatting show, then redraws; SAVE_ClickEvent and TIM2_Leave call it to apply pending
	''' edits.
	''' </summary>
	Private Sub OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        If PCUST(0) <= 0 Then PCUST(0) = 6
        UpdateValues()
        TABLEGRID()

        Plot()
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub
	
    Private Sub OPEN_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPEN.Click
        Dim I As Object

        On Error Resume Next

        CMDialog1Open.Filter = My.Resources.storm__cds_Files____cds
        CMDialog1Save.Filter = My.Resources.storm__cds_Files____cds
        CMDialog1Open.FilterIndex = 1
        CMDialog1Save.FilterIndex = 1
        CMDialog1Open.DefaultExt = "cds"
        CMDialog1Save.DefaultExt = "cds"

        If CMDialog1Open.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        If Err.Number = 32755 Then
            GoTo 201
        End If


        If CMDialog1Open.FileName = String.Empty Then
            Exit Sub
        End If
        CDSFILN = CMDialog1Open.FileName
        CDSTITLE = CMDialog1Open.FileName

        Cursor = System.Windows.Forms.Cursors.WaitCursor

        'OPENS CUSTOM DESIGN STORM__CDS FILE
        FileOpen(1, CDSFILN, OpenMode.Input)

        ' Reads the step and then up to PN ratios, one value per Input; a shorter file stops at
        ' end of file and leaves later PCUST entries unchanged.
        For I = 0 To PN
            Input(1, PCUST(I))
            If (EOF(1)) Then Exit For
        Next I

        FileClose()

201:
        On Error GoTo 0
        ' The last four characters, the length of ".cds", are dropped from the path to form the
        ' window title.
        Text = My.Resources.storm_Custom_Design_Storm____ & Microsoft.VisualBasic.Left(CDSTITLE, Len(CDSTITLE) - 4)

        Cursor = System.Windows.Forms.Cursors.Default
        STORM_Activated(Me, New EventArgs())
    End Sub
	
	Private Sub SAVE_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SAVE.Click
		Dim INDX, I As Object
		CMDialog1Open.FileName = CDSFILN
		CMDialog1Save.FileName = CDSFILN
        On Error Resume Next

        CMDialog1Open.Filter = My.Resources.storm__cds_Files____cds
        CMDialog1Save.Filter = My.Resources.storm__cds_Files____cds
        CMDialog1Open.FilterIndex = 1
        CMDialog1Save.FilterIndex = 1
        CMDialog1Open.DefaultExt = "cds"
        CMDialog1Save.DefaultExt = "cds"

        If CMDialog1Save.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        If Err.Number = 32755 Then
            GoTo 100
        End If

        If CMDialog1Save.FileName = String.Empty Then
            Exit Sub
        End If
        CDSFILN = CMDialog1Save.FileName
        CDSTITLE = CMDialog1Save.FileName

        Cursor = System.Windows.Forms.Cursors.WaitCursor
		' OK_Click runs first so grid edits are validated and stored in PCUST before they are
		' written.
		OK_Click(Ok, New System.EventArgs())
		
		'OPEN CUSTOM DESIGN STORM__CDS FILE
        Dim lStream = My.Computer.FileSystem.OpenTextFileWriter(CDSFILN, False, System.Text.Encoding.ASCII)

        ' Writes the PN+1 values one per line in the order OPEN_ClickEvent reads them, step first,
        ' replacing any existing file.
        For I = 0 To PN
            'WRITE CUSTOM DESIGN STORM__CDS FILE (cds on disk)
            HHWriteLine(lStream, PCUST(I))
        Next I
        lStream.Close()
100:
        On Error GoTo 0
        Text = My.Resources.storm_Custom_Design_Storm____ & Microsoft.VisualBasic.Left(CDSTITLE, Len(CDSTITLE) - 4)

        If PCUST(0) <= 0 Then PCUST(0) = 6

        Cursor = System.Windows.Forms.Cursors.Default

        TDBGrid1.Focus()
    End Sub
	
	''' <summary>
	''' Any style other than 0 switches back to 0, so the toggle always lands on 0 or 1 before
	''' redrawing.
	''' </summary>
	Private Sub StyleBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StyleBut.Click
		Select Case GSTYLE
			Case 0
				GSTYLE = 1
			Case Else
				GSTYLE = 0
		End Select
        Plot()
    End Sub
	
	Private Sub TDBGrid1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TDBGrid1.Enter
        EDITHYD()
    End Sub
	
	''' <summary>
	''' Applies a new step when the step box loses focus; values outside 1 to 480 minutes keep focus
	''' in the box. When any ratio is present and the step changed, the user chooses between
	''' resampling with CONVERT and keeping the ratios per point, which stretches or shrinks the
	''' storm in time.
	''' </summary>
	Private Sub TIM2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TIM2.Leave
        Dim I, M As Short
		
        If HHVal(Me.TIM2.Text) < 1 Or HHVal(Me.TIM2.Text) > 480 Then
            Msg = My.Resources.HydroApp_Invalid_Time_Interval_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            TIM2.Focus()
            Exit Sub
        End If

		M = 0

        ' M flags that at least one ratio is positive, so an empty storm is never offered
        ' conversion.
        For I = 1 To PN
            If PCUST(I) > 0 Then M = 1
        Next I

        If (M = 1 And HHVal(Int(TIM2.Text)) <> PCUST(0)) Then

            Msg = My.Resources.storm_Convert__interpolate__precipitation_values_to_match_new_time_units_
            Beep()
            If (MsgBox(Msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.storm_Convert_Storm) <> MsgBoxResult.Yes) Then
                PCUST(0) = HHVal(Int(TIM2.Text)) 'reset to current value
            Else
                ' CONVERT rebuilds TableArray from the resampled PCUST, which matters because
                ' OK_Click below copies the grid back into PCUST.
                CONVERT()

            End If
        End If

        ' Setting the step here covers the case with no ratios, where neither branch above ran.
        PCUST(0) = HHVal(Int(TIM2.Text))
        OK_Click(Ok, New System.EventArgs())
	End Sub

End Class
