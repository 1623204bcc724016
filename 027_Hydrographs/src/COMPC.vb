' Lets the user enter up to six sub-areas, each with its own runoff coefficient or curve number,
' and shows their area-weighted average in COMC. On load, the form relabels itself for Rational or
' curve-number mode according to myOrigin, then fills its boxes from row HN of the shared CompA
' and CompCN arrays. Every Leave handler cleans up its box and calls CalcC, so the composite is
' refreshed after each edit. OK writes the boxes back to the arrays and pushes the composite and
' the total area into the entry form that matches myOrigin. Cancel closes the form without writing
' anything.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class COMPC
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Composite value from the most recent CalcC call; OKComp_Click sends this stored value on
	''' rather than recomputing it.
	''' </summary>
	Private CC As Single
	
	''' <summary>
	''' Sum of the six areas, computed only when OK is clicked, and written to the target form's
	''' DREA box.
	''' </summary>
	Private TotAreas As Single
	
    Private Sub Area1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area1.Enter


        'Automatically select contents of text box

        AutoSelectText(Area1)
    End Sub
	
    Private Sub Area1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area1.Leave


        ' The box is overwritten with HHVal's parse of itself, so the CDbl on the next line reads
        ' a numeric string; negative areas become 0, while zero stays allowed and simply drops
        ' that sub-area from the average.
        Area1.Text = HHVal(Area1.Text)
        If CDbl(Area1.Text) < 0 Then Area1.Text = "0"
        CalcC()
    End Sub
	
    Private Sub Area2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area2.Enter


        'Automatically select contents of text box

        AutoSelectText(Area2)
    End Sub
	
    Private Sub Area2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area2.Leave


        Area2.Text = HHVal(Area2.Text)
        If CDbl(Area2.Text) < 0 Then Area2.Text = "0"
        CalcC()
    End Sub
	
    Private Sub Area3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area3.Enter


        'Automatically select contents of text box

        AutoSelectText(Area3)
    End Sub
	
    Private Sub Area3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area3.Leave


        Area3.Text = HHVal(Area3.Text)
        If CDbl(Area3.Text) < 0 Then Area3.Text = "0"
        CalcC()
    End Sub
	
    Private Sub Area4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area4.Enter


        'Automatically select contents of text box

        AutoSelectText(Area4)
    End Sub
	
    Private Sub Area4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area4.Leave


        Area4.Text = HHVal(Area4.Text)
        If CDbl(Area4.Text) < 0 Then Area4.Text = "0"
        CalcC()
    End Sub
	
    Private Sub Area5_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area5.Enter


        'Automatically select contents of text box

        AutoSelectText(Area5)
    End Sub
	
    Private Sub Area5_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area5.Leave


        Area5.Text = HHVal(Area5.Text)
        If CDbl(Area5.Text) < 0 Then Area5.Text = "0"
        CalcC()
    End Sub
	
    Private Sub Area6_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area6.Enter


        'Automatically select contents of text box

        AutoSelectText(Area6)
    End Sub
	
    Private Sub Area6_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area6.Leave


        Area6.Text = HHVal(Area6.Text)
        If CDbl(Area6.Text) < 0 Then Area6.Text = "0"
        CalcC()
    End Sub
	
    Private Sub C1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C1.Enter


        'Automatically select contents of text box

        AutoSelectText(C1)
    End Sub
	
    Private Sub C1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C1.Leave


        C1.Text = HHVal(C1.Text)
        ' Coefficients at or below zero become "0". The upper limit depends on the mode: at most 1
        ' for a Rational C, otherwise at most 100 for a curve number. An out-of-range value stays
        ' in the box, focus returns to it and CalcC is skipped, so COMC keeps its previous
        ' composite.
        If HHVal(C1.Text) <= 0 Then C1.Text = "0"
        If myOrigin = My.Resources.HydroApp_Rational Then

            If HHVal(C1.Text) > 1 Then
                Msg = My.Resources.Compc_C_must_be_less_equal_1
                MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
                C1.Focus()
                Exit Sub
            End If
        Else

            If HHVal(C1.Text) > 100 Then
                Msg = My.Resources.Compc_CN_must_be_less_equal_100
                MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
                C1.Focus()
                Exit Sub
            End If
        End If
        CalcC()
    End Sub
	
    Private Sub C2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C2.Enter


        'Automatically select contents of text box

        AutoSelectText(C2)
    End Sub
	
    Private Sub C2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C2.Leave

        ' Same clamping and mode-dependent range check as C1_Leave, applied to the second
        ' coefficient.
        C2.Text = HHVal(C2.Text)
        If HHVal(C2.Text) <= 0 Then C2.Text = "0"
        If myOrigin = My.Resources.HydroApp_Rational Then

            If HHVal(C2.Text) > 1 Then
                Msg = My.Resources.Compc_C_must_be_less_equal_1
                MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
                C2.Focus()
                Exit Sub
            End If
        Else

            If HHVal(C2.Text) > 100 Then
                Msg = My.Resources.Compc_CN_must_be_less_equal_100
                MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
                C2.Focus()
                Exit Sub
            End If
        End If
        CalcC()
    End Sub
	
    Private Sub C3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C3.Enter


        'Automatically select contents of text box

        AutoSelectText(C3)
    End Sub
	
    Private Sub C3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C3.Leave

        ' Same clamping and mode-dependent range check as C1_Leave, applied to the third
        ' coefficient.
        C3.Text = HHVal(C3.Text)
        If HHVal(C3.Text) <= 0 Then C3.Text = "0"
        If myOrigin = My.Resources.HydroApp_Rational Then

            If HHVal(C3.Text) > 1 Then
                Msg = My.Resources.Compc_C_must_be_less_equal_1
                MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
                C3.Focus()
                Exit Sub
            End If
        Else

            If HHVal(C3.Text) > 100 Then
                Msg = My.Resources.Compc_CN_must_be_less_equal_100
                MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
                C3.Focus()
                Exit Sub
            End If
        End If
        CalcC()
    End Sub
	
    ''' <summary>
    ''' Reads all twelve boxes rather than the arrays, so the result always matches what is on
    ''' screen, including any rounding applied when the boxes were filled. The result is sum(area
    ''' times coefficient) divided by sum(area). For example, areas 2 and 3 with C values 0.5 and
    ''' 0.8 give (1 + 2.4) / 5 = 0.68.
    ''' </summary>
    Private Sub CalcC()


        'Calculates composite cn based on input values

        CC = 0

        ' These locals are declared As Object, so under Option Strict Off the arithmetic below is
        ' late-bound on whatever HHVal returns.
        Dim VC1, VC2, VC3, VC4, VC5, VC6 As Object
        Dim VCOMP1, VCOMP2, VCOMP3, VCOMP4, VCOMP5, VCOMP6 As Object

        VCOMP1 = HHVal(Area1.Text)
        VCOMP2 = HHVal(Area2.Text)
        VCOMP3 = HHVal(Area3.Text)
        VCOMP4 = HHVal(Area4.Text)
        VCOMP5 = HHVal(Area5.Text)
        VCOMP6 = HHVal(Area6.Text)

        VC1 = HHVal(C1.Text)
        VC2 = HHVal(C2.Text)
        VC3 = HHVal(C3.Text)
        VC4 = HHVal(C4.Text)
        VC5 = HHVal(C5.Text)
        VC6 = HHVal(C6.Text)

        ' When every area is zero the total would be zero, so this branch sets the composite to 0
        ' instead of dividing by zero.
        If VCOMP1 = 0 And VCOMP2 = 0 And VCOMP3 = 0 And VCOMP4 = 0 And VCOMP5 = 0 And VCOMP6 = 0 Then
            CC = 0
        Else
            CC = VCOMP1 * VC1 + VCOMP2 * VC2 + VCOMP3 * VC3
            CC = CC + VCOMP4 * VC4 + VCOMP5 * VC5 + VCOMP6 * VC6
            CC = CC / (VCOMP1 + VCOMP2 + VCOMP3 + VCOMP4 + VCOMP5 + VCOMP6)
            ' CShort rounds to the nearest whole number, so multiplying by 100 and dividing back
            ' keeps two decimals: 0.6849 becomes 68.49, then 68, then 0.68. Short holds at most
            ' 32767, which covers every composite up to the validated maximum of 100 (10000 after
            ' scaling).
            CC = CShort(CC * 100)
            CC = CC / 100
        End If

        ' The display format follows the mode: two decimals for a Rational C, a whole number for a
        ' curve number.
        If myOrigin = My.Resources.HydroApp_Rational Then
            COMC.Text = HHVB6.Format(CC, "0.00")
        Else
            COMC.Text = HHVB6.Format(CC, "0")
        End If
    End Sub
	
    Private Sub C4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C4.Enter


        'Automatically select contents of text box

        AutoSelectText(C4)
    End Sub
	
    Private Sub C4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C4.Leave

        ' Same clamping and mode-dependent range check as C1_Leave, applied to the fourth
        ' coefficient.
        C4.Text = HHVal(C4.Text)
        If HHVal(C4.Text) <= 0 Then C4.Text = "0"
        If myOrigin = My.Resources.HydroApp_Rational Then

            If HHVal(C4.Text) > 1 Then
                Msg = My.Resources.Compc_C_must_be_less_equal_1
                MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
                C4.Focus()
                Exit Sub
            End If
        Else

            If HHVal(C4.Text) > 100 Then
                Msg = My.Resources.Compc_CN_must_be_less_equal_100
                MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
                C4.Focus()
                Exit Sub
            End If
        End If
        CalcC()
    End Sub
	
    Private Sub C5_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C5.Enter


        'Automatically select contents of text box

        AutoSelectText(C5)
    End Sub
	
    Private Sub C5_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C5.Leave

        ' Same clamping and mode-dependent range check as C1_Leave, applied to the fifth
        ' coefficient.
        C5.Text = HHVal(C5.Text)
        If HHVal(C5.Text) <= 0 Then C5.Text = "0"
        If myOrigin = My.Resources.HydroApp_Rational Then

            If HHVal(C5.Text) > 1 Then
                Msg = My.Resources.Compc_C_must_be_less_equal_1
                MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
                C5.Focus()
                Exit Sub
            End If
        Else

            If HHVal(C5.Text) > 100 Then
                Msg = My.Resources.Compc_CN_must_be_less_equal_100
                MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
                C5.Focus()
                Exit Sub
            End If
        End If
        CalcC()
    End Sub
	
    Private Sub C6_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C6.Enter


        'Automatically select contents of text box

        AutoSelectText(C6)
    End Sub
	
    Private Sub C6_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C6.Leave

        ' Same clamping and mode-dependent range check as C1_Leave, applied to the sixth
        ' coefficient.
        C6.Text = HHVal(C6.Text)
        If HHVal(C6.Text) <= 0 Then C6.Text = "0"
        If myOrigin = My.Resources.HydroApp_Rational Then

            If HHVal(C6.Text) > 1 Then
                Msg = My.Resources.Compc_C_must_be_less_equal_1
                MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
                C6.Focus()
                Exit Sub
            End If
        Else

            If HHVal(C6.Text) > 100 Then
                Msg = My.Resources.Compc_CN_must_be_less_equal_100
                MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Resources.HydroApp_Data_Error)
                C6.Focus()
                Exit Sub
            End If
        End If
        CalcC()
    End Sub
	
    Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CANCEL.Click


        'Close form without saving data

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        ' CompA, CompCN and the target forms are left as they were, so any edits made in this
        ' session are discarded.
        Me.Close()
    End Sub
	
    Private Sub ClearBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CLEARBUT.Click


        'Clear all entries

        Area1.Text = "0"
        Area2.Text = "0"
        Area3.Text = "0"
        Area4.Text = "0"
        Area5.Text = "0"
        Area6.Text = "0"
        C1.Text = "0"
        C2.Text = "0"
        C3.Text = "0"
        C4.Text = "0"
        C5.Text = "0"
        C6.Text = "0"
        ' With every area now zero, CalcC takes its all-zero branch and shows a composite of 0.
        CalcC()
        Area1.Focus()
    End Sub
	
    ''' <summary>
    ''' The centering below converts the screen width and form size to twips, halves the difference
    ''' and converts back to pixels. Only the location is applied, because BoundsSpecified.Location
    ''' leaves the zero width and height unused.
    ''' </summary>
    Private Sub COMPC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        'Center form on screen

        Me.SetBounds(CInt(VB6Compatability.TwipsToPixelsX((VB6Compatability.PixelsToTwipsX( _
        System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6Compatability.PixelsToTwipsX(Width)) / 2)), _
        CInt(VB6Compatability.TwipsToPixelsY((VB6Compatability.PixelsToTwipsY( _
        System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6Compatability.PixelsToTwipsY(Height)) / 2)), _
        0, 0, System.Windows.Forms.BoundsSpecified.Location)

        'Customize form

        If myOrigin = My.Resources.HydroApp_Rational Then
            ' In Rational mode every coefficient label, the composite frame and the title name a
            ' runoff coefficient; any other origin falls to the curve-number wording.
            Label2.Text = My.Resources.Compc_Coefficient__C____
            Label3.Text = My.Resources.Compc_Coefficient__C____
            Label6.Text = My.Resources.Compc_Coefficient__C____
            Label7.Text = My.Resources.Compc_Coefficient__C____
            Label8.Text = My.Resources.Compc_Coefficient__C____
            Label10.Text = My.Resources.Compc_Coefficient__C____
            Label12.Text = My.Resources.Compc_Coefficient__C____
            Frame3D4.Text = My.Resources.Compc_Composite_C
            Me.Text = My.Resources.Compc_Composite_Runoff_Coefficient
        Else
            Label2.Text = My.Resources.Compc_Curve_No__CN____
            Label3.Text = My.Resources.Compc_Curve_No__CN____
            Label6.Text = My.Resources.Compc_Curve_No__CN____
            Label7.Text = My.Resources.Compc_Curve_No__CN____
            Label8.Text = My.Resources.Compc_Curve_No__CN____
            Label10.Text = My.Resources.Compc_Curve_No__CN____
            Label12.Text = My.Resources.Compc_Curve_No__CN____
            Frame3D4.Text = My.Resources.Compc_Composite_CN
            Me.Text = My.Resources.Compc_Composite_CN
        End If

        ' Row HN of the shared arrays supplies the starting values; areas are read through their
        ' Value member and shown with two decimals.
        Area1.Text = HHVB6.Format(CompA(HN, 1).Value, "0.00")
        Area2.Text = HHVB6.Format(CompA(HN, 2).Value, "0.00")
        Area3.Text = HHVB6.Format(CompA(HN, 3).Value, "0.00")
        Area4.Text = HHVB6.Format(CompA(HN, 4).Value, "0.00")
        Area5.Text = HHVB6.Format(CompA(HN, 5).Value, "0.00")
        Area6.Text = HHVB6.Format(CompA(HN, 6).Value, "0.00")

        If myOrigin = My.Resources.HydroApp_Rational Then
            C1.Text = HHVB6.Format(CompCN(HN, 1), "0.00")
            C2.Text = HHVB6.Format(CompCN(HN, 2), "0.00")
            C3.Text = HHVB6.Format(CompCN(HN, 3), "0.00")
            C4.Text = HHVB6.Format(CompCN(HN, 4), "0.00")
            C5.Text = HHVB6.Format(CompCN(HN, 5), "0.00")
            C6.Text = HHVB6.Format(CompCN(HN, 6), "0.00")
        Else
            ' Curve numbers are shown as whole numbers. Because CalcC reads the boxes, a stored
            ' fractional CN enters the composite at its formatted value, and that value is what OK
            ' saves back.
            C1.Text = HHVB6.Format(CompCN(HN, 1), "0")
            C2.Text = HHVB6.Format(CompCN(HN, 2), "0")
            C3.Text = HHVB6.Format(CompCN(HN, 3), "0")
            C4.Text = HHVB6.Format(CompCN(HN, 4), "0")
            C5.Text = HHVB6.Format(CompCN(HN, 5), "0")
            C6.Text = HHVB6.Format(CompCN(HN, 6), "0")
        End If

        ' The unit text from AreaAc2Ha.Unit is inserted into the resource's format string, and the
        ' result is shared by all six area labels.
        Dim sAreaLbl As String = String.Format(My.Resources.Compc_Area_Unit_Label, AreaAc2Ha.Unit)
        Label_Area1.Text = sAreaLbl
        Label_Area2.Text = sAreaLbl
        Label_Area3.Text = sAreaLbl
        Label_Area4.Text = sAreaLbl
        Label_Area5.Text = sAreaLbl
        Label_Area6.Text = sAreaLbl

        ' Fills COMC from the loaded values before the user changes anything.
        CalcC()
        Area1.Focus()
    End Sub
	
    Private Sub OKComp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKCOMP.Click


        'Save input data

        CompA(HN, 1).Value = HHVal(Area1.Text)
        CompA(HN, 2).Value = HHVal(Area2.Text)
        CompA(HN, 3).Value = HHVal(Area3.Text)
        CompA(HN, 4).Value = HHVal(Area4.Text)
        CompA(HN, 5).Value = HHVal(Area5.Text)
        CompA(HN, 6).Value = HHVal(Area6.Text)
        ' The coefficients are stored as parsed from the boxes, in whichever scale the current
        ' mode uses.
        CompCN(HN, 1) = HHVal(C1.Text)
        CompCN(HN, 2) = HHVal(C2.Text)
        CompCN(HN, 3) = HHVal(C3.Text)
        CompCN(HN, 4) = HHVal(C4.Text)
        CompCN(HN, 5) = HHVal(C5.Text)
        CompCN(HN, 6) = HHVal(C6.Text)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        ' Close does not end this method, so the lines below still run and read the box values
        ' that were just saved.
        Me.Close()

        ' This sum is recomputed from the boxes here, so it always matches the areas just written
        ' to CompA.
        TotAreas = HHVal(Area1.Text) + HHVal(Area2.Text) + HHVal(Area3.Text) + HHVal(Area4.Text) + HHVal(Area5.Text) + HHVal(Area6.Text)

        ' Only the entry form that matches myOrigin receives the results. SBUH and SCS get a
        ' whole-number CN, while Rational gets a two-decimal C. For any other origin the arrays
        ' are still saved, but no form is updated.
        Select Case myOrigin
            Case My.Resources.HydroApp_SBUH
                ADDSBUH.CNUM.Text = HHVB6.Format(CC, "0")
                ADDSBUH.DREA.Text = HHVB6.Format(TotAreas, "0.00")
            Case My.Resources.HydroApp_SCS
                ADDSCS.CNUM.Text = HHVB6.Format(CC, "0")
                ADDSCS.DREA.Text = HHVB6.Format(TotAreas, "0.00")
            Case My.Resources.HydroApp_Rational
                ADDRAT.CR.Text = HHVB6.Format(CC, "0.00")
                ADDRAT.DREA.Text = HHVB6.Format(TotAreas, "0.00")
        End Select
    End Sub
End Class
