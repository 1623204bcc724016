' Picks the help tip for one input row of the current task and returns it already wrapped for
' display. GetTips branches first on the task code in Task ("1" to "5"), then on Row, and for many
' rows also on a type or method setting read from per-item arrays at index Sc. The resource texts
' cover culvert, channel, inlet, hydrograph and weir inputs in that order. Every chosen text
' passes through WrapText with the ProgressBar width, so Task, Sc and those arrays must be set
' before the call. Row 0, unknown rows and unknown tasks all give an empty string.
#Region " Imports "

Option Explicit On
Option Strict On

Imports Express.ExpressEnums



#End Region

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl
#Region " Help/Tips "

#Region "     Help"

    ''' <summary>
    ''' Returns the wrapped tip for Row under the current Task and the item at index Sc. Row is
    ''' declared ByRef, but no branch here assigns to it, so the caller's value is never changed.
    ''' Every path through the nested Select Case blocks assigns sTips, so the function always
    ''' returns an assigned string. It is either a WrapText result or String.Empty. Rows with no
    ''' tip, including row 0, return String.Empty rather than a placeholder.
    ''' </summary>
    Public Function GetTips(ByRef Row As Short) As String

        ' Holds the single result. Each branch below writes it exactly once, except the composite
        ' case under task "4", which rewraps it.
        Dim sTips As String

        ' The ProgressBar's current Width is reused as the wrap limit for every tip. Resizing that
        ' control changes where the returned text breaks. The same value is passed to every
        ' WrapText call below, so all tips share one width.
        Dim TextLen As Integer = ProgressBar.Width

        ' Task is compared as text, so only the exact strings "1" to "5" match. Any other value,
        ' including an empty string, falls to the final Case Else and yields an empty tip.
        Select Case Task
            ' Rows 1 to 18 of task "1" each map to one resource text. Only row 7 depends on the
            ' item's shape setting.
            Case "1"
                Select Case Row
                    ' Row 0 has no tip in every task group, so the first row of each task always
                    ' shows nothing.
                    Case 0
                        'Case of the Data Type
                        sTips = String.Empty
                    Case 1  'US_DN_ELEV
                        sTips = WrapText(My.Resources.MainMenu_Enter_the_downstream_invert_elevation_, TextLen)
                    Case 2  'LENGTH
                        sTips = WrapText(My.Resources.MainMenu_Enter_the_culvert_length_, TextLen)
                    Case 3  'INV_SL
                        sTips = WrapText(My.Resources.MainMenu_Optional__Enter_the_invert_slope_in_percent__Hydraflow_will_automatically_compute_Inv_Elev_Up__Enter_zero_to_design_, TextLen)
                    Case 4  'INV_UP_ELEV
                        sTips = WrapText(My.Resources.MainMenu_Optional__Enter_the_upstream_invert_elevation__Hydraflow_will_automatically_compute_Slope_if_omitted__Enter_zero_to_design_, TextLen)
                    Case 5  'RISE
                        sTips = WrapText(My.Resources.MainMenu_Optional__Enter_the_pipe_barrel_height_or_Rise_in_inches__Enter_zero_to_design_circular_section_, TextLen)
                    Case 6  'SHAPE
                        sTips = WrapText(My.Resources.MainMenu_Select_the_barrel_shape__Design_options_available_for_Circular_only_, TextLen)
                    Case 7  'SPAN
                        ' The span tip depends on LType(Sc). For example, a Circular item gets the
                        ' optional text that allows zero for design, and an Arch item gets the
                        ' text that ties span to twice the rise. Every other shape gets the plain
                        ' span prompt.
                        Select Case LType(Sc)
                            Case EnumLType.ExpressApp_Circular
                                sTips = WrapText(My.Resources.MainMenu_Optional__Enter_the_pipe_barrel_width_or_Span_in_inches__Enter_zero_to_design_circular_section_, TextLen)
                            Case EnumLType.ExpressApp_Arch
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_Span_or_width_of_the_barrel__Must_be_equal_to_2_x_Rise_for_arch_pipes_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_pipe_barrel_width_or_Span_in_inches_, TextLen)
                        End Select
                    Case 8  'NUM
                        sTips = WrapText(My.Resources.MainMenu_Select_the_number_of_pipes_or_barrels__Four_max_, TextLen)
                    Case 9  'N_VALU
                        sTips = WrapText(My.Resources.MainMenu_Enter_Manning_s_roughness_coefficient__n_, TextLen)
                    Case 10  'CULVERT
                        sTips = WrapText(My.Resources.MainMenu_Select_the_culvent_type_for_the_upstream_end_, TextLen)
                    Case 11  'EDGE
                        sTips = WrapText(My.Resources.MainMenu_Select_the_edge_type_for_the_upstream_end_, TextLen)
                    Case 12  'TOP_ELEV 
                        sTips = WrapText(My.Resources.MainMenu_Enter_the_elevation_for_the_top_of_the_embankment__Must_be_above_pipe_crown_, TextLen)
                    Case 13  'TOP_WIDTH
                        sTips = WrapText(My.Resources.MainMenu_Enter_the_width_of_the_top_of_embankment__Must_be_less_than_culvert_length_, TextLen)
                    Case 14  'CREST_LENGTH
                        sTips = WrapText(My.Resources.MainMenu_Enter_the_length_of_the_embankment_crest__Used_as_the_weir_crest_length_for_overtopping_flow_, TextLen)
                    Case 15  'Q_MIN
                        sTips = WrapText(My.Resources.MainMenu_Enter_the_smallest_Q_to_be_used_for_the_rating_calculations_, TextLen)
                    Case 16  'Q_MAX
                        sTips = WrapText(My.Resources.MainMenu_Enter_the_largest_Q_to_be_used_for_the_rating_calculations__Set_to_Q_Min_to_analyze_a_single_flow_rate_, TextLen)
                    Case 17  'Q_INCR
                        sTips = WrapText(My.Resources.MainMenu_Enter_the_incremental_Q_to_be_used_for_the_rating_calculations__Default___1_0_, TextLen)
                    ' Row 18 is the last row of this group with a tip. Row 19 and beyond fall to
                    ' Case Else and get an empty string.
                    Case 18 'ROW_HG
                        sTips = WrapText(My.Resources.MainMenu_Select_a_starting_HG__Tailwater__elevation_or_enter_a_known_elevation_, TextLen)
                    Case Else
                        sTips = String.Empty
                End Select


            ' Under task "2", rows 2, 3 and 4 reuse the same row position for different inputs
            ' depending on ChType(Sc). For example, row 2 asks for a bottom width on rectangular
            ' or trapezoidal sections, but for a cross slope Sx on gutters.
            Case "2"
                Select Case Row
                    Case 0
                        'Case of the Data Type
                        sTips = String.Empty
                    Case 1   '_CH_TYPE  Field Type = Configuration
                        sTips = WrapText(My.Resources.MainMenu_Choose_Channel_section_type_, TextLen)
                    Case 2  '_BOTTOM_W_0  Field Type = Geometric A
                        ' Triangular, Circular and User_defined sections share the "not required"
                        ' text for row 2. Any ChType value not listed here gets an empty tip
                        ' instead.
                        Select Case ChType(Sc)
                            Case EnumChType.ExpressApp_Rectangular, EnumChType.ExpressApp_Trapezoidal
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_bottom_width_of_the_channel_, TextLen)
                            Case EnumChType.ExpressApp_Gutter
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_roadway_cross_slope__Sx_in_ft_ft_, TextLen)
                            Case EnumChType.ExpressApp_Triangular, EnumChType.ExpressApp_Circular, EnumChType.ExpressApp_User_defined
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_this_section_type_, TextLen)
                            Case Else
                                sTips = String.Empty
                        End Select

                    Case 3  'Z1_left_0  Field Type = Geometric A
                        ' For row 3, Triangular and Trapezoidal sections ask for side slopes, and
                        ' Gutter asks for Sw. Rectangular, Circular and User_defined get the "not
                        ' required" text.
                        Select Case ChType(Sc)
                            Case EnumChType.ExpressApp_Triangular, EnumChType.ExpressApp_Trapezoidal
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_left_and_right_side_slopes__z_1__for_the_channel__Separate_values_with_a_semicolon__For_example__2_3_, TextLen)
                            Case EnumChType.ExpressApp_Rectangular, EnumChType.ExpressApp_Circular, EnumChType.ExpressApp_User_defined
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_this_section_type_, TextLen)
                            Case EnumChType.ExpressApp_Gutter
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_gutter_cross_slope__Sw__in_ft_ft_, TextLen)
                            Case Else
                                sTips = String.Empty
                        End Select

                    Case 4  'Depth  Field Type = Geometric A
                        ' Row 4 has four meanings: total depth for the three prismatic shapes,
                        ' gutter width for Gutter, diameter for Circular, and a pointer to the
                        ' ellipsis dialog for User_defined.
                        Select Case ChType(Sc)
                            Case EnumChType.ExpressApp_Rectangular, EnumChType.ExpressApp_Triangular, EnumChType.ExpressApp_Trapezoidal
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_total_depth_to_be_analyzed_for_the_channel_, TextLen)
                            Case EnumChType.ExpressApp_Gutter
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_width_of_the_gutter_section_pertaining_to_slope__Sx_, TextLen)
                            Case EnumChType.ExpressApp_Circular
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_diameter_of_the_circular_section_in_feet_, TextLen)
                            Case EnumChType.ExpressApp_User_defined
                                sTips = WrapText(My.Resources.MainMenu_Click_the_ellipsis_________to_enter_Sta__Elev__n_value_data_for_this_channel_, TextLen)
                            Case Else
                                sTips = String.Empty
                        End Select

                    Case 5  'Inv_Elev  Field Type = Profile
                        sTips = WrapText(My.Resources.MainMenu_Enter_the_invert_elevation__Will_be_extracted_from_User_defined_section_types_, TextLen)

                    Case 6  'Slope_val  Field Type = Profile
                        sTips = WrapText(My.Resources.ExpressApp_Enter_the_slope_of_the_channel_in_percent_______Must_be_greater_than_zero_, TextLen)

                    Case 7  '_N_Data2 Dropdown Field Type = Hydraulics
                        ' User_defined sections take their n values from the station data dialog,
                        ' so they get the ellipsis pointer. Every other section type, including
                        ' unlisted ones, gets the Manning's n prompt.
                        Select Case ChType(Sc)
                            Case EnumChType.ExpressApp_User_defined
                                sTips = WrapText(My.Resources.MainMenu_Click_the_ellipsis_________to_enter_Sta__Elev__n_value_data_for_this_channel_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Enter_Manning_s_roughness_coefficient__n__for_the_channel_, TextLen)
                        End Select

                    Case 8  '_METHOD_0  Field Type = Hydraulics
                        sTips = WrapText(My.Resources.MainMenu_Select_the_calculation_method__Q_vs_Depth_will_produce_a_rating_curve_, TextLen)

                    Case 9  'Case Q_vs_Depth
                        'Data Type  Field Type - '_METHOD_0 = Q_vs_Depth
                        Select Case ChMethod(Sc)
                            Case EnumChMethod.ExpressApp_Q_vs_Depth
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_number_of_increments_or_points_to_be_created_for_the_rating_table__Default___10__Cannot_exceed_50_, TextLen)
                            Case EnumChMethod.ExpressApp_Known_Q
                                sTips = WrapText(My.Resources.MainMenu_Enter_a_known_flow_rate_in_cfs_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Enter_a_known_depth_in_feet_, TextLen)
                        End Select
                    Case Else
                        sTips = String.Empty
                End Select

            ' Under task "3", most rows test InlType(Sc), and some also test INLSAG(Sc). The same
            ' row can therefore show a prompt, a "not required for this inlet type" note, or a
            ' "not required for sag/on grade" note.
            Case "3"
                Select Case Row
                    Case 0
                        'Case of the Data Type
                        sTips = String.Empty
                    Case 1   '_INL_TYPE  Field Type = Configuration
                        sTips = WrapText(My.Resources.MainMenu_Choose_Inlet_type_, TextLen)
                    Case 2  '_LOCATION  Field Type = Geometric A
                        sTips = WrapText(My.Resources.MainMenu_Select_inlet_location__Sag_or_On_grade__Sag_only_for_Drop_Curb_inlets_, TextLen)
                    Case 3  '_CL  Field Type = Geometric A
                        ' Curb-opening length applies only to Drop_Curb, Curb and Combination
                        ' inlets. All other inlet types get the "not required" text.
                        Select Case InlType(Sc)
                            Case EnumInlType.ExpressApp_Drop_Curb, EnumInlType.ExpressApp_Curb, EnumInlType.ExpressApp_Combination
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_total_length__L__of_the_curb_opening__Enter_zero_for_design_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_this_inlet_type_, TextLen)
                        End Select
                    Case 4  '_HT  Field Type = Geometric A
                        Select Case InlType(Sc)
                            Case EnumInlType.ExpressApp_Drop_Curb, EnumInlType.ExpressApp_Curb, EnumInlType.ExpressApp_Combination
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_vertical_throat_height_of_the_curb_opening_in_inches__Measured_from_projection_of_slope__Sx_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_this_inlet_type_, TextLen)
                        End Select
                    Case 5  '_AREA  Field Type = Geometric A
                        ' For the grate area, types with no grate (Drop_Curb, Curb, Slotted) are
                        ' ruled out first. Only the remaining types reach the sag check.
                        Select Case InlType(Sc)
                            Case EnumInlType.ExpressApp_Drop_Curb, EnumInlType.ExpressApp_Curb, EnumInlType.ExpressApp_Slotted
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_this_inlet_type_, TextLen)
                            Case Else
                                ' The grate area is asked for only at a sag. For example, a Grate
                                ' inlet on grade ends here with the "not required for inlets on
                                ' grade" text.
                                If INLSAG(Sc) = EnumINLSAG.ExpressApp_Sag Then
                                    sTips = WrapText(My.Resources.MainMenu_Enter_the_clear_opening_area_for_the_grate_in_sqft__Enter_zero_for_design_, TextLen)
                                Else
                                    sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_inlets_on_grade_, TextLen)
                                End If

                        End Select
                    Case 6  '_WIDTH  Field Type = Geometric A
                        Select Case InlType(Sc)
                            Case EnumInlType.ExpressApp_Drop_Curb, EnumInlType.ExpressApp_Curb
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_this_inlet_type_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_width__W__of_the_grate_in_ft_, TextLen)
                        End Select
                    Case 7  'GRATE WIDTH AND SLOT LENGTH  '_Length  Field Type = Geometric A
                        ' Row 7 holds two inputs: a Slotted inlet gets the slot length prompt, and
                        ' grate types get the grate length prompt. Both allow zero for design.
                        Select Case InlType(Sc)
                            Case EnumInlType.ExpressApp_Drop_Curb, EnumInlType.ExpressApp_Curb
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_this_inlet_type_, TextLen)
                            Case EnumInlType.ExpressApp_Slotted
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_length_of_the_slot_in_ft__Enter_zero_for_design_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_length_of_the_grate_in_ft__Enter_zero_for_design_, TextLen)
                        End Select
                    Case 8  '_Depr_2  Field Type = Geometric A
                        ' Local depression applies only to Curb, Grate and Combination inlets. The
                        ' other types, including Drop_Curb and Slotted, get the "not required"
                        ' text.
                        Select Case InlType(Sc)
                            Case EnumInlType.ExpressApp_Curb, EnumInlType.ExpressApp_Grate, EnumInlType.ExpressApp_Combination
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_local_depression_at_the_inlet_face_in_inches__Measured_down_from_projection_of_Sw_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_this_inlet_type_, TextLen)
                        End Select
                    Case 9  'CROSS SLOPE _SL_CRS_2  Field Type = Geometric A
                        Select Case InlType(Sc)
                            Case EnumInlType.ExpressApp_Curb, EnumInlType.ExpressApp_Grate, EnumInlType.ExpressApp_Combination
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_cross_slope_of_the_gutter__Sw__in_ft_ft_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_this_inlet_type_, TextLen)
                        End Select
                    Case 10  'CROSS SLOPE _SL_CRS_1  Field Type = Geometric A
                        ' Unlike the other rows of this group, the Case Else here still gives a
                        ' prompt. Types other than Curb, Grate and Combination are asked for the
                        ' perpendicular cross slope Sx rather than being told the row is not
                        ' required.
                        Select Case InlType(Sc)
                            Case EnumInlType.ExpressApp_Curb, EnumInlType.ExpressApp_Grate, EnumInlType.ExpressApp_Combination
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_cross_slope_of_the_roadway__Sx__in_ft_ft_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_perpendicular_cross_slope__Sx__in_ft_ft_, TextLen)
                        End Select
                    Case 11  '_DepInches_2  Field Type = Geometric A
                        ' This row shows a derived value that cannot be edited. The tip explains
                        ' what it depends on rather than asking for input.
                        Select Case InlType(Sc)
                            Case EnumInlType.ExpressApp_Curb, EnumInlType.ExpressApp_Grate, EnumInlType.ExpressApp_Combination
                                sTips = WrapText(My.Resources.MainMenu_The_gutter_depression_is_in_inches__It_depends_on_Sx__Sw_and_gutter_width__It_cannot_be_edited_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_this_inlet_type_, TextLen)
                        End Select
                    Case 12 '_T_CW  Field Type = Geometric A
                        ' Drop_Grate gets a bottom-width prompt that is bounded by the grate
                        ' width. Curb, Grate and Combination get the plain gutter-width prompt.
                        Select Case InlType(Sc)
                            Case EnumInlType.ExpressApp_Curb, EnumInlType.ExpressApp_Grate, EnumInlType.ExpressApp_Combination
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_width_of_the_gutter_section_, TextLen)
                            Case EnumInlType.ExpressApp_Drop_Grate
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_bottom_width_of_the_gutter_section__Must_be____Grate_Width_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_this_inlet_type_, TextLen)
                        End Select
                    Case 13  'LONGITUDINAL GUTTER SLOPE _SL_LONG  Field Type = Geometric A
                        ' The sag test comes before the type test. So a Drop_Curb inlet at a sag
                        ' shows the sag message, and only an on-grade Drop_Curb shows the
                        ' inlet-type message.
                        If INLSAG(Sc) = EnumINLSAG.ExpressApp_Sag Then
                            sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_inlets_on_sag_, TextLen)
                        Else
                            If InlType(Sc) = EnumInlType.ExpressApp_Drop_Curb Then
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_this_inlet_type_, TextLen)
                            Else
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_longitudinal_gutter_slope_in_percent______, TextLen)
                            End If
                        End If

                    Case 14 '_n_INL  Field Type = Geometric A
                        ' Gutter roughness is asked for only on grade. Any INLSAG value other than
                        ' Sag reaches the Manning's n prompt, whatever the inlet type.
                        If INLSAG(Sc) = EnumINLSAG.ExpressApp_Sag Then
                            sTips = WrapText(My.Resources.MainMenu_Item_not_required_for_inlets_on_sag_, TextLen)
                        Else
                            sTips = WrapText(My.Resources.MainMenu_Enter_Manning_s_roughness_coefficient__n__for_the_gutter_, TextLen)
                        End If

                    Case 15 '_METHOD_0 Field Type = Hydraulic
                        sTips = WrapText(My.Resources.MainMenu_Select_the_calculation_method__Q_vs_Depth_will_produce_a_rating_curve_at_0_25_cfs_increments_, TextLen)

                    Case 16
                        ' Unlike tasks "2" and "5", the Case Else here is empty. An inlet method
                        ' other than Q_vs_Depth or Known_Q gets no tip for row 16.
                        Select Case InlMethod(Sc)
                            Case EnumInlMethod.ExpressApp_Q_vs_Depth
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_maximum_depth_in_inches_to_be_used_for_the_rating_table__Default___6_, TextLen)
                            Case EnumInlMethod.ExpressApp_Known_Q
                                sTips = WrapText(My.Resources.MainMenu_Enter_a_known_flow_rate_in_cfs_, TextLen)
                            Case Else
                                sTips = String.Empty
                        End Select

                    Case Else
                        sTips = String.Empty
                End Select

            ' Under task "4", most rows depend on HydType(Sc). Row 5 depends on TcMethod(Sc), and
            ' row 7 on DIST(Sc) as well.
            Case "4"
                Select Case Row
                    Case 0
                        'Case of the Data Type
                        sTips = String.Empty
                    Case 1 '_TYPE  Field Type = Configuration
                        sTips = WrapText(My.Resources.MainMenu_Choose_Hydrograph_method_, TextLen)
                    Case 2  '_AREA  Field Type = Configuration
                        sTips = WrapText(My.Resources.MainMenu_Enter_the_drainage_area_in_acres__Enter_zero_for_composite_C_CN_Area_, TextLen)
                    Case 3  '_C_CN  Field Type = Configuration
                        ' The coefficient prompt is chosen first: CN for SCS, and C for either
                        ' rational type. An unlisted hydrograph type leaves sTips empty before the
                        ' composite check below.
                        Select Case HydType(Sc)
                            Case EnumHydType.ExpressApp_SCS
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_curve_number__CN_, TextLen)
                            Case EnumHydType.ExpressApp_Rational, EnumHydType.ExpressApp_Mod_Rational
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_runoff_coefficient__C_, TextLen)
                            Case Else
                                sTips = String.Empty
                        End Select
                        ' Both Or and And evaluate all their operands here, so AR(Sc), CompA(Sc,
                        ' 1) and CompCN(Sc, 1) are all read on every call. For example, with
                        ' AR(Sc).EngValue = 0 the suffix is added whatever the composite values
                        ' are. With a nonzero area it is added only when the first composite area
                        ' and CN are both above zero.
                        If AR(Sc).EngValue = 0 Or (CompA(Sc, 1).EngValue > 0 And CompCN(Sc, 1) > 0) Then
                            ' The already wrapped prompt is joined with the ellipsis suffix and
                            ' the whole string is passed through WrapText again. If the type
                            ' branch above left sTips empty, only the suffix is wrapped.
                            sTips = WrapText(sTips & My.Resources.MainMenu__Click_the_ellipsis_________to_open_Composite_data_screen_, TextLen)
                        End If

                    Case 4  '_METHOD_0 Field Type = Configuration
                        sTips = WrapText(My.Resources.MainMenu_Select_the_Tc_calculation_method_, TextLen)
                    Case 5  '_TC  Field Type = Configuration
                        ' Only the User Tc method accepts a typed value. Every other TcMethod
                        ' value sends the user to the Tc data screen.
                        If TcMethod(Sc) = EnumTcMethod.MainMenu_User Then
                            sTips = WrapText(My.Resources.MainMenu_Enter_the_time_of_concentration_in_whole_minutes_, TextLen)
                        Else
                            sTips = WrapText(My.Resources.MainMenu_Click_the_ellipsis_________to_open_Tc_data_screen_, TextLen)
                        End If
                    Case 6  '_DIST Field Type = Configuration
                        ' A storm distribution is chosen only for SCS. Rational and Mod_Rational
                        ' are told the row is not needed because they use IDF curves.
                        Select Case HydType(Sc)
                            Case EnumHydType.ExpressApp_SCS
                                sTips = WrapText(My.Resources.MainMenu_Select_the_storm_distribution__Synthetic_uses_IDF_curves_, TextLen)
                            Case EnumHydType.ExpressApp_Rational, EnumHydType.ExpressApp_Mod_Rational
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required__Uses_IDF_curves_, TextLen)
                            Case Else
                                sTips = String.Empty
                        End Select

                    Case 7  '_DURAT  Field Type = Configuration
                        Select Case HydType(Sc)
                            Case EnumHydType.ExpressApp_SCS
                                ' For SCS, the duration tip follows the distribution. Synthetic
                                ' storms ask for a duration, and the fixed distributions only
                                ' state theirs.
                                Select Case DIST(Sc)
                                    Case EnumDIST.ExpressApp_Synthetic
                                        sTips = WrapText(My.Resources.MainMenu_Enter_the_total_storm_duration_in_hours_, TextLen)
                                    Case EnumDIST.ExpressApp_SCS_6_Hr
                                        ' The text returned by EnumFuncs.EnumToString for the
                                        ' current distribution is placed in front of the fixed
                                        ' 6-hour sentence, so the tip names the chosen
                                        ' distribution.
                                        sTips = WrapText(EnumFuncs.EnumToString(GetType(EnumDIST), DIST(Sc), True) & My.Resources.MainMenu__storm_duration_is_6_hours_, TextLen)
                                    Case EnumDIST.ExpressApp_Type_I, EnumDIST.ExpressApp_Type_IA, EnumDIST.ExpressApp_Type_II, _
                                    EnumDIST.ExpressApp_Type_III
                                        ' The four Type distributions share one branch and one
                                        ' 24-hour sentence, each prefixed with its own name from
                                        ' EnumFuncs.EnumToString.
                                        sTips = WrapText(EnumFuncs.EnumToString(GetType(EnumDIST), DIST(Sc), True) & My.Resources.MainMenu__storm_duration_is_24_hours_, TextLen)
                                    Case Else
                                        sTips = String.Empty
                                End Select
                            Case EnumHydType.ExpressApp_Rational, EnumHydType.ExpressApp_Mod_Rational
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_, TextLen)
                            Case Else
                                sTips = String.Empty
                        End Select
                    Case 8  '_SF  Field Type = Configuration
                        ' Row 8 holds a different factor for each hydrograph type: shape factor
                        ' for SCS, receding limb factor for Rational, and storm duration factor
                        ' for Mod_Rational.
                        Select Case HydType(Sc)
                            Case EnumHydType.ExpressApp_SCS
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_Shape_Factor__Default_is_484_, TextLen)
                            Case EnumHydType.ExpressApp_Rational
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_Receding_Limb_Factor__RLF__Default_is_1_0_, TextLen)
                            Case EnumHydType.ExpressApp_Mod_Rational
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_Storm_Duration_Factor__Default_is_1_0___Will_design_for_maximum_storage_if_set_to_zero__Must_specify_Target_Q__0__, TextLen)
                            Case Else
                                sTips = String.Empty
                        End Select

                    Case 9  '_RETURN  Field Type = Configuration
                        sTips = WrapText(My.Resources.MainMenu_Select_the_return_period_in_years_, TextLen)

                    Case 10  '_QO  Field Type = Configuration
                        sTips = WrapText(My.Resources.MainMenu_Optional__Enter_a_target_outflow_to_determine_required_storage__Must_be___Peak_Q_of_inflow_hydrograph_, TextLen)

                    Case Else
                        sTips = String.Empty
                End Select

            ' Under task "5", rows 2 to 6 depend on WeirType(Sc). Rows 8 and 9 mirror the method
            ' rows of task "2".
            Case "5"
                Select Case Row
                    Case 0
                        'Case of the Data Type
                        sTips = String.Empty
                    Case 1  '_WEIR_TYPE  
                        sTips = WrapText(My.Resources.MainMenu_Choose_Weir_type_, TextLen)
                    Case 2  '_CREST_SHAPE  
                        ' Rectangular, Compound and V_Notch weirs offer a crest choice. Circular,
                        ' Trapezoidal and Proportional are limited to sharp crests. Any other weir
                        ' type gets no tip.
                        Select Case WeirType(Sc)
                            Case EnumWeirType.ExpressApp_Rectangular, EnumWeirType.ExpressApp_Compound, EnumWeirType.ExpressApp_V_Notch
                                sTips = WrapText(My.Resources.MainMenu_Select_the_type_of_crest_, TextLen)
                            Case EnumWeirType.ExpressApp_Circular, EnumWeirType.ExpressApp_Trapezoidal, EnumWeirType.ExpressApp_Proportional
                                sTips = WrapText(My.Resources.MainMenu_Sharp_crested_only_, TextLen)
                            Case Else
                                sTips = String.Empty
                        End Select
                    Case 3  'Span or bottom length  '_SPAN  Field Type = Geometric A
                        ' Row 3 is a length for most weir types, a diameter for Circular, and an
                        ' angle in degrees for V_Notch.
                        Select Case WeirType(Sc)
                            Case EnumWeirType.ExpressApp_Rectangular, EnumWeirType.ExpressApp_Compound, EnumWeirType.ExpressApp_Trapezoidal, EnumWeirType.ExpressApp_Proportional
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_total_bottom_length_of_the_weir_in_feet_, TextLen)
                            Case EnumWeirType.ExpressApp_Circular
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_diameter_in_feet_, TextLen)
                            Case EnumWeirType.ExpressApp_V_Notch
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_weir_angle_in_degrees__Cannot_exceed_120_, TextLen)
                            Case Else
                                sTips = String.Empty
                        End Select
                    Case 4  'DEPTH  Field Type = Geometric A
                        ' Only a Circular weir gets the depth limit tied to its diameter. All
                        ' other weir types share the plain depth prompt.
                        If WeirType(Sc) = EnumWeirType.ExpressApp_Circular Then
                            sTips = WrapText(My.Resources.MainMenu_Enter_the_total_depth_in_feet__Cannot_exceed_1_2_Diameter_, TextLen)
                        Else
                            sTips = WrapText(My.Resources.MainMenu_Enter_the_total_depth_in_feet_, TextLen)
                        End If
                    Case 5  ': Upper/lower bottom length or slope'_LOWERSHAPE  Field Type = Geometric A
                        ' Row 5 has a different input for each of Compound, Trapezoidal and
                        ' Proportional weirs. The three simple types are told it is not required.
                        Select Case WeirType(Sc)
                            Case EnumWeirType.ExpressApp_Rectangular, EnumWeirType.ExpressApp_Circular, EnumWeirType.ExpressApp_V_Notch
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_, TextLen)
                            Case EnumWeirType.ExpressApp_Compound
                                sTips = WrapText(My.Resources.ExpressApp_Enter_the_lower_bottom_length__x__in_feet__Must_be___Bottom_Length_, TextLen)
                            Case EnumWeirType.ExpressApp_Trapezoidal
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_weir_side_slope__z_1__Cannot_exceed_4_1__Cipoletti__, TextLen)
                            Case EnumWeirType.ExpressApp_Proportional
                                sTips = WrapText(My.Resources.ExpressApp_Enter_depth__a__in_feet__Q_is_linearly_proportional_to_y_when_y___1_2a_, TextLen)
                            Case Else
                                sTips = String.Empty
                        End Select
                    Case 6  'Depth of lower shape '_k2_Depth  Field Type = Geometric A
                        ' The lower depth applies only to Compound weirs. Every other weir type,
                        ' including any unlisted one, gets the "not required" text.
                        Select Case WeirType(Sc)
                            Case EnumWeirType.ExpressApp_Compound
                                sTips = WrapText(My.Resources.ExpressApp_Enter_the_lower_depth__a__in_feet__Must_be___Total_Depth_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Item_not_required_, TextLen)
                        End Select
                    Case 7  '_WEIR_COEFF  Field Type = Hydraulics
                        sTips = WrapText(My.Resources.MainMenu_Enter_weir_coefficient__Cw__Default_is_automatically_provided_for_the_weir_type_selected__Can_be_overwritten__Zero_to_reset_, TextLen)
                    Case 8  '_METHOD_0  Field Type = Configuration
                        sTips = WrapText(My.Resources.MainMenu_Select_the_calculation_method__Q_vs_Depth_will_produce_a_rating_curve_, TextLen)
                    Case 9
                        ' As in task "2", the depth prompt sits in Case Else. Any weir method
                        ' other than Q_vs_Depth or Known_Q is asked for a known depth.
                        Select Case WeirMethod(Sc)
                            Case EnumWeirMethod.ExpressApp_Q_vs_Depth
                                sTips = WrapText(My.Resources.MainMenu_Enter_the_number_of_increments_or_points_to_be_created_for_the_rating_table__Default___10__Cannot_exceed_50_, TextLen)
                            Case EnumWeirMethod.ExpressApp_Known_Q
                                sTips = WrapText(My.Resources.MainMenu_Enter_a_known_flow_rate_in_cfs_, TextLen)
                            Case Else
                                sTips = WrapText(My.Resources.MainMenu_Enter_a_known_depth_in_feet_, TextLen)
                        End Select
                    Case Else
                        sTips = String.Empty
                End Select

            ' Any task code outside "1" to "5" returns an empty tip without reading Row or any
            ' per-item array.
            Case Else
                sTips = String.Empty
        End Select

        ' Returns whichever single text the branches produced. It is String.Empty when no branch
        ' matched.
        Return (sTips)

    End Function

#End Region
#End Region

End Class
