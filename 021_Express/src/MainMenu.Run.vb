' Runs the calculation for whichever task is active when Run is clicked: culvert, channel, inlet,
' hydrograph or weir. Each branch reads column 2 of the input grid row by row, validates each cell
' and stores it into the task's arrays indexed by Sc, and stops at the first bad value with a
' message box and grid focus. It then sizes the result arrays and calls the task's compute routine
' across a series of flows or depths, or once for a single known value, copying each result into
' the next slot. Finally it calls the task's report and grid-setup routines. Shared flags connect
' these steps: ErrorCalcStop is read after each compute call and cleared here, the per-task
' current-calc flag decides whether DiagBut is re-enabled, and SettingUpScreen is raised around
' screen changes.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

    Private Sub RunBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RunBut.Click

        ' Scratch locals shared by all branches; each branch uses only some of them. As locals
        ' they start at 0, which matters for Zo: the overtopping loop only reads it after its
        ' first pass has set it.
        Dim QM, Dep, SW1 As Single
        Dim P As Single
        Dim Y, Zo, Yo, Yp As Single
        Dim I, K, J, NW As Short
        Dim YW As Single
        Dim X4, TL, L, S3, R, DY, SumD, IQ, SL As Single
        Dim InputRow As Short

        ' The tip text is cleared on every run before any validation, so a run that aborts on bad
        ' input also loses the old tip.
        Tips.Text = vbNullString

        ' SettingUpScreen is raised around each change that this routine makes to DiagBut or
        ' Grid.Row. Keep that pairing when adding such changes.
        SettingUpScreen = True
        ' DiagBut is unchecked and disabled before any work. Each branch enables it again only
        ' when its own current-calc flag is True at the end, so an aborted or failed run leaves it
        ' off.
        DiagBut.Checked = False
        DiagBut.Enabled = False
        SettingUpScreen = False

        ' Each case follows the same order: clear the task's current-calc flag, read and validate
        ' the grid, size the result arrays, compute, then report and set up the grid. Any Exit Sub
        ' during validation skips the compute and report steps and also skips setting
        ' RunButClicked at the end.
        Select Case Task
            Case TskCULV

                ' Cleared first so that any early Exit Sub below leaves the culvert results marked
                ' as not current.
                CurrentCalc(Sc) = False
                Grid.Col = 2

                ' The culvert grid starts reading at row 1, while the other tasks start at row 2.
                ' Rows must stay in this order because later rows read values stored by earlier
                ' ones: row 12 uses INVU and PRISE from rows 4 and 5, row 11 uses the type from
                ' row 10, and row 17 uses QMIN and QMax from rows 15 and 16.
                For InputRow = 1 To Grid.Rows - 1

                    ' Moving Grid.Row makes Grid.Text refer to the new cell, so every read below
                    ' depends on this assignment.
                    SettingUpScreen = True
                    Grid.Row = InputRow
                    SettingUpScreen = False

                    Select Case InputRow

                        Case 1
                            ' The downstream invert must be positive. A zero or negative value
                            ' stops the run here, and the invert is left as it was.
                            If HHVal(Grid.Text) <= 0 Then
                                Msg = My.Resources.MainMenu_Invert_Elev_Dn_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            Else
                                INVD(Sc).Value = HHVal(Grid.Text)
                            End If

                        Case 2
                            If HHVal((Grid.Text)) <= 0 Then
                                Msg = My.Resources.MainMenu_Length_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            Else
                                RLC(Sc).Value = HHVal(Grid.Text)
                            End If

                        Case 3
                            ' Row 3 is not read from the grid but written to it. The slope is
                            ' (INVU - INVD) / RLC, shown times 100. For example, INVU 105, INVD
                            ' 100 and RLC 250 give 0.02, displayed as 2. It uses INVU as it stood
                            ' before row 4 is read in this run. SLINV is computed again after row
                            ' 4.
                            SLINV(Sc) = (INVU(Sc).EngValue - INVD(Sc).EngValue) / RLC(Sc).EngValue
                            Grid.Text = VB6.Format(SLINV(Sc) * 100, UnitFormat)

                        Case 4
                            ' A blank or non-positive upstream invert is stored as EngValue 0
                            ' instead of aborting. Row 6 then refuses every non-circular LType
                            ' while INVU is 0.
                            If HHVal(Grid.Text) <= 0 Then
                                INVU(Sc).EngValue = 0
                            Else
                                INVU(Sc).Value = HHVal(Grid.Text)
                            End If

                            SLINV(Sc) = (INVU(Sc).EngValue - INVD(Sc).EngValue) / RLC(Sc).EngValue

                        Case 5
                            ' A positive entry is divided by InchPerFt times LengthIn2MM.Factor
                            ' and written straight to EngValue. For example, 36 with a factor of 1
                            ' and InchPerFt of 12 gives 3. A non-positive entry gives 0, which row
                            ' 6 rejects for non-circular shapes.
                            If HHVal(Grid.Text) <= 0 Then
                                PRISE(Sc).EngValue = 0
                            Else
                                PRISE(Sc).EngValue = HHVal(Grid.Text) / (InchPerFt * LengthIn2MM.Factor)
                            End If

                        Case 6
                            ' An unparsed or zero LType falls back to circular. Any other shape
                            ' needs both PRISE and INVU to be non-zero, which is why rows 4 and 5
                            ' come before this row.
                            LType(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumLType), Grid.Text, True)
                            If LType(Sc) = 0 Then LType(Sc) = ExpressEnums.EnumLType.ExpressApp_Circular
                            If LType(Sc) <> ExpressEnums.EnumLType.ExpressApp_Circular And (PRISE(Sc).EngValue = 0 Or INVU(Sc).EngValue = 0) Then
                                Msg = My.Resources.MainMenu_Design_options_only_available_for_circular_sections_
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If

                        Case 7
                            ' The span is converted the same way as the rise, but it is overridden
                            ' in two cases. It equals PRISE when the entry is blank or the shape
                            ' is circular, and it is always 2 × PRISE for an arch. For example,
                            ' PRISE 3 on an arch gives a span of 6 whatever was typed.
                            PSPAN(Sc).EngValue = HHVal(Grid.Text) / (InchPerFt * LengthIn2MM.Factor)
                            If HHVal(Grid.Text) <= 0 Or LType(Sc) = ExpressEnums.EnumLType.ExpressApp_Circular Then PSPAN(Sc).EngValue = PRISE(Sc).EngValue
                            If LType(Sc) = ExpressEnums.EnumLType.ExpressApp_Arch Then PSPAN(Sc).EngValue = 2 * PRISE(Sc).EngValue

                        Case 8
                            ' NB defaults to 1 and the default is written back to the cell. The
                            ' flow loop divides by NB(Sc), so a zero here would break every flow.
                            If HHVal(Grid.Text) <= 0 Then Grid.Text = "1"
                            NB(Sc) = HHVal(Grid.Text)

                        Case 9
                            ' A value outside (0, 0.1] is replaced by 0.013 in the cell before it
                            ' is stored, so the grid shows the value actually used.
                            If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) > 0.1 Then Grid.Text = (0.013).ToString
                            NVC(Sc) = HHVal(Grid.Text)

                        Case 10
                            ' The culvert type is parsed and then passed through
                            ' ModifyEnumCulvertType together with the LType from row 6. The result
                            ' is written back so the cell shows any change that call made.
                            CulvertType(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumCulvertType), Grid.Text, True)
                            CulvertType(Sc) = EnumFuncs.ModifyEnumCulvertType(LType(Sc), CulvertType(Sc))
                            Grid.Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumCulvertType), CulvertType(Sc), True)

                        Case 11
                            ' The entrance is adjusted against the culvert type from row 10 and
                            ' written back. It is later passed to GetHDS5ParametersKMcY before the
                            ' flow loop.
                            CulvertEntrance(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumCulvertEntrance), Grid.Text, True)
                            CulvertEntrance(Sc) = EnumFuncs.ModifyEnumCulvertEntrance(CulvertType(Sc), CulvertEntrance(Sc))
                            Grid.Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumCulvertEntrance), CulvertEntrance(Sc), True)

                        Case 12
                            ' The top elevation must exceed INVU + PRISE, compared in Value terms.
                            ' The check only applies when both EngValues are positive. For
                            ' example, INVU 100 and PRISE 3 require more than 103, and that crown
                            ' value is added to the message.
                            If HHVal(Grid.Text) <= (INVU(Sc).Value + PRISE(Sc).Value) And INVU(Sc).EngValue > 0 And PRISE(Sc).EngValue > 0 Then
                                Msg = My.Resources.MainMenu_Top_Elevation_must_be_greater_than_pipe_crown__ & VB6.Format(INVU(Sc).Value + PRISE(Sc).Value, UnitFormat) & ")"
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            Else
                                TOPELEV(Sc).Value = HHVal(Grid.Text)
                            End If

                        Case 13
                            ' The top width must be strictly less than the pipe length from row 2,
                            ' so an equal value is also rejected.
                            If HHVal(Grid.Text) >= RLC(Sc).Value Then
                                Msg = My.Resources.MainMenu_Top_Width_must_be_less_than_pipe_length
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            Else
                                TOPWIDTH(Sc).Value = HHVal(Grid.Text)
                            End If

                        Case 14
                            ' A negative crest width is stored as 0. Zero passes this row, but a
                            ' flow that overtops later aborts the run while CRESTWIDTH is 0.
                            If HHVal(Grid.Text) < 0 Then
                                CRESTWIDTH(Sc).EngValue = 0
                            Else
                                CRESTWIDTH(Sc).Value = HHVal(Grid.Text)
                            End If

                        Case 15
                            If HHVal(Grid.Text) < 0 Then
                                ' A negative minimum flow is clamped to 0. Flow 0 is skipped in
                                ' the loop, so a zero minimum only shifts the first computed point
                                ' to QMIN + QINCR.
                                QMIN(Sc).EngValue = 0
                            Else
                                QMIN(Sc).Value = HHVal(Grid.Text)
                            End If

                        Case 16
                            ' If QMax is not above QMIN, QMax is set to QMIN and shown, and QINCR
                            ' becomes 1, which gives a single flow. QMax must still be positive,
                            ' so QMIN = QMax = 0 stops here.
                            If HHVal(Grid.Text) <= QMIN(Sc).Value Then
                                QMax(Sc).EngValue = QMIN(Sc).EngValue
                                Grid.Text = VB6.Format(QMax(Sc).Value, UnitFormat)
                                QINCR(Sc).EngValue = 1
                            Else
                                QMax(Sc).Value = HHVal(Grid.Text)
                            End If
                            If QMax(Sc).EngValue <= 0 Then
                                Msg = My.Resources.MainMenu_Qmax_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If

                        Case 17
                            ' With no increment entered, the default is one tenth of the flow
                            ' range. For example, QMIN 0 and QMax 50 give 5, which is ten steps.
                            If HHVal(Grid.Text) <= 0 Then
                                QINCR(Sc).EngValue = (QMax(Sc).EngValue - QMIN(Sc).EngValue) * 0.1
                            Else
                                QINCR(Sc).Value = HHVal(Grid.Text)
                            End If

                            ' Limits the number of flow steps. For example, 0 to 500 with an
                            ' increment of 4 gives 125 steps and is rejected, while an increment
                            ' of 5 gives exactly 100 and passes. Equal flows or a zero increment
                            ' skip the check.
                            If QMax(Sc).EngValue > QMIN(Sc).EngValue And QINCR(Sc).EngValue > 0 Then
                                YW = (QMax(Sc).EngValue - QMIN(Sc).EngValue) / QINCR(Sc).EngValue
                                If Math.Round(YW) > 100 Then
                                    Msg = My.Resources.MainMenu_Range_of_Qs_cannot_exceed_100__Try_larger_increment_
                                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                    Grid.Focus()
                                    Exit Sub
                                End If
                                NW = YW
                            End If

                        Case 18
                            ' StartHG keeps the text itself, so it can hold the Normal label or a
                            ' numeric tailwater. Its numeric value is then checked against the top
                            ' elevation.
                            If Grid.Text = vbNullString Then
                                StartHG(Sc) = My.Resources.ExpressApp_Normal
                            Else
                                StartHG(Sc) = Grid.Text
                            End If

                            If HHVal(StartHG(Sc)) > TOPELEV(Sc).EngValue Then
                                Msg = My.Resources.MainMenu_Tailwater_cannot_exceed_Top_Elevation_of_embankment_
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If

                    End Select

                Next InputRow

                ' When QMax equals QMIN, the increment is forced to 1 so the division below gives
                ' 0 and NPoints becomes 1 instead of dividing by a zero increment.
                If QMax(Sc).EngValue = QMIN(Sc).EngValue Then QINCR(Sc).EngValue = 1
                ' The point count is the number of increments plus one. For example, QMIN 10, QMax
                ' 100 and QINCR 10 give 9 + 1 = 10 flows: 10, 20, …, 100.
                NPoints = (QMax(Sc).EngValue - QMIN(Sc).EngValue) / QINCR(Sc).EngValue
                NPoints = NPoints + 1
                Flow = 0
                ' ReDim without Preserve clears the previous run's results. The loop fills slots
                ' from 1 upward, so slot 0 is never written by this routine.
                ReDim Q(NPoints)
                ReDim QT(NPoints)
                ReDim NoHGL(NPoints) ' no hydraulic grade line
                ReDim VelD(NPoints)
                ReDim VelU(NPoints)
                ReDim DD(NPoints)
                ReDim DU(NPoints)
                ReDim HGD(NPoints)
                ReDim HGU(NPoints)
                ReDim HGE(NPoints)
                ReDim HJ1(NPoints)
                ReDim HJ2(NPoints)
                ReDim ED(NPoints)
                ReDim EU(NPoints)
                ReDim EJ(NPoints)
                ReDim VHJ1(NPoints)
                ReDim VHJ2(NPoints)
                ReDim Jmp(NPoints)
                ReDim InlCtl(NPoints)
                ReDim InletCtl(NPoints)
                ReDim JmpL(NPoints)
                ReDim JmpTh(NPoints)

                ProgressBar.Minimum = 0
                ProgressBar.Maximum = 1

                ' The progress bar is mapped onto the flow range so the loop can set it to
                ' CInt(Flow) directly. With a single flow the minimum stays 0 so that Maximum is
                ' not below Minimum.
                If QMIN(Sc).EngValue = QMax(Sc).EngValue Then
                    ProgressBar.Maximum = CInt(QMax(Sc).EngValue)
                    ProgressBar.Minimum = 0
                Else
                    ProgressBar.Maximum = CInt(QMax(Sc).EngValue)
                    ProgressBar.Minimum = CInt(QMIN(Sc).EngValue)
                End If

                ' Called once, before the loop, with the entrance chosen in row 11. It does not
                ' depend on Flow, so the loop does not call it again.
                GetHDS5ParametersKMcY(CulvertEntrance(Sc), EquationFrom, HDS5K, HDS5M, HDS5c, HDS5y, JLC, HDS5SCF)

                CurrentCalc(Sc) = False
                J = 0
                ' Each step computes the culvert for one total flow. A Flow of 0 is skipped by the
                ' test below and takes no result slot, so NPoints can end one less than the array
                ' size.
                For Flow = QMIN(Sc).EngValue To QMax(Sc).EngValue Step QINCR(Sc).EngValue
                    ProgressBar.Value = CInt(Flow)
                    If Flow > 0 Then
                        ' The flow is divided by NB(Sc) before ComputeCulv. The loop then reads
                        ' the results that call leaves in the Sc-indexed outputs such as HGJ, VDN
                        ' and DEPD.
                        QCH(Sc).EngValue = Flow / NB(Sc)
                        ComputeCulv()
                        ' Makes sure the embankment top lies above the crown. For example, INVU
                        ' 100 and PRISE 3 with a top of 102 give a new top of 106. This changes
                        ' the stored TOPELEV for the rest of the run.
                        If TOPELEV(Sc).EngValue <= INVU(Sc).EngValue + PRISE(Sc).EngValue Then TOPELEV(Sc).EngValue = INVU(Sc).EngValue + 2 * PRISE(Sc).EngValue
                        QTop(Sc).EngValue = 0
                        ' The flow is treated as overtopping when the headwater HGJ rises above
                        ' the top elevation. A crest width is then required, and focus goes to row
                        ' 14, where that width is entered.
                        If HGJ(Sc).EngValue > TOPELEV(Sc).EngValue Then ' calculate crest overapping flow by iteration
                            If CRESTWIDTH(Sc).EngValue <= 0 Then
                                Msg = My.Resources.MainMenu_Overtopping_ocurred__Crest_Width_must_be_greater_than_0_
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Row = 14
                                Grid.Focus()
                                CurrentCalc(Sc) = False
                                Exit Sub
                            End If
                            ' Bisection on the headwater Yo, starting between the top elevation
                            ' and the first HGJ. While Yo is below the computed HGJ, Zo keeps the
                            ' last low bound and Yo moves halfway up. Otherwise Yo moves halfway
                            ' back to Zo. The loop stops when Yo and the recomputed HGJ agree
                            ' within 0.01.
                            Yo = TOPELEV(Sc).EngValue
                            Yp = HGJ(Sc).EngValue
                            Do Until Math.Abs(Yo - Yp) < 0.01
                                If Yo < Yp Then
                                    Zo = Yo
                                    Yo = (Yo + HGJ(Sc).EngValue) / 2
                                Else
                                    Yo = (Yo + Zo) / 2
                                End If

                                ' The overtopping flow grows with the 1.5 power of the head above
                                ' the top. For example, Yo 1 above the top gives CbcW ×
                                ' CRESTWIDTH. The rest of Flow, divided by NB(Sc), goes back
                                ' through the culvert.
                                QTop(Sc).EngValue = CbcW * CRESTWIDTH(Sc).EngValue * (Yo - TOPELEV(Sc).EngValue) ^ 1.5
                                QCH(Sc).EngValue = Flow - QTop(Sc).EngValue 'overtopping flow
                                QCH(Sc).EngValue = QCH(Sc).EngValue / NB(Sc)
                                ' If the overtopping flow alone exceeds Flow, the culvert share is
                                ' negative. Yp is then set 1 below the top so the next pass moves
                                ' Yo down toward Zo.
                                If QCH(Sc).EngValue < 0 Then
                                    Yp = TOPELEV(Sc).EngValue - 1
                                Else
                                    ComputeCulv()
                                    Yp = HGJ(Sc).EngValue
                                    ' Setting Yo to Yp ends the loop at once after a compute
                                    ' failure. The failure is then handled by the test below.
                                    If ErrorCalcStop Then Yo = Yp
                                End If
                            Loop
                        End If

                        ' On success the next slot J receives this flow's results. Flow and the
                        ' overtopping part go into Q and QT, and the culvert outputs of the last
                        ' ComputeCulv call are copied into the other arrays.
                        If ErrorCalcStop = False Then ' do not compute next outlet velocity and go to next flow
                            CurrentCalc(Sc) = True
                            J = J + 1
                            Q(J).EngValue = Flow
                            QT(J).EngValue = QTop(Sc).EngValue
                            VelD(J).EngValue = VDN(Sc).EngValue
                            VelU(J).EngValue = VUP(Sc).EngValue
                            DD(J).EngValue = DEPD(Sc)
                            DU(J).EngValue = DEPU(Sc)
                            HGD(J).EngValue = HGDN(Sc).EngValue
                            HGU(J).EngValue = HGUP(Sc).EngValue
                            HGE(J).EngValue = HGJ(Sc).EngValue
                            HJ1(J) = HGJ1(Sc)
                            HJ2(J) = HGJ2(Sc)
                            ED(J) = EGD(Sc)
                            EU(J) = EGU(Sc)
                            EJ(J) = EGJ(Sc)
                            VHJ1(J) = HVJ1(Sc)
                            VHJ2(J) = HVJ2(Sc)
                            Jmp(J) = Jump(Sc)
                            InlCtl(J) = InlControl(Sc)
                            InletCtl(J) = InletControl(Sc)
                            JmpL(J) = JmpLoc(Sc)
                            JmpTh(J) = JmpLen(Sc)
                            NoHGL(J) = False
                            ErrorHGL = False
                        Else
                            ErrorCalcStop = False
                            J = J + 1
                            NoHGL(J) = True
                            CurrentCalc(Sc) = True
                            NPoints = J
                            ErrorHGL = True
                            Exit For
                        End If
                    End If
                Next Flow
                ' Sets the final count to the slots actually used. For example, QMIN 0, QMax 100
                ' and QINCR 10 size the arrays for 11 points but give J = 10, because flow 0 is
                ' skipped.
                NPoints = J

                ProgressBar.Value = ProgressBar.Minimum
                ' The report and grid setup run with SettingUpScreen raised, and DiagBut is
                ' enabled only if at least one flow was stored.
                SettingUpScreen = True
                CulvReport()
                CulvGridSet()
                If CurrentCalc(Sc) Then
                    GridCR.Focus()
                    Application.DoEvents()
                    Tips.Text = vbNullString
                    DiagBut.Enabled = True
                End If
                SettingUpScreen = False
            Case TskCHAN

                ' The channel flag is cleared first. Row 1 is not read here, and ChType must
                ' already be set when the loop below reads rows 2 to 9.
                ChCurrentCalc(Sc) = False
                Grid.Col = 2

                For InputRow = 2 To Grid.Rows - 1

                    SettingUpScreen = True
                    Grid.Row = InputRow
                    SettingUpScreen = False

                    Select Case InputRow

                        Case 2
                            ' Row 2 holds the bottom width. It is ignored (EngValue 0) for
                            ' circular, user-defined and triangular shapes, and must be positive
                            ' for rectangular and trapezoidal ones. For a gutter the same row must
                            ' be positive under a cross-slope message.
                            BWidth(Sc).Value = HHVal(Grid.Text)
                            If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Circular Or ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined Or ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Triangular Then
                                BWidth(Sc).EngValue = 0
                            Else
                                If HHVal(Grid.Text) <= 0 And (ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Rectangular Or ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Trapezoidal) Then
                                    Msg = My.Resources.ExpressApp_Bottom_Width_must_be_gearer_than_0
                                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                    Grid.Focus()
                                    Exit Sub
                                ElseIf HHVal((Grid.Text)) <= 0 And ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then
                                    Msg = My.Resources.MainMenu_Roadway_Cross_Slope__Sx_must_be_greater_than_0
                                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                    Grid.Focus()
                                    Exit Sub
                                End If
                            End If

                        Case 3
                            ' The left side slope is the numeric value of the cell, clamped at 0.
                            ' For triangular and trapezoidal shapes, the text after a semicolon
                            ' gives the right slope. For example, "2;3" gives a left slope of 2
                            ' and a right slope of 3. With several semicolons the last one wins,
                            ' and a trailing semicolon leaves the right slope at 0.
                            SideSlopeL(Sc) = HHVal(Grid.Text)
                            If SideSlopeL(Sc) < 0 Then SideSlopeL(Sc) = 0
                            If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Triangular Or ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Trapezoidal Then
                                SideSlopeR(Sc) = 0
                                For I = 1 To Len(Grid.Text)
                                    If Mid(Grid.Text, I, 1) = ";" And I < Len(Grid.Text) Then
                                        SideSlopeR(Sc) = HHVal(Mid(Grid.Text, I + 1, Len(Grid.Text) - I))
                                    End If
                                Next I
                            End If

                            ' Circular, user-defined and rectangular shapes have both slopes
                            ' forced to 0. Triangular and trapezoidal shapes need at least one
                            ' slope above 0. For a gutter, the row must be positive under a gutter
                            ' cross-slope message.
                            If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Circular Or ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined Or ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Rectangular Then
                                SideSlopeL(Sc) = 0
                                SideSlopeR(Sc) = 0
                            ElseIf (SideSlopeL(Sc) <= 0 And SideSlopeR(Sc) <= 0) And (ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Triangular Or ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Trapezoidal) Then
                                Msg = My.Resources.MainMenu_At_least_one_Side_Slope_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            ElseIf HHVal(Grid.Text) <= 0 And ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then
                                Msg = My.Resources.MainMenu_Gutter_Cross_Slope__Sw_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If

                        Case 4

                            ' The value is stored before it is checked, so an aborted run leaves
                            ' the bad depth in DepthDia. User-defined sections ignore the entry,
                            ' because their depth is derived from the station points after the
                            ' loop.
                            DepthDia(Sc).Value = HHVal(Grid.Text)

                            If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined Then

                                DepthDia(Sc).EngValue = 0

                            ElseIf HHVal(Grid.Text) <= 0 And ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Circular Then
                                Msg = My.Resources.MainMenu_Diameter_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            ElseIf HHVal(Grid.Text) <= 0 And ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then
                                Msg = My.Resources.MainMenu_Gutter_Width_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            ElseIf HHVal(Grid.Text) <= 0 Then
                                Msg = My.Resources.MainMenu_Depth_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If

                            ' For a gutter, the row 4 value times Sw must not exceed CurbHeight.
                            ' For example, 2 × 0.05 = 0.1 passes a CurbHeight of 0.5. The limit in
                            ' the message is CurbHeight times LengthFt2M.Factor.
                            If DepthDia(Sc).EngValue * Sw(Sc) > CurbHeight And ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then

                                Msg = String.Format(My.Resources.MainMenu_Gutter_Width_x_Sw_exceeds_Standard_Curb_Height_of__0_, CurbHeight * LengthFt2M.Factor)

                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If

                        Case 5
                            ' The invert is stored before the check, as in row 4. For user-defined
                            ' sections it is later replaced by the lowest station elevation.
                            ChInvEl(Sc).Value = HHVal(Grid.Text)
                            If HHVal(Grid.Text) <= 0 Then
                                Msg = My.Resources.MainMenu_Invert_Elev_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If

                        Case 6
                            ChSLINV(Sc) = HHVal(Grid.Text)
                            If HHVal(Grid.Text) <= 0 Then
                                Msg = My.Resources.ExpressApp_Slope_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If

                        Case 7
                            ' A roughness outside (0, 1) is replaced by 0.025 in the cell before
                            ' it is stored.
                            If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) >= 1 Then Grid.Text = (0.025).ToString
                            ChNVC(Sc) = HHVal(Grid.Text)

                        Case 8
                            ChMethod(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumChMethod), Grid.Text, True)

                        Case 9
                            ' Row 9 means different things for each method: a count of depths
                            ' (default 10 below 1, capped at 50), a single known flow, or a known
                            ' depth. Row 8 must come first because it sets the method.
                            Select Case ChMethod(Sc)

                                Case ExpressEnums.EnumChMethod.ExpressApp_Q_vs_Depth
                                    If HHVal(Grid.Text) < 1 Then
                                        ChQINCR(Sc) = 10
                                    Else
                                        ChQINCR(Sc) = HHVal(Grid.Text)
                                    End If
                                    If ChQINCR(Sc) > 50 Then ChQINCR(Sc) = 50
                                    ChNPoints = ChQINCR(Sc)

                                Case ExpressEnums.EnumChMethod.ExpressApp_Known_Q
                                    ' A known flow is stored as both the minimum and the maximum,
                                    ' and only one point is computed.
                                    ChQMIN(Sc).Value = HHVal(Grid.Text)
                                    ChQMax(Sc).Value = ChQMIN(Sc).Value
                                    ChNPoints = 1

                                Case ExpressEnums.EnumChMethod.ExpressApp_Known_Depth
                                    ChNPoints = 1
                                    ChKnownD(Sc).Value = HHVal(Grid.Text)
                                    ' For a gutter, a known depth above CurbHeight is rejected
                                    ' here. The general range check against the section depth runs
                                    ' after the geometry is built.
                                    If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter And ChKnownD(Sc).EngValue > CurbHeight Then
                                        Msg = String.Format(My.Resources.MainMenu_Known_depth_exceeds_standard_curb_height_of__0_, CurbHeight * LengthFt2M.Factor)
                                        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                        Grid.Focus()
                                        Exit Sub
                                    End If
                            End Select

                    End Select

                Next InputRow

                ' For user-defined sections, the depth and invert come from the station elevations
                ' in StaEl column 1. Only the 50 stored rows are scanned, and the invert starts at
                ' 100000 so that any positive elevation replaces it.
                If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined Then
                    Dep = 0
                    DepthDia(Sc).EngValue = 0
                    ChInvEl(Sc).EngValue = 100000
                    For I = 1 To 50
                        ' The depth becomes the highest elevation, and the invert the lowest
                        ' positive one. For example, elevations 105, 100, 100 and 104 give an
                        ' invert of 100 and a depth of 105 − 100 = 5.
                        If StaEl(I, 1, Sc).EngValue > DepthDia(Sc).EngValue Then DepthDia(Sc).EngValue = StaEl(I, 1, Sc).EngValue
                        If StaEl(I, 1, Sc).EngValue < ChInvEl(Sc).EngValue And StaEl(I, 1, Sc).EngValue > 0 Then ChInvEl(Sc).EngValue = StaEl(I, 1, Sc).EngValue
                        ' Dep is set when any point after the first with a positive elevation has
                        ' a roughness in ChUNVC outside (0, 1).
                        If I > 1 And StaEl(I, 1, Sc).EngValue > 0 And (ChUNVC(I, Sc) <= 0 Or ChUNVC(I, Sc) >= 1) Then Dep = 1
                    Next I
                    DepthDia(Sc).EngValue = DepthDia(Sc).EngValue - ChInvEl(Sc).EngValue
                    ' A zero or negative derived depth, or a missing roughness, aborts the run
                    ' with ChNPoints set to 0. Focus moves to row 4 or row 7 so the user lands
                    ' near the related input.
                    If DepthDia(Sc).EngValue <= 0 Then
                        ChNPoints = 0
                        Dep = 0
                        Msg = My.Resources.MainMenu_Invalid_User_defined_Channel_Data
                        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                        Grid.Row = 4
                        Grid.Focus()
                        Exit Sub
                    ElseIf Dep = 1 Then
                        ChNPoints = 0
                        Dep = 0
                        Msg = My.Resources.MainMenu_Missing_User_defined_Channel_n_Value_s_
                        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                        Grid.Row = 7
                        Grid.Focus()
                        Exit Sub
                    End If
                ElseIf ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then

                    ' ReDim without Preserve clears StaEl for every index of its last dimension,
                    ' not only Sc. Four points are then built: the curb top, the curb foot at the
                    ' invert, the gutter edge raised by GutterWidth × Sw, and the point where the
                    ' roadway rises to curb height.
                    ReDim StaEl(50, 1, Max)
                    StaEl(1, 0, Sc).EngValue = 0 ' X
                    StaEl(1, 1, Sc).EngValue = ChInvEl(Sc).EngValue + CurbHeight ' Y
                    StaEl(2, 0, Sc).EngValue = 0 ' X
                    StaEl(2, 1, Sc).EngValue = ChInvEl(Sc).EngValue ' Y
                    StaEl(3, 0, Sc).EngValue = StaEl(2, 0, Sc).EngValue + GutterWidth(Sc).EngValue ' X
                    StaEl(3, 1, Sc).EngValue = ChInvEl(Sc).EngValue + GutterWidth(Sc).EngValue * Sw(Sc) ' Y
                    ' The last point's x offset is the rise still left to curb height divided by
                    ' Sx. For example, a CurbHeight of 0.5, GutterWidth 2 and Sw 0.05 leave 0.4,
                    ' and with Sx 0.02 the point lies at x = 2 + 20 = 22.
                    SW1 = StaEl(1, 1, Sc).EngValue - StaEl(3, 1, Sc).EngValue
                    StaEl(4, 0, Sc).EngValue = StaEl(3, 0, Sc).EngValue + SW1 / Sx(Sc) ' X
                    StaEl(4, 1, Sc).EngValue = ChInvEl(Sc).EngValue + CurbHeight ' Y
                ElseIf ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Circular Then

                    ' A circle of radius R = D/2 is sampled every R/12 in elevation. Points go
                    ' down the left side from crown to invert, then up the right side. Elevations
                    ' are offset by R plus the invert, so the bottom sits at the invert.
                    ReDim StaEl(50, 1, Max)
                    R = DepthDia(Sc).EngValue / 2
                    K = 0
                    DY = R / 12
                    ' The left half uses x = R − √(R² − Y²), running from 0 at mid-height to R at
                    ' the bottom. With exact steps each half has 25 points.
                    For Y = R To -R Step -DY
                        K = K + 1
                        StaEl(K, 1, Sc).EngValue = Y + R + ChInvEl(Sc).EngValue ' Y
                        StaEl(K, 0, Sc).EngValue = -((R ^ 2 - Y ^ 2) ^ 0.5) + R ' X
                    Next Y
                    DY = R / 12
                    ' Stepping K back one lets the right half's first point overwrite the shared
                    ' bottom point. With exact steps this gives 49 points, within the 50 rows of
                    ' StaEl.
                    K = K - 1
                    For Y = -R To R Step DY

                        K = K + 1
                        StaEl(K, 1, Sc).EngValue = Y + R + ChInvEl(Sc).EngValue ' Y
                        StaEl(K, 0, Sc).EngValue = ((R ^ 2 - Y ^ 2) ^ 0.5) + R ' X
                    Next Y
                Else

                    ' Rectangular, trapezoidal and triangular shapes become four points: top-left,
                    ' bottom-left, bottom-right and top-right. For example, a depth of 2, left
                    ' slope 2, bottom width 4 and right slope 3 give x = 0, 4, 8 and 14.
                    ReDim StaEl(50, 1, Max)
                    StaEl(1, 0, Sc).EngValue = 0 ' X
                    StaEl(1, 1, Sc).EngValue = ChInvEl(Sc).EngValue + DepthDia(Sc).EngValue ' Y
                    StaEl(2, 0, Sc).EngValue = StaEl(1, 0, Sc).EngValue + DepthDia(Sc).EngValue * SideSlopeL(Sc) ' X
                    StaEl(2, 1, Sc).EngValue = ChInvEl(Sc).EngValue ' Y
                    StaEl(3, 0, Sc).EngValue = StaEl(2, 0, Sc).EngValue + BWidth(Sc).EngValue ' X
                    StaEl(3, 1, Sc).EngValue = ChInvEl(Sc).EngValue ' Y
                    StaEl(4, 0, Sc).EngValue = StaEl(3, 0, Sc).EngValue + DepthDia(Sc).EngValue * SideSlopeR(Sc) ' X
                    StaEl(4, 1, Sc).EngValue = ChInvEl(Sc).EngValue + DepthDia(Sc).EngValue ' Y
                End If

                ' Runs after the geometry so that the user-defined depth is the derived one. A
                ' known depth must lie in (0, DepthDia].
                If ChMethod(Sc) = ExpressEnums.EnumChMethod.ExpressApp_Known_Depth And (ChKnownD(Sc).EngValue > DepthDia(Sc).EngValue Or ChKnownD(Sc).EngValue <= 0) Then
                    Msg = My.Resources.MainMenu_Invalid_Known_Depth
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    Grid.Focus()
                    Exit Sub
                End If

                ' Inputs are saved only after every check has passed, and before the results are
                ' computed.
                SaveVariables(CShort(Task), CHANNEL_RADIO)

                ' Result arrays have ChNPoints + 1 slots. ComputeChannel's result is read from
                ' slot 0 and copied into slots 1 and up.
                ReDim ChQ(ChNPoints)
                ReDim ChDepth(ChNPoints)
                ReDim ChArea(ChNPoints)
                ReDim ChVel(ChNPoints)
                ReDim ChWp(ChNPoints)
                ReDim ChYc(ChNPoints)
                ReDim ChTopWid(ChNPoints)
                ReDim ChEGL(ChNPoints)

                ProgressBar.Minimum = 0
                ProgressBar.Maximum = 1

                ' For the depth series, the bar runs from 0 to the rounded section depth, because
                ' the loop sets it to CInt(Y).
                If ChMethod(Sc) = ExpressEnums.EnumChMethod.ExpressApp_Q_vs_Depth Then
                    YW = (DepthDia(Sc).EngValue + 0.01)
                    If YW > ProgressBar.Maximum Then ProgressBar.Maximum = CInt(YW)

                End If

                ErrorCalcStop = False
                ChCurrentCalc(Sc) = False
                Select Case ChMethod(Sc)

                    Case ExpressEnums.EnumChMethod.ExpressApp_Q_vs_Depth
                        J = 0
                        If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter Then
                            YW = CurbHeight
                        Else
                            YW = DepthDia(Sc).EngValue
                        End If
                        ' Depths are spaced evenly up to the full depth, or up to the curb height
                        ' for a gutter. The 0.001 added to the end keeps the last depth from being
                        ' lost to rounding in the Single steps. For example, a depth of 2 with a
                        ' count of 10 gives 0.2, 0.4, …, 2.0.
                        For Y = YW / ChQINCR(Sc) To YW + 0.001 Step YW / ChQINCR(Sc)
                            ProgressBar.Value = CInt(Y)
                            If Y > 0 Then
                                ComputeChannel(Y)
                                If ErrorCalcStop = False Then ' do not compute .Qfor this flow and go to next flow
                                    ChCurrentCalc(Sc) = True
                                    J = J + 1
                                    ' Each successful call leaves its results in slot 0, which is
                                    ' copied to slot J before the next depth overwrites it.
                                    ChQ(J) = ChQ(0)
                                    ChDepth(J) = ChDepth(0)
                                    ChArea(J) = ChArea(0)
                                    ChVel(J) = ChVel(0)
                                    ChWp(J) = ChWp(0)
                                    ChYc(J) = ChYc(0)
                                    ChTopWid(J) = ChTopWid(0)
                                    ChEGL(J) = ChEGL(0)
                                Else
                                    ' On failure a slot is still counted, the count is fixed at J,
                                    ' and the remaining depths are skipped. Any points already
                                    ' stored are still reported.
                                    ErrorCalcStop = False
                                    J = J + 1
                                    ChCurrentCalc(Sc) = True
                                    ChNPoints = J
                                    GoTo EndCalc
                                End If
                            End If
                        Next Y


                    Case ExpressEnums.EnumChMethod.ExpressApp_Known_Q

                        ' For a known flow, ChQ(0) is preset to the flow and the depth argument is
                        ' 0. The known-depth case below presets ChQ(0) to 0 and passes the depth,
                        ' so ChQ(0) and the argument together select the mode.
                        ChQ(0).EngValue = ChQMax(Sc).EngValue
                        P = 0
                        J = 1
                        ComputeChannel(P)
                        If ErrorCalcStop = False Then ' do not compute .Qfor this flow and go to next flow)
                            ChCurrentCalc(Sc) = True
                            ChQ(J) = ChQ(0)
                            ChDepth(J) = ChDepth(0)
                            ChArea(J) = ChArea(0)
                            ChVel(J) = ChVel(0)
                            ChWp(J) = ChWp(0)
                            ChYc(J) = ChYc(0)
                            ChTopWid(J) = ChTopWid(0)
                            ChEGL(J) = ChEGL(0)
                        Else
                            ErrorCalcStop = False
                            ChCurrentCalc(Sc) = False

                        End If

                    Case ExpressEnums.EnumChMethod.ExpressApp_Known_Depth

                        ChQ(0).EngValue = 0
                        P = ChKnownD(Sc).EngValue
                        J = 1
                        ComputeChannel(P)
                        If ErrorCalcStop = False Then ' do not compute .Qfor this flow and go to next flow)
                            ChCurrentCalc(Sc) = True
                            ChQ(J) = ChQ(0)
                            ChDepth(J) = ChDepth(0)
                            ChArea(J) = ChArea(0)
                            ChVel(J) = ChVel(0)
                            ChWp(J) = ChWp(0)
                            ChYc(J) = ChYc(0)
                            ChTopWid(J) = ChTopWid(0)
                            ChEGL(J) = ChEGL(0)
                        Else
                            ErrorCalcStop = False
                            ' A failed single calculation leaves the flag False, so DiagBut stays
                            ' disabled. Slot 1 is still counted, because ChNPoints becomes J
                            ' below.
                            ChCurrentCalc(Sc) = False

                        End If

                End Select
