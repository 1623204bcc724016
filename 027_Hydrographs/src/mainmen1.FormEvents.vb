' Handles the hydrograph control's start-up, layout, resizing and shutdown. mainmen1_Load reads
' saved preferences and rainfall coefficients from Hydrographs.ini into shared module variables
' and form controls, prepares both grids, then calls mainmen1_Activated to lay out the screen.
' mainmen1_Activated is attached to no event, so it runs only when Load or the Resize handler
' calls it; it rebuilds the layout from those shared variables and redraws the grid or the graph.
' ReadyToClose writes the same ini back in the same value order that Load reads it, then may end
' the whole process.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports CsGeom
Imports System.Drawing.Printing
Imports System.Xml.Serialization
Imports Hydrographs.clsHydTable
Imports C1.Win.C1TrueDBGrid
Imports rsa = System.Runtime.Serialization
Imports HydCore
Imports HydCore.Units
Imports HydCore.Enums
Imports System.Runtime.CompilerServices


Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl
#Region "Event handlers"


    ''' <summary>
    ''' Has no Handles clause, so it runs only when called directly. SettingUpScreen stays True from
    ''' here until the end of the method, while the controls are being rebuilt.
    ''' </summary>
    Private Sub mainmen1_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Cnt As Short
        Dim i As Short
        Dim DoDraw As Boolean = True
        SettingUpScreen = True


        For Cnt = 1 To MAINMOD1.IDF
            ' Frequency is zero-based, but ACTIVEP and the loop counter are one-based, hence Cnt -
            ' 1.
            Frequency(Cnt - 1).Enabled = ACTIVEP(Cnt)
        Next Cnt
        ' Sizes the panel to hold IDF buttons, each as wide as _Frequency_7.
        FlowLayoutPanel1.Width = (IDF * _Frequency_7.Width)
        ' Clamps the selected frequency. A value past IDF falls back to 2 and zero becomes 1, so
        ' Frequency(FIndex - 1) below stays in range.
        If FIndex > IDF Then FIndex = 2
        If FIndex = 0 Then FIndex = 1
        Frequency(FIndex - 1).Checked = True

        If AcreFeet Then
            ' 43560 square feet make one acre, so volumes are scaled to acre-feet. Otherwise the
            ' factor of 1 keeps cubic feet.
            SFPAC = 43560
            UnitVol = My.Resources.HydroApp_acft
        Else
            UnitVol = My.Resources.HydroApp_cuft
            SFPAC = 1.0!
        End If

        ' DoDraw is always True here, so this Select acts as "If GridOn". In grid mode a tab other
        ' than 0 is forced, while graph mode always shows tab 0.
        Select Case GridOn
            Case DoDraw
                If Tab1.SelectedIndex = 0 Then Tab1.SelectedIndex = 1
            Case Else
                GridOn = False
                Tab1.SelectedIndex = 0
        End Select

        '****************************************************	
        '   Size and postion the tabs
        Tab1.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(TOPPANEL.Top) + VB6Compatability.PixelsToTwipsY(TOPPANEL.Height))
        Tab1.Width = VB6Compatability.TwipsToPixelsX(VB6Compatability.PixelsToTwipsX(Panel3D1.Width) - VB6Compatability.PixelsToTwipsX(ToolPanel.Width))
        Tab1.Height = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(Panel3D1.Top) - VB6Compatability.PixelsToTwipsY(TOPPANEL.Height) - VB6Compatability.PixelsToTwipsY(TOPPANEL.Top))
        ' The tab header height is 5% of the control's height, worked in twips. At 15 twips per
        ' pixel, a 600 px control is 9000 twips, giving 450 twips or 30 px.
        Tab1.ItemSize = New System.Drawing.Size(42, CInt(System.Math.Ceiling(VB6Compatability.TwipsToPixelsY(0.05 * VB6Compatability.PixelsToTwipsY(Tab1.Height)))))
        ' Sets a floor of 400 twips. A 400 px control would give only 300 twips of header, so it
        ' is raised to 400.
        If VB6Compatability.PixelsToTwipsY(Tab1.ItemSize.Height) < 400 Then Tab1.ItemSize = New System.Drawing.Size(42, VB6Compatability.TwipsToPixelsY(400))

        '********* Display Type Select
        Select Case ToolBarRight
            Case DoDraw
                ' Both branches compute the same drawing box: 150 twips of margin on each side,
                ' with the height reduced by the bottom panel and the tab headers. Only the
                ' placement of Tab1 and ToolPanel differs.
                DispT = VB6Compatability.PixelsToTwipsY(Tab1.ItemSize.Height)
                DispL = 150
                DispW = VB6Compatability.PixelsToTwipsX(Tab1.Width) - 300
                DispH = VB6Compatability.PixelsToTwipsY(Tab1.Height) - VB6Compatability.PixelsToTwipsY(Panel3D1.Height) - VB6Compatability.PixelsToTwipsY(Tab1.ItemSize.Height)
                Tab1.Left = 0
                ' Puts the tool panel against the right edge of the tabs, lowered by the header
                ' height.
                ToolPanel.Left = Tab1.Width
                ToolPanel.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(TOPPANEL.Top) + VB6Compatability.PixelsToTwipsY(TOPPANEL.Height) + VB6Compatability.PixelsToTwipsY(Tab1.ItemSize.Height))
                MNUTOOLL.Checked = False
                MNUTOOLR.Checked = True
            Case Else
                ' When the toolbar is on the left, the panel takes x = 0 and the tabs shift right
                ' by its width.
                ToolPanel.Left = 0
                ToolPanel.Top = VB6Compatability.TwipsToPixelsY(VB6Compatability.PixelsToTwipsY(TOPPANEL.Top) + VB6Compatability.PixelsToTwipsY(TOPPANEL.Height))
                DispT = VB6Compatability.PixelsToTwipsY(Tab1.ItemSize.Height)
                DispL = 150
                DispW = VB6Compatability.PixelsToTwipsX(Tab1.Width) - 300
                DispH = VB6Compatability.PixelsToTwipsY(Tab1.Height) - VB6Compatability.PixelsToTwipsY(Panel3D1.Height) - VB6Compatability.PixelsToTwipsY(Tab1.ItemSize.Height)
                Tab1.Left = ToolPanel.Width
                MNUTOOLL.Checked = True
                MNUTOOLR.Checked = False

        End Select

        '****************************************************
        '************Display unit
        USCustomaryToolStripMenuItemBut.Checked = Not UnitConvertersManager.IsSI
        ' The three pairs of unit menu items, in the menu bar, toolbar and context menu, are kept
        ' as mutually exclusive checks.
        SIToolStripMenuItemBut.Checked = UnitConvertersManager.IsSI
        USCustomaryToolStripMenuItem.Checked = Not UnitConvertersManager.IsSI
        SIToolStripMenuItem.Checked = UnitConvertersManager.IsSI
        USCustomaryToolStripMenuItemCON.Checked = Not UnitConvertersManager.IsSI
        SIToolStripMenuItemCON.Checked = UnitConvertersManager.IsSI
        ' The wait cursor is set back to the default at the end of this method.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        '****************************************************	
        '        Rearange text
        Text = My.Resources.mainmen1_Hydraflow_Hydrographs_Extension_for_AutoCAD_Civil_3D___ & Title
        Text = Text


        '***************************************************	
        FILENAME.Width = VB6Compatability.TwipsToPixelsX((VB6Compatability.PixelsToTwipsX(Panel3D1.Width) - VB6Compatability.PixelsToTwipsX(ProgressBar.Width) - 300 - VB6Compatability.PixelsToTwipsX(PanelX.Width) * 2) * 0.5)
        IDFFILENAME.Width = FILENAME.Width
        FILENAME.Text = PRECIPTITLE
        IDFFILENAME.Text = IDFTITLE
        '***************************************************	
        If HN = 0 Then
            ' Finds the first index whose OGR entry is 0, clears its coordinates and makes it HN.
            ' If no entry up to DX is 0, HN remains 1.
            HN = 1
            For i = 1 To DX
                If OGR(i) = 0 Then
                    XCORD(i) = 0.0!
                    YCORD(i) = 0.0!
                    HN = i
                    Exit For
                End If
            Next i
        End If

        ' Tab 1 shows the TGrid data and any other tab shows the PGrid data. Without the grid, the
        ' graph is drawn instead.
        If GridOn Then
            Select Case Me.Tab1.SelectedIndex
                Case 1
                    FillGridData_TGrid()
                Case Else
                    FillGridData_PGrid()
            End Select
        Else
            GRAPH()
        End If


        ' Assigning 0 converts to False under Option Strict Off, which ends the setup phase.
        SettingUpScreen = 0
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub
    Private Sub InitializeScreen()

        InitCommonControls()

    End Sub

    ''' <summary>
    ''' Not bound to the Load event. It restores settings, resets pond flags, initializes the grids
    ''' and then lays out the screen through mainmen1_Activated.
    ''' </summary>
    Public Sub mainmen1_Load()


