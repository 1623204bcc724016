' Handles three buttons on the main menu: clearing the current task's inputs and results after a
' yes/no prompt, redrawing the diagram, and redrawing through EGLBUT only when results are
' current. Each handler branches on the shared Task string, "1" through "5", and reads or writes
' per-Sc array entries. A confirmed clear resets inputs and point counts, runs the ProfBut
' handler, rebuilds the report and grid, then disables the zoom and redraw buttons. It finishes by
' clearing RunButClicked and setting INeedSaved.
Option Strict Off
Option Explicit On

Partial Public Class MainMenu
	Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Nothing changes unless the user answers Yes. Answering No leaves every value untouched,
    ''' including the save flag.
    ''' </summary>
    Private Sub ClearBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ClearBut.Click

        Msg = My.Resources.ExpressApp_whether_Clear_data
        Beep()
        If MsgBox(Msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.ExpressApp_Clear_Data) = MsgBoxResult.Yes Then

            ' A Task value outside "1" to "5" matches no case. After a Yes, the two flags at the
            ' end are still set.
            Select Case Task
                Case "1"
                    INVD(Sc).EngValue = 0.0F
                    RLC(Sc).EngValue = 0.0F
                    SLINV(Sc) = 0.0F
                    INVU(Sc).EngValue = 0.0F
                    PRISE(Sc).EngValue = 0.0F
                    LType(Sc) = ExpressEnums.EnumLType.NONE
                    PSPAN(Sc).EngValue = 0.0F
                    ' NB is reset to 1, not 0 like the neighbouring numeric inputs.
                    NB(Sc) = 1
                    NVC(Sc) = 0.0F
                    CulvertType(Sc) = ExpressEnums.EnumCulvertType.NONE
                    CulvertEntrance(Sc) = ExpressEnums.EnumCulvertEntrance.NONE
                    TOPELEV(Sc).EngValue = 0.0F
                    TOPWIDTH(Sc).EngValue = 0.0F
                    CRESTWIDTH(Sc).EngValue = 0.0F
                    QMIN(Sc).EngValue = 0.0F
                    QMax(Sc).EngValue = 0.0F
                    QINCR(Sc).EngValue = 0.0F
                    StartHG(Sc) = ""
                    ' NPoints is a single shared value, not indexed by Sc.
                    NPoints = 0
                    CurrentCalc(Sc) = False
                    ' Runs the same handler a ProfBut click would. This happens after the counts
                    ' and current-calc flag are cleared, so it sees the cleared state.
                    ProfBut_ClickEvent(ProfBut, New System.EventArgs())
                    ' The grid is cut to 3 rows and cleared before the report and grid-setup
                    ' routines rebuild it.
                    GridCR.Rows = 3
                    GridCR.Clear()
                    Call CulvReport()
                    Call CulvGridSet()
                    ZOOMOUTBUT.Enabled = False
                    ZOOMBUT.Enabled = False
                    REDRAW.Enabled = False
                    EGLBUT.Enabled = False
                    OutlineBut.Enabled = False
                ' Unlike the culvert case, this case and cases 3 to 5 call SaveVariables after the
                ' reset, so the cleared values are stored for this task.
                Case "2"
                    BWidth(Sc).Value = 0.0F
                    SideSlopeL(Sc) = 0.0F
                    SideSlopeR(Sc) = 0.0F
                    DepthDia(Sc).Value = 0.0F
                    ChInvEl(Sc).Value = 0.0F
                    ChSLINV(Sc) = 0.0F
                    ChNVC(Sc) = 0.0F
                    ChQMIN(Sc).EngValue = 0.0F
                    ChQMax(Sc).EngValue = 0.0F
                    ChQINCR(Sc) = 0.0F
                    ChNPoints = 0
                    ChCurrentCalc(Sc) = False
                    Call SaveVariables(Task, CHANNEL_RADIO)
                    ProfBut_ClickEvent(ProfBut, New System.EventArgs())
                    GridCR.Rows = 3
                    GridCR.Clear()
                    Call ChannelReport()
                    Call ChannelGridSet()
                    ZOOMOUTBUT.Enabled = False
                    ZOOMBUT.Enabled = False
                    REDRAW.Enabled = False
                    EGLBUT.Enabled = False
                    OutlineBut.Enabled = False
                Case "3"
                    InlNPoints = 0
                    InCurrentCalc(Sc) = False
                    INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag
                    INL(Sc).EngValue = 0.0F
                    INTH(Sc).EngValue = 0.0F
                    GAREA(Sc).EngValue = 0.0F
                    GTW(Sc).EngValue = 0.0F
                    GTL(Sc).EngValue = 0.0F
                    INSW(Sc) = 0.0F
                    INSX(Sc) = 0.0F
                    DEPINL(Sc).EngValue = 0.0F
                    INGW(Sc).EngValue = 0.0F
                    INGS(Sc) = 0.0F
                    GUTTERNV(Sc) = 0.0F
                    InlQMIN(Sc).EngValue = 0.0F
                    InlQMax(Sc).EngValue = 0.0F
                    Call SaveVariables(Task, INLET_RADIO)
                    ' ReDim without Preserve discards the old results and leaves each array with
                    ' only element 0.
                    ReDim InlQ(0)
                    ReDim InlQC(0)
                    ReDim InlQBY(0)
                    ReDim InlISpread(0)
                    ReDim InlIDepth(0)
                    ReDim InlWeirControl(0)
                    ReDim InlGSpread(0)
                    ReDim InlGDepth(0)
                    ProfBut_ClickEvent(ProfBut, New System.EventArgs())
                    GridCR.Rows = 3
                    GridCR.Clear()
                    Call InletReport()
                    Call InletGridSet()
                    ZOOMOUTBUT.Enabled = False
                    ZOOMBUT.Enabled = False
                    REDRAW.Enabled = False
                ' The inlet and hydrograph cases leave EGLBUT and OutlineBut as they were. Only
                ' cases 1, 2 and 5 disable them.
                Case "4"
                    HydNPoints = 0
                    HydCurrentCalc(Sc) = False
                    AR(Sc).EngValue = 0.0F
                    CN(Sc) = 0.0F
                    ' This reallocates the whole two-dimensional array with upper bounds Sc and 6.
                    ' Every row is emptied, not just row Sc.
                    ReDim CompCN(Sc, 6)
                    ReDim CompA(Sc, 6)
                    TC(Sc) = 0
                    STDUR(Sc) = 0.0F
                    QTarget(Sc).EngValue = 0.0F
                    Call SaveVariables(Task, HYD_RADIO)
                    ' HydNPoints was set to 0 above, so each array becomes a single element, index
                    ' 0.
                    ReDim Hyd(HydNPoints)
                    ReDim VOLIn(HydNPoints)
                    ReDim HOut(HydNPoints)
                    ReDim VOLOut(HydNPoints)
                    ReDim ReqStor(HydNPoints)
                    ProfBut_ClickEvent(ProfBut, New System.EventArgs())
                    ' This case leaves GridCR as it is, and it builds the grid before the report,
                    ' the reverse of the other cases.
                    Call HydGridSet()
                    Call HydReport()
                    ZOOMOUTBUT.Enabled = False
                    ZOOMBUT.Enabled = False
                    REDRAW.Enabled = False
                Case "5"
                    WeirL(Sc).EngValue = 0.0F
                    WeirD(Sc).EngValue = 0.0F
                    Weira(Sc).EngValue = 0.0F
                    Weirz(Sc) = 0.0F
                    Weirx(Sc).EngValue = 0.0F
                    WeirCoeff(Sc) = 0.0F
                    WeirQMax(Sc).EngValue = 0.0F
                    WeirQINCR(Sc) = 0
                    WeirNPoints = 0
                    Call SaveVariables(Task, WEIR_RADIO)
                    ' WeirNPoints is 0 here, so each result array shrinks to one element.
                    ReDim WeirQ(WeirNPoints)
                    ReDim WeirDepth(WeirNPoints)
                    ReDim WeirTopWid(WeirNPoints)
                    ReDim WeirArea(WeirNPoints)
                    ReDim WeirVel(WeirNPoints)
                    ReDim WeirEGL(WeirNPoints)
                    WeirCurrentCalc(Sc) = False
                    ProfBut_ClickEvent(ProfBut, New System.EventArgs())
                    GridCR.Rows = 3
                    GridCR.Clear()
                    Call WeirReport()
                    Call WeirGridSet()
                    ZOOMOUTBUT.Enabled = False
                    ZOOMBUT.Enabled = False
                    REDRAW.Enabled = False
                    EGLBUT.Enabled = False
                    OutlineBut.Enabled = False
            End Select

            ' Clearing RunButClicked marks that no run has happened since the clear. Setting
            ' INeedSaved marks the data as changed.
            RunButClicked = False
            INeedSaved = True

        End If

    End Sub

    ''' <summary>
    ''' Returns early while SettingUpScreen is set. Otherwise it resets both zoom flags and the
    ''' cursor, then calls the plot routine for the current Task. An unmatched Task draws nothing.
    ''' </summary>
    Private Sub DiagBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DiagBut.Click

        ' No redraw while SettingUpScreen is set.
        If SettingUpScreen = True Then Exit Sub
        ZoomOn = False ' if zoom had been on, toggle is off
        ImZoomed = False ' if had zoomed, toggle it
        Cursor = System.Windows.Forms.Cursors.Default

        Select Case Task
            Case "1"
                PlotCulv()
            Case "2"
                PlotChannel()
            Case "3"
                PlotInlet()
            Case "4"
                PlotHyd()
            Case "5"
                PlotWeir()
        End Select

    End Sub

    ''' <summary>
    ''' Only tasks 1, 2 and 5 respond, the same tasks whose clear case disables this button. Each
    ''' redraws only when that task's current-calc flag for Sc is True, so after a clear the click
    ''' does nothing until that flag is set again.
    ''' </summary>
    Private Sub EGLBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EGLBUT.Click

        Select Case Task

            Case "1"
                If CurrentCalc(Sc) Then PlotCulv()
            Case "2"
                If ChCurrentCalc(Sc) Then PlotChannel()
            Case "5"
                If WeirCurrentCalc(Sc) Then PlotWeir()
        End Select

    End Sub

End Class