' All three methods, including the jump on failure, reach this point. ChNPoints is set to the last
' slot used before reporting.
EndCalc:
                ChNPoints = J

                ProgressBar.Value = ProgressBar.Minimum
                SettingUpScreen = True
                ChannelReport()
                ChannelGridSet()
                If ChCurrentCalc(Sc) Then
                    DiagBut.Enabled = True
                    GridCR.Focus()
                    Application.DoEvents()
                    Tips.Text = vbNullString
                End If
                SettingUpScreen = False
            Case TskINLT

                ' Rows 8 and 11 are not read. Row 11 is written when row 12 is processed, and
                ' InlType must already be set before this loop.
                InCurrentCalc(Sc) = False
                Grid.Col = 2

                For InputRow = 2 To Grid.Rows - 1

                    SettingUpScreen = True
                    Grid.Row = InputRow
                    SettingUpScreen = False

                    Select Case InputRow

                        Case 2

                            ' For a sag inlet, the longitudinal slope INGS is set to 0 here. Row
                            ' 13 overwrites it with its own value later in the same pass.
                            INLSAG(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumINLSAG), Grid.Text, True)
                            If INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag Then INGS(Sc) = 0

                        Case 3
                            ' Negative entries in rows 3, 5 and 7 are replaced with 0 in the cell
                            ' before they are stored.
                            If HHVal(Grid.Text) < 0 Then Grid.Text = "0"
                            INL(Sc).Value = HHVal(Grid.Text)

                        Case 4
                            ' A throat height is required only for curb, combination and drop curb
                            ' inlets.
                            If HHVal(Grid.Text) <= 0 And (InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Curb Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Combination Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Curb) Then
                                Msg = My.Resources.MainMenu_Throat_Height_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If
                            INTH(Sc).Value = HHVal(Grid.Text)

                        Case 5
                            If HHVal(Grid.Text) < 0 Then Grid.Text = "0"
                            GAREA(Sc).Value = HHVal(Grid.Text)

                        Case 6
                            ' A grate width is required for grate, combination, drop grate and
                            ' slotted inlets.
                            If HHVal(Grid.Text) <= 0 And (InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Grate Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Combination Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Grate Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Slotted) Then
                                Msg = My.Resources.MainMenu_Grate_Width_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If
                            GTW(Sc).Value = HHVal(Grid.Text)

                        Case 7
                            If HHVal(Grid.Text) < 0 Then Grid.Text = "0"
                            ' For a combination inlet, the grate length must not exceed the length
                            ' stored from row 3.
                            If InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Combination And HHVal(Grid.Text) > INL(Sc).Value Then
                                Msg = My.Resources.MainMenu_Grate_Length_must_be_smaller_than_or_equal_to_Length
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If
                            GTL(Sc).Value = HHVal(Grid.Text)

                        Case 9
                            ' Sw is required except for drop grate, drop curb and slotted inlets.
                            ' For those three, row 10 later copies INSX into INSW.
                            If HHVal(Grid.Text) <= 0 And (InlType(Sc) <> ExpressEnums.EnumInlType.ExpressApp_Drop_Grate) And (InlType(Sc) <> ExpressEnums.EnumInlType.ExpressApp_Drop_Curb) And (InlType(Sc) <> ExpressEnums.EnumInlType.ExpressApp_Slotted) Then
                                Msg = My.Resources.MainMenu_Gutter_x_Slope__Sw_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If
                            INSW(Sc) = HHVal(Grid.Text)

                        Case 10
                            If HHVal(Grid.Text) <= 0 Then
                                Msg = My.Resources.MainMenu_Gutter_x_Slope__Sx_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If
                            INSX(Sc) = HHVal(Grid.Text)
                            If InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Grate Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Curb Or InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Slotted Then INSW(Sc) = INSX(Sc)

                        Case 12

                            If HHVal(Grid.Text) <= 0 And (InlType(Sc) <> ExpressEnums.EnumInlType.ExpressApp_Drop_Curb) And (InlType(Sc) <> ExpressEnums.EnumInlType.ExpressApp_Slotted) Then
                                Msg = My.Resources.MainMenu_Gutter_Width_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If
                            INGW(Sc).Value = HHVal(Grid.Text)
                            ' The depression is computed from the stored slopes and gutter width,
                            ' scaled by InchPerFt × LengthIn2MM.Factor, and written into the row
                            ' above. The row is then moved back so that later rows read the right
                            ' cells.
                            SL = GetGutterDepression(INSW(Sc), INSX(Sc), INGW(Sc).EngValue) * InchPerFt * LengthIn2MM.Factor
                            Grid.Row = Grid.Row - 1
                            Grid.Text = VB6.Format(SL, UnitFormat)
                            Grid.Row = Grid.Row + 1

                        Case 13
                            If HHVal(Grid.Text) <= 0 And INLSAG(Sc) <> ExpressEnums.EnumINLSAG.ExpressApp_Sag Then
                                Msg = My.Resources.MainMenu_Longitudinal_gutter_slope_must_be_greater_than_0_for_inlets_on_grade
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If
                            ' The entry is divided by 100, so 2 becomes 0.02.
                            INGS(Sc) = HHVal(Grid.Text) / 100

                        Case 14
                            If HHVal(Grid.Text) <= 0 And INLSAG(Sc) <> ExpressEnums.EnumINLSAG.ExpressApp_Sag Then
                                Msg = My.Resources.MainMenu_Gutter_n_value_must_be_greater_than_0_for_inlets_on_grade
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If
                            GUTTERNV(Sc) = HHVal(Grid.Text)

                        Case 15
                            ' An unparsed or zero method falls back to the Q vs depth series.
                            InlMethod(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumInlMethod), Grid.Text, True)
                            If InlMethod(Sc) = 0 Then InlMethod(Sc) = ExpressEnums.EnumInlMethod.ExpressApp_Q_vs_Depth

                        Case 16
                            Select Case InlMethod(Sc)

                                Case ExpressEnums.EnumInlMethod.ExpressApp_Q_vs_Depth
                                    ' The maximum depth defaults to 6 and is capped at 36 in
                                    ' EngValue. The loop below compares it with InletDepth ×
                                    ' InchPerFt.
                                    If HHVal(Grid.Text) <= 0 Then
                                        InlMaxD(Sc).EngValue = 6
                                    Else
                                        InlMaxD(Sc).Value = HHVal((Grid.Text))
                                    End If
                                    If InlMaxD(Sc).EngValue > 36 Then InlMaxD(Sc).EngValue = 36
                                Case ExpressEnums.EnumInlMethod.ExpressApp_Known_Q
                                    ' A known flow is stored as both the minimum and the maximum,
                                    ' and a single point is computed.
                                    InlQMIN(Sc).Value = HHVal((Grid.Text))
                                    InlQMax(Sc).EngValue = InlQMIN(Sc).EngValue
                                    InlNPoints = 1
                            End Select

                    End Select

                Next InputRow
                ' Inputs are saved after validation, before any inlet calculation.
                SaveVariables(CShort(Task), INLET_RADIO)
                InCurrentCalc(Sc) = False

                If InlMethod(Sc) = ExpressEnums.EnumInlMethod.ExpressApp_Q_vs_Depth Then
                    SumD = 0
                    InlNPoints = 0
                    IQ = 0
                    ProgressBar.Minimum = 0
                    ProgressBar.Maximum = CShort(InlMaxD(Sc).EngValue)
                    ProgressBar.Value = ProgressBar.Minimum
                    ' The flow step is 0.25 × increm / FlowCfs2Cms.Factor. For example, with
                    ' increm 1 and a factor of 1, flows go 0.25, 0.5, 0.75 and so on.
                    If UnitConvertersManager.IsSI Then increm = 0.02 Else increm = 1
                    ' Flow keeps rising until the scaled inlet depth passes the maximum, or more
                    ' than 200 points have been stored. The point count is not known in advance,
                    ' which is why the arrays grow inside the loop.
                    Do Until SumD > InlMaxD(Sc).EngValue Or InlNPoints > 200
                        IQ = IQ + 0.25 * increm / FlowCfs2Cms.Factor
                        INLETCALC(IQ)
                        ' The depth is scaled by InchPerFt so it can be compared with InlMaxD and
                        ' shown on the progress bar, which is clamped to its maximum.
                        SumD = InletDepth(Sc) * InchPerFt
                        If ErrorCalcStop = False Then
                            InlNPoints = InlNPoints + 1
                            If CShort(SumD) > ProgressBar.Maximum Then
                                ProgressBar.Value = ProgressBar.Maximum
                            Else
                                ProgressBar.Value = CShort(SumD)
                            End If

                            ' ReDim Preserve adds one slot to each array and keeps the earlier
                            ' points. All 13 arrays must grow together so their indices stay
                            ' aligned.
                            ReDim Preserve InlQ(InlNPoints)
                            ReDim Preserve InlQC(InlNPoints)
                            ReDim Preserve InlQBY(InlNPoints)
                            ReDim Preserve InlISpread(InlNPoints)
                            ReDim Preserve InlIDepth(InlNPoints)
                            ReDim Preserve InlWeirControl(InlNPoints)
                            ReDim Preserve InlGSpread(InlNPoints)
                            ReDim Preserve InlGDepth(InlNPoints)
                            ReDim Preserve InlGVel(InlNPoints)
                            ReDim Preserve InlSplashOverVel(InlNPoints)
                            ReDim Preserve InlEff(InlNPoints)
                            ReDim Preserve InlBypDepth(InlNPoints)
                            ReDim Preserve InlBypSpread(InlNPoints)

                            InlQ(InlNPoints).EngValue = IQ
                            InlQC(InlNPoints).EngValue = QC(Sc)
                            InlQBY(InlNPoints).EngValue = QBY(Sc) 'Bypass flow
                            ' The spread shown for a sag inlet is the inlet spread. For an inlet
                            ' on grade it is the gutter spread.
                            If INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag Then
                                InlISpread(InlNPoints) = InletSpread(Sc)
                            Else
                                InlISpread(InlNPoints) = GutterSpread(Sc)
                            End If

                            InlIDepth(InlNPoints).EngValue = InletDepth(Sc)
                            InlWeirControl(InlNPoints) = InletWeirControl(Sc)

                            InlGSpread(InlNPoints).EngValue = GutterSpread(Sc)
                            InlGDepth(InlNPoints) = GutterDepth(Sc)
                            InlBypDepth(InlNPoints).EngValue = GDepth
                            InlBypSpread(InlNPoints).EngValue = GSpread
                            InlGVel(InlNPoints).EngValue = GutterVel
                            InlSplashOverVel(InlNPoints).EngValue = SplashOverVel
                            ' The efficiency is the captured flow as a percentage of the flow
                            ' tried. For example, QC 0.8 at IQ 1 gives 80.
                            InlEff(InlNPoints) = QC(Sc) / InlQ(InlNPoints).EngValue * 100
                            InCurrentCalc(Sc) = True
                        Else
                            ' A failure clears the flag, marks the results as not current and
                            ' leaves the loop, even if earlier points were stored.
                            ErrorCalcStop = False
                            InCurrentCalc(Sc) = False
                            GoTo EndInCalc
                        End If
                    Loop
                Else
                    ' A known flow uses one slot. The results are copied from the Sc-indexed
                    ' outputs and only then checked against ErrorCalcStop.
                    InlNPoints = 1
                    ReDim InlQ(InlNPoints)
                    ReDim InlQC(InlNPoints)
                    ReDim InlQBY(InlNPoints)
                    ReDim InlISpread(InlNPoints)
                    ReDim InlIDepth(InlNPoints)
                    ReDim InlWeirControl(InlNPoints)
                    ReDim InlGSpread(InlNPoints)
                    ReDim InlGDepth(InlNPoints)
                    ReDim InlGVel(InlNPoints)
                    ReDim InlSplashOverVel(InlNPoints)
                    ReDim InlEff(InlNPoints)
                    ReDim InlBypDepth(InlNPoints)
                    ReDim InlBypSpread(InlNPoints)

                    ProgressBar.Minimum = 0
                    ProgressBar.Maximum = 1
                    ProgressBar.Value = 0
                    InlQ(InlNPoints).EngValue = InlQMax(Sc).EngValue
                    ' INLETCALC runs once for the known flow, and the bar jumps from 0 to 1 around
                    ' it.
                    INLETCALC(InlQ(InlNPoints).EngValue)
                    ProgressBar.Value = 1
                    InlQC(InlNPoints).EngValue = QC(Sc)
                    InlQBY(InlNPoints).EngValue = QBY(Sc) 'Bypass flow
                    If INLSAG(Sc) = ExpressEnums.EnumINLSAG.ExpressApp_Sag Then
                        InlISpread(InlNPoints) = InletSpread(Sc)
                    Else
                        InlISpread(InlNPoints) = GutterSpread(Sc)
                    End If

                    InlIDepth(InlNPoints).EngValue = InletDepth(Sc)
                    InlWeirControl(InlNPoints) = InletWeirControl(Sc)

                    InlGSpread(InlNPoints).EngValue = GutterSpread(Sc)
                    InlGDepth(InlNPoints) = GutterDepth(Sc)
                    InlBypDepth(InlNPoints).EngValue = GDepth
                    InlBypSpread(InlNPoints).EngValue = GSpread
                    InlGVel(InlNPoints).EngValue = GutterVel
                    InlSplashOverVel(InlNPoints).EngValue = SplashOverVel
                    InlEff(InlNPoints) = QC(Sc) / InlQ(InlNPoints).EngValue * 100
                    If ErrorCalcStop = False Then
                        InCurrentCalc(Sc) = True
                    Else
                        ErrorCalcStop = False
                        InCurrentCalc(Sc) = False
                        GoTo EndInCalc
                    End If
                End If
