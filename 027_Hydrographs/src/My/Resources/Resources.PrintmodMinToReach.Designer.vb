Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property printmod__min__________cms_() As String
            Get
                Return ResourceManager.GetString("printmod__min__________cms_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod__Printed_values_greater_equal_0___of_Qp_() As String
            Get
                Return ResourceManager.GetString("printmod__Printed_values_greater_equal_0___of_Qp_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_2nd_Diverted() As String
            Get
                Return ResourceManager.GetString("printmod_2nd_Diverted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_FAA_Tc_Worksheet() As String
            Get
                Return ResourceManager.GetString("printmod_FAA_Tc_Worksheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Hyd__() As String
            Get
                Return ResourceManager.GetString("printmod_Hyd__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Hydrograph_Discharge_Table() As String
            Get
                Return ResourceManager.GetString("printmod_Hydrograph_Discharge_Table", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Hydrograph_No__() As String
            Get
                Return ResourceManager.GetString("printmod_Hydrograph_No__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Hydrograph_Reports() As String
            Get
                Return ResourceManager.GetString("printmod_Hydrograph_Reports", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_IDF_Report() As String
            Get
                Return ResourceManager.GetString("printmod_IDF_Report", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Not_enough_memory__Please_choose_a_smaller_scale_or_fewer_pages_() As String
            Get
                Return ResourceManager.GetString("printmod_Not_enough_memory__Please_choose_a_smaller_scale_or_fewer_pages_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Other_Inflow() As String
            Get
                Return ResourceManager.GetString("printmod_Other_Inflow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Perf_Riser() As String
            Get
                Return ResourceManager.GetString("printmod_Perf_Riser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_PfRsr() As String
            Get
                Return ResourceManager.GetString("printmod_PfRsr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Pipe_diameter() As String
            Get
                Return ResourceManager.GetString("printmod_Pipe_diameter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Pond_Report___() As String
            Get
                Return ResourceManager.GetString("printmod_Pond_Report___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Print_Preview() As String
            Get
                Return ResourceManager.GetString("printmod_Print_Preview", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Print_Reports() As String
            Get
                Return ResourceManager.GetString("printmod_Print_Reports", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Summary_Report() As String
            Get
                Return ResourceManager.GetString("printmod_Summary_Report", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_There_was_a_problem_printing_to_your_Printer_() As String
            Get
                Return ResourceManager.GetString("printmod_There_was_a_problem_printing_to_your_Printer_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_Time____Outflow() As String
            Get
                Return ResourceManager.GetString("printmod_Time____Outflow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property printmod_TR_55_Tc_Worksheet() As String
            Get
                Return ResourceManager.GetString("printmod_TR_55_Tc_Worksheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2__hrs__________in_() As String
            Get
                Return ResourceManager.GetString("Printmod2__hrs__________in_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2__hrs__________mm_() As String
            Get
                Return ResourceManager.GetString("Printmod2__hrs__________mm_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2__min__________in_() As String
            Get
                Return ResourceManager.GetString("Printmod2__min__________in_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2__min__________mm_() As String
            Get
                Return ResourceManager.GetString("Printmod2__min__________mm_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2__N_A_() As String
            Get
                Return ResourceManager.GetString("Printmod2__N_A_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2__Yrs_() As String
            Get
                Return ResourceManager.GetString("Printmod2__Yrs_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_1_yr() As String
            Get
                Return ResourceManager.GetString("Printmod2_1_yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_10_yr() As String
            Get
                Return ResourceManager.GetString("Printmod2_10_yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_100_yr() As String
            Get
                Return ResourceManager.GetString("Printmod2_100_yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_2_yr() As String
            Get
                Return ResourceManager.GetString("Printmod2_2_yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_25_yr() As String
            Get
                Return ResourceManager.GetString("Printmod2_25_yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_3_yr() As String
            Get
                Return ResourceManager.GetString("Printmod2_3_yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_5_min() As String
            Get
                Return ResourceManager.GetString("Printmod2_5_min", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_5_yr() As String
            Get
                Return ResourceManager.GetString("Printmod2_5_yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_50_yr() As String
            Get
                Return ResourceManager.GetString("Printmod2_50_yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Ciplti() As String
            Get
                Return ResourceManager.GetString("Printmod2_Ciplti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Contents_continued___() As String
            Get
                Return ResourceManager.GetString("Printmod2_Contents_continued___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_degV() As String
            Get
                Return ResourceManager.GetString("Printmod2_degV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_elevation() As String
            Get
                Return ResourceManager.GetString("Printmod2_elevation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_File_name__() As String
            Get
                Return ResourceManager.GetString("Printmod2_File_name__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Hydraflow_Rainfall_Report() As String
            Get
                Return ResourceManager.GetString("Printmod2_Hydraflow_Rainfall_Report", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Hydraflow_Table_of_Contents() As String
            Get
                Return ResourceManager.GetString("Printmod2_Hydraflow_Table_of_Contents", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Hydrograph_Summary_Report() As String
            Get
                Return ResourceManager.GetString("Printmod2_Hydrograph_Summary_Report", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_IDF_curve___0___is_not_suitable_for_storm_durations_beyond__1__hrs__Recompute_this_hydrograph__Note__This_limit_may_change_with_other_return_periods_() As String
            Get
                Return ResourceManager.GetString("Printmod2_IDF_curve___0___is_not_suitable_for_storm_durations_beyond__1__hrs__Recompute_this" &
                        "_hydrograph__Note__This_limit_may_change_with_other_return_periods_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Intensity___B____Tc___D__E() As String
            Get
                Return ResourceManager.GetString("Printmod2_Intensity___B____Tc___D__E", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Intensity_Duration_Frequency_Equation_Coefficients__FHA_() As String
            Get
                Return ResourceManager.GetString("Printmod2_Intensity_Duration_Frequency_Equation_Coefficients__FHA_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Intensity_Duration_Frequency_Equation_Coefficients__Polynomial_() As String
            Get
                Return ResourceManager.GetString("Printmod2_Intensity_Duration_Frequency_Equation_Coefficients__Polynomial_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Intensity_Values___0__hr_() As String
            Get
                Return ResourceManager.GetString("Printmod2_Intensity_Values___0__hr_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Legend() As String
            Get
                Return ResourceManager.GetString("Printmod2_Legend", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Origin() As String
            Get
                Return ResourceManager.GetString("Printmod2_Origin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Peak_Outflow_() As String
            Get
                Return ResourceManager.GetString("Printmod2_Peak_Outflow_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Precip__file_name__() As String
            Get
                Return ResourceManager.GetString("Printmod2_Precip__file_name__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Printing_Interruption() As String
            Get
                Return ResourceManager.GetString("Printmod2_Printing_Interruption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Proj__file__() As String
            Get
                Return ResourceManager.GetString("Printmod2_Proj__file__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Rainfall_Distribution_Table() As String
            Get
                Return ResourceManager.GetString("Printmod2_Rainfall_Distribution_Table", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Rainfall_Distribution_Table__Cumulative_() As String
            Get
                Return ResourceManager.GetString("Printmod2_Rainfall_Distribution_Table__Cumulative_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Rainfall_Precipitation_Table_() As String
            Get
                Return ResourceManager.GetString("Printmod2_Rainfall_Precipitation_Table_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Rect() As String
            Get
                Return ResourceManager.GetString("Printmod2_Rect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Return_Period___0__Year() As String
            Get
                Return ResourceManager.GetString("Printmod2_Return_Period___0__Year", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_SCS_24_hour() As String
            Get
                Return ResourceManager.GetString("Printmod2_SCS_24_hour", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Storm() As String
            Get
                Return ResourceManager.GetString("Printmod2_Storm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Storm_Frequency() As String
            Get
                Return ResourceManager.GetString("Printmod2_Storm_Frequency", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_strge_used() As String
            Get
                Return ResourceManager.GetString("Printmod2_strge_used", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Tc___time_in_minutes__Values_may_exceed_60_() As String
            Get
                Return ResourceManager.GetString("Printmod2_Tc___time_in_minutes__Values_may_exceed_60_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Time____Precip_() As String
            Get
                Return ResourceManager.GetString("Printmod2_Time____Precip_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_Time_to() As String
            Get
                Return ResourceManager.GetString("Printmod2_Time_to", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_volume() As String
            Get
                Return ResourceManager.GetString("Printmod2_volume", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Printmod2_X___Ln_Tc___Tc___time_in_minutes__Values_may_exceed_60_() As String
            Get
                Return ResourceManager.GetString("Printmod2_X___Ln_Tc___Tc___time_in_minutes__Values_may_exceed_60_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3____Barrel_Len___() As String
            Get
                Return ResourceManager.GetString("PrintMod3____Barrel_Len___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3____Bottom_elev____() As String
            Get
                Return ResourceManager.GetString("PrintMod3____Bottom_elev____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3____Depth___() As String
            Get
                Return ResourceManager.GetString("PrintMod3____Depth___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3____Headers___() As String
            Get
                Return ResourceManager.GetString("PrintMod3____Headers___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3____Height___() As String
            Get
                Return ResourceManager.GetString("PrintMod3____Height___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3____No__Barrels___() As String
            Get
                Return ResourceManager.GetString("PrintMod3____No__Barrels___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3____Rise_x_Span____0__x__1___2_() As String
            Get
                Return ResourceManager.GetString("PrintMod3____Rise_x_Span____0__x__1___2_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3____Side_slope____0__1() As String
            Get
                Return ResourceManager.GetString("PrintMod3____Side_slope____0__1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3____Slope___() As String
            Get
                Return ResourceManager.GetString("PrintMod3____Slope___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3____Voids___() As String
            Get
                Return ResourceManager.GetString("PrintMod3____Voids___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3____Width___() As String
            Get
                Return ResourceManager.GetString("PrintMod3____Width___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3___by_Contour_() As String
            Get
                Return ResourceManager.GetString("PrintMod3___by_Contour_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3___by_Wet_area_() As String
            Get
                Return ResourceManager.GetString("PrintMod3___by_Wet_area_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3___Voids___() As String
            Get
                Return ResourceManager.GetString("PrintMod3___Voids___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3___Wet_pond_routing_start_elevation___() As String
            Get
                Return ResourceManager.GetString("PrintMod3___Wet_pond_routing_start_elevation___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3__A_() As String
            Get
                Return ResourceManager.GetString("PrintMod3__A_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3__B_() As String
            Get
                Return ResourceManager.GetString("PrintMod3__B_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3__Begining_Elevation___() As String
            Get
                Return ResourceManager.GetString("PrintMod3__Begining_Elevation___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3__C_() As String
            Get
                Return ResourceManager.GetString("PrintMod3__C_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3__D_() As String
            Get
                Return ResourceManager.GetString("PrintMod3__D_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3__PrfRsr_() As String
            Get
                Return ResourceManager.GetString("PrintMod3__PrfRsr_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3__Weir_risers_checked_for_orifice_conditions__ic__and_submergence__s__() As String
            Get
                Return ResourceManager.GetString("PrintMod3__Weir_risers_checked_for_orifice_conditions__ic__and_submergence__s__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Bottom_L_x_W____0__x__1___2_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Bottom_L_x_W____0__x__1___2_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Contour_area_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Contour_area_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Contours___() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Contours___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Crest_El__() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Crest_El__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Crest_Len_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Crest_Len_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Culv_Orf_D() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Culv_Orf_D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Culvert___Orifice_Structures() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Culvert___Orifice_Structures", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Elevation_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Elevation_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Encasement___() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Encasement___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Exfil__cm_hr_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Exfil__cm_hr_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Exfil__in_hr_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Exfil__in_hr_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Hyetograph_Report() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Hyetograph_Report", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Incr__Storage_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Incr__Storage_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Invert_El__() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Invert_El__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Invert_elev____() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Invert_elev____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Length_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Length_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Multi_Stage() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Multi_Stage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_N_Value() As String
            Get
                Return ResourceManager.GetString("PrintMod3_N_Value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_No__Barrels() As String
            Get
                Return ResourceManager.GetString("PrintMod3_No__Barrels", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Note__Culvert_Orifice_outflows_are_analyzed_under_inlet__ic__and_outlet__oc__control__() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Note__Culvert_Orifice_outflows_are_analyzed_under_inlet__ic__and_outlet__oc__contr" &
                        "ol__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Orifice_Coeff_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Orifice_Coeff_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Pond_Data() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Pond_Data", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Pond_Report() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Pond_Report", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Pond_storage_is_based_on_user_defined_values_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Pond_storage_is_based_on_user_defined_values_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_PrfRsr() As String
            Get
                Return ResourceManager.GetString("PrintMod3_PrfRsr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Rise_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Rise_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Slope____() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Slope____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Span_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Span_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Stage___() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Stage___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Stage___Storage___Discharge_Table() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Stage___Storage___Discharge_Table", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Stage___Storage_Table() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Stage___Storage_Table", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Total_storage_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Total_storage_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Trapezoid___() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Trapezoid___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_TW_Elev__() As String
            Get
                Return ResourceManager.GetString("PrintMod3_TW_Elev__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_UG_Chambers___() As String
            Get
                Return ResourceManager.GetString("PrintMod3_UG_Chambers___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_User_defined_contour_areas__Average_end_area_method_used_for_volume_calculation_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_User_defined_contour_areas__Average_end_area_method_used_for_volume_calculation_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_User_defined_contour_areas__Conic_method_used_for_volume_calculation_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_User_defined_contour_areas__Conic_method_used_for_volume_calculation_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Weir_Coeff_() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Weir_Coeff_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Weir_Structures() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Weir_Structures", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintMod3_Weir_Type() As String
            Get
                Return ResourceManager.GetString("PrintMod3_Weir_Type", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPlot_____Inflow() As String
            Get
                Return ResourceManager.GetString("PrintPlot_____Inflow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPlot_____Qin___Pond_outlet() As String
            Get
                Return ResourceManager.GetString("PrintPlot_____Qin___Pond_outlet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPlot_____Up_to_() As String
            Get
                Return ResourceManager.GetString("PrintPlot_____Up_to_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPlot___Mod__Rational_Est__Storage___() As String
            Get
                Return ResourceManager.GetString("PrintPlot___Mod__Rational_Est__Storage___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPlot___Total_storage_used___() As String
            Get
                Return ResourceManager.GetString("PrintPlot___Total_storage_used___", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPlot__Design_Storm() As String
            Get
                Return ResourceManager.GetString("PrintPlot__Design_Storm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPlot__minus_() As String
            Get
                Return ResourceManager.GetString("PrintPlot__minus_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPlot__Year() As String
            Get
                Return ResourceManager.GetString("PrintPlot__Year", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPlot__Yr() As String
            Get
                Return ResourceManager.GetString("PrintPlot__Yr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPlot_Arial() As String
            Get
                Return ResourceManager.GetString("PrintPlot_Arial", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPlot_Printing_error__Cannot_plot_() As String
            Get
                Return ResourceManager.GetString("PrintPlot_Printing_error__Cannot_plot_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PrintPreview_Page_() As String
            Get
                Return ResourceManager.GetString("PrintPreview_Page_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Average_velocity___0__s_() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Average_velocity___0__s_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Channel_Flow() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Channel_Flow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Channel_slope____() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Channel_slope____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_FAA_Formula_Tc_Worksheet() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_FAA_Formula_Tc_Worksheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Flow_length_() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Flow_length_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Land_slope____() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Land_slope____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Manning_s_n_value() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Manning_s_n_value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Runoff_coefficient__C_() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Runoff_coefficient__C_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Shallow_Concentrated_Flow() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Shallow_Concentrated_Flow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Sheet_Flow() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Sheet_Flow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Surface_description() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Surface_description", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Tc___1_8_1_1___C__x_Flow_length_0_5___Watercourse_slope_0_333() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Tc___1_8_1_1___C__x_Flow_length_0_5___Watercourse_slope_0_333", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Time_of_Conc___min_() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Time_of_Conc___min_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Total_Travel_Time__Tc_______________________________________________________________________________() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Total_Travel_Time__Tc_______________________________________________________________________________", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Totals() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Totals", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_TR55_Tc_Worksheet() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_TR55_Tc_Worksheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Travel_Time__min_() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Travel_Time__min_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Two_year_24_hr_precip__() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Two_year_24_hr_precip__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Velocity___0__s_() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Velocity___0__s_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Watercourse_slope____() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Watercourse_slope____", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_Wetted_perimeter_() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_Wetted_perimeter_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTTR5_X_sectional_flow_area_() As String
            Get
                Return ResourceManager.GetString("PRINTTR5_X_sectional_flow_area_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Bottom_width__ft______() As String
            Get
                Return ResourceManager.GetString("Reach_Bottom_width__ft______", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Bottom_Width_Unit_Label() As String
            Get
                Return ResourceManager.GetString("Reach_Bottom_Width_Unit_Label", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Channel_bottom_width_must_be_greater_equal_0_1_() As String
            Get
                Return ResourceManager.GetString("Reach_Channel_bottom_width_must_be_greater_equal_0_1_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Channel_depth_must_be_greaterthan_0_() As String
            Get
                Return ResourceManager.GetString("Reach_Channel_depth_must_be_greaterthan_0_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Inflow_hydrograph_number_must_be_less_than_outflow_hydrograph_number_0__() As String
            Get
                Return ResourceManager.GetString("Reach_Inflow_hydrograph_number_must_be_less_than_outflow_hydrograph_number_0__", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Invalid_coefficient_() As String
            Get
                Return ResourceManager.GetString("Reach_Invalid_coefficient_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Invalid_Length() As String
            Get
                Return ResourceManager.GetString("Reach_Invalid_Length", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Manning_s_n_must_be_greaterthan_0_and_lessthan_1_() As String
            Get
                Return ResourceManager.GetString("Reach_Manning_s_n_must_be_greaterthan_0_and_lessthan_1_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_MaxDepth_Unit_Label() As String
            Get
                Return ResourceManager.GetString("Reach_MaxDepth_Unit_Label", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Pipe_diameter__0______() As String
            Get
                Return ResourceManager.GetString("Reach_Pipe_diameter__0______", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Pipe_diameter_must_be_greater_equal_0_1_() As String
            Get
                Return ResourceManager.GetString("Reach_Pipe_diameter_must_be_greater_equal_0_1_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Pipe_slope_must_be_greaterthan_0_() As String
            Get
                Return ResourceManager.GetString("Reach_Pipe_slope_must_be_greaterthan_0_", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Reach_Reach_Length_Unit_Label() As String
            Get
                Return ResourceManager.GetString("Reach_Reach_Length_Unit_Label", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
