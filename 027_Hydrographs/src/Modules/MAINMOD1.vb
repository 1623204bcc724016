''' <summary>
''' The global data of Hydrographs: the model of hydrographs indexed by hydrograph number (0 to
''' DX), return period (1 to IDF) and time step (0 to PN), the ponds (0 to MaxPonds) and the
''' display, print and unit settings. mainmen1.InitializeAtStartUp sizes the arrays.
''' The IDF coefficients (B1..F100, MIN5..MIN60) are Express's, whose IDFCOEFF dialog edits them.
''' </summary>
Public Module MAINMOD1

    ''' <summary>
    ''' Hyetograph reads DUR and DIST at this index when it plots, and TR55ToExpress copies the time
    ''' of concentration worksheet from this hydrograph.
    ''' </summary>
    Public HN As Short
    ''' <summary>
    ''' IDFToExpress copies IDF to Express together with the type, title and file name, but
    ''' IDFFromExpress takes back only those last three, so closing an IDF editor never changes IDF
    ''' here.
    ''' </summary>
    Public IDF As Short
    Public IDFTITLE As String
    Public IDFFILN As String = String.Empty
    ''' <summary>
    ''' The type crosses to Express through CInt and comes back the same way, so the numeric values
    ''' of EnumIDFType have to match Express's IDFType values member for member.
    ''' </summary>
    Public IDFType As EnumIDFType
    Public NOAA As Short
    Public H35 As Short

    Public Function HHVal(ByVal str As String) As Single
        Return Express.Module1.HHVal(str)
    End Function

    ''' <summary>The VB6 Format function of the upgraded code.</summary>
    Public NotInheritable Class HHVB6
        ''' <summary>
        ''' The VB6 Format rules apply here, not .NET's String.Format: for example, 2.3 with "0.00"
        ''' gives "2.30" and 2.3 with "0.0000" gives "2.3000". An empty Style gives the default text
        ''' of the value.
        ''' </summary>
        Public Shared Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return Microsoft.VisualBasic.Compatibility.VB6.Support.Format(Expression, Style)
        End Function
    End Class

    Public Msg As String
    Public Title As String
    Public FILN As String = String.Empty
    Public INeedSaved As Boolean
    Public ContextID As Short
    Public HelpMe As Integer
    Public HelpFile As String = String.Empty
    Public LocalRootFolderHydrographs As String = String.Empty
    Public AppRootFolder As String = String.Empty
    Public DateFormatString As String = "MMM d, yyyy"

    'Sizes
    Public DX As Short
    ''' <summary>
    ''' Hyetograph scans PR steps 1 to PN-1 for a design storm and PCUST steps 1 to PN for a custom
    ''' one, so these arrays need room up to PN.
    ''' </summary>
    Public PN As Short
    Public CNS As Short
    Public MaxPonds As Short
    Public PondPts As Short
    Public GRows As Short
    Public TFactor As Short

    'Indices
    Public FIndex As Short
    ''' <summary>
    ''' Hyetograph treats FIndex as a return-period column from 1 to 8, the same range RetPd maps.
    ''' Any other index gets 0 years from RetPd.
    ''' </summary>
    Public FI As Short
    Public RFIndex As Short
    Public RNO As Short
    Public Inflow As Short
    Public PRECIP As Short
    Public PvIndex As Short
    Public FromHyd As Short
    Public ToHyd As Short
    Public PlotFromHyd As Short
    Public PlotToHyd As Short
    Public CutnPaste As Short
    Public PondCopy As Short
    Public DiversionEdit As Short
    Public RNBak As Short

    'Constants
    Public PI As Single
    Public g As Single

    'Units
    Public UnitFormat As String
    Public UnitIn As String
    Public UnitFeet As String
    Public UnitAcre As String
    Public UnitArea As String
    Public UnitQ As String
    Public UnitVel As String
    Public UnitVol As String
    Public UnitHr As Boolean
    Public AcreFeet As Boolean
    Public AcreText As String
    Public SFPAC As Single
    Public SIQFactor As Single
    Public SIElevFactor As Single
    ''' <summary>
    ''' This factor multiplies base-inch depths only where they are shown. It is 1 in English units
    ''' and 25.4 in metric, so a plotted depth of 0.5 is labelled 12.7 mm while the plot coordinates
    ''' stay at 0.5.
    ''' </summary>
    Public SIPrecipFactor As Single
    Public SIAcreFactor As Single
    Public MetricPlot As Short

    'Run state
    Public NoSolution As Boolean
    Public AutoRun As Boolean
    Public OutletWasEdited As Boolean
    Public MyOrigin As String
    Public Hydrographs As Boolean

    'Display and plot
    Public Schematic As Boolean
    Public GridRowAlt As Boolean
    Public ToolBarRight As Boolean
    Public PlotType As String
    ''' <summary>
    ''' Hyetograph draws incremental depths when this is 0 and a running total for any other value.
    ''' The total also sets the top of the y axis.
    ''' </summary>
    Public GSTYLE As Short
    Public VolumeOn As Boolean
    Public ReqStorOn As Boolean
    Public ShowTail As Short
    Public ShowRiser As Short
    ''' <summary>
    ''' When this is 1, Hyetograph takes its y range from PCUST and uses a different title on the
    ''' right axis. The curve is still drawn from PR.
    ''' </summary>
    Public CustomPlot As Short
    Public CancelPlot As Short
    Public TotalPlot() As Short
    ''' <summary>
    ''' Hyetograph draws the storm line and its legend mark in LColor(1), so the array must reach at
    ''' least index 1 before any plot.
    ''' </summary>
    Public LColor() As Integer
    Public HGLColor() As Integer
    Public Minflow As Single

    'Print setup
    Public OPr As Object
    Public Preview As Boolean
    Public PrintMono As Boolean
    Public PrintLandscape As Short
    Public PrintBorder As Short
    Public PRINTSUMMARY As Short
    Public PrintInterval As Single
    Public PrintIDF As Boolean
    Public PrintGraphs As Boolean
    Public PondReport As Boolean
    Public PondReportGraph As Boolean
    Public ReCap As Boolean
    Public SumPage As Boolean
    Public CancelPrint As Boolean
    Public RPageNo As Short
    Public NumCopies As Short
    Public FontScale As Single
    Public PLineWidth As Single
    Public LineWidth As Single
    Public GridLineWidth As Single
    Public IntGridLineWidth As Single
    Public PgBorderWidth As Single
    Public Contents(,) As String

    'Rainfall
    Public PRECIPFILN As String = String.Empty
    Public PRECIPTITLE As String = String.Empty
    Public CDSFILN As String = String.Empty
    Public CDSTITLE As String
    Public SCSP() As IntensityInhr2Cmhr
    Public SCS6() As IntensityInhr2Cmhr
    Public HUFFP(,) As IntensityInhr2Cmhr
    Public HUFFIndy() As IntensityInhr2Cmhr
    Public CUSTOMP() As IntensityInhr2Cmhr
    ''' <summary>
    ''' Hyetograph uses the first flagged column when FIndex is out of range. If none is flagged,
    ''' FIndex ends past IDF.
    ''' </summary>
    Public ACTIVEP() As Boolean
    Public PCUST() As Single
    Public HuffCum(,) As Single

    'Hydrographs
    Public OGR() As EnumOGR
    Public HYDID() As String
    Public TcMethod() As EnumTcMethod
    Public AR() As Single
    Public BS() As Single
    Public HYL() As LengthFt2M
    Public CN() As Single
    ''' <summary>
    ''' Time tick labels and time to peak are step counts multiplied by this value in minutes. They
    ''' are divided by 60 when hours are shown.
    ''' </summary>
    Public DUR() As Short
    Public DIST() As EnumDIST
    Public STDUR() As Single
    Public TOTP(,) As Single
    Public INTENS(,) As Single
    Public LAG() As Single
    Public a() As Short
    Public B() As Short
    Public C() As Short
    Public RCF(,) As Single
    Public CV() As Single
    Public AveVelocity(,) As Single
    Public REACHTYPE() As EnumREACHTYPE
    Public REACHX() As Single
    Public REACHM() As Single
    Public CL() As LengthFt2M
    Public RLF() As Single
    Public ALF() As Single
    Public SHF() As Single
    Public DivertMethod() As Short
    Public DivertQ() As FlowCfs2Cms
    Public DivertRatio() As Single
    Public DivertVol() As VolCuft2Cum
    Public DivertStruct() As Short
    Public StartElev() As Single
    Public XCORD() As Single
    Public YCORD() As Single
    Public COMBOSEL(,) As Boolean
    Public MRQt(,) As Single
    Public MRSDF(,) As Single
    Public MRStor(,) As Single
    Public CompA(,) As AreaAc2Ha
    Public CompCN(,) As Single
    Public RN() As Short
    Public InterRN() As Short
    Public PondConnect() As Boolean
    Public TC() As Single
    Public TPU As Single
    'TR-55 segments 1 to 3 of each hydrograph
    Public SHEETNV(,) As Single
    Public SHEETFL(,) As LengthFt2M
    Public SHEETPRECIP(,) As LengthIn2MM
    Public SHEETSLOPE(,) As Single
    Public SHALLOWFL(,) As LengthFt2M
    Public SHALLOWSLOPE(,) As Single
    Public SHALLOWVEL(,) As String
    Public CHANNELAREA(,) As AreaSqft2Sqm
    Public CHANNELWP(,) As LengthFt2M
    Public CHANNELSLOPE(,) As Single
    Public CHANNELNV(,) As Single
    Public CHANNELFL(,) As LengthFt2M
    Public TBU As Single
    Public QPU As FlowCfs2Cms

    'Results
    Public H(,,) As Single
    Public QPK(,) As FlowCfs2Cms
    Public TPK(,) As Short
    Public Vol(,) As VolCuft2Cum
    Public CenterOfMass(,,) As Single
    Public MEL(,) As LengthFt2M
    Public MSTOR(,) As VolCuft2Cum
    Public MaxRiser(,) As Single
    Public HExfil(,) As Single
    Public InH(,,) As Single
    Public IEvT(,,) As Single
    Public InMEL(,) As LengthFt2M
    Public InMSTOR(,) As VolCuft2Cum
    Public InQPK(,) As Single
    Public Qtemp(,) As Single
    Public CutHyd(,) As Single

    'Work arrays
    Public S2() As Single
    Public i() As Single
    Public UNIT() As Single
    Public PT(,) As Single
    ''' <summary>
    ''' The first index is the time step and the second is the return-period column. Hyetograph
    ''' reads the column FIndex from step 1 upward.
    ''' </summary>
    Public PR(,) As Single

    'Ponds
    Public RV() As String
    Public KS() As Single
    Public KSB() As Single
    Public INCF() As Single
    Public CONIC() As Single
    Public BW() As Single
    Public STEL() As Single
    Public StorageOption() As Short
    Public FlowOption() As Short
    Public WeirOutletControl() As Short
    Public STAG(,) As LengthFt2M
    Public ELE(,) As LengthFt2M
    Public DIS(,) As FlowCfs2Cms
    Public ACST(,) As VolCuft2Cum
    Public INST(,) As Single
    Public CTA(,) As Single
    Public RiserHG(,) As Single
    Public KnownQ(,) As FlowCfs2Cms
    Public StorageType(,) As Boolean
    Public StartRow(,) As Short
    Public EndRow(,) As Short
    Public UGInv() As LengthFt2M
    Public UGRise() As LengthFt2M
    Public UGShape() As EnumUGShape
    Public UGSpan() As LengthFt2M
    Public UGLength() As LengthFt2M
    Public Nb() As Short
    Public UGSlope() As Single
    Public Header() As Boolean
    Public UGVoids() As Single
    Public UGRows() As Short
    Public UGEncasement() As Boolean
    Public UGEncElev() As LengthFt2M
    Public UGEncWidth() As LengthFt2M
    Public UGEncHt() As LengthFt2M
    Public BtmBtmElev() As LengthFt2M
    Public BtmLength() As LengthFt2M
    Public BtmWidth() As LengthFt2M
    Public BtmSS() As Single
    Public BtmDepth() As LengthFt2M
    Public BtmVoids() As Single
    Public BtmRows() As Short
    Public CBtmElev() As LengthFt2M
    Public CVoids() As Single
    Public CVolumeBy() As EnumCVolumeBy
    Public CRows() As Short
    Public MBtmElev() As LengthFt2M
    Public MRows() As Short
    Public TAIL() As LengthFt2M
    Public EXFILRATE() As IntensityInhr2Cmhr
    Public ExtractExfilOutflow() As Boolean
    Public ExfilContour() As Boolean
    Public QEXFIL(,) As FlowCfs2Cms

    'Outlets: culverts/orifices 1 to 4 and weirs 1 to 4 of each pond
    Public REGIME(,,) As EnumREGIME
    Public WeirRegime(,,) As EnumWeirRegime
    Public QCULV(,,) As FlowCfs2Cms
    Public QWEIR(,,) As FlowCfs2Cms
    Public CSR(,) As LengthIn2MM
    Public CSS(,) As LengthIn2MM
    Public CSN(,) As Short
    Public CSI(,) As LengthFt2M
    Public CSC(,) As Single
    Public NV(,) As Single
    Public SINV(,) As Single
    Public RL(,) As LengthFt2M
    Public CSM(,) As Boolean
    Public ActiveCulv(,) As Boolean
    Public WSL(,) As LengthFt2M
    Public WSC(,) As Single
    Public WSEL(,) As LengthFt2M
    Public WSEX(,) As Single
    Public WSM(,) As Boolean
    Public WTYPE(,) As EnumWTYPE
    Public ActiveWeir(,) As Boolean

    ''' <summary>Sets the unit texts and factors for the unit system in use.</summary>
    Public Sub UpdateUnit()
        ' Both setters assign the same fields: MetricPlot, the four SI factors, SFPAC, UnitFormat
        ' and the seven unit texts. Switching systems therefore leaves none of them from the old
        ' system.
        If UnitConvertersManager.IsSI Then
            SetUnit2Metric()
        Else
            SetUnit2English()
        End If
    End Sub
    Sub SetUnit2English()
        ' With MetricPlot 0 and every factor 1, English base values pass to the display unchanged.
        MetricPlot = 0
        SIQFactor = 1
        SIElevFactor = 1
        SIPrecipFactor = 1
        SIAcreFactor = 1
        UnitFormat = "0.00"
        UnitFeet = My.Resources.HydroApp_ft
        UnitIn = My.Resources.HydroApp_in
        UnitArea = My.Resources.HydroApp_sqft
        UnitAcre = My.Resources.HydroApp_ac
        UnitQ = My.Resources.HydroApp_cfs
        UnitVel = My.Resources.HydroApp_ft_s
        ' SFPAC is 43560 square feet per acre only when volumes are shown in acre-feet. With cubic
        ' feet it is 1.
        If AcreFeet Then
            UnitVol = My.Resources.HydroApp_acft
            SFPAC = 43560
        Else
            UnitVol = My.Resources.HydroApp_cuft
            SFPAC = 1
        End If
    End Sub
    Sub SetUnit2Metric()
        MetricPlot = 1
        ' Standard factors: cubic metres per cubic foot, metres per foot, millimetres per inch,
        ' hectares per acre.
        SIQFactor = 0.028317!
        SIElevFactor = 0.3048!
        SIPrecipFactor = 25.4!
        SIAcreFactor = 0.40468565!
        ' In metric SFPAC is 1 whatever AcreFeet holds, and the volume text is always cubic
        ' metres.
        SFPAC = 1
        ' Metric values show three decimals, where English values show two.
        UnitFormat = "0.000"
        UnitFeet = My.Resources.HydroApp_m
        UnitIn = My.Resources.HydroApp_mm
        UnitArea = My.Resources.HydroApp_sqm
        UnitAcre = My.Resources.HydroApp_hectare
        UnitQ = My.Resources.HydroApp_cms
        UnitVol = My.Resources.HydroApp_cum
        UnitVel = My.Resources.HydroApp_m_s
    End Sub

    ''' <summary>Selects the whole text of a box when it gets the focus.</summary>
    Public Sub AutoSelectText(ByVal box As Object)
        ' Because box is typed Object, SelectionStart, SelectionLength and Text are looked up at
        ' run time. A control that lacks them raises an error at this line.
        box.SelectionStart = 0
        box.SelectionLength = Len(box.Text)
    End Sub

    ''' <summary>Grid text of a yes/no flag.</summary>
    Public Function FormatGrid(ByVal flag As Boolean) As String
        If flag Then Return My.Resources.HydroApp_Yes
        Return My.Resources.HydroApp_No
    End Function

    ''' <summary>Sets the line widths of printed plots from PLineWidth and FontScale.</summary>
    Public Sub GetLineWidths()
        LineWidth = PLineWidth
        GridLineWidth = Math.Max(1, CInt(PLineWidth / 3))
        IntGridLineWidth = Math.Max(1, CInt(PLineWidth / 2))
        PgBorderWidth = PLineWidth
    End Sub

    ''' <summary>
    ''' These three wrappers pass through to VB6Compatability, which converts with the compatibility
    ''' library's screen twips per pixel.
    ''' </summary>
    Public Function ConvertXLength(ByVal twips As Single) As Single
        Return VB6Compatability.TwipsToPixelsX(twips)
    End Function

    Public Function ConvertYLength(ByVal twips As Single) As Single
        Return VB6Compatability.TwipsToPixelsY(twips)
    End Function

    Public Function ConvertYTwips(ByVal pixels As Single) As Single
        Return VB6Compatability.PixelsToTwipsY(pixels)
    End Function

    ''' <summary>Opens the user guide beside the program (HydrographsHelp.pdf), if there is one.</summary>
    Public Function HH_DISPLAY_Click(ByVal hWnd As Integer, ByVal file As String) As Integer
        ' hWnd is ignored. Both entry points behave the same way and return 1 only when the file
        ' was started.
        Return OpenHelp(file)
    End Function

    Public Function HH_HELP_Click(ByVal hWnd As Integer, ByVal file As String) As Integer
        Return OpenHelp(file)
    End Function

    Private Function OpenHelp(ByVal file As String) As Integer
        If String.IsNullOrEmpty(file) Then file = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "HydrographsHelp.pdf")
        ' A missing file shows a message and returns 0. A failure to start it also returns 0, but
        ' with no message.
        If Not System.IO.File.Exists(file) Then
            MsgBox(String.Format(My.Resources.HydroApp_Help_file_not_found_0, file), MsgBoxStyle.Information)
            Return 0
        End If
        Try
            Process.Start(file)
            Return 1
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>The wait cursor, standing for the user32 LoadCursor/SetCursor pair (32649 is the hand).</summary>
    Public Function LoadCursor(ByVal hInstance As Integer, ByVal id As Integer) As Cursor
        ' hInstance is ignored. Only id 32649 maps to the hand cursor, and every other id gives
        ' Cursors.Default.
        If id = 32649 Then Return Cursors.Hand
        Return Cursors.Default
    End Function

    Public Sub SetCursor(ByVal c As Cursor)
        ' This sets the application-wide Cursor.Current, not the cursor property of any single
        ' control.
        Cursor.Current = c
    End Sub

    ''' <summary>The hydrograph that flows into reservoir or reach x (drawn as the link into it).</summary>
    Public Function DownStreamPond(ByVal x As Short) As Short
        Return B(x)
    End Function

    ''' <summary>The hydrograph that diversion x splits (drawn as the link into it).</summary>
    Public Function CDV(ByVal x As Short) As Short
        Return a(x)
    End Function

    Public Function ArcSin(ByVal x As Double) As Double
        Return Math.Asin(x)
    End Function

    ''' <summary>Empties pond p: its name, stage-storage table and outlets.</summary>
    Public Sub DeletePond(ByVal p As Short)
        Dim z, k As Short
        ' Index 0 and indices above MaxPonds are skipped, so pond 0 is never cleared.
        If p <= 0 Or p > MaxPonds Then Exit Sub
        RV(p) = String.Empty
        ' Rows 0 to PondPts are cleared, both ends included, so the first dimension of each table
        ' must reach PondPts.
        For z = 0 To PondPts
            STAG(z, p).EngValue = 0 : ELE(z, p).EngValue = 0 : DIS(z, p).EngValue = 0 : ACST(z, p).EngValue = 0
            INST(z, p) = 0 : RiserHG(z, p) = 0 : KnownQ(z, p).EngValue = 0 : QEXFIL(z, p).EngValue = 0
        Next z
        ' Only outlet slots 1 to 4 and the fields listed here are reset. Other pond arrays, such
        ' as KS, STEL and the underground-storage fields, keep their values for a pond later put
        ' at p.
        For k = 1 To 4
            CSR(k, p).EngValue = 0 : CSS(k, p).EngValue = 0 : CSN(k, p) = 0 : CSI(k, p).EngValue = 0
            WSL(k, p).EngValue = 0 : WSEL(k, p).EngValue = 0 : WTYPE(k, p) = EnumWTYPE.NONE
            ActiveCulv(k, p) = False : ActiveWeir(k, p) = False : CSM(k, p) = False : WSM(k, p) = False
        Next k
        EXFILRATE(p).EngValue = 0
    End Sub

    ''' <summary>
    ''' Hands hydrograph HN's time of concentration worksheet to Express's TR-55/FAA printout, which
    ''' reads Express's data of scenario Sc and draws on Express's printer: that printer becomes
    ''' Hydrographs' printer, so the dialog's EndDoc prints the page.
    ''' </summary>
    Public Sub TR55ToExpress()
        ' sc is Express's current scenario index. The Express arrays below must reach it before
        ' anything is copied.
        Dim sc As Short = Express.Module1.Sc
        Dim k As Short
        ' Express's printer is set before any worksheet data is copied, so the dialog draws on
        ' Hydrographs' printer when it later ends the document.
        Express.MainMenu.Printer = mainmen1.Printer
        ' The arrays are re-created only when missing or too short, keyed on SHEETNV alone. ReDim
        ' without Preserve then drops whatever other scenarios held. Column 0 is left unused,
        ' since k runs 1 to 3.
        If Express.Module1.SHEETNV Is Nothing OrElse Express.Module1.SHEETNV.GetUpperBound(0) < sc Then
            ReDim Express.Module1.SHEETNV(sc, 3), Express.Module1.SHEETFL(sc, 3), Express.Module1.SHEETPRECIP(sc, 3), Express.Module1.SHEETSLOPE(sc, 3)
            ReDim Express.Module1.SHALLOWFL(sc, 3), Express.Module1.SHALLOWSLOPE(sc, 3), Express.Module1.SHALLOWVEL(sc, 3)
            ReDim Express.Module1.CHANNELAREA(sc, 3), Express.Module1.CHANNELWP(sc, 3), Express.Module1.CHANNELSLOPE(sc, 3), Express.Module1.CHANNELNV(sc, 3), Express.Module1.CHANNELFL(sc, 3)
        End If
        ' TC, CN and HydType are sized together, keyed only on TC's upper bound.
        If Express.Module1.TC Is Nothing OrElse Express.Module1.TC.GetUpperBound(0) < sc Then ReDim Express.Module1.TC(sc), Express.Module1.CN(sc), Express.Module1.HydType(sc)
        For k = 1 To 3
            Express.Module1.SHEETNV(sc, k) = SHEETNV(HN, k)
            Express.Module1.SHEETFL(sc, k).EngValue = SHEETFL(HN, k).EngValue
            Express.Module1.SHEETPRECIP(sc, k).EngValue = SHEETPRECIP(HN, k).EngValue
            Express.Module1.SHEETSLOPE(sc, k) = SHEETSLOPE(HN, k)
            Express.Module1.SHALLOWFL(sc, k).EngValue = SHALLOWFL(HN, k).EngValue
            Express.Module1.SHALLOWSLOPE(sc, k) = SHALLOWSLOPE(HN, k)
            ' Here the shallow-flow surface is text. Only text equal to HydroApp_Paved maps to
            ' paved, and anything else, including an empty string, becomes unpaved.
            Express.Module1.SHALLOWVEL(sc, k) = If(SHALLOWVEL(HN, k) = My.Resources.HydroApp_Paved, Express.ExpressEnums.EnumSHALLOWVEL.ExpressApp_Paved, Express.ExpressEnums.EnumSHALLOWVEL.TR55_Unpaved)
            Express.Module1.CHANNELAREA(sc, k).EngValue = CHANNELAREA(HN, k).EngValue
            Express.Module1.CHANNELWP(sc, k).EngValue = CHANNELWP(HN, k).EngValue
            Express.Module1.CHANNELSLOPE(sc, k) = CHANNELSLOPE(HN, k)
            Express.Module1.CHANNELNV(sc, k) = CHANNELNV(HN, k)
            Express.Module1.CHANNELFL(sc, k).EngValue = CHANNELFL(HN, k).EngValue
        Next k
        ' CShort rounds halves to even, so 12.5 minutes becomes 12 and 13.5 becomes 14.
        Express.Module1.TC(sc) = CShort(TC(HN))
        Express.Module1.CN(sc) = CN(HN)
        ' Rational and Dekalb both map to Express's rational type. Every other OGR value,
        ' including Manual and Combine, is sent as SCS.
        Select Case OGR(HN)
            Case EnumOGR.HydroApp_Rational, EnumOGR.HydroApp_Dekalb : Express.Module1.HydType(sc) = Express.ExpressEnums.EnumHydType.ExpressApp_Rational
            Case EnumOGR.HydroApp_Mod__Rational : Express.Module1.HydType(sc) = Express.ExpressEnums.EnumHydType.ExpressApp_Mod_Rational
            Case Else : Express.Module1.HydType(sc) = Express.ExpressEnums.EnumHydType.ExpressApp_SCS
        End Select
        Express.Module1.HydName = HYDID(HN)
    End Sub

    ''' <summary>Express's forms that Hydrographs opens, one instance each as a default form.</summary>
    Private idfCoeffForm As Express.IDFCOEFF
    Private idfH35Form As Express.IDFH35
    Private idfWestForm As Express.IDFWEST
    Private downloadFormInstance As Express.DownloadForm

    ''' <summary>Hands Hydrographs' IDF settings to Express's IDF editors, whose curves (B1..F100) are shared.</summary>
    Private Sub IDFToExpress()
        Express.Module1.IDF = IDF
        Express.Module1.IDFType = CInt(IDFType)
        Express.Module1.IDFTITLE = IDFTITLE
        Express.Module1.IDFFILN = IDFFILN
    End Sub

    ''' <summary>Takes back what an IDF editor changed.</summary>
    Private Sub IDFFromExpress(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' IDFType comes back through CInt and is stored as EnumIDFType again, so Express's
        ' numbering must line up with this enum.
        IDFType = CInt(Express.Module1.IDFType)
        IDFTITLE = Express.Module1.IDFTITLE
        IDFFILN = Express.Module1.IDFFILN
    End Sub

    ''' <summary>The one open IDF editor of its kind, given Hydrographs' IDF settings; closing it takes them back.</summary>
    Private Function IDFEditor(Of T As {Form, New})(ByRef editor As T) As T
        ' A closed editor is disposed, so the next request builds a fresh one. Each instance gets
        ' exactly one FormClosed handler, added when it is built.
        If editor Is Nothing OrElse editor.IsDisposed Then
            editor = New T()
            AddHandler editor.FormClosed, AddressOf IDFFromExpress
        End If
        ' This runs on every request, even when the editor is already open, so each property read
        ' pushes the current settings to Express again.
        IDFToExpress()
        Return editor
    End Function

    Friend ReadOnly Property IDFCOEFF() As Express.IDFCOEFF
        Get
            ' Each read returns the same open form until it is closed, and each read re-copies the
            ' settings.
            Return IDFEditor(idfCoeffForm)
        End Get
    End Property

    Friend ReadOnly Property IDFH35() As Express.IDFH35
        Get
            Return IDFEditor(idfH35Form)
        End Get
    End Property

    Friend ReadOnly Property IDFWEST() As Express.IDFWEST
        Get
            Return IDFEditor(idfWestForm)
        End Get
    End Property

    Friend ReadOnly Property DownloadForm() As Express.DownloadForm
        Get
            ' Unlike the IDF editors, the download form gets no FormClosed handler and no settings
            ' copied to Express.
            If downloadFormInstance Is Nothing OrElse downloadFormInstance.IsDisposed Then downloadFormInstance = New Express.DownloadForm()
            Return downloadFormInstance
        End Get
    End Property

End Module

''' <summary>Return periods of the IDF columns 1 to 8.</summary>
Public Module PONDCALC
    Public Function RetPd(ByVal index As Short) As Short
        ' Example: FIndex 6 labels the hyetograph as a 25-year storm. Column 4 is 5 years, so the
        ' columns do not simply count years.
        Select Case index
            Case 1 : Return 1
            Case 2 : Return 2
            Case 3 : Return 3
            Case 4 : Return 5
            Case 5 : Return 10
            Case 6 : Return 25
            Case 7 : Return 50
            Case 8 : Return 100
        End Select
        Return 0
    End Function
End Module

''' <summary>Yes/No grid cells read back as flags.</summary>
Public Module Module2
    Public Function FormatGridI(ByVal text As String) As Boolean
        ' The comparison is exact and case-sensitive, so it reads back FormatGrid's own text.
        ' "No", an empty cell or any other text gives False.
        Return text = My.Resources.HydroApp_Yes
    End Function
End Module

''' <summary>Twips and pixels, as the upgraded VB6 forms measure them.</summary>
Public Module VB6Compatability
    ''' <summary>
    ''' These conversions use the screen's twips per pixel from the VB6 compatibility library.
    ''' </summary>
    Public Function PixelsToTwipsX(ByVal x As Double) As Single
        Return Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(x)
    End Function
    Public Function PixelsToTwipsY(ByVal y As Double) As Single
        Return Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(y)
    End Function
    Public Function TwipsToPixelsX(ByVal x As Double) As Single
        Return Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(x)
    End Function
    Public Function TwipsToPixelsY(ByVal y As Double) As Single
        Return Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(y)
    End Function
    Public Function TwipsPerPixelX() As Single
        Return Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsPerPixelX()
    End Function
    ''' <summary>A pixel position turned into the user scale (ScaleLeft/ScaleWidth) of a control.</summary>
    Public Function FromPixelsUserX(ByVal x As Single, ByVal scaleLeft As Single, ByVal scaleWidth As Single, ByVal pixelWidth As Single) As Single
        ' Example: pixel 50 in a 200-pixel control whose scale starts at 10 and spans 100 gives 10
        ' + 50 * 100 / 200 = 35. A zero pixel width returns the scale start instead of dividing by
        ' zero.
        If pixelWidth = 0 Then Return scaleLeft
        Return scaleLeft + x * scaleWidth / pixelWidth
    End Function
    Public Function FromPixelsUserY(ByVal y As Single, ByVal scaleTop As Single, ByVal scaleHeight As Single, ByVal pixelHeight As Single) As Single
        ' A negative scaleHeight, as when the top of the scale is the larger value, makes the
        ' result fall as y grows. A zero height returns scaleTop.
        If pixelHeight = 0 Then Return scaleTop
        Return scaleTop + y * scaleHeight / pixelHeight
    End Function
    Public Function TwipsPerPixelY() As Single
        Return Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsPerPixelY()
    End Function
End Module

''' <summary>The VB6 drawing constants that the designers set on the plot boxes.</summary>
Public Module SetupConstants
    ''' <summary>
    ''' The values match VB6's constants of the same names, so designer settings carried over keep
    ''' their meaning.
    ''' </summary>
    Public Enum PenModeConstants
        vbBlackness = 1
        vbCopyPen = 13
        vbInvert = 6
        vbXorPen = 7
    End Enum
    Public Enum DrawStyleConstants
        vbSolid = 0
        vbDash = 1
        vbDot = 2
    End Enum
    Public Enum FillColorConstants
        vbBlack = 0
        ''' <summary>
        ''' &amp;HFFFFFF has all three colour bytes full, so it is white in either byte order.
        ''' </summary>
        vbWhite = &HFFFFFF
    End Enum
    Public Enum FillStyleConstants
        vbFSSolid = 0
        vbFSTransparent = 1
    End Enum
    ''' <summary>Printer.Orientation values.</summary>
    Public Enum PrinterOrientationConstants
        vbPRORPortrait = 1
        vbPRORLandscape = 2
    End Enum
End Module
