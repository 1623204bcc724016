' Validates one edited value in column 2 of the input grid and writes it into the array entries at
' index Sc, then rewrites the cell with the stored value in its display format. Task picks the
' input sheet, and the edited row picks the field: task 1 covers culvert rows, task 2 the channel
' section, task 3 the inlet, task 4 the hydrograph and task 5 the weir. Grid.Text always reads the
' cell under the grid cursor, so the handler moves .Row and .Col to reach neighbouring cells, and
' the order of those moves decides which cell each write lands in. Fields tied to one another,
' such as slope and upstream invert, span and rise, or culvert type and entrance, are recomputed
' and redisplayed together. Tasks 2 to 5 end by passing the current type's radio index to
' SaveVariables; task 1 and the early Return paths skip that call.
Imports C1.Win.C1FlexGrid
Imports Express.ExpressEnums
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MainMenu
    Inherits UserControl

    ''' <summary>
    ''' Raised after any cell edit. Only column 2 holds editable values; column 1 holds labels that
    ''' some cases rewrite.
    ''' </summary>
    Private Sub Grid_AfterEdit(eventSender As Object, eventArgs As RowColEventArgs) Handles Grid.AfterEdit
        ' Set before the column check, so an edit in any column marks the data as needing to be
        ' saved.
        INeedSaved = True
        If eventArgs.Col <> 2 Then Return
        With Grid
            ' Putting the cursor on the edited cell makes Grid.Text and .Text refer to it until a
            ' case moves .Row or .Col.
            .Col = eventArgs.Col
            .Row = eventArgs.Row
            Select Case Task
                Case 1 'channels
                    ' Rows 1 to 18 of task 1 map one to one onto fields. A row with no Case here
                    ' only gets INeedSaved set.
                    Select Case eventArgs.Row
                        Case 1 'invert down
                            ' Zero or a negative invert is stored as EngValue 0. Any positive
                            ' entry goes through Value. Either way the cell is redrawn from Value.
                            If HHVal(Grid.Text) <= 0 Then
                                INVD(Sc).EngValue = 0.0F ' [1, ft]
                            Else
                                INVD(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                            End If
                            .Text = VB6.Format(INVD(Sc).Value, UnitFormat)
                        Case 2 'rise
                            ' Unlike the invert, a rise of exactly 0 is accepted through Value.
                            ' Only negative entries are forced to EngValue 0.
                            If HHVal(Grid.Text) < 0 Then
                                RLC(Sc).EngValue = 0.0F ' [0, ft]
                            Else
                                RLC(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                            End If
                            .Text = VB6.Format(RLC(Sc).Value, UnitFormat)
                        ' Slope is typed as a percent but stored as a fraction, and it drives the
                        ' upstream invert shown in row 4.
                        Case 3 'percent slope 
                            ' A non-positive slope clears both SLINV and the upstream invert and
                            ' shows the design placeholder in rows 3 and 4, leaving the cursor on
                            ' row 4.
                            If HHVal(Grid.Text) <= 0 Then ' ( or is .engvalue = 0)
                                SLINV(Sc) = 0.0F ' ft
                                INVU(Sc).EngValue = 0.0F ' (.SLinv(sc) * .Prlen(sc))
                                .Text = My.Resources.MainMenu_Design
                                .Row = 4
                                .Text = My.Resources.MainMenu_Design
                            Else
                                ' For example, an entry of 2 gives SLINV 0.02. It is shown again
                                ' as 2 in the display format.
                                SLINV(Sc) = HHVal(Grid.Text) / 100 ' in feet/feet
                                .Text = VB6.Format(SLINV(Sc) * 100, UnitFormat)
                                ' Worked with EngValues: INVD 100 and RLC 200 at SLINV 0.02 give
                                ' INVU = 100 + 200 * 0.02 = 104. This uses RLC, not PRISE, as the
                                ' run length.
                                INVU(Sc).EngValue = INVD(Sc).EngValue + RLC(Sc).EngValue * SLINV(Sc)
                                .Row = 4
                                .Text = VB6.Format(INVU(Sc).Value, UnitFormat)
                            End If
                        ' The reverse of row 3: entering an upstream invert recomputes the slope
                        ' shown in row 3, and the cursor ends back on row 4.
                        Case 4 'invert up
                            ' A non-positive upstream invert clears the slope too, putting the
                            ' design placeholder in rows 3 and 4.
                            If HHVal(Grid.Text) <= 0 Then ' >> can slin be negative
                                INVU(Sc).EngValue = 0.0F '(.Prlen(sc) * .SLinv(sc))
                                SLINV(Sc) = 0.0F
                                .Text = My.Resources.MainMenu_Design
                                .Row = 3
                                .Text = My.Resources.MainMenu_Design
                                .Row = 4
                            Else
                                INVU(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                                .Text = VB6.Format(INVU(Sc).Value, UnitFormat)
                                ' The guard stops a division by zero when RLC is 0, in which case
                                ' the slope is set to 0.
                                If RLC(Sc).EngValue <> 0 Then
                                    ' Continuing the row 3 example, INVU 104, INVD 100 and RLC 200
                                    ' give (104 - 100) / 200 = 0.02, which row 3 shows as 2.
                                    SLINV(Sc) = (INVU(Sc).EngValue - INVD(Sc).EngValue) / RLC(Sc).EngValue ' in feet/feet
                                Else
                                    SLINV(Sc) = 0.0F
                                End If
                                .Row = 3
                                .Text = VB6.Format(SLINV(Sc) * 100, UnitFormat)
                                .Row = 4
                            End If
                        ' The cell value is divided by InchPerFt * LengthIn2MM.Factor to store
                        ' feet, and the display multiplies it back.
                        Case 5 'length
                            ' A non-positive entry zeroes PRISE and shows the design placeholder
                            ' instead of a number.
                            If HHVal(Grid.Text) <= 0 Then
                                PRISE(Sc).EngValue = 0.0F ' [0.001, ft]
                                .Text = My.Resources.MainMenu_Design
                            Else
                                ' If InchPerFt * LengthIn2MM.Factor came to 12, an entry of 36
                                ' would store 3 ft and redisplay as 36.
                                PRISE(Sc).EngValue = HHVal(Grid.Text) / (InchPerFt * LengthIn2MM.Factor) ' in feet
                                .Text = VB6.Format(PRISE(Sc).EngValue * InchPerFt * LengthIn2MM.Factor, UnitFormat)
                            End If
                        ' Changing the shape cascades. The culvert type in row 10 is adjusted to
                        ' fit the new shape, then the entrance in row 11 is adjusted to fit that
                        ' type, in that order.
                        Case 6 ' type
                            LType(Sc) = CInt(EnumFuncs.StringToEnum(GetType(EnumLType), Grid.Text, True))
                            ' Text that StringToEnum maps to 0 falls back to the circular shape,
                            ' so LType never stays at 0 after this row.
                            If LType(Sc) = 0 Then LType(Sc) = EnumLType.ExpressApp_Circular
                            .Text = EnumFuncs.EnumToString(GetType(EnumLType), LType(Sc), True)
                            ' ModifyEnumCulvertType receives both the shape and the current type
                            ' and returns the type to keep, so it must run after LType is settled.
                            CulvertType(Sc) = EnumFuncs.ModifyEnumCulvertType(LType(Sc), CulvertType(Sc))
                            .Row = 10
                            .Text = EnumFuncs.EnumToString(GetType(EnumCulvertType), CulvertType(Sc), True)
                            CulvertEntrance(Sc) = EnumFuncs.ModifyEnumCulvertEntrance(CulvertType(Sc), CulvertEntrance(Sc))
                            .Row = 11
                            .Text = EnumFuncs.EnumToString(GetType(EnumCulvertEntrance), CulvertEntrance(Sc), True)
                        Case 7 'length of span 
                            ' The entry is first converted to feet the same way as row 5, then the
                            ' shape may override it.
                            PSPAN(Sc).EngValue = HHVal(Grid.Text) / (InchPerFt * LengthIn2MM.Factor)
                            ' For a circular shape, or a non-positive entry, the span is set equal
                            ' to PRISE.
                            If HHVal(Grid.Text) <= 0 Or LType(Sc) = EnumLType.ExpressApp_Circular Then ' in feet
                                PSPAN(Sc).EngValue = PRISE(Sc).EngValue
                            End If
                            ' An arch span becomes twice PRISE whatever was typed. For example,
                            ' PRISE 3 ft gives a span of 6 ft.
                            If LType(Sc) = EnumLType.ExpressApp_Arch Then ' in feet
                                PSPAN(Sc).EngValue = 2 * PRISE(Sc).EngValue
                            End If
                            .Text = VB6.Format(PSPAN(Sc).EngValue * InchPerFt * LengthIn2MM.Factor, UnitFormat)
                        Case 8 'pipes/bar
                            ' A non-positive count is replaced in the cell by "1" before NB is
                            ' read back from the same cell text.
                            If HHVal(Grid.Text) <= 0 Then
                                .Text = "1"
                            End If
                            NB(Sc) = CShort(HHVal(Grid.Text))
                        Case 9 ' Manning's n
                            ' Entries outside the range above 0 up to 0.1 are replaced by 0.013.
                            ' For example, 0.5 or 0 both become 0.013 before NVC is read from the
                            ' cell.
                            If HHVal(Grid.Text) <= 0 Or HHVal(Grid.Text) > 0.1 Then
                                .Text = 0.013.ToString()
                            End If
                            NVC(Sc) = HHVal(Grid.Text)
                            .Text = VB6.Format(NVC(Sc), "0.000")
                        ' Editing row 10 directly re-applies ModifyEnumCulvertType against the
                        ' current shape in LType, so a type the shape rejects is changed. The
                        ' entrance in row 11 is then refitted.
                        Case 10 ' culvert or shape
                            CulvertType(Sc) = CInt(EnumFuncs.StringToEnum(GetType(EnumCulvertType), Grid.Text, True))
                            CulvertType(Sc) = EnumFuncs.ModifyEnumCulvertType(LType(Sc), CulvertType(Sc))
                            .Text = EnumFuncs.EnumToString(GetType(EnumCulvertType), CulvertType(Sc), True)
                            CulvertEntrance(Sc) = EnumFuncs.ModifyEnumCulvertEntrance(CulvertType(Sc), CulvertEntrance(Sc))
                            .Row = 11
                            .Text = EnumFuncs.EnumToString(GetType(EnumCulvertEntrance), CulvertEntrance(Sc), True)
                        Case 11 ' inlet
                            ' The entrance chosen here is passed through ModifyEnumCulvertEntrance
                            ' with the current culvert type, so row 11 can show a different entry
                            ' than the one picked.
                            CulvertEntrance(Sc) = CInt(EnumFuncs.StringToEnum(GetType(EnumCulvertEntrance), Grid.Text, True))
                            CulvertEntrance(Sc) = EnumFuncs.ModifyEnumCulvertEntrance(CulvertType(Sc), CulvertEntrance(Sc))
                            .Text = EnumFuncs.EnumToString(GetType(EnumCulvertEntrance), CulvertEntrance(Sc), True)
                        Case 12 ' top elevation
                            ' Negative top elevations are stored as EngValue 0, and any other
                            ' entry, including 0, goes through Value.
                            If HHVal(Grid.Text) < 0 Then ' >> should be ge then
                                TOPELEV(Sc).EngValue = 0.0F ' [0, ft]
                            Else
                                TOPELEV(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                            End If
                            .Text = VB6.Format(TOPELEV(Sc).Value, UnitFormat)
                        Case 13 ' top width
                            ' TOPWIDTH and CRESTWIDTH below follow the same rule as the top
                            ' elevation: negatives become EngValue 0 and everything else is taken
                            ' as entered.
                            If HHVal(Grid.Text) < 0 Then
                                TOPWIDTH(Sc).EngValue = 0.0F ' [0, (.PRISE(Sc) - .Nr(Sc) * .Dia(Sc))]
                            Else
                                TOPWIDTH(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                            End If
                            .Text = VB6.Format(TOPWIDTH(Sc).Value, UnitFormat)
                        Case 14 ' crest width
                            If HHVal(Grid.Text) < 0 Then
                                CRESTWIDTH(Sc).EngValue = 0.0F ' [0, .Bwidth(sc)]
                            Else
                                CRESTWIDTH(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                            End If
                            .Text = VB6.Format(CRESTWIDTH(Sc).Value, UnitFormat)
                        Case 15
                            ' QMIN accepts 0 and clamps only negatives. Rows 16 and 17 depend on
                            ' the value stored here.
                            If HHVal(Grid.Text) < 0 Then
                                QMIN(Sc).EngValue = 0.0F
                            Else
                                QMIN(Sc).Value = HHVal(Grid.Text)
                            End If
                            .Text = VB6.Format(QMIN(Sc).Value, UnitFormat)
                        Case 16 ' max discharge

                            ' A maximum not above the minimum collapses the range. QMax takes
                            ' QMIN's EngValue, the increment in row 17 is set to 0, and Return
                            ' skips the redraw at the end of the case.
                            If HHVal(Grid.Text) <= HHVal(QMIN(Sc).Value) Then
                                QMax(Sc).EngValue = QMIN(Sc).EngValue
                                .Text = VB6.Format(QMax(Sc).Value, UnitFormat)
                                .Row = 17
                                QINCR(Sc).EngValue = 0
                                .Text = VB6.Format(QINCR(Sc).Value, UnitFormat)
                                Return
                            Else
                                QMax(Sc).Value = HHVal(Grid.Text)
                            End If
                            .Text = VB6.Format(QMax(Sc).Value, UnitFormat)

                        ' The increment must be positive. A non-positive entry defaults to a tenth
                        ' of the range, so QMIN 10 and QMax 60 give an increment of 5.
                        Case 17 ' incr
                            If HHVal(Grid.Text) <= 0 Then ' this value must >=0
                                QINCR(Sc).EngValue = CSng((QMax(Sc).EngValue - QMIN(Sc).EngValue) * 0.1) ' [0, (maxq - minq)]
                            Else
                                QINCR(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                            End If
                            .Text = VB6.Format(QINCR(Sc).Value, UnitFormat)
                        Case 18
                            ' Row 18 is stored as raw text with no validation or reformatting.
                            StartHG(Sc) = Grid.Text
                    End Select

                Case 2 ' ' channel
                    Select Case eventArgs.Row
                        ' In task 2 row 2 is shared. For a gutter it holds Sx; for other channel
                        ' types it holds the bottom width. Triangular and circular sections get
                        ' the cell forced to "0" first.
                        Case 2 'Bottom Width/ side sx
                            If ChType(Sc) = EnumChType.ExpressApp_Triangular Or ChType(Sc) = EnumChType.ExpressApp_Circular Then
                                .Text = "0"
                            End If
                            If ChType(Sc) = EnumChType.ExpressApp_Gutter Then
                                Sx(Sc) = HHVal(Grid.Text) 'sx()
                                .Text = VB6.Format(Sx(Sc), "0.000")
                            Else  'b width
                                BWidth(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                                .Text = VB6.Format(BWidth(Sc).Value, UnitFormat)
                            End If
                            ' Rectangular and circular sections need no side slope, so row 3 is
                            ' marked unnecessary and the cursor is left there.
                            If ChType(Sc) = EnumChType.ExpressApp_Rectangular Or ChType(Sc) = EnumChType.ExpressApp_Circular Then
                                'dont need to input these now
                                .Row = 3
                                .Text = My.Resources.ExpressApp_Unnecessay_Input
                            End If
                        Case 3 'left side slope
                            ' Rectangular and circular sections force the cell to "0" before it is
                            ' read, so SideSlopeL becomes whatever HHVal yields for "0".
                            If ChType(Sc) = EnumChType.ExpressApp_Rectangular Or ChType(Sc) = EnumChType.ExpressApp_Circular Then
                                .Text = "0"
                            End If
                            SideSlopeL(Sc) = HHVal(Grid.Text) ' a higher leter means what #>>>
                            ' SideSlopeR is reset on every edit and only set again below for
                            ' triangular and trapezoidal sections.
                            SideSlopeR(Sc) = 0

                            If ChType(Sc) = EnumChType.ExpressApp_Triangular Or ChType(Sc) = EnumChType.ExpressApp_Trapezoidal Then
                                ' These shapes accept "left; right" in one cell. For example,
                                ' "2;3" gives left 2 and right 3 and is redrawn as "2.0; 3.0". A
                                ' single "2" gives left 2 and right 0.
                                Dim fd() As String = Grid.Text.Split(";"c)
                                If fd.Length = 1 Then
                                    SideSlopeL(Sc) = HHVal(fd(0)) ' v1.92
                                ElseIf fd.Length >= 2 Then
                                    SideSlopeL(Sc) = HHVal(fd(0)) ' v1.92
                                    SideSlopeR(Sc) = HHVal(fd(1)) ' v1.92
                                End If
                                .Text = String.Format("{0}; {1}", VB6.Format(SideSlopeL(Sc), "0.0#"), VB6.Format(SideSlopeR(Sc), "0.0#")) ' a higher leter means what #>>>
                            Else
                                ' For a gutter, row 3 holds Sw instead of a side slope, and
                                ' SideSlopeL keeps the value read from the cell above.
                                If ChType(Sc) = EnumChType.ExpressApp_Gutter Then
                                    Sw(Sc) = HHVal(Grid.Text) 'sx()
                                    .Text = VB6.Format(Sw(Sc), "0.000")
                                Else
                                    .Text = VB6.Format(SideSlopeL(Sc), "0.0#") ' a higher leter means what #>>>
                                End If
                            End If
                        Case 4 'Depth/ diameter/DGutterDepth
                            DepthDia(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                            .Text = VB6.Format(DepthDia(Sc).Value, UnitFormat)
                            ' For a gutter, the same EngValue is copied into GutterWidth, so both
                            ' fields stay equal after this row.
                            If ChType(Sc) = EnumChType.ExpressApp_Gutter Then
                                GutterWidth(Sc).EngValue = DepthDia(Sc).EngValue ' in feet
                            End If
                        Case 5 'invert elevation
                            ChInvEl(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                            .Text = VB6.Format(ChInvEl(Sc).Value, UnitFormat)
                        Case 6 ' chsslinv
                            ' Stored exactly as entered, with no conversion or clamping, as is the
                            ' value in row 7.
                            ChSLINV(Sc) = HHVal(Grid.Text) ' in feet/feet
                            .Text = VB6.Format(ChSLINV(Sc), UnitFormat)
                        Case 7 ' chnvc man n
                            ChNVC(Sc) = HHVal(Grid.Text)
                            .Text = VB6.Format(ChNVC(Sc), "0.000")
                        ' The method choice relabels row 9, both its column 1 label and its column
                        ' 2 meaning. ComboList is cleared so the label cell is plain text.
                        Case 8 'Method
                            ChMethod(Sc) = CInt(EnumFuncs.StringToEnum(GetType(EnumChMethod), Grid.Text, True))
                            .Col = 1
                            .Row = 9
                            .ComboList = String.Empty
                            Select Case ChMethod(Sc)
                                ' For Q versus depth, row 9 holds a whole count of increments.
                                ' Zero or less defaults to 10, and anything above 50 is cut to 50.
                                Case EnumChMethod.ExpressApp_Q_vs_Depth
                                    .Text = My.Resources.MainMenu_Increments___
                                    .Col = 2
                                    If HHVal(Grid.Text) <= 0 Then
                                        ChQINCR(Sc) = 10 ' [1, 50]
                                    Else
                                        ' Int drops the fraction, so 7.9 becomes 7 and 75 becomes
                                        ' 50 after the cap below.
                                        ChQINCR(Sc) = Int(HHVal(Grid.Text))
                                    End If
                                    If ChQINCR(Sc) > 50 Then
                                        ChQINCR(Sc) = 50
                                    End If
                                    .Text = VB6.Format(ChQINCR(Sc), "0")
                                ' For the known depth and known Q methods only the label changes.
                                ' The value in column 2 of row 9 is left as it was.
                                Case EnumChMethod.ExpressApp_Known_Depth
                                    .Text = String.Format(My.Resources.MainMenu_Depth__0____, UnitFeet)
                                Case EnumChMethod.ExpressApp_Known_Q
                                    .Text = String.Format(My.Resources.MainMenu_Q__0____, UnitQ)
                            End Select
                        ' Row 9 is read according to the method chosen in row 8, so the same cell
                        ' can hold a count, a discharge or a depth.
                        Case 9 ' incr/q known
                            Select Case ChMethod(Sc)
                                Case EnumChMethod.ExpressApp_Q_vs_Depth
                                    If HHVal(Grid.Text) <= 0 Then
                                        ChQINCR(Sc) = 10 ' [1, 50]
                                    Else
                                        ChQINCR(Sc) = Int(HHVal(Grid.Text))
                                    End If
                                    If ChQINCR(Sc) > 50 Then
                                        ChQINCR(Sc) = 50
                                    End If
                                    .Text = VB6.Format(ChQINCR(Sc), "0")
                                Case EnumChMethod.ExpressApp_Known_Q
                                    ' For a known Q, the single entry fills both the minimum and
                                    ' the maximum, giving a zero-width range.
                                    ChQMIN(Sc).Value = HHVal(Grid.Text)
                                    ChQMax(Sc).Value = ChQMIN(Sc).Value
                                Case Else
                                    ChKnownD(Sc).Value = HHVal(Grid.Text)
                            End Select
                    End Select
                    ' Saving runs after every task 2 edit, including rows with no Case, keyed by
                    ' the radio index of the current channel type.
                    SaveVariables(2, GetRadioIndex(2, ChType(Sc)))

                Case 3 ' inlet

                    Select Case eventArgs.Row
                        Case 2 'sag/getsag
                            ' A drop curb inlet cannot be on grade. Any other choice is reset to
                            ' sag and reported, and Return leaves without calling SaveVariables.
                            INLSAG(Sc) = CInt(EnumFuncs.StringToEnum(GetType(EnumINLSAG), Grid.Text, True))
                            If InlType(Sc) = EnumInlType.ExpressApp_Drop_Curb And INLSAG(Sc) <> EnumINLSAG.ExpressApp_Sag Then
                                INLSAG(Sc) = EnumINLSAG.ExpressApp_Sag
                                Msg = My.Resources.MainMenu_Drop_Curb_inlets_are_for_Sag_only
                                MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                                .Row = 2
                                .Text = My.Resources.ExpressApp_Sag
                                .Focus()
                                Return
                            End If
                            ' Sag and on-grade inlets use different rows. Sag inlets mark rows 13
                            ' and 14 unnecessary and show the grate area in row 5 only for
                            ' grate-bearing types. On-grade inlets mark row 5 unnecessary and
                            ' refill rows 13 and 14.
                            If INLSAG(Sc) = EnumINLSAG.ExpressApp_Sag Then
                                .Row = 5
                                If InlType(Sc) = EnumInlType.ExpressApp_Grate Or InlType(Sc) = EnumInlType.ExpressApp_Drop_Grate Or InlType(Sc) = EnumInlType.ExpressApp_Combination Then
                                    .Text = VB6.Format(GAREA(Sc).Value, UnitFormat)
                                Else
                                    .Text = My.Resources.ExpressApp_Unnecessay_Input
                                End If
                                .Row = 13
                                .Text = My.Resources.ExpressApp_Unnecessay_Input
                                .Row = 14
                                .Text = My.Resources.ExpressApp_Unnecessay_Input
                                .Row = 2
                            Else
                                .Row = 5
                                .Text = My.Resources.ExpressApp_Unnecessay_Input
                                .Row = 13
                                ' Row 13's existing text is read back here. The percent is stored
                                ' as a fraction and then redrawn, so a cell showing 2 stores INGS
                                ' 0.02.
                                INGS(Sc) = HHVal(Grid.Text) / 100
                                .Text = VB6.Format(INGS(Sc) * 100, UnitFormat)
                                .Row = 14
                                .Text = VB6.Format(GUTTERNV(Sc), "0.000")
                                ' A Manning value that has not been set shows DGutterNv in the
                                ' cell, but GUTTERNV itself is left unchanged here.
                                If GUTTERNV(Sc) <= 0 Then
                                    .Text = VB6.Format(DGutterNv, "0.000")
                                End If
                                .Row = 2
                            End If
                            ' Grate inlets have no curb opening, so rows 3 and 4 are marked
                            ' unnecessary. For on-grade grates the cursor is left on row 5.
                            If InlType(Sc) = EnumInlType.ExpressApp_Grate Or InlType(Sc) = EnumInlType.ExpressApp_Drop_Grate Then
                                .Row = 3
                                .Text = My.Resources.ExpressApp_Unnecessay_Input
                                .Row = 4
                                .Text = My.Resources.ExpressApp_Unnecessay_Input
                                If INLSAG(Sc) <> EnumINLSAG.ExpressApp_Sag Then .Row = 5
                            End If
                        Case 3 'inlet-height/t
                            ' For curb-bearing inlet types, an entry of exactly 0 means the length
                            ' is to be designed. Other types store 0 as entered.
                            If (InlType(Sc) = EnumInlType.ExpressApp_Curb Or InlType(Sc) = EnumInlType.ExpressApp_Drop_Curb Or InlType(Sc) = EnumInlType.ExpressApp_Combination) And HHVal(Grid.Text) = 0 Then
                                INL(Sc).EngValue = 0.0F
                                .Text = My.Resources.MainMenu_Design
                            Else
                                INL(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                                .Text = VB6.Format(INL(Sc).Value, UnitFormat)
                            End If
                        Case 4 'throat-height/h
                            ' A non-positive throat height falls back to DThroatHt, which is
                            ' written as an EngValue and redisplayed through Value.
                            If HHVal(Grid.Text) <= 0 Then
                                INTH(Sc).EngValue = DThroatHt ' in problem unit/input unit
                                .Text = VB6.Format(INTH(Sc).Value, UnitFormat)
                            Else
                                INTH(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                                .Text = VB6.Format(INTH(Sc).Value, UnitFormat)
                            End If
                        Case 5 'g-area SA= (Optional)
                            ' A zero or negative grate area is marked for design only for sag
                            ' inlets with a grate. Otherwise the entry is stored as typed, even if
                            ' it is 0.
                            If INLSAG(Sc) = EnumINLSAG.ExpressApp_Sag And (InlType(Sc) = EnumInlType.ExpressApp_Grate Or InlType(Sc) = EnumInlType.ExpressApp_Drop_Grate Or InlType(Sc) = EnumInlType.ExpressApp_Combination) And HHVal(Grid.Text) <= 0 Then
                                GAREA(Sc).EngValue = 0.0F
                                .Text = My.Resources.MainMenu_Design
                            Else
                                GAREA(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                                .Text = VB6.Format(GAREA(Sc).Value, UnitFormat)
                            End If
                        Case 6 'g-area length Lg= (Optional)
                            ' Non-positive entries take the default DGrateWidth into GTW, even
                            ' though this row stores the value named for length in the existing
                            ' label.
                            If HHVal(Grid.Text) <= 0 Then
                                GTW(Sc).EngValue = DGrateWidth ' EM [1, 10]
                                .Text = VB6.Format(GTW(Sc).Value, UnitFormat)
                            Else
                                GTW(Sc).Value = HHVal(Grid.Text)
                                .Text = VB6.Format(GTW(Sc).Value, UnitFormat)
                            End If
                        Case 7 'g-area width Wg= (Optional)
                            ' A grate-bearing or slotted inlet with an entry of exactly 0 has its
                            ' dimension marked for design. Negative entries fall through to Value.
                            If (InlType(Sc) = EnumInlType.ExpressApp_Grate Or InlType(Sc) = EnumInlType.ExpressApp_Drop_Grate Or InlType(Sc) = EnumInlType.ExpressApp_Combination Or InlType(Sc) = EnumInlType.ExpressApp_Slotted) And HHVal(Grid.Text) = 0 Then
                                GTL(Sc).EngValue = 0.0F
                                .Text = My.Resources.MainMenu_Design
                            Else
                                GTL(Sc).Value = HHVal(Grid.Text)
                                .Text = VB6.Format(GTL(Sc).Value, UnitFormat)
                            End If
                        Case 8 'Depth below grade
                            ' The depression depth defaults to DDepression when the entry is not
                            ' positive.
                            If HHVal(Grid.Text) <= 0 Then
                                DEPINL(Sc).EngValue = DDepression ' in problem unit/input unit
                                .Text = VB6.Format(DEPINL(Sc).Value, UnitFormat)
                            Else
                                DEPINL(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                                .Text = VB6.Format(DEPINL(Sc).Value, UnitFormat)
                            End If
                        Case 9 'sx local depression                     (Notes:set sw fields equal to corresponding sX fields)
                            ' Row 9 sets INSW and row 10 sets INSX. Each falls back to its default
                            ' when the entry is not positive.
                            If HHVal(Grid.Text) <= 0 Then
                                INSW(Sc) = DSw
                                .Text = VB6.Format(INSW(Sc), "0.000")
                            Else
                                INSW(Sc) = HHVal(Grid.Text) 'sx()
                                .Text = VB6.Format(INSW(Sc), "0.000")
                            End If
                            ' For drop inlets the two cross slopes are kept equal. Row 10 is
                            ' overwritten with the value from row 9, and the default DSx is
                            ' replaced by DSw.
                            If InlType(Sc) = EnumInlType.ExpressApp_Drop_Grate Or InlType(Sc) = EnumInlType.ExpressApp_Drop_Curb Then
                                .Row = 10
                                DSx = DSw
                                INSX(Sc) = INSW(Sc)
                                .Text = VB6.Format(INSX(Sc), "0.000")
                            Else
                                ' Other inlet types recompute the gutter depression in the grid
                                ' from the new slope instead of mirroring it.
                                Me.SetGutterDrepressionInGrid()
                            End If
                            ' Returns the cursor to the edited row after row 10 or
                            ' SetGutterDrepressionInGrid has moved it.
                            .Row = 9
                        Case 10 'sw
                            If HHVal(Grid.Text) <= 0 Then
                                INSX(Sc) = DSx
                                .Text = VB6.Format(INSX(Sc), "0.000")
                            Else
                                INSX(Sc) = HHVal(Grid.Text) 'sx()
                                .Text = VB6.Format(INSX(Sc), "0.000")
                            End If
                            ' Mirror of row 9 for drop inlets. INSW and DSw take the values from
                            ' row 10, and row 9 is redrawn.
                            If InlType(Sc) = EnumInlType.ExpressApp_Drop_Grate Or InlType(Sc) = EnumInlType.ExpressApp_Drop_Curb Then
                                .Row = 9
                                DSw = DSx
                                INSW(Sc) = INSX(Sc)
                                .Text = VB6.Format(INSW(Sc), "0.000")
                            Else
                                Me.SetGutterDrepressionInGrid()
                            End If
                            .Row = 10
                        Case 12 'gutter width EM
                            ' The gutter width defaults to DGutterWidth when the entry is not
                            ' positive, stored as an EngValue.
                            If HHVal(Grid.Text) <= 0 Then
                                INGW(Sc).EngValue = DGutterWidth ' EM [1, .InlXX]
                                .Text = VB6.Format(INGW(Sc).Value, UnitFormat)
                            Else
                                INGW(Sc).Value = HHVal(Grid.Text) ' in problem unit/input unit
                                .Text = VB6.Format(INGW(Sc).Value, UnitFormat)
                            End If
                            ' Gutter depression is recomputed only for non-drop inlets, matching
                            ' rows 9 and 10.
                            If InlType(Sc) <> EnumInlType.ExpressApp_Drop_Grate And InlType(Sc) <> EnumInlType.ExpressApp_Drop_Curb Then
                                Me.SetGutterDrepressionInGrid()
                            End If
                            .Row = 12 ' local depression 3 in=0.25 ft
                        Case 13 ' ings gutter slope
                            ' A gutter slope entry is a percent. Zero or less is stored as 0, and
                            ' 1.5 stores 0.015.
                            If HHVal(Grid.Text) <= 0 Then
                                INGS(Sc) = 0.0F
                                .Text = VB6.Format(INGS(Sc) * 100, UnitFormat)
                            Else
                                INGS(Sc) = HHVal(Grid.Text) / 100
                                .Text = VB6.Format(INGS(Sc) * 100, UnitFormat)
                            End If
                        Case 14 'Gutter MNGS
                            ' Unlike row 14's on-grade refill above, a non-positive entry here
                            ' does write DGutterNv into GUTTERNV.
                            If HHVal(Grid.Text) <= 0 Then
                                GUTTERNV(Sc) = DGutterNv
                                .Text = VB6.Format(DGutterNv, "0.000")
                            Else
                                GUTTERNV(Sc) = HHVal(Grid.Text)
                                .Text = VB6.Format(GUTTERNV(Sc), "0.000")
                            End If
                        ' Like the channel and weir method rows, this relabels row 16 and reads or
                        ' fills its value to match the chosen method.
                        Case 15 ' method
                            InlMethod(Sc) = CInt(EnumFuncs.StringToEnum(GetType(EnumInlMethod), Grid.Text, True))
                            .Col = 1
                            .Row = 16
                            .ComboList = String.Empty
                            Select Case InlMethod(Sc)
                                Case EnumInlMethod.ExpressApp_Q_vs_Depth
                                    .Text = String.Format(My.Resources.MainMenu_Max_Depth__0____, UnitIn)
                                    .Col = 2
                                    ' For Q versus depth, an empty or non-positive maximum depth
                                    ' is replaced by "6" in the cell before InlMaxD reads it back.
                                    If HHVal(Grid.Text) <= 0 Then
                                        .Text = "6"
                                    End If
                                    InlMaxD(Sc).Value = HHVal(Grid.Text)
                                Case EnumInlMethod.ExpressApp_Known_Q
                                    .Text = String.Format(My.Resources.MainMenu_Q__0____, UnitQ)
                                    .Col = 2
                                    ' For a known Q, a non-positive entry is replaced by the
                                    ' current InlQMIN, and InlQMax is then set equal to InlQMIN.
                                    If HHVal(Grid.Text) <= 0 Then
                                        .Text = VB6.Format(InlQMIN(Sc).Value, UnitFormat)
                                    End If
                                    InlQMax(Sc).Value = InlQMIN(Sc).Value
                            End Select
                        Case 16 'incr
                            ' Row 16 is read according to InlMethod. Any method other than Q
                            ' versus depth is treated as a known Q.
                            Select Case InlMethod(Sc)
                                Case EnumInlMethod.ExpressApp_Q_vs_Depth
                                    If HHVal(Grid.Text) <= 0 Then
                                        .Text = "6"
                                    End If
                                    InlMaxD(Sc).Value = HHVal(Grid.Text)
                                Case Else
                                    If HHVal(Grid.Text) <= 0 Then
                                        .Text = VB6.Format(InlQMIN(Sc).Value, UnitFormat)
                                    Else
                                        ' A positive entry sets both minimum and maximum
                                        ' discharge, so the known Q has a zero-width range.
                                        InlQMIN(Sc).Value = HHVal(Grid.Text)
                                        InlQMax(Sc).Value = InlQMIN(Sc).Value
                                    End If
                            End Select
                    End Select
                    ' Runs after every task 3 edit except the drop-curb Return above, keyed by the
                    ' current inlet type.
                    SaveVariables(3, GetRadioIndex(3, InlType(Sc)))
                Case 4 ' ' Hydrograph
                    Select Case eventArgs.Row
                        Case 2
                            AR(Sc).Value = HHVal(Grid.Text) ' units sq-mile
                            ' Stored through Value and shown with three decimals instead of
                            ' UnitFormat.
                            .Text = VB6.Format(AR(Sc).Value, "0.000")
                        Case 3 ' the modifed must find closes cn value that 1 <= cn value
                            CN(Sc) = HHVal(Grid.Text)
                            ' Rational methods show this value in UnitFormat. Other hydrograph
                            ' types show it as a whole number.
                            If HydType(Sc) = EnumHydType.ExpressApp_Rational Or HydType(Sc) = EnumHydType.ExpressApp_Mod_Rational Then
                                .Text = VB6.Format(CN(Sc), UnitFormat)
                            Else
                                .Text = VB6.Format(CN(Sc), "0")
                            End If
                            CN(Sc) = HHVal(Grid.Text)
                        Case 4 ' method
                            ' Only the enum is stored. The Tc value in row 5 is not recalculated
                            ' here.
                            TcMethod(Sc) = CInt(EnumFuncs.StringToEnum(GetType(EnumTcMethod), Grid.Text, True))
                        Case 5 'Tc
                            ' CShort rounds to a whole number of minutes, and the cell is redrawn
                            ' without decimals.
                            TC(Sc) = CShort(HHVal(Grid.Text)) ' minutes
                            .Text = VB6.Format(TC(Sc), "0")
                        Case 6 'D dist
                            ' The distribution applies only to SCS hydrographs. For other types
                            ' the cell is marked unnecessary and STDUR is set to 0.
                            If HydType(Sc) = EnumHydType.ExpressApp_SCS Then
                                DIST(Sc) = CInt(EnumFuncs.StringToEnum(GetType(EnumDIST), Grid.Text, True))
                            Else
                                .Text = My.Resources.ExpressApp_Unnecessay_Input
                            End If
                            If HydType(Sc) = EnumHydType.ExpressApp_SCS Then
                                Select Case DIST(Sc)
                                    Case EnumDIST.ExpressApp_SCS_6_Hr ' d4
                                        STDUR(Sc) = 6
                                    Case EnumDIST.ExpressApp_Type_I, EnumDIST.ExpressApp_Type_IA, EnumDIST.ExpressApp_Type_II, EnumDIST.ExpressApp_Type_III
                                        STDUR(Sc) = 24
                                End Select
                            Else
                                STDUR(Sc) = 0
                            End If
                        Case 7 ' Storm Duration 6hr or
                            ' For SCS types the cell text is first rewritten to the fixed duration
                            ' of the distribution, so reading it back afterwards gives 6 or 24 for
                            ' those distributions and the typed value for synthetic.
                            If HydType(Sc) = EnumHydType.ExpressApp_SCS Then
                                Select Case DIST(Sc)
                                    Case EnumDIST.ExpressApp_Synthetic 'otherwise synthetic
                                        STDUR(Sc) = HHVal(Grid.Text) ' min 0 max ?
                                        .Text = VB6.Format(STDUR(Sc), "0.00")
                                    Case EnumDIST.ExpressApp_SCS_6_Hr ' d4
                                        STDUR(Sc) = 6
                                        .Text = VB6.Format(STDUR(Sc), "0")
                                    Case EnumDIST.ExpressApp_Type_I, EnumDIST.ExpressApp_Type_IA, EnumDIST.ExpressApp_Type_II, EnumDIST.ExpressApp_Type_III ' dist i, ia , ii & iii
                                        STDUR(Sc) = 24
                                        .Text = VB6.Format(STDUR(Sc), "0")
                                End Select
                                STDUR(Sc) = HHVal(Grid.Text) ' min 0 max ?
                            Else
                                .Text = My.Resources.ExpressApp_Unnecessay_Input
                            End If
                        Case 8 'SHF
                            SHF(Sc) = HHVal(Grid.Text)
                            ' SCS hydrographs show this value as a whole number, and other types
                            ' with two decimals.
                            If HydType(Sc) = EnumHydType.ExpressApp_SCS Then
                                .Text = VB6.Format(SHF(Sc), "0")
                            Else
                                .Text = VB6.Format(SHF(Sc), "0.00")
                            End If
                        Case 9 'FI
                            FI(Sc) = CShort(HHVal(Grid.Text))
                            .Text = VB6.Format(FI(Sc), "0")
                        Case 10 'Q Target
                            QTarget(Sc).Value = HHVal(Grid.Text)
                            .Text = VB6.Format(QTarget(Sc).Value, UnitFormat)
                    End Select
                    SaveVariables(4, GetRadioIndex(4, HydType(Sc)))
                Case 5 'Weir
                    Select Case eventArgs.Row
                        ' Changing the crest recomputes the coefficient through GetWeirCoeff and
                        ' shows it in row 7, then returns the cursor to row 2.
                        Case 2 'weir type
                            WeirCrest(Sc) = CInt(EnumFuncs.StringToEnum(GetType(EnumWeirCrest), Grid.Text, True)) ' 1,2
                            WeirCoeff(Sc) = GetWeirCoeff()
                            .Row = 7 ' km
                            .Text = VB6.Format(WeirCoeff(Sc), UnitFormat)
                            .Row = 2
                        Case 3 'weir l
                            WeirL(Sc).Value = HHVal(Grid.Text) ' in input unit/problem unit
                            ' A circular weir's second dimension is derived as half of WeirL, so a
                            ' WeirL of 2 ft gives WeirD 1 ft in row 4.
                            If WeirType(Sc) = EnumWeirType.ExpressApp_Circular Then
                                WeirD(Sc).EngValue = CSng(WeirL(Sc).EngValue * 0.5) ' feet
                                .Row = 4 ' weir d
                                .Text = VB6.Format(WeirD(Sc).Value, UnitFormat)
                                .Row = 3
                            End If
                            ' For a V-notch, the raw entry overwrites WeirL's EngValue without
                            ' unit conversion, and the coefficient in row 7 is recomputed from it.
                            If WeirType(Sc) = EnumWeirType.ExpressApp_V_Notch Then
                                WeirL(Sc).EngValue = HHVal(Grid.Text)
                                WeirCoeff(Sc) = GetWeirCoeff()
                                .Row = 7 ' km
                                .Text = VB6.Format(WeirCoeff(Sc), UnitFormat)
                                .Row = 3
                            End If
                        Case 4 'weir d
                            ' Circular weirs ignore edits to row 4 because row 3 derives WeirD.
                            ' The cell keeps whatever was typed.
                            If WeirType(Sc) <> EnumWeirType.ExpressApp_Circular Then
                                WeirD(Sc).Value = HHVal(Grid.Text) ' in input/problem unit
                                .Text = VB6.Format(WeirD(Sc).Value, UnitFormat)
                            End If
                        Case 5 'weir x
                            ' Row 5 means a different field per weir type: Weirx for compound,
                            ' Weirz for trapezoidal and Weira for proportional. Circular and
                            ' V-notch weirs ignore it.
                            If WeirType(Sc) <> EnumWeirType.ExpressApp_Circular And WeirType(Sc) <> EnumWeirType.ExpressApp_V_Notch Then
                                If WeirType(Sc) = EnumWeirType.ExpressApp_Compound Then
                                    Weirx(Sc).Value = HHVal(Grid.Text)
                                    .Text = VB6.Format(Weirx(Sc).Value, UnitFormat)
                                End If
                                If WeirType(Sc) = EnumWeirType.ExpressApp_Trapezoidal Then 'trapezoidal
                                    Weirz(Sc) = HHVal(Grid.Text)
                                    .Text = VB6.Format(Weirz(Sc), UnitFormat)
                                End If
                                If WeirType(Sc) = EnumWeirType.ExpressApp_Proportional Then
                                    ' proportial
                                    Weira(Sc).Value = HHVal(Grid.Text)
                                    .Text = VB6.Format(Weira(Sc).Value, UnitFormat)
                                End If
                            End If
                        Case 6 'slope 1 (weir a?)
                            ' Only compound weirs read row 6, into Weira. For other types the
                            ' entry is left unstored.
                            If WeirType(Sc) <> EnumWeirType.ExpressApp_Circular And WeirType(Sc) <> EnumWeirType.ExpressApp_V_Notch Then
                                If WeirType(Sc) = EnumWeirType.ExpressApp_Compound Then
                                    Weira(Sc).Value = HHVal(Grid.Text)
                                    .Text = VB6.Format(Weira(Sc).Value, UnitFormat)
                                End If
                            End If
                        Case 7 'coefficient
                            ' A non-positive coefficient is replaced by GetWeirCoeff, so clearing
                            ' the cell restores the computed value.
                            If HHVal(Grid.Text) <= 0 Then
                                'v1.65 ' these are options will be sent out from the hidding file
                                WeirCoeff(Sc) = GetWeirCoeff()
                                .Text = VB6.Format(WeirCoeff(Sc), UnitFormat)
                            Else
                                WeirCoeff(Sc) = HHVal(Grid.Text)
                                .Text = VB6.Format(WeirCoeff(Sc), UnitFormat)
                            End If
                        ' Works like the channel method row: it relabels row 9 and, for Q versus
                        ' depth, clamps the increment count to between 1 and 50 with a default of
                        ' 10.
                        Case 8 ' increment/ known depth/QPK known?
                            WeirMethod(Sc) = CInt(EnumFuncs.StringToEnum(GetType(EnumWeirMethod), Grid.Text, True))
                            .Col = 1
                            .Row = 9
                            .ComboList = String.Empty
                            Select Case WeirMethod(Sc)
                                Case EnumWeirMethod.ExpressApp_Q_vs_Depth
                                    .Text = My.Resources.MainMenu_Increments___
                                    .Col = 2
                                    If HHVal(Grid.Text) <= 0 Then
                                        WeirQINCR(Sc) = 10
                                    Else
                                        ' Int truncates before CShort, so 12.8 becomes 12.
                                        WeirQINCR(Sc) = CShort(Int(HHVal(Grid.Text)))
                                    End If
                                    If WeirQINCR(Sc) > 50 Then
                                        WeirQINCR(Sc) = 50
                                    End If
                                    .Text = VB6.Format(WeirQINCR(Sc), "0")
                                Case EnumWeirMethod.ExpressApp_Known_Depth
                                    .Text = String.Format(My.Resources.MainMenu_Depth__0____, UnitFeet)
                                Case EnumWeirMethod.ExpressApp_Known_Q
                                    .Text = String.Format(My.Resources.MainMenu_Q__0____, UnitQ)
                            End Select
                        Case 9 'incr
                            Select Case WeirMethod(Sc)
                                Case EnumWeirMethod.ExpressApp_Q_vs_Depth
                                    If HHVal(Grid.Text) <= 0 Then
                                        WeirQINCR(Sc) = 10 ' [1, 50] >>? so is 10
                                    Else
                                        WeirQINCR(Sc) = CShort(Int(HHVal(Grid.Text)))
                                    End If
                                    If WeirQINCR(Sc) > 50 Then
                                        WeirQINCR(Sc) = 50
                                    End If
                                    .Text = VB6.Format(WeirQINCR(Sc), "0")
                                Case EnumWeirMethod.ExpressApp_Known_Q
                                    ' A known peak flow is copied into WeirQMax as an EngValue,
                                    ' keeping the two fields in step.
                                    QPK(Sc).Value = HHVal(Grid.Text) ' > KHV =QPK
                                    WeirQMax(Sc).EngValue = QPK(Sc).EngValue
                                Case Else
                                    WeirKnownD(Sc).Value = HHVal(Grid.Text)
                            End Select
                    End Select
                    ' Saves the weir inputs after every task 5 edit, keyed by the radio index of
                    ' the current weir type.
                    SaveVariables(5, GetRadioIndex(5, (WeirType(Sc))))
            End Select
        End With
    End Sub

End Class
