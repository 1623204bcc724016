Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property HydroApp_Manual() As String
            Get
                Return ResourceManager.GetString("HydroApp_Manual", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Max__depth() As String
            Get
                Return ResourceManager.GetString("HydroApp_Max__depth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Max__Elevation() As String
            Get
                Return ResourceManager.GetString("HydroApp_Max__Elevation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Max__Storage() As String
            Get
                Return ResourceManager.GetString("HydroApp_Max__Storage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Maximum() As String
            Get
                Return ResourceManager.GetString("HydroApp_Maximum", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_mm() As String
            Get
                Return ResourceManager.GetString("HydroApp_mm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Mod__Rational() As String
            Get
                Return ResourceManager.GetString("HydroApp_Mod__Rational", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Modified_Att_Kin_routing_method_used_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Modified_Att_Kin_routing_method_used_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_n_a() As String
            Get
                Return ResourceManager.GetString("HydroApp_n_a", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_New_CDS() As String
            Get
                Return ResourceManager.GetString("HydroApp_New_CDS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_New_cds_L() As String
            Get
                Return ResourceManager.GetString("HydroApp_New_cds_L", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_New_gpw() As String
            Get
                Return ResourceManager.GetString("HydroApp_New_gpw", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_New_IDF() As String
            Get
                Return ResourceManager.GetString("HydroApp_New_IDF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_New_idf_L() As String
            Get
                Return ResourceManager.GetString("HydroApp_New_idf_L", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_No() As String
            Get
                Return ResourceManager.GetString("HydroApp_No", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_No_() As String
            Get
                Return ResourceManager.GetString("HydroApp_No_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_No_Solution__Values_may_be_non_uniform_or_unrealistic__Values_should_increase_with_return_period_() As String
            Get
                Return ResourceManager.GetString("HydroApp_No_Solution__Values_may_be_non_uniform_or_unrealistic__Values_should_increase_wit" & _
                        "h_return_period_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Nothing_to_plot_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Nothing_to_plot_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Other_Inflow_hyd_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Other_Inflow_hyd_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Outflow() As String
            Get
                Return ResourceManager.GetString("HydroApp_Outflow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_OutletD() As String
            Get
                Return ResourceManager.GetString("HydroApp_OutletD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_OutletS() As String
            Get
                Return ResourceManager.GetString("HydroApp_OutletS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Paved() As String
            Get
                Return ResourceManager.GetString("HydroApp_Paved", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Peak() As String
            Get
                Return ResourceManager.GetString("HydroApp_Peak", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Peak_discharge() As String
            Get
                Return ResourceManager.GetString("HydroApp_Peak_discharge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Period() As String
            Get
                Return ResourceManager.GetString("HydroApp_Period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Plotting_error__Cannot_plot_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Plotting_error__Cannot_plot_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Point() As String
            Get
                Return ResourceManager.GetString("HydroApp_Point", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Pond_name() As String
            Get
                Return ResourceManager.GetString("HydroApp_Pond_name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Pond_No__() As String
            Get
                Return ResourceManager.GetString("HydroApp_Pond_No__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Pond_structure() As String
            Get
                Return ResourceManager.GetString("HydroApp_Pond_structure", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Precip_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Precip_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Precipitation_Report() As String
            Get
                Return ResourceManager.GetString("HydroApp_Precipitation_Report", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Printing_complete_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Printing_complete_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Project__() As String
            Get
                Return ResourceManager.GetString("HydroApp_Project__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_PTools() As String
            Get
                Return ResourceManager.GetString("HydroApp_PTools", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Q_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Q_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Rating_curve_m() As String
            Get
                Return ResourceManager.GetString("HydroApp_Rating_curve_m", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Rating_curve_x() As String
            Get
                Return ResourceManager.GetString("HydroApp_Rating_curve_x", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Rational() As String
            Get
                Return ResourceManager.GetString("HydroApp_Rational", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Reach() As String
            Get
                Return ResourceManager.GetString("HydroApp_Reach", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Reach_length() As String
            Get
                Return ResourceManager.GetString("HydroApp_Reach_length", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Rectangular() As String
            Get
                Return ResourceManager.GetString("HydroApp_Rectangular", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Reservoir() As String
            Get
                Return ResourceManager.GetString("HydroApp_Reservoir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Reservoir_i_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Reservoir_i_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Reservoir_name() As String
            Get
                Return ResourceManager.GetString("HydroApp_Reservoir_name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Return() As String
            Get
                Return ResourceManager.GetString("HydroApp_Return", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Riser() As String
            Get
                Return ResourceManager.GetString("HydroApp_Riser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Routing_coeff_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Routing_coeff_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Runoff_coeff_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Runoff_coeff_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_s() As String
            Get
                Return ResourceManager.GetString("HydroApp_s", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_SBUH() As String
            Get
                Return ResourceManager.GetString("HydroApp_SBUH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_SBUH_Runoff() As String
            Get
                Return ResourceManager.GetString("HydroApp_SBUH_Runoff", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_SCS() As String
            Get
                Return ResourceManager.GetString("HydroApp_SCS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_SCS_6_Hr() As String
            Get
                Return ResourceManager.GetString("HydroApp_SCS_6_Hr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_SCS_Runoff() As String
            Get
                Return ResourceManager.GetString("HydroApp_SCS_Runoff", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Section_type() As String
            Get
                Return ResourceManager.GetString("HydroApp_Section_type", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Shape_factor() As String
            Get
                Return ResourceManager.GetString("HydroApp_Shape_factor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Side_slope() As String
            Get
                Return ResourceManager.GetString("HydroApp_Side_slope", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_sqft() As String
            Get
                Return ResourceManager.GetString("HydroApp_sqft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_sqm() As String
            Get
                Return ResourceManager.GetString("HydroApp_sqm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Stage() As String
            Get
                Return ResourceManager.GetString("HydroApp_Stage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Stage_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Stage_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Storage() As String
            Get
                Return ResourceManager.GetString("HydroApp_Storage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Storage_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Storage_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Storage_Indication_method_used_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Storage_Indication_method_used_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Storm_duration() As String
            Get
                Return ResourceManager.GetString("HydroApp_Storm_duration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Storm_frequency() As String
            Get
                Return ResourceManager.GetString("HydroApp_Storm_frequency", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Synthetic() As String
            Get
                Return ResourceManager.GetString("HydroApp_Synthetic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Target_Q() As String
            Get
                Return ResourceManager.GetString("HydroApp_Target_Q", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Tc_by_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Tc_by_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Tc_method() As String
            Get
                Return ResourceManager.GetString("HydroApp_Tc_method", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Time() As String
            Get
                Return ResourceManager.GetString("HydroApp_Time", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Time__hrs_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Time__hrs_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Time__min_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Time__min_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Time_interval() As String
            Get
                Return ResourceManager.GetString("HydroApp_Time_interval", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Time_Interval____0__min() As String
            Get
                Return ResourceManager.GetString("HydroApp_Time_Interval____0__min", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Time_of_conc___Tc_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Time_of_conc___Tc_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Time_to_peak() As String
            Get
                Return ResourceManager.GetString("HydroApp_Time_to_peak", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Top() As String
            Get
                Return ResourceManager.GetString("HydroApp_Top", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Total() As String
            Get
                Return ResourceManager.GetString("HydroApp_Total", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Total_precip_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Total_precip_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_TR55() As String
            Get
                Return ResourceManager.GetString("HydroApp_TR55", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Trapezoid() As String
            Get
                Return ResourceManager.GetString("HydroApp_Trapezoid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_type() As String
            Get
                Return ResourceManager.GetString("HydroApp_type", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Type_I() As String
            Get
                Return ResourceManager.GetString("HydroApp_Type_I", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Type_IA() As String
            Get
                Return ResourceManager.GetString("HydroApp_Type_IA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Type_II() As String
            Get
                Return ResourceManager.GetString("HydroApp_Type_II", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Type_II_FL() As String
            Get
                Return ResourceManager.GetString("HydroApp_Type_II_FL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Type_III() As String
            Get
                Return ResourceManager.GetString("HydroApp_Type_III", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_UG_Chambers() As String
            Get
                Return ResourceManager.GetString("HydroApp_UG_Chambers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Upper_Pond() As String
            Get
                Return ResourceManager.GetString("HydroApp_Upper_Pond", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_User() As String
            Get
                Return ResourceManager.GetString("HydroApp_User", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Users_Guide_dosent_exist() As String
            Get
                Return ResourceManager.GetString("HydroApp_Users_Guide_dosent_exist", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Vol____() As String
            Get
                Return ResourceManager.GetString("HydroApp_Vol____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Volume_Up_To() As String
            Get
                Return ResourceManager.GetString("HydroApp_Volume_Up_To", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_W() As String
            Get
                Return ResourceManager.GetString("HydroApp_W", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Warning() As String
            Get
                Return ResourceManager.GetString("HydroApp_Warning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_WARNING__A_Custom_Design_Storm_has_not_been_loaded_() As String
            Get
                Return ResourceManager.GetString("HydroApp_WARNING__A_Custom_Design_Storm_has_not_been_loaded_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_WARNING__An_IDF_Curve_has_not_been_loaded_() As String
            Get
                Return ResourceManager.GetString("HydroApp_WARNING__An_IDF_Curve_has_not_been_loaded_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Watershed_Model_Schematic() As String
            Get
                Return ResourceManager.GetString("HydroApp_Watershed_Model_Schematic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Weir_A() As String
            Get
                Return ResourceManager.GetString("HydroApp_Weir_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Weir_B() As String
            Get
                Return ResourceManager.GetString("HydroApp_Weir_B", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Weir_C() As String
            Get
                Return ResourceManager.GetString("HydroApp_Weir_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Weir_D() As String
            Get
                Return ResourceManager.GetString("HydroApp_Weir_D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Wr_A() As String
            Get
                Return ResourceManager.GetString("HydroApp_Wr_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Wr_B() As String
            Get
                Return ResourceManager.GetString("HydroApp_Wr_B", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Wr_C() As String
            Get
                Return ResourceManager.GetString("HydroApp_Wr_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Wr_D() As String
            Get
                Return ResourceManager.GetString("HydroApp_Wr_D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Yes() As String
            Get
                Return ResourceManager.GetString("HydroApp_Yes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_yr() As String
            Get
                Return ResourceManager.GetString("HydroApp_yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff__IDF_Files____IDF() As String
            Get
                Return ResourceManager.GetString("Idfcoeff__IDF_Files____IDF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_1_Yr() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_1_Yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_10_Yr() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_10_Yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_100_Yr() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_100_Yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_15_Minute() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_15_Minute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_2_Yr() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_2_Yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_25_Yr() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_25_Yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_3_Yr() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_3_Yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_30_Minute() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_30_Minute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_5_Minute() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_5_Minute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_5_Yr() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_5_Yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_50_Yr() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_50_Yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_60_Minute() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_60_Minute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_Cannot_open_metric_IDF_file__Please_convert_first_() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_Cannot_open_metric_IDF_file__Please_convert_first_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property idfcoeff_Change_I_D_F_Units() As String
            Get
                Return ResourceManager.GetString("idfcoeff_Change_I_D_F_Units", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property idfcoeff_Convert_I_D_F_data_to_SI_units__This_will_not_affect_the_saved_file_() As String
            Get
                Return ResourceManager.GetString("idfcoeff_Convert_I_D_F_data_to_SI_units__This_will_not_affect_the_saved_file_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property idfcoeff_Convert_I_D_F_data_to_US_Customary_units__This_will_not_affect_the_saved_file_() As String
            Get
                Return ResourceManager.GetString("idfcoeff_Convert_I_D_F_data_to_US_Customary_units__This_will_not_affect_the_saved_file_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_English_Units() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_English_Units", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDFCoeff_EngUnits_Label() As String
            Get
                Return ResourceManager.GetString("IDFCoeff_EngUnits_Label", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_Hydraflow_has_detected_an_older_version_IDF_file__Continue_() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_Hydraflow_has_detected_an_older_version_IDF_file__Continue_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_Hydraflow_IDF_Curves() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_Hydraflow_IDF_Curves", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_IDF_file__() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_IDF_file__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_Int___0_() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_Int___0_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_Intensity___B____Tc___D__E_() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_Intensity___B____Tc___D__E_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_Intensity__in_hr_() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_Intensity__in_hr_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_Intensity_value_s__are_out_of_realistic_range_() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_Intensity_value_s__are_out_of_realistic_range_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_Intermediate_Intensity_Values__Cm_hr_() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_Intermediate_Intensity_Values__Cm_hr_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_Intermediate_Intensity_Values__In_hr_() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_Intermediate_Intensity_Values__In_hr_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_Metric_Units() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_Metric_Units", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_Open_IDF_File() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_Open_IDF_File", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfcoeff_Poly() As String
            Get
                Return ResourceManager.GetString("Idfcoeff_Poly", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfh35_Precipitation_value_s__is_out_of_realistic_range_() As String
            Get
                Return ResourceManager.GetString("Idfh35_Precipitation_value_s__is_out_of_realistic_range_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IDFPRINT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IDFPRINT", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Idfwest_Idfh35_LabelUnitNote_Text() As String
            Get
                Return ResourceManager.GetString("Idfwest_Idfh35_LabelUnitNote_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfwest_LabelAveElev_Text() As String
            Get
                Return ResourceManager.GetString("Idfwest_LabelAveElev_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Idfwest_Value_s__out_of_realistic_range_() As String
            Get
                Return ResourceManager.GetString("Idfwest_Value_s__out_of_realistic_range_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1____Interconnected() As String
            Get
                Return ResourceManager.GetString("mainmen1____Interconnected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1__ft_() As String
            Get
                Return ResourceManager.GetString("mainmen1__ft_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1__gpw_Files____gpw() As String
            Get
                Return ResourceManager.GetString("mainmen1__gpw_Files____gpw", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1__It_is_recommended_that_you_check_and_complete_input_data_on_runoff_hydrographs_and_ponds__You_also_may_need_to_reconfigure_your_diagram_model_layout_from_the_Options_menu_() As String
            Get
                Return ResourceManager.GetString("mainmen1__It_is_recommended_that_you_check_and_complete_input_data_on_runoff_hydrographs_a" & _
                        "nd_ponds__You_also_may_need_to_reconfigure_your_diagram_model_layout_from_the_" & _
                        "Options_menu_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1__yr_return_period() As String
            Get
                Return ResourceManager.GetString("mainmen1__yr_return_period", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_An_error_occurred_while_opening_this_file_() As String
            Get
                Return ResourceManager.GetString("mainmen1_An_error_occurred_while_opening_this_file_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_An_error_occurred_while_saving_this_file__Please_check_all_data_and_try_again_() As String
            Get
                Return ResourceManager.GetString("mainmen1_An_error_occurred_while_saving_this_file__Please_check_all_data_and_try_again_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Available() As String
            Get
                Return ResourceManager.GetString("mainmen1_Available", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Bottom() As String
            Get
                Return ResourceManager.GetString("mainmen1_Bottom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Can_t_insert__There_are_too_many_existing_hydrographs_() As String
            Get
                Return ResourceManager.GetString("mainmen1_Can_t_insert__There_are_too_many_existing_hydrographs_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Cannot_divert_() As String
            Get
                Return ResourceManager.GetString("mainmen1_Cannot_divert_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Civil_3D_Version() As String
            Get
                Return ResourceManager.GetString("mainmen1_Civil_3D_Version", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_conc__Tc() As String
            Get
                Return ResourceManager.GetString("mainmen1_conc__Tc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Continue_() As String
            Get
                Return ResourceManager.GetString("mainmen1_Continue_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Convert_Unit__() As String
            Get
                Return ResourceManager.GetString("mainmen1_Convert_Unit__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Copy_Cut_Hydrograph() As String
            Get
                Return ResourceManager.GetString("mainmen1_Copy_Cut_Hydrograph", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Copy_Pond() As String
            Get
                Return ResourceManager.GetString("mainmen1_Copy_Pond", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Delete_Diversion_Hydrographs() As String
            Get
                Return ResourceManager.GetString("mainmen1_Delete_Diversion_Hydrographs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Delete_diversion_hydrographs_0__and_1___() As String
            Get
                Return ResourceManager.GetString("mainmen1_Delete_diversion_hydrographs_0__and_1___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Delete_Hydrograph() As String
            Get
                Return ResourceManager.GetString("mainmen1_Delete_Hydrograph", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Delete_Hydrograph_0___() As String
            Get
                Return ResourceManager.GetString("mainmen1_Delete_Hydrograph_0___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Delete_Hydrograph_No__() As String
            Get
                Return ResourceManager.GetString("mainmen1_Delete_Hydrograph_No__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Delete_Hydrographs() As String
            Get
                Return ResourceManager.GetString("mainmen1_Delete_Hydrographs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Delete_Hydrographs_0__thru_1___() As String
            Get
                Return ResourceManager.GetString("mainmen1_Delete_Hydrographs_0__thru_1___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Delete_Inflow_Hydrograph() As String
            Get
                Return ResourceManager.GetString("mainmen1_Delete_Inflow_Hydrograph", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Delete_Pond_No__() As String
            Get
                Return ResourceManager.GetString("mainmen1_Delete_Pond_No__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Depth() As String
            Get
                Return ResourceManager.GetString("mainmen1_Depth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_description() As String
            Get
                Return ResourceManager.GetString("mainmen1_description", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Drag_column_to_move() As String
            Get
                Return ResourceManager.GetString("mainmen1_Drag_column_to_move", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Edit_Hydrograph_No__() As String
            Get
                Return ResourceManager.GetString("mainmen1_Edit_Hydrograph_No__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Edit_Pond_No__() As String
            Get
                Return ResourceManager.GetString("mainmen1_Edit_Pond_No__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Export_Grid_Comma_Delim_Text() As String
            Get
                Return ResourceManager.GetString("mainmen1_Export_Grid_Comma_Delim_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Export_Grid_Tab_Delim_Text() As String
            Get
                Return ResourceManager.GetString("mainmen1_Export_Grid_Tab_Delim_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_File_Loading_Error() As String
            Get
                Return ResourceManager.GetString("mainmen1_File_Loading_Error", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_File_Saving_Error() As String
            Get
                Return ResourceManager.GetString("mainmen1_File_Saving_Error", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Hyd__No__0_____1_____2_() As String
            Get
                Return ResourceManager.GetString("mainmen1_Hyd__No__0_____1_____2_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Hydraflow_does_not_recognize_this_file_() As String
            Get
                Return ResourceManager.GetString("mainmen1_Hydraflow_does_not_recognize_this_file_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Hydraflow_Hydrographs_Extension_for_AutoCAD_Civil_3D___() As String
            Get
                Return ResourceManager.GetString("mainmen1_Hydraflow_Hydrographs_Extension_for_AutoCAD_Civil_3D___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Hydrograph__0__copied_() As String
            Get
                Return ResourceManager.GetString("mainmen1_Hydrograph__0__copied_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mainmen1_Hydrograph_0__is_an_inflow_hydrograph_to_hydrograph_1___Continue_() As String
            Get
                Return ResourceManager.GetString("mainmen1_Hydrograph_0__is_an_inflow_hydrograph_to_hydrograph_1___Continue_", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
