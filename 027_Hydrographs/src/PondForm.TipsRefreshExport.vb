' Exports the pond plot picture as a bitmap and the active grid as comma-delimited text, sets line
' widths and font size for screen or printer output, sizes the weir drawing against the first
' weir's length, supplies tip text for each storage-grid row, and recomputes discharge data.
' AutoUpdate and AutoRefresh both call Discharge and then reset progress bars. They differ in
' MyOrigin: AutoUpdate leaves it empty afterwards, while AutoRefresh sets it to the PTools
' resource during the call and then restores the earlier value. Form-level state such as RNO,
' StorageIndex, WeirAdjust and the line-width fields is read and written across these routines.
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Partial Class PondForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so handler methods in this class can attach to these grids' events
    ''' through Handles clauses.
    ''' </summary>
    Public WithEvents GridResults As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents GridOut As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents GridIn As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents PToolsGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents RtGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

    Private Sub ExportTPic()
        ' The name is cleared first so that an empty name after the dialog closes means no file
        ' was chosen, and the routine returns without saving.
        CMDialog1Save.FileName = String.Empty
        ' Under Resume Next, failures in the dialog or the save do not raise; the code checks
        ' Err.Number after ShowDialog instead.
        On Error Resume Next
        If ToolsPlotType = My.Resources.PondForm_Schematic Then
            CMDialog1Save.Title = My.Resources.PondForm_Export_Pond_Drawing
        Else
            CMDialog1Save.Title = My.Resources.PondForm_Export_Stage_Discharge_Plot
        End If
        CMDialog1Save.Filter = My.Resources.HydroApp_Bitmap____bmp____bmp
        CMDialog1Save.FilterIndex = 1
        CMDialog1Save.ShowDialog()
        ' Error number 32755 raised by the dialog ends the routine before any file is written.
        If Err.Number = 32755 Then Exit Sub
        If CMDialog1Save.FileName = String.Empty Then Exit Sub
        ' DoEvents lets the form repaint after the dialog closes, before the image is written.
        System.Windows.Forms.Application.DoEvents()
        ' If TPic has no image or the save fails, Resume Next swallows the error and nothing
        ' reports it.
        TPic.Image.Save(CMDialog1Save.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
100:
        ' Restores normal error raising so later code in the form is not silently skipped.
        On Error GoTo 0
    End Sub

    Private Function MultipleofSpin(ByRef SpinVariable As Object) As Object
        ' Rounds only the fractional part to the nearest multiple of SpinValue, then adds back the
        ' whole part. For 3.37 with SpinValue 0.25: 0.37 / 0.25 = 1.48, CShort gives 1, and 0.25 +
        ' 3 = 3.25. CShort rounds halves to even. Fix truncates toward zero, so -3.37 gives -3.25.
        MultipleofSpin = CShort(CSng(SpinVariable - Fix(SpinVariable)) / SpinValue) * SpinValue
        MultipleofSpin = MultipleofSpin + Fix(SpinVariable)
    End Function

    ''' <summary>
    ''' On screen, lines are 1 and 2 pixels wide and fonts are unchanged. When printing, fonts get 2
    ''' added and widths scale with the printer's twips per pixel, so lines keep a similar physical
    ''' thickness at higher resolutions.
    ''' </summary>
    Public Sub SetLineWidths()
        If ImPrinting = False Then
            LineWThin = 1
            LineWThick = 2
            FontAdd = 0
            PLineWidth = 1
        Else
            FontAdd = 2
            Dim Tpp As Single = mainmen1.Printer.TwipsPerPixelX
            ' The bands leave gaps. A Tpp above 1.2 but below 1.25, or above 2.5 but below 4.5,
            ' falls to the last branch: thin 2, thick 9, PLineWidth 1.
            If Tpp <= 1.2F Then
                'Resolution 1200
                LineWThin = 8
                LineWThick = 30
                PLineWidth = 8
            ElseIf Tpp >= 1.25F AndAlso Tpp <= 2.5F Then
                'Resolution 600
                LineWThin = 4
                LineWThick = 18
                PLineWidth = 4
            ElseIf Tpp >= 4.5F Then
                'Resolution 300
                LineWThin = 2
                LineWThick = 9
                PLineWidth = 2
            Else
                LineWThin = 2
                LineWThick = 9
                PLineWidth = 1
            End If
        End If
    End Sub

    Public Sub WeirAdjustment()
        'Sets weirs so largest one goes to edge of screen
        Dim W2, WY3, Ang As Single
        Dim Z1 As Short
        ' Weir 1 sets the baseline ratio only when WSM is set, its crest is above STEL and it is
        ' active. Otherwise WeirAdjust keeps whatever value it already held. The ratio is 0.25
        ' unless CSN*CSS/12 is larger than a quarter of WSL. For WSL 10, CSN 2 and CSS 18, 2*18/12
        ' = 3 exceeds 2.5, so WeirAdjust = 3/10 = 0.3.
        If WSM(1, RNO) And WSEL(1, RNO).EngValue > STEL(RNO) And ActiveWeir(1, RNO) = True Then
            If WSL(1, RNO).EngValue * 0.25 >= (CSN(1, RNO) * CSS(1, RNO).EngValue / 12) Then
                WeirAdjust = 0.25
            Else
                WeirAdjust = (CSN(1, RNO) * (CSS(1, RNO).EngValue / 12)) / WSL(1, RNO).EngValue
            End If
            If WeirAdjust > 0.5 Then WeirAdjust = 0.5
        End If
        ' Weirs 2 to 4 can only raise WeirAdjust, each to the ratio of its own top width over weir
        ' 1's length, and never above 0.5.
        For Z1 = 2 To 4
            If WSM(Z1, RNO) And WSEL(Z1, RNO).EngValue > STEL(RNO) And ActiveWeir(Z1, RNO) = True Then
                Select Case WTYPE(Z1, RNO)
                    ' For these types, the compared width is simply the weir length.
                    Case Enums.EnumWTYPE.HydroApp_Rectangular, Enums.EnumWTYPE.HydroApp_Broad_crested 'Rectangular and Broad Crested
                        If WSL(1, RNO).EngValue * WeirAdjust < WSL(Z1, RNO).EngValue Then
                            WeirAdjust = WSL(Z1, RNO).EngValue / WSL(1, RNO).EngValue
                            If WeirAdjust > 0.5 Then WeirAdjust = 0.5
                        End If
                    Case Enums.EnumWTYPE.HydroApp_Cipoletti
                        ' The width here is the bottom length plus twice the drop from weir 1's
                        ' crest to this weir's crest.
                        If WSL(1, RNO).EngValue * WeirAdjust < (WSL(Z1, RNO).EngValue + (2 * (WSEL(1, RNO).EngValue - WSEL(Z1, RNO).EngValue))) Then
                            'Bottom Width W2 + 2 * Proj Distance
                            WeirAdjust = (WSL(Z1, RNO).EngValue + (2 * (WSEL(1, RNO).EngValue - WSEL(Z1, RNO).EngValue))) / WSL(1, RNO).EngValue
                            If WeirAdjust > 0.5 Then WeirAdjust = 0.5
                        End If
                    Case Else
                        ' Any other type is treated as a triangular opening. The depth is measured
                        ' up to weir 1's crest, and the angle comes from HHVal of the type value,
                        ' halved and converted to radians. For a 90 degree angle and a depth of
                        ' 1.5, W2 = 2*1.5*tan(45°) = 3. With WSL(1) = 10 and WeirAdjust 0.25, 2.5
                        ' < 3, so WeirAdjust becomes 0.3.
                        WY3 = (WSEL(1, RNO).EngValue - WSEL(Z1, RNO).EngValue)
                        Ang = (HHVal(CStr(WTYPE(Z1, RNO))) * 0.5) ' in degrees
                        Ang = (Ang * PI) / 180 'Convert to radians
                        W2 = 2 * WY3 * Math.Tan(Ang)
                        If WSL(1, RNO).EngValue * WeirAdjust < W2 Then
                            WeirAdjust = W2 / WSL(1, RNO).EngValue
                            If WeirAdjust > 0.5 Then WeirAdjust = 0.5
                        End If
                End Select
            End If
        Next
        ' A negative ratio, possible when a crest lies above weir 1's, is floored at zero.
        If WeirAdjust < 0 Then WeirAdjust = 0
    End Sub

    ''' <summary>
    ''' Returns the tip for a grid row of the selected storage type. Row 0, unlisted rows and
    ''' StorageIndex values outside 0 to 3 all return an empty string. Row is passed ByRef but never
    ''' changed.
    ''' </summary>
    Public Function GetTips(ByRef Row As Short) As String
        Select Case StorageIndex
            Case 0 'contours
                Select Case Row
                    Case 0
                        GetTips = String.Empty
                    Case 1
                        GetTips = My.Resources.PondForm_Selected_storage_type_is_Contours_
                        ' The start prompt is appended to row 1 only while StorageType for this
                        ' index and RNO is False.
                        If StorageType(StorageIndex, RNO) = False Then
                            GetTips = GetTips & My.Resources.PondForm__Start_by_entering_the_Bottom_Elevation_
                        End If
                    Case 2
                        GetTips = My.Resources.PondForm_Enter_the_elevation_for_the_first_or_lowest_contour__Note__Contours_must_be_above_existing_Trapezoid_or_UG_Chamber_storage_types_
                    Case 3
                        GetTips = My.Resources.PondForm_Enter_the_clear_voids_in_percent_
                    Case 4
                        GetTips = My.Resources.PondForm_Select_the_volume_calculation_method_
                    Case Else
                        GetTips = String.Empty
                End Select
            Case 1 'trapezoid
                Select Case Row
                    Case 0
                        GetTips = String.Empty
                    Case 1
                        GetTips = My.Resources.PondForm_Selected_storage_type_is_Trapezoid_
                        If StorageType(StorageIndex, RNO) = False Then
                            GetTips = GetTips & My.Resources.PondForm__Start_by_entering_the_Bottom_Elevation_
                        End If
                    Case 2
                        GetTips = My.Resources.PondForm_Enter_the_elevation_of_the_trapezoid_bottom__Note__Trapezoids_will_automatically_be_inserted_below_any_existing_Contour_or_Manual_storage_types_
                    Case 3
                        GetTips = My.Resources.PondForm_Enter_the_bottom_length_in_feet_
                    Case 4
                        GetTips = My.Resources.PondForm_Enter_the_bottom_width_in_feet_
                    Case 5
                        GetTips = My.Resources.PondForm_Enter_the_side_slope_as_z_1___z_horiz__to_1_foot_vert__
                    Case 6
                        GetTips = My.Resources.PondForm_Enter_the_total_depth_of_the_basin_
                    Case 7
                        GetTips = My.Resources.PondForm_Enter_the_clear_voids_in_percent_
                    Case Else
                        GetTips = String.Empty
                End Select
            Case 2 'underground chambers
                Select Case Row
                    Case 0
                        GetTips = String.Empty
                    Case 1
                        GetTips = My.Resources.PondForm_Selected_storage_type_is_Underground_Chambers_
                        If StorageType(StorageIndex, RNO) = False Then
                            GetTips = GetTips & My.Resources.PondForm__Start_by_entering_the_Downstream_Invert_Elevation_
                        End If
                    Case 2
                        GetTips = My.Resources.PondForm_Enter_the_downstream_invert_elevation_of_the_chamber__Note__UG_Chambers_will_automatically_be_inserted_below_any_existing_Contour_or_Manual_storage_types_
                    Case 3
                        GetTips = My.Resources.PondForm_Enter_the_chamber_height_in_feet_
                    Case 4
                        GetTips = My.Resources.PondForm_Select_the_chamber_shape_
                    Case 5
                        GetTips = My.Resources.PondForm_Enter_the_chamber_width_in_feet_
                    Case 6
                        GetTips = My.Resources.PondForm_Enter_the_length_of_the_chamber_barrel__If_using_multiple_chambers__enter_single_barrel_length_
                    Case 7
                        GetTips = My.Resources.PondForm_Enter_the_total_number_of_chamber_barrels_
                    Case 8
                        GetTips = My.Resources.PondForm_Enter_the_slope_of_the_chamber_s__in_percent_
                    Case 9
                        GetTips = My.Resources.PondForm_Will_headers_or_manifolds_be_used_to_connect_adjacent_barrels_
                    Case 10
                        GetTips = My.Resources.PondForm_Are_these_chambers_embedded_in_a_stone_encasement_
                    Case 11
                        GetTips = My.Resources.PondForm_Enter_the_elevation_of_the_encasement_bottom__Must_be_equal_to_or_below_the_chamber_invert_elevation_
                    Case 12
                        GetTips = My.Resources.PondForm_Enter_the_encasement_width_in_feet__Must_be_greater_than_or_equal_to_chamber_Span_
                    Case 13
                        GetTips = My.Resources.PondForm_Enter_the_encasement_depth_in_feet_
                    Case 14
                        GetTips = My.Resources.PondForm_Enter_the_clear_voids_in_percent_
                    Case Else
                        GetTips = String.Empty
                End Select
            Case 3 'manual entry
                Select Case Row
                    Case 0
                        GetTips = String.Empty
                    Case 1
                        GetTips = My.Resources.PondForm_Selected_storage_type_is_Manual_Entry_
                        If StorageType(StorageIndex, RNO) = False Then
                            GetTips = GetTips & My.Resources.PondForm__Start_by_entering_the_Bottom_Elevation_
                        End If
                    Case 2
                        GetTips = My.Resources.PondForm_Enter_the_elevation_for_the_first_or_lowest_storage_value__Note__Manual_storages_must_be_above_existing_Trapezoid_or_UG_Chamber_storage_types_
                    Case Else
                        GetTips = String.Empty
                End Select
            Case Else
                GetTips = String.Empty
        End Select
    End Function

    Private Sub AutoUpdate()
        '~~~~ update infiltration stuff if necessary
        If EXFILRATE(RNO).EngValue <> 0 Then
            If StorageType(0, RNO) = True Then ExfilContour(RNO) = True
            If StorageType(2, RNO) = True Then
                If UGEncasement(RNO) = False Then
                    ExfilContour(RNO) = False
                End If
            End If
        End If

        '~~~ Now calculate data
        Me.Cursor = Cursors.WaitCursor
        ' Ans is never assigned, so MyOrigin is cleared once Discharge has finished.
        Dim Ans As String = String.Empty
        Call Discharge()
        Me.Cursor = Cursors.Default
        ProgressBarS.Value = ProgressBarS.Minimum
        ProgressBarD.Value = ProgressBarD.Minimum
        MyOrigin = Ans
        Dim Z As Short
        ' The stage 0 warning is shown independently of the scan below, so both messages can
        ' appear.
        If DIS(0, RNO).EngValue > 0 Then
            Msg = My.Resources.PondForm_You_have_discharge_at_stage_0__You_may_continue__however__inaccurate_results_may_occur_in_the_routing_process__Check_invert_elevations_
            MsgBox(Msg, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), My.Resources.HydroApp_Data_Error)
        End If
        ' Only consecutive stages where both discharges are positive and exactly equal trigger the
        ' warning; a decrease does not. For example, 0.5 then 0.5 warns, while 0 then 0 does not.
        ' Exit For limits it to one message.
        For Z = 1 To PondPts
            If DIS(Z - 1, RNO).EngValue > 0 And DIS(Z, RNO).EngValue > 0 And DIS(Z, RNO).EngValue - DIS(Z - 1, RNO).EngValue = 0 Then
                Msg = My.Resources.PondForm_Warning__Discharge_values_should_increase_with_stage__Hydraflow_may_experience_errors_during_routing_calculations_
                If EXFILRATE(RNO).EngValue <> 0 And ExfilContour(RNO) = True Then
                    Msg = Msg & My.Resources.PondForm__Apply_Exfiltration_to_Wetted_Area_for_better_results_
                End If
                MsgBox(Msg, CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), My.Resources.HydroApp_Data_Error)
                Exit For
            End If
        Next
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub AutoRefresh()
        Dim Ans As String
        ' MyOrigin is switched to the PTools resource only for the Discharge call and then
        ' restored.
        Ans = MyOrigin
        MyOrigin = My.Resources.HydroApp_PTools
        ProgressBar.Value = ProgressBar.Minimum
        Call Discharge()
        MyOrigin = Ans
        If AutoRoute.CheckState = CheckState.Checked Then
            ' The route button's handler is called directly, so routing reruns after each refresh
            ' when AutoRoute is checked.
            Call RouteBut_Click(RouteBut, New System.EventArgs())
        End If
        System.Windows.Forms.Application.DoEvents()
        ProgressBar.Value = ProgressBar.Minimum
        Me.Cursor = Cursors.Default
        ' PondToolsSetup runs last, after discharge and any routing have finished.
        Call PondToolsSetup()
    End Sub

    Private Sub ExportFlexGrid()
        ' IgnoreEvents is set but not cleared within this routine.
        IgnoreEvents = True
        CMDialog1Save.FileName = String.Empty
        On Error Resume Next
        CMDialog1Save.Title = My.Resources.PondForm_Export_table_as_comma_delimited_file
        CMDialog1Save.Filter = My.Resources.PondForm__txt_Files____txt
        CMDialog1Save.FilterIndex = 1
        CMDialog1Save.DefaultExt = "txt"
        CMDialog1Save.ShowDialog()
        ' A dialog error jumps to label 105, skipping the save but still resetting the cursor and
        ' calling TableSet.
        If Err.Number = 32755 Then
            GoTo 105
        End If
        ' An empty name returns straight away, before the cursor reset and TableSet.
        If CMDialog1Save.FileName = String.Empty Then
            On Error GoTo 0
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Writes the grid as comma-separated text, including fixed rows and columns, so header
        ' cells are exported with the data.
        FlexGrid.SaveGrid(CMDialog1Save.FileName, C1.Win.C1FlexGrid.FileFormatEnum.TextComma, C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
105:
        On Error GoTo 0
        Me.Cursor = Cursors.Default
        ' TableSet runs after both the save path and the dialog-error path.
        TableSet()
    End Sub

End Class
