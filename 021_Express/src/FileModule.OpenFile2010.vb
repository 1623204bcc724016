Imports Microsoft.VisualBasic.ApplicationServices
Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic
Imports System.Globalization.NumberStyles
Imports System.Globalization
Imports Express.ExpressEnums
Imports Express.UnitConverters
Partial Friend Module FileModule

    Private Sub OpenFile_2010()
        Dim I As Short
        Dim J As Short
        Dim ChannelIndex As Short
        Dim InletIndex As Short
        Dim HydroIndex As Short
        Dim HydGraphIndex As Short

        Dim EnumStr As String = String.Empty
        Dim DummyStr As String = String.Empty
        Dim IsSI As Boolean

        ' The file is a sequence of comma-delimited fields read by position from file number 1.
        ' Most values follow a label field, which is read into DummyStr and discarded. Every read
        ' must stay in the same order the file was written, or each later field lands in the wrong
        ' variable.
        Input(1, DummyStr)
        Input(1, IsSI)
        ' A mismatch exits here, before ClearAllVariables runs, so the project data already in
        ' memory is left as it was.
        If IsSI <> UnitConvertersManager.IsSI Then
            'the file is not of the unit system that Civil Express currently is
            If UnitConvertersManager.IsSI = True Then
                Msg = String.Format(My.Resources.FileModule__0__is_in_US_Customary_units__You_must_first_change_the_system_units_to_US_Customary_from_the_Options_menu_, FILN)
            Else
                Msg = String.Format(My.Resources.FileModule__0__is_in_SI_units__You_must_first_change_the_system_units_to_SI_from_the_Options_menu_, FILN)
            End If
            MsgBox(Msg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.FileModule_Incompatible_unit_title)
            ' Clearing FILN and restoring the new-file title stops the session from naming the
            ' rejected file. The cursor and progress bar are reset because the load stops here.
            FILN = String.Empty
            Title = My.Resources.ExpressApp_New_hxp
            FileClose()
            MainMenu.GetCurrentInstance.Cursor = Cursors.Default
            MainMenu.GetCurrentInstance.ProgressBar.Value = MainMenu.GetCurrentInstance.ProgressBar.Minimum
            Exit Sub
        End If
        'CONTROL SECTION

        ClearAllVariables()

        Input(1, DummyStr)
        Input(1, CulvName)
        Input(1, DummyStr)
        Input(1, INVD(SC).Value)
        Input(1, DummyStr)
        Input(1, INVU(SC).Value)
        Input(1, DummyStr)
        Input(1, RLC(SC).Value)
        Input(1, DummyStr)
        Input(1, SLINV(SC))
        Input(1, DummyStr)
        Input(1, PRISE(SC).Value)
        Input(1, DummyStr)
        Input(1, PSPAN(SC).Value)
        Input(1, DummyStr)
        Input(1, EnumStr)

        ' Abbreviated shape names are expanded to the full resource text before parsing. Any other
        ' text is passed to StringToEnum as it is.
        If EnumStr = My.Resources.ResourceManager.GetString("ExpressApp_Cir") Then
            'translation between files of different system language versions
            EnumStr = My.Resources.ResourceManager.GetString("ExpressApp_Circular")
        ElseIf EnumStr = My.Resources.ResourceManager.GetString("ExpressApp_Ell") Then
            'translation between files of different system language versions
            EnumStr = My.Resources.ResourceManager.GetString("ExpressApp_Elliptical")
        Else
            'does not change.
        End If

        LType(SC) = EnumFuncs.StringToEnum(GetType(EnumLType), EnumStr, False)

        Input(1, DummyStr)
        Input(1, NB(SC))
        Input(1, DummyStr)
        Input(1, NVC(SC))
        Input(1, DummyStr)
        Input(1, EnumStr)

        Dim InletEdge As EnumINLEDGE
        InletEdge = EnumFuncs.StringToEnum(GetType(EnumINLEDGE), EnumStr, False)
        'translation between files of different system language versions

        EnumFuncs.ConvertEnumLTypeINLEDGE2EnumCulvertTypeCulvertEntrance(LType(SC), InletEdge, _
                CulvertType(SC), CulvertEntrance(SC))

        Input(1, DummyStr)
        Input(1, TOPELEV(SC).Value)
        Input(1, DummyStr)
        Input(1, TOPWIDTH(SC).Value)
        Input(1, DummyStr)
        Input(1, CRESTWIDTH(SC).Value)

        ' The two widths of tops and bases used to be stored in a file
        ' This is not needed now.


        Input(1, DummyStr)
        Input(1, QMIN(SC).Value)
        Input(1, DummyStr)
        Input(1, QMax(SC).Value)
        Input(1, DummyStr)
        Input(1, QINCR(SC).Value)
        Input(1, DummyStr)
        Input(1, EnumStr)


        Select Case EnumStr
            ' These cases compare against the invariant-culture resource text and store the text
            ' for the current UI language. Anything else, including a known water-surface
            ' elevation, is stored unchanged.
            Case My.Resources.ResourceManager.GetString("ExpressApp_Crown", _
                CultureInfo.InvariantCulture)
                'translation between files of different system language versions
                StartHG(SC) = My.Resources.ExpressApp_Crown
            Case My.Resources.ResourceManager.GetString("ExpressApp_Normal", _
                CultureInfo.InvariantCulture)
                'translation between files of different system language versions
                StartHG(SC) = My.Resources.ExpressApp_Normal
            Case My.Resources.ResourceManager.GetString("ExpressApp__dc_D__2", _
                CultureInfo.InvariantCulture)
                'translation between files of different system language versions
                StartHG(SC) = My.Resources.ExpressApp__dc_D__2
            Case My.Resources.ResourceManager.GetString("ExpressApp_Critical", _
                CultureInfo.InvariantCulture)
                'translation between files of different system language versions
                StartHG(SC) = My.Resources.ExpressApp_Critical
            Case Else  '"Known WS Elevation" OR another language: 
                StartHG(SC) = EnumStr    'does not change.
        End Select


        ' Progress moves through fixed milestones: 20 after the culvert section, then 60, 80 and
        ' 90.
        MainMenu.GetCurrentInstance.ProgressBar.Value = 20
        ' Open 'Channel Info
        Input(1, DummyStr)
        Input(1, ChannelName)
        Input(1, DummyStr)
        Input(1, EnumStr)
        ChType(SC) = EnumFuncs.StringToEnum(GetType(EnumChType), EnumStr, False)
        'translation between files of different system language versions

        For ChannelIndex = 0 To 5
            ' Six channel variants follow in the file. Each one is read into the SC slot and must
            ' be saved before the next pass overwrites it.
            Input(1, DummyStr)
            Input(1, ChInvEl(SC).Value)
            Input(1, DummyStr)
            Input(1, BWidth(SC).Value)
            Input(1, DummyStr)
            Input(1, SideSlopeL(SC))
            Input(1, DummyStr)
            Input(1, SideSlopeR(SC))
            Input(1, DummyStr)
            Input(1, DepthDia(SC).Value)
            Input(1, DummyStr)
            Input(1, Sx(SC))
            Input(1, DummyStr)
            Input(1, Sw(SC))
            Input(1, DummyStr)
            Input(1, GutterWidth(SC).Value)
            Input(1, DummyStr)
            Input(1, ChSLINV(SC))
            Input(1, DummyStr)
            Input(1, ChNVC(SC))
            Input(1, DummyStr)
            Input(1, EnumStr)
            ChMethod(SC) = EnumFuncs.StringToEnum(GetType(EnumChMethod), EnumStr, False)
            Input(1, DummyStr)
            Input(1, ChQMIN(SC).Value)
            Input(1, DummyStr)
            Input(1, ChQMax(SC).Value)
            Input(1, DummyStr)
            Input(1, ChQINCR(SC))
            Input(1, DummyStr)
            Input(1, ChKnownD(SC).Value)

            ' Stores the variant just read under ChannelIndex 0 to 5. After the loop,
            ' RecoverVariables restores the variant that matches ChType(SC). Without that step,
            ' the SC slot would keep the sixth variant.
            SaveVariables(2, ChannelIndex)
        Next ChannelIndex

        ' There are 51 rows, 0 to 50, with one label each. Each row gives two StaEl columns and a
        ' ChUNVC value.
        For J = 0 To 50
            ' Read Channel Array data
            MainMenu.GetCurrentInstance.ProgressBar.Value = 20 + CInt((J + 1) * 0.4)
            Input(1, DummyStr)
            Input(1, StaEl(J, 0, SC).Value)

            Input(1, StaEl(J, 1, SC).Value)
            Input(1, ChUNVC(J, SC))
        Next J

        '
        '    'Recover Channel data for the SCth scenario
        RecoverVariables(2, MainMenu.GetCurrentInstance.GetRadioIndex(2, ChType(SC)))
        '    'Let the channel data be listed in file next to the Scenario SC

        'Open INLET.ROUTINE
        Input(1, DummyStr)
        Input(1, InletName)
        Input(1, DummyStr)
        Input(1, EnumStr)

        InlType(SC) = EnumFuncs.StringToEnum(GetType(EnumInlType), EnumStr, False)
        'translation between files of different system language versions

        For InletIndex = 0 To 5
            ' Six inlet variants follow, stored and then recovered in the same way as the channel
            ' variants.
            Input(1, DummyStr)
            Input(1, INL(SC).Value)
            Input(1, DummyStr)
            Input(1, INGS(SC))

            Input(1, DummyStr)
            Input(1, INSW(SC))
            Input(1, DummyStr)
            Input(1, INSX(SC))
            Input(1, DummyStr)
            Input(1, INTH(SC).Value)
            Input(1, DummyStr)
            Input(1, INGW(SC).Value)
            Input(1, DummyStr)
            Input(1, GAREA(SC).Value)
            Input(1, DummyStr)
            Input(1, GTL(SC).Value)
            Input(1, DummyStr)
            Input(1, GTW(SC).Value)
            Input(1, DummyStr)
            Input(1, EnumStr)
            INLSAG(SC) = EnumFuncs.StringToEnum(GetType(EnumINLSAG), EnumStr, False)
            'translation between files of different system language versions
            Input(1, DummyStr)
            Input(1, DEPINL(SC).Value)
            Input(1, DummyStr)
            Input(1, GUTTERNV(SC))
            Input(1, DummyStr)
            Input(1, EnumStr)
            InlMethod(SC) = EnumFuncs.StringToEnum(GetType(EnumInlMethod), EnumStr, False)
            'translation between files of different system language versions

            Input(1, DummyStr)
            Input(1, InlQMIN(SC).Value)
            Input(1, DummyStr)
            Input(1, InlQMax(SC).Value)
            Input(1, DummyStr)
            Input(1, InlMaxD(SC).Value)

            SaveVariables(3, InletIndex)
        Next InletIndex

        '    'Recover INLET data for the SCth scenario
        RecoverVariables(3, MainMenu.GetCurrentInstance.GetRadioIndex(3, InlType(SC)))
        '    'Let the inlet data be listed in file next to the Scenario SC

        'Open HYDRO.DATA
        MainMenu.GetCurrentInstance.ProgressBar.Value = 60
        ' The hydrology block holds three variants, indexes 0 to 2. Each has the same fixed
        ' layout, including three tables of three rows each.
        Input(1, DummyStr)
        Input(1, HydName)
        Input(1, DummyStr)
        Input(1, EnumStr)
        HydType(SC) = EnumFuncs.StringToEnum(GetType(EnumHydType), EnumStr, False)
        'translation between files of different system language versions


        For HydroIndex = 0 To 2
            ' first has to read AR(SC).Value, CN(SC), TcMethod(SC)
            Input(1, DummyStr)
            Input(1, AR(SC).Value)

            Input(1, DummyStr)
            Input(1, CN(SC))

            Input(1, DummyStr)
            Input(1, EnumStr)
            TcMethod(SC) = EnumFuncs.StringToEnum(GetType(EnumTcMethod), EnumStr, False)
            'translation between files of different system language versions

            Input(1, DummyStr)
            Input(1, TC(SC))
            Input(1, DummyStr)
            Input(1, EnumStr)
            DIST(SC) = EnumFuncs.StringToEnum(GetType(EnumDIST), EnumStr, False)
            'translation between files of different system language versions
            Input(1, DummyStr)
            Input(1, STDUR(SC))

            Input(1, DummyStr)
            Input(1, SHF(SC))
            Input(1, DummyStr)
            Input(1, FI(SC))
            Input(1, DummyStr)
            Input(1, QTarget(SC).Value)
            Input(1, DummyStr)
            Input(1, BS(SC))

            Input(1, DummyStr)

            Input(1, HYL(SC).Value)
            Input(1, DummyStr)
            'Read CompA(SC), CompCN(SC)

            For I = 1 To 6
                ' Six pairs with no labels follow, one CompA value then one CompCN value for each
                ' index from 1 to 6.
                Input(1, CompA(SC, I).Value)

                Input(1, CompCN(SC, I))
            Next I

            ' Two label fields come before the first table.
            Input(1, DummyStr)
            Input(1, DummyStr)

            For I = 1 To 3
                Input(1, DummyStr)
                ' J only absorbs the row number stored in the file, and that value is never used.
                ' It must still read as a Short, or the read fails.
                Input(1, J)
                Input(1, DummyStr)
                Input(1, SHEETNV(SC, I))


                Input(1, DummyStr)
                Input(1, SHEETFL(SC, I).Value)

                Input(1, DummyStr)
                Input(1, SHEETPRECIP(SC, I).Value)

                Input(1, DummyStr)

                Input(1, SHEETSLOPE(SC, I))
            Next I

            Input(1, DummyStr)

            For I = 1 To 3
                Input(1, DummyStr)
                Input(1, J)
                Input(1, DummyStr)

                Input(1, SHALLOWFL(SC, I).Value)

                Input(1, DummyStr)

                Input(1, SHALLOWSLOPE(SC, I))
                Input(1, DummyStr)
                Input(1, EnumStr)
                SHALLOWVEL(SC, I) = EnumFuncs.StringToEnum(GetType(EnumSHALLOWVEL), EnumStr, False)
                'translation between files of different system language versions
            Next I


            Input(1, DummyStr)

            For I = 1 To 3
                Input(1, DummyStr)
                Input(1, J)
                Input(1, DummyStr)
                Input(1, CHANNELAREA(SC, I).Value)

                Input(1, DummyStr)
                Input(1, CHANNELWP(SC, I).Value)

                Input(1, DummyStr)
                Input(1, CHANNELSLOPE(SC, I))

                Input(1, DummyStr)

                Input(1, CHANNELNV(SC, I))
                Input(1, DummyStr)
                Input(1, CHANNELFL(SC, I).Value)
            Next I
            'Save Hydro data for this hydrograph type of the SCth scenario
            SaveVariables(4, HydroIndex)
        Next HydroIndex
        '    'Recover Hydrograph type data for the SCth scenario
        RecoverVariables(4, MainMenu.GetCurrentInstance.GetRadioIndex(4, HydType(SC)))
        MainMenu.GetCurrentInstance.ProgressBar.Value = 80
        '    'Let the Hydrograph data be listed in file next to the Scenario SC
        'save Hydro data for HydType of the SCth scenario
        SaveVariables(4, MainMenu.GetCurrentInstance.GetRadioIndex(4, HydType(SC)))

        'Open FLOOD.DATA
        Input(1, DummyStr)
        Input(1, WeirName)

        Input(1, DummyStr)
        Input(1, EnumStr)
        WeirType(SC) = EnumFuncs.StringToEnum(GetType(EnumWeirType), EnumStr, False)
        'translation between files of different system language versions

        For HydGraphIndex = 0 To 5


            ' Six weir variants follow, indexes 0 to 5.
            Input(1, DummyStr)
            Input(1, EnumStr)
            WeirCrest(SC) = EnumFuncs.StringToEnum(GetType(EnumWeirCrest), EnumStr, False)
            'translation between files of different system language versions

            Input(1, DummyStr)
            Input(1, WeirL(SC).Value)

            Input(1, DummyStr)
            Input(1, WeirD(SC).Value)

            Input(1, DummyStr)
            Input(1, Weira(SC).Value)

            Input(1, DummyStr)

            Input(1, Weirz(SC))

            Input(1, DummyStr)

            Input(1, Weirx(SC).Value)

            Input(1, DummyStr)

            Input(1, WeirCoeff(SC))

            Input(1, DummyStr)
            Input(1, EnumStr)

            WeirMethod(SC) = EnumFuncs.StringToEnum(GetType(EnumWeirMethod), EnumStr, False)
            'translation between files of different system language versions


            Input(1, DummyStr)
            Input(1, WeirQMax(SC).Value)

            Input(1, DummyStr)
            Input(1, WeirQINCR(SC))
            Input(1, DummyStr)
            Input(1, WeirKnownD(SC).Value)

            SaveVariables(5, HydGraphIndex)
        Next HydGraphIndex
        '    'Recover Weir data for the SCth scenario
        MainMenu.GetCurrentInstance.ProgressBar.Value = 90
        ' Restores the weir variant that matches WeirType(SC). Until this runs, the SC slot holds
        ' the last variant read.
        RecoverVariables(5, MainMenu.GetCurrentInstance.GetRadioIndex(5, WeirType(SC)))
        '    'Let the Weir data be listed in file next to the Scenario SC

        'Open CANAL1.DATA

        Input(1, DummyStr)
        Input(1, IDFTITLE)
        ' GoMetric and the IDF type string have no label field in front of them.
        Input(1, GoMetric)


        Input(1, EnumStr)
        IDFType = EnumFuncs.StringToEnum(GetType(EnumIDFType), EnumStr, False)
        'translation between files of different system language versions

        Input(1, B1.Value)

        Input(1, B2.Value)

        Input(1, B3.Value)

        Input(1, B5.Value)

        Input(1, B10.Value)

        Input(1, B25.Value)

        Input(1, B50.Value)

        Input(1, B100.Value)

        Input(1, D1.Value)

        Input(1, D2.Value)

        Input(1, D3.Value)

        Input(1, D5.Value)

        Input(1, D10.Value)

        Input(1, D25.Value)

        Input(1, D50.Value)

        Input(1, D100.Value)


        Input(1, E1.Value)

        Input(1, E2.Value)

        Input(1, E3.Value)

        Input(1, E5.Value)

        Input(1, E10.Value)

        Input(1, E25.Value)

        Input(1, E50.Value)

        Input(1, E100.Value)

        Input(1, F1.Value)

        Input(1, F2.Value)

        Input(1, F3.Value)

        Input(1, F5.Value)

        Input(1, F10.Value)

        Input(1, F25.Value)

        Input(1, F50.Value)

        Input(1, F100.Value)


        ' Each of the IDF rows holds four values, MIN5, MIN15, MIN30 and MIN60. If IDF is below 1,
        ' nothing is read here. The label read that follows would then take the next field
        ' instead.
        For J = 1 To IDF
            Input(1, MIN5(J).Value)
            Input(1, MIN15(J).Value)
            Input(1, MIN30(J).Value)
            Input(1, MIN60(J).Value)
        Next J

        Input(1, DummyStr)

        ' A second table of IDF rows follows, with two values per row, SCSP then SCS6.
        For J = 1 To IDF
            Input(1, SCSP(J).Value)
            Input(1, SCS6(J).Value)
        Next J

    End Sub

End Module
