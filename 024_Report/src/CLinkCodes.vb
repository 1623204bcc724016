''' <summary>
''' Plain data holder pairing a code name with a list of point codes and an added flag; mPointCodes
''' starts as Nothing until assigned.
''' </summary>
Friend Class CLinkCodes
    Public mCodeName As String
    Public mAdded As Boolean
    Public mPointCodes As List(Of String)
End Class
