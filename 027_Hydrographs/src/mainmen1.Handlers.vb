Option Strict Off
Option Explicit On
''' <summary>
''' The menu handlers of the main screen that its toolbar buttons, its save prompt and the
''' schematic call, and the arrowheads of the schematic's links.
''' </summary>
Partial Public Class mainmen1

    ''' <summary>Draws the link from (DNXCRD, DNYCRD) to (UPXCRD, UPYCRD), with an arrowhead at the downstream end when arrows are on.</summary>
    Private Sub DrawArrow45()
        Dim arrow As Single = 0.0075! * Picture1.ScaleWidth
        Dim dxl As Single = DNXCRD - UPXCRD
        Dim dyl As Single = DNYCRD - UPYCRD
        Dim angle, h, g As Double
        Picture1.Line(DNXCRD, DNYCRD, UPXCRD, UPYCRD, HydColor)
        If Not MNUHydArrow.Checked Then Exit Sub
        If dxl <> 0 Then
            angle = Math.Atan(dyl / dxl)
            If dxl < 0 Then angle = angle + Math.PI
        ElseIf dyl < 0 Then
            angle = 3 * Math.PI / 2
        Else
            angle = Math.PI / 2
        End If
        h = angle + Math.PI / 4
        g = angle - Math.PI / 4
        Picture1.Line(UPXCRD, UPYCRD, CSng(UPXCRD + arrow * Math.Cos(h)), CSng(UPYCRD + arrow * Math.Sin(h)), HydColor)
        Picture1.Line(UPXCRD, UPYCRD, CSng(UPXCRD + arrow * Math.Cos(g)), CSng(UPYCRD + arrow * Math.Sin(g)), HydColor)
    End Sub

    Public Sub MNUSAVE_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUSAVE.Click
        If FILN = String.Empty Then
            MNUSAVAS_Click(MNUSAVAS, eventArgs)
        Else
            SaveFile()
        End If
    End Sub

    ''' <summary>Asks for a .gpw name and saves to it; a cancelled dialog counts as a failed save.</summary>
    Public Sub MNUSAVAS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUSAVAS.Click
        CMDialog1Save.FileName = If(FILN = String.Empty, Title, System.IO.Path.GetFileName(FILN))
        CMDialog1Save.Title = String.Empty
        CMDialog1Save.Filter = My.Resources.mainmen1__gpw_Files____gpw
        CMDialog1Save.FilterIndex = 1
        CMDialog1Save.DefaultExt = "gpw"
        If CMDialog1Save.ShowDialog() <> DialogResult.OK OrElse CMDialog1Save.FileName = String.Empty Then
            SaveFailed = True
            Exit Sub
        End If
        FILN = CMDialog1Save.FileName
        Title = System.IO.Path.GetFileName(FILN)
        SaveFile()
        Call mainmen1_Activated(Me, New System.EventArgs())
    End Sub

    ''' <summary>True when some return period is active; FIndex is then the first one.</summary>
    Private Function HasActivePeriod() As Boolean
        For FIndex = 1 To IDF
            If ACTIVEP(FIndex) Then Return True
        Next
        FIndex = 1
        Msg = My.Resources.mainmen1_There_are_no_active_return_periods__See_Event_Manager_
        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
        Return False
    End Function

    Public Sub MNUSCS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUSCS.Click, MNUSCSCON.Click
        If Not HasActivePeriod() Then Exit Sub
        If HN = 0 Then HN = 1
        ADDSCS.ShowDialog()
    End Sub

    Public Sub MNUSBUH_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUSBUH.Click, MNUSBUHCON.Click
        If Not HasActivePeriod() Then Exit Sub
        If HN = 0 Then HN = 1
        ADDSBUH.ShowDialog()
    End Sub

    Public Sub MNURAT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNURAT.Click, MNURATCON.Click
        If Not HasActivePeriod() Then Exit Sub
        If HN = 0 Then HN = 1
        ADDRAT.ShowDialog()
    End Sub

    ''' <summary>True when a hydrograph numbered below HN exists to route.</summary>
    Private Function HasInflow() As Boolean
        Dim i As Short
        For i = 1 To HN - 1
            If OGR(i) <> EnumOGR.NONE Then Return True
        Next i
        Msg = My.Resources.mainmen1_There_are_no_available_hydrographs_to_add_
        MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
        Return False
    End Function

    Public Sub MNUREACH_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUREACH.Click, MNUREACHCON.Click
        If Not HasActivePeriod() OrElse Not HasInflow() Then Exit Sub
        REACH.ShowDialog()
    End Sub

    Public Sub MNURES_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNURES.Click, MNURESCON.Click
        If Not HasActivePeriod() OrElse Not HasInflow() Then Exit Sub
        If RNO <= 0 Or RNO > MaxPonds Then RNO = 1
        POND.ShowDialog()
    End Sub

    ''' <summary>Fits the schematic to the model again.</summary>
    Public Sub MNURECONFIG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNURECONFIG.Click, MNURECONFIGCON.Click
        ModelModify = True
        REDRAW_ClickEvent(REDRAW, eventArgs)
        Call mainmen1_Activated(Me, New System.EventArgs())
    End Sub

    ''' <summary>Asks for the report sections, shows them in the preview when asked, and prints them.</summary>
    Public Sub MNUPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUPRINT.Click
        If PRINTMENU.ShowDialog() <> DialogResult.OK Then Exit Sub
        If Preview Then
            If PrintPreview.ShowDialog() <> DialogResult.OK Then Exit Sub
            Preview = False
        End If
        PrinterSelect.SetDefaultPrinter(PrinterSelect.ShowPrinter(Me, 0))
        If PrinterSelect.PrintCancel Then
            PrinterSelect.PrintCancel = False
            Exit Sub
        End If
        PRINTSUB()
    End Sub

    ''' <summary>Moves the toolbar to the left or the right side.</summary>
    Public Sub MNUTOOLL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUTOOLL.Click, MNUTOOLLCON.Click
        ToolBarRight = False
        Call mainmen1_Activated(Me, New System.EventArgs())
    End Sub

    Public Sub MNUTOOLR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MNUTOOLR.Click, MNUTOOLRCON.Click
        ToolBarRight = True
        Call mainmen1_Activated(Me, New System.EventArgs())
    End Sub

End Class
