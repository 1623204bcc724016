''' <summary>
''' Keeps the program's shared state in module-level fields and arrays and runs the culvert
''' hydraulics on it. Main sizes every per-scenario array to Max+1 entries after UpdateUnit loads
''' the constants; after that, every routine reads and writes the scenario selected by Sc.
''' ComputeCulv is the entry point for a culvert: it fills in a missing pipe size and inverts, sets
''' a starting downstream grade from StartHG, and hands off by shape to the circular, box,
''' elliptical or arch routines for critical depth, normal depth and upstream stage. It then
''' compares that stage with inlet-control headwater and may run SuperCrit to look for a hydraulic
''' jump. Scratch values such as T, WP, HRDN, TCR, HcOvrD and HalfArea pass between these routines
''' as module fields, so the call order inside ComputeCulv matters, while SaveVariables,
''' RecoverVariables and their helpers copy one scenario's inputs to and from per-slot arrays
''' indexed by RadioID.
''' </summary>
Module Module1

    Public TableArray As DataTable = New DataTable()

    Public ContextID As Short  'Help ID
    Public HelpMe As Integer
    Public LocalRootFolder As String = String.Empty
    Public LocalRootFolderExpress As String = String.Empty
    Public LocalRootFolderIDF As String = String.Empty
    Public AppRootFolder As String = String.Empty


    ''' <summary>
    ''' Message text, set by the error handlers in ComputeCulv and SuperCrit just before MsgBox
    ''' shows it.
    ''' </summary>
    Public Msg As String
    Public INeedSaved As Boolean
    Public GoMetric As Boolean
    Public RunButClicked As Boolean
    Public PreTabIndex As Short

    'Print Setup
    Public PrintLandscape As Object
    Public DoPrint As Boolean
    Public PrintMono As Boolean
    Public PrintNumerical As Object
    Public PrintGraph As Object

    'Units
    Public UnitFormat As String
    Public UnitIn As String
    Public UnitFeet As String
    Public UnitAcre As String
    Public UnitArea As String
    Public UnitQ As String
    Public UnitSlope As String
    Public UnitVel As String
    Public UnitIntensity As String
    Public UnitVol As String
    Public UnitTime As String
    ''' <summary>
    ''' Scale for fixed tolerances and clearances in the culvert routines: the code multiplies it by
    ''' 0.01 for a depth match to critical and by 2 for the clear distance kept at the barrel's
    ''' upstream end. Main sets it to 1.
    ''' </summary>
    Public SIFeet As Single

    'Constants
    Public PI As Single
    ''' <summary>
    ''' Used as gravitational acceleration in every velocity head V^2/(2g) and in the critical-flow
    ''' and momentum terms Q^2/(gA). UpdateUnit assigns it, so it is zero until that has run.
    ''' </summary>
    Public g As Single
    Public InchPerFt As Single
    ''' <summary>
    ''' Constant in the Manning form used throughout. Friction slope is computed as
    ''' (Q·n/(ManEq·A·R^0.667))^2, and the normal-depth target as Q·n/(ManEq·√S).
    ''' </summary>
    Public ManEq As Single
    Public RatK As Single
    Public Cw As Single
    Public Cbcw As Single
    Public CurbK As Single
    Public CWw As Single
    Public ManDia As Single
    Public GutterKc As Single
    ''' <summary>
    ''' Selects the unsubmerged inlet form in ComputeCulv. A value of 2 zeroes both the slope term
    ''' and HcOvrD, so only K·(Q/(A·√D))^M remains.
    ''' </summary>
    Public EquationFrom As Integer
    ''' <summary>
    ''' Multiplier on the upstream velocity head when ComputeCulv decides inlet control and builds
    ''' EGJ = HGUP + (1 + JLC)·HVUP. UpdateUnit sets it to 0, which reduces the inlet-control
    ''' comparison to HGUP alone.
    ''' </summary>
    Public JLC As Single
    ''' <summary>
    ''' Inlet-control coefficients read by ComputeCulv: c and y enter the submerged form, K and M
    ''' the unsubmerged form, and SCF multiplies the barrel slope in both. GetHDS5ParametersKMcY
    ''' returns a set of such values for each entrance choice.
    ''' </summary>
    Public HDS5c As Single
    Public HDS5y As Single
    Public HDS5K As Single
    Public HDS5M As Single
    Public HDS5SCF As Single

    'Design defaults
    Public VD As Single
    ''' <summary>
    ''' Smallest and largest diameters PIPESIZE may return. They are in inches, because the size is
    ''' compared before dividing by InchPerFt. Main sets 12 and 120.
    ''' </summary>
    Public MNPS As Single
    Public MXPS As Single
    ''' <summary>
    ''' When set, PIPESIZE replaces a 21, 27 or 33 inch result by the size 3 inches smaller. These
    ''' swaps run before the MNPS and MXPS clamps, so a clamp can still override them.
    ''' </summary>
    Public OMIT21 As Boolean
    Public OMIT27 As Boolean
    Public OMIT33 As Boolean
    ''' <summary>
    ''' Lower bound on the slope SETINVERTS chooses, held as a percentage. The slope is multiplied
    ''' by 100 before the comparison, so 0.2 means 0.002.
    ''' </summary>
    Public MinSlope As Single
    Public CurbHeight As Single
    Public NVI As Single
    Public DesignD As Single
    Public DInletLength As Single
    Public DThroatHt As Single
    Public DGrateArea As Single
    Public DGrateWidth As Single
    Public DGrateLength As Single
    Public DSx As Single
    Public DSw As Single
    Public DGutterWidth As Single
    Public DDepression As Single
    Public DGutterNv As Single
    Public CurrentCalc() As Boolean
    ''' <summary>
    ''' Raised by the error handlers of ComputeCulv and SuperCrit after the message is shown.
    ''' Nothing in this module clears it again.
    ''' </summary>
    Public ErrorCalcStop As Boolean
    ''' <summary>
    ''' Index of the scenario that every calculation and save/recover routine works on. None of
    ''' these routines takes a scenario argument, so Sc must be set before they are called.
    ''' </summary>
    Public Sc As Short
    ''' <summary>
    ''' Upper bound of each per-scenario array. Main ReDims with (Max), so Max = 1 gives indices 0
    ''' and 1.
    ''' </summary>
    Public Max As Short
    Public CulvName As String
    Public ChannelName As String
    Public InletName As String
    Public HydName As String

    'Culvert data
    Public INVD() As LengthFt2M
    Public INVU() As LengthFt2M
    Public RLC() As LengthFt2M
    Public SLINV() As Single
    Public PRISE() As LengthFt2M
    Public PSPAN() As LengthFt2M
    Public LType() As ExpressEnums.EnumLType
    Public NB() As Short
    Public NVC() As Single
    Public CulvertType() As ExpressEnums.EnumCulvertType
    Public CulvertEntrance() As ExpressEnums.EnumCulvertEntrance
    Public TOPELEV() As LengthFt2M
    Public TOPWIDTH() As LengthFt2M
    Public CRESTWIDTH() As LengthFt2M
    Public QMIN() As FlowCfs2Cms
    Public QMax() As FlowCfs2Cms
    Public QINCR() As FlowCfs2Cms
    ''' <summary>
    ''' QCH is the flow used by every hydraulic routine for the scenario. ComputeCulv sets it to
    ''' zero when it is below 0 or above 32000.
    ''' </summary>
    Public QCH() As FlowCfs2Cms
    Public QTop() As FlowCfs2Cms
    Public QTotal() As Single
    ''' <summary>
    ''' Starting downstream condition held as text. ComputeCulv, ELIP and SuperCrit compare it with
    ''' resource strings for crown, normal, critical and the (dc+D)/2 option. Any other text is
    ''' converted implicitly and used as a tailwater elevation.
    ''' </summary>
    Public StartHG() As String
    ''' <summary>
    ''' InletControl holds the inlet-control headwater elevation from ComputeCulv. InlControl is set
    ''' when that elevation exceeds the outlet-control stage plus JLC velocity heads.
    ''' </summary>
    Public InletControl() As Single
    Public InlControl() As Boolean
    Public JL() As Single
    ''' <summary>
    ''' Hydraulic grade at the downstream end, the upstream end and the inlet. ComputeCulv sets HGJ
    ''' either to the inlet-control elevation or to the upstream energy grade.
    ''' </summary>
    Public HGDN() As LengthFt2M
    Public HGUP() As LengthFt2M
    Public HGJ() As LengthFt2M
    Public EGD() As Single
    Public EGU() As Single
    Public EGJ() As Single
    Public HVDN() As Single
    Public HVUP() As Single
    Public SEUP() As Single
    Public SEDN() As Single
    Public ARDN() As Single
    Public ARUP() As Single
    Public VDN() As VelFts2Ms
    Public VUP() As VelFts2Ms
    ''' <summary>
    ''' Normal depth, downstream and upstream flow depths, and critical depth per scenario. DEPD and
    ''' DEPU are clamped to the rise, and ComputeCulv zeroes all four before each run.
    ''' </summary>
    Public NDepth() As Single
    Public DEPD() As Single
    Public DEPU() As Single
    Public CD() As Single
    ''' <summary>
    ''' Single scalar shared by the normal-depth, critical and stage routines for the current
    ''' hydraulic radius. Each routine overwrites it, so a value only holds until the next such
    ''' call.
    ''' </summary>
    Public HRDN As Single
    ''' <summary>
    ''' Raised by ComputeCulv only around the normal-depth call. While it is set, ELIP skips its
    ''' critical-depth and stage sections and returns after setting NDepth.
    ''' </summary>
    Public FindNormal As Boolean
    ''' <summary>
    ''' Stop value for the stage searches. CRITICAL leaves the critical central angle here for
    ''' circular barrels, while the box and arch paths load the critical depth CD. A search that
    ''' lands on T = TCR exits with the upstream stage at critical.
    ''' </summary>
    Public TCR As Single
    ''' <summary>
    ''' Hydraulic-jump results written by SuperCrit: the grades and velocity heads on either side,
    ''' the distance of the jump from the outlet, its length, and whether a jump was found.
    ''' ComputeCulv zeroes them first.
    ''' </summary>
    Public HGJ2() As Single
    Public HGJ1() As Single
    Public HVJ2() As Single
    Public HVJ1() As Single
    Public JmpLoc() As Single
    Public JmpLen() As Single
    Public Jump() As Boolean
    ''' <summary>
    ''' Table of 101 values filled by LoadCentroid and read through GetCentroid with a depth ratio.
    ''' SuperCrit scales each result by the rise and uses it as the lever distance in its momentum
    ''' term.
    ''' </summary>
    Public Centroid() As Single

    'Culvert results
    Public Q() As FlowCfs2Cms
    Public QT() As FlowCfs2Cms
    Public VelD() As VelFts2Ms
    Public VelU() As VelFts2Ms
    Public DD() As LengthFt2M
    Public DU() As LengthFt2M
    Public HGD() As LengthFt2M
    Public HGU() As LengthFt2M
    Public HGE() As LengthFt2M
    Public HJ1() As Single
    Public HJ2() As Single
    Public ED() As Single
    Public EU() As Single
    Public EJ() As Single
    Public VHJ1() As Single
    Public VHJ2() As Single
    Public Jmp() As Boolean
    Public InlCtl() As Boolean
    Public InletCtl() As Single
    Public JmpL() As Single
    Public JmpTh() As Single

    'Channel data
    Public ChCurrentCalc() As Boolean
    Public ChType() As ExpressEnums.EnumChType
    Public BWidth() As LengthFt2M
    Public SideSlopeL() As Single
    Public SideSlopeR() As Single
    Public DepthDia() As LengthFt2M
    Public Sx() As Single
    Public Sw() As Single
    Public GutterWidth() As LengthFt2M
    Public ChSLINV() As Single
    Public ChNVC() As Single
    Public ChMethod() As ExpressEnums.EnumChMethod
    Public ChQMIN() As FlowCfs2Cms
    Public ChQMax() As FlowCfs2Cms
    Public ChQINCR() As Single
    Public ChKnownD() As LengthFt2M
    ''' <summary>
    ''' Main sizes it as 51 by 2 by scenario, and ChUNVC as 51 by scenario.
    ''' </summary>
    Public StaEl(,,) As LengthFt2M
    Public ChInvEl() As LengthFt2M
    Public ChUNVC(,) As Single
    Public CompNV As Single
    Public ChQ() As FlowCfs2Cms
    Public ChDepth() As LengthFt2M
    Public ChArea() As AreaSqft2Sqm
    Public ChVel() As VelFts2Ms
    Public ChWp() As LengthFt2M
    Public ChYc() As LengthFt2M
    Public ChTopWid() As LengthFt2M
    Public ChEGL() As LengthFt2M

    'Inlet data
    Public InCurrentCalc() As Boolean
    Public InlType() As ExpressEnums.EnumInlType
    Public INL() As LengthFt2M
    Public INGS() As Single
    Public INSW() As Single
    Public INSX() As Single
    Public INTH() As LengthIn2MM
    Public INGW() As LengthFt2M
    Public GAREA() As AreaSqft2Sqm
    Public GTL() As LengthFt2M
    Public GTW() As LengthFt2M
    Public INLSAG() As ExpressEnums.EnumINLSAG
    Public DEPINL() As LengthIn2MM
    Public GUTTERNV() As Single
    Public InlMethod() As ExpressEnums.EnumInlMethod
    Public InlQMIN() As FlowCfs2Cms
    Public InlQMax() As FlowCfs2Cms
    Public InlMaxD() As LengthIn2MM
    Public QC() As Single
    Public QBY() As Single
    Public InletSpread() As Single
    Public InletDepth() As Single
    Public InletWeirControl() As Boolean
    Public GutterSpread() As Single
    Public GutterDepth() As Single
    Public GutterVel As Single
    Public SplashOverVel As Single
    Public GDepth As Single
    Public GSpread As Single
    Public InlQ() As FlowCfs2Cms
    Public InlQC() As FlowCfs2Cms
    Public InlQBY() As FlowCfs2Cms
    Public InlISpread() As Single
    Public InlIDepth() As LengthFt2M
    Public InlWeirControl() As Boolean
    Public InlGSpread() As LengthFt2M
    Public InlGDepth() As Single
    Public InlGVel() As VelFts2Ms
    Public InlSplashOverVel() As VelFts2Ms
    Public InlEff() As Single
    Public InlBypDepth() As LengthFt2M
    Public InlBypSpread() As LengthFt2M

    'Hydrograph data
    Public IDF As Short
    Public HydCurrentCalc() As Boolean
    Public HydType() As ExpressEnums.EnumHydType
    Public AR() As AreaAc2Ha
    Public CN() As Single
    Public CompCN(,) As Single
    Public CompA(,) As AreaAc2Ha
    Public TcMethod() As ExpressEnums.EnumTcMethod
    Public TC() As Short
    Public DIST() As ExpressEnums.EnumDIST
    Public STDUR() As Single
    Public SHF() As Single
    Public FI() As Short
    Public QTarget() As FlowCfs2Cms
    Public TPU As Single
    Public TBU As Single
    Public QPU As Single
    Public B2 As IntensityInhr2Cmhr
    Public B1 As IntensityInhr2Cmhr
    Public B3 As IntensityInhr2Cmhr
    Public B10 As IntensityInhr2Cmhr
    Public B5 As IntensityInhr2Cmhr
    Public B25 As IntensityInhr2Cmhr
    Public B50 As IntensityInhr2Cmhr
    Public B100 As IntensityInhr2Cmhr
    Public D2 As IntensityInhr2Cmhr
    Public D1 As IntensityInhr2Cmhr
    Public D3 As IntensityInhr2Cmhr
    Public D10 As IntensityInhr2Cmhr
    Public D5 As IntensityInhr2Cmhr
    Public D25 As IntensityInhr2Cmhr
    Public D50 As IntensityInhr2Cmhr
    Public D100 As IntensityInhr2Cmhr
    Public E2 As IntensityInhr2Cmhr
    Public E1 As IntensityInhr2Cmhr
    Public E3 As IntensityInhr2Cmhr
    Public E10 As IntensityInhr2Cmhr
    Public E5 As IntensityInhr2Cmhr
    Public E25 As IntensityInhr2Cmhr
    Public E50 As IntensityInhr2Cmhr
    Public E100 As IntensityInhr2Cmhr
    Public F2 As IntensityInhr2Cmhr
    Public F1 As IntensityInhr2Cmhr
    Public F3 As IntensityInhr2Cmhr
    Public F10 As IntensityInhr2Cmhr
    Public F5 As IntensityInhr2Cmhr
    Public F25 As IntensityInhr2Cmhr
    Public F50 As IntensityInhr2Cmhr
    Public F100 As IntensityInhr2Cmhr
    Public MIN5() As IntensityInhr2Cmhr
    Public MIN15() As IntensityInhr2Cmhr
    Public MIN30() As IntensityInhr2Cmhr
    Public MIN60() As IntensityInhr2Cmhr
    Public H35 As Short
    Public NOAA As Short
    Public IDFType As ExpressEnums.EnumIDFType
    Public IDFFILN As String
    Public IDFTITLE As String
    Public Title As String
    Public FILN As String
    Public ProductKey As String
    Public SCSP() As IntensityInhr2Cmhr
    Public SCS6() As IntensityInhr2Cmhr
    Public PT() As Single
    Public PRECIPFILN As String
    Public PRECIPTITLE As String
    Public DUR() As Short
    Public Hyd() As Single
    Public VOLIn() As Single
    Public HOut() As Single
    Public VOLOut() As Single
    Public ReqStor() As Single
    Public PStage() As Single
    Public ReqDia() As Single
    Public ReqVel() As Single
    Public ReqTime() As Single
    Public OrifArea() As Single
    Public Hydro() As Single
    Public QPK() As FlowCfs2Cms
    Public TPK() As Short
    Public VOL() As VolCuft2Cum
    Public MSTOR() As VolCuft2Cum
    Public TOTP() As Single
    Public INTENS() As Single
    Public PN As Short
    Public HydNPoints As Short
    Public StageMax As Short
    Public SHEETNV(,) As Single
    Public SHEETFL(,) As LengthFt2M
    Public SHEETPRECIP(,) As LengthIn2CM
    Public SHEETSLOPE(,) As Single
    Public SHALLOWFL(,) As LengthFt2M
    Public SHALLOWSLOPE(,) As Single
    Public SHALLOWVEL(,) As ExpressEnums.EnumSHALLOWVEL
    Public CHANNELAREA(,) As AreaSqft2Sqm
    Public CHANNELWP(,) As LengthFt2M
    Public CHANNELSLOPE(,) As Single
    Public CHANNELNV(,) As Single
    Public CHANNELFL(,) As LengthFt2M
    Public BS() As Single
    Public HYL() As LengthFt2M

    'Weir data
    Public WeirName As String
    Public WeirMethod() As ExpressEnums.EnumWeirMethod
    Public WeirType() As ExpressEnums.EnumWeirType
    Public WeirL() As LengthFt2M
    Public WeirD() As LengthFt2M
    Public Weira() As LengthFt2M
    Public Weirz() As Single
    Public Weirx() As LengthFt2M
    Public WeirCoeff() As Single
    Public WeirCrest() As ExpressEnums.EnumWeirCrest
    Public WeirCurrentCalc() As Boolean
    Public WeirQINCR() As Short
    Public WeirQMax() As FlowCfs2Cms
    Public WeirKnownD() As LengthFt2M
    Public WeirQ() As FlowCfs2Cms
    Public WeirDepth() As LengthFt2M
    Public WeirTopWid() As LengthFt2M
    Public WeirArea() As AreaSqft2Sqm
    Public WeirVel() As VelFts2Ms
    Public WeirEGL() As LengthFt2M

    'Channel common variables
    Public CHANNEL_BWidth(6) As LengthFt2M
    Public CHANNEL_SideSlopeL(6) As Single
    Public CHANNEL_SideSlopeR(6) As Single
    Public CHANNEL_DepthDia(6) As LengthFt2M
    Public CHANNEL_Sx(6) As Single
    Public CHANNEL_Sw(6) As Single
    Public CHANNEL_GutterWidth(6) As LengthFt2M
    Public CHANNEL_ChInvEl(6) As LengthFt2M
    Public CHANNEL_ChSLINV(6) As Single
    Public CHANNEL_ChNVC(6) As Single
    Public CHANNEL_ChMethod(6) As ExpressEnums.EnumChMethod
    Public CHANNEL_ChQINCR(6) As Single
    Public CHANNEL_ChQMIN(6) As FlowCfs2Cms
    Public CHANNEL_ChQMax(6) As FlowCfs2Cms
    Public CHANNEL_ChKnownD(6) As LengthFt2M

    'Inlet common variables
    Public INLET_INLSAG(6) As ExpressEnums.EnumINLSAG
    Public INLET_INL(6) As LengthFt2M
    Public INLET_INTH(6) As LengthIn2MM
    Public INLET_GAREA(6) As AreaSqft2Sqm
    Public INLET_GTW(6) As LengthFt2M
    Public INLET_GTL(6) As LengthFt2M
    Public INLET_INSW(6) As Single
    Public INLET_INSX(6) As Single
    Public INLET_DEPINL(6) As LengthIn2MM
    Public INLET_INGW(6) As LengthFt2M
    Public INLET_INGS(6) As Single
    Public INLET_GUTTERNV(6) As Single
    Public INLET_InlMethod(6) As ExpressEnums.EnumInlMethod
    Public INLET_InlMaxD(6) As LengthIn2MM
    Public INLET_InlQMIN(6) As FlowCfs2Cms
    Public INLET_InlQMax(6) As FlowCfs2Cms

    'Hydrograph common variables
    Public HYD_AR(3) As AreaAc2Ha
    Public HYD_CN(3) As Single
    Public HYD_CompCN(3, 7) As Single
    Public HYD_CompA(3, 7) As AreaAc2Ha
    Public HYD_TcMethod(3) As ExpressEnums.EnumTcMethod
    Public HYD_TC(3) As Single
    Public HYD_DIST(3) As ExpressEnums.EnumDIST
    Public HYD_STDUR(3) As Single
    Public HYD_SHF(3) As Single
    Public HYD_FI(3) As Short
    Public HYD_QTarget(3) As FlowCfs2Cms
    Public HYD_BS(3) As Single
    Public HYD_HYL(3) As LengthFt2M
    Public HYD_SHEETNV(3, 4) As Single
    Public HYD_SHEETFL(3, 4) As LengthFt2M
    Public HYD_SHEETPRECIP(3, 4) As LengthIn2CM
    Public HYD_SHEETSLOPE(3, 4) As Single
    Public HYD_SHALLOWFL(3, 4) As LengthFt2M
    Public HYD_SHALLOWSLOPE(3, 4) As Single
    Public HYD_SHALLOWVEL(3, 4) As ExpressEnums.EnumSHALLOWVEL
    Public HYD_CHANNELAREA(3, 4) As AreaSqft2Sqm
    Public HYD_CHANNELWP(3, 4) As LengthFt2M
    Public HYD_CHANNELSLOPE(3, 4) As Single
    Public HYD_CHANNELNV(3, 4) As Single
    Public HYD_CHANNELFL(3, 4) As LengthFt2M

    'Weir common variables
    Public WEIR_WeirCrest(6) As ExpressEnums.EnumWeirCrest
    Public WEIR_WeirL(6) As LengthFt2M
    Public WEIR_WeirD(6) As LengthFt2M
    Public WEIR_Weirx(6) As LengthFt2M
    Public WEIR_Weirz(6) As Single
    Public WEIR_Weira(6) As LengthFt2M
    Public WEIR_WeirCoeff(6) As Single
    Public WEIR_WeirMethod(6) As ExpressEnums.EnumWeirMethod
    Public WEIR_WeirQINCR(6) As Short
    Public WEIR_WeirQMax(6) As FlowCfs2Cms
    Public WEIR_WeirKnownD(6) As LengthFt2M

    'Helper functions to clear all variables
    Public Sub ClearAllVariables()
        ' Resets slots 0 through 5 of the channel, inlet and weir copies, and hydrograph rows 0
        ' through 2. Enumerated method fields and the inlet geometry arrays keep their old values.
        ' The inlet sag flag is set to Sag and the shallow-velocity type to NONE rather than zero.
        For RadioID As Short = 0 To 5
            CHANNEL_BWidth(RadioID).Value = 0
            CHANNEL_SideSlopeL(RadioID) = 0
            CHANNEL_SideSlopeR(RadioID) = 0
            CHANNEL_DepthDia(RadioID).Value = 0
            CHANNEL_Sx(RadioID) = 0
            CHANNEL_Sw(RadioID) = 0
            CHANNEL_GutterWidth(RadioID).Value = 0
            CHANNEL_ChInvEl(RadioID).Value = 0
            CHANNEL_ChSLINV(RadioID) = 0
            CHANNEL_ChNVC(RadioID) = 0
            CHANNEL_ChQINCR(RadioID) = 0
            CHANNEL_ChQMIN(RadioID).Value = 0
            CHANNEL_ChQMax(RadioID).Value = 0
            CHANNEL_ChKnownD(RadioID).Value = 0

            INLET_INLSAG(RadioID) = ExpressEnums.EnumINLSAG.ExpressApp_Sag
            INLET_INGS(RadioID) = 0
            INLET_InlMaxD(RadioID).Value = 0
            INLET_InlQMIN(RadioID).Value = 0
            INLET_InlQMax(RadioID).Value = 0

            ' Only three hydrograph slots are in use, so the hydrograph reset is skipped for
            ' RadioID 3 to 5.
            If (RadioID < 3) Then
                HYD_AR(RadioID).Value = 0
                HYD_CN(RadioID) = 0
                HYD_TC(RadioID) = 0
                HYD_STDUR(RadioID) = 0
                HYD_SHF(RadioID) = 0
                HYD_FI(RadioID) = 0
                HYD_QTarget(RadioID).Value = 0
                HYD_BS(RadioID) = 0
                HYD_HYL(RadioID).Value = 0

                For i As Short = 1 To 6
                    HYD_CompCN(RadioID, i) = 0
                    HYD_CompA(RadioID, i).Value = 0
                Next i

                For i As Short = 1 To 3
                    HYD_SHEETNV(RadioID, i) = 0
                    HYD_SHEETFL(RadioID, i).Value = 0
                    HYD_SHEETPRECIP(RadioID, i).Value = 0
                    HYD_SHEETSLOPE(RadioID, i) = 0
                    HYD_SHALLOWFL(RadioID, i).Value = 0
                    HYD_SHALLOWSLOPE(RadioID, i) = 0
                    HYD_SHALLOWVEL(RadioID, i) = ExpressEnums.EnumSHALLOWVEL.NONE
                    HYD_CHANNELAREA(RadioID, i).Value = 0
                    HYD_CHANNELWP(RadioID, i).Value = 0
                    HYD_CHANNELSLOPE(RadioID, i) = 0
                    HYD_CHANNELNV(RadioID, i) = 0
                    HYD_CHANNELFL(RadioID, i).Value = 0
                Next
            End If

            WEIR_WeirL(RadioID).Value = 0
            WEIR_WeirD(RadioID).Value = 0
            WEIR_Weirx(RadioID).Value = 0
            WEIR_Weirz(RadioID) = 0
            WEIR_Weira(RadioID).Value = 0
            WEIR_WeirCoeff(RadioID) = 0
            WEIR_WeirQINCR(RadioID) = 0
            WEIR_WeirQMax(RadioID).Value = 0
            WEIR_WeirKnownD(RadioID).Value = 0
        Next

    End Sub

    ''' <summary>
    ''' Copies only the total area, curve number and the six composite rows of scenario Sc into
    ''' hydrograph slot RadioID. Any TABID other than 4 leaves everything unchanged.
    ''' </summary>
    Public Sub SaveComp(ByVal TABID As Short, ByVal RadioID As Short)
        If (TABID = 4) Then
            HYD_AR(RadioID).Value = AR(Sc).Value
            HYD_CN(RadioID) = CN(Sc)

            For i As Short = 1 To 6
                HYD_CompCN(RadioID, i) = CompCN(Sc, i)
                HYD_CompA(RadioID, i).Value = CompA(Sc, i).Value
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies only the time-of-concentration inputs of scenario Sc into hydrograph slot RadioID:
    ''' TC, BS, HYL and three rows of sheet, shallow and channel segments. The rest of the slot is
    ''' left as it was, and only TABID 4 acts.
    ''' </summary>
    Public Sub SaveTR55(ByVal TABID As Short, ByVal RadioID As Short)
        If (TABID = 4) Then
            HYD_TC(RadioID) = TC(Sc)
            HYD_BS(RadioID) = BS(Sc)
            HYD_HYL(RadioID).Value = HYL(Sc).Value

            For i As Short = 1 To 3
                HYD_SHEETNV(RadioID, i) = SHEETNV(Sc, i)
                HYD_SHEETFL(RadioID, i).Value = SHEETFL(Sc, i).Value
                HYD_SHEETPRECIP(RadioID, i).Value = SHEETPRECIP(Sc, i).Value
                HYD_SHEETSLOPE(RadioID, i) = SHEETSLOPE(Sc, i)
                HYD_SHALLOWFL(RadioID, i).Value = SHALLOWFL(Sc, i).Value
                HYD_SHALLOWSLOPE(RadioID, i) = SHALLOWSLOPE(Sc, i)
                HYD_SHALLOWVEL(RadioID, i) = SHALLOWVEL(Sc, i)
                HYD_CHANNELAREA(RadioID, i).Value = CHANNELAREA(Sc, i).Value
                HYD_CHANNELWP(RadioID, i).Value = CHANNELWP(Sc, i).Value
                HYD_CHANNELSLOPE(RadioID, i) = CHANNELSLOPE(Sc, i)
                HYD_CHANNELNV(RadioID, i) = CHANNELNV(Sc, i)
                HYD_CHANNELFL(RadioID, i).Value = CHANNELFL(Sc, i).Value
            Next
        End If
    End Sub


    'Helper functions of saving, and recovering data
    Public Sub SaveVariables(ByVal TABID As Short, ByVal RadioID As Short)
        ' TABID picks the input group: 2 channel, 3 inlet, 4 hydrograph, 5 weir; any other value
        ' copies nothing. Each case copies scenario Sc into slot RadioID and is undone by the
        ' matching case of RecoverVariables.
        Select Case TABID
            Case 2
                'Channel
                CHANNEL_BWidth(RadioID).Value = BWidth(Sc).Value
                CHANNEL_SideSlopeL(RadioID) = SideSlopeL(Sc)
                CHANNEL_SideSlopeR(RadioID) = SideSlopeR(Sc)
                CHANNEL_DepthDia(RadioID).Value = DepthDia(Sc).Value
                CHANNEL_Sx(RadioID) = Sx(Sc)
                CHANNEL_Sw(RadioID) = Sw(Sc)
                CHANNEL_GutterWidth(RadioID).Value = GutterWidth(Sc).Value
                CHANNEL_ChInvEl(RadioID).Value = ChInvEl(Sc).Value
                CHANNEL_ChSLINV(RadioID) = ChSLINV(Sc)
                CHANNEL_ChNVC(RadioID) = ChNVC(Sc)
                CHANNEL_ChMethod(RadioID) = ChMethod(Sc)
                CHANNEL_ChQINCR(RadioID) = ChQINCR(Sc)
                CHANNEL_ChQMIN(RadioID).Value = ChQMIN(Sc).Value
                CHANNEL_ChQMax(RadioID).Value = ChQMax(Sc).Value
                CHANNEL_ChKnownD(RadioID).Value = ChKnownD(Sc).Value
            Case 3
                'Inlet
                INLET_INLSAG(RadioID) = INLSAG(Sc)
                ' The geometry goes into every slot, so after any save all six inlet slots share
                ' the current geometry. RecoverVariables therefore returns the same geometry
                ' whichever RadioID it is given.
                For i As Short = 0 To 5
                    INLET_INL(i).Value = INL(Sc).Value
                    INLET_INTH(i).Value = INTH(Sc).Value
                    INLET_GAREA(i).Value = GAREA(Sc).Value
                    INLET_GTW(i).Value = GTW(Sc).Value
                    INLET_GTL(i).Value = GTL(Sc).Value
                    INLET_INSW(i) = INSW(Sc)
                    INLET_INSX(i) = INSX(Sc)
                    INLET_DEPINL(i).Value = DEPINL(Sc).Value
                    INLET_INGW(i).Value = INGW(Sc).Value
                    INLET_GUTTERNV(i) = GUTTERNV(Sc)
                Next

                INLET_INGS(RadioID) = INGS(Sc)
                INLET_InlMethod(RadioID) = InlMethod(Sc)
                INLET_InlMaxD(RadioID).Value = InlMaxD(Sc).Value
                INLET_InlQMIN(RadioID).Value = InlQMIN(Sc).Value
                INLET_InlQMax(RadioID).Value = InlQMax(Sc).Value
            Case 4
                'Hydro
                HYD_AR(RadioID).Value = AR(Sc).Value
                HYD_CN(RadioID) = CN(Sc)
                HYD_TcMethod(RadioID) = TcMethod(Sc)
                HYD_TC(RadioID) = TC(Sc)
                HYD_DIST(RadioID) = DIST(Sc)
                HYD_STDUR(RadioID) = STDUR(Sc)
                HYD_SHF(RadioID) = SHF(Sc)
                HYD_FI(RadioID) = FI(Sc)
                HYD_QTarget(RadioID).Value = QTarget(Sc).Value
                HYD_BS(RadioID) = BS(Sc)
                HYD_HYL(RadioID).Value = HYL(Sc).Value

                For i As Short = 1 To 6
                    HYD_CompCN(RadioID, i) = CompCN(Sc, i)
                    HYD_CompA(RadioID, i).Value = CompA(Sc, i).Value
                Next

                For i As Short = 1 To 3
                    HYD_SHEETNV(RadioID, i) = SHEETNV(Sc, i)
                    HYD_SHEETFL(RadioID, i).Value = SHEETFL(Sc, i).Value
                    HYD_SHEETPRECIP(RadioID, i).Value = SHEETPRECIP(Sc, i).Value
                    HYD_SHEETSLOPE(RadioID, i) = SHEETSLOPE(Sc, i)
                    HYD_SHALLOWFL(RadioID, i).Value = SHALLOWFL(Sc, i).Value
                    HYD_SHALLOWSLOPE(RadioID, i) = SHALLOWSLOPE(Sc, i)
                    HYD_SHALLOWVEL(RadioID, i) = SHALLOWVEL(Sc, i)
                    HYD_CHANNELAREA(RadioID, i).Value = CHANNELAREA(Sc, i).Value
                    HYD_CHANNELWP(RadioID, i).Value = CHANNELWP(Sc, i).Value
                    HYD_CHANNELSLOPE(RadioID, i) = CHANNELSLOPE(Sc, i)
                    HYD_CHANNELNV(RadioID, i) = CHANNELNV(Sc, i)
                    HYD_CHANNELFL(RadioID, i).Value = CHANNELFL(Sc, i).Value
                Next
            Case 5
                'Weir
                WEIR_WeirCrest(RadioID) = WeirCrest(Sc)
                WEIR_WeirL(RadioID).Value = WeirL(Sc).Value
                WEIR_WeirD(RadioID).Value = WeirD(Sc).Value
                WEIR_Weirx(RadioID).Value = Weirx(Sc).Value
                WEIR_Weirz(RadioID) = Weirz(Sc)
                WEIR_Weira(RadioID).Value = Weira(Sc).Value
                WEIR_WeirCoeff(RadioID) = WeirCoeff(Sc)
                WEIR_WeirMethod(RadioID) = WeirMethod(Sc)
                WEIR_WeirQINCR(RadioID) = WeirQINCR(Sc)
                WEIR_WeirQMax(RadioID).Value = WeirQMax(Sc).Value
                WEIR_WeirKnownD(RadioID).Value = WeirKnownD(Sc).Value
        End Select

    End Sub

    ''' <summary>
    ''' Writes slot RadioID back into scenario Sc for the TABID group, as the inverse of
    ''' SaveVariables. The inlet case reads every field from RadioID, including the geometry that
    ''' SaveVariables spread over all slots.
    ''' </summary>
    Public Sub RecoverVariables(ByVal TABID As Short, ByVal RadioID As Short)
        Select Case TABID
            Case 2
                'Channel
                BWidth(Sc).Value = CHANNEL_BWidth(RadioID).Value
                SideSlopeL(Sc) = CHANNEL_SideSlopeL(RadioID)
                SideSlopeR(Sc) = CHANNEL_SideSlopeR(RadioID)
                DepthDia(Sc).Value = CHANNEL_DepthDia(RadioID).Value
                Sx(Sc) = CHANNEL_Sx(RadioID)
                Sw(Sc) = CHANNEL_Sw(RadioID)
                GutterWidth(Sc).Value = CHANNEL_GutterWidth(RadioID).Value
                ChInvEl(Sc).Value = CHANNEL_ChInvEl(RadioID).Value
                ChSLINV(Sc) = CHANNEL_ChSLINV(RadioID)
                ChNVC(Sc) = CHANNEL_ChNVC(RadioID)
                ChMethod(Sc) = CHANNEL_ChMethod(RadioID)
                ChQINCR(Sc) = CHANNEL_ChQINCR(RadioID)
                ChQMIN(Sc).Value = CHANNEL_ChQMIN(RadioID).Value
                ChQMax(Sc).Value = CHANNEL_ChQMax(RadioID).Value
                ChKnownD(Sc).Value = CHANNEL_ChKnownD(RadioID).Value
            Case 3
                'Inlet
                INLSAG(Sc) = INLET_INLSAG(RadioID)
                INL(Sc).Value = INLET_INL(RadioID).Value
                INTH(Sc).Value = INLET_INTH(RadioID).Value
                GAREA(Sc).Value = INLET_GAREA(RadioID).Value
                GTW(Sc).Value = INLET_GTW(RadioID).Value
                GTL(Sc).Value = INLET_GTL(RadioID).Value
                INSW(Sc) = INLET_INSW(RadioID)
                INSX(Sc) = INLET_INSX(RadioID)
                DEPINL(Sc).Value = INLET_DEPINL(RadioID).Value
                INGW(Sc).Value = INLET_INGW(RadioID).Value
                INGS(Sc) = INLET_INGS(RadioID)
                GUTTERNV(Sc) = INLET_GUTTERNV(RadioID)
                InlMethod(Sc) = INLET_InlMethod(RadioID)
                InlMaxD(Sc).Value = INLET_InlMaxD(RadioID).Value
                InlQMIN(Sc).Value = INLET_InlQMIN(RadioID).Value
                InlQMax(Sc).Value = INLET_InlQMax(RadioID).Value
            Case 4
                'Hydrograph
                AR(Sc).Value = HYD_AR(RadioID).Value
                CN(Sc) = HYD_CN(RadioID)
                TcMethod(Sc) = HYD_TcMethod(RadioID)
                TC(Sc) = HYD_TC(RadioID)
                DIST(Sc) = HYD_DIST(RadioID)
                STDUR(Sc) = HYD_STDUR(RadioID)
                SHF(Sc) = HYD_SHF(RadioID)
                FI(Sc) = HYD_FI(RadioID)
                QTarget(Sc).Value = HYD_QTarget(RadioID).Value
                BS(Sc) = HYD_BS(RadioID)
                HYL(Sc).Value = HYD_HYL(RadioID).Value

                For i As Short = 1 To 6
                    CompCN(Sc, i) = HYD_CompCN(RadioID, i)
                    CompA(Sc, i).Value = HYD_CompA(RadioID, i).Value
                Next

                For i As Short = 1 To 3
                    SHEETNV(Sc, i) = HYD_SHEETNV(RadioID, i)
                    SHEETFL(Sc, i).Value = HYD_SHEETFL(RadioID, i).Value
                    SHEETPRECIP(Sc, i).Value = HYD_SHEETPRECIP(RadioID, i).Value
                    SHEETSLOPE(Sc, i) = HYD_SHEETSLOPE(RadioID, i)
                    SHALLOWFL(Sc, i).Value = HYD_SHALLOWFL(RadioID, i).Value
                    SHALLOWSLOPE(Sc, i) = HYD_SHALLOWSLOPE(RadioID, i)
                    SHALLOWVEL(Sc, i) = HYD_SHALLOWVEL(RadioID, i)
                    CHANNELAREA(Sc, i).Value = HYD_CHANNELAREA(RadioID, i).Value
                    CHANNELWP(Sc, i).Value = HYD_CHANNELWP(RadioID, i).Value
                    CHANNELSLOPE(Sc, i) = HYD_CHANNELSLOPE(RadioID, i)
                    CHANNELNV(Sc, i) = HYD_CHANNELNV(RadioID, i)
                    CHANNELFL(Sc, i).Value = HYD_CHANNELFL(RadioID, i).Value
                Next
            Case 5
                'Weir
                WeirCrest(Sc) = WEIR_WeirCrest(RadioID)
                WeirL(Sc).Value = WEIR_WeirL(RadioID).Value
                WeirD(Sc).Value = WEIR_WeirD(RadioID).Value
                Weirx(Sc).Value = WEIR_Weirx(RadioID).Value
                Weirz(Sc) = WEIR_Weirz(RadioID)
                Weira(Sc).Value = WEIR_Weira(RadioID).Value
                WeirCoeff(Sc) = WEIR_WeirCoeff(RadioID)
                WeirMethod(Sc) = WEIR_WeirMethod(RadioID)
                WeirQINCR(Sc) = WEIR_WeirQINCR(RadioID)
                WeirQMax(Sc).Value = WEIR_WeirQMax(RadioID).Value
                WeirKnownD(Sc).Value = WEIR_WeirKnownD(RadioID).Value
        End Select
    End Sub


    Public Function FloodFill(ByVal hDC As Integer, ByVal x As Integer, ByVal y As Integer, _
        ByVal crColor As Integer) As Integer
        Return HydroPictureBox.FloodFillHdc(hDC, x, y, crColor)
    End Function
    ''' <summary>
    ''' Module-level scratch shared by the culvert routines. CHECK is the Manning section-factor
    ''' target, WP the wetted perimeter, and T the current angle or depth in the searches;
    ''' CalcCrossSectionalAreaInCircularPipe also writes T. HalfArea and HalfWP are the half-circle
    ''' area and arc of an arch, set by ComputeCulv. HcOvrD is critical specific energy over the
    ''' rise, set by the critical-depth code and read by the unsubmerged inlet equation.
    ''' </summary>
    Dim CHECK As Single, WP As Single, T As Single
    Dim HalfArea As Single, HalfWP As Single, HcOvrD As Single
    Public increm As Single
    Public mdf As Single
    Public CHANNEL_RADIO As Short
    Public INLET_RADIO As Short
    Public HYD_RADIO As Short
    Public WEIR_RADIO As Short

    ''' <summary>
    ''' Finds the upstream stage of an arch barrel by an energy balance over the whole length. The
    ''' arch is treated as the upper half of a circle whose diameter is the span, so depths are
    ''' heights above the flat bottom. It expects CriticalArch to have set CD and TCR, and HGDN to
    ''' be at least INVD + CD. It leaves HGUP, DEPU and the upstream area, velocity, velocity head
    ''' and friction slope for ComputeCulv.
    ''' </summary>
    Sub ArchCalc()
        Dim ITemp As Single
        Dim x, C, E, HRUP
        Dim Dl As Short
        Dim Told, RTOLD
        Dim CNT As Short
        Dim Rad, CDEPTH
        Dim TABLE As Single
        Dim Theta As Single

        '*******************************************************************************
        'DESCRIPTION:  Calculates normal depth in an arch shaped conduit given
        '              flow, arch span, rise, and culvert slope

        '*******************************************************************************

        TABLE = 0.05

        'TEMP CULVERT BOTTOM RISE
        DEPD(Sc) = HGDN(Sc).EngValue - INVD(Sc).EngValue
        ' CDEPTH keeps the unclamped depth for the segment formula. The clamp that follows only
        ' decides whether the full-section branch is taken.
        CDEPTH = DEPD(Sc)
        If DEPD(Sc) > PRISE(Sc).EngValue Then
            DEPD(Sc) = PRISE(Sc).EngValue
        End If
        ' A full section uses the half-circle area, and as wetted perimeter its arc plus the flat
        ' bottom, which is one span wide.
        If DEPD(Sc) = PRISE(Sc).EngValue Then
            ARDN(Sc) = HalfArea
            WP = HalfWP + PSPAN(Sc).EngValue
        Else
            'TEMP WETTED PERIMETER AND FLOW AREA
            Rad = ((PSPAN(Sc).EngValue * 0.5) ^ 2 - CDEPTH * CDEPTH) ^ 0.5
            ' Worked example with span 4 and depth 1: Rad = √(4 − 1) = 1.732, T = π +
            ' 2·atan(1/1.732) = 4.189, area = 16·0.125·(4.189 + 0.866) − 6.283 = 3.83, and WP =
            ' 0.5·4.189·4 − 6.283 + 4 = 6.09.
            T = PI + (2 * System.Math.Atan(CDEPTH / Rad))
            ARDN(Sc) = PSPAN(Sc).EngValue * PSPAN(Sc).EngValue * 0.125 *
                        (T - System.Math.Sin(T))
            ARDN(Sc) = ARDN(Sc) - HalfArea
            WP = (0.5 * T * PSPAN(Sc).EngValue) - HalfWP + PSPAN(Sc).EngValue
        End If

        'TEMP UPSTREAM HYDRAULIC RADIUS
        HRDN = ARDN(Sc) / WP

        'TEMP VELOCITY AND ENERGY GRADE
        VDN(Sc).EngValue = QCH(Sc).EngValue / ARDN(Sc)
        ' Downstream friction slope from Manning. The exponent 0.667 stands for 2/3 here and in
        ' every other section routine.
        SEDN(Sc) = ((QCH(Sc).EngValue * NVC(Sc) / (ManEq * ARDN(Sc) *
                    (HRDN ^ 0.667))) ^ 2)
        HVDN(Sc) = VDN(Sc).EngValue ^ 2 / (2 * g)

        'CALCULATE NORMAL DEPTH
        CNT = 0
        RTOLD = 0
        Told = 1000000.0F
        TCR = CD(Sc)
        ' Dl = 1 marks a downstream grade already at or above the upstream crown, which sends
        ' every trial to the full-flow acceptance at I490.
        If HGDN(Sc).EngValue >= PRISE(Sc).EngValue + INVU(Sc).EngValue Then
            Dl = 1
        Else
            Dl = 0
        End If

        'UP LOOP ON NORMAL DEPTH
        Dim Token120, Token340, Token370 As Boolean
        Token120 = False
        Token340 = False
        Token370 = False
        If HGDN(Sc).EngValue >= PRISE(Sc).EngValue + INVU(Sc).EngValue Then
            Token340 = True
            ITemp = T
        Else
            ' Open-flow start: the first trial depth is the downstream grade measured from the
            ' upstream invert, never below critical depth, plus 0.001 at the loop top.
            CDEPTH = HGDN(Sc).EngValue - INVU(Sc).EngValue
            If CDEPTH < CD(Sc) Then CDEPTH = CD(Sc)
        End If
        Do
            ' This reset also runs on each Continue Do, but a pending token then overwrites T
            ' before it is used. The 0.01 step re-enters at I950 and does not pass through here.
            T = CDEPTH + 0.001
