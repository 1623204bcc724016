' Routes two toolbar buttons to their menu handlers, clears context menus after they close, passes
' scroll bar positions to SCROLLY_Change and SCROLLX_Change, and lets a model icon from Image1 be
' dragged across Picture1. During the drag the icon follows the pointer. Its user-space position
' is stored under index HN and shown in the X and Y panels. The graphic is then rebuilt, icons are
' repositioned, their lines redrawn, and ModelModify is set.
Imports C1.Win.C1FlexGrid.Classic

Partial Public Class mainmen1
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Passes MNURES as the sender, so the menu handler runs as though its own item had been
    ''' chosen.
    ''' </summary>
    Private Sub RESBUT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RESBUT.Click
        MNURES_Click(MNURES, New System.EventArgs())
    End Sub
    Private Sub DIVERTBUT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DIVERTBUT.Click
        MNUDIVERT_Click(MNUDIVERT, New System.EventArgs())
    End Sub


    ''' <summary>
    ''' Detaching the menu means a later right-click on Picture1 shows nothing until a menu is
    ''' assigned again.
    ''' </summary>
    Private Sub MNUAPPEARCON_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles MNUAPPEARCON.Closed
        Picture1.ContextMenuStrip = Nothing
    End Sub

    Private Sub MNUEDITCON_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles MNUEDITCON.Closed
        Me.ContextMenuStrip = Nothing
    End Sub

    ''' <summary>
    ''' Only the end of a scroll gesture is passed on here; ValueChanged below also calls
    ''' SCROLLY_Change, so the same value can arrive twice.
    ''' </summary>
    Private Sub SCROLLY_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles SCROLLY.Scroll
        Select Case e.Type
            Case ScrollEventType.EndScroll
                Call SCROLLY_Change(e.NewValue)
        End Select
    End Sub

    Private Sub SCROLLX_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles SCROLLX.Scroll
        Select Case e.Type
            Case ScrollEventType.EndScroll
                Call SCROLLX_Change(e.NewValue)
        End Select
    End Sub

    Private Sub SCROLLY_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCROLLY.ValueChanged
        Call SCROLLY_Change(SCROLLY.Value)
    End Sub

    Private Sub SCROLLX_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCROLLX.ValueChanged
        Call SCROLLX_Change(SCROLLX.Value)
    End Sub

    Private Sub Picture1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Picture1.DragEnter
        Dim Index As Integer
        ' Only a PictureBox payload is accepted, as a move; any other data is refused.
        If e.Data.GetDataPresent(GetType(PictureBox)) Then
            e.Effect = DragDropEffects.Move
            Index = Image1.IndexOf(e.Data.GetData(GetType(PictureBox))) 'can use picture property
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub Picture1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Picture1.DragOver
        Dim Index As Integer
        Dim dot As PictureBox
        Dim J As Short
        Dim MP As System.Drawing.Point
        Index = Image1.IndexOf(e.Data.GetData(GetType(PictureBox))) 'can use picture property
        ' A dragged PictureBox that is not in Image1 gives -1 and is ignored.
        If Index < 0 Then Exit Sub
        dot = Image1(Index)
        MP = Picture1.PointToClient(New System.Drawing.Point(e.X, e.Y))
        ' Centres the icon on the pointer; a 32-pixel-wide icon with the pointer at X 100 gets
        ' Left 84.
        dot.Left = CInt(MP.X - dot.Width * 0.5)
        dot.Top = CInt(MP.Y - dot.Height * 0.5)
        'Put picture at new location
        XCORD(HN) = XFromPixelsToUserMode(MP.X)
        YCORD(HN) = YFromPixelsToUserMode(MP.Y)
        PanelX.Text = My.Resources.mainmen1_X___ & HHVB6.Format(XCORD(HN), "0.00")
        PanelY.Text = My.Resources.mainmen1_Y___ & HHVB6.Format(YCORD(HN), "0.00")
        'Need to redraw the graphic.
        Picture1.CreateHydroGraphics()

        ' Each icon whose OGR entry is nonzero is moved so its centre sits at its stored
        ' coordinates. Its lines are redrawn in either case.
        For J = DX To 1 Step -1
            'put picture at new location
            If Not (OGR(J) = 0) Then Image1(J).SetBounds(XFromUserModeToPixels(XCORD(J) - 0.5 * WidthFromPixelsToUserMode(Image1(J).Width)), YFromUserModeToPixels(YCORD(J) - 0.5 * HeightFromPixelsToUserMode(Image1(J).Height)) _
                            , 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
            'create graphics object and redraw the lines
            DrawModelLines(J)
        Next J

        If MNUHYDNUMBERS.Checked Or MNUHYDDESCR.Checked Then LabelPlot()
        ' Lets pending paint messages run while the drag is still in progress.
        System.Windows.Forms.Application.DoEvents()
        ModelModify = True
    End Sub

    Private Sub FixMergedCellWidth(ByVal flexGrid As C1FlexGridClassic, ByVal col1 As Integer, ByVal row1 As Integer, ByVal col2 As Integer, ByRef row2 As Integer)
    End Sub


End Class
