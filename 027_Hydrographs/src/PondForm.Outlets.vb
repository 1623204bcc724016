' Lays out and fills the pond form's outlet tab for the pond selected by RNO. Culvert/orifice and
' weir property grids sit side by side, an exfiltration grid goes under the weir grid, a tailwater
' grid goes under the culvert grid, and a stage-outflow results grid spans the width below them.
' Property values come from shared arrays indexed by structure column (1 to 4) and RNO; the
' results grid reads every tenth stage point. Each frame's position is derived from one sized
' before it, so the order culvert, weir, exfiltration, tailwater, buttons, results must be kept.
' Grid repainting is suspended while cells are written and restored at the end.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class PondForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds all five grids from scratch on every call, so any unsaved typing in them is
    ''' replaced by the stored array values. Only display text is written; default texts such as
    ''' ".013", ".60" or "3.33" are not stored back into the arrays.
    ''' </summary>
    Public Sub Outlets()
        Dim A As Short
        Dim Index As Short
        Dim JJ As Short
        Dim temp As String
        Dim ExfilApply As Boolean

        ' move frame to final position before filling grids
        ' so that user doesn't see them move onto tabbox
        ' while they are filled.
        FrameCulv.Top = SSTab1.ItemSize.Height * 0.5
        ' The culvert frame anchors the whole layout: its top is half the tab header height and
        ' its left is 35% of that top. Later frames and buttons are offset from it.
        FrameCulv.Left = FrameCulv.Top * 0.35

        ' The results grid is hidden until the upper grids and buttons are placed, because its
        ' position depends on the tailwater frame and the compute button.
        With GridResults
            .Visible = False
        End With

        ' clear progress bar and scale
        SCALEPANEL.Visible = False
        Pic.Visible = False

        GraphPanel.Visible = False


        FrameCulv.Visible = True
        FrameWeir.Visible = True

        ' Redraw is turned off on every grid before the many single-cell writes below and switched
        ' back to direct drawing near the end, so each grid paints once rather than after every
        ' cell change.
        With GridCulv
            .Redraw = RedrawSettings.flexRDNone
        End With
        With GridWeir
            .Redraw = RedrawSettings.flexRDNone
        End With
        With GridExfil
            .Redraw = RedrawSettings.flexRDNone
        End With
        With GridTw
            .Redraw = RedrawSettings.flexRDNone
        End With


        With GridResults
            .Redraw = RedrawSettings.flexRDNone
        End With

        ' FILL CULVERTS GRID
        With GridCulv
            .Editable = EditableSettings.flexEDKbdMouse
            ' Clear is called both before and after the fixed row and column counts are set, so no
            ' text or formatting from a previous fill survives the restructure.
            .Clear()
            .FixedRows = 1
            .FixedCols = 1
            .Clear()
            ' Four structure columns (A to D) plus the fixed label column, and ten property rows
            ' under the header row.
            .Cols = 5
            .Rows = 11
            ' Row heights scale with the form height. For a form 9000 twips high, the header row
            ' is CInt(0.044*9000*0.07) = CInt(27.72) = 28, and each data row is
            ' CInt(0.0277*9000*0.07) = CInt(17.45) = 17.
            .RowHeight(0) = CInt(0.044 * PixelsToTwipsY(Me.Height) * 0.07)
            For Index = 1 To .Rows - 1
                .RowHeight(Index) = CInt(0.0277 * PixelsToTwipsY(Me.Height) * 0.07)
            Next Index
            ' Grid height is the header row plus ten data rows plus 18 units of padding, divided
            ' by 0.07 before the twip-to-pixel conversion. Changing the row count or row heights
            ' changes the grid and frame heights automatically.
            GridCulv.Height = TwipsToPixelsY((.RowHeight(0) + (.Rows - 1) * .RowHeight(1) + (18)) / 0.07)
            ' The frame is made tall enough to hold the grid from its top offset, plus one data
            ' row's height (divided by 0.06) as bottom margin.
            FrameCulv.Height = TwipsToPixelsY(PixelsToTwipsY(GridCulv.Top) + PixelsToTwipsY(GridCulv.Height) + (.RowHeight(1) / 0.06))
            ' The label column gets a quarter of the frame's inner width (half the tab width less
            ' two left margins). If that width were 5700 twips, column 0 would be
            ' CInt(5700*0.25*0.06) = CInt(85.5) = 86, since CInt rounds half to even.
            .ColWidth(0) = CInt(((PixelsToTwipsX(SSTab1.Width) * 0.5) - 2 * PixelsToTwipsX(FrameCulv.Left)) * 0.25 * 0.06)
            ' The frame takes half the tab width minus two margins, so the weir frame placed to
            ' its right fits the other half with the same gaps.
            FrameCulv.Width = TwipsToPixelsX((PixelsToTwipsX(SSTab1.Width) * 0.5) - (2 * PixelsToTwipsX(FrameCulv.Left)))
            GridCulv.Width = TwipsToPixelsX(PixelsToTwipsX(FrameCulv.Width) - 2 * PixelsToTwipsX(GridCulv.Left))
            For Index = 1 To .Cols - 1
                ' The four data columns share what is left of the grid width after the label
                ' column, each reduced by 5 before scaling. Because this uses GridCulv.Width, the
                ' grid width must be set on the line above first.
                .ColWidth(Index) = CInt((((PixelsToTwipsX(GridCulv.Width) - (.ColWidth(0) / 0.06)) / (.Cols - 1)) - 5) * 0.06)
            Next Index
            .Row = 0
            .Col = 0
            .CellAlignment = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(0) = AlignmentSettings.flexAlignRightTop
            .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .CellFontBold = True
            ' Header cells are bold white text on a fixed blue fill; the same styling is repeated
            ' for each header cell in the loop below.
            .CellBackColor = ColorTranslator.FromOle(RGB(53, 138, 206))
            .CellForeColor = Color.White
            For Index = 1 To .Cols - 1
                .Col = Index
                .ColAlignment(Index) = AlignmentSettings.flexAlignCenterCenter
                .FixedAlignment(Index) = AlignmentSettings.flexAlignCenterCenter
                ' Chr(64 + Index) gives the column letters: Index 1 gives "A", 2 gives "B", 3
                ' gives "C" and 4 gives "D".
                .Text = Chr(64 + Index)
                .CellFontBold = True
                .CellBackColor = ColorTranslator.FromOle(RGB(53, 138, 206))
                .CellForeColor = Color.White
            Next Index

            ' Column 4's header is overwritten with the riser label after the loop has lettered it
            ' "D", so the fourth culvert column is shown as the riser.
            .Cell(CellPropertySettings.flexcpText, 0, 4, 0, 4) = My.Resources.PondForm_Prf_Riser
            .Col = 0
            .ColAlignment(0) = AlignmentSettings.flexAlignRightCenter
            .Row = 0
            .Text = My.Resources.PondForm_Culv_Orifice
            .Row = 1
            ' Unit labels in the row captions come from the current unit converters, so the same
            ' grid shows either customary or metric units.
            .Text = String.Format(My.Resources.PondForm_Rise__0____, LengthIn2MM.Unit)
            .Row = 2
            .Text = String.Format(My.Resources.PondForm_Span__0____, LengthIn2MM.Unit)
            .Row = 3
            .Text = My.Resources.PondForm_No__Barrels___
            .Row = 4
            .Text = String.Format(My.Resources.PondForm_Invert_Elev___0____, LengthFt2M.Unit)
            .Row = 5
            .Text = String.Format(My.Resources.PondForm_Length__0____, LengthFt2M.Unit)
            .Row = 6
            .Text = My.Resources.PondForm_Slope_______
            .Row = 7
            .Text = My.Resources.PondForm_N_Value___
            .Row = 8
            .Text = My.Resources.PondForm_Orifice_Coeff____
            .Row = 9
            .Text = My.Resources.PondForm_Multi_Stage___
            .Row = 10
            .Text = My.Resources.PondForm_Active___
            ' Each pass fills one structure column from the arrays at (Index, RNO). A value of
            ' zero or less generally leaves the cell blank, which reads as an unused culvert.
            For Index = 1 To .Cols - 1
                .Col = Index

                .Row = 1
                ' Rise is tested through EngValue but displayed through Value, so the
                ' blank-or-show decision does not depend on the display unit.
                If CSR(Index, RNO).EngValue > 0.0! Then
                    .Text = CStr(CSR(Index, RNO).Value)
                Else
                    .Text = String.Empty
                End If

                .Row = 2
                If CSS(Index, RNO).EngValue > 0.0! Then
                    .Text = CStr(CSS(Index, RNO).Value)
                Else
                    .Text = String.Empty
                End If

                .Row = 3
                If CSN(Index, RNO) > 0.0! Then
                    .Text = CStr(CSN(Index, RNO))
                Else
                    .Text = String.Empty
                End If

                .Row = 4
                If CSI(Index, RNO).EngValue > 0.0! Then
                    .Text = CStr(CSI(Index, RNO).Value)
                Else
                    .Text = String.Empty
                End If

                .Row = 5
                ' Length is also shown when it is exactly zero but the same column has a positive
                ' rise. A defined culvert with zero length therefore displays 0, while an
                ' undefined one stays blank.
                If RL(Index, RNO).EngValue > 0.0! Or (RL(Index, RNO).EngValue = 0.0! And CSR(Index, RNO).EngValue > 0.0!) Then
                    .Text = CStr(RL(Index, RNO).Value)
                Else
                    .Text = String.Empty
                End If

                .Row = 6
                ' The riser column (4) has no slope or n value, so dashes are shown there
                ' regardless of the stored numbers.
                If .Col = 4 Then
                    .Text = "-----"
                ElseIf SINV(Index, RNO) > 0.0! Or (SINV(Index, RNO) = 0.0! And CSR(Index, RNO).EngValue > 0.0!) Then
                    .Text = CStr(SINV(Index, RNO))
                Else
                    .Text = String.Empty
                End If

                .Row = 7
                If .Col = 4 Then
                    .Text = "-----"
                ElseIf NV(Index, RNO) > 0.0! Then
                    .Text = CStr(NV(Index, RNO))
                Else
                    .Text = ".013"
                End If

                .Row = 8
                ' When no positive orifice coefficient is stored, ".60" is shown instead.
                If CSC(Index, RNO) > 0.0! Then
                    .Text = CStr(CSC(Index, RNO))
                Else
                    .Text = ".60"
                End If

                .Row = 9
                ' The first structure column cannot be multi-stage, so it shows n/a; columns 2 to
                ' 4 show their flag through FormatGrid.
                If Index > 1 Then
                    .Text = FormatGrid(CSM(Index, RNO))
                Else
                    .Text = My.Resources.HydroApp_n_a
                End If

                .Row = 10
                .Text = FormatGrid(ActiveCulv(Index, RNO))
                ' Inactive structures have their Active cell drawn in red as a visual cue; active
                ' ones are reset to black because the grid may hold colour from an earlier fill.
                If ActiveCulv(Index, RNO) = False Then
                    .CellForeColor = Color.Red
                Else
                    .CellForeColor = Color.Black
                End If

            Next Index
        End With


        ' FILL WEIR GRID
        With GridWeir
            .Editable = EditableSettings.flexEDKbdMouse
            .Clear()
            .FixedRows = 1
            .FixedCols = 1
            .Clear()
            .Cols = 5
            ' Six property rows under the header, same four structure columns as the culvert grid.
            .Rows = 7
            .RowHeight(0) = CInt(0.044 * PixelsToTwipsY(Me.Height) * 0.07)
            For Index = 1 To .Rows - 1
                .RowHeight(Index) = CInt(0.0277 * PixelsToTwipsY(Me.Height) * 0.07)
            Next Index
            ' The weir frame shares the culvert frame's top and sits to its right, with the
            ' culvert frame's left margin repeated as the gap between them.
            FrameWeir.Top = FrameCulv.Top
            FrameWeir.Left = TwipsToPixelsX(PixelsToTwipsX(FrameCulv.Left) + PixelsToTwipsX(FrameCulv.Width) + PixelsToTwipsX(FrameCulv.Left))
            ' Same height formula as the culvert grid, but with 13 units of padding instead of 18
            ' and six data rows.
            GridWeir.Height = TwipsToPixelsY((.RowHeight(0) + (.Rows - 1) * .RowHeight(1) + (13)) / 0.07)
            FrameWeir.Height = TwipsToPixelsY(PixelsToTwipsY(GridWeir.Top) + PixelsToTwipsY(GridWeir.Height) + (.RowHeight(1) / 0.06))
            ' The label column width is computed from FrameCulv's margin, not FrameWeir's, so both
            ' grids get identical label columns.
            .ColWidth(0) = CInt(((PixelsToTwipsX(SSTab1.Width) * 0.5) - 2 * PixelsToTwipsX(FrameCulv.Left)) * 0.25 * 0.06)
            FrameWeir.Width = TwipsToPixelsX((PixelsToTwipsX(SSTab1.Width) * 0.5) - (2 * PixelsToTwipsX(FrameCulv.Left)))
            GridWeir.Width = TwipsToPixelsX(PixelsToTwipsX(FrameWeir.Width) - 2 * PixelsToTwipsX(GridWeir.Left))
            For Index = 1 To .Cols - 1
                .ColWidth(Index) = CInt((((PixelsToTwipsX(GridWeir.Width) - (.ColWidth(0) / 0.06)) / (.Cols - 1)) - 5) * 0.06)
            Next Index
            .AutoResize = True
            .Row = 0
            .Col = 0
            .CellAlignment = AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(0) = AlignmentSettings.flexAlignRightTop
            .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .CellFontBold = True
            .CellBackColor = ColorTranslator.FromOle(RGB(53, 138, 206))
            .CellForeColor = Color.White
            For Index = 1 To .Cols - 1
                .Col = Index
                .ColAlignment(Index) = AlignmentSettings.flexAlignCenterCenter
                .FixedAlignment(Index) = AlignmentSettings.flexAlignCenterCenter
                .Text = Chr(64 + Index)
                .CellFontBold = True
                .CellBackColor = ColorTranslator.FromOle(RGB(53, 138, 206))
                .CellForeColor = Color.White
            Next Index
            .Col = 0
            .ColAlignment(0) = AlignmentSettings.flexAlignRightCenter
            .Row = 0
            .Text = My.Resources.PondForm_Weir
            .Row = 1
            .Text = My.Resources.PondForm_Weir_Type___
            .Row = 2
            .Text = String.Format(My.Resources.PondForm_Crest_Elev__0____, LengthFt2M.Unit)
            .Row = 3
            .Text = String.Format(My.Resources.PondForm_Crest_Length__0____, LengthFt2M.Unit)
            .Row = 4
            .Text = My.Resources.PondForm_Weir_Coeff____
            .Row = 5
            .Text = My.Resources.PondForm_Multi_Stage___
            .Row = 6
            .Text = My.Resources.PondForm_Active___
            For Index = 1 To .Cols - 1
                .Col = Index
                .Row = 1
                ' A type of NONE shows the choose prompt so the user can pick a type; any other
                ' value shows the enum's display name.
                Dim WTYPEIndex As Enums.EnumWTYPE = WTYPE(Index, RNO)
                Select Case WTYPEIndex
                    Case Enums.EnumWTYPE.NONE
                        .Text = My.Resources.PondForm_Choose___
                    Case Else
                        .Text = EnumToString(GetType(Enums.EnumWTYPE), WTYPE(Index, RNO), True)
                End Select
                .Row = 2
                ' Crest elevation is shown whenever a real type is selected (neither NONE nor the
                ' choose entry), including a zero elevation; otherwise the cell is blank.
                If WSEL(Index, RNO).EngValue > 0.0! And WTYPE(Index, RNO) <> Enums.EnumWTYPE.NONE And WTYPE(Index, RNO) <> Enums.EnumWTYPE.PondForm_Choose___ Then
                    .Text = HHVB6.Format(WSEL(Index, RNO).Value, UnitFormat)
                ElseIf WTYPE(Index, RNO) <> Enums.EnumWTYPE.NONE And WTYPE(Index, RNO) <> Enums.EnumWTYPE.PondForm_Choose___ Then
                    .Text = HHVB6.Format(WSEL(Index, RNO).Value, UnitFormat)
                Else
                    .Text = String.Empty
                End If
                .Row = 3
                If WSL(Index, RNO).EngValue > 0.0! Then
                    .Text = HHVB6.Format(WSL(Index, RNO).Value, UnitFormat)
                ElseIf WTYPE(Index, RNO) >= 5 And WTYPE(Index, RNO) <= 120 Then
                    .Text = My.Resources.HydroApp_n_a
                ElseIf WTYPE(Index, RNO) <> Enums.EnumWTYPE.NONE And WTYPE(Index, RNO) <> Enums.EnumWTYPE.PondForm_Choose___ Then
                    .Text = HHVB6.Format(WSL(Index, RNO).Value, UnitFormat)
                Else
                    .Text = String.Empty
                End If
                .Row = 4
                ' A weir coefficient of zero or less displays as "3.33".
                If WSC(Index, RNO) <= 0.0! Then
                    .Text = "3.33"
                Else
                    .Text = CStr(WSC(Index, RNO))
                End If
                .Row = 5
                .Text = FormatGrid(WSM(Index, RNO))

                .Row = 6
                .Text = FormatGrid(ActiveWeir(Index, RNO))
                ' As in the culvert grid, an inactive weir's Active cell is red and an active one
                ' is explicitly reset to black.
                If ActiveWeir(Index, RNO) = False Then
                    .CellForeColor = Color.Red
                Else
                    .CellForeColor = Color.Black
                End If

            Next Index
        End With

        ' BUILD EXFILTRATION GRID
        FrameExfil.Top = FrameWeir.Top + FrameWeir.Height + 0.3 * SSTab1.ItemSize.Height
        FrameExfil.Left = FrameWeir.Left

        With GridExfil
            .Editable = EditableSettings.flexEDKbdMouse
            .Clear()
            ' Two fixed rows (captions and units) over a single data row, with no fixed column.
            .FixedRows = 2
            .FixedCols = 0
            .Clear()
            .Cols = 3
            .Rows = 3
            .RowHeight(0) = CInt(0.03 * PixelsToTwipsY(Me.Height) * 0.07)
            .RowHeight(1) = CInt(0.0277 * PixelsToTwipsY(Me.Height) * 0.07)
            .RowHeight(2) = CInt(0.0277 * PixelsToTwipsY(Me.Height) * 0.07)
            GridExfil.Width = GridWeir.Width
            FrameExfil.Width = FrameWeir.Width
            ' Height is the first row plus two rows at row 1's height plus 8 units of padding;
            ' rows 1 and 2 share the same height, so this equals the sum of all three rows.
            GridExfil.Height = TwipsToPixelsY((.RowHeight(0) + (.Rows - 1) * .RowHeight(1) + (8)) / 0.07)
            FrameExfil.Height = TwipsToPixelsY(PixelsToTwipsY(GridExfil.Top) + PixelsToTwipsY(GridExfil.Height) + (.RowHeight(1) / 0.06))
            .Row = 0
            .Col = 0
            .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            ' Rate and Apply-to columns are fixed at 90. The third column keeps its size until the
            ' AutoSize call near the end.
            .ColWidth(0) = 90
            .Text = My.Resources.PondForm_Rate
            .Col = 1
            .ColAlignment(1) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 90
            .Text = My.Resources.PondForm_Apply_to
            .Col = 2
            .ColAlignment(2) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
            .Text = My.Resources.PondForm_Extract_from_Outflow_Hyd
            .Row = 1
            .Col = 0
            .Text = String.Format(My.Resources.PondForm__0_hr_, LengthIn2CM.Unit)
            .Col = 1
            .Text = String.Empty
            .Col = 2
            .Text = My.Resources.PondForm__y_n_
            .Row = 2
            .Col = 0
            .Text = HHVB6.Format(EXFILRATE(RNO).Value, UnitFormat)
            .Col = 1
            ' The exfiltration-area flag chooses between the contour-area and wetted-area
            ' captions.
            ExfilApply = ExfilContour(RNO)
            Select Case ExfilApply
                Case True
                    .Text = My.Resources.PondForm_Contour_Area
                Case Else
                    .Text = My.Resources.PondForm_Wetted_Area
            End Select
            ' When StorageType(3, RNO) is true, the Apply-to cell is overwritten with n/a whatever
            ' the contour flag says.
            If StorageType(3, RNO) Then
                .Text = My.Resources.HydroApp_n_a
            End If
            .Col = 2
            .Text = FormatGrid(ExtractExfilOutflow(RNO))
        End With

        ' BUILD TAILWATER GRID
        FrameTw.Top = FrameCulv.Top + FrameCulv.Height + 0.3 * SSTab1.ItemSize.Height
        FrameTw.Left = FrameCulv.Left
        With GridTw
            .Editable = EditableSettings.flexEDKbdMouse
            .Clear()
            ' A single row holds the label in column 0 and the tailwater elevation in column 1,
            ' with no fixed rows or columns.
            .Cols = 2
            .Rows = 1
            .RowHeight(0) = CInt(0.03 * PixelsToTwipsY(Me.Height) * 0.07)
            GridTw.Width = GridCulv.Width
            FrameTw.Width = FrameCulv.Width
            ' Height is the one row plus 5 units of padding, and the frame adds the row height
            ' divided by 0.06 below it.
            GridTw.Height = TwipsToPixelsY((.RowHeight(0) + (5)) / 0.07)
            FrameTw.Height = TwipsToPixelsY(PixelsToTwipsY(GridTw.Top) + PixelsToTwipsY(GridTw.Height) + (.RowHeight(0) / 0.06))
            .Row = 0
            .Col = 0
            .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .ColWidth(0) = 180
            .Text = String.Format(My.Resources.PondForm_Tailwater_Elevation__0____, LengthFt2M.Unit)
            .Col = 1
            .ColAlignment(1) = AlignmentSettings.flexAlignLeftCenter
            .Row = 0
            .Col = 1
            .Text = HHVB6.Format(TAIL(RNO).Value, UnitFormat)
        End With

        ' The compute button lines up with the weir column on the left, and its bottom is level
        ' with the tailwater frame's bottom edge.
        ComputeBut.Left = FrameWeir.Left
        ComputeBut.Top = TwipsToPixelsY(PixelsToTwipsY(FrameTw.Top) + PixelsToTwipsY(FrameTw.Height) - PixelsToTwipsY(ComputeBut.Height))
        OutletClearBut.Top = ComputeBut.Top
        ' The clear button shares the compute button's top and is right-aligned to the
        ' exfiltration frame's right edge.
        OutletClearBut.Left = TwipsToPixelsX(PixelsToTwipsX(FrameExfil.Left) + PixelsToTwipsX(FrameExfil.Width) - PixelsToTwipsX(OutletClearBut.Width))
        ' The progress bar is 75% of the compute button's height and starts 15% of the button
        ' width past its left edge.
        ProgressBarD.Height = TwipsToPixelsY(PixelsToTwipsY(ComputeBut.Height) * 0.75)
        ProgressBarD.Left = TwipsToPixelsX(PixelsToTwipsX(ComputeBut.Left) + PixelsToTwipsX(ComputeBut.Width) * 1.15)
        ' Its width is the weir frame width less 2.3 clear-button widths, which keeps it between
        ' the two buttons.
        ProgressBarD.Width = TwipsToPixelsX(PixelsToTwipsX(FrameWeir.Width) - (PixelsToTwipsX(OutletClearBut.Width) * 2.3))
        ' Vertical centring on the compute button: top = button top + half the button height -
        ' half the bar height. With a button height of 400 twips and a bar of 300, the bar starts
        ' 50 twips below the button top.
        ProgressBarD.Top = TwipsToPixelsY(PixelsToTwipsY(ComputeBut.Top) + (0.5 * PixelsToTwipsY(ComputeBut.Height)) - (PixelsToTwipsY(ProgressBarD.Height) * 0.5))


        ' ImLoading is true only while the results grid is filled and is reset right afterwards,
        ' so code that reads it can tell loader writes apart from user edits.
        ImLoading = True

        With GridResults
            .Visible = True
            .Left = FrameCulv.Left
            ' The results grid spans from the culvert frame's left edge to the weir frame's right
            ' edge.
            .Width = TwipsToPixelsX(PixelsToTwipsX(FrameWeir.Left) + PixelsToTwipsX(FrameWeir.Width) - PixelsToTwipsX(.Left))
            ' It starts below the tailwater frame, with three quarters of a button height of
            ' clearance so the buttons sit in the gap.
            .Top = TwipsToPixelsY(PixelsToTwipsY(FrameTw.Top) + PixelsToTwipsY(FrameTw.Height) + 0.75 * PixelsToTwipsY(ComputeBut.Height))
            ' The height fills the tab below the grid's top, less the left margin scaled by the
            ' tab's width-to-height ratio and the tab header height, minus a further 50 pixels
            ' after conversion.
            GridResults.Height = TwipsToPixelsY(PixelsToTwipsY(SSTab1.Height) - PixelsToTwipsY(GridResults.Top) - PixelsToTwipsX(GridResults.Left) * (PixelsToTwipsX(SSTab1.Width) / PixelsToTwipsY(SSTab1.Height)) - PixelsToTwipsY(SSTab1.ItemSize.Height)) - 50
            .FixedRows = 3
            ' Three header rows, then GRows + 1 data rows. The loop below writes rows up to
            ' PondPts/10 + 3, so PondPts/10 must not exceed GRows.
            .Rows = GRows + .FixedRows + 1
            .Cols = 14
            For Index = 1 To .Rows - 1
                .RowHeight(Index) = CInt(0.03 * PixelsToTwipsY(Me.Height) * 0.07)
            Next Index
            .HighLight = HighLightEnum.Never
            .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            ' Column 0 copies its width from GridOut's first column, so the row-number column
            ' matches that grid.
            .ColWidth(0) = GridOut.ColWidth(0)
            .MergeCol(0) = True
            For Index = 1 To .Cols - 1
                .ColAlignment(Index) = AlignmentSettings.flexAlignCenterCenter
                .FixedAlignment(Index) = AlignmentSettings.flexAlignCenterCenter
                ' Each of the 13 data columns gets an equal share of the width left after column
                ' 0, reduced by 50 before scaling by 0.07.
                .ColWidth(Index) = CInt((((PixelsToTwipsX(GridResults.Width) - (.ColWidth(0) / 0.7)) / .Cols) - 50) * 0.07)
                .MergeCol(Index) = True
            Next Index
            ' With merging limited to fixed cells and enabled on every column and on header rows 0
            ' and 1, adjacent header cells with identical text join. The four "Culvert / Orifice"
            ' cells in row 0 form one heading over A, B, C and the riser, and the four weir cells
            ' do the same, while Row, Stage and Elev join down rows 0 to 2.
            .MergeCells = MergeSettings.flexMergeFixedOnly
            .MergeRow(0) = True
            .MergeRow(1) = True
            .Row = 0
            ' Header rows use 0.06 instead of the 0.07 used for data rows, so they are slightly
            ' shorter per unit of form height.
            .RowHeight(0) = CInt(0.03 * PixelsToTwipsY(Me.Height) * 0.06)
            .Col = 0
            .Text = My.Resources.PondForm_Row
            .Col = 1
            .Text = My.Resources.HydroApp_Stage
            .Col = 2
            .Text = My.Resources.HydroApp_Elev
            .Col = 3
            .Text = My.Resources.PondForm_Culvert___Orifice
            .Col = 4
            .Text = My.Resources.PondForm_Culvert___Orifice
            .Col = 5
            .Text = My.Resources.PondForm_Culvert___Orifice
            .Col = 6
            .Text = My.Resources.PondForm_Culvert___Orifice
            .Col = 7
            .Text = My.Resources.PondForm_Weir
            .Col = 8
            .Text = My.Resources.PondForm_Weir
            .Col = 9
            .Text = My.Resources.PondForm_Weir
            .Col = 10
            .Text = My.Resources.PondForm_Weir
            .Col = 11
            .Text = My.Resources.HydroApp_Exfil
            .Col = 12
            .Text = My.Resources.HydroApp_User & vbCrLf & My.Resources.PondForm_Defined
            .Col = 13
            .Text = My.Resources.HydroApp_Total & vbCrLf & My.Resources.HydroApp_Outflow
            .Row = 1
            .RowHeight(1) = CInt(0.03 * PixelsToTwipsY(Me.Height) * 0.06)
            .Col = 0
            .Text = My.Resources.PondForm_Row
            .Col = 1
            .Text = My.Resources.HydroApp_Stage
            .Col = 2
            .Text = My.Resources.HydroApp_Elev
            .Col = 3
            .Text = My.Resources.HydroApp_A
            .Col = 4
            .Text = My.Resources.HydroApp_B
            .Col = 5
            .Text = My.Resources.HydroApp_C
            .Col = 6
            .Text = My.Resources.PondForm_Prf_Riser
            .Col = 7
            .Text = My.Resources.HydroApp_A
            .Col = 8
            .Text = My.Resources.HydroApp_B
            .Col = 9
            .Text = My.Resources.HydroApp_C
            .Col = 10
            .Text = My.Resources.HydroApp_D
            .Col = 11
            .Text = My.Resources.HydroApp_Exfil
            .Col = 12
            .Text = My.Resources.HydroApp_User & vbCrLf & My.Resources.PondForm_Defined
            .Col = 13
            .Text = My.Resources.HydroApp_Total & vbCrLf & My.Resources.HydroApp_Outflow
            .Row = 2
            .RowHeight(2) = CInt(0.03 * PixelsToTwipsY(Me.Height) * 0.06)
            .Col = 0
            .Text = My.Resources.PondForm_Row
            ' Row 2 holds units: stage and elevation columns use the length unit, and every flow
            ' column from 3 to 13 uses the flow unit.
            temp = String.Format(My.Resources.HydroApp_format_p0p, LengthFt2M.Unit)
            .Col = 1
            .Text = temp
            .Col = 2
            .Text = temp
            temp = String.Format(My.Resources.HydroApp_format_p0p, FlowCfs2Cms.Unit)
            .Col = 3
            .Text = temp
            .Col = 4
            .Text = temp
            .Col = 5
            .Text = temp
            .Col = 6
            .Text = temp
            .Col = 7
            .Text = temp
            .Col = 8
            .Text = temp
            .Col = 9
            .Text = temp
            .Col = 10
            .Text = temp
            .Col = 11
            .Text = temp
            .Col = 12
            .Text = temp
            .Col = 13
            .Text = temp

            ' Only every tenth stage point is listed. Point JJ goes to grid row JJ/10 + 3, so JJ =
            ' 20 fills row 5 and shows row number 2; JJ is always a multiple of 10, so CInt
            ' receives an exact integer.
            For JJ = 0 To PondPts Step 10
                Index = JJ
                .Row = CInt((JJ / 10) + .FixedRows)
                For A = 0 To 13
                    .Col = A
                    Select Case A
                        Case 0 ' Row number
                            .Text = HHVB6.Format((JJ / 10), "0")
                        Case 1 'Stage
                            ' A zero stage at any point past the first marks the end of the stage
                            ' table, so that row stays blank. Point 0 is always shown, even at
                            ' zero stage.
                            If STAG(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            Else
                                .Text = HHVB6.Format(STAG(Index, RNO).Value, UnitFormat)
                            End If
                        Case 2 ' Elevation
                            If ELE(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            Else
                                .Text = HHVB6.Format(ELE(Index, RNO).Value, UnitFormat)
                            End If
                        Case 3 ' Culverts
                            If STAG(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            ElseIf QCULV(Index, 1, RNO).EngValue = 0 And CSR(1, RNO).EngValue = 0 Then
                                .Text = "-"
                            Else
                                ' Flow is formatted with a code chosen from its own magnitude by
                                ' Printmod2.FormatCode, then followed by a space and the flow
                                ' regime's enum display name.
                                .Text = HHVB6.Format(QCULV(Index, 1, RNO).Value, Printmod2.FormatCode(QCULV(Index, 1, RNO).Value)) & " " & EnumToString(GetType(Enums.EnumREGIME), REGIME(Index, 1, RNO), True)
                            End If
                        Case 4
                            If STAG(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            ElseIf QCULV(Index, 2, RNO).EngValue = 0 And CSR(2, RNO).EngValue = 0 Then
                                .Text = "-"
                            Else
                                .Text = HHVB6.Format(QCULV(Index, 2, RNO).Value, Printmod2.FormatCode(QCULV(Index, 2, RNO).Value)) & " " & EnumToString(GetType(Enums.EnumREGIME), REGIME(Index, 2, RNO), True)
                            End If
                        Case 5
                            If STAG(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            ElseIf QCULV(Index, 3, RNO).EngValue = 0 And CSR(3, RNO).EngValue = 0 Then
                                .Text = "-"
                            Else
                                .Text = HHVB6.Format(QCULV(Index, 3, RNO).Value, Printmod2.FormatCode(QCULV(Index, 3, RNO).Value)) & " " & EnumToString(GetType(Enums.EnumREGIME), REGIME(Index, 3, RNO), True)
                            End If
                        Case 6
                            If STAG(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            ElseIf QCULV(Index, 4, RNO).EngValue = 0 And CSR(4, RNO).EngValue = 0 Then
                                .Text = "-"
                            Else
                                .Text = HHVB6.Format(QCULV(Index, 4, RNO).Value, Printmod2.FormatCode(QCULV(Index, 4, RNO).Value)) & " " & EnumToString(GetType(Enums.EnumREGIME), REGIME(Index, 4, RNO), True)
                            End If
                        Case 7 ' Weirs
                            If STAG(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            ElseIf QWEIR(Index, 1, RNO).EngValue = 0 And WTYPE(1, RNO) = Enums.EnumWTYPE.NONE Then
                                .Text = "-"
                            Else
                                .Text = HHVB6.Format(QWEIR(Index, 1, RNO).Value, Printmod2.FormatCode(QWEIR(Index, 1, RNO).Value)) & " " & EnumToString(GetType(Enums.EnumWeirRegime), WeirRegime(Index, 1, RNO), True)
                            End If
                        Case 8
                            If STAG(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            ElseIf QWEIR(Index, 2, RNO).EngValue = 0 And WTYPE(2, RNO) = Enums.EnumWTYPE.NONE Then
                                .Text = "-"
                            Else
                                .Text = HHVB6.Format(QWEIR(Index, 2, RNO).Value, Printmod2.FormatCode(QWEIR(Index, 2, RNO).Value)) & " " & EnumToString(GetType(Enums.EnumWeirRegime), WeirRegime(Index, 2, RNO), True)
                            End If
                        Case 9
                            If STAG(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            ElseIf QWEIR(Index, 3, RNO).EngValue = 0 And WTYPE(3, RNO) = Enums.EnumWTYPE.NONE Then
                                .Text = "-"
                            Else
                                .Text = HHVB6.Format(QWEIR(Index, 3, RNO).Value, Printmod2.FormatCode(QWEIR(Index, 3, RNO).Value)) & " " & EnumToString(GetType(Enums.EnumWeirRegime), WeirRegime(Index, 3, RNO), True)
                            End If
                        Case 10
                            If STAG(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            ElseIf QWEIR(Index, 4, RNO).EngValue = 0 And WTYPE(4, RNO) = Enums.EnumWTYPE.NONE Then
                                .Text = "-"
                            Else
                                .Text = HHVB6.Format(QWEIR(Index, 4, RNO).Value, Printmod2.FormatCode(QWEIR(Index, 4, RNO).Value)) & " " & EnumToString(GetType(Enums.EnumWeirRegime), WeirRegime(Index, 4, RNO), True)
                            End If
                        Case 11 ' Exfiltration
                            If STAG(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            ElseIf QEXFIL(Index, RNO).EngValue = 0 And EXFILRATE(RNO).EngValue = 0 Then
                                .Text = "-"
                            Else
                                .Text = HHVB6.Format(QEXFIL(Index, RNO).Value, Printmod2.FormatCode(QEXFIL(Index, RNO).Value))
                            End If
                        Case 12 'User Defined
                            If STAG(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            ElseIf STAG(Index, RNO).EngValue = 0 And Index = 0 Then
                                .Text = HHVB6.Format(KnownQ(Index, RNO).Value, Printmod2.FormatCode(KnownQ(Index, RNO).Value))
                            ElseIf KnownQ(Index, RNO).EngValue = 0 Then
                                .Text = "-"
                            Else
                                .Text = HHVB6.Format(KnownQ(Index, RNO).Value, Printmod2.FormatCode(KnownQ(Index, RNO).Value))
                            End If
                        Case 13 'Total Outflow
                            If STAG(Index, RNO).EngValue = 0 And Index > 0 Then
                                .Text = String.Empty
                            Else
                                ' Total outflow is printed for every listed stage with no dash
                                ' case, so a zero total appears as a number.
                                .Text = HHVB6.Format(DIS(Index, RNO).Value, Printmod2.FormatCode(DIS(Index, RNO).Value))
                            End If
                    End Select
                Next A
            Next JJ

        End With

        ' Loading has ended, so later changes to the results grid are treated as ordinary edits.
        ImLoading = False

        ' The results grid is scrolled back to the top-left so a refill does not keep an earlier
        ' scroll position.
        GridResults.ScrollPosition = New Point(0, 0)

        ' Column sizing runs after all text is written so widths fit the final contents. The weir
        ' and results grids start at column 1, keeping the label and row-number widths set above.
        GridWeir.AutoSize(1, GridWeir.Cols - 1, False, 0)
        GridExfil.AutoSize(0, GridExfil.Cols - 1, False, 0)
        GridCulv.AutoSize(0, GridCulv.Cols - 1, False, 0)
        GridTw.AutoSize(0, GridTw.Cols - 1, False, 0)
        GridResults.AutoSize(1, GridResults.Cols - 1, False, 0)
        ' DoEvents lets pending layout and paint messages run before the grids are focused and
        ' drawing is switched back on.
        System.Windows.Forms.Application.DoEvents()
        GridCulv.Col = 1
        GridCulv.Row = 1
        GridCulv.Focus()
        ' Redraw is restored on every grid suspended earlier; with it left off, the grids would
        ' not repaint.
        GridCulv.Redraw = RedrawSettings.flexRDDirect

        GridWeir.Redraw = RedrawSettings.flexRDDirect
        GridExfil.Redraw = RedrawSettings.flexRDDirect
        GridTw.Redraw = RedrawSettings.flexRDDirect

        GridResults.Redraw = RedrawSettings.flexRDDirect

        ' The weir grid's current cell is set to the crest elevation of structure A before focus
        ' moves on, so it holds that cell when the user later tabs into it.
        With GridWeir
            .Col = 1
            .Row = 2
            .Focus()
        End With
        ' The culvert grid is focused last, so it ends up with keyboard focus, with its current
        ' cell at the top-left header.
        With GridCulv
            .Col = 0
            .Row = 0
            .Focus()
        End With

    End Sub
End Class
