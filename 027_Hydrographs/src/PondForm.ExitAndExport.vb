' Handles the pond form's exit button and saves the plot picture to a bitmap file chosen in a save
' dialog.
Option Strict Off
Option Explicit On

Partial Friend Class PondForm
	Inherits System.Windows.Forms.Form

    Private Sub EXITBUT_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles EXITBUT.Click
        ' A StorageType entry with no end row has its start row and flag reset before the form
        ' closes.
        If EndRow(StorageIndex, RNO) = 0 And StorageType(StorageIndex, RNO) Then
            StartRow(StorageIndex, RNO) = 0
            StorageType(StorageIndex, RNO) = False
        End If
        ' The tab and grid index are stored before GridIndex is set to -1.
        LastTab = SSTab1.SelectedIndex
        LastGridIndex = GridIndex
        GridIndex = -1

        Me.DialogResult = DialogResult.Cancel
        Me.Close()
        mainmen1.GetCurrentInstance.ActivateMainmen1(eventSender, eventArgs)
    End Sub

    Private Sub EXPORT()
        ' IgnoreEvents stays True during the dialog and save, and every path reaches label 100,
        ' which resets it.
        IgnoreEvents = True
        CMDialog1Save.FileName = String.Empty
        On Error Resume Next
        CMDialog1Save.Title = My.Resources.Resources.HydroApp_Export_Plot
        CMDialog1Save.Filter = My.Resources.Resources.HydroApp_Bitmap____bmp____bmp
        CMDialog1Save.FilterIndex = 1
        CMDialog1Save.ShowDialog()
        If Err().Number = 32755 Then GoTo 100
        If CMDialog1Save.FileName = String.Empty Then GoTo 100
        Application.DoEvents()
        Pic.Image.Save(CMDialog1Save.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
100:    On Error GoTo 0
        IgnoreEvents = False
    End Sub

End Class
