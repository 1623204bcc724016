Public Class NumberedDataGrid
    Inherits EnterAsTabDataGrid

    Protected Overrides Sub OnRowPostPaint(ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)

        ' The 1-based number is measured before drawing so the header can be sized to fit it.
        Dim sRowIdx As String = (e.RowIndex + 1).ToString   'Account for the new row template
        Dim szText As SizeF = e.Graphics.MeasureString(sRowIdx, Me.Font)

        'Resize the Row Width to accommodate the numbering
        If MyBase.RowHeadersWidth < CInt(szText.Width + 20) Then
            MyBase.RowHeadersWidth = CInt(szText.Width + 20)
        End If

        'Make sure we use the correct Brush
        Dim oBrush As Brush = SystemBrushes.ControlText

        'Draw the Row Index
        e.Graphics.DrawString(sRowIdx, Me.Font, oBrush, e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + ((e.RowBounds.Height - szText.Height) / 2))

        MyBase.OnRowPostPaint(e)

    End Sub
End Class
