' Fills the GridCR grid on the runoff hydrograph tab in one of two layouts, chosen by PCBut. One
' layout is a stage table of required orifice diameter, area, velocity and drawdown time. The
' other is a time listing of inflow, outflow and required storage. Values come from shared arrays
' and from per-scenario values indexed by Sc, and each is scaled by a conversion factor before
' display. Data rows are written only when HydCurrentCalc(Sc) is true; otherwise the grid keeps
' just its headings. Grid redraw is off while cells are written, and afterwards GridCR_ClickEvent
' runs on the new content.
Imports Express.ExpressEnums
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

    '**********************************************************************************************************************
    '
    '      This module handles general output and user interaction for all 4 "tabs"
    '
    '      HydReport      -  output for Tab 3, "RUNOFF HYDROGRAPH"
    '
    '**********************************************************************************************************************

#Region "GLOBAL CONSTANT AND VARIABLE DEFINITIONS"

    ' Const HMDFfactor As Single = 0.075

#End Region


#Region "REPORT OUTPUTS AND GRAPHS"


    ''' <summary>
    ''' Both layouts build every cell through the grid's current Row and Col, so each Text or
    ''' CellFontBold assignment must follow the Row and Col settings that point at its cell.
    ''' </summary>
    Sub HydReport()

        '   Produces the hydrograph grid for the "Runoff Hydrograph" tab
        '   NOTE: 1. Need to call Units() whenever changes from EN2SI or SI2EN are made in order for the grid headings to change

        Dim I As Short

        Cursor = Cursors.WaitCursor       ' Show user an hour glass while routine is running

        '   Clear grid and rewrite with current data
        '   NOTE: Although a number of grid properties could be changed at the time of grid definition, they are put here for extra
        '         security they do not get changed erroneously in the code

        GridCR.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        ' The width loop below uses the column count left from the previous call, because Cols is
        ' only reset inside the branches; the hydrograph branch repeats the loop once it has set 6
        ' columns.
        GridCR.Clear()

        '   This centers the column headings over the column

        For I = 0 To GridCR.Cols - 1
            GridCR.ColAlignment(I) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            GridCR.FixedAlignment(I) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            ' Width is the picture's width in twips divided by one more than half a column, times
            ' 0.06; at 15 twips per pixel, a 1000-pixel Pic1 with 6 columns gives 15000 / 6.5 *
            ' 0.06, about 138.
            GridCR.ColWidth(I) = VB6.PixelsToTwipsX(Pic1.Width) / (GridCR.Cols + 0.5) * 0.06F
        Next I

        ' The grid takes 80% of the space between Pic1's bottom and this control's bottom; for
        ' example, 700 - 300 = 400 gives a height of 320.
        GridCR.Height = ((Bottom - (Pic1.Bottom))) * 0.8


        '   Put headings in grid

        If PCBut.Checked Then

            '   Peak flows for criteria listed in MainYeaHideShow()

            GridCR.Cols = 5
            GridCR.FixedCols = 0
            GridCR.Rows = 12
            GridCR.FixedRows = 2
            GridCR.Row = 0

            GridCR.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeFree
            GridCR.MergeRow(0) = True
            GridCR.MergeCol(0) = False

            ' Every row height in both layouts uses this same GridRowHt * HMDFfactor product.
            GridCR.RowHeight(0) = GridRowHt * HMDFfactor

            GridCR.Row = 0
            GridCR.Col = 0
            GridCR.Text = My.Resources.MainMenu_Pond_Depth
            GridCR.Col = 1
            GridCR.Text = My.Resources.MainMenu_Orifice_Diameter
            GridCR.Col = 2
            GridCR.Text = My.Resources.MainMenu_Orifice_Area
            GridCR.Col = 3
            GridCR.Text = My.Resources.MainMenu_Orifice_Velocity
            GridCR.Col = 4
            GridCR.Text = My.Resources.MainMenu_Drawdown_Time

            GridCR.Row = 1
            GridCR.RowHeight(1) = GridRowHt * HMDFfactor
            GridCR.Col = 0
            GridCR.Text = UnitFeet
            GridCR.Col = 1
            GridCR.Text = UnitIn
            GridCR.Col = 2
            GridCR.Text = UnitArea
            GridCR.Col = 3
            GridCR.Text = UnitVel
            GridCR.Col = 4
            GridCR.Text = UnitTime

            '   Here only stage of PEAK flow is calculated
            '   NOTES: 1. Only scenarios with SAME Q(10),Q(25),Q(100) and DUR between Q(10),Q(25), and Q(100) are checked for same hyd
            '          2. This same routine is used in SCENARIO HIDE/SHOW in SCENARIO module.

            If Not (HydCurrentCalc(Sc) = False Or (QTarget(Sc).EngValue <= 0)) Then

                ' The depth column shows I * increm, so stage 3 reads 0.90 in SI and 3.00
                ' otherwise.
                If UnitConvertersManager.IsSI Then
                    increm = 0.3
                Else
                    increm = 1.0
                End If
                For I = 1 To StageMax
                    ' The offset of one skips the two fixed rows, so stage 1 is written to row 2.
                    GridCR.Row = I + 1
                    GridCR.RowHeight(I + 1) = GridRowHt * HMDFfactor
                    GridCR.Col = 0

                    GridCR.Text = VB6.Format(I * increm, "0.00")

                    GridCR.Col = 1
                    ' Columns 1 to 3 all test ReqDia, so a stage with no positive diameter shows
                    ' n/a for area and velocity as well, whatever OrifArea and ReqVel hold.
                    If ReqDia(I) > 0 Then
                        ' The stored diameter is multiplied by the length factor so the figure
                        ' matches the unit label set in row 1.
                        GridCR.Text = VB6.Format(ReqDia(I) * LengthIn2MM.Factor, "0.0")
                    Else
                        GridCR.Text = My.Resources.MainMenu_n_a
                    End If

                    GridCR.Col = 2
                    If ReqDia(I) > 0 Then
                        GridCR.Text = VB6.Format(OrifArea(I) * AreaSqft2Sqm.Factor, "0.00")
                    Else
                        GridCR.Text = My.Resources.MainMenu_n_a
                    End If

                    GridCR.Col = 3
                    If ReqDia(I) > 0 Then
                        GridCR.Text = VB6.Format(ReqVel(I) * VelFts2Ms.Factor, UnitFormat)
                    Else
                        GridCR.Text = My.Resources.MainMenu_n_a
                    End If

                    GridCR.Col = 4
                    ' Drawdown has its own test on ReqTime, so it can show a value on a row whose
                    ' diameter reads n/a.
                    If ReqTime(I) > 0 Then
                        ' The time is divided by 60 when the unit label is hours, so 150 shows as
                        ' 2.50; otherwise it is shown as stored with one decimal.
                        If UnitTime = My.Resources.ExpressApp__hrs_ Then
                            GridCR.Text = VB6.Format(ReqTime(I) / 60, "0.00")
                        Else
                            GridCR.Text = VB6.Format(ReqTime(I), "0.0")
                        End If
                    Else
                        GridCR.Text = My.Resources.MainMenu_n_a

                    End If

                Next I
            End If

        Else

            '    HYDROGRAPH HEADINGS:              NOTE: For SCS, needed here REGARDLESS of scenario for QTarget in DoTargetFind

            GridCR.Cols = 6
            GridCR.FixedCols = 0
            ' There are three fixed rows plus one row for each index 0 to HydNPoints, so
            ' HydNPoints + 4 rows; for example, 20 points need 24 rows. Below 6 points the floor
            ' of 10 rows leaves spare blank rows.
            If HydNPoints < 6 Then
                GridCR.Rows = 10
            Else
                GridCR.Rows = HydNPoints + 4
            End If
            GridCR.FixedRows = 3
            GridCR.Row = 0

            ' The widths are recomputed here because the count is now 6 columns.
            For I = 0 To GridCR.Cols - 1
                GridCR.ColAlignment(I) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                GridCR.ColWidth(I) = VB6.PixelsToTwipsX(Pic1.Width) / (GridCR.Cols + 0.5) * 0.06F
            Next I

            ' Free merging on row 0 joins neighbouring cells with equal text, so the repeated
            ' runoff title spans columns 0 to 2 and the outflow title spans columns 3 and 4.
            GridCR.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeFree
            GridCR.MergeRow(0) = True
            GridCR.MergeCol(0) = False

            GridCR.RowHeight(0) = GridRowHt * HMDFfactor
            GridCR.Row = 0
            GridCR.Col = 0
            GridCR.Text = My.Resources.MainMenu_Runoff_Hydrograph
            GridCR.Col = 1
            GridCR.Text = My.Resources.MainMenu_Runoff_Hydrograph
            GridCR.Col = 2
            GridCR.Text = My.Resources.MainMenu_Runoff_Hydrograph
            GridCR.Col = 3
            GridCR.Text = My.Resources.MainMenu_Outflow_Hydrograph
            GridCR.Col = 4
            GridCR.Text = My.Resources.MainMenu_Outflow_Hydrograph
            GridCR.Col = 5
            GridCR.Text = My.Resources.MainMenu_Detention

            GridCR.Row = 1
            GridCR.RowHeight(1) = GridRowHt * HMDFfactor
            GridCR.Col = 0
            GridCR.Text = My.Resources.MainMenu_Time
            GridCR.Col = 1
            GridCR.Text = My.Resources.MainMenu_Q
            GridCR.Col = 2
            GridCR.Text = My.Resources.MainMenu_Volume
            GridCR.Col = 3
            GridCR.Text = My.Resources.MainMenu_Q
            GridCR.Col = 4
            GridCR.Text = My.Resources.MainMenu_Volume
            GridCR.Col = 5
            GridCR.Text = My.Resources.MainMenu_Required_Storage

            GridCR.Row = 2
            GridCR.RowHeight(2) = GridRowHt * HMDFfactor
            GridCR.Col = 0
            ' This is the same test used for the time values below, so the unit heading and the
            ' numbers always agree.
            If STDUR(Sc) >= 6 And HydType(Sc) = EnumHydType.ExpressApp_SCS Then
                GridCR.Text = My.Resources.ExpressApp__hrs_
            Else
                GridCR.Text = My.Resources.ExpressApp__min_
            End If
            GridCR.Col = 1
            GridCR.Text = UnitQ
            GridCR.Col = 2
            GridCR.Text = UnitVol
            GridCR.Col = 3
            GridCR.Text = UnitQ
            GridCR.Col = 4
            GridCR.Text = UnitVol
            GridCR.Col = 5
            GridCR.Text = UnitVol

            GridCR.Row = 2

            '   HYDROGRAPH LISTING

            If Not (HydNPoints = 0 Or HydCurrentCalc(Sc) = False) Then
                ' The bar spans the listing, as RUN sets it: a save or another task may have left it
                ' shorter, and a Value past Maximum throws.
                ProgressBar.Minimum = 0
                ProgressBar.Maximum = HydNPoints
                ' The loop is inclusive: index 0 is time zero, and the last index equals the bar's
                ' Maximum, so Value never passes it.
                For I = 0 To HydNPoints
                    ProgressBar.Value = I
                    ' The offset of three skips the title, label and unit rows.
                    GridCR.Row = I + 3
                    GridCR.RowHeight(I + 3) = GridRowHt * HMDFfactor
                    GridCR.Col = 0
                    ' Bold marks the inflow row whose value exactly equals the stored peak QPK.
                    ' Columns 0 to 2 share this test, so the time, Q and volume cells of that row
                    ' are bolded together.
                    If Hyd(I) = QPK(Sc).EngValue Then
                        GridCR.CellFontBold = True
                    Else
                        GridCR.CellFontBold = False
                    End If
                    If STDUR(Sc) >= 6 And HydType(Sc) = EnumHydType.ExpressApp_SCS Then
                        ' Time is the point index times DUR. With DUR 6 and I = 25, the cell shows
                        ' 2.50 hours in the SCS long-duration case and 150 minutes otherwise.
                        GridCR.Text = VB6.Format((I * DUR(Sc)) / 60, "0.00")
                    Else
                        GridCR.Text = VB6.Format(I * DUR(Sc), "0")
                    End If

                    GridCR.Col = 1
                    If Hyd(I) = QPK(Sc).EngValue Then
                        GridCR.CellFontBold = True
                    Else
                        GridCR.CellFontBold = False
                    End If
                    ' The threshold is checked on the unconverted flow, so flows under 10 get
                    ' three decimals and larger ones use UnitFormat.
                    If Hyd(I) < 10 Then
                        GridCR.Text = VB6.Format(Hyd(I) * FlowCfs2Cms.Factor, "0.000")
                    Else
                        GridCR.Text = VB6.Format(Hyd(I) * FlowCfs2Cms.Factor, UnitFormat)
                    End If

                    GridCR.Col = 2
                    If Hyd(I) = QPK(Sc).EngValue Then
                        GridCR.CellFontBold = True
                    Else
                        GridCR.CellFontBold = False
                    End If
                    ' Volumes under 1000 get two decimals; larger ones are rounded with thousands
                    ' separators, so 12345.6 shows as 12,346. The threshold is tested before
                    ' conversion.
                    If VOLIn(I) < 1000 Then
                        GridCR.Text = VB6.Format(VOLIn(I) * VolCuft2Cum.Factor, "0.00")
                    Else
                        GridCR.Text = VB6.Format(VOLIn(I) * VolCuft2Cum.Factor, "#,###")
                    End If

                    GridCR.Col = 3
                    ' Outflow Q is bolded within 0.001 of the target, while columns 4 and 5
                    ' require exact equality. A row can therefore show a bold Q beside plain
                    ' volume cells. No row is bolded when QTarget is not positive.
                    If Math.Abs(HOut(I) - QTarget(Sc).EngValue) <= 0.001 And QTarget(Sc).EngValue > 0 Then
                        GridCR.CellFontBold = True
                    Else
                        GridCR.CellFontBold = False
                    End If
                    If HOut(I) < 10 Then
                        GridCR.Text = VB6.Format(HOut(I) * FlowCfs2Cms.Factor, "0.000")
                    Else
                        GridCR.Text = VB6.Format(HOut(I) * FlowCfs2Cms.Factor, UnitFormat)
                    End If

                    GridCR.Col = 4
                    If (HOut(I) = QTarget(Sc).EngValue) And QTarget(Sc).EngValue > 0 Then
                        GridCR.CellFontBold = True
                    Else
                        GridCR.CellFontBold = False
                    End If
                    If VOLOut(I) < 1000 Then
                        GridCR.Text = VB6.Format(VOLOut(I) * VolCuft2Cum.Factor, "0.00")
                    Else
                        GridCR.Text = VB6.Format(VOLOut(I) * VolCuft2Cum.Factor, "#,###")
                    End If

                    GridCR.Col = 5
                    If (HOut(I) = QTarget(Sc).EngValue) And QTarget(Sc).EngValue > 0 Then
                        GridCR.CellFontBold = True
                    Else
                        GridCR.CellFontBold = False
                    End If

                    ' Required storage uses the same two-range volume formatting as the inflow and
                    ' outflow volumes.
                    If ReqStor(I) < 1000 Then
                        GridCR.Text = VB6.Format(ReqStor(I) * VolCuft2Cum.Factor, "0.00")
                    Else
                        GridCR.Text = VB6.Format(ReqStor(I) * VolCuft2Cum.Factor, "#,###")
                    End If

                Next
            End If

        End If

        ' Row 1 is a heading row in both layouts. Selecting it and calling the click handler
        ' directly makes that handler's work run against the freshly written grid.
        GridCR.Col = 1
        GridCR.Row = 1
        GridCR_ClickEvent(GridCR, New System.EventArgs())

        '   Put progress bar back to zero

        ProgressBar.Value = ProgressBar.Minimum

        ' The cursor is restored only after the click handler and progress reset have finished.
        Cursor = Cursors.Default    'show user it is done

        ' Turning redraw back on after all cells are written lets the grid repaint once rather
        ' than once per cell assignment.
        GridCR.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

    End Sub

#End Region


End Class
