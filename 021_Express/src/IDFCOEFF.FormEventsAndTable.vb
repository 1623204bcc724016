' Drives the IDF coefficient form: loading centres the window, fits coefficients first when a new
' H35 or NOAA set is open, and then opens on the graph tab. The outer SSTab1 switches between the
' coefficient grids, the intensity table in TDBGrid3 and the plot, while TabCoeff chooses between
' the table layout from TABLEGRID and the polynomial layout from PolyGrid. Each grid binds to the
' shared TableArray, which every builder or clear handler refills before rebinding. A cell edit
' enables that view's Update and Cancel pair, and Cancel rebuilds the grid from the stored
' coefficients. JustStarting must stay True while IDFCOEFF_Activated changes tabs, so the tab
' handler stays idle until PlotIDF has drawn.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class IDFCOEFF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds TableArray as four columns (return period, B, D, E) and eight fixed rows, then
    ''' shows it in TDBGrid2 in place of TDBGrid1. Because every value is re-read from the stored
    ''' coefficient controls, calling this discards unsaved grid edits, which is how Cancel works on
    ''' this tab.
    ''' </summary>
    Private Sub TABLEGRID()  '08/05/05

        Dim row, col As Short

        ' Rows and then columns are cleared so the schema can be replaced, since PolyGrid and the
        ' intensity table reuse the same TableArray.
        TableArray.Clear()
        TableArray.Columns.Clear()
        TDBGrid2.Caption = My.Resources.idfcoeff_Intensity___B____Tc___D__E_

        TableArray.Columns.Add(My.Resources.idfcoeff_Return & vbCrLf & My.Resources.idfcoeff_Period)
        TableArray.Columns.Add(My.Resources.ExpressApp_B)
        TableArray.Columns.Add(My.Resources.idfcoeff_D)
        TableArray.Columns.Add(My.Resources.idfcoeff_E)

        ' Row numbers map to return periods 1, 2, 3, 5, 10, 25, 50 and 100 years, so row 4 uses
        ' B5, D5 and E5, and row 8 uses B100, D100 and E100.
        For row = 1 To 8
            Dim NewRow = TableArray.NewRow
            Select Case row
                Case 1
                    For col = 0 To 3
                        Select Case col
                            Case 0 : NewRow.Item(col) = My.Resources.idfcoeff_1_Yr
                            Case 1 : NewRow.Item(col) = VB6.Format(B1.Value, "0.000")
                            ' D and E go through GetIntensityValueByPoly, while B is shown as
                            ' stored. All three become three-decimal text, so a value of 0.5
                            ' displays as "0.500".
                            Case 2 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(D1), "0.000")
                            Case 3 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(E1), "0.000")
                        End Select
                    Next
                Case 2
                    For col = 0 To 3
                        Select Case col
                            Case 0 : NewRow.Item(col) = My.Resources.idfcoeff_2_Yr
                            Case 1 : NewRow.Item(col) = VB6.Format(B2.Value, "0.000")
                            Case 2 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(D2), "0.000")
                            Case 3 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(E2), "0.000")
                        End Select
                    Next
                Case 3
                    For col = 0 To 3
                        Select Case col
                            Case 0 : NewRow.Item(col) = My.Resources.idfcoeff_3_Yr
                            Case 1 : NewRow.Item(col) = VB6.Format(B3.Value, "0.000")
                            Case 2 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(D3), "0.000")
                            Case 3 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(E3), "0.000")
                        End Select
                    Next
                Case 4
                    For col = 0 To 3
                        Select Case col
                            Case 0 : NewRow.Item(col) = My.Resources.idfcoeff_5_Yr
                            Case 1 : NewRow.Item(col) = VB6.Format(B5.Value, "0.000")
                            Case 2 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(D5), "0.000")
                            Case 3 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(E5), "0.000")
                        End Select
                    Next
                Case 5
                    For col = 0 To 3
                        Select Case col
                            Case 0 : NewRow.Item(col) = My.Resources.idfcoeff_10_Yr
                            Case 1 : NewRow.Item(col) = VB6.Format(B10.Value, "0.000")
                            Case 2 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(D10), "0.000")
                            Case 3 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(E10), "0.000")
                        End Select
                    Next
                Case 6
                    For col = 0 To 3
                        Select Case col
                            Case 0 : NewRow.Item(col) = My.Resources.idfcoeff_25_Yr
                            Case 1 : NewRow.Item(col) = VB6.Format(B25.Value, "0.000")
                            Case 2 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(D25), "0.000")
                            Case 3 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(E25), "0.000")
                        End Select
                    Next
                Case 7
                    For col = 0 To 3
                        Select Case col
                            Case 0 : NewRow.Item(col) = My.Resources.idfcoeff_50_Yr
                            Case 1 : NewRow.Item(col) = VB6.Format(B50.Value, "0.000")
                            Case 2 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(D50), "0.000")
                            Case 3 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(E50), "0.000")
                        End Select
                    Next
                Case 8
                    For col = 0 To 3
                        Select Case col
                            Case 0 : NewRow.Item(col) = My.Resources.idfcoeff_100_Yr
                            Case 1 : NewRow.Item(col) = VB6.Format(B100.Value, "0.000")
                            Case 2 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(D100), "0.000")
                            Case 3 : NewRow.Item(col) = VB6.Format(GetIntensityValueByPoly(E100), "0.000")
                        End Select
                    Next

            End Select

            TableArray.Rows.Add(NewRow)
        Next row

        With TDBGrid2
            .RowDivider.Color = Color.DarkGray
            ' The columns are styled only after binding and Rebind, because
            ' Splits(0).DisplayColumns reflect the newly bound schema.
            .SetDataBinding(TableArray, "")
            .Visible = True
            TDBGrid1.Visible = False
            .Rebind(True)
            .Splits(0).ColumnCaptionHeight = 30
            ' Column 0 holds the return-period labels and is locked so only B, D and E can be
            ' edited.
            .Splits(0).DisplayColumns(0).Locked = True
            'Align columns
            For col = 0 To 3
                .Splits(0).DisplayColumns(col).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
                .Splits(0).DisplayColumns(col).HeadingStyle.VerticalAlignment = C1.Win.C1TrueDBGrid.AlignVertEnum.Center
                .Splits(0).DisplayColumns(col).HeadingStyle.BackColor = Color.DodgerBlue
            Next

            Dim style As New C1.Win.C1TrueDBGrid.Style
            style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
            style.VerticalAlignment = C1.Win.C1TrueDBGrid.AlignVertEnum.Center
            .AddCellStyle(C1.Win.C1TrueDBGrid.CellStyleFlag.AllCells, style)

            ' This is the same starting bookmark the clear handlers set after they rebind.
            .Bookmark = 1
        End With

        ' Update and Cancel start disabled and are enabled only by a grid Change event or by
        ' Clear.
        UPDATEBUT.Visible = True
        UPDATEBUT.Enabled = False
        CANCEL.Visible = True
        CANCEL.Enabled = False
        CLEARBUT.Visible = True

    End Sub

    Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CANCEL.Click
        ' Rebuilding the grid for the visible coefficient tab drops any edits that were not
        ' applied.
        Dim Tab As Integer
        Tab = TabCoeff.SelectedIndex
        If Tab = 0 Then
            TABLEGRID()
        Else
            PolyGrid()
        End If
    End Sub

    Private Sub CANCELTABLE_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CANCELTABLE.Click
        ' EXISTGRID rebuilds the intensity table, dropping edits in TDBGrid3.
        EXISTGRID()
    End Sub

    Private Sub ClearBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CLEARBUT.Click
        Dim Tab As Integer
        Dim row, page, col As Short
        Tab = TabCoeff.SelectedIndex
        ' Only the value columns are blanked and column 0 keeps its labels. The table layout has
        ' three value columns (B, D, E), so page is 3, and the polynomial layout clears four.
        If Tab = 0 Then
            page = 3
            For row = 1 To 8
                For col = 1 To page
                    TableArray.Rows(row - 1).Item(col) = String.Empty
                Next
            Next row
            ' A cleared grid counts as a pending change, so Update and Cancel are enabled
            ' immediately.
            UPDATEBUT.Enabled = True
            CANCEL.Enabled = True
            ' Rebinding refreshes the display after the blanking, and it resets the caption height
            ' the rebind may change.
            TDBGrid2.SetDataBinding(TableArray, "")
            TDBGrid2.Rebind(True)
            TDBGrid2.Splits(0).ColumnCaptionHeight = 30
            TDBGrid2.Bookmark = 1
            TDBGrid2.Col = 1
            TDBGrid2.Focus()
        Else
            page = 4
            For row = 1 To 8
                For col = 1 To page
                    TableArray.Rows(row - 1).Item(col) = String.Empty
                Next
            Next row
            UPDATEBUT.Enabled = True
            CANCEL.Enabled = True
            TDBGrid1.SetDataBinding(TableArray, "")
            TDBGrid1.Rebind(True)
            TDBGrid1.Splits(0).ColumnCaptionHeight = 30
            TDBGrid1.Bookmark = 1
            TDBGrid1.Col = 1
            TDBGrid1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Blanks value columns 1 to 4 of the eight intensity rows, keeping the labels in column 0.
    ''' </summary>
    Private Sub CLEARTABLE_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CLEARTABLE.Click
        Dim row, page, col As Short

        page = 4
        For row = 1 To 8
            For col = 1 To page
                TableArray.Rows(row - 1).Item(col) = String.Empty
            Next
        Next row

        UPDATETABLE.Enabled = True
        CANCELTABLE.Enabled = True
        TDBGrid3.SetDataBinding(TableArray, "")
        TDBGrid3.Rebind(True)
        TDBGrid3.Splits(0).ColumnCaptionHeight = 30
        TDBGrid3.Bookmark = 1
        TDBGrid3.Col = 1
        TDBGrid3.Focus()
        ' Edited is set here, as in TDBGrid3_Change, so that the intensity table is marked as
        ' changed.
        Edited = True

    End Sub

    ''' <summary>
    ''' Called directly from Load and from the print handler rather than from a form event, so it
    ''' resets the form to its graph view each time.
    ''' </summary>
    Private Sub IDFCOEFF_Activated()
        ' Pending window messages are processed before the grids are hidden and the plot is
        ' redrawn.
        Application.DoEvents()
        TDBGrid1.Visible = False
        TDBGrid2.Visible = False
        TDBGrid3.Visible = False
        GraphOn = True
        ' While this is True the SSTab1 handler does nothing, so selecting tab 2 on the next line
        ' does not call PlotIDF a second time.
        JustStarting = True
        SSTab1.SelectedIndex = 2
        SSTab1.ItemSize = New System.Drawing.Size(42, VB6.TwipsToPixelsY(350))
        CANCEL.Enabled = False
        UPDATETABLE.Enabled = False
        CANCELTABLE.Enabled = False
        If H35 = 1 Or NOAA = 1 Then
            FILNAM.Text = My.Resources.idfcoeff_New_IDF
        Else
            ' An existing set shows its stored title, while a new H35 or NOAA set is labelled as a
            ' new IDF.
            FILNAM.Text = IDFTITLE

        End If
        ' A plotting failure is shown with its stack trace instead of propagating, so JustStarting
        ' is still reset afterwards.
        Try
            PlotIDF()  '12-05-00
        Catch e As Exception
            MessageBox.Show(e.Message + e.StackTrace)
        End Try
        JustStarting = False
    End Sub

    Private Sub IDFCOEFF_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        JustStarting = True
        ' The form is centred on the primary screen. For example, a form 800 pixels wide on a
        ' 1920-pixel screen gets X = 560. The zero width and height are ignored because only X and
        ' Y are specified.
        Me.SetBounds(CInt((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2), CInt((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        Pic.CreateHydroGraphics()
        ' A new IDF set (H35 or NOAA) comes with its intensities only: its coefficients are fitted before the
        ' first plot.
        If H35 = 1 Or NOAA = 1 Then Edited = False : UPDATETABLE_Click(UPDATETABLE, eventArgs)
        ' In a single-line If, both statements after Then are conditional, so Edited is cleared
        ' and the table is fitted only for a new set.
        IDFCOEFF_Activated()
    End Sub

    Private Sub IDFCOEFF_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the window any way goes through the OK logic, so the H35 and NOAA flags are
        ' cleared and the result is OK.
        OKIDF_ClickEvent(OKIDF, New System.EventArgs())
    End Sub

    Private Sub IDFPRINT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IDFPRINT.Click
        GRAPHPRINT.ShowDialog()
        If DoPrint Then
            ' From here on, any runtime error jumps to CancelErr, which restores the cursor and
            ' the form.
            On Error GoTo CancelErr

            Dim Copies As Integer

            Dim Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
            Copies = 0
            ' ShowPrinter takes Copies by reference. The printer it returns becomes the default
            ' used by MainMenu.Printer.
            SetDefaultPrinter(CStr(ShowPrinter(Me, Copies)))
            ' When the printer dialog is cancelled, the flag is reset and control falls through to
            ' CancelErr for the same cleanup as after an error.
            If PrintCancel Then
                PrintCancel = False
            Else
                Me.Refresh()
                Printer = MainMenu.Printer
                ' The graph and the numerical report are separate print jobs, each closed with its
                ' own EndDoc.
                If PrintGraph = 1 Then
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    PrintPlot()
                    Printer.EndDoc()
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                End If
                If PrintNumerical = 1 Then
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    IDFReport()
                    Printer.EndDoc()
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                End If
                On Error GoTo 0
                Me.Refresh()
                IDFCOEFF_Activated()
                Msg = My.Resources.ExpressApp_Printing_complete_
                MsgBox(Msg, MsgBoxStyle.Information, My.Resources.ExpressApp_Hydraflow_Express)
                ' Exit Sub keeps the success path from running the CancelErr cleanup, which would
                ' otherwise call IDFCOEFF_Activated a second time.
                Exit Sub
            End If
CancelErr:
            On Error GoTo 0
            Me.Refresh()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            IDFCOEFF_Activated()
        End If
    End Sub

    Private Sub OKIDF_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKIDF.Click
        ' Clearing these flags means the set is treated as existing rather than new the next time
        ' the form loads.
        H35 = 0
        NOAA = 0
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub SSTab1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab1.SelectedIndexChanged
        Static SSTab1_PreviousTab As Short = SSTab1.SelectedIndex
        ' Tab changes made during loading or activation are ignored. The handler responds only to
        ' later changes, including clicks by the user.
        If Not JustStarting Then
            Select Case SSTab1.SelectedIndex
                ' The coefficients tab hides the intensity-table controls and shows the
                ' coefficient Update, Clear and Cancel buttons.
                Case 0
                    GraphOn = False
                    CANCELTABLE.Visible = False
                    UPDATETABLE.Visible = False
                    CLEARTABLE.Visible = False
                    TDBGrid3.Visible = False
                    UPDATEBUT.Visible = True
                    CLEARBUT.Visible = True
                    CANCEL.Visible = True
                    If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                        ' Setting SelectedIndex to a different value also raises
                        ' TabCoeff_SelectedIndexChanged, so the grid may be built there as well as
                        ' in the next line.
                        TabCoeff.SelectedIndex = 0 '09/07/00
                        TABLEGRID()
                    Else
                        TabCoeff.SelectedIndex = 1 '09/07/00
                        PolyGrid() '02/22/01
                    End If '11/13/00
                Case 1
                    GraphOn = False
                    TDBGrid2.Visible = False
                    UPDATEBUT.Visible = True
                    CLEARBUT.Visible = False
                    CANCEL.Visible = False
                    ' For the polynomial IDF type, the intensity table is display-only: its edit
                    ' buttons are hidden and TDBGrid3 refuses updates.
                    If IDFType = ExpressEnums.EnumIDFType.idfcoeff_Poly Then
                        CANCELTABLE.Visible = False
                        UPDATETABLE.Visible = False
                        CLEARTABLE.Visible = False
                        TDBGrid3.AllowUpdate = False
                    Else
                        CANCELTABLE.Visible = True
                        UPDATETABLE.Visible = True
                        CLEARTABLE.Visible = True
                        TDBGrid3.AllowUpdate = True
                    End If '11/13/00
                    EXISTGRID()
                ' Any other tab is the graph, so the grids are hidden and the curves are redrawn.
                Case Else
                    TDBGrid2.Visible = False
                    TDBGrid3.Visible = False
                    GraphOn = True '02/24/00
                    PlotIDF()
            End Select
            SSTab1_PreviousTab = SSTab1.SelectedIndex
        End If
    End Sub


    Private Sub TabCoeff_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TabCoeff.SelectedIndexChanged
        Static TabCoeff_PreviousTab As Short = TabCoeff.SelectedIndex
        Dim TabIndex As Integer

        TabIndex = TabCoeff.SelectedIndex
        ' Index 0 is the B, D, E table. Any other index uses the polynomial grid.
        If TabIndex = 0 Then
            TABLEGRID()
        Else
            PolyGrid()
        End If
        TabCoeff_PreviousTab = TabCoeff.SelectedIndex
    End Sub

    ''' <summary>
    ''' Any edit in a coefficient grid arms Update and Cancel.
    ''' </summary>
    Private Sub TDBGrid1_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDBGrid1.Change
        UPDATEBUT.Enabled = True
        CANCEL.Enabled = True
    End Sub

    Private Sub TDBGrid2_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDBGrid2.Change
        UPDATEBUT.Enabled = True
        CANCEL.Enabled = True
    End Sub

    Private Sub TDBGrid3_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TDBGrid3.Change
        ' Edits to the intensity table set Edited and enable that table's own Update and Cancel
        ' buttons.
        Edited = True
        UPDATETABLE.Enabled = True
        CANCELTABLE.Enabled = True
    End Sub

End Class
