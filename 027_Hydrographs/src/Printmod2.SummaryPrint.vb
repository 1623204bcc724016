' Prints the hydrograph summary report, one table row per structure slot, across as many pages as
' needed, to the print preview or the printer through OPr. SummaryPrint finds the last used slot
' in OGR and walks slots 1 to that one. It draws the frame and column headings whenever Part is 0,
' writes each row from the shared per-slot arrays for return period index FI, and closes each page
' with a footer strip. In preview mode it advances the shared PvIndex and points OPr at the
' matching preview page, creating that page only when PreviewPic is too short.
Imports System.Drawing.Printing
Imports System.Math
Imports Hydrographs.Enums

Partial Module Printmod2

#Region "Summary"
    ''' <summary>
    ''' Part counts rows on the current page, and 0 means headings are still to be drawn. Pages
    ''' break when CurrentY reaches 96, which keeps rows above the footer strip that starts at 99.
    ''' </summary>
    Public Sub SummaryPrint()
        Dim I, J, K As Short
        Dim Part As Short
        Dim HH As String
        Dim HH2 As String = String.Empty
        Dim NN As Short
        Dim O As Short

        Dim KK As Single

        ' PvIndex is advanced before it is used, so it must point at the previous preview page
        ' when this is called. An existing page at that index is reused rather than added again.
        If Preview Then
            PvIndex += 1
            If PrintPreview.PreviewPic.Count - 1 < PvIndex Then
                PrintPreview.PreviewPic.Add(PrintPreview.NewPage())
                DirectCast(PrintPreview.PreviewPic.Item(PvIndex), HydroPictureBox).CreateHydroGraphics()
            End If
            OPr = PrintPreview.PreviewPic.Item(PvIndex)
        End If

        ' Starting at 0 makes the first loop pass draw the page frame and headings.
        Part = 0
        O = 0
        OPr.FontName = "Arial"
        OPr.FontSize = 8 * FontScale
        ' Every coordinate below is in this page scale. The frame spans x 1 to 79 and y 8 to 103.
        OPr.Scale(-2, 0, 82, 105)
        OPr.DrawStyle = 0
        OPr.DrawWidth = PgBorderWidth
        OPr.FillStyle = 1

        For I = DX To 1 Step -1 'get number of STRUCTURES
            If OGR(I) <> 0 Then Exit For
        Next

        For K = 1 To I
            If Part = 0 Then
                ' Outer frame, then the rule under the three heading rows at 14.5 and the footer
                ' rule at 99. The vertical lines that follow set the column edges the headings and
                ' values line up to.
                OPr.Line(1, 8, 79, 103, , True)
                OPr.Line(1, 14.5, 79, 14.5)
                OPr.Line(1, 99, 79, 99)

                OPr.Line(4.25, 8, 4.25, 99)
                OPr.Line(12.5, 8, 12.5, 99)
                OPr.Line(18, 8, 18, 99)
                OPr.Line(23, 8, 23, 99)
                OPr.Line(29, 8, 29, 99)
                OPr.Line(35.5, 8, 35.5, 99)
                OPr.Line(42, 8, 42, 99)
                OPr.Line(50, 8, 50, 99)
                OPr.Line(58, 8, 58, 99)

                O += 1

                OPr.CurrentX = 1
                OPr.CurrentY = 4
                OPr.FontBold = True
                OPr.FontSize = 18 * FontScale
                OPr.Write(My.Resources.Printmod2_Hydrograph_Summary_Report)

                PrintPageNo()
                OPr.FontSize = 8 * FontScale

                OPr.FontBold = True
                OPr.CurrentY = 9

                OPr.CurrentX = 1.2
                OPr.Write(My.Resources.HydroApp_Hyd_)
                OPr.CurrentX = 4.5
                OPr.Write(My.Resources.HydroApp_Hydrograph)
                OPr.CurrentX = 12.75
                OPr.Write(My.Resources.HydroApp_Peak)
                OPr.CurrentX = 18.3
                OPr.Write(My.Resources.HydroApp_Time)
                OPr.CurrentX = 23.25
                OPr.Write(My.Resources.Printmod2_Time_to)
                OPr.CurrentX = 29.25
                OPr.Write(My.Resources.HydroApp_Hyd_)

                OPr.CurrentX = 35.75
                OPr.Write(My.Resources.HydroApp_Inflow)
                OPr.CurrentX = 42.25
                OPr.Write(My.Resources.HydroApp_Maximum)
                OPr.CurrentX = 51.25
                OPr.Write(My.Resources.HydroApp_Total)
                OPr.CurrentX = 63.75
                OPr.Write(My.Resources.HydroApp_Hydrograph)


                OPr.CurrentY = 10.5
                OPr.CurrentX = 1.2
                OPr.Write(My.Resources.HydroApp_No_)
                OPr.CurrentX = 6.5
                OPr.Write(My.Resources.HydroApp_type)
                OPr.CurrentX = 12.75
                OPr.Write(My.Resources.HydroApp_flow)
                OPr.CurrentX = 18.3
                OPr.Write(My.Resources.HydroApp_interval)
                OPr.CurrentX = 23.25
                OPr.Write(My.Resources.HydroApp_Peak)
                OPr.CurrentX = 29.25
                OPr.Write(My.Resources.Printmod2_volume)
                OPr.CurrentX = 35.75
                OPr.Write(My.Resources.HydroApp_hyd_s_)
                OPr.CurrentX = 42.25
                OPr.Write(My.Resources.Printmod2_elevation)
                OPr.CurrentX = 50.35
                OPr.Write(My.Resources.Printmod2_strge_used)
                OPr.CurrentX = 63.75
                OPr.Write(My.Resources.HydroApp_Description)

                OPr.CurrentY = 12
                OPr.CurrentX = 5.25
                OPr.Write(My.Resources.HydroApp__origin_)
                OPr.CurrentX = 12.75
                ' Unit labels come from UnitQ, UnitVol and UnitFeet, so heading units follow the
                ' current unit setting.
                OPr.Write(String.Format(My.Resources.HydroApp_format_p0p, UnitQ))
                OPr.CurrentX = 18.25
                OPr.Write(My.Resources.HydroApp__min_)
                OPr.CurrentX = 23.25
                OPr.Write(My.Resources.HydroApp__min_)
                OPr.CurrentX = 29.25
                OPr.Write(String.Format(My.Resources.HydroApp_format_p0p, UnitVol))
                OPr.CurrentX = 44.0
                OPr.Write(String.Format(My.Resources.HydroApp_format_p0p, UnitFeet))
                OPr.CurrentX = 51.25
                OPr.Write(String.Format(My.Resources.HydroApp_format_p0p, UnitVol))
                OPr.FontBold = False
                OPr.CurrentX = 1
                OPr.CurrentY = 15


            End If

            If OGR(K) Then 'Print Graph
                ' Each row first ends the previous line. The first row therefore lands one line
                ' below the CurrentY of 15 set after the headings.
                OPr.Print()
                OPr.CurrentX = 2
                OPr.Write(HHVB6.Format(K, "0"))
                OPr.CurrentX = 4.5
                ' A reservoir with PondConnect set prints the Reservoir(i) label. All other types
                ' print their enum text.
                If OGR(K) = EnumOGR.HydroApp_Reservoir And PondConnect(K) Then
                    OPr.Write(My.Resources.HydroApp_Reservoir_i_) 'Reservoir(i)
                Else
                    OPr.Write(EnumFuncs.EnumToString(GetType(EnumOGR), OGR(K), True))
                End If

                OPr.CurrentX = 13.4
                ' Peak flow is scaled by SIQFactor, and FormatCode picks the number format from
                ' that scaled value.
                OPr.Write(HHVB6.Format(QPK(K, FI).EngValue * SIQFactor, FormatCode(QPK(K, FI).EngValue * SIQFactor)))
                OPr.CurrentX = 20
                OPr.Write(HHVB6.Format(DUR(K), "0"))
                OPr.CurrentX = 25
                ' A zero or negative peak prints n/a instead of the TPK value.
                If QPK(K, FI).EngValue <= 0 Then
                    OPr.Write(My.Resources.HydroApp_n_a) 'n/a
                Else
                    OPr.Write(HHVB6.Format(TPK(K, FI), "0"))
                End If
                OPr.CurrentX = 30
                ' Volume is scaled by SIQFactor, divided by SFPAC and formatted with AcreText.
                OPr.Write(HHVB6.Format(Vol(K, FI).EngValue * SIQFactor / SFPAC, AcreText))
                OPr.CurrentX = 37.5
                Select Case OGR(K)
                    ' These types print dashes in the inflow column.
                    Case EnumOGR.HydroApp_Manual, EnumOGR.HydroApp_Dekalb, EnumOGR.HydroApp_Mod__Rational, EnumOGR.HydroApp_Rational, EnumOGR.HydroApp_SBUH_Runoff, EnumOGR.HydroApp_SCS_Runoff
                        HH = "------"
                    Case EnumOGR.HydroApp_Reservoir, EnumOGR.HydroApp_Reach
                        ' Reservoir and reach rows show B(K). When PondConnect is set and a(K)
                        ' names a slot that holds a structure, a(K) is appended after a comma.
                        HH = " " & HHVB6.Format(B(K), "0")
                        If PondConnect(K) And a(K) > 0 And OGR(a(K)) Then
                            HH = HH & ", " & HHVB6.Format(a(K), "0")
                        End If
                    ' Only hydrographs numbered below K can feed a combine. The first three
                    ' sources go on the row line and any others go to HH2. Example: K = 7 with 1,
                    ' 2, 4, 5, 6 selected gives HH "1, 2, 4" and HH2 "5, 6".
                    Case EnumOGR.HydroApp_Combine
                        OPr.CurrentX = 36.25
                        HH = String.Empty
                        HH2 = String.Empty
                        NN = 0
                        For J = 1 To K - 1
                            If COMBOSEL(K, J) Then
                                NN += 1
                                If J = K - 1 Then
                                    If NN <= 3 Then
                                        HH = HH & HHVB6.Format(J, "0")
                                    Else
                                        HH2 = HH2 & HHVB6.Format(J, "0")
                                    End If
                                Else
                                    If NN <= 3 Then
                                        HH = HH & HHVB6.Format(J, "0") & ", "
                                    Else
                                        HH2 = HH2 & HHVB6.Format(J, "0") & ", "
                                    End If
                                End If
                            End If
                        Next
                        ' A separator is left off only when J is K - 1, so other lists end in ",
                        ' ". Trimming removes it. Example: K = 5 with sources 1 and 3 builds "1,
                        ' 3, " and prints "1, 3".
                        HH = HH.TrimEnd(","c, " "c)
                        HH2 = HH2.TrimEnd(","c, " "c)
                    Case EnumOGR.HydroApp_Diversion2, EnumOGR.HydroApp_Diversion1
                        HH = " " & HHVB6.Format(a(K), "0")
                    Case Else
                        HH = "------"
                End Select
                ' Centres the text on x 38.75 by moving left half its measured width.
                OPr.CurrentX = 38.75 - 0.5 * PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, HH, PRINTMOD.strFormat, OPr)
                OPr.Write(HH)
                If NN > 3 Then
                    ' Overflow sources go on the next line, centred the same way. CurrentY is then
                    ' restored so the remaining columns stay on the row's first line. NN and HH2
                    ' are cleared so the next row does not print a second line.
                    KK = OPr.CurrentY
                    OPr.Print()
                    OPr.CurrentX = 38.75 - 0.5 * PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, HH2, PRINTMOD.strFormat, OPr)
                    OPr.Write(HH2)
                    OPr.CurrentY = KK
                    NN = 0
                    HH2 = String.Empty
                End If
                Select Case OGR(K)
                    Case EnumOGR.HydroApp_Reservoir
                        OPr.CurrentX = 44
                        If PondConnect(K) Then
                            ' A pond-connected reservoir shows the higher of InMEL and MEL. For
                            ' example, InMEL 102.5 and MEL 101.0 print 102.50 when SIElevFactor is
                            ' 1.
                            If InMEL(K, FI).EngValue > MEL(K, FI).EngValue Then
                                OPr.Write(HHVB6.Format(InMEL(K, FI).EngValue * SIElevFactor, "0.00"))
                            Else
                                OPr.Write(HHVB6.Format(MEL(K, FI).EngValue * SIElevFactor, "0.00"))
                            End If
                        Else
                            OPr.Write(HHVB6.Format(MEL(K, FI).EngValue * SIElevFactor, "0.00"))
                        End If
                    Case Else
                        OPr.CurrentX = 45
                        OPr.Write("------")
                End Select

                OPr.CurrentX = 51.5
                Select Case OGR(K)
                    Case EnumOGR.HydroApp_Reservoir
                        If PondConnect(K) Then
                            ' For a pond-connected reservoir, storage used is InMSTOR plus MSTOR.
                            ' Either way the value is divided by SFPAC and formatted by
                            ' FormatTable.
                            OPr.Write(HHVB6.Format((InMSTOR(K, FI).EngValue + MSTOR(K, FI).EngValue) / SFPAC, FormatTable((InMSTOR(K, FI).EngValue + MSTOR(K, FI).EngValue) / SFPAC)))
                        Else
                            OPr.Write(HHVB6.Format(MSTOR(K, FI).EngValue / SFPAC, FormatTable(MSTOR(K, FI).EngValue / SFPAC)))
                        End If
                    Case Else
                        OPr.Write("    ------")
                End Select

                OPr.CurrentX = 59
                ' The loop stops at the first prefix of HYDID whose width reaches 18.5, and the
                ' prefix one character shorter is printed. If the whole ID fits, J ends at Len + 1
                ' and the full ID prints. An empty ID leaves J at 1 and prints nothing.
                For J = 1 To Len(HYDID(K))
                    If PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, Left(HYDID(K), J), PRINTMOD.strFormat, OPr) >= 18.5 Then Exit For
                Next J
                OPr.Print(Left(HYDID(K), J - 1))

                ' Print with text ends the line, so the next row starts below it.
                Part = Part + 1
            Else
                If K > 1 And OGR(K - 1) = EnumOGR.NONE Then
                Else
                    OPr.Print()
                    Part = Part + 1
                End If
            End If

            ' Closing the page resets Part, so the next slot redraws the frame and headings on the
            ' new page.
            If OPr.CurrentY >= 96 Or K = I Then
                Part = 0
                OPr.FontName = "Arial"
                OPr.FontSize = 10 * FontScale
                OPr.CurrentY = 100
                OPr.CurrentX = 2
                OPr.Write(Title)
                OPr.CurrentX = 30
                ' The return period shown is the one at index FI, the same index used for every
                ' value in the rows.
                OPr.Write(String.Format(My.Resources.Printmod2_Return_Period___0__Year, HHVB6.Format(RetPd(FI), "0")))
                OPr.CurrentX = 51
                HH = HHVB6.Format(Today, DateFormatString)
                OPr.Write(HH)

                ' These dividers split the footer strip into title, return period and date cells,
                ' matching the x positions 2, 30 and 51 used above.
                OPr.Line(29, 99, 29, 103)
                OPr.Line(50, 99, 50, 103)
                OPr.CurrentY = 6
                OPr.FontSize = 8 * FontScale
                ' Minor and Revision are joined with no separator before Val. For example, 1, 2
                ' and 3 give "1.23", which becomes 1.23.
                HH = My.Resources.HydroApp_Hydraflow_Hydrographs_Extension_for_Civil_3D & My.Resources.HydroApp__by_Autodesk__Inc__v & Val(My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Revision)
                ' Right-aligns the program line at x 79 above the frame.
                OPr.CurrentX = 79 - PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, HH, PRINTMOD.strFormat, OPr)
                OPr.Write(HH)


                ' Leaving on the last slot stops an empty trailing page from being started.
                If K = I Then
                    Exit For
                End If
                If Preview Then
                    PvIndex += 1
                    If PrintPreview.PreviewPic.Count - 1 < PvIndex Then
                        PrintPreview.PreviewPic.Add(PrintPreview.NewPage())
                        DirectCast(PrintPreview.PreviewPic.Item(PvIndex), HydroPictureBox).CreateHydroGraphics()
                    End If
                    OPr = PrintPreview.PreviewPic.Item(PvIndex)
                Else
                    OPr.NewPage()
                End If

                ' Font, scale and drawing settings are applied again, so the new page uses the
                ' same layout as the first. In preview mode OPr is then a different page object.
                OPr.FontName = "Arial"
                OPr.FontSize = 8 * FontScale
                OPr.Scale(-2, 0, 82, 105)
                OPr.DrawStyle = 0
                OPr.DrawWidth = PgBorderWidth
                OPr.FillStyle = 1
            End If
        Next K


    End Sub
#End Region

End Module
