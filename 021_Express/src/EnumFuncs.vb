''' <summary>
''' Translates enum members to and from resource strings, using each member's name as the resource
''' key. It also keeps culvert selections consistent with one another. Two lookup tables list the
''' culvert types allowed for each L type and the entrances allowed for each culvert type, with the
''' first item in each list serving as the default. The two Modify functions use those tables to
''' keep a valid choice or fall back to that default. The converter maps an L type and inlet-edge
''' pair to a fixed type and entrance, or defers to the Modify functions. Where it does, the culvert
''' type must be settled before the entrance is checked against it.
''' </summary>
Friend Module EnumFuncs
    ''' <summary>
    ''' Looks up the resource string for every member name of enumType and returns the first member
    ''' whose text equals strValue exactly. This is the inverse of EnumToString when both are called
    ''' with the same IsSpecCult flag.
    ''' </summary>
    Public Function StringToEnum(ByVal enumType As Type, _
                                 ByVal strValue As String, _
                                 Optional ByVal IsSpecCult As Boolean = False) As Object

        ' Empty or Nothing input returns the boxed Integer 0 rather than an enum member, so
        ' callers must convert the result to their enum type.
        If strValue = String.Empty Or strValue Is Nothing Then
            Return 0
        End If

        ' A Nothing culture makes ResourceManager.GetString use the current UI culture, so True
        ' matches localized display text. False matches the invariant-culture text. IIf evaluates
        ' both branches, and both are plain values here.
        Dim ci As System.Globalization.CultureInfo = IIf(IsSpecCult, _
                                                         Nothing, _
                                                         System.Globalization.CultureInfo.InvariantCulture)

        For Each enumName As String In [Enum].GetNames(enumType)
            ' A member with no resource entry gets Nothing from GetString, so it only matches an
            ' empty or Nothing strValue. Those inputs are already handled above.
            If My.Resources.ResourceManager.GetString(enumName, ci) = strValue Then
                Return [Enum].Parse(enumType, enumName)
            End If
        Next
        ' Text that matches no member's resource string also yields 0, the same result as empty
        ' input.
        Return 0
    End Function
    ''' <summary>
    ''' Returns the resource text stored under the member's name. It uses the current UI culture
    ''' when IsSpecCult is True and the invariant culture otherwise.
    ''' </summary>
    Public Function EnumToString(ByVal enumType As Type, _
                                 ByVal enumValue As Object, _
                                 Optional ByVal IsSpecCult As Boolean = False) As String

        ' Enum.GetName returns Nothing for a value that is not defined in enumType. The check
        ' below covers that case.
        Dim sEnumName As String = [Enum].GetName(enumType, enumValue)

        ' A member named NONE and an undefined value both give String.Empty instead of a resource
        ' lookup. This also means StringToEnum never sees NONE's text.
        If sEnumName = "NONE" Or sEnumName Is Nothing Then
            Return String.Empty
        End If

        If IsSpecCult = True Then
            Return My.Resources.ResourceManager.GetString(sEnumName)
        Else
            Return My.Resources.ResourceManager.GetString(sEnumName, System.Globalization.CultureInfo.InvariantCulture)
        End If

    End Function
    ''' <summary>
    ''' Lists the culvert types allowed for an L type. The order matters because
    ''' ModifyEnumCulvertType takes item 0 as the default, for example CircularConcrete for Circular
    ''' and FlaredWingwalls for Box. Any L type not named in the Select returns a new empty list,
    ''' never Nothing.
    ''' </summary>
    Public Function GetEnumCulvertTypesByEnumLType(ByVal enumValue As ExpressEnums.EnumLType) As List(Of ExpressEnums.EnumCulvertType)
        Dim _returnedValue As New List(Of ExpressEnums.EnumCulvertType)
        Select Case enumValue
            Case ExpressEnums.EnumLType.ExpressApp_Circular
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Circular_CircularConcrete)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Circular_CircularCorrugateMetalPipe)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Circular_CircularPipeBeveledRingEntrance)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Circular_CircularCulvert)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Circular_EllipticalInletFace)
            Case ExpressEnums.EnumLType.ExpressApp_Box
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Box_FlaredWingwalls)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Box_FlaredWingwallsAndTopEdgeBevel)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Box_90HeadwallChamferedOrBeveledInletEdges)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Box_SkewedHeadwallChamferedOrBeveledInletEdges)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Box_NonOffsetFlaredWingwalls34ChamferAtTopOfInlet)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Box_OffsetFlaredWingwallsBeveledEdgeAtTopOfInlet)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Box_CorrugatedMetalBox)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Box_RectagularConcrete)
            Case ExpressEnums.EnumLType.ExpressApp_Elliptical
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Elliptical_HorizontalEllipseConcrete)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Elliptical_VerticalEllipseConcrete)
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Elliptical_EllipticalInletFace)
            Case ExpressEnums.EnumLType.ExpressApp_Arch
                _returnedValue.Add(ExpressEnums.EnumCulvertType.ExpressApp_Arch_ArchCorrugatedMetal)
        End Select
        Return _returnedValue
    End Function
    ''' <summary>
    ''' Lists the entrance choices allowed for a culvert type. ModifyEnumCulvertEntrance treats item
    ''' 0 as the default, so reordering a case changes which entrance gets picked automatically. A
    ''' type with no case, such as NONE, gives an empty list.
    ''' </summary>
    Public Function GetEnumCulvertEntrancesByEnumCulvertType(ByVal enumValue As ExpressEnums.EnumCulvertType) As List(Of ExpressEnums.EnumCulvertEntrance)
        Dim _returnedValue As New List(Of ExpressEnums.EnumCulvertEntrance)
        Select Case enumValue
            Case ExpressEnums.EnumCulvertType.ExpressApp_Circular_CircularConcrete
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CC_SquareEdgeWithHeadwall)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CC_GrooveEndWithHeadwall)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CC_GrooveEndProjecting)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Circular_CircularCorrugateMetalPipe
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CCMP_Headwall)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CCMP_MiteredToSlope)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CCMP_Projecting)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Circular_CircularPipeBeveledRingEntrance
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CPBRE_45Bevels)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CPBRE_337Bevels)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Circular_CircularCulvert
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CC_SmoothTaperedInletThroat)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CC_RoughTaperedInletThroat)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Circular_EllipticalInletFace
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_EIF_TaperedInletBeveledEdges)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_EIF_TaperedInletSquareEdges)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_EIF_TaperedInletThinEdgePrejecting)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Box_FlaredWingwalls
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_FW_30To75WingwallFlares)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_FW_90And15WingwallFlares)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_FW_0WingWallFlares)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Box_FlaredWingwallsAndTopEdgeBevel
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_FWITEB_45WingwallFlareD0043D)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_FWITEB_18To337WangwallFlareD0083D)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Box_90HeadwallChamferedOrBeveledInletEdges
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_9HCBIE_34Chamfers)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_9HCBIE_45Bevels)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_9HCBIE_337Bevels)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Box_SkewedHeadwallChamferedOrBeveledInletEdges
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_SHCBIE_45SkewedHeadwall)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_SHCBIE_30SkewedHeadwall)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_SHCBIE_15SkewedHeadwall)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_SHCBIE_45Bevels)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Box_NonOffsetFlaredWingwalls34ChamferAtTopOfInlet
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_NOFWCTI_45WingwallFlare)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_NOFWCTI_184WingwallFlare)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_NOFWCTI_184SkewedFlare)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Box_OffsetFlaredWingwallsBeveledEdgeAtTopOfInlet
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_OFWBEIT_45Flare)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_OFWBEIT_337Flare)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_OFWBEIT_184Flare)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Box_CorrugatedMetalBox
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_CMB_90Headwall)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_CMB_ThickWallProjecting)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_CMB_ThinWallProjecting)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Box_RectagularConcrete
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_RC_TaperedInletThroat)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_RC_SideTaperedLessFavorableEdges)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_RC_SideTaperedMoreFavorableEdges)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_RC_SlpoeTaperedLessFavorableEdges)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_RC_SlopeTaperedMoreFavorableEdges)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Elliptical_HorizontalEllipseConcrete
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_HEC_SquareEdgeWithHeadwall)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_HEC_GrooveEndWithHeadwll)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_HEC_GrooveEndProjecting)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Elliptical_VerticalEllipseConcrete
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_VEC_SquareEdgeWithHeadwall)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_VEC_GrooveEndWithHeadwll)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_VEC_GrooveEndProjecting)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Elliptical_EllipticalInletFace
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_EIF_TaperedInletBeveledEdges)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_EIF_TaperedInletSquareEdges)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_EIF_TaperedInletThinEdgePrejecting)
            Case ExpressEnums.EnumCulvertType.ExpressApp_Arch_ArchCorrugatedMetal
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Arch_ACM_90Headwall)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Arch_ACM_MiteredToSlope)
                _returnedValue.Add(ExpressEnums.EnumCulvertEntrance.ExpressApp_Arch_ACM_Projecting)
        End Select
        Return _returnedValue
    End Function
    ''' <summary>
    ''' Keeps CulvertTypeValue if it is allowed for LTypeValue. Otherwise it returns the first
    ''' allowed type, or NONE when the L type has no list. For example, LType Arch with
    ''' Box_FlaredWingwalls is not in the one-item Arch list, so the result is
    ''' Arch_ArchCorrugatedMetal.
    ''' </summary>
    Public Function ModifyEnumCulvertType(ByVal LTypeValue As ExpressEnums.EnumLType, _
                                          ByVal CulvertTypeValue As ExpressEnums.EnumCulvertType) As ExpressEnums.EnumCulvertType
        Dim _returnedValue As ExpressEnums.EnumCulvertType = ExpressEnums.EnumCulvertType.NONE
        Dim _listTypes As List(Of ExpressEnums.EnumCulvertType) = GetEnumCulvertTypesByEnumLType(LTypeValue)
        If _listTypes.Count = 0 Then
            _returnedValue = ExpressEnums.EnumCulvertType.NONE
        Else
            ' List.IndexOf compares enum values by equality and returns -1 when absent. That is
            ' what sends an inconsistent choice to the default.
            If _listTypes.IndexOf(CulvertTypeValue) = -1 Then
                _returnedValue = _listTypes.Item(0)
            Else
                _returnedValue = CulvertTypeValue
            End If
        End If
        Return _returnedValue
    End Function
    ''' <summary>
    ''' Same rule as ModifyEnumCulvertType, applied one level down. For example, type
    ''' CircularConcrete with entrance CCMP_Headwall is not among its three entrances, so the result
    ''' is CC_SquareEdgeWithHeadwall. Passing NONE as the type always yields NONE.
    ''' </summary>
    Public Function ModifyEnumCulvertEntrance(ByVal CulvertTypeValue As ExpressEnums.EnumCulvertType, _
                                              ByVal CulvertEntranceValue As ExpressEnums.EnumCulvertEntrance) As ExpressEnums.EnumCulvertEntrance
        Dim _returnedValue As ExpressEnums.EnumCulvertEntrance = ExpressEnums.EnumCulvertEntrance.NONE
        Dim _listEntrances As List(Of ExpressEnums.EnumCulvertEntrance) = GetEnumCulvertEntrancesByEnumCulvertType(CulvertTypeValue)
        If _listEntrances.Count = 0 Then
            _returnedValue = ExpressEnums.EnumCulvertEntrance.NONE
        Else
            If _listEntrances.IndexOf(CulvertEntranceValue) = -1 Then
                _returnedValue = _listEntrances.Item(0)
            Else
                _returnedValue = CulvertEntranceValue
            End If
        End If
        Return _returnedValue
    End Function
    ''' <summary>
    ''' Sets the culvert type and entrance from an L type and an inlet-edge value through the ByRef
    ''' arguments. Most pairs assign a fixed type and entrance together. An L type or edge value
    ''' with no case here leaves both arguments exactly as the caller passed them.
    ''' </summary>
    Public Sub ConvertEnumLTypeINLEDGE2EnumCulvertTypeCulvertEntrance(ByVal LTypeValue As ExpressEnums.EnumLType, _
                                                                      ByVal INLEDGEValue As ExpressEnums.EnumINLEDGE, _
                                                                      ByRef CulvertTypeValue As ExpressEnums.EnumCulvertType, _
                                                                      ByRef CulvertEntranceValue As ExpressEnums.EnumCulvertEntrance)
        Select Case LTypeValue
            'Arch
            Case ExpressEnums.EnumLType.ExpressApp_Arch
                Select Case INLEDGEValue
                    Case ExpressEnums.EnumINLEDGE.ExpressApp_Mitered
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Arch_ArchCorrugatedMetal
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Arch_ACM_MiteredToSlope
                    Case ExpressEnums.EnumINLEDGE.ExpressApp_Projecting
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Arch_ArchCorrugatedMetal
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Arch_ACM_Projecting
                    ' Arch with a beveled edge has no fixed mapping, so the caller's current
                    ' choice is kept if consistent. The type is fixed first because the entrance
                    ' is then validated against the new type. With only one Arch type, this
                    ' resolves to Arch_ArchCorrugatedMetal plus whichever entrance survives.
                    Case ExpressEnums.EnumINLEDGE.MainMenu_Beveled
                        CulvertTypeValue = ModifyEnumCulvertType(LTypeValue, CulvertTypeValue)
                        CulvertEntranceValue = ModifyEnumCulvertEntrance(CulvertTypeValue, CulvertEntranceValue)
                    Case ExpressEnums.EnumINLEDGE.MainMenu_Sq_Edge
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Arch_ArchCorrugatedMetal
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Arch_ACM_90Headwall
                End Select
            'Box
            Case ExpressEnums.EnumLType.ExpressApp_Box
                Select Case INLEDGEValue
                    Case ExpressEnums.EnumINLEDGE.ExpressApp_Mitered
                        ' Box with a mitered edge keeps the caller's type if it is a Box type,
                        ' else uses FlaredWingwalls. The entrance is then kept or reset to that
                        ' type's first entrance. For example, passing Circular_CircularConcrete
                        ' gives FlaredWingwalls with FW_30To75WingwallFlares.
                        CulvertTypeValue = ModifyEnumCulvertType(LTypeValue, CulvertTypeValue)
                        CulvertEntranceValue = ModifyEnumCulvertEntrance(CulvertTypeValue, CulvertEntranceValue)
                    Case ExpressEnums.EnumINLEDGE.ExpressApp_Projecting
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Box_CorrugatedMetalBox
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_CMB_ThinWallProjecting
                    Case ExpressEnums.EnumINLEDGE.MainMenu_Beveled
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Box_SkewedHeadwallChamferedOrBeveledInletEdges
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_SHCBIE_45Bevels
                    Case ExpressEnums.EnumINLEDGE.MainMenu_Sq_Edge
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Box_FlaredWingwalls
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_FW_90And15WingwallFlares
                End Select

            'Circular
            Case ExpressEnums.EnumLType.ExpressApp_Circular
                Select Case INLEDGEValue
                    Case ExpressEnums.EnumINLEDGE.ExpressApp_Mitered
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Circular_CircularCorrugateMetalPipe
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CCMP_MiteredToSlope
                    Case ExpressEnums.EnumINLEDGE.ExpressApp_Projecting
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Circular_CircularConcrete
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CC_GrooveEndProjecting
                    Case ExpressEnums.EnumINLEDGE.MainMenu_Beveled
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Circular_CircularPipeBeveledRingEntrance
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CPBRE_45Bevels
                    Case ExpressEnums.EnumINLEDGE.MainMenu_Sq_Edge
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Circular_CircularConcrete
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CC_SquareEdgeWithHeadwall
                End Select

            'Elliptical
            Case ExpressEnums.EnumLType.ExpressApp_Elliptical
                Select Case INLEDGEValue
                    Case ExpressEnums.EnumINLEDGE.ExpressApp_Mitered
                        ' Elliptical with a mitered edge follows the same keep-or-default path,
                        ' defaulting to HorizontalEllipseConcrete with HEC_SquareEdgeWithHeadwall
                        ' when the incoming type is not elliptical.
                        CulvertTypeValue = ModifyEnumCulvertType(LTypeValue, CulvertTypeValue)
                        CulvertEntranceValue = ModifyEnumCulvertEntrance(CulvertTypeValue, CulvertEntranceValue)
                    Case ExpressEnums.EnumINLEDGE.ExpressApp_Projecting
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Elliptical_HorizontalEllipseConcrete
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_HEC_GrooveEndProjecting
                    Case ExpressEnums.EnumINLEDGE.MainMenu_Beveled
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Elliptical_EllipticalInletFace
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_EIF_TaperedInletBeveledEdges
                    Case ExpressEnums.EnumINLEDGE.MainMenu_Sq_Edge
                        CulvertTypeValue = ExpressEnums.EnumCulvertType.ExpressApp_Elliptical_HorizontalEllipseConcrete
                        CulvertEntranceValue = ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_HEC_SquareEdgeWithHeadwall
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' True only for the two MiteredToSlope entrances, the ones the converter assigns for Mitered
    ''' on Circular and Arch. The Box and Elliptical mitered paths go through the Modify functions
    ''' and yield other entrances, so they give False here.
    ''' </summary>
    Public Function CheckCulvertEntranceMitered(ByVal CulvertEntranceValue As ExpressEnums.EnumCulvertEntrance) As Boolean
        Dim _returnedValue As Boolean = False
        Select Case CulvertEntranceValue
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CCMP_MiteredToSlope
                _returnedValue = True
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Arch_ACM_MiteredToSlope
                _returnedValue = True
            Case Else
                _returnedValue = False
        End Select
        Return _returnedValue
    End Function

End Module
