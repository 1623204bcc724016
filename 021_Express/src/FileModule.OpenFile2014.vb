' Loads a project saved in the 2014 layout from sequential file number 1 into the module's global
' culvert, channel, inlet, hydrology, weir and IDF variables. Most values are preceded by a
' caption field, which is read into Caption and discarded. Every Input call must therefore stay in
' the exact order the writer used, or each later value shifts. The unit flag is checked first, and
' a mismatch aborts before any variable is cleared. The channel, inlet, hydrology and weir
' sections hold several parameter sets, each read into slot Sc and stored with SaveVariables;
' RecoverVariables then puts back the set matching the selected type.
Imports System.Runtime.CompilerServices

Partial Module FileModule
    ''' <summary>
    ''' Keeps the JIT from inlining or optimizing this method; it has no effect on how the file is
    ''' parsed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining Or
                MethodImplOptions.NoOptimization)>
    Private Sub OpenFile_2014()

        ' Compared with the current unit flag to choose which of the two mismatch messages is
        ' shown.
        Const U = True
        ' Seg serves as the station loop counter, as a scratch target for stored segment numbers
        ' in the hydrology section, and as the IDF row counter.
        Dim J, Seg As Short
        ' Receives each text field that is converted to an enum or display string before
        ' assignment.
        Dim Natule As String = String.Empty
        Dim Caption As String = String.Empty
        Dim IsSI As Boolean

        ' The first caption is skipped, and the unit flag after it is the only value read before
        ' the compatibility check.
        Input(1, Caption)
        Input(1, IsSI)

        ' On mismatch the file is closed, the file name and title are reset to a new project, and
        ' the cursor and progress bar are restored before exiting. ClearAllVariables has not run
        ' yet, so the loaded project's variables are left as they were.
        If IsSI <> UnitConvertersManager.IsSI Then
            Dim CurrentIsSI As Boolean = UnitConvertersManager.IsSI
            If CurrentIsSI = U Then Msg = String.Format(My.Resources.FileModule__0__is_in_US_Customary_units__You_must_first_change_the_system_units_to_US_Customary_from_the_Options_menu_, FILN) Else Msg = String.Format(My.Resources.FileModule__0__is_in_SI_units__You_must_first_change_the_system_units_to_SI_from_the_Options_menu_, FILN)
            MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.FileModule_Incompatible_unit_title) : FILN = String.Empty : Title = My.Resources.ExpressApp_New_hxp : FileClose() : MainMenu.GetCurrentInstance.Cursor = Cursors.Default : MainMenu.GetCurrentInstance.ProgressBar.Value = MainMenu.GetCurrentInstance.ProgressBar.Minimum : Exit Sub : End If

        ' Clearing happens only after the unit check passes, so every section below starts from
        ' reset values.
        ClearAllVariables()

        Input(1, Caption)
        Input(1, CulvName)
        Input(1, Caption)
        ' Fields with .Value are read into a property of the element at slot Sc; the rest are read
        ' straight into the array element.
        Input(1, INVD(Sc).Value)
        Input(1, Caption)
        Input(1, INVU(Sc).Value)
        Input(1, Caption)
        Input(1, RLC(Sc).Value)
        Input(1, Caption)
        Input(1, SLINV(Sc))
        Input(1, Caption)
        Input(1, PRISE(Sc).Value)
        Input(1, Caption)
        Input(1, PSPAN(Sc).Value)

        Input(1, Caption)
        Input(1, Natule)

        ' Abbreviated shape names are expanded before conversion, so both the short and the full
        ' spellings reach the same enum member.
        Select Case Natule
            Case My.Resources.ResourceManager.GetString("ExpressApp_Cir") : Natule = My.Resources.ResourceManager.GetString("ExpressApp_Circular")
            Case My.Resources.ResourceManager.GetString("ExpressApp_Ell") : Natule = My.Resources.ResourceManager.GetString("ExpressApp_Elliptical")
        End Select

        LType(Sc) = StringToEnum(GetType(ExpressEnums.EnumLType), Natule, False)
        Input(1, Caption)
        Input(1, NB(Sc))
        Input(1, Caption)
        Input(1, NVC(Sc))

        '//Natule
        Input(1, Caption)
        Input(1, Natule)
        CulvertType(Sc) = StringToEnum(GetType(ExpressEnums.EnumCulvertType), Natule, False)
        Input(1, Caption)
        Input(1, Natule)
        CulvertEntrance(Sc) = StringToEnum(GetType(ExpressEnums.EnumCulvertEntrance), Natule, False)
        '//end Natule

        Input(1, Caption)
        Input(1, TOPELEV(Sc).Value)
        Input(1, Caption)
        Input(1, TOPWIDTH(Sc).Value)
        Input(1, Caption)
        Input(1, CRESTWIDTH(Sc).Value)
        Input(1, Caption)
        Input(1, QMIN(Sc).Value)
        Input(1, Caption)
        Input(1, QMax(Sc).Value)
        Input(1, Caption)
        Input(1, QINCR(Sc).Value)
        Input(1, Caption)
        Input(1, Natule)
        ' StartHG keeps text rather than an enum. A stored value equal to the invariant-culture
        ' resource is replaced by that resource for the current culture, and any other text is
        ' kept as read.
        Select Case Natule
            Case My.Resources.ResourceManager.GetString("ExpressApp_Crown", Globalization.CultureInfo.InvariantCulture) : StartHG(Sc) = My.Resources.ExpressApp_Crown
            Case My.Resources.ResourceManager.GetString("ExpressApp_Normal", Globalization.CultureInfo.InvariantCulture) : StartHG(Sc) = My.Resources.ExpressApp_Normal
            Case My.Resources.ResourceManager.GetString("ExpressApp__dc_D__2", Globalization.CultureInfo.InvariantCulture) : StartHG(Sc) = My.Resources.ExpressApp__dc_D__2
            Case My.Resources.ResourceManager.GetString("ExpressApp_Critical", Globalization.CultureInfo.InvariantCulture) : StartHG(Sc) = My.Resources.ExpressApp_Critical
            Case Else : StartHG(Sc) = Natule
        End Select
        '//end Natule

        '//end of culvert section

        MainMenu.GetCurrentInstance.ProgressBar.Value = 20

        '//starting the channel variables section
        Input(1, Caption)
        Input(1, ChannelName)
        Input(1, Caption)
        Input(1, Natule)
        ChType(Sc) = StringToEnum(GetType(ExpressEnums.EnumChType), Natule, False)

        ' Six channel sets follow. Each pass overwrites the same Sc fields, and SaveVariables then
        ' stores them as set J, so the save must stay after the last field of the pass.
        For J = 0 To 5
            Input(1, Caption)
            Input(1, ChInvEl(Sc).Value)
            Input(1, Caption)
            Input(1, BWidth(Sc).Value)
            Input(1, Caption)
            Input(1, SideSlopeL(Sc))
            Input(1, Caption)
            Input(1, SideSlopeR(Sc))
            Input(1, Caption)
            Input(1, DepthDia(Sc).Value)
            Input(1, Caption)
            Input(1, Sx(Sc))
            Input(1, Caption)
            Input(1, Sw(Sc))
            Input(1, Caption)
            Input(1, GutterWidth(Sc).Value)
            Input(1, Caption)
            Input(1, ChSLINV(Sc))
            Input(1, Caption)
            Input(1, ChNVC(Sc))
            Input(1, Caption)
            Input(1, Natule)
            ChMethod(Sc) = StringToEnum(GetType(ExpressEnums.EnumChMethod), Natule, False)
            Input(1, Caption)
            Input(1, ChQMIN(Sc).Value)
            Input(1, Caption)
            Input(1, ChQMax(Sc).Value)
            Input(1, Caption)
            Input(1, ChQINCR(Sc))
            Input(1, Caption)
            Input(1, ChKnownD(Sc).Value)
            SaveVariables(eDataToApply.Channel, J)
        Next J

        ' The 51 station/elevation points are read once, after the six sets, not once per set.
        ' Progress moves from 20 at Seg 0 (20 + CInt(0.4)) to 40 at Seg 50 (20 + CInt(20.4)).
        For Seg = 0 To 50
            MainMenu.GetCurrentInstance.ProgressBar.Value = 20 + CInt((Seg + 1) * 0.4)
            ' Each point has one caption followed by three values with no captions between them.
            Input(1, Caption)
            Input(1, StaEl(Seg, 0, Sc).Value)
            Input(1, StaEl(Seg, 1, Sc).Value)
            Input(1, ChUNVC(Seg, Sc))
        Next Seg
        ' Fills the Sc fields from the saved set whose index matches the radio position of the
        ' chosen channel type, instead of leaving the values of the last pass.
        RecoverVariables(eDataToApply.Channel, MainMenu.GetCurrentInstance.GetRadioIndex(eDataToApply.Channel, ChType(Sc)))

        '""'end of channel variables section
        '"'starting the inlets variables section
        Input(1, Caption)
        Input(1, InletName)
        Input(1, Caption)
        Input(1, Natule)
        InlType(Sc) = StringToEnum(GetType(ExpressEnums.EnumInlType), Natule, False)

        ' Six inlet sets, read, saved and later recovered in the same way as the channel sets.
        For S As Short = 0 To 5
            Input(1, Caption)
            Input(1, INL(Sc).Value)
            Input(1, Caption)
            Input(1, INGS(Sc))
            Input(1, Caption)
            Input(1, INSW(Sc))
            Input(1, Caption)
            Input(1, INSX(Sc))
            Input(1, Caption)
            Input(1, INTH(Sc).Value)
            Input(1, Caption)
            Input(1, INGW(Sc).Value)
            Input(1, Caption)
            Input(1, GAREA(Sc).Value)
            Input(1, Caption)
            Input(1, GTL(Sc).Value)
            Input(1, Caption)
            Input(1, GTW(Sc).Value)
            Input(1, Caption)
            Input(1, Natule)
            INLSAG(Sc) = StringToEnum(GetType(ExpressEnums.EnumINLSAG), Natule, False)
            Input(1, Caption)
            Input(1, DEPINL(Sc).Value)
            Input(1, Caption)
            Input(1, GUTTERNV(Sc))
            Input(1, Caption)
            Input(1, Natule)
            InlMethod(Sc) = StringToEnum(GetType(ExpressEnums.EnumInlMethod), Natule, False)
            Input(1, Caption)
            Input(1, InlQMIN(Sc).Value)
            Input(1, Caption)
            Input(1, InlQMax(Sc).Value)
            Input(1, Caption)
            Input(1, InlMaxD(Sc).Value)
            SaveVariables(eDataToApply.Inlet, S)
        Next S

        ' As with the channel, the inlet type selects which saved set becomes current.
        RecoverVariables(eDataToApply.Inlet, MainMenu.GetCurrentInstance.GetRadioIndex(eDataToApply.Inlet, InlType(Sc)))
        '""'''end of inlets variables section

        MainMenu.GetCurrentInstance.ProgressBar.Value = 60

        '"'starting the hydrology  variables section
        Input(1, Caption)
        Input(1, HydName)
        Input(1, Caption)
        Input(1, Natule)
        HydType(Sc) = StringToEnum(GetType(ExpressEnums.EnumHydType), Natule, False)

        ' Three hydrology sets. Each holds six composite area/CN pairs and three segments each for
        ' sheet, shallow and channel flow.
        For S As Short = 0 To 2
            Input(1, Caption)
            Input(1, AR(Sc).Value)
            Input(1, Caption)
            Input(1, CN(Sc))
            Input(1, Caption)
            Input(1, Natule)
            TcMethod(Sc) = StringToEnum(GetType(ExpressEnums.EnumTcMethod), Natule, False)
            Input(1, Caption)
            Input(1, TC(Sc))
            Input(1, Caption)
            Input(1, Natule)
            DIST(Sc) = StringToEnum(GetType(ExpressEnums.EnumDIST), Natule, False)
            Input(1, Caption)
            Input(1, STDUR(Sc))
            Input(1, Caption)
            Input(1, SHF(Sc))
            Input(1, Caption)
            Input(1, FI(Sc))
            Input(1, Caption)
            Input(1, QTarget(Sc).Value)
            Input(1, Caption)
            Input(1, BS(Sc))
            Input(1, Caption)
            Input(1, HYL(Sc).Value)
            ' One caption precedes all six pairs, which are then read with no captions between
            ' them.
            Input(1, Caption)
            For J = 1 To 6
                Input(1, CompA(Sc, J).Value)
                Input(1, CompCN(Sc, J))
            Next J
            ' Two caption fields come back to back here before the sheet-flow segments.
            Input(1, Caption)
            Input(1, Caption)
            For J = 1 To 3
                Input(1, Caption)
                ' The stored segment number is read into Seg only to keep the reads aligned; later
                ' reads and the IDF loops overwrite it.
                Input(1, Seg)
                Input(1, Caption)
                Input(1, SHEETNV(Sc, J))
                Input(1, Caption)
                Input(1, SHEETFL(Sc, J).Value)
                Input(1, Caption)
                Input(1, SHEETPRECIP(Sc, J).Value)
                Input(1, Caption)
                Input(1, SHEETSLOPE(Sc, J))
            Next J
            Input(1, Caption)
            For J = 1 To 3
                Input(1, Caption)
                Input(1, Seg)
                Input(1, Caption)
                Input(1, SHALLOWFL(Sc, J).Value)
                Input(1, Caption)
                Input(1, SHALLOWSLOPE(Sc, J))
                Input(1, Caption)
                Input(1, Natule)
                SHALLOWVEL(Sc, J) = StringToEnum(GetType(ExpressEnums.EnumSHALLOWVEL), Natule, False)
            Next J
            Input(1, Caption)
            For J = 1 To 3
                Input(1, Caption)
                Input(1, Seg)
                Input(1, Caption)
                Input(1, CHANNELAREA(Sc, J).Value)
                Input(1, Caption)
                Input(1, CHANNELWP(Sc, J).Value)
                Input(1, Caption)
                Input(1, CHANNELSLOPE(Sc, J))
                Input(1, Caption)
                Input(1, CHANNELNV(Sc, J))
                Input(1, Caption)
                Input(1, CHANNELFL(Sc, J).Value)
            Next J
            SaveVariables(eDataToApply.Hydrology, S)
        Next S

        ' Restores the hydrology set that matches the chosen hydrology type.
        RecoverVariables(eDataToApply.Hydrology, MainMenu.GetCurrentInstance.GetRadioIndex(eDataToApply.Hydrology, HydType(Sc)))
        '""end of hydrology variables section

        MainMenu.GetCurrentInstance.ProgressBar.Value = 80

        ' Stores the recovered hydrology set back under its own index before the weir section is
        ' read.
        SaveVariables(eDataToApply.Hydrology, MainMenu.GetCurrentInstance.GetRadioIndex(eDataToApply.Hydrology, HydType(Sc)))
        '"'starting the weir variables section
        Input(1, Caption)
        Input(1, WeirName)
        Input(1, Caption)
        Input(1, Natule)
        WeirType(Sc) = StringToEnum(GetType(ExpressEnums.EnumWeirType), Natule, False)

        ' Six weir sets, each ending in SaveVariables, with the set matching the weir type
        ' recovered after the loop.
        For S As Short = 0 To 5
            Input(1, Caption)
            Input(1, Natule)
            WeirCrest(Sc) = StringToEnum(GetType(ExpressEnums.EnumWeirCrest), Natule, False)
            Input(1, Caption)
            Input(1, WeirL(Sc).Value)
            Input(1, Caption)
            Input(1, WeirD(Sc).Value)
            Input(1, Caption)
            Input(1, Weira(Sc).Value)
            Input(1, Caption)
            Input(1, Weirz(Sc))
            Input(1, Caption)
            Input(1, Weirx(Sc).Value)
            Input(1, Caption)
            Input(1, WeirCoeff(Sc))
            Input(1, Caption)
            Input(1, Natule)
            WeirMethod(Sc) = StringToEnum(GetType(ExpressEnums.EnumWeirMethod), Natule, False)
            Input(1, Caption)
            Input(1, WeirQMax(Sc).Value)
            Input(1, Caption)
            Input(1, WeirQINCR(Sc))
            Input(1, Caption)
            Input(1, WeirKnownD(Sc).Value)
            SaveVariables(eDataToApply.Weir, S)
        Next S
        MainMenu.GetCurrentInstance.ProgressBar.Value = 90

        RecoverVariables(eDataToApply.Weir, MainMenu.GetCurrentInstance.GetRadioIndex(eDataToApply.Weir, WeirType(Sc)))
        '"'starting the IDF section
        Input(1, Caption)
        ' After the caption before the title, the IDF fields have no captions except the one
        ' between the two tables.
        Input(1, IDFTITLE)
        ' GoMetric follows the title directly, and the IDF type text follows it.
        Input(1, GoMetric)
        Input(1, Natule)

        IDFType = StringToEnum(GetType(ExpressEnums.EnumIDFType), Natule, False)
        ' Eight coefficients each for the B, D, E and F series are read with the same suffix
        ' order, 32 values in all.
        Input(1, B1.Value)
        Input(1, B2.Value)
        Input(1, B3.Value)
        Input(1, B5.Value)
        Input(1, B10.Value)
        Input(1, B25.Value)
        Input(1, B50.Value)
        Input(1, B100.Value)
        Input(1, D1.Value) : Input(1, D2.Value) : Input(1, D3.Value) : Input(1, D5.Value) : Input(1, D10.Value) : Input(1, D25.Value) : Input(1, D50.Value) : Input(1, D100.Value) : Input(1, E1.Value) : Input(1, E2.Value) : Input(1, E3.Value) : Input(1, E5.Value) : Input(1, E10.Value) : Input(1, E25.Value) : Input(1, E50.Value) : Input(1, E100.Value) : Input(1, F1.Value) : Input(1, F2.Value) : Input(1, F3.Value) : Input(1, F5.Value) : Input(1, F10.Value) : Input(1, F25.Value) : Input(1, F50.Value) : Input(1, F100.Value)

        ' IDF sets the row count for both tables. Each row of the first table holds four values;
        ' if IDF is below 1, neither loop reads anything.
        For Seg = 1 To IDF
            Input(1, MIN5(Seg).Value)
            Input(1, MIN15(Seg).Value)
            Input(1, MIN30(Seg).Value)
            Input(1, MIN60(Seg).Value)
        Next Seg
        Input(1, Caption)
        ' Each row of the second table holds two values, all read after a single caption.
        For Seg = 1 To IDF
            Input(1, SCSP(Seg).Value)
            Input(1, SCS6(Seg).Value)
        Next Seg
    End Sub
End Module
