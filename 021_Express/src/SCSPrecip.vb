Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' The SCS design storm depths by return period: 24-hour (SCSP) and 6-hour (SCS6), kept with the project and
''' opened from or saved to a .pcp file (one line per return period: 24-hour, 6-hour).
''' </summary>
Friend Class SCSPrecip
    Inherits ExpressDialog

    Private ReadOnly Periods() As String = {"1", "2", "3", "5", "10", "25", "50", "100"}
    ''' <summary>
    ''' Each row keeps its pair of boxes, with index 0 for the 24-hour depth and index 1 for the
    ''' 6-hour depth; row i - 1 maps to SCSP(i) and SCS6(i).
    ''' </summary>
    Private ReadOnly Depths As New List(Of TextBox())
    ''' <summary>
    ''' Stays empty until a file is opened or saved, and until then the title shows no file name.
    ''' </summary>
    Private PcpFile As String = String.Empty

    Public Sub New()
        SetTitle()
        AddLabel(My.Resources.SCSPrecip_Return_Period__yrs_)
        AddLabel(My.Resources.SCSPrecip_SCS_24_Hr & " " & UnitIn, 1)
        AddLabel("6-Hr " & UnitIn, 2)
        For i As Integer = 1 To IDF
            Depths.Add(AddRow(Periods(i - 1), Show(SCSP(i).Value), Show(SCS6(i).Value)))
        Next i
        AddButton("Open", Sub(s, e) OpenPcp())
        AddButton("Save", Sub(s, e) SavePcp())
    End Sub

    Private Sub SetTitle()
        Text = String.Format(My.Resources.SCSPrecip_SCS_Precipitation_Data____0_, If(PcpFile = "", "", System.IO.Path.GetFileName(PcpFile)))
    End Sub

    ''' <summary>
    ''' Zero or negative depths show as a blank box; for example, 2.5 shows as "2.50".
    ''' </summary>
    Private Shared Function Show(ByVal v As Single) As String
        Return If(v > 0, VB6.Format(v, "0.00"), "")
    End Function

    ''' <summary>
    ''' Only accepting the dialog copies the boxes into SCSP and SCS6, so a file opened here changes
    ''' the stored depths only after that.
    ''' </summary>
    Protected Overrides Function Accept() As Boolean
        For i As Integer = 1 To IDF
            SCSP(i).Value = HHVal(Depths(i - 1)(0).Text)
            SCS6(i).Value = HHVal(Depths(i - 1)(1).Text)
        Next i
        INeedSaved = True
        Return True
    End Function

    Private Sub OpenPcp()
        Using dlg As New OpenFileDialog With {.Filter = My.Resources.SCSPrecip__pcp_Files____pcp, .InitialDirectory = LocalRootFolder}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim lines() As String = System.IO.File.ReadAllLines(dlg.FileName)
            ' Reads at most IDF lines: extra lines are ignored, and rows past the file's end keep
            ' their text.
            For i As Integer = 1 To Math.Min(IDF, lines.Length)
                Dim parts() As String = lines(i - 1).Split(","c)
                Depths(i - 1)(0).Text = parts(0).Trim()
                ' A line without a comma fills only the 24-hour box.
                If parts.Length > 1 Then Depths(i - 1)(1).Text = parts(1).Trim()
            Next i
            PcpFile = dlg.FileName
            SetTitle()
        End Using
    End Sub

    Private Sub SavePcp()
        Using dlg As New SaveFileDialog With {.Filter = My.Resources.SCSPrecip__pcp_Files____pcp, .InitialDirectory = LocalRootFolder}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim lines As New List(Of String)
            For Each row As TextBox() In Depths
                ' Invariant culture writes "." as the decimal mark, so the comma stays the only
                ' separator that OpenPcp splits on.
                lines.Add(HHVal(row(0).Text).ToString(Globalization.CultureInfo.InvariantCulture) & "," & HHVal(row(1).Text).ToString(Globalization.CultureInfo.InvariantCulture))
            Next
            System.IO.File.WriteAllLines(dlg.FileName, lines)
            PcpFile = dlg.FileName
            SetTitle()
        End Using
    End Sub

End Class
