Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Every report is first written as HTML; this turns that HTML into the file type the user chose.
''' </summary>
Public Class ReportConverter
    Public Enum FileType
        Html = 0
        Text = 1
        Doc = 2
        Excel = 3
        Pdf = 4
    End Enum

    ''' <summary>The file-name extension of each type, as the save dialog offers it.</summary>
    Public Shared Function Extension(ByVal type As FileType) As String
        Select Case type
            Case FileType.Text : Return ".txt"
            Case FileType.Doc : Return ".doc"
            Case FileType.Excel : Return ".xls"
            Case FileType.Pdf : Return ".pdf"
            Case Else : Return ".html"
        End Select
    End Function

    Public Shared Function GetRandomTempHtmlPath() As String
        ' The GUID in N form is 32 hex digits without hyphens, so each report gets its own temp
        ' file.
        Return Path.Combine(Path.GetTempPath(), "Report_" & Guid.NewGuid().ToString("N") & ".html")
    End Function

    Public Shared Sub GenerateReportFileFromHTML(ByVal htmlPath As String, ByVal savePath As String, ByVal type As FileType)
        Select Case type
            Case FileType.Html
                ' When the HTML already sits at the save path (full paths compared without case),
                ' no copy is made.
                If Not String.Equals(Path.GetFullPath(htmlPath), Path.GetFullPath(savePath), StringComparison.OrdinalIgnoreCase) Then
                    File.Copy(htmlPath, savePath, True)
                End If
            Case FileType.Text
                File.WriteAllText(savePath, HtmlToText(File.ReadAllText(htmlPath)))
            Case FileType.Excel
                ' A spreadsheet program opens an HTML table saved with its extension as a sheet.
                File.Copy(htmlPath, savePath, True)
            Case FileType.Doc
                ConvertToDoc(htmlPath, savePath)
            Case FileType.Pdf
                ' The PDF keeps only the plain text from HtmlToText, not the HTML's layout.
                WritePdf(HtmlToText(File.ReadAllText(htmlPath)), savePath)
        End Select
    End Sub

    ''' <summary>The word processor opens the HTML and saves it as its own document.</summary>
    Private Shared Sub ConvertToDoc(ByVal htmlPath As String, ByVal savePath As String)
        ' Word is started for each conversion and quit in the Finally block, so it is shut down
        ' even when opening or saving throws.
        Dim word As New Microsoft.Office.Interop.Word.Application()
        Try
            word.DisplayAlerts = Microsoft.Office.Interop.Word.WdAlertLevel.wdAlertsNone
            ' Opens the HTML read-only without a conversion prompt. With alerts off, nothing waits
            ' on the user.
            Dim doc As Microsoft.Office.Interop.Word.Document = word.Documents.Open(htmlPath, False, True)
            If File.Exists(savePath) Then File.Delete(savePath)
            doc.SaveAs(savePath, Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatDocument)
            ' The casts select the Close and Quit methods over the events of the same name.
            CType(doc, Microsoft.Office.Interop.Word._Document).Close()
        Finally
            CType(word, Microsoft.Office.Interop.Word._Application).Quit()
        End Try
    End Sub

    ''' <summary>
    ''' Plain text of an HTML report: one line per paragraph, break or table row, cells separated by
    ''' tabs.
    ''' </summary>
    Public Shared Function HtmlToText(ByVal html As String) As String
        ' Head, title, style and script blocks are removed together with their content.
        Dim s As String = Regex.Replace(html, "<(head|title|style|script)[^>]*>.*?</\1>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        ' Line breaks in the source carry no meaning, so they go along with the indent after them.
        ' Only the tags handled below make lines.
        s = Regex.Replace(s, "[\r\n]+\s*", "")
        ' For example, <tr><td>A</td><td>B</td></tr> becomes A, tab, B, tab, CRLF; the trailing
        ' tab is trimmed later.
        s = Regex.Replace(s, "</t[dh]>\s*", vbTab, RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "<(br|hr)\s*/?>|</(tr|p|div|h\d|table)>", vbCrLf, RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "<[^>]+>", "")
        ' An &nbsp without its semicolon is completed. The second Replace undoes the doubled
        ' semicolon this gives an already complete &nbsp;. Decoded non-breaking spaces then become
        ' plain spaces.
        s = System.Net.WebUtility.HtmlDecode(s.Replace("&nbsp", "&nbsp;").Replace("&nbsp;;", "&nbsp;")).Replace(ChrW(160), " "c)
        Dim lines As New List(Of String)
        For Each line As String In s.Split(New String() {vbCrLf}, StringSplitOptions.None)
            lines.Add(line.TrimEnd(vbTab(0), " "c))
        Next
        ' Blank lines at both ends are removed, and exactly one CRLF ends the text.
        Return String.Join(vbCrLf, lines).Trim(vbCr(0), vbLf(0)) & vbCrLf
    End Function

    ''' <summary>A PDF of the report's text: Courier 9 pt on letter pages, 60 lines a page.</summary>
    Public Shared Sub WritePdf(ByVal text As String, ByVal savePath As String)
        ' Tabs become two spaces because the page has no tab stops. For example, 61 lines make 2
        ' pages, and even empty text makes 1 page.
        Dim lines() As String = text.Replace(vbTab, "  ").Split(New String() {vbCrLf}, StringSplitOptions.None)
        Const perPage As Integer = 60
        Dim pageCount As Integer = Math.Max(1, CInt(Math.Ceiling(lines.Length / perPage)))
        Dim objects As New List(Of String)
        ' Objects 1 to 3 are the catalog, the page tree and the font. Page p then takes object
        ' 4+2p and its content takes 5+2p, so the kids of 2 pages read 4 0 R 6 0 R.
        objects.Add("<< /Type /Catalog /Pages 2 0 R >>")
        Dim kids As New StringBuilder()
        For p As Integer = 0 To pageCount - 1
            kids.Append((4 + p * 2) & " 0 R ")
        Next
        objects.Add("<< /Type /Pages /Kids [" & kids.ToString().Trim() & "] /Count " & pageCount & " >>")
        objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Courier >>")
        For p As Integer = 0 To pageCount - 1
            ' Text is Courier 9 pt with 11 pt leading, starting 36 points in from the top-left of
            ' the 612 by 792 point page. Each ' operator moves down one leading before it shows
            ' its line.
            Dim content As New StringBuilder("BT /F1 9 Tf 11 TL 36 756 Td" & vbLf)
            For i As Integer = p * perPage To Math.Min(lines.Length, (p + 1) * perPage) - 1
                ' Backslashes are escaped first, so the backslashes added before parentheses
                ' aren't doubled.
                content.Append("(" & lines(i).Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") '" & vbLf)
            Next
            content.Append("ET")
            objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + p * 2) & " 0 R >>")
            Dim body As String = content.ToString()
            ' Length counts bytes in the same encoding the file is written in, so it matches the
            ' stream as stored.
            objects.Add("<< /Length " & Encoding.GetEncoding(1252).GetByteCount(body) & " >>" & vbLf & "stream" & vbLf & body & vbLf & "endstream")
        Next
        Dim enc As Encoding = Encoding.GetEncoding(1252)
        Using fs As New FileStream(savePath, FileMode.Create)
            Dim offsets As New List(Of Long)
            Dim write = Sub(str As String)
                            Dim b() As Byte = enc.GetBytes(str)
                            fs.Write(b, 0, b.Length)
                        End Sub
            write("%PDF-1.4" & vbLf)
            For i As Integer = 0 To objects.Count - 1
                ' Each object's byte offset is taken just before it is written, for the
                ' cross-reference table.
                offsets.Add(fs.Position)
                write((i + 1) & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
            Next
            Dim xref As Long = fs.Position
            ' The table has one entry more than there are objects, because entry 0 is the
            ' free-list head. Each entry is a 10-digit offset, a 5-digit generation, a flag, then
            ' a space and LF, making 20 bytes.
            write("xref" & vbLf & "0 " & (objects.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each o As Long In offsets
                write(o.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            write("trailer" & vbLf & "<< /Size " & (objects.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF")
        End Using
    End Sub
End Class
