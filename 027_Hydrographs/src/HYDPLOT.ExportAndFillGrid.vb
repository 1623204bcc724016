' Two routines on the hydrograph plot form share its state. ExportHyd writes the selected
' hydrograph to a text file as time and flow pairs. FillGrid loads the on-screen FlexGrid with a
' time column and one or two value columns: inflow and outflow (or elevation) when PondConnect(HN)
' is set, otherwise outflow, elevation or precipitation by GraphType. Both read the hydrograph
' index HN, the frequency index FIndex, the time step DUR(HN) and the TimeUnit divisor. Peak rows
' in the grid are wrapped with the hydplot_format_a0a resource format.
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class HYDPLOT
    Inherits System.Windows.Forms.Form

    Private Sub ExportHyd()

        'This subroutine saves current hydrograph to a file

        Dim Nf, Rw As Short
        Application.DoEvents()
        ' An FIndex above IDF falls back to 2 before it indexes H and TPK.
        If FIndex > IDF Then FIndex = 2

        ' Nf counts rows before the flow tails off: a row ends the count only when its flow is
        ' under 0.001 and its time is past TPK, so near-zero flows before the peak are kept.
        ' Example: DUR=5, TPK=60, row 13 (time 65) holds 0.0005, so Nf=12. If no row qualifies, Nf
        ' ends at PN-1.
        Nf = 0
        For Rw = 1 To PN - 1
            If H(Rw, HN, FIndex) < 0.001 And (Rw * DUR(HN)) > TPK(HN, FIndex) Then Exit For
            Nf = Nf + 1
        Next Rw
        ' False overwrites any existing file at EXPFILN; the text is written as ASCII.
        Dim lStream = My.Computer.FileSystem.OpenTextFileWriter(EXPFILN, False, System.Text.Encoding.ASCII)
        ' The header's time label follows UnitHr, and its flow label uses the unit of FlowCfs2Cms.
        If UnitHr Then
            HHWriteLine(lStream, String.Format(My.Resources.HydroApp__Time_0, My.Resources.HydroApp_hr), String.Format(My.Resources.HydroApp__Q_0, FlowCfs2Cms.Unit))
        Else
            HHWriteLine(lStream, String.Format(My.Resources.HydroApp__Time_0, My.Resources.HydroApp__min), String.Format(My.Resources.HydroApp__Q_0, FlowCfs2Cms.Unit))
        End If
        '
        For Rw = 0 To Nf
            ' Rows 0 to Nf are written, so the zero-time row is included and the tail row that
            ' stopped the count is not. Time is r*DUR divided by TimeUnit: with DUR=5 and
            ' TimeUnit=60, row 3 gives 0.25. Flow is scaled by FlowCfs2Cms.Factor.
            HHWriteLine(lStream, Rw * DUR(HN) / TimeUnit, H(Rw, HN, FIndex) * FlowCfs2Cms.Factor)
        Next Rw
        ' Closing flushes the writer, so the file is complete before the message appears.
        lStream.Close()

        Application.DoEvents()
        Msg = My.Resources.HydroApp_Export_Complete_
        Beep()
        MsgBox(Msg, MsgBoxStyle.OkOnly, My.Resources.HydroApp_Export_Hydrograph)
    End Sub
    Public Sub FillGrid()

        'Fill screen data grid to contain hydrograph information to be plotted

        Dim c, r As Short

        ' TOT is the running precipitation sum for the cumulative branch below, so it must start
        ' at zero on every fill.
        TOT = 0
        ' Precipitation in inches gets four decimals; any other unit gets two.
        If UnitIn = My.Resources.HydroApp_in Then
            PFormat = "0.0000"
        Else
            PFormat = "0.00"
        End If

        ' Redraw stays off during the cell-by-cell fill and is restored at the end.
        Grid.Redraw = RedrawSettings.False

        'need rows
        Grid.FixedRows = 1
        Grid.FixedCols = 0
        ' One header row plus data rows 0 to NPoints gives NPoints+2 rows.
        Grid.Rows = NPoints + Grid.FixedRows + 1

        ' A pond connection adds a third column so inflow and outflow appear side by side.
        If PondConnect(HN) Then
            Grid.Cols = 3
        Else
            Grid.Cols = 2
        End If
        For r = 1 To Grid.Rows - 1
            ' Row heights scale with the form height in twips, and the header row is taller to
            ' hold its two-line caption.
            Grid.RowHeight(r) = 0.03 * VB6Compatability.PixelsToTwipsY(Me.Height) * 0.06
        Next r
        'Set 0th row height
        Grid.RowHeight(0) = 0.07 * VB6Compatability.PixelsToTwipsY(Me.Height) * 0.06

        Grid.HighLight = HighLightEnum.Never
        Grid.ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
        Grid.ColWidth(0) = 42

        Grid.ExtendLastCol = True

        'Put column header of type 2 and center it
        Grid.Row = 0
        Grid.Col = 0
        Grid.CellAlignment = AlignmentSettings.flexAlignCenterCenter
        Grid.CellFontBold = True
        Grid.CellBackColor = ColorTranslator.FromOle(RGB(53, 138, 206))
        Grid.CellForeColor = Color.White

        Grid.Col = 1
        Grid.CellBackColor = ColorTranslator.FromOle(RGB(53, 138, 206))
        Grid.CellForeColor = Color.White
        Grid.CellFontBold = True
        Grid.CellAlignment = AlignmentSettings.flexAlignCenterCenter


        ' As in ExportHyd, FIndex above IDF is reset to 2 before it indexes the data arrays.
        If FIndex > IDF Then FIndex = 2

        'Add Column headers:
        'Col A: Hours or minutes based on Time based on Unit Conversion Factor for Time
        Grid.Col = 0
        Grid.ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
        Grid.Row = 0
        ' A TimeUnit of 1 means times are shown in minutes; any other divisor is labelled hours.
        If TimeUnit = 1 Then
            Grid.Text = My.Resources.HydroApp_Time & vbNewLine & My.Resources.HydroApp__min_
        Else
            Grid.Text = My.Resources.HydroApp_Time & vbNewLine & My.Resources.HydroApp__hrs_
        End If

        'If no pond connection
        'Col B: For outflow type 0, Q and for elev type 1, MEL

        If PondConnect(HN) Then
            Grid.Col = 1
            Grid.ColAlignment(1) = AlignmentSettings.flexAlignCenterCenter
            Select Case GraphType
                Case 0
                    Grid.Text = My.Resources.HydroApp_Inflow & vbNewLine &
                                String.Format(My.Resources.HydroApp_format_p0p, UnitQ)
                Case 1
                    Grid.Text = My.Resources.HydroApp_Elev & vbNewLine &
                                String.Format(My.Resources.HydroApp_format_p0p, UnitFeet)
            End Select
            Grid.Col = 2
            Grid.CellBackColor = ColorTranslator.FromOle(RGB(53, 138, 206))
            Grid.CellForeColor = Color.White
            Grid.CellFontBold = True
            Grid.CellAlignment = AlignmentSettings.flexAlignCenterCenter
            Grid.ColAlignment(2) = AlignmentSettings.flexAlignCenterCenter
            Select Case GraphType
                Case 0
                    Grid.Text = My.Resources.HydroApp_Outflow & vbNewLine &
                                String.Format(My.Resources.HydroApp_format_p0p, UnitQ)
                Case 1
                    Grid.Text = My.Resources.HydroApp_Elev & vbNewLine &
                                String.Format(My.Resources.HydroApp_format_p0p, UnitFeet)
            End Select
        Else
            Grid.Col = 1
            Grid.ColAlignment(1) = AlignmentSettings.flexAlignCenterCenter
            ' Precipitation (GraphType 2) has a header only without a pond connection.
            Select Case GraphType
                Case 0
                    Grid.Text = My.Resources.HydroApp_Outflow & vbNewLine &
                                String.Format(My.Resources.HydroApp_format_p0p, UnitQ)
                Case 1
                    Grid.Text = My.Resources.HydroApp_Elev & vbNewLine &
                                String.Format(My.Resources.HydroApp_format_p0p, UnitFeet)
                Case 2
                    Grid.Text = My.Resources.hydplot_Precip & vbNewLine &
                                String.Format(My.Resources.HydroApp_format_p0p, UnitIn)
            End Select
        End If


        'Fill data for hydrograph time (hours/minutes) and outflow/elevation/(rainfall)

        For r = 0 To NPoints
            ' Data rows are offset by one because row 0 holds the headers.
            Grid.Row = r + 1

            For c = 0 To Grid.Cols - 1

                Grid.Col = c

                Select Case c
                    'Col A: Time
                    Case 0

                        If TimeUnit = 1 Then             'minutes
                            Grid.Text = HHVB6.Format(r * DUR(HN), "0")
                        Else                            'hours
                            ' Example: r=3, TimeUnit=60, DUR=5 gives 0.25 hours.
                            Grid.Text = HHVB6.Format((r / TimeUnit * DUR(HN)), "0.00")
                        End If

                        'Col B: Outflow or Elevation or Rainfall

                    Case 1
                        If PondConnect(HN) Then
                            If GraphType = 0 Then
                                ' The inflow peak is marked only on rows whose value exactly
                                ' equals InQPK, and only when that peak is positive.
                                If InH(r, HN, FIndex) = InQPK(HN, FIndex) And InQPK(HN, FIndex) > 0 Then
                                    Grid.Text = String.Format(My.Resources.hydplot_format_a0a, HHVB6.Format(InH(r, HN, FIndex) * SIQFactor, FormatCode(InH(r, HN, FIndex) * SIQFactor)))
                                Else
                                    Grid.Text = HHVB6.Format(InH(r, HN, FIndex) * SIQFactor, FormatCode(InH(r, HN, FIndex) * SIQFactor))
                                End If
                            ElseIf GraphType = 1 Then
                                ' Elevation uses a 0.001 tolerance against InMEL rather than exact
                                ' equality.
                                If Math.Abs(IEvT(r, HN, FIndex) - InMEL(HN, FIndex).EngValue) <= 0.001 Then
                                    Grid.Text = String.Format(My.Resources.hydplot_format_a0a, HHVB6.Format(IEvT(r, HN, FIndex) * SIElevFactor, UnitFormat))
                                Else
                                    Grid.Text = HHVB6.Format(IEvT(r, HN, FIndex) * SIElevFactor, UnitFormat)
                                End If
                            End If
                        Else
                            If GraphType = 0 Then
                                ' The outflow peak is found by exact equality with QPK, as with
                                ' inflow.
                                If (H(r, HN, FIndex) = QPK(HN, FIndex).EngValue) And QPK(HN, FIndex).EngValue > 0 Then
                                    Grid.Text = String.Format(My.Resources.hydplot_format_a0a, HHVB6.Format(H(r, HN, FIndex) * SIQFactor, FormatCode(H(r, HN, FIndex) * SIQFactor)))
                                Else
                                    Grid.Text = HHVB6.Format(H(r, HN, FIndex) * SIQFactor, FormatCode(H(r, HN, FIndex) * SIQFactor))
                                End If
                            ElseIf GraphType = 1 Then
                                ' Without a pond, elevation is read from slot 0 of the hydrograph
                                ' dimension of H, and the peak row is the one whose time equals
                                ' TPK.
                                If (TPK(HN, FIndex) = r * DUR(HN)) And QPK(HN, FIndex).EngValue > 0 Then
                                    Grid.Text = String.Format(My.Resources.hydplot_format_a0a, HHVB6.Format(H(r, 0, FIndex) * SIElevFactor, UnitFormat))
                                Else
                                    Grid.Text = HHVB6.Format(H(r, 0, FIndex) * SIElevFactor, UnitFormat)
                                End If

                            ElseIf GSTYLE = 0 Then

                                If r = 0 Then
                                    ' Row 0 always shows zero precipitation, whatever PR holds.
                                    Grid.Text = HHVB6.Format(0, PFormat)
                                Else
                                    ' The precipitation peak is marked by the time TmPkP rather
                                    ' than by value.
                                    If r * DUR(HN) = TmPkP Then
                                        Grid.Text = String.Format(My.Resources.hydplot_format_a0a, HHVB6.Format(PR(r, FIndex) * SIPrecipFactor, PFormat))
                                    Else
                                        Grid.Text = HHVB6.Format(PR(r, FIndex) * SIPrecipFactor, PFormat)
                                    End If
                                End If

                            Else
                                ' Row 0 adds nothing, so the total shown starts at zero. Iy keeps
                                ' the last scaled total after the loop.
                                If r > 0 Then
                                    TOT = TOT + PR(r, FIndex)
                                End If
                                Iy = TOT * SIPrecipFactor
                                Grid.Text = HHVB6.Format(Iy, PFormat)

                            End If
                        End If

                    ' Column 2 exists only with a pond connection and shows the outflow of H or
                    ' the elevation in slot 0.
                    Case 2

                        If GraphType = 0 Then
                            If (H(r, HN, FIndex) = QPK(HN, FIndex).EngValue) And QPK(HN, FIndex).EngValue > 0 Then
                                Grid.Text = String.Format(My.Resources.hydplot_format_a0a, HHVB6.Format(H(r, HN, FIndex) * SIQFactor, FormatCode(H(r, HN, FIndex) * SIQFactor)))
                            Else
                                Grid.Text = HHVB6.Format(H(r, HN, FIndex) * SIQFactor, FormatCode(H(r, HN, FIndex) * SIQFactor))
                            End If
                        ElseIf GraphType = 1 Then
                            ' Here the elevation peak is marked by time alone; QPK is not checked.
                            If (TPK(HN, FIndex) = r * DUR(HN)) Then
                                Grid.Text = String.Format(My.Resources.hydplot_format_a0a, HHVB6.Format(H(r, 0, FIndex) * SIElevFactor, UnitFormat))
                            Else
                                Grid.Text = HHVB6.Format(H(r, 0, FIndex) * SIElevFactor, UnitFormat)
                            End If
                        End If
                End Select

            Next c
        Next r

        ' Columns are sized to their contents, and the view returns to the top-left before redraw
        ' resumes.
        Grid.AutoSize(0, Grid.Cols - 1, False)
        Grid.ScrollPosition = New Point(0, 0)
        Grid.Redraw = RedrawSettings.Default

    End Sub
End Class
