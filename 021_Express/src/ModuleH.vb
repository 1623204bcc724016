''' <summary>
''' Number formats for the result tables.
''' </summary>
Module ModuleH

    ''' <summary>
    ''' The format of a table value by its size (Hydrographs' Printmod2.FormatTable hands on to it).
    ''' </summary>
    Function FormatTable(ByVal Stor As Single) As String
        ' For example, 1234 prints "1,234", 50 uses "0.0", 5 uses "0.00", and 1 or any negative
        ' value uses "0.000".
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
