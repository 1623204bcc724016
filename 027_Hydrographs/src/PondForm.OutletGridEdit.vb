' Handles editing of the GridOut table, whose columns hold stage, elevation, area, incremental
' storage and total storage for each row. BeforeEdit decides which cells may be edited for the
' selected storage section. AfterEdit checks the typed value, updates the STG, ELEV, CNT, INS and
' TS arrays and rewrites the dependent cells. Click switches the selected section when the user
' clicks a row that belongs to another enabled section. All three share StorageIndex and RNO,
' which select the section and the record whose StorageType, StartRow and EndRow apply.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class PondForm
	Inherits System.Windows.Forms.Form
	

    Private Sub GridOut_AfterEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GridOut.AfterEdit
        Dim I As Short
        Dim SaveCol As Short
        If eventSender.col > 0 Then
            GridOut.Col = eventSender.col
            GridOut.Row = eventSender.row
            If Not StorageType(StorageIndex, RNO) Then
                GridOut.Text = ""
                Exit Sub
            End If
            I = GridOut.Row - GridOut.FixedRows
            SaveCol = GridOut.Col
            ' Negative entries are clamped to zero before any column-specific handling.
            If HHVal(GridOut.Text) < 0 Then GridOut.Text = "0"
            Select Case SaveCol
                Case 1 'STG
                    ' The first row is the datum, so its stage is forced to zero whatever was
                    ' typed.
                    If I = 0 Then
                        STG(I).EngValue = 0
                        GridOut.Text = "0.0"
                    Else
                        STG(I).Value = HHVal(GridOut.Text)
                    End If
                    If I > 0 Then 'verify sequence
                        If STG(I).EngValue <= STG(I - 1).EngValue Then
                            Msg = My.Resources.PondForm_Stage_value_must_be_greater_than_previous_stage_
                            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                            ' The replacement stage is 1 when the previous stage is zero;
                            ' otherwise it is the previous stage plus the last step. For stages 2
                            ' and 5 followed by an entry of 4, the row becomes 5 + (5 - 2) = 8.
                            If STG(I - 1).EngValue = 0 Then
                                STG(I).EngValue = 1
                            Else
                                STG(I).EngValue = STG(I - 1).EngValue + (STG(I - 1).EngValue - STG(I - 2).EngValue)
                            End If
                            GridOut.Text = HHVB6.Format(STG(I).Value, "0.00")
                            Exit Sub
                        End If
                        GridOut.Text = HHVB6.Format(STG(I).Value, "0.00")
                    End If
                Case 2 'ELEV
                    ELEV(I).Value = HHVal(GridOut.Text)
                    If I > 0 Then
                        ' Rows keep ELEV(I) = ELEV(0) + STG(I). A typed elevation that breaks this
                        ' sets the stage, but only if it lies above the previous stage: with base
                        ' 100, previous stage 2 and an entry of 105, the stage becomes 5.
                        If ELEV(I).EngValue <> (ELEV(0).EngValue + STG(I).EngValue) Then
                            If ELEV(I).EngValue - ELEV(0).EngValue > STG(I - 1).EngValue Then
                                STG(I).EngValue = ELEV(I).EngValue - ELEV(0).EngValue
                                ' Col is moved to the stage column and back, so the final Text
                                ' assignment still lands in the elevation cell.
                                GridOut.Col = SaveCol - 1
                                GridOut.Text = HHVB6.Format(STG(I).Value, UnitFormat)
                                GridOut.Col = SaveCol
                            Else
                                Msg = My.Resources.PondForm_Invalid_Elevation_
                                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                                ' A rejected elevation reverts to base plus stage, or to zero when
                                ' the row has no stage yet.
                                If STG(I).EngValue > 0 Then
                                    ELEV(I).EngValue = ELEV(0).EngValue + STG(I).EngValue
                                Else
                                    ELEV(I).EngValue = 0
                                End If
                            End If
                        End If
                    Else
                        If I = 0 Then
                            ' Row 0 ignores the entry and takes the record's bottom elevation,
                            ' which is the base for every other row.
                            ELEV(I).EngValue = CBtmElev(RNO).EngValue
                        End If
                    End If
                    GridOut.Text = HHVB6.Format(ELEV(I).Value, "0.00")
                Case 3 'A
                    CNT(I).Value = HHVal(GridOut.Text)
                    If I = 0 Then
                        INS(0).EngValue = 0
                    Else
                        If HHVal(STG(I).EngValue) > 0 Then
                            ' Depth is the stage difference between this row and the previous one.
                            Dim Depth As Single = STG(I).EngValue - STG(I - 1).EngValue
                            Select Case CVolumeBy(RNO)
                                Case Enums.EnumCVolumeBy.HydroApp_Conic
                                    ' Conic volume is (A1 + A2 + sqrt(A1*A2)) * depth / 3 / SFPAC.
                                    ' For areas 1000 and 3000 and depth 2 that is about 5732 *
                                    ' 0.3333 * 2 = 3821 before dividing by SFPAC.
                                    INS(I).EngValue = (CNT(I - 1).EngValue * CNT(I).EngValue) ^ 0.5 'SQ(A1*A2)
                                    INS(I).EngValue = INS(I).EngValue + CNT(I - 1).EngValue + CNT(I).EngValue 'SQ(A1*A2)+A1+A2
                                    INS(I).EngValue = INS(I).EngValue * 0.3333 * Depth / SFPAC
                                Case Else
                                    ' Average-end-area volume is (A1 + A2) / 2 * depth / SFPAC.
                                    ' The same areas give 2000 * 2 = 4000 before dividing by
                                    ' SFPAC.
                                    INS(I).EngValue = (CNT(I - 1).EngValue + CNT(I).EngValue) * 0.5
                                    INS(I).EngValue = INS(I).EngValue * Depth / SFPAC
                            End Select
                            ' CVoids is a percentage, so 40 keeps 0.4 of the computed volume.
                            INS(I).EngValue = (INS(I).EngValue * CVoids(RNO) * 0.01)
                        Else
                            INS(I).EngValue = 0
                        End If
                    End If
                    ' Incremental storage goes into column 4, formatted for the active unit system
                    ' and for the AcreFeet setting.
                    GridOut.Col = SaveCol + 1
                    If UnitConvertersManager.IsSI Then
                        GridOut.Text = HHVB6.Format(INS(I).Value * SFPAC, "0.000")
                    Else
                        Select Case AcreFeet
                            Case True
                                GridOut.Text = HHVB6.Format(INS(I).EngValue, "0.000")
                            Case Else
                                GridOut.Text = HHVB6.Format(INS(I).EngValue, FormatTable(INS(I).EngValue))
                        End Select
                    End If
                    GridOut.Col = SaveCol + 2
                    If I = 0 Then
                        TS(0).EngValue = 0
                    Else
                        ' Total storage accumulates the increments row by row. A row without a
                        ' positive stage gets zero.
                        If STG(I).EngValue > 0 Then
                            TS(I).EngValue = TS(I - 1).EngValue + INS(I).EngValue
                        Else
                            TS(I).EngValue = 0
                        End If
                    End If
                    If UnitConvertersManager.IsSI Then
                        GridOut.Text = HHVB6.Format(TS(I).Value * SFPAC, "0.000")
                    Else
                        Select Case AcreFeet
                            Case True
                                GridOut.Text = HHVB6.Format(TS(I).EngValue, "0.000")
                            Case Else
                                GridOut.Text = HHVB6.Format(TS(I).EngValue, FormatTable(TS(I).EngValue))
                        End Select
                    End If
                    ' The cursor moves past the two derived columns.
                    GridOut.Col = SaveCol + 3
                ' Edits in column 4 leave the arrays unchanged.
                Case 4
                Case 5 'TS
                    ' Typed total storage is stored only for section 3; for other sections the
                    ' entry is not written to TS.
                    If StorageIndex = 3 Then 'check sequence
                        ' Formatting the text to three decimals before parsing rounds the stored
                        ' value.
                        TS(I).Value = HHVal(HHVB6.Format(GridOut.Text, "0.000"))
                        If I > 0 Then
                            If TS(I).EngValue <= TS(I - 1).EngValue Then
                                Msg = My.Resources.PondForm_Total_Storage_must_increase_with_Stage
                                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                                ' A non-increasing total is zeroed and focus returns to column 4.
                                ' Exit Select skips the column advance below.
                                TS(I).EngValue = 0
                                GridOut.Col = 4
                                GridOut.Focus()
                                Exit Select
                            End If
                        Else
                            ' Row 0 total and incremental storage are forced to zero.
                            GridOut.Text = "0"
                            TS(0).EngValue = 0
                            INS(0).EngValue = 0
                        End If
                    End If
                    GridOut.Col = SaveCol + 1
            End Select
        End If
        ' Insert and delete stay disabled while ImInserting is set.
        DoneBut.Enabled = True
        If Not ImInserting Then
            DeleteRowBut.Enabled = DoneBut.Enabled
            InsertRowBut.Enabled = DoneBut.Enabled
        Else
            DeleteRowBut.Enabled = False
            InsertRowBut.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sections 0 and 3 allow edits only from their StartRow onward, and sections 1 and 2 cancel
    ''' every edit past column 0. For a disabled section or any other index, Cancel is left as the
    ''' grid supplied it.
    ''' </summary>
    Private Sub GridOut_BeforeEdit(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) Handles GridOut.BeforeEdit
        If StorageType(StorageIndex, RNO) Then
            If eventSender.col > 0 Then
                GridOut.Col = eventSender.col
                GridOut.Row = eventSender.row
                Select Case StorageIndex
                    Case 0, 3
                        If eventArgs.Row - GridOut.FixedRows >= StartRow(StorageIndex, RNO) Then
                            eventArgs.Cancel = False
                        Else
                            eventArgs.Cancel = True
                        End If
                    Case 1, 2
                        eventArgs.Cancel = True
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking a row owned by another enabled section makes that section current and checks its
    ''' button. StorageTable is called before Storage, and the loop stops at the first match so only
    ''' one section is selected.
    ''' </summary>
    Private Sub GridOut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GridOut.Click
        If eventSender.col > 0 Then
            GridOut.Col = eventSender.col
            GridOut.Row = eventSender.row
            For I As Short = 0 To 3
                ' The clicked data row must lie within the section's StartRow to EndRow range,
                ' both ends inclusive.
                If StorageType(I, RNO) And Not I = StorageIndex And GridOut.Row - GridOut.FixedRows >= StartRow(I, RNO) And GridOut.Row - GridOut.FixedRows <= EndRow(I, RNO) Then
                    StorageIndex = I
                    SectionBut(I).Checked = True
                    Call StorageTable()
                    Call Storage()
                    Exit Sub
                End If
            Next
        End If
    End Sub

End Class
