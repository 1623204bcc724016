''' <summary>
''' The enums of Hydrographs. Each member name is also the key of its text in My.Resources
''' (EnumFuncs.EnumToString/StringToEnum), and the .gpw file stores that text.
''' </summary>
Public Module Enums

    Public Enum EnumOGR
        [NONE]
        HydroApp_SCS_Runoff
        HydroApp_SBUH_Runoff
        HydroApp_Rational
        HydroApp_Mod__Rational
        HydroApp_Dekalb
        HydroApp_Manual
        HydroApp_Combine
        HydroApp_Reach
        HydroApp_Reservoir
        HydroApp_Diversion1
        HydroApp_Diversion2
        HydroApp_Empty
        HydroApp_Direct_Input
        HydroApp_No_Hydrograph
        HydroApp_Root
    End Enum

    Public Enum EnumDIST
        [NONE]
        HydroApp_SCS_6_Hr
        HydroApp_Synthetic
        HydroApp_Type_I
        HydroApp_Type_IA
        HydroApp_Type_II
        HydroApp_Type_III
        HydroApp_Type_II_FL
        HydroApp_Huff_1st
        HydroApp_Huff_2nd
        HydroApp_Huff_3rd
        HydroApp_Huff_4th
        HydroApp_Huff_Indy
        HydroApp_Custom
        Addscs_Synth_
    End Enum

    ''' <summary>Same order as Express's EnumTcMethod, whose TR55/FAA dialogs set it too.</summary>
    Public Enum EnumTcMethod
        [NONE]
        HydroApp_LAG
        HydroApp_FAA
        HydroApp_User
        HydroApp_TR55
        HydroApp_KIRPICH
    End Enum

    Public Enum EnumIDFType
        [NONE]
        HydroApp_FHA
        Idfcoeff_Poly
    End Enum

    Public Enum EnumREACHTYPE
        [NONE]
        HydroApp_Rectangular
        Reach_Trapezoidal
        Reach_Triangular
        HydroApp_Circular
        HydroApp_Known_x___m
    End Enum

    Public Enum EnumUGShape
        [NONE]
        HydroApp_Circular
        HydroApp_Arch
        HydroApp_Box
    End Enum

    Public Enum EnumCVolumeBy
        [NONE]
        HydroApp_Conic
    End Enum

    Public Enum EnumWTYPE
        [NONE]
        PondForm_Choose___ = -1
        HydroApp_Choose___ = PondForm_Choose___
        HydroApp_Rectangular = 1
        HydroApp_Riser
        HydroApp_Cipoletti
        HydroApp_Broad_crested
        ' A V-notch's value is its angle in degrees (the pond editor reads the angle from it, and takes 5 to 120 as
        ' the V-notches); HydroApp_3_sided_weir and HydroApp_120 name the ends of that range.
        HydroApp_3_sided_weir = 5
        HydroApp_5_deg_V_notch = 5
        HydroApp_10_deg_V_notch = 10
        HydroApp_15_deg_V_notch = 15
        HydroApp_20_deg_V_notch = 20
        HydroApp_25_deg_V_notch = 25
        HydroApp_30_deg_V_notch = 30
        HydroApp_35_deg_V_notch = 35
        HydroApp_40_deg_V_notch = 40
        HydroApp_45_deg_V_notch = 45
        HydroApp_50_deg_V_notch = 50
        HydroApp_55_deg_V_notch = 55
        HydroApp_60_deg_V_notch = 60
        HydroApp_65_deg_V_notch = 65
        HydroApp_70_deg_V_notch = 70
        HydroApp_75_deg_V_notch = 75
        HydroApp_80_deg_V_notch = 80
        HydroApp_85_deg_V_notch = 85
        HydroApp_90_deg_V_notch = 90
        HydroApp_95_deg_V_notch = 95
        HydroApp_100_deg_V_notch = 100
        HydroApp_105_deg_V_notch = 105
        HydroApp_110_deg_V_notch = 110
        HydroApp_115_deg_V_notch = 115
        HydroApp_120_deg_V_notch = 120
        HydroApp_120 = 120
    End Enum

    ''' <summary>Flow regime of a culvert at one stage: inlet control, outlet control, submerged.</summary>
    Public Enum EnumREGIME
        [NONE]
        pondcalc_ic
        pondcalc_oc
        pondcalc_ics
        pondcalc_s
    End Enum

    ''' <summary>Flow regime of a weir at one stage: free or submerged.</summary>
    Public Enum EnumWeirRegime
        [NONE]
        pondcalc_s
    End Enum

End Module
