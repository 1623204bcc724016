' Maps a weir type to the value used to show it. Each recognised rectangular, Cipoletti,
' broad-crested or V-notch type returns its own resource entry, and the riser type returns the
' enum value itself. Any other value returns a three-dash placeholder string.
Partial Module Printmod2
    ''' <summary>
    ''' The return type is Object so that resource values, the boxed enum and the placeholder string
    ''' can share one return type. The argument is passed ByRef but is only read, so the caller's
    ''' variable is never changed.
    ''' </summary>
    Public Function WEIRTYPE(ByRef TypeOfWeir As Enums.EnumWTYPE) As Object
        Select Case TypeOfWeir
            Case Enums.EnumWTYPE.HydroApp_Rectangular
                Return My.Resources.Printmod2_Rect
            Case Enums.EnumWTYPE.HydroApp_Cipoletti
                Return My.Resources.Printmod2_Ciplti
            Case Enums.EnumWTYPE.HydroApp_Riser
                ' The riser type has no resource entry here, so the enum value itself is returned
                ' boxed. A caller that turns it into text gets the enum's own string form rather
                ' than a resource value.
                Return TypeOfWeir
            Case Enums.EnumWTYPE.HydroApp_Broad_crested
                Return My.Resources.HydroApp_Broad
            ' V-notch angles run from 5 to 120 degrees in 5-degree steps, giving 24 cases, and
            ' each maps to its own resource.
            Case Enums.EnumWTYPE.HydroApp_5_deg_V_notch
                Return My.Resources.HydroApp_5_degV
            Case Enums.EnumWTYPE.HydroApp_10_deg_V_notch
                Return My.Resources.HydroApp_10_degV
            Case Enums.EnumWTYPE.HydroApp_15_deg_V_notch
                Return My.Resources.HydroApp_15_degV
            Case Enums.EnumWTYPE.HydroApp_20_deg_V_notch
                Return My.Resources.HydroApp_20_degV
            Case Enums.EnumWTYPE.HydroApp_25_deg_V_notch
                Return My.Resources.HydroApp_25_degV
            Case Enums.EnumWTYPE.HydroApp_30_deg_V_notch
                Return My.Resources.HydroApp_30_degV
            Case Enums.EnumWTYPE.HydroApp_35_deg_V_notch
                Return My.Resources.HydroApp_35_degV
            Case Enums.EnumWTYPE.HydroApp_40_deg_V_notch
                Return My.Resources.HydroApp_40_degV
            Case Enums.EnumWTYPE.HydroApp_45_deg_V_notch
                Return My.Resources.HydroApp_45_degV
            Case Enums.EnumWTYPE.HydroApp_50_deg_V_notch
                Return My.Resources.HydroApp_50_degV
            Case Enums.EnumWTYPE.HydroApp_55_deg_V_notch
                Return My.Resources.HydroApp_55_degV
            Case Enums.EnumWTYPE.HydroApp_60_deg_V_notch
                Return My.Resources.HydroApp_60_degV
            Case Enums.EnumWTYPE.HydroApp_65_deg_V_notch
                Return My.Resources.HydroApp_65_degV
            Case Enums.EnumWTYPE.HydroApp_70_deg_V_notch
                Return My.Resources.HydroApp_70_degV
            Case Enums.EnumWTYPE.HydroApp_75_deg_V_notch
                Return My.Resources.HydroApp_75_degV
            Case Enums.EnumWTYPE.HydroApp_80_deg_V_notch
                Return My.Resources.HydroApp_80_degV
            Case Enums.EnumWTYPE.HydroApp_85_deg_V_notch
                Return My.Resources.HydroApp_85_degV
            Case Enums.EnumWTYPE.HydroApp_90_deg_V_notch
                Return My.Resources.HydroApp_90_degV
            Case Enums.EnumWTYPE.HydroApp_95_deg_V_notch
                Return My.Resources.HydroApp_95_degV
            Case Enums.EnumWTYPE.HydroApp_100_deg_V_notch
                Return My.Resources.HydroApp_100_degV
            Case Enums.EnumWTYPE.HydroApp_105_deg_V_notch
                Return My.Resources.HydroApp_105_degV
            Case Enums.EnumWTYPE.HydroApp_110_deg_V_notch
                Return My.Resources.HydroApp_110_degV
            Case Enums.EnumWTYPE.HydroApp_115_deg_V_notch
                Return My.Resources.HydroApp_115_degV
            Case Enums.EnumWTYPE.HydroApp_120_deg_V_notch
                Return My.Resources.HydroApp_120_degV
            ' Any value not matched above falls to this case and returns the placeholder instead
            ' of raising an error. That includes an integer cast to the enum with no matching
            ' member.
            Case Else
                Return "---"
        End Select
    End Function

End Module