#Disable Warning IDE0059 ' Unnecessary assignment of a value
        Dim j As Short = 0
#Enable Warning IDE0059 ' Unnecessary assignment of a value
        Dim V As String = String.Empty

#Disable Warning IDE0059 ' Unnecessary assignment of a value
        Dim DoDraw As Boolean = True
#Enable Warning IDE0059 ' Unnecessary assignment of a value
#Disable Warning IDE0059 ' Unnecessary assignment of a value
        Dim D As Single = 0
#Enable Warning IDE0059 ' Unnecessary assignment of a value
        Dim k As Object

        ' A WindowState of 0 is Normal. In that state the control is stretched over the screen's
        ' working area, which excludes the taskbar.
        If Me.ParentForm.WindowState = 0 Then
            ' The Form has not been shown yet.
            ' check the Working Screen and set the size of the Form
            Dim screenArea As Rectangle
            screenArea = SystemInformation.WorkingArea
            Me.SetBounds(screenArea.Left, screenArea.Top, screenArea.Width, screenArea.Height)
        End If


        Picture1.AllowDrop = True

        AppRootFolder = My.Application.Info.DirectoryPath

        ' Any failure while opening or reading the ini jumps to L0, and the program then ends. A
        ' missing file, a truncated file or an unconvertible value all count.
        On Error GoTo L0
        ' File number 1 is used throughout. The value order read below must match the write order
        ' in ReadyToClose exactly.
        FileOpen(1, LocalRootFolderHydrographs & "\Hydrographs.ini", OpenMode.Input)
        Input(1, GridOn)
        Input(1, AcreFeet)
        Input(1, ShowHydNumbers)
        Input(1, ShowHydDescr)
        Input(1, ShowArrow)
        Input(1, GridRowAlt)
        Input(1, ToolBarRight)
        Input(1, IDFTITLE)


        '*******************************************************
        '*** get the measuremnt unit ************************
        Input(1, UnitConvertersManager.IsSI)
        UpdateUnit()
        Input(1, V)
        IDFType = CType(EnumFuncs.StringToEnum(GetType(EnumIDFType), V, False), EnumIDFType)

        'B coeficient
        Input(1, B1.Value)
        Input(1, B2.Value)
        Input(1, B3.Value)
        Input(1, B5.Value)
        Input(1, B10.Value)
        Input(1, B25.Value)
        Input(1, B50.Value)
        Input(1, B100.Value)
        '*** D coeficient
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(D1, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(D2, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(D3, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(D5, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(D10, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(D25, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(D50, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(D100, D)
        '*** E coeficient
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(E1, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(E2, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(E3, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(E5, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(E10, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(E25, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(E50, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(E100, D)
        '*** F coeficient
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(F1, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(F2, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(F3, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(F5, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(F10, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(F25, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(F50, D)
        Input(1, D)
        SpecificSubsForPoly.SetIntensityValueByPoly(F100, D)

        '*** Point Intensity
        For j = 1 To IDF
            ' Four duration intensities are read for each of the IDF frequencies, so the file
            ' layout depends on IDF.
            Input(1, MIN5(j).Value)
            Input(1, MIN15(j).Value)
            Input(1, MIN30(j).Value)
            Input(1, MIN60(j).Value)
        Next j

        '**** IDF table
        Input(1, CDSTITLE)


        '**** CUSTUM DICKTER
        For j = 0 To PN
            ' Reads PN + 1 values, because the loop starts at 0.
            Input(1, PCUST(j))
        Next j

        '******* SCS RAIN FALL SETTING
        Input(1, PRECIPTITLE)
        For j = 1 To MAINMOD1.IDF
            ' Reads nine values per frequency. ACTIVEP comes last, and mainmen1_Activated uses it
            ' to enable the frequency buttons.
            Input(1, SCSP(j).Value)
            Input(1, SCS6(j).Value)
            Input(1, HUFFP(1, j).Value)
            Input(1, HUFFP(2, j).Value)
            Input(1, HUFFP(3, j).Value)
            Input(1, HUFFP(4, j).Value)
            Input(1, HUFFIndy(j).Value)
            Input(1, CUSTOMP(j).Value)
            Input(1, ACTIVEP(j))
        Next j

        ' FileClose with no arguments closes every open file.
        FileClose()
        ' From here to On Error GoTo 0, errors during control setup are skipped silently rather
        ' than stopping the load.
        On Error Resume Next


        BackColor1 = RGB(255, 255, 255)
        HydColor = RGB(0, 0, 0)

        MNUHYDNUMBERS.Checked = ShowHydNumbers
        MNUHYDDESCR.Checked = ShowHydDescr
        MNUHydArrow.Checked = ShowArrow

        MNUGridRowAlt.Checked = GridRowAlt

        MNUHYDNUMBERSCON.Checked = ShowHydNumbers
        MNUHYDDESCRCON.Checked = ShowHydDescr
        MNUHydArrowCON.Checked = ShowArrow

        MNUGridRowAltCON.Checked = GridRowAlt

        Select Case AcreFeet
            ' DoDraw is True, so this branch runs when AcreFeet is set. It repeats the SFPAC
            ' choice made in mainmen1_Activated and also syncs both menu copies.
            Case DoDraw
                UseAcrefeetToolStripMenuItem.Checked = True
                UseAcrefeetToolStripMenuItemCON.Checked = True
                SFPAC = 43560
            Case Else
                UseAcrefeetToolStripMenuItem.Checked = False
                UseAcrefeetToolStripMenuItemCON.Checked = False
                SFPAC = 1.0!
        End Select

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Picks the first active frequency. If none is active, the loop leaves FIndex at IDF + 1,
        ' and the next line turns that into 2. For example, with IDF = 8 and all inactive, 9
        ' becomes 2.
        For FIndex = 1 To IDF
            If ACTIVEP(FIndex) Then Exit For
        Next FIndex

        If FIndex > IDF Then FIndex = 2

        ' Every culvert and weir slot, 1 to 4, for each pond index from 0 to MaxPonds starts
        ' active on every load.
        For j = 0 To MaxPonds
            For k = 1 To 4
                ActiveCulv(k, j) = True
                ActiveWeir(k, j) = True
            Next k
        Next j

        ' Set before the grids are initialized. mainmen1_Activated clears it once the layout and
        ' the first draw are done.
        SettingUpScreen = True
        Initialize_PGrid()
        Initialize_TGrid()
        Me.mainmen1_Activated(Me, New System.EventArgs)

        Me.Cursor = System.Windows.Forms.Cursors.Default

        On Error GoTo 0
        Image1(0).Visible = False
        Image1(51).Visible = False
        Exit Sub
' Closes file 1 so the ini is not left locked. The message is then shown, and End terminates the
' whole application.
L0:
        FileClose()

        Msg = My.Resources.mainmen1_Invalid_Installation__Program_ending_
        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.mainmen1_Installation_Error)
        End

    End Sub
    ''' <summary>
    ''' Returns True at once when m_bRunningFromC3D is False. Otherwise it always rewrites
    ''' Hydrographs.ini first, so settings persist even if the user then cancels. It returns False
    ''' when the user cancels or a save fails, and ends the process in every other case.
    ''' </summary>
    Public Function ReadyToClose() As Boolean
        Dim j As Short

        If m_bRunningFromC3D = False Then
            Return True
        Else

            ' Opens with append set to False, so the file is overwritten. ASCII encoding is used.
            Dim lStream = My.Computer.FileSystem.OpenTextFileWriter(LocalRootFolderHydrographs & "\Hydrographs.ini", False, System.Text.Encoding.ASCII)
            ' Grouping several values per line does not matter, but their order must mirror the
            ' Input sequence in mainmen1_Load.
            HHWriteLine(lStream, GridOn, AcreFeet, ShowHydNumbers, ShowHydDescr, ShowArrow, GridRowAlt)
            HHWriteLine(lStream, ToolBarRight)
            HHWriteLine(lStream, IDFTITLE)

            HHWriteLine(lStream, UnitConvertersManager.IsSI)
            HHWriteLine(lStream, EnumFuncs.EnumToString(GetType(Enums.EnumIDFType), IDFType, False))

            'B coeficient
            HHWriteLine(lStream, B1.Value, B2.Value, B3.Value, B5.Value, B10.Value, B25.Value, B50.Value, B100.Value)
            '*** D coeficient
            HHWriteLine(lStream, SpecificSubsForPoly.GetIntensityValueByPoly(D1), SpecificSubsForPoly.GetIntensityValueByPoly(D2), SpecificSubsForPoly.GetIntensityValueByPoly(D3), SpecificSubsForPoly.GetIntensityValueByPoly(D5), SpecificSubsForPoly.GetIntensityValueByPoly(D10), SpecificSubsForPoly.GetIntensityValueByPoly(D25), SpecificSubsForPoly.GetIntensityValueByPoly(D50), SpecificSubsForPoly.GetIntensityValueByPoly(D100))
            '*** E coeficient
            HHWriteLine(lStream, SpecificSubsForPoly.GetIntensityValueByPoly(E1), SpecificSubsForPoly.GetIntensityValueByPoly(E2), SpecificSubsForPoly.GetIntensityValueByPoly(E3), SpecificSubsForPoly.GetIntensityValueByPoly(E5), SpecificSubsForPoly.GetIntensityValueByPoly(E10), SpecificSubsForPoly.GetIntensityValueByPoly(E25), SpecificSubsForPoly.GetIntensityValueByPoly(E50), SpecificSubsForPoly.GetIntensityValueByPoly(E100))
            '*** F coeficient
            HHWriteLine(lStream, SpecificSubsForPoly.GetIntensityValueByPoly(F1), SpecificSubsForPoly.GetIntensityValueByPoly(F2), SpecificSubsForPoly.GetIntensityValueByPoly(F3), SpecificSubsForPoly.GetIntensityValueByPoly(F5), SpecificSubsForPoly.GetIntensityValueByPoly(F10), SpecificSubsForPoly.GetIntensityValueByPoly(F25), SpecificSubsForPoly.GetIntensityValueByPoly(F50), SpecificSubsForPoly.GetIntensityValueByPoly(F100))

            '*** Point Intensity
            For j = 1 To IDF
                HHWriteLine(lStream, MIN5(j).Value, MIN15(j).Value, MIN30(j).Value, MIN60(j).Value)
            Next j

            '**** IDF table
            HHWriteLine(lStream, CDSTITLE)

            '**** CUSTUM DICKTER
            For j = 0 To PN
                HHWriteLine(lStream, PCUST(j))
            Next j

            '******* SCS RAIN FALL SETTING
            HHWriteLine(lStream, PRECIPTITLE)
            For j = 1 To IDF
                HHWriteLine(lStream, SCSP(j).Value, SCS6(j).Value, HUFFP(1, j).Value, HUFFP(2, j).Value, HUFFP(3, j).Value, HUFFP(4, j).Value, HUFFIndy(j).Value, CUSTOMP(j).Value, ACTIVEP(j))
            Next j

            lStream.Close()

            ' INeedSaved marks unsaved project changes. Without them, the process ends right after
            ' the ini is written.
            If INeedSaved Then
                Msg = String.Format(My.Resources.mainmen1_Save_changes_to__0___, Title)
                Beep()

                ' Cancel returns False so the close does not go ahead.
                Select Case MsgBox(Msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, My.Resources.mainmen1_Save_changes)
                    Case MsgBoxResult.Cancel
                        Return False
                    Case MsgBoxResult.Yes

                        ' A known file name saves directly. Without one, the Save As handler runs
                        ' so the user can pick a path.
                        If FILN <> String.Empty Then
                            Call SaveFile()
                            If SaveFailed Then
                                ' SaveFailed is cleared so the next close attempt starts fresh,
                                ' and False keeps the session alive.
                                SaveFailed = False
                                Return False
                            Else
                                End
                            End If
                        Else
                            Call MNUSAVAS_Click(MNUSAVAS, New System.EventArgs)
                            If SaveFailed Then
                                SaveFailed = False
                                Return False
                            Else
                                End
                            End If
                        End If

                    ' Answering No ends the process without saving.
                    Case Else

                        End

                End Select
            Else
                End
            End If
        End If

        ReadyToClose = True
    End Function
    ''' <summary>
    ''' Keeps the control at least half the working area in each dimension, and re-runs the layout
    ''' when the size is large enough or the parent is maximized.
    ''' </summary>
    Private Sub mainmen1_Resize(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Me.Resize

        ' Skipped while loading or before the control has a parent form, since the layout depends
        ' on both.
        If ImLoading Or Me.ParentForm Is Nothing Then Exit Sub
        Select Case Me.ParentForm.WindowState
            Case System.Windows.Forms.FormWindowState.Normal
                ' A Normal window falls through to the size check below, while a maximized one
                ' relays out at once.
                Panel3D1.Dock = System.Windows.Forms.DockStyle.Bottom
            Case System.Windows.Forms.FormWindowState.Maximized
                Panel3D1.Dock = System.Windows.Forms.DockStyle.Bottom

                Call mainmen1_Activated(Me, New System.EventArgs)
                Exit Sub
            Case System.Windows.Forms.FormWindowState.Minimized
                Exit Sub
        End Select
        ' The layout is rebuilt only when both width and height exceed half the working area.
        If Me.Width > (SystemInformation.WorkingArea.Width * 0.5) And Me.Height > (SystemInformation.WorkingArea.Height * 0.5) Then
            Call mainmen1_Activated(Me, New System.EventArgs)
        Else
            ' Widens a control that is too narrow. For example, on a 1920 px working area, 800
            ' becomes 960. The new size raises Resize again, which then re-runs the check.
            If Me.Width < (SystemInformation.WorkingArea.Width * 0.5) Then Me.Width = SystemInformation.WorkingArea.Width * 0.5
            If Me.Height < (SystemInformation.WorkingArea.Height * 0.5) Then
                Me.Height = SystemInformation.WorkingArea.Height * 0.5
            End If
        End If

    End Sub


#End Region


End Class
