''' <summary>
''' Base of the report dialogs laid out in code: a fixed dialog whose controls flow top-down and end
''' with the progress group and the Create Report and Done buttons.
''' </summary>
Friend Class ReportForm_Base
    Inherits Form

    Friend WithEvents Button_CreateReport As New Button With {.Name = "Button_CreateReport", .Text = "Create Report", .Width = 110}
    Friend WithEvents Button_Done As New Button With {.Name = "Button_Done", .Text = "Done", .Width = 90, .DialogResult = DialogResult.Cancel}

    ''' <summary>A top-down panel for the dialog's controls.</summary>
    Protected Shared Function NewFlow(ByVal bAutoSize As Boolean) As FlowLayoutPanel
        Return New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .Padding = New Padding(10), .WrapContents = False, .AutoSize = bAutoSize}
    End Function

    Protected Shared Function Caption(ByVal text As String) As System.Windows.Forms.Label
        Return New System.Windows.Forms.Label With {.Text = text, .AutoSize = True}
    End Function

    ''' <summary>The controls side by side.</summary>
    Protected Shared Function Row(ByVal ParamArray items() As Control) As FlowLayoutPanel
        Dim p As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(0)}
        p.Controls.AddRange(items)
        Return p
    End Function

    ''' <summary>Makes the dialog of the panel: the progress group and the buttons close the panel.</summary>
    Protected Sub LayOut(ByVal title As String, ByVal flow As FlowLayoutPanel, ByVal progress As GroupBox, ByVal bar As ProgressBar, ByVal size As Size)
        Text = title
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False : MaximizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        CancelButton = Button_Done
        progress.Controls.Add(bar)
        bar.Location = New Point(10, 20)
        flow.Controls.Add(progress)
        flow.Controls.Add(Row(Button_CreateReport, Button_Done))
        Controls.Add(flow)
        ClientSize = size
    End Sub

    ''' <summary>Opens the HTML report and writes its head: the dialog's title, the user and the date.</summary>
    Protected Function BeginHtmlReport(ByVal fileName As String) As ReportWriter
        Dim rw As New ReportWriter(fileName)
        rw.HtmlBegin()
        rw.RenderHeader(Text)
        rw.BodyBegin()
        rw.RenderH(Text, 1, "center")
        rw.RenderUserSetting()
        rw.RenderDateInfo()
        Return rw
    End Function

    Private Sub Button_Done_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Done.Click
        Close()
    End Sub
End Class