' Both inlet paths reach this point. The report and grid setup run whatever the outcome, and
' DiagBut is enabled only for a current result.
EndInCalc:
                ProgressBar.Value = ProgressBar.Minimum
                SettingUpScreen = True
                InletReport()
                InletGridSet()
                If InCurrentCalc(Sc) Then
                    DiagBut.Enabled = True
                    GridCR.Focus()
                    Application.DoEvents()
                    Tips.Text = vbNullString
                End If
                SettingUpScreen = False
            Case TskHYDR

                HydCurrentCalc(Sc) = False
                ' DUR is set to 1 before the rows are read. The hydrograph loops below multiply by
                ' DUR(Sc) × 60 when they accumulate volumes.
                DUR(Sc) = 1
                Grid.Col = 2

                For InputRow = 2 To Grid.Rows - 1

                    SettingUpScreen = True
                    Grid.Row = InputRow
                    SettingUpScreen = False

                    Select Case InputRow

                        Case 2
                            ' The drainage area must be positive, or the run stops here.
                            If HHVal(Grid.Text) <= 0 Then
                                Msg = My.Resources.MainMenu_Drainage_Area_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If
                            AR(Sc).Value = HHVal(Grid.Text)

                        Case 3
                            ' The allowed range for this row depends on HydType: (0, 99] for SCS
                            ' and (0, 0.99] for the others. The value is stored in CN(Sc) either
                            ' way.
                            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                                If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) > 99 Then
                                    Msg = My.Resources.MainMenu_Curve_No_is_out_of_range
                                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                    Grid.Focus()
                                    Exit Sub
                                End If
                            Else
                                If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) > 0.99 Then
                                    Msg = My.Resources.MainMenu_Runoff_Coefficient_is_out_of_range
                                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                    Grid.Focus()
                                    Exit Sub
                                End If
                            End If
                            CN(Sc) = HHVal(Grid.Text)

                        Case 4
                            TcMethod(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumTcMethod), Grid.Text, True)

                        Case 5
                            If TcMethod(Sc) = ExpressEnums.EnumTcMethod.ExpressApp_Lag Then
                                ' For the lag method, the time is computed from the row 3 value,
                                ' HYL and BS rather than read, and written back rounded. S3 = 1000
                                ' / CN − 10, so 80 gives 2.5. TC is 60 × 1.67 × L.
                                S3 = (1000 / CN(Sc)) - 10
                                L = ((HYL(Sc).EngValue ^ 0.8) * ((S3 + 1) ^ 0.7)) / (1900 * (BS(Sc) ^ 0.5))
                                TL = 1.67 * L
                                TC(Sc) = TL * 60
                                Grid.Text = VB6.Format(TC(Sc), "0")
                            ElseIf TcMethod(Sc) = ExpressEnums.EnumTcMethod.MainMenu_FAA Then
                                If SHALLOWSLOPE(Sc, 1) <= 0 Then
                                    Msg = My.Resources.MainMenu_Invalid_basin_slope__Check_Tc_by_FAA_Method_data_
                                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                    Grid.Focus()
                                    Exit Sub
                                End If
                                ' For the FAA method, TL = 1.8 × (1.1 − CN) × length^0.5 /
                                ' slope^0.333, clamped at 0. A non-positive slope stops the run
                                ' before the division.
                                TL = 1.8 * (1.1 - CN(Sc)) * SHALLOWFL(Sc, 1).EngValue ^ 0.5
                                TL = TL / SHALLOWSLOPE(Sc, 1) ^ 0.333
                                If TL < 0 Then TL = 0
                                TC(Sc) = TL
                            End If

                            ' The check reads the cell text, not TC. For the lag method that is
                            ' the rewritten value, and for other methods it is the entered one. It
                            ' must lie in (0, PN/2).
                            If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) >= PN / 2 Then
                                Msg = My.Resources.MainMenu_Time_of_Concentration_is_out_of_range
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If

                        Case 6
                            ' SCS hydrographs need a named storm distribution. A blank cell or the
                            ' not-needed label stops the run.
                            If (Grid.Text = vbNullString Or Grid.Text = My.Resources.ExpressApp_Unnecessay_Input) And HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                                Msg = My.Resources.MainMenu_Invalid_Design_Storm_Distribution
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If
                            DIST(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumDIST), Grid.Text, True)

                        Case 7
                            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                                ' For SCS, the storm duration is 6 for the 6-hour distribution,
                                ' the entered value (0.25 to 24) for synthetic, and 24 otherwise.
                                Select Case DIST(Sc)

                                    Case ExpressEnums.EnumDIST.ExpressApp_SCS_6_Hr
                                        STDUR(Sc) = 6

                                    Case ExpressEnums.EnumDIST.ExpressApp_Synthetic
                                        If HHVal(Grid.Text) < 0.25 Or HHVal(Grid.Text) > 24 Then
                                            Msg = My.Resources.MainMenu_Storm_Duration_must_be_greater_than_0_25_and_equal_or_less_than_24_Hrs
                                            MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                            Grid.Focus()
                                            Exit Sub
                                        End If
                                        STDUR(Sc) = HHVal(Grid.Text)

                                    Case Else
                                        STDUR(Sc) = 24
                                End Select

                            End If

                        Case 8

                            ' Entries outside the allowed range get a default: 484 for SCS, or 1
                            ' for the others. For the remaining type, a default also sets FindMax,
                            ' which triggers the search over SHF after the storage estimate.
                            FindMax = False
                            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                                If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) >= 1000 Then
                                    SHF(Sc) = 484
                                Else
                                    SHF(Sc) = HHVal(Grid.Text)
                                End If
                            ElseIf HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Rational Then
                                If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) >= 10 Then
                                    SHF(Sc) = 1
                                Else
                                    SHF(Sc) = HHVal(Grid.Text)
                                End If
                            Else
                                If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) >= 20 Then
                                    SHF(Sc) = 1
                                    FindMax = True
                                Else
                                    SHF(Sc) = HHVal(Grid.Text)
                                    FindMax = False
                                End If
                            End If

                        Case 9
                            FI(Sc) = HHVal(Grid.Text)
                            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                                ' Checks that the precipitation entry chosen by
                                ' ReturnPeriodIndex(FI) is non-zero for the selected SCS
                                ' distribution.
                                If DIST(Sc) = ExpressEnums.EnumDIST.ExpressApp_SCS_6_Hr And SCS6(ReturnPeriodIndex(FI(Sc))).EngValue = 0 Then
                                    Msg = My.Resources.MainMenu_SCS_6_Hour_Precipitation_must_be_greater_than_0__Check_Precipitation_Manager_
                                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                    Grid.Focus()
                                    Exit Sub
                                ElseIf (DIST(Sc) = ExpressEnums.EnumDIST.ExpressApp_Type_I Or DIST(Sc) = ExpressEnums.EnumDIST.ExpressApp_Type_II Or DIST(Sc) = ExpressEnums.EnumDIST.ExpressApp_Type_III Or DIST(Sc) = ExpressEnums.EnumDIST.ExpressApp_Type_IA) And SCSP(ReturnPeriodIndex(FI(Sc))).EngValue = 0 Then
                                    Msg = My.Resources.MainMenu_SCS_24_Hour_Precipitation_must_be_greater_than_0__Check_Precipitation_Manager_
                                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                    Grid.Focus()
                                    Exit Sub
                                End If
                            End If

                        Case 10
                            ' A negative target flow is replaced with 0, which later skips the
                            ' storage estimate.
                            If HHVal(Grid.Text) < 0 Then Grid.Text = "0"
                            QTarget(Sc).Value = HHVal(Grid.Text)

                    End Select

                Next InputRow
                ' Inputs are saved once validation is done and before the hydrograph routines run.
                SaveVariables(CShort(Task), HYD_RADIO)
                Select Case HydType(Sc)

                    Case ExpressEnums.EnumHydType.ExpressApp_Rational, ExpressEnums.EnumHydType.ExpressApp_Mod_Rational
                        RAT()
                    Case ExpressEnums.EnumHydType.ExpressApp_SCS
                        UnitHyd()
                        ' A UnitHyd failure clears the flag before SCSCALC runs, so the check
                        ' after the Select only reflects SCSCALC.
                        If ErrorCalcStop Then
                            HydCurrentCalc(Sc) = False
                            ErrorCalcStop = False
                        End If
                        SCSCALC()
                End Select

                If ErrorCalcStop = False Then
                    HydCurrentCalc(Sc) = True
                Else
                    ErrorCalcStop = False
                    HydCurrentCalc(Sc) = False
                End If

                For I = 1 To PN
                    If Hydro(I) < 0.01 And I * DUR(Sc) > TPK(Sc) Then GoTo EndHyd
                Next I
