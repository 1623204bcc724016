' Prints a one-page IDF report on MainMenu.Printer from the form's coefficient controls, one set
' of controls for each of the eight return periods (1, 2, 3, 5, 10, 25, 50 and 100 years). The
' first table lists each period's equation coefficients. The second table evaluates the chosen
' equation at durations from 5 to 60 minutes in 5-minute steps and prints the intensities. IDFType
' picks the FHA or polynomial form. That one test controls the column headings, the fourth
' coefficient column, the formula used in every cell and both formula notes. All text and lines
' are placed at absolute positions in an 80 by 105 user scale, so labels, values and grid lines
' must be moved together.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class IDFCOEFF
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Builds the whole page in one pass with no arguments. It reads IDFType, IDFFILN and the
	''' suffixed B, D, E and F controls, so those must hold their current values before the call.
	''' </summary>
	Public Sub IDFReport()
		
		' Lower bound on the duration used in every intensity cell; it is also printed whole in
		' the footer note.
		Dim Tc As Single
		' Offset added to the bottom edge of the summary box and to each of its column lines.
		Dim Row As Single
		' Natural log of the duration, used only by the polynomial form.
		Dim N As Single
        ' In VB.NET both Intensity and X are Single here, not only X.
        Dim Intensity, X As Single
		' Duration in minutes for the current intensity column: 5, 10, up to 60.
		Dim MinVal As Short

		With MainMenu.Printer
			'Set Up Page
			.Orientation = 1 'Portrait
			.ScaleMode = 0
			' Maps the page to 80 units across and 105 down, so every coordinate below is in these
			' units; x = 40 is the middle of the page width.
			.Scale(0, 0, 80, 105) '21 cm X 29.7 cm; 15 mb X 10.25 mb
			.DrawWidth = 1
			.Print("")

            ' Clears the font name before Arial is set on the next line.
            .Font = VB6.FontChangeName(.Font, "")
            .FontName = "Arial"
			.FontSize = 8
		
			.DrawWidth = 3
			
			' The True flag draws a rectangle from (5, 5.5) to (50, 32). The lines below split off
			' two header rows at y 8 and 11, and cut columns at x 10.5, 20, 30 and 40: one period
			' column and four coefficient columns.
			.Line(5, 5.5, 50, 32, , True) ''small square
			.Line(10.5, 8, 50, 8)
			.Line(5, 11, 50, 11)
			.Line(10.5, 5.5, 10.5, 32)
			.Line(20, 8, 20, 32)
			.Line(30, 8, 30, 32)
			.Line(40, 8, 40, 32)
			
			.CurrentX = 5
			.CurrentY = 2
			.FontBold = True
			.FontSize = 18
            .Write(My.Resources.idfcoeff_Hydraflow_IDF_Report)
			.FontSize = 8
			.CurrentY = 3
			.CurrentX = 69
            .Write(My.Resources.idfcoeff_Page_1_of_1)
			.CurrentY = 6
			.CurrentX = 6
            .Write(My.Resources.idfcoeff_Return)
            ' The coefficient heading starts at a different x for each equation type.
            If (IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA) Then
                .CurrentX = 23
                .Print(My.Resources.idfcoeff_Equation_Coefficients__FHA_)
            Else
                .CurrentX = 20
                .Print(My.Resources.idfcoeff_Equation_Coefficients__Polynomial_)
            End If

            .CurrentX = 6
            .Write(My.Resources.idfcoeff_Period)
			.CurrentX = 6.5
			.CurrentY = 9
            .Write(My.Resources.idfcoeff__Yrs_)
			.CurrentX = 14.5
            ' Heading letters depend on the type. In FHA mode the B, D and E controls are shown as
            ' B, D and E. In polynomial mode the B, D, E and F controls are shown as A, B, C and
            ' D.
            If (IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA) Then
                .Write(My.Resources.ExpressApp_B)
            Else
                .Write(My.Resources.ExpressApp_A)
            End If

			.CurrentX = 24
            If (IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA) Then
                .Write(My.Resources.idfcoeff_D)
            Else
                .Write(My.Resources.ExpressApp_B)
            End If

			.CurrentX = 34
            If (IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA) Then
                .Write(My.Resources.idfcoeff_E)
            Else
                .Write(My.Resources.ExpressApp_C)
            End If

			.CurrentX = 44
            If (IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA) Then
                ' The FHA equation uses only three coefficients, so its fourth column is marked
                ' not applicable and filled with dashes in every row.
                .Print(My.Resources.idfcoeff__N_A_)
            Else
                .Print(My.Resources.idfcoeff_D)
            End If

            .Print()
			.FontBold = False
			.CurrentX = 7
			' Each row puts the period label at x 7 and its values at x 13, 23, 33 and 43, each
			' value a few units inside the cell started by the grid line at 10.5, 20, 30 or 40.
			.Write("1")
			.CurrentX = 13
            ' The first coefficient is printed straight from the control's Value. The other three
            ' columns print what GetIntensityValueByPoly returns for each control. All four use
            ' four decimals.
            .Write(VB6.Format(B1.Value, "0.0000"))
            .CurrentX = 23
            .Write(VB6.Format(GetIntensityValueByPoly(D1), "0.0000"))
            .CurrentX = 33
            .Write(VB6.Format(GetIntensityValueByPoly(E1), "0.0000"))
            .CurrentX = 43
            Select Case IDFType
                Case ExpressEnums.EnumIDFType.ExpressApp_FHA
                    .Print("--------")
                Case Else
                    .Print(VB6.Format(GetIntensityValueByPoly(F1), "0.0000"))
            End Select

            .Print()
			.CurrentX = 7
			.Write("2")
			.CurrentX = 13
            .Write(VB6.Format(B2.Value, "0.0000"))
            .CurrentX = 23
            .Write(VB6.Format(GetIntensityValueByPoly(D2), "0.0000"))
            .CurrentX = 33
            .Write(VB6.Format(GetIntensityValueByPoly(E2), "0.0000"))
            .CurrentX = 43
            Select Case IDFType
                Case ExpressEnums.EnumIDFType.ExpressApp_FHA
                    .Print("--------")
                Case Else
                    .Print(VB6.Format(GetIntensityValueByPoly(F2), "0.0000"))
            End Select

            .Print()
			.CurrentX = 7
			.Write("3")
			.CurrentX = 13
            .Write(VB6.Format(B3.Value, "0.0000"))
            .CurrentX = 23
            .Write(VB6.Format(GetIntensityValueByPoly(D3), "0.0000"))
            .CurrentX = 33
            .Write(VB6.Format(GetIntensityValueByPoly(E3), "0.0000"))
            .CurrentX = 43
            Select Case IDFType
                Case ExpressEnums.EnumIDFType.ExpressApp_FHA
                    .Print("--------")
                Case Else
                    .Print(VB6.Format(GetIntensityValueByPoly(F3), "0.0000"))
            End Select

            .Print()
			.CurrentX = 7
			' The periods run 1, 2, 3, 5, 10, 25, 50, 100, and each row reads the controls with
			' that suffix. A new period needs its own controls plus a block here and another in
			' the intensity table.
			.Write("5")
			.CurrentX = 13
            .Write(VB6.Format(B5.Value, "0.0000"))
            .CurrentX = 23
            .Write(VB6.Format(GetIntensityValueByPoly(D5), "0.0000"))
            .CurrentX = 33
            .Write(VB6.Format(GetIntensityValueByPoly(E5), "0.0000"))
            .CurrentX = 43
            Select Case IDFType
                Case ExpressEnums.EnumIDFType.ExpressApp_FHA
                    .Print("--------")
                Case Else
                    .Print(VB6.Format(GetIntensityValueByPoly(F5), "0.0000"))
            End Select

            .Print()
			.CurrentX = 7
			.Write("10")
			.CurrentX = 13
            .Write(VB6.Format(B10.Value, "0.0000"))
            .CurrentX = 23
            .Write(VB6.Format(GetIntensityValueByPoly(D10), "0.0000"))
            .CurrentX = 33
            .Write(VB6.Format(GetIntensityValueByPoly(E10), "0.0000"))
            .CurrentX = 43
            Select Case IDFType
                Case ExpressEnums.EnumIDFType.ExpressApp_FHA
                    .Print("--------")
                Case Else
                    .Print(VB6.Format(GetIntensityValueByPoly(F10), "0.0000"))
            End Select

            .Print()
			.CurrentX = 7
			.Write("25")
			.CurrentX = 13
            .Write(VB6.Format(B25.Value, "0.0000"))
            .CurrentX = 23
            .Write(VB6.Format(GetIntensityValueByPoly(D25), "0.0000"))
            .CurrentX = 33
            .Write(VB6.Format(GetIntensityValueByPoly(E25), "0.0000"))
            .CurrentX = 43
            Select Case IDFType
                Case ExpressEnums.EnumIDFType.ExpressApp_FHA
                    .Print("--------")
                Case Else
                    .Print(VB6.Format(GetIntensityValueByPoly(F25), "0.0000"))
            End Select

            .Print()
			.CurrentX = 7
			.Write("50")
			.CurrentX = 13
            .Write(VB6.Format(B50.Value, "0.0000"))
            .CurrentX = 23
            .Write(VB6.Format(GetIntensityValueByPoly(D50), "0.0000"))
            .CurrentX = 33
            .Write(VB6.Format(GetIntensityValueByPoly(E50), "0.0000"))
            .CurrentX = 43
            Select Case IDFType
                Case ExpressEnums.EnumIDFType.ExpressApp_FHA
                    .Print("--------")
                Case Else
                    .Print(VB6.Format(GetIntensityValueByPoly(F50), "0.0000"))
            End Select

            .Print()
			.CurrentX = 7
			.Write("100")
			.CurrentX = 13
            .Write(VB6.Format(B100.Value, "0.0000"))
            .CurrentX = 23
            .Write(VB6.Format(GetIntensityValueByPoly(D100), "0.0000"))
            .CurrentX = 33
            .Write(VB6.Format(GetIntensityValueByPoly(E100), "0.0000"))
            .CurrentX = 43
            Select Case IDFType
                Case ExpressEnums.EnumIDFType.ExpressApp_FHA
                    .Print("--------")
                Case Else
                    .Print(VB6.Format(GetIntensityValueByPoly(F100), "0.0000"))
            End Select

            .FontSize = 6
			.Print()
			.Print()
			.CurrentX = 5
			' The IDF file name is written in 6 pt type just below the coefficient table.
			.Write(IDFFILN)
			.CurrentX = 5
			' The formula caption is placed at a fixed y, not after the last printed row.
			.CurrentY = 37
			.FontBold = True
			.FontSize = 10
            Select Case IDFType
                Case ExpressEnums.EnumIDFType.ExpressApp_FHA
                    .Write(My.Resources.idfcoeff_Intensity___B____Tc___D__E)
                Case Else
                    .Write(My.Resources.idfcoeff_Intensity___A___BX___CX_2___DX_3)
            End Select

            ' Setting Row to 0.5 moves the summary box bottom and its column lines to y 66.5.
            Row = 0.5F ''0.5 row spacing because a line more, columns
            ' The box runs from x 5 to 70 and from y 39.5 down to 66.5. The vertical lines sit
            ' every 5 units from 10.5 to 65, giving one period column and twelve duration columns.
            ' The 5-unit width matches the 5-minute step of MinVal.
            .Line(5, 39.5, 70, 66 + Row, , True) ''summary box
			.Line(10.5, 42, 70, 42)
			.Line(5, 45, 70, 45)
			.Line(10.5, 39.5, 10.5, 66 + Row)
			.Line(15, 42, 15, 66 + Row)
			.Line(20, 42, 20, 66 + Row)
			.Line(25, 42, 25, 66 + Row)
			.Line(30, 42, 30, 66 + Row)
			.Line(35, 42, 35, 66 + Row)
			.Line(40, 42, 40, 66 + Row)
			.Line(45, 42, 45, 66 + Row)
			.Line(50, 42, 50, 66 + Row)
			.Line(55, 42, 55, 66 + Row)
			.Line(60, 42, 60, 66 + Row)
			.Line(65, 42, 65, 66 + Row)
			
			.FontSize = 8
			.FontBold = True
			.CurrentY = 40
			.CurrentX = 6
            .Write(My.Resources.idfcoeff_Return)
            .CurrentX = 32
            ' UnitConvertersManager.IsSI only changes the unit in the heading; the printed numbers
            ' come from the coefficient values as they stand.
            If UnitConvertersManager.IsSI Then
                .Print(My.Resources.idfcoeff_Intensity_Values__cm_hr_)
            Else
                .Print(My.Resources.idfcoeff_Intensity_Values__in_hr_)
            End If

            .CurrentX = 6
            .Write(My.Resources.idfcoeff_Period)
			.CurrentX = 6.5
			.CurrentY = 43
            .Write(My.Resources.idfcoeff__Yrs_)
			' Each duration label x equals its duration plus 6.5 (5 gives 11.5, 60 gives 66.5),
			' the same rule the value loops use, so labels and values line up.
			.CurrentX = 11.5
            .Write(My.Resources.idfcoeff_5_min)
            .CurrentX = 16.5
			.Write("10")
			.CurrentX = 21.5
			.Write("15")
			.CurrentX = 26.5
			.Write("20")
			.CurrentX = 31.5
			.Write("25")
			.CurrentX = 36.5
			.Write("30")
			.CurrentX = 41.5
			.Write("35")
			.CurrentX = 46.5
			.Write("40")
			.CurrentX = 51.5
			.Write("45")
			.CurrentX = 56.5
			.Write("50")
			.CurrentX = 61.5
			.Write("55")
			.CurrentX = 66.5
			.Print("60")
			.Print()
			.FontBold = False
			.CurrentX = 7
            .Write("1")
			
			' Runs twelve times, for durations 5 through 60, writing one intensity per column on
			' the same row.
			MinVal = 5
			Do While MinVal <= 60
				' X becomes the larger of the column duration and Tc. With Tc = 12, the 5 and 10
				' columns are computed at 12 and the 15 column onward at its own duration. Since
				' MinVal starts at 5, X is never zero, so the log below is always defined.
				If MinVal < Tc Then
					X = Tc
				Else
					X = MinVal
				End If
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    ' FHA form: B / (X + D) ^ E. For example, B = 100, D = 10, E = 0.8 at X = 10
                    ' gives 20 ^ 0.8 ≈ 10.99, so the intensity is ≈ 9.10.
                    Intensity = B1.EngValue / (X + D1.EngValue) ^ E1.EngValue
                Else
                    ' Math.Log is already the natural log, and dividing by Log(2.718282), which is
                    ' about 1, barely changes it. At X = 10, N ≈ 2.3026, N ^ 2 ≈ 5.302 and N ^ 3 ≈
                    ' 12.21, which are then weighted by the B, D, E and F values.
                    N = Math.Log(X) / Math.Log(2.718282)
                    Intensity = B1.EngValue + D1.EngValue * N + E1.EngValue * N ^ 2 + F1.EngValue * N ^ 3
                End If
                ' Places the cell under its heading, for example MinVal 25 goes to x 31.5.
                .CurrentX = MinVal + 6.5
				' Intensities print with two decimals, while the coefficient table above uses
				' four.
				.Write(VB6.Format(Intensity, "0.00")) ''Tiempo Col.
				
				MinVal = MinVal + 5
			Loop 
			' The two Print calls end the row and leave a blank line, which spaces the eight
			' period rows down the box.
			.Print()
			.Print()
			.CurrentX = 7
			.Write("2")
			
			MinVal = 5
			Do While MinVal <= 60
				If MinVal < Tc Then
					X = Tc
				Else
					X = MinVal
				End If
                ' Same cell rule as the first row, but using the period 2 controls. Each later
                ' block differs only in its suffixed controls and row label.
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = B2.EngValue / (X + D2.EngValue) ^ E2.EngValue
                Else
                    N = Math.Log(X) / Math.Log(2.718282)
                    Intensity = B2.EngValue + D2.EngValue * N + E2.EngValue * N ^ 2 + F2.EngValue * N ^ 3
                End If
                .CurrentX = MinVal + 6.5
				
				.Write(VB6.Format(Intensity, "0.00"))
				
				MinVal = MinVal + 5
			Loop 
			.Print()
			.Print()
			.CurrentX = 7
			.Write("3")
			
			MinVal = 5
			Do While MinVal <= 60
				If MinVal < Tc Then
					X = Tc
				Else
					X = MinVal
				End If
					
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = B3.EngValue / (X + D3.EngValue) ^ E3.EngValue
                Else
                    N = Math.Log(X) / Math.Log(2.718282)
                    Intensity = B3.EngValue + D3.EngValue * N + E3.EngValue * N ^ 2 + F3.EngValue * N ^ 3
                End If
                .CurrentX = MinVal + 6.5
				
				.Write(VB6.Format(Intensity, "0.00"))

				MinVal = MinVal + 5
			Loop 
			.Print()
			.Print()
			.CurrentX = 7
			.Write("5")
			
			MinVal = 5
			Do While MinVal <= 60
				If MinVal < Tc Then
					X = Tc
				Else
					X = MinVal
				End If
					
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = B5.EngValue / (X + D5.EngValue) ^ E5.EngValue
                Else
                    N = Math.Log(X) / Math.Log(2.718282)
                    Intensity = B5.EngValue + D5.EngValue * N + E5.EngValue * N ^ 2 + F5.EngValue * N ^ 3
                End If
                .CurrentX = MinVal + 6.5
				
				.Write(VB6.Format(Intensity, "0.00"))

				MinVal = MinVal + 5
			Loop 
			.Print()
			.Print()
			.CurrentX = 7
			.Write("10")
			
			MinVal = 5
			Do While MinVal <= 60
				If MinVal < Tc Then
					X = Tc
				Else
					X = MinVal
				End If
					
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = B10.EngValue / (X + D10.EngValue) ^ E10.EngValue
                Else
                    N = Math.Log(X) / Math.Log(2.718282)
                    Intensity = B10.EngValue + D10.EngValue * N + E10.EngValue * N ^ 2 + F10.EngValue * N ^ 3
                End If
                .CurrentX = MinVal + 6.5
				
				.Write(VB6.Format(Intensity, "0.00"))

				MinVal = MinVal + 5
			Loop 
			.Print()
			.Print()
			.CurrentX = 7
			.Write("25")
			
			MinVal = 5
			Do While MinVal <= 60
				If MinVal < Tc Then
					X = Tc
				Else
					X = MinVal
				End If
					
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = B25.EngValue / (X + D25.EngValue) ^ E25.EngValue
                Else
                    N = Math.Log(X) / Math.Log(2.718282)
                    Intensity = B25.EngValue + D25.EngValue * N + E25.EngValue * N ^ 2 + F25.EngValue * N ^ 3
                End If
                .CurrentX = MinVal + 6.5
				
				.Write(VB6.Format(Intensity, "0.00"))

				MinVal = MinVal + 5
			Loop 
			.Print()
			.Print()
			.CurrentX = 7
			.Write("50")
			
			MinVal = 5
			Do While MinVal <= 60
				If MinVal < Tc Then
					X = Tc
				Else
					X = MinVal
				End If
					
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = B50.EngValue / (X + D50.EngValue) ^ E50.EngValue
                Else
                    N = Math.Log(X) / Math.Log(2.718282)
                    Intensity = B50.EngValue + D50.EngValue * N + E50.EngValue * N ^ 2 + F50.EngValue * N ^ 3
                End If
                .CurrentX = MinVal + 6.5
				
				.Write(VB6.Format(Intensity, "0.00"))

				MinVal = MinVal + 5
			Loop 
			.Print()
			.Print()
			.CurrentX = 7
			.Write("100")
			
			MinVal = 5
			Do While MinVal <= 60
				If MinVal < Tc Then
					X = Tc
				Else
					X = MinVal
				End If
					
                If IDFType = ExpressEnums.EnumIDFType.ExpressApp_FHA Then
                    Intensity = B100.EngValue / (X + D100.EngValue) ^ E100.EngValue
                Else
                    N = Math.Log(X) / Math.Log(2.718282)
                    Intensity = B100.EngValue + D100.EngValue * N + E100.EngValue * N ^ 2 + F100.EngValue * N ^ 3
                End If
                .CurrentX = MinVal + 6.5
				
				.Write(VB6.Format(Intensity, "0.00"))

				MinVal = MinVal + 5
			Loop 
			
            ' The smaller font is set before the blank lines, so the footer note sits close under
            ' the table.
            .Print()
			.FontSize = 6
			.Print()
			.Print()
            .CurrentX = 5
            Select Case IDFType
                Case ExpressEnums.EnumIDFType.ExpressApp_FHA
                    ' Tc is formatted with no decimals, so 12.6 would print as 13. The note text
                    ' changes with the type to match the formula used in the cells.
                    .Write(My.Resources.idfcoeff_Tc___time_in_minutes__Min_Tc___ & VB6.Format(Tc, "0"))
                Case Else
                    .Write(My.Resources.idfcoeff_X___Ln_Tc___Tc___time_in_minutes__Min_Tc___ & VB6.Format(Tc, "0"))
            End Select

        End With
	End Sub
End Class
