' Handles storage editing and the view controls of the pond form: clearing a storage section, undo
' between the working slot RNO and the backup slot 0, structure plot toggles, weir selection, and
' zoom and scroll of the section drawing. Undo depends on UndoStor first copying the RNO slot of
' the rating curve arrays, the contour areas and the storage row bounds into slot 0.
' UndoBut_ClickEvent then copies them back and rebuilds the grid arrays STG, ELEV, CNT, INS, TS
' and DS from them. The zoom and scroll handlers share the window bounds X1Z, X2Z, Y1Z and Y2Z,
' and set CHANGE to 1 while redrawing so that SCROLLY_Change ignores changes raised meanwhile.
Partial Friend Class PondForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Snapshots the current slot RNO into slot 0 so UndoBut_ClickEvent can restore it. Only the
    ''' bottom values of the contour (0) and manual (3) storage types are saved, so undo covers only
    ''' those type-specific fields.
    ''' </summary>
    Private Sub UndoStor()

        'Move Rating Curve Values
        Dim J As Short
        For J = 0 To PondPts
            STAG(J, 0).EngValue = STAG(J, RNO).EngValue
            ELE(J, 0).EngValue = ELE(J, RNO).EngValue
            INST(J, 0) = INST(J, RNO)
            ACST(J, 0).EngValue = ACST(J, RNO).EngValue
            DIS(J, 0).EngValue = DIS(J, RNO).EngValue
        Next J

        'Move Storage Values
        For J = 0 To GRows
            CTA(J, 0) = CTA(J, RNO)
        Next J

        ' Only the row range of the currently selected storage type is saved; ranges of the other
        ' types are not part of the snapshot.
        StartRow(StorageIndex, 0) = StartRow(StorageIndex, RNO)
        EndRow(StorageIndex, 0) = EndRow(StorageIndex, RNO)

        Select Case StorageIndex
            Case 0
                CBtmElev(0).EngValue = CBtmElev(RNO).EngValue
                CVoids(0) = CVoids(RNO)
                CVolumeBy(0) = CVolumeBy(RNO)
            Case 3
                MBtmElev(0).EngValue = MBtmElev(RNO).EngValue
        End Select

        ' The grid cursor is left on the last row of the current storage block.
        GridIndex = EndRow(StorageIndex, RNO)


        UndoBut.Enabled = False

    End Sub

    ''' <summary>
    ''' Clears the selected storage type in slot RNO after confirmation, resets its parameters to
    ''' their defaults, blanks its grid rows and, for trapezoid or underground storage, pulls the
    ''' rows below up into the gap. It then selects the first storage type still active and
    ''' recomputes the tables.
    ''' </summary>
    Private Sub StorClearBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StorClearBut.Click


        Dim I, J, K, ROWMove As Short

        ' Nothing to clear when the selected storage type is not active in this slot.
        If StorageType(StorageIndex, RNO) = 0 Then Exit Sub

        Select Case StorageIndex
            Case 0
                Msg = My.Resources.PondForm_OK_to_clear_Contour_storage_values_
            Case 1
                Msg = My.Resources.PondForm_OK_to_clear_Trapezoid_storage_values_
            Case 2
                Msg = My.Resources.PondForm_OK_to_clear_Underground_Chamber_storage_values_
            Case 3
                Msg = My.Resources.PondForm_OK_to_clear_Manual_storage_values_
        End Select
        ' Any answer other than Yes leaves every value untouched.
        If MsgBox(Msg, MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, My.Resources.PondForm_Warning_) <> MsgBoxResult.Yes Then Exit Sub

        Select Case StorageIndex
            Case 0
                CBtmElev(RNO).EngValue = 0
                ' Voids reset to 100, presumably percent, meaning no void reduction; CRows goes
                ' back to a default of 10 rows.
                CVoids(RNO) = 100
                CRows(RNO) = 10
            Case 1
                BtmBtmElev(RNO).EngValue = 0
                BtmLength(RNO).EngValue = 0
                BtmWidth(RNO).EngValue = 0
                BtmSS(RNO) = 0
                BtmDepth(RNO).EngValue = 0
                BtmVoids(RNO) = 100
                BtmRows(RNO) = 10
            Case 2
                UGInv(RNO).EngValue = 0
                UGLength(RNO).EngValue = 0
                UGRise(RNO).EngValue = 0
                UGSpan(RNO).EngValue = 0

                UGSlope(RNO) = 0
                UGVoids(RNO) = 100
                Nb(RNO) = 1
                UGEncElev(RNO).EngValue = 0
                UGEncWidth(RNO).EngValue = 0
                UGEncHt(RNO).EngValue = 0
            Case 3
                MBtmElev(RNO).EngValue = 0
        End Select

        ' ROWMove counts the blanked rows. For example, StartRow 3 and EndRow 7 give ROWMove 5,
        ' and row 8 later moves to row 3.
        ROWMove = 0
        For J = StartRow(StorageIndex, RNO) To EndRow(StorageIndex, RNO)
            STG(J).EngValue = 0
            ELEV(J).EngValue = 0
            CNT(J).EngValue = 0
            INS(J).EngValue = 0
            TS(J).EngValue = 0
            ROWMove = ROWMove + 1
        Next J

        ' Only trapezoid (1) and underground (2) blocks are compacted; contour and manual rows
        ' stay in place, only zeroed.
        If StorageIndex = 1 Or StorageIndex = 2 Then
            Dim BaseStage As Single = 0
            ' BaseStage is the stage of the first row after the cleared block, or 0 when the block
            ' ends at GRows. Subtracting it makes the shifted rows start again at stage 0.
            If EndRow(StorageIndex, RNO) + 1 <= GRows Then
                BaseStage = STG(EndRow(StorageIndex, RNO) + 1).EngValue
            End If

            'Shift All Rows With Data after current strorage up if any
            For J = EndRow(StorageIndex, RNO) + 1 To GRows
                STG(J - ROWMove).EngValue = STG(J).EngValue - BaseStage
                ELEV(J - ROWMove).EngValue = ELEV(J).EngValue
                CNT(J - ROWMove).EngValue = CNT(J).EngValue
                INS(J - ROWMove).EngValue = INS(J).EngValue
                TS(J - ROWMove).EngValue = TS(J).EngValue
            Next J

            ' Incremental and total storage of the first row are forced to 0 after the shift.
            INS(0).EngValue = 0
            TS(0).EngValue = 0

            ' Truncates the grid at the first row whose stage and elevation are both 0: that row
            ' and every row after it are zeroed. If row 0 has both values 0, the whole grid is
            ' cleared.
            For J = 0 To GRows
                If STG(J).EngValue = 0 And ELEV(J).EngValue = 0 Then
                    For I = J To GRows
                        STG(I).EngValue = 0
                        ELEV(I).EngValue = 0
                        CNT(I).EngValue = 0
                        INS(I).EngValue = 0
                        TS(I).EngValue = 0
                    Next
                End If
            Next J

            'Move after rows up
            For J = 0 To 3
                ' Every other active storage type after the cleared block has its row range pulled
                ' up by the same ROWMove, keeping StartRow and EndRow in step with the shifted grid.
                If (StorageType(J, RNO) = True And J <> StorageIndex And StartRow(J, RNO) > EndRow(StorageIndex, RNO)) Then
                    StartRow(J, RNO) = StartRow(J, RNO) - ROWMove
                    EndRow(J, RNO) = EndRow(J, RNO) - ROWMove
                End If
            Next J
        End If

        ' The cleared type is marked inactive before its row bounds are reset, so the search below
        ' cannot pick it again.
        StorageType(StorageIndex, RNO) = False

        ' GridIndex is taken from StartRow before StartRow is reset to 0, placing the cursor on
        ' the row just above the cleared block.
        GridIndex = StartRow(StorageIndex, RNO) - 1     'Reset gridindex
        StartRow(StorageIndex, RNO) = 0
        EndRow(StorageIndex, RNO) = 0
        DeleteRowBut.Enabled = False
        InsertRowBut.Enabled = False
        UndoBut.Enabled = False

        StorageIndex = 0

        ' Picks the lowest-numbered storage type still active in this slot and checks its section
        ' button; if none is active, section 0 is checked.
        While StorageIndex <= 3
            If StorageType(StorageIndex, RNO) = True Then
                SectionBut(StorageIndex).Checked = True
                Exit While
            End If
            StorageIndex = StorageIndex + 1
        End While

        If StorageIndex >= 4 Then
            StorageIndex = 0
            SectionBut(StorageIndex).Checked = True
        End If

        'Call Routine to fill out "form.GridStor.SAOpen"
        Intermediate()

        StorageTable()
        Storage()

    End Sub

    ''' <summary>
    ''' Keeps TotalPlot, ShowRiser and ShowTail in step with the 14 structure check boxes, then
    ''' replots. Box 11 acts as a master for boxes 1 to 10, and box 0 is not included in it.
    ''' </summary>
    Private Sub Structures_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Structures_0.CheckStateChanged, _Structures_1.CheckStateChanged, _Structures_2.CheckStateChanged, _Structures_13.CheckStateChanged, _Structures_12.CheckStateChanged, _Structures_11.CheckStateChanged, _Structures_10.CheckStateChanged, _Structures_9.CheckStateChanged, _Structures_8.CheckStateChanged, _Structures_7.CheckStateChanged, _Structures_6.CheckStateChanged, _Structures_5.CheckStateChanged, _Structures_4.CheckStateChanged, _Structures_3.CheckStateChanged
        Dim Index As Short = Structures.IndexOf(eventSender)

        ' IgnoreEvents is set while this handler changes other boxes itself, so the
        ' CheckStateChanged events those changes raise return here without doing anything.
        If IgnoreEvents Then Exit Sub

        If Index <> -1 Then

            If Index <= 11 Then
                TotalPlot(Index) = Structures.Item(Index).CheckState    'MUST STAY WITHIN ACTIVATE CONDITION
                ' Checking or unchecking the master box 11 copies its state to boxes 1 to 10.
                If Index = 11 Then
                    IgnoreEvents = True
                    Dim I As Short
                    For I = 1 To 10
                        TotalPlot(I) = TotalPlot(Index)
                        Structures.Item(I).CheckState = TotalPlot(Index)
                    Next I
                ElseIf Structures.Item(Index).CheckState = False Then
                    IgnoreEvents = True
                    Structures.Item(11).CheckState = 0
                End If
            Else
                ' Boxes 12 and 13 only switch the riser and tailwater display and do not touch
                ' TotalPlot.
                Select Case Index
                    Case 12
                        ShowRiser = Structures.Item(Index).CheckState
                    Case 13
                        ShowTail = Structures.Item(Index).CheckState
                End Select
            End If
            IgnoreEvents = False
            Plot()
        End If

    End Sub

    ''' <summary>
    ''' Toggles the tools plot between the stage-versus-discharge view and the schematic view. Any
    ''' other current value is left as it is, and the plot is redrawn either way.
    ''' </summary>
    Private Sub ToolsPlotBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolsPlotBut.Click

        Select Case ToolsPlotType
            Case My.Resources.PondForm_StagevsQ
                ToolsPlotType = My.Resources.PondForm_Schematic
            Case My.Resources.PondForm_Schematic
                ToolsPlotType = My.Resources.PondForm_StagevsQ
        End Select

        ToolsPlot()
    End Sub

    ''' <summary>
    ''' Restores slot RNO from the slot 0 snapshot taken by UndoStor, then rebuilds the grid arrays
    ''' from the restored rating curve.
    ''' </summary>
    Private Sub UndoBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles UndoBut.Click
        Dim I, J As Short

        'Move Rating Curve Values
        For J = 0 To PondPts
            STAG(J, RNO).EngValue = STAG(J, 0).EngValue
            ELE(J, RNO).EngValue = ELE(J, 0).EngValue
            INST(J, RNO) = INST(J, 0)
            ACST(J, RNO).EngValue = ACST(J, 0).EngValue
            DIS(J, RNO).EngValue = DIS(J, 0).EngValue
        Next J

        'Move Storage Values
        For J = 0 To GRows
            CTA(J, RNO) = CTA(J, 0)
        Next J

        Select Case StorageIndex
            Case 0
                CBtmElev(RNO).EngValue = CBtmElev(0).EngValue
                CVoids(RNO) = CVoids(0)
                CVolumeBy(RNO) = CVolumeBy(0)
            Case 3
                MBtmElev(RNO).EngValue = MBtmElev(0).EngValue
        End Select
        StartRow(StorageIndex, RNO) = StartRow(StorageIndex, 0)
        EndRow(StorageIndex, RNO) = EndRow(StorageIndex, 0)

        GridIndex = EndRow(StorageIndex, 0)

        ' ReDim without Preserve discards the current grid contents before they are rebuilt.
        ReDim STG(GRows)
        ReDim ELEV(GRows)
        ReDim CNT(GRows)
        ReDim INS(GRows)
        ReDim TS(GRows)
        ReDim DS(GRows)

        For J = 0 To GRows
            ' Each grid row samples every tenth rating curve point, so rating index GRows*10 must
            ' exist in STAG, ELE, ACST and DIS.
            I = J * 10
            STG(J).EngValue = STAG(I, RNO).EngValue
            ELEV(J).EngValue = ELE(I, RNO).EngValue
            CNT(J).EngValue = CTA(J, RNO)
            ' TS is cumulative storage scaled by SFPAC, and INS is the increase from the previous
            ' row. For example, TS values 2.5 then 4.0 give an INS of 1.5; row 0 has INS 0.
            TS(J).EngValue = ACST(I, RNO).EngValue / SFPAC
            If J > 0 Then
                INS(J).EngValue = TS(J).EngValue - TS(J - 1).EngValue
            Else
                INS(J).EngValue = 0
            End If
            DS(J) = DIS(I, RNO).EngValue
        Next J

        UndoBut.Enabled = False

        Storage()
        StorageTable()

        ImInserting = False


    End Sub

    ''' <summary>
    ''' The manual update only runs AutoRefresh when the auto-refresh box is unchecked; otherwise
    ''' the click does nothing.
    ''' </summary>
    Private Sub UPDATEBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles UpdateBut.Click

        If AutoRefreshCheck.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            AutoRefresh()
        End If

    End Sub

    Private Sub UpdDisBox_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles UpdDisBox.CheckStateChanged
        ' CheckState converts to Boolean: Unchecked hides the progress bar, while Checked or
        ' Indeterminate shows it.
        ProgressBarS.Visible = UpdDisBox.CheckState
    End Sub


    ''' <summary>
    ''' Moves the vertical view window to the scroll position and keeps its height H. For example,
    ''' if H is 20 and the scroll value maps to 50 user units, Y2Z becomes 40 and Y1Z becomes 60.
    ''' </summary>
    Private Sub SCROLLY_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' CHANGE = 1 means a zoom or scroll redraw is already in progress, so changes raised
        ' during it are ignored.
        If CHANGE = 1 Then Exit Sub
        Dim H As Single
        H = Y1Z - Y2Z
        Y2Z = TPic.ScaleY(SCROLLY.Value, VB6Constants.vbPixels, TPic.ScaleMode) + TPic.ScaleTop - 0.5 * H
        Y1Z = Y2Z + H
        TPic.Scale(X1Z, Y2Z, X2Z, Y1Z)

        TPic.Cls()
        CHANGE = 1

        DrawPondSection()

        CHANGE = 0

    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the option being cleared and the option being set, so only the
    ''' newly checked option updates the fields. Option index 0 to 3 maps to weir 1 to 4 in the
    ''' WSEL, WSL and WTYPE arrays.
    ''' </summary>
    Private Sub WeirOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _WeirOption_0.CheckedChanged, _WeirOption_1.CheckedChanged, _WeirOption_2.CheckedChanged, _WeirOption_3.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = WeirOption.IndexOf(eventSender)

            CrestEl.Text = HHVB6.Format(WSEL(Index + 1, RNO).Value, "0.00")
            CrestLen.Text = HHVB6.Format(WSL(Index + 1, RNO).Value, "0.00")
            CrestLen.Enabled = True
            SpinCrestLenUp.Enabled = True
            SpinCrestLenDown.Enabled = True

            ' Crest length editing is locked for weir types 5 to 120 inclusive.
            If WTYPE(Index + 1, RNO) >= 5 And WTYPE(Index + 1, RNO) <= 120 Then
                CrestLen.Enabled = False
                SpinCrestLenUp.Enabled = False
                SpinCrestLenDown.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' TFactor 1 and 10 select the two table detail levels, and the two table zoom buttons toggle
    ''' so that only one of them is enabled at a time.
    ''' </summary>
    Private Sub ZOOMBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZOOMBUT.Click
        TFactor = 1
        TableSet()
        ZOOMOUTBUT.Enabled = True
        ZOOMBUT.Enabled = False

    End Sub

    ''' <summary>
    ''' Narrows the drawing window by ScaleRedX and ScaleRedY on each side. It refuses, with a beep,
    ''' if the result would be less than 1 unit wide or high; for example, X1Z 4, X2Z 6 and
    ''' ScaleRedX 4 give 6 − 4 − 8 = −6.
    ''' </summary>
    Private Sub ZoomInToolsBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZoomInToolsBut.Click

        If X2Z - ScaleRedX - (X1Z + ScaleRedX) < 1 Then   'Even if in inches or feet
            Beep()
            Exit Sub
        End If

        If Y2Z - ScaleRedY - (Y1Z + ScaleRedY) < 1 Then   'Even if in inches or feet
            Beep()
            Exit Sub
        End If

        CHANGE = 1

        X1Z = X1Z + ScaleRedX
        X2Z = X2Z - ScaleRedX

        Y1Z = Y1Z + ScaleRedY
        Y2Z = Y2Z - ScaleRedY

        TPic.Cls()

        ' Y2Z is passed as the top coordinate and Y1Z as the bottom.
        TPic.Scale(X1Z, Y2Z, X2Z, Y1Z)

        DrawPondSection()
        CHANGE = 0

    End Sub

    Private Sub ZOOMOUTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZOOMOUTBUT.Click
        TFactor = 10
        TableSet()
        ZOOMOUTBUT.Enabled = False
        ZOOMBUT.Enabled = True
    End Sub

    ''' <summary>
    ''' Widens the window by ScaleRedX and ScaleRedY on each side. It beeps and stops when XMax or
    ''' YMax is 0, since there are no extents to zoom out from.
    ''' </summary>
    Private Sub ZoomOutToolsBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZoomOutToolsBut.Click

        If XMax = 0 Or YMax = 0 Then
            Beep()
            Exit Sub
        End If

        CHANGE = 1

        X1Z = X1Z - ScaleRedX
        X2Z = X2Z + ScaleRedX

        Y1Z = Y1Z - ScaleRedY
        Y2Z = Y2Z + ScaleRedY

        TPic.Cls()

        TPic.Scale(X1Z, Y2Z, X2Z, Y1Z)

        DrawPondSection()
        CHANGE = 0

    End Sub

    ''' <summary>
    ''' The reset relies on DrawPondSection alone; nothing here changes the zoom bounds.
    ''' </summary>
    Private Sub ZoomToolsResetBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZoomToolsResetBut.Click

        DrawPondSection()

    End Sub

    ''' <summary>
    ''' Redraws on both check and uncheck, because CheckedChanged fires for each.
    ''' </summary>
    Private Sub FrontBut_CheckedChanged(sender As Object, e As EventArgs) Handles FrontBut.CheckedChanged
        DrawPondSection()
    End Sub

    Private Sub Pic_Resize(sender As Object, e As EventArgs) Handles Pic.Resize

    End Sub

End Class
