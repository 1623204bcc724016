' Builds the input grid for the current hydrograph section, indexed by Sc. It first forces that
' section's stored settings into valid, compatible values, then writes section labels, item
' captions and formatted values into a three-column grid. The captions and value formats in rows
' 3, 6, 7 and 8 depend on HydType(Sc), so the defaults must be settled before the grid is filled.
' Next, the current row is chosen from the GetChannelData and SaveRow state, and SettingUpScreen
' decides whether the tip label is refreshed. Redraw is suspended for the whole build and restored
' as the last step.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MainMenu
	Inherits System.Windows.Forms.UserControl

#Region "Windows 窗体设计器生成的代码 "
#End Region

	' Const HMDFfactor As Single = 0.075 'Header Margin Detail Footer
    ' Private Declare Function Rectangle Lib "gdi32" (ByVal hDC As Integer, ByVal nRectLeft As Integer, ByVal nRectTop As Integer, ByVal nRectRight As Integer, ByVal nRectBottom As Integer) As Boolean

    Public Sub HydGridSet()
        Dim r As Short

        ' Sc is clamped into 1..Max before any array is indexed, so 0 becomes 1 and Max+3 becomes
        ' Max.
        If Sc = 0 Then Sc = 1
        If Sc > Max Then Sc = Max
        If HydType(Sc) = ExpressEnums.EnumHydType.[NONE] Then HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Rational
        If TcMethod(Sc) = ExpressEnums.EnumTcMethod.[NONE] Then TcMethod(Sc) = ExpressEnums.EnumTcMethod.MainMenu_User

        ' Incompatible pairs fall back to the user Tc method: SCS paired with FAA and Rational
        ' paired with Lag are both replaced by MainMenu_User.
        If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS And TcMethod(Sc) = ExpressEnums.EnumTcMethod.MainMenu_FAA Then TcMethod(Sc) = ExpressEnums.EnumTcMethod.MainMenu_User
        If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Rational And TcMethod(Sc) = ExpressEnums.EnumTcMethod.ExpressApp_Lag Then TcMethod(Sc) = ExpressEnums.EnumTcMethod.MainMenu_User
        ' A missing or placeholder distribution becomes Synthetic whatever the hydrograph type, so
        ' row 6 holds a real value if the type later becomes SCS.
        If DIST(Sc) = ExpressEnums.EnumDIST.NONE Or DIST(Sc) = ExpressEnums.EnumDIST.ExpressApp_Unnecessay_Input Then DIST(Sc) = ExpressEnums.EnumDIST.ExpressApp_Synthetic
        ' Each type has its own valid range for the shape factor, and a value outside it is reset.
        ' Rational keeps values strictly between 0 and 10, Modified Rational between 0 and 20, and
        ' any other type between 0 and 1000, with a default of 484. For example, 15 stays for
        ' Modified Rational but becomes 1 for Rational.
        Select Case HydType(Sc)
            Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational
                If SHF(Sc) <= 0 Or SHF(Sc) >= 20 Then SHF(Sc) = 1
            Case ExpressEnums.EnumHydType.ExpressApp_Rational
                If SHF(Sc) <= 0 Or SHF(Sc) >= 10 Then SHF(Sc) = 1
            Case Else
                If SHF(Sc) <= 0 Or SHF(Sc) >= 1000 Then SHF(Sc) = 484
        End Select

        ' A zero frequency defaults to 2.
        If FI(Sc) = 0 Then FI(Sc) = 2

        With Grid
            ' Painting is suspended while the grid is cleared and rebuilt, and it resumes at the
            ' end of the method.
            .Redraw = RedrawSettings.flexRDNone
            .Clear()
            .FixedRows = 1
            .FixedCols = 2
            .Clear()
            .Cols = 3
            ' Column 0 repeats the same section name on consecutive rows so those labels can merge
            ' into single spanning cells.
            .MergeCol(0) = True
            .Rows = 11
            ' The header row scales with the control's height in twips, while data rows use the
            ' fixed GridRowHt. Both are multiplied by HMDFfactor.
            .RowHeight(0) = 0.044 * VB6.PixelsToTwipsY(Me.Height) * HMDFfactor
            For i As Short = 1 To .Rows - 1
                .RowHeight(i) = GridRowHt * HMDFfactor
            Next i
            ' The grid is sized to the header plus ten data rows plus 4, so every row shows
            ' without scrolling.
            .Height = .RowHeight(0) + (.Rows - 1) * .RowHeight(1) + 4
            .Row = 0
            .Col = 0
            .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .Text = My.Resources.Resources.MainMenu_Section
            ' Column widths follow the primary screen's width in twips. On a 28800-twip screen,
            ' column 0 gets 0.063*28800*0.06 ≈ 109 and column 1 gets 0.12*28800*0.06 ≈ 207.
            .ColWidth(0) = 0.063 * VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) * 0.06F
            .CellFontBold = True
            .CellBackColor = ColorTranslator.FromOle(RGB(134, 142, 180))
            .CellForeColor = Color.White
            .Col = 1
            .ColAlignment(1) = AlignmentSettings.flexAlignRightCenter
            .FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 0.12 * VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) * 0.06F
            .Text = My.Resources.Resources.MainMenu_Item
            .CellFontBold = True
            .CellBackColor = ColorTranslator.FromOle(RGB(134, 142, 180))
            .CellForeColor = Color.White
            .Col = 2
            .ColAlignment(2) = AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
            .Text = My.Resources.Resources.MainMenu_Input
            .CellFontBold = True
            .CellBackColor = ColorTranslator.FromOle(RGB(134, 142, 180))
            .CellForeColor = Color.White
            .Col = 0
            For r = 1 To 5
                .Row = r
                .Text = My.Resources.Resources.MainMenu_Basin
            Next r
            For r = 6 To 8
                .Row = r
                .Text = My.Resources.Resources.MainMenu_Storm
            Next r
            ' r leaves the previous loop at 9, so this loop labels rows 9 and 10 as the
            ' calculation section.
            For r = r To .Rows - 1
                .Row = r
                .Text = My.Resources.Resources.MainMenu_Calcs
            Next r
            .Col = 1
            .Row = 1
            .Text = My.Resources.Resources.MainMenu_Hyd_Type___
            .Row = 2
            .Text = String.Format(My.Resources.Resources.MainMenu_Area__0____, UnitAcre)
            .Row = 3
            ' Rational and Modified Rational take a runoff coefficient on row 3, shown with
            ' UnitFormat. Other types take a curve number, shown as a whole number in the value
            ' column.
            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Rational Or HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Mod_Rational Then
                .Text = My.Resources.Resources.MainMenu_Runoff_Coeff__C____
            Else
                .Text = My.Resources.Resources.MainMenu_Curve_No___CN____
            End If
            .Row = 4
            .Text = My.Resources.Resources.MainMenu_Tc_Method___
            .Row = 5
            .Text = My.Resources.Resources.MainMenu_Tc__min____
            .Row = 6
            .Text = My.Resources.Resources.MainMenu_Distribution___
            .Row = 7
            .Text = My.Resources.Resources.MainMenu_Duration__hrs____
            .Row = 8
            Select Case HydType(Sc)
                Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational
                    .Text = My.Resources.Resources.MainMenu_Storm_Dur_Fact___
                Case ExpressEnums.EnumHydType.ExpressApp_Rational
                    .Text = My.Resources.Resources.MainMenu_Rec_Limb_Factor___
                Case Else
                    .Text = My.Resources.Resources.MainMenu_Shape_Factor___
            End Select
            .Row = 9
            .Text = My.Resources.Resources.MainMenu_Frequency__yrs____
            .Row = 10
            .Text = String.Format(My.Resources.Resources.MainMenu_Target_Q__0____, UnitQ)
            '----------------------------------------------------------------------------------------------------------
            .Col = 2
            .Row = 1
            .Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumHydType), HydType(Sc), True)
            .Row = 2
            .Text = VB6.Format(AR(Sc).Value, UnitFormat)
            .Row = 3
            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Rational Or HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Mod_Rational Then
                .Text = VB6.Format(CN(Sc), UnitFormat)
            Else
                .Text = VB6.Format(CN(Sc), "0")
            End If
            .Row = 4
            .Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumTcMethod), TcMethod(Sc), True)
            .Row = 5
            .Text = VB6.Format(TC(Sc), "0")
            .Row = 6
            ' Distribution and duration apply only to SCS. For other types, the unnecessary-input
            ' text is shown in place of a value.
            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                .Text = EnumFuncs.EnumToString(GetType(ExpressEnums.EnumDIST), DIST(Sc), True)
            Else
                .Text = My.Resources.Resources.ExpressApp_Unnecessay_Input
            End If
            .Row = 7
            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                .Text = VB6.Format(STDUR(Sc), "0.00")
            Else
                .Text = My.Resources.Resources.ExpressApp_Unnecessay_Input
            End If
            .Row = 8
            ' SCS shape factors show as whole numbers, while rational factors show two decimals.
            If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                .Text = VB6.Format(SHF(Sc), "0")
            Else
                .Text = VB6.Format(SHF(Sc), "0.00")
            End If
            .Row = 9
            .Text = VB6.Format(FI(Sc), "0")
            .Row = 10
            .Text = VB6.Format(QTarget(Sc).Value, UnitFormat)
        End With

        ' After returning from channel data entry, both flags are cleared and the cursor moves
        ' past the saved row. Row 3 goes to 4, and row 5 goes to 6 for SCS or to 8 otherwise,
        ' skipping rows 6 and 7, which hold no input for non-SCS types. Any other saved row leaves
        ' the current row unchanged.
        If GetChannelData Then
            GetChannelData = False
            SettingUpScreen = False
            Select Case SaveRow
                Case 3
                    Grid.Row = SaveRow + 1
                Case 5
                    If HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS Then
                        Grid.Row = SaveRow + 1
                    Else
                        Grid.Row = SaveRow + 3
                    End If
                Case Else
            End Select
        Else
            Grid.Row = 1
        End If
        Grid.Focus()
        ' During initial setup the cursor goes to row 1 and the tip text is refreshed for that
        ' row. The tip label's bottom is then placed a quarter of the progress bar's height above
        ' the bar's top.
        If SettingUpScreen Then
            Grid.Row = 1
            Tips.Text = GetTips(CShort(Grid.Row))
            Tips.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(ProgressBar.Top) - VB6.PixelsToTwipsY(ProgressBar.Height) * 0.25 - VB6.PixelsToTwipsY(Tips.Height))
        End If
        Grid.Redraw = RedrawSettings.flexRDDirect
    End Sub
End Class
