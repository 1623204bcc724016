' Moves IDF coefficients between the form's coefficient controls and the editable grid table
' TableArray. The update button commits pending grid edits and, on the first tab, parses each of
' eight return-period rows into the B, D and E controls. It then evaluates an intensity at 5, 15,
' 30 and 60 minutes per row into the MIN5–MIN60 arrays before calling TABLEGRID. On the second
' tab, the work is handed to UpdatePoly. PolyGrid rebuilds TableArray as a five-column polynomial
' table, binds it to TDBGrid1 and hides TDBGrid2, so TableArray holds whichever layout was loaded
' last.
Imports System.Math
Imports System.Security.Cryptography
Imports C1.Win.C1TrueDBGrid
Imports Microsoft.Win32
Imports C1.Win.C1FlexGrid.Util
Imports Microsoft.VisualBasic.FileIO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class IDFCOEFF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses the update path from the active tab: index 0 is the FHA form, index 1 the polynomial
    ''' form, and any other index does nothing. In each path the grid's Update is called first so
    ''' that an edit still pending in the grid reaches TableArray before anything reads it.
    ''' </summary>
    Private Sub UPDATEBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles UPDATEBUT.Click
        ' XX1, XXR and XX2 hold one row's three coefficients, read back from the controls after
        ' they have been stored.
        Dim XX1, XXR, XX2 As Single
        Dim row, column As Short
        Select Case TabCoeff.SelectedIndex

            Case 0 ' Update 'FHA

                ' Records which IDF form is current before the coefficient controls are
                ' overwritten.
                IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA
                TDBGrid2.Update()

                ' Rows 1 to 8 map to the controls with suffixes 1, 2, 3, 5, 10, 25, 50 and 100.
                ' TableArray rows are zero-based, hence row - 1. Column 0 holds the return-period
                ' label and is skipped, while columns 1 to 3 go to B, D and E.
                row = 1
                Do
                    column = 1
                    Do
                        If row = 1 Then
                            If column = 1 Then
                                ' HHVal turns the cell text into a number before it is stored, and
                                ' B is assigned directly through Value.
                                B1.Value = HHVal(CStr(TableArray.Rows(row - 1).Item(column)))
                            ElseIf column = 2 Then
                                ' D and E are stored through SetIntensityValueByPoly rather than a
                                ' direct Value assignment, mirroring GetIntensityValueByPoly,
                                ' which PolyGrid uses to read them.
                                Call SetIntensityValueByPoly(D1, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            ElseIf column = 3 Then
                                Call SetIntensityValueByPoly(E1, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            End If
                        ElseIf row = 2 Then
                            If column = 1 Then
                                B2.Value = HHVal(CStr(TableArray.Rows(row - 1).Item(column)))
                            ElseIf column = 2 Then
                                Call SetIntensityValueByPoly(D2, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            ElseIf column = 3 Then
                                Call SetIntensityValueByPoly(E2, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            End If
                        ElseIf row = 3 Then
                            If column = 1 Then
                                B3.Value = HHVal(CStr(TableArray.Rows(row - 1).Item(column)))
                            ElseIf column = 2 Then
                                Call SetIntensityValueByPoly(D3, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            ElseIf column = 3 Then
                                Call SetIntensityValueByPoly(E3, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            End If
                        ElseIf row = 4 Then
                            If column = 1 Then
                                B5.Value = HHVal(CStr(TableArray.Rows(row - 1).Item(column)))
                            ElseIf column = 2 Then
                                Call SetIntensityValueByPoly(D5, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            ElseIf column = 3 Then
                                Call SetIntensityValueByPoly(E5, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            End If
                        ElseIf row = 5 Then
                            If column = 1 Then
                                B10.Value = HHVal(CStr(TableArray.Rows(row - 1).Item(column)))
                            ElseIf column = 2 Then
                                Call SetIntensityValueByPoly(D10, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            ElseIf column = 3 Then
                                Call SetIntensityValueByPoly(E10, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            End If
                        ElseIf row = 6 Then
                            If column = 1 Then
                                B25.Value = HHVal(CStr(TableArray.Rows(row - 1).Item(column)))
                            ElseIf column = 2 Then
                                Call SetIntensityValueByPoly(D25, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            ElseIf column = 3 Then
                                Call SetIntensityValueByPoly(E25, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            End If
                        ElseIf row = 7 Then
                            If column = 1 Then
                                B50.Value = HHVal(CStr(TableArray.Rows(row - 1).Item(column)))
                            ElseIf column = 2 Then
                                Call SetIntensityValueByPoly(D50, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            ElseIf column = 3 Then
                                Call SetIntensityValueByPoly(E50, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            End If
                        ElseIf row = 8 Then
                            If column = 1 Then
                                B100.Value = HHVal(CStr(TableArray.Rows(row - 1).Item(column)))
                            ElseIf column = 2 Then
                                Call SetIntensityValueByPoly(D100, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            ElseIf column = 3 Then
                                Call SetIntensityValueByPoly(E100, HHVal(CStr(TableArray.Rows(row - 1).Item(column))))
                            End If
                        End If
                        ' The inner loop always visits columns 1, 2 and 3 once each.
                        column = column + 1
                    Loop Until column > 3
                    ' The coefficients are read back as EngValue after storing, so the formula
                    ' uses the values held by the controls rather than the raw parsed cell text.
                    Select Case row
                        Case 1
                            XX1 = B1.EngValue
                            XXR = D1.EngValue
                            XX2 = E1.EngValue
                        Case 2
                            XX1 = B2.EngValue
                            XXR = D2.EngValue
                            XX2 = E2.EngValue
                        Case 3
                            XX1 = B3.EngValue
                            XXR = D3.EngValue
                            XX2 = E3.EngValue
                        Case 4
                            XX1 = B5.EngValue
                            XXR = D5.EngValue
                            XX2 = E5.EngValue
                        Case 5
                            XX1 = B10.EngValue
                            XXR = D10.EngValue
                            XX2 = E10.EngValue
                        Case 6
                            XX1 = B25.EngValue
                            XXR = D25.EngValue
                            XX2 = E25.EngValue
                        Case 7
                            XX1 = B50.EngValue
                            XXR = D50.EngValue
                            XX2 = E50.EngValue
                        Case 8
                            XX1 = B100.EngValue
                            XXR = D100.EngValue
                            XX2 = E100.EngValue
                    End Select
                    ' Intensity = XX1 / (t + XXR) ^ XX2 for t = 5, 15, 30 and 60 minutes. For
                    ' example, with XX1 = 100, XXR = 10 and XX2 = 0.8, t = 5 gives 15 ^ 0.8 ≈ 8.73
                    ' and an intensity of about 11.46. A negative base with a non-integer exponent
                    ' yields NaN, and a zero base with a positive exponent yields Infinity. The
                    ' MIN arrays are indexed by row directly, so they are used from index 1 to 8.
                    MIN5(row).EngValue = CSng(XX1 / ((5 + XXR) ^ XX2))
                    MIN15(row).EngValue = CSng(XX1 / ((15 + XXR) ^ XX2))
                    MIN30(row).EngValue = CSng(XX1 / ((30 + XXR) ^ XX2))
                    MIN60(row).EngValue = CSng(XX1 / ((60 + XXR) ^ XX2))
                    row = row + 1
                Loop Until row > 8
                ' TABLEGRID runs only after all eight rows have been stored and computed.
                Call TABLEGRID()

            Case 1 ' Update 'Poly

                ' The polynomial path follows the same order: record the form type, commit grid
                ' edits, then let UpdatePoly read the table.
                IDFType = ExpressEnums.EnumIDFType.idfcoeff_Poly
                TDBGrid1.Update()
                UpdatePoly()

        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds TableArray as an eight-row polynomial table with a label column and columns A to D,
    ''' fills it from the B, D, E and F controls, binds it to TDBGrid1 with centred, coloured
    ''' headers, and leaves Update and Cancel visible but disabled.
    ''' </summary>
    Public Sub PolyGrid()
        ' Both rows and columns are cleared so that a table left in another layout cannot keep
        ' stale columns or data.
        TableArray.Clear()
        TableArray.Columns.Clear()

        TDBGrid1.Caption = My.Resources.idfcoeff_Intensity___A___BX___CX_2___DX_3
        ' The first heading joins two resource strings with a line break, which is why the caption
        ' height is raised to 30 further down.
        TableArray.Columns.Add(My.Resources.idfcoeff_Return & vbNewLine & My.Resources.idfcoeff_Period)
        TableArray.Columns.Add(My.Resources.ExpressApp_A)
        TableArray.Columns.Add(My.Resources.ExpressApp_B)
        TableArray.Columns.Add(My.Resources.ExpressApp_C)
        TableArray.Columns.Add(My.Resources.idfcoeff_D)

        Dim row, column As Short
        row = 1
        Do
            ' NewRow takes the five-column schema just built. Each row is filled completely before
            ' being added.
            Dim r As DataRow = TableArray.NewRow
            column = 0
            Do
                If row = 1 Then
                    If column = 0 Then
                        ' Column 0 gets the localized return-period label, and columns 1 to 4 get
                        ' the coefficients.
                        r.Item(column) = My.Resources.idfcoeff_1_Yr
                    ElseIf column = 1 Then
                        ' Coefficients are stored as text with five decimals, so 2.5 becomes
                        ' "2.50000". B comes straight from Value, while D, E and F go through
                        ' GetIntensityValueByPoly.
                        r.Item(column) = VB6.Format(B1.Value, "0.00000")
                    ElseIf column = 2 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(D1), "0.00000")
                    ElseIf column = 3 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(E1), "0.00000")
                    ElseIf column = 4 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(F1), "0.00000")
                    End If
                ElseIf row = 2 Then
                    If column = 0 Then
                        r.Item(column) = My.Resources.idfcoeff_2_Yr
                    ElseIf column = 1 Then
                        r.Item(column) = VB6.Format(B2.Value, "0.00000")
                    ElseIf column = 2 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(D2), "0.00000")
                    ElseIf column = 3 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(E2), "0.00000")
                    ElseIf column = 4 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(F2), "0.00000")
                    End If
                ElseIf row = 3 Then
                    If column = 0 Then
                        r.Item(column) = My.Resources.idfcoeff_3_Yr
                    ElseIf column = 1 Then
                        r.Item(column) = VB6.Format(B3.Value, "0.00000")
                    ElseIf column = 2 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(D3), "0.00000")
                    ElseIf column = 3 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(E3), "0.00000")
                    ElseIf column = 4 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(F3), "0.00000")
                    End If
                ElseIf row = 4 Then
                    If column = 0 Then
                        r.Item(column) = My.Resources.idfcoeff_5_Yr
                    ElseIf column = 1 Then
                        r.Item(column) = VB6.Format(B5.Value, "0.00000")
                    ElseIf column = 2 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(D5), "0.00000")
                    ElseIf column = 3 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(E5), "0.00000")
                    ElseIf column = 4 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(F5), "0.00000")
                    End If
                ElseIf row = 5 Then
                    If column = 0 Then
                        r.Item(column) = My.Resources.idfcoeff_10_Yr
                    ElseIf column = 1 Then
                        r.Item(column) = VB6.Format(B10.Value, "0.00000")
                    ElseIf column = 2 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(D10), "0.00000")
                    ElseIf column = 3 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(E10), "0.00000")
                    ElseIf column = 4 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(F10), "0.00000")
                    End If
                ElseIf row = 6 Then
                    If column = 0 Then
                        r.Item(column) = My.Resources.idfcoeff_25_Yr
                    ElseIf column = 1 Then
                        r.Item(column) = VB6.Format(B25.Value, "0.00000")
                    ElseIf column = 2 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(D25), "0.00000")
                    ElseIf column = 3 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(E25), "0.00000")
                    ElseIf column = 4 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(F25), "0.00000")
                    End If
                ElseIf row = 7 Then
                    If column = 0 Then
                        r.Item(column) = My.Resources.idfcoeff_50_Yr
                    ElseIf column = 1 Then
                        r.Item(column) = VB6.Format(B50.Value, "0.00000")
                    ElseIf column = 2 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(D50), "0.00000")
                    ElseIf column = 3 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(E50), "0.00000")
                    ElseIf column = 4 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(F50), "0.00000")
                    End If
                ElseIf row = 8 Then
                    If column = 0 Then
                        r.Item(column) = My.Resources.idfcoeff_100_Yr
                    ElseIf column = 1 Then
                        r.Item(column) = VB6.Format(B100.Value, "0.00000")
                    ElseIf column = 2 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(D100), "0.00000")
                    ElseIf column = 3 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(E100), "0.00000")
                    ElseIf column = 4 Then
                        r.Item(column) = VB6.Format(GetIntensityValueByPoly(F100), "0.00000")
                    End If
                End If
                ' Columns 0 to 4 are filled, matching the five columns added above.
                column = column + 1
            Loop Until column > 4
            ' The row is added only after all its cells are set.
            TableArray.Rows.Add(r)
            row = row + 1
        Loop Until row > 8

        TDBGrid1.RowDivider.Color = Color.DarkGray
        ' An empty data member binds the grid to the table itself.
        TDBGrid1.SetDataBinding(TableArray, "")
        TDBGrid1.Visible = True
        ' Only one grid is visible at a time. TDBGrid2 is the grid committed on the FHA path of
        ' the update button.
        TDBGrid2.Visible = False
        ' Rebind makes the grid pick up the columns just rebuilt, before their display settings
        ' are applied below.
        TDBGrid1.Rebind(True)

        TDBGrid1.Splits.Item(0).ColumnCaptionHeight = 30
        ' Locking column 0 keeps the return-period labels from being edited.
        TDBGrid1.Splits.Item(0).DisplayColumns.Item(0).Locked = True
        column = 0
        ' This loop styles display columns 0 to 4 and must stay in step with the number of columns
        ' added to TableArray.
        Do
            TDBGrid1.Splits.Item(0).DisplayColumns.Item(column).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Center
            TDBGrid1.Splits.Item(0).DisplayColumns.Item(column).HeadingStyle.VerticalAlignment = AlignVertEnum.Center

            TDBGrid1.Splits.Item(0).DisplayColumns.Item(column).HeadingStyle.BackColor = Color.DodgerBlue
            column = column + 1
        Loop Until column > 4

        Dim style1 As New Style()
        style1.HorizontalAlignment = AlignHorzEnum.Center
        style1.VerticalAlignment = AlignVertEnum.Center
        ' The centred style is applied to every cell, not only to the headings.
        TDBGrid1.AddCellStyle(CellStyleFlag.AllCells, style1)

        ' Moves the grid's current row to bookmark 1.
        TDBGrid1.Bookmark = 1

        UPDATEBUT.Visible = True
        ' Update and Cancel are shown but start disabled, and nothing in this method enables them,
        ' while Clear is only made visible.
        UPDATEBUT.Enabled = False
        CANCEL.Visible = True
        CANCEL.Enabled = False
        CLEARBUT.Visible = True

    End Sub
End Class
