' Lets the user define hydrograph HN as a combination of earlier hydrographs 1 to HN-1. Loading
' lists those hydrographs and restores the earlier selection from COMBOSEL. OK checks the input,
' stores the selection and shared time interval in the HN slots, runs COMBHYD, and marks OGR(HN)
' as a combine. Entering the description re-enables OK and disables Plot, so a plot always follows
' a fresh OK. Closing without an OK result runs the Cancel cleanup and reactivates the main menu.
Option Strict Off
Option Explicit On
Friend Class COMBINE
	Inherits System.Windows.Forms.Form

	'* * * * * * * * * * * * * * * * * * * * * * * * *
	'*                                               *
    '* COMBINE Dialog Box - HydroApp		        *
	'*                                               *
	'* * * * * * * * * * * * * * * * * * * * * * * * *


	Private Sub Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel.Click
		If Ok.Enabled = True Then 
			' Only a slot with no recorded type (OGR zero) is cleared; a hydrograph that already
			' exists keeps its data on cancel.
			If OGR(HN) = 0 Then 
				HYDID(HN) = String.Empty
				AR(HN) = 0
				BS(HN) = 0
				CN(HN) = 0
				HYL(HN).EngValue = 0
				DIST(HN) = EnumDIST.NONE
				DUR(HN) = 0
				STDUR(HN) = 0
				SHF(HN) = 0
				a(HN) = 0
				B(HN) = 0
				C(HN) = 0
			End If 
            DialogResult = DialogResult.Cancel
            Me.Close() 
			Exit Sub
		Else 
			' When OK is disabled, Cancel returns the dialog to editing instead of closing it.
			EDITHYD
			Ok.Focus()
		End If 
    End Sub

    Private Sub DESCR_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DESCR.Enter
        AutoSelectText(DESCR)
        EDITHYD()
    End Sub

    Private Sub EDITHYD()
        Ok.Enabled = True
        Plot.Enabled = False
    End Sub


    Private Sub COMBINE_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'Move form to center of screen
        Me.SetBounds(VB6Compatability.TwipsToPixelsX((VB6Compatability.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6Compatability.PixelsToTwipsX(Me.Width)) / 2), VB6Compatability.TwipsToPixelsY((VB6Compatability.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6Compatability.PixelsToTwipsY(Me.Height)) / 2), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        Dim I As Short
        List1.Items.Clear()
        For I = 0 To HN - 2
            List1.Items.Add(Str(I + 1) & " - " & EnumToString(GetType(EnumOGR), CType(OGR(I + 1), EnumOGR), True) & " - " & HYDID(I + 1))
        Next I
        HydNo.Text = Str(HN)
        DESCR.Text = HYDID(HN)
        a(HN) = 0
        B(HN) = 0
        For I = 0 To HN - 2
            ' Restores the inputs chosen the last time hydrograph HN was combined.
            List1.SetSelected(I, COMBOSEL(HN, I + 1))
        Next I

        Plot.Enabled = False
        Ok.Enabled = True
        Cancel.Enabled = True
        DESCR.Focus()

    End Sub

    Private Sub INFLOW1_GotFocus()

        EDITHYD()

    End Sub

    Private Sub INFLOW2_GotFocus()

        EDITHYD()

    End Sub
    Private Sub COMBINE_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' A close without an OK result runs the Cancel cleanup, so a half-defined slot is not left
        ' behind.
        If (Not (DialogResult = DialogResult.OK)) Then
            Cancel_Click(eventSender, eventArgs)
            mainmen1.GetCurrentInstance.ActivateMainmen1(eventSender, eventArgs)
        End If
    End Sub

    Private Sub OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ok.Click
        Dim I As Short, SS As Short
        INeedSaved = True
        For I = 1 To Len(DESCR.Text)
            If Asc(Microsoft.VisualBasic.Right(DESCR.Text, I)) = 34 Then
                Msg = My.Resources.HydroApp_Cannot_use_quotes_in_descriptions_
                MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                DESCR.Focus()
                Exit Sub
            End If
        Next I
        SS = 0
        For I = 0 To HN - 2
            If List1.GetSelected(I) = True Then
                SS = SS + 1
            End If
        Next I
        ' From 2 to 6 selected inputs are accepted.
        If SS < 2 Then
            Msg = My.Resources.Combine_At_least_two_inflow_hydrographs_must_be_selected_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            Exit Sub
        End If
        If SS > 6 Then
            Msg = My.Resources.Combine_Cannot_add_more_than_6_hydrographs_at_a_time_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            Exit Sub
        End If
        ' SS now holds the time interval of the first selected input. With intervals 5, 5 and 10
        ' the check below stops at the third input.
        For I = 0 To HN - 2
            If List1.GetSelected(I) = True Then
                SS = DUR(I + 1)
                Exit For
            End If
        Next I
        For I = 0 To HN - 2
            If List1.GetSelected(I) = True Then
                If DUR(I + 1) <> SS Then
                    Msg = My.Resources.Combine_Inflow_hydrographs_must_have_equal_time_intervals
                    MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
                    Exit Sub
                End If
            End If
        Next I
        ' Every COMBOSEL entry for HN up to DX is cleared first, so no entry outside the listed
        ' range keeps an old selection.
        For I = 1 To DX
            COMBOSEL(HN, I) = False
        Next I
        For I = 0 To HN - 2
            COMBOSEL(HN, I + 1) = List1.GetSelected(I)
        Next I
        a(HN) = 0
        B(HN) = 0
        C(HN) = HN
        HYDID(HN) = DESCR.Text
        If HYDID(HN) = String.Empty Then
            HYDID(HN) = My.Resources.HydroApp__no_description_
        End If
        AR(HN) = 0
        CN(HN) = 0
        BS(HN) = 0
        HYL(HN).EngValue = 0
        DIST(HN) = EnumDIST.NONE
        TcMethod(HN) = EnumTcMethod.NONE
        TC(HN) = 0
        ' The combined hydrograph uses the interval shared by its inputs.
        DUR(HN) = SS
        STDUR(HN) = 0
        RLF(HN) = 0
        ALF(HN) = 0
        TIMEINT.Text = System.String.Format(My.Resources.HydroApp_Time_Interval____0__min, Str(DUR(HN)))
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        COMBHYD()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' OGR is set only after COMBHYD has finished, so a Cancel from this point on keeps the
        ' computed result.
        OGR(HN) = EnumOGR.HydroApp_Combine
        Plot.Enabled = True
        Plot.Focus()
    End Sub

    Private Sub PLOT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Plot.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' The wait cursor stays on while the modal plot dialog is open.
        HYDPLOT.ShowDialog()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

End Class
