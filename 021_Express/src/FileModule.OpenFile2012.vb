' Reads a project saved in the 2012 format from file number 1 and loads it into the module's
' shared variables. It first compares the unit system stored in the file with the current one; on
' a mismatch it warns, closes the files, resets the title and progress bar and stops. Otherwise it
' clears all variables and reads the sections in a fixed order: culvert, channel, inlet,
' hydraulics, structure, then drain data. Most values are preceded by a label field that is read
' into SaveInput and thrown away, and enumerated values are read as text and converted with
' EnumFuncs.StringToEnum. The channel, inlet, hydraulics and weir sections each hold one block per
' type: each block is read into slot Sc and stored with SaveVariables, then RecoverVariables
' brings back the block for the type currently selected on the main window.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Module FileModule
#Region "VERSION 2012"


    ''' <summary>
    ''' Expects file number 1 already open for sequential input, with FILN holding its name for
    ''' messages; every read must match the writer's field order exactly, since one extra or missing
    ''' Input shifts all later fields.
    ''' </summary>
    Private Sub OpenFile_2012()

        ' Because English is True, comparing IsSI to it is true when the program is currently in
        ' SI, which means the differing file must be US Customary.
        Const English As Boolean = True
        ' L serves as the station and IDF row counter, and also absorbs the index fields in the
        ' segment tables, whose values are not kept.
        Dim L As Short
        ' M walks the six subarea pairs and the three-row segment tables.
        Dim M As Short

        ' read data from Express2012 format file
        Dim SaveInput As String = String.Empty
        ' Holds the text form of an enumerated or text field before it is converted or mapped.
        Dim SaveInput2 As String = String.Empty
        ' The first field is discarded; only the unit flag that follows is checked.
        Input(1, SaveInput)  ' access number
        Dim WholeStateSI As Boolean
        ' Input converts the stored field to Boolean, giving True when the file was written in SI.
        Input(1, WholeStateSI)
        If WholeStateSI <> UnitConvertersManager.IsSI Then
            If UnitConvertersManager.IsSI = English Then
                Msg = String.Format(My.Resources.Resources.FileModule__0__is_in_US_Customary_units__You_must_first_change_the_system_units_to_US_Customary_from_the_Options_menu_, FILN)
            Else
                Msg = String.Format(My.Resources.Resources.FileModule__0__is_in_SI_units__You_must_first_change_the_system_units_to_SI_from_the_Options_menu_, FILN)
            End If
            MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.Resources.FileModule_Incompatible_unit_title)
            ' Clearing FILN and restoring the default title makes the window show an unsaved new
            ' project rather than the rejected file.
            FILN = String.Empty
            Title = My.Resources.Resources.ExpressApp_New_hxp
            ' With no arguments FileClose closes every file opened with FileOpen, including file
            ' number 1.
            FileClose()
            MainMenu.GetCurrentInstance.Cursor = Cursors.Default
            MainMenu.GetCurrentInstance.ProgressBar.Value = MainMenu.GetCurrentInstance.ProgressBar.Minimum
            Exit Sub
        End If

        ' Clearing happens only after the unit check passes, so a rejected file leaves the current
        ' project untouched.
        Call ClearAllVariables()

        ' From here on, each value is preceded by a label field read into SaveInput and ignored.
        Input(1, SaveInput)
        Input(1, CulvName)
        Input(1, SaveInput)
        Input(1, INVD(Sc).Value)
        Input(1, SaveInput)
        Input(1, INVU(Sc).Value)
        Input(1, SaveInput)
        Input(1, RLC(Sc).Value)
        Input(1, SaveInput)
        Input(1, SLINV(Sc))
        Input(1, SaveInput)
        Input(1, PRISE(Sc).Value)
        Input(1, SaveInput)
        Input(1, PSPAN(Sc).Value)
        Input(1, SaveInput)
        Input(1, SaveInput2) 'LType(sc)
        ' Short type labels are mapped to the full resource text before parsing, so both the short
        ' and the long form end up as the same enum value.
        If SaveInput2 = My.Resources.ResourceManager.GetString("ExpressApp_Cir") Then
            SaveInput2 = My.Resources.ResourceManager.GetString("ExpressApp_Circular")
        ElseIf SaveInput2 = My.Resources.ResourceManager.GetString("ExpressApp_Ell") Then
            SaveInput2 = My.Resources.ResourceManager.GetString("ExpressApp_Elliptical")
        End If
        LType(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumLType), SaveInput2, False)
        Input(1, SaveInput)
        Input(1, NB(Sc))
        Input(1, SaveInput)
        Input(1, NVC(Sc))
        Input(1, SaveInput)
        Input(1, SaveInput2) 'CulvertType(sc)
        CulvertType(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumCulvertType), SaveInput2, False)
        Input(1, SaveInput)
        Input(1, SaveInput2) 'CulvertEntrance(sc)
        CulvertEntrance(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumCulvertEntrance), SaveInput2, False)
        Input(1, SaveInput)
        Input(1, TOPELEV(Sc).Value)
        Input(1, SaveInput)
        Input(1, TOPWIDTH(Sc).Value)
        Input(1, SaveInput)
        Input(1, CRESTWIDTH(Sc).Value)
        Input(1, SaveInput)
        Input(1, QMIN(Sc).Value)
        Input(1, SaveInput)
        Input(1, QMax(Sc).Value)
        Input(1, SaveInput)
        Input(1, QINCR(Sc).Value)
        Input(1, SaveInput)
        Input(1, SaveInput2) 'StartHG(sc)
        ' Each known label is compared with its invariant-culture resource text and replaced by
        ' the resource for the current resource culture, so a file saved with invariant text is
        ' shown in the interface language. Unrecognised text is stored as it was read.
        Select Case SaveInput2
            Case My.Resources.ResourceManager.GetString("ExpressApp_Crown", Globalization.CultureInfo.InvariantCulture)
                StartHG(Sc) = My.Resources.ExpressApp_Crown
            Case My.Resources.ResourceManager.GetString("ExpressApp_Normal", Globalization.CultureInfo.InvariantCulture)
                StartHG(Sc) = My.Resources.ExpressApp_Normal
            Case My.Resources.ResourceManager.GetString("ExpressApp__dc_D__2", Globalization.CultureInfo.InvariantCulture)
                StartHG(Sc) = My.Resources.ExpressApp__dc_D__2
            Case My.Resources.ResourceManager.GetString("ExpressApp_Critical", Globalization.CultureInfo.InvariantCulture)
                StartHG(Sc) = My.Resources.ExpressApp_Critical
            Case Else
                StartHG(Sc) = SaveInput2
        End Select

        ' The progress bar moves through fixed points of 20, 60, 80 and 90 as the sections finish.
        MainMenu.GetCurrentInstance.ProgressBar.Value = 20

        '   Channel   

        Input(1, SaveInput)
        Input(1, ChannelName)
        Input(1, SaveInput)
        Input(1, SaveInput2) 'ChType(sc)
        ChType(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumChType), SaveInput2, False)
        ' Six channel blocks, K from 0 to 5, are read in turn into slot Sc, and each one is stored
        ' under K before the next overwrites it.
        For K As Short = 0 To 5
            Input(1, SaveInput)
            Input(1, ChInvEl(Sc).Value)
            Input(1, SaveInput)
            Input(1, BWidth(Sc).Value)
            Input(1, SaveInput)
            Input(1, SideSlopeL(Sc))
            Input(1, SaveInput)
            Input(1, SideSlopeR(Sc))
            Input(1, SaveInput)
            Input(1, DepthDia(Sc).Value)
            Input(1, SaveInput)
            Input(1, Sx(Sc))
            Input(1, SaveInput)
            Input(1, Sw(Sc))
            Input(1, SaveInput)
            Input(1, GutterWidth(Sc).Value)
            Input(1, SaveInput)
            Input(1, ChSLINV(Sc))
            Input(1, SaveInput)
            Input(1, ChNVC(Sc))
            Input(1, SaveInput)
            Input(1, SaveInput2) 'ChMethod(sc)
            ChMethod(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumChMethod), SaveInput2, False)
            Input(1, SaveInput)
            Input(1, ChQMIN(Sc).Value)
            Input(1, SaveInput)
            Input(1, ChQMax(Sc).Value)
            Input(1, SaveInput)
            Input(1, ChQINCR(Sc))
            Input(1, SaveInput)
            Input(1, ChKnownD(Sc).Value)
            ' Copies the block just read into storage index K of section 2, so the next pass can
            ' reuse the Sc slot.
            SaveVariables(2, K)
        Next K
        ' The 51 station rows are read once, outside the per-type blocks. The bar shows 20 +
        ' CInt(L * 0.4): for example, L = 25 gives 30 and L = 50 gives 40.
        For L = 0 To 50
            MainMenu.GetCurrentInstance.ProgressBar.Value = 20 + CInt(L * 0.4)
            Input(1, SaveInput)
            Input(1, StaEl(L, 0, Sc).Value)
            Input(1, StaEl(L, 1, Sc).Value)
            Input(1, ChUNVC(L, Sc))
        Next L
        ' Loads the stored block whose index matches the channel type chosen on the main window,
        ' leaving that type's values in slot Sc.
        RecoverVariables(2, MainMenu.GetCurrentInstance.GetRadioIndex(2, ChType(Sc)))

        '          INLET

        Input(1, SaveInput)
        Input(1, InletName)
        Input(1, SaveInput)
        Input(1, SaveInput2) 'InlType(sc)
        InlType(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumInlType), SaveInput2, False)
        ' Six inlet blocks follow the same read, store and recover pattern as the channel section.
        For K As Short = 0 To 5
            Input(1, SaveInput)
            Input(1, INL(Sc).Value)
            Input(1, SaveInput)
            Input(1, INGS(Sc))
            Input(1, SaveInput)
            Input(1, INSW(Sc))
            Input(1, SaveInput)
            Input(1, INSX(Sc))
            Input(1, SaveInput)
            Input(1, INTH(Sc).Value)
            Input(1, SaveInput)
            Input(1, INGW(Sc).Value)
            Input(1, SaveInput)
            Input(1, GAREA(Sc).Value)
            Input(1, SaveInput)
            Input(1, GTL(Sc).Value)
            Input(1, SaveInput)
            Input(1, GTW(Sc).Value)
            Input(1, SaveInput)
            Input(1, SaveInput2) 'INLSAG(sc)
            INLSAG(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumINLSAG), SaveInput2, False)
            Input(1, SaveInput)
            Input(1, DEPINL(Sc).Value)
            Input(1, SaveInput)
            Input(1, GUTTERNV(Sc))
            Input(1, SaveInput)
            Input(1, SaveInput2) 'InlMethod(sc)
            InlMethod(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumInlMethod), SaveInput2, False)
            Input(1, SaveInput)
            Input(1, InlQMIN(Sc).Value)
            Input(1, SaveInput)
            Input(1, InlQMax(Sc).Value)
            Input(1, SaveInput)
            Input(1, InlMaxD(Sc).Value)
            SaveVariables(3, K)
        Next'InlK
        ' Restores the inlet block that matches the selected inlet type.
        RecoverVariables(3, MainMenu.GetCurrentInstance.GetRadioIndex(3, InlType(Sc)))

        '            HYDRAULICS              

        MainMenu.GetCurrentInstance.ProgressBar.Value = 60

        Input(1, SaveInput)
        Input(1, HydName)
        Input(1, SaveInput)
        Input(1, SaveInput2) 'HydType(sc)
        HydType(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumHydType), SaveInput2, False)
        ' The hydraulics section holds only three blocks, K from 0 to 2.
        For K As Short = 0 To 2
            Input(1, SaveInput)
            Input(1, AR(Sc).Value)
            Input(1, SaveInput)
            Input(1, CN(Sc))
            Input(1, SaveInput)
            Input(1, SaveInput2) 'TcMethod(sc)
            TcMethod(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumTcMethod), SaveInput2, False)
            Input(1, SaveInput)
            Input(1, TC(Sc))
            Input(1, SaveInput)
            Input(1, SaveInput2) 'DIST(sc)
            DIST(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumDIST), SaveInput2, False)
            Input(1, SaveInput)
            Input(1, STDUR(Sc))
            Input(1, SaveInput)
            Input(1, SHF(Sc))
            Input(1, SaveInput)
            Input(1, FI(Sc))
            Input(1, SaveInput)
            Input(1, QTarget(Sc).Value)
            Input(1, SaveInput)
            Input(1, BS(Sc))
            Input(1, SaveInput)
            Input(1, HYL(Sc).Value)
            Input(1, SaveInput)

            ' The six subarea pairs are read without label fields between them.
            For M = 1 To 6
                Input(1, CompA(Sc, M).Value)
                Input(1, CompCN(Sc, M))
            Next M
            ' Two label fields separate the subarea pairs from the first segment table.
            Input(1, SaveInput)

            Input(1, SaveInput)

            For M = 1 To 3
                Input(1, SaveInput)
                ' The row index stored in the file is read into L and discarded, because the row
                ' is addressed by M instead.
                Input(1, L)
                Input(1, SaveInput)
                Input(1, SHEETNV(Sc, M))
                Input(1, SaveInput)
                Input(1, SHEETFL(Sc, M).Value)
                Input(1, SaveInput)
                Input(1, SHEETPRECIP(Sc, M).Value)
                Input(1, SaveInput)
                Input(1, SHEETSLOPE(Sc, M))
            Next M
            ' A label field separates each of the three-row segment tables.
            Input(1, SaveInput)
            For M = 1 To 3
                Input(1, SaveInput)
                Input(1, L)
                Input(1, SaveInput)
                Input(1, SHALLOWFL(Sc, M).Value)
                Input(1, SaveInput)
                Input(1, SHALLOWSLOPE(Sc, M))
                Input(1, SaveInput)
                Input(1, SaveInput2) 'SHALLOWVEL(sc, M)
                SHALLOWVEL(Sc, M) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumSHALLOWVEL), SaveInput2, False)
            Next M
            Input(1, SaveInput)
            For M = 1 To 3
                Input(1, SaveInput)
                Input(1, L)
                Input(1, SaveInput)
                Input(1, CHANNELAREA(Sc, M).Value)
                Input(1, SaveInput)
                Input(1, CHANNELWP(Sc, M).Value)
                Input(1, SaveInput)
                Input(1, CHANNELSLOPE(Sc, M))
                Input(1, SaveInput)
                Input(1, CHANNELNV(Sc, M))
                Input(1, SaveInput)
                Input(1, CHANNELFL(Sc, M).Value)
            Next M
            ' Stores this hydraulics block under index K of section 4.
            SaveVariables(4, K)
        Next ' K-channel types
        ' Restores the hydraulics block that matches the selected type.
        RecoverVariables(4, MainMenu.GetCurrentInstance.GetRadioIndex(4, HydType(Sc)))

        MainMenu.GetCurrentInstance.ProgressBar.Value = 80

        '            STRUCTURE
        SaveVariables(4, MainMenu.GetCurrentInstance.GetRadioIndex(4, HydType(Sc)))

        Input(1, SaveInput)
        Input(1, WeirName)
        Input(1, SaveInput)
        Input(1, SaveInput2) 'WeirType(sc)
        WeirType(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumWeirType), SaveInput2, False)
        ' Six weir blocks, each stored under K in section 5.
        For K As Short = 0 To 5
            Input(1, SaveInput)
            Input(1, SaveInput2) 'WeirCrest(sc)
            WeirCrest(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumWeirCrest), SaveInput2, False)
            Input(1, SaveInput)
            Input(1, WeirL(Sc).Value)
            Input(1, SaveInput)
            Input(1, WeirD(Sc).Value)
            Input(1, SaveInput)
            Input(1, Weira(Sc).Value)
            Input(1, SaveInput)
            Input(1, Weirz(Sc))
            Input(1, SaveInput)
            Input(1, Weirx(Sc).Value)
            Input(1, SaveInput)
            Input(1, WeirCoeff(Sc))
            Input(1, SaveInput)
            Input(1, SaveInput2) 'WeirMethod(sc)
            WeirMethod(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumWeirMethod), SaveInput2, False)
            Input(1, SaveInput)
            Input(1, WeirQMax(Sc).Value)
            Input(1, SaveInput)
            Input(1, WeirQINCR(Sc))
            Input(1, SaveInput)
            Input(1, WeirKnownD(Sc).Value)
            SaveVariables(5, K)
        Next ' K  weir
        MainMenu.GetCurrentInstance.ProgressBar.Value = 90
        ' Restores the weir block that matches the selected weir type.
        RecoverVariables(5, MainMenu.GetCurrentInstance.GetRadioIndex(5, WeirType(Sc)))

        '              DRAIN              

        Input(1, SaveInput)
        ' Apart from this title label and one later marker, the drain fields have no label fields
        ' in front of them.
        Input(1, IDFTITLE)

        ' The GoMetric flag and the IDF type text follow the title without labels.
        Input(1, GoMetric)
        Input(1, SaveInput2) 'IDFType
        IDFType = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumIDFType), SaveInput2, False)

        ' Thirty-two single values follow in a fixed order: the groups B, D, E and F, each with
        ' suffixes 1, 2, 3, 5, 10, 25, 50 and 100.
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
        ' IDF is not read from the file, so its current value sets how many rows are read. It must
        ' equal the count used when the file was written, or every later field is misaligned.
        For L = 1 To IDF
            Input(1, MIN5(L).Value)
            Input(1, MIN15(L).Value)
            Input(1, MIN30(L).Value)
            Input(1, MIN60(L).Value)
        Next
        ' A single marker field separates the four-column table from the two-column table.
        Input(1, SaveInput)  ' Now reading kdrainage variable   
        ' This second table uses the same IDF row count as the first.
        For L = 1 To IDF
            Input(1, SCSP(L).Value)
            Input(1, SCS6(L).Value)
        Next

    End Sub

#End Region

End Module