I950:
            ' Trials stop at the rise; going past it sends the search to the second pass at I970.
            If T > PRISE(Sc).EngValue And Not (Token120 Or Token340 Or Token370) Then GoTo I970
            If Token120 Then
                Token120 = False
                T = ITemp
            ElseIf Token340 Then
                Token340 = False
                T = ITemp
                GoTo I980
            ElseIf Token370 Then
                Token370 = False
                T = ITemp
                GoTo I990
            End If

            HGUP(Sc).EngValue = T + INVU(Sc).EngValue
            GoTo I990
I980:
            HGUP(Sc).EngValue = HGDN(Sc).EngValue
I990:
            DEPU(Sc) = HGUP(Sc).EngValue - INVU(Sc).EngValue
            If DEPU(Sc) > PRISE(Sc).EngValue Then DEPU(Sc) = PRISE(Sc).EngValue

            If DEPU(Sc) = PRISE(Sc).EngValue Then
                'TEMP WETTED PERIMETER AND FLOW AREA
                ARUP(Sc) = HalfArea
                WP = HalfWP + PSPAN(Sc).EngValue
            Else
                'TEMP WETTED PERIMETER AND FLOW AREA
                Rad = ((PSPAN(Sc).EngValue * 0.5) ^ 2 - DEPU(Sc) * DEPU(Sc)) ^ 0.5
                Theta = PI + (2 * System.Math.Atan(DEPU(Sc) / Rad))
                ARUP(Sc) = PSPAN(Sc).EngValue * PSPAN(Sc).EngValue * 0.125 *
                           (Theta - System.Math.Sin(Theta))
                ARUP(Sc) = ARUP(Sc) - HalfArea
                WP = (0.5 * Theta * PSPAN(Sc).EngValue) - HalfWP + PSPAN(Sc).EngValue
            End If

            'TEMP UPSTREAM HYDRAULIC RADIUS
            HRUP = ARUP(Sc) / WP

            'TEMP VELOCITY AND ENERGY GRADE
            VUP(Sc).EngValue = QCH(Sc).EngValue / ARUP(Sc)
            SEUP(Sc) = ((QCH(Sc).EngValue * NVC(Sc) / (ManEq * ARUP(Sc) *
                        (HRUP ^ 0.667))) ^ 2)
            HVUP(Sc) = VUP(Sc).EngValue ^ 2 / (2 * g)
            E = (SEUP(Sc) + SEDN(Sc)) / 2
            SLINV(Sc) = (INVU(Sc).EngValue - INVD(Sc).EngValue) / RLC(Sc).EngValue
            ' Energy-balance estimate of the upstream grade: downstream grade, plus length times
            ' the average of the two friction slopes, plus downstream minus upstream velocity
            ' head. The search looks for a trial whose HGUP agrees with C.
            C = RLC(Sc).EngValue * E + HGDN(Sc).EngValue + HVDN(Sc) -
                HVUP(Sc)

            ' Exit when the trial sits on the critical value, or when the second pass lands within
            ' TABLE = 0.05 of the estimate.
            If T = TCR OrElse (System.Math.Abs(HGUP(Sc).EngValue - C) < TABLE And CNT = 1) Then Exit Do
            If CNT = 1 Then GoTo I370
            ' First pass: RTOLD records the trial depth with the smallest mismatch so far. A tie
            ' goes to the later trial, because the equality test follows the update.
            x = System.Math.Abs(C - HGUP(Sc).EngValue)
            If x < Told Then Told = x
            If Told = x Then RTOLD = T
            If Dl = 1 Then GoTo I490
            ' Depth steps of 0.01. For example, starting from CD = 1.20, the trials are 1.201,
            ' 1.211, 1.221 and onward up to the rise.
            T = T + 0.01
            If Not (T > PRISE(Sc).EngValue) Then GoTo I950
