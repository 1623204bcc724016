''' <summary>
''' Shows a multi-page print preview as letter-shaped picture boxes, one visible at a time, and lets
''' the user page through, zoom, then print or cancel. Each rendering pass runs in the same order:
''' lay out and clear every box, set FontScale, set PvIndex to 0, call PRINTSUB, then restore
''' PvIndex and call Director to show that page. Pages are numbered 1 to PreviewPic.Count - 1, and
''' the navigation buttons never select entry 0. A zoom step multiplies box width and FontScale by
''' the same 1.1 factor, so drawing stays in proportion. Print and Exit close the form with OK or
''' Cancel and set the shared Preview flag to False or True.
''' </summary>
Friend Class PrintPreview

	''' <summary>
	''' Set to 1 only while PrintPreview_Activated clears and re-renders the pages.
	''' </summary>
	Dim Loading As Short
	Dim SetScroll As Short
	''' <summary>
	''' Keeps the page being viewed while PvIndex is set to 0 for a re-render, so the user stays on
	''' that page afterwards.
	''' </summary>
	Dim PvIndexBak As Short
    Public PreviewPic As New List(Of PictureBox)

    ''' <summary>
    ''' A further preview page, placed and sized like page 1 in the same panel (VB6 loaded a new
    ''' element of the control array there); a box outside the form would never show.
    ''' </summary>
    Public Function NewPage() As HydroPictureBox
        Dim pic As New HydroPictureBox()
        ' Copies its geometry from entry 1, so at least two entries must already be in PreviewPic.
        pic.Bounds = PreviewPic(1).Bounds
        pic.BackColor = PreviewPic(1).BackColor
        pic.BorderStyle = PreviewPic(1).BorderStyle
        pic.Visible = False
        Panel1.Controls.Add(pic)
        Return pic
    End Function

Private Sub Director()

		Dim x As Short

		' Hides every box first, so only the selected page is ever visible.
		For x = 0 To PreviewPic.Count - 1
			PreviewPic(x).Visible = False
		Next x

		PreviewPic(PvIndex).Visible = True

		' The denominator leaves out entry 0; for example, four entries show "1/3" through "3/3".
		Page.Text = My.Resources.PrintPreview_Page_ & PvIndex.ToString & "/" & (PreviewPic.Count - 1).ToString

	End Sub

	Private Sub BACK_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolStripButton4.Click

		' Page 1 is the lowest page reachable, so stepping back from it only beeps.
		If PvIndex > 1 Then

			PvIndex -= 1
			Director()

		Else

			Beep()

		End If

	End Sub

	Private Sub ENDBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolStripButton6.Click

		If PvIndex < PreviewPic.Count - 1 Then

			PvIndex = PreviewPic.Count - 1
			Director()

		Else

			Beep()

		End If

	End Sub

	Private Sub EXITBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolStripButton1.Click

		' Cancel lets the caller tell a closed preview apart from a print request.
		Preview = True
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()

	End Sub

    Private Sub PrintPreview_Activated()

        Loading = 1

        Dim t As Short

        For t = 0 To PreviewPic.Count - 1
            CType(PreviewPic(t), HydroPictureBox).Cls()
            PreviewPic(t).Visible = False
        Next t


        ' Base font scale at the default box size; the zoom handlers multiply or divide it by 1.1
        ' in step with the box width.
        FontScale = 0.683!

        PvIndex = 0
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        PRINTSUB()
        ' After rendering, the view always starts on page 1.
        PvIndex = 1
        Director()

        Cursor = System.Windows.Forms.Cursors.Default
        Loading = 0
    End Sub

    Private Sub PrintPreview_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Converting pixels to twips and dividing by twips per pixel gives the screen width in
        ' pixels, so screens 800 wide or less get an 800-wide form.
        If PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) / TwipsPerPixelX() <= 800 Then
            Me.Width = 800
            If SystemInformation.WorkingArea.Height < 600 Then
                Me.Height = SystemInformation.WorkingArea.Height
            Else
                Me.Height = 600
            End If
        Else
            Me.Width = 1024
            If SystemInformation.WorkingArea.Height < 768 Then
                Me.Height = SystemInformation.WorkingArea.Height
            Else
                Me.Height = 768
            End If
        End If
        ' Centres the form horizontally on the screen and vertically within the working area.
        Me.SetBounds((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2, (SystemInformation.WorkingArea.Height - Me.Height) / 2, 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

        Dim i As Short

        For i = 0 To PreviewPic.Count - 1
            PreviewPic(i).Top = TwipsToPixelsY(100.0!)
            ' Width takes 90% of the form width as a page height, then scales it by 8.5/11; an
            ' 800-wide form gives about 556 pixels.
            PreviewPic(i).Width = (Me.Width * 0.9 / 11) * 8.5
            ' Height restores the 8.5:11 ratio, so 556 becomes about 720.
            PreviewPic(i).Height = (PreviewPic(i).Width / 8.5) * 11.0!
            PreviewPic(i).SetBounds((Me.Width - PreviewPic(i).Width) * 0.5, 0, 0, 0, System.Windows.Forms.BoundsSpecified.X)
            CType(PreviewPic(i), HydroPictureBox).CreateHydroGraphics()
            CType(PreviewPic(i), HydroPictureBox).Cls()
            PreviewPic(i).Visible = False
        Next i

        ' Not wired to an event here, so the first render runs at the end of Load, after the boxes
        ' are sized.
        PrintPreview_Activated()

    End Sub
	Private Sub HOMEBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolStripButton3.Click

		If PvIndex > 1 Then

			PvIndex = 1
			Director()

		Else

			Beep()

		End If

	End Sub

	Private Sub NEXTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolStripButton5.Click

		If PvIndex < PreviewPic.Count - 1 Then

			PvIndex += 1
			Director()

		Else

			Beep()

		End If

	End Sub

	Private Sub PRINTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolStripButton2.Click

		Preview = False
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()

	End Sub

	Private Sub REDRAW_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolStripButton9.Click

		Dim i As Short

		For i = 0 To PreviewPic.Count - 1
			PreviewPic(i).Top = TwipsToPixelsY(100.0!)
			PreviewPic(i).Width = (Me.Width * 0.9 / 11) * 8.5
			PreviewPic(i).Height = (PreviewPic(i).Width / 8.5) * 11.0!
			PreviewPic(i).SetBounds((Me.Width - PreviewPic(i).Width) * 0.5, 0, 0, 0, System.Windows.Forms.BoundsSpecified.X)
			CType(PreviewPic(i), HydroPictureBox).CreateHydroGraphics()
			CType(PreviewPic(i), HydroPictureBox).Cls()
		Next i

		FontScale = 0.683!

		PvIndexBak = PvIndex
		PvIndex = 0
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		PRINTSUB()
		PvIndex = PvIndexBak

		Director()

		Cursor = System.Windows.Forms.Cursors.Default

	End Sub

	Private Sub ZOOMBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolStripButton7.Click

		' Refuses the step when 1.21 times the current width in twips, two zoom steps ahead, would
		' reach 32767, the Short maximum.
		If PixelsToTwipsX(PreviewPic(PvIndex).Width) * (1.1 * 1.1) >= 2 ^ 15 - 1 Or PixelsToTwipsY(PreviewPic(PvIndex).Height) * (1.1 * 1.1) / 8.5 * 11 > 2 ^ 15 - 1 Then
			Beep()
			Exit Sub
		End If

		Dim i As Short

		For i = 0 To PreviewPic.Count - 1
			PreviewPic(i).Width = PreviewPic(i).Width * 1.1
			PreviewPic(i).Height = (PreviewPic(i).Width / 8.5) * 11.0!
			' A page wider than the form is pinned 75 twips from the left instead of centred.
			If PreviewPic(i).Width > Me.Width Then
				PreviewPic(i).Left = TwipsToPixelsX(75.0!)
			Else
				PreviewPic(i).SetBounds((Me.Width - PreviewPic(i).Width) * 0.5, 0, 0, 0, System.Windows.Forms.BoundsSpecified.X)
			End If
			If PreviewPic(i).Height > Me.Height Then
				If PreviewPic(i).Visible = True Then
					' Only a page taller than the form gets its Top reset; the visible one is
					' offset by the panel's current vertical scroll value.
					PreviewPic(i).Top = TwipsToPixelsY(100.0!) - Panel1.VerticalScroll.Value
				Else
					PreviewPic(i).Top = TwipsToPixelsY(100.0!)
				End If
			End If
			CType(PreviewPic(i), HydroPictureBox).CreateHydroGraphics()
			CType(PreviewPic(i), HydroPictureBox).Cls()
		Next i

		' Text grows by the same 1.1 factor as the boxes, so a 556-wide page becomes 612 wide and
		' about 792 high.
		FontScale = FontScale * 1.1

		PvIndexBak = PvIndex
		PvIndex = 0
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		PRINTSUB()
		PvIndex = PvIndexBak

		Director()

		Cursor = System.Windows.Forms.Cursors.Default

	End Sub
	Private Sub ZOOMOUTBUT_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolStripButton8.Click

		' Stops shrinking once the page is shorter than three quarters of the form height, for
		' example 450 pixels on a 600-high form.
		If PixelsToTwipsY(PreviewPic(PvIndex).Height) < PixelsToTwipsY(Me.Height) * 0.75 Then
			Beep()
			Exit Sub
		End If

		Dim i As Short

		For i = 0 To PreviewPic.Count - 1
			PreviewPic(i).Width = PreviewPic(i).Width / 1.1
			PreviewPic(i).Height = (PreviewPic(i).Width / 8.5) * 11.0!
			PreviewPic(i).SetBounds((Me.Width - PreviewPic(i).Width) * 0.5, 0, 0, 0, System.Windows.Forms.BoundsSpecified.X)
			' Wide pages override the centring above, using the horizontal scroll value for the
			' visible page.
			If PreviewPic(i).Width > Me.Width Then
				If PreviewPic(i).Visible = True Then
					PreviewPic(i).Left = TwipsToPixelsX(75.0!) - Panel1.HorizontalScroll.Value
				Else
					PreviewPic(i).Left = TwipsToPixelsX(75.0!)
				End If
			Else
				PreviewPic(i).SetBounds((Me.Width - PreviewPic(i).Width) * 0.5, 0, 0, 0, System.Windows.Forms.BoundsSpecified.X)
			End If
			CType(PreviewPic(i), HydroPictureBox).CreateHydroGraphics()
			CType(PreviewPic(i), HydroPictureBox).Cls()
		Next i

		FontScale = FontScale / 1.1

		PvIndexBak = PvIndex
		PvIndex = 0
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		PRINTSUB()
		PvIndex = PvIndexBak

		Director()

		Cursor = System.Windows.Forms.Cursors.Default

	End Sub
End Class
