' Builds the pond's stage–storage–discharge table on the form and shows it in place of the graph
' and row-editing controls. TableSet lays out the grid and the scale panel from the current form
' and tab sizes. It then writes three merged header rows and fills one data row per sampled pond
' point from the shared stage, elevation, storage and outflow arrays, all read at the current RNO
' index. Each sampled point is the array index CL * TFactor, scaled for display by SIElevFactor or
' SIQFactor. Every cell is written by first setting the grid's current Row and Col and then
' assigning Text, so that order is required throughout.
Partial Friend Class PondForm
    Inherits System.Windows.Forms.Form

    Private Sub TableSet()
        Const True1 As Boolean = True
        Dim Col, CL, row As Short
        Dim Cap As String

        ' The wait cursor and the Redraw = 0 a few lines below are both undone at the end of the
        ' method, so the grid repaints once rather than after every cell write.
        Cursor = Cursors.WaitCursor
        FlexGrid.Visible = True
        SCALEPANEL.Visible = True
        Dim s As String = My.Resources.PondForm_oc___Outlet_control__ic___Inlet_control__s___Values_adjusted_for_submergence
        Notes.Text = s

        ' Notes starts halfway down the scale panel, so the two overlap vertically.
        Notes.Top = SCALEPANEL.Top + (SCALEPANEL.Height * 0.5)
        Notes.Left = 16
        ' This puts the panel's right edge on the grid's right edge. The grid is at Left 16 and is
        ' SSTab1.Width - (Width - SSTab1.Width) - 32 wide. For example, with Width 1000,
        ' SSTab1.Width 900 and a panel 200 wide, the grid is 768 wide and ends at 784, and the
        ' panel starts at 584.
        SCALEPANEL.Left = SSTab1.Width - (Width - SSTab1.Width) - 32 - SCALEPANEL.Width + 16
        Pic.Visible = False
        GraphPanel.Visible = False
        DoneBut.Visible = False
        DeleteRowBut.Visible = False
        InsertRowBut.Visible = False
        UndoBut.Visible = False
        ' Clearing this flag marks the table as the view now showing rather than the graph.
        PondReportGraph = False

        ToolTip1.SetToolTip(EXPORTBUT, My.Resources.PondForm_Export_this_table_as__txt)
        ToolTip1.SetToolTip(EXPORTBUT, My.Resources.PondForm_Print_Pond_Report_w_o_Graph)

        FlexGrid.FontBold = False
        FlexGrid.FontSize = 8
        FlexGrid.Left = 16
        FlexGrid.Width = SSTab1.Width - (Width - SSTab1.Width) - 32
        FlexGrid.Top = 16
        ' The grid starts at Top 16, so its bottom edge ends 8 pixels above the scale panel.
        FlexGrid.Height = SCALEPANEL.Top - 24
        FlexGrid.Redraw = 0
        FlexGrid.Clear()
        ' The three fixed rows hold two caption rows and one units row. AutoSizeMode 0 leaves
        ' sizing to the explicit widths and the AutoSize call at the end.
        FlexGrid.FixedRows = 3 : FlexGrid.FixedCols = 0 : FlexGrid.AutoSizeMode = 0
        ' The fourteen columns must match the header rows written below and the 0 To 13 data loop.
        FlexGrid.Cols = 14
        ' When TFactor is 10 the row count comes from GRows; otherwise it comes from PondPts. With
        ' PondPts 20 and TFactor 1, Rows = 20 + 3 - 1 = 22. That gives data rows 3 to 21, which is
        ' exactly the range the fill loop writes.
        Select Case TFactor
            Case 10 : FlexGrid.Rows = GRows + FlexGrid.FixedRows - 1
            Case Else : FlexGrid.Rows = PondPts + FlexGrid.FixedRows - 1
        End Select

        For CL = 0 To FlexGrid.Cols - 1
            FlexGrid.ColAlignment(CL) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            FlexGrid.FixedAlignment(CL) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            ' The grid width is converted to twips and split evenly over 14 columns, then scaled
            ' by 0.065. These widths only last until the AutoSize at the end, which resizes every
            ' column except column 0.
            FlexGrid.ColWidth(CL) = VB6Compatability.PixelsToTwipsX(FlexGrid.Width) / FlexGrid.Cols * 0.065
            FlexGrid.MergeCol(CL) = True
        Next CL
        ' Merging is limited to fixed cells. Adjacent header cells with identical text join
        ' together, while data cells never merge even though MergeCol is set on every column.
        FlexGrid.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeFixedOnly

        ' Horizontal merging is enabled only for the two caption rows. Row 0's repeated group
        ' captions therefore join into one span over columns 3–6 and another over 7–10. Row 2's
        ' repeated units text stays in separate cells.
        FlexGrid.MergeRow(0) = True : FlexGrid.MergeRow(1) = True

        row = 0
        FlexGrid.Row = row
        ' Each header row's height is a fixed fraction of the form height converted to twips, so
        ' the header grows as the form is resized.
        FlexGrid.RowHeight(row) = 0.03 * VB6Compatability.PixelsToTwipsY(Height) * 0.066
        ' Columns 0–2 and 11–13 carry the same text here as in row 1, so MergeCol joins each of
        ' them vertically into one two-row header cell.
        FlexGrid.Col = 0 : FlexGrid.Text = My.Resources.HydroApp_Stage
        FlexGrid.Col = 1 : FlexGrid.Text = My.Resources.HydroApp_Elev
        FlexGrid.Col = 2 : FlexGrid.Text = My.Resources.HydroApp_Storage
        FlexGrid.Col = 3 : FlexGrid.Text = My.Resources.PondForm_Culvert___Orifice
        FlexGrid.Col = 4 : FlexGrid.Text = My.Resources.PondForm_Culvert___Orifice
        FlexGrid.Col = 5 : FlexGrid.Text = My.Resources.PondForm_Culvert___Orifice
        FlexGrid.Col = 6 : FlexGrid.Text = My.Resources.PondForm_Culvert___Orifice
        FlexGrid.Col = 7 : FlexGrid.Text = My.Resources.PondForm_Weir
        FlexGrid.Col = 8 : FlexGrid.Text = My.Resources.PondForm_Weir
        FlexGrid.Col = 9 : FlexGrid.Text = My.Resources.PondForm_Weir
        FlexGrid.Col = 10 : FlexGrid.Text = My.Resources.PondForm_Weir
        FlexGrid.Col = 11 : FlexGrid.Text = My.Resources.HydroApp_Exfil
        FlexGrid.Col = 12 : FlexGrid.Text = My.Resources.HydroApp_User & vbCrLf & My.Resources.PondForm_Defined
        FlexGrid.Col = 13 : FlexGrid.Text = My.Resources.HydroApp_Total & vbCrLf & My.Resources.HydroApp_Outflow

        row = 1
        FlexGrid.Row = row
        FlexGrid.RowHeight(row) = 0.03 * VB6Compatability.PixelsToTwipsY(Height) * 0.066
        FlexGrid.Col = 0 : FlexGrid.Text = My.Resources.HydroApp_Stage
        FlexGrid.Col = 1 : FlexGrid.Text = My.Resources.HydroApp_Elev
        FlexGrid.Col = 2 : FlexGrid.Text = My.Resources.HydroApp_Storage
        ' Row 1 splits each group into its individual items: lettered culvert/orifice slots plus a
        ' riser in column 6, and lettered weir slots.
        FlexGrid.Col = 3 : FlexGrid.Text = My.Resources.HydroApp_A
        FlexGrid.Col = 4 : FlexGrid.Text = My.Resources.HydroApp_B
        FlexGrid.Col = 5 : FlexGrid.Text = My.Resources.HydroApp_C
        FlexGrid.Col = 6 : FlexGrid.Text = My.Resources.PondForm_Prf_Riser
        FlexGrid.Col = 7 : FlexGrid.Text = My.Resources.HydroApp_A
        FlexGrid.Col = 8 : FlexGrid.Text = My.Resources.HydroApp_B
        FlexGrid.Col = 9 : FlexGrid.Text = My.Resources.HydroApp_C
        FlexGrid.Col = 10 : FlexGrid.Text = My.Resources.HydroApp_D
        FlexGrid.Col = 11 : FlexGrid.Text = My.Resources.HydroApp_Exfil
        FlexGrid.Col = 12 : FlexGrid.Text = My.Resources.HydroApp_User & vbCrLf & My.Resources.PondForm_Defined
        FlexGrid.Col = 13 : FlexGrid.Text = My.Resources.HydroApp_Total & vbCrLf & My.Resources.HydroApp_Outflow

        row = 2
        FlexGrid.Row = row
        ' The shared Cap string holds the length unit for the first two columns, is replaced by
        ' the volume unit for column 2, and is then reused as the flow unit for every outflow
        ' column.
        FlexGrid.RowHeight(row) = 0.03 * VB6Compatability.PixelsToTwipsY(Height) * 0.066 : Cap = String.Format(My.Resources.HydroApp_format_p0p, UnitFeet)
        FlexGrid.Col = 0 : FlexGrid.Text = Cap

        FlexGrid.Col = 1 : FlexGrid.Text = Cap
        FlexGrid.Col = 2 : FlexGrid.Text = String.Format(My.Resources.HydroApp_format_p0p, UnitVol)

        Cap = String.Format(My.Resources.HydroApp_format_p0p, UnitQ)
        FlexGrid.Col = 3 : FlexGrid.Text = Cap
        FlexGrid.Col = 4 : FlexGrid.Text = Cap
        FlexGrid.Col = 5 : FlexGrid.Text = Cap
        FlexGrid.Col = 6 : FlexGrid.Text = Cap
        FlexGrid.Col = 7 : FlexGrid.Text = Cap
        FlexGrid.Col = 8 : FlexGrid.Text = Cap
        FlexGrid.Col = 9 : FlexGrid.Text = Cap
        FlexGrid.Col = 10 : FlexGrid.Text = Cap
        FlexGrid.Col = 11 : FlexGrid.Text = Cap
        FlexGrid.Col = 12 : FlexGrid.Text = Cap
        FlexGrid.Col = 13 : FlexGrid.Text = Cap

        ' The loop runs from the first data row to PondPts \ TFactor + 1, and CL is the zero-based
        ' sample number. With PondPts 100 and TFactor 10, rows 3 to 11 are written, CL runs 0 to
        ' 8, and the array indices read are 0, 10, … 80. The counters are Short, so the row range
        ' must stay within that type.
        For row = FlexGrid.FixedRows To PondPts \ TFactor + 1

            CL = row - FlexGrid.FixedRows
            FlexGrid.Row = row
            FlexGrid.RowHeight(row) = 0.033 * VB6Compatability.PixelsToTwipsY(Height) * 0.066

            For Col = 0 To 13
                FlexGrid.Col = Col
                Select Case Col
                    Case = 0
                        ' A zero value is shown as blank except on the first data row (CL = 0), so
                        ' the starting point always displays. The other columns apply the same
                        ' blanking rule, but they test the stage value rather than their own.
                        If STAG(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            FlexGrid.Text =
                                                        HHVB6.Format(STAG(CL * TFactor, RNO).EngValue * SIElevFactor, UnitFormat)
                        End If

                    Case = 1
                        If ELE(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            FlexGrid.Text =
                                                        HHVB6.Format(ELE(CL * TFactor, RNO).EngValue * SIElevFactor, UnitFormat)
                        End If

                    Case = 2
                        If ACST(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            ' AcreFeet is compared against the local constant True1, so this
                            ' branch runs only when AcreFeet is True.
                            Select Case AcreFeet
                                Case True1
                                    If MetricPlot = 1 Then

                                        ' Storage is scaled by SIQFactor and divided by SFPAC. In
                                        ' this branch the format is fixed by MetricPlot: whole
                                        ' numbers with separators when it is 1, three decimals
                                        ' otherwise. When AcreFeet is not True, the format is
                                        ' chosen per value by FormatTable instead.
                                        FlexGrid.Text = HHVB6.Format(ACST(CL * TFactor, RNO).EngValue * SIQFactor / SFPAC, "#,##0")

                                    Else

                                        FlexGrid.Text = HHVB6.Format(ACST(CL * TFactor, RNO).EngValue * SIQFactor / SFPAC, "0.000")

                                    End If
                                Case Else
                                    FlexGrid.Text = HHVB6.Format(ACST(CL * TFactor, RNO).EngValue * SIQFactor / SFPAC, FormatTable(ACST(CL * TFactor, RNO).EngValue * SIQFactor / SFPAC))
                            End Select
                        End If
                    Case = 3
                        If STAG(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            ' A dash appears only when both the computed flow and that slot's CSR
                            ' value are zero. A slot with zero flow but a nonzero CSR still shows
                            ' "0" with its regime label.
                            If QCULV(CL * TFactor, 1, RNO).EngValue = 0 And CSR(1, RNO).EngValue = 0 Then
                                FlexGrid.Text = "-"
                            Else
                                ' The flow text uses a format picked by FormatCode from the same
                                ' scaled value. The display text of the REGIME entry for this
                                ' point and slot is appended after a space.
                                FlexGrid.Text =
                                                            HHVB6.Format(QCULV(CL * TFactor, 1, RNO).EngValue * SIQFactor, FormatCode(QCULV(CL * TFactor, 1, RNO).EngValue * SIQFactor)) & " " &
                                                            EnumToString(GetType(EnumREGIME), REGIME(CL * TFactor, 1, RNO), True)
                            End If
                        End If
                    Case = 4
                        If STAG(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            If QCULV(CL * TFactor, 2, RNO).EngValue = 0 And CSR(2, RNO).EngValue = 0 Then
                                FlexGrid.Text = "-"
                            Else
                                FlexGrid.Text =
                                                            HHVB6.Format(QCULV(CL * TFactor, 2, RNO).EngValue * SIQFactor, FormatCode(QCULV(CL * TFactor, 2, RNO).EngValue * SIQFactor)) & " " &
                                                            EnumToString(GetType(EnumREGIME), REGIME(CL * TFactor, 2, RNO), True)
                            End If
                        End If
                    Case = 5
                        If STAG(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            If QCULV(CL * TFactor, 3, RNO).EngValue = 0 And CSR(3, RNO).EngValue = 0 Then
                                FlexGrid.Text = "-"
                            Else
                                FlexGrid.Text =
                                                            HHVB6.Format(QCULV(CL * TFactor, 3, RNO).EngValue * SIQFactor, FormatCode(QCULV(CL * TFactor, 3, RNO).EngValue * SIQFactor)) & " " &
                                                            EnumToString(GetType(EnumREGIME), REGIME(CL * TFactor, 3, RNO), True)
                            End If
                        End If
                    Case = 6
                        If STAG(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            If QCULV(CL * TFactor, 4, RNO).EngValue = 0 And CSR(4, RNO).EngValue = 0 Then
                                FlexGrid.Text = "-"
                            Else
                                FlexGrid.Text =
                                                            HHVB6.Format(QCULV(CL * TFactor, 4, RNO).EngValue * SIQFactor, FormatCode(QCULV(CL * TFactor, 4, RNO).EngValue * SIQFactor)) & " " &
                                                            EnumToString(GetType(EnumREGIME), REGIME(CL * TFactor, 4, RNO), True)
                            End If
                        End If

                    Case = 7
                        If STAG(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            ' Weir slots follow the same pattern, but the dash also requires the
                            ' slot's WTYPE to be NONE. The label comes from WeirRegime rather than
                            ' REGIME.
                            If QWEIR(CL * TFactor, 1, RNO).EngValue = 0 And WTYPE(1, RNO) = EnumWTYPE.NONE Then
                                FlexGrid.Text = "-"
                            Else
                                FlexGrid.Text =
                                                            HHVB6.Format(QWEIR(CL * TFactor, 1, RNO).EngValue * SIQFactor, FormatCode(QWEIR(CL * TFactor, 1, RNO).EngValue * SIQFactor)) & " " &
                                                            EnumToString(GetType(EnumWeirRegime), WeirRegime(CL * TFactor, 1, RNO), True)
                            End If
                        End If
                    Case = 8
                        If STAG(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            If QWEIR(CL * TFactor, 2, RNO).EngValue = 0 And WTYPE(2, RNO) = EnumWTYPE.NONE Then
                                FlexGrid.Text = "-"
                            Else
                                FlexGrid.Text =
                                                            HHVB6.Format(QWEIR(CL * TFactor, 2, RNO).EngValue * SIQFactor, FormatCode(QWEIR(CL * TFactor, 2, RNO).EngValue * SIQFactor)) & " " &
                                                            EnumToString(GetType(EnumWeirRegime), WeirRegime(CL * TFactor, 2, RNO), True)
                            End If
                        End If

                    Case = 9
                        If STAG(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            If QWEIR(CL * TFactor, 3, RNO).EngValue = 0 And WTYPE(3, RNO) = EnumWTYPE.NONE Then
                                FlexGrid.Text = "-"
                            Else
                                FlexGrid.Text =
                                                            HHVB6.Format(QWEIR(CL * TFactor, 3, RNO).EngValue * SIQFactor, FormatCode(QWEIR(CL * TFactor, 3, RNO).EngValue * SIQFactor)) & " " &
                                                            EnumToString(GetType(EnumWeirRegime), WeirRegime(CL * TFactor, 3, RNO), True)
                            End If
                        End If


                    Case = 10
                        If STAG(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            If QWEIR(CL * TFactor, 4, RNO).EngValue = 0 And WTYPE(4, RNO) = EnumWTYPE.NONE Then
                                FlexGrid.Text = "-"
                            Else
                                FlexGrid.Text =
                                                            HHVB6.Format(QWEIR(CL * TFactor, 4, RNO).EngValue * SIQFactor, FormatCode(QWEIR(CL * TFactor, 4, RNO).EngValue * SIQFactor)) & " " &
                                                            EnumToString(GetType(EnumWeirRegime), WeirRegime(CL * TFactor, 4, RNO), True)
                            End If
                        End If

                    Case = 11
                        If STAG(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""

                        Else
                            ' A dash is shown only when both the exfiltration flow at this point
                            ' and EXFILRATE are zero.
                            If (QEXFIL(CL * TFactor, RNO).EngValue = 0 And EXFILRATE(RNO).EngValue = 0) Then
                                FlexGrid.Text = "-"
                            Else
                                FlexGrid.Text =
                                                    HHVB6.Format(QEXFIL(CL * TFactor, RNO).EngValue * SIQFactor, FormatCode(QEXFIL(CL * TFactor, RNO).EngValue * SIQFactor))
                            End If
                        End If

                    Case = 12
                        If STAG(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            ' This column has no dash case, so a zero KnownQ is printed as a
                            ' formatted number.
                            FlexGrid.Text =
                                                                HHVB6.Format(KnownQ(CL * TFactor, RNO).EngValue * SIQFactor, FormatCode(KnownQ(CL * TFactor, RNO).EngValue * SIQFactor))
                        End If
                    Case = 13
                        If STAG(CL * TFactor, RNO).EngValue = 0 And CL > 0 Then
                            FlexGrid.Text = ""
                        Else
                            ' The total outflow comes from DIS and uses the same scaling and
                            ' per-value formatting as the other flow columns.
                            FlexGrid.Text =
                                                                HHVB6.Format(DIS(CL * TFactor, RNO).EngValue * SIQFactor, FormatCode(DIS(CL * TFactor, RNO).EngValue * SIQFactor))
                        End If
                End Select
            Next Col
        Next row

        ' Only columns 1 through 13 are fitted to their content. Column 0 keeps the width computed
        ' earlier.
        FlexGrid.AutoSize(1, FlexGrid.Cols - 1, False, 0)

        ' Restoring the cursor and re-enabling Redraw here pairs with the setup at the top. An
        ' exception thrown inside the fill loop would leave the wait cursor on and the grid
        ' frozen.
        Cursor = Cursors.Default : FlexGrid.Redraw = 1
    End Sub


End Class