I970:
            ' Second pass re-evaluates only the best depth. A best of 0 means no trial was
            ' recorded and falls back to critical depth at I120.
            CNT = 1
            T = RTOLD
            If T = 0 Then GoTo I120
            Token120 = True
            ITemp = T
            Continue Do
I490:
            ' Full-flow acceptance: C becomes the upstream grade unless it lies below the crown or
            ' below the downstream grade. In either of those cases the stage falls back to
            ' critical depth.
            HGUP(Sc).EngValue = C
            If Not (C < INVU(Sc).EngValue + PRISE(Sc).EngValue Or C < HGDN(Sc).EngValue) Then Exit Do
            GoTo I120
' Reached when the best depth misses the tolerance. The barrel is assumed full, HGUP is placed at
' the upstream crown, and Dl is switched on so the next trial goes to the full-flow acceptance.
I370:
            'NO INFO - PIPE FLOWING FULL - COMPARE VELOCITY HEADS
            T = PRISE(Sc).EngValue
            Dl = 1        'Temp Use for designed
            HGUP(Sc).EngValue = INVU(Sc).EngValue + PRISE(Sc).EngValue
            CNT = 0
            Token370 = True
            ITemp = T
            Continue Do
I120:
            ' Fallback: TCR holds the critical depth, so the next trial puts HGUP at INVU + CD and
            ' the exit test fires on that same pass.
            T = TCR
            Token120 = True
            ITemp = T
        Loop

        x = 0
        CNT = 0
        RTOLD = 0
        ' DEPU is recomputed from the final grade; ComputeCulv clamps it to the rise afterwards.
        DEPU(Sc) = HGUP(Sc).EngValue - INVU(Sc).EngValue

    End Sub

    ''' <summary>
    ''' Finds critical depth in an arch by sweeping the circle angle from just past π in 0.01 steps.
    ''' It stops when specific energy (height above the bottom plus Q²/(2gA²)) first rises, one step
    ''' past its minimum. CD and TCR receive that depth, and HcOvrD the critical specific energy
    ''' over the rise. HalfArea must already be set by ComputeCulv.
    ''' </summary>
    Sub CriticalArch()
        Dim Crad As Single, E As Single, Etemp As Single

        '-----------------------------------------
        ' SURCHARGED ; CRITICAL DEPTH AND AREA
        '-----------------------------------------

        T = PI + 0.01
        Do While T <= 6.283F
            ' Height above the bottom for angle T is half the span times (1 − cos(T/2)), less the
            ' radius. For example, T = π + 0.01 gives about 0.0025 of the span.
            Crad = PSPAN(Sc).EngValue * 0.5 * (1.0# - System.Math.Cos(T * 0.5))
            Crad = Crad - PSPAN(Sc).EngValue * 0.5
            ' E holds the previous step's energy. Etemp starts at 0, which is why the exit test
            ' skips the first step.
            E = Etemp
            ARDN(Sc) = (PSPAN(Sc).EngValue ^ 2 / 8.0#) * (T - System.Math.Sin(T))
            ARDN(Sc) = ARDN(Sc) - HalfArea
            Etemp = Crad + (QCH(Sc).EngValue * QCH(Sc).EngValue / (2 * g * ARDN(Sc) * ARDN(Sc)))
            TCR = T
            ' Exit on the first increase, so CD is the depth one step past the energy minimum. If
            ' energy never rises, CD is the depth at the last angle tried, near half the span.
            If Etemp > E And T > PI + 0.01 Then Exit Do
            T = T + 0.01F
        Loop

        CD(Sc) = Crad
        TCR = CD(Sc)
        HcOvrD = ((QCH(Sc).EngValue / ARDN(Sc)) ^ 2) / (2 * g)
        HcOvrD = (HcOvrD + CD(Sc)) / PRISE(Sc).EngValue

    End Sub

    ''' <summary>
    ''' Normal depth for an arch. It sweeps the angle from π + 0.01 to 6.283 in 0.01 steps and takes
    ''' the first section whose A·R^0.667 reaches CHECK = Q·n/(ManEq·√S). A level or adverse slope,
    ''' or a target that no section reaches, returns the rise. HalfArea and HalfWP must be set
    ''' first.
    ''' </summary>
    Sub NMCALA()
        '*******************************************************************************
        'DESCRIPTION:  Calculates normal depth in an arch shaped conduit given
        '              flow, arch half area, and culvert slope
        '*******************************************************************************

        SLINV(Sc) = (INVU(Sc).EngValue - INVD(Sc).EngValue) / RLC(Sc).EngValue
        If SLINV(Sc) <= 0 Then NDepth(Sc) = PRISE(Sc).EngValue : Exit Sub

        ' Example: Q = 50, n = 0.013 and S = 0.01 give CHECK = 0.65/(1.486·0.1) = 4.37.
        CHECK = QCH(Sc).EngValue * NVC(Sc) / (ManEq * SLINV(Sc) ^ 0.5)
        T = PI + 0.01         'UP LOOP ON T (NORMAL DEPTH)
        Dim Depth As Object
        Do While T <= 6.283F
            Depth = PSPAN(Sc).EngValue * 0.5 * (1.0# - System.Math.Cos(T * 0.5))
            ARDN(Sc) = (PSPAN(Sc).EngValue ^ 2 / 8.0#) * (T - System.Math.Sin(T))
            ARDN(Sc) = ARDN(Sc) - HalfArea      'CLEAR.FLOW

            WP = (0.5 * T * PSPAN(Sc).EngValue) - HalfWP + PSPAN(Sc).EngValue
            HRDN = ARDN(Sc) / WP

            If ARDN(Sc) * HRDN ^ 0.667 >= CHECK Then
                ' The chord height is measured from the bottom of the full circle, so half the
                ' span is removed to get depth above the arch bottom.
                NDepth(Sc) = Depth - PSPAN(Sc).EngValue * 0.5
                Exit Sub
            End If
            T = T + 0.01F
        Loop
        'SET NDEPTH TO A LARGE VALUE
        T = 2 * PI
        Depth = PRISE(Sc).EngValue
        NDepth(Sc) = Depth
    End Sub

    ''' <summary>
    ''' Fills in inverts for an unset culvert. It puts the downstream invert below the downstream
    ''' grade and derives the upstream invert from the slope that carries VD at full flow.
    ''' </summary>
    Private Sub SETINVERTS()
        '*******************************************************************************
        'DESCRIPTION:  Sets inverts if none are entered

        '*******************************************************************************


        'SET INVERT AND HEIGHT
        If INVD(Sc).EngValue = 0 Then
            ' A missing downstream invert is placed one rise below the downstream grade. If that
            ' still gives 0, the value 0.001 keeps ComputeCulv from reading it as unset on a later
            ' run.
            INVD(Sc).EngValue = HGDN(Sc).EngValue - PRISE(Sc).EngValue
        End If

        If INVD(Sc).EngValue = 0 Then
            INVD(Sc).EngValue = 0.001
        End If

        'FULL SECTION SIZE
        Dim AR As Single = 0.25 * PI * PRISE(Sc).EngValue *
                            PSPAN(Sc).EngValue
        ' Full-section hydraulic radius is taken as area over π·rise, which is rise/4 for a
        ' circle. For example, rise = span = 2 gives AR = 3.14 and R = 0.5, and 0.5 raised to
        ' 0.667 is 0.630.
        Dim R As Single = AR / (PI * PRISE(Sc).EngValue)
        R = R ^ 0.667

        'DETERMINED FROM QMAX (FULL FLOW SLOPE)
        SLINV(Sc) = VD * NVC(Sc) / (ManEq * R)
        ' Manning solved for slope at velocity VD. With VD = 3, n = 0.013 and R^0.667 = 0.630 the
        ' root is 0.0417, so S = 0.00174. That is 0.17 %, under MinSlope 0.2, so the slope becomes
        ' 0.002.
        SLINV(Sc) = SLINV(Sc) ^ 2
        If SLINV(Sc) * 100 < MinSlope Then SLINV(Sc) = MinSlope / 100
        ' The upstream invert is always recomputed from the downstream invert, the length and the
        ' chosen slope, even when one was entered. For example, length 100 at 0.002 puts it 0.2
        ' above INVD.
        INVU(Sc).EngValue = INVD(Sc).EngValue + RLC(Sc).EngValue * SLINV(Sc)
    End Sub

    ''' <summary>
    ''' Upstream stage for a box barrel. It uses the same two-pass search as ArchCalc, but the trial
    ''' variable T is depth directly and the section properties are rectangular. It expects CD, TCR
    ''' and HGDN already set by ComputeCulv, and it leaves HGUP, DEPU and the upstream section
    ''' values.
    ''' </summary>
    Sub BOXCAL()


        '*******************************************************************************
        'DESCRIPTION:  COMPUTES NORMAL (UPSTREAM) AND CRITICAL (DNSTREAM) DEPTHS

        '*******************************************************************************

        Dim ITemp As Single
        Dim y, C, E, HRUP
        Dim CDEPTH As Object = Nothing
        Dim L As Short
        Dim R, DLT
        Dim CNT As Short
        Dim TABLE As Single

        TABLE = 0.05

        'UPSTREAM (DOWNSTREAM ?)  STEADY FLOW
        'PROGRAM SETS HGDN TO A MINIMUM VALUE (PRISE(SC)+INVU(SC)) & CD(SC) IS THE CRITICAL DEPTH
        ' RESULTS IN ARDN, HRDN, VDN. AND SEDN
        'DEPD TEMP CULVERT BOTTOM RISE

        DEPD(Sc) = HGDN(Sc).EngValue - INVD(Sc).EngValue
        If DEPD(Sc) > PRISE(Sc).EngValue Then DEPD(Sc) = PRISE(Sc).EngValue
        'TEMP WETTED PERIMETER AND FLOW AREA

        ARDN(Sc) = DEPD(Sc) * PSPAN(Sc).EngValue
        ' A full box closes the wetted perimeter over the top, 2·rise + 2·span; otherwise the free
        ' surface is excluded. For example, span 4 at depth 1.5 gives A = 6, WP = 7 and R = 0.857.
        If DEPD(Sc) = PRISE(Sc).EngValue Then
            WP = 2 * DEPD(Sc) + 2 * PSPAN(Sc).EngValue
        Else
            WP = 2 * DEPD(Sc) + PSPAN(Sc).EngValue
        End If
        'TEMP UPSTREAM HYDRAULIC RADIUS
        HRDN = ARDN(Sc) / WP

        'TEMP VELOCITY AND ENERGY GRADE
        VDN(Sc).EngValue = QCH(Sc).EngValue / ARDN(Sc)
        SEDN(Sc) = ((QCH(Sc).EngValue * NVC(Sc) / (ManEq * ARDN(Sc) *
                    (HRDN ^ 0.667))) ^ 2)
        HVDN(Sc) = VDN(Sc).EngValue ^ 2 / (2 * g)

        'THE FOLLOWING IS A SPECIALIZED ITERATION SCHEME TO DETERMINE THE DEPTH AT
        'A SPECIFIED DISCHARGE.  AFTER DETERMINING WHETHER NORMAL FLOW OR PRESSURRED
        'FLOW OCCURS, THE UPSTREAM DEPTH IS MODIFIED BY DELTA TO VARY LENGTH WHILE FREQUENTLY
        'CHECKING FOR AN ENERGY GRADE OF DNHGE+0.5*DELTA Y ONLY FOR UNPRESSURRED FLOW  THIS
        'SECTIONS ITERATES UNTIL EITHER AN ENERGY GRADE IS FOUND OR THE CRITICAL DEPTH OCCURS

        CNT = 0
        DLT = 0
        R = 1000000.0F
        TCR = CD(Sc)
        ' L = 1 marks a surcharged downstream grade, sending trials straight to the full-flow
        ' acceptance at I175.
        If HGDN(Sc).EngValue >= PRISE(Sc).EngValue + INVU(Sc).EngValue Then
            L = 1
        Else
            L = 0
        End If

        'UP LOOP ON NORMAL DEPTH

        Dim Token120, Token160, Token180 As Boolean
        Token120 = False
        Token160 = False
        Token180 = False

        If HGDN(Sc).EngValue >= PRISE(Sc).EngValue + INVU(Sc).EngValue Then
            Token160 = True
            ITemp = T
        Else
            ' Open flow starts from the downstream grade measured from the upstream invert, raised
            ' to critical depth if lower, plus 0.001.
            CDEPTH = HGDN(Sc).EngValue - INVU(Sc).EngValue
            If CDEPTH < CD(Sc) Then CDEPTH = CD(Sc)
            T = CDEPTH + 0.001
        End If
        Do
            If T > PRISE(Sc).EngValue And Not (Token120 Or Token160 Or Token180) Then GoTo I170
            If Token120 Then
                T = ITemp
                Token120 = False
            ElseIf Token160 Then
                T = ITemp
                Token160 = False
                GoTo I133
            ElseIf Token180 Then
                T = ITemp
                Token180 = False
                GoTo I150
            End If

            HGUP(Sc).EngValue = T + INVU(Sc).EngValue
            GoTo I150
I133:
            HGUP(Sc).EngValue = HGDN(Sc).EngValue
I150:
            DEPU(Sc) = HGUP(Sc).EngValue - INVU(Sc).EngValue
            If DEPU(Sc) > PRISE(Sc).EngValue Then DEPU(Sc) = PRISE(Sc).EngValue
            ARUP(Sc) = DEPU(Sc) * PSPAN(Sc).EngValue
            If DEPU(Sc) = PRISE(Sc).EngValue Then
                WP = 2 * DEPU(Sc) + 2 * PSPAN(Sc).EngValue
            Else
                WP = 2 * DEPU(Sc) + PSPAN(Sc).EngValue
            End If

            'TEMP UPSTREAM HYDRAULIC RADIUS
            HRUP = ARUP(Sc) / WP

            'TEMP VELOCITY AND ENERGY GRADE
            VUP(Sc).EngValue = QCH(Sc).EngValue / ARUP(Sc)
            SEUP(Sc) = ((QCH(Sc).EngValue * NVC(Sc) / (ManEq * ARUP(Sc) *
                        (HRUP ^ 0.667))) ^ 2)
            HVUP(Sc) = VUP(Sc).EngValue ^ 2 / (2 * g)
            E = (SEUP(Sc) + SEDN(Sc)) / 2
            SLINV(Sc) = (INVU(Sc).EngValue - INVD(Sc).EngValue) / RLC(Sc).EngValue
            C = RLC(Sc).EngValue * E + HGDN(Sc).EngValue + HVDN(Sc) - HVUP(Sc)

            ' Same energy balance and exits as ArchCalc: stop on the critical value, or on a
            ' second-pass match within TABLE = 0.05.
            If T = TCR OrElse (System.Math.Abs(HGUP(Sc).EngValue - C) < TABLE And CNT = 1) Then Exit Do
            If CNT = 1 Then GoTo I180
            y = System.Math.Abs(C - HGUP(Sc).EngValue)
            ' R and DLT track the smallest mismatch of the first pass and the depth where it
            ' occurred.
            If y < R Then R = y
            If R = y Then DLT = T
            If L = 1 Then GoTo I175
            T = T + 0.01
            If Not (T > PRISE(Sc).EngValue) Then Continue Do
I170:
            ' After the sweep, re-evaluate the best depth. If no trial was recorded, fall back to
            ' critical depth.
            CNT = 1
            T = DLT
            If T = 0 Then GoTo I120
            Token120 = True
            ITemp = T
            Continue Do
I175:
            ' Full-flow acceptance: keep C unless it is below the crown or below the downstream
            ' grade, otherwise fall back to critical depth.
            HGUP(Sc).EngValue = C
            If Not (C < INVU(Sc).EngValue + PRISE(Sc).EngValue Or C < HGDN(Sc).EngValue) Then Exit Do
            GoTo I120
' Best depth missed the tolerance: assume full flow with HGUP at the crown, and set L so the next
' trial takes the full-flow acceptance.
I180:
            'NO INFO - PIPE FLOWING FULL - COMPARE VELOCITY HEADS
            T = PRISE(Sc).EngValue
            L = 1                 'USE AS A DESIGNED FLAG
            HGUP(Sc).EngValue = INVU(Sc).EngValue + PRISE(Sc).EngValue
            CNT = 0
            Token180 = True
            ITemp = T
            Continue Do
I120:
            ' The fallback trial has T equal to the critical depth, so HGUP becomes INVU + CD and
            ' the loop exits on that pass.
            T = TCR
            Token120 = True
            ITemp = T
        Loop

        y = 0
        CNT = 0
        DLT = 0
        DEPU(Sc) = HGUP(Sc).EngValue - INVU(Sc).EngValue

    End Sub

    ''' <summary>
    ''' Looks up Centroid at the depth ratio Cy times 100, converted to Short by rounding to
    ''' nearest. For example, 0.456 gives index 46 and returns 0.194. A ratio above about 1.005
    ''' falls outside the 0..100 table and indexing throws; SuperCrit clamps depths to the rise
    ''' before calling.
    ''' </summary>
    Function GetCentroid(ByRef Cy As Object) As Single

        Dim y As Short
        y = Cy * 100
        GetCentroid = Centroid(y)

    End Function

    ''' <summary>
    ''' Fills all 101 entries, so Centroid must already be ReDim'd to 100, as Main does just before
    ''' calling. Values rise from 0 at index 0 to 0.491 at index 99, and index 100 holds 1.
    ''' </summary>
    Sub LoadCentroid()

        Centroid(0) = 0
        Centroid(1) = 0.004
        Centroid(2) = 0.008
        Centroid(3) = 0.012
        Centroid(4) = 0.016
        Centroid(5) = 0.02
        Centroid(6) = 0.024
        Centroid(7) = 0.028
        Centroid(8) = 0.032
        Centroid(9) = 0.036
        Centroid(10) = 0.04
        Centroid(11) = 0.044
        Centroid(12) = 0.049
        Centroid(13) = 0.053
        Centroid(14) = 0.057
        Centroid(15) = 0.061
        Centroid(16) = 0.065
        Centroid(17) = 0.069
        Centroid(18) = 0.073
        Centroid(19) = 0.077
        Centroid(20) = 0.082
        Centroid(21) = 0.086
        Centroid(22) = 0.09
        Centroid(23) = 0.094
        Centroid(24) = 0.098
        Centroid(25) = 0.103
        Centroid(26) = 0.107
        Centroid(27) = 0.111
        Centroid(28) = 0.115
        Centroid(29) = 0.119
        Centroid(30) = 0.124
        Centroid(31) = 0.128
        Centroid(32) = 0.132
        Centroid(33) = 0.137
        Centroid(34) = 0.141
        Centroid(35) = 0.145
        Centroid(36) = 0.15
        Centroid(37) = 0.154
        Centroid(38) = 0.158
        Centroid(39) = 0.163
        Centroid(40) = 0.167
        Centroid(41) = 0.172
        Centroid(42) = 0.176
        Centroid(43) = 0.181
        Centroid(44) = 0.185
        Centroid(45) = 0.189
        Centroid(46) = 0.194
        Centroid(47) = 0.199
        Centroid(48) = 0.203
        Centroid(49) = 0.208
        Centroid(50) = 0.212
        Centroid(51) = 0.217
        Centroid(52) = 0.221
        Centroid(53) = 0.226
        Centroid(54) = 0.231
        Centroid(55) = 0.235
        Centroid(56) = 0.24
        Centroid(57) = 0.245
        Centroid(58) = 0.25
        Centroid(59) = 0.254
        Centroid(60) = 0.259
        Centroid(61) = 0.264
        Centroid(62) = 0.269
        Centroid(63) = 0.274
        Centroid(64) = 0.279
        Centroid(65) = 0.284
        Centroid(66) = 0.289
        Centroid(67) = 0.294
        Centroid(68) = 0.299
        Centroid(69) = 0.304
        Centroid(70) = 0.309
        Centroid(71) = 0.314
        Centroid(72) = 0.32
        Centroid(73) = 0.325
        Centroid(74) = 0.33
        Centroid(75) = 0.336
        Centroid(76) = 0.341
        Centroid(77) = 0.347
        Centroid(78) = 0.352
        Centroid(79) = 0.358
        Centroid(80) = 0.363
        Centroid(81) = 0.369
        Centroid(82) = 0.375
        Centroid(83) = 0.381
        Centroid(84) = 0.387
        Centroid(85) = 0.393
        Centroid(86) = 0.399
        Centroid(87) = 0.405
        Centroid(88) = 0.411
        Centroid(89) = 0.418
        Centroid(90) = 0.424
        Centroid(91) = 0.431
        Centroid(92) = 0.438
        Centroid(93) = 0.445
        Centroid(94) = 0.452
        Centroid(95) = 0.459
        Centroid(96) = 0.466
        Centroid(97) = 0.474
        Centroid(98) = 0.482
        Centroid(99) = 0.491
        Centroid(100) = 1
    End Sub

    ''' <summary>
    ''' Looks for a hydraulic jump in a barrel whose upstream stage is at critical depth by building
    ''' two ten-step profiles. The first runs upstream from the outlet on the subcritical side; the
    ''' second runs downstream from the inlet on the supercritical side. Each records, at every
    ''' tenth of the length, the depth, the momentum (Q²/(gA) plus lever distance times area) and
    ''' the velocity head. x selects the scenario, and the section code handles circular and box
    ''' shapes.
    ''' </summary>
    Sub SuperCrit(ByRef x As Short, ByRef TCR As Single)
        '*************************************************************************
        'SUPERCRITICAL FLOW CALCULATIONS

        'HGJ1 AND HGJ2 AND THEIR VELOCITY HEADS (HVJ1, HVJ2) ARE THE DEPTH
        'IN FEET ON EITHER SIDE OF A HYDRAULIC JUMP IN THE CULVERT based on
        'the momentum equation.  The intersection
        'of a profile backwater curve with the momentum curve indicates a
        'possible location of a supercritical flow jump.  Arrays are
        'used to store discrete values of profile depths and their related
        'momentums.  It should be noted that the energy balance is not used, only the
        'momentum balance along a gradually varied profile.
        '*****************************************************************************
        Dim Crad, RUPS, TOPUPS, WETPER, ITemp, ITemp2 As Single
        ' Runtime errors, and the explicit zero-divisor checks below, go to 8500, which reports
        ' the failure and sets ErrorCalcStop.
        On Error GoTo 8500
        Dim LL, JMX, kk, L1, NPTS As Short
        Dim CDEPTH, Depth, Rad, ARUPS, AADNS, VUPS, VBRE1 As Single
        Dim DepthU(), DepthD(), MomU(), MomD(), VHeadU(), VHeadD() As Single
        Dim SDGDPT, VHDN, VHUP, SFdn, SFup, SFavg, TOPDNS, INV1, INV2, cdgss, STAGNT, LOCIHG As Single
        Dim TABLE As Single
        Dim Diff, SLDIST As Single
        Dim UseNormal As Boolean
        Dim TokenNormal, TokenCrow, TokenCritical As Boolean
        Dim TokenL, TokenN As Boolean

        TABLE = 0.05
        ' Ten reaches: every profile array holds indices 0..10, with index 0 at the end the
        ' profile starts from.
        NPTS = 10

        'INITIALIZE ARRAYS
        ReDim DepthU(NPTS)
        ReDim DepthD(NPTS)
        ReDim MomU(NPTS)
        ReDim MomD(NPTS)
        ReDim VHeadU(NPTS)
        ReDim VHeadD(NPTS)
        ' The downstream profile starts from the outlet depth, area, velocity and grade left by
        ' the stage routines.
        DepthD(0) = DEPD(x)
        AADNS = ARDN(x)
        VBRE1 = VDN(x).EngValue
        TOPDNS = HGDN(x).EngValue

        'DOWNSTREAM PROFILE: DETERMINES FLOW AREAS AND VELOCITIES
        'AND HEAD LOSS AT VARIOUS POSITIONS ALONG THE SLOPE
        For L1 = 1 To NPTS
            ' Reach ends are measured from the outlet: INV1 at (L1−1)/10 and INV2 at L1/10 of the
            ' length. For example, L1 = 3 on a barrel 100 long at slope 0.01 gives INV1 = INVD +
            ' 0.2 and INV2 = INVD + 0.3.
            INV1 = INVD(x).EngValue + SLINV(x) * (L1 - 1) / NPTS * RLC(x).EngValue
            INV2 = INVD(x).EngValue + SLINV(x) * L1 / NPTS * RLC(x).EngValue
            Depth = DepthD(L1 - 1)
            Select Case LType(x)
                Case ExpressEnums.EnumLType.ExpressApp_Circular
                    ' WETPER is the search limit: 6.28 rad for a circle and the rise for a box.
                    ' Crad is a central angle for circles and a depth for boxes, and TCR is
                    ' compared with it in the same units.
                    WETPER = 6.28
                    If Depth >= PRISE(x).EngValue Then
                        AADNS = PRISE(x).EngValue * PRISE(x).EngValue * 0.78525
                        Crad = 2 * PI
                    Else
                        ' CDEPTH is the distance from the centre down to the water surface. It is
                        ' negative when the pipe is more than half full, which takes the π +
                        ' 2·atan form.
                        CDEPTH = PRISE(x).EngValue * 0.5 - Depth
                        Rad = ((PRISE(x).EngValue * 0.5) ^ 2 - CDEPTH * CDEPTH) ^ 0.5
                        Select Case CDEPTH
                            Case 0
                                Crad = PI
                            Case Is < 0
                                CDEPTH = -1 * CDEPTH
                                Crad = PI + (2 * System.Math.Atan(CDEPTH / Rad))
                            Case Else
                                Crad = 2.0 * System.Math.Atan(Rad / CDEPTH)
                        End Select
                        AADNS = PRISE(x).EngValue * PRISE(x).EngValue * 0.125 *
                                (Crad - System.Math.Sin(Crad))
                    End If
                    HRDN = PRISE(x).EngValue * 0.25 *
                            (1.0# - System.Math.Sin(Crad) / Crad)
                Case ExpressEnums.EnumLType.ExpressApp_Box
                    WETPER = PRISE(x).EngValue
                    If Depth >= PRISE(x).EngValue Then
                        AADNS = PRISE(x).EngValue * PSPAN(x).EngValue
                        SDGDPT = 2 * PRISE(x).EngValue + 2 * PSPAN(x).EngValue
                    Else
                        AADNS = Depth * PSPAN(x).EngValue
                        SDGDPT = (2 * Depth) + PSPAN(x).EngValue
                    End If
                    HRDN = AADNS / SDGDPT
                    TCR = CD(x)
            End Select

            VBRE1 = QCH(x).EngValue / AADNS
            SFdn = QCH(x).EngValue * NVC(x) / (ManEq * AADNS * HRDN ^ 0.667)
            SFdn = SFdn * SFdn
            VHDN = VBRE1 * VBRE1 / (2 * g)
            DepthD(L1) = DepthD(L1 - 1)
            If DepthD(L1) > PRISE(x).EngValue Then DepthD(L1) = PRISE(x).EngValue
            If TOPDNS >= PRISE(x).EngValue + INV2 Then Crad = 2 * PI
            kk = 0
            STAGNT = 0
            cdgss = 10000000.0
            ' JMX = 1 when the downstream grade is above the crown at the reach's upper end. The
            ' search then accepts the energy-balance grade directly at 420.
            If TOPDNS >= PRISE(x).EngValue + INV2 Then
                JMX = 1
            Else
                JMX = 0
            End If
            TokenNormal = False
            TokenCrow = False
            TokenCritical = False
            If TOPDNS >= PRISE(x).EngValue + INV2 Then
                TokenNormal = True
                ITemp = Crad
            Else
                ' Open flow: search from just above the critical stop value upward.
                Crad = TCR + 0.01
            End If

            'UP LOOP ON NORMAL DEPTH AND SIGN GRADIENT DEPTH
            Do
                ' TokenNormal enters at 365 with TOPUPS = TOPDNS, and TokenCritical enters at 370
                ' with the full section set by 421. TokenCrow restarts at the stored value. Each
                ' token is cleared once used.
                If Crad > WETPER And Not (TokenNormal Or TokenCrow Or TokenCritical) Then GoTo 410
                If TokenNormal Then
                    Crad = ITemp
                    TokenNormal = False
                    GoTo 365
                ElseIf TokenCrow Then
                    Crad = ITemp
                    TokenCrow = False
                ElseIf TokenCritical Then
                    Crad = ITemp
                    TokenCritical = False
                    GoTo 370
                End If
355:
                If LType(x) = ExpressEnums.EnumLType.ExpressApp_Box Then
                    Depth = Crad
                    ' A box trial depth of 0 is replaced by the critical depth so that area and
                    ' perimeter stay nonzero.
                    If Depth = 0 Then Depth = TCR
                Else
                    Depth = PRISE(x).EngValue * 0.5 * (1.0# - System.Math.Cos(Crad * 0.5))
                End If
                TOPUPS = Depth + INV2
                GoTo 370
365:
                TOPUPS = TOPDNS
370:
                'WET AREA AND PERIMETER GIVEN THE UPSTREAM ANGLE
                If LType(x) = ExpressEnums.EnumLType.ExpressApp_Box Then
                    If Depth >= PRISE(x).EngValue Then
                        ARUPS = PRISE(x).EngValue * PSPAN(x).EngValue
                        SDGDPT = 2 * PRISE(x).EngValue + 2 * PSPAN(x).EngValue
                    Else
                        ARUPS = Depth * PSPAN(x).EngValue
                        SDGDPT = (2 * Depth) + PSPAN(x).EngValue
                    End If
                    RUPS = ARUPS / SDGDPT
                Else 'CIRCULAR
                    ARUPS = PRISE(x).EngValue * PRISE(x).EngValue * 0.125 * (Crad - System.Math.Sin(Crad))
                    RUPS = PRISE(x).EngValue * 0.25 * (1.0# - System.Math.Sin(Crad) / Crad)
                End If
                VUPS = QCH(x).EngValue / ARUPS
                SFup = QCH(x).EngValue * NVC(x) / (ManEq * ARUPS * RUPS ^ 0.667)
                SFup = SFup * SFup
                VHUP = VUPS ^ 2 / (2 * g)
                SFavg = (SFup + SFdn) * 0.5
                ' Energy balance over one tenth of the length: the upstream grade implied by the
                ' downstream grade, reach friction and the change in velocity head.
                LOCIHG = RLC(x).EngValue / NPTS * SFavg + TOPDNS + VHDN - VHUP
                ' The second pass accepts a match within TABLE = 0.05, and any pass stops when the
                ' trial equals TCR.
                If Crad = TCR OrElse System.Math.Abs(TOPUPS - LOCIHG) < TABLE And kk = 1 Then Exit Do
                If kk = 1 Then GoTo 421
                Diff = System.Math.Abs(LOCIHG - TOPUPS)
                If Diff < cdgss Then cdgss = Diff
                If cdgss = Diff Then STAGNT = Crad
                If JMX = 1 Then GoTo 420
                Crad = Crad + 0.01
                If Not (Crad > WETPER) Then Continue Do
410:
                ' Second pass: re-evaluate the trial with the smallest mismatch.
                kk = 1
                Crad = STAGNT
                TokenCrow = True
                ITemp = Crad
                Continue Do
420:
                TOPUPS = LOCIHG
                If Not (LOCIHG < INV2 + PRISE(x).EngValue Or LOCIHG < TOPDNS) Then Exit Do
                GoTo 422
421:
                'UPSTREAM FLOWING FULL
                If LType(x) = ExpressEnums.EnumLType.ExpressApp_Box Then
                    Crad = PRISE(x).EngValue
                Else
                    Crad = 2 * PI
                End If
                ' Full upstream end: the trial is the full section, TOPUPS is set at the crown,
                ' and JMX is raised so the next evaluation takes the energy-balance grade.
                JMX = 1
                TOPUPS = INV2 + PRISE(x).EngValue
                kk = 0
                TokenCritical = True
                ITemp = Crad
                Continue Do
422:
                ' Fallback to the critical stop value, used when the full-flow grade falls below
                ' the crown or below the downstream grade.
                Crad = TCR
                TokenCrow = True
                ITemp = Crad
            Loop
424:
            Diff = 0
            kk = 0
            STAGNT = 0
            DepthD(L1) = TOPUPS - INV2
            If DepthD(L1) > PRISE(x).EngValue Then DepthD(L1) = PRISE(x).EngValue
            If LType(x) = ExpressEnums.EnumLType.ExpressApp_Box Then
                ' Box lever distance is half the flow depth. When the grade stands above the
                ' clamped depth (surcharged), the full head above the invert is used instead.
                SLDIST = DepthD(L1) * 0.5
                If TOPUPS - INV2 > DepthD(L1) Then SLDIST = TOPUPS - INV2
            Else
                ' Circular lever distance comes from the table at the depth ratio, scaled by the
                ' rise. When the scaled value reaches 1, the head above the invert replaces it.
                SLDIST = GetCentroid(DepthD(L1) / PRISE(x).EngValue)
                SLDIST = SLDIST * PRISE(x).EngValue
                If SLDIST >= 1 Then SLDIST = TOPUPS - INV2
            End If
            ' Momentum per unit weight at this station: Q²/(gA) plus lever distance times area. It
            ' is compared below against the supercritical profile.
            MomD(L1) = QCH(x).EngValue ^ 2 / (g * ARUPS)
            MomD(L1) = MomD(L1) + SLDIST * ARUPS
            VHeadD(L1) = VUPS ^ 2 / (2 * g)
            TOPDNS = TOPUPS
        Next

        'UPSTREAM PARTIAL PROFILE CALCULATIONS
        DepthU(0) = HGUP(x).EngValue - INVU(x).EngValue
        ' The upstream profile starts at the inlet from the stage and section the stage routine
        ' found, with the grade at INVU + CD. It then steps downstream.
        ARUPS = ARUP(x)
        VUPS = VUP(x).EngValue
        TOPUPS = CD(x) + INVU(x).EngValue

        For L1 = 1 To NPTS
            ' In this loop INV2 is the upper end of each reach and INV1 the lower, both measured
            ' downward from the upstream invert.
            INV2 = INVU(x).EngValue - SLINV(x) * (L1 - 1) / NPTS * RLC(x).EngValue
            INV1 = INVU(x).EngValue - SLINV(x) * L1 / NPTS * RLC(x).EngValue
            Depth = DepthU(L1 - 1)
            Select Case LType(x)
                Case ExpressEnums.EnumLType.ExpressApp_Circular
                    WETPER = 6.28
                    If Depth >= PRISE(x).EngValue Then
                        ARUPS = PRISE(x).EngValue * PRISE(x).EngValue * 0.78525
                        Crad = 2 * PI
                    Else
                        CDEPTH = PRISE(x).EngValue * 0.5 - Depth
                        Rad = ((PRISE(x).EngValue * 0.5) ^ 2 - CDEPTH * CDEPTH) ^ 0.5
                        Select Case CDEPTH
                            Case 0
                                Crad = PI
                            Case Is < 0
                                CDEPTH = -1 * CDEPTH
                                Crad = PI + (2 * System.Math.Atan(CDEPTH / Rad))
                            Case Else
                                Crad = 2.0 * System.Math.Atan(Rad / CDEPTH)
                        End Select
                        ARUPS = PRISE(x).EngValue * PRISE(x).EngValue *
                                0.125 * (Crad - System.Math.Sin(Crad))
                    End If
                    RUPS = PRISE(x).EngValue * 0.25 *
                            (1.0# - System.Math.Sin(Crad) / Crad)
                Case ExpressEnums.EnumLType.ExpressApp_Box
                    WETPER = PRISE(x).EngValue
                    If Depth >= PRISE(x).EngValue Then
                        ARUPS = PRISE(x).EngValue * PSPAN(x).EngValue
                        SDGDPT = 2 * PRISE(x).EngValue + 2 * PSPAN(x).EngValue
                    Else
                        ARUPS = Depth * PSPAN(x).EngValue
                        SDGDPT = (2 * Depth) + PSPAN(x).EngValue
                    End If
                    RUPS = ARUPS / SDGDPT
                    TCR = CD(x)
            End Select

            VUPS = QCH(x).EngValue / ARUPS
            SFup = QCH(x).EngValue * NVC(x) / (ManEq * ARUPS * RUPS ^ 0.667)
            SFup = SFup * SFup
            VHUP = VUPS * VUPS / (2 * g)
            DepthU(L1) = DepthU(L1 - 1)
            If DepthU(L1) > PRISE(x).EngValue Then DepthU(L1) = PRISE(x).EngValue
            kk = 0
            STAGNT = 0
            cdgss = 10000000.0
            JMX = 0
            TokenL = False
            TokenN = False
            ' Supercritical side: the search runs from 0.01 up to just under the critical stop
            ' value, so only depths below critical are tried.
            Crad = 0.01

            Do 'DOWNSTREAM END LOOP ON NORMAL DEPTH
                If Crad > TCR - 0.01 And Not (TokenL Or TokenN) Then GoTo 610
                If TokenL Then
                    Crad = ITemp2
                    TokenL = False
                ElseIf TokenN Then
                    Crad = ITemp2
                    TokenN = False
                    GoTo 570
                End If
555:
                If LType(x) = ExpressEnums.EnumLType.ExpressApp_Box Then
                    Depth = Crad
                Else
                    Depth = PRISE(x).EngValue * 0.5 * (1.0# - System.Math.Cos(Crad * 0.5))
                End If
                TOPDNS = Depth + INV1
570:
                If LType(x) = ExpressEnums.EnumLType.ExpressApp_Box Then
                    If Depth >= PRISE(x).EngValue Then
                        AADNS = PRISE(x).EngValue * PSPAN(x).EngValue
                        SDGDPT = 2 * PRISE(x).EngValue + 2 * PSPAN(x).EngValue
                    Else
                        AADNS = Depth * PSPAN(x).EngValue
                        SDGDPT = (2 * Depth) + PSPAN(x).EngValue
                    End If
                    ' A zero perimeter, angle or area would divide by zero, so these cases are
                    ' routed to the error report.
                    If SDGDPT = 0 Then GoTo 8500
                    HRDN = AADNS / SDGDPT
                Else
                    If Crad = 0 Then GoTo 8500
                    AADNS = PRISE(x).EngValue * PRISE(x).EngValue * 0.125 * (Crad - System.Math.Sin(Crad))
                    HRDN = PRISE(x).EngValue * 0.25 * (1.0# - System.Math.Sin(Crad) / Crad)
                End If
                If AADNS = 0 Then GoTo 8500
                VBRE1 = QCH(x).EngValue / AADNS
                SFdn = QCH(x).EngValue * NVC(x) / (ManEq * AADNS * HRDN ^ 0.667)
                SFdn = SFdn * SFdn
                VHDN = VBRE1 ^ 2 / (2 * g)
                SFavg = (SFdn + SFup) * 0.5
                ' Downstream grade implied by stepping the upstream grade down one reach, with
                ' friction and the change in velocity head.
                LOCIHG = TOPUPS + VHUP - VHDN - RLC(x).EngValue / NPTS * SFavg
                ' The second pass exits as soon as the best trial has been re-evaluated, without a
                ' tolerance check.
                If Crad = TCR OrElse kk = 1 Then Exit Do
                Diff = System.Math.Abs(LOCIHG - TOPDNS)
                If Diff < cdgss Then
                    cdgss = Diff
                    STAGNT = Crad
                End If
                If JMX = 1 Then GoTo 620
                Crad = Crad + 0.01
                If Not (Crad > TCR - 0.01) Then Continue Do
610:
                ' Sweep finished: re-evaluate the trial with the smallest mismatch.
                kk = 1
                Crad = STAGNT
                TokenL = True
                ITemp2 = Crad
                Continue Do
620:
                TOPDNS = LOCIHG
                If Not (LOCIHG < INV1 + PRISE(x).EngValue Or LOCIHG > TOPUPS) Then Exit Do
622:
                Crad = TCR
                TokenL = True
                ITemp2 = Crad
            Loop
624:
            Diff = 0
            kk = 0
            STAGNT = 0
            DepthU(L1) = TOPDNS - INV1
            If DepthU(L1) > PRISE(x).EngValue Then DepthU(L1) = PRISE(x).EngValue
            If LType(x) = ExpressEnums.EnumLType.ExpressApp_Box Then
                SLDIST = DepthU(L1) * 0.5
            Else
                SLDIST = GetCentroid(DepthU(L1) / PRISE(x).EngValue)
                SLDIST = SLDIST * PRISE(x).EngValue
            End If
            'SET ARRAY OF DEPTHS & ENERGIES BY THE MOMENTUM PRINCIPLE
            MomU(L1) = QCH(x).EngValue ^ 2 / (g * AADNS)
            MomU(L1) = MomU(L1) + SLDIST * AADNS
            VHeadU(L1) = VBRE1 ^ 2 / (2 * g)
            TOPUPS = TOPDNS
        Next

        '*************************************************************************
        'FIND IF ADVERSE GRADIENT EXISTS
        '************************************************************************
        'INITIALIZE VARIABLES

        HGJ2(x) = 0.0
        HGJ1(x) = 0.0
        JmpLoc(x) = 0.0
        JmpLen(x) = 0.0
        Jump(x) = False
        'HG at U/S end of hydraulic jump
        HVJ2(x) = 0.0
        'HG at D/S end of hydraulic jump
        HVJ1(x) = 0.0

        ' Scans stations from near the inlet toward the outlet. Downstream-profile point L1 is
        ' paired with upstream-profile point NPTS − L1 at the same station. The first station
        ' where subcritical momentum is at least the supercritical one marks the jump. For
        ' example, L1 = 3 pairs with LL = 7 at 30 % of the length from the outlet.
        For L1 = NPTS - 1 To 1 Step -1
            LL = NPTS - L1
            If MomD(L1) >= MomU(LL) Then
                JmpLoc(x) = L1 / NPTS * RLC(x).EngValue
                ' Jump length is taken as five times the downstream-side depth. A depth of 1.2
                ' gives 6, and on a barrel 100 long with the jump at 30 the end at 36 stays inside
                ' the 90 limit.
                JmpLen(x) = DepthD(L1) * 5
                ' A jump reaching into the last tenth of the barrel is discarded, and the routine
                ' returns with Jump False.
                If JmpLoc(x) + JmpLen(x) > RLC(x).EngValue - RLC(x).EngValue / NPTS Then
                    JmpLoc(x) = 0
                    JmpLen(x) = 0
                    Exit Sub
                End If
                If L1 = 0 Then
                    HGJ2(x) = HGDN(x).EngValue
                    HVJ2(x) = HVDN(x)
                Else
                    HGJ2(x) = INVD(x).EngValue + SLINV(x) * JmpLoc(x) + DepthD(L1)
                    HVJ2(x) = VHeadD(L1)
                End If
                ' The upstream-side grade is placed at the jump's far end, using the supercritical
                ' profile depth at the paired station.
                HGJ1(x) = INVD(x).EngValue + SLINV(x) * (JmpLoc(x) + JmpLen(x)) + DepthU(LL)
                HVJ1(x) = VHeadU(LL)
                Jump(x) = True
                Exit Sub
            End If
        Next

        ' No momentum crossing. StartHG decides between two outcomes: the supercritical profile
        ' carries to the outlet (normal or critical start, or a tailwater below normal depth), or
        ' a jump is sought at critical depth.
        UseNormal = False
        Select Case StartHG(Sc)
            Case My.Resources.ExpressApp_Crown
            Case My.Resources.ExpressApp_Normal
                UseNormal = True
            Case My.Resources.ExpressApp_Critical
                UseNormal = True
            Case My.Resources.ExpressApp__dc_D__2
            Case Else
                If StartHG(x) < INVD(x).EngValue + NDepth(x) Then UseNormal = True
        End Select

        If UseNormal Then
            ' Outlet values take the end of the supercritical profile: the last downstream grade,
            ' velocity and area.
            HGDN(x).EngValue = TOPDNS
            VDN(x).EngValue = VBRE1
            DEPD(x) = TOPDNS - INVD(x).EngValue
            ARDN(x) = AADNS
            HVDN(x) = VBRE1 * VBRE1 / (2 * g)
            Exit Sub
        End If

        For L1 = 1 To NPTS - 1
            ' Second chance: the first downstream-profile point within 0.01·SIFeet of critical
            ' depth marks the jump. Its length is cut to keep 2·SIFeet clear of the upstream end
            ' and is never below 0.
            If System.Math.Abs(DepthD(L1) - CD(x)) <= 0.01 * SIFeet Then
                JmpLoc(x) = L1 / NPTS * RLC(x).EngValue
                JmpLen(x) = DepthD(L1) * 5
                If JmpLoc(x) + JmpLen(x) > RLC(x).EngValue - 2 * SIFeet Then
                    JmpLen(x) = RLC(x).EngValue - JmpLoc(x) - 2 * SIFeet
                End If
                If JmpLen(x) < 0 Then JmpLen(x) = 0
                HGJ2(x) = INVD(x).EngValue + SLINV(x) * JmpLoc(x) + DepthD(L1)
                HVJ2(x) = VHeadD(L1)
                HGJ1(x) = INVD(x).EngValue + SLINV(x) * (JmpLoc(x) + JmpLen(x)) + DepthU(NPTS - L1)
                HVJ1(x) = VHeadU(NPTS - L1)
                Jump(x) = True
                Exit Sub
            End If
        Next
        ' Normal exit, so the error report below runs only when the handler is triggered.
        Exit Sub

8500:
        Msg = My.Resources.Module1_An_error_occurred_during_supercritical_flow_calculation__Please_check_data_for_integrity_
        MsgBox(Msg, vbCritical, My.Resources.ExpressApp_Calculation_Error)
        Dim PrintMessage1 As Object = 0
        ErrorCalcStop = True
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Critical depth for a circular barrel. It sweeps the central angle from 0.5 rad in 0.001
    ''' steps until Q²·W/(A³g) is within 0.005 of 1. It leaves the depth in CD, the angle in TCR,
    ''' the area in ARDN, and the critical specific energy over the diameter in HcOvrD.
    ''' </summary>
    Sub CRITICAL()
        '**************************************************************
        'DESCRIPTION:  CALCULATES CRITICAL DEPTH AND SAVES -WETTED AREA AND PERIMETER

        'FIND CRITICAL DEPTH AND AREA
        'Uses the critical flow condition Q^2 * T / (A^3 * g) = 1
        'for a circular conduit

        T = 0.5

        Dim Xc As Single, Wa As Single, CriticalSlope As Single
        Do
            'TEMP CRITICAL DEPTH
            Xc = PRISE(Sc).EngValue * 0.5 * (1.0# - System.Math.Cos(T * 0.5))
            ARDN(Sc) = PRISE(Sc).EngValue * PRISE(Sc).EngValue * 0.125 * (T - System.Math.Sin(T))
            TCR = T
            ' W is the top width 2·√(y(D − y)), written as D·sin(acos((2y − D)/D)). At T = π the
            ' depth is D/2 and W equals D.
            Wa = PRISE(Sc).EngValue * System.Math.Sin(System.Math.Acos((2 * Xc - PRISE(Sc).EngValue) / PRISE(Sc).EngValue))
            CriticalSlope = (QCH(Sc).EngValue ^ 2) * Wa / (ARDN(Sc) ^ 3 * g)
            If System.Math.Abs(1.0# - CriticalSlope) < 0.005 Then
                Exit Do
            End If
            T = T + 0.001F
        Loop While T <= 6.28F
        If T > 6.28 Then
            CD(Sc) = PRISE(Sc).EngValue
            ARDN(Sc) = PI * PRISE(Sc).EngValue ^ 2 * 0.25
        End If
        CD(Sc) = Xc

        ' HcOvrD = (V²/2g + dc)/D at critical, the Hc/D term of the unsubmerged inlet equation in
        ' ComputeCulv.
        HcOvrD = ((QCH(Sc).EngValue / ARDN(Sc)) ^ 2) / (2 * g)
        HcOvrD = (HcOvrD + CD(Sc)) / PRISE(Sc).EngValue
    End Sub

    ''' <summary>
    ''' Normal depth in a box. It steps depth by 0.02 up to the rise and takes the first depth whose
    ''' A·R^0.667 reaches Q·n/(ManEq·√S). A level or adverse slope, or a target that no depth
    ''' reaches, returns the rise.
    ''' </summary>
    Sub NMCALB()
        '*******************************************************************************
        'DESCRIPTION:  Calculates normal depth in a box shaped conduit

        '*******************************************************************************

        CHECK = 0
        WP = 0
        'ITERATE WITH RESPECT TO DEPTH

        SLINV(Sc) = (INVU(Sc).EngValue - INVD(Sc).EngValue) / RLC(Sc).EngValue

        If SLINV(Sc) <= 0 Then NDepth(Sc) = PRISE(Sc).EngValue : Exit Sub

        ' Example: span 4, n = 0.013, Q = 40 and S = 0.005 give CHECK = 0.52/(1.486·0.0707) ≈
        ' 4.95.
        CHECK = QCH(Sc).EngValue * NVC(Sc) / (ManEq * SLINV(Sc) ^ 0.5)
        Dim SaveDepth As Single = PRISE(Sc).EngValue

        T = 0.02

        Do While T <= SaveDepth
            'SECTION PROPERTIES
            ARDN(Sc) = T * PSPAN(Sc).EngValue
            If T >= PRISE(Sc).EngValue Then
                WP = (2 * PRISE(Sc).EngValue) + 2 * PSPAN(Sc).EngValue
            Else
                WP = (2 * T) + PSPAN(Sc).EngValue
            End If

            HRDN = ARDN(Sc) / WP

            ' Example continued: depth 1.40 gives about 4.92, short of the target. About 1.42
            ' gives A = 5.68, WP = 6.84 and A·R^0.667 ≈ 5.02, so that depth is returned.
            If (ARDN(Sc) * (HRDN ^ 0.667)) >= CHECK Then
                NDepth(Sc) = T
                Exit Sub
            End If

            T = T + 0.02F
        Loop

        T = PRISE(Sc).EngValue

        NDepth(Sc) = T
    End Sub

    ''' <summary>
    ''' Elliptical barrel routine built on two 26-row tables, giving area and hydraulic radius as
    ''' fractions of the full-section values at each 4 % of the rise. With FindNormal set it only
    ''' computes normal depth. Otherwise it also sets critical depth, the downstream section from
    ''' HGDN, and the upstream stage, using the same two-pass search as the other shapes but
    ''' stepping whole table rows. ComputeCulv calls it twice when StartHG is normal.
    ''' </summary>
    Sub ELIP()

        'DESCRIPTION:  Computes depths by assuming a semi-elliptic cross section

        'TABLES: EE

        '*******************************************************************************
        Dim K As Short, L As Short
        Dim SaveDepth As Double
        Dim Token370 As Boolean
        Dim ITemp As Single
        Dim Best As Object = Nothing
        Dim Diff As Object
        Dim C As Object = Nothing
        Dim E, RUP
        Dim Dl, kk As Short
        Dim MinDiff As Object
        Dim ConvergeFlag As Short
        Dim YS As Object = Nothing
        Dim M, Cfac
        Dim N As Short
        Dim DH As Double
        Dim Token120, Token380 As Boolean

        SLINV(Sc) = (INVU(Sc).EngValue - INVD(Sc).EngValue) / RLC(Sc).EngValue
        'APPROXIMATE PERIMETER OF ELLIPSE
        Dim AR, RIA, PER As Single
        ' Full area is π/4·rise·span and the perimeter is approximated by π·(rise + span)/2, so
        ' RIA is the full-section hydraulic radius that scales the radius table.
        AR = 0.25 * PI * PRISE(Sc).EngValue * PSPAN(Sc).EngValue
        PER = PI * (PRISE(Sc).EngValue + PSPAN(Sc).EngValue) / 2
        RIA = AR / PER
        ' N rows of height rise/25; row k stands for a depth of k·4 % of the rise.
        N = 25
        DH = 1 / N
        Dim A_table(N), Radius_table(N) As Single
        A_table(0) = 0.0 * AR
        A_table(1) = 0.015 * AR
        A_table(2) = 0.04 * AR
        A_table(3) = 0.065 * AR
        A_table(4) = 0.095 * AR
        A_table(5) = 0.13 * AR
        A_table(6) = 0.165 * AR
        A_table(7) = 0.205 * AR
        A_table(8) = 0.25 * AR
        A_table(9) = 0.3 * AR
        A_table(10) = 0.355 * AR
        A_table(11) = 0.415 * AR
        A_table(12) = 0.48 * AR
        A_table(13) = 0.52 * AR
        A_table(14) = 0.585 * AR
        A_table(15) = 0.645 * AR
        A_table(16) = 0.7 * AR
        A_table(17) = 0.75 * AR
        A_table(18) = 0.795 * AR
        A_table(19) = 0.835 * AR
        A_table(20) = 0.87 * AR
        A_table(21) = 0.905 * AR
        A_table(22) = 0.935 * AR
        A_table(23) = 0.96 * AR
        A_table(24) = 0.985 * AR
        A_table(25) = 1.0 * AR
        '
        'HYDRAULIC RADIUS RATIO TABLE
        Radius_table(0) = 0.01 * RIA
        Radius_table(1) = 0.0764 * RIA
        Radius_table(2) = 0.1726 * RIA
        Radius_table(3) = 0.2389 * RIA
        Radius_table(4) = 0.3274 * RIA
        Radius_table(5) = 0.4191 * RIA
        Radius_table(6) = 0.512 * RIA
        Radius_table(7) = 0.5983 * RIA
        Radius_table(8) = 0.6757 * RIA
        Radius_table(9) = 0.763 * RIA
        Radius_table(10) = 0.8326 * RIA
        Radius_table(11) = 0.9114 * RIA
        Radius_table(12) = 0.9702 * RIA
        Radius_table(13) = 1.03 * RIA
        Radius_table(14) = 1.091 * RIA
        Radius_table(15) = 1.146 * RIA
        Radius_table(16) = 1.185 * RIA
        Radius_table(17) = 1.225 * RIA
        Radius_table(18) = 1.257 * RIA
        Radius_table(19) = 1.274 * RIA
        Radius_table(20) = 1.29 * RIA
        Radius_table(21) = 1.282 * RIA
        Radius_table(22) = 1.274 * RIA
        Radius_table(23) = 1.257 * RIA
        Radius_table(24) = 1.185 * RIA
        Radius_table(25) = 1.0 * RIA
        '

        If Not FindNormal Then
            'CRITICAL DEPTH
            Cfac = QCH(Sc).EngValue ^ 2 / g
            Cfac = Cfac / (PSPAN(Sc).EngValue ^ 2)
            Cfac = Cfac ^ 0.25
            ' Empirical critical depth, then rounded up to the first row at or above it. A value
            ' above the rise leaves L = N, the full row.
            CD(Sc) = 0.84 * (PRISE(Sc).EngValue ^ 0.22) * Cfac

            ' Example: with rise 3 and a computed depth of 1.0, rows are 0.12 apart, so row 9 at
            ' 1.08 is the first at or above it and CD becomes 1.08.
            For L = 1 To N
                M = L * (1 / N)
                YS = M * PRISE(Sc).EngValue
                If YS >= CD(Sc) Then GoTo 1210
            Next
            L = N
1210:
            CD(Sc) = YS
            HcOvrD = ((QCH(Sc).EngValue / A_table(L)) ^ 2) / (2 * g)
            HcOvrD = (HcOvrD + CD(Sc)) / PRISE(Sc).EngValue
            ' K keeps the critical row for the fallback at 1440.
            K = L
        End If

        'NORMAL DEPTH

        If SLINV(Sc) > 0 Then
            ' A level or adverse slope has no Manning target, so the full area stands in for it.
            CHECK = (QCH(Sc).EngValue * NVC(Sc) / (ManEq * SLINV(Sc) ^ 0.5))
        Else
            CHECK = AR
        End If

        YS = 0
        'LOOP FOR N. DEPTH UPDATE.
        For m3 As Integer = 1 To N
            ' First row whose A·R^(2/3) reaches the target; NDepth holds that row's grid depth
            ' until interpolation refines it.
            L = m3
            M = L * DH
            NDepth(Sc) = M * PRISE(Sc).EngValue
            SaveDepth = A_table(L) * (Radius_table(L) ^ (2 / 3))
            If SaveDepth >= CHECK Then Exit For
        Next m3

        'INTERPOLATE BETWEEN TABLE ROWS
        If L > 1 Then
            ' Linear interpolation on the section factor between rows L − 1 and L. For example,
            ' rise 3, L = 10 and RR = 0.4 give 9·0.12 + 0.4·0.12 = 1.128. Row 1 keeps its grid
            ' depth of 0.04 of the rise.
            Dim S1 As Double = A_table(L - 1) * (Radius_table(L - 1) ^ (2 / 3))
            Dim RR As Double = (CHECK - S1) / (SaveDepth - S1)
            Dim RN As Double = (L - 1) * DH * PRISE(Sc).EngValue + RR * (L * DH * PRISE(Sc).EngValue - (L - 1) * DH * PRISE(Sc).EngValue)
            NDepth(Sc) = RN
        End If

        If Not FindNormal Then
            If StartHG(Sc) = My.Resources.ExpressApp__dc_D__2 Then
                HGDN(Sc).EngValue = INVD(Sc).EngValue +
                                    (CD(Sc) + PRISE(Sc).EngValue) * 0.5
            End If
            Token120 = False
            Select Case StartHG(Sc)
                Case My.Resources.ExpressApp_Normal
                    Token120 = True
                Case My.Resources.ExpressApp_Crown, My.Resources.ExpressApp_Critical
                Case My.Resources.ExpressApp__dc_D__2
                    Token120 = False
                Case Else
                    ' A numeric tailwater below critical depth switches to normal depth only when
                    ' twice the critical depth exceeds the normal depth.
                    If StartHG(Sc) < INVD(Sc).EngValue + CD(Sc) And CD(Sc) + CD(Sc) > NDepth(Sc) Then Token120 = True
            End Select

            If Token120 Then
                HGDN(Sc).EngValue = INVD(Sc).EngValue + NDepth(Sc)
            ElseIf HGDN(Sc).EngValue < INVD(Sc).EngValue + CD(Sc) Then
                'TEMPORARILY SET HGDN TO A MINIMUM (CRITICAL DEPTH)
                'WILL BE CHECKED FOR SUPER- OR SUBCRITICAL FLOW LATER
                HGDN(Sc).EngValue = INVD(Sc).EngValue + CD(Sc)
            End If

            ' The downstream section is taken from the first row at or above the grade. A grade at
            ' or above the crown, or no row reached, uses the full section.
            If Not (HGDN(Sc).EngValue >= PRISE(Sc).EngValue + INVD(Sc).EngValue) Then
                For L = 1 To N
                    M = L * DH
                    YS = M * PRISE(Sc).EngValue
                    If INVD(Sc).EngValue + YS >= HGDN(Sc).EngValue Then GoTo 1340
                Next
                GoTo 1345
1340:
                ARDN(Sc) = A_table(L)
                HRDN = Radius_table(L)
                GoTo 1350
            End If
1345:
            'FULL FLOWING SECTION
            ARDN(Sc) = AR
            HRDN = RIA
1350:
            DEPD(Sc) = HGDN(Sc).EngValue - INVD(Sc).EngValue
            If DEPD(Sc) > PRISE(Sc).EngValue Then DEPD(Sc) = PRISE(Sc).EngValue

            VDN(Sc).EngValue = QCH(Sc).EngValue / ARDN(Sc)
            SEDN(Sc) = (QCH(Sc).EngValue * NVC(Sc) / (ManEq * ARDN(Sc) *
                        (HRDN ^ 0.667)))
            'SLOPE FRICTION LOSS
            SEDN(Sc) = SEDN(Sc) * SEDN(Sc)
            HVDN(Sc) = VDN(Sc).EngValue ^ 2 / (2 * g)
            'DETERMINE CULVERT STAGE (UPSTREAM STAGE WHICH CORRESPONDS TO THE
            'CONVERGENT STAGE)
            ConvergeFlag = 0
            MinDiff = 1000000.0#
            kk = 0
            Dl = 0

            ' Downstream grade at or above the upstream crown: go straight to the full-flow
            ' branch.
            If HGDN(Sc).EngValue >= PRISE(Sc).EngValue + INVU(Sc).EngValue Then GoTo 1430

            'UP LOOP ON NORMAL DEPTH
            Token370 = False
            Token380 = False
            L = 1
1380:
            ' Row loop over L = 1..N. The tokens re-enter it with a stored row; Token380 skips the
            ' stage assignment because 1430 has already placed HGUP at the crown.
            If Not (L > N And Not (Token370 Or Token380)) Then
                If Token370 Then
                    L = CShort(ITemp)
                    Token370 = False
                ElseIf Token380 Then
                    L = CShort(ITemp)
                    Token380 = False
                    GoTo 1400
                End If

                M = L * DH
                DEPU(Sc) = M * PRISE(Sc).EngValue
                'CULVERT STAGE
                If DEPU(Sc) + INVU(Sc).EngValue < HGDN(Sc).EngValue Then GoTo 1410
                HGUP(Sc).EngValue = DEPU(Sc) + INVU(Sc).EngValue
1400:
                'UPSTREAM
                ARUP(Sc) = A_table(L)
                RUP = Radius_table(L)
                VUP(Sc).EngValue = QCH(Sc).EngValue / ARUP(Sc)
                'ENERGY LOSSES
                SEUP(Sc) = QCH(Sc).EngValue * NVC(Sc) / (ManEq * ARUP(Sc) * (RUP ^ 0.667))
                SEUP(Sc) = SEUP(Sc) * SEUP(Sc)
                HVUP(Sc) = VUP(Sc).EngValue * VUP(Sc).EngValue / (2 * g)
                E = (SEUP(Sc) + SEDN(Sc)) * 0.5
                C = RLC(Sc).EngValue * E + HGDN(Sc).EngValue + HVDN(Sc) - HVUP(Sc)

                ' Exit on the critical-row fallback, or on a second-pass match within half a row
                ' height.
                If ConvergeFlag = -1 OrElse (System.Math.Abs(HGUP(Sc).EngValue - C) < DH / 2 * PRISE(Sc).EngValue And kk = 1) Then GoTo 1450
                If kk = 1 Then GoTo 1430
                Diff = System.Math.Abs(C - HGUP(Sc).EngValue)
                If Diff < MinDiff Then MinDiff = Diff
                If MinDiff = Diff Then Best = L
                If Dl = 1 Then GoTo 1420
1410:
                L = L + 1
                If L <= N Then GoTo 1380
            End If
            ' Sweep finished: re-evaluate the best row once.
            kk = 1
            L = Best
            Token370 = True
            ITemp = L
            GoTo 1380
1420:
            HGUP(Sc).EngValue = C
            If Not (C < INVU(Sc).EngValue + PRISE(Sc).EngValue Or C < HGDN(Sc).EngValue) Then GoTo 1450
            GoTo 1440
1430:
            'SYSTEM IS FLOWING FULL
            L = N
            Dl = 1
            DEPU(Sc) = PRISE(Sc).EngValue
            HGUP(Sc).EngValue = INVU(Sc).EngValue + PRISE(Sc).EngValue
            kk = 0
            Token380 = True
            ITemp = L
            GoTo 1380
1440:
            ' The fallback uses the critical row K, and ConvergeFlag −1 makes the next evaluation
            ' exit.
            L = K
            ConvergeFlag = -1
            Token370 = True
            ITemp = L
            GoTo 1380
1450:
            Diff = 0
            kk = 0
            Best = 0
            If DEPU(Sc) > PRISE(Sc).EngValue Then DEPU(Sc) = PRISE(Sc).EngValue
        End If

    End Sub

    ''' <summary>
    ''' Normal depth in a circular barrel. It sweeps the central angle from 0.05 rad in 0.01 steps
    ''' and returns the first depth whose A·R^0.667 reaches Q·n/(ManEq·√S). A level or adverse
    ''' slope, or no angle reaching the target, gives the diameter. It overwrites ARDN, HRDN and the
    ''' shared T.
    ''' </summary>
    Sub NMCAL()
        '*******************************************************************************
        'DESCRIPTION:  CALCULATES NORMAL DEPTH FOR A CIRCULAR CULVERT

        '*******************************************************************************

        SLINV(Sc) = (INVU(Sc).EngValue - INVD(Sc).EngValue) / RLC(Sc).EngValue

        If SLINV(Sc) <= 0 Then NDepth(Sc) = PRISE(Sc).EngValue : Exit Sub

        CHECK = QCH(Sc).EngValue * NVC(Sc) / (ManEq * SLINV(Sc) ^ 0.5)
        T = 0.05
        Dim NormalDepth
        Do
            ' At T = π the depth is D/2, the area πD²/8 and the hydraulic radius D/4.
            NormalDepth = (PRISE(Sc).EngValue / 2) * (1 - System.Math.Cos(T / 2))
            ARDN(Sc) = (PRISE(Sc).EngValue ^ 2 / 8) * (T - System.Math.Sin(T))
            HRDN = (PRISE(Sc).EngValue / 4) * (1 - (System.Math.Sin(T) / T))
            If ARDN(Sc) * HRDN ^ 0.667 >= CHECK Then
                NDepth(Sc) = NormalDepth
                Exit Sub
            End If
            T = T + 0.01F
        Loop While T <= 6.283F
        T = 2 * PI
        NormalDepth = PRISE(Sc).EngValue
        NDepth(Sc) = NormalDepth
    End Sub

    ''' <summary>
    ''' Chooses a circular diameter from flow and design velocity. It takes the diameter of a circle
    ''' of area Q/VD in inches, rounds it down to a multiple of 6 at or above 37.5 and of 3 below,
    ''' applies the omit flags, and clamps to MNPS..MXPS. Example: Q = 20 and VD = 3 give 34.96 in,
    ''' which rounds to 33 and is omitted to 30, so rise and span become 2.5.
    ''' </summary>
    Public Sub PIPESIZE()
        Dim Size
        Dim y
        '*******************************************************************************
        'DESCRIPTION:  selects pipe size for circular pipe
        '*******************************************************************************


        y = CSng((QCH(Sc).EngValue * 4 / (PI * VD)) ^ 0.5) * InchPerFt

        If y >= 37.5 Then
            ' Example: 40 in gives Int(40/6) = 6, so 36.
            Size = Int(y / 6)
            Size = Size * 6
        Else
            Size = Int(y / 3)
            Size = Size * 3
        End If

        If Size = 21 And OMIT21 Then Size = 18
        If Size = 27 And OMIT27 Then Size = 24
        If Size = 33 And OMIT33 Then Size = 30


        If Size < MNPS Then Size = MNPS

        If Size > MXPS Then Size = MXPS


        PRISE(Sc).EngValue = Size / InchPerFt

        'STANDARD
        PSPAN(Sc).EngValue = PRISE(Sc).EngValue
    End Sub

    ''' <summary>
    ''' Area of flow in a circle of the given radius at a given depth, from R²/2·(T − sin T). Depth
    ''' must stay within 0..2·Radius or the square root goes negative. It writes the module field T,
    ''' so calling it between steps of the culvert routines changes their angle.
    ''' </summary>
    Public Function CalcCrossSectionalAreaInCircularPipe(ByVal DepthInPipe As Single, ByVal Radius As Single) As Single

        'Calculates flow area in near-circular pipe (Pipe can be non-circular)
        '"DepthInPipe" Is depth of water in pipe. 
        '"Radius" is the radius of the pipe, or the span

        Dim LocalRadius As Single
        Dim Rad As Single
        LocalRadius = Radius - DepthInPipe
        Rad = (Radius ^ 2 - LocalRadius ^ 2) ^ 0.5
        ' LocalRadius is the distance from the centre down to the surface. With radius 1 and depth
        ' 0.5: LocalRadius 0.5, Rad 0.866, T = 2.094 and area 0.5·(2.094 − 0.866) = 0.614. Depth 1
        ' gives T = π and area π/2.
        Select Case LocalRadius
            Case 0
                T = PI
            Case Is < 0
                LocalRadius = -1 * LocalRadius
                T = PI + (2 * System.Math.Atan(LocalRadius / Rad))
            Case Else
                T = 2.0 * System.Math.Atan(Rad / LocalRadius)
        End Select
        CalcCrossSectionalAreaInCircularPipe = Radius ^ 2 * 0.5 *
            (T - System.Math.Sin(T))

    End Function

    ''' <summary>
    ''' Writes rows 0..25, so the array must have at least 26 elements. ELIP builds the same
    ''' fractions inline.
    ''' </summary>
    Public Sub FillElipticalAreas(ByVal AreaFull As Single, ByRef Area() As Single)
        '4% DIVISIONS IN ELLIPSE
        Area(0) = 0.0 * AreaFull
        Area(1) = 0.015 * AreaFull
        Area(2) = 0.04 * AreaFull
        Area(3) = 0.065 * AreaFull
        Area(4) = 0.095 * AreaFull
        Area(5) = 0.13 * AreaFull
        Area(6) = 0.165 * AreaFull
        Area(7) = 0.205 * AreaFull
        Area(8) = 0.25 * AreaFull
        Area(9) = 0.3 * AreaFull
        Area(10) = 0.355 * AreaFull
        Area(11) = 0.415 * AreaFull
        Area(12) = 0.48 * AreaFull
        Area(13) = 0.52 * AreaFull
        Area(14) = 0.585 * AreaFull
        Area(15) = 0.645 * AreaFull
        Area(16) = 0.7 * AreaFull
        Area(17) = 0.75 * AreaFull
        Area(18) = 0.795 * AreaFull
        Area(19) = 0.835 * AreaFull
        Area(20) = 0.87 * AreaFull
        Area(21) = 0.905 * AreaFull
        Area(22) = 0.935 * AreaFull
        Area(23) = 0.96 * AreaFull
        Area(24) = 0.985 * AreaFull
        Area(25) = 1.0 * AreaFull
    End Sub

    Public Function CalcCrossSectionalAreaInElipticalPipe(ByVal DepthInPipe As Single, ByVal Rise As Single, ByVal Span As Single) As Single

        'Estimate cross sectional area of elliptic pipe
        '*******************************************************************************
        'Rise is RISE (maximum depth)
        'Span is width
        'DepthInPipe can be any value between 0 to Rise
        '*******************************************************************************

        Dim K As Integer = 0
        Dim N As Integer
        Dim AreaFull As Single
        Dim a_table() As Single

        AreaFull = 0.25 * PI * Rise * Span
        N = 25
        ReDim a_table(N)
        Call FillElipticalAreas(AreaFull, a_table)

        ' Row heights come from Rise. The result is the area of the first row at or above the
        ' depth, rounded up to a 4 % step. A depth of 0 still returns row 1.
        For K = 1 To N
            ' Example: rise 3 and depth 1.0 have rows 0.12 apart, so row 9 at 1.08 is first and
            ' the area is 0.3 of π/4·3·span. A depth above Rise leaves K at 26, past the table
            ' end, and indexing throws.
            If CSng(K * (1 / N) * Rise) >= DepthInPipe Then _
                Exit For
        Next K

        'Return with Flow Area.
        CalcCrossSectionalAreaInElipticalPipe = a_table(K)

    End Function

    Public Function CalcCrossSectionalAreaInArchPipe(ByVal DepthInPipe As Single, ByVal Span As Single) As Single
        'Parameters
        'DepthInPipe: depth inside pipe
        'Span: span of the arch.

        Dim Rad As Single, T As Single, PipeArea As Single
        ' Depth is measured above the arch bottom. With span 4 and depth 1 the area is 3.83. A
        ' depth of half the span gives T = 2π and the half-circle area π·span²/8; a greater depth
        ' makes the square root negative.
        Rad = ((Span * 0.5) ^ 2 - DepthInPipe ^ 2) ^ 0.5
        T = PI + (2 * System.Math.Atan(DepthInPipe / Rad))
        PipeArea = PI * (Span ^ 2) * 0.25 * 0.5
        CalcCrossSectionalAreaInArchPipe = Span ^ 2 * 0.125 * (T - System.Math.Sin(T)) - PipeArea

    End Function

    ''' <summary>
    ''' Runs the complete culvert analysis for scenario Sc. It clears results, fills a missing size
    ''' and inverts, and sets the starting downstream grade. It then calls the shape routines in an
    ''' order that gives each the CD, NDepth, TCR, HcOvrD and section values it needs, computes
    ''' inlet-control headwater and energy grades, and runs the jump check when the upstream stage
    ''' is at critical.
    ''' </summary>
    Sub ComputeCulv()
        'Compute culvert hydraulics for the current scenario

        '-----------------------------------------------------------------------
        'DESCRIPTION:  evaluates backwater curves for culvert design
        'TABLES: EF1 EF2 EF3 EF4 EF5

        '-----------------------------------------------------------------------
        Dim AR1 As Single

        ' Results are zeroed first, because the stage searches read HGDN, CD and NDepth and would
        ' otherwise start from the previous run.
        HGDN(Sc).EngValue = 0.0
        HGUP(Sc).EngValue = 0.0
        HVDN(Sc) = 0.0
        HVUP(Sc) = 0.0
        HGJ(Sc).EngValue = 0.0

        EGD(Sc) = 0.0
        EGU(Sc) = 0.0
        EGJ(Sc) = 0.0
        SEDN(Sc) = 0.0
        SEUP(Sc) = 0.0
        ARDN(Sc) = 0.0
        ARUP(Sc) = 0.0
        DEPD(Sc) = 0.0
        DEPU(Sc) = 0.0
        CD(Sc) = 0.0
        NDepth(Sc) = 0.0
        InletControl(Sc) = 0.0
        InlControl(Sc) = False

        HGJ2(Sc) = 0.0
        HGJ1(Sc) = 0.0
        JmpLoc(Sc) = 0.0
        JmpLen(Sc) = 0.0
        Jump(Sc) = False

        ' This handler covers every call below until it is switched off before the supercritical
        ' pass, where SuperCrit's own handler applies.
        On Error GoTo 8500
        'HG at U/S end of hydraulic jump
        HGJ2(Sc) = 0.0
        'HG at D/S end of hydraulic jump
        HGJ1(Sc) = 0.0
        HVJ2(Sc) = 0.0
        HVJ1(Sc) = 0.0
        'Location of D/S end of hydraulic jump from CULVERT BOTTOM
        JmpLoc(Sc) = 0.0
        'Location of U/S end of hydraulic jump from D/S end of hydraulic jump
        JmpLen(Sc) = 0.0
        'True if hydraulic jump occurs, false if not found
        Jump(Sc) = False

        'SET UNDEFINED PIPE RISE & SPAN
        If PRISE(Sc).EngValue = 0.0 Then PIPESIZE()

        'UNDEFINED INVERT (BOTTOM ELEV.)
        If INVD(Sc).EngValue = 0 Or INVU(Sc).EngValue = 0 Then SETINVERTS()

        ' The arch routines subtract these half-circle values on the span. For example, span 4
        ' gives HalfArea 6.283 and HalfWP 6.283.
        If LType(Sc) = ExpressEnums.EnumLType.ExpressApp_Arch Then
            HalfArea = PI * (PSPAN(Sc).EngValue ^ 2) * 0.25 * 0.5
            HalfWP = PI * PSPAN(Sc).EngValue * 0.5
        End If

        Dim C As Object
        Dim Equation1, RLbot, RLOUT, CC As Single
        ' Starting downstream grade: crown puts it at INVD + rise, and normal solves normal depth
        ' first. Critical and (dc+D)/2 start at 0 so the shape code raises them, and any other
        ' text is converted as an elevation.
        Select Case StartHG(Sc)
            Case My.Resources.ExpressApp_Crown
                HGDN(Sc).EngValue = INVD(Sc).EngValue + PRISE(Sc).EngValue
            Case My.Resources.ExpressApp_Normal
                ' FindNormal limits ELIP to its normal-depth part for this call; the shape
                ' dispatch below calls ELIP again for the full run.
                FindNormal = True
                Select Case LType(Sc)
                    Case ExpressEnums.EnumLType.ExpressApp_Circular : NMCAL()
                    Case ExpressEnums.EnumLType.ExpressApp_Elliptical : ELIP()
                    Case ExpressEnums.EnumLType.ExpressApp_Box : NMCALB()
                    Case ExpressEnums.EnumLType.ExpressApp_Arch : NMCALA()
                End Select
                HGDN(Sc).EngValue = NDepth(Sc) + INVD(Sc).EngValue
                FindNormal = False
            Case My.Resources.ExpressApp_Critical, My.Resources.ExpressApp__dc_D__2
                HGDN(Sc).EngValue = 0
            Case Else
                HGDN(Sc).EngValue = StartHG(Sc)
        End Select

        Select Case LType(Sc)
            Case ExpressEnums.EnumLType.ExpressApp_Elliptical
                ELIP()
            Case ExpressEnums.EnumLType.ExpressApp_Box
                'CRITICAL DEPTH
                C = (QCH(Sc).EngValue / PSPAN(Sc).EngValue) ^ 2
                ' Rectangular critical depth (q²/g)^(1/3) with q = Q/span, capped at the rise. For
                ' example, Q = 40 and span 4 give q = 10 and dc = (100/32.16)^0.333 = 1.46.
                CD(Sc) = (C / g) ^ 0.333
                If CD(Sc) > PRISE(Sc).EngValue Then CD(Sc) = PRISE(Sc).EngValue
                HcOvrD = ((QCH(Sc).EngValue / (PSPAN(Sc).EngValue * CD(Sc))) ^ 2) /
                                (2 * g)
                ' Example continued: V = 40/(4·1.46) = 6.85 and V²/2g = 0.73, so with rise 3,
                ' HcOvrD = (0.73 + 1.46)/3 = 0.73.
                HcOvrD = (HcOvrD + CD(Sc)) / PRISE(Sc).EngValue
                If StartHG(Sc) = My.Resources.ExpressApp__dc_D__2 Then _
                    HGDN(Sc).EngValue = INVD(Sc).EngValue + (CD(Sc) + PRISE(Sc).EngValue) * 0.5
                ' The downstream grade is never left below critical depth.
                If HGDN(Sc).EngValue < INVD(Sc).EngValue + CD(Sc) Then _
                     HGDN(Sc).EngValue = INVD(Sc).EngValue + CD(Sc)

                ' NMCALB sets NDepth before BOXCAL searches for the stage.
                NMCALB()
                BOXCAL()
            Case ExpressEnums.EnumLType.ExpressApp_Arch
                ' CriticalArch must come before the two grade adjustments because it sets CD.
                CriticalArch()
                If StartHG(Sc) = My.Resources.ExpressApp__dc_D__2 Then _
                    HGDN(Sc).EngValue = INVD(Sc).EngValue + (CD(Sc) + PRISE(Sc).EngValue) * 0.5
                If HGDN(Sc).EngValue < INVD(Sc).EngValue + CD(Sc) Then _
                    HGDN(Sc).EngValue = INVD(Sc).EngValue + CD(Sc)
                ArchCalc()
            Case ExpressEnums.EnumLType.ExpressApp_Circular
                ComputeCulvHelper_Circular()
        End Select

        If DEPU(Sc) > PRISE(Sc).EngValue Then DEPU(Sc) = PRISE(Sc).EngValue

        'INLET CONTROL
        RLbot = 0
        RLOUT = 0
        Select Case LType(Sc)
            Case ExpressEnums.EnumLType.ExpressApp_Circular
                ' Full barrel area for the inlet equations; the arch case uses π·rise²/2.
                AR1 = PI * PRISE(Sc).EngValue ^ 2 / 4
            Case ExpressEnums.EnumLType.ExpressApp_Elliptical
                AR1 = 0.25 * PI * PRISE(Sc).EngValue * PSPAN(Sc).EngValue
            Case ExpressEnums.EnumLType.ExpressApp_Box
                AR1 = PRISE(Sc).EngValue * PSPAN(Sc).EngValue
            Case ExpressEnums.EnumLType.ExpressApp_Arch
                AR1 = PI * PRISE(Sc).EngValue ^ 2 / 2
        End Select

        'Submerged inlet control
        Equation1 = HDS5c * ((QCH(Sc).EngValue / (AR1 * (PRISE(Sc).EngValue ^ 0.5))) ^ 2)
        ' Submerged form: rise·(c·(Q/(A·√D))² + Y + SCF·S), applied only when the upstream energy
        ' reaches the crown. Example for a 4 by 3 box with Q = 40: Q/(A·√D) = 40/(12·1.732) =
        ' 1.92. With c = 0.0423, Y = 0.82, SCF = −0.5 and S = 0.01 this gives 3·(0.157 + 0.82 −
        ' 0.005) = 2.92.
        Equation1 = Equation1 + HDS5y + SLINV(Sc) * HDS5SCF
        If HGUP(Sc).EngValue + 1 * HVUP(Sc) >= INVU(Sc).EngValue + PRISE(Sc).EngValue Then
            RLbot = Equation1 * PRISE(Sc).EngValue
        Else
            RLbot = 0
        End If

        'Unsubmerged inlet control
        CC = SLINV(Sc) * HDS5SCF
        ' EquationFrom 2 drops the slope term and Hc/D. Example continued with K = 0.061, M = 0.75
        ' and EquationFrom 1: 0.73 + 0.061·1.92^0.75 − 0.005 = 0.825, times the rise 3 gives 2.47.
        If EquationFrom = 2 Then CC = 0 : HcOvrD = 0
        Equation1 = HcOvrD + HDS5K * ((QCH(Sc).EngValue /
                (AR1 * (PRISE(Sc).EngValue ^ 0.5))) ^ HDS5M)
        Equation1 = Equation1 + CC
        RLOUT = Equation1 * PRISE(Sc).EngValue
        ' The higher of the two forms gives the inlet-control headwater above INVU; a zero
        ' submerged value leaves the unsubmerged one.
        If RLOUT > RLbot Then
            InletControl(Sc) = INVU(Sc).EngValue + RLOUT
        Else
            InletControl(Sc) = INVU(Sc).EngValue + RLbot
        End If
        ' Inlet control governs when that elevation tops the upstream grade plus JLC velocity
        ' heads.
        If (InletControl(Sc) > HGUP(Sc).EngValue + JLC * HVUP(Sc)) Then
            InlControl(Sc) = True
        Else
            InlControl(Sc) = False
        End If

        ' EGJ and HGJ receive the same value: either the inlet-control elevation, or the upstream
        ' grade plus (1 + JLC) velocity heads.
        If InlControl(Sc) Then
            HGJ(Sc).EngValue = InletControl(Sc)
            EGJ(Sc) = HGJ(Sc).EngValue
        Else
            EGJ(Sc) = HGUP(Sc).EngValue + (1 + JLC) * HVUP(Sc)
            HGJ(Sc).EngValue = EGJ(Sc)
        End If

        EGD(Sc) = HGDN(Sc).EngValue + HVDN(Sc)
        EGU(Sc) = HGUP(Sc).EngValue + HVUP(Sc)
        ' A flow below 0 or above 32000 is set to zero. Execution then falls through to the error
        ' report at 8500, since that branch has no Exit Sub.
        If QCH(Sc).EngValue < 0 Or QCH(Sc).EngValue > 32000 Then
            QCH(Sc).EngValue = 0
        Else
            ' Only circular and box barrels whose upstream stage came out within 0.01·SIFeet of
            ' critical depth get the jump check.
            If Not (LType(Sc) = ExpressEnums.EnumLType.ExpressApp_Elliptical) And Not (LType(Sc) =
                    ExpressEnums.EnumLType.ExpressApp_Arch) AndAlso System.Math.Abs(HGUP(Sc).EngValue -
                    (INVU(Sc).EngValue + CD(Sc))) < 0.01 * SIFeet Then
                On Error GoTo 0
                If LType(Sc) = ExpressEnums.EnumLType.ExpressApp_Circular Then
                    ' Recomputes the critical angle in TCR and the critical section before
                    ' SuperCrit, which uses TCR as its circular search limit.
                    CRITICAL()
                End If
                'SUPERCRITICAL FLOW
                SuperCrit(Sc, TCR)
            End If
            On Error GoTo 0
            Exit Sub
        End If

8500:
        Msg = My.Resources.Module1_An_error_occurred_during_calculations_
        MsgBox(Msg, vbCritical, My.Resources.ExpressApp_Calculation_Error)
        Dim PrintMessage1 As Object = 0
        ErrorCalcStop = True
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Stage search for a circular barrel. It finds critical and normal depth, fixes the downstream
    ''' section from HGDN, then steps the upstream central angle to match the energy balance. The
    ''' outcomes are the best match, full flow, or critical depth at the inlet.
    ''' </summary>
    Sub ComputeCulvHelper_Circular()
        'HELPER FOR CIRCULAR CULVERT COMPUTATION
        '*******************************************************************************
        'DESCRIPTION:  DETERMINES THE CRITICAL DEPTH, THE NORMAL DEPTH,
        'THE DEPTH AT THE DOWNSTREAM END OF THE CULVERT, AND THE CULVERT
        'STAGE.  ITERATIONS WITH RESPECT TO DEPTH ARE USED
        '*******************************************************************************

        'CRITICAL AND NORMAL DEPTH CALCULATION
        CRITICAL()

        ' CRITICAL runs first because it sets CD and TCR, which the grade clamp and the stage
        ' search start from. NMCAL then fills NDepth.
        NMCAL()

        If HGDN(Sc).EngValue < INVD(Sc).EngValue + CD(Sc) Then _
            HGDN(Sc).EngValue = INVD(Sc).EngValue + CD(Sc)

        ' Under the (dc+D)/2 option this replaces the clamped grade with the midpoint between
        ' critical depth and the crown.
        If StartHG(Sc) = My.Resources.ExpressApp__dc_D__2 Then HGDN(Sc).EngValue =
                     INVD(Sc).EngValue + (CD(Sc) + PRISE(Sc).EngValue) * 0.5

        Dim S As Single
        Dim KN As Short
        Dim Best, MinDiff As Single
        Dim Dl As Short
        Dim Method As ExpressEnums.EnumResetT_HGUPMethod
        Dim ITemp As Single

        S = HGDN(Sc).EngValue - INVD(Sc).EngValue

        ' Full-section area 0.78525·D², close to π/4·D², with T = 2π.
        If S >= PRISE(Sc).EngValue Then
            'FULL FLOWING SECTION
            ARDN(Sc) = PRISE(Sc).EngValue * PRISE(Sc).EngValue * 0.78525
            T = 2 * PI
        Else
            Dim CDEPTH As Single = PRISE(Sc).EngValue * 0.5 - S
            Dim Rad As Single = ((PRISE(Sc).EngValue * 0.5) ^ 2 -
                (CDEPTH * CDEPTH)) ^ 0.5

            ' CDEPTH is the distance from the centre down to the surface; a negative value means
            ' more than half full.
            Select Case CDEPTH
                Case 0
                    T = PI
                Case Is < 0
                    CDEPTH = (-1) * (CDEPTH)
                    T = PI +
                            2 * System.Math.Atan(CDEPTH / Rad)
                Case Else
                    T = 2 * System.Math.Atan(Rad / CDEPTH)
            End Select

            ARDN(Sc) =
                  PRISE(Sc).EngValue * PRISE(Sc).EngValue * 0.125 *
                    (T - System.Math.Sin(T))
        End If

        HRDN = PRISE(Sc).EngValue * 0.25 *
            (1 - System.Math.Sin(T) / T)
        VDN(Sc).EngValue = QCH(Sc).EngValue / ARDN(Sc)
        SEDN(Sc) = (QCH(Sc).EngValue * NVC(Sc) /
                (ManEq * ARDN(Sc) *
               (HRDN ^ 0.667)))
        SEDN(Sc) = SEDN(Sc) * SEDN(Sc)

        HVDN(Sc) = VDN(Sc).EngValue * VDN(Sc).EngValue / (2 * g)
        DEPD(Sc) = HGDN(Sc).EngValue - INVD(Sc).EngValue
        If DEPD(Sc) > PRISE(Sc).EngValue Then DEPD(Sc) = PRISE(Sc).EngValue

        ' Downstream grade above the upstream crown: start the stage search with a full upstream
        ' section and HGUP = HGDN.
        If HGDN(Sc).EngValue >= PRISE(Sc).EngValue + INVU(Sc).EngValue Then
            T = 2 * PI
        End If

        KN = 0
        Best = 0
        MinDiff = 10000000.0

        If HGDN(Sc).EngValue >= PRISE(Sc).EngValue + INVU(Sc).EngValue Then
            Dl = 1
        Else
            Dl = 0
        End If
        ' Method replaces jump targets. ResetHGUP_HGDN sets the trial grade to HGDN, ResetHGUP_T
        ' converts angle T to a grade at the inlet, and ResetTOnly keeps the crown grade set by
        ' the full-flow branch. Each reverts to NONE once applied.
        Method = ExpressEnums.EnumResetT_HGUPMethod.NONE
        If HGDN(Sc).EngValue >= PRISE(Sc).EngValue + INVU(Sc).EngValue Then
            Method = ExpressEnums.EnumResetT_HGUPMethod.ResetHGUP_HGDN
            ITemp = T
        Else
            ' Open-flow start one step above the critical angle, so only subcritical upstream
            ' depths are tried.
            T = TCR + 0.01
            Method = ExpressEnums.EnumResetT_HGUPMethod.ResetHGUP_T
            ITemp = T
        End If

        'CALCULATE CULVERT STAGE KNOWING UPSTREAM FLOW CONDITIONS
        'UP LOOP ON NORMAL DEPTH
        Do
            If T > 6.28 And Method = ExpressEnums.EnumResetT_HGUPMethod.NONE Then Exit Do
            Select Case Method
                Case ExpressEnums.EnumResetT_HGUPMethod.ResetHGUP_HGDN
                    T = ITemp
                    HGUP(Sc).EngValue = HGDN(Sc).EngValue
                    Method = ExpressEnums.EnumResetT_HGUPMethod.NONE
                Case ExpressEnums.EnumResetT_HGUPMethod.ResetHGUP_T
                    T = ITemp
                    S = PRISE(Sc).EngValue * 0.5 *
                        (1 - System.Math.Cos(T * 0.5))
                    HGUP(Sc).EngValue = S + INVU(Sc).EngValue
                    Method = ExpressEnums.EnumResetT_HGUPMethod.NONE
                Case ExpressEnums.EnumResetT_HGUPMethod.ResetTOnly
                    T = ITemp
                    Method = ExpressEnums.EnumResetT_HGUPMethod.NONE
            End Select

            ARUP(Sc) = PRISE(Sc).EngValue * PRISE(Sc).EngValue * 0.125 *
                                (T - System.Math.Sin(T))
            Dim HRUP As Object = PRISE(Sc).EngValue * 0.25 *
                             (1 - System.Math.Sin(T) / T)
            VUP(Sc).EngValue = QCH(Sc).EngValue / ARUP(Sc)
            SEUP(Sc) = QCH(Sc).EngValue * NVC(Sc) /
                    (ManEq * ARUP(Sc) *
                   (HRUP ^ 0.667))
            SEUP(Sc) = SEUP(Sc) * SEUP(Sc)
            HVUP(Sc) = VUP(Sc).EngValue * VUP(Sc).EngValue / (2 * g)
            Dim LocalSS As Single = (SEUP(Sc) + SEDN(Sc)) * 0.5
            SLINV(Sc) = (INVU(Sc).EngValue - INVD(Sc).EngValue) /
                        RLC(Sc).EngValue

            ' Energy balance across the whole length, as in ArchCalc: the upstream grade implied
            ' by the downstream grade, friction and the change in velocity head.
            Dim LocalDIFFSE As Single = RLC(Sc).EngValue * LocalSS + HGDN(Sc).EngValue + HVDN(Sc) -
                          HVUP(Sc)
            Dim Diff As Single = 0
            ' Reaching the critical angle ends the search with the upstream depth at critical.
            If T = TCR Then
                Diff = 0
                KN = 0
                Best = 0
                DEPU(Sc) = HGUP(Sc).EngValue - INVU(Sc).EngValue
                Exit Sub
            End If
            Dim Tolerance As Single = 0.05
            ' The second pass (KN = 1) accepts the best angle if its mismatch is under 0.05.
            If System.Math.Abs(HGUP(Sc).EngValue - LocalDIFFSE) < Tolerance And KN = 1 Then
                Diff = 0
                KN = 0
                Best = 0
                DEPU(Sc) = HGUP(Sc).EngValue - INVU(Sc).EngValue
                Exit Sub
            End If
            ' Best angle missed: assume full flow with HGUP at the crown, and set Dl so the next
            ' pass takes the full-flow acceptance.
            If KN = 1 Then
                'NO INFO - PIPE FLOWING FULL - COMPARE VELOCITY HEADS
                T = 2 * PI
                Dl = 1                 'USE AS A DESIGNED FLAG
                HGUP(Sc).EngValue = INVU(Sc).EngValue + PRISE(Sc).EngValue
                KN = 0
                Method = ExpressEnums.EnumResetT_HGUPMethod.ResetTOnly
                ITemp = T
            Else
                Diff = System.Math.Abs(LocalDIFFSE - HGUP(Sc).EngValue)
                If Diff < MinDiff Then MinDiff = Diff
                If MinDiff = Diff Then Best = T
                If Dl = 1 Then
                    HGUP(Sc).EngValue = LocalDIFFSE
                    ' A full-flow grade below the crown or below the downstream grade falls back
                    ' to the critical angle, whose next pass exits at the T = TCR check.
                    If LocalDIFFSE < INVU(Sc).EngValue + PRISE(Sc).EngValue Or LocalDIFFSE < HGDN(Sc).EngValue Then
                        T = TCR
                        Method = ExpressEnums.EnumResetT_HGUPMethod.ResetHGUP_T
                        ITemp = T
                        Continue Do
                    End If
                    Diff = 0
                    KN = 0
                    Best = 0
                    DEPU(Sc) = HGUP(Sc).EngValue - INVU(Sc).EngValue
                    Exit Sub
                End If
                ' Angle steps of 0.01. After 6.28, KN switches to the second pass and the best
                ' angle is re-run once.
                T = T + 0.01
                If T > 6.28 Then
                    KN = 1
                    T = Best
                End If
                Method = ExpressEnums.EnumResetT_HGUPMethod.ResetHGUP_T
                ITemp = T
            End If
        Loop

    End Sub


    ''' <summary>
    ''' Sets the hydraulic constants and unit labels. Each label is the wrapper's Unit text in
    ''' parentheses, and slope is shown as length over length.
    ''' </summary>
    Sub UpdateUnit()
        PI = Math.PI
        g = 32.16
        InchPerFt = 12
        ManEq = 1.486
        RatK = 1
        Cw = 2.3
        Cbcw = 3.09
        CurbK = 0.6
        CWw = 3
        ManDia = 2.16
        GutterKc = 0.56
        IDF = 8
        JLC = 0

        ' Four decimals when the SI flag is on, two otherwise.
        UnitFormat = IIf(UnitConvertersManager.IsSI, "0.0000", "0.00")

        UnitIn = "(" & LengthIn2MM.Unit & ")"
        UnitFeet = "(" & LengthFt2M.Unit & ")"
        UnitAcre = "(" & AreaAc2Ha.Unit & ")"
        UnitArea = "(" & AreaSqft2Sqm.Unit & ")"
        UnitQ = "(" & FlowCfs2Cms.Unit & ")"
        UnitSlope = "(" & LengthFt2M.Unit & "/" & LengthFt2M.Unit & ")"
        UnitVel = "(" & VelFts2Ms.Unit & ")"
        UnitIntensity = "(" & IntensityInhr2Cmhr.Unit & ")"
        UnitVol = "(" & VolCuft2Cum.Unit & ")"
        UnitTime = My.Resources.ExpressApp__hrs_

    End Sub


    Sub Main()


        'INITIAL VALUES TO INPUT AND OUTPUT DATA / DEFAULT

        'INPUT MAXIMUM NUMBER OF SCENARIOS
        Max = 1

        ' Must run first: it sets IDF, g and the other constants that the ReDims and every
        ' calculation use.
        UpdateUnit()
        SIFeet = 1


        GoMetric = False
        ' Design defaults: VD 3, pipe sizes 12 to 120 in, the 21, 27 and 33 in sizes skipped, and
        ' a minimum slope of 0.2 %.
        VD = 3
        MNPS = 12
        MXPS = 120
        OMIT21 = True
        OMIT27 = True
        OMIT33 = True

        MinSlope = 0.2
        CurbHeight = 0.5
        NVI = 0.016
        DesignD = 0.3
        Title = My.Resources.ExpressApp_New_hxp
        IDFTITLE = My.Resources.ExpressApp_New_idf
        ' Sized by IDF = 8, which UpdateUnit set above.
        ReDim MIN5(IDF), MIN15(IDF), MIN30(IDF), MIN60(IDF)
        H35 = 0
        NOAA = 0 'NOAA STARTING POINT
        IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA
        ' Every per-scenario array below runs 0..Max.
        ReDim CurrentCalc(Max)

        ' Culvert data structures
        ReDim INVD(Max), INVU(Max), RLC(Max), SLINV(Max), PRISE(Max), PSPAN(Max)
        ReDim LType(Max), NB(Max), NVC(Max), CulvertType(Max), CulvertEntrance(Max)
        ReDim TOPELEV(Max), TOPWIDTH(Max), CRESTWIDTH(Max), QMIN(Max), QMax(Max)
        ReDim QINCR(Max), QCH(Max), QTop(Max), QTotal(Max), StartHG(Max), InletControl(Max)
        ReDim InlControl(Max), JL(Max), HGDN(Max), HGUP(Max), HGJ(Max),
                            EGD(Max), EGU(Max), EGJ(Max)
        ReDim HVDN(Max), HVUP(Max), SEUP(Max), SEDN(Max), ARDN(Max), ARUP(Max)
        ReDim VDN(Max), VUP(Max), NDepth(Max), DEPD(Max), DEPU(Max), CD(Max)
        ReDim HGJ2(Max), HGJ1(Max), HVJ2(Max), HVJ1(Max), JmpLoc(Max), JmpLen(Max),
                            Jump(Max)
        ' Centroid needs its 101 entries to exist before LoadCentroid fills them.
        ReDim Centroid(100)
        LoadCentroid()

        ' Channel data structures
        ReDim ChCurrentCalc(Max)
        ReDim ChType(Max), BWidth(Max), SideSlopeL(Max), SideSlopeR(Max), DepthDia(Max),
              Sx(Max),
                Sw(Max), GutterWidth(Max), ChSLINV(Max), ChNVC(Max), ChMethod(Max),
                ChQMIN(Max), ChQMax(Max),
                ChQINCR(Max), ChKnownD(Max), ChInvEl(Max)

        ' Channel Known Elevation Arrays
        ReDim StaEl(50, 1, Max), ChUNVC(50, Max)


        'INLET data structures
        ReDim InCurrentCalc(Max), InlType(Max), INL(Max), INGS(Max), INSW(Max),
                            INSX(Max), INTH(Max), INGW(Max), GAREA(Max), GTL(Max), GTW(Max),
                            INLSAG(Max),
                            DEPINL(Max), GUTTERNV(Max), InlMethod(Max), InlQMIN(Max),
                            InlQMax(Max),
                            InlMaxD(Max), QC(Max), QBY(Max), InletSpread(Max), InletDepth(Max),
                            InletWeirControl(Max), GutterSpread(Max), GutterDepth(Max)

        'HYDROGRAPH data structures
        ReDim HydCurrentCalc(Max), HydType(Max), AR(Max), CN(Max), CompCN(Max, 6),
                          CompA(Max,
                         6), TcMethod(Max), TC(Max), DIST(Max), STDUR(Max), SHF(Max),
                            FI(Max), QTarget(Max),
                            DUR(Max), Hydro(Max), QPK(Max), TPK(Max), VOL(Max), TOTP(Max),
                            MSTOR(Max)
        ReDim Hyd(Max), VOLIn(Max), HOut(Max), VOLOut(Max), INTENS(Max), ReqStor(Max)
        ReDim SCSP(IDF), SCS6(IDF), PT(Max)
        PN = 2880 'NUMBER OF POINTS

        'LOAD HYDROGRAPH
        StageMax = 10
        ReDim PStage(StageMax), ReqDia(StageMax), ReqVel(StageMax), ReqTime(
                                StageMax)
        ReDim OrifArea(StageMax)
        ReDim SHEETNV(Max, 3), SHEETFL(Max, 3), SHEETPRECIP(Max, 3),
                            SHEETSLOPE(Max, 3)
        ReDim SHALLOWFL(Max, 3), SHALLOWSLOPE(Max, 3), SHALLOWVEL(Max, 3)
        ReDim CHANNELAREA(Max, 3), CHANNELWP(Max, 3), CHANNELSLOPE(Max, 3),
                            CHANNELNV(Max, 3), CHANNELFL(Max, 3)
        ReDim BS(Max), HYL(Max)

        'WEIR data structures
        ReDim WeirType(Max), WeirMethod(Max), WeirL(Max), WeirD(Max), Weira(Max),
                            Weirz(Max), Weirx(Max), WeirCoeff(Max), WeirCrest(Max),
                            WeirCurrentCalc(Max), WeirQINCR(Max),
                         WeirQMax(Max),
                            WeirKnownD(Max)


        ' The splash screen opens last, after every array exists.
        My.Forms.SplashScreen.Show()

    End Sub

    ''' <summary>
    ''' Parses a number from text after removing trailing spaces, dashes and percent signs. For
    ''' example, "12.5 %" becomes "12.5", giving 12.5. Text that is not numeric after trimming goes
    ''' through Val, which reads the leading numeric part; if that conversion throws
    ''' InvalidCastException, 0 is returned.
    ''' </summary>
    Function HHVal(ByVal str As String) As Single
        Dim NEWSTRING As String
        Dim i As Integer
        NEWSTRING = str
        i = 0
        ' Scans from the end for the last kept character. If every character is a trailing one,
        ' the loop finishes with i = −1 and the text is left untrimmed.
        For i = str.Length - 1 To 0 Step -1
            If Not (str(i) = " " Or str(i) = "-" Or str(i) = "%") Then Exit For
        Next
        If i >= 0 Then NEWSTRING = str.Substring(0, i + 1)
        If IsNumeric(NEWSTRING) Then
            HHVal = CSng(NEWSTRING)
        Else
            Try
                HHVal = CSng(Val(NEWSTRING))
            Catch exError As InvalidCastException
                'set the default value as needed
                HHVal = 0
            End Try
        End If
    End Function

    ''' <summary>
    ''' Replaces Nothing items with String.Empty and passes the array as the output list of
    ''' WriteLine on the open file number FN.
    ''' </summary>
    Public Sub HHWriteLine(ByVal FN As Integer, ByVal ParamArray OBJ() As Object)
        Dim i As Integer
        For i = 0 To OBJ.Length - 1
            If OBJ(i) Is Nothing Then OBJ(i) = String.Empty
        Next
        WriteLine(FN, OBJ)
    End Sub

    ''' <summary>
    ''' Writes the items as one line separated by a comma and a space. Strings go in double quotes,
    ''' booleans as #TRUE# or #FALSE#, other values through StreamWriter.Write, and Nothing as an
    ''' empty quoted string. For example, ("A", 2, True) writes "A", 2, #TRUE#. An empty list writes
    ''' nothing, not even a line end.
    ''' </summary>
    Public Sub HHWriteLine(ByVal fileToWrite As System.IO.StreamWriter, ByVal ParamArray OBJ() As Object)
        Dim i As Integer
        For i = 0 To OBJ.Length - 1
            If OBJ(i) Is Nothing Then OBJ(i) = String.Empty
            If TypeOf (OBJ(i)) Is String Then
                fileToWrite.Write("""" & OBJ(i) & """")
            ElseIf TypeOf (OBJ(i)) Is Boolean Then
                If OBJ(i) = True Then
                    fileToWrite.Write("#TRUE#")
                Else
                    fileToWrite.Write("#FALSE#")
                End If
            Else
                fileToWrite.Write(OBJ(i))
            End If
            If i = OBJ.Length - 1 Then
                fileToWrite.WriteLine()
            Else
                fileToWrite.Write(", ")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the input unchanged unless a fixed marker word appears after position 0. In that
    ''' case it keeps the text from the marker on and cuts at the first double quote after it. For
    ''' example, a marker at index 2 in a 12-character text keeps characters 2..11, and a quote 6
    ''' characters into that remainder shortens it to its first 6 characters.
    ''' </summary>
    Public Function SkipTwoExtraChars(ByVal input As String) As String
        SkipTwoExtraChars = input
        Dim HydraflowAppender As Integer = SkipTwoExtraChars.IndexOf("Hydraflow")
        If HydraflowAppender > 0 Then
            SkipTwoExtraChars = SkipTwoExtraChars.Substring(HydraflowAppender, SkipTwoExtraChars.Length - HydraflowAppender)
            Dim QuoteTrimmer As Integer = SkipTwoExtraChars.IndexOf(Chr(34))
            If QuoteTrimmer > 0 Then
                SkipTwoExtraChars = SkipTwoExtraChars.Substring(0, QuoteTrimmer)
            End If
        End If
    End Function

    ''' <summary>
    ''' Maps an entrance choice to inlet-control coefficients through its ByRef outputs.
    ''' EquationFrom picks the unsubmerged form: 1 with the slope term and Hc/D, 2 without, or 0 for
    ''' an unmatched choice with every output zeroed. K and M are the unsubmerged coefficient and
    ''' exponent, c and Y the submerged ones, and ELCKe is set per case. The parameters EquationFrom
    ''' and HDS5SCF hide the module fields of those names, so the fields change only if the caller
    ''' passes them.
    ''' </summary>
    Public Sub GetHDS5ParametersKMcY(ByVal CulvertEntranceValue As ExpressEnums.EnumCulvertEntrance, ByRef EquationFrom As Integer, ByRef K As Single, ByRef M As Single, ByRef c As Single, ByRef Y As Single, ByRef ELCKe As Single, ByRef HDS5SCF As Single)
        '************************************************
        ' These Data's are same for all different
        ' Number of barrels. It's only changed when
        ' users select different entrance conditions.
        '************************************************
        HDS5SCF = -0.5
        Select Case CulvertEntranceValue
            'HDS 5 FINAL VALUES:
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CC_SquareEdgeWithHeadwall
                 EquationFrom = 1
                 K = 0.0098 : M = 2 : c = 0.0398 : Y = 0.67 'CC.SEH13 REVISED
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CC_GrooveEndWithHeadwall
                 EquationFrom = 1
                 K = 0.0018 : M = 2 : c = 0.0292 : Y = 0.74 'CC.GE14 REVISED
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CC_GrooveEndProjecting
                 EquationFrom = 1
                 K = 0.0045 : M = 2 : c = 0.0317 : Y = 0.69 'CC.GE15 REVISED
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CCMP_Headwall
                 EquationFrom = 1
                 K = 0.0078 : M = 2 : c = 0.0379 : Y = 0.69 'CCMP.1 REVISED
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CCMP_MiteredToSlope
                 EquationFrom = 1
                 HDS5SCF = 0.7
                 K = 0.021 : M = 1.33 : c = 0.0463 : Y = 0.75 'CCMP.8 REVISED
                 ELCKe = 0.7
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CCMP_Projecting
                 EquationFrom = 1
                 K = 0.034 : M = 1.5 : c = 0.0553 : Y = 0.54 'CCMP.12 REVISED
                 ELCKe = 0.9
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CPBRE_45Bevels
                 EquationFrom = 1
                 K = 0.0018 : M = 2.5 : c = 0.03 : Y = 0.74
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CPBRE_337Bevels
                 EquationFrom = 1
                 K = 0.0018 : M = 2.5 : c = 0.0243 : Y = 0.83
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CC_SmoothTaperedInletThroat
                 EquationFrom = 2
                 K = 0.534 : M = 0.555 : c = 0.0196 : Y = 0.9
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_CC_RoughTaperedInletThroat
                 EquationFrom = 2
                 K = 0.519 : M = 0.64 : c = 0.021 : Y = 0.9
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_EIF_TaperedInletBeveledEdges
                 EquationFrom = 2
                 K = 0.536 : M = 0.622 : c = 0.0368 : Y = 0.83
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_EIF_TaperedInletSquareEdges
                 EquationFrom = 2
                 K = 0.5035 : M = 0.719 : c = 0.0478 : Y = 0.8
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Circular_EIF_TaperedInletThinEdgePrejecting
                 EquationFrom = 2
                 K = 0.547 : M = 0.8 : c = 0.0598 : Y = 0.75
                 ELCKe = 0.7
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_FW_30To75WingwallFlares
                 EquationFrom = 1
                 K = 0.026 : M = 1 : c = 0.0347 : Y = 0.81
                 ELCKe = 0.4
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_FW_90And15WingwallFlares
                 EquationFrom = 1
                 K = 0.061 : M = 0.75 : c = 0.04 : Y = 0.8
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_FW_0WingWallFlares
                 EquationFrom = 1
                 K = 0.061 : M = 0.75 : c = 0.0423 : Y = 0.82
                 ELCKe = 0.7
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_FWITEB_45WingwallFlareD0043D
                 EquationFrom = 2
                 K = 0.51 : M = 0.667 : c = 0.0309 : Y = 0.8
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_FWITEB_18To337WangwallFlareD0083D
                 EquationFrom = 2
                 K = 0.486 : M = 0.667 : c = 0.0249 : Y = 0.83
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_9HCBIE_34Chamfers
                 EquationFrom = 2
                 K = 0.515 : M = 0.667 : c = 0.0375 : Y = 0.79
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_9HCBIE_45Bevels
                 EquationFrom = 2
                 K = 0.495 : M = 0.667 : c = 0.0314 : Y = 0.82
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_9HCBIE_337Bevels
                 EquationFrom = 2
                 K = 0.486 : M = 0.667 : c = 0.0252 : Y = 0.865
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_SHCBIE_45SkewedHeadwall
                 EquationFrom = 2
                 K = 0.545 : M = 0.667 : c = 0.04505 : Y = 0.73
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_SHCBIE_30SkewedHeadwall
                 EquationFrom = 2
                 K = 0.533 : M = 0.667 : c = 0.0425 : Y = 0.705
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_SHCBIE_15SkewedHeadwall
                 EquationFrom = 2
                 K = 0.522 : M = 0.667 : c = 0.0402 : Y = 0.68
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_SHCBIE_45Bevels
                 EquationFrom = 2
                 K = 0.498 : M = 0.667 : c = 0.0327 : Y = 0.75
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_NOFWCTI_45WingwallFlare
                 EquationFrom = 2
                 K = 0.497 : M = 0.667 : c = 0.0339 : Y = 0.803
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_NOFWCTI_184WingwallFlare
                 EquationFrom = 2
                 K = 0.493 : M = 0.667 : c = 0.0361 : Y = 0.806
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_NOFWCTI_184SkewedFlare
                 EquationFrom = 2
                 K = 0.495 : M = 0.667 : c = 0.0386 : Y = 0.71
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_OFWBEIT_45Flare
                 EquationFrom = 2
                 K = 0.497 : M = 0.667 : c = 0.0302 : Y = 0.835
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_OFWBEIT_337Flare
                 EquationFrom = 2
                 K = 0.495 : M = 0.667 : c = 0.0252 : Y = 0.881
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_OFWBEIT_184Flare
                 EquationFrom = 2
                 K = 0.493 : M = 0.667 : c = 0.0227 : Y = 0.887
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_CMB_90Headwall
                 EquationFrom = 1
                 K = 0.0083 : M = 2 : c = 0.0379 : Y = 0.69 'CMBC.1 REVISED
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_CMB_ThickWallProjecting
                 EquationFrom = 1
                 K = 0.0145 : M = 1.75 : c = 0.0419 : Y = 0.64
                 ELCKe = 0.9
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_CMB_ThinWallProjecting
                 EquationFrom = 1
                 K = 0.034 : M = 1.5 : c = 0.0496 : Y = 0.57
                 ELCKe = 0.9
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_RC_TaperedInletThroat
                 EquationFrom = 2
                 K = 0.475 : M = 0.667 : c = 0.0179 : Y = 0.97
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_RC_SideTaperedLessFavorableEdges
                 EquationFrom = 2
                 K = 0.56 : M = 0.667 : c = 0.0446 : Y = 0.85
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_RC_SideTaperedMoreFavorableEdges
                 EquationFrom = 2
                 K = 0.56 : M = 0.667 : c = 0.0378 : Y = 0.87
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_RC_SlpoeTaperedLessFavorableEdges
                 EquationFrom = 2
                 K = 0.5 : M = 0.667 : c = 0.0446 : Y = 0.65
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Box_RC_SlopeTaperedMoreFavorableEdges
                 EquationFrom = 2
                 K = 0.5 : M = 0.667 : c = 0.0378 : Y = 0.71
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_HEC_SquareEdgeWithHeadwall
                 EquationFrom = 1
                 K = 0.01 : M = 2 : c = 0.0398 : Y = 0.67 'HEC.SEH REVISED
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_HEC_GrooveEndWithHeadwll
                 EquationFrom = 1
                 K = 0.0018 : M = 2.5 : c = 0.0292 : Y = 0.74 'HEC.GEH REVISED
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_HEC_GrooveEndProjecting
                 EquationFrom = 1
                 K = 0.0045 : M = 2 : c = 0.0317 : Y = 0.69 'HEC.GEP REVISED
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_VEC_SquareEdgeWithHeadwall
                 EquationFrom = 1
                 K = 0.01 : M = 2 : c = 0.0398 : Y = 0.67 'HEC.SEH REVISED
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_VEC_GrooveEndWithHeadwll
                 EquationFrom = 1
                 K = 0.0018 : M = 2.5 : c = 0.0292 : Y = 0.74 'HEC.GEH REVISED
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_VEC_GrooveEndProjecting
                 EquationFrom = 1
                 K = 0.0095 : M = 2 : c = 0.0317 : Y = 0.69
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_EIF_TaperedInletBeveledEdges
                 EquationFrom = 2
                 K = 0.536 : M = 0.622 : c = 0.0368 : Y = 0.83 'REVISED
                 ELCKe = 0.2
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_EIF_TaperedInletSquareEdges
                 EquationFrom = 2
                 K = 0.5035 : M = 0.719 : c = 0.0478 : Y = 0.8
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Elliptical_EIF_TaperedInletThinEdgePrejecting
                 EquationFrom = 2
                 K = 0.547 : M = 0.8 : c = 0.0598 : Y = 0.75
                 ELCKe = 0.7
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Arch_ACM_90Headwall
                 EquationFrom = 1
                 K = 0.0083 : M = 2 : c = 0.0379 : Y = 0.69 'ACM.90HW REVISED
                 ELCKe = 0.5
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Arch_ACM_MiteredToSlope
                 EquationFrom = 1
                 HDS5SCF = 0.7
                 K = 0.03 : M = 1 : c = 0.0463 : Y = 0.75 'ACM.MTS REVISED
                 ELCKe = 0.7
            Case ExpressEnums.EnumCulvertEntrance.ExpressApp_Arch_ACM_Projecting
                 EquationFrom = 1
                 K = 0.034 : M = 1.5 : c = 0.0496 : Y = 0.57
                 ELCKe = 0.9
            ' An unmatched entrance gives EquationFrom 0, which ComputeCulv treats like 1, and
            ' zero coefficients, so both inlet forms reduce to their slope term.
            Case Else
                EquationFrom = 0
                K = 0 : M = 0 : c = 0 : Y = 0
                ELCKe = 0
        End Select
    End Sub
End Module
