''' <summary>
''' Routes Enter to the grid's Tab handling in both key hooks. Enter then moves to the next cell
''' instead of the next row.
''' </summary>
Public Class EnterAsTabDataGrid
    Inherits DataGridView

    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' Masking with KeyCode also catches Enter pressed with modifier keys.
        If (keyData And Keys.KeyCode) = Keys.Enter Then

            Return MyBase.ProcessTabKey(keyData)

        End If

        Return MyBase.ProcessDialogKey(keyData)

    End Function

    Protected Overrides Function ProcessDataGridViewKey(ByVal e As KeyEventArgs) As Boolean

        If e.KeyCode = Keys.Enter Then

            Return MyBase.ProcessTabKey(e.KeyData)

        End If

        Return MyBase.ProcessDataGridViewKey(e)

    End Function
End Class
