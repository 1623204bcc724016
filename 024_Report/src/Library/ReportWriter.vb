Imports System.IO
Imports System.Web.UI

''' <summary>
''' Writes a report as an HTML file. Attributes given with AddAttribute go on the next tag begun.
''' HtmlEnd closes the file.
''' </summary>
Public Class ReportWriter
    ''' <summary>
    ''' The file stream under m_w; HtmlEnd flushes m_w before closing it, and the writer cannot be
    ''' used after that.
    ''' </summary>
    Private ReadOnly m_sw As StreamWriter
    Private ReadOnly m_w As HtmlTextWriter

    Public Sub New(ByVal fileName As String)
        ' False overwrites any existing file, and the UTF-8 encoding matches the charset that
        ' RenderHeader declares in its meta tag.
        m_sw = New StreamWriter(fileName, False, System.Text.Encoding.UTF8)
        m_w = New HtmlTextWriter(m_sw)
    End Sub

    ''' <summary>
    ''' Opens the html element that HtmlEnd closes, so every other call goes between these two.
    ''' </summary>
    Public Sub HtmlBegin()
        m_w.WriteLine("<!DOCTYPE html>")
        m_w.RenderBeginTag(HtmlTextWriterTag.Html)
    End Sub

    Public Sub HtmlEnd()
        ' Closes the html element and flushes the buffered HTML text into the stream before the
        ' file is closed, so no output is lost.
        m_w.RenderEndTag()
        m_w.Flush()
        m_sw.Close()
    End Sub

    ''' <summary>
    ''' Writes the head with charset and title, so it belongs after HtmlBegin and before BodyBegin.
    ''' </summary>
    Public Sub RenderHeader(ByVal title As String)
        m_w.RenderBeginTag(HtmlTextWriterTag.Head)
        m_w.Write("<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"">")
        m_w.RenderBeginTag(HtmlTextWriterTag.Title)
        m_w.Write(title)
        m_w.RenderEndTag()
        m_w.RenderEndTag()
    End Sub

    Public Sub BodyBegin()
        m_w.RenderBeginTag(HtmlTextWriterTag.Body)
    End Sub

    Public Sub BodyEnd()
        m_w.RenderEndTag()
    End Sub

    ''' <summary>
    ''' The level is clamped to 1..6, so 0 gives h1 and 9 gives h6. An align attribute is queued
    ''' only when one is given, and it lands on this heading because queued attributes go on the
    ''' next tag begun.
    ''' </summary>
    Public Sub RenderH(ByVal text As String, ByVal level As Integer, Optional ByVal align As String = Nothing)
        If Not String.IsNullOrEmpty(align) Then m_w.AddAttribute(HtmlTextWriterAttribute.Align, align)
        m_w.RenderBeginTag("h" & Math.Min(Math.Max(level, 1), 6))
        m_w.Write(text)
        m_w.RenderEndTag()
    End Sub

    ''' <summary>The report's author and drawing, read from the host.</summary>
    Public Sub RenderUserSetting()
        ' Stays empty when no drawing is active, which gives "Drawing: " with nothing after it.
        Dim drawing As String = ""
        Dim doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        If doc IsNot Nothing Then drawing = doc.Name
        RenderLine("Prepared by: " & Environment.UserName, False)
        RenderLine("Drawing: " & drawing, False)
    End Sub

    Public Sub RenderDateInfo()
        ' DateTime.Now.ToString() uses the current culture's date and time format.
        RenderLine("Report Date: " & DateTime.Now.ToString(), False)
    End Sub

    ''' <summary>
    ''' The line ends with a br element, and the newline after it only keeps the HTML source
    ''' readable.
    ''' </summary>
    Public Sub RenderLine(ByVal text As String, Optional ByVal bBold As Boolean = False)
        If bBold Then m_w.RenderBeginTag(HtmlTextWriterTag.B)
        m_w.Write(HtmlEncodeSpaces(text))
        If bBold Then m_w.RenderEndTag()
        m_w.WriteBreak()
        m_w.WriteLine()
    End Sub

    Public Sub RenderBr()
        m_w.WriteBreak()
        m_w.WriteLine()
    End Sub

    Public Sub RenderHr()
        m_w.RenderBeginTag(HtmlTextWriterTag.Hr)
        m_w.RenderEndTag()
        m_w.WriteLine()
    End Sub

    ''' <summary>
    ''' Writes html as given, without encoding, for callers that build their own markup.
    ''' </summary>
    Public Sub Render(ByVal html As String, Optional ByVal bNewLine As Boolean = True)
        If bNewLine Then m_w.WriteLine(html) Else m_w.Write(html)
    End Sub

    Public Sub WriteLine(ByVal html As String)
        m_w.WriteLine(html)
    End Sub

    ''' <summary>
    ''' A queued attribute is applied to the next Begin call, such as TdBegin or TableBegin, and is
    ''' then cleared.
    ''' </summary>
    Public Sub AddAttribute(ByVal key As HtmlTextWriterAttribute, ByVal value As String)
        m_w.AddAttribute(key, value)
    End Sub

    ''' <summary>
    ''' Border and width are optional, but cellspacing is always 0 so that cell borders meet.
    ''' </summary>
    Public Sub TableBegin(ByVal border As String, ByVal width As String)
        If Not String.IsNullOrEmpty(border) Then m_w.AddAttribute(HtmlTextWriterAttribute.Border, border)
        If Not String.IsNullOrEmpty(width) Then m_w.AddAttribute(HtmlTextWriterAttribute.Width, width)
        m_w.AddAttribute(HtmlTextWriterAttribute.Cellspacing, "0")
        m_w.RenderBeginTag(HtmlTextWriterTag.Table)
        m_w.WriteLine()
    End Sub

    Public Sub TableEnd()
        m_w.RenderEndTag()
        m_w.WriteLine()
    End Sub

    Public Sub TBodyBegin()
        m_w.RenderBeginTag(HtmlTextWriterTag.Tbody)
    End Sub

    Public Sub TBodyEnd()
        m_w.RenderEndTag()
    End Sub

    Public Sub TrBegin()
        m_w.RenderBeginTag(HtmlTextWriterTag.Tr)
    End Sub

    Public Sub TrEnd()
        m_w.RenderEndTag()
        m_w.WriteLine()
    End Sub

    ''' <summary>
    ''' Pair each Begin with its End, because RenderEndTag closes the tag most recently begun; a
    ''' missed End closes the wrong element.
    ''' </summary>
    Public Sub TdBegin(Optional ByVal align As String = Nothing)
        If Not String.IsNullOrEmpty(align) Then m_w.AddAttribute(HtmlTextWriterAttribute.Align, align)
        m_w.RenderBeginTag(HtmlTextWriterTag.Td)
    End Sub

    Public Sub TdEnd()
        m_w.RenderEndTag()
    End Sub

    ''' <summary>
    ''' One cell. Paddings are in pixels; width is a length such as "20%"; a cell of several columns
    ''' gives colspan.
    ''' </summary>
    Public Sub RenderTd(ByVal text As String, ByVal bBold As Boolean, ByVal align As String,
                        Optional ByVal paddingLeft As Object = Nothing, Optional ByVal paddingTop As Object = Nothing,
                        Optional ByVal paddingRight As Object = Nothing, Optional ByVal paddingBottom As Object = Nothing,
                        Optional ByVal width As Object = Nothing, Optional ByVal colspan As Object = Nothing)
        ' All attributes are queued before RenderBeginTag so that they land on this td.
        If Not String.IsNullOrEmpty(align) Then m_w.AddAttribute(HtmlTextWriterAttribute.Align, align)
        If width IsNot Nothing Then m_w.AddAttribute(HtmlTextWriterAttribute.Width, CStr(width))
        If colspan IsNot Nothing Then m_w.AddAttribute(HtmlTextWriterAttribute.Colspan, CStr(colspan))
        ' For example, paddingLeft 5 and paddingBottom 2 give
        ' "padding-left:5px;padding-bottom:2px;", and with no paddings no style attribute is
        ' written.
        Dim style As String = PaddingStyle(paddingLeft, paddingTop, paddingRight, paddingBottom)
        If style <> "" Then m_w.AddAttribute(HtmlTextWriterAttribute.Style, style)
        m_w.RenderBeginTag(HtmlTextWriterTag.Td)
        If bBold Then m_w.RenderBeginTag(HtmlTextWriterTag.B)
        ' An empty or Nothing text becomes a non-breaking space, so the cell still has content.
        m_w.Write(If(String.IsNullOrEmpty(text), "&nbsp;", text))
        If bBold Then m_w.RenderEndTag()
        m_w.RenderEndTag()
    End Sub

    Public Sub RenderDiv(ByVal text As String, Optional ByVal align As String = Nothing,
                         Optional ByVal paddingLeft As Object = Nothing, Optional ByVal paddingTop As Object = Nothing,
                         Optional ByVal paddingBottom As Object = Nothing)
        If Not String.IsNullOrEmpty(align) Then m_w.AddAttribute(HtmlTextWriterAttribute.Align, align)
        ' Right padding is passed as Nothing, so a div never gets padding-right.
        Dim style As String = PaddingStyle(paddingLeft, paddingTop, Nothing, paddingBottom)
        If style <> "" Then m_w.AddAttribute(HtmlTextWriterAttribute.Style, style)
        m_w.RenderBeginTag(HtmlTextWriterTag.Div)
        m_w.Write(text)
        m_w.RenderEndTag()
    End Sub

    ''' <summary>
    ''' Each value that is not Nothing is turned to text with CStr and given a px unit, in the order
    ''' left, top, right, bottom.
    ''' </summary>
    Private Shared Function PaddingStyle(ByVal l As Object, ByVal t As Object, ByVal r As Object, ByVal b As Object) As String
        Dim s As String = ""
        If l IsNot Nothing Then s &= "padding-left:" & CStr(l) & "px;"
        If t IsNot Nothing Then s &= "padding-top:" & CStr(t) & "px;"
        If r IsNot Nothing Then s &= "padding-right:" & CStr(r) & "px;"
        If b IsNot Nothing Then s &= "padding-bottom:" & CStr(b) & "px;"
        Return s
    End Function

    ''' <summary>Runs of spaces in a report line keep their width in the browser.</summary>
    Private Shared Function HtmlEncodeSpaces(ByVal text As String) As String
        ' Nothing gives an empty line. Only pairs of spaces change, so "a    b" becomes "a&nbsp;
        ' &nbsp; b", and all other characters are written as they are.
        If text Is Nothing Then Return ""
        Return text.Replace("  ", "&nbsp; ")
    End Function
End Class
