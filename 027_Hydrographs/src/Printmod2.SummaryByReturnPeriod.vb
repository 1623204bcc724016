' Prints a one-table recap of peak flows by return period, one row per hydrograph slot, paging
' onto the printer or onto preview pages. It walks the slots up to the last non-empty one. At the
' top of each page it draws the grid and headings. Each filled slot gets its number, type, inflow
' sources, peak flows and a truncated description. A footer closes each page, and the next page is
' set up with the same font, scale and pen before drawing continues.
Partial Module Printmod2
    Public Sub SummaryByReturnPeriod()
        'Output Hyd Reach and Combine summary information by Return Period
        Dim hydNo, Printline, cnt, Pline, pond As Short
        Dim Temps, peakFlowUnit, TLI As String
        Dim startW, i, NofStartW, k, PrintCase As Short
        Dim PeakFlowColWidth As Single

        ' TLI holds Combine inflow numbers past the third, which go onto a second line.
        TLI = String.Empty
        'Changes for Preview report
        If Preview = True Then
            PvIndex += 1
            If PrintPreview.PreviewPic.Count - 1 < PvIndex Then
                PrintPreview.PreviewPic.Add(PrintPreview.NewPage())
                CType(PrintPreview.PreviewPic(PvIndex), HydroPictureBox).CreateHydroGraphics()
            End If
            OPr = PrintPreview.PreviewPic(PvIndex)
        End If

        Printline = 0
        startW = 0
        NofStartW = 0
        OPr.FontName = "Arial"
        ' All positions below are in these scaled page units. The table spans x 1 to 79 and y 8 to
        ' 103.
        OPr.Scale(-2, 0, 82, 105)
        OPr.FontSize = 8 * FontScale
        OPr.DrawStyle = 0
        OPr.DrawWidth = PgBorderWidth
        OPr.FillStyle = 1
        ' Finds the highest slot with a nonzero type. If every slot is empty, the loop ends with i
        ' = 0, so the main loop never runs and nothing is drawn.
        For i = DX To 1 Step -1
            If CInt(OGR(i)) <> 0 Then Exit For
        Next
        For hydNo = 1 To i
            ' startW = 0 marks the first row of a page. It is reset after each footer, so the grid
            ' and headings are redrawn on every page.
            If startW = 0 Then
                'Draw Box and Parameters
                OPr.Line(1, 8, 79, 103, , True)
                OPr.Line(18, 11, 58, 11)
                OPr.Line(1, 14.5, 79, 14.5)
                OPr.Line(1, 99, 79, 99)
                OPr.Line(4.25, 8, 4.25, 99)
                OPr.Line(12, 8, 12, 99)
                OPr.Line(18, 8, 18, 99)
                OPr.Line(23, 11, 23, 99)
                OPr.Line(28, 11, 28, 99)
                OPr.Line(33, 11, 33, 99)
                OPr.Line(38, 11, 38, 99)
                OPr.Line(43, 11, 43, 99)
                OPr.Line(48, 11, 48, 99)
                OPr.Line(53, 11, 53, 99)
                OPr.Line(58, 8, 58, 99)

                NofStartW += 1
                OPr.CurrentX = 1
                OPr.CurrentY = 4
                OPr.FontBold = True
                OPr.FontSize = 18 * FontScale
                OPr.Print(My.Resources.Resources.HydroApp_Hydrograph_Return_Period_Recap)
                PrintPageNo()
                OPr.FontSize = 8 * FontScale
                OPr.FontBold = True
                OPr.CurrentY = 9
                OPr.CurrentX = 1.2
                OPr.Write(My.Resources.Resources.HydroApp_Hyd_)
                OPr.CurrentX = 4.5
                OPr.Write(My.Resources.Resources.HydroApp_Hydrograph)
                OPr.CurrentX = 12.25
                OPr.Write(My.Resources.Resources.HydroApp_Inflow)
                Temps = My.Resources.Resources.Printmod2_Peak_Outflow_ +
                            String.Format(My.Resources.Resources.HydroApp_format_p0p,
                                          UnitQ)
                ' Centers the peak-outflow heading on x = 38 by moving left half of its printed
                ' width.
                OPr.CurrentX = 38 - PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, Temps, PRINTMOD.strFormat, OPr) * 0.5
                OPr.Write(Temps)
                OPr.CurrentX = 65
                OPr.Write(My.Resources.Resources.HydroApp_Hydrograph)
                OPr.CurrentY = 10.5
                OPr.CurrentX = 1.2
                OPr.Write(My.Resources.Resources.HydroApp_No_)
                OPr.CurrentX = 6.5
                OPr.Write(My.Resources.Resources.HydroApp_type)
                OPr.CurrentX = 12.25
                OPr.Write(My.Resources.Resources.HydroApp_hyd_s_)
                OPr.CurrentX = 65
                OPr.Write(My.Resources.Resources.HydroApp_Description)
                OPr.CurrentY = 12
                OPr.CurrentX = 5.5
                OPr.Write(My.Resources.Resources.HydroApp__origin_)
                OPr.CurrentX = 18.2
                OPr.Write(My.Resources.Resources.Printmod2_1_yr)
                OPr.CurrentX = 23.2
                OPr.Write(My.Resources.Resources.Printmod2_2_yr)
                OPr.CurrentX = 28.2
                OPr.Write(My.Resources.Resources.Printmod2_3_yr)
                OPr.CurrentX = 33.3
                OPr.Write(My.Resources.Resources.Printmod2_5_yr)
                OPr.CurrentX = 38.2
                OPr.Write(My.Resources.Resources.Printmod2_10_yr)
                OPr.CurrentX = 43.2
                OPr.Write(My.Resources.Resources.Printmod2_25_yr)
                OPr.CurrentX = 48.2
                OPr.Write(My.Resources.Resources.Printmod2_50_yr)
                OPr.CurrentX = 53.2
                OPr.Write(My.Resources.Resources.Printmod2_100_yr)
                OPr.FontBold = False
                OPr.CurrentX = 1
                OPr.CurrentY = 15
            End If
            ' Only slots with a nonzero type get a data row. Empty slots are handled in the Else
            ' branch.
            If CInt(OGR(hydNo)) <> 0 Then
                OPr.Print()
                OPr.CurrentX = 2
                OPr.Write(HHVB6.Format(hydNo, "0"))
                OPr.CurrentX = 4.5
                ' A reservoir flagged by PondConnect gets a separate label instead of its plain
                ' enum name.
                If OGR(hydNo) = Enums.EnumOGR.HydroApp_Reservoir And PondConnect(hydNo) = True Then
                    OPr.Write(My.Resources.Resources.HydroApp_Reservoir_i_)
                Else
                    OPr.Write(EnumFuncs.EnumToString(GetType(Enums.EnumOGR), (OGR(hydNo)), True))
                End If
                OPr.CurrentX = 13
                Select Case OGR(hydNo)
                    Case Enums.EnumOGR.HydroApp_Manual, Enums.EnumOGR.HydroApp_Dekalb, Enums.EnumOGR.HydroApp_Mod__Rational, Enums.EnumOGR.HydroApp_Rational, Enums.EnumOGR.HydroApp_SBUH_Runoff, Enums.EnumOGR.HydroApp_SCS_Runoff
                        Temps = "------"
                    ' Reservoir and Reach show B(hydNo) as the source. They add a second source
                    ' a(hydNo) only when it is connected, positive and that slot is non-empty.
                    Case Enums.EnumOGR.HydroApp_Reservoir, Enums.EnumOGR.HydroApp_Reach
                        Temps = " " & HHVB6.Format(B(hydNo), "0")
                        If PondConnect(hydNo) = True And a(hydNo) > 0 And CBool(OGR(a(hydNo))) Then
                            Temps &= ", " & HHVB6.Format(a(hydNo), "0")
                        End If
                    Case Enums.EnumOGR.HydroApp_Combine
                        Temps = String.Empty
                        TLI = String.Empty
                        cnt = 0
                        ' Scans the earlier slots that COMBOSEL marks as inputs to this Combine.
                        ' The first three go into Temps and later ones into TLI.
                        For Pline = 1 To hydNo - 1
                            If COMBOSEL(hydNo, Pline) = True Then
                                cnt = cnt + 1
                                If Pline = hydNo - 1 Then
                                    If cnt <= 3 Then
                                        Temps &= HHVB6.Format(Pline, "0")
                                    Else
                                        TLI &= HHVB6.Format(Pline, "0")
                                    End If
                                Else
                                    If cnt <= 3 Then
                                        Temps &= HHVB6.Format(Pline, "0") & ", "
                                    Else
                                        TLI &= HHVB6.Format(Pline, "0") & ", "
                                    End If
                                End If
                            End If
                        Next
                        ' Removes the trailing separator left when the last selected input is not
                        ' hydNo - 1. For example, with hydNo = 6 and inputs 1 and 3, "1, 3, "
                        ' becomes "1, 3".
                        Temps = Temps.TrimEnd(","c, " "c)
                        TLI = TLI.TrimEnd(","c, " "c)
                    Case Enums.EnumOGR.HydroApp_Diversion1, Enums.EnumOGR.HydroApp_Diversion2
                        Temps = " " & HHVB6.Format(a(hydNo), "0")
                    Case Else
                        Temps = "------"
                End Select
                ' Centers the inflow text on x = 15, the middle of the column between the lines at
                ' 12 and 18.
                OPr.CurrentX = 15 - PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics,
                                                                Temps,
                                                                PRINTMOD.strFormat,
                                                                OPr) * 0.5
                OPr.Write(Temps)
                ' With more than three Combine inputs, the rest are printed centered on the next
                ' line. CurrentY is then restored from PeakFlowColWidth so the peak flows stay on
                ' the first line. Resetting cnt and TLI keeps them from carrying into later rows.
                If cnt > 3 Then
                    PeakFlowColWidth = OPr.CurrentY
                    OPr.Print()
                    OPr.CurrentX = 15 - PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics,
                                                                    TLI,
                                                                    PRINTMOD.strFormat,
                                                                    OPr) * 0.5
                    OPr.Write(TLI)
                    OPr.CurrentY = PeakFlowColWidth
                    cnt = 0
                    TLI = String.Empty
                End If
                ' Each return period column is 5 units wide. Printline steps 22, 27, 32 and so on,
                ' and each value is right-aligned one unit left of a column line. For example, FI
                ' = 1 ends at 22 inside the column from 18 to 23.
                Printline = 17
                For FI = 1 To IDF
                    Printline = Printline + 5
                    If ACTIVEP(FI) Then
                        ' The stored value is multiplied by SIQFactor, and FormatCode picks the
                        ' format from that converted value. Return periods that are not active
                        ' print dashes instead.
                        Temps = HHVB6.Format(QPK(hydNo, FI).EngValue * SIQFactor, FormatCode(QPK(hydNo, FI).EngValue * SIQFactor))
                    Else
                        Temps = "-------"
                    End If
                    OPr.CurrentX = Printline - PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics,
                                                                           Temps,
                                                                           PRINTMOD.strFormat,
                                                                           OPr)
                    OPr.Write(Temps)
                Next FI
                OPr.CurrentX = 59
                'Put HydID in PrintBuffer
                For pond = 1 To Len(HYDID(hydNo))
                    If PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics,
                                                   Left(HYDID(hydNo), pond),
                                                   PRINTMOD.strFormat,
                                                   OPr) >= 18.5 Then Exit For
                Next pond
                ' Print ends the row, so the next row starts on a new line.
                OPr.Print(Left(HYDID(hydNo), pond - 1))
                startW += 1
            Else
                ' After an empty slot, later empty slots add no line. A run of empty slots
                ' therefore leaves a single blank row, and only that row advances startW.
                If hydNo > 1 And OGR(hydNo - 1) = Enums.EnumOGR.NONE Then
                Else
                    OPr.Print()
                    startW += 1
                End If
            End If
            ' The page is closed when rows reach y = 96, just above the grid bottom at 99, or
            ' after the last slot. Either way the footer with project title, date and program
            ' version is drawn.
            If OPr.CurrentY >= 96 Or hydNo = i Then
                startW = 0
                OPr.FontName = "Arial"
                OPr.FontSize = 10 * FontScale
                OPr.CurrentY = 100
                OPr.CurrentX = 2
                OPr.Write(My.Resources.Resources.Printmod2_Proj__file__ & Title)
                OPr.CurrentX = 51
                Temps = HHVB6.Format(Today, DateFormatString)
                OPr.Write(Temps)
                OPr.Line(50, 99, 50, 103)
                OPr.CurrentY = 6
                OPr.FontSize = 8 * FontScale
                ' Minor and revision are joined with no separator, e.g. 12, 3, 4 gives "12.34"
                ' before Val.
                Temps = My.Resources.Resources.HydroApp_Hydraflow_Hydrographs_Extension_for_Civil_3D &
                        My.Resources.Resources.HydroApp__by_Autodesk__Inc__v &
                        Val(My.Application.Info.Version.Major &
                        "." &
                        My.Application.Info.Version.Minor &
                        My.Application.Info.Version.Revision)
                OPr.CurrentX = 79 - PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics,
                                                                Temps,
                                                                PRINTMOD.strFormat,
                                                                OPr)
                OPr.Write(Temps)

                ' After the footer on the last slot the loop exits, so no empty extra page is
                ' started.
                If hydNo = i Then Exit For
                'Changes for Preview report
                If Preview = True Then
                    ' This moves to the next preview page the same way as at the start.
                    PvIndex += 1
                    If PrintPreview.PreviewPic.Count - 1 < PvIndex Then
                        PrintPreview.PreviewPic.Add(PrintPreview.NewPage())
                        CType(PrintPreview.PreviewPic(PvIndex), HydroPictureBox).CreateHydroGraphics()
                    End If
                    OPr = PrintPreview.PreviewPic(PvIndex)
                Else
                    ' For printing, a new physical page is started instead.
                    OPr.NewPage()
                End If
                ' The font, scale and pen settings are reapplied for the new page. A fresh preview
                ' page or printer page does not keep the earlier settings, so this step is needed
                ' before the next grid is drawn.
                OPr.FontName = "Arial"
                OPr.FontSize = 8 * FontScale
                OPr.Scale(-2, 0, 82, 105)
                OPr.DrawStyle = 0
                OPr.DrawWidth = PgBorderWidth
                OPr.FillStyle = 1
            End If
        Next
    End Sub

End Module
