Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Reach_Routing_coefficient_for__0__yr_return_period_is_outside_applicable_range__This_occurs_when_the_routing_time_is_less_than_time_interval__Increase_reach_length_or_use_smaller_time_interval__A_channel_routing_procedure_may_not_be_useful_or_required_() As String
            Get
                Return ResourceManager.GetString("Reach_Routing_coefficient_for__0__yr_return_period_is_outside_applicable_range__This_o" & _
                        "ccurs_when_the_routing_time_is_less_than_time_interval__Increase_reach_length_or_" & _
                        "use_smaller_time_interval__A_channel_routing_procedure_may_not_be_useful_or_requ" & _
                        "ired_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Side_slope_must_be_greater_equal_0_() As String
            Get
                Return ResourceManager.GetString("Reach_Side_slope_must_be_greater_equal_0_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Trapezoidal() As String
            Get
                Return ResourceManager.GetString("Reach_Trapezoidal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Triangular() As String
            Get
                Return ResourceManager.GetString("Reach_Triangular", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SAVEIDF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SAVEIDF", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property storm__cds_Files____cds() As String
            Get
                Return ResourceManager.GetString("storm__cds_Files____cds", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_CDS_file__() As String
            Get
                Return ResourceManager.GetString("storm_CDS_file__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_Clear_pricipitation_table_() As String
            Get
                Return ResourceManager.GetString("storm_Clear_pricipitation_table_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_Convert__interpolate__precipitation_values_to_match_new_time_units_() As String
            Get
                Return ResourceManager.GetString("storm_Convert__interpolate__precipitation_values_to_match_new_time_units_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_Convert_Storm() As String
            Get
                Return ResourceManager.GetString("storm_Convert_Storm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_Cumulative() As String
            Get
                Return ResourceManager.GetString("storm_Cumulative", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_Custom_Design_Storm____() As String
            Get
                Return ResourceManager.GetString("storm_Custom_Design_Storm____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_Invalid_Values() As String
            Get
                Return ResourceManager.GetString("storm_Invalid_Values", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_Invalid_values_were_found__Precip__ratio_s__must_be_greater_equal_0_and_less_equal_1dot0_() As String
            Get
                Return ResourceManager.GetString("storm_Invalid_values_were_found__Precip__ratio_s__must_be_greater_equal_0_and_less_equal_1dot0_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_P____() As String
            Get
                Return ResourceManager.GetString("storm_P____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_Precip_() As String
            Get
                Return ResourceManager.GetString("storm_Precip_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_Precipitation_ratios_must_begin__greater_than_zero__at_Point_No__1_() As String
            Get
                Return ResourceManager.GetString("storm_Precipitation_ratios_must_begin__greater_than_zero__at_Point_No__1_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_Precipitation_ratios_must_increase_with_time_() As String
            Get
                Return ResourceManager.GetString("storm_Precipitation_ratios_must_increase_with_time_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property storm_Ratio() As String
            Get
                Return ResourceManager.GetString("storm_Ratio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property str101() As String
            Get
                Return ResourceManager.GetString("str101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property The_project_you_are_editing_has_been_changed_on_disk__Would_you_like_to_reload_this_project_() As String
            Get
                Return ResourceManager.GetString("The_project_you_are_editing_has_been_changed_on_disk__Would_you_like_to_reload_this_pr" & _
                        "oject_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property This_executable_can_only_be_run_from_AutoCAD_Civil_3D() As String
            Get
                Return ResourceManager.GetString("This_executable_can_only_be_run_from_AutoCAD_Civil_3D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_2Yr24HrRain_Text() As String
            Get
                Return ResourceManager.GetString("TR55_2Yr24HrRain_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_Channel_flow_time___() As String
            Get
                Return ResourceManager.GetString("TR55_Channel_flow_time___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_Channel_flow_time____0__min() As String
            Get
                Return ResourceManager.GetString("TR55_Channel_flow_time____0__min", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_Flow_lengths_greater_than_0_1_are_not_applicable_to_sheet_flow_() As String
            Get
                Return ResourceManager.GetString("TR55_Flow_lengths_greater_than_0_1_are_not_applicable_to_sheet_flow_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_FlowLen_Unit_Max_Label() As String
            Get
                Return ResourceManager.GetString("TR55_FlowLen_Unit_Max_Label", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_Shallow_conc__flow_time___() As String
            Get
                Return ResourceManager.GetString("TR55_Shallow_conc__flow_time___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_Shallow_conc__flow_time____0__min() As String
            Get
                Return ResourceManager.GetString("TR55_Shallow_conc__flow_time____0__min", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_ShallowChannelFlowLength_Text() As String
            Get
                Return ResourceManager.GetString("TR55_ShallowChannelFlowLength_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_Sheet_flow_time___() As String
            Get
                Return ResourceManager.GetString("TR55_Sheet_flow_time___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_Sheet_flow_time____0__min() As String
            Get
                Return ResourceManager.GetString("TR55_Sheet_flow_time____0__min", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_SheetFlowLength_Text() As String
            Get
                Return ResourceManager.GetString("TR55_SheetFlowLength_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_Time_of_conc___Tc___() As String
            Get
                Return ResourceManager.GetString("TR55_Time_of_conc___Tc___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_Time_of_conc___Tc____0__min() As String
            Get
                Return ResourceManager.GetString("TR55_Time_of_conc___Tc____0__min", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_Unpaved() As String
            Get
                Return ResourceManager.GetString("TR55_Unpaved", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_WettedPerimeter_Text() As String
            Get
                Return ResourceManager.GetString("TR55_WettedPerimeter_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TR55_XSecArea_Text() As String
            Get
                Return ResourceManager.GetString("TR55_XSecArea_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UpdateForm__This_version___() As String
            Get
                Return ResourceManager.GetString("UpdateForm__This_version___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UpdateForm_An_error_ocurred_while_downloading_() As String
            Get
                Return ResourceManager.GetString("UpdateForm_An_error_ocurred_while_downloading_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UpdateForm_Cancel() As String
            Get
                Return ResourceManager.GetString("UpdateForm_Cancel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UpdateForm_Download() As String
            Get
                Return ResourceManager.GetString("UpdateForm_Download", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UpdateForm_Download_Program_Updates() As String
            Get
                Return ResourceManager.GetString("UpdateForm_Download_Program_Updates", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UpdateForm_Please_read_instructions_contained_therein_for_updating_() As String
            Get
                Return ResourceManager.GetString("UpdateForm_Please_read_instructions_contained_therein_for_updating_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UpdateForm_Your_download_has_been_saved_to_() As String
            Get
                Return ResourceManager.GetString("UpdateForm_Your_download_has_been_saved_to_", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
