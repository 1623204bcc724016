Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Partial Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Hydrographs.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property addman__csv_Files____csv__txt_Files____txt() As String
            Get
                Return ResourceManager.GetString("addman__csv_Files____csv__txt_Files____txt", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property addman_Clear_Hydrograph_table_for__0__yr_Return_Period_() As String
            Get
                Return ResourceManager.GetString("addman_Clear_Hydrograph_table_for__0__yr_Return_Period_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property addman_Copy_Hydrograph() As String
            Get
                Return ResourceManager.GetString("addman_Copy_Hydrograph", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property addman_Hydrograph_copied_() As String
            Get
                Return ResourceManager.GetString("addman_Hydrograph_copied_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property addman_Hydrograph_paste_complete_() As String
            Get
                Return ResourceManager.GetString("addman_Hydrograph_paste_complete_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property addman_Import_Complete_() As String
            Get
                Return ResourceManager.GetString("addman_Import_Complete_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property addman_Import_Hydrograph() As String
            Get
                Return ResourceManager.GetString("addman_Import_Hydrograph", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property addman_Invalid_Multiplier_() As String
            Get
                Return ResourceManager.GetString("addman_Invalid_Multiplier_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property addman_Invalid_values_were_found__Q_s_must_be_greaterthan_0_() As String
            Get
                Return ResourceManager.GetString("addman_Invalid_values_were_found__Q_s_must_be_greaterthan_0_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property addman_Paste_Hydrograph() As String
            Get
                Return ResourceManager.GetString("addman_Paste_Hydrograph", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addrat_Active_Return_Period__yrs_() As String
            Get
                Return ResourceManager.GetString("Addrat_Active_Return_Period__yrs_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addrat_Ascending_Limb_Factor_and_or_Tc_too_large() As String
            Get
                Return ResourceManager.GetString("Addrat_Ascending_Limb_Factor_and_or_Tc_too_large", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addrat_Ascending_Limb_Factor_must_be_greater_equal_1() As String
            Get
                Return ResourceManager.GetString("Addrat_Ascending_Limb_Factor_must_be_greater_equal_1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addrat_Invalid_Qtarget() As String
            Get
                Return ResourceManager.GetString("Addrat_Invalid_Qtarget", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addrat_Invalid_Return_Period__Check_IDF_data_() As String
            Get
                Return ResourceManager.GetString("Addrat_Invalid_Return_Period__Check_IDF_data_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addrat_Qtarget() As String
            Get
                Return ResourceManager.GetString("Addrat_Qtarget", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addrat_Receding_Limb_Factor____() As String
            Get
                Return ResourceManager.GetString("Addrat_Receding_Limb_Factor____", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addrat_Receding_Limb_Factor_and_or_Tc_too_large() As String
            Get
                Return ResourceManager.GetString("Addrat_Receding_Limb_Factor_and_or_Tc_too_large", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addrat_Receding_Limb_Factor_must_be_greater_equal_1() As String
            Get
                Return ResourceManager.GetString("Addrat_Receding_Limb_Factor_must_be_greater_equal_1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addrat_SDF() As String
            Get
                Return ResourceManager.GetString("Addrat_SDF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addrat_Time_Interval_equal_1_min() As String
            Get
                Return ResourceManager.GetString("Addrat_Time_Interval_equal_1_min", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addrat_Time_of_Concentration_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("Addrat_Time_of_Concentration_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addsbuh_Invalid_Time_Interval_() As String
            Get
                Return ResourceManager.GetString("Addsbuh_Invalid_Time_Interval_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs___Please_choose_a_smaller_Time_Interval_and_or_Storm_Duration_() As String
            Get
                Return ResourceManager.GetString("Addscs___Please_choose_a_smaller_Time_Interval_and_or_Storm_Duration_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs__cfs() As String
            Get
                Return ResourceManager.GetString("Addscs__cfs", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_1st_quartile_storms_should_have_a_storm_duration_less_equal_6_hrs_() As String
            Get
                Return ResourceManager.GetString("Addscs_1st_quartile_storms_should_have_a_storm_duration_less_equal_6_hrs_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_2nd_quartile_storms_should_have_a_storm_duration_between_6_and_12_hrs_() As String
            Get
                Return ResourceManager.GetString("Addscs_2nd_quartile_storms_should_have_a_storm_duration_between_6_and_12_hrs_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_3rd_quartile_storms_should_have_a_storm_duration_between_12_and_24_hrs_() As String
            Get
                Return ResourceManager.GetString("Addscs_3rd_quartile_storms_should_have_a_storm_duration_between_12_and_24_hrs_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_4th_quartile_storms_should_have_a_storm_duration_greaterthan_24_hrs_() As String
            Get
                Return ResourceManager.GetString("Addscs_4th_quartile_storms_should_have_a_storm_duration_greaterthan_24_hrs_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_Q__cfs_() As String
            Get
                Return ResourceManager.GetString("Addscs_Q__cfs_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_Q_Unit() As String
            Get
                Return ResourceManager.GetString("Addscs_Q_Unit", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_Storm_duration_must_be_greater_equal_0dot25_hrs() As String
            Get
                Return ResourceManager.GetString("Addscs_Storm_duration_must_be_greater_equal_0dot25_hrs", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_Storm_duration_must_be_greater_equal_dot25_hrs() As String
            Get
                Return ResourceManager.GetString("Addscs_Storm_duration_must_be_greater_equal_dot25_hrs", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_Synth_() As String
            Get
                Return ResourceManager.GetString("Addscs_Synth_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_Synthetic_storm_duration_must_be_greater_equal_0dot25_hrs() As String
            Get
                Return ResourceManager.GetString("Addscs_Synthetic_storm_duration_must_be_greater_equal_0dot25_hrs", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_Synthetic_storm_duration_must_be_less_equal_24() As String
            Get
                Return ResourceManager.GetString("Addscs_Synthetic_storm_duration_must_be_less_equal_24", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_The_Time_Interval_and_Storm_Duration_selected_exceeds_the_number_available_points_of_() As String
            Get
                Return ResourceManager.GetString("Addscs_The_Time_Interval_and_Storm_Duration_selected_exceeds_the_number_available_points_" &
                        "of_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_Time_interval_is_greaterthan_50percent_of_the_Time_to_Peak_of_Unit_Hyd__Select_a_smaller_Time_Interval_or_increase_Tc_() As String
            Get
                Return ResourceManager.GetString("Addscs_Time_interval_is_greaterthan_50percent_of_the_Time_to_Peak_of_Unit_Hyd__Select_a_" &
                        "smaller_Time_Interval_or_increase_Tc_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Addscs_Unit_Hydrograph() As String
            Get
                Return ResourceManager.GetString("Addscs_Unit_Hydrograph", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property check() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Combine_At_least_two_inflow_hydrographs_must_be_selected_() As String
            Get
                Return ResourceManager.GetString("Combine_At_least_two_inflow_hydrographs_must_be_selected_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Combine_Cannot_add_more_than_6_hydrographs_at_a_time_() As String
            Get
                Return ResourceManager.GetString("Combine_Cannot_add_more_than_6_hydrographs_at_a_time_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Combine_Inflow_hydrographs_must_have_equal_time_intervals() As String
            Get
                Return ResourceManager.GetString("Combine_Inflow_hydrographs_must_have_equal_time_intervals", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Compc_Area_Unit_Label() As String
            Get
                Return ResourceManager.GetString("Compc_Area_Unit_Label", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Compc_C_must_be_less_equal_1() As String
            Get
                Return ResourceManager.GetString("Compc_C_must_be_less_equal_1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Compc_CN_must_be_less_equal_100() As String
            Get
                Return ResourceManager.GetString("Compc_CN_must_be_less_equal_100", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Compc_Coefficient__C____() As String
            Get
                Return ResourceManager.GetString("Compc_Coefficient__C____", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Compc_Composite_C() As String
            Get
                Return ResourceManager.GetString("Compc_Composite_C", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Compc_Composite_CN() As String
            Get
                Return ResourceManager.GetString("Compc_Composite_CN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Compc_Composite_Runoff_Coefficient() As String
            Get
                Return ResourceManager.GetString("Compc_Composite_Runoff_Coefficient", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Compc_Curve_No__CN____() As String
            Get
                Return ResourceManager.GetString("Compc_Curve_No__CN____", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT____Diversion() As String
            Get
                Return ResourceManager.GetString("DIVERT____Diversion", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_1__Culv_Orif_A() As String
            Get
                Return ResourceManager.GetString("DIVERT_1__Culv_Orif_A", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_2__Culv_Orif_B() As String
            Get
                Return ResourceManager.GetString("DIVERT_2__Culv_Orif_B", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_2nd_outflow_hydrograph_number_must_be_greater_than_1st_outflow_() As String
            Get
                Return ResourceManager.GetString("DIVERT_2nd_outflow_hydrograph_number_must_be_greater_than_1st_outflow_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_3__Culv_Orif_C() As String
            Get
                Return ResourceManager.GetString("DIVERT_3__Culv_Orif_C", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_4__Culv_Orif_D() As String
            Get
                Return ResourceManager.GetString("DIVERT_4__Culv_Orif_D", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_5__Weir_A() As String
            Get
                Return ResourceManager.GetString("DIVERT_5__Weir_A", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_6__Weir_B() As String
            Get
                Return ResourceManager.GetString("DIVERT_6__Weir_B", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_7__Weir_C() As String
            Get
                Return ResourceManager.GetString("DIVERT_7__Weir_C", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_8__Perf_Riser() As String
            Get
                Return ResourceManager.GetString("DIVERT_8__Perf_Riser", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_9__Exfiltration() As String
            Get
                Return ResourceManager.GetString("DIVERT_9__Exfiltration", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_Cannot_divert_multi_stage_structures__Use_Culvert_A_() As String
            Get
                Return ResourceManager.GetString("DIVERT_Cannot_divert_multi_stage_structures__Use_Culvert_A_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Divert_ConstQ_Unit_Label() As String
            Get
                Return ResourceManager.GetString("Divert_ConstQ_Unit_Label", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_Divert_hydrograph_0____Qp____1_2_() As String
            Get
                Return ResourceManager.GetString("DIVERT_Divert_hydrograph_0____Qp____1_2_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_Exfiltration_component_has_already_been_removed_from_this_hydrograph_() As String
            Get
                Return ResourceManager.GetString("DIVERT_Exfiltration_component_has_already_been_removed_from_this_hydrograph_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Divert_FirstFlushVol_Unit_Label() As String
            Get
                Return ResourceManager.GetString("Divert_FirstFlushVol_Unit_Label", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_Inflow_hydrograph_number_must_be_greater_than_inflow_hydrograph_number() As String
            Get
                Return ResourceManager.GetString("DIVERT_Inflow_hydrograph_number_must_be_greater_than_inflow_hydrograph_number", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_Outflow_hydrograph_number_must_be_greater_than_inflow_hydrograph_number() As String
            Get
                Return ResourceManager.GetString("DIVERT_Outflow_hydrograph_number_must_be_greater_than_inflow_hydrograph_number", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_Please_choose___() As String
            Get
                Return ResourceManager.GetString("DIVERT_Please_choose___", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_Please_choose_outlet_structure_() As String
            Get
                Return ResourceManager.GetString("DIVERT_Please_choose_outlet_structure_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_Q_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("DIVERT_Q_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_Ratio_must_be_between_0_and_1_() As String
            Get
                Return ResourceManager.GetString("DIVERT_Ratio_must_be_between_0_and_1_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_This_pond_does_not_have_a_valid_exfiltration_component_() As String
            Get
                Return ResourceManager.GetString("DIVERT_This_pond_does_not_have_a_valid_exfiltration_component_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_Volume_cannot_exceed__0__cuft() As String
            Get
                Return ResourceManager.GetString("DIVERT_Volume_cannot_exceed__0__cuft", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DIVERT_Volume_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("DIVERT_Volume_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EVENTMGR__pcp_Files____pcp() As String
            Get
                Return ResourceManager.GetString("EVENTMGR__pcp_Files____pcp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EventMgr_CustomPrecip_Unit_Label() As String
            Get
                Return ResourceManager.GetString("EventMgr_CustomPrecip_Unit_Label", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EVENTMGR_Event_Manager___() As String
            Get
                Return ResourceManager.GetString("EVENTMGR_Event_Manager___", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EventMgr_Huff1stQt_Unit_Label() As String
            Get
                Return ResourceManager.GetString("EventMgr_Huff1stQt_Unit_Label", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EventMgr_Huff2ndQt_Unit_Label() As String
            Get
                Return ResourceManager.GetString("EventMgr_Huff2ndQt_Unit_Label", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EventMgr_Huff3rdQt_Unit_Label() As String
            Get
                Return ResourceManager.GetString("EventMgr_Huff3rdQt_Unit_Label", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EventMgr_Huff4thQt_Unit_Label() As String
            Get
                Return ResourceManager.GetString("EventMgr_Huff4thQt_Unit_Label", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EventMgr_HuffIndy_Unit_Label() As String
            Get
                Return ResourceManager.GetString("EventMgr_HuffIndy_Unit_Label", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EVENTMGR_Precipitation_Manager___() As String
            Get
                Return ResourceManager.GetString("EVENTMGR_Precipitation_Manager___", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EventMgr_SCS24hrPercip_Unit_Label() As String
            Get
                Return ResourceManager.GetString("EventMgr_SCS24hrPercip_Unit_Label", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EventMgr_SCS6hrPercip_Unit_Label() As String
            Get
                Return ResourceManager.GetString("EventMgr_SCS6hrPercip_Unit_Label", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EVENTMGR_There_must_be_at_least_1_active_return_period_() As String
            Get
                Return ResourceManager.GetString("EVENTMGR_There_must_be_at_least_1_active_return_period_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FAA_Flow_Length_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("FAA_Flow_Length_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FAA_FlowLength_Text() As String
            Get
                Return ResourceManager.GetString("FAA_FlowLength_Text", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FAA_Slope_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("FAA_Slope_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property File_Changed() As String
            Get
                Return ResourceManager.GetString("File_Changed", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HelpAbout____by_Autodesk__Inc_() As String
            Get
                Return ResourceManager.GetString("HelpAbout____by_Autodesk__Inc_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HelpAbout_All_use_of_this_Software_is_subject_to_the_terms_and_conditions_of_the_Autodesk_End_User_License_Agreement_accepted_upon_installation_of_this_Software_and_or_packaged_with_the_Software_() As String
            Get
                Return ResourceManager.GetString("HelpAbout_All_use_of_this_Software_is_subject_to_the_terms_and_conditions_of_the_Autodesk_" &
                        "End_User_License_Agreement_accepted_upon_installation_of_this_Software_and_or_" &
                        "packaged_with_the_Software_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HelpAbout_Civil_3D_Version() As String
            Get
                Return ResourceManager.GetString("HelpAbout_Civil_3D_Version", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HelpAbout_Hydraflow_Hydrographs_Extension_for_AutoCAD__Civil_3D__Version___0____by_Autodesk__Inc_() As String
            Get
                Return ResourceManager.GetString("HelpAbout_Hydraflow_Hydrographs_Extension_for_AutoCAD__Civil_3D__Version___0____by_Autodesk__" &
                        "Inc_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HelpAbout_The_following_are_registered_trademarks_or_trademarks_of_Autodesk__Inc___in_the_USA_and_other_countries__AutoCAD_and_Civil_3D___All_other_brand_names__product_names_or_trademarks_belong_to_their_respective_holders_() As String
            Get
                Return ResourceManager.GetString("HelpAbout_The_following_are_registered_trademarks_or_trademarks_of_Autodesk__Inc___in_the_" &
                        "USA_and_other_countries__AutoCAD_and_Civil_3D___All_other_brand_names__product" &
                        "_names_or_trademarks_belong_to_their_respective_holders_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HelpAbout_Third_Party_Software_Credits_and_Attributions() As String
            Get
                Return ResourceManager.GetString("HelpAbout_Third_Party_Software_Credits_and_Attributions", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HelpAbout_Trademarks() As String
            Get
                Return ResourceManager.GetString("HelpAbout_Trademarks", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HelpAbout_Version__() As String
            Get
                Return ResourceManager.GetString("HelpAbout_Version__", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property HELPBUT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HELPBUT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot____() As String
            Get
                Return ResourceManager.GetString("hydplot____", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot______0__minus__1_() As String
            Get
                Return ResourceManager.GetString("hydplot______0__minus__1_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot______0__Year() As String
            Get
                Return ResourceManager.GetString("hydplot______0__Year", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot______0__Yr() As String
            Get
                Return ResourceManager.GetString("hydplot______0__Yr", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot_____0__Yr() As String
            Get
                Return ResourceManager.GetString("hydplot_____0__Yr", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot_____Up_to__0___1_() As String
            Get
                Return ResourceManager.GetString("hydplot_____Up_to__0___1_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot____0__Design_Storm() As String
            Get
                Return ResourceManager.GetString("hydplot____0__Design_Storm", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot___Hyd_No___0_____Inflow() As String
            Get
                Return ResourceManager.GetString("hydplot___Hyd_No___0_____Inflow", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot___Mod__Rational_Est__Storage____0___1_() As String
            Get
                Return ResourceManager.GetString("hydplot___Mod__Rational_Est__Storage____0___1_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot___Total_storage_used____0___1_() As String
            Get
                Return ResourceManager.GetString("hydplot___Total_storage_used____0___1_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot__Exfiltration_extracted_from_Outflow() As String
            Get
                Return ResourceManager.GetString("hydplot__Exfiltration_extracted_from_Outflow", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot__Outflow_includes_exfiltration() As String
            Get
                Return ResourceManager.GetString("hydplot__Outflow_includes_exfiltration", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot__Precip_() As String
            Get
                Return ResourceManager.GetString("hydplot__Precip_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot_format_a0a() As String
            Get
                Return ResourceManager.GetString("hydplot_format_a0a", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot_Hyd__Volume__() As String
            Get
                Return ResourceManager.GetString("hydplot_Hyd__Volume__", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot_Hydrograph_Plot___() As String
            Get
                Return ResourceManager.GetString("hydplot_Hydrograph_Plot___", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot_Max_Stor__() As String
            Get
                Return ResourceManager.GetString("hydplot_Max_Stor__", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot_MxEl__() As String
            Get
                Return ResourceManager.GetString("hydplot_MxEl__", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot_Ppk__() As String
            Get
                Return ResourceManager.GetString("hydplot_Ppk__", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot_Precip() As String
            Get
                Return ResourceManager.GetString("hydplot_Precip", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property hydplot_Qpk__() As String
            Get
                Return ResourceManager.GetString("hydplot_Qpk__", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp_____Center_of_mass() As String
            Get
                Return ResourceManager.GetString("HydroApp_____Center_of_mass", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp_____Pond_outlet() As String
            Get
                Return ResourceManager.GetString("HydroApp_____Pond_outlet", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp_____Q____0__x_Qin() As String
            Get
                Return ResourceManager.GetString("HydroApp_____Q____0__x_Qin", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp____24_hrs() As String
            Get
                Return ResourceManager.GetString("HydroApp____24_hrs", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp____Constant_Q() As String
            Get
                Return ResourceManager.GetString("HydroApp____Constant_Q", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp____Empty() As String
            Get
                Return ResourceManager.GetString("HydroApp____Empty", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp____End() As String
            Get
                Return ResourceManager.GetString("HydroApp____End", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp____First_Flush_Volume() As String
            Get
                Return ResourceManager.GetString("HydroApp____First_Flush_Volume", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp____Flow_Ratio() As String
            Get
                Return ResourceManager.GetString("HydroApp____Flow_Ratio", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp____n_a() As String
            Get
                Return ResourceManager.GetString("HydroApp____n_a", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp____None() As String
            Get
                Return ResourceManager.GetString("HydroApp____None", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp____Pond___() As String
            Get
                Return ResourceManager.GetString("HydroApp____Pond___", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp____Year() As String
            Get
                Return ResourceManager.GetString("HydroApp____Year", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Culv_() As String
            Get
                Return ResourceManager.GetString("HydroApp___Culv_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Exfil_Hyd() As String
            Get
                Return ResourceManager.GetString("HydroApp___Exfil_Hyd", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Exfiltration() As String
            Get
                Return ResourceManager.GetString("HydroApp___Exfiltration", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Exfiltration_extracted_from_Outflow_() As String
            Get
                Return ResourceManager.GetString("HydroApp___Exfiltration_extracted_from_Outflow_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Hyd_No__() As String
            Get
                Return ResourceManager.GetString("HydroApp___Hyd_No__", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Hyd_Volume() As String
            Get
                Return ResourceManager.GetString("HydroApp___Hyd_Volume", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Infiltration() As String
            Get
                Return ResourceManager.GetString("HydroApp___Infiltration", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Inflow_Pond_() As String
            Get
                Return ResourceManager.GetString("HydroApp___Inflow_Pond_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Interconnected_() As String
            Get
                Return ResourceManager.GetString("HydroApp___Interconnected_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Outflow_includes_exfiltration_() As String
            Get
                Return ResourceManager.GetString("HydroApp___Outflow_includes_exfiltration_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Outflow_Pond_() As String
            Get
                Return ResourceManager.GetString("HydroApp___Outflow_Pond_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Prf_Riser() As String
            Get
                Return ResourceManager.GetString("HydroApp___Prf_Riser", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Storage() As String
            Get
                Return ResourceManager.GetString("HydroApp___Storage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Struct_HG() As String
            Get
                Return ResourceManager.GetString("HydroApp___Struct_HG", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Tailwater_Elev___() As String
            Get
                Return ResourceManager.GetString("HydroApp___Tailwater_Elev___", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Top_of_Trapezoid() As String
            Get
                Return ResourceManager.GetString("HydroApp___Top_of_Trapezoid", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Top_of_UG_Chambers() As String
            Get
                Return ResourceManager.GetString("HydroApp___Top_of_UG_Chambers", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Top_of_UG_Chambers__Encasement_() As String
            Get
                Return ResourceManager.GetString("HydroApp___Top_of_UG_Chambers__Encasement_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Total_Q() As String
            Get
                Return ResourceManager.GetString("HydroApp___Total_Q", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Tw_Elev() As String
            Get
                Return ResourceManager.GetString("HydroApp___Tw_Elev", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___User() As String
            Get
                Return ResourceManager.GetString("HydroApp___User", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp___Weir_() As String
            Get
                Return ResourceManager.GetString("HydroApp___Weir_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp__acft_() As String
            Get
                Return ResourceManager.GetString("HydroApp__acft_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp__and_() As String
            Get
                Return ResourceManager.GetString("HydroApp__and_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp__by_Autodesk__Inc__v() As String
            Get
                Return ResourceManager.GetString("HydroApp__by_Autodesk__Inc__v", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp__CDS_Files____CDS() As String
            Get
                Return ResourceManager.GetString("HydroApp__CDS_Files____CDS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp__cfs_() As String
            Get
                Return ResourceManager.GetString("HydroApp__cfs_", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HydroApp__Civil_3D() As String
            Get
                Return ResourceManager.GetString("HydroApp__Civil_3D", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
