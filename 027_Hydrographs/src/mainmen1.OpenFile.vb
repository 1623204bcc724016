Option Strict Off
Option Explicit On
''' <summary>
''' Reads the .gpw project FILN, field by field in the order SaveFile writes it, and then
''' watches the file for changes made by others.
''' </summary>
Partial Public Class mainmen1

    ''' <summary>
    ''' Wraps the legacy Input statement so one comma-delimited field can be taken as a return
    ''' value; where the field is only a label, the caller drops the result to move past it.
    ''' </summary>
    Private Function ReadText(ByVal fn As Integer) As String
        Dim s As String = String.Empty
        Input(fn, s)
        Return s
    End Function

    ''' <summary>
    ''' Same pattern as ReadText, parsing the next field as a Single.
    ''' </summary>
    Private Function ReadSingle(ByVal fn As Integer) As Single
        Dim v As Single
        Input(fn, v)
        Return v
    End Function

    ''' <summary>
    ''' Same pattern, parsing the next field as a Short.
    ''' </summary>
    Private Function ReadShort(ByVal fn As Integer) As Short
        Dim v As Short
        Input(fn, v)
        Return v
    End Function

    ''' <summary>
    ''' Same pattern, parsing the next field as a Boolean, which is how every flag that decides
    ''' whether an optional block follows is read.
    ''' </summary>
    Private Function ReadBoolean(ByVal fn As Integer) As Boolean
        Dim v As Boolean
        Input(fn, v)
        Return v
    End Function

    Public Sub OpenFile()
        ' FreeFile hands out a file number not already in use, and the error path relies on this
        ' number to close the file.
        Dim fn As Integer = FreeFile()
        Dim S, I, K, Z, E, T As Short
        Dim isSI As Boolean
        ' Any read or parse error jumps to Oops, which closes the file and reports the error;
        ' arrays filled before the failure keep their new values and the watcher stays off.
        On Error GoTo Oops
        Cursor = Cursors.WaitCursor
        ' Detaching the handler here pairs with the AddHandler at the end, so opening several
        ' projects in turn leaves only one Changed handler attached.
        If FileSystemWatcher1.EnableRaisingEvents Then
            FileSystemWatcher1.EnableRaisingEvents = False
            RemoveHandler FileSystemWatcher1.Changed, AddressOf OnGPWFileChanged
        End If
        FileOpen(fn, FILN, OpenMode.Input)
        ' These two reads discard the title field and the "SI Units? " label that come before the
        ' unit flag.
        ReadText(fn)
        ReadText(fn)
        isSI = ReadBoolean(fn)
        ' Values are stored in US units (EngValue); Value reads them in the unit system of the file.
        UnitConvertersManager.IsSI = isSI
        ' Runs before the first unit-bearing field is read, so every .Value read below is parsed
        ' in the file's unit system.
        UpdateUnit()
        ReadText(fn)
        PRECIPFILN = ReadText(fn)
        PRECIPTITLE = ReadText(fn)
        ' ACTIVEP is read here, ahead of the hydrographs, because it decides which return-period
        ' blocks each hydrograph holds later in the file.
        For S = 1 To IDF
            Input(fn, SCSP(S).Value)
            Input(fn, SCS6(S).Value)
            Input(fn, HUFFP(1, S).Value)
            Input(fn, HUFFP(2, S).Value)
            Input(fn, HUFFP(3, S).Value)
            Input(fn, HUFFP(4, S).Value)
            Input(fn, HUFFIndy(S).Value)
            Input(fn, CUSTOMP(S).Value)
            ACTIVEP(S) = ReadBoolean(fn)
        Next
        ModelModify = ReadBoolean(fn)
        ReadText(fn)
        ' The hydrograph number and the two header fields around it are read and discarded; the
        ' array index S is the hydrograph number.
        For S = 0 To DX
            ReadText(fn)
            ReadShort(fn)
            ReadText(fn)
            ' A type of NONE means nothing else was stored for this hydrograph, so the next field
            ' already belongs to hydrograph S + 1.
            OGR(S) = EnumFuncs.StringToEnum(GetType(EnumOGR), ReadText(fn), False)
            If OGR(S) <> EnumOGR.NONE Then
                HYDID(S) = ReadText(fn)
                TcMethod(S) = EnumFuncs.StringToEnum(GetType(EnumTcMethod), ReadText(fn), False)
                ' Each of the three flow segments holds twelve fields, read in the order SaveFile
                ' writes its seven lines.
                For I = 1 To 3
                    SHEETNV(S, I) = ReadSingle(fn)
                    Input(fn, SHEETFL(S, I).Value)
                    Input(fn, SHEETPRECIP(S, I).Value)
                    SHEETSLOPE(S, I) = ReadSingle(fn)
                    Input(fn, SHALLOWFL(S, I).Value)
                    SHALLOWSLOPE(S, I) = ReadSingle(fn)
                    SHALLOWVEL(S, I) = ReadText(fn)
                    Input(fn, CHANNELAREA(S, I).Value)
                    Input(fn, CHANNELWP(S, I).Value)
                    CHANNELSLOPE(S, I) = ReadSingle(fn)
                    CHANNELNV(S, I) = ReadSingle(fn)
                    Input(fn, CHANNELFL(S, I).Value)
                Next
                AR(S) = ReadSingle(fn)
                BS(S) = ReadSingle(fn)
                Input(fn, HYL(S).Value)
                CN(S) = ReadSingle(fn)
                For I = 1 To CNS
                    Input(fn, CompA(S, I).Value)
                    CompCN(S, I) = ReadSingle(fn)
                Next
                DUR(S) = ReadShort(fn)
                DIST(S) = EnumFuncs.StringToEnum(GetType(EnumDIST), ReadText(fn), False)
                TC(S) = ReadSingle(fn)
                STDUR(S) = ReadSingle(fn)
                a(S) = ReadShort(fn)
                B(S) = ReadShort(fn)
                C(S) = ReadShort(fn)
                LAG(S) = ReadSingle(fn)
                CV(S) = ReadSingle(fn)
                Input(fn, CL(S).Value)
                REACHTYPE(S) = EnumFuncs.StringToEnum(GetType(EnumREACHTYPE), ReadText(fn), False)
                REACHX(S) = ReadSingle(fn)
                REACHM(S) = ReadSingle(fn)
                ALF(S) = ReadSingle(fn)
                RLF(S) = ReadSingle(fn)
                SHF(S) = ReadSingle(fn)
                For I = 1 To IDF
                    MRQt(S, I) = ReadSingle(fn)
                    MRSDF(S, I) = ReadSingle(fn)
                    MRStor(S, I) = ReadSingle(fn)
                Next
                RN(S) = ReadShort(fn)
                DivertMethod(S) = ReadShort(fn)
                Input(fn, DivertQ(S).Value)
                DivertRatio(S) = ReadSingle(fn)
                Input(fn, DivertVol(S).Value)
                DivertStruct(S) = ReadShort(fn)
                StartElev(S) = ReadSingle(fn)
                XCORD(S) = ReadSingle(fn)
                YCORD(S) = ReadSingle(fn)
                ' Only combine hydrographs carry COMBOSEL, with one flag for every hydrograph from
                ' 0 to DX.
                If OGR(S) = EnumOGR.HydroApp_Combine Then
                    For K = 0 To DX
                        COMBOSEL(S, K) = ReadBoolean(fn)
                    Next
                End If
                For K = 1 To IDF
                    ' Inactive periods were never written. For example, if only periods 2 and 5
                    ' are active, exactly two blocks follow for this hydrograph.
                    If ACTIVEP(K) Then
                        ' These discard the period number and the " - Year return period" label.
                        ReadShort(fn)
                        ReadText(fn)
                        TOTP(S, K) = ReadSingle(fn)
                        INTENS(S, K) = ReadSingle(fn)
                        Input(fn, QPK(S, K).Value)
                        TPK(S, K) = ReadShort(fn)
                        Input(fn, Vol(S, K).Value)
                        CenterOfMass(S, K, 0) = ReadSingle(fn)
                        CenterOfMass(S, K, 1) = ReadSingle(fn)
                        Input(fn, MEL(S, K).Value)
                        MaxRiser(S, K) = ReadSingle(fn)
                        Input(fn, MSTOR(S, K).Value)
                        RCF(S, K) = ReadSingle(fn)
                        ' Each block ends with PN + 1 ordinates.
                        For Z = 0 To PN
                            H(Z, S, K) = ReadSingle(fn)
                        Next
                    End If
                Next
                PondConnect(S) = ReadBoolean(fn)
                ' The pond-inflow block is present only when the flag just read is True.
                If PondConnect(S) Then
                    InterRN(S) = ReadShort(fn)
                    For K = 1 To IDF
                        If ACTIVEP(K) Then
                            Input(fn, InMEL(S, K).Value)
                            Input(fn, InMSTOR(S, K).Value)
                            InQPK(S, K) = ReadSingle(fn)
                            ' Each step holds two fields, the InH ordinate followed by the IEvT
                            ' value.
                            For Z = 0 To PN
                                InH(Z, S, K) = ReadSingle(fn)
                                IEvT(Z, S, K) = ReadSingle(fn)
                            Next
                        End If
                    Next
                End If
            End If
        Next
        ' These discard the two reservoir section headers.
        ReadText(fn)
        ReadText(fn)
        For E = 0 To MaxPonds
            RV(E) = ReadText(fn)
            ' An empty RV means only that field was stored for the reservoir, so the next field is
            ' the RV of reservoir E + 1.
            If RV(E) <> vbNullString Then
                Input(fn, TAIL(E).Value)
                Input(fn, EXFILRATE(E).Value)
                ExfilContour(E) = ReadBoolean(fn)
                ExtractExfilOutflow(E) = ReadBoolean(fn)
                For Z = 0 To 3
                    StorageType(Z, E) = ReadBoolean(fn)
                    StartRow(Z, E) = ReadShort(fn)
                    EndRow(Z, E) = ReadShort(fn)
                Next
                Input(fn, UGInv(E).Value)
                Input(fn, UGRise(E).Value)
                UGShape(E) = EnumFuncs.StringToEnum(GetType(EnumUGShape), ReadText(fn), False)
                Input(fn, UGSpan(E).Value)
                Input(fn, UGLength(E).Value)
                Nb(E) = ReadShort(fn)
                UGSlope(E) = ReadSingle(fn)
                Header(E) = ReadBoolean(fn)
                UGVoids(E) = ReadSingle(fn)
                UGRows(E) = ReadShort(fn)
                UGEncasement(E) = ReadBoolean(fn)
                Input(fn, UGEncElev(E).Value)
                Input(fn, UGEncWidth(E).Value)
                Input(fn, UGEncHt(E).Value)
                Input(fn, BtmBtmElev(E).Value)
                Input(fn, BtmLength(E).Value)
                Input(fn, BtmWidth(E).Value)
                BtmSS(E) = ReadSingle(fn)
                Input(fn, BtmDepth(E).Value)
                BtmVoids(E) = ReadSingle(fn)
                BtmRows(E) = ReadShort(fn)
                Input(fn, CBtmElev(E).Value)
                CVoids(E) = ReadSingle(fn)
                CVolumeBy(E) = EnumFuncs.StringToEnum(GetType(EnumCVolumeBy), ReadText(fn), False)
                CRows(E) = ReadShort(fn)
                Input(fn, MBtmElev(E).Value)
                MRows(E) = ReadShort(fn)
                ' CTA holds GRows + 1 entries for each reservoir.
                For T = 0 To GRows
                    CTA(T, E) = ReadSingle(fn)
                Next
                ' Each point from 0 to PondPts holds six fields.
                For Z = 0 To PondPts
                    Input(fn, STAG(Z, E).Value)
                    Input(fn, ELE(Z, E).Value)
                    Input(fn, DIS(Z, E).Value)
                    RiserHG(Z, E) = ReadSingle(fn)
                    INST(Z, E) = ReadSingle(fn)
                    Input(fn, ACST(Z, E).Value)
                Next
                ' This discards the "Stage Discharge" header that separates the rating table from
                ' the four outlet structures.
                ReadText(fn)
                For K = 1 To 4
                    Input(fn, CSR(K, E).Value)
                    Input(fn, CSS(K, E).Value)
                    CSN(K, E) = ReadShort(fn)
                    Input(fn, CSI(K, E).Value)
                    CSC(K, E) = ReadSingle(fn)
                    NV(K, E) = ReadSingle(fn)
                    SINV(K, E) = ReadSingle(fn)
                    Input(fn, RL(K, E).Value)
                    CSM(K, E) = ReadBoolean(fn)
                    ActiveCulv(K, E) = ReadBoolean(fn)
                    Input(fn, WSL(K, E).Value)
                    WSC(K, E) = ReadSingle(fn)
                    Input(fn, WSEL(K, E).Value)
                    WSM(K, E) = ReadBoolean(fn)
                    WTYPE(K, E) = EnumFuncs.StringToEnum(GetType(EnumWTYPE), ReadText(fn), False)
                    ActiveWeir(K, E) = ReadBoolean(fn)
                    ' Each structure K ends with four fields per point from 0 to PondPts.
                    For Z = 0 To PondPts
                        REGIME(Z, K, E) = EnumFuncs.StringToEnum(GetType(EnumREGIME), ReadText(fn), False)
                        Input(fn, QCULV(Z, K, E).Value)
                        Input(fn, QWEIR(Z, K, E).Value)
                        WeirRegime(Z, K, E) = EnumFuncs.StringToEnum(GetType(EnumWeirRegime), ReadText(fn), False)
                    Next
                Next
                For Z = 0 To PondPts
                    Input(fn, QEXFIL(Z, E).Value)
                    Input(fn, KnownQ(Z, E).Value)
                Next
            End If
        Next
        ' This discards the "IDF Curves" label that comes before the file name and title.
        ReadText(fn)
        IDFFILN = ReadText(fn)
        IDFTITLE = ReadText(fn)
        ' This second unit flag is discarded. The unit system was already set from the flag near
        ' the top of the file.
        ReadBoolean(fn)
        IDFType = EnumFuncs.StringToEnum(GetType(EnumIDFType), ReadText(fn), False)
        Input(fn, B1.Value) : Input(fn, B2.Value) : Input(fn, B3.Value) : Input(fn, B5.Value)
        Input(fn, B10.Value) : Input(fn, B25.Value) : Input(fn, B50.Value) : Input(fn, B100.Value)
        ' The D, E and F coefficients go through SetIntensityValueByPoly, which is the counterpart
        ' of GetIntensityValueByPoly used when saving, in the same D1 to F100 order.
        SpecificSubsForPoly.SetIntensityValueByPoly(D1, ReadSingle(fn)) : SpecificSubsForPoly.SetIntensityValueByPoly(D2, ReadSingle(fn))
        SpecificSubsForPoly.SetIntensityValueByPoly(D3, ReadSingle(fn)) : SpecificSubsForPoly.SetIntensityValueByPoly(D5, ReadSingle(fn))
        SpecificSubsForPoly.SetIntensityValueByPoly(D10, ReadSingle(fn)) : SpecificSubsForPoly.SetIntensityValueByPoly(D25, ReadSingle(fn))
        SpecificSubsForPoly.SetIntensityValueByPoly(D50, ReadSingle(fn)) : SpecificSubsForPoly.SetIntensityValueByPoly(D100, ReadSingle(fn))
        SpecificSubsForPoly.SetIntensityValueByPoly(E1, ReadSingle(fn)) : SpecificSubsForPoly.SetIntensityValueByPoly(E2, ReadSingle(fn))
        SpecificSubsForPoly.SetIntensityValueByPoly(E3, ReadSingle(fn)) : SpecificSubsForPoly.SetIntensityValueByPoly(E5, ReadSingle(fn))
        SpecificSubsForPoly.SetIntensityValueByPoly(E10, ReadSingle(fn)) : SpecificSubsForPoly.SetIntensityValueByPoly(E25, ReadSingle(fn))
        SpecificSubsForPoly.SetIntensityValueByPoly(E50, ReadSingle(fn)) : SpecificSubsForPoly.SetIntensityValueByPoly(E100, ReadSingle(fn))
        SpecificSubsForPoly.SetIntensityValueByPoly(F1, ReadSingle(fn)) : SpecificSubsForPoly.SetIntensityValueByPoly(F2, ReadSingle(fn))
        SpecificSubsForPoly.SetIntensityValueByPoly(F3, ReadSingle(fn)) : SpecificSubsForPoly.SetIntensityValueByPoly(F5, ReadSingle(fn))
        SpecificSubsForPoly.SetIntensityValueByPoly(F10, ReadSingle(fn)) : SpecificSubsForPoly.SetIntensityValueByPoly(F25, ReadSingle(fn))
        SpecificSubsForPoly.SetIntensityValueByPoly(F50, ReadSingle(fn)) : SpecificSubsForPoly.SetIntensityValueByPoly(F100, ReadSingle(fn))
        ' There are four duration values per return period, for every period 1 to IDF, active or
        ' not.
        For S = 1 To IDF
            Input(fn, MIN5(S).Value)
            Input(fn, MIN15(S).Value)
            Input(fn, MIN30(S).Value)
            Input(fn, MIN60(S).Value)
        Next
        ' This discards the "Custom Storm" label.
        ReadText(fn)
        CDSFILN = ReadText(fn)
        CDSTITLE = ReadText(fn)
        ' The file ends with PN + 1 custom rainfall values.
        For S = 0 To PN
            PCUST(S) = ReadSingle(fn)
        Next
        ' The file is closed before the watcher is armed.
        FileClose(fn)
        Cursor = Cursors.Default
        ' The watcher is pointed at the directory of FILN and filtered to its file name, so only
        ' changes to this project file raise OnGPWFileChanged.
        Dim info As New System.IO.FileInfo(FILN)
        FileSystemWatcher1.Path = info.DirectoryName
        FileSystemWatcher1.Filter = info.Name
        AddHandler FileSystemWatcher1.Changed, AddressOf OnGPWFileChanged
        FileSystemWatcher1.EnableRaisingEvents = True
        Timer1.Enabled = True
        Exit Sub

Oops:
        FileClose(fn)
        Cursor = Cursors.Default
        ' The message names the file and appends the runtime error text, so the user can see which
        ' file failed.
        Msg = My.Resources.HydroApp_File_Error & ": " & FILN & vbCrLf & Err.Description
        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_File_Error)
    End Sub

End Class
