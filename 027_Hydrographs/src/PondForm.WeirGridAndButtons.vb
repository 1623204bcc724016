' Handles the pond form's weir grid, toolbar buttons and the inflow, storage-table and
' outlet-clearing actions. Grid Enter and Leave handlers store the focused grid's name in
' LastFocus, and the clear button branches on that name to decide which outlet data to reset.
' Redraw handlers set CHANGE to 1 around DrawPondSection; the scroll handler exits while CHANGE is
' 1, so a redraw never re-runs the scroll logic. Storage edits copy values through the STG, ELEV,
' CNT, INS and TS arrays before the output grid is refilled from them. SetUnit chooses the unit
' factors and labels the formatting code reads.
Imports C1.Win.C1FlexGrid
Partial Class PondForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets each weir row's editor just before a cell opens. Row 1 gets a type drop-down, rows 2 to
    ''' 4 a free-text editor, and rows 5 and 6 a Yes/No list. ComboList must be reset on every row;
    ''' otherwise the previous row's list would carry over to the next edit.
    ''' </summary>
    Private Sub GridWeir_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GridWeir.BeforeEdit
        Select Case eventArgs.Row
            Case 1
                Dim ComboList As String = String.Empty
                If eventArgs.Col = 1 Then
                    ' Each name is added with a leading "|", so the list reads "|A|B…". The
                    ' skipped NONE and Choose entries are never offered as choices.
                    For Each i As Enums.EnumWTYPE In [Enum].GetValues(GetType(Enums.EnumWTYPE)).Cast(Of Enums.EnumWTYPE)().Distinct()
                        ' The first weir column offers every type, including Riser. The other
                        ' columns exclude Riser (see below). Each value once: the range ends alias a V-notch.
                        If Not i = Enums.EnumWTYPE.NONE And Not i = Enums.EnumWTYPE.PondForm_Choose___ Then
                            ComboList += "|" & EnumFuncs.EnumToString(GetType(Enums.EnumWTYPE), i, True)
                        End If
                    Next
                Else
                    For Each i As Enums.EnumWTYPE In [Enum].GetValues(GetType(Enums.EnumWTYPE)).Cast(Of Enums.EnumWTYPE)().Distinct()
                        If Not i = Enums.EnumWTYPE.NONE And Not i = Enums.EnumWTYPE.HydroApp_Riser And Not i = Enums.EnumWTYPE.PondForm_Choose___ Then
                            ComboList += "|" & EnumFuncs.EnumToString(GetType(Enums.EnumWTYPE), i, True)
                        End If
                    Next
                End If
                GridWeir.ComboList = ComboList
            Case 2
                GridWeir.ComboList = String.Empty
            Case 3
                GridWeir.ComboList = String.Empty
                ' For weir types whose numeric value lies between 5 and 120 inclusive, the cell is
                ' preset to the "n/a" text before editing starts.
                If WTYPE(eventArgs.Col, RNO) >= 5 And WTYPE(eventArgs.Col, RNO) <= 120 Then
                    GridWeir.Text = My.Resources.Resources.HydroApp_n_a
                End If
            Case 4
                GridWeir.ComboList = String.Empty
            Case 5
                GridWeir.ComboList = My.Resources.Resources.HydroApp_Yes & "|" & My.Resources.Resources.HydroApp_No
                ' For a Riser column, row 5 is preset to Yes.
                If WTYPE(eventArgs.Col, RNO) = Enums.EnumWTYPE.HydroApp_Riser Then GridWeir.Text = My.Resources.Resources.HydroApp_Yes
            Case 6
                GridWeir.CellForeColor = Color.Black
                GridWeir.ComboList = My.Resources.Resources.HydroApp_Yes & "|" & My.Resources.Resources.HydroApp_No
        End Select
    End Sub

    Private Sub GridWeir_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles GridWeir.Enter
        ' Stores the grid's Name for OutletClearBut_MouseDown, which compares it against resource
        ' strings. Those strings must equal the control names, or no clear branch runs.
        LastFocus = GridWeir.Name
        OutletClearBut.Enabled = True
    End Sub

    Private Sub GridWeir_Leave(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles GridWeir.Leave
        ' Clearing LastFocus and disabling the button means the clear action only applies while a
        ' supported grid holds focus.
        LastFocus = String.Empty
        OutletClearBut.Enabled = False
    End Sub

    Private Sub HELPBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles HELPBUT.Click
        ContextID = 500
        If ContextID = 0 Then
            HelpMe = HH_DISPLAY_Click((Me.Handle.ToInt32), HelpFile)
        Else
            HelpMe = HH_HELP_Click((Me.Handle.ToInt32), HelpFile)
        End If
    End Sub

    Private Sub HGLBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles HGLBUT.Click
        'draws HGL
        If HGLOn Then
            HGLOn = False
            HGLBUT.Text = My.Resources.Resources.PondForm_Hgl_On
        Else
            HGLOn = True
            HGLBUT.Text = My.Resources.Resources.PondForm_Hgl_Off
        End If
        TPic.Cls()
        ' CHANGE = 1 makes SCROLLX_Change exit at once if redrawing moves the scrollbar. It
        ' returns to 0 only after drawing completes.
        CHANGE = 1
        DrawPondSection()
        CHANGE = 0
    End Sub

    Private Sub SCROLLX_Change(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs)
        'pond section window scale
        Dim DXZ As Single
        If CHANGE = 1 Then Exit Sub
        DXZ = X2Z - X1Z
        ' Keeps the visible width DXZ and centres the window on the scrollbar position, converted
        ' from pixels to picture units. Example: DXZ = 100, converted value 250 and ScaleLeft 0
        ' give X1Z = 200 and X2Z = 300.
        X1Z = TPic.ScaleX(SCROLLX.Value, VB6Constants.vbPixels, TPic.ScaleMode) + TPic.ScaleLeft - 0.5 * DXZ
        X2Z = X1Z + DXZ
        ' The Y bounds are passed as Y2 then Y1, the reverse of the X order.
        TPic.Scale((X1Z), Y2Z, (X2Z), Y1Z)
        TPic.Cls()
        CHANGE = 1
        DrawPondSection()
        CHANGE = 0
    End Sub

    Private Sub INFLOWHYD_Enter(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles INFLOWHYD.Enter
        Label1(2).Text = My.Resources.Resources.PondForm_Choose_inflow_hydrograph_
        Label1(2).Visible = True
    End Sub

    Private Sub INFLOWHYD_Leave(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles INFLOWHYD.Leave
        ' PAF is always True, so AcreFeet = PAF simply tests whether AcreFeet is True.
        Dim PAF As Boolean = True
        Dim I As Short
        ' Inflow is one-based, while SelectedIndex starts at 0; the first list item becomes
        ' hydrograph 1.
        Inflow = CShort(INFLOWHYD.SelectedIndex + 1)
        For I = 1 To IDF
            ' Index 0 of QPK, MSTOR and MEL is reset for every storm 1..IDF when the inflow choice
            ' changes.
            QPK(0, I).EngValue = 0.0F
            MSTOR(0, I).EngValue = 0F
            MEL(0, I).EngValue = 0F
        Next I
        PToolsGrid.Col = 1
        For I = 1 To IDF
            PToolsGrid.Row = I
            If ACTIVEP(I) Then
                If AcreFeet = PAF Then
                    ' Inflow volume divided by SFPAC. In acre-feet mode SFPAC is 43560, so 87120
                    ' cubic feet shows as 2.000. Cubic-foot mode uses whole numbers with thousands
                    ' separators.
                    PToolsGrid.Text = HHVB6.Format(Vol(Inflow, I).EngValue / SFPAC, "0.000")
                Else
                    PToolsGrid.Text = HHVB6.Format(Vol(Inflow, I).EngValue / SFPAC, "#,##0")
                End If
            Else
                ' Inactive storms get blank cells, so no stale value stays from an earlier inflow.
                PToolsGrid.Text = String.Empty
            End If
        Next I
        PToolsGrid.Col = 2
        For I = 1 To IDF
            PToolsGrid.Row = I
            If ACTIVEP(I) Then
                PToolsGrid.Text = HHVB6.Format(QPK(Inflow, I).Value, Printmod2.FormatCode(QPK(Inflow, I).Value))
            Else
                PToolsGrid.Text = String.Empty
            End If
        Next I
        ' Column 4 is blanked for all storms, active or not.
        PToolsGrid.Col = 4
        For I = 1 To IDF
            PToolsGrid.Row = I
            PToolsGrid.Text = String.Empty
        Next I
        PToolsGrid.Col = 3
        ' Column 3 is not written here. The loop moves focus to the grid at the first active
        ' storm's row. If no storm is active, focus stays where it is.
        For I = 1 To IDF
            PToolsGrid.Row = I
            If ACTIVEP(I) Then
                PToolsGrid.Focus()
                Exit Sub
            End If
        Next I
    End Sub

    Private Sub InsertRowBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles InsertRowBut.Click
        Dim PAF As Boolean = True
        Dim I, J, ir As Short
        ' Rows are inserted only for storage types 0 and 3. For other types the code skips to the
        ' refill loop below.
        If StorageIndex = 0 Or StorageIndex = 3 Then
            ' The shift below copies row GRows-1 into GRows, dropping the old last row. This
            ' full-table check stops that from losing data.
            If GridIndex >= GRows Then
                'Table is full.  Cannot insert more than xx rows
                Msg = My.Resources.Resources.PondForm_Table_is_full__Cannot_insert__Maximum_rows___
                Msg = Msg & HHVB6.Format(GRows, "0")
                MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, My.Resources.Resources.HydroApp_Data_Error)
                GridIn.Focus()
                Exit Sub
            End If
            ' UndoStor runs before any array changes, so the undo copy holds the table as it was
            ' before the insert.
            UndoStor()
            UndoBut.Enabled = True
            '  Shift all rows down one from insertion point.
            ImInserting = True
            ir = CShort(GridOut.Row)
            ' The array index is the grid row minus FixedRows. Example: FixedRows 1 and grid row 4
            ' give index 3. Entries GRows down to 4 each take the value above them, and index 3 is
            ' then zeroed as the new blank row.
            For I = GRows To (GridOut.Row - GridOut.FixedRows + 1) Step -1
                STG(I).EngValue = STG(I - 1).EngValue
                ELEV(I).EngValue = ELEV(I - 1).EngValue
                CNT(I).EngValue = CNT(I - 1).EngValue
                INS(I).EngValue = INS(I - 1).EngValue
                TS(I).EngValue = TS(I - 1).EngValue
            Next I
            'Clears insertion point
            STG(GridOut.Row - GridOut.FixedRows).EngValue = 0.0F
            ELEV(GridOut.Row - GridOut.FixedRows).EngValue = 0.0F
            CNT(GridOut.Row - GridOut.FixedRows).EngValue = 0.0F
            INS(GridOut.Row - GridOut.FixedRows).EngValue = 0.0F
            TS(GridOut.Row - GridOut.FixedRows).EngValue = 0.0F
            ' The active storage block and the row count both grow by one to cover the inserted
            ' row.
            EndRow(StorageIndex, RNO) += 1
            GridIndex += 1
        End If
        ' ImLoading stays True while every cell from StartRow to EndRow is rewritten from the
        ' arrays. It is cleared afterwards.
        ImLoading = True
        For J = StartRow(StorageIndex, RNO) To EndRow(StorageIndex, RNO)
            GridOut.Row = J + GridOut.FixedRows
            GridOut.Col = 1
            GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
            ' The inserted grid row, ir, is shown blank in every column rather than as formatted
            ' zeros.
            If GridOut.Row = ir Then
                GridOut.Text = String.Empty
            Else
                GridOut.Text = HHVB6.Format(STG(J).Value, UnitFormat)
            End If
            GridOut.Col = 2
            GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
            If GridOut.Row = ir Then
                GridOut.Text = String.Empty
            Else
                GridOut.Text = HHVB6.Format(ELEV(J).Value, UnitFormat)
            End If
            GridOut.Col = 3
            GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
            ' Rows inside the type-3 storage block show "n/a" for the contour instead of a value.
            If StorageType(3, RNO) And (J >= StartRow(3, RNO)) And (J <= EndRow(3, RNO)) Then
                If GridOut.Row = ir Then
                    GridOut.Text = String.Empty
                Else
                    GridOut.Text = My.Resources.Resources.HydroApp_n_a
                End If
            Else
                If GridOut.Row = ir Then
                    GridOut.Text = String.Empty
                Else
                    GridOut.Text = HHVB6.Format(CNT(J).Value, "###0")
                End If
            End If
            GridOut.Col = 4
            GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
            If UnitConvertersManager.IsSI Then
                If GridOut.Row = ir Then
                    GridOut.Text = String.Empty
                Else
                    ' In SI, SFPAC is always 1 (see SetUnit), so this is Value with three
                    ' decimals.
                    GridOut.Text = HHVB6.Format(INS(J).Value * SFPAC, "0.000")
                End If
            Else
                ' US units show EngValue, with three decimals in acre-feet mode or a format picked
                ' by Printmod2.FormatTable for the value.
                If AcreFeet = PAF Then
                    If GridOut.Row = ir Then
                        GridOut.Text = String.Empty
                    Else
                        GridOut.Text = HHVB6.Format(INS(J).EngValue, "0.000")
                    End If
                Else
                    If GridOut.Row = ir Then
                        GridOut.Text = String.Empty
                    Else
                        GridOut.Text = HHVB6.Format(INS(J).EngValue, Printmod2.FormatTable(INS(J).EngValue))
                    End If
                End If
            End If
            GridOut.Col = 5
            GridOut.CellBackColor = ColorTranslator.FromOle(GridOutBackColor)
            If UnitConvertersManager.IsSI Then
                If GridOut.Row = ir Then
                    GridOut.Text = String.Empty
                Else
                    GridOut.Text = HHVB6.Format(TS(J).Value * SFPAC, "0.000")
                End If
            Else
                If AcreFeet = PAF Then
                    If GridOut.Row = ir Then
                        GridOut.Text = String.Empty
                    Else
                        GridOut.Text = HHVB6.Format(TS(J).EngValue, "0.000")
                    End If
                Else
                    If GridOut.Row = ir Then
                        GridOut.Text = String.Empty
                    Else
                        GridOut.Text = HHVB6.Format(TS(J).EngValue, Printmod2.FormatTable(TS(J).EngValue))
                    End If
                End If
            End If
        Next J
        GridOut.Col = 1
        GridOut.Row = ir
        ImLoading = False
        ' Both row buttons stay disabled after an insert. The handler is then called directly so
        ' the rest of the form updates for the new row.
        DeleteRowBut.Enabled = False
        InsertRowBut.Enabled = False
        GridOut.Focus()
        GridOut_RowColChange(GridOut, New System.EventArgs())
    End Sub

    Private Sub LabelBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles LabelBut.Click
        ' Toggles labels on the pond section and redraws with the same CHANGE guard used by the
        ' HGL button.
        If LabelOn Then
            LabelOn = False
        Else
            LabelOn = True
        End If
        TPic.Cls()
        CHANGE = 1
        DrawPondSection()
        CHANGE = 0
    End Sub

    Private Sub SetUnit()
        ' US units use factors of 1 and two-decimal values. The volume factor depends on AcreFeet:
        ' 43560 converts acre-feet to cubic feet; otherwise it is 1.
        If Not UnitConvertersManager.IsSI Then
            MetricPlot = 0
            'US
            SIQFactor = 1.0F
            SIElevFactor = 1.0F
            SIPrecipFactor = 1.0F
            SIAcreFactor = 1.0F
            UnitFormat = "0.00"
            UnitFeet = My.Resources.Resources.HydroApp_ft
            UnitIn = My.Resources.Resources.HydroApp_in
            UnitArea = My.Resources.Resources.HydroApp_sqft
            UnitAcre = My.Resources.Resources.HydroApp_ac
            UnitQ = My.Resources.Resources.HydroApp_cfs
            UnitVel = My.Resources.Resources.HydroApp_ft_s
            If AcreFeet Then
                UnitVol = My.Resources.Resources.HydroApp_acft
                SFPAC = 43560.0F
            Else
                UnitVol = My.Resources.Resources.HydroApp_cuft
                SFPAC = 1.0F
            End If
        Else
            'SI
            MetricPlot = 1
            ' These are the standard conversions: cubic feet to cubic metres, feet to metres,
            ' inches to millimetres and acres to hectares. SI always uses cubic metres, so SFPAC
            ' is 1.
            SIQFactor = 0.028317F
            SIElevFactor = 0.3048F
            SIPrecipFactor = 25.4F
            SIAcreFactor = 0.40468565F
            SFPAC = 1.0F
            UnitFormat = "0.000"
            UnitFeet = My.Resources.Resources.HydroApp_m
            UnitIn = My.Resources.Resources.HydroApp_mm
            UnitArea = My.Resources.Resources.HydroApp_sqm
            UnitAcre = My.Resources.Resources.HydroApp_hectare
            UnitQ = My.Resources.Resources.HydroApp_cms
            UnitVol = My.Resources.Resources.HydroApp_cum
            UnitVel = My.Resources.Resources.HydroApp_m_s
        End If
        ' Only the open tab is refreshed: tab 3 replots and tab 4 rebuilds the table. Other tabs
        ' pick up the new units the next time they are drawn.
        Select Case SSTab1.SelectedIndex
            Case 3
                Plot()
            Case 4
                TableSet()
        End Select
    End Sub

    Private Sub OutletClearBut_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles OutletClearBut.MouseDown
        Dim Button As Short = CShort(eventArgs.Button \ &H100000)
        Dim Shift As Short = CShort(System.Windows.Forms.Control.ModifierKeys \ &H10000)
        Dim X As Single = VB6Compatability.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6Compatability.PixelsToTwipsY(eventArgs.Y)
        Dim I As Short
        ' LastFocus, set by each grid's Enter handler, chooses what gets reset. Every reset asks
        ' for Yes first.
        Select Case LastFocus
            Case My.Resources.Resources.PondForm_GridCulv
                If GridCulv.Col = 4 Then
                    Msg = My.Resources.Resources.PondForm_Okay_to_clear_Perforated_Riser_
                Else
                    ' The column number becomes a letter: column 1 is "A" and column 2 is "B" (64
                    ' + col as a character code). Column 4 is the perforated riser and gets its
                    ' own message.
                    Msg = String.Format(My.Resources.Resources.PondForm_Okay_to_clear_Culvert__0__, Chr(64 + GridCulv.Col))
                End If
                If MsgBox(Msg, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.PondForm_Warning_) = MsgBoxResult.Yes Then
                    ' Clearing zeroes the culvert data, restores NV to 0.013 and CSC to 0.6, and
                    ' leaves the column marked active.
                    CSR(GridCulv.Col, RNO).EngValue = 0.0F
                    CSS(GridCulv.Col, RNO).EngValue = 0.0F
                    CSN(GridCulv.Col, RNO) = 0.0F
                    CSI(GridCulv.Col, RNO).EngValue = 0.0F
                    RL(GridCulv.Col, RNO).EngValue = 0.0F
                    SINV(GridCulv.Col, RNO) = 0.0F
                    NV(GridCulv.Col, RNO) = 0.013F
                    CSC(GridCulv.Col, RNO) = 0.6F
                    CSM(GridCulv.Col, RNO) = False
                    ActiveCulv(GridCulv.Col, RNO) = True
                End If
            Case My.Resources.Resources.PondForm_GridWeir
                Msg = String.Format(My.Resources.Resources.PondForm_Okay_to_clear_Weir__0__, Chr(64 + GridWeir.Col))
                If MsgBox(Msg, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.PondForm_Warning_) = MsgBoxResult.Yes Then
                    ' The weir type goes back to NONE, and the column stays marked active.
                    WTYPE(GridWeir.Col, RNO) = Enums.EnumWTYPE.NONE
                    WSEL(GridWeir.Col, RNO).EngValue = 0.0F
                    WSL(GridWeir.Col, RNO).EngValue = 0.0F
                    WSC(GridWeir.Col, RNO) = 0.0F
                    WSM(GridWeir.Col, RNO) = False
                    ActiveWeir(GridWeir.Col, RNO) = True
                End If
            Case My.Resources.Resources.PondForm_GridTw
                Msg = My.Resources.Resources.PondForm_Okay_to_clear_Tailwater_Elevation_
                If MsgBox(Msg, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.PondForm_Warning_) = MsgBoxResult.Yes Then TAIL(RNO).EngValue = 0.0F
            Case My.Resources.Resources.PondForm_GridExfil
                Msg = My.Resources.Resources.PondForm_Okay_to_clear_Exfiltration_
                If MsgBox(Msg, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.PondForm_Warning_) = MsgBoxResult.Yes Then
                    EXFILRATE(RNO).EngValue = 0.0F
                    ' Clearing the rate also sets both exfiltration flags to True.
                    ExfilContour(RNO) = True
                    ExtractExfilOutflow(RNO) = True
                End If
            Case My.Resources.Resources.PondForm_GridResults
                Msg = My.Resources.Resources.PondForm_Okay_to_clear_User_defined_Qs_
                If MsgBox(Msg, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.PondForm_Warning_) = MsgBoxResult.Yes Then
                    ' All user-defined Qs from 0 to PondPts are zeroed, including index 0.
                    For I = 0 To PondPts
                        KnownQ(I, RNO).EngValue = 0.0F
                    Next I
                End If
        End Select
        ' These calls run after every branch, including when the user answers No or LastFocus
        ' matches no grid.
        MyOrigin = My.Resources.Resources.HydroApp_OutletD
        AutoUpdate()
        Outlets()
    End Sub

    Private Sub PondName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles PondName.Enter
        ' Entering the pond name clears ImLoading and selects the existing text so typing replaces
        ' it.
        ImLoading = False
        AutoSelectText(Me.PondName)
    End Sub
End Class
