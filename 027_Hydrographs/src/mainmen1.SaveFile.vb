' Writes the shared hydrograph, pond, IDF and storm model to a text file line by line, and also
' handles redrawing the plan view and switching tabs. SaveFile stops the FileSystemWatcher and
' Timer1 before writing. It then writes the sections in a fixed order: header, precipitation,
' hydrographs, reservoirs, IDF curves and custom storm. After that it points the watcher at the
' saved file and turns it back on. SCROLLY_Change moves the vertical window and calls SCROLLPLOT,
' which places the icons again and redraws the model lines. Tab1_SelectedIndexChanged uses
' SettingUpScreen to guard the grid fills against re-entry.
Imports System.Drawing.Printing, System.IO, System.Text
Imports C1.Win.C1FlexGrid
Imports System.Math
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Any runtime error jumps to Oops, which closes the stream, sets SaveFailed and shows a
    ''' message box, so callers learn of failure only through SaveFailed.
    ''' </summary>
    Private Sub SaveFile()
        Dim I As Short
        Dim K As Short
        Dim Z As Short
        Dim T As Short
        Dim S As Short
        Dim E As Short
        'Handles Saving of GPW file
        On Error GoTo Oops
        ' This is cleared at the start so that SaveFailed afterwards describes only this attempt.
        SaveFailed = False
        Cursor = Cursors.WaitCursor
        ProgressBar.Minimum = 0
        ' The maximum matches the hydrograph loop below, which sets Value to each S from 0 to DX.
        ProgressBar.Maximum = DX
        ' The watcher is turned off before writing so that the save's own write does not reach
        ' OnGPWFileChanged as a change to the file, and any pending GPWFileChanged flag is
        ' cleared.
        If FileSystemWatcher1.EnableRaisingEvents = True Then
            FileSystemWatcher1.EnableRaisingEvents = False
            RemoveHandler FileSystemWatcher1.Changed, AddressOf OnGPWFileChanged
            Timer1.Enabled = False
            GPWFileChanged = False
        End If
        ' Passing False overwrites the whole file, and ASCII encoding turns characters outside
        ' ASCII into question marks.
        Dim lStream = My.Computer.FileSystem.OpenTextFileWriter(FILN, False, Encoding.ASCII)
        HHWriteLine(lStream, "Hydraflow Hydrographs for AutoCAD Civil 3D 2010")
        HHWriteLine(lStream, "SI Units? ", UnitConvertersManager.IsSI)
        HHWriteLine(lStream, "Precip Data", PRECIPFILN, PRECIPTITLE)
        ' Each return-period slot from 1 to IDF gets one line, whether or not it is active, and
        ' ACTIVEP(S) is the last field.
        For S = 1 To IDF
            'watershedtype,type1,type2(not used),imp
            HHWriteLine(lStream, SCSP(S).Value, SCS6(S).Value, HUFFP(1, S).Value, HUFFP(2, S).Value, HUFFP(3, S).Value, HUFFP(4, S).Value, HUFFIndy(S).Value, CUSTOMP(S).Value, ACTIVEP(S))
        Next
        ' Field order is the whole file format, so any reader must take lines in exactly this
        ' order, and adding a line here shifts every later field.
        HHWriteLine(lStream, ModelModify)
        HHWriteLine(lStream, "Hydrograph data")
        ' Hydrograph 0 is written too, so there are DX+1 records, each starting with a numbered
        ' header line.
        For S = 0 To DX
            ProgressBar.Value = S
            HHWriteLine(lStream, "Hydrograph No.", S, "=========================")
            'type
            HHWriteLine(lStream, EnumFuncs.EnumToString(GetType(Enums.EnumOGR), OGR(S), False))
            ' A hydrograph of type None writes only its header and type line, so the length of a
            ' record depends on its type.
            If OGR(S) <> Enums.EnumOGR.None Then
                HHWriteLine(lStream, HYDID(S), EnumFuncs.EnumToString(GetType(Enums.EnumTcMethod), TcMethod(S), False))
                ' Three Tc flow segments are written, each taking seven lines: sheet, shallow and
                ' channel parameters.
                For I = 1 To 3
                    HHWriteLine(lStream, SHEETNV(S, I), SHEETFL(S, I).Value)
                    HHWriteLine(lStream, SHEETPRECIP(S, I).Value, SHEETSLOPE(S, I))
                    HHWriteLine(lStream, SHALLOWFL(S, I).Value, SHALLOWSLOPE(S, I))
                    HHWriteLine(lStream, SHALLOWVEL(S, I))
                    HHWriteLine(lStream, CHANNELAREA(S, I).Value, CHANNELWP(S, I).Value)
                    HHWriteLine(lStream, CHANNELSLOPE(S, I), CHANNELNV(S, I))
                    HHWriteLine(lStream, CHANNELFL(S, I).Value)
                Next
                HHWriteLine(lStream, AR(S), BS(S), HYL(S).Value, CN(S))
                ' CNS composite area and curve-number pairs follow, each value on its own line.
                For I = 1 To CNS
                    HHWriteLine(lStream, CompA(S, I).Value)
                    HHWriteLine(lStream, CompCN(S, I))
                Next
                HHWriteLine(lStream, DUR(S), EnumFuncs.EnumToString(GetType(Enums.EnumDIST), DIST(S), False), TC(S), STDUR(S))
                HHWriteLine(lStream, a(S), B(S), C(S))
                HHWriteLine(lStream, LAG(S), CV(S))
                'reach type (1=<207p, 2=>208p, 3=208v, 4=other)
                HHWriteLine(lStream, CL(S).Value, EnumFuncs.EnumToString(GetType(Enums.EnumREACHTYPE), REACHTYPE(S), False), REACHX(S), REACHM(S))
                HHWriteLine(lStream, ALF(S), RLF(S), SHF(S))
                For I = 1 To IDF
                    HHWriteLine(lStream, MRQt(S, I))
                    HHWriteLine(lStream, MRSDF(S, I))
                    HHWriteLine(lStream, MRStor(S, I))
                Next
                HHWriteLine(lStream, RN(S), DivertMethod(S))
                HHWriteLine(lStream, DivertQ(S).Value)
                HHWriteLine(lStream, DivertRatio(S))
                HHWriteLine(lStream, DivertVol(S).Value)
                HHWriteLine(lStream, DivertStruct(S))
                HHWriteLine(lStream, StartElev(S))
                HHWriteLine(lStream, XCORD(S), YCORD(S))
                ' Only Combine hydrographs write the selection list, with DX+1 lines for K from 0
                ' to DX.
                If OGR(S) = Enums.EnumOGR.HydroApp_Combine Then
                    For K = 0 To DX
                        HHWriteLine(lStream, COMBOSEL(S, K))
                    Next
                End If
                ' Only active return periods are written. Each one writes 12 summary lines and
                ' then PN+1 ordinates. For example, with three active periods and PN=100 this
                ' gives 3×113 lines.
                For K = 1 To IDF
                    If ACTIVEP(K) Then
                        HHWriteLine(lStream, RetPd(K), " - Year return period")
                        HHWriteLine(lStream, TOTP(S, K))
                        HHWriteLine(lStream, INTENS(S, K))
                        HHWriteLine(lStream, QPK(S, K).Value)
                        'm07
                        HHWriteLine(lStream, TPK(S, K))
                        HHWriteLine(lStream, Vol(S, K).Value)
                        HHWriteLine(lStream, CenterOfMass(S, K, 0))
                        'm08
                        HHWriteLine(lStream, CenterOfMass(S, K, 1))
                        HHWriteLine(lStream, MEL(S, K).Value)
                        HHWriteLine(lStream, MaxRiser(S, K))
                        HHWriteLine(lStream, MSTOR(S, K).Value)
                        HHWriteLine(lStream, RCF(S, K))
                        For Z = 0 To PN
                            HHWriteLine(lStream, H(Z, S, K))
                        Next
                    End If
                Next
                ' The PondConnect flag is always written, and it decides whether the
                ' interconnected-pond block follows.
                HHWriteLine(lStream, PondConnect(S))
                If PondConnect(S) Then
                    HHWriteLine(lStream, InterRN(S))
                    For K = 1 To IDF
                        If ACTIVEP(K) Then
                            HHWriteLine(lStream, InMEL(S, K).Value)
                            HHWriteLine(lStream, InMSTOR(S, K).Value)
                            HHWriteLine(lStream, InQPK(S, K))
                            For Z = 0 To PN
                                ' Each ordinate line holds the inflow value and the matching IEvT
                                ' value for step Z.
                                HHWriteLine(lStream, InH(Z, S, K), IEvT(Z, S, K))
                            Next
                        End If
                    Next
                End If
            End If
        Next
        HHWriteLine(lStream, "Reservoir data ------------------------")
        HHWriteLine(lStream, "Stage Storage -------------------------")
        'stage storage
        For E = 0 To MaxPonds
            HHWriteLine(lStream, RV(E))
            If RV(E) <> vbNullString Then
                'tailwater sta
                HHWriteLine(lStream, TAIL(E).Value)
                'exfiltration rate
                HHWriteLine(lStream, EXFILRATE(E).Value, ExfilContour(E))
                HHWriteLine(lStream, ExtractExfilOutflow(E))
                ' Four storage sections are written, each as type, start row and end row on
                ' separate lines.
                For Z = 0 To 3
                    'Storage type, start row, end row
                    HHWriteLine(lStream, StorageType(Z, E))
                    HHWriteLine(lStream, StartRow(Z, E))
                    HHWriteLine(lStream, EndRow(Z, E))
                Next
                'UG Invert
                HHWriteLine(lStream, UGInv(E).Value)
                'Chamber rise
                HHWriteLine(lStream, UGRise(E).Value)
                'Chamber type
                HHWriteLine(lStream, EnumFuncs.EnumToString(GetType(Enums.EnumUGShape), UGShape(E), False))
                'Chamber width
                HHWriteLine(lStream, UGSpan(E).Value)
                'Chamber length
                HHWriteLine(lStream, UGLength(E).Value)
                'Number of UG barrels
                HHWriteLine(lStream, Nb(E))
                'UG Slope
                HHWriteLine(lStream, UGSlope(E))
                'Stone header
                HHWriteLine(lStream, Header(E))
                'UG Voids Ratio
                HHWriteLine(lStream, UGVoids(E))
                'UG no. of barrels
                HHWriteLine(lStream, UGRows(E))
                'UG Encasement
                HHWriteLine(lStream, UGEncasement(E))
                'UG Encasement bottom elev
                HHWriteLine(lStream, UGEncElev(E).Value)
                'UG Encasement width
                HHWriteLine(lStream, UGEncWidth(E).Value)
                'UG Encasement height
                HHWriteLine(lStream, UGEncHt(E).Value)
                'Bottom bottom elev
                HHWriteLine(lStream, BtmBtmElev(E).Value)
                'Bottom length
                HHWriteLine(lStream, BtmLength(E).Value)
                'Bottom width
                HHWriteLine(lStream, BtmWidth(E).Value)
                'Bottom side slope
                HHWriteLine(lStream, BtmSS(E))
                'Bottom depth
                HHWriteLine(lStream, BtmDepth(E).Value)
                'Bottom Voids Ratio
                HHWriteLine(lStream, BtmVoids(E))
                'Bottom no. of barrels
                HHWriteLine(lStream, BtmRows(E))
                'Custom bottom elevation
                HHWriteLine(lStream, CBtmElev(E).Value)
                'Custom Voids Ratio
                HHWriteLine(lStream, CVoids(E))
                'Custom Volume By
                HHWriteLine(lStream, EnumFuncs.EnumToString(GetType(Enums.EnumCVolumeBy), CVolumeBy(E), False))
                'Custom No. of rows
                HHWriteLine(lStream, CRows(E))
                'Modules bottom elevation
                HHWriteLine(lStream, MBtmElev(E).Value)
                'Modules No. of rows
                HHWriteLine(lStream, MRows(E))
                ' GRows+1 custom-area values follow, one per line.
                For T = 0 To GRows
                    'Custom Areas
                    HHWriteLine(lStream, CTA(T, E))
                Next
                ' PondPts+1 rows follow, each taking two lines: stage, elevation, discharge and
                ' riser on one line, then the other two columns.
                For Z = 0 To PondPts
                    HHWriteLine(lStream, STAG(Z, E).Value, ELE(Z, E).Value, DIS(Z, E).Value, RiserHG(Z, E))
                    HHWriteLine(lStream, INST(Z, E), ACST(Z, E).Value)
                Next
                'stage discharge
                HHWriteLine(lStream, "Stage Discharge -------------------------")
                'discharge
                For K = 1 To 4
                    ' Four outlet slots, K from 1 to 4, are written for each pond. Each slot takes
                    ' nine setting lines, then PondPts+1 regime and flow lines.
                    HHWriteLine(lStream, CSR(K, E).Value, CSS(K, E).Value)
                    HHWriteLine(lStream, CSN(K, E), CSI(K, E).Value, CSC(K, E))
                    HHWriteLine(lStream, NV(K, E), SINV(K, E))
                    HHWriteLine(lStream, RL(K, E).Value, CSM(K, E))
                    'culv active
                    HHWriteLine(lStream, ActiveCulv(K, E))
                    'm05
                    HHWriteLine(lStream, WSL(K, E).Value, WSC(K, E))
                    HHWriteLine(lStream, WSEL(K, E).Value, WSM(K, E))
                    'Weir type
                    HHWriteLine(lStream, EnumFuncs.EnumToString(GetType(Enums.EnumWTYPE), WTYPE(K, E), False))
                    'Weir active
                    HHWriteLine(lStream, ActiveWeir(K, E)) 'm05
                    For Z = 0 To PondPts
                        HHWriteLine(lStream, EnumFuncs.EnumToString(GetType(Enums.EnumREGIME), REGIME(Z, K, E), False), QCULV(Z, K, E).Value, QWEIR(Z, K, E).Value, EnumFuncs.EnumToString(GetType(Enums.EnumWeirRegime), WeirRegime(Z, K, E), False))
                    Next
                Next
                'exfil and known q
                For Z = 0 To PondPts
                    'm12 exfil and known q
                    HHWriteLine(lStream, QEXFIL(Z, E).Value, KnownQ(Z, E).Value)
                Next
            End If
        Next
        ' The SI flag is written again at the head of the IDF section, in addition to the header
        ' line near the top.
        HHWriteLine(lStream, "IDF Curves", IDFFILN, IDFTITLE)
        HHWriteLine(lStream, UnitConvertersManager.IsSI)
        HHWriteLine(lStream, EnumFuncs.EnumToString(GetType(Enums.EnumIDFType), IDFType, False))
        ' Each coefficient row holds eight values in the order 1, 2, 3, 5, 10, 25, 50, 100-year.
        ' This matches the indices 1 to 8 that PdRtn returns.
        HHWriteLine(lStream, B1.Value, B2.Value, B3.Value, B5.Value, B10.Value, B25.Value, B50.Value, B100.Value)
        ' The D, E and F coefficients pass through GetIntensityValueByPoly before writing, unlike
        ' the B row, which writes Value directly.
        HHWriteLine(lStream, SpecificSubsForPoly.GetIntensityValueByPoly(D1), SpecificSubsForPoly.GetIntensityValueByPoly(D2), SpecificSubsForPoly.GetIntensityValueByPoly(D3), SpecificSubsForPoly.GetIntensityValueByPoly(D5), SpecificSubsForPoly.GetIntensityValueByPoly(D10), SpecificSubsForPoly.GetIntensityValueByPoly(D25), SpecificSubsForPoly.GetIntensityValueByPoly(D50), SpecificSubsForPoly.GetIntensityValueByPoly(D100))
        HHWriteLine(lStream, SpecificSubsForPoly.GetIntensityValueByPoly(E1), SpecificSubsForPoly.GetIntensityValueByPoly(E2), SpecificSubsForPoly.GetIntensityValueByPoly(E3), SpecificSubsForPoly.GetIntensityValueByPoly(E5), SpecificSubsForPoly.GetIntensityValueByPoly(E10), SpecificSubsForPoly.GetIntensityValueByPoly(E25), SpecificSubsForPoly.GetIntensityValueByPoly(E50), SpecificSubsForPoly.GetIntensityValueByPoly(E100))
        HHWriteLine(lStream, SpecificSubsForPoly.GetIntensityValueByPoly(F1), SpecificSubsForPoly.GetIntensityValueByPoly(F2), SpecificSubsForPoly.GetIntensityValueByPoly(F3), SpecificSubsForPoly.GetIntensityValueByPoly(F5), SpecificSubsForPoly.GetIntensityValueByPoly(F10), SpecificSubsForPoly.GetIntensityValueByPoly(F25), SpecificSubsForPoly.GetIntensityValueByPoly(F50), SpecificSubsForPoly.GetIntensityValueByPoly(F100))
        For S = 1 To IDF
            HHWriteLine(lStream, MIN5(S).Value, MIN15(S).Value, MIN30(S).Value, MIN60(S).Value)
        Next
        'Custom rainfall
        HHWriteLine(lStream, "Custom Storm", CDSFILN, CDSTITLE)
        ' PN+1 custom rainfall values follow, for S from 0 to PN.
        For S = 0 To PN
            HHWriteLine(lStream, PCUST(S))
        Next

        ' Close flushes the buffered text to disk, and this happens before the watcher is turned
        ' back on.
        lStream.Close()
        ProgressBar.Value = ProgressBar.Minimum
        Cursor = Cursors.Default
        ' INeedSaved is cleared only on this success path, because the error path leaves it as it
        ' was.
        INeedSaved = False

        ' The watcher's path and filter come from FILN, so only changes to the file just saved
        ' raise Changed.
        Dim rojo As System.IO.FileInfo = New System.IO.FileInfo(FILN)
        FileSystemWatcher1.Path = rojo.DirectoryName
        FileSystemWatcher1.Filter = rojo.Name
        AddHandler FileSystemWatcher1.Changed, AddressOf OnGPWFileChanged
        FileSystemWatcher1.EnableRaisingEvents = True
        ' The timer starts again together with the watcher, mirroring the pair that was stopped
        ' before writing.
        Timer1.Enabled = True
        Exit Sub

