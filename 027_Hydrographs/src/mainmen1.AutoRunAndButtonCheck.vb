' Runs the hydrograph network calculation for every entry in one pass, then sets which menu items
' and buttons are enabled. AUTOBUT_ClickEvent walks entries 1 to DX in index order and uses each
' entry's OGR value to pick a calculation, either calling the matching routine or computing the
' result inline. The entries share state through class-level values such as HN, AutoRun and
' NoSolution, which the loop sets and resets around each step. BUTNCHECK reads OGR(HN), GridOn and
' the selected tab to set Enabled on each control, with later assignments overriding earlier ones.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic

Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Declared WithEvents so Handles clauses can bind to them; BUTNCHECK switches their Enabled
    ''' state depending on the current entry and view.
    ''' </summary>
    Public WithEvents Tab1 As System.Windows.Forms.TabControl
    Public WithEvents MNUIMPORT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUEXPORT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUADD As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUCOMBINE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUDIVERT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUREACH As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNURES As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUEDL As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents EDTPLOT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUCOPY As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUCUT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUPASTE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUINSERT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MNUDEL As System.Windows.Forms.ToolStripMenuItem

    Private Sub AUTOBUT_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles AUTOBUT.Click

        ' Z and AA hold the SCS shape ratios. Declared as Object, they are late bound, which
        ' Option Strict Off permits.
        Dim Z, AA As Object

        Dim Isteep, y, I, J As Short
        ' Lagbak and TCBAK hold LAG(HN) and TC(HN) so the SCS branch can put them back. SCSCAL
        ' holds the CN-derived term.
        Dim TCBAK, Lagbak, SCSCAL As Single
        ' The loop's bottom check reads AutoRun after each entry, so clearing it anywhere during
        ' an iteration stops the remaining entries.
        AutoRun = True
        Isteep = 0
        ' With Option Strict Off, OGR(I) converts to Boolean, so any nonzero OGR value counts.
        ' Isteep is the number of such entries.
        For I = 1 To DX
            If OGR(I) Then Isteep = Isteep + 1
        Next I
        ' When no entry has a nonzero OGR value, there is nothing to run, and the handler returns
        ' before touching the progress bar or cursor.
        If Isteep <= 0 Or Isteep > DX Then
            Exit Sub
        End If
        ProgressBar.Minimum = 0
        ' The extra step keeps Maximum above Minimum even when Isteep is 1.
        ProgressBar.Maximum = Isteep + 1
        Me.Refresh()
        If GridOn Then
            Call mainmen1_Activated(Me, New EventArgs)
        End If
        ' Each index is visited, but the Select has no branch for an OGR value outside its listed
        ' cases, so those entries do nothing.
        For I = 1 To DX

            'IF BOX NOT CHECKED DON'T PROCESS

            If OGR(I) Then ProgressBar.Value = ProgressBar.Value + 1

            'GET THE HYDROGRAPH NUMBER

            HN = I

            ' SET WAIT CURSOR

            Cursor = System.Windows.Forms.Cursors.WaitCursor

            'DISPLAY THE PROGRESS OF THE NETWORK CALCULATION

            FILENAME.Text = HHVB6.Format(I, "0") & " - " & EnumFuncs.EnumToString(GetType(Enums.EnumOGR), OGR(I), True)
            If PondConnect(I) Then
                FILENAME.Text = FILENAME.Text & My.Resources.mainmen1____Interconnected
            End If

            ' DoEvents lets the label, progress bar and cursor repaint while the loop keeps the UI
            ' thread busy.
            Application.DoEvents()

            Select Case OGR(HN)

                Case Enums.EnumOGR.HydroApp_Rational

                    Call RAT()

                Case Enums.EnumOGR.HydroApp_Mod__Rational

                    ' MODIFIED RATIONAL METHOD
                    ' INITIAL CONDITION
                    For y = 1 To IDF
                        ' Only active columns have their MRStor reset to zero. PreModRat and
                        ' ModRat are then called in that order.
                        If ACTIVEP(y) = True Then
                            MRStor(HN, y) = 0
                        End If
                    Next y

                    Call PreModRat()

                    Call ModRat()

                Case Enums.EnumOGR.HydroApp_Dekalb

                    Call DEKALB()

                Case Enums.EnumOGR.HydroApp_SBUH_Runoff

                    Call SBUHCALC()

                Case Enums.EnumOGR.HydroApp_SCS_Runoff

                    ' Saves LAG and TC because the lag and Kirpich branches overwrite them. They are
                    ' restored if the duration check fails.
                    Lagbak = LAG(HN)
                    TCBAK = TC(HN)
                    ' This is the CN term used by the lag formula. Example: CN 80 gives 1000/80 -
                    ' 10 = 2.5.
                    SCSCAL = 1000 / CN(HN) - 10

                    ' CALCULATE SHAPE OF UNIT GRAPH.......
                    If TcMethod(HN) = Enums.EnumTcMethod.HydroApp_LAG Then

                        ' In the lag branch, LAG comes from HYL, SCSCAL and BS, and TC is set to
                        ' 1.67 times LAG. Both are then multiplied by 60 before TPU is formed.
                        LAG(HN) = (HYL(HN).EngValue ^ 0.8 * (SCSCAL + 1) ^ 0.7) / (1900 * (BS(HN) ^ 0.5))

                        ' CALCULATE C AND D:  TC=1.67*TL
                        TC(HN) = 1.67 * LAG(HN)

                        'CONVERT L AND TC TO SECONDS

                        LAG(HN) = LAG(HN) * 60
                        ' Fix drops digits, so TC keeps one decimal. Example: 123.456 becomes
                        ' Fix(1234.56)/10 = 123.4.
                        TC(HN) = TC(HN) * 60

                        'TRUNCATE TC TO REDUCE STORAGE

                        TC(HN) = Fix(TC(HN) * 10) / 10

                        TPU = (TC(HN) + DUR(HN)) / 1.7

                    ElseIf TcMethod(HN) = Enums.EnumTcMethod.HydroApp_KIRPICH Then

                        ' In the Kirpich branch, TC comes from HYL and BS, and LAG is set to 0.6
                        ' times TC. Unlike the lag branch, neither value is multiplied by 60.
                        TC(HN) = 0.0078 * (HYL(HN).EngValue ^ 0.77) * (BS(HN) * 0.01) ^ -0.385
                        LAG(HN) = 0.6 * TC(HN)
                        TPU = (TC(HN) + DUR(HN)) / 1.7

                    Else

                        ' In any other TcMethod case, the stored TC(HN) is used as is.
                        TPU = (TC(HN) + DUR(HN)) / 1.7

                    End If

                    ' CALCULATE PARAMETERS Q AND R

                    TPU = CShort(TPU / DUR(HN)) * DUR(HN)
                    ' TPU is first rounded to a whole number of DUR steps by CShort, which rounds
                    ' halves to even. Example: TC 30 and DUR 5 give 35/1.7 = 20.59, which becomes
                    ' 4.12 steps, rounded to 4, so TPU is 20.
                    AA = SHF(HN) / 645.33
                    ' Z is the ratio used to stretch TPU into TBU. Example: SHF 484 gives AA =
                    ' 0.75 and Z = 1.667, so with TPU 20, TBU = 53.3. That is 10.67 steps, rounded
                    ' to 11, so TBU is 55.
                    Z = (2 - AA) / AA
                    TBU = (1 + Z) * TPU
                    TBU = CShort(TBU / DUR(HN)) * DUR(HN)
                    ' Example: SHF 484, AR 640 and TPU 20 give 484 * 1 / (20/60) = 1452.
                    QPU.EngValue = (SHF(HN) * (AR(HN) / 640)) / (TPU / 60)

                    ' CHECK DURATION FOR VALIDITY

                    If DUR(HN) > 0.5 * TPU Then

                        ' Example: DUR 5 passes against TPU 20, since 5 is not above 10. DUR 12
                        ' would fail, since 12 is above 10.
                        Msg = String.Format(My.Resources.mainmen1_WARNING__Time_interval_for_Hyd___0__is___50__of_the_Time_to_Peak__Results_may_be_inaccurate__Select_a_smaller_Time_Interval__Can_t_continue_, Str(HN))
                        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                        ' Clearing AutoRun ends the loop at the bottom check. The saved LAG and TC
                        ' are written back, so the failed attempt leaves no changed inputs behind.
                        AutoRun = False
                        LAG(HN) = Lagbak
                        TC(HN) = TCBAK
                    Else
                        Call SCSCALC()
                    End If

                Case Enums.EnumOGR.HydroApp_Manual

                    For FI = 1 To IDF

                        If ACTIVEP(FI) = True Then

                            ' Volume, peak and peak time are reset for each active column before
                            ' the sums, so a rerun does not add onto old totals.
                            Vol(HN, FI).EngValue = 0
                            QPK(HN, FI).EngValue = 0
                            TPK(HN, FI) = 0

                            ' The time steps run from 0 to PN-1. Each step adds its flow times
                            ' DUR*60 to the volume.
                            For y = 0 To PN - 1

                                ' CALCULATE VOLUME
                                Vol(HN, FI).EngValue = Vol(HN, FI).EngValue + H(y, HN, FI) * DUR(HN) * 60

                                ' CALCULATE PEAK DISCHARGE AND TIME OF PEAK
                                If H(y, HN, FI) > QPK(HN, FI).EngValue Then
                                    ' The strict greater-than keeps the earliest step on ties. If
                                    ' no flow exceeds zero, QPK and TPK stay 0.
                                    QPK(HN, FI).EngValue = H(y, HN, FI)
                                    TPK(HN, FI) = y * DUR(HN)
                                End If

                            Next y

                        End If

                    Next FI

                Case Enums.EnumOGR.HydroApp_Combine

                    Call COMBHYD()

                Case Enums.EnumOGR.HydroApp_Reach

                    ' call prereach
                    '
                    Call PreReach()

                    ' call reachhyd
                    '
                    Call REACHHYD()

                Case Enums.EnumOGR.HydroApp_Reservoir

                    ' A reservoir without an interconnection starts from zeroed InMEL and InMSTOR
                    ' in every column before RESERVOIR runs.
                    If Not PondConnect(HN) Then
                        For J = 1 To IDF
                            InMEL(HN, J).EngValue = 0
                            InMSTOR(HN, J).EngValue = 0
                        Next J
                    End If
                    RESERVOIR()

                    'IF POND INTERCONNECTED, RUN A SECOND ITERATION W/
                    'INFLOW = TRIBUTARY INFLOW, THEN CHOOSE HIGHER OF THE
                    'TWO HYDROGRAPHS

                    If PondConnect(HN) And NoSolution = False Then
                        ' Qtemp is sized 0..PN by 0..IDF to match the y and J loops, and it saves
                        ' column B(HN) of H before that column is overwritten.
                        ReDim Qtemp(PN, IDF)
                        RNBak = RN(HN)
                        ' RN(HN) is swapped for InterRN(HN) for the second pass. RNBak keeps the
                        ' old value to put back afterwards.
                        RN(HN) = InterRN(HN)
                        For J = 1 To IDF
                            ' The first pass's MEL and MSTOR become this pass's starting InMEL and
                            ' InMSTOR. InQPK records the peak after Smooth has been called on the
                            ' entry.
                            InMEL(HN, J).EngValue = MEL(HN, J).EngValue
                            InMSTOR(HN, J).EngValue = MSTOR(HN, J).EngValue
                            Smooth(HN, J)
                            InQPK(HN, J) = QPK(HN, J).EngValue
                            For y = 0 To PN
                                Qtemp(y, J) = H(y, B(HN), J)
                                ' Column B(HN) is replaced by this entry's output, and column
                                ' a(HN) is added when that entry has a nonzero OGR. If a(HN)
                                ' equals B(HN), the saved Qtemp is added, because H(y, B(HN), J)
                                ' has already been overwritten.
                                H(y, B(HN), J) = H(y, HN, J)
                                If (a(HN) > 0) And (OGR(a(HN)) <> 0) Then
                                    If a(HN) = B(HN) Then
                                        H(y, B(HN), J) = H(y, B(HN), J) + Qtemp(y, J)
                                    Else
                                        H(y, B(HN), J) = H(y, B(HN), J) + H(y, a(HN), J)
                                    End If
                                End If
                                ' InH keeps the first-pass hydrograph of this entry, and IEvT
                                ' copies column 0 of H at the same step.
                                InH(y, HN, J) = H(y, HN, J)
                                IEvT(y, HN, J) = H(y, 0, J)
                            Next y
                        Next J
                        ' PondConnect is cleared only for the duration of the second RESERVOIR
                        ' call, and set back afterwards.
                        PondConnect(HN) = False
                        RESERVOIR()
                        For J = 1 To IDF
                            For y = 0 To PN
                                ' Column B(HN) gets its saved values back, so the temporary inflow
                                ' does not remain in H after the reservoir step.
                                H(y, B(HN), J) = Qtemp(y, J)
                            Next y
                        Next J
                        RN(HN) = RNBak
                        PondConnect(HN) = True
                    End If

                Case Enums.EnumOGR.HydroApp_Diversion1
                    DIVERTCALC()

                Case Else
            End Select

            ' AutoRun_EditStop
            '
            If Not AutoRun Then
                ' Setting NoSolution here before leaving the loop lets the cleanup below reset it
                ' in one place.
                NoSolution = True
                Exit For
            End If

        Next I
        ' After the loop, the progress bar, AutoRun, HN and cursor are reset whether the run
        ' finished or stopped early. mainmen1_Activated is then called to refresh the view.
        ProgressBar.Value = ProgressBar.Minimum
        AutoRun = False
        HN = 1
        Cursor = System.Windows.Forms.Cursors.Default

        ' NoSolution passed from routines to here
        '
        If NoSolution = True Then
            NoSolution = False
        End If
        Call mainmen1_Activated(Me, New EventArgs)

    End Sub
    ''' <summary>
    ''' Sets Enabled in three layers, in this order: a baseline that enables most items, then
    ''' overrides by the OGR(HN) case, then overrides by GridOn and the selected tab. Reordering the
    ''' layers changes which setting wins.
    ''' </summary>
    Private Sub BUTNCHECK()
        '    ------------------------------------------------------------------
        '    Handles buttons and menu items when running or recalculating
        '    ------------------------------------------------------------------

        If HN = 0 Then HN = 1

        ' MNUIMPORT starts disabled and is turned back on only in the NONE case.
        MNUIMPORT.Enabled = False
        MNUADD.Enabled = True
        MNUDIVERT.Enabled = True
        EDTPLOT.Enabled = True
        MNUEDL.Enabled = True
        MNUDEL.Enabled = True
        DELETEBUT.Enabled = True
        MNUINSERT.Enabled = True
        MNUCOMBINE.Enabled = True
        MNUREACH.Enabled = True
        MNURES.Enabled = True
        MNUCOPY.Enabled = True
        INSERTBUT.Enabled = True
        MNUCUT.Enabled = True
        MNUPASTE.Enabled = True
        DIVERTBUT.Enabled = True

        'ENABLE CONNECT MENU ITEMS

        MNUADDCON.Enabled = True
        MNUDIVERTCON.Enabled = True
        EDTPLOTCON.Enabled = True
        MNUEDLCON.Enabled = True
        MNUDELCON.Enabled = True
        MNUINSERTCON.Enabled = True
        MNUCOMBINECON.Enabled = True
        MNUREACHCON.Enabled = True
        MNURESCON.Enabled = True
        MNUCOPYCON.Enabled = True
        MNUCUTCON.Enabled = True
        MNUPASTECON.Enabled = True

        ' HN is at least 1 here, because of the guard above.
        Select Case OGR(HN)

            ' Combine, reservoir and reach entries keep plot and edit enabled but lose add,
            ' combine, reach, reservoir and paste. The SCS and rational buttons are also disabled.
            Case Enums.EnumOGR.HydroApp_Combine, Enums.EnumOGR.HydroApp_Reservoir, Enums.EnumOGR.HydroApp_Reach

                'DISABLE MENU ITEMS AND BUTTONS NOT USED IF COMBINE, RES, OR REACH

                MNUADD.Enabled = False
                MNUCOMBINE.Enabled = False
                MNUREACH.Enabled = False
                MNURES.Enabled = False
                MNUPASTE.Enabled = False
                ADDBUT.Enabled = False
                REACHBUT.Enabled = False
                RESBUT.Enabled = False
                PLOTBUT.Enabled = True
                EDITBUT.Enabled = True

                SCSBUT.Enabled = False  'avoid problems with combine, res, reaches
                RATBUT.Enabled = False

                MNUADDCON.Enabled = False
                MNUCOMBINECON.Enabled = False
                MNUREACHCON.Enabled = False
                MNURESCON.Enabled = False
                MNUPASTECON.Enabled = False

            ' Diversion entries also lose copy and cut, on both the main and the connect menus.
            Case Enums.EnumOGR.HydroApp_Diversion1, Enums.EnumOGR.HydroApp_Diversion2

                'DISABLE MENU ITEMS AND BUTTONS NOT USED IF DIVERT

                MNUDIVERT.Enabled = True
                MNUCOPY.Enabled = False
                MNUCUT.Enabled = False
                MNUPASTE.Enabled = False
                MNUADD.Enabled = False
                MNUCOMBINE.Enabled = False
                MNUREACH.Enabled = False
                MNURES.Enabled = False
                MNUPASTE.Enabled = False
                ADDBUT.Enabled = False
                REACHBUT.Enabled = False
                RESBUT.Enabled = False
                PLOTBUT.Enabled = True
                EDITBUT.Enabled = True
                SCSBUT.Enabled = False 'avoid problems with streets, drop inlet
                RATBUT.Enabled = False

                MNUDIVERTCON.Enabled = True
                MNUCOPYCON.Enabled = False
                MNUCUTCON.Enabled = False
                MNUPASTECON.Enabled = False
                MNUADDCON.Enabled = False
                MNUCOMBINECON.Enabled = False
                MNUREACHCON.Enabled = False
                MNURESCON.Enabled = False
                MNUPASTECON.Enabled = False

            Case Enums.EnumOGR.NONE

                'ENABLE MENU ITEMS AND BUTTONS IF RUN NOT DONE

                MNUIMPORT.Enabled = True
                EDTPLOT.Enabled = False
                MNUEDL.Enabled = False
                MNUDIVERT.Enabled = False
                MNUCOPY.Enabled = False
                MNUCUT.Enabled = False
                MNUPASTE.Enabled = False

                ' Paste is re-enabled only when CutnPaste is nonzero. The same test applies to the
                ' connect menu below.
                If CutnPaste <> 0 Then
                    MNUPASTE.Enabled = True
                End If

                ADDBUT.Enabled = True
                REACHBUT.Enabled = True
                RESBUT.Enabled = True
                PLOTBUT.Enabled = False
                EDITBUT.Enabled = False
                SCSBUT.Enabled = True
                RATBUT.Enabled = True
                DIVERTBUT.Enabled = False

                EDTPLOTCON.Enabled = False
                MNUEDLCON.Enabled = False
                MNUDIVERTCON.Enabled = False
                MNUCOPYCON.Enabled = False
                MNUCUTCON.Enabled = False
                MNUPASTECON.Enabled = False

                If CutnPaste <> 0 Then
                    MNUPASTECON.Enabled = True
                End If

            ' Any other nonzero OGR value enables plotting, editing, copy, cut and divert, and
            ' disables the add-type items and paste.
            Case Else

                'ENABLE MENU ITEMS OR BUTTONS IF RUN WAS DONE AND NOT AUTORUN

                EDTPLOT.Enabled = True
                PLOTBUT.Enabled = True
                MNUADD.Enabled = False
                MNUCOMBINE.Enabled = False
                MNUREACH.Enabled = False
                MNURES.Enabled = False
                MNUCOPY.Enabled = True
                MNUCUT.Enabled = True
                MNUPASTE.Enabled = False
                MNUDIVERT.Enabled = True
                ADDBUT.Enabled = False
                REACHBUT.Enabled = False
                RESBUT.Enabled = False
                EDITBUT.Enabled = True
                SCSBUT.Enabled = False  'avoid problems with streets
                RATBUT.Enabled = False

                ' disable menu items now that calculation is completed
                '
                EDTPLOTCON.Enabled = True
                MNUADDCON.Enabled = False
                MNUCOMBINECON.Enabled = False
                MNUREACHCON.Enabled = False
                MNURESCON.Enabled = False
                MNUCOPYCON.Enabled = True
                MNUCUTCON.Enabled = True
                MNUPASTECON.Enabled = False
                MNUDIVERTCON.Enabled = True
        End Select

        Select Case GridOn

            ' With GridOn false, reconfigure is always enabled and export disabled, whatever the
            ' OGR case set.
            Case False

                MNURECONFIG.Enabled = True
                MNURECONFIGCON.Enabled = True
                MNUEXPORT.Enabled = False

            Case Else

                ' IF NOT IN PLOT MODE THEN DISABLE BUTTONS AND MENU ITEMS

                If Tab1.SelectedIndex = 1 Then

                    MNURECONFIG.Enabled = False
                    MNURECONFIGCON.Enabled = False
                    MNUEXPORT.Enabled = True

                Else

                    ' RNO is forced to at least 1 before it indexes RV.
                    If RNO = 0 Then RNO = 1

                    ' disable menu items
                    '
                    SCSBUT.Enabled = False
                    RATBUT.Enabled = False
                    MNURECONFIG.Enabled = False
                    MNUEXPORT.Enabled = False
                    MNUIMPORT.Enabled = False
                    MNUADD.Enabled = False
                    MNUDIVERT.Enabled = False
                    MNUINSERT.Enabled = False
                    MNUCOMBINE.Enabled = False
                    MNUREACH.Enabled = False
                    MNURES.Enabled = False
                    ADDBUT.Enabled = False
                    REACHBUT.Enabled = False
                    RESBUT.Enabled = False
                    DIVERTBUT.Enabled = False
                    MNUCUT.Enabled = False
                    INSERTBUT.Enabled = False
                    MNURECONFIGCON.Enabled = False
                    MNUADDCON.Enabled = False
                    MNUDIVERTCON.Enabled = False
                    MNUINSERTCON.Enabled = False
                    MNUCOMBINECON.Enabled = False
                    MNUREACHCON.Enabled = False
                    MNURESCON.Enabled = False
                    MNUCUTCON.Enabled = False

                    ' enable or disable menu items depending on whether there is a 
                    ' segment at the selected position in cross-section file
                    '
                    If RV(RNO) = vbNullString Then

                        ' disable menu items 
                        '
                        If PondCopy > 0 Then

                            MNUPASTE.Enabled = True
                            MNUPASTECON.Enabled = True
                        Else
                            MNUPASTE.Enabled = False
                            MNUPASTECON.Enabled = False
                        End If

                        EDTPLOT.Enabled = False
                        PLOTBUT.Enabled = False
                        MNUEDL.Enabled = False
                        EDITBUT.Enabled = False
                        MNUDEL.Enabled = False
                        DELETEBUT.Enabled = False
                        MNUCOPY.Enabled = False
                        EDTPLOTCON.Enabled = False
                        MNUEDLCON.Enabled = False
                        MNUDELCON.Enabled = False
                        MNUCOPYCON.Enabled = False
                    Else

                        ' enable menu items 
                        '
                        EDTPLOT.Enabled = True
                        PLOTBUT.Enabled = True
                        MNUEDL.Enabled = True
                        EDITBUT.Enabled = True
                        MNUDEL.Enabled = True
                        DELETEBUT.Enabled = True
                        MNUCOPY.Enabled = True
                        EDTPLOTCON.Enabled = True
                        MNUEDLCON.Enabled = True
                        MNUDELCON.Enabled = True
                        MNUCOPYCON.Enabled = True

                    End If

                End If
        End Select
    End Sub
End Class
