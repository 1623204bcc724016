' Builds a results table of inlet points in the GridCR flex grid. The table has three fixed header
' rows: group titles, column titles and unit labels. Below them comes one row per point, taken
' from the Inl* arrays at indices 1 to InlNPoints. Redraw is turned off before any changes and
' restored only after everything is filled, so the grid repaints once. At the end the last point's
' row is selected and the grid's click handler is run for that cell.
Imports System.Math
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports UnitConvert.UnitConvert

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

    ' Const HMDFfactor As Single = 0.075

    Public Sub InletReport()
        GridCR.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        GridCR.Clear()
        GridCR.Cols = 10
        GridCR.FixedCols = 0
        ' The row count is the three header rows plus one per point, with a floor of 10 rows; for
        ' example, 4 points give 10 rows and 12 points give 15.
        If InlNPoints < 7 Then GridCR.Rows = 10 Else GridCR.Rows = InlNPoints + 3
        GridCR.FixedRows = 3
        GridCR.Height = (Me.Bottom - Pic1.Bottom) * 0.8

        GridCR.Row = 0
        Dim C As Short
        For C = 0 To GridCR.Cols - 1
            GridCR.ColAlignment(C) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            GridCR.FixedAlignment(C) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            ' Every one of the ten columns gets the same width: Pic1's width in twips, divided by
            ' Cols + 0.5 (10.5), then scaled by 0.06.
            GridCR.ColWidth(C) = VB6.PixelsToTwipsX(Pic1.Width) / (GridCR.Cols + 0.5) * 0.06F

        Next
        ' Free merging is enabled only for row 0, so repeated adjacent group titles there (Q,
        ' Inlet, Gutter, Bypass) join into one cell spanning their columns.
        GridCR.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeFree
        GridCR.MergeRow(0) = True
        GridCR.MergeCol(0) = False
        GridCR.RowHeight(0) = GridRowHt * HMDFfactor

        ' The header column order must match the order in which each data row is filled below:
        ' total Q, captured Q, inlet depth, efficiency, gutter depth, gutter spread, gutter
        ' velocity, bypass Q, bypass spread, bypass depth.
        GridCR.Col = 0
        GridCR.Text = My.Resources.MainMenu_Q
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Q
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Inlet
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Inlet
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.ExpressApp_Gutter
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.ExpressApp_Gutter
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.ExpressApp_Gutter
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Bypass
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Bypass
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Bypass
        GridCR.Row = 1
        GridCR.RowHeight(1) = GridRowHt * HMDFfactor
        GridCR.Col = 0
        GridCR.Text = My.Resources.MainMenu_Total
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Captured
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Depth
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Efficiency
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Depth
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Spread
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Velocity
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Q
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Spread
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = My.Resources.MainMenu_Depth
        GridCR.Row = 2
        GridCR.RowHeight(2) = GridRowHt * HMDFfactor
        GridCR.Col = 0
        GridCR.Text = UnitQ
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = UnitQ
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = UnitIn
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = "(%)"
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = UnitIn
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = UnitFeet
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = UnitVel
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = UnitQ
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = UnitFeet
        GridCR.Col = GridCR.Col + 1
        GridCR.Text = UnitIn
        If InlNPoints <> 0 Then
            For C = 1 To InlNPoints
                ' Data rows start right under the three header rows, so point C goes in grid row C
                ' + 2.
                GridCR.Row = C + 2
                GridCR.Col = 0
                GridCR.Text = VB6.Format(InlQ(C).Value, UnitFormat)
                GridCR.Col = GridCR.Col + 1
                GridCR.Text = VB6.Format(InlQC(C).Value, UnitFormat)
                GridCR.Col = GridCR.Col + 1
                ' The depth's EngValue is multiplied by InchPerFt and LengthIn2MM.Factor so the
                ' number is in the unit named by the UnitIn header label.
                GridCR.Text = VB6.Format(InlIDepth(C).EngValue * InchPerFt * LengthIn2MM.Factor, UnitFormat)
                GridCR.Col = GridCR.Col + 1
                ' Efficiency is shown as a whole percent. A star mark is added when the gutter
                ' velocity exceeds the splash-over velocity, but only if the splash-over velocity
                ' is positive.
                GridCR.Text = VB6.Format(InlEff(C), "0")
                If InlGVel(C).EngValue > InlSplashOverVel(C).EngValue And InlSplashOverVel(C).EngValue > 0 Then
                    GridCR.Text = GridCR.Text & My.Resources.MainMenu_StarMark
                End If
                GridCR.Col = GridCR.Col + 1
                GridCR.Text = VB6.Format(InlGDepth(C) * InchPerFt * LengthIn2MM.Factor, UnitFormat)
                GridCR.Col = GridCR.Col + 1
                ' For a sag inlet, only the gutter spread is filled from data, and a negative
                ' spread is shown as n/a. The velocity column and all three bypass columns are
                ' always n/a.
                If INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag Then
                    If InlGSpread(C).Value < 0 Then
                        GridCR.Text = My.Resources.MainMenu_n_a
                    Else
                        GridCR.Text = VB6.Format(InlGSpread(C).Value, UnitFormat)
                    End If
                    GridCR.Col = GridCR.Col + 1
                    GridCR.Text = My.Resources.MainMenu_n_a
                    GridCR.Col = GridCR.Col + 1
                    GridCR.Text = My.Resources.MainMenu_n_a
                    GridCR.Col = GridCR.Col + 1
                    GridCR.Text = My.Resources.MainMenu_n_a
                    GridCR.Col = GridCR.Col + 1
                    GridCR.Text = My.Resources.MainMenu_n_a
                Else
                    ' For an on-grade inlet, every column is filled. The spread is shown even if
                    ' it is negative, and the velocity gets the same splash-over star test used
                    ' for efficiency.
                    GridCR.Text = VB6.Format(InlGSpread(C).Value, UnitFormat)
                    GridCR.Col = GridCR.Col + 1
                    GridCR.Text = VB6.Format(InlGVel(C).Value, UnitFormat)
                    If InlGVel(C).EngValue > InlSplashOverVel(C).EngValue And InlSplashOverVel(C).EngValue > 0 Then
                        GridCR.Text = GridCR.Text & My.Resources.MainMenu_StarMark
                    End If
                    GridCR.Col = GridCR.Col + 1
                    GridCR.Text = VB6.Format(InlQBY(C).Value, UnitFormat)
                    GridCR.Col = GridCR.Col + 1
                    GridCR.Text = VB6.Format(InlBypSpread(C).Value, UnitFormat)
                    GridCR.Col = GridCR.Col + 1
                    GridCR.Text = VB6.Format(InlBypDepth(C).EngValue * InchPerFt * LengthIn2MM.Factor, UnitFormat)
                End If
            Next C
        End If
        ' This selects column 1 of the last data row, row InlNPoints + 2. With no points that row
        ' is 2, the unit row. The click handler is then called directly, as if that cell had been
        ' clicked, before redraw is switched back on.
        GridCR.Col = 1
        GridCR.Row = InlNPoints + 2
        GridCR_ClickEvent(GridCR, New System.EventArgs())
        GridCR.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

    End Sub

End Class