EndHyd:
                HydNPoints = I
                If HydNPoints > PN Then HydNPoints = PN
                If HydNPoints <= 0 Then
                    HydNPoints = 10
                End If

                ' For rational types, the storm duration is derived from the trimmed length. For
                ' example, 75 points × DUR 1 / 60 gives 1.25.
                If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Rational Or HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Mod_Rational Then
                    STDUR(Sc) = CShort(HydNPoints * DUR(Sc)) / 60
                End If

                ' ReDim without Preserve clears these arrays, so VOLIn(0) is 0 when the running
                ' sum below starts.
                ReDim PStage(StageMax)
                ReDim ReqDia(StageMax)
                ReDim ReqVel(StageMax)
                ReDim Hyd(HydNPoints)
                ReDim VOLIn(HydNPoints)
                ReDim HOut(HydNPoints)
                ReDim VOLOut(HydNPoints)
                ReDim ReqStor(HydNPoints)

                For I = 1 To HydNPoints
                    Hyd(I) = Hydro(I)
                    ' The cumulative inflow volume is built by the trapezoid rule, one step at a
                    ' time. For example, flows 0, 10 and 20 with DUR 1 give VOLIn 300, then 300 +
                    ' 900 = 1200.
                    VOLIn(I) = VOLIn(I - 1) + (Hydro(I - 1) + Hydro(I)) * 0.5 * DUR(Sc) * 60
                Next I

                ' The storage estimate runs only for a positive target flow after a successful
                ' hydrograph.
                If QTarget(Sc).EngValue > 0 And ErrorCalcStop = False Then
                    StorEstimate()
                    If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Mod_Rational And FindMax Then
                        QM = 0
                        ' The SHF search starts 0.01 above the current value and steps by 0.01 up
                        ' to 20. Each step rebuilds the hydrograph and, while QPK is still at
                        ' least the target, keeps the SHF that gives the largest MSTOR. The first
                        ' step where QPK falls below the target ends the search.
                        X4 = SHF(Sc)
                        SHF(Sc) = SHF(Sc) + 0.01
                        Do While SHF(Sc) <= 20
                            RAT()
                            For I = 1 To PN
                                If Hydro(I) < 0.01 And I * DUR(Sc) > TPK(Sc) Then GoTo EndHyd1
                            Next I
