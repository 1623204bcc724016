Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.Civil.DatabaseServices
Imports Autodesk.Civil.DDEntityManagement

''' <summary>
''' What the rules share: the state the host hands the running rule, the network parts opened
''' through the rule's transaction, and pipe sizes.
''' </summary>
Public Module Utilities

    ''' <summary>
    ''' The state of the rule the host runs now; Nothing outside a rule.
    ''' </summary>
    Public Function GetNetworkState() As PipeNetworkState
        Return PipeNetworkState.Current
    End Function

    ''' <summary>
    ''' The part opened for read, or Nothing for a null id.
    ''' </summary>
    Public Function CreateReadOnlyEntity(ByVal id As ObjectId) As Object
        Return OpenEntity(id, OpenMode.ForRead)
    End Function

    ''' <summary>
    ''' The part opened for write, or Nothing for a null id.
    ''' </summary>
    Public Function CreateWritableEntity(ByVal id As ObjectId) As Object
        Return OpenEntity(id, OpenMode.ForWrite)
    End Function

    Private Function OpenEntity(ByVal id As ObjectId, ByVal mode As OpenMode) As Object
        If id.IsNull Then Return Nothing
        Dim oTrans As Transaction = id.Database.TransactionManager.TopTransaction
        If oTrans IsNot Nothing Then Return oTrans.GetObject(id, mode)
        Return id.GetObject(mode)
    End Function

    ''' <summary>
    ''' Half the pipe's inner diameter (or width): crown and invert lie that far from its centerline.
    ''' </summary>
    Public Function GetRadiusOfPipe(ByVal oPipe As Pipe) As Double
        Return oPipe.InnerDiameterOrWidth / 2.0
    End Function

End Module
