''' <summary>
''' Declares the option sets for the culvert, channel, inlet, hydrology and weir choices as
''' enumerations inside a Friend module, so code in this assembly can use them without the module
''' name. Each enum starts with a NONE member at 0, which is the value an unassigned variable of
''' that type holds. Later members count up by one in declaration order unless given an explicit
''' value, so inserting or reordering members renumbers every member after them, and any code or
''' data holding these as integers would then read a different member.
''' </summary>
Friend Module ExpressEnums

    ''' <summary>
    ''' Runs NONE 0, Q_vs_Depth 1, Known_Q 2, Known_Depth 3, the same names and numbers as
    ''' EnumWeirMethod, and EnumInlMethod matches its first three. They are still distinct types, so
    ''' moving a value between them needs an explicit conversion.
    ''' </summary>
    Enum EnumChMethod
        [NONE]
        ExpressApp_Q_vs_Depth
        ExpressApp_Known_Q
        ExpressApp_Known_Depth
    End Enum

    Enum EnumChType
        [NONE]
        ExpressApp_Rectangular
        ExpressApp_Triangular
        ExpressApp_Trapezoidal
        ExpressApp_Circular
        ExpressApp_Gutter
        ExpressApp_User_defined
    End Enum

    ''' <summary>
    ''' The members from NONE down to the last elliptical entrance run 0 to 48 with no gaps, so the
    ''' last elliptical entrance is 48.
    ''' </summary>
    Enum EnumCulvertEntrance
        [NONE]
        ExpressApp_Circular_CC_SquareEdgeWithHeadwall
        ExpressApp_Circular_CC_GrooveEndWithHeadwall
        ExpressApp_Circular_CC_GrooveEndProjecting
        ExpressApp_Circular_CCMP_Headwall
        ExpressApp_Circular_CCMP_MiteredToSlope
        ExpressApp_Circular_CCMP_Projecting
        ExpressApp_Circular_CPBRE_45Bevels
        ExpressApp_Circular_CPBRE_337Bevels
        ExpressApp_Circular_CC_SmoothTaperedInletThroat
        ExpressApp_Circular_CC_RoughTaperedInletThroat
        ExpressApp_Circular_EIF_TaperedInletBeveledEdges
        ExpressApp_Circular_EIF_TaperedInletSquareEdges
        ExpressApp_Circular_EIF_TaperedInletThinEdgePrejecting
        ExpressApp_Box_FW_30To75WingwallFlares
        ExpressApp_Box_FW_90And15WingwallFlares
        ExpressApp_Box_FW_0WingWallFlares
        ExpressApp_Box_FWITEB_45WingwallFlareD0043D
        ExpressApp_Box_FWITEB_18To337WangwallFlareD0083D
        ExpressApp_Box_9HCBIE_34Chamfers
        ExpressApp_Box_9HCBIE_45Bevels
        ExpressApp_Box_9HCBIE_337Bevels
        ExpressApp_Box_SHCBIE_45SkewedHeadwall
        ExpressApp_Box_SHCBIE_30SkewedHeadwall
        ExpressApp_Box_SHCBIE_15SkewedHeadwall
        ExpressApp_Box_SHCBIE_45Bevels
        ExpressApp_Box_NOFWCTI_45WingwallFlare
        ExpressApp_Box_NOFWCTI_184WingwallFlare
        ExpressApp_Box_NOFWCTI_184SkewedFlare
        ExpressApp_Box_OFWBEIT_45Flare
        ExpressApp_Box_OFWBEIT_337Flare
        ExpressApp_Box_OFWBEIT_184Flare
        ExpressApp_Box_CMB_90Headwall
        ExpressApp_Box_CMB_ThickWallProjecting
        ExpressApp_Box_CMB_ThinWallProjecting
        ExpressApp_Box_RC_TaperedInletThroat
        ExpressApp_Box_RC_SideTaperedLessFavorableEdges
        ExpressApp_Box_RC_SideTaperedMoreFavorableEdges
        ExpressApp_Box_RC_SlpoeTaperedLessFavorableEdges
        ExpressApp_Box_RC_SlopeTaperedMoreFavorableEdges
        ExpressApp_Elliptical_HEC_SquareEdgeWithHeadwall
        ExpressApp_Elliptical_HEC_GrooveEndWithHeadwll
        ExpressApp_Elliptical_HEC_GrooveEndProjecting
        ExpressApp_Elliptical_VEC_SquareEdgeWithHeadwall
        ExpressApp_Elliptical_VEC_GrooveEndWithHeadwll
        ExpressApp_Elliptical_VEC_GrooveEndProjecting
        ExpressApp_Elliptical_EIF_TaperedInletBeveledEdges
        ExpressApp_Elliptical_EIF_TaperedInletSquareEdges
        ExpressApp_Elliptical_EIF_TaperedInletThinEdgePrejecting
        ''' <summary>
        ''' The explicit 58 pins the three arch members at 58, 59 and 60 and leaves 49 to 57 unused.
        ''' Up to nine members can be added above without a clash, but a tenth would reach 58. VB
        ''' accepts duplicate enum values, so that clash would compile silently.
        ''' </summary>
        ExpressApp_Arch_ACM_90Headwall = 58
        ExpressApp_Arch_ACM_MiteredToSlope
        ExpressApp_Arch_ACM_Projecting
    End Enum

    ''' <summary>
    ''' Members run 0 to 16 in order, with the elliptical inlet face at 16.
    ''' </summary>
    Enum EnumCulvertType
        [NONE]
        ExpressApp_Circular_CircularConcrete
        ExpressApp_Circular_CircularCorrugateMetalPipe
        ExpressApp_Circular_CircularPipeBeveledRingEntrance
        ExpressApp_Circular_CircularCulvert
        ExpressApp_Circular_EllipticalInletFace
        ExpressApp_Box_FlaredWingwalls
        ExpressApp_Box_FlaredWingwallsAndTopEdgeBevel
        ExpressApp_Box_90HeadwallChamferedOrBeveledInletEdges
        ExpressApp_Box_SkewedHeadwallChamferedOrBeveledInletEdges
        ExpressApp_Box_NonOffsetFlaredWingwalls34ChamferAtTopOfInlet
        ExpressApp_Box_OffsetFlaredWingwallsBeveledEdgeAtTopOfInlet
        ExpressApp_Box_CorrugatedMetalBox
        ExpressApp_Box_RectagularConcrete
        ExpressApp_Elliptical_HorizontalEllipseConcrete
        ExpressApp_Elliptical_VerticalEllipseConcrete
        ExpressApp_Elliptical_EllipticalInletFace
        ''' <summary>
        ''' The explicit 19 leaves 17 and 18 unassigned and keeps this member at 19 even if members
        ''' above it are added or removed.
        ''' </summary>
        ExpressApp_Arch_ArchCorrugatedMetal = 19
    End Enum

    ''' <summary>
    ''' Values run 0 to 8, with the last member at 8.
    ''' </summary>
    Enum EnumDIST
        [NONE]
        ExpressApp_SCS_6_Hr
        ExpressApp_Synthetic
        ExpressApp_Type_I
        ExpressApp_Type_IA
        ExpressApp_Type_II
        ExpressApp_Type_III
        MainMenu_Type_II_FL
        ExpressApp_Unnecessay_Input
    End Enum

    ''' <summary>
    ''' The last member is 4. Its brackets, like those on NONE, only escape the identifier and are
    ''' not part of the name used in code.
    ''' </summary>
    Enum EnumHydType
        [NONE]
        ExpressApp_SCS
        ExpressApp_Mod_Rational
        ExpressApp_Rational
        [Module4_Keep_this_code_for_now__It_uses_a_straight_line_approach_]
    End Enum

    Enum EnumIDFType
        [NONE]
        ExpressApp_FHA
        idfcoeff_Poly
    End Enum

    Enum EnumINLEDGE
        [NONE]
        ExpressApp_Mitered
        ExpressApp_Projecting
        MainMenu_Sq_Edge
        MainMenu_Beveled
    End Enum

    Enum EnumINLSAG
        [NONE]
        ExpressApp_Sag
        MainMenu_On_grade
    End Enum

    Enum EnumInlMethod
        [NONE]
        ExpressApp_Q_vs_Depth
        ExpressApp_Known_Q
    End Enum

    Enum EnumInlType
        [NONE]
        ExpressApp_Drop_Curb
        ExpressApp_Drop_Grate
        ExpressApp_Slotted
        ExpressApp_Curb
        ExpressApp_Grate
        ExpressApp_Combination
    End Enum

    Enum EnumLType
        [NONE]
        ExpressApp_Circular
        ExpressApp_Arch
        ExpressApp_Elliptical
        ExpressApp_Box
    End Enum

    ''' <summary>
    ''' ResetTOnly is 1, ResetHGUP_HGDN is 2 and ResetHGUP_T is 3.
    ''' </summary>
    Enum EnumResetT_HGUPMethod
        [NONE]
        ResetTOnly
        ResetHGUP_HGDN
        ResetHGUP_T
    End Enum

    Enum EnumSHALLOWVEL
        [NONE]
        ExpressApp_Paved
        TR55_Unpaved
    End Enum

    ''' <summary>
    ''' The four start options take 1 to 4, with ExpressApp_Crown at 4.
    ''' </summary>
    Enum EnumStartHG
        [NONE]
        ExpressApp__dc_D__2
        ExpressApp_Critical
        ExpressApp_Normal
        ExpressApp_Crown
    End Enum

    ''' <summary>
    ''' MainMenu_Culverts is set to 1, the same value it would get implicitly after NONE, so the
    ''' tasks run 1 to 5 and MainMenu_Weirs is 5.
    ''' </summary>
    Enum EnumTask
        [NONE]
        MainMenu_Culverts = 1
        MainMenu_Channels
        MainMenu_Inlets
        MainMenu_Hydrology
        MainMenu_Weirs
    End Enum

    ''' <summary>
    ''' Values run 0 to 5, so MainMenu_User is 3 and MainMenu_Kirpich is 5.
    ''' </summary>
    Enum EnumTcMethod
        [NONE]
        ExpressApp_Lag
        MainMenu_FAA
        MainMenu_User
        ExpressApp_TR55
        MainMenu_Kirpich
    End Enum

    Enum EnumWeirCrest
        [NONE]
        ExpressApp_Sharp
        MainMenu_Broad
    End Enum

    Enum EnumWeirMethod
        [NONE]
        ExpressApp_Q_vs_Depth
        ExpressApp_Known_Q
        ExpressApp_Known_Depth
    End Enum

    ''' <summary>
    ''' Values run 0 to 6, with ExpressApp_Proportional at 6.
    ''' </summary>
    Enum EnumWeirType
        [NONE]
        ExpressApp_Rectangular
        ExpressApp_Circular
        ExpressApp_Compound
        ExpressApp_V_Notch
        ExpressApp_Trapezoidal
        ExpressApp_Proportional
    End Enum

End Module
