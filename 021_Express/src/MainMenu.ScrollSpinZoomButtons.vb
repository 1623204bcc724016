' Handles the MainMenu control's interactive events: naming the scenario, scrolling and zooming
' the plot window, adjusting inlet plot scale factors, choosing section types and task tabs, and
' swapping button images on hover and check. Shared state ties them together: Task (1 to 5) picks
' which of PlotCulv, PlotChannel, PlotInlet, PlotHyd or PlotWeir redraws, Sc indexes the current
' scenario's type arrays, and SX1/SX2/SY1/SY2 hold the plot window that scroll and zoom handlers
' move. Most handlers first update that state or the zoom flags ImZoomed and ZoomOn, then call the
' plot routine for the current Task.
Option Strict Off
Option Explicit On
Imports System.Math

Partial Public Class MainMenu

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Selecting all text on entry lets typing replace the whole name at once.
    ''' </summary>
    Private Sub ScenarioName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScenarioName.Enter
        ScenarioName.SelectAll()
    End Sub
    Private Sub ScenarioName_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ScenarioName.Leave
        ' A name containing a double quote is refused and focus goes back to the box; the task's
        ' stored name keeps its previous value until an acceptable name is entered.
        If ScenarioName.Text.Contains("""") Then
            Msg = My.Resources.MainMenu_Cannot_use_quotation_marks_in_names_
            MsgBox(Msg, MsgBoxStyle.Critical, My.Resources.ExpressApp_Data_Error)
            ScenarioName.Focus()
            Exit Sub
        End If

        ' Task 1 to 5 picks which per-task name receives the text; any other Task value stores
        ' nothing.
        Select Case Task
            Case 1
                CulvName = ScenarioName.Text
            Case 2
                ChannelName = ScenarioName.Text
            Case 3
                InletName = ScenarioName.Text
            Case 4
                HydName = ScenarioName.Text
            Case 5
                WeirName = ScenarioName.Text
        End Select

    End Sub

    Private Sub SCROLLX_Change(ByVal newScrollValue As Integer)
        ' While Change is 1 the scroll position is ignored and neither the window nor the plot
        ' changes.
        If Change = 1 Then Exit Sub
        ' The window width dx stays fixed and only its position moves, at one percent of the width
        ' per scroll unit from InitialScrollSX2. Example: SX1 = 0, SX2 = 50 (dx = 50),
        ' InitialScrollSX2 = 50, value 20 gives SX2 = 50 + 20 * 0.01 * 50 = 60 and SX1 = 10.
        Dim dx As Single = (SX2 - SX1)
        SX2 = CSng(InitialScrollSX2 + newScrollValue * 0.01 * dx)
        SX1 = SX2 - dx
        Select Case Task
            Case 1
                PlotCulv()
            Case 2
                PlotChannel()
            Case 3
                PlotInlet()
            Case 4
                PlotHyd()
            Case 5
                PlotWeir()
        End Select
    End Sub
    Private Sub SCROLLY_Change(ByVal newScrollValue As Integer)
        If Change = 1 Then Exit Sub
        ' SY1 is the upper edge, so dy = SY1 - SY2 is the height, and a larger scroll value moves
        ' the window down. Example: SY1 = 100, SY2 = 0, InitialScrollSY1 = 100, value 10 gives SY1
        ' = 100 - 10 * 0.01 * 100 = 90 and SY2 = -10.
        Dim dy As Single = (SY1 - SY2)
        SY1 = CSng(InitialScrollSY1 - newScrollValue * 0.01 * dy)
        SY2 = SY1 - dy
        Select Case Task
            Case 1
                PlotCulv()
            Case 2
                PlotChannel()
            Case 3
                PlotInlet()
            Case 4
                PlotHyd()
            Case 5
                PlotWeir()
        End Select
    End Sub

    Private Sub SectionBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RadioButton8.CheckedChanged, RadioButton7.CheckedChanged, RadioButton6.CheckedChanged, RadioButton5.CheckedChanged, RadioButton4.CheckedChanged, RadioButton3.CheckedChanged, RadioButton20.CheckedChanged, RadioButton2.CheckedChanged, RadioButton19.CheckedChanged, RadioButton18.CheckedChanged, RadioButton17.CheckedChanged, RadioButton16.CheckedChanged, RadioButton15.CheckedChanged, RadioButton14.CheckedChanged, RadioButton13.CheckedChanged, RadioButton12.CheckedChanged, RadioButton11.CheckedChanged, RadioButton10.CheckedChanged, RadioButton1.CheckedChanged, RadioButton0.CheckedChanged, RadioButton9.CheckedChanged
        ' CheckedChanged fires both for the button being unchecked and the one being checked; only
        ' the newly checked button, found by its position in SectionBut, goes on. A sender not in
        ' the array gives -1 and is ignored.
        Dim Index As Short = Array.IndexOf(SectionBut, eventSender)
        If Index < 0 OrElse Not SectionBut(Index).Checked Then Exit Sub
        'RecoverVariables now brings the grids in sync with calcualated values
        SettingUpScreen = True
        DiagBut.Checked = False
        DiagBut.Enabled = False
        ' Indexes 0 to 5 are channel shapes, 6 to 11 inlet types, 12, 20 and 13 hydrograph
        ' methods, 14 to 19 weir types. Each records the type for scenario Sc and the button's
        ' position within its own group; the circular, trapezoidal and proportional weirs also
        ' force a sharp crest.
        Select Case Index
            Case 0
                ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Rectangular
                CHANNEL_RADIO = 0
            Case 1
                ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Triangular
                CHANNEL_RADIO = 1
            Case 2
                ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Trapezoidal
                CHANNEL_RADIO = 2
            Case 3
                ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Gutter
                CHANNEL_RADIO = 3
            Case 4
                ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_Circular
                CHANNEL_RADIO = 4
            Case 5
                ChType(Sc) = ExpressEnums.EnumChType.ExpressApp_User_defined
                CHANNEL_RADIO = 5
            Case 6
                InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Curb
                INLET_RADIO = 0
            Case 7
                InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Grate
                INLET_RADIO = 1
            Case 8
                InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Combination
                INLET_RADIO = 2
            Case 9
                InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Curb
                INLET_RADIO = 3
            Case 10
                InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Drop_Grate
                INLET_RADIO = 4
            Case 11
                InlType(Sc) = ExpressEnums.EnumInlType.ExpressApp_Slotted
                INLET_RADIO = 5
            Case 12
                HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Rational
                HYD_RADIO = 0
            Case 20
                HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_Mod_Rational
                HYD_RADIO = 1
            Case 13
                HydType(Sc) = ExpressEnums.EnumHydType.ExpressApp_SCS
                HYD_RADIO = 2
            Case 14
                WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_Rectangular
                WEIR_RADIO = 0
            Case 15
                WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_Compound
                WEIR_RADIO = 1
            Case 16
                WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_Circular
                WeirCrest(Sc) = ExpressEnums.EnumWeirCrest.ExpressApp_Sharp
                WEIR_RADIO = 2
            Case 17
                WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_V_Notch
                WEIR_RADIO = 3
            Case 18
                WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_Trapezoidal
                WeirCrest(Sc) = ExpressEnums.EnumWeirCrest.ExpressApp_Sharp
                WEIR_RADIO = 4
            Case 19
                WeirType(Sc) = ExpressEnums.EnumWeirType.ExpressApp_Proportional
                WeirCrest(Sc) = ExpressEnums.EnumWeirCrest.ExpressApp_Sharp
                WEIR_RADIO = 5
            Case Else

        End Select
        ' Both zoom flags are cleared so the new section is drawn without the previous zoom state.
        ImZoomed = False
        ZoomOn = False
        ' Each task restores its inputs for the chosen radio position, resets its grid, cuts its
        ' result arrays to a single element, marks scenario Sc as not calculated, then reports and
        ' plots. Task 1 has no branch here and only gets the flag changes.
        Select Case Task
            Case 2
                RecoverVariables(CShort(Task), CHANNEL_RADIO)
                ChannelGridSet()

                ' With a point count of 0, each ReDim below leaves a one-element array (index 0),
                ' discarding earlier results.
                ChNPoints = 0

                ReDim ChQ(ChNPoints)
                ReDim ChDepth(ChNPoints)
                ReDim ChArea(ChNPoints)
                ReDim ChVel(ChNPoints)
                ReDim ChWp(ChNPoints)
                ReDim ChYc(ChNPoints)
                ReDim ChTopWid(ChNPoints)
                ReDim ChEGL(ChNPoints)

                ChannelReport()
                ChCurrentCalc(Sc) = False
                ProfBut.Checked = True
                PlotChannel()
            Case 3
                RecoverVariables(CShort(Task), INLET_RADIO)
                InletGridSet()
                ' With InCurrentCalc(Sc) False, the spin handlers below exit at once until the
                ' inlet is calculated again.
                InCurrentCalc(Sc) = False
                InlNPoints = 0
                ReDim InlQ(InlNPoints)
                ReDim InlQC(InlNPoints)
                ReDim InlQBY(InlNPoints)
                ReDim InlISpread(InlNPoints)
                ReDim InlIDepth(InlNPoints)
                ReDim InlWeirControl(InlNPoints)
                ReDim InlGSpread(InlNPoints)
                ReDim InlGDepth(InlNPoints)
                ReDim InlGVel(InlNPoints)
                ReDim InlSplashOverVel(InlNPoints)
                ReDim InlEff(InlNPoints)
                InletReport()
                ProfBut.Checked = True
                PlotInlet()
            Case 4
                RecoverVariables(CShort(Task), HYD_RADIO)
                HydNPoints = 0
                HydCurrentCalc(Sc) = False
                ' The hydrograph branch empties its arrays before HydGridSet, and leaves ProfBut
                ' as it is, unlike the channel, inlet and weir branches.
                ReDim Hyd(HydNPoints), VOLIn(HydNPoints), HOut(HydNPoints), VOLOut(HydNPoints), ReqStor(HydNPoints)
                HydGridSet()
                HydReport()
                PlotHyd()
            Case 5
                RecoverVariables(CShort(Task), WEIR_RADIO)
                WeirGridSet()

                WeirNPoints = 0
                ReDim WeirQ(WeirNPoints), WeirDepth(WeirNPoints), WeirTopWid(WeirNPoints), WeirArea(WeirNPoints)
                ReDim WeirVel(WeirNPoints), WeirEGL(WeirNPoints)

                WeirReport()
                WeirCurrentCalc(Sc) = False
                ProfBut.Checked = True
                PlotWeir()
            Case Else


        End Select

        ' Both flags are reset only after the task branch has finished rebuilding the screen.
        RunButClicked = False 'SpyGlass Button Clicked  Flag
        SettingUpScreen = False '2006-02-15 reset SettingUpScreen flag

    End Sub

    Private Sub SPINSCALE_SpinDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SPINSCALEDOWN.Click
        'SpinDownClickEvent
        If Not InCurrentCalc(Sc) Then Exit Sub

        If ThreeDBut.Checked Then
            ' In 3-D view each click multiplies YScaleFactor by 1.1; the limit is checked before
            ' multiplying, so the factor can pass 4.0 by one step (3.9 becomes 4.29, then the next
            ' click beeps). Zoomed views refuse the change.
            If YScaleFactor >= 4.0 Or ImZoomed Then
                Beep()
            Else
                YScaleFactor = YScaleFactor * 1.1 'smaller bottom plot
                PlotInlet()
            End If

        Else
            ' In 2-D view PFactorY falls by 0.01 per click and stops once it is at or below 0.25.
            If PFactorY <= 0.25 Then
                Beep()
            Else
                PFactorY = PFactorY - 0.01
                PlotInlet()
            End If
        End If
        ' REDO is enabled after every click, including one that only beeps.
        REDO.Enabled = True

    End Sub

    Private Sub SPINSCALE_SpinUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SPINSCALEUP.Click
        'SpinUpClickEvent
        If Not InCurrentCalc(Sc) Then Exit Sub

        If ThreeDBut.Checked Then

            ' The reverse of spin-down: each click multiplies YScaleFactor by 0.9 until it is at
            ' or below 0.1, and refuses while zoomed.
            If YScaleFactor <= 0.1 Or ImZoomed Then
                Beep()
            Else
                YScaleFactor = YScaleFactor * 0.9 'larger bottom plot
                PlotInlet()
            End If

        Else
            ' PFactorY grows by 0.01 per click and stops once it reaches 1.
            If PFactorY >= 1 Then
                Beep()
            Else
                PFactorY = PFactorY + 0.01
                PlotInlet()
            End If
        End If
        REDO.Enabled = True

    End Sub

    Private Sub SPINX_SpinDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SPINXLEFT.Click
        'SpinDownClickEvent
        If Not InCurrentCalc(Sc) Then Exit Sub

        If ThreeDBut.Checked Then
            ' Same rule as the vertical spin, applied to XScaleFactor: times 1.1 per click while
            ' below 4.0 and not zoomed.
            If XScaleFactor >= 4.0 Or ImZoomed Then
                Beep()
            Else
                XScaleFactor = XScaleFactor * 1.1 'smaller middle plot
                PlotInlet()
            End If
        Else
            ' PFactorX falls by 0.01 per click and stops once it is at or below 0.25.
            If PFactorX <= 0.25 Then
                Beep()
            Else
                PFactorX = PFactorX - 0.01
                PlotInlet()
            End If
        End If
        REDO.Enabled = True

    End Sub

    Private Sub SPINX_SpinUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SPINXRIGHT.Click
        'SpinUpClickEvent
        If Not InCurrentCalc(Sc) Then Exit Sub

        If ThreeDBut.Checked Then
            ' XScaleFactor shrinks by 0.9 per click until it is at or below 0.1, and refuses while
            ' zoomed.
            If XScaleFactor <= 0.1 Or ImZoomed Then
                Beep()
            Else
                XScaleFactor = XScaleFactor * 0.9
                PlotInlet()
            End If
        Else
            ' The upper stop for PFactorX is 0.95, lower than the 1 used for PFactorY.
            If PFactorX >= 0.95 Then
                Beep()
            Else
                PFactorX = PFactorX + 0.01
                PlotInlet()
            End If
        End If

        REDO.Enabled = True
    End Sub

    Private Sub TaskBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TaskBut1.Click, TaskBut0.Click, TaskBut4.Click, TaskBut3.Click, TaskBut2.Click
        ' Clicking the tab already open does nothing. Task is set to the text "1" to "5"; with
        ' Option Strict Off the numeric Select Case statements elsewhere still match it.
        Dim Index As Short = Array.IndexOf(TaskBut, eventSender)
        If PreTabIndex = Index Then Exit Sub
        Select Case Index

            Case 0
                Task = "1"
            Case 1
                Task = "2"
            Case 2
                Task = "3"
            Case 3
                Task = "4"
            Case 4
                Task = "5"
            Case Else

        End Select
        ImZoomed = False
        ZoomOn = False
        RunButClicked = False

        PreTabIndex = Index 'reset pretabindex
        ' MainMenu_Activated rebuilds the screen for the new Task after the zoom and run flags are
        ' cleared.
        MainMenu_Activated(Me, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Switching between 3-D and 2-D clears zoom, resets the scroll bars, and sets both 2-D factors
    ''' to zero before redrawing the inlet.
    ''' </summary>
    Private Sub ThreeDBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ThreeDBut.Click
        ImZoomed = False
        ZoomOn = False
        SetScroll()
        PFactorX = 0
        PFactorY = 0
        PlotInlet()
    End Sub

    Private Sub VolBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles VolBut.Click
        ' VolumeOn copies the button's check state, then the hydrograph is redrawn.
        VolumeOn = VolBut.Checked
        PlotHyd()
    End Sub

    Private Sub ZOOMBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZOOMBUT.Click
        ' A second click finishes the zoom through Pic1_MouseUp. A button click carries plain
        ' EventArgs, so a left-button event at point 0,0 is built for it.
        If ZoomOn Then
            ' Pic1_MouseUp disposes the plot's bitmap, which still shows: the plot gets a new one first.
            Pic1.CreateHydroGraphics()
            Call Pic1_MouseUp(eventSender, If(TryCast(eventArgs, System.Windows.Forms.MouseEventArgs), New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0)))
            Cursor = Cursors.Default
        Else
            ' A first click enters zoom mode: it keeps the shown image in oldImage and creates two
            ' blank bitmaps of Pic1's current size.
            ZoomOn = True
            Cursor = Cursors.SizeAll
            oldImage = Pic1.Image
            ImaBuf1 = New System.Drawing.Bitmap(Pic1.Width, Pic1.Height)
            ImaBuf2 = New System.Drawing.Bitmap(Pic1.Width, Pic1.Height)
        End If
        ' ImZoomed takes ZoomOn's value after the branch, so after a second click it reflects
        ' whatever Pic1_MouseUp left in ZoomOn.
        ImZoomed = ZoomOn
    End Sub

    Private Sub ZOOMOUTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZOOMOUTBUT.Click

        ' Each edge moves out by 10 percent of the current span, making the window 1.2 times as
        ' wide and tall. Example: SX1 = 0, SX2 = 100 gives ZX1 = -10 and ZX2 = 110; SY1 stays the
        ' upper edge, so it grows while SY2 falls.
        ZX1 = CSng(SX1 - 0.1 * (SX2 - SX1))
        ZY1 = CSng(SY1 + 0.1 * (SY1 - SY2))
        ZX2 = CSng(SX2 + 0.1 * (SX2 - SX1))
        ZY2 = CSng(SY2 - 0.1 * (SY1 - SY2))

        ' A zoom-out past a per-task limit beeps and leaves the window unchanged. Profile view
        ' limits tasks 1 and 2 by height against 1.5 * PADX, task 3 by 1000 wide or 100 high, and
        ' tasks 4 and 5 by width against 1.5 * PADX.
        If ProfBut.Checked Then
            Select Case Task
                Case 1, 2
                    If Abs(ZY1 - ZY2) > 1.5 * PADX Then
                        Beep()
                        Exit Sub
                    End If
                Case 3
                    If Abs(ZX2 - ZX1) > 1000 Or Abs(ZY1 - ZY2) > 100 Then
                        Beep()
                        Exit Sub

                    End If
                Case 4
                    If Abs(ZX1 - ZX2) > 1.5 * PADX Then
                        Beep()
                        Exit Sub

                    End If
                Case 5
                    If Abs(ZX1 - ZX2) > 1.5 * PADX Then
                        Beep()
                        Exit Sub

                    End If
            End Select
        Else ' if not Profile plot
            ' Other views check width against 1.5 * PADX and height against twice the span from
            ' YMINV to YMAXV.
            If Abs(ZX2 - ZX1) > 1.5 * PADX Or Abs(ZY1 - ZY2) > 2 * (YMAXV - YMINV) Then
                Beep()
                Exit Sub

            End If
        End If

        ' ZoomOn is True only while the plot routine runs and is cleared right after, once the
        ' scroll bars match the new window.
        ZoomOn = True
        SX1 = ZX1 : SY1 = ZY1 : SX2 = ZX2 : SY2 = ZY2
        SetScroll()
        Select Case Task
            Case 1
                PlotCulv()
            Case 2
                PlotChannel()
            Case 3
                PlotInlet()
            Case 4
                PlotHyd()
            Case 5
                PlotWeir()
        End Select
        ZoomOn = False
        Cursor = Cursors.Default

    End Sub

    Public Function GetPrintText(ByRef GridText As Object) As String
        '2006-01-23 Eliminated all Express Ghost Letters
        If HHVal(CStr(GridText)) <= 0 Then
            GetPrintText = My.Resources.ExpressApp_Unnecessay_Input
        Else
            GetPrintText = CStr(GridText)
        End If
    End Function

    Private Sub SCROLLX_Scroll(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles SCROLLX.Scroll

        ' Only EndScroll moves the window, so dragging the thumb redraws once on release, using
        ' the final NewValue.
        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                SCROLLX_Change(eventArgs.NewValue)
        End Select
    End Sub


    Private Sub SCROLLY_Scroll(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.ScrollEventArgs) Handles SCROLLY.Scroll

        Select Case eventArgs.Type
            Case System.Windows.Forms.ScrollEventType.EndScroll
                SCROLLY_Change(eventArgs.NewValue)
        End Select
    End Sub

    Private Sub TwoStateImageButton_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RadioButton8.MouseMove, RadioButton7.MouseMove, RadioButton6.MouseMove, RadioButton5.MouseMove, RadioButton4.MouseMove, RadioButton3.MouseMove, RadioButton20.MouseMove, RadioButton2.MouseMove, RadioButton19.MouseMove, RadioButton18.MouseMove, RadioButton17.MouseMove, RadioButton16.MouseMove, RadioButton15.MouseMove, RadioButton14.MouseMove, RadioButton13.MouseMove, RadioButton12.MouseMove, RadioButton11.MouseMove, RadioButton10.MouseMove, RadioButton1.MouseMove, RadioButton0.MouseMove, RadioButton9.MouseMove
        ' The two handlers below use late binding, allowed by Option Strict Off, to show image 1
        ' while the pointer is over a section button and image 0 after it leaves.
        sender.ImageIndex = 1
    End Sub

    Private Sub TwoStateImageButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton8.MouseLeave, RadioButton7.MouseLeave, RadioButton6.MouseLeave, RadioButton5.MouseLeave, RadioButton4.MouseLeave, RadioButton3.MouseLeave, RadioButton20.MouseLeave, RadioButton2.MouseLeave, RadioButton19.MouseLeave, RadioButton18.MouseLeave, RadioButton17.MouseLeave, RadioButton16.MouseLeave, RadioButton15.MouseLeave, RadioButton14.MouseLeave, RadioButton13.MouseLeave, RadioButton12.MouseLeave, RadioButton11.MouseLeave, RadioButton10.MouseLeave, RadioButton1.MouseLeave, RadioButton0.MouseLeave, RadioButton9.MouseLeave

        sender.ImageIndex = 0
    End Sub

    Private Sub TaskBut_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TaskBut4.MouseMove, TaskBut3.MouseMove, TaskBut2.MouseMove, TaskBut1.MouseMove, TaskBut0.MouseMove
        ' Hover images change only on unchecked tab buttons, so the checked image 2 set in
        ' TaskBut_CheckedChanged stays.
        If Not CBool(sender.Checked) Then
            sender.ImageIndex = 1
        End If

    End Sub

    Private Sub TaskBut_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TaskBut0.MouseLeave, TaskBut1.MouseLeave, TaskBut2.MouseLeave, TaskBut3.MouseLeave, TaskBut4.MouseLeave
        If Not CBool(sender.checked) Then
            sender.ImageIndex = 0
        End If

    End Sub

    Private Sub TaskBut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TaskBut4.CheckedChanged, TaskBut3.CheckedChanged, TaskBut2.CheckedChanged, TaskBut1.CheckedChanged, TaskBut0.CheckedChanged
        ' The checked tab shows image 2 and an unchecked one returns to image 0.
        If CBool(sender.checked) Then
            sender.ImageIndex = 2
        Else
            sender.ImageIndex = 0
        End If
    End Sub

    Private Sub DiagBut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DiagBut.CheckedChanged
        ' The caption shows the Plot text while checked and the Diag text otherwise.
        If CBool(sender.checked) Then
            sender.Text = My.Resources.MainMenu_Plot
        Else
            sender.Text = My.Resources.MainMenu_Diag_
        End If
    End Sub
    ''' <summary>
    ''' ThreeDBut and EGLBUT share this handler: image 1 while checked and image 0 otherwise.
    ''' </summary>
    Private Sub ThreeDBut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThreeDBut.CheckedChanged, EGLBUT.CheckedChanged
        If CBool(sender.checked) Then
            sender.ImageIndex = 1
        Else
            sender.ImageIndex = 0
        End If
    End Sub

    Private Sub MainMenu_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        '2005-11-30 Disallowed zero size
        '2006-12-05 if shrinking then resizing then sometimes a button is pushed
        If Me.Size.Width = 0 Or Me.Size.Height = 0 Then Exit Sub
        ' Any other size change reruns MainMenu_Activated to rebuild the screen; a zero width or
        ' height is skipped.
        MainMenu_Activated(Me, New EventArgs())
    End Sub
End Class
