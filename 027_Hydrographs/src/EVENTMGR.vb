' Lets the user view and edit, for eight rows, precipitation values in eight columns (SCS, SCS6H,
' Huff1 to Huff4, HufIndy, CUSTOM) plus an active flag per row, all held in shared arrays indexed
' from 1 that this form does not declare. EVENTMGR_Activated copies the arrays into the text boxes
' and checkboxes. OKBUT_Click copies them back with a 0 to 50 range check. The open and save
' buttons move the arrays to and from a .pcp text file. Each text and checkbox change handler
' enables OK and the refresh disables it last, so an enabled OK marks edits not yet committed to
' the arrays.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Hydrographs.VB6Compatability

Friend Class EVENTMGR
    Inherits System.Windows.Forms.Form
    '- EVENTMgr.frm - Tell the program what events are active

    Const OFN_READONLY As Integer = 1
    ''' <summary>
    ''' Each OFN value is a distinct power of two, so several can be combined into one flags word
    ''' with Or.
    ''' </summary>
    Const OFN_OVERWRITEPROMPT As Integer = 2
    Const OFN_HIDEREADONLY As Integer = 4
    Const OFN_NOCHANGEDIR As Integer = 8
    Const OFN_SHOWHELP As Integer = 16
    Const OFN_NOVALIDATE As Integer = 256
    Const OFN_ALLOWMULTISELECT As Integer = 512
    Const OFN_EXTENTIONDIFFERENT As Integer = 1024
    Const OFN_PATHMUSTEXIST As Integer = 2048
    Const OFN_FILEMUSTEXIST As Integer = 4096
    Const OFN_CREATEPROMPT As Integer = 8192
    Const OFN_SHAREAWARE As Integer = 16384
    Const OFN_NOREADONLYRETURN As Integer = 32768
    ''' <summary>
    ''' Each control list must hold one control per row, in row order at positions 0 to 7. Handlers
    ''' map a sender to its row with IndexOf, and the shared arrays use that row plus 1, so an
    ''' out-of-order list would read or write the wrong row.
    ''' </summary>
    Public Active As New System.Collections.Generic.List(Of System.Windows.Forms.CheckBox)

    Public CUSTOM As New System.Collections.Generic.List(Of System.Windows.Forms.TextBox)

    Public HufIndy As New System.Collections.Generic.List(Of System.Windows.Forms.TextBox)

    Public Huff1 As New System.Collections.Generic.List(Of System.Windows.Forms.TextBox)

    Public Huff2 As New System.Collections.Generic.List(Of System.Windows.Forms.TextBox)

    Public Huff3 As New System.Collections.Generic.List(Of System.Windows.Forms.TextBox)

    Public Huff4 As New System.Collections.Generic.List(Of System.Windows.Forms.TextBox)

    Public Label1 As New System.Collections.Generic.List(Of System.Windows.Forms.Label)

    Public SCS As New System.Collections.Generic.List(Of System.Windows.Forms.TextBox)

    Public SCS6H As New System.Collections.Generic.List(Of System.Windows.Forms.TextBox)

    Public SSPanel1 As New System.Collections.Generic.List(Of System.Windows.Forms.Label)

    ''' <summary>
    ''' Enables OK the same way each edit handler below does, marking the form as holding edits not
    ''' yet copied into the shared arrays.
    ''' </summary>
    Private Sub EDITHYD()
        OKBUT.Enabled = True
    End Sub

    Private Sub ACTIVE_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Active_0.CheckStateChanged, _Active_1.CheckStateChanged, _Active_2.CheckStateChanged, _Active_3.CheckStateChanged, _Active_4.CheckStateChanged, _Active_5.CheckStateChanged, _Active_6.CheckStateChanged, _Active_7.CheckStateChanged

        ' IndexOf returns -1 for a sender that is not in the list, and in that case nothing
        ' changes.
        Dim Index As Short = Active.IndexOf(eventSender)
        If Index <> -1 Then
            ' Unchecking a row disables its eight entry boxes and checking re-enables them. The
            ' Indeterminate state matches neither case and leaves them as they are. The entered
            ' values are kept either way.
            Select Case Active.Item(Index).CheckState
                Case CheckState.Unchecked
                    SCS(Index).Enabled = False
                    SCS6H(Index).Enabled = False
                    Huff1(Index).Enabled = False
                    Huff2(Index).Enabled = False
                    Huff3(Index).Enabled = False
                    Huff4(Index).Enabled = False
                    HufIndy(Index).Enabled = False
                    CUSTOM(Index).Enabled = False
                Case CheckState.Checked
                    SCS(Index).Enabled = True
                    SCS6H(Index).Enabled = True
                    Huff1(Index).Enabled = True
                    Huff2(Index).Enabled = True
                    Huff3(Index).Enabled = True
                    Huff4(Index).Enabled = True
                    HufIndy(Index).Enabled = True
                    CUSTOM(Index).Enabled = True
            End Select
            ' Toggling a row counts as an edit, so OK becomes available to commit the new active
            ' flag.
            OKBUT.Enabled = True
        End If
    End Sub

    Private Sub CANCELBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CANCELBUT.Click
        Dim lastActive As Short

        ' Finds the first row from 1 to IDF whose stored active flag is set. It reads ACTIVEP, not
        ' the checkboxes, so checkbox changes not yet committed with OK have no effect here.
        lastActive = IDF
        FIndex = 1
        Do While FIndex <= lastActive
            If ACTIVEP(FIndex) Then Exit Do
            FIndex = FIndex + 1
        Loop

        ' When no flag is set, the scan leaves FIndex at IDF plus 1, for example 9 when IDF is 8,
        ' so the warning is shown, FIndex is reset to 1 and the form stays open. If ACTIVEP(3) is
        ' the first set flag, FIndex ends at 3 and the form closes with Cancel.
        If (FIndex < 1) Or (FIndex > IDF) Then
            Msg = My.Resources.EVENTMGR_There_must_be_at_least_1_active_return_period_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
            FIndex = 1
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub ClearBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CLEARBUT.Click
        Dim i As Short

        ' Only the text boxes are emptied; the checkboxes and the shared arrays are untouched
        ' until OK is pressed. Each cleared box raises TextChanged, which enables OK.
        For i = 0 To 7
            SCS(i).Text = String.Empty
            SCS6H(i).Text = String.Empty
            Huff1(i).Text = String.Empty
            Huff2(i).Text = String.Empty
            Huff3(i).Text = String.Empty
            Huff4(i).Text = String.Empty
            HufIndy(i).Text = String.Empty
            CUSTOM(i).Text = String.Empty
        Next i


    End Sub

    Private Sub CUSTOM_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CUSTOM_7.TextChanged, _CUSTOM_6.TextChanged, _CUSTOM_5.TextChanged, _CUSTOM_4.TextChanged, _CUSTOM_3.TextChanged, _CUSTOM_2.TextChanged, _CUSTOM_1.TextChanged, _CUSTOM_0.TextChanged

        Dim Index As Short = CUSTOM.IndexOf(eventSender)
        ' Any text change enables OK, including the changes made by Clear and by the refresh,
        ' which turns OK off again once it finishes.
        OKBUT.Enabled = True
    End Sub

    Private Sub CUSTOM_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CUSTOM_7.Enter, _CUSTOM_6.Enter, _CUSTOM_5.Enter, _CUSTOM_4.Enter, _CUSTOM_3.Enter, _CUSTOM_2.Enter, _CUSTOM_1.Enter, _CUSTOM_0.Enter

        Dim Index As Short = CUSTOM.IndexOf(eventSender)
        ' Entering any CUSTOM box passes that box to AutoSelectText, and the Enter handlers of the
        ' other columns do the same for their own boxes.
        AutoSelectText(CUSTOM(Index))
    End Sub

    ''' <summary>
    ''' Copies the shared array elements 1 to 8 into form rows 0 to 7. It has no Handles clause, so
    ''' it runs only where it is called: on load, after OK and after a file is opened.
    ''' </summary>
    Private Sub EVENTMGR_Activated()
        Dim i As Short

        For i = 1 To 8
            ' An EngValue of zero or less shows as an empty box, so a value that OK reset to 0
            ' comes back blank. Otherwise Value is shown with two decimals, for example 2.5 as
            ' "2.50". The same rule applies to every column below.
            If SCSP(i).EngValue <= 0 Then
                SCS(i - 1).Text = String.Empty
            Else
                SCS(i - 1).Text = HHVB6.Format(SCSP(i).Value, "0.00")
            End If
            If SCS6(i).EngValue <= 0 Then
                SCS6H(i - 1).Text = String.Empty
            Else
                SCS6H(i - 1).Text = HHVB6.Format(SCS6(i).Value, "0.00")
            End If
            If HUFFP(1, i).EngValue <= 0 Then
                Huff1(i - 1).Text = String.Empty
            Else
                Huff1(i - 1).Text = HHVB6.Format(HUFFP(1, i).Value, "0.00")
            End If
            If HUFFP(2, i).EngValue <= 0 Then
                Huff2(i - 1).Text = String.Empty
            Else
                Huff2(i - 1).Text = HHVB6.Format(HUFFP(2, i).Value, "0.00")
            End If
            If HUFFP(3, i).EngValue <= 0 Then
                Huff3(i - 1).Text = String.Empty
            Else
                Huff3(i - 1).Text = HHVB6.Format(HUFFP(3, i).Value, "0.00")
            End If
            If HUFFP(4, i).EngValue <= 0 Then
                Huff4(i - 1).Text = String.Empty
            Else
                Huff4(i - 1).Text = HHVB6.Format(HUFFP(4, i).Value, "0.00")
            End If
            If HUFFIndy(i).EngValue <= 0 Then
                HufIndy(i - 1).Text = String.Empty
            Else
                HufIndy(i - 1).Text = HHVB6.Format(HUFFIndy(i).Value, "0.00")
            End If
            If CUSTOMP(i).EngValue <= 0 Then
                CUSTOM(i - 1).Text = String.Empty
            Else
                CUSTOM(i - 1).Text = HHVB6.Format(CUSTOMP(i).Value, "0.00")
            End If
            ' Setting CheckState raises CheckStateChanged, which enables or disables that row's
            ' boxes, so each row's enablement follows its stored flag.
            Select Case ACTIVEP(i)
                Case True
                    Active(i - 1).CheckState = System.Windows.Forms.CheckState.Checked
                Case False
                    Active(i - 1).CheckState = System.Windows.Forms.CheckState.Unchecked
            End Select
        Next i

        Me.Text = My.Resources.EVENTMGR_Event_Manager___ & PRECIPTITLE
        ' This must come after all the assignments above, because each Text and CheckState change
        ' fires a handler that enables OK. Disabling it last leaves OK off right after a refresh.
        OKBUT.Enabled = False

    End Sub

    Private Sub EVENTMGR_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim unit As String
        ' Centres the form on the primary screen by converting to twips and back. Only X and Y are
        ' specified, so the size is unchanged. For a 1920-pixel-wide screen and an 800-pixel form,
        ' X comes out near 560.
        Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

        ' The unit text from LengthIn2CM goes into every column heading through each resource
        ' string's format placeholder.
        unit = LengthIn2CM.Unit

        Label_SCS24.Text = String.Format(My.Resources.EventMgr_SCS24hrPercip_Unit_Label, unit)
        Label_SCS6.Text = String.Format(My.Resources.EventMgr_SCS6hrPercip_Unit_Label, unit)
        Label_Huff1.Text = String.Format(My.Resources.EventMgr_Huff1stQt_Unit_Label, unit)
        Label_Huff2.Text = String.Format(My.Resources.EventMgr_Huff2ndQt_Unit_Label, unit)
        Label_Huff3.Text = String.Format(My.Resources.EventMgr_Huff3rdQt_Unit_Label, unit)
        Label_Huff4.Text = String.Format(My.Resources.EventMgr_Huff4thQt_Unit_Label, unit)
        Label_HuffIndy.Text = String.Format(My.Resources.EventMgr_HuffIndy_Unit_Label, unit)
        Label_Custom.Text = String.Format(My.Resources.EventMgr_CustomPrecip_Unit_Label, unit)

        ' Fills the rows from the shared arrays once the headings are set.
        EVENTMGR_Activated()


    End Sub

    Private Sub HELPBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HELPBUT.Click

        ' ContextID is set to 900 just before the test, so the else branch runs and calls
        ' HH_HELP_Click, whose result is kept in HelpMe.
        ContextID = 900
        If ContextID = 0 Then
            Dim tempAssignHelpMe As Integer = HH_DISPLAY_Click(Me.Handle.ToInt32(), HelpFile)
            HelpMe = tempAssignHelpMe
        Else
            Dim tempAssignHelpMe2 As Integer = HH_HELP_Click(Me.Handle.ToInt32(), HelpFile)
            HelpMe = tempAssignHelpMe2
        End If

    End Sub

    Private Sub Huff1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Huff1_7.TextChanged, _Huff1_6.TextChanged, _Huff1_5.TextChanged, _Huff1_4.TextChanged, _Huff1_3.TextChanged, _Huff1_2.TextChanged, _Huff1_1.TextChanged, _Huff1_0.TextChanged

        Dim Index As Short = Huff1.IndexOf(eventSender)
        OKBUT.Enabled = True
    End Sub

    Private Sub Huff1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Huff1_7.Enter, _Huff1_6.Enter, _Huff1_5.Enter, _Huff1_4.Enter, _Huff1_3.Enter, _Huff1_2.Enter, _Huff1_1.Enter, _Huff1_0.Enter
        Dim Index As Short = Huff1.IndexOf(eventSender)
        AutoSelectText(Huff1(Index))
    End Sub

    Private Sub Huff2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Huff2_7.TextChanged, _Huff2_6.TextChanged, _Huff2_5.TextChanged, _Huff2_4.TextChanged, _Huff2_3.TextChanged, _Huff2_2.TextChanged, _Huff2_1.TextChanged, _Huff2_0.TextChanged
        Dim Index As Short = Huff2.IndexOf(eventSender)
        OKBUT.Enabled = True
    End Sub
    Private Sub Huff2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Huff2_7.Enter, _Huff2_6.Enter, _Huff2_5.Enter, _Huff2_4.Enter, _Huff2_3.Enter, _Huff2_2.Enter, _Huff2_1.Enter, _Huff2_0.Enter
        Dim Index As Short = Huff2.IndexOf(eventSender)
        AutoSelectText(Huff2(Index))
    End Sub

    Private Sub Huff3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Huff3_7.TextChanged, _Huff3_6.TextChanged, _Huff3_5.TextChanged, _Huff3_4.TextChanged, _Huff3_3.TextChanged, _Huff3_2.TextChanged, _Huff3_1.TextChanged, _Huff3_0.TextChanged
        Dim Index As Short = Huff3.IndexOf(eventSender)
        OKBUT.Enabled = True
    End Sub
    Private Sub Huff3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Huff3_7.Enter, _Huff3_6.Enter, _Huff3_5.Enter, _Huff3_4.Enter, _Huff3_3.Enter, _Huff3_2.Enter, _Huff3_1.Enter, _Huff3_0.Enter
        Dim Index As Short = Huff3.IndexOf(eventSender)
        AutoSelectText(Huff3(Index))
    End Sub

    Private Sub Huff4_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Huff4_7.TextChanged, _Huff4_6.TextChanged, _Huff4_5.TextChanged, _Huff4_4.TextChanged, _Huff4_3.TextChanged, _Huff4_2.TextChanged, _Huff4_1.TextChanged, _Huff4_0.TextChanged
        Dim Index As Short = Huff4.IndexOf(eventSender)
        OKBUT.Enabled = True
    End Sub
    Private Sub Huff4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Huff4_7.Enter, _Huff4_6.Enter, _Huff4_5.Enter, _Huff4_4.Enter, _Huff4_3.Enter, _Huff4_2.Enter, _Huff4_1.Enter, _Huff4_0.Enter
        Dim Index As Short = Huff4.IndexOf(eventSender)
        AutoSelectText(Huff4(Index))
    End Sub

    Private Sub HufIndy_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _HufIndy_7.TextChanged, _HufIndy_6.TextChanged, _HufIndy_5.TextChanged, _HufIndy_4.TextChanged, _HufIndy_3.TextChanged, _HufIndy_2.TextChanged, _HufIndy_1.TextChanged, _HufIndy_0.TextChanged
        Dim Index As Short = HufIndy.IndexOf(eventSender)
        OKBUT.Enabled = True
    End Sub
    Private Sub HufIndy_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _HufIndy_7.Enter, _HufIndy_6.Enter, _HufIndy_5.Enter, _HufIndy_4.Enter, _HufIndy_3.Enter, _HufIndy_2.Enter, _HufIndy_1.Enter, _HufIndy_0.Enter
        Dim Index As Short = HufIndy.IndexOf(eventSender)
        AutoSelectText(HufIndy(Index))
    End Sub

    Private Sub OKBUT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKBUT.Click
        Dim i As Short

        ' Commits each form row i into array element i + 1, so rows 0 to 7 map to elements 1 to 8.
        For i = 0 To 7
            SCSP(i + 1).Value = HHVal(SCS(i).Text)
            ' The text is parsed into Value with HHVal, and if the resulting EngValue is below 0
            ' or above 50 it is stored as 0. For example, an EngValue of 75 becomes 0, which the
            ' refresh then shows as a blank box. The same check follows each column below.
            If (SCSP(i + 1).EngValue < 0) Or (SCSP(i + 1).EngValue > 50) Then SCSP(i + 1).EngValue = 0
            SCS6(i + 1).Value = HHVal(SCS6H(i).Text)
            If (SCS6(i + 1).EngValue < 0) Or (SCS6(i + 1).EngValue > 50) Then SCS6(i + 1).EngValue = 0
            HUFFP(1, i + 1).Value = HHVal(Huff1(i).Text)
            If (HUFFP(1, i + 1).EngValue < 0) Or (HUFFP(1, i + 1).EngValue > 50) Then HUFFP(1, i + 1).EngValue = 0
            HUFFP(2, i + 1).Value = HHVal(Huff2(i).Text)
            If (HUFFP(2, i + 1).EngValue < 0) Or (HUFFP(2, i + 1).EngValue > 50) Then HUFFP(2, i + 1).EngValue = 0
            HUFFP(3, i + 1).Value = HHVal(Huff3(i).Text)
            If (HUFFP(3, i + 1).EngValue < 0) Or (HUFFP(3, i + 1).EngValue > 50) Then HUFFP(3, i + 1).EngValue = 0
            HUFFP(4, i + 1).Value = HHVal(Huff4(i).Text)
            If (HUFFP(4, i + 1).EngValue < 0) Or (HUFFP(4, i + 1).EngValue > 50) Then HUFFP(4, i + 1).EngValue = 0
            HUFFIndy(i + 1).Value = HHVal(HufIndy(i).Text)
            If (HUFFIndy(i + 1).EngValue < 0) Or (HUFFIndy(i + 1).EngValue > 50) Then HUFFIndy(i + 1).EngValue = 0
            CUSTOMP(i + 1).Value = HHVal(CUSTOM(i).Text)
            If (CUSTOMP(i + 1).EngValue < 0) Or (CUSTOMP(i + 1).EngValue > 50) Then CUSTOMP(i + 1).EngValue = 0
            ' Only Checked sets the flag; Unchecked and Indeterminate both store False.
            Select Case Active(i).CheckState
                Case CheckState.Checked
                    ACTIVEP(i + 1) = True
                Case Else
                    ACTIVEP(i + 1) = False
            End Select
        Next i

        ' Re-reads the arrays into the form, so reset values show as they are stored and OK is
        ' disabled again. OK commits the values but does not close the form.
        EVENTMGR_Activated()
    End Sub

    Private Sub OPENBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPENBUT.Click
        Dim temp As Short
        Dim id As String

        id = String.Empty
        ' Any run-time error below jumps to label 100, which reports it, closes open files and
        ' resumes at 201. The refresh then still runs and shows whatever rows were read before the
        ' error.
        On Error GoTo 100
        ' Both dialogs get the same filter and default extension, but only the open dialog is
        ' shown here.
        CMDialog1Open.Filter = My.Resources.EVENTMGR__pcp_Files____pcp
        CMDialog1Save.Filter = My.Resources.EVENTMGR__pcp_Files____pcp
        CMDialog1Open.FilterIndex = 1
        CMDialog1Save.FilterIndex = 1
        CMDialog1Open.DefaultExt = "pcp"
        CMDialog1Save.DefaultExt = "pcp"
        If CMDialog1Open.ShowDialog() <> DialogResult.OK Then Exit Sub
        If Err.Number = 32755 Then
        Else
            If CMDialog1Open.FileName = String.Empty Then Exit Sub
            ' The file is read as file number 1. The later FileClose with no arguments closes
            ' every file opened this way.
            FileOpen(1, CMDialog1Open.FileName, OpenMode.Input)
            Input(1, id)
            ' The first line selects the layout of the rows that follow, each read for rows 1 to
            ' IDF. This first recognized header has four fields per row: SCS, Huff1, CUSTOM and
            ' the active flag. SCS6 and Huff columns 2 to 4 are not in this layout and keep their
            ' current values.
            If id = "Hydraflow Hydrographs 2002 Precipitation Data" Then
                For temp = 1 To IDF
                    Input(1, SCSP(temp).EngValue)
                    Input(1, HUFFP(1, temp).EngValue)
                    Input(1, CUSTOMP(temp).EngValue)
                    Input(1, ACTIVEP(temp))

                    ' HufIndy is not stored in this layout, so it is filled from the Huff1 value
                    ' just read. The next two layouts do the same.
                    HUFFIndy(temp).EngValue = HUFFP(1, temp).EngValue
                Next temp
            ElseIf id = "Hydraflow Hydrographs 2004 Precipitation Data" Then
                For temp = 1 To IDF
                    Input(1, SCSP(temp).EngValue)
                    Input(1, SCS6(temp).EngValue)
                    Input(1, HUFFP(1, temp).EngValue)
                    Input(1, CUSTOMP(temp).EngValue)
                    Input(1, ACTIVEP(temp))

                    HUFFIndy(temp).EngValue = HUFFP(1, temp).EngValue
                Next temp
            ElseIf id = "Hydraflow Express Precipitation Data" Then
                For temp = 1 To IDF
                    Input(1, SCSP(temp).EngValue)
                    Input(1, SCS6(temp).EngValue)
                    Input(1, HUFFP(1, temp).EngValue)
                    Input(1, CUSTOMP(temp).EngValue)
                    Input(1, ACTIVEP(temp))

                    HUFFIndy(temp).EngValue = HUFFP(1, temp).EngValue
                Next temp
            Else
                For temp = 1 To IDF
                    Input(1, SCSP(temp).EngValue)
                    Input(1, SCS6(temp).EngValue)
                    Input(1, HUFFP(1, temp).EngValue)
                    Input(1, HUFFP(2, temp).EngValue)
                    Input(1, HUFFP(3, temp).EngValue)
                    Input(1, HUFFP(4, temp).EngValue)
                    Input(1, HUFFIndy(temp).EngValue)
                    Input(1, CUSTOMP(temp).EngValue)
                    Input(1, ACTIVEP(temp))
                Next temp
            End If
            FileClose()
            ' The file name becomes both the remembered path, which the save dialog starts from,
            ' and the title text that the refresh shows.
            PRECIPFILN = CMDialog1Open.FileName
            PRECIPTITLE = CMDialog1Open.FileName
        End If
201:    On Error GoTo 0

        EVENTMGR_Activated()

        Exit Sub
100:    Msg = My.Resources.EVENTMGR_There_was_an_error_trying_to_open_the_file___ & CMDialog1Open.FileName & My.Resources._Period + vbCrLf + vbCrLf + My.Resources.HydroApp_The_error_number_is____ & Err.Number & My.Resources._Period
        MsgBox(Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.HydroApp_File_Error)
        FileClose()
        Err.Clear()
        Resume 201

    End Sub

    Private Sub SAVEBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SAVEBUT.Click
        Dim temp As Short
        Dim lStream As System.IO.StreamWriter = Nothing

        ' Starts the save dialog at the last opened or saved file.
        CMDialog1Save.FileName = PRECIPFILN
        On Error GoTo 100
        CMDialog1Save.Filter = My.Resources.EVENTMGR__pcp_Files____pcp
        CMDialog1Save.FilterIndex = 1
        CMDialog1Save.DefaultExt = "pcp"
        If CMDialog1Save.ShowDialog() <> DialogResult.OK Then Exit Sub
        If Err.Number = 32755 Then
        Else
            If CMDialog1Save.FileName = String.Empty Then Exit Sub
            PRECIPFILN = CMDialog1Save.FileName
            PRECIPTITLE = CMDialog1Save.FileName
            ' PRECIPFILN and PRECIPTITLE are updated before the file is written, so they hold the
            ' new name even if writing then fails; the failure is reported at 100.
            lStream = My.Computer.FileSystem.OpenTextFileWriter(PRECIPFILN, False, System.Text.Encoding.ASCII)

            ' The header line is followed by one line per row from 1 to IDF with nine values: SCS,
            ' SCS6, Huff 1 to 4, HufIndy, CUSTOM and the active flag. OPENBUT_Click reads this
            ' layout in its final branch.
            HHWriteLine(lStream, "Hydraflow Hydrographs 2007 Precipitation Data")
            For temp = 1 To IDF
                HHWriteLine(lStream, SCSP(temp).EngValue, SCS6(temp).EngValue, HUFFP(1, temp).EngValue, HUFFP(2, temp).EngValue, HUFFP(3, temp).EngValue, HUFFP(4, temp).EngValue, HUFFIndy(temp).EngValue, CUSTOMP(temp).EngValue, ACTIVEP(temp))
            Next temp

            lStream.Close()
        End If
100:    If Err.Number <> 0 Then
            If Not (lStream Is Nothing) Then lStream.Close()
            Msg = My.Resources.mainmen1_An_error_occurred_while_saving_this_file__Please_check_all_data_and_try_again_
            MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.mainmen1_File_Saving_Error)
        End If
        On Error GoTo 0

        ' The title is rebuilt from PRECIPTITLE whether or not the write succeeded. It is skipped
        ' when the dialog is cancelled, because that path exits earlier.
        Me.Text = My.Resources.EVENTMGR_Precipitation_Manager___ & PRECIPTITLE

    End Sub

    Private Sub SCS_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _SCS_7.TextChanged, _SCS_6.TextChanged, _SCS_5.TextChanged, _SCS_4.TextChanged, _SCS_3.TextChanged, _SCS_2.TextChanged, _SCS_1.TextChanged, _SCS_0.TextChanged

        Dim Index As Short = SCS.IndexOf(eventSender)
        OKBUT.Enabled = True
    End Sub

    Private Sub SCS_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _SCS_7.Enter, _SCS_6.Enter, _SCS_5.Enter, _SCS_4.Enter, _SCS_3.Enter, _SCS_2.Enter, _SCS_1.Enter, _SCS_0.Enter

        Dim Index As Short = SCS.IndexOf(eventSender)
        AutoSelectText(SCS(Index))
    End Sub
    Private Sub SCS6H_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _SCS6H_7.TextChanged, _SCS6H_6.TextChanged, _SCS6H_5.TextChanged, _SCS6H_4.TextChanged, _SCS6H_3.TextChanged, _SCS6H_2.TextChanged, _SCS6H_1.TextChanged, _SCS6H_0.TextChanged

        Dim Index As Short = SCS6H.IndexOf(eventSender)
        OKBUT.Enabled = True
    End Sub

    Private Sub SCS6H_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _SCS6H_7.Enter, _SCS6H_6.Enter, _SCS6H_5.Enter, _SCS6H_4.Enter, _SCS6H_3.Enter, _SCS6H_2.Enter, _SCS6H_1.Enter, _SCS6H_0.Enter

        Dim Index As Short = SCS6H.IndexOf(eventSender)
        ' As with the other columns, entering an SCS6H box passes that box to AutoSelectText.
        AutoSelectText(SCS6H(Index))
    End Sub
End Class
