' Implements click-to-zoom and redraw handling for the plot picture box of the main menu control.
' While ZoomOn is set, MouseMove draws a red preview rectangle over the saved plot image,
' alternating between two image buffers. MouseClick turns the rectangle into a new SX/SY view
' window. MouseUp then ends zoom mode, releases the buffers and replots. Every handler dispatches
' on Task to the matching plot routine, and the shared flags ZoomOn and ImZoomed tell the plot
' routines whether a zoomed view is active.
Option Strict Off
Option Explicit On

Imports System.Math

Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class MainMenu
	Inherits System.Windows.Forms.UserControl


    'Processes mouse click events for all plots
    Private Sub Pic1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pic1.MouseClick
        Dim mX As Single
        Dim mY As Single

        ' Maps the clicked pixel into plot units. X is offset from the left edge SX1; Y is
        ' subtracted from SY1 because pixel Y grows downward while SY1 is the upper value.
        mX = ToPixelsUserX(e.X, 0, Pic1.Width, SX2 - SX1) + SX1
        mY = SY1 - ToPixelsUserY(e.Y, 0, Pic1.Height, SY1 - SY2)

        If ZoomOn Then 'Sets area for zoom window
            ' The zoom window is centred on the click and spans half the current view in each
            ' direction. For example, a view of X 0..100 clicked at mX=40 gives ZX1=15 and ZX2=65.
            ZX1 = mX - 0.25 * (SX2 - SX1)
            ZY1 = mY + 0.25 * (SY1 - SY2)
            ZX2 = mX + 0.25 * (SX2 - SX1)
            ZY2 = mY - 0.25 * (SY1 - SY2)

            ' Rejects windows smaller than a task-specific minimum. It beeps, restores the cursor
            ' and leaves SX/SY untouched.
            Select Case Task
                Case TskINLT
                    If PCBut.Checked = True Then
                        ' In inlet performance-curve mode the X minimum is 0.5 instead of 1.
                        If Abs(ZX2 - ZX1) <= 1 / 2 Or Abs(ZY1 - ZY2) <= 1 Then
                            Beep()
                            Cursor = System.Windows.Forms.Cursors.Default
                            Exit Sub
                        End If
                    Else
                        If Abs(ZX2 - ZX1) <= 1 Or Abs(ZY1 - ZY2) <= 1 Then
                            Beep()
                            Cursor = System.Windows.Forms.Cursors.Default
                            Exit Sub
                        End If
                    End If

                Case TskWEIR
                    If Abs(ZX2 - ZX1) <= SCX Or Abs(ZY1 - ZY2) <= YSCALE Then
                        Beep()
                        Cursor = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If


                Case Else
                    ' Tasks other than inlet and weir need twice the YSCALE height before a zoom
                    ' is accepted.
                    If Abs(ZX2 - ZX1) <= SCX Or Abs(ZY1 - ZY2) <= 2 * YSCALE Then
                        Beep()
                        Cursor = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If
            End Select


            ' Commits the zoom window as the current view, then updates the scroll bars before
            ' replotting.
            SX1 = ZX1 : SY1 = ZY1 : SX2 = ZX2 : SY2 = ZY2
            SetScroll()

            Select Case Task
                Case TskCULV
                    PlotCulv()

                Case TskCHAN
                    PlotChannel()

                Case TskINLT
                    PlotInlet()

                Case TskHYDR
                    PlotHyd()

                Case TskWEIR
                    PlotWeir()
            End Select

            Cursor = System.Windows.Forms.Cursors.Default
        End If

    End Sub

    'Draws zoom rectangle and displays on Pic1
    Private Sub Pic1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Pic1.MouseMove
        ' Static values persist across calls, so the pen is created once and flag keeps
        ' alternating between the two buffers.
        Static flag As Boolean
        Static RedPen As New System.Drawing.Pen(System.Drawing.Color.Red, 2)

        If ZoomOn Then 'Sets area for zoom window
            Dim ImaBuf As System.Drawing.Image 'used for zoom procedure

            ' Alternating buffers means the image currently shown in Pic1 is not the one being
            ' cleared and redrawn.
            If flag = True Then
                ImaBuf = ImaBuf2
            Else
                ImaBuf = ImaBuf1
            End If

            flag = Not flag

            Dim drawArea As Graphics = Graphics.FromImage(ImaBuf)

            Drawarea.Clear(Pic1.BackColor)
            ' Restores the un-annotated plot so only one rectangle appears at a time. ImaBuf1,
            ' ImaBuf2 and oldImage must all be set before ZoomOn becomes True.
            Drawarea.DrawImage(oldImage, 0, 0)

            ' The rectangle is half the picture size, centred on the cursor, matching the
            ' quarter-span offsets used in MouseClick.
            drawArea.DrawRectangle(RedPen, eventArgs.X - Pic1.Width \ 4, eventArgs.Y - Pic1.Height \ 4, Pic1.Width \ 2, Pic1.Height \ 2)

            Pic1.Image = ImaBuf

        End If

    End Sub

    Private Sub Pic1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Pic1.MouseUp
        If ZoomOn Then
            ' Ends zoom mode and marks the view as zoomed, so later plots keep the SX/SY window.
            ZoomOn = False : ImZoomed = True


            ' Buffers are released here, so new ones must be created before zoom mode is entered
            ' again.
            ImaBuf1.Dispose()
            ImaBuf1 = Nothing
            ImaBuf2.Dispose()
            ImaBuf2 = Nothing
            oldImage.Dispose()
            oldImage = Nothing

            Select Case Task
                Case TskCULV
                    PlotCulv()

                Case TskCHAN
                    PlotChannel()

                Case TskINLT
                    PlotInlet()

                Case TskHYDR
                    PlotHyd()

                Case TskWEIR
                    PlotWeir()

            End Select

        Else
            If PCBut.Checked Then
                ' In performance-curve mode, selects grid row 0 and replots with ErrorHGL raised.
                ' The flag is cleared only after the plot routine returns.
                GridCR.Row = 0
                ErrorHGL = True
                Select Case Task
                    Case TskCULV
                        PCurvePlot()

                    Case TskCHAN
                        ChPCurvePlot()

                    Case TskINLT
                        PlotInlet()

                    Case TskHYDR
                        PlotHyd()

                    Case TskWEIR
                        PlotWeir()

                End Select
                ErrorHGL = False
            Else

                ' Outside curve mode, only the hydrograph task reacts to a release, resetting the
                ' grid row and replotting.
                If CDbl(Task) = TskHYDR Then
                    GridCR.Row = 0
                    PlotHyd()
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs on every CheckedChanged, both checking and unchecking. It drops any zoom and replots at
    ''' full view.
    ''' </summary>
    Private Sub ProfBut_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ProfBut.CheckedChanged
        ZoomOn = False : ImZoomed = False
        Cursor = System.Windows.Forms.Cursors.Default

        Select Case Task
            Case TskCULV
                PlotCulv()

            Case TskCHAN
                PlotChannel()

            Case TskINLT
                PlotInlet()

            Case TskHYDR
                ' Hydrograph and weir tasks rebuild their report before plotting.
                HydReport()
                PlotHyd()

            Case TskWEIR
                WeirReport()
                PlotWeir()
        End Select

    End Sub

    Private Sub REDO_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles REDO.Click
        Dim INX As Short
        ' Resets both scale factors, cancels zoom, disables REDO itself and replots the inlet.
        YScaleFactor = 1
        XScaleFactor = 1
        ZoomOn = False
        Select Case InlType(INX)
            Case ExpressEnums.EnumInlType.ExpressApp_Slotted, ExpressEnums.EnumInlType.ExpressApp_Curb, ExpressEnums.EnumInlType.ExpressApp_Grate, ExpressEnums.EnumInlType.ExpressApp_Combination
                PFactorX = 0.55
                PFactorY = 0.65
            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Curb
                PFactorX = 0.7
                PFactorY = 0.85
            Case ExpressEnums.EnumInlType.ExpressApp_Drop_Grate
                If INLSAG(INX) = ExpressEnums.EnumINLSAG.MainMenu_On_grade Then
                    PFactorX = 0.5
                    PFactorY = 0.5
                Else
                    PFactorX = 0.7
                    PFactorY = 0.85
                End If
        End Select
        PFactorX = 0
        PFactorY = 0
        REDO.Enabled = False
        PlotInlet()
    End Sub

    Private Sub REDRAW_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles REDRAW.Click
        ' Clears zoom state and refreshes the scroll bars from the current SX/SY values before
        ' replotting the active task.
        ImZoomed = False
        ZoomOn = False
        SetScroll()
        Select Case Task
            Case TskCULV
                PlotCulv()

            Case TskCHAN
                PlotChannel()

            Case TskINLT
                PlotInlet()

            Case TskHYDR
                PlotHyd()

            Case TskWEIR
                PlotWeir()
        End Select
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

End Class
