' Writes the current project's culvert, channel, inlet, hydrology, weir and rainfall data to the
' file named by FILN as ASCII text, through a fixed sequence of HHWriteLine calls whose order
' defines the file layout. SaveFile turns off the FileSystemWatcher1 monitor and Timer1 before
' writing, so the program's own write is not reported as an outside change. On failure it restores
' them only if they were on at the start; on success it points the watcher at the saved file and
' turns both on. Most values come from module-level arrays indexed by the current scenario Sc or
' by fixed slot numbers. ModifyLocalDepression_For2012And2010Earlier adjusts the inlet local
' depression for Sc and then calls SaveVariables and RecoverVariables for group 3.
Partial Module FileModule

    ''' <summary>
    ''' Subtracts the gutter cross slope minus the pavement cross slope, times gutter width, scaled
    ''' by InchPerFt and LengthIn2MM.Factor, from DEPINL(Sc). For example, INSW 0.05, INSX 0.02 and
    ''' INGW 2 give 0.03 × 2 = 0.06 before scaling.
    ''' </summary>
    Private Sub ModifyLocalDepression_For2012And2010Earlier()
        'Modify inlet depression calculations for 2010 and 2012 files
        DEPINL(Sc).Value = DEPINL(Sc).Value - (INSW(Sc) - INSX(Sc)) * INGW(Sc).EngValue * InchPerFt * LengthIn2MM.Factor
        ' A negative result is clamped to zero, so a depression smaller than the subtracted amount
        ' ends at 0, never below.
        If DEPINL(Sc).Value < 0 Then
            DEPINL(Sc).Value = 0
        End If

        ' Calls SaveVariables for group 3 on all six slots, 0 to 5, before RecoverVariables reads
        ' back the slot chosen by the radio index of the current InlType.
        For i As Int16 = 0 To 5
            SaveVariables(3, i)
        Next
        RecoverVariables(3, MainMenu.GetCurrentInstance.GetRadioIndex(3, InlType(Sc)))
    End Sub

    Public Sub SaveFile()
        'Save opened file.
        Dim wasWatching As Boolean = MainMenu.GetCurrentInstance.FileSystemWatcher1.EnableRaisingEvents

        ' Turns off events, detaches the Changed handler, stops the timer and clears the
        ' pending-change flag, so the write below cannot trigger a reload prompt.
        If (MainMenu.GetCurrentInstance.FileSystemWatcher1.EnableRaisingEvents) Then
            MainMenu.GetCurrentInstance.FileSystemWatcher1.EnableRaisingEvents = False
            RemoveHandler MainMenu.GetCurrentInstance.FileSystemWatcher1.Changed, AddressOf MainMenu.OnEXPFileChanged
            MainMenu.GetCurrentInstance.Timer1.Enabled = False
            MainMenu.EXPFileChanged = False
        End If

        ' The progress bar runs from 0 to 100 and is moved in fixed steps through the sections
        ' below.
        MainMenu.GetCurrentInstance.Cursor = Cursors.WaitCursor
        MainMenu.GetCurrentInstance.ProgressBar.Minimum = 0
        MainMenu.GetCurrentInstance.ProgressBar.Maximum = 100
        ' Declared outside the Try so the Catch block can close it; it stays Nothing if opening
        ' the file fails.
        Dim w As IO.StreamWriter = Nothing
        Try
        ' False overwrites any existing file rather than appending. ASCII encoding turns any
        ' character outside that range into a question mark.
        w = My.Computer.FileSystem.OpenTextFileWriter(FILN, False, System.Text.Encoding.ASCII)
        HHWriteLine(w, "Hydraflow Express for AutoCAD Civil 3D 2014")
        HHWriteLine(w, "SI Units? ", UnitConvertersManager.IsSI)

        HHWriteLine(w, "Culvert Data -------------------------------")
        HHWriteLine(w, CulvName)
        HHWriteLine(w, "Invert elev dn = ", INVD(Sc).Value)
        HHWriteLine(w, "Invert elev up = ", INVU(Sc).Value)
        HHWriteLine(w, "Culvert length = ", RLC(Sc).Value)

        HHWriteLine(w, "Culvert slope (ft/ft) = ", SLINV(Sc))
        HHWriteLine(w, "Culvert rise (ft) = ", PRISE(Sc).Value)
        HHWriteLine(w, "Culvert span (ft) = ", PSPAN(Sc).Value)

        HHWriteLine(w, "Barrel shape = ", EnumToString(GetType(EnumLType), LType(Sc), False))
        HHWriteLine(w, "No. barrels = ", NB(Sc))
        HHWriteLine(w, "Manning n = ", NVC(Sc))

        HHWriteLine(w, "Culvert type = ", EnumToString(GetType(EnumCulvertType), CulvertType(Sc), False))
        HHWriteLine(w, "Culvert entrance = ", EnumToString(GetType(EnumCulvertEntrance), CulvertEntrance(Sc), False))

        HHWriteLine(w, "Top elevation = ", TOPELEV(Sc).Value)
        HHWriteLine(w, "Top width = ", TOPWIDTH(Sc).Value)
        HHWriteLine(w, "Width of crest = ", CRESTWIDTH(Sc).Value)

        HHWriteLine(w, "Qmin = ", QMIN(Sc).Value)
        HHWriteLine(w, "Qmax = ", QMax(Sc).Value)
        HHWriteLine(w, "Qincr = ", QINCR(Sc).Value)

        ' StartHG is compared with resource strings in the current UI culture and replaced with
        ' the invariant-culture text. The file therefore holds the same word whatever the UI
        ' language. Any value that matches none of the four is written unchanged.
        Dim StartType As String = String.Empty
        Select Case StartHG(Sc)
            Case My.Resources.ExpressApp_Crown
                StartType = My.Resources.ResourceManager.GetString("ExpressApp_Crown", System.Globalization.CultureInfo.InvariantCulture)
            Case My.Resources.ExpressApp_Normal
                StartType = My.Resources.ResourceManager.GetString("ExpressApp_Normal", System.Globalization.CultureInfo.InvariantCulture)
            Case My.Resources.ExpressApp__dc_D__2
                StartType = My.Resources.ResourceManager.GetString("ExpressApp__dc_D__2", System.Globalization.CultureInfo.InvariantCulture)
            Case My.Resources.ExpressApp_Critical
                StartType = My.Resources.ResourceManager.GetString("ExpressApp_Critical", System.Globalization.CultureInfo.InvariantCulture)
            Case Else
                StartType = StartHG(Sc)
        End Select
        HHWriteLine(w, "Starting tailwater elev = ", StartType)

        ' The progress checkpoints are 20 here, 20 to 40 during the user points, then 60, 80, 90
        ' and the maximum.
        MainMenu.GetCurrentInstance.ProgressBar.Value = 20

        'Channel data
        HHWriteLine(w, "Channel Data -------------------------------")
        HHWriteLine(w, ChannelName)
        HHWriteLine(w, "Channel type = ", EnumToString(GetType(EnumChType), ChType(Sc), False))

        ' All six channel slots, 0 to 5, are written, not just the one for the current channel
        ' type, so each stored set is kept.
        For i As Int16 = 0 To 5
            HHWriteLine(w, "Invert elevation = ", CHANNEL_ChInvEl(i).Value)
            HHWriteLine(w, "Bottom width = ", CHANNEL_BWidth(i).Value)
            HHWriteLine(w, "Side slope left z:1 = ", CHANNEL_SideSlopeL(i))
            HHWriteLine(w, "Side slope right z:1 = ", CHANNEL_SideSlopeR(i))
            HHWriteLine(w, "Total depth = ", CHANNEL_DepthDia(i).Value)
            HHWriteLine(w, "Cross slope Sx (ft/ft) = ", CHANNEL_Sx(i))
            HHWriteLine(w, "Cross slope Sw (ft/ft) = ", CHANNEL_Sw(i))
            HHWriteLine(w, "Gutter width = ", CHANNEL_GutterWidth(i).Value)
            HHWriteLine(w, "Channel slope (%) = ", CHANNEL_ChSLINV(i))
            HHWriteLine(w, "Manning's n = ", CHANNEL_ChNVC(i))
            HHWriteLine(w, "Calc method = ", EnumToString(GetType(EnumChMethod), CHANNEL_ChMethod(i), False))
            HHWriteLine(w, "Min Q = ", CHANNEL_ChQMIN(i).Value)
            HHWriteLine(w, "Max Q = ", CHANNEL_ChQMax(i).Value)
            HHWriteLine(w, "Q Incr ", CHANNEL_ChQINCR(i))
            HHWriteLine(w, "Known Q = ", CHANNEL_ChKnownD(i).Value)
        Next

        'User defined channel x-sn shape
        For i As Int16 = 0 To 50
            ' Spreads the 51 user points over 20 to 40. For example, i = 25 gives 20 + CInt(10) =
            ' 30, and i = 50 gives 40, which stays below the 60 set after the inlet section.
            MainMenu.GetCurrentInstance.ProgressBar.Value = 20 + CInt(i * 0.4)
            ' Each row carries station, elevation and Manning's n for point i of scenario Sc.
            HHWriteLine(w, "User Sta/Elev/n = ", StaEl(i, 0, Sc).Value, StaEl(i, 1, Sc).Value, ChUNVC(i, Sc))
        Next

        'Inlet data
        HHWriteLine(w, "Inlet Data -------------------------------")
        HHWriteLine(w, InletName)
        HHWriteLine(w, "Inlet type = ", EnumToString(GetType(EnumInlType), InlType(Sc), False))

        ' As with channels, all six inlet slots are written whatever InlType currently is.
        For i As Int16 = 0 To 5
            HHWriteLine(w, "Inlet opening length = ", INLET_INL(i).Value)
            HHWriteLine(w, "Gutter slope (ft/ft) = ", INLET_INGS(i))
            HHWriteLine(w, "Gutter cross slope (ft/ft) = ", INLET_INSW(i))
            HHWriteLine(w, "Pvmnt cross slope (ft/ft) = ", INLET_INSX(i))
            HHWriteLine(w, "Throat height (in) = ", INLET_INTH(i).Value)
            HHWriteLine(w, "Gutter width = ", INLET_INGW(i).Value)
            HHWriteLine(w, "Clear open grate area = ", INLET_GAREA(i).Value)
            HHWriteLine(w, "Grate length = ", INLET_GTL(i).Value)
            HHWriteLine(w, "Grate width = ", INLET_GTW(i).Value)
            HHWriteLine(w, "Sag or On grade = ", EnumToString(GetType(EnumINLSAG), INLET_INLSAG(i), False))
            HHWriteLine(w, "Local depression (in) = ", INLET_DEPINL(i).Value)
            HHWriteLine(w, "Gutter n-value = ", INLET_GUTTERNV(i))
            HHWriteLine(w, "Calc method = ", EnumToString(GetType(EnumInlMethod), INLET_InlMethod(i), False))
            HHWriteLine(w, "Qmin = ", INLET_InlQMIN(i).Value)
            HHWriteLine(w, "Qmax = ", INLET_InlQMax(i).Value)
            HHWriteLine(w, "Max depth = ", INLET_InlMaxD(i).Value)
        Next

        MainMenu.GetCurrentInstance.ProgressBar.Value = 60

        'Hydrology data
        HHWriteLine(w, "Hydrology Data -------------------------------")
        HHWriteLine(w, HydName)
        HHWriteLine(w, "Hydrograph type = ", EnumToString(GetType(EnumHydType), HydType(Sc), False))
        ' Three hydrograph sets, 0 to 2, are written. Their composite and Tc sub-arrays are read
        ' from index 1 up, so index 0 of those arrays never reaches the file.
        For Hyd As Int16 = 0 To 2
            HHWriteLine(w, "Drainage area (ac) = ", HYD_AR(Hyd).Value)
            HHWriteLine(w, "CN or C = ", HYD_CN(Hyd))
            HHWriteLine(w, "Tc method = ", EnumToString(GetType(EnumTcMethod), HYD_TcMethod(Hyd), False))
            HHWriteLine(w, "Tc = ", HYD_TC(Hyd))
            HHWriteLine(w, "Storm distribution = ", EnumToString(GetType(EnumDIST), HYD_DIST(Hyd), False))
            HHWriteLine(w, "Storm duration = ", HYD_STDUR(Hyd))
            HHWriteLine(w, "Receding Limb/Storm Duration/Shape factor = ", HYD_SHF(Hyd))
            HHWriteLine(w, "Return period = ", HYD_FI(Hyd))
            HHWriteLine(w, "Target Q = ", HYD_QTarget(Hyd).Value)
            HHWriteLine(w, "Basin slope (%) = ", HYD_BS(Hyd))
            HHWriteLine(w, "Hydraulic length = ", HYD_HYL(Hyd).Value)

            HHWriteLine(w, "Composite CN/C data")
            For j As Int16 = 1 To 6
                ' Composite rows have no label, only area and CN or C, six rows per hydrograph.
                HHWriteLine(w, HYD_CompA(Hyd, j).Value, HYD_CompCN(Hyd, j))
            Next

            HHWriteLine(w, "TR55 Tc data")

            HHWriteLine(w, "Sheet flow")
            For j As Int16 = 1 To 3
                ' The section number is written before the values for sections 1 to 3 of each flow
                ' type.
                HHWriteLine(w, "Section = ", j)
                HHWriteLine(w, "N-value = ", HYD_SHEETNV(Hyd, j))
                HHWriteLine(w, "Length = ", HYD_SHEETFL(Hyd, j).Value)
                HHWriteLine(w, "Precip = ", HYD_SHEETPRECIP(Hyd, j).Value)
                HHWriteLine(w, "Slope (%) = ", HYD_SHEETSLOPE(Hyd, j))
            Next

            HHWriteLine(w, "Shallow concentrated")
            For j As Int16 = 1 To 3
                HHWriteLine(w, "Section = ", j)
                HHWriteLine(w, "Flow length = ", HYD_SHALLOWFL(Hyd, j).Value)
                HHWriteLine(w, "Slope (%) = ", HYD_SHALLOWSLOPE(Hyd, j))
                HHWriteLine(w, "Velocity = ", EnumToString(GetType(EnumSHALLOWVEL), HYD_SHALLOWVEL(Hyd, j), False))
            Next

            HHWriteLine(w, "Channel")
            For j As Int16 = 1 To 3
                HHWriteLine(w, "Section = ", j)
                HHWriteLine(w, "X-sectional area = ", HYD_CHANNELAREA(Hyd, j).Value)
                HHWriteLine(w, "Wetted perimeter = ", HYD_CHANNELWP(Hyd, j).Value)
                HHWriteLine(w, "Slope (%) = ", HYD_CHANNELSLOPE(Hyd, j))
                HHWriteLine(w, "N-value = ", HYD_CHANNELNV(Hyd, j))
                HHWriteLine(w, "Length = ", HYD_CHANNELFL(Hyd, j).Value)
            Next
        Next

        MainMenu.GetCurrentInstance.ProgressBar.Value = 80

        'Weir data
        HHWriteLine(w, "Weir Data -------------------------------")
        HHWriteLine(w, WeirName)
        HHWriteLine(w, "Type of weir = ", EnumToString(GetType(EnumWeirType), WeirType(Sc), False))
        ' Six weir slots, 0 to 5, are written, mirroring the channel and inlet blocks.
        For i As Int16 = 0 To 5
            HHWriteLine(w, "Crest = ", EnumToString(GetType(EnumWeirCrest), WEIR_WeirCrest(i), False))
            HHWriteLine(w, "Length = ", WEIR_WeirL(i).Value)
            HHWriteLine(w, "Total depth = ", WEIR_WeirD(i).Value)
            HHWriteLine(w, "Depth a = ", WEIR_Weira(i).Value)
            HHWriteLine(w, "Side slope (z:1) = ", WEIR_Weirz(i))
            HHWriteLine(w, "Compound length x = ", WEIR_Weirx(i).Value)
            HHWriteLine(w, "Coefficient = ", WEIR_WeirCoeff(i))
            HHWriteLine(w, "Calc method = ", EnumToString(GetType(EnumWeirMethod), WEIR_WeirMethod(i), False))
            HHWriteLine(w, "Qmax = ", WEIR_WeirQMax(i).Value)
            HHWriteLine(w, "Qincr = ", WEIR_WeirQINCR(i))
            HHWriteLine(w, "Known Q = ", WEIR_WeirKnownD(i).Value)
        Next

        MainMenu.GetCurrentInstance.ProgressBar.Value = 90

        'Rainfall data
        HHWriteLine(w, "Rainfall Data -------------------------------")
        HHWriteLine(w, IDFTITLE)
        ' The unit flag is written a second time here, inside the rainfall section, as well as in
        ' the header.
        HHWriteLine(w, UnitConvertersManager.IsSI)
        HHWriteLine(w, EnumToString(GetType(EnumIDFType), IDFType, False))

        ' Each row holds eight values in the order 1, 2, 3, 5, 10, 25, 50 and 100. The B row is
        ' written from Value directly, while the D, E and F rows go through
        ' GetIntensityValueByPoly first.
        HHWriteLine(w, B1.Value, B2.Value, B3.Value, B5.Value, B10.Value, B25.Value, B50.Value, B100.Value)
        HHWriteLine(w, GetIntensityValueByPoly(D1), GetIntensityValueByPoly(D2), GetIntensityValueByPoly(D3), GetIntensityValueByPoly(D5), GetIntensityValueByPoly(D10), GetIntensityValueByPoly(D25), GetIntensityValueByPoly(D50), GetIntensityValueByPoly(D100))
        HHWriteLine(w, GetIntensityValueByPoly(E1), GetIntensityValueByPoly(E2), GetIntensityValueByPoly(E3), GetIntensityValueByPoly(E5), GetIntensityValueByPoly(E10), GetIntensityValueByPoly(E25), GetIntensityValueByPoly(E50), GetIntensityValueByPoly(E100))
        HHWriteLine(w, GetIntensityValueByPoly(F1), GetIntensityValueByPoly(F2), GetIntensityValueByPoly(F3), GetIntensityValueByPoly(F5), GetIntensityValueByPoly(F10), GetIntensityValueByPoly(F25), GetIntensityValueByPoly(F50), GetIntensityValueByPoly(F100))

        ' Rows run from 1 to IDF, so index 0 is never written, and an IDF below 1 writes no rows.
        For i As Int16 = 1 To IDF
            HHWriteLine(w, MIN5(i).Value, MIN15(i).Value, MIN30(i).Value, MIN60(i).Value)
        Next

        HHWriteLine(w, "Hydraflow Express Precipitation Data")

        'Rainfall pts
        For i As Int16 = 1 To IDF
            ' The precipitation rows use the same 1 to IDF range as the intensity rows above.
            HHWriteLine(w, SCSP(i).Value, SCS6(i).Value)
        Next

        ' The bar is set to full only after every section has been written.
        MainMenu.GetCurrentInstance.ProgressBar.Value = MainMenu.GetCurrentInstance.ProgressBar.Maximum
        HHWriteLine(w, "End of file")
        Catch
            ' On any failure: close the writer if it opened, reset the progress bar and cursor,
            ' and turn monitoring back on only if it was active before. The bare Throw then
            ' rethrows the exception to the caller. INeedSaved is not touched on this path, so the
            ' project stays marked as unsaved.
            If w IsNot Nothing Then w.Close()
            MainMenu.GetCurrentInstance.ProgressBar.Value = MainMenu.GetCurrentInstance.ProgressBar.Minimum
            MainMenu.GetCurrentInstance.Cursor = Cursors.Default
            If wasWatching Then
                AddHandler MainMenu.GetCurrentInstance.FileSystemWatcher1.Changed, AddressOf MainMenu.OnEXPFileChanged
                MainMenu.GetCurrentInstance.FileSystemWatcher1.EnableRaisingEvents = True
                MainMenu.GetCurrentInstance.Timer1.Enabled = True
            End If
            Throw
        End Try
        ' Closing flushes the StreamWriter buffer, so the file is complete on disk only after this
        ' call.
        w.Close()

        MainMenu.GetCurrentInstance.ProgressBar.Value = MainMenu.GetCurrentInstance.ProgressBar.Minimum
        MainMenu.GetCurrentInstance.Cursor = Cursors.Default
        MainMenu.GetCurrentInstance.Text = String.Format(My.Resources.FileModule_Hydraflow_Express____0_, Title)

        ' Cleared only here, after a successful write, so a failed save leaves the dirty flag set.
        INeedSaved = False

        ' The watcher is pointed at the directory and name of FILN, so a save to a new path moves
        ' monitoring to that file.
        Dim info As New IO.FileInfo(FILN)
        MainMenu.GetCurrentInstance.FileSystemWatcher1.Path = info.DirectoryName
        MainMenu.GetCurrentInstance.FileSystemWatcher1.Filter = info.Name

        ' Monitoring is turned on after every successful save, even when it was off before
        ' SaveFile began.
        AddHandler MainMenu.GetCurrentInstance.FileSystemWatcher1.Changed, AddressOf MainMenu.OnEXPFileChanged
        MainMenu.GetCurrentInstance.FileSystemWatcher1.EnableRaisingEvents = True
        MainMenu.GetCurrentInstance.Timer1.Enabled = True

        ' The confirmation is shown only after the file is closed and monitoring is turned back
        ' on.
        Msg = String.Format(My.Resources.FileModule__0__saved, Title)
        MsgBox(Msg, MsgBoxStyle.Information, My.Resources.ExpressApp_Hydraflow_Express)

    End Sub

End Module
