' Prepares the grid's value column for editing and handles its cell buttons, with behaviour chosen
' by the current Task and the row being edited. Before an edit, Grid_BeforeEdit sets the grid's
' ComboList. An empty string gives a plain text box, "..." gives a button, and a pipe-separated
' string gives a drop-down. For some rows it also writes a default into the cell when its value
' reads as zero, copies values into the Sc-indexed arrays and calls SaveVariables. When a "..."
' button is pressed, Grid_CellButtonClick sets GetChannelData and SaveRow and shows a modal
' dialog, then calls MainMenu_Activated. The rows given "..." in Grid_BeforeEdit are the rows
' whose button click opens a dialog.
Imports C1.Win.C1FlexGrid
Imports Microsoft.VisualBasic.Compatibility
Imports Express.My.Resources

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs before the grid opens an editor. It picks the editor kind for the cell from Task and
    ''' the row, and may write a starting value into the cell. Rows not listed under a Task fall
    ''' through with ComboList left as an earlier edit set it.
    ''' </summary>
    Private Sub Grid_BeforeEdit(ByVal eventSender As System.Object,
                                ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) _
                                Handles Grid.BeforeEdit

        ' Only the value column is configured. Edits in any other column go ahead with whatever
        ' ComboList was last set.
        If eventArgs.Col <> 2 Then Exit Sub

        With Grid

            ' The current cell is moved to the edited cell first, because every Grid.Text read and
            ' write below acts on the current Row and Col.
            .Row = eventArgs.Row
            .Col = eventArgs.Col

            Select Case Task

                Case "1" 'Survey
                    Select Case eventArgs.Row
                        Case 1 'Name
                            .ComboList = ""
                        Case 2 'Location
                            .ComboList = ""
                        Case 3 'Date
                            .ComboList = ""
                        Case 4 'Sta
                            .ComboList = ""
                        Case 5 'Length
                            .ComboList = ""
                        Case 6
                            ' Four shape names with no leading pipe, so the user must pick one and
                            ' cannot type a value.
                            .ComboList = ExpressApp_Arch & "|" & ExpressApp_Box & "|" & ExpressApp_Circular & "|" & ExpressApp_Elliptical
                        Case 7
                            .ComboList = ""
                            ' For a circular shape the span is made equal to the rise; for an arch
                            ' it is made twice the rise. For example, an arch with a rise of 3
                            ' gets a span of 6 before it is displayed.
                            If (LType(Sc) = ExpressEnums.EnumLType.ExpressApp_Circular) Then
                                PSPAN(Sc).EngValue = PRISE(Sc).EngValue
                            End If
                            If (LType(Sc) = ExpressEnums.EnumLType.ExpressApp_Arch) Then
                                PSPAN(Sc).EngValue = 2 * PRISE(Sc).EngValue
                            End If

                            ' A circular shape whose span still reads zero shows the
                            ' MainMenu_Design text. That text goes both in this cell and in row 5
                            ' of the value column, so the two rows show it together.
                            If PSPAN(Sc).EngValue = 0 And LType(Sc) = ExpressEnums.EnumLType.ExpressApp_Circular Then
                                Grid.Text = MainMenu_Design
                                Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 5, 2) = MainMenu_Design
                            Else
                                ' The span is shown converted through InchPerFt and
                                ' LengthIn2MM.Factor. A span of 6 displays as 6 × InchPerFt ×
                                ' LengthIn2MM.Factor in UnitFormat.
                                Grid.Text = VB6.Format((PSPAN(Sc).EngValue * InchPerFt * LengthIn2MM.Factor), UnitFormat)
                            End If
                        Case 8
                            .ComboList = "1|2|3|4"   ' Number of Lines
                        Case 9
                            ' The leading pipe makes the list editable (a value may be typed). The 16 values run from
                            ' 0.009 to 0.024 in steps of 0.001, each with three decimals.
                            .ComboList = "|" &
                                String.Format("{0:F3}|{1:F3}|{2:F3}|{3:F3}|{4:F3}|{5:F3}|{6:F3}|{7:F3}|{8:F3}|{9:F3}|{10:F3}|{11:F3}|{12:F3}|{13:F3}|{14:F3}|{15:F3}",
                                    0.009, 0.01, 0.011, 0.012, 0.013, 0.014, 0.015, 0.016,
                                    0.017, 0.018, 0.019, 0.02, 0.021, 0.022, 0.023, 0.024)  ' Frictional Factor
                        Case 10
                            Dim CulvertTypeList As String = String.Empty
                            ' The list holds only the culvert types allowed for the current shape.
                            ' Each name is appended with a trailing pipe, so two types A and B
                            ' build "A|B|".
                            For Each CulvertTypeItem As ExpressEnums.EnumCulvertType In EnumFuncs.GetEnumCulvertTypesByEnumLType(LType(Sc))
                                CulvertTypeList = CulvertTypeList & EnumFuncs.EnumToString(GetType(ExpressEnums.EnumCulvertType), CulvertTypeItem, True) & "|"
                            Next
                            ' The last pipe is cut off, so "A|B|" becomes "A|B". If no type
                            ' matched, the list stays empty and the cell edits as plain text.
                            If CulvertTypeList.EndsWith("|") Then
                                CulvertTypeList = CulvertTypeList.Remove(CulvertTypeList.Length - 1)
                            End If
                            .ComboList = CulvertTypeList
                        Case 11
                            Dim EntranceList As String = String.Empty
                            ' Same join-and-trim as the culvert type list, but the entrances are
                            ' filtered by the culvert type stored for Sc. Changing the type row
                            ' therefore changes what this row offers.
                            For Each EntranceItem As ExpressEnums.EnumCulvertEntrance In EnumFuncs.GetEnumCulvertEntrancesByEnumCulvertType(CulvertType(Sc))
                                EntranceList = EntranceList & EnumFuncs.EnumToString(GetType(ExpressEnums.EnumCulvertEntrance), EntranceItem, True) & "|"
                            Next
                            If EntranceList.EndsWith("|") Then
                                EntranceList = EntranceList.Remove(EntranceList.Length - 1)
                            End If
                            .ComboList = EntranceList
                        Case 12
                            .ComboList = ""
                        Case 13
                            .ComboList = ""
                        Case 14
                            .ComboList = ""
                        Case 15
                            .ComboList = ""
                            ' A nonzero value already in the cell is kept. Only a zero reading is
                            ' replaced by QPK.
                            If HHVal(Grid.Text) <> 0 Then Exit Sub
                            Grid.Text = VB6.Format(QPK(Sc).Value, UnitFormat)
                        Case 16
                            .ComboList = ""
                            ' Two fallbacks in order. A zero cell first takes QMIN; if that is
                            ' still zero, it takes QPK. For example, a QMIN of 0 and a QPK of 50
                            ' leave 50 in the cell.
                            If HHVal(Grid.Text) = 0 Then Grid.Text = VB6.Format(QMIN(Sc).Value, UnitFormat)
                            If HHVal(Grid.Text) <> 0 Then Exit Sub
                            Grid.Text = VB6.Format(QPK(Sc).Value, UnitFormat)
                        Case 17
                            .ComboList = ""
                            If HHVal(Grid.Text) <> 0 Then Exit Sub
                            ' A zero cell starts at 1.0 shown with one decimal.
                            Grid.Text = VB6.Format(1.0, "0.0")
                        Case 18
                            ' An editable list (leading pipe): a numeric 0.00 and four named
                            ' options.
                            .ComboList = "|" &
                                    String.Format("{0:F2}|", 0.0) &
                                     ExpressApp_Crown & "|" &
                                     MainMenu_Normal & "|" &
                                     MainMenu__dc_D__2 & "|" &
                                     ExpressApp_Critical
                    End Select

                Case "2" 'Channel Elevations
                    Select Case eventArgs.Row
                        Case 1
                            .ComboList = ""
                        Case 2
                            .ComboList = ""
                        Case 3
                            .ComboList = ""
                        Case 4
                            If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined Then
                                ' User-defined channels get a button whose click opens the StaElev
                                ' dialog in Grid_CellButtonClick. The cell shows the MainMenu_Data
                                ' label instead of a number.
                                .ComboList = "..."
                                Grid.Text = MainMenu_Data
                            Else
                                .ComboList = ""
                            End If
                        Case 5
                            .ComboList = ""
                        Case 6
                            .ComboList = ""
                        Case 7
                            If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined Then
                                .ComboList = "..."
                                Grid.Text = MainMenu_Data
                            Else
                                .ComboList = ""
                            End If
                        Case 8
                            ' Three fixed methods. The choice made here is what ChMethod(Sc) is
                            ' compared against when row 9 is edited.
                            .ComboList = MainMenu_Q_vs_Depth & "|" & ExpressApp_Known_Q & "|" & ExpressApp_Known_Depth
                        Case 9
                            .ComboList = ""
                            ' The default for row 9 depends on the method chosen in row 8.
                            Select Case ChMethod(Sc)
                                Case ExpressEnums.EnumChMethod.ExpressApp_Q_vs_Depth
                                    ' Under Q_vs_Depth, a value of zero or below is replaced by 10
                                    ' and ChQINCR is set from it. Grid.Text receives the number 10
                                    ' through implicit conversion to text.
                                    If HHVal(Grid.Text) <= 0 Then
                                        Grid.Text = 10
                                        ChQINCR(Sc) = Int(HHVal(Grid.Text))
                                    End If
                                Case ExpressEnums.EnumChMethod.ExpressApp_Known_Q
                                    ' Under Known_Q, QPK is tried first and ChQMIN is used only
                                    ' when QPK also leaves the cell at zero.
                                    If HHVal(Grid.Text) = 0 Then Grid.Text = VB6.Format(QPK(Sc).Value, UnitFormat)
                                    If HHVal(Grid.Text) = 0 Then Grid.Text = VB6.Format(ChQMIN(Sc).Value, UnitFormat)
                                Case Else
                                    If HHVal(Grid.Text) = 0 Then Grid.Text = VB6.Format(ChQMIN(Sc).Value, UnitFormat)

                            End Select

                            ' Called on every row-9 edit, whether or not a default was written. It
                            ' is given the task number 2 and the radio index found for the channel
                            ' type.
                            SaveVariables(2, GetRadioIndex(2, ChType(Sc)))

                    End Select

                Case "3"  'Inline Structure
                    Select Case eventArgs.Row
                        Case 1
                            .ComboList = ""
                        Case 2
                            ' Two fixed choices, not editable.
                            .ComboList = MainMenu_Sag & "|" & MainMenu_On_grade
                        Case 3
                            .ComboList = ""
                        Case 4
                            .ComboList = ""
                        Case 5
                            .ComboList = ""
                        Case 6
                            .ComboList = ""
                        Case 7
                            .ComboList = ""
                        Case 8
                            .ComboList = ""
                        Case 9
                            .ComboList = ""
                        Case 10
                            .ComboList = ""
                        Case 11
                            .ComboList = ""
                        Case 12
                            .ComboList = ""
                        Case 13
                            .ComboList = ""
                        Case 14
                            .ComboList = ""
                        Case 15
                            ' Two methods only, unlike the channel and weir tasks which also offer
                            ' Known_Depth.
                            .ComboList = MainMenu_Q_vs_Depth & "|" & ExpressApp_Known_Q
                        Case 16
                            .ComboList = ""
                            Select Case InlMethod(Sc)
                                Case ExpressEnums.EnumInlMethod.ExpressApp_Q_vs_Depth
                                    ' Under Q_vs_Depth, a value of zero or below becomes 6.
                                    ' InlMaxD then takes whatever the cell reads, defaulted or
                                    ' not.
                                    If HHVal(Grid.Text) <= 0 Then Grid.Text = 6
                                    InlMaxD(Sc).Value = HHVal(Grid.Text)
                                Case Else
                                    ' Otherwise QPK is tried, then InlQMIN. InlQMax is then set to
                                    ' InlQMIN regardless of what the cell shows.
                                    If HHVal(Grid.Text) = 0 Then Grid.Text = VB6.Format(QPK(Sc).Value, UnitFormat)
                                    If HHVal(Grid.Text) = 0 Then Grid.Text = VB6.Format(InlQMIN(Sc).Value, UnitFormat)
                                    InlQMax(Sc).Value = InlQMIN(Sc).Value
                            End Select
                            SaveVariables(3, GetRadioIndex(3, InlType(Sc)))
                    End Select

                Case "4" 'Hydrology
                    Select Case eventArgs.Row
                        Case 1
                            .ComboList = ""
                        Case 2
                            .ComboList = ""
                        Case 3
                            ' The button appears when AR reads zero, or when the first entry of
                            ' the CompCN and CompA tables are both positive. Otherwise CN is typed
                            ' directly.
                            If AR(Sc).EngValue = 0 Or (CompCN(Sc, 1) > 0 And CompA(Sc, 1).EngValue > 0) Then
                                .ComboList = "..."
                                ' SCS shows CN with no decimals, other types with two. For
                                ' example, 78.4 shows as "78" or "78.40".
                                If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                                    Grid.Text = VB6.Format(CN(Sc), "0")
                                Else
                                    Grid.Text = VB6.Format(CN(Sc), "0.00")
                                End If

                            Else
                                .ComboList = ""
                            End If
                        Case 4
                            ' The method list depends on the hydrograph type. SCS offers Lag,
                            ' Rational types offer FAA, and both offer User, TR55 and Kirpich.
                            Select Case HydType(Sc)
                                Case ExpressEnums.EnumHydType.ExpressApp_SCS
                                    .ComboList = MainMenu_User & "|" & ExpressApp_Lag & "|" &
                                             ExpressApp_TR55 & "|" & MainMenu_Kirpich
                                Case ExpressEnums.EnumHydType.ExpressApp_Rational, ExpressEnums.EnumHydType.ExpressApp_Mod_Rational
                                    .ComboList = MainMenu_User & "|" & MainMenu_FAA & "|" &
                                            ExpressApp_TR55 & "|" & MainMenu_Kirpich
                                Case Else
                                    ' Any other type leaves the sub with ComboList unchanged from
                                    ' the previous edit.
                                    Exit Sub
                            End Select
                        Case 5
                            ' Both branches show TC with no decimals. Only User entry is typed;
                            ' every other method gets a button that Grid_CellButtonClick routes by
                            ' TcMethod.
                            If TcMethod(Sc) = ExpressEnums.EnumTcMethod.MainMenu_User Then
                                .ComboList = ""
                                Grid.Text = VB6.Format(TC(Sc), "0")
                            Else
                                .ComboList = "..."
                                Grid.Text = VB6.Format(TC(Sc), "0")
                            End If
                        Case 6
                            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                                .ComboList = MainMenu_Synthetic & "|" & ExpressApp_SCS_6_Hr & "|" & ExpressApp_Type_I & "|" &
                                    ExpressApp_Type_IA & "|" &
                                    ExpressApp_Type_II & "|" &
                                    ExpressApp_Type_III
                            Else

                                .ComboList = ""
                                ' For non-SCS types the cell is filled with the
                                ' ExpressApp_Unnecessay_Input text instead of a value.
                                Grid.Text = ExpressApp_Unnecessay_Input
                            End If

                        Case 7
                            .ComboList = ""
                            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                                Grid.Text = VB6.Format(STDUR(Sc), "0.00")
                            Else
                                Grid.Text = ExpressApp_Unnecessay_Input
                            End If
                        Case 8
                            .ComboList = ""
                        Case 9
                            ' Fixed list of eight values, not editable.
                            .ComboList = "1|2|3|5|10|25|50|100"

                        Case 10
                            .ComboList = ""

                    End Select


                Case "5"

                    Select Case eventArgs.Row
                        Case 1
                            .ComboList = ""
                        Case 2 'TW Depth
                            ' Only rectangular, compound and V-notch weirs may pick sharp or
                            ' broad. Every other weir type is fixed to sharp with no list.
                            Select Case WeirType(Sc)
                                Case ExpressEnums.EnumWeirType.ExpressApp_Rectangular, ExpressEnums.EnumWeirType.ExpressApp_Compound, ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                                    .ComboList = ExpressApp_Sharp & "|" & MainMenu_Broad
                                Case Else
                                    .ComboList = ""
                                    Grid.Text = ExpressApp_Sharp
                            End Select

                        Case 3 'CN
                            .ComboList = ""
                        Case 4 'Weir Length
                            .ComboList = ""
                        Case 5 'Coefficient
                            .ComboList = ""
                        Case 6
                            .ComboList = ""
                        Case 7
                            .ComboList = ""
                            ' A positive value already in the cell is kept. Otherwise the
                            ' coefficient is recomputed, stored for Sc, displayed and passed on
                            ' through SaveVariables.
                            If HHVal(Grid.Text) > 0 Then Exit Sub
                            WeirCoeff(Sc) = GetWeirCoeff()

                            Grid.Text = VB6.Format(WeirCoeff(Sc), UnitFormat)
                            SaveVariables(5, GetRadioIndex(5, WeirType(Sc)))
                        Case 8
                            .ComboList = MainMenu_Q_vs_Depth & "|" & ExpressApp_Known_Q & "|" &
                                ExpressApp_Known_Depth
                        Case 9

                            .ComboList = ""

                            .Col = 2

                            ' Same pattern as the channel row 9. Under Q_vs_Depth, a nonpositive
                            ' value sets both WeirQINCR and the cell to 10.
                            Select Case WeirMethod(Sc)
                                Case ExpressEnums.EnumWeirMethod.ExpressApp_Q_vs_Depth
                                    If HHVal(Grid.Text) <= 0 Then
                                        WeirQINCR(Sc) = 10
                                        Grid.Text = 10
                                    End If
                                Case ExpressEnums.EnumWeirMethod.ExpressApp_Known_Q
                                    ' Under Known_Q, QPK comes first and WeirQMax is the fallback;
                                    ' any other method uses WeirQMax alone.
                                    If HHVal(Grid.Text) = 0 Then Grid.Text = VB6.Format(QPK(Sc).Value, UnitFormat)
                                    If HHVal(Grid.Text) = 0 Then Grid.Text = VB6.Format(WeirQMax(Sc).Value, UnitFormat)
                                Case Else
                                    If HHVal(Grid.Text) = 0 Then Grid.Text = VB6.Format(WeirQMax(Sc).Value, UnitFormat)
                            End Select

                            ' As in the channel task, this runs on every row-9 edit, with task
                            ' number 5 and the weir type's radio index.
                            SaveVariables(5, GetRadioIndex(5, WeirType(Sc)))

                    End Select

            End Select

        End With
    End Sub

    ''' <summary>
    ''' Runs when a "..." button set up in Grid_BeforeEdit is pressed. GetChannelData and SaveRow
    ''' are set before each modal ShowDialog, so they hold their values while the dialog is open.
    ''' </summary>
    Private Sub Grid_CellButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As C1.Win.C1FlexGrid.RowColEventArgs) _
        Handles Grid.CellButtonClick

        Select Case Task

            ' Any row opens the station and elevation dialog for a user-defined channel. Only rows
            ' 4 and 7 are given a button in Grid_BeforeEdit.
            Case "2" 'Channel Elevations
                If ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined Then
                    GetChannelData = True
                    SaveRow = Grid.Row
                    Call StaElev.ShowDialog()
                End If

            Case "4"
                Select Case eventArgs.Row
                    ' Row 3 opens COMPC and leaves at once. The MainMenu_Activated call at the end
                    ' is therefore not reached for this row.
                    Case 3
                        SaveRow = Grid.Row
                        GetChannelData = True
                        Call COMPC.ShowDialog()
                        Exit Sub
                    ' Row 5 falls through to the method dispatch below; every other row leaves the
                    ' sub.
                    Case 5
                    Case Else
                        Exit Sub

                End Select
                Select Case TcMethod(Sc)
                    ' User entry has no dialog, so nothing opens.
                    Case ExpressEnums.EnumTcMethod.MainMenu_User
                    Case ExpressEnums.EnumTcMethod.MainMenu_FAA
                        SaveRow = Grid.Row
                        GetChannelData = True
                        Call FAA.ShowDialog()
                    Case ExpressEnums.EnumTcMethod.ExpressApp_TR55
                        GetChannelData = True
                        SaveRow = Grid.Row
                        Call TR55.ShowDialog()
                    Case ExpressEnums.EnumTcMethod.MainMenu_Kirpich
                        GetChannelData = True
                        SaveRow = Grid.Row
                        Call LagKirpich.ShowDialog()
                    Case ExpressEnums.EnumTcMethod.ExpressApp_Lag
                        ' The Lag method needs CN strictly between 0 and 100. A value of 0 or 100
                        ' shows the error and moves focus to row 3 of the value column.
                        If (CN(Sc) <= 0 Or CN(Sc) >= 100) Then
                            Msg = MainMenu_Valid_Curve_Number_is_required_for_Lag_Method
                            Call MsgBox(Msg, MsgBoxStyle.Critical, ExpressApp_Data_Error)
                            Grid.Col = 2
                            Grid.Row = 3
                            Grid.Focus()
                            ' Exit Select leaves only the inner method dispatch.
                            ' MainMenu_Activated still runs after the error message.
                            Exit Select
                        End If
                        GetChannelData = True
                        SaveRow = Grid.Row
                        Call LagKirpich.ShowDialog()
                End Select
        End Select
        ' The host form is not activated again when the dialog closes under Mono, so the screen is laid out
        ' here as Host_Activated does, and the dialog's result shows in the grid.
        MainMenu_Activated(Me, New System.EventArgs())

    End Sub

End Class
