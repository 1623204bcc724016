''' <summary>
''' The input tabs whose values SaveVariables / RecoverVariables copy to and from their section slots.
''' </summary>
Public Enum eDataToApply As Short
    Culvert = 1
    Channel = 2
    Inlet = 3
    Hydrology = 4
    Weir = 5
End Enum
