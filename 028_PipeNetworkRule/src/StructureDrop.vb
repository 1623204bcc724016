' Enforces and applies a vertical drop across junction structures through the RuleTemplate hooks.
' Validation splits the structure's connected pipes into inflow and outflow lists, stores the
' lowest inflow elevation at the structure minus the highest outflow elevation, and flags an error
' when that exceeds the maximum drop parameter. Application reads the drop value and reference
' location, then moves the structure-side end of each outflow pipe relative to the lowest inflow
' pipe. It then keeps each outflow pipe from rising away from the structure, records the elevation
' in networkState.LastPipeElevation and resizes the structure. Both paths find the structure
' through networkState.CurrentStructureId.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.Civil.DatabaseServices

Imports Autodesk.Civil.DDEntityManagement
Imports System.Collections.Generic
Imports Autodesk.Civil.ApplicationServices

Imports Autodesk.Civil.Runtime

Public Class StructureDrop
    Inherits PipeNetworkRule.RuleTemplate


    Const c_dDropAmount As Double = 0.5

    ''' <summary>
    ''' Reports the measured drop on the current structure and sets an error when it is over the
    ''' allowed maximum; it never moves any geometry.
    ''' </summary>
    Protected Overrides Sub ValidateRuleImplement(ByVal networkState As PipeNetworkState)

        If networkState Is Nothing Then Exit Sub

        Dim dDropValue As Double
        Dim dHighestFlowOutLocationOnStructure As Double
        Dim dLowestFlowInLocationOnStructure As Double
        Dim dMaxDropAmount As Double

        Dim nCount As Integer
        Dim nNumPipesFlowingIn As Long
        Dim nNumPipesFlowingOut As Long

        Dim sParamKeyMaximumDropValue As String
        ' The looked-up text is both the key of the allowed maximum and the key under which the
        ' measured drop and any error are written back.
        sParamKeyMaximumDropValue = networkState.RuleResourceString(RuleStringResource.STR_MAXIMUM_DROP_VALUE)

        Dim oStructure As [Structure]

        ' Opened read-only because validation only reads connections and elevations.
        oStructure = Utilities.CreateReadOnlyEntity(networkState.CurrentStructureId)
        If oStructure Is Nothing Then Exit Sub

        Dim arrayPipesIn As List(Of Pipe)
        Dim arrayPipesOut As List(Of Pipe)

        'pointer to the collection of double parameters
        Dim oParamDouble As ParamDoubleCollection = networkState.ParamsDouble
        If oParamDouble Is Nothing Then Exit Sub
        Dim oParamLong As ParamLongCollection = networkState.ParamsLong

        ' Both collections must be present before any parameter is read.
        If (oParamDouble Is Nothing) Or (oParamLong Is Nothing) Then Exit Sub

        dMaxDropAmount = oParamDouble.Value(sParamKeyMaximumDropValue)

        'Check the part type is a junction structure
        If oStructure.PartType <> PartType.StructJunction Then
            ' A structure that is not a junction gets an error on the maximum drop parameter, and
            ' no drop is computed for it.
            Dim sErrorMsg As String
            sErrorMsg = networkState.RuleResourceString(RuleStringResource.STR_RULE_APPLIES_TO_JUNCTION_STRUCTURES_ONLY)
            networkState.SetErrorMsgOnCurrentPart(sParamKeyMaximumDropValue, sErrorMsg)
            Exit Sub
        End If

        'check to see if we have any pipes connected to this structure
        Dim nConnectedPipesCount As Long
        nConnectedPipesCount = oStructure.ConnectedPipesCount
        ' With fewer than two pipes there cannot be both an inflow and an outflow, so there is
        ' nothing to measure.
        If nConnectedPipesCount < 2 Then Exit Sub

        'create the list of pipes flowing into and out of this structure
        arrayPipesIn = New List(Of Pipe)
        arrayPipesOut = New List(Of Pipe)

        ' A pipe reported as both flowing in and flowing out goes into both lists, each time as a
        ' separately opened read-only object.
        For nCount = 0 To nConnectedPipesCount - 1

            Dim bPipeFlowsIn As Boolean
            Dim bPipeFlowsOut As Boolean
            bPipeFlowsIn = oStructure.IsConnectedPipeFlowingIn(nCount)
            bPipeFlowsOut = oStructure.IsConnectedPipeFlowingOut(nCount)

            If bPipeFlowsIn Then
                Dim oTempPipe As Pipe
                oTempPipe = Utilities.CreateReadOnlyEntity(oStructure.ConnectedPipe(nCount))
                arrayPipesIn.Add(oTempPipe)
            End If


            If bPipeFlowsOut Then
                Dim oTempPipe As Pipe
                oTempPipe = Utilities.CreateReadOnlyEntity(oStructure.ConnectedPipe(nCount))
                arrayPipesOut.Add(oTempPipe)
            End If
        Next

        nNumPipesFlowingIn = arrayPipesIn.Count
        nNumPipesFlowingOut = arrayPipesOut.Count

        ' Both lists must be non-empty, which also guarantees the two search functions below see
        ' at least one pipe and assign their ByRef results.
        If nNumPipesFlowingIn = 0 Or nNumPipesFlowingOut = 0 Then Exit Sub

        'gets the flow out pipe attached to the structure with the highest elevation on that end
        GetHighestFlowOutPipeElevation(arrayPipesOut, dHighestFlowOutLocationOnStructure)

        GetLowestFlowInPipeElevation(arrayPipesIn, dLowestFlowInLocationOnStructure)

        ' Example: lowest inflow end at 100.0 and highest outflow end at 99.2 give a drop of 0.8,
        ' written under the maximum drop key before the comparison.
        dDropValue = dLowestFlowInLocationOnStructure - dHighestFlowOutLocationOnStructure
        networkState.SetDoubleOnCurrentPart(sParamKeyMaximumDropValue, dDropValue)

        ' The comparison is strict, so a drop equal to the maximum passes; with a maximum of 0.5,
        ' the 0.8 above raises STR_MAXIMUM_DROP_EXCEEDED.
        If dDropValue > dMaxDropAmount Then
            Dim sErrorMsg As String
            sErrorMsg = networkState.RuleResourceString(RuleStringResource.STR_MAXIMUM_DROP_EXCEEDED)
            networkState.SetErrorMsgOnCurrentPart(sParamKeyMaximumDropValue, sErrorMsg)
        End If

    End Sub

    ''' <summary>
    ''' Applies the stored drop value and reference location to the outflow pipes of the current
    ''' junction structure, then resizes the structure to the new pipe depths.
    ''' </summary>
    Protected Overrides Sub ApplyRuleImplement(ByVal networkState As PipeNetworkState)

        If networkState Is Nothing Then Exit Sub

        Dim nCount As Integer
        Dim nNumPipesFlowingIn As Long
        Dim nNumPipesFlowingOut As Long

        Dim oLowestFlowInPipe As Pipe

        Dim dLowestFlowInLocationOnStructure As Double

        Dim sDropValue As String
        Dim sDropReferenceLocation As String

        sDropValue = networkState.RuleResourceString(RuleStringResource.STR_DROP_VALUE)
        sDropReferenceLocation = networkState.RuleResourceString(RuleStringResource.STR_DROP_REFERENCE_LOCATION)

        Dim oStructure As [Structure]

        ' Opened writable because layout mode adds parameters to the structure itself.
        oStructure = Utilities.CreateWritableEntity(networkState.CurrentStructureId)
        If oStructure Is Nothing Then Exit Sub

        'Check the part type is a junction structure
        If oStructure.PartType <> PartType.StructJunction Then Exit Sub


        'pointer to the collection of double parameters
        Dim oParamDouble As ParamDoubleCollection = networkState.ParamsDouble
        Dim oParamLong As ParamLongCollection = networkState.ParamsLong

        If (oParamDouble Is Nothing) Or (oParamLong Is Nothing) Then Exit Sub

        'check if there is a drop parameter already assigned to the Part
        Dim dDropValue As Double
        Dim nDropReferenceLocation As Double

        ' Both values come from the rule parameters, not from the structure; the reference
        ' location is held as a Double and later truncated with CInt to pick the alignment case.
        dDropValue = oParamDouble.Value(sDropValue)
        nDropReferenceLocation = oParamLong.Value(sDropReferenceLocation)

        'check to see if we have any pipes connected to this structure
        Dim nConnectedPipesCount As Long
        nConnectedPipesCount = oStructure.ConnectedPipesCount

        ' In layout mode the last placed pipe's outer size and wall thickness, plus the drop
        ' settings, are copied onto the structure. This happens before the pipe-count check, so a
        ' structure with a single pipe still receives them.
        If networkState.IsInLayoutMode = True Then
            Dim oLastPipe As Pipe
            oLastPipe = Utilities.CreateReadOnlyEntity(networkState.CurrentPipeId)
            If oLastPipe IsNot Nothing Then
                Dim sKey As String

                'create a variable for the last pipe flowing through the structure that hit this part
                'these are not bound to a migration rule in the part factory that should be used
                sKey = "OuterDiameterOrWidth"
                oStructure.ParamsDouble.Add(sKey, oLastPipe.OuterDiameterOrWidth)
                sKey = "LastPipeWallThickness"
                oStructure.ParamsDouble.Add(sKey, oLastPipe.WallThickness)


                ' CInt converts the Double-held reference location for the Long parameter
                ' collection.
                oStructure.ParamsLong.Add(sDropReferenceLocation, CInt(nDropReferenceLocation))
                oStructure.ParamsDouble.Add(sDropValue, dDropValue)
            End If
        End If

        ' The drop needs at least one inflow and one outflow pipe, which takes two connections.
        If nConnectedPipesCount < 2 Then Exit Sub


        'create the list of pipes flowing into and out of this structure
        Dim arrayPipesIn As List(Of Pipe)
        Dim arrayPipesOut As List(Of Pipe)

        arrayPipesIn = New List(Of Pipe)
        arrayPipesOut = New List(Of Pipe)

        For nCount = 0 To nConnectedPipesCount - 1

            Dim bPipeFlowsIn As Boolean
            Dim bPipeFlowsOut As Boolean
            bPipeFlowsIn = oStructure.IsConnectedPipeFlowingIn(nCount)
            bPipeFlowsOut = oStructure.IsConnectedPipeFlowingOut(nCount)

            If bPipeFlowsIn Then
                Dim oTempPipe As Pipe
                oTempPipe = Utilities.CreateReadOnlyEntity(oStructure.ConnectedPipe(nCount))
                arrayPipesIn.Add(oTempPipe)
            End If


            If bPipeFlowsOut Then
                Dim oTempPipe As Pipe
                oTempPipe = Utilities.CreateReadOnlyEntity(oStructure.ConnectedPipe(nCount))
                arrayPipesOut.Add(oTempPipe)
            End If
        Next

        nNumPipesFlowingIn = arrayPipesIn.Count
        nNumPipesFlowingOut = arrayPipesOut.Count

        ' Without both an inflow and an outflow pipe there is no reference elevation or target to
        ' move.
        If nNumPipesFlowingIn = 0 Or nNumPipesFlowingOut = 0 Then Exit Sub

        ' The lowest inflow pipe supplies both the reference elevation and the guide radius for
        ' crown-type alignment.
        oLowestFlowInPipe = GetLowestFlowInPipeElevation(arrayPipesIn, dLowestFlowInLocationOnStructure)

        DropPipesFlowingOut(networkState, dDropValue, nDropReferenceLocation, oLowestFlowInPipe, dLowestFlowInLocationOnStructure)

        ' Runs after the outflow pipes have moved so the structure depth follows their new ends.
        oStructure.ResizeByPipeDepths()

    End Sub

    ''' <summary>
    ''' For every outflow connection, sets the pipe end chosen by its FlowDirection from
    ''' dElevationFlowIn, dDropAmount and the two pipe radii. It then stops that pipe's other end
    ''' from sitting above it and stores the result in networkState.LastPipeElevation.
    ''' </summary>
    Private Sub DropPipesFlowingOut(ByVal networkState As PipeNetworkState, ByVal dDropAmount As Double, ByVal dDropPreference As Double,
                             ByVal oPipeToGuideFrom As Pipe, ByVal dElevationFlowIn As Double)

        Dim nCount As Integer

        Dim oStructure As [Structure]
        ' The structure is reopened read-only only to enumerate connections; all writes go to the
        ' pipes opened writable below.
        oStructure = Utilities.CreateReadOnlyEntity(networkState.CurrentStructureId)
        If oStructure Is Nothing Then Exit Sub

        ' Without a guide pipe no radius can be taken, so no outflow pipe is touched.
        If oPipeToGuideFrom Is Nothing Then Exit Sub

        Dim nConnectedPipesCount As Long
        nConnectedPipesCount = oStructure.ConnectedPipesCount

        'Check the flow direction of that pipe to see if it is flowing out
        For nCount = 0 To nConnectedPipesCount - 1
            Dim bIsPipeFlowing As Boolean
            bIsPipeFlowing = oStructure.IsConnectedPipeFlowingOut(nCount)

            If bIsPipeFlowing Then

                Dim dFlowRadius As Double
                Dim dPipeRadius As Double
                Dim dElevationFlowOut As Double

                Dim oWritablePipe As Pipe

                oWritablePipe = Utilities.CreateWritableEntity(oStructure.ConnectedPipe(nCount))
                Dim ePipeFlowDirection As FlowDirectionType
                ePipeFlowDirection = oWritablePipe.FlowDirection

                ' An Out direction moves the end point and any other direction moves the start
                ' point. The end is first set level with the inflow elevation, so a reference
                ' location outside 0 to 2, which matches no case below, leaves it there with no
                ' drop.
                If ePipeFlowDirection = FlowDirectionType.Out Then
                    PipeElevationModifer.endElevation(oWritablePipe) = dElevationFlowIn
                Else
                    PipeElevationModifer.startElevation(oWritablePipe) = dElevationFlowIn
                End If


                'for each of the pipes flowing out of the part decide which of the preference
                Select Case CInt(dDropPreference)

                    'want crown alignment
                    Case 0
                        ' Example: guide radius 0.3, outflow radius 0.5, inflow elevation 100.0,
                        ' drop 0.1 give 100.3 - 0.5 - 0.1 = 99.7. Z plus radius is then 100.3 for
                        ' the guide and 100.2 for the outflow pipe, differing by exactly the drop.
                        dPipeRadius = Utilities.GetRadiusOfPipe(oPipeToGuideFrom)
                        dFlowRadius = Utilities.GetRadiusOfPipe(oWritablePipe)
                        dElevationFlowOut = dElevationFlowIn + dPipeRadius
                        If ePipeFlowDirection = FlowDirectionType.Out Then
                            PipeElevationModifer.endElevation(oWritablePipe) = dElevationFlowOut - dFlowRadius - dDropAmount
                        Else
                            PipeElevationModifer.startElevation(oWritablePipe) = dElevationFlowOut - dFlowRadius - dDropAmount
                        End If

                    'want invert alignment
                    Case 1
                        ' Radii are ignored here: the outflow end is the inflow elevation minus
                        ' the drop, for example 100.0 - 0.1 = 99.9.
                        If ePipeFlowDirection = FlowDirectionType.Out Then
                            PipeElevationModifer.endElevation(oWritablePipe) = dElevationFlowIn - dDropAmount
                        Else
                            PipeElevationModifer.startElevation(oWritablePipe) = dElevationFlowIn - dDropAmount
                        End If


                    'want soffit alignment
                    Case 2
                        ' With the same numbers this gives 100.0 - 0.3 + 0.5 - 0.1 = 100.1. Z
                        ' minus radius is then 99.7 for the guide and 99.6 for the outflow pipe,
                        ' so here the lower edges differ by the drop.
                        dPipeRadius = Utilities.GetRadiusOfPipe(oPipeToGuideFrom)
                        dElevationFlowOut = dElevationFlowIn - dPipeRadius
                        dFlowRadius = Utilities.GetRadiusOfPipe(oWritablePipe)
                        If ePipeFlowDirection = FlowDirectionType.Out Then
                            PipeElevationModifer.endElevation(oWritablePipe) = dElevationFlowOut + dFlowRadius - dDropAmount
                        Else
                            PipeElevationModifer.startElevation(oWritablePipe) = dElevationFlowOut + dFlowRadius - dDropAmount
                        End If

                End Select

                'now run a check to see that if the pipe gets flatter then invert-to-invert match
                'if so then run a check
                If ePipeFlowDirection = Autodesk.Civil.DatabaseServices.FlowDirectionType.Out Then
                    ' If the far end would now lie above the moved end, it is lowered to the same
                    ' Z, leaving the pipe level. For example, a start at 99.9 with the end moved
                    ' to 99.7 puts the start at 99.7.
                    If oWritablePipe.StartPoint.Z > oWritablePipe.EndPoint.Z Then
                        PipeElevationModifer.startElevation(oWritablePipe) = oWritablePipe.EndPoint.Z
                    End If
                Else
                    If oWritablePipe.EndPoint.Z > oWritablePipe.StartPoint.Z Then
                        PipeElevationModifer.endElevation(oWritablePipe) = oWritablePipe.StartPoint.Z
                    End If
                End If


                'update for the realignment of the part
                If ePipeFlowDirection = Autodesk.Civil.DatabaseServices.FlowDirectionType.Out Then
                    ' Overwritten for each outflow pipe, so after the loop it holds the
                    ' structure-side elevation of the last outflow pipe in connection order.
                    networkState.LastPipeElevation = oWritablePipe.EndPoint.Z
                Else
                    networkState.LastPipeElevation = oWritablePipe.StartPoint.Z
                End If

            End If
        Next


    End Sub


    ''' <summary>
    ''' Returns the pipe whose structure-side end, chosen by FlowDirection, is highest, and passes
    ''' that elevation back through highestElevation. The first pipe seeds the search and ties keep
    ''' the earlier pipe. On an empty list it returns Nothing and 0, which is why callers first
    ''' check that the list is non-empty.
    ''' </summary>
    Private Function GetHighestFlowOutPipeElevation(ByVal arrayPipes As List(Of Pipe), ByRef highestElevation As Double) As Pipe

        Dim dTempElevation As Double
        Dim dHighestElevation As Double
        Dim result As Integer
        Dim oHighestPipe As Pipe = Nothing
        'Loop through each pipe and find the one with the highest pipe elevation flowing out
        For result = 0 To arrayPipes.Count - 1
            Dim oTempPipe As Pipe
            oTempPipe = arrayPipes(result)

            If oTempPipe.FlowDirection = FlowDirectionType.Out Then
                dTempElevation = oTempPipe.EndPoint.Z
            ElseIf oTempPipe.FlowDirection = FlowDirectionType.In Then
                dTempElevation = oTempPipe.StartPoint.Z
            Else
                dTempElevation = oTempPipe.StartPoint.Z
            End If

            ' Seeding from the first element avoids needing a starting sentinel value.
            If result = 0 Then
                dHighestElevation = dTempElevation
                oHighestPipe = oTempPipe
            Else
                If dTempElevation > dHighestElevation Then
                    dHighestElevation = dTempElevation
                    oHighestPipe = oTempPipe
                End If
            End If

        Next
        highestElevation = dHighestElevation
        Return oHighestPipe

    End Function

    ''' <summary>
    ''' Mirror of GetHighestFlowOutPipeElevation: returns the pipe with the lowest end, chosen by
    ''' FlowDirection, and its elevation through lowestElevation, with the same seeding, tie and
    ''' empty-list behavior.
    ''' </summary>
    Private Function GetLowestFlowInPipeElevation(ByVal arrayPipes As List(Of Pipe), ByRef lowestElevation As Double) As Pipe

        Dim dTempElevation As Double
        Dim dLowestElevation As Double

        Dim result As Integer
        Dim oLowestPipe As Pipe = Nothing
        'Loop through each pipe and find the one that lowest pipe elevation flows in
        For result = 0 To arrayPipes.Count - 1
            Dim oTempPipe As Pipe
            oTempPipe = arrayPipes(result)

            ' Here an Out direction reads the start point and any other direction reads the end
            ' point, the reverse of the outflow search.
            If oTempPipe.FlowDirection = FlowDirectionType.Out Then
                dTempElevation = oTempPipe.StartPoint.Z
            ElseIf oTempPipe.FlowDirection = FlowDirectionType.In Then
                dTempElevation = oTempPipe.EndPoint.Z
            Else
                dTempElevation = oTempPipe.EndPoint.Z
            End If

            If result = 0 Then
                dLowestElevation = dTempElevation
                oLowestPipe = oTempPipe
            Else
                If dTempElevation < dLowestElevation Then
                    dLowestElevation = dTempElevation
                    oLowestPipe = oTempPipe
                End If
            End If

        Next
        lowestElevation = dLowestElevation
        Return oLowestPipe


    End Function

End Class
