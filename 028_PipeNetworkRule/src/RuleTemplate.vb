Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Civil
Imports Autodesk.Civil.Runtime
Imports Autodesk.Civil.DatabaseServices
Imports Autodesk.Civil.DDEntityManagement
Imports Autodesk.Civil.ApplicationServices

''' <summary>
''' Each public method fetches the network state and hands it to the matching Implement override; an
''' override left out does nothing.
''' </summary>
Public MustInherit Class RuleTemplate

    ''' <summary>
    ''' No transaction is started here, unlike the parameter methods.
    ''' </summary>
    Public Sub ApplyRule()

        'Call the derived class
        ApplyRuleImplement(Utilities.GetNetworkState())

    End Sub

    Protected Overridable Sub ApplyRuleImplement(ByVal networkState As PipeNetworkState)

    End Sub

    Public Sub GetInputParameters()
        'Get the transaction
        Dim oTrans As Transaction = Nothing
        ' Any exception aborts the transaction and is then passed on to the caller; Dispose runs
        ' either way.
        Try
            oTrans = StartTransaction()

            'Call the derived class
            GetInputParametersImplement(Utilities.GetNetworkState())

            'Commit the transaction
            oTrans.Commit()


        Catch ex As Exception
            'Abort the transaction on errors
            If oTrans IsNot Nothing Then
                oTrans.Abort()
            End If
            Throw
        Finally
            'Dispose of the transaction object
            If oTrans IsNot Nothing Then
                oTrans.Dispose()
            End If
        End Try
    End Sub

    Protected Overridable Sub GetInputParametersImplement(ByVal networkState As PipeNetworkState)

    End Sub

    Public Sub GetOutputParameters()
        'Get the transaction
        Dim oTrans As Transaction = Nothing
        ' Same transaction handling as GetInputParameters.
        Try
            oTrans = StartTransaction()

            'Call the derived class
            GetOutputParametersImplement(Utilities.GetNetworkState())

            'Commit the transaction
            oTrans.Commit()


        Catch ex As Exception
            'Abort the transaction on errors
            If oTrans IsNot Nothing Then
                oTrans.Abort()
            End If
            Throw
        Finally
            'Dispose of the transaction object
            If oTrans IsNot Nothing Then
                oTrans.Dispose()
            End If
        End Try
    End Sub

    Protected Overridable Sub GetOutputParametersImplement(ByVal networkState As PipeNetworkState)

    End Sub

    Public Sub ValidateRule()

        'Call the derived class
        ValidateRuleImplement(Utilities.GetNetworkState())

    End Sub

    Protected Overridable Sub ValidateRuleImplement(networkState As PipeNetworkState)

    End Sub

    ''' <summary>
    ''' Opens a transaction on the database that is working at call time; the caller must commit or
    ''' abort it and dispose it.
    ''' </summary>
    Protected Function StartTransaction() As Autodesk.AutoCAD.DatabaseServices.Transaction

        Dim db As Autodesk.AutoCAD.DatabaseServices.Database
        db = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.WorkingDatabase

        Dim oTransMgr As Autodesk.AutoCAD.DatabaseServices.TransactionManager
        oTransMgr = db.TransactionManager

        Dim oTrans As Autodesk.AutoCAD.DatabaseServices.Transaction = oTransMgr.StartTransaction

        Return oTrans

    End Function

End Class
