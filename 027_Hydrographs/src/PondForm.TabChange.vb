' Refreshes whichever pond-form tab the user selects, and abandons an in-progress insert when the
' tab strip is clicked. The selection handler stores the index in LastTab before pumping events,
' then picks the rebuild routine for that tab. The mouse handler relies on the ImInserting flag,
' which the storage tab clears.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Hydrographs.VB6Compatability
Partial Friend Class PondForm
	Inherits System.Windows.Forms.Form

    Private Sub SSTab1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab1.SelectedIndexChanged
        Static PreviousTab As Short = SSTab1.SelectedIndex
        ' LastTab is set before DoEvents so that anything handled while messages are pumped sees
        ' the new tab.
        LastTab = SSTab1.SelectedIndex

        'UPGRADE_NOTE: DoEvents was upgraded to System.Windows.Forms.Application.DoEvents. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        System.Windows.Forms.Application.DoEvents()
        ' Indices outside 0 to 4 match no case and refresh nothing.
        Select Case SSTab1.SelectedIndex
            Case 0 'storage
                PlotType = My.Resources.HydroApp_Storage
                ' Entering the storage tab ends insert mode, so later tab-strip clicks no longer
                ' trigger an undo.
                ImInserting = False
                Storage()
                StorageTable()
            Case 1
                PlotType = My.Resources.HydroApp_Discharge
                Outlets()
            Case 2
                PondToolsSetup()
            Case 3 'plot
                ' The resize handler runs first so the plot layout matches the current form size
                ' before drawing.
                PondForm_Resize(Me, New System.EventArgs())
                Plot()
            Case 4
                TableSet()
        End Select
        PreviousTab = SSTab1.SelectedIndex
        LastTab = SSTab1.SelectedIndex
    End Sub
	
	
    Private Sub SSTab1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles SSTab1.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        'UPGRADE_WARNING: Control property SSTab1.ActiveControl has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA7BA9E-0A4C-45D5-9F28-F9410A65BA20"'
        Dim ActiveControl As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)

        ' A tab-strip click during an insert reuses the Undo button's handler to cancel the
        ' pending insert.
        If ImInserting Then
            UndoBut_ClickEvent(UndoBut, New System.EventArgs())
        End If
    End Sub

End Class
