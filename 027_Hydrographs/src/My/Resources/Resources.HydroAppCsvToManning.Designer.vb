Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property HydroApp__csv_Files____csv() As String
            Get
                Return ResourceManager.GetString("HydroApp__csv_Files____csv", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__cuft_() As String
            Get
                Return ResourceManager.GetString("HydroApp__cuft_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__cum_() As String
            Get
                Return ResourceManager.GetString("HydroApp__cum_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__hr() As String
            Get
                Return ResourceManager.GetString("HydroApp__hr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__hrs() As String
            Get
                Return ResourceManager.GetString("HydroApp__hrs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__hrs_() As String
            Get
                Return ResourceManager.GetString("HydroApp__hrs_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__min() As String
            Get
                Return ResourceManager.GetString("HydroApp__min", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__min_() As String
            Get
                Return ResourceManager.GetString("HydroApp__min_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__min__The_selected_time_interval_must_match_this_() As String
            Get
                Return ResourceManager.GetString("HydroApp__min__The_selected_time_interval_must_match_this_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__New_Pond_() As String
            Get
                Return ResourceManager.GetString("HydroApp__New_Pond_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__no_description_() As String
            Get
                Return ResourceManager.GetString("HydroApp__no_description_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__origin_() As String
            Get
                Return ResourceManager.GetString("HydroApp__origin_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__Q_0() As String
            Get
                Return ResourceManager.GetString("HydroApp__Q_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__through_() As String
            Get
                Return ResourceManager.GetString("HydroApp__through_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__Time_0() As String
            Get
                Return ResourceManager.GetString("HydroApp__Time_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__x_Tc() As String
            Get
                Return ResourceManager.GetString("HydroApp__x_Tc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__yr_frequency() As String
            Get
                Return ResourceManager.GetString("HydroApp__yr_frequency", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp__yrs() As String
            Get
                Return ResourceManager.GetString("HydroApp__yrs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_10_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_10_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_10_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_10_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_100_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_100_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_100_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_100_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_105_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_105_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_105_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_105_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_110_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_110_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_110_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_110_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_115_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_115_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_115_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_115_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_120_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_120_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_120_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_120_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_15_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_15_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_15_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_15_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_20_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_20_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_20_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_20_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_25_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_25_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_25_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_25_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_2nd_diverted_hyd_() As String
            Get
                Return ResourceManager.GetString("HydroApp_2nd_diverted_hyd_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_30_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_30_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_30_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_30_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_35_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_35_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_35_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_35_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_40_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_40_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_40_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_40_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_45_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_45_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_45_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_45_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_5_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_5_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_5_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_5_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_50_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_50_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_50_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_50_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_55_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_55_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_55_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_55_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_60_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_60_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_60_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_60_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_65_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_65_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_65_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_65_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_70_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_70_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_70_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_70_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_75_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_75_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_75_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_75_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_80_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_80_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_80_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_80_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_85_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_85_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_85_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_85_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_90_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_90_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_90_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_90_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_95_deg_V_notch() As String
            Get
                Return ResourceManager.GetString("HydroApp_95_deg_V_notch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_95_degV() As String
            Get
                Return ResourceManager.GetString("HydroApp_95_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_A() As String
            Get
                Return ResourceManager.GetString("HydroApp_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_A_valid_Dist__type_must_be_selected__Click_arrow_for_list_of_choices_() As String
            Get
                Return ResourceManager.GetString("HydroApp_A_valid_Dist__type_must_be_selected__Click_arrow_for_list_of_choices_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_ac() As String
            Get
                Return ResourceManager.GetString("HydroApp_ac", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_acft() As String
            Get
                Return ResourceManager.GetString("HydroApp_acft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Arch() As String
            Get
                Return ResourceManager.GetString("HydroApp_Arch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Asc_Rec_limb_fact() As String
            Get
                Return ResourceManager.GetString("HydroApp_Asc_Rec_limb_fact", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Ave__velocity() As String
            Get
                Return ResourceManager.GetString("HydroApp_Ave__velocity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Ave_End_Area() As String
            Get
                Return ResourceManager.GetString("HydroApp_Ave_End_Area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_B() As String
            Get
                Return ResourceManager.GetString("HydroApp_B", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Basin_Slope() As String
            Get
                Return ResourceManager.GetString("HydroApp_Basin_Slope", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Basin_slope_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("HydroApp_Basin_slope_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Bitmap____bmp____bmp() As String
            Get
                Return ResourceManager.GetString("HydroApp_Bitmap____bmp____bmp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Bottom_width() As String
            Get
                Return ResourceManager.GetString("HydroApp_Bottom_width", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Box() As String
            Get
                Return ResourceManager.GetString("HydroApp_Box", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Broad() As String
            Get
                Return ResourceManager.GetString("HydroApp_Broad", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Broad_crested() As String
            Get
                Return ResourceManager.GetString("HydroApp_Broad_crested", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_C() As String
            Get
                Return ResourceManager.GetString("HydroApp_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Cannot_use_quotes_in_descriptions_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Cannot_use_quotes_in_descriptions_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_centimeters() As String
            Get
                Return ResourceManager.GetString("HydroApp_centimeters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_cfs() As String
            Get
                Return ResourceManager.GetString("HydroApp_cfs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Channel_slope() As String
            Get
                Return ResourceManager.GetString("HydroApp_Channel_slope", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Channel_slope_must_be___0_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Channel_slope_must_be___0_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Cipoletti() As String
            Get
                Return ResourceManager.GetString("HydroApp_Cipoletti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Circular() As String
            Get
                Return ResourceManager.GetString("HydroApp_Circular", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Clear() As String
            Get
                Return ResourceManager.GetString("HydroApp_Clear", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Clear_Table() As String
            Get
                Return ResourceManager.GetString("HydroApp_Clear_Table", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Clv_A() As String
            Get
                Return ResourceManager.GetString("HydroApp_Clv_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Clv_B() As String
            Get
                Return ResourceManager.GetString("HydroApp_Clv_B", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Clv_C() As String
            Get
                Return ResourceManager.GetString("HydroApp_Clv_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_cm() As String
            Get
                Return ResourceManager.GetString("HydroApp_cm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_cms() As String
            Get
                Return ResourceManager.GetString("HydroApp_cms", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Combine() As String
            Get
                Return ResourceManager.GetString("HydroApp_Combine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Conic() As String
            Get
                Return ResourceManager.GetString("HydroApp_Conic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Constant_Q() As String
            Get
                Return ResourceManager.GetString("HydroApp_Constant_Q", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Continues_on_next_page___() As String
            Get
                Return ResourceManager.GetString("HydroApp_Continues_on_next_page___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Contours() As String
            Get
                Return ResourceManager.GetString("HydroApp_Contours", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Contrib__drain__area() As String
            Get
                Return ResourceManager.GetString("HydroApp_Contrib__drain__area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Crest_Elev_0__() As String
            Get
                Return ResourceManager.GetString("HydroApp_Crest_Elev_0__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Crest_Len_0__() As String
            Get
                Return ResourceManager.GetString("HydroApp_Crest_Len_0__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_cuft() As String
            Get
                Return ResourceManager.GetString("HydroApp_cuft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Culv_Orf_A() As String
            Get
                Return ResourceManager.GetString("HydroApp_Culv_Orf_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Culv_Orf_B() As String
            Get
                Return ResourceManager.GetString("HydroApp_Culv_Orf_B", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Culv_Orf_C() As String
            Get
                Return ResourceManager.GetString("HydroApp_Culv_Orf_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_cum() As String
            Get
                Return ResourceManager.GetString("HydroApp_cum", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Cumulative_Rainfall_Precipitation() As String
            Get
                Return ResourceManager.GetString("HydroApp_Cumulative_Rainfall_Precipitation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Curve_number() As String
            Get
                Return ResourceManager.GetString("HydroApp_Curve_number", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Custom() As String
            Get
                Return ResourceManager.GetString("HydroApp_Custom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Custom_Design_Storm_time_interval__() As String
            Get
                Return ResourceManager.GetString("HydroApp_Custom_Design_Storm_time_interval__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_D() As String
            Get
                Return ResourceManager.GetString("HydroApp_D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Data_Error() As String
            Get
                Return ResourceManager.GetString("HydroApp_Data_Error", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Data_Warning() As String
            Get
                Return ResourceManager.GetString("HydroApp_Data_Warning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Dekalb() As String
            Get
                Return ResourceManager.GetString("HydroApp_Dekalb", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Description() As String
            Get
                Return ResourceManager.GetString("HydroApp_Description", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Diameter_0__() As String
            Get
                Return ResourceManager.GetString("HydroApp_Diameter_0__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Discharge() As String
            Get
                Return ResourceManager.GetString("HydroApp_Discharge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Discharge_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Discharge_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Distribution() As String
            Get
                Return ResourceManager.GetString("HydroApp_Distribution", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Diversion_method() As String
            Get
                Return ResourceManager.GetString("HydroApp_Diversion_method", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Diversion1() As String
            Get
                Return ResourceManager.GetString("HydroApp_Diversion1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Diversion2() As String
            Get
                Return ResourceManager.GetString("HydroApp_Diversion2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Drainage_area() As String
            Get
                Return ResourceManager.GetString("HydroApp_Drainage_area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Drainage_Area_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("HydroApp_Drainage_Area_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_DrainageArea_Unit_Label() As String
            Get
                Return ResourceManager.GetString("HydroApp_DrainageArea_Unit_Label", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_E() As String
            Get
                Return ResourceManager.GetString("HydroApp_E", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Elev() As String
            Get
                Return ResourceManager.GetString("HydroApp_Elev", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Elev_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Elev_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Elevation() As String
            Get
                Return ResourceManager.GetString("HydroApp_Elevation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Est__Req_d_Storage() As String
            Get
                Return ResourceManager.GetString("HydroApp_Est__Req_d_Storage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Exfil() As String
            Get
                Return ResourceManager.GetString("HydroApp_Exfil", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Exfiltration() As String
            Get
                Return ResourceManager.GetString("HydroApp_Exfiltration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Export_Complete_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Export_Complete_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Export_Hydrograph() As String
            Get
                Return ResourceManager.GetString("HydroApp_Export_Hydrograph", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Export_Plot() As String
            Get
                Return ResourceManager.GetString("HydroApp_Export_Plot", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_FAA() As String
            Get
                Return ResourceManager.GetString("HydroApp_FAA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_FHA() As String
            Get
                Return ResourceManager.GetString("HydroApp_FHA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_flow() As String
            Get
                Return ResourceManager.GetString("HydroApp_flow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Flow_ratio() As String
            Get
                Return ResourceManager.GetString("HydroApp_Flow_ratio", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_FlowLength_Unit_Label() As String
            Get
                Return ResourceManager.GetString("HydroApp_FlowLength_Unit_Label", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_format_p0p() As String
            Get
                Return ResourceManager.GetString("HydroApp_format_p0p", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_ft() As String
            Get
                Return ResourceManager.GetString("HydroApp_ft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_ft_s() As String
            Get
                Return ResourceManager.GetString("HydroApp_ft_s", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_ha() As String
            Get
                Return ResourceManager.GetString("HydroApp_ha", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_hectare() As String
            Get
                Return ResourceManager.GetString("HydroApp_hectare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Help_file_dosent_exist() As String
            Get
                Return ResourceManager.GetString("HydroApp_Help_file_dosent_exist", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_hr() As String
            Get
                Return ResourceManager.GetString("HydroApp_hr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Huff() As String
            Get
                Return ResourceManager.GetString("HydroApp_Huff", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Huff_1st() As String
            Get
                Return ResourceManager.GetString("HydroApp_Huff_1st", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Huff_2nd() As String
            Get
                Return ResourceManager.GetString("HydroApp_Huff_2nd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Huff_3rd() As String
            Get
                Return ResourceManager.GetString("HydroApp_Huff_3rd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Huff_4th() As String
            Get
                Return ResourceManager.GetString("HydroApp_Huff_4th", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Huff_Indy() As String
            Get
                Return ResourceManager.GetString("HydroApp_Huff_Indy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Hyd_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Hyd_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Hyd__No__() As String
            Get
                Return ResourceManager.GetString("HydroApp_Hyd__No__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Hyd__No___0_____1_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Hyd__No___0_____1_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Hyd__volume() As String
            Get
                Return ResourceManager.GetString("HydroApp_Hyd__volume", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_hyd_s_() As String
            Get
                Return ResourceManager.GetString("HydroApp_hyd_s_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Hydraflow_Hydrographs_Extension() As String
            Get
                Return ResourceManager.GetString("HydroApp_Hydraflow_Hydrographs_Extension", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Hydraflow_Hydrographs_Extension_for_Civil_3D() As String
            Get
                Return ResourceManager.GetString("HydroApp_Hydraflow_Hydrographs_Extension_for_Civil_3D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Hydraulic_length() As String
            Get
                Return ResourceManager.GetString("HydroApp_Hydraulic_length", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Hydraulic_Length_must_be_greaterthan_0() As String
            Get
                Return ResourceManager.GetString("HydroApp_Hydraulic_Length_must_be_greaterthan_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_HydraulicLen_Unit_Label() As String
            Get
                Return ResourceManager.GetString("HydroApp_HydraulicLen_Unit_Label", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Hydrograph() As String
            Get
                Return ResourceManager.GetString("HydroApp_Hydrograph", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Hydrograph_Report() As String
            Get
                Return ResourceManager.GetString("HydroApp_Hydrograph_Report", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Hydrograph_Return_Period_Recap() As String
            Get
                Return ResourceManager.GetString("HydroApp_Hydrograph_Return_Period_Recap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Hydrograph_type() As String
            Get
                Return ResourceManager.GetString("HydroApp_Hydrograph_type", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_IDF_Curve() As String
            Get
                Return ResourceManager.GetString("HydroApp_IDF_Curve", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_in() As String
            Get
                Return ResourceManager.GetString("HydroApp_in", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Inactive() As String
            Get
                Return ResourceManager.GetString("HydroApp_Inactive", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_inches() As String
            Get
                Return ResourceManager.GetString("HydroApp_inches", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Incremental() As String
            Get
                Return ResourceManager.GetString("HydroApp_Incremental", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Incremental_Rainfall_Precipitation() As String
            Get
                Return ResourceManager.GetString("HydroApp_Incremental_Rainfall_Precipitation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Inflow() As String
            Get
                Return ResourceManager.GetString("HydroApp_Inflow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Inflow_hyd_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Inflow_hyd_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Inflow_hyd__No_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Inflow_hyd__No_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Inflow_hydrograph() As String
            Get
                Return ResourceManager.GetString("HydroApp_Inflow_hydrograph", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Inflow_hyds_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Inflow_hyds_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Insufficient_pond_data_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Insufficient_pond_data_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Intensity() As String
            Get
                Return ResourceManager.GetString("HydroApp_Intensity", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Intensity___A___BX___CX_2___DX_3() As String
            Get
                Return ResourceManager.GetString("HydroApp_Intensity___A___BX___CX_2___DX_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Interconnected_Pond_Routing__Storage_Indication_method_used_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Interconnected_Pond_Routing__Storage_Indication_method_used_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_interval() As String
            Get
                Return ResourceManager.GetString("HydroApp_interval", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Invalid_Curve_Number() As String
            Get
                Return ResourceManager.GetString("HydroApp_Invalid_Curve_Number", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Invalid_inflow_hydrograph() As String
            Get
                Return ResourceManager.GetString("HydroApp_Invalid_inflow_hydrograph", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Invalid_Runoff_Coefficient() As String
            Get
                Return ResourceManager.GetString("HydroApp_Invalid_Runoff_Coefficient", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Invalid_Time_Interval_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Invalid_Time_Interval_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Invalid_Value_s_() As String
            Get
                Return ResourceManager.GetString("HydroApp_Invalid_Value_s_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Invert_EL_0__() As String
            Get
                Return ResourceManager.GetString("HydroApp_Invert_EL_0__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_KIRPICH() As String
            Get
                Return ResourceManager.GetString("HydroApp_KIRPICH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Known_x___m() As String
            Get
                Return ResourceManager.GetString("HydroApp_Known_x___m", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_LAG() As String
            Get
                Return ResourceManager.GetString("HydroApp_LAG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Lower_Pond() As String
            Get
                Return ResourceManager.GetString("HydroApp_Lower_Pond", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_m() As String
            Get
                Return ResourceManager.GetString("HydroApp_m", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_m_s() As String
            Get
                Return ResourceManager.GetString("HydroApp_m_s", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HydroApp_Manning_s_n() As String
            Get
                Return ResourceManager.GetString("HydroApp_Manning_s_n", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