EndHyd1:
                            HydNPoints = I
                            If HydNPoints > PN Then HydNPoints = PN
                            If HydNPoints <= 0 Then
                                HydNPoints = 10
                            End If

                            STDUR(Sc) = CShort(HydNPoints * DUR(Sc)) / 60
                            ReDim PStage(StageMax)
                            ReDim ReqDia(StageMax)
                            ReDim ReqVel(StageMax)
                            ReDim Hyd(HydNPoints)
                            ReDim VOLIn(HydNPoints)
                            ReDim HOut(HydNPoints)
                            ReDim VOLOut(HydNPoints)
                            ReDim ReqStor(HydNPoints)

                            For I = 1 To HydNPoints
                                Hyd(I) = Hydro(I)
                                VOLIn(I) = VOLIn(I - 1) + (Hydro(I - 1) + Hydro(I)) * 0.5 * DUR(Sc) * 60
                            Next I
                            If QTarget(Sc).EngValue <= QPK(Sc).EngValue Then
                                StorEstimate()
                                If MSTOR(Sc).EngValue > QM Then
                                    QM = MSTOR(Sc).EngValue
                                    X4 = SHF(Sc)
                                End If
                            Else
                                Exit Do
                            End If
                            SHF(Sc) = SHF(Sc) + 0.01F
                        Loop
                        ' The best SHF is restored and the hydrograph, its length and its volumes
                        ' are rebuilt once more, so the stored results match that SHF and not the
                        ' last one tried.
                        SHF(Sc) = X4
                        FindMax = False
                        ' Recompute
                        RAT()
                        For I = 1 To PN
                            If Hydro(I) < 0.01 And I * DUR(Sc) > TPK(Sc) Then GoTo EndHyd4
                        Next I
