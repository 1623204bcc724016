Option Explicit On

''' <summary>
''' Sorts used by the stage-storage table (columns of a 2-D array by one row) and by the HEC-RAS
''' export (sample lines by station).
''' </summary>
Public Module SortFunctions

    ''' <summary>
    ''' Sorts the first nCols columns of Values ascending by the values in row SortRow. The nRows
    ''' rows of each column move together.
    ''' </summary>
    Public Sub SortByValuesInRow(ByRef Values(,) As Double, ByVal SortRow As Integer, ByVal nRows As Integer, ByVal nCols As Integer)
        For i As Integer = 1 To nCols - 1
            Dim j As Integer = i
            Do While j > 0 AndAlso Values(SortRow, j - 1) > Values(SortRow, j)
                For r As Integer = 0 To nRows - 1
                    Dim t As Double = Values(r, j - 1)
                    Values(r, j - 1) = Values(r, j)
                    Values(r, j) = t
                Next
                j -= 1
            Loop
        Next
    End Sub

    ''' <summary>
    ''' Sorts SampleLines(Low..High) ascending by station.
    ''' </summary>
    Public Sub QuickSortSampleLines(ByRef SampleLines() As C3DFuncs.SampleLineData, ByVal Low As Integer, ByVal High As Integer)
        If Low >= High Then Return
        Dim pivot As Double = SampleLines((Low + High) \ 2).m_Station
        Dim i As Integer = Low
        Dim j As Integer = High
        Do While i <= j
            Do While SampleLines(i).m_Station < pivot
                i += 1
            Loop
            Do While SampleLines(j).m_Station > pivot
                j -= 1
            Loop
            If i <= j Then
                Dim t As C3DFuncs.SampleLineData = SampleLines(i)
                SampleLines(i) = SampleLines(j)
                SampleLines(j) = t
                i += 1
                j -= 1
            End If
        Loop
        QuickSortSampleLines(SampleLines, Low, j)
        QuickSortSampleLines(SampleLines, i, High)
    End Sub

End Module

''' <summary>
''' Sorts the names shown in the object lists.
''' </summary>
Public Module TextBubbleSort

    ''' <summary>
    ''' Returns the names in ascending order, ignoring case. Empty slots (Nothing) come first.
    ''' </summary>
    Public Function BubbleSort(ByVal Names() As String) As String()
        Dim sorted() As String = CType(Names.Clone(), String())
        For i As Integer = sorted.Length - 1 To 1 Step -1
            For j As Integer = 0 To i - 1
                If String.Compare(sorted(j), sorted(j + 1), StringComparison.OrdinalIgnoreCase) > 0 Then
                    Dim t As String = sorted(j)
                    sorted(j) = sorted(j + 1)
                    sorted(j + 1) = t
                End If
            Next
        Next
        Return sorted
    End Function

End Module

''' <summary>
''' String helpers.
''' </summary>
Public Module Utility

    ''' <summary>
    ''' Find and replace: every Find in Text becomes Replacement.
    ''' </summary>
    Public Function FRS(ByVal Text As String, ByVal Find As String, ByVal Replacement As String) As String
        If String.IsNullOrEmpty(Text) OrElse String.IsNullOrEmpty(Find) Then Return Text
        Return Text.Replace(Find, Replacement)
    End Function

End Module