Oops:
        ' lStream is Nothing when the error came from opening the file, so it is closed only if it
        ' exists.
        If Not (lStream Is Nothing) Then lStream.Close()

        ' After a failure the watcher is stopped and not turned back on, so the partly written
        ' file is not watched.
        SaveFailed = True
        ProgressBar.Value = ProgressBar.Minimum
        If FileSystemWatcher1.EnableRaisingEvents = True Then
            FileSystemWatcher1.EnableRaisingEvents = False
            RemoveHandler FileSystemWatcher1.Changed, AddressOf OnGPWFileChanged
            Timer1.Enabled = False
            GPWFileChanged = False
        End If
        Cursor = Cursors.Default
        Msg = My.Resources.mainmen1_An_error_occurred_while_saving_this_file__Please_check_all_data_and_try_again_
        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.mainmen1_File_Saving_Error)
        ' After this loop FIndex holds the first active return period. If none is active, it ends
        ' at IDF+1.
        For FIndex = 1 To IDF
            If ACTIVEP(FIndex) Then Exit For
        Next
        Exit Sub
    End Sub

    ''' <summary>
    ''' Hydrographs are visited from DX down to 1, so slot 0 never gets an icon here.
    ''' </summary>
    Private Sub SCROLLPLOT()
        Picture1.CreateHydroGraphics()
        Dim Z As Short
        For Z = DX To 1 Step -1
            ' OGR(Z) is used as a Boolean, so any nonzero type value counts as present.
            If OGR(Z) Then
                Image1(Z).Width = 32
                ' The icon is 32 pixels wide, and its width is converted to user units and halved,
                ' so the icon's horizontal centre sits on XCORD(Z).
                Image1(Z).Left = XFromUserModeToPixels(XCORD(Z) - 0.5 * WidthFromPixelsToUserMode(Image1(Z).Width))
                ' Vertically, 35 percent of the icon's height in user units is subtracted from
                ' YCORD(Z), so the point sits off the icon's centre.
                Image1(Z).Top = YFromUserModeToPixels(YCORD(Z) - 0.35 * HeightFromPixelsToUserMode(Image1(Z).Height))
                DrawModelLines(Z)
            End If
        Next
        ' Labels are drawn only when hydrograph numbers or descriptions are turned on in the menu.
        If MNUHYDNUMBERS.Checked = True Or MNUHYDDESCR.Checked = True Then LabelPlot()
    End Sub

    Private Sub SCROLLY_Change(ByVal newValue As Integer)
        Dim dWindow As Single
        ' While CHANGE is 1 the scroll value is ignored and nothing is redrawn.
        If CHANGE = 1 Then Return
        ' The window height is kept and centred on the new value. For example, with Y1=0, Y2=100
        ' and newValue=300, Y1 becomes 250 and Y2 becomes 350.
        dWindow = Y2 - Y1
        Y1 = newValue - dWindow * 0.5
        Y2 = Y1 + dWindow
        ' The picture is rescaled before it is cleared, so SCROLLPLOT converts coordinates with
        ' the new window.
        Picture1.Scale(X1, Y1, X2, Y2)
        Picture1.Cls()
        SCROLLPLOT()
    End Sub

    Private Sub Tab1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Tab1.SelectedIndexChanged
        Static RTAB As Short = Tab1.SelectedIndex
        ' SettingUpScreen is set while a grid fills, so tab events raised during the fill return
        ' here without refilling.
        If SettingUpScreen Then Exit Sub
        ' Pending window messages are handled before the slow redraw or grid fill begins.
        Application.DoEvents()
        Select Case Tab1.SelectedIndex
            Case 0 '"Hydrograph Plot"
                ' GridOn records whether a grid tab or the plot tab is showing.
                GridOn = False
                GRAPH()
            Case 1 '"Hydrograph Table"
                GridOn = True
                ' The flag stays set for the whole fill, so tab events raised during
                ' FillGridData_TGrid return at the guard above.
                SettingUpScreen = True
                FillGridData_TGrid()
                SettingUpScreen = False
            Case 2
                GridOn = True
                SettingUpScreen = True
                FillGridData_PGrid()
                SettingUpScreen = False
        End Select
        RTAB = Tab1.SelectedIndex
    End Sub
    ''' <summary>
    ''' Maps the return-period string in RTN to a column index from 1 to 8, skipping 4-year. For
    ''' example, "5" gives 4 and "100" gives 8, and any other text, including empty, gives 2. The
    ''' function has no declared return type, so it returns an Object holding an Integer.
    ''' </summary>
    Public Function PdRtn()
        Select Case RTN
            Case "1"
                PdRtn = 1
            Case "2"
                PdRtn = 2
            Case "3"
                PdRtn = 3
            Case "5"
                PdRtn = 4
            Case "10"
                PdRtn = 5
            Case "25"
                PdRtn = 6
            Case "50"
                PdRtn = 7
            Case "100"
                PdRtn = 8
            Case Else
                PdRtn = 2
        End Select
    End Function
End Class
