''' <summary>
''' Items are keyed by the string of their 1-based position, so iTop is both the count and the key
''' of the top item.
''' </summary>
Public Class MemoryStack
    Private InnerCol As New Collection
    Private iTop As Integer = 0

    Public Sub Push(ByVal element As Object)
        iTop += 1
        ' Add item to the top of the Stack
        InnerCol.Add(element, iTop.ToString())
    End Sub

    Public Function Pop() As Object
        ' Popping an empty stack returns Nothing instead of throwing, so a stored Nothing cannot
        ' be told apart from an empty stack.
        Pop = Nothing

        ' is it empty?
        If IsEmpty() Then
            iTop = 0    ' reset to zero
            Return Nothing
        End If

        ' else, get item value on the top and remove it from the Stack
        Pop = InnerCol(iTop.ToString())
        InnerCol.Remove(iTop.ToString())
        iTop -= 1
    End Function

    Public Function IsEmpty() As Boolean
        ' if there is nothing in the Stack, it is empty
        Return iTop <= 0
    End Function

End Class
