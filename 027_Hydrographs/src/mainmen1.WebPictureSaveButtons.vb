' Event handlers for the mainmen1 control: web menu items open web addresses, and toolbar buttons
' and grid double-clicks forward to the matching menu handlers. The Picture1 canvas shows the
' cursor position in its user scale, picks a node index on click and opens a context menu on
' right-click. The pond grid keeps the 1-based RNO in step with the selected row. Quick print
' makes the chosen printer the Windows default through WMI, prints the grid and then restores the
' old default. REDRAW works out new view limits, may shift the shown nodes, sets the scrollbars
' and rescales Picture1 before replotting.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6
Imports Microsoft.VisualBasic.ControlChars
Imports System.Management
Imports C1.Win.C1FlexGrid
Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl

    Public Sub MNUWebHomePage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUWebHomePage.Click
        Dim bConnect As Boolean
        bConnect = InternetAutodial(1, 0)
        Global.Express.APIs.OpenWebAddress("http://www.stormwater-vendor.example")
    End Sub

    Public Sub MNUwebsite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUwebsite.Click
        Global.Express.APIs.OpenWebAddress("http://www.cad-vendor.example/civil3d-stormwater")
    End Sub

    Public Sub MNUWebTechSupport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUWebTechSupport.Click
        Dim bConnect As Boolean
        bConnect = InternetAutodial(1, 0)
        Global.Express.APIs.OpenWebAddress("http://www.stormwater-vendor.example/technicalsupport.html")
    End Sub

    Public Sub MNUWebUpdateCheck_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUWebUpdateCheck.Click
        ' Shown modally, so this handler waits until the download dialog closes.
        DownloadForm.ShowDialog()
    End Sub

    Private Sub OPENBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OPENBUT.Click
        ' The menu item is passed as the sender, so the toolbar button runs exactly the same logic
        ' as the menu.
        MNUOPEN_Click(MNUOPEN, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Clears the border on each Image1 entry from 1 to DX. HN is then set to the first index whose
    ''' OGR entry is False, and BUTNCHECK runs. If no entry is False, HN is left as it was and
    ''' BUTNCHECK is not called.
    ''' </summary>
    Private Sub PICTURE1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.Click
        Dim I As Short
        For I = 1 To DX
            Image1(I).BorderStyle = System.Windows.Forms.BorderStyle.None
        Next I
        For I = 1 To DX
            If OGR(I) = False Then
                HN = I
                BUTNCHECK()
                Exit For
            End If
        Next I
    End Sub


    Private Sub Picture1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.DoubleClick
        MNURECONFIG_Click(MNURECONFIG, New System.EventArgs())
    End Sub
    Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        ' Only a right press assigns the context menu; other buttons leave it unchanged.
        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            Picture1.ContextMenuStrip = MNUAPPEARCON
        End If
    End Sub
    Private Sub Picture1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseMove
        With eventArgs
            Dim Button As Short = eventArgs.Button \ &H100000
            Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
            ' Pixel positions are converted against the scale that Picture1.Scale set in REDRAW,
            ' so the panels show model coordinates rounded to two decimals.
            Dim X As Single = VB6Compatability.FromPixelsUserX(eventArgs.X, Picture1.ScaleLeft, Picture1.ScaleWidth, Picture1.Width)
            Dim Y As Single = VB6Compatability.FromPixelsUserY(eventArgs.Y, Picture1.ScaleTop, Picture1.ScaleHeight, Picture1.Height)
            PanelX.Text = My.Resources.mainmen1_X___ & HHVB6.Format(X, "0.00")
            PanelY.Text = My.Resources.mainmen1_Y___ & HHVB6.Format(Y, "0.00")
        End With
    End Sub

    Private Sub PLOTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PLOTBUT.Click
        EDTPLOT_Click(EDTPLOT, New System.EventArgs())
    End Sub

    Private Sub PondGrid_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PondGrid.Click
        ' Turns the grid row into a 1-based data index. With one fixed row, Row 3 gives RNO 3, and
        ' a click on the header row (Row 0) gives 0, which is raised to 1. Unlike RowColChange,
        ' this does not call BUTNCHECK.
        RNO = PondGrid.Row - PondGrid.FixedRows + 1
        If RNO < 1 Then RNO = 1
    End Sub

    Private Sub PondGrid_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PondGrid.DoubleClick
        PONDBUT_Click(PONDBUT, New System.EventArgs())
    End Sub

    Private Sub PondGrid_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PondGrid.RowColChange
        ' While SettingUpScreen is True, row changes leave RNO alone and skip BUTNCHECK.
        If SettingUpScreen = True Then Exit Sub
        RNO = PondGrid.Row - PondGrid.FixedRows + 1
        If RNO < 1 Then RNO = 1
        BUTNCHECK()
    End Sub

    Private Sub PRINTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PRINTBUT.Click
        MNUPrint_Click(MNUPRINT, New System.EventArgs())
    End Sub

    Private Sub QPRINTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles QPRINTBUT.Click
        Dim PRTitle As String
        Dim TtlPgNum As Short
        ' The return period is rounded to a whole number for the printed title.
        PRTitle = My.Resources.mainmen1_Hydraflow_Hydrographs_Extension_for_AutoCAD_Civil_3D___ & HHVB6.Format(RetPd(FIndex), "0") & My.Resources.mainmen1__yr_return_period
        TtlPgNum = 1
        Dim DefaultPrinter As String = String.Empty
        ' ShowPrinter returns the chosen printer name. Making it the default and keeping the old
        ' one lets PrintGrid use it, and the old default is put back afterwards. A cancelled
        ' dialog gives an empty name, which sets PrintCancel, so nothing prints and the default is
        ' not changed.
        DefaultPrinter = SetSystemDefaultPrinter(PrinterSelect.ShowPrinter(Me.ParentForm, 0))
        If PrinterSelect.PrintCancel = False Then
            Grid.PrintGrid(PRTitle, False, TtlPgNum, 110, 200)
            SetSystemDefaultPrinter(DefaultPrinter)
        End If
        ' Reset so a later print does not see the cancel flag left over from this run.
        PrinterSelect.PrintCancel = False
    End Sub

    ''' <summary>
    ''' Returns the previous default printer name, or an empty string if none was flagged. An empty
    ''' DeviceName sets PrintCancel and returns without touching any printer.
    ''' </summary>
    Public Function SetSystemDefaultPrinter(DeviceName As String) As String
        Dim oldDefault As String = String.Empty
        PrinterSelect.PrintCancel = False
        If DeviceName = String.Empty Then PrinterSelect.PrintCancel = True : Return String.Empty
        'Get the Windows Management Instrumentation (WMI) Query results in a collection
        Using wmiQuery As New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_Printer")
        Using printers As System.Management.ManagementObjectCollection = wmiQuery.Get()
        'Get the default Printer
        For Each p As System.Management.ManagementObject In printers
            ' If several printers report Default, the last one seen wins.
            If CBool(p("Default")) Then
                oldDefault = p("Name").ToString()
            End If
        Next
        'Set the Default Printer based on the Device Name passed
        For Each p As System.Management.ManagementObject In printers
            ' The match ignores case, and only the first match is made the default. If no name
            ' matches, the default stays the same, but the old name is still returned.
            If 0 = String.Compare(p("Name").ToString(), DeviceName, True) Then
                p.InvokeMethod("SetDefaultPrinter", Nothing)
                Exit For
            End If
        Next
        End Using
        End Using
        Return oldDefault
    End Function

    Private Sub REDRAW_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles REDRAW.Click
        ' CHANGE stays at 1 while the scrollbars are reset and SCROLLPLOT runs, and is set back to
        ' 0 at the end.
        CHANGE = 1

        If ModelModify = False Then
            ' With no model change, the view uses the stored extents and no node is moved.
            X1 = ExtX1
            X2 = ExtX2
            Y1 = ExtY1
            Y2 = ExtY2
        Else
            ' Min starts at 1000 and max at 0, so the first shown node replaces both.
            X1 = 1000
            X2 = 0
            Y1 = 1000
            Y2 = 0
            Dim I As Short
            For I = 1 To DX
                'show this one
                If OGR(I) <> False Then
                    If XCORD(I) > X2 Then X2 = XCORD(I)
                    If XCORD(I) < X1 Then X1 = XCORD(I)
                    If YCORD(I) > Y2 Then Y2 = YCORD(I)
                    If YCORD(I) < Y1 Then Y1 = YCORD(I)
                End If
            Next I
            ' Both ends are padded by a tenth of the original span. For example,
            ' 10..110 becomes X1 = 0 and X2 = 120.
            Dim SpanX As Single = X2 - X1
            Dim SpanY As Single = Y2 - Y1
            X1 = CSng(X1 - 0.1 * SpanX)
            X2 = CSng(X2 + 0.1 * SpanX)
            Y1 = CSng(Y1 - 0.1 * SpanY)
            Y2 = CSng(Y2 + 0.1 * SpanY)

            ' A single shown node gives zero span, so padding leaves X1 equal to X2, and the
            ' stored extents are used instead.
            If (X1 = X2) Or (Y1 = Y2) Then
                'use the TOS as the starting point
                X1 = ExtX1
                X2 = ExtX2
                Y1 = ExtY1
                Y2 = ExtY2
            End If
            ' The view may grow past the stored extents but never shrinks inside them.
            If Y2 < ExtY2 Then Y2 = ExtY2
            If Y1 > ExtY1 Then Y1 = ExtY1
            If X2 < ExtX2 Then X2 = ExtX2
            If X1 > ExtX1 Then X1 = ExtX1

            'Compute the mean node position
            Dim CNT As Short
            Dim ODDX As Single
            For I = 1 To DX
                If OGR(I) <> False Then
                    CNT = CNT + 1
                    ODDX = ODDX + XCORD(I)
                End If
            Next I
            If CNT > 0 Then
                ODDX = ODDX / CNT
                ' This shift moves the mean X to half the view width, measured from X1. For
                ' example, X1 = 0, X2 = 200 and a mean of 60 give a shift of +40.
                ODDX = CSng(X1 + (X2 - X1) * 1 / 2 - ODDX) 'compute the net shift
                For I = 1 To DX
                    If OGR(I) <> False Then XCORD(I) = XCORD(I) + ODDX
                Next I
            End If
            'Do the Y adjustment
            Dim oddsum As Single
            For I = 1 To DX
                ' A shown node counts here if it lies within one image height above Y1; oddsum
                ' becomes Y1 plus 1.5 image heights. A later match overwrites an earlier one. If
                ' nothing matches, oddsum stays 0 and the next loop moves nothing.
                If OGR(I) <> False And YCORD(I) <= Y1 + HeightFromPixelsToUserMode(Image1(I).Height) Then
                    oddsum = Y1 + HeightFromPixelsToUserMode(Image1(I).Height) * 1.5
                End If
            Next I
            For I = 1 To DX
                If OGR(I) <> False Then YCORD(I) = YCORD(I) + oddsum
            Next I

        End If 'ModelModif = false

        SCROLLY.Minimum = CInt(Y1)
        ' A WinForms scrollbar can only reach Maximum minus LargeChange plus 1. Adding LargeChange
        ' minus 1 lets Value reach Y2, and the same holds for X below.
        SCROLLY.Maximum = CInt(Y2 + SCROLLY.LargeChange - 1)
        SCROLLY.Value = CInt(Y1 + (Y2 - Y1) * 1 / 2)
        SCROLLX.Minimum = CInt(X1)
        SCROLLX.Maximum = CInt(X2 + SCROLLX.LargeChange - 1)

        SCROLLX.Value = CInt(X1 + (X2 - X1) * 1 / 2)
        ' The canvas is cleared before the new user scale is set, so SCROLLPLOT draws with the new
        ' limits.
        Picture1.Cls()
        Picture1.Scale(X1, Y1, X2, Y2)
        SCROLLPLOT()
        CHANGE = 0
        Picture1.Focus()
    End Sub

    Private Sub SAVEBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SAVEBUT.Click
        ' An empty FILN means the model has no file yet, so Save As asks for a name; otherwise it
        ' saves to the existing file.
        If FILN = String.Empty Then
            MNUSAVAS_Click(MNUSAVAS, New System.EventArgs())
        Else : MNUSAVE_Click(MNUSAVE, New System.EventArgs())
        End If
    End Sub
End Class
