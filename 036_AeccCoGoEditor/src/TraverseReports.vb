' Report window that shows a traverse report as HTML in a web browser control and keeps a
' plain-text copy in gText for saving. The settings button opens a layout dialog; on OK it builds
' both versions from the Traverse's print methods in the section order stored in settings.
' SetTxtOutput can also replace the text directly. Saving writes gText to the chosen file, asking
' for a file name first if none has been picked, and printing sends the browser's content to the
' printer.
Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices

Public Class TraverseReports
    Dim printFont As Font
    Dim streamToPrint As StreamReader
    Dim strReportFileName As String
    Dim g_xline() As String
    Dim g_currentLine As Integer = 0
    ''' <summary>
    ''' Plain-text counterpart of the shown report; this is what Save writes, not the HTML.
    ''' </summary>
    Dim gText As String = ""
    Public gTraverse As Traverse

    Public Function SetTxtOutput(ByVal sText As String) As Boolean
        gText = sText
        Return True
    End Function

    Private Sub PrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        WebBrowser1.Print()
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        ' The first save of the window goes through SaveAs; later saves reuse the stored file
        ' name.
        If strReportFileName <> "" Then
            Save()
        Else
            SaveAs()
        End If
    End Sub

    Private Sub SaveAsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsButton.Click
        SaveAs()
    End Sub

    ''' <summary>
    ''' The dialog opens in the active drawing's folder; cancelling leaves the stored file name and
    ''' title unchanged.
    ''' </summary>
    Private Sub SaveAs()
        Dim file As FileInfo = New FileInfo(Application.DocumentManager.MdiActiveDocument.Name)
        SaveFileDialog1.InitialDirectory = file.DirectoryName

        SaveFileDialog1.DefaultExt = "txt"
        SaveFileDialog1.Filter = My.Resources.AECCTRT_STR_REPORT_FILES & " (*.TXT)|*.txt"
        SaveFileDialog1.Title = My.Resources.AECCTRT_STR_TRAVERSE_REPORT
        SaveFileDialog1.AddExtension = True
        If (SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Me.strReportFileName = SaveFileDialog1.FileName.ToString()

            Dim fname As FileInfo = New FileInfo(strReportFileName)
            Me.Text = My.Resources.AECCTRT_STR_TRAVERSE_REPORT & " - " & fname.Name

            Save()
        End If
    End Sub

    ''' <summary>
    ''' File.CreateText overwrites any existing file. Each CRLF-separated piece is written with
    ''' WriteLine, so "a" CRLF "b" is saved as "a" CRLF "b" CRLF. Finally closes the writer, but a
    ''' write error still reaches the caller.
    ''' </summary>
    Private Sub Save()
        Dim sw As StreamWriter = Nothing

        Try
        sw = File.CreateText(strReportFileName)
        Dim saLines As String() = Split(gText, vbCrLf)
        Dim i As Integer = 0

        For i = 0 To UBound(saLines) Step 1
            sw.WriteLine(saLines(i))
        Next

        Finally
            If sw IsNot Nothing Then sw.Close()
        End Try
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

    End Sub

    Private Sub ReportSettingsButton_Click(sender As System.Object, e As System.EventArgs) Handles ReportSettingsButton.Click
        Dim settingsform As ReportLayoutForm = New ReportLayoutForm
        Dim dr As DialogResult = settingsform.ShowDialog()
        settingsform.Dispose()

        If dr = System.Windows.Forms.DialogResult.OK Then
            'ok
            Dim sHTML As String = ""
            sHTML += "<html><head><title>" & My.Settings.ReportTitle & "</title></head><body>"
            sHTML += "<h1>" & My.Settings.ReportTitle & "</h1>"

            Dim sPText As String = ""
            sPText += My.Settings.ReportTitle & vbCrLf

            ' Section codes 1 to 5 map to closure, point information, raw values, record data and
            ' adjustment; unknown codes are skipped, and the list's order and any repeats carry
            ' into the report. sT is passed to each call and appended to the text after it.
            Dim sS() As String = Split(My.Settings.ReportSections, ",")
            Dim s As String
            Dim sT As String = "" 'text block
            For Each s In sS
                Select Case s
                    Case "1"
                        sHTML += gTraverse.PrintClosureReport(sT)
                        sPText += sT
                    Case "2"
                        sHTML += gTraverse.PrintPointInformation(sT)
                        sPText += sT
                    Case "3"
                        sHTML += gTraverse.PrintRawValues(sT)
                        sPText += sT
                    Case "4"
                        sHTML += gTraverse.PrintRecordData(sT, False)
                        sPText += sT
                    Case "5"
                        sHTML += gTraverse.PrintAdjustmentReport(sT)
                        sPText += sT
                End Select
            Next

            sHTML += "</body></html>"

            WebBrowser1.DocumentText = sHTML

            ' gText is replaced only on OK, so cancelling keeps the earlier text for saving.
            gText = sPText

        End If
    End Sub


End Class
