''' <summary>
''' Number formats for the result tables.
''' </summary>
Module ModuleH

    ''' <summary>
    ''' The format of a table value by its size: "#,##0" from 100 up, "0.0" above 10, "0.00" above 1, else "0.000".
    ''' </summary>
    Function FormatTable(ByVal Stor As Single) As String
        If Stor >= 100.0! Then
            FormatTable = "#,##0"
        ElseIf Stor <= 1.0! Then
            FormatTable = "0.000"
        ElseIf Stor <= 10.0! Then
            FormatTable = "0.00"
        Else
            FormatTable = "0.0"
        End If
    End Function

End Module
