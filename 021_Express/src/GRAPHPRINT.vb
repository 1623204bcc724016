''' <summary>Asks what the IDF print job prints: the curves, the numerical report, or both (sets DoPrint).</summary>
Friend Class GRAPHPRINT
    Inherits ExpressDialog

    ''' <summary>
    ''' Both boxes start checked, so accepting without changes asks for the curves and the report.
    ''' </summary>
    Private ReadOnly Graph As New CheckBox With {.Text = My.Resources.idfcoeff_Hydraflow_IDF_Curves, .Checked = True, .AutoSize = True}
    Private ReadOnly Numerical As New CheckBox With {.Text = My.Resources.idfcoeff_Hydraflow_IDF_Report, .Checked = True, .AutoSize = True}

    Public Sub New()
        Text = "Print"
        Table.Controls.Add(Graph, 0, 0)
        Table.Controls.Add(Numerical, 0, 1)
        ' DoPrint starts False and Cancel resets it, so only Accept can set it True.
        DoPrint = False
        AddHandler CancelBut.Click, Sub(s, e) DoPrint = False
    End Sub

    Protected Overrides Function Accept() As Boolean
        PrintGraph = If(Graph.Checked, 1, 0)
        PrintNumerical = If(Numerical.Checked, 1, 0)
        ' Clearing both boxes leaves DoPrint False even though Accept returns True.
        DoPrint = Graph.Checked Or Numerical.Checked
        Return True
    End Function

End Class
