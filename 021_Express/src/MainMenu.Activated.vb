' Re-lays out the form each time it is activated, according to the shared Task value: 1 culvert, 2
' channel, 3 inlet, 4 hydraulic calc and 5 weir. Each case shows its own panel grid and section
' buttons, places Grid, Panel, Pic1, the scroll bars, GridCR, the toolbar buttons, RunBut,
' ClearBut and ProgressBar relative to one another, then calls that task's grid setup, report and
' plot routines. Sizes are converted between pixels and twips with the VB6 compatibility helpers.
' The flags ImPrinting, SettingUpScreen, RunButClicked and VolumeOn are read or written here and
' shared with the rest of the class.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports C1.Win.C1FlexGrid
Partial Public Class MainMenu
#Region "Property Declarations"
	Inherits System.Windows.Forms.UserControl
#End Region
	
	Private Sub MainMenu_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The window text is rebuilt from a resource format string with Title as its argument. It
        ' comes before the printing check, so it is refreshed on every activation, including the
        ' one that returns early.
        Me.Text = String.Format(My.Resources.MainMenu_Hydraflow_Express_Extension_for_AutoCAD_Civil_3D_____0_, Title)
		
		'If coming back from a printing session, must not reset parameters
        If ImPrinting = True Then
            ' The flag is cleared before leaving, so only the first activation after printing is
            ' skipped. The next activation goes through the full layout.
            ImPrinting = False
            Exit Sub
        End If
		
		
		' This flag is raised for the rest of the layout and lowered at the end. The early
		' printing exit above never touches it.
		SettingUpScreen = True
		' Tips is emptied for every task, but only the culvert case fills it again. After
		' activation the other tasks show no tip text.
		Tips.Text = String.Empty
		

		' Pic1 takes the form width left over to the right of Grid, less 1.5 scroll-bar widths.
		' Only Grid.Width carries the 1.05 factor. For example, with a form 1600 px wide,
		' Grid.Left 10, Grid.Width 534 and SCROLLY 17 wide, the result is 1600 − 10 − 560.7 − 25.5
		' ≈ 1004 px. This first pass uses whatever Grid geometry is current, so the sizes exist
		' even if Task matches no case. Each case repeats the calculation after its own grid
		' setup.
		Pic1.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Me.Width)) - VB6.PixelsToTwipsX((Grid.Left)) - VB6.PixelsToTwipsX((Grid.Width)) * 1.05 - 1.5 * VB6.PixelsToTwipsX((SCROLLY.Width)))
		' Panel is exactly Pic1 plus one vertical scroll bar wide. The same sum later sets
		' GridCR's width, so the columns line up.
		Panel.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Width)) + VB6.PixelsToTwipsX((SCROLLY.Width)))
		' Pic1Ht is held in twips and converted to pixels here. Every case hangs SCROLLY, SCROLLX
		' and GridCR off Pic1's height.
		Pic1.Height = VB6.TwipsToPixelsY(Pic1Ht)

		' The diagram toggle is unchecked and disabled on every activation, whatever the task.
		DiagBut.Checked = False
		DiagBut.Enabled = False

        ' Both menu items mirror the same IsSI value, so exactly one of them is checked.
        USCustomaryToolStripMenuItem.Checked = Not UnitConvertersManager.IsSI
        SIToolStripMenuItem.Checked = UnitConvertersManager.IsSI
		'===================================Culvert setting		
		
		Select Case Task
			
			' Each case follows the same sequence: it copies RunButClicked into that task's
			' current-calculation array at index Sc, shows the task's panel grid, places the
			' controls, then calls the task's grid setup, report and plot routines.
			Case 1 'culvert
				
				' Culvert is the only task whose Grid accepts keyboard and mouse editing. Every
				' other case sets flexEDNone.
				Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
				
				' The flag for scenario Sc is simply set to the value of RunButClicked.
				If RunButClicked = True Then
					CurrentCalc(Sc) = True
				Else
					CurrentCalc(Sc) = False
				End If
				
				' Culvert shows none of the four panel grids, so Grid takes the slot directly
				' under TaskBut(0) that the other tasks give to their panel grid.
				ChPanelGrid.Visible = False
				InlPanelGrid.Visible = False
				HydPanelGrid.Visible = False
				WeirPanelGrid.Visible = False
				
				
                ' Grid gets a fixed share of the primary screen width, not of the form width. The
                ' pixel-twip round trip cancels out, so on a 1920 px wide screen Grid is about
                ' 0.278 × 1920 ≈ 534 px. Every case uses the same share.
                Grid.Width = VB6.TwipsToPixelsX(0.278 * VB6.PixelsToTwipsX((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)))
				Grid.Left = TaskBut(0).Left
                ' Grid starts 1.25 button heights below TaskBut(0)'s top, leaving a gap of a
                ' quarter of the button height. For example, a top of 10 and a height of 24 give
                ' 40.
                Grid.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((TaskBut(0).Top)) + VB6.PixelsToTwipsY((TaskBut(0).Height)) * 1.25)
				' Panel's top is level with Grid's top, so the two columns start together.
				Panel.Top = Grid.Top
				
				
				
                ' Panel starts 1.05 Grid widths from Grid's left edge, leaving a gap of 5 % of
                ' Grid's width. For a 534 px Grid the gap is about 27 px.
                Panel.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Left)) + VB6.PixelsToTwipsX((Grid.Width)) * 1.05)
				' Pic1 sits below Panel with a gap of one tenth of Panel's height, and shares
				' Panel's left edge.
				Pic1.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Panel.Top)) + VB6.PixelsToTwipsY((Panel.Height)) * 1.1)
				Pic1.Left = Panel.Left
				
				' The grid setup runs after Panel and Pic1 are positioned. RunBut, ClearBut and
				' ProgressBar below are placed from Grid's size as this call leaves it.
				CulvGridSet()
				
				' Pic1 and Panel widths are recomputed with the same formula as at the top, now
				' that Grid.Width has been set from the screen.
				Pic1.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Me.Width)) - VB6.PixelsToTwipsX((Grid.Left)) - VB6.PixelsToTwipsX((Grid.Width)) * 1.05 - 1.5 * VB6.PixelsToTwipsX((SCROLLY.Width)))
				Panel.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Width)) + VB6.PixelsToTwipsX((SCROLLY.Width)))
				
				' SCROLLY is attached to Pic1's right edge with the same top and height. SCROLLX
				' runs along Pic1's bottom edge with the same width.
				SCROLLY.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Left)) + VB6.PixelsToTwipsX((Pic1.Width)))
				SCROLLY.Top = Pic1.Top
				SCROLLY.Height = Pic1.Height
				
				SCROLLX.Left = Pic1.Left
				SCROLLX.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Pic1.Top)) + VB6.PixelsToTwipsY((Pic1.Height)))
				SCROLLX.Width = Pic1.Width
				
				' REDRAW.Left is measured from Panel.Width, not from Panel.Left, leaving a tenth
				' of REDRAW's width to its right. The toolbar buttons below chain leftward from
				' it.
				REDRAW.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Panel.Width)) - VB6.PixelsToTwipsX((REDRAW.Width)) * 1.1)
				
				' RunBut is Grid.Width / 2.75 wide, about 194 px for a 534 px Grid. It is
				' right-aligned with Grid and placed below it with a gap of 0.3 of its own height.
				RunBut.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Width)) / 2.75)
                RunBut.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Grid.Top)) + VB6.PixelsToTwipsY((Grid.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.3)
				RunBut.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Left)) + VB6.PixelsToTwipsX((Grid.Width)) - VB6.PixelsToTwipsX((RunBut.Width)))
				' ClearBut sits on the same row as RunBut, left-aligned with Grid and just as
				' wide. The two buttons span Grid's two edges.
				ClearBut.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Grid.Top)) + VB6.PixelsToTwipsY((Grid.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.3)
				ClearBut.Left = Grid.Left
				ClearBut.Width = RunBut.Width
				
				GridCR.Left = Pic1.Left
				' GridCR starts below Pic1 with a gap of half RunBut's height.
				GridCR.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Pic1.Top)) + VB6.PixelsToTwipsY((Pic1.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.5)
                GridCR.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Width)) + VB6.PixelsToTwipsX((SCROLLY.Width)))
                ' GridCR takes 80 % of the form height left below Pic1. The Double product is
                ' converted implicitly because Option Strict is Off. For example, a form bottom of
                ' 900 and a Pic1 bottom of 500 give 400 × 0.8 = 320.
                GridCR.Height = (Me.Bottom - Pic1.Bottom) * 0.8
				
				' Each button is placed 1.05 widths to the left of the previous one, from REDRAW
				' leftward. ZOOMBUT is spaced by ZOOMOUTBUT's width, not its own.
				ZOOMOUTBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((REDRAW.Left)) - VB6.PixelsToTwipsX((ZOOMOUTBUT.Width)) * 1.05)
				ZOOMBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ZOOMOUTBUT.Left)) - VB6.PixelsToTwipsX((ZOOMOUTBUT.Width)) * 1.05)
				EGLBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ZOOMBUT.Left)) - VB6.PixelsToTwipsX((EGLBUT.Width)) * 1.05)
				OutlineBut.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((EGLBUT.Left)) - VB6.PixelsToTwipsX((OutlineBut.Width)) * 1.05)
				
				
                ' Culvert hides the inlet-only controls and the volume button, and shows the EGL
                ' and outline buttons placed above.
                REDO.Visible = False
                SPINXLEFT.Visible = False
                SPINXRIGHT.Visible = False
                SPINSCALEUP.Visible = False
                SPINSCALEDOWN.Visible = False
                ThreeDBut.Visible = False
                VolBut.Visible = False
                EGLBUT.Visible = True
                OutlineBut.Visible = True


                ' The scenario name box starts a fifth of DiagBut's width after DiagBut and stops
                ' half an OutlineBut width before OutlineBut. For example, DiagBut at 100 and 30
                ' wide gives 136, and OutlineBut at 600 and 30 wide ends it at 585, a width of
                ' 449.
                ScenarioName.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((DiagBut.Left)) + VB6.PixelsToTwipsX((DiagBut.Width)) * 1.2)
                ScenarioName.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((OutlineBut.Left)) - 0.5 * VB6.PixelsToTwipsX((OutlineBut.Width)) - VB6.PixelsToTwipsX((ScenarioName.Left)))
				
				ProgressBar.Left = Grid.Left
				' ProgressBar spans Grid's column, and its bottom edge is level with GridCR's
				' bottom edge.
				ProgressBar.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((GridCR.Top)) + VB6.PixelsToTwipsY((GridCR.Height)) - VB6.PixelsToTwipsY((ProgressBar.Height)))
				ProgressBar.Width = Grid.Width
				
				' An out-of-range scenario index falls back to 1. For example, 0 or Max + 1 both
				' become 1. Or evaluates both tests, which is harmless here.
				If Sc <= 0 Or Sc > Max Then Sc = 1
				
                ' An empty name is replaced in the shared variable itself with the resource
                ' default, so the default stays after this activation.
                If CulvName = String.Empty Then CulvName = My.Resources.MainMenu__Name_
				ScenarioName.Text = CulvName
				
				' The report and the plot run after every control in the case has its final size
				' and position.
				CulvReport()
				
				PlotCulv()
				
				Grid.Focus()
				
				Grid.Focus()
				' Selecting row 1 makes the tip text match the first row. GetTips is looked up by
				' that row number, converted to Short.
				Grid.Row = 1
                Tips.Text = GetTips(CShort(Grid.Row))
                ' Tips is placed just above ProgressBar. The same placement is applied again after
                ' the Select for every task.
                Tips.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((ProgressBar.Top)) - VB6.PixelsToTwipsY((ProgressBar.Height)) * 0.25 - VB6.PixelsToTwipsY((Tips.Height)))
				
			Case 2 'channel
				
				' Grid is read-only for the channel task.
				Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
				
				If RunButClicked = True Then
					ChCurrentCalc(Sc) = True
				Else
					ChCurrentCalc(Sc) = False
				End If
				
				' Only the channel panel grid is shown. It takes the slot under TaskBut(0) at the
				' same width as Grid.
				ChPanelGrid.Visible = True
				InlPanelGrid.Visible = False
				HydPanelGrid.Visible = False
				WeirPanelGrid.Visible = False
				
                ChPanelGrid.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((TaskBut(0).Top)) + VB6.PixelsToTwipsY((TaskBut(0).Height)) * 1.25)
                ' Grid gets the same screen-width share as in the culvert case. ChPanelGrid copies
                ' that width on the next line, and the section buttons are sized from it.
                Grid.Width = VB6.TwipsToPixelsX(0.278 * VB6.PixelsToTwipsX((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)))
				
				ChPanelGrid.Width = Grid.Width
				ChPanelGrid.Left = TaskBut(0).Left
				
                ' Six section buttons form two rows of three columns. Each button is 33 % of the
                ' panel width less 30 twips, which is 2 px at 96 DPI, where 15 twips make a pixel.
                ' For an 8010-twip panel each button is 2643.3 − 30 = 2613.3 twips, about 174 px.
                For i As Short = 0 To 5
                    SectionBut(i).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ChPanelGrid.Width)) * 0.33 - 30)
                Next
				
                ' Buttons 0 and 3 start the two rows 30 twips in. Each following column starts 30
                ' twips after the previous button, giving lefts of 30, 2673.3 and 5316.6 twips for
                ' the example widths. The last button then ends at 7929.9, inside the 8010-twip
                ' panel. Only the left positions are set here.
                SectionBut(0).Left = VB6.TwipsToPixelsX(30)
                SectionBut(3).Left = VB6.TwipsToPixelsX(30)
				SectionBut(1).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(0).Left)) + VB6.PixelsToTwipsX((SectionBut(0).Width)) + 30)
				SectionBut(4).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(3).Left)) + VB6.PixelsToTwipsX((SectionBut(3).Width)) + 30)
				SectionBut(2).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(1).Left)) + VB6.PixelsToTwipsX((SectionBut(1).Width)) + 30)
				SectionBut(5).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(4).Left)) + VB6.PixelsToTwipsX((SectionBut(4).Width)) + 30)
				
                ' Grid is aligned horizontally with the channel panel grid. Its top is not changed
                ' in this case.
                Grid.Left = ChPanelGrid.Left
				Panel.Top = ChPanelGrid.Top
				
				
                Panel.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Left)) + VB6.PixelsToTwipsX((Grid.Width)) * 1.05)
				Pic1.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Panel.Top)) + VB6.PixelsToTwipsY((Panel.Height)) * 1.1)
				Pic1.Left = Panel.Left
				
				' Channel grid setup, placed at the same point in the sequence as the culvert one.
				ChannelGridSet()
				
				Pic1.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Me.Width)) - VB6.PixelsToTwipsX((Grid.Left)) - VB6.PixelsToTwipsX((Grid.Width)) * 1.05 - 1.5 * VB6.PixelsToTwipsX((SCROLLY.Width)))
				Panel.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Width)) + VB6.PixelsToTwipsX((SCROLLY.Width)))
				
				SCROLLY.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Left)) + VB6.PixelsToTwipsX((Pic1.Width)))
				SCROLLY.Top = Pic1.Top
				SCROLLY.Height = Pic1.Height
				
				SCROLLX.Left = Pic1.Left
				SCROLLX.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Pic1.Top)) + VB6.PixelsToTwipsY((Pic1.Height)))
				SCROLLX.Width = Pic1.Width
				
				REDRAW.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Panel.Width)) - VB6.PixelsToTwipsX((REDRAW.Width)) * 1.1)
				
				' Run and Clear buttons follow the same rules as in the culvert case, below
				' whatever height the channel grid setup left Grid.
				RunBut.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Width)) / 2.75)
                RunBut.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Grid.Top)) + VB6.PixelsToTwipsY((Grid.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.3)
				RunBut.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Left)) + VB6.PixelsToTwipsX((Grid.Width)) - VB6.PixelsToTwipsX((RunBut.Width)))
                ClearBut.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Grid.Top)) + VB6.PixelsToTwipsY((Grid.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.3)
                ClearBut.Left = Grid.Left
				ClearBut.Width = RunBut.Width
				
				GridCR.Left = Pic1.Left
				GridCR.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Pic1.Top)) + VB6.PixelsToTwipsY((Pic1.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.5)
                GridCR.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Width)) + VB6.PixelsToTwipsX((SCROLLY.Width)))
                GridCR.Height = (Me.Bottom - Pic1.Bottom) * 0.8
                ' Channel uses the same right-to-left toolbar chain as culvert, with EGL and
                ' outline shown and the volume button hidden.
                ZOOMOUTBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((REDRAW.Left)) - VB6.PixelsToTwipsX((ZOOMOUTBUT.Width)) * 1.05)
				ZOOMBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ZOOMOUTBUT.Left)) - VB6.PixelsToTwipsX((ZOOMOUTBUT.Width)) * 1.05)
                EGLBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ZOOMBUT.Left)) - VB6.PixelsToTwipsX((EGLBUT.Width)) * 1.05)
                OutlineBut.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((EGLBUT.Left)) - VB6.PixelsToTwipsX((OutlineBut.Width)) * 1.05)
                VolBut.Visible = False

                ScenarioName.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((DiagBut.Left)) + VB6.PixelsToTwipsX((DiagBut.Width)) * 1.2)
                ScenarioName.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((OutlineBut.Left)) - 0.5 * VB6.PixelsToTwipsX((OutlineBut.Width)) - VB6.PixelsToTwipsX((ScenarioName.Left)))

                REDO.Visible = False
                SPINXLEFT.Visible = False
                SPINXRIGHT.Visible = False
                SPINSCALEUP.Visible = False
                SPINSCALEDOWN.Visible = False
                ThreeDBut.Visible = False
                EGLBUT.Visible = True
                OutlineBut.Visible = True

                ProgressBar.Left = Grid.Left
                ProgressBar.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((GridCR.Top)) + VB6.PixelsToTwipsY((GridCR.Height)) - VB6.PixelsToTwipsY((ProgressBar.Height)))
                ProgressBar.Width = Grid.Width

                ' Same fall-back to scenario 1 as the culvert case, applied before the report
                ' reads Sc.
                If Sc <= 0 Or Sc > Max Then Sc = 1

                If ChannelName = String.Empty Then ChannelName = My.Resources.MainMenu__Name_
                ScenarioName.Text = ChannelName

                ' The report and plot for the channel task run last, after the layout is final.
                ChannelReport()

                PlotChannel()
		
				
			Case 3 'inlet
				
				' Grid is read-only for the inlet task.
				Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
				
				If RunButClicked = True Then
					InCurrentCalc(Sc) = True
				Else
					InCurrentCalc(Sc) = False
				End If
				
                InlPanelGrid.Visible = True
                ChPanelGrid.Visible = False
				HydPanelGrid.Visible = False
				WeirPanelGrid.Visible = False
				
                ' The inlet panel grid takes the slot under TaskBut(0). Grid is then placed
                ' directly below it with no gap.
                InlPanelGrid.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((TaskBut(0).Top)) + VB6.PixelsToTwipsY((TaskBut(0).Height)) * 1.25)
				InlPanelGrid.Left = TaskBut(0).Left
                Grid.Width = VB6.TwipsToPixelsX(0.278 * VB6.PixelsToTwipsX((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)))
				
                Grid.Left = InlPanelGrid.Left
                Grid.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((InlPanelGrid.Top)) + VB6.PixelsToTwipsY((InlPanelGrid.Height)))
				InlPanelGrid.Width = Grid.Width
				
                ' Section buttons 6 to 11 use the same two-row, three-column sizing and 30-twip
                ' spacing as the channel buttons.
                For i As Short = 6 To 11
                    SectionBut(i).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((InlPanelGrid.Width)) * 0.33 - 30)
                Next
				
                SectionBut(6).Left = VB6.TwipsToPixelsX(30)
                SectionBut(9).Left = VB6.TwipsToPixelsX(30)
				SectionBut(7).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(6).Left)) + VB6.PixelsToTwipsX((SectionBut(6).Width)) + 30)
				SectionBut(10).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(9).Left)) + VB6.PixelsToTwipsX((SectionBut(9).Width)) + 30)
				SectionBut(8).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(7).Left)) + VB6.PixelsToTwipsX((SectionBut(7).Width)) + 30)
				SectionBut(11).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(10).Left)) + VB6.PixelsToTwipsX((SectionBut(10).Width)) + 30)
				
				Panel.Top = InlPanelGrid.Top
				
                Panel.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Left)) + VB6.PixelsToTwipsX((Grid.Width)) * 1.05)
				Pic1.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Panel.Top)) + VB6.PixelsToTwipsY((Panel.Height)) * 1.1)
				Pic1.Left = Panel.Left
				
				' Inlet grid setup runs once Panel and Pic1 have their positions.
				InletGridSet()
				
				Pic1.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Me.Width)) - VB6.PixelsToTwipsX((Grid.Left)) - VB6.PixelsToTwipsX((Grid.Width)) * 1.05 - 1.5 * VB6.PixelsToTwipsX((SCROLLY.Width)))
				Panel.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Width)) + VB6.PixelsToTwipsX((SCROLLY.Width)))
				
				SCROLLY.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Left)) + VB6.PixelsToTwipsX((Pic1.Width)))
				SCROLLY.Top = Pic1.Top
				SCROLLY.Height = Pic1.Height
				
				SCROLLX.Left = Pic1.Left
				SCROLLX.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Pic1.Top)) + VB6.PixelsToTwipsY((Pic1.Height)))
				SCROLLX.Width = Pic1.Width
				
				REDRAW.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Panel.Width)) - VB6.PixelsToTwipsX((REDRAW.Width)) * 1.1)
				
				GridCR.Left = Pic1.Left
				GridCR.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Pic1.Top)) + VB6.PixelsToTwipsY((Pic1.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.5)
                GridCR.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Width)) + VB6.PixelsToTwipsX((SCROLLY.Width)))
                GridCR.Height = (Me.Bottom - Pic1.Bottom) * 0.8
                ZOOMOUTBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((REDRAW.Left)) - VB6.PixelsToTwipsX((ZOOMOUTBUT.Width)) * 1.05)
				ZOOMBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ZOOMOUTBUT.Left)) - VB6.PixelsToTwipsX((ZOOMOUTBUT.Width)) * 1.05)
                EGLBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ZOOMBUT.Left)) - VB6.PixelsToTwipsX((EGLBUT.Width)) * 1.05)
                OutlineBut.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((EGLBUT.Left)) - VB6.PixelsToTwipsX((OutlineBut.Width)) * 1.05)
                VolBut.Visible = False
                ' EGL and outline are disabled and then hidden below. Their positions are still
                ' computed, but inlet uses the REDO and spin chain instead.
                EGLBUT.Enabled = False
                OutlineBut.Enabled = False
                ' REDO takes the slot left of ZOOMBUT. SPINXRIGHT follows it, and SPINXLEFT butts
                ' directly against SPINXRIGHT without the 1.05 gap.
                REDO.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ZOOMBUT.Left)) - VB6.PixelsToTwipsX((REDO.Width)) * 1.05)
                SPINXRIGHT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((REDO.Left)) - VB6.PixelsToTwipsX((SPINXRIGHT.Width)) * 1.05)
                SPINXLEFT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SPINXRIGHT.Left)) - VB6.PixelsToTwipsX((SPINXLEFT.Width)))
                SPINSCALEUP.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SPINXLEFT.Left)) - VB6.PixelsToTwipsX((SPINSCALEUP.Width)) * 1.05)
                ' SPINSCALEUP and SPINSCALEDOWN both get the same Left, one spin width left of
                ' SPINXLEFT, so they share a column.
                SPINSCALEDOWN.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SPINXLEFT.Left)) - VB6.PixelsToTwipsX((SPINSCALEDOWN.Width)) * 1.05)

                ' ThreeDBut is the leftmost toolbar button for inlet. The scenario name box stops
                ' half its width before it.
                ThreeDBut.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SPINSCALEUP.Left)) - VB6.PixelsToTwipsX((ThreeDBut.Width)) * 1.05)

                ScenarioName.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((DiagBut.Left)) + VB6.PixelsToTwipsX((DiagBut.Width)) * 1.2)
                ScenarioName.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ThreeDBut.Left)) - 0.5 * VB6.PixelsToTwipsX((ThreeDBut.Width)) - VB6.PixelsToTwipsX((ScenarioName.Left)))

                REDO.Visible = True
                SPINXLEFT.Visible = True
                SPINXRIGHT.Visible = True
                SPINSCALEUP.Visible = True
                SPINSCALEDOWN.Visible = True
                ThreeDBut.Visible = True
                EGLBUT.Visible = False
                OutlineBut.Visible = False

                ' RunBut and ClearBut are placed here, after GridCR. GridCR reads only
                ' RunBut.Height, so the order does not change the result.
                RunBut.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Width)) / 2.75)
                RunBut.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Grid.Top)) + VB6.PixelsToTwipsY((Grid.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.3)
                RunBut.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Left)) + VB6.PixelsToTwipsX((Grid.Width)) - VB6.PixelsToTwipsX((RunBut.Width)))
                ClearBut.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Grid.Top)) + VB6.PixelsToTwipsY((Grid.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.3)
                ClearBut.Left = Grid.Left
                ClearBut.Width = RunBut.Width

                ProgressBar.Left = Grid.Left
                ProgressBar.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((GridCR.Top)) + VB6.PixelsToTwipsY((GridCR.Height)) - VB6.PixelsToTwipsY((ProgressBar.Height)))
                ProgressBar.Width = Grid.Width

                ' Same fall-back to scenario 1 as the other cases, applied before the inlet report
                ' reads Sc.
                If Sc <= 0 Or Sc > Max Then Sc = 1

                If InletName = String.Empty Then InletName = My.Resources.MainMenu__Name_

                ScenarioName.Text = InletName

                InletReport()

                ' The inlet plot runs last, after the layout is final.
                PlotInlet()

            Case 4 'hydraulic calc
				
				' Grid is read-only for the hydraulic task.
				Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
				
				If RunButClicked = True Then
					HydCurrentCalc(Sc) = True
				Else
					HydCurrentCalc(Sc) = False
				End If
				
                InlPanelGrid.Visible = False
                ChPanelGrid.Visible = False
				HydPanelGrid.Visible = True
				WeirPanelGrid.Visible = False
				
                ' The hydraulic panel grid takes the slot under TaskBut(0). Grid is placed
                ' directly below it.
                HydPanelGrid.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((TaskBut(0).Top)) + VB6.PixelsToTwipsY((TaskBut(0).Height)) * 1.25)
				HydPanelGrid.Left = TaskBut(0).Left
                Grid.Width = VB6.TwipsToPixelsX(0.278 * VB6.PixelsToTwipsX((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)))
				
				Grid.Left = HydPanelGrid.Left
                Grid.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((HydPanelGrid.Top)) + VB6.PixelsToTwipsY((HydPanelGrid.Height)))
				HydPanelGrid.Width = Grid.Width
				

				
                ' Only three section buttons are laid out, in a single row in the order 12, 20,
                ' 13. Each is 33 % of the panel width less 30 twips.
                SectionBut(12).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((HydPanelGrid.Width)) * 0.33 - 30)
                SectionBut(20).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((HydPanelGrid.Width)) * 0.33 - 30)
                SectionBut(13).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((HydPanelGrid.Width)) * 0.33 - 30)

                ' Button 12 starts 30 twips in. Buttons 20 and 13 each start 30 twips after the
                ' previous button ends.
                SectionBut(12).Left = VB6.TwipsToPixelsX(30)
                SectionBut(20).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(12).Left)) + VB6.PixelsToTwipsX((SectionBut(12).Width)) + 30)
                SectionBut(13).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(20).Left)) + VB6.PixelsToTwipsX((SectionBut(20).Width)) + 30)
				
				Panel.Top = HydPanelGrid.Top
				
				
                Panel.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Left)) + VB6.PixelsToTwipsX((Grid.Width)) * 1.05)
				Pic1.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Panel.Top)) + VB6.PixelsToTwipsY((Panel.Height)) * 1.1)
				Pic1.Left = Panel.Left
				
				' Hydraulic grid setup runs once Panel and Pic1 have their positions.
				HydGridSet()
				
				Pic1.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Me.Width)) - VB6.PixelsToTwipsX((Grid.Left)) - VB6.PixelsToTwipsX((Grid.Width)) * 1.05 - 1.5 * VB6.PixelsToTwipsX((SCROLLY.Width)))
				Panel.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Width)) + VB6.PixelsToTwipsX((SCROLLY.Width)))
				
				SCROLLY.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Left)) + VB6.PixelsToTwipsX((Pic1.Width)))
				SCROLLY.Top = Pic1.Top
				SCROLLY.Height = Pic1.Height
				
				SCROLLX.Left = Pic1.Left
				SCROLLX.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Pic1.Top)) + VB6.PixelsToTwipsY((Pic1.Height)))
				SCROLLX.Width = Pic1.Width
				
				REDRAW.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Panel.Width)) - VB6.PixelsToTwipsX((REDRAW.Width)) * 1.1)
				
				GridCR.Left = Pic1.Left
				GridCR.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Pic1.Top)) + VB6.PixelsToTwipsY((Pic1.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.5)
                GridCR.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Width)) + VB6.PixelsToTwipsX((SCROLLY.Width)))
                GridCR.Height = (Me.Bottom - Pic1.Bottom) * 0.8
                ZOOMOUTBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((REDRAW.Left)) - VB6.PixelsToTwipsX((ZOOMOUTBUT.Width)) * 1.05)
				ZOOMBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ZOOMOUTBUT.Left)) - VB6.PixelsToTwipsX((ZOOMOUTBUT.Width)) * 1.05)
                ' The hydraulic toolbar hides every optional button except VolBut, which takes the
                ' slot left of ZOOMBUT.
                EGLBUT.Visible = False
                OutlineBut.Visible = False
                REDO.Visible = False
                SPINXLEFT.Visible = False
                SPINXRIGHT.Visible = False
                SPINSCALEUP.Visible = False
                SPINSCALEDOWN.Visible = False
                ThreeDBut.Visible = False

                ' VolBut uses a gap factor of 1.1 rather than the 1.05 used elsewhere in the
                ' chain.
                VolBut.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ZOOMBUT.Left)) - VB6.PixelsToTwipsX((VolBut.Width)) * 1.1)
                VolBut.Visible = True
                ' The shared VolumeOn flag is resynchronised with the button's checked state on
                ' every activation of this task.
                VolumeOn = VolBut.Checked

                ScenarioName.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((DiagBut.Left)) + VB6.PixelsToTwipsX((DiagBut.Width)) * 1.2)
                ' The scenario name box stops half a VolBut width before VolBut.
                ScenarioName.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((VolBut.Left)) - 0.5 * VB6.PixelsToTwipsX((VolBut.Width)) - VB6.PixelsToTwipsX((ScenarioName.Left)))

                RunBut.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Width)) / 2.75)
                RunBut.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Grid.Top)) + VB6.PixelsToTwipsY((Grid.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.3)
                RunBut.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Left)) + VB6.PixelsToTwipsX((Grid.Width)) - VB6.PixelsToTwipsX((RunBut.Width)))
                ClearBut.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Grid.Top)) + VB6.PixelsToTwipsY((Grid.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.3)
                ClearBut.Left = Grid.Left
                ClearBut.Width = RunBut.Width

                ProgressBar.Left = Grid.Left
                ProgressBar.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((GridCR.Top)) + VB6.PixelsToTwipsY((GridCR.Height)) - VB6.PixelsToTwipsY((ProgressBar.Height)))
                ProgressBar.Width = Grid.Width

                ' Same fall-back to scenario 1 as the other cases, applied before the hydraulic
                ' report reads Sc.
                If Sc <= 0 Or Sc > Max Then Sc = 1

                If HydName = String.Empty Then HydName = My.Resources.MainMenu__Name_

                ScenarioName.Text = HydName

                ' The hydraulic report and plot run last, after the layout is final.
                HydReport()

                PlotHyd()
				
			Case 5 '===================================Weir setting
				
				' Grid is read-only for the weir task.
				Grid.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
				If RunButClicked = True Then
					WeirCurrentCalc(Sc) = True
				Else
					WeirCurrentCalc(Sc) = False
				End If
				
				ChPanelGrid.Visible = False
                InlPanelGrid.Visible = False
				HydPanelGrid.Visible = False
                WeirPanelGrid.Visible = True
				
				
                ' The weir panel grid takes the slot under TaskBut(0), matching Grid's width. As
                ' in the channel case, Grid's top is not set.
                WeirPanelGrid.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((TaskBut(0).Top)) + VB6.PixelsToTwipsY((TaskBut(0).Height)) * 1.25)
                Grid.Width = VB6.TwipsToPixelsX(0.278 * VB6.PixelsToTwipsX((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)))
				
                WeirPanelGrid.Width = Grid.Width
                WeirPanelGrid.Left = TaskBut(0).Left
				
                ' Section buttons 14 to 19 use the same two-row, three-column sizing and 30-twip
                ' spacing as the channel buttons.
                For i As Short = 14 To 19
                    SectionBut(i).Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((WeirPanelGrid.Width)) * 0.33 - 30)
                Next
				
				
                SectionBut(14).Left = VB6.TwipsToPixelsX(30)
                SectionBut(17).Left = VB6.TwipsToPixelsX(30)
                SectionBut(15).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(14).Left)) + VB6.PixelsToTwipsX((SectionBut(14).Width)) + 30)
                SectionBut(18).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(17).Left)) + VB6.PixelsToTwipsX((SectionBut(17).Width)) + 30)
                SectionBut(16).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(15).Left)) + VB6.PixelsToTwipsX((SectionBut(15).Width)) + 30)
                SectionBut(19).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((SectionBut(18).Left)) + VB6.PixelsToTwipsX((SectionBut(18).Width)) + 30)
				
				
                Grid.Left = WeirPanelGrid.Left
				Panel.Top = WeirPanelGrid.Top
				
                Panel.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Left)) + VB6.PixelsToTwipsX((Grid.Width)) * 1.05)
				Pic1.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Panel.Top)) + VB6.PixelsToTwipsY((Panel.Height)) * 1.1)
				Pic1.Left = Panel.Left
				
                ' Weir grid setup runs once Panel and Pic1 have their positions.
                WeirGridSet()
				
				Pic1.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Me.Width)) - VB6.PixelsToTwipsX((Grid.Left)) - VB6.PixelsToTwipsX((Grid.Width)) * 1.05 - 1.5 * VB6.PixelsToTwipsX((SCROLLY.Width)))
				Panel.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Width)) + VB6.PixelsToTwipsX((SCROLLY.Width)))
				
				SCROLLY.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Left)) + VB6.PixelsToTwipsX((Pic1.Width)))
				SCROLLY.Top = Pic1.Top
				SCROLLY.Height = Pic1.Height
				
				SCROLLX.Left = Pic1.Left
				SCROLLX.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Pic1.Top)) + VB6.PixelsToTwipsY((Pic1.Height)))
				SCROLLX.Width = Pic1.Width
				
				REDRAW.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Panel.Width)) - VB6.PixelsToTwipsX((REDRAW.Width)) * 1.1)
				
				RunBut.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Width)) / 2.75)
                RunBut.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Grid.Top)) + VB6.PixelsToTwipsY((Grid.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.3)
				RunBut.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Grid.Left)) + VB6.PixelsToTwipsX((Grid.Width)) - VB6.PixelsToTwipsX((RunBut.Width)))
                ClearBut.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Grid.Top)) + VB6.PixelsToTwipsY((Grid.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.3)
                ClearBut.Left = Grid.Left
				ClearBut.Width = RunBut.Width
				
				GridCR.Left = Pic1.Left
				GridCR.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((Pic1.Top)) + VB6.PixelsToTwipsY((Pic1.Height)) + VB6.PixelsToTwipsY((RunBut.Height)) * 0.5)
                GridCR.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((Pic1.Width)) + VB6.PixelsToTwipsX((SCROLLY.Width)))
                GridCR.Height = (Me.Bottom - Pic1.Bottom) * 0.8
                ' Weir uses the same toolbar chain as culvert and channel, with EGL and outline
                ' shown and volume hidden.
                ZOOMOUTBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((REDRAW.Left)) - VB6.PixelsToTwipsX((ZOOMOUTBUT.Width)) * 1.05)
				ZOOMBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ZOOMOUTBUT.Left)) - VB6.PixelsToTwipsX((ZOOMOUTBUT.Width)) * 1.05)
                EGLBUT.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((ZOOMBUT.Left)) - VB6.PixelsToTwipsX((EGLBUT.Width)) * 1.05)
                OutlineBut.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((EGLBUT.Left)) - VB6.PixelsToTwipsX((OutlineBut.Width)) * 1.05)
                VolBut.Visible = False

                ScenarioName.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((DiagBut.Left)) + VB6.PixelsToTwipsX((DiagBut.Width)) * 1.2)
                ScenarioName.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX((OutlineBut.Left)) - 0.5 * VB6.PixelsToTwipsX((OutlineBut.Width)) - VB6.PixelsToTwipsX((ScenarioName.Left)))

                REDO.Visible = False
                SPINXLEFT.Visible = False
                SPINXRIGHT.Visible = False
                SPINSCALEUP.Visible = False
                SPINSCALEDOWN.Visible = False
                ThreeDBut.Visible = False
                EGLBUT.Visible = True
                OutlineBut.Visible = True

                ProgressBar.Left = Grid.Left
                ProgressBar.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((GridCR.Top)) + VB6.PixelsToTwipsY((GridCR.Height)) - VB6.PixelsToTwipsY((ProgressBar.Height)))
                ProgressBar.Width = Grid.Width

                ' Same fall-back to scenario 1 as the other cases, applied before the weir report
                ' reads Sc.
                If Sc <= 0 Or Sc > Max Then Sc = 1

                If WeirName = String.Empty Then WeirName = My.Resources.MainMenu__Name_

                ScenarioName.Text = WeirName

                WeirReport()

                ' The weir plot runs last, after the layout is final.
                PlotWeir()

        End Select
		
        ' For every task, Tips sits just above ProgressBar with a gap of a quarter of
        ' ProgressBar's height, and spans Grid's left edge and width.
        Tips.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY((ProgressBar.Top)) - VB6.PixelsToTwipsY((ProgressBar.Height)) * 0.25 - VB6.PixelsToTwipsY((Tips.Height)))
		Tips.Left = Grid.Left
        Tips.Width = Grid.Width
		
		
		
		Tips.BorderStyle = System.Windows.Forms.BorderStyle.None
		
		' The layout flag is lowered only on this path. The printing exit returns before it is
		' ever raised.
		SettingUpScreen = False
		
		
		
        ' Focus ends on Grid for every task, after all resizing is done.
        Grid.Focus()

    End Sub
	
End Class
