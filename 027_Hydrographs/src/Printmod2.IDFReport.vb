' Draws a one-page rainfall report onto the shared output surface OPr, which is either a
' print-preview page or the printer. The page has three ruled tables. The first holds the IDF
' equation coefficients for eight return periods. The second holds intensities computed from those
' same coefficients at 5-minute durations from 5 to 60. The third holds precipitation depths for
' each storm distribution. All positions are absolute on an 80 by 105 grid set by Scale. The
' layout and formulas rely on module-level state set elsewhere: Preview, PvIndex, OPr, FontScale,
' PLineWidth, UnitIn, SIPrecipFactor, IDF, IDFType and the coefficient and precipitation objects.
Partial Module Printmod2

    ''' <summary>
    ''' When Preview is False this method never assigns OPr, so the caller must already have pointed
    ''' OPr at the output before calling.
    ''' </summary>
    Public Sub IDFReport()
        'Prints run name, runtitle, Idf equation coefficients, an IDfs
        Dim iD As Short
        Dim Hold As String
        Dim Intensity As Single
        Dim Ln As Single
        Dim prec As String

        ' prec sets the decimals for intensities and precipitation depths only: two decimals when
        ' UnitIn equals the inch resource string, otherwise whole numbers. The coefficient table
        ' always uses four decimals.
        If UnitIn = My.Resources.HydroApp_in Then
            prec = "0.00"
        Else
            prec = "0"
        End If


        ' Each preview call advances PvIndex by one page. An existing page picture at that index
        ' is reused; otherwise a new page is appended and its graphics are created before OPr is
        ' redirected to it.
        If Preview Then
            PvIndex += 1
            ' Count - 1 is the last valid index. For example, with Count 2 and PvIndex now 2, 1 <
            ' 2 holds, so a third page is added and then fetched at index 2.
            If PrintPreview.PreviewPic.Count - 1 < PvIndex Then
                PrintPreview.PreviewPic.Add(PrintPreview.NewPage())
                CType(PrintPreview.PreviewPic.Item(PvIndex), HydroPictureBox).CreateHydroGraphics()
            End If
            OPr = PrintPreview.PreviewPic.Item(PvIndex)
        End If
        If Not Preview Then OPr.Orientation = 1 'PRINT SAME AS SCREEN DISPLAY-- L to R
        OPr.ScaleMode = 0
        ' From here on, every CurrentX, CurrentY and Line coordinate is in these units, 0 to 80
        ' across and 0 to 105 down, so for example X = 75 is the right margin used throughout.
        OPr.Scale(0, 0, 80, 105) 'USES INTEGER VALUES TO DEFINE SCREEN COORDINATES
        OPr.DrawWidth = 1 'BASELINE PENSIZE OF 1

        OPr.Print(String.Empty)
        OPr.FontName = "Arial"
        OPr.FontSize = 8 * FontScale
        OPr.CurrentX = 4
        OPr.CurrentY = 3
        OPr.FontBold = True
        OPr.FontSize = 18 * FontScale
        OPr.Print(My.Resources.Printmod2_Hydraflow_Rainfall_Report)
        ' The title underline is drawn at twice the configured pen width, then the pen is restored
        ' to PLineWidth for the rest of the page.
        OPr.DrawWidth = 2 * PLineWidth
        OPr.Line(4, 7, 75, 7)
        OPr.DrawWidth = PLineWidth

        PRINTMOD.PrintPageNo()

        OPr.FontSize = 8 * FontScale
        OPr.FontBold = False
        Hold = My.Resources.HydroApp_Hydraflow_Hydrographs_Extension_for_Civil_3D & My.Resources.HydroApp__by_Autodesk__Inc__v & Val(My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Revision)
        OPr.CurrentX = 4
        OPr.CurrentY = 7.5

        OPr.Write(Hold)
        ' The date is right-aligned to X = 75 by subtracting its measured printer width from that
        ' edge.
        Hold = HHVB6.Format(Today, DateFormatString)
        OPr.CurrentX = 75 - PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, Hold, PRINTMOD.strFormat, OPr)
        OPr.CurrentY = 7.5
        OPr.Print(Hold)
        OPr.DrawWidth = 1 * PLineWidth
        ' Coefficient table frame spanning 5 to 50 across and 11.5 to 38 down. The inner lines
        ' form a two-row header band down to 17 and split the page into a period column (5 to
        ' 10.5) and four coefficient columns bounded at 20, 30 and 40.
        OPr.Line(5, 11.5, 50, 38, , True)
        OPr.Line(10.5, 14, 50, 14)
        OPr.Line(5, 17, 50, 17)
        OPr.Line(10.5, 11.5, 10.5, 38)
        OPr.Line(20, 14, 20, 38)
        OPr.Line(30, 14, 30, 38)
        OPr.Line(40, 14, 40, 38)
        OPr.FontSize = 8 * FontScale
        OPr.FontBold = True
        OPr.CurrentY = 12
        OPr.CurrentX = 5.25
        OPr.Write(My.Resources.HydroApp_Return)

        ' The FHA and polynomial titles have different lengths, which is why they start at
        ' different X offsets within the header band.
        If IDFType = Enums.EnumIDFType.HydroApp_FHA Then
            'USE RANGE TO LOCATE COEFFICIENTS ON PAGE
            OPr.CurrentX = 14.25
            OPr.Print(My.Resources.Printmod2_Intensity_Duration_Frequency_Equation_Coefficients__FHA_)
        Else
            OPr.CurrentX = 12.25
            OPr.Print(My.Resources.Printmod2_Intensity_Duration_Frequency_Equation_Coefficients__Polynomial_)
        End If

        OPr.CurrentX = 5.25
        OPr.Write(My.Resources.HydroApp_Period)
        OPr.CurrentX = 5.75
        OPr.CurrentY = 15
        OPr.Write(My.Resources.Printmod2__Yrs_)
        OPr.CurrentX = 13.75
        ' The column letters change with the equation form, but the values below always come from
        ' the B, D, E and F objects. In the polynomial form those objects are labelled A, B, C and
        ' D.
        If IDFType = Enums.EnumIDFType.HydroApp_FHA Then
            OPr.Write(My.Resources.HydroApp_B)
        Else
            OPr.Write(My.Resources.HydroApp_A)
        End If
        OPr.CurrentX = 23.5
        If IDFType = Enums.EnumIDFType.HydroApp_FHA Then
            OPr.Write(My.Resources.HydroApp_D)
        Else
            OPr.Write(My.Resources.HydroApp_B)
        End If

        OPr.CurrentX = 33.5
        If IDFType = Enums.EnumIDFType.HydroApp_FHA Then
            OPr.Write(My.Resources.HydroApp_E)
        Else
            OPr.Write(My.Resources.HydroApp_C)
        End If

        OPr.CurrentX = 43.5
        If IDFType = Enums.EnumIDFType.HydroApp_FHA Then
            OPr.Write(My.Resources.Printmod2__N_A_)
        Else
            OPr.Write(My.Resources.HydroApp_D)
        End If
        ' Print ends the header line so the value rows start on a fresh line.
        OPr.Print()
        OPr.FontBold = False
        ' Value rows start at Y = 18, and each later row adds 2.5. The eighth row (100-year)
        ' therefore sits at 35.5, inside the frame bottom at 38.
        OPr.CurrentY = 18
        OPr.CurrentX = 7
        OPr.Write("1")
        OPr.CurrentX = 13
        ' The coefficient table shows each object's Value, while the intensity loops below compute
        ' with EngValue.
        OPr.Write(HHVB6.Format(B1.Value, "0.0000"))
        OPr.CurrentX = 23
        OPr.Write(HHVB6.Format(D1.Value, "0.0000"))
        OPr.CurrentX = 33
        OPr.Write(HHVB6.Format(E1.Value, "0.0000"))
        OPr.CurrentX = 43
        ' The FHA form has only three coefficients, so its fourth column gets dashes instead of
        ' the F value.
        Select Case IDFType
            Case Enums.EnumIDFType.HydroApp_FHA
                OPr.Write("--------")
            Case Else
                OPr.Write(HHVB6.Format(F1.Value, "0.0000"))
        End Select
        OPr.CurrentX = 7
        ' Rows advance relative to the current Y rather than to fixed positions, so moving the
        ' first row at 113 shifts every row below it.
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("2")
        OPr.CurrentX = 13
        OPr.Write(HHVB6.Format(B2.Value, "0.0000"))
        OPr.CurrentX = 23
        OPr.Write(HHVB6.Format(D2.Value, "0.0000"))
        OPr.CurrentX = 33
        OPr.Write(HHVB6.Format(E2.Value, "0.0000"))
        OPr.CurrentX = 43
        Select Case IDFType
            Case Enums.EnumIDFType.HydroApp_FHA
                OPr.Write("--------")
            Case Else
                OPr.Write(HHVB6.Format(F2.Value, "0.0000"))
        End Select
        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("3")
        OPr.CurrentX = 13
        OPr.Write(HHVB6.Format(B3.Value, "0.0000"))
        OPr.CurrentX = 23
        OPr.Write(HHVB6.Format(D3.Value, "0.0000"))
        OPr.CurrentX = 33
        OPr.Write(HHVB6.Format(E3.Value, "0.0000"))
        OPr.CurrentX = 43
        Select Case IDFType
            Case Enums.EnumIDFType.HydroApp_FHA
                OPr.Write("--------")
            Case Else
                OPr.Write(HHVB6.Format(F3.Value, "0.0000"))
        End Select
        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("5")
        OPr.CurrentX = 13
        OPr.Write(HHVB6.Format(B5.Value, "0.0000"))
        OPr.CurrentX = 23
        OPr.Write(HHVB6.Format(D5.Value, "0.0000"))
        OPr.CurrentX = 33
        OPr.Write(HHVB6.Format(E5.Value, "0.0000"))
        OPr.CurrentX = 43
        Select Case IDFType
            Case Enums.EnumIDFType.HydroApp_FHA
                OPr.Write("--------")
            Case Else
                OPr.Write(HHVB6.Format(F5.Value, "0.0000"))
        End Select
        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("10")
        OPr.CurrentX = 13
        OPr.Write(HHVB6.Format(B10.Value, "0.0000"))
        OPr.CurrentX = 23
        OPr.Write(HHVB6.Format(D10.Value, "0.0000"))
        OPr.CurrentX = 33
        OPr.Write(HHVB6.Format(E10.Value, "0.0000"))
        OPr.CurrentX = 43
        Select Case IDFType
            Case Enums.EnumIDFType.HydroApp_FHA
                OPr.Write("--------")
            Case Else
                OPr.Write(HHVB6.Format(F10.Value, "0.0000"))
        End Select

        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("25")
        OPr.CurrentX = 13
        OPr.Write(HHVB6.Format(B25.Value, "0.0000"))
        OPr.CurrentX = 23
        OPr.Write(HHVB6.Format(D25.Value, "0.0000"))
        OPr.CurrentX = 33
        OPr.Write(HHVB6.Format(E25.Value, "0.0000"))
        OPr.CurrentX = 43
        Select Case IDFType
            Case Enums.EnumIDFType.HydroApp_FHA
                OPr.Write("--------")
            Case Else
                OPr.Write(HHVB6.Format(F25.Value, "0.0000"))
        End Select
        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("50")
        OPr.CurrentX = 13
        OPr.Write(HHVB6.Format(B50.Value, "0.0000"))
        OPr.CurrentX = 23
        OPr.Write(HHVB6.Format(D50.Value, "0.0000"))
        OPr.CurrentX = 33
        OPr.Write(HHVB6.Format(E50.Value, "0.0000"))
        OPr.CurrentX = 43
        Select Case IDFType
            Case Enums.EnumIDFType.HydroApp_FHA
                OPr.Write("--------")
            Case Else
                OPr.Write(HHVB6.Format(F50.Value, "0.0000"))
        End Select

        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("100")
        OPr.CurrentX = 13
        OPr.Write(HHVB6.Format(B100.Value, "0.0000"))
        OPr.CurrentX = 23
        OPr.Write(HHVB6.Format(D100.Value, "0.0000"))
        OPr.CurrentX = 33
        OPr.Write(HHVB6.Format(E100.Value, "0.0000"))
        OPr.CurrentX = 43

        Select Case IDFType
            Case Enums.EnumIDFType.HydroApp_FHA
                OPr.Write("--------")
            Case Else
                OPr.Write(HHVB6.Format(F100.Value, "0.0000"))
        End Select

        OPr.FontSize = 8 * FontScale

        OPr.CurrentY = 39
        OPr.CurrentX = 5
        ' The IDF file name is printed just below the coefficient frame.
        OPr.Print(My.Resources.Printmod2_File_name__ & IDFTITLE)
        OPr.CurrentX = 5
        OPr.CurrentY = 43
        OPr.FontBold = True
        OPr.FontSize = 10 * FontScale

        ' The printed equation matches the formula the intensity loops below use for the same
        ' IDFType.
        Select Case IDFType
            Case Enums.EnumIDFType.HydroApp_FHA
                OPr.Print(My.Resources.Printmod2_Intensity___B____Tc___D__E)
            Case Else
                OPr.Print(My.Resources.HydroApp_Intensity___A___BX___CX_2___DX_3)
        End Select

        ' Intensity table frame spanning 5 to 70 across and 45.5 to 72 down. The vertical lines at
        ' 10.5 and then every 5 units from 15 to 65 give twelve duration columns, one for each of
        ' 5, 10, …, 60 minutes.
        OPr.Line(5, 45.5, 70, 72, , True)
        OPr.Line(10.5, 48, 70, 48)
        OPr.Line(5, 51, 70, 51)
        OPr.Line(10.5, 45.5, 10.5, 72)
        OPr.Line(15, 48, 15, 72)
        OPr.Line(20, 48, 20, 72)
        OPr.Line(25, 48, 25, 72)
        OPr.Line(30, 48, 30, 72)
        OPr.Line(35, 48, 35, 72)
        OPr.Line(40, 48, 40, 72)
        OPr.Line(45, 48, 45, 72)
        OPr.Line(50, 48, 50, 72)
        OPr.Line(55, 48, 55, 72)
        OPr.Line(60, 48, 60, 72)
        OPr.Line(65, 48, 65, 72)

        OPr.FontSize = 8 * FontScale
        OPr.FontBold = True
        OPr.CurrentY = 46
        OPr.CurrentX = 5.25
        OPr.Write(My.Resources.HydroApp_Return)
        OPr.CurrentX = 32

        ' The units label is inserted into the header through a format placeholder.
        OPr.Print(String.Format(My.Resources.Printmod2_Intensity_Values___0__hr_, UnitIn))
        OPr.CurrentX = 5.25

        OPr.Print(My.Resources.HydroApp_Period)

        OPr.CurrentX = 6.5
        OPr.CurrentY = 48.25
        OPr.Write(My.Resources.Printmod2__Yrs_)
        OPr.CurrentX = 10.75
        OPr.Write(My.Resources.Printmod2_5_min)
        OPr.CurrentX = 16.5
        OPr.Write("10")
        OPr.CurrentX = 21.5
        OPr.Write("15")
        OPr.CurrentX = 26.5
        OPr.Write("20")
        OPr.CurrentX = 31.5
        OPr.Write("25")
        OPr.CurrentX = 36.5
        OPr.Write("30")
        OPr.CurrentX = 41.5
        OPr.Write("35")
        OPr.CurrentX = 46.5
        OPr.Write("40")
        OPr.CurrentX = 51.5
        OPr.Write("45")
        OPr.CurrentX = 56.5
        OPr.Write("50")
        OPr.CurrentX = 61.5
        OPr.Write("55")
        OPr.CurrentX = 66.5
        OPr.Print("60")
        OPr.Print()
        OPr.FontBold = False
        OPr.CurrentX = 7
        ' Intensity rows start at Y = 52 and step by 2.5, so the 100-year row lands at 69.5,
        ' inside the frame bottom at 72.
        OPr.CurrentY = 52
        OPr.Write("1")
        ' iD is the duration in minutes and doubles as the column position: X = iD + 6.5. So 5 min
        ' prints at 11.5, inside the 10.5–15 cell, and 60 min prints at 66.5, inside the 65–70
        ' cell. These positions match the header labels placed at 16.5, 21.5 and so on.
        For iD = 5 To 60 Step 5
            Select Case IDFType
                Case Enums.EnumIDFType.HydroApp_FHA
                    ' FHA form: intensity = B / (Tc + D)^E. For example, with B = 100, D = 10 and
                    ' E = 0.8 at iD = 5, 15^0.8 ≈ 8.727, so intensity ≈ 11.46.
                    Intensity = B1.EngValue / (iD + D1.EngValue) ^ E1.EngValue
                Case Else
                    ' Natural log of the duration by change of base, using 2.718282 for e. For iD
                    ' = 5, Ln ≈ 1.6094. The cubic in Ln then uses the four coefficients in B, D,
                    ' E, F order.
                    Ln = Math.Log(iD) / Math.Log(2.718282)
                    Intensity = B1.EngValue + D1.EngValue * Ln + E1.EngValue * Ln ^ 2 + F1.EngValue * Ln ^ 3
            End Select

            OPr.CurrentX = iD + 6.5
            ' Intensity is computed in engineering units and scaled by SIPrecipFactor only for
            ' display. The stored coefficients are never changed.
            OPr.Write(HHVB6.Format(Intensity * SIPrecipFactor, prec))
        Next
        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("2")
        ' Same per-duration calculation as the 1-year row, now reading the 2-year coefficient
        ' objects.
        For iD = 5 To 60 Step 5
            Select Case IDFType
                Case Enums.EnumIDFType.HydroApp_FHA
                    Intensity = B2.EngValue / (iD + D2.EngValue) ^ E2.EngValue
                Case Else
                    Ln = Math.Log(iD) / Math.Log(2.718282)
                    Intensity = B2.EngValue + D2.EngValue * Ln + E2.EngValue * Ln ^ 2 + F2.EngValue * Ln ^ 3
            End Select
            OPr.CurrentX = iD + 6.5
            OPr.Write(HHVB6.Format(Intensity * SIPrecipFactor, prec))
        Next
        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("3")
        For iD = 5 To 60 Step 5
            Select Case IDFType
                Case Enums.EnumIDFType.HydroApp_FHA
                    Intensity = B3.EngValue / (iD + D3.EngValue) ^ E3.EngValue
                Case Else
                    Ln = Math.Log(iD) / Math.Log(2.718282)
                    Intensity = B3.EngValue + D3.EngValue * Ln + E3.EngValue * Ln ^ 2 + F3.EngValue * Ln ^ 3
            End Select
            OPr.CurrentX = iD + 6.5
            OPr.Write(HHVB6.Format(Intensity * SIPrecipFactor, prec))
        Next
        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("5")
        For iD = 5 To 60 Step 5
            Select Case IDFType
                Case Enums.EnumIDFType.HydroApp_FHA
                    Intensity = B5.EngValue / (iD + D5.EngValue) ^ E5.EngValue
                Case Else
                    Ln = Math.Log(iD) / Math.Log(2.718282)
                    Intensity = B5.EngValue + D5.EngValue * Ln + E5.EngValue * Ln ^ 2 + F5.EngValue * Ln ^ 3
            End Select
            OPr.CurrentX = iD + 6.5
            OPr.Write(HHVB6.Format(Intensity * SIPrecipFactor, prec))
        Next
        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("10")
        For iD = 5 To 60 Step 5
            Select Case IDFType
                Case Enums.EnumIDFType.HydroApp_FHA
                    Intensity = B10.EngValue / (iD + D10.EngValue) ^ E10.EngValue
                Case Else
                    Ln = Math.Log(iD) / Math.Log(2.718282)
                    Intensity = B10.EngValue + D10.EngValue * Ln + E10.EngValue * Ln ^ 2 + F10.EngValue * Ln ^ 3
            End Select
            OPr.CurrentX = iD + 6.5
            OPr.Write(HHVB6.Format(Intensity * SIPrecipFactor, prec))
        Next
        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("25")
        For iD = 5 To 60 Step 5
            Select Case IDFType
                Case Enums.EnumIDFType.HydroApp_FHA
                    Intensity = B25.EngValue / (iD + D25.EngValue) ^ E25.EngValue
                Case Else
                    Ln = Math.Log(iD) / Math.Log(2.718282)
                    Intensity = B25.EngValue + D25.EngValue * Ln + E25.EngValue * Ln ^ 2 + F25.EngValue * Ln ^ 3
            End Select
            OPr.CurrentX = iD + 6.5
            OPr.Write(HHVB6.Format(Intensity * SIPrecipFactor, prec))
        Next
        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("50")
        For iD = 5 To 60 Step 5
            Select Case IDFType
                Case Enums.EnumIDFType.HydroApp_FHA
                    Intensity = B50.EngValue / (iD + D50.EngValue) ^ E50.EngValue
                Case Else
                    Ln = Math.Log(iD) / Math.Log(2.718282)
                    Intensity = B50.EngValue + D50.EngValue * Ln + E50.EngValue * Ln ^ 2 + F50.EngValue * Ln ^ 3
            End Select
            OPr.CurrentX = iD + 6.5
            OPr.Write(HHVB6.Format(Intensity * SIPrecipFactor, prec))
        Next
        OPr.CurrentX = 7
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.Write("100")
        ' The last row uses the 100-year coefficients. Each row's return period is hard-coded both
        ' in its label and in the objects it reads, so adding a period means adding a whole block.
        For iD = 5 To 60 Step 5
            Select Case IDFType
                Case Enums.EnumIDFType.HydroApp_FHA
                    Intensity = B100.EngValue / (iD + D100.EngValue) ^ E100.EngValue
                Case Else
                    Ln = Math.Log(iD) / Math.Log(2.718282)
                    Intensity = B100.EngValue + D100.EngValue * Ln + E100.EngValue * Ln ^ 2 + F100.EngValue * Ln ^ 3
            End Select
            OPr.CurrentX = iD + 6.5
            OPr.Write(HHVB6.Format(Intensity * SIPrecipFactor, prec))
        Next

        OPr.FontSize = 8 * FontScale
        OPr.CurrentX = 5
        OPr.CurrentY = 73
        Select Case IDFType
            Case Enums.EnumIDFType.HydroApp_FHA
                ' The footnote defines Tc (and, for the polynomial form, X). It is printed at Y =
                ' 73, just under the intensity frame.
                OPr.Write(My.Resources.Printmod2_Tc___time_in_minutes__Values_may_exceed_60_)
            Case Else
                OPr.Write(My.Resources.Printmod2_X___Ln_Tc___Tc___time_in_minutes__Values_may_exceed_60_)
        End Select
        OPr.CurrentX = 24
        OPr.CurrentY = 77.5
        OPr.FontBold = True
        OPr.FontSize = 10 * FontScale
        ' The precipitation-table title sits in the top header cell, which runs from X = 15 to 55.
        ' It is unbroken because the vertical lines at 20 to 50 start only at 79.5.
        OPr.Write(My.Resources.Printmod2_Rainfall_Precipitation_Table_ & String.Format(My.Resources.HydroApp_format_p0p, UnitIn))

        ' Precipitation table frame spanning 5 to 55 across and 77 to 103 down. There is one
        ' 10-unit distribution column followed by eight 5-unit return-period columns.
        OPr.Line(5, 77, 55, 103, , True)
        OPr.Line(15, 79.5, 55, 79.5)
        OPr.Line(5, 82.5, 55, 82.5)
        OPr.Line(15, 77, 15, 103)
        OPr.Line(20, 79.5, 20, 103)
        OPr.Line(25, 79.5, 25, 103)
        OPr.Line(30, 79.5, 30, 103)
        OPr.Line(35, 79.5, 35, 103)
        OPr.Line(40, 79.5, 40, 103)
        OPr.Line(45, 79.5, 45, 103)
        OPr.Line(50, 79.5, 50, 103)

        OPr.FontBold = False
        OPr.FontSize = 8 * FontScale
        ' The precipitation file name is placed just above the frame's top edge at 77 and
        ' right-aligned to X = 55. Abs keeps the measured height positive. The height is measured
        ' from PRECIPTITLE alone, while the width uses the full label.
        OPr.CurrentY = 77 - Math.Abs(PRINTMOD.TextHeightInPrinter(PRINTMOD.graphics, PRECIPTITLE, PRINTMOD.strFormat, OPr))
        OPr.CurrentX = 55 - PRINTMOD.TextWidthInPrinter(PRINTMOD.graphics, My.Resources.Printmod2_Precip__file_name__ & PRECIPTITLE, PRINTMOD.strFormat, OPr)
        OPr.Write(My.Resources.Printmod2_Precip__file_name__ & PRECIPTITLE)
        OPr.FontSize = 8 * FontScale
        OPr.FontBold = True
        OPr.CurrentY = 79.5
        OPr.CurrentX = 5.25
        OPr.Print(My.Resources.Printmod2_Storm)
        OPr.CurrentX = 5.25
        OPr.Write(My.Resources.HydroApp_Distribution)

        ' The eight period labels step by 5 units from 15.75, matching the column grid. The last
        ' few offsets are nudged left so the longer labels fit.
        OPr.CurrentX = 15.75
        OPr.Write(My.Resources.Printmod2_1_yr)
        OPr.CurrentX = 20.75
        OPr.Write(My.Resources.Printmod2_2_yr)
        OPr.CurrentX = 25.75
        OPr.Write(My.Resources.Printmod2_3_yr)
        OPr.CurrentX = 30.75
        OPr.Write(My.Resources.Printmod2_5_yr)
        OPr.CurrentX = 35.75
        OPr.Write(My.Resources.Printmod2_10_yr)
        OPr.CurrentX = 40.75
        OPr.Write(My.Resources.Printmod2_25_yr)
        OPr.CurrentX = 45.5
        OPr.Write(My.Resources.Printmod2_50_yr)
        OPr.CurrentX = 50.25
        OPr.Write(My.Resources.Printmod2_100_yr)
        OPr.Print()
        OPr.FontBold = False
        ' Distribution rows start at Y = 83.5 and step by 2.5. The seventh row (Custom) therefore
        ' sits at 98.5, inside the frame bottom at 103.
        OPr.CurrentX = 6
        OPr.CurrentY = 83.5
        OPr.Write(My.Resources.Printmod2_SCS_24_hour)
        ' Id is the same Short variable as iD, since Visual Basic names are case-insensitive.
        ' Columns use X = 11 + Id * 5, so Id 1 prints at 16 (the 1-yr cell) and Id 8 prints at 51
        ' (the 100-yr cell), the eighth and last column inside the frame.
        For Id = 1 To IDF
            OPr.CurrentX = 11 + Id * 5
            ' Depths are indexed from 1 by return-period position, and each is scaled by
            ' SIPrecipFactor and formatted with prec like the intensities.
            OPr.Write(HHVB6.Format(SCSP(Id).EngValue * SIPrecipFactor, prec))
        Next
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.CurrentX = 6
        OPr.Write(My.Resources.HydroApp_SCS_6_Hr)
        For Id = 1 To IDF
            OPr.CurrentX = 11 + Id * 5
            OPr.Write(HHVB6.Format(SCS6(Id).EngValue * SIPrecipFactor, prec))
        Next
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.CurrentX = 6
        OPr.Write(My.Resources.HydroApp_Huff_1st)
        For Id = 1 To IDF
            OPr.CurrentX = 11 + Id * 5
            ' HUFFP is two-dimensional: the first index is the quartile (1 here, matching the
            ' label), and the second is the same return-period position as in the other rows.
            OPr.Write(HHVB6.Format(HUFFP(1, Id).EngValue * SIPrecipFactor, prec))
        Next
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.CurrentX = 6
        OPr.Write(My.Resources.HydroApp_Huff_2nd)
        For Id = 1 To IDF
            OPr.CurrentX = 11 + Id * 5
            OPr.Write(HHVB6.Format(HUFFP(2, Id).EngValue * SIPrecipFactor, prec))
        Next
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.CurrentX = 6
        OPr.Write(My.Resources.HydroApp_Huff_3rd)
        For Id = 1 To IDF
            OPr.CurrentX = 11 + Id * 5
            OPr.Write(HHVB6.Format(HUFFP(3, Id).EngValue * SIPrecipFactor, prec))
        Next
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.CurrentX = 6
        OPr.Write(My.Resources.HydroApp_Huff_4th)
        For Id = 1 To IDF
            OPr.CurrentX = 11 + Id * 5
            OPr.Write(HHVB6.Format(HUFFP(4, Id).EngValue * SIPrecipFactor, prec))
        Next
        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.CurrentX = 6
        OPr.Write(My.Resources.HydroApp_Huff_Indy)
        For Id = 1 To IDF
            OPr.CurrentX = 11 + Id * 5
            ' The Indy row reads its own one-dimensional array rather than a fifth HUFFP quartile.
            OPr.Write(HHVB6.Format(HUFFIndy(Id).EngValue * SIPrecipFactor, prec))
        Next

        OPr.CurrentY = OPr.CurrentY + 2.5
        OPr.CurrentX = 6
        OPr.Write(My.Resources.HydroApp_Custom)
        For Id = 1 To IDF
            OPr.CurrentX = 11 + Id * 5
            ' The Custom row is the last one drawn. Nothing follows it on the page, and the method
            ' ends without starting a new page or closing the output.
            OPr.Write(HHVB6.Format(CUSTOMP(Id).EngValue * SIPrecipFactor, prec))
        Next

    End Sub

End Module
