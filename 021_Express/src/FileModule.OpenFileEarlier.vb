' Loads an older-layout saved project from file number 1, which must already be open, into the
' module's shared arrays for scenario Sc, and then into the global IDF tables. Nearly every value
' follows a label record that is read into FileTitle and thrown away, so the order of reads must
' match the file layout exactly. Text choices are turned into enum values through StringToEnum.
' After each of the channel, inlet, hydrology and weir sections, SaveVariables stores that section
' using the radio index for its parsed type, and the progress bar advances.
Option Strict Off
Option Explicit On
Imports System.Xml.XPath
Imports System.Globalization
Imports Microsoft
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.VBMath
Partial Module FileModule
	
	Private Sub OpenFile_Earlier()
		Dim InlEdge As EnumINLEDGE
		Dim ErrorMsg As String
		Dim j, s As Short
		Dim FileTitle As String
		
		' The reset runs before the first read, so every value read below stays in place instead
		' of being wiped afterwards.
		Call ClearAllVariables()
		' Each Input into FileTitle only moves past a label; the next Input reads the actual
		' value.
		Input(1, FileTitle)

		Input(1, CulvName)
		Input(1, FileTitle)
		Input(1, INVD(Sc).Value)
		Input(1, FileTitle)
		Input(1, INVU(Sc).Value)
		Input(1, FileTitle)
		Input(1, RLC(Sc).Value)
		Input(1, FileTitle)
		Input(1, SLINV(Sc))
		Input(1, FileTitle)
		Input(1, PRISE(Sc).Value)
		Input(1, FileTitle)
		Input(1, PSPAN(Sc).Value)
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		' Short shape names are matched against current-culture resource strings and swapped for
		' the full names before the enum lookup; any other text is passed on unchanged.
		If ErrorMsg = My.Resources.Resources.ResourceManager.GetString("ExpressApp_Cir") Then
			ErrorMsg = My.Resources.Resources.ResourceManager.GetString("ExpressApp_Circular")
		ElseIf ErrorMsg = My.Resources.Resources.ResourceManager.GetString("ExpressApp_Ell") Then
			ErrorMsg = My.Resources.Resources.ResourceManager.GetString("ExpressApp_Elliptical")
		End If
		LType(Sc) = CType(StringToEnum(GetType(EnumLType), ErrorMsg, False), EnumLType)
		
		Input(1, FileTitle)
		Input(1, NB(Sc))
		Input(1, FileTitle)
		Input(1, NVC(Sc))
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		InlEdge = CType(StringToEnum(GetType(EnumINLEDGE), ErrorMsg, False), EnumINLEDGE)
		' The shape and the inlet edge together decide CulvertType and CulvertEntrance for Sc;
		' InlEdge is not used after this conversion.
		ConvertEnumLTypeINLEDGE2EnumCulvertTypeCulvertEntrance(LType(Sc), InlEdge, CulvertType(Sc), CulvertEntrance(Sc))
		
		Input(1, FileTitle)
		Input(1, TOPELEV(Sc).Value)
		Input(1, FileTitle)
		Input(1, TOPWIDTH(Sc).Value)
		Input(1, FileTitle)
		Input(1, CRESTWIDTH(Sc).Value)
		Input(1, FileTitle)
		Input(1, QMIN(Sc).Value)
		Input(1, FileTitle)
		Input(1, QMax(Sc).Value)
		Input(1, FileTitle)
		Input(1, QINCR(Sc).Value)
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		
		' The file text is matched against the invariant-culture resource strings, but the
		' current-culture string is what gets stored. For example, the invariant text for Crown
		' becomes the localized Crown text in StartHG. Unmatched text is stored as read.
		Select Case ErrorMsg
			Case My.Resources.Resources.ResourceManager.GetString("ExpressApp_Crown", System.Globalization.CultureInfo.InvariantCulture)
				StartHG(Sc) = My.Resources.Resources.ExpressApp_Crown
			Case My.Resources.Resources.ResourceManager.GetString("ExpressApp_Normal", System.Globalization.CultureInfo.InvariantCulture)
				StartHG(Sc) = My.Resources.Resources.ExpressApp_Normal
			Case My.Resources.Resources.ResourceManager.GetString("ExpressApp__dc_D__2", System.Globalization.CultureInfo.InvariantCulture)
				StartHG(Sc) = My.Resources.Resources.ExpressApp__dc_D__2
			Case My.Resources.Resources.ResourceManager.GetString("ExpressApp_Critical", System.Globalization.CultureInfo.InvariantCulture)
				StartHG(Sc) = My.Resources.Resources.ExpressApp_Critical
			Case Else
				StartHG(Sc) = ErrorMsg
		End Select

		' Channel Data
		MainMenu.GetCurrentInstance.ProgressBar.Value = 20
		
		Input(1, FileTitle)
		Input(1, ChannelName)
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		ChType(Sc) = CType(StringToEnum(GetType(EnumChType), ErrorMsg, False), EnumChType)
		
		Input(1, FileTitle)
		Input(1, ChInvEl(Sc).Value)
		Input(1, FileTitle)
		Input(1, BWidth(Sc).Value)
		Input(1, FileTitle)
		Input(1, SideSlopeL(Sc))
		Input(1, FileTitle)
		Input(1, SideSlopeR(Sc))
		Input(1, FileTitle)
		Input(1, DepthDia(Sc).Value)
		Input(1, FileTitle)
		Input(1, Sx(Sc))
		Input(1, FileTitle)
		Input(1, Sw(Sc))
		Input(1, FileTitle)
		Input(1, GutterWidth(Sc).Value)
		Input(1, FileTitle)
		Input(1, ChSLINV(Sc))
		Input(1, FileTitle)
		Input(1, ChNVC(Sc))
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		ChMethod(Sc) = CType(StringToEnum(GetType(EnumChMethod), ErrorMsg, False), EnumChMethod)
		
		Input(1, FileTitle)
		Input(1, ChQMIN(Sc).Value)
		Input(1, FileTitle)
		Input(1, ChQMax(Sc).Value)
		Input(1, FileTitle)
		Input(1, ChQINCR(Sc))
		Input(1, FileTitle)
		Input(1, ChKnownD(Sc).Value)
		
		' There are 51 station rows (s = 0 to 50), each with a label, two elevations and ChUNVC.
		' The progress bar moves from 20 to 20 + CInt(50 * 0.4) = 40; at s = 25 it shows 30.
		For s = 0 To 50
			MainMenu.GetCurrentInstance.ProgressBar.Value = 20 + CInt(s * 0.4)
			Input(1, FileTitle)
			Input(1, StaEl(s, 0, Sc).Value)
			Input(1, StaEl(s, 1, Sc).Value)
			Input(1, ChUNVC(s, Sc))
		Next 
		
		
		' ChType is parsed above, and it must be, because this call looks up the channel radio
		' index from it.
		Call SaveVariables(eDataToApply.Channel, MainMenu.GetCurrentInstance.GetRadioIndex(eDataToApply.Channel, ChType(Sc)))
		
		' Inlet Data
		Input(1, FileTitle)
		Input(1, InletName)
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		InlType(Sc) = CType(StringToEnum(GetType(EnumInlType), ErrorMsg, False), EnumInlType)
		Input(1, FileTitle)
		Input(1, INL(Sc).Value)
		Input(1, FileTitle)
		Input(1, INGS(Sc))
		Input(1, FileTitle)
		Input(1, INSW(Sc))
		Input(1, FileTitle)
		Input(1, INSX(Sc))
		Input(1, FileTitle)
		Input(1, INTH(Sc).Value)
		Input(1, FileTitle)
		Input(1, INGW(Sc).Value)
		Input(1, FileTitle)
		Input(1, GAREA(Sc).Value)
		Input(1, FileTitle)
		Input(1, GTL(Sc).Value)
		Input(1, FileTitle)
		Input(1, GTW(Sc).Value)
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		INLSAG(Sc) = CType(StringToEnum(GetType(EnumINLSAG), ErrorMsg, False), EnumINLSAG)
		
		Input(1, FileTitle)
		Input(1, DEPINL(Sc).Value)
		Input(1, FileTitle)
		Input(1, GUTTERNV(Sc))
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		InlMethod(Sc) = CType(StringToEnum(GetType(EnumInlMethod), ErrorMsg, False), EnumInlMethod)
		Input(1, FileTitle)
		Input(1, InlQMIN(Sc).Value)
		Input(1, FileTitle)
		Input(1, InlQMax(Sc).Value)
		Input(1, FileTitle)
		Input(1, InlMaxD(Sc).Value)
		MainMenu.GetCurrentInstance.ProgressBar.Value = 60
		' The inlet section is saved the same way, with the radio index taken from the InlType
		' parsed above.
		Call SaveVariables(eDataToApply.Inlet, MainMenu.GetCurrentInstance.GetRadioIndex(eDataToApply.Inlet, InlType(Sc)))
		
		'Upstream Data
		Input(1, FileTitle)
		Input(1, HydName)
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		HydType(Sc) = CType(StringToEnum(GetType(EnumHydType), ErrorMsg, False), EnumHydType)
		
		Input(1, FileTitle)
		Input(1, AR(Sc).Value)
		Input(1, FileTitle)
		Input(1, CN(Sc))
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		TcMethod(Sc) = CType(StringToEnum(GetType(EnumTcMethod), ErrorMsg, False), EnumTcMethod)
		
		Input(1, FileTitle)
		Input(1, TC(Sc))
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		DIST(Sc) = CType(StringToEnum(GetType(EnumDIST), ErrorMsg, False), EnumDIST)
		
		Input(1, FileTitle)
		Input(1, STDUR(Sc))
		Input(1, FileTitle)
		Input(1, SHF(Sc))
		Input(1, FileTitle)
		Input(1, FI(Sc))
		Input(1, FileTitle)
		Input(1, QTarget(Sc).Value)
		Input(1, FileTitle)
		Input(1, BS(Sc))
		Input(1, FileTitle)
		Input(1, HYL(Sc).Value)
		Input(1, FileTitle)
		
		' The six composite area and curve-number pairs have no labels between them; only the
		' single label read just above comes before them.
		For j = 1 To 6
			Input(1, CompA(Sc, j).Value)
			Input(1, CompCN(Sc, j))
		Next 
		
		' Two label records come before the segment tables.
		Input(1, FileTitle)
		Input(1, FileTitle)
		' There are three sheet-flow segments. The segment number is read into s only to move past
		' it; j drives the loop, and s is later reused as the IDF loop counter.
		For j = 1 To 3
			Input(1, FileTitle)
			Input(1, s)
			Input(1, FileTitle)
			Input(1, SHEETNV(Sc, j))
			Input(1, FileTitle)
			Input(1, SHEETFL(Sc, j).Value)
			Input(1, FileTitle)
			Input(1, SHEETPRECIP(Sc, j).Value)
			Input(1, FileTitle)
			Input(1, SHEETSLOPE(Sc, j))
		Next 
		Input(1, FileTitle)
		For j = 1 To 3
			Input(1, FileTitle)
			Input(1, s)
			Input(1, FileTitle)
			Input(1, SHALLOWFL(Sc, j).Value)
			Input(1, FileTitle)
			Input(1, SHALLOWSLOPE(Sc, j))
			Input(1, FileTitle)
			Input(1, ErrorMsg)
			' Each shallow-flow segment also carries a text choice, which is parsed into
			' EnumSHALLOWVEL.
			SHALLOWVEL(Sc, j) = CType(StringToEnum(GetType(EnumSHALLOWVEL), ErrorMsg, False), EnumSHALLOWVEL)
		Next 
		Input(1, FileTitle)
		For j = 1 To 3
			Input(1, FileTitle)
			Input(1, s)
			Input(1, FileTitle)
			Input(1, CHANNELAREA(Sc, j).Value)
			Input(1, FileTitle)
			Input(1, CHANNELWP(Sc, j).Value)
			Input(1, FileTitle)
			Input(1, CHANNELSLOPE(Sc, j))
			Input(1, FileTitle)
			Input(1, CHANNELNV(Sc, j))
			Input(1, FileTitle)
			Input(1, CHANNELFL(Sc, j).Value)
		Next 
		
		MainMenu.GetCurrentInstance.ProgressBar.Value = 80
		' The hydrology section is saved only after all three segment tables are read, with the
		' radio index taken from HydType.
		Call SaveVariables(eDataToApply.Hydrology, MainMenu.GetCurrentInstance.GetRadioIndex(eDataToApply.Hydrology, HydType(Sc)))
		
		' Weir Data
		
		Input(1, FileTitle)
		Input(1, WeirName)
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		WeirType(Sc) = CType(StringToEnum(GetType(EnumWeirType), ErrorMsg, False), EnumWeirType)
		
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		WeirCrest(Sc) = CType(StringToEnum(GetType(EnumWeirCrest), ErrorMsg, False), EnumWeirCrest)
		
		Input(1, FileTitle)
		Input(1, WeirL(Sc).Value)
		Input(1, FileTitle)
		Input(1, WeirD(Sc).Value)
		Input(1, FileTitle)
		Input(1, Weira(Sc).Value)
		Input(1, FileTitle)
		Input(1, Weirz(Sc))
		Input(1, FileTitle)
		Input(1, Weirx(Sc).Value)
		Input(1, FileTitle)
		Input(1, WeirCoeff(Sc))
		Input(1, FileTitle)
		Input(1, ErrorMsg)
		WeirMethod(Sc) = CType(StringToEnum(GetType(EnumWeirMethod), ErrorMsg, False), EnumWeirMethod)
		
		Input(1, FileTitle)
		Input(1, WeirQMax(Sc).Value)
		Input(1, FileTitle)
		Input(1, WeirQINCR(Sc))
		Input(1, FileTitle)
		Input(1, WeirKnownD(Sc).Value)
		MainMenu.GetCurrentInstance.ProgressBar.Value = 90
		' The weir section is saved with the radio index taken from the WeirType parsed at the
		' start of this section.
		Call SaveVariables(eDataToApply.Weir, MainMenu.GetCurrentInstance.GetRadioIndex(eDataToApply.Weir, WeirType(Sc)))
		
		' IDF Data
		Input(1, FileTitle)
		' The IDF data are global rather than indexed by Sc, and after this one label GoMetric,
		' the type and all coefficients are read back to back with no labels.
		Input(1, IDFTITLE)
		Input(1, GoMetric)
		Input(1, ErrorMsg)
		IDFType = CType(StringToEnum(GetType(EnumIDFType), ErrorMsg, False), EnumIDFType)
		
		' There are 32 coefficients: eight each for B, D, E and F, read in the suffix order 1, 2,
		' 3, 5, 10, 25, 50, 100.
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
		
		' There are IDF rows, each with four duration values. If IDF is below 1, none are read and
		' the next label read would be out of step.
		For s = 1 To IDF
			Input(1, MIN5(s).Value)
			Input(1, MIN15(s).Value)
			Input(1, MIN30(s).Value)
			Input(1, MIN60(s).Value)
		Next 
		' One label separates the duration table from the SCSP and SCS6 pairs, which use the same
		' row count, IDF.
		Input(1, FileTitle)
		For s = 1 To IDF
			'   will get 6hr values here
			Input(1, SCSP(s).Value)
			Input(1, SCS6(s).Value)
		Next 
	End Sub
End Module
