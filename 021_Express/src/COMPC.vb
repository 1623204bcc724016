' A dialog for entering up to six sub-areas, each with a coefficient, that shows their
' area-weighted composite. The coefficient fields mean a runoff C (at most 1, shown with two
' decimals) or a curve number CN (at most 100, shown as a whole number), decided each time from
' HydType(Sc). Every Leave handler cleans up its own field and calls CalcC, which recomputes CC
' and the COMC display. Activation reloads all twelve fields from the shared CompA and CompCN
' arrays for the current Sc. OK writes the fields back, sets AR(Sc) and CN(Sc), saves and
' refreshes the main grid; Clear zeroes and saves both arrays.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class COMPC
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Composite from the latest CalcC, rounded to two decimals. OK copies it into CN(Sc), so it
    ''' must match the fields when OK runs.
    ''' </summary>
    Dim CC As Single
    ''' <summary>
    ''' Sum of the six area fields, set only when OK is pressed.
    ''' </summary>
    Dim TotAreas As Single

    ''' <summary>
    ''' Selecting the whole text on entry lets a typed value replace the old one instead of being
    ''' added to it.
    ''' </summary>
    Private Sub Area1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area1.Enter
        Area1.SelectAll()
    End Sub

    ''' <summary>
    ''' The text is rewritten through HHVal before the sign test, so blank or non-numeric input is
    ''' turned into a number first. Any negative area is set to 0 so it cannot pull down the
    ''' weighted sum; "-3" becomes 0.
    ''' </summary>
    Private Sub Area1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area1.Leave
        Area1.Text = HHVal(Area1.Text)
        If Area1.Text < 0 Then Area1.Text = 0
        ' Recomputing here keeps COMC current after each edit, before OK is pressed.
        CalcC()
    End Sub

    Private Sub Area2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area2.Enter
        Area2.SelectAll()
    End Sub

    ''' <summary>
    ''' Same normalise, clamp and recompute steps as Area1. The six area handlers differ only in the
    ''' control they use.
    ''' </summary>
    Private Sub Area2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area2.Leave
        Area2.Text = HHVal(Area2.Text)
        If Area2.Text < 0 Then Area2.Text = 0
        CalcC()
    End Sub

    Private Sub Area3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area3.Enter
        Area3.SelectAll()
    End Sub

    Private Sub Area3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area3.Leave
        Area3.Text = HHVal(Area3.Text)
        If Area3.Text < 0 Then Area3.Text = 0
        CalcC()
    End Sub

    Private Sub Area4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area4.Enter
        Area4.SelectAll()
    End Sub

    Private Sub Area4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area4.Leave
        Area4.Text = HHVal(Area4.Text)
        If Area4.Text < 0 Then Area4.Text = 0
        CalcC()
    End Sub

    Private Sub Area5_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area5.Enter
        Area5.SelectAll()
    End Sub

    Private Sub Area5_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area5.Leave
        Area5.Text = HHVal(Area5.Text)
        If Area5.Text < 0 Then Area5.Text = 0
        CalcC()
    End Sub

    Private Sub Area6_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area6.Enter
        Area6.SelectAll()
    End Sub

    Private Sub Area6_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Area6.Leave
        Area6.Text = HHVal(Area6.Text)
        If Area6.Text < 0 Then Area6.Text = 0
        CalcC()
    End Sub

    Private Sub C1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C1.Enter
        C1.SelectAll()
    End Sub

    ''' <summary>
    ''' Zero or negative coefficients become 0. The upper limit depends on the hydrograph type of
    ''' the current Sc: 1 for the two rational types and 100 for every other type.
    ''' </summary>
    Private Sub C1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C1.Leave
        C1.Text = HHVal(C1.Text)
        If HHVal(C1.Text) <= 0 Then C1.Text = 0
        Select Case HydType(Sc)
            Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational, ExpressEnums.EnumHydType.ExpressApp_Rational
                If HHVal(C1.Text) > 1 Then
                    Msg = My.Resources.Compc_C_must_be_equal_or_less_than_1
                    ' For an out-of-range value the message is shown and focus goes back to this
                    ' field. Exit Sub skips CalcC, so COMC keeps the previous composite. Closing
                    ' the message box activates the form again, and the activation handler reloads
                    ' this field from CompCN.
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    C1.Focus()
                    Exit Sub
                End If
            Case Else
                If HHVal(C1.Text) > 100 Then
                    Msg = My.Resources.Compc_CN_must_be_equal_or_less_than_100
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    C1.Focus()
                    Exit Sub
                End If
        End Select
        CalcC()
    End Sub

    Private Sub C2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C2.Enter
        C2.SelectAll()
    End Sub

    ''' <summary>
    ''' Same clamp, type-dependent limit and recompute as C1, applied to the second coefficient
    ''' field.
    ''' </summary>
    Private Sub C2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C2.Leave
        C2.Text = HHVal(C2.Text)
        If HHVal(C2.Text) <= 0 Then C2.Text = 0
        Select Case HydType(Sc)
            Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational, ExpressEnums.EnumHydType.ExpressApp_Rational
                If HHVal(C2.Text) > 1 Then
                    Msg = My.Resources.Compc_C_must_be_equal_or_less_than_1
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    C2.Focus()
                    Exit Sub
                End If
            Case Else
                If HHVal(C2.Text) > 100 Then
                    Msg = My.Resources.Compc_CN_must_be_equal_or_less_than_100
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    C2.Focus()
                    Exit Sub
                End If
        End Select
        CalcC()
    End Sub

    Private Sub C3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C3.Enter
        C3.SelectAll()
    End Sub

    ''' <summary>
    ''' Third coefficient field, checked against the same limits as C1.
    ''' </summary>
    Private Sub C3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C3.Leave
        C3.Text = HHVal(C3.Text)
        If HHVal(C3.Text) <= 0 Then C3.Text = 0
        Select Case HydType(Sc)
            Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational, ExpressEnums.EnumHydType.ExpressApp_Rational
                If HHVal(C3.Text) > 1 Then
                    Msg = My.Resources.Compc_C_must_be_equal_or_less_than_1
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    C3.Focus()
                    Exit Sub
                End If
            Case Else
                If HHVal(C3.Text) > 100 Then
                    Msg = My.Resources.Compc_CN_must_be_equal_or_less_than_100
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    C3.Focus()
                    Exit Sub
                End If
        End Select
        CalcC()
    End Sub

    ''' <summary>
    ''' CalcC reads the twelve text fields rather than CompA and CompCN, so the composite reflects
    ''' typed values that are not yet stored. It updates only CC and COMC.
    ''' </summary>
    Private Sub CalcC()

        'Compute C - composite runoff coegf or CN composite curve number

        Dim A1, A2, A3, A4, A5, A6, Coef1, Coef2, Coef3, Coef4, Coef5, Coef6 As Object

        CC = 0

        A1 = HHVal(Area1.Text)
        A2 = HHVal(Area2.Text)
        A3 = HHVal(Area3.Text)
        A4 = HHVal(Area4.Text)
        A5 = HHVal(Area5.Text)
        A6 = HHVal(Area6.Text)

        Coef1 = HHVal(C1.Text)
        Coef2 = HHVal(C2.Text)
        Coef3 = HHVal(C3.Text)
        Coef4 = HHVal(C4.Text)
        Coef5 = HHVal(C5.Text)
        Coef6 = HHVal(C6.Text)

        ' If all six areas are zero the total would be zero and the division would fail, so the
        ' composite is set to 0 instead.
        If A1 = 0 And A2 = 0 And A3 = 0 And A4 = 0 And A5 = 0 And A6 = 0 Then
            CC = 0
        Else
            ' Weighted average: the sum of area times coefficient, divided by the total area. For
            ' example, areas 1 and 3 with CN 70 and 85 give (70 + 255) / 4 = 81.25.
            CC = A1 * Coef1 + A2 * Coef2 + A3 * Coef3
            CC = CC + A4 * Coef4 + A5 * Coef5 + A6 * Coef6
            CC = CC / (A1 + A2 + A3 + A4 + A5 + A6)

            ' Multiplying by 100, converting to Short and dividing back keeps two decimals. CShort
            ' rounds to the nearest integer, and halves go to the even integer. 81.25 becomes 8125
            ' and then 81.25 again.
            CC = CShort(CC * 100)
            CC = CC / 100
        End If

        ' Only the display format depends on the type. Rational types show two decimals, so 0.6
        ' appears as 0.60. Other types round to a whole number, so 81.25 appears as 81, while CC
        ' still holds 81.25.
        Select Case HydType(Sc)
            Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational, ExpressEnums.EnumHydType.ExpressApp_Rational
                COMC.Text = VB6.Format(CC, "0.00")
            Case Else
                COMC.Text = VB6.Format(CC, "0")
        End Select


    End Sub

    Private Sub C4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C4.Enter
        C4.SelectAll()
    End Sub

    ''' <summary>
    ''' Fourth coefficient field, with the same limits and recompute as C1.
    ''' </summary>
    Private Sub C4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C4.Leave
        C4.Text = HHVal(C4.Text)
        If HHVal(C4.Text) <= 0 Then C4.Text = 0
        Select Case HydType(Sc)
            Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational, ExpressEnums.EnumHydType.ExpressApp_Rational
                If HHVal(C4.Text) > 1 Then
                    Msg = My.Resources.Compc_C_must_be_equal_or_less_than_1
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    C4.Focus()
                    Exit Sub
                End If
            Case Else
                If HHVal(C4.Text) > 100 Then
                    Msg = My.Resources.Compc_CN_must_be_equal_or_less_than_100
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    C4.Focus()
                    Exit Sub
                End If
        End Select
        CalcC()
    End Sub

    Private Sub C5_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C5.Enter
        C5.SelectAll()
    End Sub

    ''' <summary>
    ''' Fifth coefficient field, with the same limits and recompute as C1.
    ''' </summary>
    Private Sub C5_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C5.Leave
        C5.Text = HHVal(C5.Text)
        If HHVal(C5.Text) <= 0 Then C5.Text = 0
        Select Case HydType(Sc)
            Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational, ExpressEnums.EnumHydType.ExpressApp_Rational
                If HHVal(C5.Text) > 1 Then
                    Msg = My.Resources.Compc_C_must_be_equal_or_less_than_1
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    C5.Focus()
                    Exit Sub
                End If
            Case Else
                If HHVal(C5.Text) > 100 Then
                    Msg = My.Resources.Compc_CN_must_be_equal_or_less_than_100
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    C5.Focus()
                    Exit Sub
                End If
        End Select
        CalcC()
    End Sub

    Private Sub C6_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C6.Enter
        C6.SelectAll()
    End Sub

    ''' <summary>
    ''' Sixth coefficient field, with the same limits and recompute as C1.
    ''' </summary>
    Private Sub C6_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C6.Leave
        C6.Text = HHVal(C6.Text)
        If HHVal(C6.Text) <= 0 Then C6.Text = 0
        Select Case HydType(Sc)
            Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational, ExpressEnums.EnumHydType.ExpressApp_Rational
                If HHVal(C6.Text) > 1 Then
                    Msg = My.Resources.Compc_C_must_be_equal_or_less_than_1
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    C6.Focus()
                    Exit Sub
                End If
            Case Else
                If HHVal(C6.Text) > 100 Then
                    Msg = My.Resources.Compc_CN_must_be_equal_or_less_than_100
                    MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
                    C6.Focus()
                    Exit Sub
                End If
        End Select
        CalcC()
    End Sub

    ''' <summary>
    ''' Cancel writes nothing back to CompA, CompCN, AR or CN. Edits in the fields are lost when the
    ''' dialog closes.
    ''' </summary>
    Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CANCEL.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clear writes zeros straight into CompA and CompCN and saves them. Cancelling afterwards does
    ''' not bring the earlier values back.
    ''' </summary>
    Private Sub ClearBut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CLEARBUT.Click
        Area1.Text = 0
        Area2.Text = 0
        Area3.Text = 0
        Area4.Text = 0
        Area5.Text = 0
        Area6.Text = 0

        C1.Text = 0
        C2.Text = 0
        C3.Text = 0
        C4.Text = 0
        C5.Text = 0
        C6.Text = 0

        ' Values are read back through HHVal, in the same way as in OK, so the stored arrays hold
        ' the same numeric form either way.
        CompA(Sc, 1).Value = HHVal(Area1.Text)
        CompA(Sc, 2).Value = HHVal(Area2.Text)
        CompA(Sc, 3).Value = HHVal(Area3.Text)
        CompA(Sc, 4).Value = HHVal(Area4.Text)
        CompA(Sc, 5).Value = HHVal(Area5.Text)
        CompA(Sc, 6).Value = HHVal(Area6.Text)

        CompCN(Sc, 1) = HHVal(C1.Text)
        CompCN(Sc, 2) = HHVal(C2.Text)
        CompCN(Sc, 3) = HHVal(C3.Text)
        CompCN(Sc, 4) = HHVal(C4.Text)
        CompCN(Sc, 5) = HHVal(C5.Text)
        CompCN(Sc, 6) = HHVal(C6.Text)

        ' Saved with the same arguments that OK uses.
        SaveComp(4, HYD_RADIO)
        ' With all areas zero, CalcC takes its zero-total branch and shows 0.
        CalcC()

        Area1.Focus()
    End Sub

    ''' <summary>
    ''' Runs when the dialog is shown (Mono may raise no activation) and on every activation, including
    ''' return from a message box. The fields are then reloaded from CompA and CompCN, and typed values
    ''' not yet stored are replaced.
    ''' </summary>
    Private Sub COMPC_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        ' Labels and titles switch between C and CN wording. They use the same HydType test as the
        ' validation and CalcC, so the labels match the limits and formats in force.
        Select Case HydType(Sc)
            Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational, ExpressEnums.EnumHydType.ExpressApp_Rational
                Label2.Text = My.Resources.Compc_Coefficient__C___equals
                Label3.Text = My.Resources.Compc_Coefficient__C___equals
                Label6.Text = My.Resources.Compc_Coefficient__C___equals
                Label7.Text = My.Resources.Compc_Coefficient__C___equals
                Label8.Text = My.Resources.Compc_Coefficient__C___equals
                Label10.Text = My.Resources.Compc_Coefficient__C___equals
                Label12.Text = My.Resources.Compc_Coefficient__C___equals

                Frame3D4.Text = My.Resources.Compc_Composite_C
                Me.Text = My.Resources.Compc_Composite_Runoff_Coefficient
            Case Else
                Label2.Text = My.Resources.Compc_Curve_No__CN___equals
                Label3.Text = My.Resources.Compc_Curve_No__CN___equals
                Label6.Text = My.Resources.Compc_Curve_No__CN___equals
                Label7.Text = My.Resources.Compc_Curve_No__CN___equals
                Label8.Text = My.Resources.Compc_Curve_No__CN___equals
                Label10.Text = My.Resources.Compc_Curve_No__CN___equals
                Label12.Text = My.Resources.Compc_Curve_No__CN___equals

                Frame3D4.Text = My.Resources.Compc_Composite_CN
                Me.Text = My.Resources.Compc_Composite_CN
        End Select

        ' Area fields always show two decimals whatever the type. Coefficient fields follow the
        ' type-dependent formats below.
        Area1.Text = VB6.Format(CompA(Sc, 1).Value, "0.00")
        Area2.Text = VB6.Format(CompA(Sc, 2).Value, "0.00")
        Area3.Text = VB6.Format(CompA(Sc, 3).Value, "0.00")
        Area4.Text = VB6.Format(CompA(Sc, 4).Value, "0.00")
        Area5.Text = VB6.Format(CompA(Sc, 5).Value, "0.00")
        Area6.Text = VB6.Format(CompA(Sc, 6).Value, "0.00")

        Select Case HydType(Sc)
            Case ExpressEnums.EnumHydType.ExpressApp_Mod_Rational, ExpressEnums.EnumHydType.ExpressApp_Rational
                C1.Text = VB6.Format(CompCN(Sc, 1), "0.00")
                C2.Text = VB6.Format(CompCN(Sc, 2), "0.00")
                C3.Text = VB6.Format(CompCN(Sc, 3), "0.00")
                C4.Text = VB6.Format(CompCN(Sc, 4), "0.00")
                C5.Text = VB6.Format(CompCN(Sc, 5), "0.00")
                C6.Text = VB6.Format(CompCN(Sc, 6), "0.00")
            Case Else
                C1.Text = VB6.Format(CompCN(Sc, 1), "0")
                C2.Text = VB6.Format(CompCN(Sc, 2), "0")
                C3.Text = VB6.Format(CompCN(Sc, 3), "0")
                C4.Text = VB6.Format(CompCN(Sc, 4), "0")
                C5.Text = VB6.Format(CompCN(Sc, 5), "0")
                C6.Text = VB6.Format(CompCN(Sc, 6), "0")
        End Select

        ' Recomputing from the reloaded fields makes CC and COMC match the stored values. Focus
        ' then goes to the first area field, where its Enter handler selects the text.
        CalcC()
        Area1.Focus()
    End Sub

    ''' <summary>
    ''' Load centers the form on the primary screen by converting sizes to twips and back. Only X
    ''' and Y are set, so the designed size is kept.
    ''' </summary>
    Private Sub COMPC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Center form
        SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Height)) / 2), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)

        ' Every area label gets the same resource text with UnitAcre inserted into its format
        ' placeholder.
        Dim s As String = String.Format(My.Resources.Compc_LabelArea_Text, UnitAcre)
        Label_Area1.Text = s
        Label_Area2.Text = s
        Label_Area3.Text = s
        Label_Area4.Text = s
        Label_Area5.Text = s
        Label_Area6.Text = s
    End Sub


    ''' <summary>
    ''' The fields are copied into CompA and CompCN before anything else, so the arrays hold what
    ''' the user saw when OK was pressed.
    ''' </summary>
    Private Sub OKComp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKCOMP.Click
        CompA(Sc, 1).Value = HHVal(Area1.Text)
        CompA(Sc, 2).Value = HHVal(Area2.Text)
        CompA(Sc, 3).Value = HHVal(Area3.Text)
        CompA(Sc, 4).Value = HHVal(Area4.Text)
        CompA(Sc, 5).Value = HHVal(Area5.Text)
        CompA(Sc, 6).Value = HHVal(Area6.Text)

        CompCN(Sc, 1) = HHVal(C1.Text)
        CompCN(Sc, 2) = HHVal(C2.Text)
        CompCN(Sc, 3) = HHVal(C3.Text)
        CompCN(Sc, 4) = HHVal(C4.Text)
        CompCN(Sc, 5) = HHVal(C5.Text)
        CompCN(Sc, 6) = HHVal(C6.Text)

        ' The statements after Close still run in this handler. They use the field text and the CC
        ' left by the latest CalcC.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

        'overall average for entire area, for FPSLIDE database

        TotAreas = Val(Area1.Text) + Val(Area2.Text) + Val(Area3.Text) + Val(Area4.Text) + Val(Area5.Text) + Val(Area6.Text)

        ' Total area goes to AR(Sc).EngValue and the composite goes to CN(Sc), for both C and CN
        ' types. For example, areas 1 and 3 give 4.
        AR(Sc).EngValue = TotAreas
        CN(Sc) = CC

        ' Saving happens after AR and CN are updated, so it runs with the new total and composite
        ' in place.
        SaveComp(4, HYD_RADIO)

        ' The main menu's hydrograph grid is refreshed after the new values are stored.
        MainMenu.GetCurrentInstance.HydGridSet()

    End Sub

#Region "Windows Form Designer generated code "
	''' <summary>
	''' Designer constructor. InitializeComponent creates the controls that every handler here uses.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
#End Region 
End Class
