' Prints two time-of-concentration worksheets onto MainMenu.Printer: a three-segment TR-55 sheet
' with sheet flow, shallow concentrated flow and channel flow, and a short FAA formula sheet. Both
' draw the same header (title, rule, right-aligned credit, hydrograph type and name) on a page
' scaled to 80 by 105 units, then place text at fixed X columns with Write for partial lines and
' Print to end a line. All data come from shared arrays indexed by the current scenario Sc and,
' for TR-55, a segment index 1 to 3. TR55PRINT recomputes each segment's travel time only for
' display, while the grand total it prints is read from TC(Sc). No page is started or finished
' here.
Imports Microsoft.VisualBasic.Compatibility

Module PRINTTR55

    Public Sub TR55PRINT()
        Dim Temp As Object, Ind As Short
        Dim TT As Single, IToShow As Single
        Dim DescentTT(3) As Single, DescentVel(3) As Single, DescentToShow As Single
        Dim TotTT As Single
        Dim HoldStr As String

        ' TT, TotTT and DescentToShow start at zero because the loops below add to them or skip
        ' setting them on invalid input.
        TT = 0
        TotTT = 0
        DescentToShow = 0
        Temp = 0 'just to prevent warning

        With MainMenu.Printer

            .FontName = "Arial"
            ' After this call all CurrentX, CurrentY and Line coordinates are in page units of 80
            ' wide by 105 high. Labels sit at X 5 or 6, the first segment value at 28 behind "=
            ' ", later segments at 40 and 50, and totals at 60.
            .Scale(0, 0, 80, 105)
            .DrawStyle = 0
            .DrawWidth = 6
            .FillStyle = 1
            .FontSize = 18
            .FontBold = True
            .DrawStyle = 0
            .DrawWidth = 6
            .FillStyle = 1
            .Line(5, 7, 75, 7)
            .DrawWidth = 3
            .CurrentX = 5
            .CurrentY = 3
            .Write(My.Resources.PRINTTR5_TR55_Tc_Worksheet)
            .FontSize = 8
            .FontBold = False

            HoldStr = My.Resources.PRINTTR5_Hydraflow_Express_by_Peldevo
            ' Right-aligns the credit so it ends at X 75, the same end as the rule drawn at Y 7.
            .CurrentX = 75 - .TextWidth(HoldStr)
            .CurrentY = 7.5
            .Write(HoldStr)

            .FontBold = True
            .FontSize = 14
            .CurrentY = 10
            .CurrentX = 5
            .Write(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumHydType), HydType(Sc), True))
            .FontSize = 12
            .FontBold = False
            .CurrentY = 13
            .CurrentX = 5
            .Write(HydName)
            .CurrentY = 15
            .CurrentX = 5
            ' A bare Print ends the current line and moves CurrentY down before the table begins.
            .Print()

            'Description
            .FontBold = True
            .FontUnderline = True
            .CurrentX = 5
            .Write(My.Resources.PRINTTR5_Description)
            ' Column headings A, B and C at X 30, 40 and 50 match segments 1 to 3 in every row
            ' below; the totals column is at 60.
            .CurrentX = 30
            .Write(My.Resources.ExpressApp_A)
            .CurrentX = 40
            .Write(My.Resources.ExpressApp_B)
            .CurrentX = 50
            .Write(My.Resources.ExpressApp_C)
            .CurrentX = 60
            .Print(My.Resources.PRINTTR5_Totals)
            .FontUnderline = False
            .Print()


            .FontBold = True
            .CurrentX = 5
            .Print(My.Resources.PRINTTR5_Sheet_Flow)

            .FontBold = False
            .CurrentX = 6
            .Write(My.Resources.PRINTTR5_Manning_s_n_value)
            .CurrentX = 28
            .Write("=  " & VB6.Format(SHEETNV(Sc, 1), "0.000"))
            .CurrentX = 40
            .Write(VB6.Format(SHEETNV(Sc, 2), "0.000"))
            .CurrentX = 50
            .Print(VB6.Format(SHEETNV(Sc, 3), "0.000"))

            .CurrentX = 6
            .Write(String.Format(My.Resources.PRINTTR5_Flow_length__0_, UnitFeet))
            .CurrentX = 28
            ' Rows print .Value, while the travel-time formulas use .EngValue of the same items,
            ' so the formulas always work on the EngValue numbers whatever is shown.
            .Write("=  " & VB6.Format(SHEETFL(Sc, 1).Value, "0.0"))
            .CurrentX = 40
            .Write(VB6.Format(SHEETFL(Sc, 2).Value, "0.0"))
            .CurrentX = 50
            .Print(VB6.Format(SHEETFL(Sc, 3).Value, "0.0"))

            .CurrentX = 6
            ' The precipitation unit comes from LengthIn2CM.Unit and is wrapped in parentheses
            ' before being placed into the label.
            .Write(String.Format(My.Resources.PRINTTR5_Two_year_24_hr_precip____0__, "(" & LengthIn2CM.Unit & ")"))

            .CurrentX = 28
            .Write("=  " & VB6.Format(SHEETPRECIP(Sc, 1).Value, "0.00"))
            .CurrentX = 40
            .Write(VB6.Format(SHEETPRECIP(Sc, 2).Value, "0.00"))
            .CurrentX = 50
            .Print(VB6.Format(SHEETPRECIP(Sc, 3).Value, "0.00"))
            .CurrentX = 6
            .Write(My.Resources.PRINTTR5_Land_slope____)
            .CurrentX = 28
            .Write("=  " & VB6.Format(SHEETSLOPE(Sc, 1), "0.00"))
            .CurrentX = 40
            .Write(VB6.Format(SHEETSLOPE(Sc, 2), "0.00"))
            .CurrentX = 50
            .Print(VB6.Format(SHEETSLOPE(Sc, 3), "0.00"))

            .Print()

            .CurrentX = 5
            .FontBold = True
            .Write(My.Resources.PRINTTR5_Travel_Time__min_)
            .CurrentX = 28
            .Write("=")

            For Ind = 1 To 3
                ' A zero or negative precipitation or slope gives a zero time, which keeps the
                ' division below from dividing by zero.
                If SHEETPRECIP(Sc, Ind).EngValue > 0 And SHEETSLOPE(Sc, Ind) > 0 Then
                    ' added 8/1/2014
                    TT = 0.007 * (SHEETNV(Sc, Ind) * SHEETFL(Sc, Ind).EngValue) ^ 0.8
                    TT = TT / (SHEETPRECIP(Sc, Ind).EngValue ^ 0.5 * (SHEETSLOPE(Sc, Ind) / 100) ^ 0.4)
                    TT = TT * 60
                Else
                    TT = 0
                End If
                ' TotTT only ever holds the sheet flow segments and is printed as this section's
                ' total.
                TotTT = TotTT + TT

                ' Segment values go to X 30, 40 and 50; the operator goes 5 units further plus
                ' half the value's printed width. Segments 1 and 2 are followed by "+", segment 3
                ' by "=", and the sum follows at 60.
                .CurrentX = 20 + 10 * Ind
                .Write(VB6.Format(TT, "0.00"))
                .CurrentX = 20 + 10 * Ind + 5 + 0.5 * .TextWidth(VB6.Format(TT, "0.00"))
                If Ind = 3 Then
                    .Write("=")
                Else
                    .Write("+")
                End If
            Next Ind

            'added 9/27/2006 to fix bug 176
            .CurrentX = 60
            .Print(VB6.Format(TotTT, "0.00"))

            .Print()

            .FontBold = True
            .CurrentX = 5
            .Print(My.Resources.PRINTTR5_Shallow_Concentrated_Flow)
            .FontBold = False
            .CurrentX = 6
            .Write(String.Format(My.Resources.PRINTTR5_Flow_length__0_, UnitFeet))
            .CurrentX = 28
            .Write("=  " & VB6.Format(SHALLOWFL(Sc, 1).Value, "0.00"))
            .CurrentX = 40
            .Write(VB6.Format(SHALLOWFL(Sc, 2).Value, "0.00"))
            .CurrentX = 50
            .Print(VB6.Format(SHALLOWFL(Sc, 3).Value, "0.00"))
            .CurrentX = 6
            .Write(My.Resources.PRINTTR5_Watercourse_slope____)
            .CurrentX = 28
            .Write("=  " & VB6.Format(SHALLOWSLOPE(Sc, 1), "0.00"))
            .CurrentX = 40
            .Write(VB6.Format(SHALLOWSLOPE(Sc, 2), "0.00"))
            .CurrentX = 50
            .Print(VB6.Format(SHALLOWSLOPE(Sc, 3), "0.00"))
            .CurrentX = 6
            .Write(My.Resources.PRINTTR5_Surface_description)
            .CurrentX = 28
            ' The surface type printed here is also the value that selects the velocity
            ' coefficient in the loop below.
            .Write("=  " & EnumFuncs.EnumToString(GetType(ExpressEnums.EnumSHALLOWVEL), SHALLOWVEL(Sc, 1), True))
            .CurrentX = 40
            .Write(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumSHALLOWVEL), SHALLOWVEL(Sc, 2), True))
            .CurrentX = 50
            .Print(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumSHALLOWVEL), SHALLOWVEL(Sc, 3), True))
            .CurrentX = 6
            .Write(String.Format(My.Resources.PRINTTR5_Average_velocity__0_, UnitVel))

            For Ind = 1 To 3
                ' Shallow flow velocity is 20.3282 times the square root of slope for paved
                ' surfaces and 16.1345 times it for any other choice. Example: slope 1 percent
                ' gives 20.3282 x 0.1 = 2.03 when paved.
                Select Case SHALLOWVEL(Sc, Ind)
                    Case ExpressEnums.EnumSHALLOWVEL.ExpressApp_Paved
                        IToShow = 20.3282 * (SHALLOWSLOPE(Sc, Ind) / 100) ^ 0.5
                    Case Else
                        IToShow = 16.1345 * (SHALLOWSLOPE(Sc, Ind) / 100) ^ 0.5
                End Select
                ' Time in minutes is length over 60 times velocity, e.g. 500 / (60 x 2.03) = 4.10;
                ' a zero velocity gives zero instead of a division by zero.
                If IToShow > 0 Then
                    DescentToShow = SHALLOWFL(Sc, Ind).EngValue / (60 * IToShow)
                Else
                    DescentToShow = 0
                End If
                ' DescentVel receives the segment travel time in minutes, not the velocity; index
                ' 0 of the array stays unused.
                DescentVel(Ind) = DescentToShow
                ' Only the first segment carries the "=  " prefix at X 28; segments 2 and 3 land
                ' at 40 and 50.
                If Ind = 1 Then
                    .CurrentX = 28
                    .Write("=  " & VB6.Format(IToShow, "0.00"))
                Else
                    .CurrentX = 20 + 10 * Ind
                    .Write(VB6.Format(IToShow, "0.00"))
                End If
            Next Ind
            .Print()

            .Print()

            .CurrentX = 5
            .FontBold = True
            .Write(My.Resources.PRINTTR5_Travel_Time__min_)
            .CurrentX = 28
            .Write("=")

            ' This row prints the times saved in DescentVel with the same operator layout as the
            ' sheet flow row.
            For Ind = 1 To 3
                .CurrentX = 20 + 10 * Ind
                .Write(VB6.Format(DescentVel(Ind), "0.00"))
                .CurrentX = 20 + 10 * Ind + 5 + 0.5 * .TextWidth(VB6.Format(DescentVel(Ind), "0.00"))
                If Ind = 3 Then
                    .Write("=")
                Else
                    .Write("+")
                End If
            Next Ind

            'added 9/27/2006 to fix bug 176
            .CurrentX = 60
            ' The shallow flow total is summed straight from the three stored times.
            .Print(VB6.Format(DescentVel(1) + DescentVel(2) + DescentVel(3), "0.00"))

            .Print()

            .FontBold = True
            .CurrentX = 5
            .Print(My.Resources.PRINTTR5_Channel_Flow)
            .FontBold = False
            .CurrentX = 6
            .Write(String.Format(My.Resources.PRINTTR5_X_sectional_flow_area___0__, UnitArea))
            .CurrentX = 28
            .Write("=  " & VB6.Format(CHANNELAREA(Sc, 1).Value, "0.00"))
            .CurrentX = 40
            .Write(VB6.Format(CHANNELAREA(Sc, 2).Value, "0.00"))
            .CurrentX = 50
            .Print(VB6.Format(CHANNELAREA(Sc, 3).Value, "0.00"))
            .CurrentX = 6
            .Write(String.Format(My.Resources.PRINTTR5_Wetted_perimeter___0__, UnitFeet))
            .CurrentX = 28
            .Write("=  " & VB6.Format(CHANNELWP(Sc, 1).Value, "0.00"))
            .CurrentX = 40
            .Write(VB6.Format(CHANNELWP(Sc, 2).Value, "0.00"))
            .CurrentX = 50
            .Print(VB6.Format(CHANNELWP(Sc, 3).Value, "0.00"))
            .CurrentX = 6
            .Write(My.Resources.PRINTTR5_Channel_slope____)
            .CurrentX = 28
            .Write("=  " & VB6.Format(CHANNELSLOPE(Sc, 1), "0.00"))
            .CurrentX = 40
            .Write(VB6.Format(CHANNELSLOPE(Sc, 2), "0.00"))
            .CurrentX = 50
            .Print(VB6.Format(CHANNELSLOPE(Sc, 3), "0.00"))
            .CurrentX = 6
            .Write(My.Resources.PRINTTR5_Manning_s_n_value)
            .CurrentX = 28
            .Write("=  " & VB6.Format(CHANNELNV(Sc, 1), "0.000"))
            .CurrentX = 40
            .Write(VB6.Format(CHANNELNV(Sc, 2), "0.000"))
            .CurrentX = 50
            .Print(VB6.Format(CHANNELNV(Sc, 3), "0.000"))
            .CurrentX = 6
            .Write(String.Format(My.Resources.ExpressApp_Velocity__0_, UnitVel))
            For Ind = 1 To 3
                ' Hydraulic radius is area over wetted perimeter; a zero perimeter leaves it at
                ' zero, which then zeroes this segment's velocity and time.
                If CHANNELWP(Sc, Ind).EngValue > 0 Then
                    Temp = CHANNELAREA(Sc, Ind).EngValue / CHANNELWP(Sc, Ind).EngValue
                Else
                    Temp = 0 'this may cuase a run time error, as area could be m^2
                End If

                ' Velocity uses Manning's equation, 1.49 R^0.67 s^0.5 / n, with slope in percent.
                ' All three inputs must be positive so neither division here can be by zero.
                ' Example: area 10, perimeter 10, slope 1, n 0.015 gives 1.49 x 1 x 0.1 / 0.015 =
                ' 9.93.
                If Temp > 0 And CHANNELNV(Sc, Ind) > 0 And CHANNELSLOPE(Sc, Ind) > 0 Then
                    IToShow = 1.49 * Temp ^ 0.67 * (CHANNELSLOPE(Sc, Ind) / 100) ^ 0.5
                    IToShow = IToShow / (CHANNELNV(Sc, Ind))
                    ' Channel time uses CHANNELFL even though the flow length row is printed after
                    ' the velocity row; e.g. 1000 / (60 x 9.93) = 1.68 min.
                    DescentTT(Ind) = CHANNELFL(Sc, Ind).EngValue / (60 * IToShow)
                Else
                    IToShow = 0
                    DescentTT(Ind) = 0
                End If
                If Ind = 1 Then
                    .CurrentX = 28
                    .Write("=  " & VB6.Format(IToShow, "0.00"))
                Else
                    .CurrentX = 20 + 10 * Ind
                    .Write(VB6.Format(IToShow, "0.00"))
                End If
            Next Ind

            .Print()

            .CurrentX = 6
            .Write(String.Format(My.Resources.PRINTTR5_Flow_length__0_, UnitFeet))
            .CurrentX = 28
            .Write("=  " & VB6.Format(CHANNELFL(Sc, 1).Value, "0.0"))
            .CurrentX = 40
            .Write(VB6.Format(CHANNELFL(Sc, 2).Value, "0.0"))
            .CurrentX = 50
            .Print(VB6.Format(CHANNELFL(Sc, 3).Value, "0.0"))

            .Print()
            .CurrentX = 5
            .FontBold = True
            .Write(My.Resources.PRINTTR5_Travel_Time__min_)

            .CurrentX = 28
            .Write("=")
            For Ind = 1 To 3
                .CurrentX = 20 + 10 * Ind
                .Write(VB6.Format(DescentTT(Ind), "0.00"))
                .CurrentX = 20 + 10 * Ind + 5 + 0.5 * .TextWidth(VB6.Format(DescentTT(Ind), "0.00"))
                If Ind = 3 Then
                    .Write("=")
                Else
                    .Write("+")
                End If
            Next Ind

            'added 9/27/2006 to fix bug 176
            .CurrentX = 60
            ' The channel flow total is summed from the three DescentTT entries.
            .Print(VB6.Format(DescentTT(1) + DescentTT(2) + DescentTT(3), "0.00"))

            .Print()

            .CurrentX = 5
            .Write(My.Resources.ExpressApp_Total_Travel_Time__Tc_)
            .CurrentX = 60
            ' The grand total is TC(Sc) as stored, not the sum of the three section totals printed
            ' above.
            .Write(String.Format(My.Resources.PRINTTR5__0__min, VB6.Format(TC(Sc), "0.00")))
            .FontBold = False
        End With


    End Sub
    ''' <summary>
    ''' Prints the FAA worksheet using the same header layout as TR55PRINT, then lists the first
    ''' shallow flow segment's length and slope, CN(Sc) under the runoff coefficient label and
    ''' TC(Sc), without computing anything itself.
    ''' </summary>
    Public Sub FAAPrint()
        Dim HoldStr As String

        With MainMenu.Printer
            .FontName = "Arial"
            .Scale(0, 0, 80, 105)
            .DrawStyle = 0
            .DrawWidth = 6
            .FillStyle = 1
            .FontSize = 18
            .FontBold = True
            .DrawStyle = 0
            .DrawWidth = 6
            .FillStyle = 1
            .Line(5, 7, 75, 7)
            .DrawWidth = 3
            .CurrentX = 5
            .CurrentY = 3
            .Write(My.Resources.PRINTTR5_FAA_Formula_Tc_Worksheet)

            .FontSize = 8
            .FontBold = False
            .CurrentX = 5
            .CurrentY = 7.5
            ' The formula text shares Y 7.5 with the right-aligned credit line, so it sits on the
            ' left end of that line.
            .Write(My.Resources.PRINTTR5_Tc___1_8_1_1___C__x_Flow_length_0_5___Watercourse_slope_0_333)

            HoldStr = My.Resources.PRINTTR5_Hydraflow_Express_by_Peldevo
            .CurrentX = 75 - .TextWidth(HoldStr)
            .CurrentY = 7.5
            .Write(HoldStr)

            .FontBold = True
            .FontSize = 14
            .CurrentY = 10
            .CurrentX = 5
            .Write(EnumFuncs.EnumToString(GetType(ExpressEnums.EnumHydType), HydType(Sc), True))
            .FontSize = 12
            .FontBold = False
            .CurrentY = 13
            .CurrentX = 5
            .Write(HydName)
            .CurrentY = 15
            .CurrentX = 5
            .Print()
            .FontBold = True
            .FontUnderline = True

            'Description
            .CurrentX = 5
            .Print(My.Resources.PRINTTR5_Description)
            .FontUnderline = False
            .FontBold = False
            .Print()

            .CurrentX = 5
            .Write(String.Format(My.Resources.PRINTTR5_Flow_length__0_, UnitFeet))
            .CurrentX = 28
            ' Only segment 1 of the shallow flow arrays is shown on this sheet.
            .Print("=  " & VB6.Format(SHALLOWFL(Sc, 1).Value, "0.00"))
            .CurrentX = 5
            .Write(My.Resources.PRINTTR5_Watercourse_slope____)
            .CurrentX = 28
            .Print("=  " & VB6.Format(SHALLOWSLOPE(Sc, 1), "0.00"))
            .CurrentX = 5
            .Write(My.Resources.PRINTTR5_Runoff_coefficient__C_)
            .CurrentX = 28
            .Print("=  " & VB6.Format(CN(Sc), "0.00"))
            .Print()

            .FontBold = True
            .CurrentX = 5
            .Write(My.Resources.PRINTTR5_Time_of_Conc___min_)
            .CurrentX = 28
            ' Format "0" rounds the time of concentration to whole minutes, unlike the two
            ' decimals on the TR-55 sheet.
            .Print("=  " & VB6.Format(TC(Sc), "0"))
            .FontBold = False
        End With
    End Sub
End Module
