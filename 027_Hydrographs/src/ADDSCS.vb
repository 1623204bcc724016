''' <summary>
''' Edits the MAINMOD1 array entries at index MAINMOD1.HN, checks them, derives a triangular unit
''' hydrograph from them and draws that shape in Pic. On load, the stored entry is copied into the
''' controls, TPU, TBU and QPU are rebuilt when TC(HN) is nonzero, and the result is plotted.
''' OK_Click validates the fields, writes them back to the arrays, recomputes TC, TPU, TBU and QPU
''' from the chosen Tc option, replots and runs SCSCALC. PlotUnitHyd reads TPU, TBU and QPU from
''' MAINMOD1, so they must be set before it runs. Entering any input field calls EDITHYD, which
''' disables COMPUTE, so the plot dialog opens only after an OK with no edit since.
''' </summary>
Friend Class ADDSCS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to 1 by the RAIN, Runoff and TR55 buttons before their dialogs open, and reset to 0 each
    ''' time this form loads.
    ''' </summary>
    Dim COMP, GoingToTR55 As Short

    ''' <summary>
    ''' Draws axes, grid, labels and the triangle (0,0) to (TPU, QPU.EngValue) to (TBU,0) using only
    ''' the module values, so callers set TPU, TBU and QPU first. It picks round tick spacings for
    ''' both axes, stretches the x range to a whole number of ticks, sets a user scale with margins
    ''' for the labels, and then writes the peak values into QPEAK and TPEAK.
    ''' </summary>
    Private Sub PlotUnitHyd()

        Dim StrLine As String = String.Empty
        Dim K, CC As Short
        Dim MinLabel, FormatStr As String

        ' from times to display
        Dim X As Single

        ' from discharge to display
        Dim Y As Single

        ' The vertical range runs from LXN, which is 0, up to the peak QPU.EngValue, and the
        ' horizontal range runs from 0 to TBU, the base of the triangle.
        Dim SCVY As Single = QPU.EngValue

        Dim SCVX As Single = 0

        ' ending x point
        Dim ELX As Single = TBU

        ' ending y point
        Dim ELY As Single

        X = 0

        ' to avoid divide by 0
        If SCVY = 0 Then SCVY = 1
        If ELX = 0 Then ELX = 1

        Y = SCVY

        Dim StartX As Single
        Dim StartY As Single
        Dim EndX As Single
        Dim EndY As Single

        Dim yIncr As Single
        Dim yTicks As Single
        Dim xIncr As Single

        Dim HTX As Single
        Dim LXN As Short

        ELY = SCVY
        CC = 1
        MinLabel = My.Resources.HydroApp__min
        FormatStr = "0"
        ' Runs on load and again after each successful OK, so Cls clears the earlier drawing
        ' before anything is redrawn.
        Pic.CreateHydroGraphics()
        Pic.FontSize = 8.0#
        Pic.DrawStyle = HydroPictureBox.DrawStyleConstants.vbSolid
        Pic.FillStyle = HydroPictureBox.FillStyleConstants.vbFSSolid
        Pic.FillColor = RGB(0, 0, 255)
        Pic.Cls()

        ' get scaling
        HTX = ELX - X
        Pic.DrawWidth = 1

        yIncr = 5

        LXN = SCVX
        ' First attempt at a tick count for the y span, using a step of 5 and rounding up. Example
        ' with a peak of 37: Fix(37/5) = 7, and 7*5 = 35 falls short of 37, so the count becomes
        ' 8. Because 8 lies between 5 and 100, the next step rounds it to CShort(0.8)*10 = 10.
        yTicks = Fix((ELY - LXN) / yIncr)
        If yTicks * yIncr < ELY - LXN Then yTicks = yTicks + 1

        If yTicks > 5 And yTicks < 100 Then
            yTicks = CShort(yTicks / 10) * 10
        End If

        ' Derives the step for that count, then nudges it so that count times step just covers the
        ' span. Continuing the example: CShort(3.7)+1 = 5. Then 10*4 = 40 still covers 37, so the
        ' step drops to 4. 40 is not at or below 37, and 10*3 = 30 is not above 37, so the result
        ' is 10 ticks of 4 with the top at 40.
        yIncr = CShort((ELY - LXN) / yTicks) + 1
        If yTicks * (yIncr - 1) >= ELY - LXN Then yIncr = yIncr - 1
        If yTicks * yIncr <= ELY - LXN Then yIncr = yIncr + 1
        If yTicks * (yIncr - 1) > Y And yIncr > 1 Then yIncr = yIncr - 1
        ' When the step comes out as 1, the pair is replaced by the fixed values 10 and 0.1 before
        ' conversion.
        If yIncr = 1 Then
            yIncr = 10
            yTicks = 0.1F
        End If

        ' The converter receives the count in yTicks and the step in yIncr. Afterwards the roles
        ' are swapped: from here on, yTicks holds the spacing between horizontal grid lines and
        ' yIncr holds how many there are, which is how the scale and the y-grid loop use them.
        Dim cc3 As New CoordinateConverter(FlowCfs2Cms.Factor, LXN, yTicks, yIncr)

        yTicks = cc3.NewIncrement
        yIncr = cc3.NewNumOfTicks

        Dim xTicks As Short

        ' The first x step is TPU / DUR(HN). A result of 0 or below falls back to 1 and switches
        ' the labels to one decimal. The count is then doubled or halved toward 4 to 7 ticks.
        ' Example with TPU 30, DUR 5 and TBU 80: step 6 gives Int(80/6) = 13, bumped to 14.
        ' Doubling once gives step 12, and 80/12 = 6.67 is rounded into the Short as 7, which ends
        ' the loop.
        xIncr = TPU / DUR(HN)
        If xIncr <= 0 Then
            xIncr = 1
            FormatStr = "0.0"
        End If
        xTicks = Int(ELX / xIncr)
        If xTicks * xIncr < ELX Then xTicks = xTicks + 1
        If xTicks > 7 Then
            Do While xTicks > 7
                xIncr = xIncr * 2
                xTicks = ELX / xIncr
            Loop
        ElseIf xTicks < 4 Then
            Do While xTicks < 4
                xIncr = xIncr / 2
                xTicks = ELX / xIncr
            Loop
        End If
        ' Makes the last tick reach TBU, then extends the x range to that tick. In the example,
        ' 7*12 = 84 already covers 80, so the axis ends at 84 and HTX becomes 84.
        If xTicks * xIncr < ELX Then xTicks = xTicks + 1
        ELX = xTicks * xIncr
        HTX = ELX - X

        ' The scale makes y grow upward. The top edge sits at 140% of the y span above LXN and the
        ' bottom edge 30% of the span below it. x gets a left margin of 17% and a right margin of
        ' 20% of HTX. These margins leave room for tick labels, axis titles and the heading
        ' outside the grid.
        Dim scaleY3 As Single = (LXN - ((15 / 100) * ((LXN + (2 * (yTicks * yIncr))) - LXN)))
        StartX = (X - ((17 / 100) * HTX))
        StartY = (LXN + ((140 / 100) * (yTicks * yIncr)))
        EndX = (ELX + ((20 / 100) * HTX))
        EndY = scaleY3
        Pic.Scale(StartX, StartY, EndX, EndY)

        Pic.ForeColor = QBColor(0)
        Pic.DrawWidth = 1
        Pic.FillStyle = HydroPictureBox.FillStyleConstants.vbFSTransparent

        'plot the x-axis grid lines and tick labels
        Pic.ForeColor = QBColor(0)
        Pic.DrawWidth = 1
        ' One vertical grid line per multiple of the x step, each with its number centred beneath
        ' it, half a text height below the axis. CC is 1, so the label is the coordinate itself.
        For K = 0 To xTicks
            If (K * xIncr >= X) Then
                Pic.Line(K * xIncr, LXN, K * xIncr, LXN + (yTicks * yIncr), RGB(0, 0, 0), False, False)
                Pic.CurrentX = K * xIncr
                StrLine = MAINMOD1.HHVB6.Format(K * xIncr / CC, FormatStr)
                Pic.CurrentY = (LXN - ((50 / 100) * Math.Abs(Pic.TextHeight(StrLine))))
                Pic.CurrentX = (Pic.CurrentX - ((50 / 100) * Pic.TextWidth(StrLine)))
                Pic.Print(StrLine)
            End If
        Next
        ' The axis unit label follows the last tick label, one label width to the right of where
        ' CurrentX stands after that print.
        Pic.CurrentY = (LXN - ((50 / 100) * Math.Abs(Pic.TextHeight(MinLabel))))
        Pic.CurrentX = (Pic.CurrentX + Pic.TextWidth(StrLine))
        Pic.Print(MinLabel)

        'Print the y-axis title
        StrLine = String.Format(My.Resources.Addscs_Q_Unit, FlowCfs2Cms.Unit)
        ' The y-axis title sits above the grid at 133% of the span and is shifted left of the axis
        ' by three quarters of its own width.
        Pic.CurrentY = (LXN + (yTicks * (yIncr * (133 / 100))))
        Pic.CurrentX = (X - ((75 / 100) * Math.Abs(Pic.TextWidth(StrLine))))
        Pic.Print(StrLine)

        'draw the grid lines along the y axis and print labels
        For K = 0 To yIncr
            ' Horizontal grid lines run from just left of the axis to just past the last x tick,
            ' one per step, with their labels right-aligned to the left. The grid stays in
            ' QPU.EngValue units; only the printed label is multiplied by FlowCfs2Cms.Factor, and
            ' in SI it gets three decimals.
            Pic.Line((X - ((1 / 100) * HTX)), (LXN + (K * yTicks)), ((xTicks * xIncr) + ((1 / 100) * HTX)), (LXN + (K * yTicks)), RGB(0, 0, 0), False, False)
            Dim tmpStr As Single = LXN + (K * yTicks)
            If UnitConvertersManager.IsSI Then FormatStr = "0.000"

            StrLine = MAINMOD1.HHVB6.Format(tmpStr * FlowCfs2Cms.Factor, FormatStr)
            Pic.CurrentY = (LXN + (K * yTicks) + ((50 / 100) * Math.Abs(Pic.TextHeight(StrLine))))
            Pic.CurrentX = (X - ((1 / 100) * HTX) - ((125 / 100) * Pic.TextWidth(StrLine)))
            Pic.Print(StrLine)

        Next

        Pic.FontBold = True
        Pic.FontSize = 8.0#
        StrLine = My.Resources.Addscs_Unit_Hydrograph
        ' The bold heading is centred over the middle of the x range, 175% of a text height above
        ' the top grid line.
        Pic.CurrentY = (LXN + (yTicks * yIncr) + ((175 / 100) * Math.Abs(Pic.TextHeight(StrLine))))
        Pic.CurrentX = (X + ((50 / 100) * HTX) - ((50 / 100) * Pic.TextWidth(StrLine)))
        Pic.Print(StrLine)

        Pic.FontBold = False
        Pic.DrawWidth = 2

        ' Plot the lines on the screen
        Pic.CurrentX = 0
        ' The thick path starts at the origin, rises to the apex at (TPU, QPU.EngValue) and falls
        ' to TBU on the axis. The three-argument Line calls continue from the current point, which
        ' is why CurrentX and CurrentY are set first.
        Pic.CurrentY = 0
        Pic.Line(TPU, QPU.EngValue, LColor(1))
        Pic.Line(TBU, 0, LColor(1))
        Pic.DrawWidth = 1
        ' Two thin leader lines run from just short of the apex, at 90% of TPU and 90% of the
        ' peak, across to the y axis and down to the x axis.
        Pic.CurrentX = (TPU * 0.9)
        Pic.CurrentY = QPU.EngValue
        Pic.Line(0, QPU.EngValue, LColor(8))
        Pic.CurrentX = TPU
        Pic.CurrentY = CSng((QPU.EngValue * 0.9))
        Pic.Line(TPU, 0, LColor(8))

        If UnitConvertersManager.IsSI Then
            FormatStr = "0.000"
        Else
            FormatStr = "0.00"
        End If

        ' QPEAK shows QPU.Value with two decimals, or three in SI, while the plot itself used
        ' QPU.EngValue. TPEAK drops the fraction of TPU through Int.
        QPEAK.Text = MAINMOD1.HHVB6.Format(QPU.Value, FormatStr) & FlowCfs2Cms.Unit
        TPEAK.Text = MAINMOD1.HHVB6.Format(Int(TPU), "0") & My.Resources.HydroApp__min

    End Sub


    Private Sub BSLOPE_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BSLOPE.Enter
        ' Like the other fields' Enter handlers, this selects the text and calls EDITHYD, so
        ' merely focusing the field counts as an edit and turns COMPUTE off.
        MAINMOD1.AutoSelectText(BSLOPE)
        EDITHYD()
    End Sub

    Private Sub BSLOPE_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BSLOPE.Leave
        ' Replaces the text with the number HHVal reads from it and turns zero or negative values
        ' into 0, so only nonnegative numbers stay in the box.
        BSLOPE.Text = MAINMOD1.HHVal(BSLOPE.Text)
        If MAINMOD1.HHVal(BSLOPE.Text) <= 0 Then
            BSLOPE.Text = 0
        End If
    End Sub

    Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click

        ' With Ok enabled, the dialog closes as cancelled. If OGR marks the entry as direct input,
        ' its stored values are first reset to zero or empty and its distribution to NONE, which
        ' the next load turns into Type II. Otherwise EDITHYD re-enables Ok and focus moves to it.
        If Ok.Enabled = True Then
            If (MAINMOD1.OGR(MAINMOD1.HN) = Enums.EnumOGR.HydroApp_Direct_Input) Then
                MAINMOD1.HYDID(MAINMOD1.HN) = String.Empty
                MAINMOD1.AR(MAINMOD1.HN) = 0
                MAINMOD1.BS(MAINMOD1.HN) = 0
                MAINMOD1.CN(MAINMOD1.HN) = 0
                MAINMOD1.HYL(MAINMOD1.HN).EngValue = 0
                MAINMOD1.DIST(MAINMOD1.HN) = Enums.EnumDIST.NONE
                MAINMOD1.DUR(MAINMOD1.HN) = 0
                MAINMOD1.STDUR(MAINMOD1.HN) = 0
                MAINMOD1.SHF(MAINMOD1.HN) = 0
            End If

            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Else
            EDITHYD()
            Ok.Focus()
        End If

    End Sub

    Private Sub CNBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CNBut.Click
        ' Sets help context 960 before opening MAINMOD1.HelpFile, and keeps the help call's return
        ' value in MAINMOD1.HelpMe.
        MAINMOD1.ContextID = 960
        If MAINMOD1.ContextID = 0 Then
            MAINMOD1.HelpMe = HH_DISPLAY_Click(Me.Handle.ToInt32, MAINMOD1.HelpFile)
        Else
            MAINMOD1.HelpMe = HH_HELP_Click(Me.Handle.ToInt32, MAINMOD1.HelpFile)
        End If
    End Sub

    Private Sub CNUM_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CNUM.Enter
        MAINMOD1.AutoSelectText(CNUM)
        EDITHYD()
    End Sub

    Private Sub CNUM_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CNUM.Leave
        CNUM.Text = MAINMOD1.HHVal(CNUM.Text)
        If MAINMOD1.HHVal(CNUM.Text) <= 0 Then
            CNUM.Text = 0
        End If
    End Sub

    Private Sub Compute_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles COMPUTE.Click
        ' Opens HYDPLOT modally under a wait cursor. COMPUTE is enabled only at the end of a
        ' successful OK_Click, after SCSCALC has run.
        Me.Cursor = Cursors.WaitCursor

        HYDPLOT.ShowDialog()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DESCR_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DESCR.Enter
        MAINMOD1.AutoSelectText(DESCR)
        EDITHYD()
    End Sub

    Private Sub DISTRIB_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DISTRIB.SelectedIndexChanged
        Dim J As Short
        Dim DU As Single

        ' The loader button is switched off first and back on only for Synthetic and Custom. Huff
        ' and Synthetic storms leave the duration to the user. The Type storms and the 6-hour
        ' storm fix it at 24 or 6 and lock the box. Unrecognised text clears and locks it.
        LoadCustomBut.Enabled = False

        Select Case DISTRIB.Text
            Case My.Resources.HydroApp_Synthetic
                STMDUR.Enabled = True
                STMDUR.Text = String.Empty
                Label17.Enabled = True
                LoadCustomBut.Enabled = True

            Case My.Resources.HydroApp_Huff_1st, My.Resources.HydroApp_Huff_2nd, My.Resources.HydroApp_Huff_3rd, My.Resources.HydroApp_Huff_4th, My.Resources.HydroApp_Huff_Indy
                STMDUR.Enabled = True
                STMDUR.Text = String.Empty
                Label17.Enabled = True

            Case My.Resources.HydroApp_Type_I, My.Resources.HydroApp_Type_IA, My.Resources.HydroApp_Type_II, My.Resources.HydroApp_Type_II_FL, My.Resources.HydroApp_Type_III
                STMDUR.Text = "24"
                STMDUR.Enabled = False
                Label17.Enabled = False

            Case My.Resources.HydroApp_SCS_6_Hr
                STMDUR.Text = "6"
                STMDUR.Enabled = False
                Label17.Enabled = False

            Case My.Resources.HydroApp_Custom
                LoadCustomBut.Enabled = True
                ' For a custom storm, the duration comes from the loaded series: the first J from
                ' 1 whose PCUST value equals 1, times the interval PCUST(0), divided by 60.
                ' Example: an interval of 5 with the first 1 at J = 288 gives 288*5/60 = 24.00. If
                ' no entry equals 1, the box keeps its text.
                For J = 1 To MAINMOD1.PN
                    If MAINMOD1.PCUST(J) = 1 Then
                        DU = J * MAINMOD1.PCUST(0) / 60.0F
                        STMDUR.Text = MAINMOD1.HHVB6.Format(DU, "0.00")

                        Return
                    End If
                Next J

            Case Else
                STMDUR.Text = String.Empty
                STMDUR.Enabled = False
                Label17.Enabled = False
        End Select

    End Sub


    Private Sub DISTRIB_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DISTRIB.Enter
        EDITHYD()
        ' Applies the loader-button rule again because focus can reach the list without the
        ' selection changing, for instance straight after load.
        If DISTRIB.Text = My.Resources.HydroApp_Custom Or DISTRIB.Text = My.Resources.HydroApp_Synthetic Then
            LoadCustomBut.Enabled = True
        Else
            LoadCustomBut.Enabled = False
        End If
    End Sub

    Private Sub DREA_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DREA.Enter
        MAINMOD1.AutoSelectText(DREA)
        EDITHYD()
    End Sub

    Private Sub DREA_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DREA.Leave
        DREA.Text = MAINMOD1.HHVal(DREA.Text)
        If MAINMOD1.HHVal(DREA.Text) <= 0 Then
            DREA.Text = 0
        End If
    End Sub
    ''' <summary>
    ''' Marks the form as edited: Ok is enabled and COMPUTE disabled until the next successful OK,
    ''' because the results behind the plot no longer match the fields.
    ''' </summary>
    Private Sub EDITHYD()
        Ok.Enabled = True
        COMPUTE.Enabled = False

    End Sub
    Private Sub ADDSCS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Centres the form, fills the two lists, copies the entry at MAINMOD1.HN into the controls
        ' with defaults for missing values, rebuilds the unit hydrograph when TC(HN) is nonzero,
        ' and plots it. The control states are set twice: first from whichever option is already
        ' checked, then from the stored TcMethod when TC(HN) is nonzero.
        Dim TCC As Object

        'center the form on the screen
        Me.SetBounds(VB6Compatability.TwipsToPixelsX((VB6Compatability.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6Compatability.PixelsToTwipsX(Me.Width)) / 2), VB6Compatability.TwipsToPixelsY((VB6Compatability.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6Compatability.PixelsToTwipsY(Me.Height)) / 2), 0, 0, BoundsSpecified.Location)

        'load values to list box
        DISTRIB.Items.Clear()
        ' These item texts are the same resource strings the Select Case blocks compare against
        ' and StringToEnum parses in OK_Click, so any change here has to match EnumDIST.
        DISTRIB.Items.Add(My.Resources.HydroApp_Type_I)
        DISTRIB.Items.Add(My.Resources.HydroApp_Type_IA)
        DISTRIB.Items.Add(My.Resources.HydroApp_Type_II)
        DISTRIB.Items.Add(My.Resources.HydroApp_Type_II_FL)
        DISTRIB.Items.Add(My.Resources.HydroApp_Type_III)
        DISTRIB.Items.Add(My.Resources.HydroApp_SCS_6_Hr)
        DISTRIB.Items.Add(My.Resources.HydroApp_Synthetic)
        DISTRIB.Items.Add(My.Resources.HydroApp_Custom)
        DISTRIB.Items.Add(My.Resources.HydroApp_Huff_1st)
        DISTRIB.Items.Add(My.Resources.HydroApp_Huff_2nd)
        DISTRIB.Items.Add(My.Resources.HydroApp_Huff_3rd)
        DISTRIB.Items.Add(My.Resources.HydroApp_Huff_4th)
        DISTRIB.Items.Add(My.Resources.HydroApp_Huff_Indy)

        'load values to list box
        TIM.Items.Clear()
        ' Suggested intervals only. OK_Click accepts any typed value above 0 and up to 120 and
        ' rounds it up to a whole number.
        TIM.Items.Add("1")
        TIM.Items.Add("2")
        TIM.Items.Add("3")
        TIM.Items.Add("5")
        TIM.Items.Add("6")
        TIM.Items.Add("10")
        TIM.Items.Add("12")
        TIM.Items.Add("15")
        TIM.Items.Add("30")
        TIM.Items.Add("60")

        ' Clears the flags raised by the RAIN, Runoff and TR55 buttons, so each opening starts
        ' with them at 0.
        If COMP = 1 Then COMP = 0
        If GoingToTR55 = 1 Then GoingToTR55 = 0

        HydNo.Text = Str(MAINMOD1.HN)


        ' Enables the controls the checked option needs: slope and length for the lag and Kirpich
        ' formulas, the Tc box for a user value, and otherwise the TR55 button.
        If LAGG.Checked Or KIRPICH.Checked Then
            TR55COMPBUT.Enabled = False
            TCONC.Enabled = False
            BSLOPE.Enabled = True
            HYLEN.Enabled = True
            Label8.Enabled = True
            Label10.Enabled = True
        ElseIf USER.Checked Then
            TCONC.Enabled = True
            TR55COMPBUT.Enabled = False
            BSLOPE.Enabled = False
            Label8.Enabled = False
            HYLEN.Enabled = False
            Label10.Enabled = False
        Else
            TCONC.Enabled = False
            TR55COMPBUT.Enabled = True
            BSLOPE.Enabled = False
            Label8.Enabled = False
            HYLEN.Enabled = False
            Label10.Enabled = False
        End If

        'read in variables from arrays
        DESCR.Text = MAINMOD1.HYDID(MAINMOD1.HN)
        Label7.Text = String.Format(My.Resources.HydroApp_DrainageArea_Unit_Label, AreaAc2Ha.Unit)
        Label10.Text = String.Format(My.Resources.HydroApp_HydraulicLen_Unit_Label, LengthFt2M.Unit)

        ' The stored value is multiplied by AreaAc2Ha.Factor for display, and OK_Click divides by
        ' the same factor, so the array always holds one unit. Zero or less shows an empty box
        ' rather than 0.
        If MAINMOD1.AR(MAINMOD1.HN) > 0 Then
            DREA.Text = MAINMOD1.AR(MAINMOD1.HN) * AreaAc2Ha.Factor
        Else
            DREA.Text = String.Empty
        End If
        If MAINMOD1.BS(MAINMOD1.HN) > 0 Then
            BSLOPE.Text = MAINMOD1.BS(MAINMOD1.HN)
        Else
            BSLOPE.Text = String.Empty
        End If
        If MAINMOD1.CN(MAINMOD1.HN) > 0 Then
            CNUM.Text = MAINMOD1.CN(MAINMOD1.HN)
        Else
            CNUM.Text = String.Empty
        End If
        If MAINMOD1.HYL(MAINMOD1.HN).EngValue > 0 Then
            HYLEN.Text = MAINMOD1.HYL(MAINMOD1.HN).Value
        Else
            HYLEN.Text = String.Empty
        End If
        ' A new entry defaults to Type II with 24 in the duration box. Addscs_Synth_ is mapped to
        ' Synthetic so that EnumToString yields a text that exists in DISTRIB.
        If MAINMOD1.DIST(MAINMOD1.HN) = Enums.EnumDIST.NONE Then
            MAINMOD1.DIST(MAINMOD1.HN) = Enums.EnumDIST.HydroApp_Type_II
            STMDUR.Text = "24"
        End If
        If MAINMOD1.DIST(MAINMOD1.HN) = Enums.EnumDIST.Addscs_Synth_ Then MAINMOD1.DIST(MAINMOD1.HN) = Enums.EnumDIST.HydroApp_Synthetic
        DISTRIB.Text = EnumFuncs.EnumToString(GetType(Enums.EnumDIST), MAINMOD1.DIST(MAINMOD1.HN), True)
        ' A zero interval becomes 2, which also keeps the divisions by DUR(HN) below and in
        ' PlotUnitHyd away from zero.
        If MAINMOD1.DUR(MAINMOD1.HN) = 0 Then
            MAINMOD1.DUR(MAINMOD1.HN) = 2
        End If
        TIM.Text = MAINMOD1.DUR(MAINMOD1.HN)
        ' Setting DISTRIB.Text above may already have filled this box through the selection
        ' handler; a positive stored duration replaces that value.
        If MAINMOD1.STDUR(MAINMOD1.HN) > 0 Then
            STMDUR.Text = MAINMOD1.STDUR(MAINMOD1.HN)
        End If
        ' Without a TC value, the module results are zeroed, so PlotUnitHyd draws empty axes using
        ' its fallback range of 1.
        If MAINMOD1.TC(MAINMOD1.HN) = 0 Then
            TCONC.Text = String.Empty
            MAINMOD1.QPU.EngValue = 0
            MAINMOD1.TPU = 0
            MAINMOD1.TBU = 0
        Else

            TCONC.Text = MAINMOD1.HHVB6.Format(MAINMOD1.TC(MAINMOD1.HN), "0.0")
            Select Case CType(MAINMOD1.TcMethod(MAINMOD1.HN), Enums.EnumTcMethod)
                Case Enums.EnumTcMethod.HydroApp_LAG
                    'HYDLAGON
                    LAGG.Checked = True
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    Label8.Enabled = True
                    HYLEN.Enabled = True
                    Label10.Enabled = True
                Case Enums.EnumTcMethod.HydroApp_KIRPICH
                    'KIRPICHON 
                    KIRPICH.Checked = True
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    Label8.Enabled = True
                    HYLEN.Enabled = True
                    Label10.Enabled = True
                Case Enums.EnumTcMethod.HydroApp_TR55
                    'TR55ON
                    TR55OPTION.Checked = True
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = True
                    BSLOPE.Enabled = False
                    Label8.Enabled = False
                    HYLEN.Enabled = False
                    Label10.Enabled = False
                Case Else
                    'USERON
                    USER.Checked = True
                    TCONC.Enabled = True
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = False
                    Label8.Enabled = False
                    HYLEN.Enabled = False
                    Label10.Enabled = False
            End Select

            ' Runs only when both DUR and SHF are positive. SHF gets its default of 484 only after
            ' the plot below.
            If MAINMOD1.DUR(MAINMOD1.HN) > 0 And MAINMOD1.SHF(MAINMOD1.HN) > 0 Then
                ' Rebuilds the hydrograph the way OK_Click does, rounding TPU and TBU to whole
                ' multiples of DUR(HN) with CShort. Example with TC 40, DUR 5, SHF 484 and AR 640:
                ' 45/1.7 = 26.47, and 26.47/5 = 5.29 rounds to 5, so TPU = 25. TCC ≈ 0.75 and Temp
                ' ≈ 1.667, so TBU ≈ 66.7, which rounds to 13 steps, or 65. QPU = 484*1/(25/60) ≈
                ' 1161.6.
                MAINMOD1.TPU = (MAINMOD1.TC(MAINMOD1.HN) + MAINMOD1.DUR(MAINMOD1.HN)) / 1.7
                MAINMOD1.TPU = (CShort(MAINMOD1.TPU / MAINMOD1.DUR(MAINMOD1.HN)) * MAINMOD1.DUR(MAINMOD1.HN))
                TCC = MAINMOD1.SHF(MAINMOD1.HN) / 645.33
                'Shape factor 484
                ' Computed using TR-20 Computer Program For Project Formulation Hydrology,
                ' USDA, Technical Release No. 20, Soil Conservation Service, May-1965.
                ' From SCS's suggestion the equation for computing the shape
                ' factor is: 1/SF = TCC(2-TCC)/(1-TCC)

                Dim Temp As Object = (2 - TCC) / TCC
                MAINMOD1.TBU = (1 + Temp) * MAINMOD1.TPU
                MAINMOD1.TBU = (CShort(MAINMOD1.TBU / MAINMOD1.DUR(MAINMOD1.HN)) * MAINMOD1.DUR(MAINMOD1.HN))
                MAINMOD1.QPU.EngValue = MAINMOD1.SHF(MAINMOD1.HN) * (MAINMOD1.AR(MAINMOD1.HN) / 640) / (MAINMOD1.TPU / 60)
            End If
        End If

        PlotUnitHyd()
        If MAINMOD1.SHF(MAINMOD1.HN) = 0 Then
            MAINMOD1.SHF(MAINMOD1.HN) = 484
        End If
        ' SHAPE shows 484 when no SHF was stored, and that default is written to the array as
        ' well.
        SHAPE.Text = MAINMOD1.SHF(MAINMOD1.HN)

        ' A fresh load counts as not yet computed, so COMPUTE waits for OK.
        COMPUTE.Enabled = False
        Ok.Enabled = True
        Cancel.Enabled = True

        DESCR.Focus()

    End Sub

    Private Sub ADDSCS_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'If the user clicked on the 'X' instead of a valid close button, then make sure whatever data settings
        'get propagated back to the main form.
        If Not DialogResult = Windows.Forms.DialogResult.OK Then
            ' Reuses Cancel_Click, so closing with the window button resets a direct-input entry
            ' the same way the Cancel button does before the main form is activated.
            Cancel_Click(eventSender, eventArgs)
            mainmen1.GetCurrentInstance.ActivateMainmen1(eventSender, eventArgs)
        Else
            'If the user clicked OK then nothing else should be necessary
        End If

    End Sub

    Private Sub HYLEN_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HYLEN.Enter
        MAINMOD1.AutoSelectText(HYLEN)
        EDITHYD()
    End Sub

    Private Sub HYLEN_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HYLEN.Leave
        HYLEN.Text = MAINMOD1.HHVal(HYLEN.Text)
        If MAINMOD1.HHVal(HYLEN.Text) <= 0 Then
            HYLEN.Text = 0
        End If
    End Sub

    Private Sub KIRPICH_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KIRPICH.CheckedChanged

        ' CheckedChanged also fires for the option losing its check. Acting only when the sender
        ' is checked stops the losing option from overriding the new control states. Focus then
        ' moves to the slope box, whose Enter handler runs EDITHYD again.
        If eventSender.Checked Then
            EDITHYD()
            Select Case KIRPICH.Checked
                Case True
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    HYLEN.Enabled = True
                    Label8.Enabled = True
                    Label10.Enabled = True
                Case Else
                    TCONC.Enabled = True
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    HYLEN.Enabled = True
            End Select
            BSLOPE.Focus()
        End If
    End Sub

    Private Sub LAGG_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LAGG.CheckedChanged
        ' Same checked-only pattern as Kirpich; the lag formula also needs slope and length, so
        ' both boxes are unlocked.
        If eventSender.Checked Then
            EDITHYD()
            Select Case LAGG.Checked
                Case True
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    HYLEN.Enabled = True
                    Label8.Enabled = True
                    Label10.Enabled = True
                Case Else
                    TCONC.Enabled = True
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    HYLEN.Enabled = True
            End Select
            BSLOPE.Focus()
        End If
    End Sub

    Private Sub LoadCustomBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LoadCustomBut.Click
        Dim J As Short

        ' Synthetic storms take their coefficients through the IDFCOEFF dialog; Custom storms are
        ' read from a file the user picks.
        Select Case DISTRIB.Text
            Case My.Resources.HydroApp_Synthetic
                IDFCOEFF.ShowDialog()
            Case My.Resources.HydroApp_Custom
                ' Errors from the file dialog and the read do not stop the handler, and a failed
                ' read leaves the storm marked as not loaded. Error 32755 jumps past the read.
                On Error Resume Next
                CMDialog1Open.Filter = My.Resources.HydroApp__CDS_Files____CDS
                CMDialog1Open.FilterIndex = 1
                CMDialog1Open.DefaultExt = "CDS"
                CMDialog1Open.ShowDialog()
                If Err.Number = 32755 Then
                    GoTo 201
                End If
                ' An empty file name means nothing was chosen, so error trapping is switched back
                ' off and nothing is loaded.
                If CMDialog1Open.FileName = String.Empty Then
                    On Error GoTo 0
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                ' Both path and title get the file name. The title is replaced by HydroApp_New_CDS
                ' if the read fails, and OK_Click treats that text as no storm loaded.
                MAINMOD1.CDSFILN = CMDialog1Open.FileName
                MAINMOD1.CDSTITLE = CMDialog1Open.FileName
                Me.Cursor = Cursors.WaitCursor

                Err.Clear()
                FileOpen(1, MAINMOD1.CDSFILN, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                ' Values are read in order from PCUST(0) upward, stopping at end of file or after
                ' PN+1 values. PCUST(0) is the interval OK_Click compares with TIM and that the
                ' selection handler uses to derive the duration.
                For J = 0 To MAINMOD1.PN
                    Input(1, MAINMOD1.PCUST(J))
                    If EOF(1) Then
                        Exit For
                    End If
                Next J
                If Err.Number <> 0 Then
                    MAINMOD1.CDSTITLE = My.Resources.HydroApp_New_CDS
                End If
                ' FileClose with no arguments closes every file opened through FileOpen, including
                ' file 1.
                FileClose()
201:
                On Error GoTo 0

        End Select
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click
        Dim DQ As Object
        Dim LL As Object
        Dim InL As Object
        Dim Le, I, CN As Short


        ' Checks run in order, and the first error stops the save with focus on the offending
        ' control. Warnings (quartile durations, a missing IDF curve, no custom storm) show a
        ' message but let the save go on. Everything except the interval-versus-peak test runs
        ' before the arrays are written.
        MAINMOD1.INeedSaved = True

        ' check for "" in the  description
        Le = Len(DESCR.Text)
        For I = 1 To Le
            If Asc(Microsoft.VisualBasic.Right(DESCR.Text, I)) = 34 Then
                MAINMOD1.Msg = My.Resources.HydroApp_Cannot_use_quotes_in_descriptions_
                MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                DESCR.Focus()
                Exit Sub
            End If
        Next I

        ' Area must always be positive. Slope and length must be positive only for the lag and
        ' Kirpich options, which use them. The curve number must exceed 1 and be at most 100.
        If MAINMOD1.HHVal(DREA.Text) <= 0 Then
            MAINMOD1.Msg = My.Resources.HydroApp_Drainage_Area_must_be_greaterthan_0
            MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            DREA.Focus()
            Exit Sub
        End If

        If MAINMOD1.HHVal(BSLOPE.Text) <= 0 And (LAGG.Checked Or KIRPICH.Checked) Then
            MAINMOD1.Msg = My.Resources.HydroApp_Basin_slope_must_be_greaterthan_0
            MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            BSLOPE.Focus()
            Exit Sub
        End If
        If MAINMOD1.HHVal(HYLEN.Text) <= 0 And (LAGG.Checked Or KIRPICH.Checked) Then
            MAINMOD1.Msg = My.Resources.HydroApp_Hydraulic_Length_must_be_greaterthan_0
            MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            HYLEN.Focus()
            Exit Sub
        End If
        If MAINMOD1.HHVal(CNUM.Text) <= 1 Or MAINMOD1.HHVal(CNUM.Text) > 100 Then
            MAINMOD1.Msg = My.Resources.HydroApp_Invalid_Curve_Number
            MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            CNUM.Focus()
            Exit Sub
        End If
        For CN = 1 To 6
            If MAINMOD1.CompA(MAINMOD1.HN, CN).EngValue > 0 And MAINMOD1.CompCN(MAINMOD1.HN, CN) > 0 Then Exit For
        Next CN
        ' Every Huff storm needs a duration of at least 0.25. Each quartile then only beeps and
        ' warns when the duration falls outside its range: up to 6, above 6 to 12, above 12 to 24,
        ' and above 24.
        Select Case DISTRIB.Text
            Case My.Resources.HydroApp_Huff_1st
                If MAINMOD1.HHVal(STMDUR.Text) < 0.25 Then
                    MAINMOD1.Msg = My.Resources.Addscs_Storm_duration_must_be_greater_equal_dot25_hrs
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    STMDUR.Focus()
                    Exit Sub
                End If
                If MAINMOD1.HHVal(STMDUR.Text) > 6 Then
                    MAINMOD1.Msg = My.Resources.Addscs_1st_quartile_storms_should_have_a_storm_duration_less_equal_6_hrs_
                    Beep()
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Warning)

                End If
            Case My.Resources.HydroApp_Huff_2nd
                If MAINMOD1.HHVal(STMDUR.Text) < 0.25 Then
                    MAINMOD1.Msg = My.Resources.Addscs_Storm_duration_must_be_greater_equal_dot25_hrs
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    STMDUR.Focus()
                    Exit Sub
                End If
                If MAINMOD1.HHVal(STMDUR.Text) <= 6 Or MAINMOD1.HHVal(STMDUR.Text) > 12 Then
                    MAINMOD1.Msg = My.Resources.Addscs_2nd_quartile_storms_should_have_a_storm_duration_between_6_and_12_hrs_
                    Beep()
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Warning)

                End If
            Case My.Resources.HydroApp_Huff_3rd
                If MAINMOD1.HHVal(STMDUR.Text) < 0.25 Then
                    MAINMOD1.Msg = My.Resources.Addscs_Storm_duration_must_be_greater_equal_dot25_hrs
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    STMDUR.Focus()
                    Exit Sub
                End If
                If MAINMOD1.HHVal(STMDUR.Text) <= 12 Or MAINMOD1.HHVal(STMDUR.Text) > 24 Then
                    MAINMOD1.Msg = My.Resources.Addscs_3rd_quartile_storms_should_have_a_storm_duration_between_12_and_24_hrs_
                    Beep()
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Warning)

                End If
            Case My.Resources.HydroApp_Huff_4th
                If MAINMOD1.HHVal(STMDUR.Text) < 0.25 Then
                    MAINMOD1.Msg = My.Resources.Addscs_Storm_duration_must_be_greater_equal_dot25_hrs
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    STMDUR.Focus()
                    Exit Sub
                End If
                If MAINMOD1.HHVal(STMDUR.Text) <= 24 Then
                    MAINMOD1.Msg = My.Resources.Addscs_4th_quartile_storms_should_have_a_storm_duration_greaterthan_24_hrs_
                    Beep()
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Warning)

                ElseIf (MAINMOD1.HHVal(STMDUR.Text) * 60 / MAINMOD1.HHVal(TIM.Text)) > MAINMOD1.PN Then
                    MAINMOD1.Msg = My.Resources.Addscs_The_Time_Interval_and_Storm_Duration_selected_exceeds_the_number_available_points_of_ & MAINMOD1.HHVB6.Format(MAINMOD1.PN - 1, "#,0") & My.Resources.Addscs___Please_choose_a_smaller_Time_Interval_and_or_Storm_Duration_
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    TIM.Focus()
                    Exit Sub
                End If
            Case My.Resources.HydroApp_Huff_Indy
                If MAINMOD1.HHVal(STMDUR.Text) < 0.25 Then
                    MAINMOD1.Msg = My.Resources.Addscs_Storm_duration_must_be_greater_equal_0dot25_hrs
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    STMDUR.Focus()
                    Exit Sub
                ElseIf (MAINMOD1.HHVal(STMDUR.Text) * 60 / MAINMOD1.HHVal(TIM.Text)) > MAINMOD1.PN Then
                    MAINMOD1.Msg = My.Resources.Addscs_The_Time_Interval_and_Storm_Duration_selected_exceeds_the_number_available_points_of_ & MAINMOD1.HHVB6.Format(MAINMOD1.PN - 1, "#,0") & My.Resources.Addscs___Please_choose_a_smaller_Time_Interval_and_or_Storm_Duration_
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    TIM.Focus()
                    Exit Sub
                End If

            ' The fixed Type storms and the 6-hour storm need no extra check.
            Case My.Resources.HydroApp_Type_I, My.Resources.HydroApp_Type_IA, My.Resources.HydroApp_Type_II, My.Resources.HydroApp_Type_II_FL, My.Resources.HydroApp_Type_III, My.Resources.HydroApp_SCS_6_Hr

            Case My.Resources.HydroApp_Synthetic
                If MAINMOD1.IDFTITLE = My.Resources.HydroApp_New_IDF Then
                    MAINMOD1.Msg = My.Resources.HydroApp_WARNING__An_IDF_Curve_has_not_been_loaded_
                    Beep()
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Warning)
                End If

            ' With no custom storm loaded, only a message appears and the save continues. With one
            ' loaded, its interval PCUST(0) must equal the whole part of TIM, so a storm at 5
            ' rejects an interval of 10.
            Case My.Resources.HydroApp_Custom
                If MAINMOD1.CDSTITLE = My.Resources.HydroApp_New_CDS Then
                    MAINMOD1.Msg = My.Resources.HydroApp_WARNING__A_Custom_Design_Storm_has_not_been_loaded_
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                ElseIf MAINMOD1.CDSTITLE <> My.Resources.HydroApp_New_CDS And MAINMOD1.PCUST(0) <> MAINMOD1.HHVal(CStr(Int(MAINMOD1.HHVal(TIM.Text)))) Then
                    MAINMOD1.Msg = My.Resources.HydroApp_Custom_Design_Storm_time_interval__ & Str(MAINMOD1.PCUST(0)) & My.Resources.HydroApp__min__The_selected_time_interval_must_match_this_
                    MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    TIM.Focus()
                    Exit Sub
                End If

            ' Text typed into DISTRIB that matches no list item stops the save.
            Case Else
                MAINMOD1.Msg = My.Resources.HydroApp_A_valid_Dist__type_must_be_selected__Click_arrow_for_list_of_choices_
                MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                DISTRIB.Focus()
                Exit Sub
        End Select

        ' The interval must lie above 0 and at most 120, and Synthetic storms must last from 0.25
        ' to 24.
        If MAINMOD1.HHVal(TIM.Text) <= 0 Or MAINMOD1.HHVal(TIM.Text) > 120 Then
            MAINMOD1.Msg = My.Resources.HydroApp_Invalid_Time_Interval_
            MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            TIM.Focus()
            Exit Sub
        ElseIf MAINMOD1.HHVal(STMDUR.Text) < 0.25 And DISTRIB.Text = My.Resources.HydroApp_Synthetic Then
            MAINMOD1.Msg = My.Resources.Addscs_Synthetic_storm_duration_must_be_greater_equal_0dot25_hrs
            MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            STMDUR.Focus()
            Exit Sub
        ElseIf MAINMOD1.HHVal(STMDUR.Text) > 24 And DISTRIB.Text = My.Resources.HydroApp_Synthetic Then
            MAINMOD1.Msg = My.Resources.Addscs_Synthetic_storm_duration_must_be_less_equal_24
            MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            STMDUR.Focus()
            Exit Sub
        End If
        ' Here only values outside 0 to 1000 fall back to 484; SHAPE_Leave uses the range 100 to
        ' 650.
        If MAINMOD1.HHVal(SHAPE.Text) <= 0 Or MAINMOD1.HHVal(SHAPE.Text) >= 1000 Then
            SHAPE.Text = 484
            'Anything that's out of range is set to 484
        End If
        MAINMOD1.HYDID(MAINMOD1.HN) = DESCR.Text
        If MAINMOD1.HYDID(MAINMOD1.HN) = String.Empty Then
            MAINMOD1.HYDID(MAINMOD1.HN) = My.Resources.HydroApp__no_description_
        End If
        ' Dividing by AreaAc2Ha.Factor reverses the display conversion applied at load.
        MAINMOD1.AR(MAINMOD1.HN) = MAINMOD1.HHVal(DREA.Text) / AreaAc2Ha.Factor
        MAINMOD1.BS(MAINMOD1.HN) = MAINMOD1.HHVal(BSLOPE.Text)
        MAINMOD1.CN(MAINMOD1.HN) = MAINMOD1.HHVal(CNUM.Text)
        MAINMOD1.HYL(MAINMOD1.HN).Value = MAINMOD1.HHVal(HYLEN.Text)
        MAINMOD1.DIST(MAINMOD1.HN) = CType(CType(EnumFuncs.StringToEnum(GetType(Enums.EnumDIST), DISTRIB.Text, True), Integer), Enums.EnumDIST)
        ' Ceiling turns a typed fraction into the next whole interval, so 7.2 is stored as 8.
        MAINMOD1.DUR(MAINMOD1.HN) = MAINMOD1.HHVal(CStr(System.Math.Ceiling(CDbl(TIM.Text))))

        ' The duration passes through Format with two decimals before being stored.
        MAINMOD1.STDUR(MAINMOD1.HN) = MAINMOD1.HHVal(MAINMOD1.HHVB6.Format(STMDUR.Text, "0.00"))
        MAINMOD1.SHF(MAINMOD1.HN) = MAINMOD1.HHVal(SHAPE.Text)
        If LAGG.Checked Then
            ' Lag option: InL = 1000/CN - 10, and the lag is a power formula in HYL EngValue, InL
            ' and BS. TC is 1.67 times the lag, and both are then multiplied by 60. Example with
            ' CN 80, length 1000 and slope 4: InL = 2.5, lag = 251.2*2.403/3800 ≈ 0.159, TC ≈
            ' 0.265, scaled to about 9.5 and 15.9.
            InL = (1000 / MAINMOD1.CN(MAINMOD1.HN)) - 10
            MAINMOD1.LAG(MAINMOD1.HN) = ((MAINMOD1.HYL(MAINMOD1.HN).EngValue) ^ 0.8 * (InL + 1) ^ 0.7) / ((1900 * ((MAINMOD1.BS(MAINMOD1.HN)) ^ 0.5)))
            MAINMOD1.TC(MAINMOD1.HN) = 1.67 * MAINMOD1.LAG(MAINMOD1.HN)

            MAINMOD1.LAG(MAINMOD1.HN) = MAINMOD1.LAG(MAINMOD1.HN) * 60
            MAINMOD1.TC(MAINMOD1.HN) = MAINMOD1.TC(MAINMOD1.HN) * 60
            MAINMOD1.TPU = (MAINMOD1.TC(MAINMOD1.HN) + MAINMOD1.DUR(MAINMOD1.HN)) / 1.7
            TCONC.Text = MAINMOD1.HHVB6.Format(MAINMOD1.TC(MAINMOD1.HN), "0.0")
            MAINMOD1.TcMethod(MAINMOD1.HN) = Enums.EnumTcMethod.HydroApp_LAG

        ElseIf TR55OPTION.Checked Then
            ' TR55 and user options take TC as typed in the box and set the lag to 0.6 TC, with no
            ' scaling by 60.
            MAINMOD1.TC(MAINMOD1.HN) = MAINMOD1.HHVal(TCONC.Text)
            MAINMOD1.LAG(MAINMOD1.HN) = 0.6 * MAINMOD1.TC(MAINMOD1.HN)
            MAINMOD1.TPU = (MAINMOD1.TC(MAINMOD1.HN) + MAINMOD1.DUR(MAINMOD1.HN)) / 1.7
            MAINMOD1.TcMethod(MAINMOD1.HN) = Enums.EnumTcMethod.HydroApp_TR55
        ElseIf KIRPICH.Checked Then
            ' Kirpich option: 0.0078 * L^0.77 * (BS*0.01)^-0.385, lag 0.6 TC, no scaling by 60.
            ' Example: length 1000 and slope 4 give 0.0078*204.2*3.45 ≈ 5.5.
            MAINMOD1.TC(MAINMOD1.HN) = 0.0078 * ((MAINMOD1.HYL(MAINMOD1.HN).EngValue) ^ 0.77) * (((MAINMOD1.BS(MAINMOD1.HN)) * 0.01) ^ (-0.385))
            MAINMOD1.LAG(MAINMOD1.HN) = 0.6 * MAINMOD1.TC(MAINMOD1.HN)
            MAINMOD1.TPU = (MAINMOD1.TC(MAINMOD1.HN) + MAINMOD1.DUR(MAINMOD1.HN)) / 1.7
            TCONC.Text = MAINMOD1.HHVB6.Format(MAINMOD1.TC(MAINMOD1.HN), "0.0")
            MAINMOD1.TcMethod(MAINMOD1.HN) = Enums.EnumTcMethod.HydroApp_KIRPICH
        Else
            MAINMOD1.TC(MAINMOD1.HN) = MAINMOD1.HHVal(TCONC.Text)
            MAINMOD1.LAG(MAINMOD1.HN) = 0.6 * MAINMOD1.TC(MAINMOD1.HN)
            MAINMOD1.TPU = (MAINMOD1.TC(MAINMOD1.HN) + MAINMOD1.DUR(MAINMOD1.HN)) / 1.7
            MAINMOD1.TcMethod(MAINMOD1.HN) = Enums.EnumTcMethod.HydroApp_User
        End If
        ' Each branch set TPU = (TC + DUR)/1.7. Here it is rounded to the nearest whole multiple
        ' of DUR(HN), as at load. Example: TC 15.9 with DUR 5 gives 20.9/1.7 = 12.3, which becomes
        ' 2 steps of 5, so TPU = 10.
        MAINMOD1.TPU = (CShort(MAINMOD1.TPU / MAINMOD1.DUR(MAINMOD1.HN)) * MAINMOD1.DUR(MAINMOD1.HN))

        LL = MAINMOD1.SHF(MAINMOD1.HN) / 645.33
        'Shape factor 484

        ' Computed using TR-20 Computer Program For Project Formulation Hydrology, 
        ' USDA, Technical Release No. 20, Soil Conservation Service, May-1965. 
        ' From SCS's suggestion the equation for computing the shape
        ' factor is: 1/SF = TCC(2-TCC)/(1-TCC)

        DQ = (2 - LL) / LL
        ' With SHF 484, LL ≈ 0.75 and DQ ≈ 1.667, so TBU ≈ 2.667 TPU before rounding to a multiple
        ' of DUR. With TPU 10 and DUR 5 that is 26.7, which becomes 5 steps, or 25.
        MAINMOD1.TBU = (1 + DQ) * MAINMOD1.TPU
        MAINMOD1.TBU = (CShort(MAINMOD1.TBU / MAINMOD1.DUR(MAINMOD1.HN)) * MAINMOD1.DUR(MAINMOD1.HN))

        ' QPU is SHF times AR/640 divided by TPU/60. With SHF 484, AR 640 and TPU 10, that is
        ' 484/(10/60) = 2904.
        MAINMOD1.QPU.EngValue = MAINMOD1.SHF(MAINMOD1.HN) * (MAINMOD1.AR(MAINMOD1.HN) / 640) / (MAINMOD1.TPU / 60)

        ' The interval may be at most half the rounded TPU: DUR 5 passes with TPU 10 and fails
        ' with TPU 5. When this stops the save, the arrays and TPU, TBU and QPU already hold the
        ' new values, but SCSCALC, OGR and COMPUTE are not reached.
        If MAINMOD1.DUR(MAINMOD1.HN) > 0.5 * MAINMOD1.TPU Then
            MAINMOD1.Msg = My.Resources.Addscs_Time_interval_is_greaterthan_50percent_of_the_Time_to_Peak_of_Unit_Hyd__Select_a_smaller_Time_Interval_or_increase_Tc_
            MsgBox(MAINMOD1.Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            TIM.Focus()
            Exit Sub
        End If
        PlotUnitHyd()

        Me.Cursor = Cursors.WaitCursor
        ' SCSCALC runs only once every stored value and the plot are current. The entry is then
        ' marked with the SCS runoff origin, and COMPUTE is enabled for plotting.
        SCSCALC()
        Me.Cursor = Cursors.Default
        MAINMOD1.OGR(MAINMOD1.HN) = Enums.EnumOGR.HydroApp_SCS_Runoff
        MAINMOD1.a(MAINMOD1.HN) = 0
        MAINMOD1.B(MAINMOD1.HN) = 0
        MAINMOD1.C(MAINMOD1.HN) = MAINMOD1.HN

        COMPUTE.Enabled = True
    End Sub

    Private Sub RAIN_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RAIN.Click
        ' COMP is raised before EVENTMGR opens; the next load resets it.
        COMP = 1
        EVENTMGR.ShowDialog()
    End Sub

    Private Sub Runoff_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Runoff.Click
        MAINMOD1.MyOrigin = My.Resources.HydroApp_SCS
        COMP = 1
        ' MyOrigin and COMP are set before COMPC opens; focus then returns to the curve number
        ' box, whose Enter handler runs EDITHYD.
        COMPC.ShowDialog()
        CNUM.Focus()
    End Sub

    Private Sub SHAPE_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SHAPE.Enter
        MAINMOD1.AutoSelectText(SHAPE)
        EDITHYD()
    End Sub

    Private Sub SHAPE_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SHAPE.Leave
        SHAPE.Text = MAINMOD1.HHVal(SHAPE.Text)
        ' The accepted range is 100 to 650 inclusive, checked after the text is normalised, so 650
        ' stays and 700 does not.
        If MAINMOD1.HHVal(SHAPE.Text) < 100 Or MAINMOD1.HHVal(SHAPE.Text) > 650 Then
            'Anything that's out of range is set to 484
            SHAPE.Text = 484
        End If
    End Sub

    Private Sub STMDUR_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles STMDUR.Enter
        MAINMOD1.AutoSelectText(STMDUR)
        EDITHYD()
    End Sub

    Private Sub STMDUR_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles STMDUR.Leave
        ' Passes the text through Format with two decimals before reading the number back, so
        ' longer decimals are cut to two places; negatives become 0.
        STMDUR.Text = MAINMOD1.HHVal(MAINMOD1.HHVB6.Format(STMDUR.Text, "0.00"))
        If MAINMOD1.HHVal(STMDUR.Text) < 0 Then
            STMDUR.Text = 0
        End If
    End Sub

    Private Sub TCONC_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TCONC.Enter
        MAINMOD1.AutoSelectText(TCONC)
        EDITHYD()
    End Sub

    Private Sub TCONC_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TCONC.Leave
        ' Turns negatives into 0 before normalising. OK_Click reads this box directly as TC for
        ' the TR55 and user options.
        If MAINMOD1.HHVal(TCONC.Text) < 0 Then
            TCONC.Text = 0
        End If
        TCONC.Text = MAINMOD1.HHVal(TCONC.Text)
    End Sub

    Private Sub TIM_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TIM.Enter
        EDITHYD()
    End Sub

    Private Sub TR55COMPBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TR55COMPBUT.Click
        MAINMOD1.MyOrigin = My.Resources.HydroApp_SCS
        GoingToTR55 = 1
        ' TR55 opens modally, then focus moves to TIM, whose Enter handler runs EDITHYD.
        TR55.ShowDialog()
        TIM.Focus()
    End Sub

    Private Sub TR55OPTION_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TR55OPTION.CheckedChanged
        ' Same checked-only pattern as the other options: the Tc box is locked, the TR55 button
        ' enabled, and focus stays where it is.
        If eventSender.Checked Then
            EDITHYD()
            Select Case TR55OPTION.Checked
                Case True
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = True
                    BSLOPE.Enabled = False
                    HYLEN.Enabled = False
                    Label8.Enabled = False
                    Label10.Enabled = False
                Case Else
                    TCONC.Enabled = True
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = False
                    HYLEN.Enabled = False

            End Select
        End If
    End Sub

    Private Sub USER_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles USER.CheckedChanged
        ' The user option unlocks TCONC and moves focus there, which runs EDITHYD again through
        ' TCONC_Enter.
        If eventSender.Checked Then
            EDITHYD()
            Select Case USER.Checked
                Case True
                    TCONC.Enabled = True
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = False
                    HYLEN.Enabled = False
                    Label8.Enabled = False
                    Label10.Enabled = False

                Case Else
                    TCONC.Enabled = False
                    TR55COMPBUT.Enabled = False
                    BSLOPE.Enabled = True
                    HYLEN.Enabled = True

            End Select
            TCONC.Focus()
        End If
    End Sub

End Class
