Imports System.IO

''' <summary>
''' The "save report to" box and its browse button. The file type follows the extension of the
''' path in the box.
''' </summary>
Public Class CtrlSaveReportFile
    Private WithEvents m_button As Button
    Private ReadOnly m_textBox As TextBox
    ''' <summary>
    ''' The order of this list is the order of the dialog's filters. Its first entry is the fallback
    ''' type when the path's extension matches none.
    ''' </summary>
    Private ReadOnly m_types As New List(Of ReportConverter.FileType)
    Private ReadOnly m_bOverwritePrompt As Boolean = True

    ''' <summary>The flags say which types the dialog offers: HTML, Word, Excel, PDF and text.</summary>
    Public Sub New(ByVal button As Button, ByVal textBox As TextBox, ByVal defaultType As ReportConverter.FileType,
                   ByVal bHtml As Boolean, ByVal bDoc As Boolean, ByVal bExcel As Boolean, ByVal bPdf As Boolean, ByVal bText As Boolean)
        m_button = button
        m_textBox = textBox
        If bHtml Then m_types.Add(ReportConverter.FileType.Html)
        If bDoc Then m_types.Add(ReportConverter.FileType.Doc)
        If bExcel Then m_types.Add(ReportConverter.FileType.Excel)
        If bPdf Then m_types.Add(ReportConverter.FileType.Pdf)
        If bText Then m_types.Add(ReportConverter.FileType.Text)
        ' A default type that the flags leave out is put first. The list is then never empty, and
        ' the default type is always offered.
        If Not m_types.Contains(defaultType) Then m_types.Insert(0, defaultType)
        SetDefaultPath(defaultType)
    End Sub

    ''' <summary>All types are offered; HTML is the first.</summary>
    Public Sub New(ByVal textBox As TextBox, ByVal button As Button, Optional ByVal bOverwritePrompt As Boolean = True, Optional ByVal bHtmlOnly As Boolean = False)
        m_button = button
        m_textBox = textBox
        m_bOverwritePrompt = bOverwritePrompt
        m_types.Add(ReportConverter.FileType.Html)
        ' With bHtmlOnly the list holds HTML alone, so every path reads back as HTML.
        If Not bHtmlOnly Then
            m_types.AddRange({ReportConverter.FileType.Doc, ReportConverter.FileType.Excel, ReportConverter.FileType.Pdf, ReportConverter.FileType.Text})
        End If
        SetDefaultPath(ReportConverter.FileType.Html)
    End Sub

    Private Sub SetDefaultPath(ByVal type As ReportConverter.FileType)
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' Falls back to the temp folder when My Documents is empty or missing. The box then holds,
        ' for example, Report.html in that folder.
        If String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder) Then folder = Path.GetTempPath()
        m_textBox.Text = Path.Combine(folder, "Report" & ReportConverter.Extension(type))
    End Sub

    Public ReadOnly Property SavePath() As String
        Get
            Return m_textBox.Text.Trim()
        End Get
    End Property

    Public ReadOnly Property ReportFileType() As ReportConverter.FileType
        Get
            ' Compares in lower case, so Out.XLSX matches Excel. The extensions .htm, .docx and
            ' .xlsx count as HTML, Word and Excel, but only for types in the list. Any other
            ' extension gives the first type.
            Dim ext As String = Path.GetExtension(SavePath).ToLowerInvariant()
            For Each t As ReportConverter.FileType In m_types
                If ReportConverter.Extension(t) = ext OrElse (t = ReportConverter.FileType.Html AndAlso ext = ".htm") OrElse
                   (t = ReportConverter.FileType.Doc AndAlso ext = ".docx") OrElse (t = ReportConverter.FileType.Excel AndAlso ext = ".xlsx") Then Return t
            Next
            Return m_types(0)
        End Get
    End Property

    Private Sub m_button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_button.Click
        Using dlg As New SaveFileDialog()
            Dim filters As New List(Of String)
            For Each t As ReportConverter.FileType In m_types
                ' Each filter entry reads like Pdf (*.pdf)|*.pdf, with the enum name as its label.
                filters.Add(t.ToString() & " (*" & ReportConverter.Extension(t) & ")|*" & ReportConverter.Extension(t))
            Next
            dlg.Filter = String.Join("|", filters)
            ' FilterIndex counts from 1, so the list index of the type the path now has gets 1
            ' added.
            dlg.FilterIndex = Math.Max(m_types.IndexOf(ReportFileType), 0) + 1
            dlg.OverwritePrompt = m_bOverwritePrompt
            ' If the path in the box can't be split, the dialog keeps its own starting folder and
            ' name.
            Try
                dlg.InitialDirectory = Path.GetDirectoryName(SavePath)
                dlg.FileName = Path.GetFileName(SavePath)
            Catch ex As ArgumentException
            End Try
            If dlg.ShowDialog() = DialogResult.OK Then
                Dim chosen As ReportConverter.FileType = m_types(dlg.FilterIndex - 1)
                ' The extension is replaced by that of the chosen filter. Picking Pdf for a.txt
                ' gives a.pdf, and ReportFileType then reads back Pdf.
                m_textBox.Text = Path.ChangeExtension(dlg.FileName, ReportConverter.Extension(chosen))
            End If
        End Using
    End Sub
End Class