EndHyd4:
                        HydNPoints = I
                        If HydNPoints > PN Then HydNPoints = PN
                        If HydNPoints <= 0 Then
                            HydNPoints = 10
                        End If
                        STDUR(Sc) = CShort(HydNPoints * DUR(Sc)) / 60

                        ReDim PStage(StageMax)
                        ReDim ReqDia(StageMax)
                        ReDim ReqVel(StageMax)
                        ReDim Hyd(HydNPoints)
                        ReDim VOLIn(HydNPoints)
                        ReDim HOut(HydNPoints)
                        ReDim VOLOut(HydNPoints)
                        ReDim ReqStor(HydNPoints)

                        For I = 1 To HydNPoints
                            Hyd(I) = Hydro(I)
                            VOLIn(I) = VOLIn(I - 1) + (Hydro(I - 1) + Hydro(I)) * 0.5 * DUR(Sc) * 60
                        Next I
                        StorEstimate()
                    End If
                    If ErrorCalcStop = False Then
                        HydCurrentCalc(Sc) = True
                        For I = 1 To HydNPoints
                            ' The cumulative outflow adds HOut × DUR × 60 at each step, a
                            ' rectangular sum unlike the trapezoid sum used for inflow.
                            VOLOut(I) = VOLOut(I - 1) + HOut(I) * DUR(Sc) * 60 ' Direct Detention Pond
                        Next I
                    Else
                        ErrorCalcStop = False
                        HydCurrentCalc(Sc) = False
                        FindMax = False
                    End If
                End If
                ' The bar is set to the point count before HydReport and reset after it, all while
                ' SettingUpScreen is raised.
                ProgressBar.Minimum = 0
                ProgressBar.Maximum = HydNPoints
                SettingUpScreen = True
                HydReport()
                ProgressBar.Value = ProgressBar.Minimum
                HydGridSet()
                Me.Cursor = Cursors.Default
                If HydCurrentCalc(Sc) Then
                    DiagBut.Enabled = True
                    Pic1.Focus()
                    Application.DoEvents()
                    Tips.Text = vbNullString
                End If
                SettingUpScreen = False
            Case TskWEIR

                ' Rows 2 to 9 are read in order. WeirType must already be set, and row 5 and later
                ' rows check against the length and depth stored by rows 3 and 4.
                WeirCurrentCalc(Sc) = False
                Grid.Col = 2

                For InputRow = 2 To Grid.Rows - 1

                    SettingUpScreen = True
                    Grid.Row = InputRow
                    SettingUpScreen = False

                    Select Case InputRow

                        Case 2
                            WeirCrest(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumWeirCrest), Grid.Text, True)
                        Case 3
                            Select Case WeirType(Sc)
                                Case ExpressEnums.EnumWeirType.ExpressApp_Circular
                                    If HHVal(Grid.Text) <= 0 Then
                                        Msg = My.Resources.MainMenu_Diameter_must_be_greater_than_0
                                        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                        Grid.Focus()
                                        Exit Sub
                                    End If
                                Case ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                                    If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) > 120 Then
                                        Msg = My.Resources.MainMenu_Angle_must_be_greater_than_0_and_equal_or_less_than_120_degrees
                                        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                        Grid.Focus()
                                        Exit Sub
                                    End If
                                Case Else
                                    If HHVal(Grid.Text) <= 0 Then
                                        Msg = My.Resources.MainMenu_Bottom_Length_must_be_greater_than_0
                                        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                        Grid.Focus()
                                        Exit Sub
                                    End If
                            End Select

                            ' A V-notch entry is an angle in (0, 120] and goes straight into
                            ' EngValue, while the other weir types store a length through Value.
                            If WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_V_Notch Then
                                WeirL(Sc).EngValue = HHVal(Grid.Text)
                            Else
                                WeirL(Sc).Value = HHVal(Grid.Text)
                            End If

                        Case 4
                            If HHVal(Grid.Text) <= 0 And Not WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_Circular Then
                                Msg = My.Resources.MainMenu_Total_Depth_must_be_greater_than_0
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                Grid.Focus()
                                Exit Sub
                            End If
                            WeirD(Sc).Value = HHVal(Grid.Text)
                            ' A circular weir's total depth must equal half the diameter. If it
                            ' does not, the depth is corrected, shown in the cell, and the run
                            ' stops so the user sees the new value and runs again.
                            If WeirD(Sc).EngValue <> WeirL(Sc).EngValue * 0.5 And WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_Circular Then
                                Msg = My.Resources.MainMenu_Total_Depth_must_be_1_2_diameter_
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                WeirD(Sc).EngValue = WeirL(Sc).EngValue * 0.5
                                Grid.Text = VB6.Format(WeirD(Sc).Value, UnitFormat)
                                Grid.Focus()
                                Exit Sub
                            End If
                        Case 5
                            Select Case WeirType(Sc)
                                Case ExpressEnums.EnumWeirType.ExpressApp_Compound
                                    ' The meaning of row 5 depends on the weir type: for compound
                                    ' x in (0, WeirL], for trapezoidal z in (0, 4], and for
                                    ' proportional a in (0, WeirD).
                                    If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) > WeirL(Sc).Value Then
                                        Msg = My.Resources.MainMenu_Length__x_must_be_greater_than_0_and_less_than & VB6.Format(WeirL(Sc).Value, UnitFormat)
                                        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                        Grid.Focus()
                                        Exit Sub
                                    End If
                                    Weirx(Sc).Value = HHVal(Grid.Text)
                                Case ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                                    If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) > 4 Then
                                        Msg = My.Resources.MainMenu_Side_Slope__z_must_be_greater_than_0_and_equal_or_less_than_4
                                        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                        Grid.Focus()
                                        Exit Sub
                                    End If
                                    Weirz(Sc) = HHVal(Grid.Text)
                                Case ExpressEnums.EnumWeirType.ExpressApp_Proportional
                                    If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) >= WeirD(Sc).Value Then
                                        Msg = My.Resources.ExpressApp_Depth__a_must_be_greater_than_0_and_less_ & VB6.Format(WeirD(Sc).Value, UnitFormat)
                                        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                        Grid.Focus()
                                        Exit Sub
                                    End If
                                    Weira(Sc).Value = HHVal(Grid.Text)
                            End Select
                        Case 6
                            If WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_Compound Then
                                If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) >= WeirD(Sc).Value Then
                                    Msg = My.Resources.ExpressApp_Depth__a_must_be_greater_than_0_and_less_ & VB6.Format(WeirD(Sc).Value, UnitFormat)
                                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                    Grid.Focus()
                                    Exit Sub
                                End If
                                Weira(Sc).Value = HHVal(Grid.Text)
                            End If
                        Case 7
                            WeirCoeff(Sc) = HHVal(Grid.Text)
                            ' A coefficient of zero or less is replaced by the value from
                            ' GetWeirCoeff.
                            If WeirCoeff(Sc) <= 0 Then WeirCoeff(Sc) = GetWeirCoeff()

                        Case 8
                            WeirMethod(Sc) = EnumFuncs.StringToEnum(GetType(ExpressEnums.EnumWeirMethod), Grid.Text, True)

                        Case 9
                            Select Case WeirMethod(Sc)

                                Case ExpressEnums.EnumWeirMethod.ExpressApp_Q_vs_Depth
                                    ' For the depth series, the count defaults to 10 below 1 and
                                    ' is capped at 50. It also sets WeirNPoints for sizing the
                                    ' arrays.
                                    If HHVal(Grid.Text) < 1 Then
                                        WeirQINCR(Sc) = 10
                                    Else
                                        WeirQINCR(Sc) = CShort(HHVal(Grid.Text))
                                    End If
                                    If WeirQINCR(Sc) > 50 Then WeirQINCR(Sc) = 50
                                    WeirNPoints = WeirQINCR(Sc)

                                Case ExpressEnums.EnumWeirMethod.ExpressApp_Known_Q
                                    If HHVal(Grid.Text) <= 0 Then
                                        Msg = My.Resources.MainMenu_Invalid_Known_Q
                                        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                        Grid.Focus()
                                        Exit Sub
                                    Else
                                        WeirQMax(Sc).Value = HHVal(Grid.Text)
                                    End If
                                    WeirNPoints = 1
                                Case ExpressEnums.EnumWeirMethod.ExpressApp_Known_Depth
                                    WeirNPoints = 1
                                    WeirKnownD(Sc).Value = HHVal(Grid.Text)
                                    ' A known depth outside (0, WeirD] is replaced with WeirD and
                                    ' shown, and the run stops so the corrected value can be
                                    ' checked.
                                    If WeirKnownD(Sc).EngValue > WeirD(Sc).EngValue Or WeirKnownD(Sc).EngValue <= 0 Then
                                        Msg = My.Resources.MainMenu_Invalid_Known_Depth
                                        MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                        WeirKnownD(Sc).EngValue = WeirD(Sc).EngValue
                                        Grid.Text = VB6.Format(WeirKnownD(Sc).Value, UnitFormat)
                                        Grid.Focus()
                                        Exit Sub
                                    End If
                            End Select
                    End Select

                Next InputRow
                ' Inputs are saved after validation. ReDim then clears the result arrays, which
                ' are sized for slots 0 to WeirNPoints.
                SaveVariables(CShort(Task), WEIR_RADIO)
                ReDim WeirQ(WeirNPoints)
                ReDim WeirDepth(WeirNPoints)
                ReDim WeirTopWid(WeirNPoints)
                ReDim WeirArea(WeirNPoints)
                ReDim WeirVel(WeirNPoints)
                ReDim WeirEGL(WeirNPoints)

                ErrorCalcStop = False
                WeirCurrentCalc(Sc) = False
                Select Case WeirMethod(Sc)

                    Case ExpressEnums.EnumWeirMethod.ExpressApp_Q_vs_Depth
                        ProgressBar.Minimum = 0
                        ProgressBar.Maximum = CInt(WeirD(Sc).EngValue + 0.01)
                        J = 0
                        ' Depths step evenly up to WeirD, with the 0.001 margin keeping the last
                        ' depth despite rounding. Each ComputeWeir result is read from slot 0 and
                        ' copied to slot J.
                        For Y = WeirD(Sc).EngValue / WeirQINCR(Sc) To WeirD(Sc).EngValue + 0.001 Step WeirD(Sc).EngValue / WeirQINCR(Sc)
                            ProgressBar.Value = CInt(Y)
                            If Y > 0 Then
                                ComputeWeir(Y)
                                If ErrorCalcStop = False Then ' do not compute .Qfor this flow and go to next flow)
                                    WeirCurrentCalc(Sc) = True
                                    J = J + 1
                                    WeirQ(J).EngValue = WeirQ(0).EngValue
                                    WeirDepth(J).EngValue = WeirDepth(0).EngValue
                                    WeirTopWid(J).EngValue = WeirTopWid(0).EngValue
                                    WeirArea(J).EngValue = WeirArea(0).EngValue
                                    WeirVel(J).EngValue = WeirVel(0).EngValue
                                    WeirEGL(J).EngValue = WeirEGL(0).EngValue
                                Else
                                    ' On failure the slot is still counted, WeirNPoints is fixed
                                    ' at J, and the remaining depths are skipped.
                                    ErrorCalcStop = False
                                    J = J + 1
                                    WeirCurrentCalc(Sc) = True
                                    WeirNPoints = J
                                    GoTo EndWeirCalc
                                End If
                            End If
                        Next Y
                    Case ExpressEnums.EnumWeirMethod.ExpressApp_Known_Q
                        ProgressBar.Minimum = 0
                        ProgressBar.Maximum = WeirNPoints
                        ' A known flow is passed through WeirQ(0) with depth 0. The known-depth
                        ' case passes WeirQ(0) = 0 and the depth, the same mode choice as the
                        ' channel task.
                        WeirQ(0).EngValue = WeirQMax(Sc).EngValue
                        Y = 0
                        J = 1
                        ComputeWeir(Y)
                        If ErrorCalcStop = False Then ' do not compute .Qfor this flow and go to next flow)
                            WeirCurrentCalc(Sc) = True
                            WeirQ(J).EngValue = WeirQ(0).EngValue
                            WeirDepth(J).EngValue = WeirDepth(0).EngValue
                            WeirTopWid(J).EngValue = WeirTopWid(0).EngValue
                            WeirArea(J).EngValue = WeirArea(0).EngValue
                            WeirVel(J).EngValue = WeirVel(0).EngValue
                            WeirEGL(J).EngValue = WeirEGL(0).EngValue
                        Else
                            ErrorCalcStop = False
                            WeirCurrentCalc(Sc) = False
                        End If
                    Case ExpressEnums.EnumWeirMethod.ExpressApp_Known_Depth
                        ProgressBar.Minimum = 0
                        ProgressBar.Maximum = WeirNPoints
                        WeirQ(0).EngValue = 0
                        Y = WeirKnownD(Sc).EngValue
                        J = 1
                        ComputeWeir(Y)
                        If ErrorCalcStop = False Then ' do not compute .Qfor this flow and go to next flow)
                            WeirCurrentCalc(Sc) = True
                            WeirQ(J).EngValue = WeirQ(0).EngValue
                            WeirDepth(J).EngValue = WeirDepth(0).EngValue
                            WeirTopWid(J).EngValue = WeirTopWid(0).EngValue
                            WeirArea(J).EngValue = WeirArea(0).EngValue
                            WeirVel(J).EngValue = WeirVel(0).EngValue
                            WeirEGL(J).EngValue = WeirEGL(0).EngValue
                        Else
                            ErrorCalcStop = False
                            WeirCurrentCalc(Sc) = False
                        End If
                End Select
EndWeirCalc:
                ProgressBar.Value = ProgressBar.Minimum
                ' Normalises the flag: the result counts as current only if the flag is set and no
                ' error is left pending. The flag is cleared either way before reporting.
                If ErrorCalcStop = False And WeirCurrentCalc(Sc) Then
                    WeirCurrentCalc(Sc) = True
                Else
                    ErrorCalcStop = False
                    WeirCurrentCalc(Sc) = False
                End If
                ProgressBar.Minimum = 0
                ProgressBar.Maximum = WeirNPoints
                SettingUpScreen = True
                WeirReport()
                ProgressBar.Value = ProgressBar.Minimum
                WeirGridSet()
                Me.Cursor = Cursors.Default
                If WeirCurrentCalc(Sc) Then
                    DiagBut.Enabled = True
                    GridCR.Focus()
                    Application.DoEvents()
                    Tips.Text = vbNullString
                End If
                SettingUpScreen = False
        End Select
        ' Reached only when no validation Exit Sub was taken, so RunButClicked is set only by runs
        ' that got past validation.
        RunButClicked = True
    End Sub
End Class
