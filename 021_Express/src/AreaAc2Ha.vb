''' <summary>
''' Holds an area as a single stored number in the index-0 unit and reports it in whichever unit the
''' shared Type selects. Value multiplies or divides by that unit's factor, while EngValue reads and
''' writes the stored number unchanged. Type, Factor and Unit are shared, so changing Type changes
''' what every instance reports.
''' </summary>
Public Structure AreaAc2Ha
#Region "Shared Members"
    Private Shared s_unitType As UnitType = UnitType.UT_Eng_Acre
    ''' <summary>
    ''' Both arrays are indexed by the UnitType integer, so their order must match the enum's order.
    ''' Index 0 has factor 1.0, so Value and EngValue agree in that unit.
    ''' </summary>
    Private Shared s_factors() As Single = New Single() {1.0F, 0.40468565F}
    Private Shared s_unitStrings() As String = New String() { _
        My.Resources.ExpressApp_ac, _
        My.Resources.ExpressApp_ha}

    Public Enum UnitType As Integer
        UT_Eng_Acre
        UT_SI_Ha
    End Enum

    Public Shared ReadOnly Property Factor() As Single
        Get
            Return s_factors(Type)
        End Get
    End Property

    Public Shared Property Type() As UnitType
        Get
            Return s_unitType
        End Get
        Set(ByVal aType As UnitType)
            s_unitType = aType
        End Set
    End Property

    Public Shared ReadOnly Property Unit() As String
        Get
            Return s_unitStrings(Type)
        End Get
    End Property
#End Region

    Private m_value As Single
    Public Property Value() As Single
        Get
            Return m_value * s_factors(Type)
        End Get
        Set(ByVal aValue As Single)
            ' With Type = UT_SI_Ha, setting Value to 2 stores 2 / 0.40468565 ≈ 4.942, the getter
            ' returns 4.942 × 0.40468565 ≈ 2, and EngValue reads 4.942.
            m_value = aValue / s_factors(Type)
        End Set
    End Property

    Public Property EngValue() As Single
        Get
            Return m_value
        End Get
        Set(ByVal aEngValue As Single)
            m_value = aEngValue
        End Set
    End Property

End Structure
