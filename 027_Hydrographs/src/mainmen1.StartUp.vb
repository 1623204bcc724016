Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Resets every shared model setting to its starting default and re-dimensions the shared model
    ''' arrays from a few capacity values: DX = 99 hydrographs, PN = 2881 time points, IDF = 8 storm
    ''' slots, MaxPonds = 25, PondPts = 200, CNS = 6 and m = 4. ReDim drops any earlier contents, so
    ''' calling it again clears the loaded model, and it must run before any code that indexes these
    ''' arrays. It also fills the plot colour tables and four cumulative percentage curves in
    ''' HuffCum. Three shared functions follow: a project file check, a clock-based code check and
    ''' the units button handler.
    ''' </summary>
    Public Shared Sub InitializeAtStartUp()

        Title = My.Resources.HydroApp_New_gpw
        IDFTITLE = My.Resources.HydroApp_New_IDF
        CDSTITLE = My.Resources.HydroApp_New_CDS
        PlotType = My.Resources.HydroApp_Storage
        NoSolution = False
        AutoRun = False
        INeedSaved = False
        OutletWasEdited = False
        CNS = 6
        IDF = 8
        PN = 2881
        MaxPonds = 25
        Dim J As Short
        Dim K As Short
        Dim m As Short
        ' Every DX-sized array below runs 0 to 99, and ToHyd = DX later makes the hydrograph range
        ' cover all of them.
        DX = 99
        Dim n As Short
        n = 20
        PondPts = 200
        ' 200 pond points give 20 rows for CTA.
        GRows = PondPts / 10
        m = 4
        CutnPaste = 0
        PondCopy = 0
        FIndex = 1
        PI = Math.PI
        g = 32.2

        ShowTail = 0
        ShowRiser = 0

        ReDim TotalPlot(15)

        TotalPlot(0) = 1

        CustomPlot = 0
        TFactor = 10
        ' These hold each element's centre in user scale units; Picture1_DragOver writes them and
        ' places the icons from them.
        ReDim XCORD(DX)
        ReDim YCORD(DX)
        Schematic = False

        ReCap = False
        SumPage = False
        MAINMOD1.Hydrographs = False
        UnitHr = True
        FromHyd = 1
        ToHyd = DX
        Minflow = 1
        PondReport = False
        PrintGraphs = False
        PrintInterval = 1
        PondReportGraph = True
        RPageNo = -1
        Preview = False

        FontScale = 1.0
        PLineWidth = 3
        ReqStorOn = True
        VolumeOn = False

        PrintIDF = False

        SIQFactor = 1.0
        SIElevFactor = 1.0
        SIPrecipFactor = 1.0
        SIAcreFactor = 1.0
        ' UpdateUnit runs after all four SI factors are set to 1.0, so it sees neutral factors.
        UpdateUnit()

        AcreFeet = False
        ' With SFPAC = 1 and AcreFeet False, FillGridData_TGrid divides volumes by 1 and the
        ' header shows cubic feet.
        SFPAC = 1
        AcreText = "#,##0"
        PrintBorder = 1

        PrintMono = False
        PrintLandscape = 0
        PRINTSUMMARY = 0

        CancelPrint = False

        ' The table holds 17 colours, 0 to 16. They are assigned out of order, but each index is
        ' set once.
        ReDim LColor(16)
        LColor(0) = RGB(255, 51, 0)
        LColor(1) = RGB(0, 102, 204)
        LColor(4) = RGB(62, 154, 222)
        LColor(3) = RGB(51, 51, 102)
        LColor(2) = RGB(0, 102, 0)
        LColor(5) = RGB(102, 204, 51)
        LColor(6) = RGB(255, 153, 51)
        LColor(7) = RGB(153, 102, 0)
        LColor(8) = RGB(153, 0, 0)
        LColor(9) = RGB(102, 0, 0)
        LColor(10) = RGB(0, 51, 153)
        LColor(11) = RGB(19, 146, 13)
        LColor(12) = RGB(102, 103, 153)
        LColor(13) = RGB(128, 128, 128)
        LColor(14) = RGB(153, 153, 255)
        LColor(15) = RGB(255, 204, 0)
        LColor(16) = RGB(204, 153, 0)

        ' Nine shades fill indices 0 to 8, which matches IDF = 8; if IDF grows, the extra slots
        ' stay 0.
        ReDim HGLColor(IDF)
        HGLColor(0) = RGB(38, 176, 217)
        HGLColor(1) = RGB(37, 141, 218)
        HGLColor(2) = RGB(36, 118, 219)
        HGLColor(3) = RGB(35, 86, 220)
        HGLColor(4) = RGB(34, 53, 221)
        HGLColor(5) = RGB(53, 34, 221)
        HGLColor(6) = RGB(99, 33, 222)
        HGLColor(7) = RGB(137, 32, 223)
        HGLColor(8) = RGB(171, 32, 223)

        ReDim MIN5(IDF)
        ReDim MIN15(IDF)
        ReDim MIN30(IDF)
        ReDim MIN60(IDF)

        H35 = 0
        NOAA = 0
        'FHA or NOAA14
        IDFType = Enums.EnumIDFType.HydroApp_FHA
        UnitConvertersManager.IsSI = False

        ' The table is 0..4 by 0..20. Row 0 stays zero, and rows 1 to 4 each rise from 0 to 100
        ' without decreasing.
        ReDim HuffCum(m, n)

        'first quartile
        HuffCum(1, 0) = 0
        HuffCum(1, 1) = 16
        HuffCum(1, 2) = 33
        HuffCum(1, 3) = 43
        HuffCum(1, 4) = 52
        HuffCum(1, 5) = 60
        HuffCum(1, 6) = 66
        HuffCum(1, 7) = 71
        HuffCum(1, 8) = 75
        HuffCum(1, 9) = 79
        HuffCum(1, 10) = 82
        HuffCum(1, 11) = 84
        HuffCum(1, 12) = 86
        HuffCum(1, 13) = 88
        HuffCum(1, 14) = 90
        HuffCum(1, 15) = 92
        HuffCum(1, 16) = 94
        HuffCum(1, 17) = 96
        HuffCum(1, 18) = 97
        HuffCum(1, 19) = 98
        HuffCum(1, 20) = 100

        ' second quartile
        HuffCum(2, 0) = 0
        HuffCum(2, 1) = 3
        HuffCum(2, 2) = 8
        HuffCum(2, 3) = 12
        HuffCum(2, 4) = 16
        HuffCum(2, 5) = 22
        HuffCum(2, 6) = 29
        HuffCum(2, 7) = 39
        HuffCum(2, 8) = 51
        HuffCum(2, 9) = 62
        HuffCum(2, 10) = 70
        HuffCum(2, 11) = 76
        HuffCum(2, 12) = 81
        HuffCum(2, 13) = 85
        HuffCum(2, 14) = 88
        HuffCum(2, 15) = 91
        HuffCum(2, 16) = 93
        HuffCum(2, 17) = 95
        HuffCum(2, 18) = 97
        HuffCum(2, 19) = 98
        HuffCum(2, 20) = 100

        ' third quartile
        HuffCum(3, 0) = 0
        HuffCum(3, 1) = 3
        HuffCum(3, 2) = 6
        HuffCum(3, 3) = 9
        HuffCum(3, 4) = 12
        HuffCum(3, 5) = 15
        HuffCum(3, 6) = 19
        HuffCum(3, 7) = 23
        HuffCum(3, 8) = 27
        HuffCum(3, 9) = 32
        HuffCum(3, 10) = 38
        HuffCum(3, 11) = 45
        HuffCum(3, 12) = 57
        HuffCum(3, 13) = 70
        HuffCum(3, 14) = 79
        HuffCum(3, 15) = 85
        HuffCum(3, 16) = 89
        HuffCum(3, 17) = 92
        HuffCum(3, 18) = 95
        HuffCum(3, 19) = 97
        HuffCum(3, 20) = 100

        ' fourth quartile
        HuffCum(4, 0) = 0
        HuffCum(4, 1) = 2
        HuffCum(4, 2) = 5
        HuffCum(4, 3) = 8
        HuffCum(4, 4) = 10
        HuffCum(4, 5) = 13
        HuffCum(4, 6) = 16
        HuffCum(4, 7) = 19
        HuffCum(4, 8) = 22
        HuffCum(4, 9) = 25
        HuffCum(4, 10) = 28
        HuffCum(4, 11) = 32
        HuffCum(4, 12) = 35
        HuffCum(4, 13) = 39
        HuffCum(4, 14) = 45
        HuffCum(4, 15) = 51
        HuffCum(4, 16) = 59
        HuffCum(4, 17) = 72
        HuffCum(4, 18) = 84
        HuffCum(4, 19) = 92
        HuffCum(4, 20) = 100

        '-- sheetflow
        '-- manning's n, in'
        '-- slop, ft/ft, 4%
        ReDim SHEETNV(DX, 3)
        ReDim SHEETFL(DX, 3)
        '-- SheetFlowIn is P'
        ReDim SHEETPRECIP(DX, 3)
        ReDim SHEETSLOPE(DX, 3)
        '-- ShallowFlowFt is L'
        '-- ActFt/Ft'
        ReDim SHALLOWFL(DX, 3)
        ReDim SHALLOWSLOPE(DX, 3)
        '-- Tt = L/V (tt - hr, V is fps)
        '-- bare dirt, 0.025, 0.0288, 1.557ft/s, 0.385
        '-- sparse gra, 0.053, 0.0609, 1.023ft/s, 0.977
        '-- short grass, 0.15, 0.170, 0.542ft/s, 1.846
        '-- woods, 0.40, 0.462, 0.285ft/s, 3.510
        '-- dense grass/short crops, 0.24, 0.277, 0.42ft/s, 2.381
        '-- fallow, 0.05, 0.0577, 1.100ft/s, 0.909
        '-- conserv tillage, 0.06, 0.0693, 1.050ft/s, 0.952
        '-- minimum tillage, 0.20, 0.231, 0.605ft/s, 1.653
        '-- grass pasture, 0.13, 0.150, 0.683ft/s, 1.464
        '-- meadow, 0.17, 0.196, 0.600ft/s, 1.667
        '-- c&p row crops, 0.30, 0.346, 0.487ft/s, 2.053
        '-- growing sod, 0.24, 0.277, 0.540ft/s, 1.852
        '-- intensive cult, 0.20, 0.231, 0.634ft/s, 1.578
        ReDim SHALLOWVEL(DX, 3)
        ReDim CHANNELAREA(DX, 3)
        ReDim CHANNELWP(DX, 3)
        ReDim CHANNELSLOPE(DX, 3)
        ReDim CHANNELNV(DX, 3)
        ReDim CHANNELFL(DX, 3)

        ' This is the largest table: 2882 × 100 × 9 = 2,593,800 entries. InH and IEvT below have
        ' the same size.
        ReDim H(PN, DX, IDF)
        ReDim QPK(DX, IDF)
        ReDim S2(PN)
        ReDim HExfil(PN, IDF)
        ReDim Vol(DX, IDF)
        ReDim CenterOfMass(DX, IDF, 1)

        ReDim UNIT(PN)
        ReDim PT(PN, IDF)
        ReDim i(PN)
        ReDim TPK(DX, IDF) 'Which hydro has 2 pts above Actual unit Q
        ReDim OGR(DX)
        ReDim PCUST(PN)
        ReDim PR(PN, IDF)

        ReDim HYDID(DX)
        ReDim TcMethod(DX)
        ReDim AR(DX)
        ReDim BS(DX)
        ReDim HYL(DX)
        ReDim CN(DX)
        ReDim DUR(DX)
        ReDim DIST(DX)
        ReDim TC(DX)
        ReDim STDUR(DX)

        ReDim TOTP(DX, IDF)
        ReDim LAG(DX)
        ReDim a(DX)
        ReDim B(DX)
        ReDim C(DX)
        ReDim RCF(DX, IDF)
        ReDim CV(DX)
        ReDim AveVelocity(DX, IDF)

        ReDim REACHTYPE(DX)
        ReDim REACHX(DX)
        ReDim REACHM(DX)
        ReDim CL(DX)
        ReDim RLF(DX)
        ReDim ALF(DX)
        ReDim SHF(DX)

        ReDim DivertMethod(DX)
        ReDim DivertQ(DX)
        ReDim DivertRatio(DX)
        ReDim DivertVol(DX)
        ReDim DivertStruct(DX)
        ReDim StartElev(DX)

        ReDim INTENS(DX, IDF)
        ReDim COMBOSEL(DX, DX)
        ReDim MRQt(DX, IDF)
        ReDim MRSDF(DX, IDF)
        ReDim MRStor(DX, IDF)

        ReDim CompA(DX, CNS)
        ReDim CompCN(DX, CNS)
        ' K takes the pond count as the upper bound for the pond arrays; it is reused later as a
        ' loop counter.
        K = MaxPonds
        ReDim StorageOption(K)
        ReDim FlowOption(K)
        ReDim WeirOutletControl(K)
        ' Every pond, index 0 included, starts with its weir outlet control checked.
        For J = 0 To MaxPonds
            WeirOutletControl(J) = CheckState.Checked
        Next
        ReDim RN(DX)
        ReDim RV(K)
        ReDim KS(K)
        ReDim KSB(K)
        ReDim INCF(K)
        ReDim STEL(K)
        ReDim STAG(PondPts, K)
        ReDim DIS(PondPts, K)
        ReDim ACST(PondPts, K)
        ReDim ELE(PondPts, K)
        ReDim CTA(GRows, K)
        ReDim INST(PondPts, K)
        ReDim MEL(DX, IDF)
        ReDim MSTOR(DX, IDF)

        ReDim MaxRiser(DX, IDF)
        ReDim BW(K)
        ReDim CONIC(K)
        ReDim KnownQ(PondPts, K)
        ReDim StorageType(3, K)
        ReDim StartRow(3, K)
        ReDim EndRow(3, K)
        ' A single ReDim sizes most per-pond arrays to 0..MaxPonds; RiserHG also has a PondPts
        ' dimension.
        ReDim UGInv(K), UGRise(K), UGShape(K), UGSpan(K), UGLength(K), Nb(K), UGSlope(K), _
                   Header(K), UGVoids(K), UGRows(K), UGEncasement(K), UGEncElev(K), UGEncWidth(K), _
                   UGEncHt(K), BtmBtmElev(K), BtmLength(K), BtmWidth(K), BtmSS(K), BtmDepth(K), _
                   BtmVoids(K), BtmRows(K), CBtmElev(K), CVoids(K), CVolumeBy(K), CRows(K), _
                   MBtmElev(K), MRows(K), TAIL(K), RiserHG(PondPts, MaxPonds), EXFILRATE(K), _
                   ExtractExfilOutflow(K), ExfilContour(K)

        ' The loop starts at 1, so index 0 of these two arrays keeps the Boolean default False.
        For J = 1 To MaxPonds
            ExtractExfilOutflow(J) = True
            ExfilContour(J) = True
        Next
        ' With m = 4 each pond point has five slots, 0 to 4, for these tables.
        ReDim REGIME(PondPts, m, K)
        ReDim WeirRegime(PondPts, m, K)
        ReDim QCULV(PondPts, m, K)
        ReDim QWEIR(PondPts, m, K)
        ReDim QEXFIL(PondPts, K)

        ReDim CSR(m, K)
        ReDim CSS(m, K)
        ReDim CSN(m, K)
        ReDim CSI(m, K)
        ReDim CSC(m, K)
        ReDim NV(m, K)
        ReDim SINV(m, K)
        ReDim RL(m, K)
        ReDim CSM(m, K)
        ReDim ActiveCulv(m, K)
        ReDim WSL(m, K)
        ReDim WSC(m, K)
        ReDim WSEL(m, K)
        ReDim WSEX(m, K)
        ReDim WSM(m, K)
        ReDim WTYPE(m, K)
        ReDim ActiveWeir(m, K)
        ReDim ACTIVEP(IDF)
        ReDim SCSP(IDF)
        ReDim SCS6(IDF)
        ReDim HUFFP(m, IDF)
        ReDim HUFFIndy(IDF)
        ReDim CUSTOMP(IDF)

        ' Sets rows 1 to 4 of CSM and WSM to zero for ponds 1 to MaxPonds; row 0 and pond 0 keep
        ' their ReDim values.
        For K = 1 To MaxPonds
            For J = 1 To 4
                CSM(J, K) = 0
                WSM(J, K) = 0
            Next J
        Next K

        ReDim InterRN(DX)
        ReDim PondConnect(DX)
        ReDim InH(PN, DX, IDF)
        ReDim IEvT(PN, DX, IDF)
        ReDim InMEL(DX, IDF)
        ReDim InMSTOR(DX, IDF)
        ReDim InQPK(DX, IDF)

    End Sub

    Public Shared Function IsGPWFilenameValid(ByVal GPWFullFilename As String) As Boolean
        IsGPWFilenameValid = False
        ' An empty name or a name without the lowercase ".gpw" ending returns False without
        ' touching the disk; EndsWith is case-sensitive here, so "x.GPW" fails.
        If GPWFullFilename <> String.Empty AndAlso GPWFullFilename.EndsWith(".gpw") Then
            IsGPWFilenameValid = IO.File.Exists(GPWFullFilename)
        End If
    End Function

    Public Shared Function IsCodeValid(nCode As ULong) As Boolean
        Dim ret As Boolean = False

        ' Ticks are 100 ns units, so multiplying the tick difference by 1e-7 gives the whole
        ' seconds elapsed since the fixed UTC start.
        Dim ticks_now As System.DateTime = Date.UtcNow
        Dim ticks_zero As New Date(1970, 1, 1, 0, 0, 0, 0, DateTimeKind.Utc)
        Dim days_i_want As Long = (ticks_now.Ticks() - ticks_zero.Ticks()) * 0.0000001
        ' The seconds count is written as uppercase hexadecimal, and the loop reads the first
        ' eight digits of that string.
        Dim ln_code_chars() As Char = String.Format("{0:X}", days_i_want).ToCharArray()

        Dim lic_code_sub() As Char = {"9"c, "3"c, "8"c, "D"c, "2"c, "0"c, "F"c, "6"c, "A"c, "1"c, "C"c, "E"c, "4"c, "7"c, "B"c, "5"c}
        Dim lic_index_list() As Integer = {1, 5, 3, 7, 6, 4, 2, 0}
        Dim lic_code_chars() As Char = {"0"c, "0"c, "0"c, "0"c, "0"c, "0"c, "0"c, "0"c}

        ' Each clock digit is replaced through lic_code_sub and stored at a scrambled position
        ' given by lic_index_list; e.g. digit 0 goes to position 1 and digit 3 goes to position 7.
        Dim indx As Integer = 0
        For indx = 0 To 7
            Dim tmp_chr_val As Integer = Asc(ln_code_chars(indx))
            Dim ss_val As Integer = 0

            ' '0'–'9' map to 0–9 and 'A'–'F' to 10–15; e.g. 'C' (67) gives 12, which selects entry
            ' 12 of lic_code_sub.
            If (tmp_chr_val >= 48 And tmp_chr_val <= 57) Then
                ss_val = tmp_chr_val - 48
            ElseIf (tmp_chr_val >= 65 And tmp_chr_val <= 70) Then
                ss_val = (tmp_chr_val - 65) + 10
            ElseIf (tmp_chr_val >= 97 And tmp_chr_val <= 102) Then
                ss_val = (tmp_chr_val - 97) + 10
            Else
                ss_val = 0
            End If

            lic_code_chars.SetValue(lic_code_sub(ss_val), lic_index_list(indx))
        Next

        ' The supplied code is compared in hexadecimal too; with six or fewer digits the result
        ' stays False.
        Dim help_chars() As Char = String.Format("{0:X}", nCode).ToCharArray()
        ' The code's fourth-from-last, second-from-last and last digits must equal positions 4, 6
        ' and 7 of the scrambled clock digits. Those positions come from clock digits 5, 4 and 3,
        ' so a code is accepted only while those clock digits stay the same.
        If (help_chars.Length > 6) Then
            ret = (help_chars((help_chars.Length) - 4) = lic_code_chars((lic_code_chars.Length) - 4) _
                And help_chars((help_chars.Length) - 2) = lic_code_chars((lic_code_chars.Length) - 2) _
                And help_chars((help_chars.Length) - 1) = lic_code_chars((lic_code_chars.Length) - 1))
        End If

        Return ret
    End Function

    Private Sub ButtonUnits_Click(sender As System.Object, e As System.EventArgs) Handles ButtonUnits.Click
        ' Opens the units menu at the button's centre, e.g. a button 80 by 24 shows the menu at
        ' (40, 12).
        ContextMenuUnits.Show(ButtonUnits, CInt(ButtonUnits.Size.Width / 2), CInt(ButtonUnits.Size.Height / 2))
    End Sub
End Class
