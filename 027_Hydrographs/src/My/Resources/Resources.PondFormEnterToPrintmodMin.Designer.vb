Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property PondForm_Enter_the_elevation_for_the_first_or_lowest_contour__Note__Contours_must_be_above_existing_Trapezoid_or_UG_Chamber_storage_types_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_elevation_for_the_first_or_lowest_contour__Note__Contours_must_be_above_existing_Trapezoid_or_UG_Chamber_storage_types_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_elevation_for_the_first_or_lowest_storage_value__Note__Manual_storages_must_be_above_existing_Trapezoid_or_UG_Chamber_storage_types_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_elevation_for_the_first_or_lowest_storage_value__Note__Manual_storages_" &
                        "must_be_above_existing_Trapezoid_or_UG_Chamber_storage_types_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_elevation_of_the_encasement_bottom__Must_be_equal_to_or_below_the_chamber_invert_elevation_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_elevation_of_the_encasement_bottom__Must_be_equal_to_or_below_the_chamber_" &
                        "invert_elevation_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_elevation_of_the_trapezoid_bottom__Note__Trapezoids_will_automatically_be_inserted_below_any_existing_Contour_or_Manual_storage_types_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_elevation_of_the_trapezoid_bottom__Note__Trapezoids_will_automatically_be" &
                        "_inserted_below_any_existing_Contour_or_Manual_storage_types_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_encasement_depth_in_feet_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_encasement_depth_in_feet_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_encasement_width_in_feet__Must_be_greater_than_or_equal_to_chamber_Span_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_encasement_width_in_feet__Must_be_greater_than_or_equal_to_chamber_Span_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_length_of_the_chamber_barrel__If_using_multiple_chambers__enter_single_barrel_length_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_length_of_the_chamber_barrel__If_using_multiple_chambers__enter_single_ba" &
                        "rrel_length_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_side_slope_as_z_1___z_horiz__to_1_foot_vert__() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_side_slope_as_z_1___z_horiz__to_1_foot_vert__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_slope_of_the_chamber_s__in_percent_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_slope_of_the_chamber_s__in_percent_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_total_depth_of_the_basin_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_total_depth_of_the_basin_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_total_number_of_chamber_barrels_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_total_number_of_chamber_barrels_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Estimated_storage_required__Read_only_() As String
            Get
                Return ResourceManager.GetString("PondForm_Estimated_storage_required__Read_only_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Event() As String
            Get
                Return ResourceManager.GetString("PondForm_Event", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Export_as__bmp_image() As String
            Get
                Return ResourceManager.GetString("PondForm_Export_as__bmp_image", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Export_option() As String
            Get
                Return ResourceManager.GetString("PondForm_Export_option", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Export_option_not_available_on_input_() As String
            Get
                Return ResourceManager.GetString("PondForm_Export_option_not_available_on_input_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Export_Pond_Drawing() As String
            Get
                Return ResourceManager.GetString("PondForm_Export_Pond_Drawing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Export_Stage_Discharge_Plot() As String
            Get
                Return ResourceManager.GetString("PondForm_Export_Stage_Discharge_Plot", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Export_table_as_comma_delimited_file() As String
            Get
                Return ResourceManager.GetString("PondForm_Export_table_as_comma_delimited_file", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Export_this_table_as__txt() As String
            Get
                Return ResourceManager.GetString("PondForm_Export_this_table_as__txt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Extract_from_Outflow_Hyd() As String
            Get
                Return ResourceManager.GetString("PondForm_Extract_from_Outflow_Hyd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Front_View() As String
            Get
                Return ResourceManager.GetString("PondForm_Front_View", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_GridCulv() As String
            Get
                Return ResourceManager.GetString("PondForm_GridCulv", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_GridExfil() As String
            Get
                Return ResourceManager.GetString("PondForm_GridExfil", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_GridResults() As String
            Get
                Return ResourceManager.GetString("PondForm_GridResults", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_GridTw() As String
            Get
                Return ResourceManager.GetString("PondForm_GridTw", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_GridWeir() As String
            Get
                Return ResourceManager.GetString("PondForm_GridWeir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Headers___() As String
            Get
                Return ResourceManager.GetString("PondForm_Headers___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Height__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Height__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Hgl_Off() As String
            Get
                Return ResourceManager.GetString("PondForm_Hgl_Off", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Hgl_On() As String
            Get
                Return ResourceManager.GetString("PondForm_Hgl_On", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Inflow_hydrograph____0____1_____2_() As String
            Get
                Return ResourceManager.GetString("PondForm_Inflow_hydrograph____0____1_____2_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Inflow_hydrograph_contains_zero_peak_flow__Cannot_compute_() As String
            Get
                Return ResourceManager.GetString("PondForm_Inflow_hydrograph_contains_zero_peak_flow__Cannot_compute_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Input() As String
            Get
                Return ResourceManager.GetString("PondForm_Input", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Inv__() As String
            Get
                Return ResourceManager.GetString("PondForm_Inv__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Invalid_Elevation_() As String
            Get
                Return ResourceManager.GetString("PondForm_Invalid_Elevation_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Invalid_inflow_hydrograph_() As String
            Get
                Return ResourceManager.GetString("PondForm_Invalid_inflow_hydrograph_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Invalid_stage_values_exist__Please_correct_() As String
            Get
                Return ResourceManager.GetString("PondForm_Invalid_stage_values_exist__Please_correct_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Invalid_Target_Qp_() As String
            Get
                Return ResourceManager.GetString("PondForm_Invalid_Target_Qp_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Invert_Elev___0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Invert_Elev___0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Invert_Elev__Dn__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Invert_Elev__Dn__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Invert_Elevation___Length_x_Slope___Rise_cannot_exceed_() As String
            Get
                Return ResourceManager.GetString("PondForm_Invert_Elevation___Length_x_Slope___Rise_cannot_exceed_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_InvertEl_Unit_Label() As String
            Get
                Return ResourceManager.GetString("PondForm_InvertEl_Unit_Label", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Item() As String
            Get
                Return ResourceManager.GetString("PondForm_Item", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Length__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Length__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Length_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("PondForm_Length_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Looking_Downstream() As String
            Get
                Return ResourceManager.GetString("PondForm_Looking_Downstream", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Manual_Storage_Bottom_Elev_must_be_greaterthan() As String
            Get
                Return ResourceManager.GetString("PondForm_Manual_Storage_Bottom_Elev_must_be_greaterthan", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Max_El() As String
            Get
                Return ResourceManager.GetString("PondForm_Max_El", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Max_Stor() As String
            Get
                Return ResourceManager.GetString("PondForm_Max_Stor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Metric() As String
            Get
                Return ResourceManager.GetString("PondForm_Metric", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Metric_option() As String
            Get
                Return ResourceManager.GetString("PondForm_Metric_option", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Metric_option_not_available_on_input_() As String
            Get
                Return ResourceManager.GetString("PondForm_Metric_option_not_available_on_input_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Multi_Stage___() As String
            Get
                Return ResourceManager.GetString("PondForm_Multi_Stage___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_N_Value___() As String
            Get
                Return ResourceManager.GetString("PondForm_N_Value___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_New_Pond() As String
            Get
                Return ResourceManager.GetString("PondForm_New_Pond", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_No__Barrels___() As String
            Get
                Return ResourceManager.GetString("PondForm_No__Barrels___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_No__Holes___() As String
            Get
                Return ResourceManager.GetString("PondForm_No__Holes___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Not_enough_rows_available_in_table__Maximum_rows____0___Trapezoids_require_10_rows_() As String
            Get
                Return ResourceManager.GetString("PondForm_Not_enough_rows_available_in_table__Maximum_rows____0___Trapezoids_require_10_rows_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Not_enough_rows_available_in_table__Maximum_rows____0___UG_Chambers_require_10_rows_() As String
            Get
                Return ResourceManager.GetString("PondForm_Not_enough_rows_available_in_table__Maximum_rows____0___UG_Chambers_require_10_row" &
                        "s_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_notch() As String
            Get
                Return ResourceManager.GetString("PondForm_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_NS() As String
            Get
                Return ResourceManager.GetString("PondForm_NS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_NTS() As String
            Get
                Return ResourceManager.GetString("PondForm_NTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_NTS___Looking_Downstream() As String
            Get
                Return ResourceManager.GetString("PondForm_NTS___Looking_Downstream", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_oc___Outlet_control__ic___Inlet_control__s___Values_adjusted_for_submergence() As String
            Get
                Return ResourceManager.GetString("PondForm_oc___Outlet_control__ic___Inlet_control__s___Values_adjusted_for_submergence", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_OK_to_clear_Contour_storage_values_() As String
            Get
                Return ResourceManager.GetString("PondForm_OK_to_clear_Contour_storage_values_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_OK_to_clear_Manual_storage_values_() As String
            Get
                Return ResourceManager.GetString("PondForm_OK_to_clear_Manual_storage_values_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_OK_to_clear_Trapezoid_storage_values_() As String
            Get
                Return ResourceManager.GetString("PondForm_OK_to_clear_Trapezoid_storage_values_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_OK_to_clear_Underground_Chamber_storage_values_() As String
            Get
                Return ResourceManager.GetString("PondForm_OK_to_clear_Underground_Chamber_storage_values_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Okay_to_clear_Culvert__0__() As String
            Get
                Return ResourceManager.GetString("PondForm_Okay_to_clear_Culvert__0__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Okay_to_clear_Exfiltration_() As String
            Get
                Return ResourceManager.GetString("PondForm_Okay_to_clear_Exfiltration_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Okay_to_clear_Perforated_Riser_() As String
            Get
                Return ResourceManager.GetString("PondForm_Okay_to_clear_Perforated_Riser_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Okay_to_clear_Tailwater_Elevation_() As String
            Get
                Return ResourceManager.GetString("PondForm_Okay_to_clear_Tailwater_Elevation_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Okay_to_clear_User_defined_Qs_() As String
            Get
                Return ResourceManager.GetString("PondForm_Okay_to_clear_User_defined_Qs_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Okay_to_clear_Weir__0__() As String
            Get
                Return ResourceManager.GetString("PondForm_Okay_to_clear_Weir__0__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Orifice_Coeff____() As String
            Get
                Return ResourceManager.GetString("PondForm_Orifice_Coeff____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Peak_inflow__Read_only_() As String
            Get
                Return ResourceManager.GetString("PondForm_Peak_inflow__Read_only_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Perforated_riser_top_cannot_exceed_top_of_pond_at__0__1() As String
            Get
                Return ResourceManager.GetString("PondForm_Perforated_riser_top_cannot_exceed_top_of_pond_at__0__1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Pond_No___0_____1_() As String
            Get
                Return ResourceManager.GetString("PondForm_Pond_No___0_____1_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Prf_Riser() As String
            Get
                Return ResourceManager.GetString("PondForm_Prf_Riser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Prf_Riser____0_____1__2() As String
            Get
                Return ResourceManager.GetString("PondForm_Prf_Riser____0_____1__2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Prf_Riser____0_____1__x__2__3() As String
            Get
                Return ResourceManager.GetString("PondForm_Prf_Riser____0_____1__x__2__3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Print_option_not_available_on_input__Select_Graphs_or_Table_tab_() As String
            Get
                Return ResourceManager.GetString("PondForm_Print_option_not_available_on_input__Select_Graphs_or_Table_tab_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Print_option_only_available_on_Schematic_view_() As String
            Get
                Return ResourceManager.GetString("PondForm_Print_option_only_available_on_Schematic_view_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Print_Pond_Report() As String
            Get
                Return ResourceManager.GetString("PondForm_Print_Pond_Report", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Print_Pond_Report_w__Graph() As String
            Get
                Return ResourceManager.GetString("PondForm_Print_Pond_Report_w__Graph", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Print_Pond_Report_w_o_Graph() As String
            Get
                Return ResourceManager.GetString("PondForm_Print_Pond_Report_w_o_Graph", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Qp() As String
            Get
                Return ResourceManager.GetString("PondForm_Qp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Qp_In() As String
            Get
                Return ResourceManager.GetString("PondForm_Qp_In", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_QTarget_must_be_equal_to_or_greater_than_previous_() As String
            Get
                Return ResourceManager.GetString("PondForm_QTarget_must_be_equal_to_or_greater_than_previous_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Rate() As String
            Get
                Return ResourceManager.GetString("PondForm_Rate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Rect_() As String
            Get
                Return ResourceManager.GetString("PondForm_Rect_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Req__Stor() As String
            Get
                Return ResourceManager.GetString("PondForm_Req__Stor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Rise__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Rise__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Rise__in____() As String
            Get
                Return ResourceManager.GetString("PondForm_Rise__in____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Rise_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("PondForm_Rise_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Row() As String
            Get
                Return ResourceManager.GetString("PondForm_Row", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Schematic() As String
            Get
                Return ResourceManager.GetString("PondForm_Schematic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Section() As String
            Get
                Return ResourceManager.GetString("PondForm_Section", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Select_the_chamber_shape_() As String
            Get
                Return ResourceManager.GetString("PondForm_Select_the_chamber_shape_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Select_the_volume_calculation_method_() As String
            Get
                Return ResourceManager.GetString("PondForm_Select_the_volume_calculation_method_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Selected_storage_type_is_Contours_() As String
            Get
                Return ResourceManager.GetString("PondForm_Selected_storage_type_is_Contours_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Selected_storage_type_is_Manual_Entry_() As String
            Get
                Return ResourceManager.GetString("PondForm_Selected_storage_type_is_Manual_Entry_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Selected_storage_type_is_Trapezoid_() As String
            Get
                Return ResourceManager.GetString("PondForm_Selected_storage_type_is_Trapezoid_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Selected_storage_type_is_Underground_Chambers_() As String
            Get
                Return ResourceManager.GetString("PondForm_Selected_storage_type_is_Underground_Chambers_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Shape___() As String
            Get
                Return ResourceManager.GetString("PondForm_Shape___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Side_Slope__z_1___() As String
            Get
                Return ResourceManager.GetString("PondForm_Side_Slope__z_1___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Slope_______() As String
            Get
                Return ResourceManager.GetString("PondForm_Slope_______", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Small_Fonts() As String
            Get
                Return ResourceManager.GetString("PondForm_Small_Fonts", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Span__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Span__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Span__0________() As String
            Get
                Return ResourceManager.GetString("PondForm_Span__0________", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Span__in____() As String
            Get
                Return ResourceManager.GetString("PondForm_Span__in____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Span_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("PondForm_Span_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Stage___() As String
            Get
                Return ResourceManager.GetString("PondForm_Stage___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Stage___Discharge() As String
            Get
                Return ResourceManager.GetString("PondForm_Stage___Discharge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Stage___Storage___Discharge_Setup___Pond_No__() As String
            Get
                Return ResourceManager.GetString("PondForm_Stage___Storage___Discharge_Setup___Pond_No__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Stage___Storage___Discharge_Setup___Pond_No___0_____1_() As String
            Get
                Return ResourceManager.GetString("PondForm_Stage___Storage___Discharge_Setup___Pond_No___0_____1_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Stage__0_() As String
            Get
                Return ResourceManager.GetString("PondForm_Stage__0_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Stage_value_must_be_greater_than_previous_stage_() As String
            Get
                Return ResourceManager.GetString("PondForm_Stage_value_must_be_greater_than_previous_stage_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Stage_vs_Q() As String
            Get
                Return ResourceManager.GetString("PondForm_Stage_vs_Q", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_StagevsQ() As String
            Get
                Return ResourceManager.GetString("PondForm_StagevsQ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Starting_row___() As String
            Get
                Return ResourceManager.GetString("PondForm_Starting_row___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Stone_Encasement___() As String
            Get
                Return ResourceManager.GetString("PondForm_Stone_Encasement___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Storage_Conflict() As String
            Get
                Return ResourceManager.GetString("PondForm_Storage_Conflict", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Storage_Type___() As String
            Get
                Return ResourceManager.GetString("PondForm_Storage_Type___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Table_is_full__Cannot_insert__Maximum_rows___() As String
            Get
                Return ResourceManager.GetString("PondForm_Table_is_full__Cannot_insert__Maximum_rows___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Table_is_full__Maximum_rows___() As String
            Get
                Return ResourceManager.GetString("PondForm_Table_is_full__Maximum_rows___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Tailwater_Elevation__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Tailwater_Elevation__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Tailwater_elevations_____0__1__pond_bottom__will_automatically_reset_to_0_() As String
            Get
                Return ResourceManager.GetString("PondForm_Tailwater_elevations_____0__1__pond_bottom__will_automatically_reset_to_0_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Target() As String
            Get
                Return ResourceManager.GetString("PondForm_Target", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_This_structure_is_currently_being_used_as_a_diversion_structure_in_hydrograph_0___() As String
            Get
                Return ResourceManager.GetString("PondForm_This_structure_is_currently_being_used_as_a_diversion_structure_in_hydrograph_0___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Top_of_pond() As String
            Get
                Return ResourceManager.GetString("PondForm_Top_of_pond", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Total_Storage_must_increase_with_Stage() As String
            Get
                Return ResourceManager.GetString("PondForm_Total_Storage_must_increase_with_Stage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_V() As String
            Get
                Return ResourceManager.GetString("PondForm_V", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Voids_______() As String
            Get
                Return ResourceManager.GetString("PondForm_Voids_______", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Vol_In() As String
            Get
                Return ResourceManager.GetString("PondForm_Vol_In", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Volume_by___() As String
            Get
                Return ResourceManager.GetString("PondForm_Volume_by___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Volume_of_inflow_hydrograph__Read_only_() As String
            Get
                Return ResourceManager.GetString("PondForm_Volume_of_inflow_hydrograph__Read_only_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Warning_() As String
            Get
                Return ResourceManager.GetString("PondForm_Warning_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Warning__Discharge_values_should_increase_with_stage__Hydraflow_may_experience_errors_during_routing_calculations_() As String
            Get
                Return ResourceManager.GetString("PondForm_Warning__Discharge_values_should_increase_with_stage__Hydraflow_may_experience_erro" &
                        "rs_during_routing_calculations_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Warning_In_line__0__the_data_was_not_complete__Click_OK_to_continue_to_fill_the_data__Click_Cancel_to_ignore_the_warning__and_the_line__0__and_the_following_lines_will_be_lost_() As String
            Get
                Return ResourceManager.GetString("PondForm_Warning_In_line__0__the_data_was_not_complete__Click_OK_to_continue_to_fill_the_data_" &
                        "_Click_Cancel_to_ignore_the_warning__and_the_line__0__and_the_following_lines_" &
                        "will_be_lost_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Weir() As String
            Get
                Return ResourceManager.GetString("PondForm_Weir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Weir_0____Elev___1_() As String
            Get
                Return ResourceManager.GetString("PondForm_Weir_0____Elev___1_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Weir_Coeff____() As String
            Get
                Return ResourceManager.GetString("PondForm_Weir_Coeff____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Weir_Type___() As String
            Get
                Return ResourceManager.GetString("PondForm_Weir_Type___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_WeirA___Elev__() As String
            Get
                Return ResourceManager.GetString("PondForm_WeirA___Elev__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Wetted_Area() As String
            Get
                Return ResourceManager.GetString("PondForm_Wetted_Area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_When_using_multi_stage_option_s___Culvert_A_data_must_be_complete_and_active_() As String
            Get
                Return ResourceManager.GetString("PondForm_When_using_multi_stage_option_s___Culvert_A_data_must_be_complete_and_active_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Width__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Width__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Will_headers_or_manifolds_be_used_to_connect_adjacent_barrels_() As String
            Get
                Return ResourceManager.GetString("PondForm_Will_headers_or_manifolds_be_used_to_connect_adjacent_barrels_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_You_have_discharge_at_stage_0__You_may_continue__however__inaccurate_results_may_occur_in_the_routing_process__Check_invert_elevations_() As String
            Get
                Return ResourceManager.GetString("PondForm_You_have_discharge_at_stage_0__You_may_continue__however__inaccurate_results_may_occu" &
                        "r_in_the_routing_process__Check_invert_elevations_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_You_must_first_add_culvert_orifice_structure_from_the_Outlets_tab_() As String
            Get
                Return ResourceManager.GetString("PondForm_You_must_first_add_culvert_orifice_structure_from_the_Outlets_tab_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_You_must_first_add_weir_structure_from_the_Outlets_tab_() As String
            Get
                Return ResourceManager.GetString("PondForm_You_must_first_add_weir_structure_from_the_Outlets_tab_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmen_Invalid_From__value_() As String
            Get
                Return ResourceManager.GetString("Printmen_Invalid_From__value_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmen_Invalid_to__value_() As String
            Get
                Return ResourceManager.GetString("Printmen_Invalid_to__value_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmen_Invalid_value__Must_be_greater_equal_1_and_less_equal_100_() As String
            Get
                Return ResourceManager.GetString("Printmen_Invalid_value__Must_be_greater_equal_1_and_less_equal_100_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmen_Invalid_value__Must_be_greaterthan_0_and_less_equal_100_() As String
            Get
                Return ResourceManager.GetString("Printmen_Invalid_value__Must_be_greaterthan_0_and_less_equal_100_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmen_Please_select_a_Frequency_() As String
            Get
                Return ResourceManager.GetString("Printmen_Please_select_a_Frequency_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod___N_A() As String
            Get
                Return ResourceManager.GetString("printmod___N_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod___Print_interval___() As String
            Get
                Return ResourceManager.GetString("printmod___Print_interval___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod___Wet_pond_routing_start_elevation____0___1__() As String
            Get
                Return ResourceManager.GetString("printmod___Wet_pond_routing_start_elevation____0___1__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod__hrs__________cfs_() As String
            Get
                Return ResourceManager.GetString("printmod__hrs__________cfs_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod__hrs__________cms_() As String
            Get
                Return ResourceManager.GetString("printmod__hrs__________cms_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod__min__________cfs_() As String
            Get
                Return ResourceManager.GetString("printmod__min__________cfs_", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
