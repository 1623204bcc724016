' Lays out and draws the hydrograph network diagram on Picture1, and handles the grid, icon,
' scrollbar, menu and button events around it. GRAPH sizes the panels and scrollbars, then
' GRAPHPLOT counts the network elements to set a user coordinate scale. It places one icon per
' element in XCORD/YCORD and centers the scrollbars. The currently selected element, HN, is shared
' across these handlers: icon clicks, grid row changes and GRAPH itself set it, and the dialogs
' and BUTNCHECK read it. CHANGE and SettingUpScreen act as guards, so that values set from code do
' not start redraws or grid refills.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class mainmen1
	Inherits System.Windows.Forms.UserControl
#Region "Windows Form Designer generated code "
#End Region

	
    'Label1 is not visual but click event is used to set scrollbars value to 0 for esthetic value


    Private Sub GRAPH()
        ' CHANGE stays 1 while the layout is rebuilt, so scrollbar value changes made from code
        ' are ignored by SCROLLX_Change. GRAPHPLOT clears it again once the scrollbars are set.
        CHANGE = 1
        ' The wait cursor is only put back at the end of this method.
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        MNUEXPORT.Enabled = False
        Picture1.Visible = False
        SCALEPANEL.Top = VB6Compatability.TwipsToPixelsY(DispT + 10.0F)
        SCALEPANEL.Top = VB6Compatability.TwipsToPixelsY(DispT - 350.0F)
        ' The positions are worked out in twips from the DispT/DispL/DispW/DispH display area and
        ' then converted to pixels. The scale panel is aligned to the right edge of that area.
        SCALEPANEL.Left = VB6Compatability.TwipsToPixelsX(DispL + DispW - VB6Compatability.PixelsToTwipsX(SCALEPANEL.Width))
        ' Picture1 starts just under the scale panel, with a 10% gap of the panel height, and
        ' takes the remaining display height.
        Picture1.Top = VB6Compatability.TwipsToPixelsY(DispT - 350.0F + VB6Compatability.PixelsToTwipsY(SCALEPANEL.Height) * 1.1)
        Picture1.Left = VB6Compatability.TwipsToPixelsX(DispL)
        Picture1.Width = VB6Compatability.TwipsToPixelsX(DispW)
        Picture1.Height = VB6Compatability.TwipsToPixelsY(DispH - VB6Compatability.PixelsToTwipsY(SCALEPANEL.Height))
        Picture1.Visible = True
        SCROLLY.Top = 0
        ' The vertical scrollbar sits on Picture1's right edge and the horizontal one on its
        ' bottom edge. Each leaves a 50-twip margin and stops short of the other bar so they do
        ' not overlap.
        SCROLLY.Left = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(Picture1.Width) - VB6Compatability.PixelsToTwipsX(SCROLLY.Width) - 50)
        SCROLLY.Height = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(Picture1.Height) - VB6Compatability.PixelsToTwipsY(SCROLLX.Height) - 50)
        SCROLLX.Left = 0
        SCROLLX.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(Picture1.Height) - VB6Compatability.PixelsToTwipsY(SCROLLX.Height) - 50)
        SCROLLX.Width = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(Picture1.Width) - VB6Compatability.PixelsToTwipsX(SCROLLY.Width) - 50)
        ' Picture1 is repainted before plotting, so the resized surface is current when GRAPHPLOT
        ' rescales it.
        Picture1.Refresh()
        GRAPHPLOT()
        ' When nothing is selected, the selection moves to the first empty slot in OGR. For
        ' example, with OGR = SCS, Combine, 0 the result is HN = 3. If every slot from 1 to DX is
        ' filled, HN stays 1.
        If HN = 0 Then
            HN = 1
            Dim i As Short
            For i = 1 To DX
                If CInt(OGR(i)) = 0 Then
                    HN = i
                    Exit For
                End If
            Next i
        End If
        BUTNCHECK()
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Builds the diagram in two passes over OGR(1..DX). The first pass counts element kinds to
    ''' size the user coordinate space. The second pass assigns each element a position and an icon,
    ''' moving left to right. Positions of later elements depend on XCORD/YCORD values already set
    ''' for earlier ones.
    ''' </summary>
    Private Sub GRAPHPLOT()
        Dim T1 As Single
        Dim i As Short 'i = rank of loop
        Dim Y9 As Short 'extreme point count
        Dim X8 As Short = 1
        Picture1.CreateHydroGraphics()
        Picture1.FillStyle = 1
        BASEX = 0.0#
        BASEY = 0.0#
        '''width of window is 1 Once you know the quantity of extreme start at 0 then add 1 unit of space for the top of last extreme
        X1 = 0.0#
        Y1 = 0.0#
        Dim k1 As Enums.EnumOGR
        ' Y9 counts the kinds that start a flow, which widen the diagram. X8 starts at 1 and
        ' counts the kinds that follow other elements, which deepen it.
        For i = 1 To DX
            k1 = OGR(i)
            Select Case k1
                Case Enums.EnumOGR.HydroApp_SCS_Runoff, Enums.EnumOGR.HydroApp_Diversion1, Enums.EnumOGR.HydroApp_Dekalb, Enums.EnumOGR.HydroApp_Mod__Rational, Enums.EnumOGR.HydroApp_Rational, Enums.EnumOGR.HydroApp_SBUH_Runoff, Enums.EnumOGR.HydroApp_Manual
                    Y9 = Y9 + 1
                    'depth of window is 1 Once you know the quantity of extreme start at 0 then add 1 unit of space for the top of last extreme
                Case Enums.EnumOGR.HydroApp_Combine, Enums.EnumOGR.HydroApp_Reach, Enums.EnumOGR.HydroApp_Reservoir, Enums.EnumOGR.HydroApp_Diversion2
                    X8 = X8 + 1
            End Select
        Next i
        ' Each counted element gets 2 units plus 1 spare unit. For example, 3 runoff entries and 2
        ' combine/reach entries give Y9 = 3 and X8 = 3, so X2 = 7 and Y2 = 7.
        X2 = Y9 * 2 + 1
        Y2 = X8 * 2 + 1
        Picture1.Scale(X1, Y1, X2, Y2)
        ' The full extents are saved here because SCROLLX_Change later shifts X1/X2 while
        ' scrolling.
        ExtX1 = X1
        ExtX2 = X2
        ExtY1 = Y1
        ExtY2 = Y2
        ' The ScaleRed values are 5% of each span, for example 0.35 for a span of 7.
        ScaleRedX = (X2 - X1) * 0.05
        ScaleRedY = (Y2 - Y1) * 0.05
        ' BASEX starts 2 units left of the first runoff position, because each runoff adds 2
        ' before it is placed. With X2 = 7 and Y9 = 3: (7 - 4) * 0.5 - 2 = -0.5, so the runoffs
        ' land at 1.5, 3.5 and 5.5.
        BASEX = (X2 - ((Y9 - 1) * 2)) * 0.5 - 2
        BASEY = 0.0#
        Dim j As Short
        Dim o As Short
        Dim s As Single
        Dim l As Single
        Dim r As Single
        Picture1.DrawWidth = 1
        Dim iht As Enums.EnumOGR
        For i = 1 To DX
            'it is very important that the hydrographs always be done starting from left to right
            'if not the change of the base integer may give unexpected results
            Image1(i).Visible = False
            iht = OGR(i)
            Select Case iht
                Case Enums.EnumOGR.HydroApp_SCS_Runoff, Enums.EnumOGR.HydroApp_Dekalb, Enums.EnumOGR.HydroApp_Mod__Rational, Enums.EnumOGR.HydroApp_Rational, Enums.EnumOGR.HydroApp_SBUH_Runoff, Enums.EnumOGR.HydroApp_Manual
                    '''''''''''''''''''''start the hydrograph at cordinate basex,basey
                    BASEX = BASEX + 2.0#
                    ' A position is only written when the model is not being modified, or when the
                    ' model is being modified and this element has no position yet (both
                    ' coordinates 0). This keeps existing coordinates while editing. The same test
                    ' guards every placed kind below.
                    If (OGR(i) <> 0 And Not ModelModify) Or (ModelModify And XCORD(i) = 0 And YCORD(i) = 0 And CInt(OGR(i)) <> 0) Then
                        XCORD(i) = BASEX
                        YCORD(i) = BASEY
                    End If
                    ' The icon is picked by runoff method, and Manual falls through to the picture
                    ' of Image1(0).
                    Select Case OGR(i)
                        Case Enums.EnumOGR.HydroApp_Dekalb, Enums.EnumOGR.HydroApp_Mod__Rational, Enums.EnumOGR.HydroApp_Rational
                            Image1(i).Image = RATBUT.Image
                        Case Enums.EnumOGR.HydroApp_SBUH_Runoff, Enums.EnumOGR.HydroApp_SCS_Runoff
                            Image1(i).Image = SCSBUT.Image
                        Case Else
                            Image1(i).Image = Image1(0).Image
                    End Select
                Case Enums.EnumOGR.HydroApp_Combine
                    '''''''''''''''''''''''''''''''''''''''''''''''
                    s = 0
                    l = 0
                    For j = 1 To i
                        If COMBOSEL(i, j) Then
                            l = l + XCORD(j)
                            s = s + 1
                        End If
                    Next j
                    If s > 0 Then
                        BASEX = l / s
                    End If
                    '''''''''''''''''''''''''''''''''''''''''''''''
                    BASEY = BASEY + 2.0#
                    If (OGR(i) <> 0 And Not ModelModify) Or (ModelModify And XCORD(i) = 0 And YCORD(i) = 0 And CInt(OGR(i)) <> 0) Then
                        XCORD(i) = BASEX
                        YCORD(i) = BASEY
                    End If
                    Image1(i).Image = ADDBUT.Image
                Case Enums.EnumOGR.HydroApp_Diversion1
                    ' The first diversion branch sits 1 unit left of XCORD(a(i)). The second
                    ' branch sits 1 unit right of it, on the same row as YCORD(B(i)), so the two
                    ' branches sit side by side.
                    BASEX = XCORD(a(i)) - 1 'draws a diversion
                    BASEY = BASEY + 2.0#
                    If (OGR(i) <> 0 And Not ModelModify) Or (ModelModify And XCORD(i) = 0 And YCORD(i) = 0 And CInt(OGR(i)) <> 0) Then
                        XCORD(i) = BASEX
                        YCORD(i) = BASEY
                    End If
                    Image1(i).Image = DIVERTBUT.Image
                Case Enums.EnumOGR.HydroApp_Diversion2
                    BASEX = XCORD(a(i)) + 1 'draws a diversion
                    BASEY = YCORD(B(i))
                    If (OGR(i) <> 0 And Not ModelModify) Or (ModelModify And XCORD(i) = 0 And YCORD(i) = 0 And CInt(OGR(i)) <> 0) Then
                        XCORD(i) = BASEX
                        YCORD(i) = BASEY
                    End If
                    Image1(i).Image = DIVERTBUT.Image
                Case Enums.EnumOGR.HydroApp_Reach
                    ' Reaches and reservoirs line up in the same column as the element at
                    ' XCORD(B(i)).
                    BASEX = XCORD(B(i))
                    BASEY = BASEY + 2.0#
                    If (OGR(i) <> 0 And Not ModelModify) Or (ModelModify And XCORD(i) = 0 And YCORD(i) = 0 And CInt(OGR(i)) <> 0) Then
                        XCORD(i) = BASEX
                        YCORD(i) = BASEY
                    End If
                    Image1(i).Image = REACHBUT.Image
                Case Enums.EnumOGR.HydroApp_Reservoir
                    BASEX = XCORD(B(i))
                    BASEY = BASEY + 2.0#
                    If (OGR(i) <> 0 And Not ModelModify) Or (ModelModify And XCORD(i) = 0 And YCORD(i) = 0 And CInt(OGR(i)) <> 0) Then
                        XCORD(i) = BASEX
                        YCORD(i) = BASEY
                    End If
                    ' A reservoir flagged in PondConnect borrows the picture of Image1(51) instead
                    ' of RESBUT.
                    If PondConnect(i) Then
                        Image1(i).Image = Image1(51).Image
                    Else
                        Image1(i).Image = RESBUT.Image
                    End If
                Case Else
                    ' Empty or unknown slots are reset to (0, 0). That is the same "unplaced"
                    ' marker the ModelModify test above looks for.
                    XCORD(i) = 0.0#
                    YCORD(i) = 0.0#
            End Select
        Next i
        ''''September 1, 2006 'the following code centers objects on X = 0 line if model has grown unproportionally to left or right
        If ModelModify = False Then
            ' The layout is shifted horizontally so that the mean X of all occupied slots falls on
            ' half the width. For example, positions 1.5, 3.5 and 5.5 have a mean of 3.5, and with
            ' a width of 7 the shift r is 0.
            o = 0
            r = 0
            For i = 1 To DX
                If CInt(OGR(i)) <> 0 Then
                    o = o + 1
                    r = r + XCORD(i)
                End If
            Next i
            If o > 0 Then
                r = (r) / (o)
                r = (X2 - X1) * 0.5 - r
                For i = 1 To DX
                    If CInt(OGR(i)) <> 0 Then
                        XCORD(i) = XCORD(i) + r
                    End If
                Next i
            End If
            'tests if top is not too high and offscale....if it is...push all hydrographs down
            'if it is for scale error, then this will allow us to redraw it better by fixing it easier after...2005.02.23.
            T1 = 0
            For i = 1 To DX
                ' Icon heights are converted from pixels to the user scale set above, so this
                ' check depends on the Scale call having been made first.
                If CInt(OGR(i)) <> 0 And YCORD(i) <= Y1 + HeightFromPixelsToUserMode(Image1(i).Height) Then
                    T1 = Y1 + HeightFromPixelsToUserMode(Image1(i).Height) * 1.5
                End If
            Next i
            For i = 1 To DX
                If CInt(OGR(i)) <> 0 Then
                    YCORD(i) = YCORD(i) + T1
                End If
            Next i
        End If
        ''''end of .....September 1, 2006
        SCROLLPLOT()
        ' The scrollbar ranges are set while CHANGE is 1, so these assignments do not trigger a
        ' rescroll.
        CHANGE = 1
        SCROLLY.Minimum = CInt(Y1)
        ' A WinForms scrollbar can only reach Maximum - LargeChange + 1 from the user side. Adding
        ' LargeChange - 1 lets the thumb reach Y2 itself.
        SCROLLY.Maximum = CInt(Y2 + SCROLLY.LargeChange - 1)
        ' Both thumbs start in the middle of the span. CInt rounds halves to even, so a midpoint
        ' of 3.5 becomes 4.
        SCROLLY.Value = CInt(Y1 + ((Y2 - Y1) * 0.5))
        SCROLLX.Minimum = CInt(X1)
        SCROLLX.Maximum = CInt(X2 + SCROLLX.LargeChange - 1)
        SCROLLX.Value = CInt(X1 + ((X2 - X1) * 0.5))
        CHANGE = 0
        ' When the model is being modified, the REDRAW button's handler is run directly after
        ' layout.
        If ModelModify Then
            REDRAW_ClickEvent(REDRAW, New System.EventArgs())
        End If
        For i = 1 To DX
            If CInt(OGR(i)) <> 0 Then
                Image1(i).Visible = True
            End If
        Next i
        ' The selected element gets a 3D border; during screen setup the borders are left as they
        ' are.
        If Not SettingUpScreen Then
            For i = 1 To DX
                If i = HN Then
                    Image1(i).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                Else
                    Image1(i).BorderStyle = System.Windows.Forms.BorderStyle.None
                End If
            Next i
        End If
    End Sub
    ''' <summary>
    ''' CheckedChanged fires both for the button being unchecked and for the one being checked, so
    ''' only the checked one is handled.
    ''' </summary>
    Private Sub Frequency_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Frequency_7.CheckedChanged, _Frequency_6.CheckedChanged, _Frequency_5.CheckedChanged, _Frequency_4.CheckedChanged, _Frequency_3.CheckedChanged, _Frequency_2.CheckedChanged, _Frequency_1.CheckedChanged, _Frequency_0.CheckedChanged
        If eventSender.Checked Then
            ' FIndex is 1-based, so the first radio button in the Frequency array gives FIndex =
            ' 1.
            Dim index As Short = Frequency.IndexOf(CType(eventSender, System.Windows.Forms.RadioButton))
            If Not SettingUpScreen Then
                ' SettingUpScreen is raised while the grid refills, so selection events raised by
                ' the refill are ignored. It also blocks nested frequency changes. The grid is
                ' only refilled when it is on and the second tab is showing.
                SettingUpScreen = True
                FIndex = index + 1
                If GridOn And Tab1.SelectedIndex = 1 Then FillGridData_TGrid()
                SettingUpScreen = False
            End If
        End If
    End Sub
    Private Sub Grid_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grid.DoubleClick
        ' Opens the edit dialog that matches the kind of the selected element. A slot with no
        ' matching kind opens nothing.
        Select Case OGR(HN)
            Case Enums.EnumOGR.HydroApp_SBUH_Runoff
                ADDSBUH.ShowDialog()
            Case Enums.EnumOGR.HydroApp_SCS_Runoff
                ADDSCS.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Rational, Enums.EnumOGR.HydroApp_Dekalb, Enums.EnumOGR.HydroApp_Mod__Rational
                ADDRAT.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Manual
                ADDMAN.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Combine
                COMBINE.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Diversion1, Enums.EnumOGR.HydroApp_Diversion2
                ' DiversionEdit is set before both diversion kinds open the same DIVERT dialog.
                DiversionEdit = 1
                DIVERT.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Reach
                REACH.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Reservoir
                POND.ShowDialog()
        End Select
    End Sub

    Private Sub Grid_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseDown
        ' A right click swaps in the MNUEDITCON context menu.
        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            ContextMenuStrip = MNUEDITCON
        End If

    End Sub
    Private Sub Grid_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseMove
        ' The drag tooltip is only shown over the fixed header rows above movable (non-fixed)
        ' columns; elsewhere it is cleared.
        If (Grid.MouseRow <= Grid.FixedRows - 1 And Grid.MouseCol > Grid.FixedCols - 1) Then
            ToolTip1.SetToolTip(Grid, My.Resources.Resources.mainmen1_Drag_column_to_move)
        Else
            ToolTip1.SetToolTip(Grid, String.Empty)
        End If

    End Sub
    Private Sub Grid_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grid.RowColChange
        If Not SettingUpScreen Then
            ' Grid row r selects element r - 1, and rows 0 and 1 both select element 1. This is
            ' skipped while SettingUpScreen is raised during a grid refill.
            HN = Grid.Row - 1
            If HN < 1 Then HN = 1
            BUTNCHECK()
        End If
    End Sub
    ''' <summary>
    ''' Scrolling moves the X window without changing its width: newValue becomes its center. For
    ''' example, with X1 = 0, X2 = 7 and newValue = 5, the window becomes 1.5 to 8.5. The surface is
    ''' cleared and SCROLLPLOT redraws it. Changes made while CHANGE = 1 are ignored.
    ''' </summary>
    Private Sub SCROLLX_Change(ByVal newValue As Integer)
        If CHANGE <> 1 Then
            Dim XR As Single = X2 - X1
            X1 = CSng(newValue - (0.5 * XR))
            X2 = X1 + XR
            Picture1.Scale(X1, Y1, X2, Y2)
            Picture1.Cls()
            SCROLLPLOT()
        End If
    End Sub
    Private Sub IDFBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IDFBUT.Click
        ' The wait cursor covers only the time the modal IDFCOEFF dialog is open.
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        IDFCOEFF.ShowDialog()
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub Image1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
        _Image1_99.Click, _Image1_98.Click, _Image1_97.Click, _Image1_96.Click, _Image1_95.Click, _Image1_94.Click, _Image1_93.Click, _Image1_92.Click, _Image1_91.Click, _Image1_90.Click, _
        _Image1_89.Click, _Image1_88.Click, _Image1_87.Click, _Image1_86.Click, _Image1_85.Click, _Image1_84.Click, _Image1_83.Click, _Image1_82.Click, _Image1_81.Click, _Image1_80.Click, _
        _Image1_79.Click, _Image1_78.Click, _Image1_77.Click, _Image1_76.Click, _Image1_75.Click, _Image1_74.Click, _Image1_73.Click, _Image1_72.Click, _Image1_71.Click, _Image1_70.Click, _
        _Image1_69.Click, _Image1_68.Click, _Image1_67.Click, _Image1_66.Click, _Image1_65.Click, _Image1_64.Click, _Image1_63.Click, _Image1_62.Click, _Image1_61.Click, _Image1_60.Click, _
        _Image1_59.Click, _Image1_58.Click, _Image1_57.Click, _Image1_56.Click, _Image1_55.Click, _Image1_54.Click, _Image1_53.Click, _Image1_52.Click, _Image1_51.Click, _Image1_50.Click, _
        _Image1_49.Click, _Image1_48.Click, _Image1_47.Click, _Image1_46.Click, _Image1_45.Click, _Image1_44.Click, _Image1_43.Click, _Image1_42.Click, _Image1_41.Click, _Image1_40.Click, _
        _Image1_39.Click, _Image1_38.Click, _Image1_37.Click, _Image1_36.Click, _Image1_35.Click, _Image1_34.Click, _Image1_33.Click, _Image1_32.Click, _Image1_31.Click, _Image1_30.Click, _
        _Image1_29.Click, _Image1_28.Click, _Image1_27.Click, _Image1_26.Click, _Image1_25.Click, _Image1_24.Click, _Image1_23.Click, _Image1_22.Click, _Image1_21.Click, _Image1_20.Click, _
        _Image1_19.Click, _Image1_18.Click, _Image1_17.Click, _Image1_16.Click, _Image1_15.Click, _Image1_14.Click, _Image1_13.Click, _Image1_12.Click, _Image1_11.Click, _Image1_10.Click, _
        _Image1_9.Click, _Image1_8.Click, _Image1_7.Click, _Image1_6.Click, _Image1_5.Click, _Image1_4.Click, _Image1_3.Click, _Image1_2.Click, _Image1_1.Click, _Image1_0.Click
        ' The handler works out the index of the clicked icon in the Image1 array, opens the
        ' editor on a quick repeat click, then makes that icon the selection.
        Dim CurrentClickTime As Date
        ' PrevClickIndex is Static, so it keeps its value between calls. Starting at -1 means the
        ' first click can never count as a double click. PrevClickTime is a class field rather
        ' than a local.
        Static PrevClickIndex As Short = -1
        Dim YY As Short
        Dim i As Short
        YY = CShort(Image1.IndexOf(eventSender))

        CurrentClickTime = Now
        ' Double clicks are detected by timing consecutive clicks against the system double-click
        ' interval. Only consecutive clicks on the same icon count, and the edit dialog opens
        ' before the selection below is updated.
        If YY = PrevClickIndex AndAlso CurrentClickTime.Subtract(PrevClickTime).TotalMilliseconds < GetDoubleClickTime() Then Image1_DoubleClick(eventSender, eventArgs)

        PrevClickTime = CurrentClickTime
        PrevClickIndex = YY

        ' The selection border uses FixedSingle here, while GRAPHPLOT uses Fixed3D. Image1(0) is
        ' never given a border because the loop starts at 1.
        HN = CShort(YY)
        For i = 1 To DX
            If i = YY Then
                Image1(i).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Else
                Image1(i).BorderStyle = System.Windows.Forms.BorderStyle.None
            End If
        Next i
        ' Outside setup, printing is narrowed to just the clicked element by setting the From and
        ' To range to HN.
        If Not SettingUpScreen Then
            PRINTMENU.PRINTHYDS.CheckState = System.Windows.Forms.CheckState.Checked
            FromHyd = HN
            ToHyd = HN
        End If
        BUTNCHECK()
    End Sub
    Private Sub Image1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
        _Image1_99.DoubleClick, _Image1_98.DoubleClick, _Image1_97.DoubleClick, _Image1_96.DoubleClick, _Image1_95.DoubleClick, _Image1_94.DoubleClick, _Image1_93.DoubleClick, _Image1_92.DoubleClick, _Image1_91.DoubleClick, _Image1_90.DoubleClick, _
        _Image1_89.DoubleClick, _Image1_88.DoubleClick, _Image1_87.DoubleClick, _Image1_86.DoubleClick, _Image1_85.DoubleClick, _Image1_84.DoubleClick, _Image1_83.DoubleClick, _Image1_82.DoubleClick, _Image1_81.DoubleClick, _Image1_80.DoubleClick, _
        _Image1_79.DoubleClick, _Image1_78.DoubleClick, _Image1_77.DoubleClick, _Image1_76.DoubleClick, _Image1_75.DoubleClick, _Image1_74.DoubleClick, _Image1_73.DoubleClick, _Image1_72.DoubleClick, _Image1_71.DoubleClick, _Image1_70.DoubleClick, _
        _Image1_69.DoubleClick, _Image1_68.DoubleClick, _Image1_67.DoubleClick, _Image1_66.DoubleClick, _Image1_65.DoubleClick, _Image1_64.DoubleClick, _Image1_63.DoubleClick, _Image1_62.DoubleClick, _Image1_61.DoubleClick, _Image1_60.DoubleClick, _
        _Image1_59.DoubleClick, _Image1_58.DoubleClick, _Image1_57.DoubleClick, _Image1_56.DoubleClick, _Image1_55.DoubleClick, _Image1_54.DoubleClick, _Image1_53.DoubleClick, _Image1_52.DoubleClick, _Image1_51.DoubleClick, _Image1_50.DoubleClick, _
        _Image1_49.DoubleClick, _Image1_48.DoubleClick, _Image1_47.DoubleClick, _Image1_46.DoubleClick, _Image1_45.DoubleClick, _Image1_44.DoubleClick, _Image1_43.DoubleClick, _Image1_42.DoubleClick, _Image1_41.DoubleClick, _Image1_40.DoubleClick, _
        _Image1_39.DoubleClick, _Image1_38.DoubleClick, _Image1_37.DoubleClick, _Image1_36.DoubleClick, _Image1_35.DoubleClick, _Image1_34.DoubleClick, _Image1_33.DoubleClick, _Image1_32.DoubleClick, _Image1_31.DoubleClick, _Image1_30.DoubleClick, _
        _Image1_29.DoubleClick, _Image1_28.DoubleClick, _Image1_27.DoubleClick, _Image1_26.DoubleClick, _Image1_25.DoubleClick, _Image1_24.DoubleClick, _Image1_23.DoubleClick, _Image1_22.DoubleClick, _Image1_21.DoubleClick, _Image1_20.DoubleClick, _
        _Image1_19.DoubleClick, _Image1_18.DoubleClick, _Image1_17.DoubleClick, _Image1_16.DoubleClick, _Image1_15.DoubleClick, _Image1_14.DoubleClick, _Image1_13.DoubleClick, _Image1_12.DoubleClick, _Image1_11.DoubleClick, _Image1_10.DoubleClick, _
        _Image1_9.DoubleClick, _Image1_8.DoubleClick, _Image1_7.DoubleClick, _Image1_6.DoubleClick, _Image1_5.DoubleClick, _Image1_4.DoubleClick, _Image1_3.DoubleClick, _Image1_2.DoubleClick, _Image1_1.DoubleClick, _Image1_0.DoubleClick
        ' The index comes from the sender's position in the Image1 array, not from HN, so the
        ' dialog matches the icon that was actually clicked.
        Dim HydNo As Short 'hydrograph #
        HydNo = CShort(Image1.IndexOf(eventSender))
        Select Case OGR(HydNo)
            Case Enums.EnumOGR.HydroApp_SBUH_Runoff
                ADDSBUH.ShowDialog()
            Case Enums.EnumOGR.HydroApp_SCS_Runoff
                ADDSCS.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Rational, Enums.EnumOGR.HydroApp_Mod__Rational
                ADDRAT.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Dekalb
                ADDRAT.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Manual
                ADDMAN.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Combine
                COMBINE.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Diversion1, Enums.EnumOGR.HydroApp_Diversion2
                DiversionEdit = 1
                DIVERT.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Reach
                REACH.ShowDialog()
            Case Enums.EnumOGR.HydroApp_Reservoir
                POND.ShowDialog()
            ' A click on an empty slot only resets both scrollbars to 0 and opens no dialog.
            Case Enums.EnumOGR.NONE
                SCROLLY.Value = 0
                SCROLLX.Value = 0
                Exit Sub
        End Select
    End Sub
    Private Sub Image1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles _
        _Image1_99.MouseDown, _Image1_98.MouseDown, _Image1_97.MouseDown, _Image1_96.MouseDown, _Image1_95.MouseDown, _Image1_94.MouseDown, _Image1_93.MouseDown, _Image1_92.MouseDown, _Image1_91.MouseDown, _Image1_90.MouseDown, _
        _Image1_89.MouseDown, _Image1_88.MouseDown, _Image1_87.MouseDown, _Image1_86.MouseDown, _Image1_85.MouseDown, _Image1_84.MouseDown, _Image1_83.MouseDown, _Image1_82.MouseDown, _Image1_81.MouseDown, _Image1_80.MouseDown, _
        _Image1_79.MouseDown, _Image1_78.MouseDown, _Image1_77.MouseDown, _Image1_76.MouseDown, _Image1_75.MouseDown, _Image1_74.MouseDown, _Image1_73.MouseDown, _Image1_72.MouseDown, _Image1_71.MouseDown, _Image1_70.MouseDown, _
        _Image1_69.MouseDown, _Image1_68.MouseDown, _Image1_67.MouseDown, _Image1_66.MouseDown, _Image1_65.MouseDown, _Image1_64.MouseDown, _Image1_63.MouseDown, _Image1_62.MouseDown, _Image1_61.MouseDown, _Image1_60.MouseDown, _
        _Image1_59.MouseDown, _Image1_58.MouseDown, _Image1_57.MouseDown, _Image1_56.MouseDown, _Image1_55.MouseDown, _Image1_54.MouseDown, _Image1_53.MouseDown, _Image1_52.MouseDown, _Image1_51.MouseDown, _Image1_50.MouseDown, _
        _Image1_49.MouseDown, _Image1_48.MouseDown, _Image1_47.MouseDown, _Image1_46.MouseDown, _Image1_45.MouseDown, _Image1_44.MouseDown, _Image1_43.MouseDown, _Image1_42.MouseDown, _Image1_41.MouseDown, _Image1_40.MouseDown, _
        _Image1_39.MouseDown, _Image1_38.MouseDown, _Image1_37.MouseDown, _Image1_36.MouseDown, _Image1_35.MouseDown, _Image1_34.MouseDown, _Image1_33.MouseDown, _Image1_32.MouseDown, _Image1_31.MouseDown, _Image1_30.MouseDown, _
        _Image1_29.MouseDown, _Image1_28.MouseDown, _Image1_27.MouseDown, _Image1_26.MouseDown, _Image1_25.MouseDown, _Image1_24.MouseDown, _Image1_23.MouseDown, _Image1_22.MouseDown, _Image1_21.MouseDown, _Image1_20.MouseDown, _
        _Image1_19.MouseDown, _Image1_18.MouseDown, _Image1_17.MouseDown, _Image1_16.MouseDown, _Image1_15.MouseDown, _Image1_14.MouseDown, _Image1_13.MouseDown, _Image1_12.MouseDown, _Image1_11.MouseDown, _Image1_10.MouseDown, _
        _Image1_9.MouseDown, _Image1_8.MouseDown, _Image1_7.MouseDown, _Image1_6.MouseDown, _Image1_5.MouseDown, _Image1_4.MouseDown, _Image1_3.MouseDown, _Image1_2.MouseDown, _Image1_1.MouseDown, _Image1_0.MouseDown
        Dim YY As Short
        YY = CShort(Image1.IndexOf(eventSender))
        ' Pressing on an icon selects it straight away, before any Click event.
        HN = CShort(YY)
        ' The cursor is set through the Windows LoadCursor/SetCursor calls, with a system cursor
        ' ID.
        SetCursor(LoadCursor(0, 32649))

        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            ' A right-button press starts a move drag that carries the PictureBox itself.
            ' DoDragDrop does not return until the drop finishes or is cancelled.
            Image1(YY).DoDragDrop(Image1(YY), System.Windows.Forms.DragDropEffects.Move)
        End If

    End Sub
    Private Sub Image1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles _
        _Image1_99.MouseMove, _Image1_98.MouseMove, _Image1_97.MouseMove, _Image1_96.MouseMove, _Image1_95.MouseMove, _Image1_94.MouseMove, _Image1_93.MouseMove, _Image1_92.MouseMove, _Image1_91.MouseMove, _Image1_90.MouseMove, _
        _Image1_89.MouseMove, _Image1_88.MouseMove, _Image1_87.MouseMove, _Image1_86.MouseMove, _Image1_85.MouseMove, _Image1_84.MouseMove, _Image1_83.MouseMove, _Image1_82.MouseMove, _Image1_81.MouseMove, _Image1_80.MouseMove, _
        _Image1_79.MouseMove, _Image1_78.MouseMove, _Image1_77.MouseMove, _Image1_76.MouseMove, _Image1_75.MouseMove, _Image1_74.MouseMove, _Image1_73.MouseMove, _Image1_72.MouseMove, _Image1_71.MouseMove, _Image1_70.MouseMove, _
        _Image1_69.MouseMove, _Image1_68.MouseMove, _Image1_67.MouseMove, _Image1_66.MouseMove, _Image1_65.MouseMove, _Image1_64.MouseMove, _Image1_63.MouseMove, _Image1_62.MouseMove, _Image1_61.MouseMove, _Image1_60.MouseMove, _
        _Image1_59.MouseMove, _Image1_58.MouseMove, _Image1_57.MouseMove, _Image1_56.MouseMove, _Image1_55.MouseMove, _Image1_54.MouseMove, _Image1_53.MouseMove, _Image1_52.MouseMove, _Image1_51.MouseMove, _Image1_50.MouseMove, _
        _Image1_49.MouseMove, _Image1_48.MouseMove, _Image1_47.MouseMove, _Image1_46.MouseMove, _Image1_45.MouseMove, _Image1_44.MouseMove, _Image1_43.MouseMove, _Image1_42.MouseMove, _Image1_41.MouseMove, _Image1_40.MouseMove, _
        _Image1_39.MouseMove, _Image1_38.MouseMove, _Image1_37.MouseMove, _Image1_36.MouseMove, _Image1_35.MouseMove, _Image1_34.MouseMove, _Image1_33.MouseMove, _Image1_32.MouseMove, _Image1_31.MouseMove, _Image1_30.MouseMove, _
        _Image1_29.MouseMove, _Image1_28.MouseMove, _Image1_27.MouseMove, _Image1_26.MouseMove, _Image1_25.MouseMove, _Image1_24.MouseMove, _Image1_23.MouseMove, _Image1_22.MouseMove, _Image1_21.MouseMove, _Image1_20.MouseMove, _
        _Image1_19.MouseMove, _Image1_18.MouseMove, _Image1_17.MouseMove, _Image1_16.MouseMove, _Image1_15.MouseMove, _Image1_14.MouseMove, _Image1_13.MouseMove, _Image1_12.MouseMove, _Image1_11.MouseMove, _Image1_10.MouseMove, _
        _Image1_9.MouseMove, _Image1_8.MouseMove, _Image1_7.MouseMove, _Image1_6.MouseMove, _Image1_5.MouseMove, _Image1_4.MouseMove, _Image1_3.MouseMove, _Image1_2.MouseMove, _Image1_1.MouseMove, _Image1_0.MouseMove
        ' Button and Shift are rebuilt VB6-style from the .NET flag values by integer division.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim x As Single = VB6Compatability.PixelsToTwipsX(eventArgs.X)
        Dim y As Single = VB6Compatability.PixelsToTwipsY(eventArgs.Y)

        Dim YY As Short = CShort(Image1.IndexOf(eventSender))
        ' The tooltip shows the slot number, the readable name of its OGR kind and its HYDID.
        ToolTip1.SetToolTip(Image1(YY), String.Format(My.Resources.Resources.mainmen1_Hyd__No__0_____1_____2_, Str(YY), EnumFuncs.EnumToString(GetType(Enums.EnumOGR), OGR(YY), True), HYDID(YY)))
        SetCursor(LoadCursor(0, 32649))

    End Sub
    Private Sub INSERTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles INSERTBUT.Click
        ' The toolbar button runs the same code as the Insert menu item.
        MNUINSERT_Click(MNUINSERT, New System.EventArgs())
    End Sub
    Private Sub INSERTBUT_MouseMoveEvent(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles INSERTBUT.MouseMove
        ' The tooltip shows HN as the number the new hydrograph would take.
        ToolTip1.SetToolTip(INSERTBUT, My.Resources.Resources.mainmen1_Insert_new_hydrograph_No__ + HHVB6.Format(HN, "0"))
    End Sub
    Private Sub Label1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        SCROLLY.Value = 0
        SCROLLX.Value = 0
    End Sub
    Public Sub MNUAPPEAR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUAPPEAR.Click
        ' The acre-feet menu check mark is brought in line with the AcreFeet setting each time
        ' this menu is clicked.
        Select Case AcreFeet
            Case True
                UseAcrefeetToolStripMenuItem.Checked = True
            Case False
                UseAcrefeetToolStripMenuItem.Checked = False
        End Select
    End Sub
    Public Sub MNUCOMBINE_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUCOMBINE.Click, MNUCOMBINECON.Click
        Dim i As Short
        Dim ADD1 As String = String.Empty
        Dim ADD2 As String = String.Empty
        Dim Y As Short
        Dim Z As Short
        ' Searches the entries before the selected one, 1 to HN - 1, for two occupied slots. ADD1
        ' takes the first one found, and ADD2 searches only after it.
        Y = CShort(HN - 1)
        For i = 1 To Y
            If CInt(OGR(i)) <> 0 Then
                ADD1 = EnumFuncs.EnumToString(GetType(Enums.EnumOGR), OGR(i), True)
                Exit For
            End If
        Next i
        ' If the first search found nothing, i ends at HN, so Z = HN + 1 and the second loop does
        ' not run. Otherwise the second search starts just past the slot ADD1 came from. For
        ' example, with HN = 5 and occupied slots 2 and 3, ADD1 comes from slot 2 and ADD2 from
        ' slot 3.
        Z = CShort(i + 1)
        Y = CShort(HN - 1)
        For i = Z To Y
            If CInt(OGR(i)) <> 0 Then
                ADD2 = EnumFuncs.EnumToString(GetType(Enums.EnumOGR), OGR(i), True)
                Exit For
            End If
        Next i
        ' The combine dialog only opens when at least two occupied entries come before the
        ' selection. With HN of 1 or less, both searches are empty and the message is shown.
        If ADD1 = String.Empty Or ADD2 = String.Empty Then
            Msg = My.Resources.Resources.mainmen1_There_are_no_available_hydrographs_to_add_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.Resources.HydroApp_Data_Error)
        Else
            COMBINE.ShowDialog()
        End If
    End Sub


End Class
