' Resets the hydrograph and pond model after offering to save unsaved work, then re-dimensions
' every shared hydrograph, pond and outlet array. It also routes the edit, delete and code buttons
' to their menu handlers and sets tooltips on the edit and delete buttons for the current
' hydrograph or pond. It opens the plot dialogs and exports one hydrograph as a time and flow text
' file. Tab 0 and 1 act on hydrograph HN, and tab 2 acts on pond RNO.
#Region "IMPORTS"

Imports C1.Win.C1FlexGrid.Classic

#End Region

Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl

    'mainmen1 (menus/commandbuttons) handles events for the menu and command buttons

    Private Sub CLEARVAR()
        ' Unsaved changes are offered for saving before anything is wiped; answering No discards
        ' them.
        If INeedSaved Then
            Msg = My.Resources.mainmen1_Save_changes_to__0___
            Msg = String.Format(Msg, Title)
            Beep()
            If MsgBox(Msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.mainmen1_Save_changes) = MsgBoxResult.Yes Then
                SaveFile()
            End If
        End If

        ' Cleared after the prompt whatever the answer, so the reset model is not flagged as
        ' needing a save.
        INeedSaved = False

        ' The wait cursor stays on during the re-dimensioning and is restored at the end of the
        ' method.
        Cursor = Cursors.WaitCursor

        ModelModify = False

        SumPage = False
        ReCap = False
        MAINMOD1.Hydrographs = False

        'initialize some variables
        UnitHr = False
        ' The graph range covers every hydrograph from 1 to DX.
        FromHyd = 1               'start hydrograph for the graph
        ToHyd = DX                'end hydrograph for the graph 
        Minflow = 1               'flow rate to consider base flow

        ' The copy buffer is emptied only when the copied hydrograph was a combine, reservoir or
        ' reach; other copied types keep their values. Its method becomes HydroApp_Manual.
        If CutnPaste > 0 Then
            Select Case OGRCOPY
                Case Enums.EnumOGR.HydroApp_Combine, Enums.EnumOGR.HydroApp_Reservoir, Enums.EnumOGR.HydroApp_Reach
                    ARCOPY = 0
                    CNCOPY = 0
                    BSCOPY = 0
                    HYLCOPY = 0
                    DISTCOPY = Enums.EnumDIST.NONE
                    TCCOPY = 0
                    STDURCOPY = 0
                    RLFCOPY = 0
                    ACOPY = 0
                    BCOPY = 0
                    OGRCOPY = Enums.EnumOGR.HydroApp_Manual
            End Select
        End If

        'dimention all the variables
        ReDim H(PN, DX, IDF), i(PN), S2(PN), UNIT(PN), PCUST(PN)
        ' ReDim without Preserve drops all earlier contents, so each array returns empty or zero.
        ' DX sizes the per-hydrograph dimension and IDF the second dimension.
        ReDim COMBOSEL(DX, DX), SHEETNV(DX, 3), SHEETFL(DX, 3), SHEETPRECIP(DX, 3), SHEETSLOPE(DX, 3), SHALLOWFL(DX, 3)
        ReDim SHALLOWSLOPE(DX, 3), SHALLOWVEL(DX, 3), CHANNELAREA(DX, 3), CHANNELWP(DX, 3), CHANNELSLOPE(DX, 3)
        ReDim CHANNELNV(DX, 3), CHANNELFL(DX, 3), TPK(DX, IDF), OGR(DX), HYDID(DX), CenterOfMass(DX, IDF, 1), Vol(DX, IDF)

        ReDim QPK(DX, IDF), AR(DX), BS(DX), HYL(DX), INTENS(DX, IDF), CN(DX), DUR(DX), DIST(DX), TC(DX), STDUR(DX), TOTP(DX, IDF)

        ReDim a(DX), B(DX), C(DX), RCF(DX, IDF), LAG(DX), CV(DX), AveVelocity(DX, IDF), CL(DX), ALF(DX), RLF(DX), SHF(DX)
        ReDim MRQt(DX, IDF), MRSDF(DX, IDF), MRStor(DX, IDF), REACHTYPE(DX)
        ReDim REACHX(DX), REACHM(DX), DivertMethod(DX), DivertQ(DX), DivertRatio(DX)
        ReDim DivertVol(DX), DivertStruct(DX), StartElev(DX), XCORD(DX), YCORD(DX), TcMethod(DX), InterRN(DX), PondConnect(DX)
        ReDim InH(PN, DX, IDF), IEvT(PN, DX, IDF), InMEL(DX, IDF), InMSTOR(DX, IDF), InQPK(DX, IDF)

        ReDim CompA(DX, CNS), CompCN(DX, CNS)

        'set pond items' dimensions
        Dim PR, NC As Short
        ' NR sizes the per-pond arrays, NC the points per pond, and PR sets the first dimension of
        ' the CS and W arrays to 4.
        Dim NR As Short = MaxPonds
        NC = PondPts
        PR = 4

        'set reservoir number to start with
        RNO = 1

        'reinitialize the pondcopy flag
        PondCopy = 0

        ' An empty RV entry is later read as a pond that has no data; EDTPLOT_Click relies on
        ' this.
        ReDim RN(DX), RV(NR), StorageOption(NR), FlowOption(NR), ExtractExfilOutflow(NR)

        ' NC is borrowed as the loop counter here, so it must be set back to PondPts before the
        ' pond point arrays are sized.
        For NC = 1 To MaxPonds
            ExtractExfilOutflow(NC) = True
        Next

        NC = PondPts

        'dimension the variables on the pond data entry form
        ReDim STAG(NC, NR), DIS(NC, NR), ACST(NC, NR), RiserHG(NC, NR), ELE(NC, NR)
        ' CTA is sized by GRows rather than by the pond point count.
        ReDim CTA(GRows, NR), INST(NC, NR), MEL(DX, IDF), MSTOR(DX, IDF), MaxRiser(DX, IDF), KnownQ(NC, NR)
        ReDim StorageType(3, NR), StartRow(3, NR), EndRow(3, NR)
        ReDim UGInv(NR), UGRise(NR), UGShape(NR), UGSpan(NR), UGLength(NR), UGInv(NR), Nb(NR), UGSlope(NR)
        ReDim Header(NR), UGVoids(NR), UGRows(NR), UGEncasement(NR), UGEncElev(NR), UGEncWidth(NR), UGEncHt(NR), BtmBtmElev(NR)
        ReDim BtmLength(NR), BtmWidth(NR), BtmSS(NR), BtmDepth(NR), BtmVoids(NR), BtmRows(NR), CBtmElev(NR)
        ReDim CVoids(NR), CBtmElev(NR), CVolumeBy(NR), CRows(NR), MBtmElev(NR), MRows(NR), TAIL(NR), EXFILRATE(NR), ExfilContour(NR)

        ReDim CSR(PR, NR), CSS(PR, NR), CSN(PR, NR), CSI(PR, NR), CSC(PR, NR), NV(PR, NR), SINV(PR, NR)
        ReDim RL(PR, NR), CSM(PR, NR), WSL(PR, NR), WSC(PR, NR), WSEL(PR, NR), WSM(PR, NR), WTYPE(PR, NR)

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The button forwards to the menu handler, so the button and the menu share one code path.
    ''' </summary>
    Private Sub CODEBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CODEBUT.Click
        MNUEVENT_Click(MNUEVENT, New System.EventArgs())
    End Sub

    Private Sub DELETEBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DELETEBUT.Click
        MNUDEL_Click(MNUDEL, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The tooltip names the hydrograph or pond that will be deleted. RNO is forced from 0 to 1,
    ''' which also changes the shared value. Other tabs leave the tooltip unchanged.
    ''' </summary>
    Private Sub DELETEBUT_MouseMoveEvent(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DELETEBUT.MouseMove
        Select Case Tab1.SelectedIndex
            Case 0, 1
                ToolTip1.SetToolTip(DELETEBUT, My.Resources.mainmen1_Delete_Hydrograph_No__ & HHVB6.Format(HN, "0"))
            Case 2
                If RNO = 0 Then RNO = 1
                ToolTip1.SetToolTip(DELETEBUT, My.Resources.mainmen1_Delete_Pond_No__ & HHVB6.Format(RNO, "0"))
        End Select
    End Sub

    Private Sub EDITBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EDITBUT.Click
        MNUEDL_Click(MNUEDL, New System.EventArgs())
    End Sub

    Private Sub EDITBUT_MouseMoveEvent(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles EDITBUT.MouseMove
        Select Case Tab1.SelectedIndex
            Case 0, 1
                ToolTip1.SetToolTip(EDITBUT, My.Resources.mainmen1_Edit_Hydrograph_No__ & HHVB6.Format(HN, "0"))
            Case 2
                If RNO = 0 Then RNO = 1
                ToolTip1.SetToolTip(EDITBUT, My.Resources.mainmen1_Edit_Pond_No__ & HHVB6.Format(RNO, "0"))
        End Select
    End Sub

    ''' <summary>
    ''' With the grid shown on tab 1, the selected grid rows set the plot range. For example,
    ''' FixedRows 1 and rows 3 to 5 selected give PlotFromHyd 3, PlotToHyd 5 and HN 5.
    ''' </summary>
    Public Sub EDTPLOT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EDTPLOT.Click, EDTPLOTCON.Click
        Dim Row1, Col1, Row2, Col2 As Integer
        Select Case Tab1.SelectedIndex
            Case 0, 1
                If HN = 0 Then HN = 1
                If GridOn And Tab1.SelectedIndex = 1 Then
                    Grid.GetSelection(Row1, Col1, Row2, Col2)
                    PlotFromHyd = CShort(Row1 - Grid.FixedRows + 1)
                    If PlotFromHyd <= 1 Then PlotFromHyd = 1
                    PlotToHyd = CShort(Row2 - Grid.FixedRows + 1)
                    HN = PlotToHyd
                ElseIf Not GridOn Then
                    ' With the grid hidden, both limits become 0. With the grid shown on tab 0,
                    ' the earlier limits are kept.
                    PlotToHyd = 0
                    PlotFromHyd = 0
                End If
                My.Forms.MULTIHYDPLOT.ShowDialog()
            Case 2
                If RNO = 0 Then RNO = 1
                ' An empty name means the pond was never set up, so nothing is plotted.
                If RV(RNO) = "" Then
                    Msg = My.Resources.HydroApp_Nothing_to_plot_ & vbCrLf & My.Resources.mainmen1_You_must_first_set_up_pond_data_
                    MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    Exit Sub
                End If
                My.Forms.PondForm.ShowDialog()
        End Select
    End Sub

    Private Sub ExportHyd()
        ProgressBar.Minimum = 0
        Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ' An out-of-range frequency index falls back to 2.
        If FIndex > IDF Then FIndex = 2

        Dim J, Count As Short
        ' Counts ordinates until the flow drops below 0.001 after the peak time. For example, with
        ' DUR 5 and TPK 30, a near-zero flow at J 7 (35 min) stops the loop with Count 6.
        For J = 1 To PN - 1
            If H(J, HN, FIndex) < 0.001 And J * DUR(HN) > TPK(HN, FIndex) Then Exit For
            Count = Count + 1
        Next

        ProgressBar.Maximum = Count
        ProgressBar.Value = ProgressBar.Minimum

        ' Opens the file as ASCII text and overwrites any earlier contents.
        Dim lStream = My.Computer.FileSystem.OpenTextFileWriter(EXPFILN, False, System.Text.Encoding.ASCII)
        HHWriteLine(lStream, "Time (min)", "Q (cfs)")
        ' Writes Count+1 rows from time zero. The final J equals Count, which matches
        ' ProgressBar.Maximum.
        For J = 0 To Count
            ProgressBar.Value = J
            HHWriteLine(lStream, J * DUR(HN), H(J, HN, FIndex))
        Next
        lStream.Close()

        Cursor = Cursors.Default
        ' The progress bar is reset so the next export starts from zero.
        ProgressBar.Value = ProgressBar.Minimum
        Application.DoEvents()

        Msg = My.Resources.HydroApp_Export_Complete_
        Beep()
        MsgBox(Msg, MsgBoxStyle.OkOnly, My.Resources.HydroApp_Export_Hydrograph)
    End Sub

End Class
