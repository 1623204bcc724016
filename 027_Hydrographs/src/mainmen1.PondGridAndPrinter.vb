' Draws connection arrows between model nodes, builds and fills the pond summary grid, and
' provides a shared printer. DrawModelLines picks the linked node from the node's type and pulls
' each segment's ends in by an image's half-diagonal. It leaves the endpoints in the shared
' UPXCRD/UPYCRD/DNXCRD/DNYCRD fields before each DrawArrow45 call. Initialize_PGrid styles and
' sizes PondGrid and calls FillGridHead_PGrid for its two merged header rows. FillGridData_PGrid
' then writes one row per pond from the shared pond arrays, so it relies on the grid already
' having MaxPonds data rows.
Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Creates the VB6-compatible printer on first read and keeps it in the shared GraphPrinter
    ''' field, so every read returns the same object until the setter replaces it; assigning Nothing
    ''' makes the next read create a new one.
    ''' </summary>
    Public Shared Property Printer() As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
        Get
            If GraphPrinter Is Nothing Then
                GraphPrinter = New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer()
            End If
            Return GraphPrinter
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer)
            GraphPrinter = Value
        End Set
    End Property

    Private r As Short

    ''' <summary>
    ''' Chooses links from OGR(x). Combine nodes link to each node numbered 1 to x flagged in
    ''' COMBOSEL(x, SubX). Reservoirs and reaches link to DownStreamPond(x) and, optionally, CDV(x).
    ''' Diversions link to CDV(x). Runoff and manual types, and any type not listed, draw nothing. x
    ''' is only read, despite being ByRef.
    ''' </summary>
    Private Sub DrawModelLines(ByRef x As Short)
        Dim HalfDistance As Single
        Dim XYDistance As Single
        Dim SubX As Short

        Select Case OGR(x)
            Case Enums.EnumOGR.HydroApp_Combine
                For SubX = 1 To x
                    If COMBOSEL(x, SubX) = True Then
                        ' Half the image diagonal, from half height and half width in user units
                        ' by Pythagoras; for combine nodes the size comes from x's own image, not
                        ' SubX's.
                        HalfDistance = (HeightFromPixelsToUserMode(Image1(x).Height) * 0.5) ^ 2 + (WidthFromPixelsToUserMode(Image1(x).Width) * 0.5) ^ 2
                        HalfDistance = Math.Sqrt(HalfDistance)
                        XYDistance = (XCORD(x) - XCORD(SubX)) ^ 2 + (YCORD(x) - YCORD(SubX)) ^ 2
                        XYDistance = XYDistance ^ 0.5
                        ' Fraction of the centre-to-centre distance kept for the arrow. Example:
                        ' half-diagonal 100 and distance 1000 give 0.9; distance 200 gives 0.5,
                        ' which the floor below raises to 0.75. Coincident nodes with a non-zero
                        ' image divide by zero, and the resulting negative infinity also ends at
                        ' 0.75.
                        HalfDistance = 1.0! - (HalfDistance / XYDistance)
                        If HalfDistance < 0.75 Then HalfDistance = 0.75!
                        ' UP lies the kept fraction of the way from x toward SubX, and DN the same
                        ' fraction from SubX back toward x. With 0.9, x at 0 and SubX at 1000 on
                        ' one axis, UP is 900 and DN is 100, so both ends stop short of the node
                        ' centres.
                        UPXCRD = XCORD(x) - XCORD(SubX)
                        UPXCRD = XCORD(x) - UPXCRD * HalfDistance
                        UPYCRD = YCORD(x) - YCORD(SubX)
                        UPYCRD = YCORD(x) - UPYCRD * HalfDistance

                        DNXCRD = XCORD(SubX) - XCORD(x)
                        DNXCRD = XCORD(SubX) - DNXCRD * HalfDistance
                        DNYCRD = YCORD(SubX) - YCORD(x)
                        DNYCRD = YCORD(SubX) - DNYCRD * HalfDistance
                        ' The endpoints sit in shared fields, so all four must be set before
                        ' DrawArrow45 runs; the next loop pass overwrites them.
                        If HalfDistance > 0.5 Then DrawArrow45()
                    End If
                Next SubX

            ' Same trimming as the combine case, but the half-diagonal comes from the downstream
            ' pond's image.
            Case Enums.EnumOGR.HydroApp_Reservoir, Enums.EnumOGR.HydroApp_Reach

                HalfDistance = (HeightFromPixelsToUserMode(Image1(DownStreamPond(x)).Height) * 0.5) ^ 2 + (WidthFromPixelsToUserMode(Image1(DownStreamPond(x)).Width) * 0.5) ^ 2
                HalfDistance = Math.Sqrt(HalfDistance)
                XYDistance = (XCORD(x) - XCORD(DownStreamPond(x))) ^ 2 + (YCORD(x) - YCORD(DownStreamPond(x))) ^ 2
                XYDistance = XYDistance ^ 0.5
                HalfDistance = 1.0! - (HalfDistance / XYDistance)
                If HalfDistance < 0.75 Then HalfDistance = 0.75!
                UPXCRD = XCORD(x) - XCORD(DownStreamPond(x))
                UPXCRD = XCORD(x) - UPXCRD * HalfDistance
                UPYCRD = YCORD(x) - YCORD(DownStreamPond(x))
                UPYCRD = YCORD(x) - UPYCRD * HalfDistance

                DNXCRD = XCORD(DownStreamPond(x)) - XCORD(x)
                DNXCRD = XCORD(DownStreamPond(x)) - DNXCRD * HalfDistance
                DNYCRD = YCORD(DownStreamPond(x)) - YCORD(x)
                DNYCRD = YCORD(DownStreamPond(x)) - DNYCRD * HalfDistance
                If HalfDistance > 0.5 Then DrawArrow45()

                ' A second arrow goes to CDV(x) only when PondConnect(x) is set and CDV(x) is a
                ' positive index. It reuses the fraction computed for the downstream link rather
                ' than one based on the CDV node's own distance and image.
                If PondConnect(x) = True And CDV(x) > 0 Then
                    UPXCRD = XCORD(x) - XCORD(CDV(x))
                    UPXCRD = XCORD(x) - UPXCRD * HalfDistance
                    UPYCRD = YCORD(x) - YCORD(CDV(x))
                    UPYCRD = YCORD(x) - UPYCRD * HalfDistance

                    DNXCRD = XCORD(CDV(x)) - XCORD(x)
                    DNXCRD = XCORD(CDV(x)) - DNXCRD * HalfDistance
                    DNYCRD = YCORD(CDV(x)) - YCORD(x)
                    DNYCRD = YCORD(CDV(x)) - DNYCRD * HalfDistance
                    If HalfDistance > 0.5 Then DrawArrow45()
                End If

            Case Enums.EnumOGR.HydroApp_Diversion1, Enums.EnumOGR.HydroApp_Diversion2
                ' Diversions draw one arrow toward CDV(x), trimmed by that node's image size.
                HalfDistance = (HeightFromPixelsToUserMode(Image1(CDV(x)).Height) * 0.5) ^ 2 + (WidthFromPixelsToUserMode(Image1(CDV(x)).Width) * 0.5) ^ 2
                HalfDistance = Math.Sqrt(HalfDistance)
                XYDistance = (XCORD(x) - XCORD(CDV(x))) ^ 2 + (YCORD(x) - YCORD(CDV(x))) ^ 2
                XYDistance = XYDistance ^ 0.5
                HalfDistance = 1.0! - (HalfDistance / XYDistance)
                If HalfDistance < 0.75 Then HalfDistance = 0.75!
                UPXCRD = XCORD(x) - XCORD(CDV(x))
                UPXCRD = XCORD(x) - UPXCRD * HalfDistance
                UPYCRD = YCORD(x) - YCORD(CDV(x))
                UPYCRD = YCORD(x) - UPYCRD * HalfDistance
                DNXCRD = XCORD(CDV(x)) - XCORD(x)
                DNXCRD = XCORD(CDV(x)) - DNXCRD * HalfDistance
                DNYCRD = YCORD(CDV(x)) - YCORD(x)
                DNYCRD = YCORD(CDV(x)) - DNYCRD * HalfDistance
                If HalfDistance > 0.5 Then DrawArrow45()

            Case Enums.EnumOGR.HydroApp_Manual, Enums.EnumOGR.HydroApp_Dekalb, Enums.EnumOGR.HydroApp_Mod__Rational, Enums.EnumOGR.HydroApp_Rational, Enums.EnumOGR.HydroApp_SBUH_Runoff, Enums.EnumOGR.HydroApp_SCS_Runoff

        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds PondGrid from scratch: clears it, styles it, places it under GridPanel inside the
    ''' display area, sizes it to 11 columns and MaxPonds data rows, and writes the headers. Redraw
    ''' stays off for the whole setup and is turned back on at the end.
    ''' </summary>
    Public Sub Initialize_PGrid()
        PondGrid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        PondGrid.FontBold = False
        PondGrid.FontSize = 8
        PondGrid.Clear()
        ' Two fixed header rows mean pond n sits on grid row n + 1 here and in FillGridData_PGrid.
        PondGrid.FixedRows = 2
        PondGrid.FixedCols = 1

        If GridRowAlt = True Then
            ' The first Color.FromArgb argument is alpha, so 10 gives an almost transparent tint;
            ' the assignment a few lines below decides the final alternate color.
            PondGrid.BackColorAlternate = Color.FromArgb(10, 240, 240, 240)
        Else
            PondGrid.BackColorAlternate = System.Drawing.SystemColors.Window
        End If
        PondGrid.FontBold = False
        PondGrid.FontSize = 8
        PondGrid.BackColor = Color.FromArgb(235, 255, 255, 235)
        If GridRowAlt = True Then
            PondGrid.BackColorAlternate = Color.FromArgb(10, 240, 255, 240)
        Else
            PondGrid.BackColorAlternate = Color.FromArgb(235, 255, 255, 235)
        End If
        PondGrid.BackColorFixed = Color.FromArgb(253, 250, 249, 253)
        PondGrid.GridColor = Color.FromArgb(255, 192, 192, 255)
        PondGrid.BackColorSel = Color.FromArgb(205, 225, 225, 205)
        PondGrid.ForeColorSel = Color.Black
        PondGrid.SheetBorder = PondGrid.GridColor

        ' Top is DispT less 350 plus 1.25 panel heights in ConvertYTwips units, converted back by
        ' ConvertYLength; the height drops one panel height so the grid shares the display area
        ' with GridPanel.
        PondGrid.Top = CInt(ConvertYLength(DispT - 350.0 + (ConvertYTwips(GridPanel.Height) * 1.25)))
        PondGrid.Left = CInt((ConvertXLength(DispL)))
        PondGrid.Width = CInt((ConvertXLength(DispW)))
        PondGrid.Height = CInt((ConvertYLength(DispH - ConvertYTwips(GridPanel.Height))))

        PondGrid.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeColWidth
        ' Columns: 0 pond number, 1 name, 2 to 5 storage type flags, 6 bottom elevation, 7 depth,
        ' 8 top elevation, 9 available storage, 10 blank.
        PondGrid.Cols = 11
        PondGrid.Rows = MaxPonds + PondGrid.FixedRows
        Dim SubX As Short

        For SubX = 0 To PondGrid.Cols - 1
            PondGrid.ColAlignment(SubX) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            PondGrid.FixedAlignment(SubX) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            PondGrid.MergeCol(SubX) = True
        Next SubX

        ' With merging on, the identical texts FillGridHead_PGrid writes into both header rows for
        ' columns 0, 1 and 6 to 10 join vertically, and the repeated storage types caption in row
        ' 0 joins across columns 2 to 5.
        PondGrid.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeRestrictAll

        PondGrid.MergeRow(0) = True
        PondGrid.MergeRow(1) = True

        PondGrid.Row = 0
        ' Header height scales with the control: 0.04 × 0.06 of the converted height, so 6000
        ' gives 14.4, which CInt rounds to 14.
        PondGrid.RowHeight(0) = CInt(0.04 * ConvertYTwips(Me.Height) * 0.06)

        ' Runs only after Cols and Rows are set, because it writes cells in rows 0 and 1 across
        ' columns 0 to 10.
        FillGridHead_PGrid()

        PondGrid.ColWidth(0) = 40
        For SubX = 1 To PondGrid.Cols - 1
            ' Columns already at least 1000 wide keep their width; narrower ones are set to 80.
            If PondGrid.ColWidth(SubX) < 1000 Then PondGrid.ColWidth(SubX) = 80
        Next SubX

        For SubX = 1 To MaxPonds
            PondGrid.Row = SubX + PondGrid.FixedRows - 1
            ' Data rows use 0.03 × 0.06 of the converted height, three quarters of the header row
            ' height.
            PondGrid.RowHeight(SubX + PondGrid.FixedRows - 1) = CInt(0.03 * ConvertYTwips(Me.Height) * 0.06)
        Next SubX

        PondGrid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
    End Sub

    ''' <summary>
    ''' Row 0 repeats one storage caption over columns 2 to 5 so it can merge into a banner. Row 1
    ''' names each storage type beneath it. Every other column carries the same text in both rows,
    ''' and the length captions show the current LengthFt2M unit.
    ''' </summary>
    Public Sub FillGridHead_PGrid()
        PondGrid.Row = 0
        PondGrid.Col = 0
        PondGrid.Text = My.Resources.mainmen1_Pond & vbCrLf & My.Resources.HydroApp_No_
        PondGrid.Col = 1
        PondGrid.Text = My.Resources.mainmen1_Pond_Name
        PondGrid.Col = 2
        PondGrid.Text = My.Resources.mainmen1_Storage_Types
        PondGrid.Col = 3
        PondGrid.Text = My.Resources.mainmen1_Storage_Types
        PondGrid.Col = 4
        PondGrid.Text = My.Resources.mainmen1_Storage_Types
        PondGrid.Col = 5
        PondGrid.Text = My.Resources.mainmen1_Storage_Types
        PondGrid.Col = 6
        PondGrid.Text = My.Resources.mainmen1_Bottom & vbCrLf & My.Resources.HydroApp_Elevation & vbCrLf & "(" & LengthFt2M.Unit & ")"
        PondGrid.Col = 7
        PondGrid.Text = My.Resources.mainmen1_Pond & vbCrLf & My.Resources.mainmen1_Depth & vbCrLf & "(" & LengthFt2M.Unit & ")"
        PondGrid.Col = 8
        PondGrid.Text = My.Resources.HydroApp_Top & vbCrLf & My.Resources.HydroApp_Elevation & vbCrLf & "(" & LengthFt2M.Unit & ")"
        PondGrid.Col = 9
        ' The storage caption follows the unit system: the SI caption when IsSI, otherwise one of
        ' two captions chosen by AcreFeet.
        If UnitConvertersManager.IsSI = True Then
            PondGrid.Text = My.Resources.mainmen1_Available & vbCrLf & My.Resources.HydroApp_Storage & vbCrLf & My.Resources.HydroApp__cum_
        Else
            If AcreFeet = True Then
                PondGrid.Text = My.Resources.mainmen1_Available & vbCrLf & My.Resources.HydroApp_Storage & vbCrLf & My.Resources.HydroApp__acft_
            Else
                PondGrid.Text = My.Resources.mainmen1_Available & vbCrLf & My.Resources.HydroApp_Storage & vbCrLf & My.Resources.HydroApp__cuft_
            End If
        End If
        PondGrid.Col = 10
        PondGrid.Text = " "
        PondGrid.Row = 1
        ' Row 1 gets the same height as row 0 so the merged headers stay even.
        PondGrid.RowHeight(1) = CInt(0.04 * ConvertYTwips(Me.Height) * 0.06)
        PondGrid.Col = 0
        PondGrid.Text = My.Resources.mainmen1_Pond & vbCrLf & My.Resources.HydroApp_No_
        PondGrid.Col = 1
        PondGrid.Text = My.Resources.mainmen1_Pond_Name
        PondGrid.Col = 2
        PondGrid.Text = My.Resources.HydroApp_Contours
        PondGrid.Col = 3
        PondGrid.Text = My.Resources.HydroApp_Trapezoid
        PondGrid.Col = 4
        PondGrid.Text = My.Resources.HydroApp_UG_Chambers
        PondGrid.Col = 5
        PondGrid.Text = My.Resources.HydroApp_Manual
        PondGrid.Col = 6
        PondGrid.Text = My.Resources.mainmen1_Bottom & vbCrLf & My.Resources.HydroApp_Elevation & vbCrLf & "(" & LengthFt2M.Unit & ")"
        PondGrid.Col = 7
        PondGrid.Text = My.Resources.mainmen1_Pond & vbCrLf & My.Resources.mainmen1_Depth & vbCrLf & "(" & LengthFt2M.Unit & ")"
        PondGrid.Col = 8
        PondGrid.Text = My.Resources.HydroApp_Top & vbCrLf & My.Resources.HydroApp_Elevation & vbCrLf & "(" & LengthFt2M.Unit & ")"
        PondGrid.Col = 9
        If UnitConvertersManager.IsSI = True Then
            PondGrid.Text = My.Resources.mainmen1_Available & vbCrLf & My.Resources.HydroApp_Storage & vbCrLf & My.Resources.HydroApp__cum_
        Else
            If AcreFeet = True Then
                PondGrid.Text = My.Resources.mainmen1_Available & vbCrLf & My.Resources.HydroApp_Storage & vbCrLf & My.Resources.HydroApp__acft_
            Else
                PondGrid.Text = My.Resources.mainmen1_Available & vbCrLf & My.Resources.HydroApp_Storage & vbCrLf & My.Resources.HydroApp__cuft_
            End If
        End If
        PondGrid.Col = 10
        PondGrid.Text = " "

    End Sub

    ''' <summary>
    ''' Writes one row per pond from the shared arrays, then selects pond RNO's row and calls
    ''' BUTNCHECK. The export menu item is disabled at the start and is not re-enabled in this
    ''' method.
    ''' </summary>
    Public Sub FillGridData_PGrid()
        ' y is late-bound and reused for depth and then storage; each scan resets it to 0, so a
        ' pond with no positive point shows a blank cell.
        Dim y As Object
        Dim SubY As Short
        Dim Susb As Short

        Me.Cursor = Cursors.WaitCursor
        MNUEXPORT.Enabled = False
        PondGrid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

        For Susb = 1 To MaxPonds
            PondGrid.Row = Susb + PondGrid.FixedRows - 1
            PondGrid.Col = 0
            PondGrid.Text = HHVB6.Format(Susb, "0")
            PondGrid.Col = 1
            PondGrid.Text = RV(Susb)

            ' Only pond 1 gets the new-pond caption when unnamed; later unnamed ponds stay blank.
            If PondGrid.Text = String.Empty And Susb = 1 Then
                PondGrid.Text = My.Resources.HydroApp__New_Pond_

            End If
            For SubY = 2 To 5
                PondGrid.Col = SubY
                ' StorageType's first index is the column less 2, so indices 0 to 3 map to columns
                ' 2 to 5, and a true flag shows the X mark.
                If StorageType(SubY - 2, Susb) = True Then
                    PondGrid.Text = My.Resources.mainmen1_X
                Else
                    PondGrid.Text = String.Empty
                End If
            Next SubY

            PondGrid.Col = 6
            ' Bottom elevation shows only when its engineering value is positive; the same test
            ' blanks the top elevation in column 8, so a zero bottom hides both.
            If ELE(0, Susb).EngValue > 0 Then
                PondGrid.Text = HHVB6.Format(ELE(0, Susb).Value, UnitFormat)
            Else
                PondGrid.Text = String.Empty
            End If
            PondGrid.Col = 7

            y = 0
            ' Depth is the last stage point in 1 to PondPts with a positive EngValue, not the
            ' largest. Stages 0, 2, 5, 0 give 5. The test uses EngValue, but the shown number is
            ' Value.
            For SubY = 1 To PondPts
                If STAG(SubY, Susb).EngValue > 0 Then y = STAG(SubY, Susb).Value
            Next SubY
            If y > 0 Then
                PondGrid.Text = HHVB6.Format(y, "0.00")
            Else
                PondGrid.Text = String.Empty
            End If

            PondGrid.Col = 8
            If ELE(0, Susb).EngValue > 0 Then
                ' Top elevation is the displayed bottom Value plus the displayed depth, e.g.
                ' 100.00 + 5.00 = 105.00.
                PondGrid.Text = HHVB6.Format(ELE(0, Susb).Value + y, UnitFormat)
            Else
                PondGrid.Text = String.Empty
            End If
            PondGrid.Col = 9
            y = 0
            For SubY = 1 To PondPts
                ' Storage takes the last positive ACST point's EngValue, unlike depth, and
                ' converts it below. SI multiplies it by VolCuft2Cum.Factor; otherwise it is
                ' divided by SFPAC. Printmod2.FormatTable picks the format from the converted
                ' number.
                If ACST(SubY, Susb).EngValue > 0 Then y = ACST(SubY, Susb).EngValue
            Next SubY
            If y > 0 Then
                If UnitConvertersManager.IsSI = True Then
                    PondGrid.Text = HHVB6.Format(y * VolCuft2Cum.Factor, Printmod2.FormatTable(y * VolCuft2Cum.Factor))
                Else
                    PondGrid.Text = HHVB6.Format(y / SFPAC, Printmod2.FormatTable(y / SFPAC))
                End If
            Else
                PondGrid.Text = String.Empty
            End If
            PondGrid.Col = 10
            PondGrid.Text = String.Empty
        Next Susb
        ' Fits the widths of columns 1 to 10 to the new contents.
        PondGrid.AutoSize(1, PondGrid.Cols - 1, False, MaxPonds)

        ' Mark the actively selected row.
        PondGrid.Row = RNO + PondGrid.FixedRows - 1 ' Set row on grid
        PondGrid.RowSel = PondGrid.Row ' Set/replace row on grid
        PondGrid.Col = 0
        PondGrid.ColSel = PondGrid.Cols - 1

        ' The current cell then moves to pond 1's name cell, the first non-fixed cell.
        PondGrid.Row = PondGrid.FixedRows
        PondGrid.Col = PondGrid.FixedCols

        BUTNCHECK()

        Me.Cursor = Cursors.Default
        ' Redraw comes back on last so the whole refresh paints once.
        PondGrid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
    End Sub
    ''' <summary>
    ''' Returns the shared _currentInstance field as it stands; unlike Printer, it creates nothing
    ''' when the field is empty.
    ''' </summary>
    Public Shared ReadOnly Property GetCurrentInstance() As mainmen1
        Get
            Return _currentInstance
        End Get

    End Property
End Class
