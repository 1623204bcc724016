Imports System.Drawing.Printing
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' The report view of TraverseReports and ReportLayoutForm: it takes the report's HTML through
''' DocumentText, shows it as laid-out text (headings on their own lines, table cells in padded
''' columns) and prints it. It stands where a web-browser control stood, because Mono's one neither
''' renders nor prints. Without an installed printer, Print writes the pages as PNG images into the
''' temporary folder.
''' </summary>
Public Class ReportBrowser
    Inherits TextBox

    Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler
    Public Property AllowWebBrowserDrop As Boolean = True
    Private m_sHTML As String = ""
    Private m_iPrintLine As Integer

    Public Sub New()
        Multiline = True
        [ReadOnly] = True
        WordWrap = False
        ScrollBars = ScrollBars.Both
        BackColor = Color.White
        Font = New Font(FontFamily.GenericMonospace, 9)
    End Sub

    Public Property DocumentText As String
        Get
            Return m_sHTML
        End Get
        Set(value As String)
            m_sHTML = value
            Text = HtmlToText(value)
            RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(New Uri("about:blank")))
        End Set
    End Property

    ''' <summary>
    ''' Lays out the report HTML as text. Table cells of one table are padded to the widest cell of
    ''' their column; the title in the head is left out.
    ''' </summary>
    Public Shared Function HtmlToText(ByVal sHTML As String) As String
        Dim sb As New System.Text.StringBuilder()
        Dim rows As List(Of List(Of String)) = Nothing
        Dim bSkip As Boolean = False
        For Each m As Match In Regex.Matches(If(sHTML, ""), "<(/?)(\w+)[^>]*>|[^<]+")
            If m.Groups(2).Success Then
                Dim sTag As String = m.Groups(2).Value.ToLower()
                Dim bEnd As Boolean = m.Groups(1).Value = "/"
                Select Case sTag
                    Case "title", "head" : bSkip = Not bEnd
                    Case "table" : If bEnd Then FlushTable(rows, sb) : rows = Nothing Else rows = New List(Of List(Of String))
                    Case "tr" : If Not bEnd AndAlso rows IsNot Nothing Then rows.Add(New List(Of String))
                    Case "td", "th"
                        If Not bEnd AndAlso rows IsNot Nothing Then
                            If rows.Count = 0 Then rows.Add(New List(Of String))
                            rows(rows.Count - 1).Add("")
                        End If
                    Case "h1", "h2", "h3", "h4", "p", "br", "div" : sb.AppendLine()
                End Select
            ElseIf Not bSkip Then
                Dim sText As String = System.Net.WebUtility.HtmlDecode(Regex.Replace(m.Value, "&nbsp;?", " ")).Replace(vbCr, "").Replace(vbLf, " ")
                If rows IsNot Nothing AndAlso rows.Count > 0 AndAlso rows(rows.Count - 1).Count > 0 Then
                    Dim row As List(Of String) = rows(rows.Count - 1)
                    row(row.Count - 1) &= sText
                ElseIf rows Is Nothing OrElse sText.Trim() <> "" Then
                    ' Text in a table outside its cells (a caption heading) goes before the table.
                    sb.Append(sText)
                End If
            End If
        Next
        Return sb.ToString().Replace(vbLf, vbCrLf)
    End Function

    Private Shared Sub FlushTable(ByVal rows As List(Of List(Of String)), ByVal sb As System.Text.StringBuilder)
        If rows Is Nothing Then Return
        Dim widths As New List(Of Integer)
        For Each row As List(Of String) In rows
            For i As Integer = 0 To row.Count - 1
                If widths.Count <= i Then widths.Add(0)
                widths(i) = Math.Max(widths(i), row(i).Trim().Length)
            Next
        Next
        sb.AppendLine()
        For Each row As List(Of String) In rows
            For i As Integer = 0 To row.Count - 1
                sb.Append(row(i).Trim().PadRight(widths(i) + 2))
            Next
            sb.AppendLine()
        Next
    End Sub

    ''' <summary>
    ''' Prints the shown text, a page at a time, on the default printer.
    ''' </summary>
    Public Sub Print()
        Dim doc As New PrintDocument()
        doc.DocumentName = FindForm()?.Text
        AddHandler doc.PrintPage, AddressOf PrintPage
        m_iPrintLine = 0
        If PrinterSettings.InstalledPrinters.Count > 0 Then
            doc.Print()
            Return
        End If
        ' No printer: each letter-size page is drawn at 100 dpi, the unit of a page's Graphics,
        ' and saved.
        Dim iPage As Integer = 0
        Dim bounds As New Rectangle(0, 0, 850, 1100)
        Dim margins As New Margins(100, 100, 100, 100)
        Dim bMore As Boolean = True
        While bMore
            iPage += 1
            Using bmp As New Bitmap(bounds.Width, bounds.Height), g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                Dim e As New PrintPageEventArgs(g, New Rectangle(margins.Left, margins.Top, bounds.Width - margins.Left - margins.Right, bounds.Height - margins.Top - margins.Bottom), bounds, Nothing)
                PrintPage(doc, e)
                bMore = e.HasMorePages
                Dim sFile As String = Path.Combine(Path.GetTempPath(), "TraverseReport" & iPage & ".png")
                bmp.Save(sFile, Imaging.ImageFormat.Png)
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & "Printed page " & iPage & " to " & sFile & vbLf)
            End Using
        End While
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim lines As String() = Split(Text, vbCrLf)
        Dim y As Single = e.MarginBounds.Top
        Dim h As Single = Font.GetHeight(e.Graphics)
        While m_iPrintLine < lines.Length AndAlso y + h <= e.MarginBounds.Bottom
            e.Graphics.DrawString(lines(m_iPrintLine), Font, Brushes.Black, e.MarginBounds.Left, y)
            y += h
            m_iPrintLine += 1
        End While
        e.HasMorePages = m_iPrintLine < lines.Length
    End Sub
End Class
