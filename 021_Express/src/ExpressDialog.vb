''' <summary>
''' The plain layout the Express input dialogs share: a table of labelled inputs with OK, Cancel and optional extra
''' buttons below it. Each dialog adds its rows and reads them back on OK.
''' </summary>
Public Class ExpressDialog
    Inherits System.Windows.Forms.Form

    Protected ReadOnly Table As New TableLayoutPanel With {.Dock = DockStyle.Fill, .AutoSize = True, .Padding = New Padding(8)}
    Protected ReadOnly Buttons As New FlowLayoutPanel With {.Anchor = AnchorStyles.Right, .FlowDirection = FlowDirection.RightToLeft, .WrapContents = False, .AutoSize = True, .Padding = New Padding(6)}
    Public ReadOnly OKButton As New Button With {.Text = "OK", .Name = "OKBut"}
    Public ReadOnly CancelBut As New Button With {.Text = "Cancel", .Name = "CancelBut", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        ' The inputs above the buttons in one column, so the dialog is as wide as the wider of the two.
        Dim outer As New TableLayoutPanel With {.Dock = DockStyle.Fill, .AutoSize = True, .ColumnCount = 1}
        outer.Controls.Add(Table, 0, 0)
        outer.Controls.Add(Buttons, 0, 1)
        Controls.Add(outer)
        Buttons.Controls.Add(CancelBut)
        Buttons.Controls.Add(OKButton)
        AcceptButton = OKButton
        CancelButton = CancelBut
        AddHandler OKButton.Click, Sub(s, e)
                                       If Accept() Then
                                           DialogResult = DialogResult.OK
                                           Close()
                                       End If
                                   End Sub
    End Sub

    ''' <summary>Reads the inputs back; False keeps the dialog open.</summary>
    Protected Overridable Function Accept() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The Print button of a dialog: computes, asks for the printer and prints through printOut. A failed
    ''' computation or a cancelled printer choice prints nothing.
    ''' </summary>
    Protected Sub PrintIt(ByVal compute As Func(Of Boolean), ByVal printOut As Action)
        If Not compute() Then Exit Sub
        PrinterSelect.SetDefaultPrinter(PrinterSelect.ShowPrinter(Me, 0))
        If PrinterSelect.PrintCancel Then
            PrinterSelect.PrintCancel = False
            Exit Sub
        End If
        printOut()
        MainMenu.Printer.EndDoc()
    End Sub

    Protected Function AddButton(ByVal text As String, ByVal onClick As EventHandler) As Button
        Dim b As New Button With {.Text = text, .AutoSize = True}
        AddHandler b.Click, onClick
        Buttons.Controls.Add(b)
        Return b
    End Function

    ''' <summary>Adds a row: a label, then one text box per value; returns the text boxes.</summary>
    Protected Function AddRow(ByVal label As String, ByVal ParamArray values() As String) As TextBox()
        Dim r As Integer = Table.RowCount
        Table.RowCount = r + 1
        Table.Controls.Add(New Label With {.Text = label, .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, r)
        Dim boxes(values.Length - 1) As TextBox
        For i As Integer = 0 To values.Length - 1
            boxes(i) = New TextBox With {.Text = values(i), .Width = 80, .TextAlign = HorizontalAlignment.Right}
            Table.Controls.Add(boxes(i), i + 1, r)
        Next i
        Return boxes
    End Function

    Protected Function AddChoice(ByVal label As String, ByVal items() As String, ByVal selected As String, Optional ByVal column As Integer = 1) As ComboBox
        Dim r As Integer = Table.RowCount
        If column = 1 Then
            Table.RowCount = r + 1
            Table.Controls.Add(New Label With {.Text = label, .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, r)
        Else
            r -= 1
        End If
        Dim cb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 80}
        cb.Items.AddRange(items)
        cb.SelectedItem = selected
        If cb.SelectedIndex < 0 And cb.Items.Count > 0 Then cb.SelectedIndex = 0
        Table.Controls.Add(cb, column, r)
        Return cb
    End Function

    Protected Function AddLabel(ByVal text As String, Optional ByVal column As Integer = 0) As Label
        Dim r As Integer = Table.RowCount
        If column = 0 Then Table.RowCount = r + 1 Else r -= 1
        Dim l As New Label With {.Text = text, .AutoSize = True, .Anchor = AnchorStyles.Left}
        Table.Controls.Add(l, column, r)
        Return l
    End Function

End Class
