Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property mainmen1_Insert_new_hydrograph_No__() As String
            Get
                Return ResourceManager.GetString("mainmen1_Insert_new_hydrograph_No__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Installation_Error() As String
            Get
                Return ResourceManager.GetString("mainmen1_Installation_Error", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Invalid_Installation__Program_ending_() As String
            Get
                Return ResourceManager.GetString("mainmen1_Invalid_Installation__Program_ending_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Loading_previous_version_2002() As String
            Get
                Return ResourceManager.GetString("mainmen1_Loading_previous_version_2002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Loading_previous_version_2002b() As String
            Get
                Return ResourceManager.GetString("mainmen1_Loading_previous_version_2002b", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_No_available_hydrographs_for_diversion_() As String
            Get
                Return ResourceManager.GetString("mainmen1_No_available_hydrographs_for_diversion_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Paste_pond_number__0__to__1__() As String
            Get
                Return ResourceManager.GetString("mainmen1_Paste_pond_number__0__to__1__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Pond() As String
            Get
                Return ResourceManager.GetString("mainmen1_Pond", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Pond_Name() As String
            Get
                Return ResourceManager.GetString("mainmen1_Pond_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Pond_number__0__copied_() As String
            Get
                Return ResourceManager.GetString("mainmen1_Pond_number__0__copied_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Reconfigure_Diagram() As String
            Get
                Return ResourceManager.GetString("mainmen1_Reconfigure_Diagram", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Save_changes() As String
            Get
                Return ResourceManager.GetString("mainmen1_Save_changes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Save_changes_to__0___() As String
            Get
                Return ResourceManager.GetString("mainmen1_Save_changes_to__0___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Storage_Types() As String
            Get
                Return ResourceManager.GetString("mainmen1_Storage_Types", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_There_are_no_active_return_periods__See_Event_Manager_() As String
            Get
                Return ResourceManager.GetString("mainmen1_There_are_no_active_return_periods__See_Event_Manager_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_There_are_no_active_return_periods__See_Precip_Manager_() As String
            Get
                Return ResourceManager.GetString("mainmen1_There_are_no_active_return_periods__See_Precip_Manager_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_There_are_no_available_hydrographs_to_add_() As String
            Get
                Return ResourceManager.GetString("mainmen1_There_are_no_available_hydrographs_to_add_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_There_are_no_available_hydrographs_to_route_() As String
            Get
                Return ResourceManager.GetString("mainmen1_There_are_no_available_hydrographs_to_route_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_This_will_reset_the_Model_layout_to_its_default_setting_() As String
            Get
                Return ResourceManager.GetString("mainmen1_This_will_reset_the_Model_layout_to_its_default_setting_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Time_of() As String
            Get
                Return ResourceManager.GetString("mainmen1_Time_of", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_to_peak() As String
            Get
                Return ResourceManager.GetString("mainmen1_to_peak", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Version_check() As String
            Get
                Return ResourceManager.GetString("mainmen1_Version_check", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Volume() As String
            Get
                Return ResourceManager.GetString("mainmen1_Volume", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_WARNING__Time_interval_for_Hyd___0__is___50__of_the_Time_to_Peak__Results_may_be_inaccurate__Select_a_smaller_Time_Interval__Can_t_continue_() As String
            Get
                Return ResourceManager.GetString("mainmen1_WARNING__Time_interval_for_Hyd___0__is___50__of_the_Time_to_Peak__Results_may_be_i" &
                        "naccurate__Select_a_smaller_Time_Interval__Can_t_continue_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_X() As String
            Get
                Return ResourceManager.GetString("mainmen1_X", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_X___() As String
            Get
                Return ResourceManager.GetString("mainmen1_X___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Y___() As String
            Get
                Return ResourceManager.GetString("mainmen1_Y___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_You_must_first_set_up_pond_data_() As String
            Get
                Return ResourceManager.GetString("mainmen1_You_must_first_set_up_pond_data_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmenu__0__is_in_SI_units__You_must_first_change_the_system_units_to_SI_from_the_Options_menu_() As String
            Get
                Return ResourceManager.GetString("mainmenu__0__is_in_SI_units__You_must_first_change_the_system_units_to_SI_from_the_Options_" &
                        "menu_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmenu__0__is_in_US_Customary_units__You_must_first_change_the_system_units_to_US_Customary_from_the_Options_menu_() As String
            Get
                Return ResourceManager.GetString("mainmenu__0__is_in_US_Customary_units__You_must_first_change_the_system_units_to_US_Customar" &
                        "y_from_the_Options_menu_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmenu_Conversion_Complete() As String
            Get
                Return ResourceManager.GetString("mainmenu_Conversion_Complete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmenu_Convert_data_() As String
            Get
                Return ResourceManager.GetString("mainmenu_Convert_data_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmenu_Incompatible_Units() As String
            Get
                Return ResourceManager.GetString("mainmenu_Incompatible_Units", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmenu_Switch_to_SI_unit() As String
            Get
                Return ResourceManager.GetString("mainmenu_Switch_to_SI_unit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmenu_Switch_to_US_Customary() As String
            Get
                Return ResourceManager.GetString("mainmenu_Switch_to_US_Customary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmenu_System_units_conversion_successful__() As String
            Get
                Return ResourceManager.GetString("mainmenu_System_units_conversion_successful__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mainmod1_Channel_Reach_Calculation_Interruption() As String
            Get
                Return ResourceManager.GetString("Mainmod1_Channel_Reach_Calculation_Interruption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mainmod1_There_was_an_error_with_the_channel_reach_inflow_hydrograph___0__yr_return_period__Check_input__precip_data__etc_() As String
            Get
                Return ResourceManager.GetString("Mainmod1_There_was_an_error_with_the_channel_reach_inflow_hydrograph___0__yr_return_period__" &
                        "Check_input__precip_data__etc_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Module2___0__x__1__() As String
            Get
                Return ResourceManager.GetString("Module2___0__x__1__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Module2___Composite__Area_C____() As String
            Get
                Return ResourceManager.GetString("Module2___Composite__Area_C____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Module2___Composite__Area_CN____() As String
            Get
                Return ResourceManager.GetString("Module2___Composite__Area_CN____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MultiHydPlot_Hyd__Volume() As String
            Get
                Return ResourceManager.GetString("MultiHydPlot_Hyd__Volume", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MultiHydPlot_Multi_Hydrograph_Plot() As String
            Get
                Return ResourceManager.GetString("MultiHydPlot_Multi_Hydrograph_Plot", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property OKIDF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OKIDF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property OPENIDF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OPENIDF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pond_____Stage_0__Dry_pond() As String
            Get
                Return ResourceManager.GetString("Pond_____Stage_0__Dry_pond", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond__0_____Qout____1__2() As String
            Get
                Return ResourceManager.GetString("Pond__0_____Qout____1__2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond__Optional__Please_choose___() As String
            Get
                Return ResourceManager.GetString("Pond__Optional__Please_choose___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Additional_Inflow____() As String
            Get
                Return ResourceManager.GetString("Pond_Additional_Inflow____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Additional_inflow_hydrograph_number_must_be_less_than_outflow_hydrograph_number() As String
            Get
                Return ResourceManager.GetString("Pond_Additional_inflow_hydrograph_number_must_be_less_than_outflow_hydrograph_number", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Inflow_hydrograph_number_must_be_less_than_outflow_hydrograph_number() As String
            Get
                Return ResourceManager.GetString("Pond_Inflow_hydrograph_number_must_be_less_than_outflow_hydrograph_number", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Insufficient_Connected_pond_data_() As String
            Get
                Return ResourceManager.GetString("Pond_Insufficient_Connected_pond_data_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Invalid_additional_inflow_hydrograph__Incorrect_Time_Interval_() As String
            Get
                Return ResourceManager.GetString("Pond_Invalid_additional_inflow_hydrograph__Incorrect_Time_Interval_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Invalid_Connected_pond_() As String
            Get
                Return ResourceManager.GetString("Pond_Invalid_Connected_pond_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Invalid_pond_() As String
            Get
                Return ResourceManager.GetString("Pond_Invalid_pond_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Invalid_wet_pond_elevation__Outflow_is_greaterthan_0_at_this_elevation_() As String
            Get
                Return ResourceManager.GetString("Pond_Invalid_wet_pond_elevation__Outflow_is_greaterthan_0_at_this_elevation_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Pond_Name____________() As String
            Get
                Return ResourceManager.GetString("Pond_Pond_Name____________", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Progress() As String
            Get
                Return ResourceManager.GetString("Pond_Progress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Progress_() As String
            Get
                Return ResourceManager.GetString("Pond_Progress_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Upper_Pond___________() As String
            Get
                Return ResourceManager.GetString("Pond_Upper_Pond___________", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Pond_Wet_Pond_Elevation_() As String
            Get
                Return ResourceManager.GetString("Pond_Wet_Pond_Elevation_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_Calculation_Interruption() As String
            Get
                Return ResourceManager.GetString("pondcalc_Calculation_Interruption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_Calculation_Warning() As String
            Get
                Return ResourceManager.GetString("pondcalc_Calculation_Warning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_Delete_pond_number__0___() As String
            Get
                Return ResourceManager.GetString("pondcalc_Delete_pond_number__0___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_Hydrograph_0____1__yr_return_period__Outflow__2_4__exceeds_inflow__3_4___This_is_a_warning_only__You_should_try_increasing_the_number_of_stage_points_or_decreasing_Time_Interval_of_inflow_hydrograph_() As String
            Get
                Return ResourceManager.GetString("pondcalc_Hydrograph_0____1__yr_return_period__Outflow__2_4__exceeds_inflow__3_4___This_is_a_w" &
                        "arning_only__You_should_try_increasing_the_number_of_stage_points_or_decreasing" &
                        "_Time_Interval_of_inflow_hydrograph_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_ic() As String
            Get
                Return ResourceManager.GetString("pondcalc_ic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_ics() As String
            Get
                Return ResourceManager.GetString("pondcalc_ics", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_Interconnected_Pond_Calculation_Interruption() As String
            Get
                Return ResourceManager.GetString("pondcalc_Interconnected_Pond_Calculation_Interruption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_No_solution_to_Hydrograph_0____1__yr_return_period__Check__2__data__Maximum_elevation_exceeded_the_top_of_pond__Reservoir_storage_or_discharge_may_be_too_small_() As String
            Get
                Return ResourceManager.GetString("pondcalc_No_solution_to_Hydrograph_0____1__yr_return_period__Check__2__data__Maximum_elevati" &
                        "on_exceeded_the_top_of_pond__Reservoir_storage_or_discharge_may_be_too_small_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_No_solution_to_Hydrograph_0____1__yr_return_period__Check__2__data__Reservoir_storage_or_discharge_may_be_too_small_() As String
            Get
                Return ResourceManager.GetString("pondcalc_No_solution_to_Hydrograph_0____1__yr_return_period__Check__2__data__Reservoir_storag" &
                        "e_or_discharge_may_be_too_small_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_oc() As String
            Get
                Return ResourceManager.GetString("pondcalc_oc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_Outlet2() As String
            Get
                Return ResourceManager.GetString("pondcalc_Outlet2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_s() As String
            Get
                Return ResourceManager.GetString("pondcalc_s", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pondcalc_This_operation_will_delete_the_pond_copied_to_the_clipboard__Continue_() As String
            Get
                Return ResourceManager.GetString("pondcalc_This_operation_will_delete_the_pond_copied_to_the_clipboard__Continue_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm___0__yr_() As String
            Get
                Return ResourceManager.GetString("PondForm___0__yr_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm___Actual_Q() As String
            Get
                Return ResourceManager.GetString("PondForm___Actual_Q", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm___Culv_0_____1_() As String
            Get
                Return ResourceManager.GetString("PondForm___Culv_0_____1_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm___Target_Q() As String
            Get
                Return ResourceManager.GetString("PondForm___Target_Q", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__0__2__1__weir() As String
            Get
                Return ResourceManager.GetString("PondForm__0__2__1__weir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__0__in__1__weir() As String
            Get
                Return ResourceManager.GetString("PondForm__0__in__1__weir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__0__LF_of__1__3____2__() As String
            Get
                Return ResourceManager.GetString("PondForm__0__LF_of__1__3____2__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__0__LF_of__1__x__2__4____3__() As String
            Get
                Return ResourceManager.GetString("PondForm__0__LF_of__1__x__2__4____3__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__0__x__1__2() As String
            Get
                Return ResourceManager.GetString("PondForm__0__x__1__2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__0__x__1__3_orifice() As String
            Get
                Return ResourceManager.GetString("PondForm__0__x__1__3_orifice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__0_hr_() As String
            Get
                Return ResourceManager.GetString("PondForm__0_hr_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__0_orifice() As String
            Get
                Return ResourceManager.GetString("PondForm__0_orifice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__Apply_Exfiltration_to_Wetted_Area_for_better_results_() As String
            Get
                Return ResourceManager.GetString("PondForm__Apply_Exfiltration_to_Wetted_Area_for_better_results_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__culvert() As String
            Get
                Return ResourceManager.GetString("PondForm__culvert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__Exceeds_available_storage_() As String
            Get
                Return ResourceManager.GetString("PondForm__Exceeds_available_storage_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__ft() As String
            Get
                Return ResourceManager.GetString("PondForm__ft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__ft_() As String
            Get
                Return ResourceManager.GetString("PondForm__ft_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__in() As String
            Get
                Return ResourceManager.GetString("PondForm__in", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__Multi_stage_structures_are_not_allowed_in_diversions_() As String
            Get
                Return ResourceManager.GetString("PondForm__Multi_stage_structures_are_not_allowed_in_diversions_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__notch() As String
            Get
                Return ResourceManager.GetString("PondForm__notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__orifice() As String
            Get
                Return ResourceManager.GetString("PondForm__orifice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__sqft_() As String
            Get
                Return ResourceManager.GetString("PondForm__sqft_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__Start_by_entering_the_Bottom_Elevation_() As String
            Get
                Return ResourceManager.GetString("PondForm__Start_by_entering_the_Bottom_Elevation_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__Start_by_entering_the_Downstream_Invert_Elevation_() As String
            Get
                Return ResourceManager.GetString("PondForm__Start_by_entering_the_Downstream_Invert_Elevation_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__txt_Files____txt() As String
            Get
                Return ResourceManager.GetString("PondForm__txt_Files____txt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__weir() As String
            Get
                Return ResourceManager.GetString("PondForm__weir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__y_n_() As String
            Get
                Return ResourceManager.GetString("PondForm__y_n_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm__yrs_() As String
            Get
                Return ResourceManager.GetString("PondForm__yrs_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Active___() As String
            Get
                Return ResourceManager.GetString("PondForm_Active___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Actuals() As String
            Get
                Return ResourceManager.GetString("PondForm_Actuals", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Adding_a_Riser_weir__Weir_A__is_recommended_when_using_multi_stage_option_s__() As String
            Get
                Return ResourceManager.GetString("PondForm_Adding_a_Riser_weir__Weir_A__is_recommended_when_using_multi_stage_option_s__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Apply_to() As String
            Get
                Return ResourceManager.GetString("PondForm_Apply_to", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Are_these_chambers_embedded_in_a_stone_encasement_() As String
            Get
                Return ResourceManager.GetString("PondForm_Are_these_chambers_embedded_in_a_stone_encasement_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Area() As String
            Get
                Return ResourceManager.GetString("PondForm_Area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Barrel_Length__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Barrel_Length__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Bottom_Elev___0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Bottom_Elev___0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Bottom_Elev_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("PondForm_Bottom_Elev_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Bottom_Elevation___Depth_cannot_exceed_() As String
            Get
                Return ResourceManager.GetString("PondForm_Bottom_Elevation___Depth_cannot_exceed_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Bottom_elevation_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("PondForm_Bottom_elevation_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Bottom_Length__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Bottom_Length__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Bottom_Length_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("PondForm_Bottom_Length_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Bottom_of_pond() As String
            Get
                Return ResourceManager.GetString("PondForm_Bottom_of_pond", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Bottom_Slope_must_be_greater_equal_0() As String
            Get
                Return ResourceManager.GetString("PondForm_Bottom_Slope_must_be_greater_equal_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Bottom_Width__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Bottom_Width__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Bottom_Width_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("PondForm_Bottom_Width_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Cannot_combine_Contours_and_Manual_storage() As String
            Get
                Return ResourceManager.GetString("PondForm_Cannot_combine_Contours_and_Manual_storage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Cannot_combine_Trapezoidal_and_UG_Chambers_storage() As String
            Get
                Return ResourceManager.GetString("PondForm_Cannot_combine_Trapezoidal_and_UG_Chambers_storage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Cannot_draw_this_pond_configuration_() As String
            Get
                Return ResourceManager.GetString("PondForm_Cannot_draw_this_pond_configuration_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Cannot_use_quotes_in_Pond_Names_() As String
            Get
                Return ResourceManager.GetString("PondForm_Cannot_use_quotes_in_Pond_Names_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Chamber_invert_elevation_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("PondForm_Chamber_invert_elevation_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Choose___() As String
            Get
                Return ResourceManager.GetString("PondForm_Choose___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Choose_inflow_hydrograph_() As String
            Get
                Return ResourceManager.GetString("PondForm_Choose_inflow_hydrograph_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Cipol() As String
            Get
                Return ResourceManager.GetString("PondForm_Cipol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Contour() As String
            Get
                Return ResourceManager.GetString("PondForm_Contour", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Contour_and_Manual_storage_must_be_on_top_() As String
            Get
                Return ResourceManager.GetString("PondForm_Contour_and_Manual_storage_must_be_on_top_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Contour_Area() As String
            Get
                Return ResourceManager.GetString("PondForm_Contour_Area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Contours_Bottom_Elev_must_be_greaterthan_() As String
            Get
                Return ResourceManager.GetString("PondForm_Contours_Bottom_Elev_must_be_greaterthan_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Contours_Bottom_Elev_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("PondForm_Contours_Bottom_Elev_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Crest__apex__elevation_cannot_be_less_than__0___1__() As String
            Get
                Return ResourceManager.GetString("PondForm_Crest__apex__elevation_cannot_be_less_than__0___1__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Crest_Elev__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Crest_Elev__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Crest_elevation_cannot_be_less_than__0___1__() As String
            Get
                Return ResourceManager.GetString("PondForm_Crest_elevation_cannot_be_less_than__0___1__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Crest_Length__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Crest_Length__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_CrestElev_Unit_Label() As String
            Get
                Return ResourceManager.GetString("PondForm_CrestElev_Unit_Label", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_CrestLen_Unit_Label() As String
            Get
                Return ResourceManager.GetString("PondForm_CrestLen_Unit_Label", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Culv_0____Inv___1_() As String
            Get
                Return ResourceManager.GetString("PondForm_Culv_0____Inv___1_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Culv_Orifice() As String
            Get
                Return ResourceManager.GetString("PondForm_Culv_Orifice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_CulvA___Inv__() As String
            Get
                Return ResourceManager.GetString("PondForm_CulvA___Inv__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Culvert___Orifice() As String
            Get
                Return ResourceManager.GetString("PondForm_Culvert___Orifice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Data_Adjustment() As String
            Get
                Return ResourceManager.GetString("PondForm_Data_Adjustment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Data_Missing() As String
            Get
                Return ResourceManager.GetString("PondForm_Data_Missing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Data_Requirement() As String
            Get
                Return ResourceManager.GetString("PondForm_Data_Requirement", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Defined() As String
            Get
                Return ResourceManager.GetString("PondForm_Defined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Depth__0____() As String
            Get
                Return ResourceManager.GetString("PondForm_Depth__0____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Depth_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("PondForm_Depth_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Diameter__0___() As String
            Get
                Return ResourceManager.GetString("PondForm_Diameter__0___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Diameter_Unit_Label() As String
            Get
                Return ResourceManager.GetString("PondForm_Diameter_Unit_Label", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Drawing_error() As String
            Get
                Return ResourceManager.GetString("PondForm_Drawing_error", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Elev__() As String
            Get
                Return ResourceManager.GetString("PondForm_Elev__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Encasement_Bottom_Elevation___Length_x_Slope___Depth_cannot_exceed_() As String
            Get
                Return ResourceManager.GetString("PondForm_Encasement_Bottom_Elevation___Length_x_Slope___Depth_cannot_exceed_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Encasement_bottom_elevation_must_be_less_equal_0_1__() As String
            Get
                Return ResourceManager.GetString("PondForm_Encasement_bottom_elevation_must_be_less_equal_0_1__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Encasement_depth_must_be_greater_equal_0_1__() As String
            Get
                Return ResourceManager.GetString("PondForm_Encasement_depth_must_be_greater_equal_0_1__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Encasement_width_must_be_greater_equal_Span() As String
            Get
                Return ResourceManager.GetString("PondForm_Encasement_width_must_be_greater_equal_Span", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_English() As String
            Get
                Return ResourceManager.GetString("PondForm_English", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_Target_Q_for__0__year_event_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_Target_Q_for__0__year_event_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_bottom_length_in_feet_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_bottom_length_in_feet_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_bottom_width_in_feet_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_bottom_width_in_feet_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_chamber_height_in_feet_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_chamber_height_in_feet_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_chamber_width_in_feet_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_chamber_width_in_feet_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_clear_voids_in_percent_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_clear_voids_in_percent_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PondForm_Enter_the_downstream_invert_elevation_of_the_chamber__Note__UG_Chambers_will_automatically_be_inserted_below_any_existing_Contour_or_Manual_storage_types_() As String
            Get
                Return ResourceManager.GetString("PondForm_Enter_the_downstream_invert_elevation_of_the_chamber__Note__UG_Chambers_will_automat" &
                        "ically_be_inserted_below_any_existing_Contour_or_Manual_storage_types_", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
