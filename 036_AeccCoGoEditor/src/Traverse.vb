' Keeps one survey traverse, made of a start point, a closing point and legs entered in a grid. It
' recomputes, adjusts, draws, reports and saves that traverse in the open drawing. Grid edits go
' through UpdateLeg, which builds or refreshes a leg, keeps the legs sorted by side index, and
' recalculates that leg and every leg after it. Adjust then runs one closure rule or the unknown
' solver. Most of these walk the legs from pPOB and write adjusted start and end points (sPtA,
' ePtA) that the polyline, COGO point and report methods later read. SetScaleRotate fills
' bScaleRotate and m3, which decide whether exports take the drawn adjusted lines or points
' transformed by m3.
Imports System
Imports System.Threading
Imports System.Windows.Forms

Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Core.Application

Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors

Imports Autodesk.AECC.Interop
Imports Autodesk.AECC.Interop.Land

Public Class Traverse
    ''' <summary>
    ''' pPOB is where every adjustment and resolve walk begins. pPOC is the target that the last
    ''' leg's end is measured against for closure error and gap vectors.
    ''' </summary>
    Public pPOB As TraversePoint, pPOC As TraversePoint
    ''' <summary>
    ''' Legs stored in a VB Collection keyed by the leg's iSide as a string. SortTraverseLegs keeps
    ''' the 1-based positional order equal to ascending iSide, so cLegs(n) with an Integer reads by
    ''' position and cLegs(cLegs.Count) is the last leg.
    ''' </summary>
    Public cLegs As Collection

    Public iCurrentSide As Integer = 1

    ''' <summary>
    ''' When True, Adjust ignores the chosen rule and runs ResolveUnknowns instead. EraseTraverse
    ''' resets it to False.
    ''' </summary>
    Public bHasUnknowns As Boolean = False

    ''' <summary>
    ''' Rotation in radians parsed by SetScaleRotate, or 0 when the text cannot be parsed. It is
    ''' also copied to the host dialog.
    ''' </summary>
    Public dRotation As Double
    Public dScaleFactor As Double = 1
    ''' <summary>
    ''' When True, AddAsPolyline and AddCOGOPoints take end points from the drawn adjusted lines, or
    ''' from ePtA transformed by m3, instead of ePtA itself.
    ''' </summary>
    Public bScaleRotate As Boolean = False

    ''' <summary>
    ''' Scale-and-rotate transform about pPOB, built by SetScaleRotate. AddAsPolyline applies it to
    ''' adjusted points that have no drawn adjusted line.
    ''' </summary>
    Public m3 As Matrix3d


    ''' <summary>
    ''' Last adjustment chosen by Adjust. AdjustmentName reads it so the reports and the polyline
    ''' message can name the rule used.
    ''' </summary>
    Public eAdjustmentType As eAdjustment

    ''' <summary>
    ''' The world XY plane through the origin. AngleOnPlane with it gives a vector's direction
    ''' measured counterclockwise from +X, from 0 up to 2π, and every direction in this class is
    ''' computed this way.
    ''' </summary>
    Dim xyz As New Plane(New Point3d(0, 0, 0), Vector3d.ZAxis)

    Public g_tm As Autodesk.AutoCAD.GraphicsInterface.TransientManager
    ''' <summary>
    ''' Host dialog. SetScaleRotate writes the scale and rotation back to it, and Save reads the
    ''' scale/rotate grid from it, so SetHost must be called before either.
    ''' </summary>
    Public g_Dialog As DialogBase

    ''' <summary>
    ''' Starts with two unset control points, no legs, and the current transient manager for
    ''' temporary graphics. A failure only prints an error, which leaves the object partly built.
    ''' </summary>
    Public Sub New()

        Try
            pPOB = New TraversePoint(Me)
            pPOC = New TraversePoint(Me)
            cLegs = New Collection


            m3 = New Matrix3d

            g_tm = Autodesk.AutoCAD.GraphicsInterface.TransientManager.CurrentTransientManager
        Catch
            PrintError("new traverse")
        End Try
    End Sub
    Public Sub SetHost(ByRef host As DialogBase)
        g_Dialog = host
    End Sub
    ''' <summary>
    ''' Removes each leg's two kinds of graphics (the False and True calls) and empties the leg
    ''' list. When bSavePoints is True, POB and POC keep their coordinates, validity and graphics,
    ''' so a new set of legs can reuse the same control points.
    ''' </summary>
    Public Sub EraseTraverse(Optional ByVal bSavePoints As Boolean = False)

        'Call this function when creating a new traverse
        Try
            Dim tlE As TraverseLeg
            For Each tlE In cLegs
                tlE.EraseGraphics(False)
                tlE.EraseGraphics(True)
            Next

            cLegs.Clear()

            If bSavePoints = False Then
                pPOB.EraseGraphics()
                pPOC.EraseGraphics()

                ' Resetting the control points to the origin and marking them invalid makes
                ' GetTraverseType report an open traverse until both are set again.
                pPOB.pt = New Point3d(0, 0, 0)
                pPOC.pt = New Point3d(0, 0, 0)
                pPOB.bValid = False
                pPOC.bValid = False
            End If

            bHasUnknowns = False

            acApp.UpdateScreen()

        Catch
            PrintError("error Erase Traverse")
        End Try

    End Sub

    ''' <summary>
    ''' Hands the point to the start control point. The True flag tells SetPoint this is the
    ''' beginning point, and its return value is passed back unchanged.
    ''' </summary>
    Public Function SetPOB(ByVal pt As Point3d, Optional ByVal str As String = "") As Boolean

        Return pPOB.SetPoint(pt, True, str)

    End Function

    ''' <summary>
    ''' Same as SetPOB but for the closing point, with False as the flag.
    ''' </summary>
    Public Function SetPOC(ByVal pt As Point3d, Optional ByVal str As String = "") As Boolean

        Return pPOC.SetPoint(pt, False, str)

    End Function

    ''' <summary>
    ''' Parses the scale and rotation text, rebuilds m3 about pPOB, and mirrors both values into the
    ''' host dialog. bFlag is stored as given, even when the text does not parse.
    ''' </summary>
    Public Sub SetScaleRotate(ByVal sScale As String, ByVal sRotate As String, ByVal bFlag As Boolean)

        Try

            bScaleRotate = bFlag
            If IsNumeric(sScale) Then
                dScaleFactor = CType(sScale, Double)
            Else
                dScaleFactor = 1
            End If

            If GetAngleFromString(sRotate, dRotation) = False Then
                dRotation = 0
            End If

            ' Rotation is by -dRotation, so a positive rotation turns points clockwise, and
            ' scaling is about the same fixed point. Example with pPOB at (0,0), dRotation = π/2
            ' and scale 2: the point (1,0) scales to (2,0) and then rotates to (0,-2). Since both
            ' transforms share pPOB as their fixed point, their order does not change the result.
            m3 = Matrix3d.Rotation(-dRotation, Vector3d.ZAxis, pPOB.pt)
            m3 *= Matrix3d.Scaling(dScaleFactor, pPOB.pt)

            g_Dialog.g_dblScaleFactor = dScaleFactor
            g_Dialog.g_dblRotationAngle = dRotation

        Catch
            PrintError("Error SetScaleRotate")
        End Try


    End Sub

    ''' <summary>
    ''' Applies one grid row to the leg with the same side number, where side = row index + 1. Cells
    ''' 0–6 hold code, angle, distance, radius, delta, description and the hold flag. A missing cell
    ''' value throws on ToString and is reported by the Catch.
    ''' </summary>
    Public Sub UpdateLeg(ByVal oRow As DataGridViewRow)

        Try
            Dim i As Integer = oRow.Index + 1
            'UPDATE leg i
            Dim sCode As String = Trim(oRow.Cells(0).Value.ToString)
            Dim sAngle As String = Trim(oRow.Cells(1).Value.ToString)
            Dim sDist As String = Trim(oRow.Cells(2).Value.ToString)
            Dim sR As String = Trim(oRow.Cells(3).Value.ToString)
            Dim sDelta As String = Trim(oRow.Cells(4).Value.ToString)

            Dim sDesc As String = Trim(oRow.Cells(5).Value.ToString)
            Dim bHold As Boolean = CBool(oRow.Cells(6).Value)


            Dim tlLeg As TraverseLeg = Nothing
            ' An existing leg whose type code changed must be rebuilt as a different leg class.
            ' Its old graphics are erased first, and the new object replaces it in the collection
            ' and is re-sorted. If only values changed, the existing object is updated in place.
            If cLegs.Contains(i.ToString) = True Then

                tlLeg = cLegs(i)

                If tlLeg.sCode <> sCode Then
                    tlLeg.EraseGraphics(False)

                    ' SetLegType returns Nothing for an unrecognised code. The Calculate call
                    ' below then raises, and the Catch reports it.
                    tlLeg = SetLegType(i, sCode, sAngle, sDist, sR, sDelta, sDesc, bHold)
                    cLegs.Remove(i)
                    cLegs.Add(tlLeg, i.ToString, Nothing, Nothing)
                    SortTraverseLegs()
                Else
                    tlLeg.SetRawAngle(sAngle)
                    tlLeg.SetRawDistance(sDist)
                    tlLeg.SetRawRadius(sR)
                    tlLeg.SetRawDelta(sDelta)

                    tlLeg.sDesc = sDesc
                    tlLeg.bHoldSide = bHold
                End If


                tlLeg.Calculate()

            Else

                tlLeg = SetLegType(i, sCode, sAngle, sDist, sR, sDelta, sDesc, bHold)
                ' New legs are added under their own iSide key. Sorting afterwards keeps
                ' positional order correct even when rows are filled out of order.
                cLegs.Add(tlLeg, tlLeg.iSide.ToString, Nothing, Nothing)
                SortTraverseLegs()
                tlLeg.Calculate()

            End If
            tlLeg.Draw()

            ' Later legs are recalculated too, from leg i to the end, so a change to one row
            ' reaches every leg after it.
            UpdateTraverse(i) 'Calculate all
        Catch
            PrintError("update leg")
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the collection in ascending iSide order with the same keys. Copying into an
    ''' ArrayList is needed because a VB Collection cannot be sorted in place.
    ''' </summary>
    Public Sub SortTraverseLegs()

        Dim cLocalCollection As New ArrayList(cLegs)
        cLocalCollection.Sort(New CompareBySideIndex)
        cLegs.Clear()
        Dim tl As TraverseLeg
        For Each tl In cLocalCollection

            cLegs.Add(tl, tl.iSide.ToString, Nothing, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Rewrites the polyline linked to the dialog so it follows the current unadjusted legs. This
    ''' happens only when the dialog's update flag is set and a polyline id is stored.
    ''' </summary>
    Public Sub UpdatePolyline()

        ' update polyline if exists
        If DialogBase.g_bUpdatePolyline Then
            If DialogBase.g_oidPolyline <> Nothing Then

                Dim p2d As Polyline = Nothing
                Dim poly As Entity = Nothing
                Using lock = acApp.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                    Try
                        poly = lock.GetObject(DialogBase.g_oidPolyline, OpenMode.ForWrite)
                        ' Old-style 2D and 3D polylines are converted to a lightweight Polyline,
                        ' with the True argument carrying over the object id, so the vertex calls
                        ' below work on every supported type.
                        If TypeOf poly Is Polyline2d Then
                            p2d = New Polyline()
                            p2d.ConvertFrom(poly, True)
                        ElseIf TypeOf poly Is Polyline3d Then
                            p2d = New Polyline()
                            p2d.ConvertFrom(poly, True)
                        Else
                            p2d = poly
                        End If

                        ' get info from original
                        Dim iVertexCount3DPoly As Integer = p2d.NumberOfVertices
                        ' Start and end width of the first segment are read before the reset and
                        ' reapplied to every new segment. The polyline therefore keeps a uniform
                        ' width taken from its first segment.
                        Dim dWSi As Double = 0.0
                        Dim dWEi As Double = 0.0
                        If iVertexCount3DPoly > 0 Then
                            dWSi = p2d.GetStartWidthAt(0)
                            dWEi = p2d.GetEndWidthAt(0)
                        End If

                        ' set to new values
                        p2d.Reset(False, iVertexCount3DPoly)
                        Dim i As Integer = 0
                        Dim tlLeg As TraverseLeg
                        For Each tlLeg In cLegs
                            ' One vertex per leg start (side shots included, since every leg is
                            ' visited), then the last leg's end point. Three legs give four
                            ' vertices. Each bulge is 0.0, so every segment is straight.
                            p2d.AddVertexAt(i, New Point2d(tlLeg.sPt.X, tlLeg.sPt.Y), 0.0, dWSi, dWEi)
                            i = i + 1
                        Next
                        If cLegs.Count > 0 Then
                            tlLeg = cLegs(cLegs.Count)
                            p2d.AddVertexAt(i, New Point2d(tlLeg.ePt.X, tlLeg.ePt.Y), 0.0, dWSi, dWEi)
                        End If

                        lock.Commit()
                    Catch
                        PrintError("error update polyline")
                    End Try
                End Using

                acApp.UpdateScreen()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates the leg subclass whose resource string matches s1 (the grid code). The remaining
    ''' strings and the hold flag are passed through unchanged. Any other code leaves tlLeg as
    ''' Nothing.
    ''' </summary>
    Private Function SetLegType(ByVal i As Integer, ByVal s1 As String, ByVal s2 As String, _
                 ByVal s3 As String, ByVal s4 As String, ByVal s5 As String, ByVal s6 As String, _
                 ByVal b1 As Boolean) As TraverseLeg


        Try

            Dim tlLeg As TraverseLeg = Nothing

            Select Case s1
                Case My.Resources.AECCTRT_STR_LINE
                    tlLeg = New TraverseLeg(i, s1, s2, s3, s4, s5, s6, b1, Me)
                Case My.Resources.AECCTRT_STR_SIDE_SHOT
                    tlLeg = New TraverseLegSideShot(i, s1, s2, s3, s4, s5, s6, b1, Me)
                Case My.Resources.AECCTRT_STR_CHORD_CURVE
                    tlLeg = New TraverseLegCurveChord(i, s1, s2, s3, s4, s5, s6, b1, Me)
                Case My.Resources.AECCTRT_STR_TANGENT_CURVE
                    tlLeg = New TraverseLegCurveTangent(i, s1, s2, s3, s4, s5, s6, b1, Me)
                Case My.Resources.AECCTRT_STR_RADIAL_CURVE
                    tlLeg = New TraverseLegCurveRadial(i, s1, s2, s3, s4, s5, s6, b1, Me)
            End Select
            Return tlLeg

        Catch
            PrintError("error set leg type")
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Redraws both control point markers.
    ''' </summary>
    Public Sub UpdateControlPoints()
        pPOB.Draw()
        pPOC.Draw()

    End Sub


    ''' <summary>
    ''' Recalculates and redraws legs from position i through the last leg. The parameter itself
    ''' serves as the loop counter. The screen is refreshed once at the end instead of once per leg,
    ''' because DrawLeg is called with False.
    ''' </summary>
    Public Sub UpdateTraverse(ByVal i As Integer)

        Try

            If cLegs.Count > 0 Then
                For i = i To cLegs.Count

                    Dim tlLeg As TraverseLeg = cLegs(i)

                    If TypeOf tlLeg Is TraverseLegSideShot Then
                        tlLeg = CType(tlLeg, TraverseLegSideShot)
                    ElseIf TypeOf tlLeg Is TraverseLegCurveChord Then
                        tlLeg = CType(tlLeg, TraverseLegCurveChord)
                    ElseIf TypeOf tlLeg Is TraverseLegCurveTangent Then
                        tlLeg = CType(tlLeg, TraverseLegCurveTangent)
                    ElseIf TypeOf tlLeg Is TraverseLegCurveRadial Then
                        tlLeg = CType(tlLeg, TraverseLegCurveRadial)
                    ElseIf TypeOf tlLeg Is TraverseLeg Then
                        tlLeg = CType(tlLeg, TraverseLeg)
                    End If

                    tlLeg.Calculate()
                    DrawLeg(i, False)
                Next
            End If
            acApp.UpdateScreen()

        Catch
            PrintError("Update Traverse")
        End Try
    End Sub
    ''' <summary>
    ''' Draws the leg at 1-based position iLegIndex. Indexes below 1 or above the count are ignored.
    ''' The optional screen refresh lets callers redrawing many legs refresh only once.
    ''' </summary>
    Public Sub DrawLeg(ByVal iLegIndex As Integer, Optional ByVal bUpdateScreen As Boolean = True)
        Try
            If cLegs.Count > 0 Then

                If iLegIndex <= 0 Then Exit Sub
                If iLegIndex <= cLegs.Count Then

                    Dim tlLeg As TraverseLeg = cLegs(iLegIndex)
                    If tlLeg Is Nothing Then Exit Sub

                    If TypeOf tlLeg Is TraverseLegSideShot Then
                        CType(tlLeg, TraverseLegSideShot).Draw()
                    ElseIf TypeOf tlLeg Is TraverseLegCurveChord Then
                        CType(tlLeg, TraverseLegCurveChord).Draw()
                    ElseIf TypeOf tlLeg Is TraverseLegCurveTangent Then
                        CType(tlLeg, TraverseLegCurveTangent).Draw()
                    ElseIf TypeOf tlLeg Is TraverseLegCurveRadial Then
                        CType(tlLeg, TraverseLegCurveRadial).Draw()
                    ElseIf TypeOf tlLeg Is TraverseLeg Then
                        tlLeg.Draw()
                    End If

                    If bUpdateScreen Then acApp.UpdateScreen()
                End If
            End If
        Catch
            PrintError("draw leg error")
        End Try
    End Sub


    ''' <summary>
    ''' Maps the adjustment name from the dialog to eAdjustmentType, gathers the totals the rules
    ''' need, and runs the chosen rule. Any pending unknowns take priority over the chosen rule.
    ''' </summary>
    Public Sub Adjust(ByVal str As String)

        Try
            If cLegs.Count = 0 Then Exit Sub

            'Get adjustment type
            ' adjust based on string

            Select Case str
                Case My.Resources.AECCTRT_STR_NO_ADJUSTMENT
                    eAdjustmentType = eAdjustment.eNone
                Case My.Resources.AECCTRT_STR_COMPASS_RULE
                    eAdjustmentType = eAdjustment.eCompas
                Case My.Resources.AECCTRT_STR_TRANSIT_RULE
                    eAdjustmentType = eAdjustment.eTransit
                Case My.Resources.AECCTRT_STR_CRANDALL_RULE
                    eAdjustmentType = eAdjustment.eCrandall
                Case My.Resources.AECCTRT_STR_LEAST_SQUARES
                    eAdjustmentType = eAdjustment.eLeastSquares
                Case My.Resources.AECCTRT_STR_ROTATE_AND_SCALE_TO_KNOWN_LINE
                    eAdjustmentType = eAdjustment.eScaleRotate
            End Select


            If bHasUnknowns Then
                eAdjustmentType = eAdjustment.eResolveUnknowns
            End If

            ' A name that matches none of the resource strings leaves eAdjustmentType at its
            ' previous value.
            Dim tlLeg As TraverseLeg = Nothing
            Dim dAbsX As Double = 0
            Dim dAbsY As Double = 0
            Dim dClosureX As Double = 0
            Dim dClosureY As Double = 0
            Dim dTotal As Double = 0

            If bScaleRotate Then

            End If

            ' Only legs not held contribute to dTotal (the length sum) and to dAbsX/dAbsY (sums of
            ' absolute X and Y components). These are the weights the compass and transit rules
            ' share out the closure by.
            For Each tlLeg In cLegs
                If tlLeg.bHoldSide = False Then
                    dTotal += tlLeg.Length

                    dAbsX += Math.Abs(tlLeg.Vector.X)
                    dAbsY += Math.Abs(tlLeg.Vector.Y)
                End If

                dClosureX += tlLeg.Vector.X
                dClosureY += tlLeg.Vector.Y
            Next

            ' After the loop tlLeg is the last leg, so the closure is the gap from its unadjusted
            ' end to pPOC. Example: last end (999.7, 500.4) and POC (1000, 500) give a closure of
            ' (0.3, -0.4).
            dClosureX = pPOC.X - tlLeg.ePt.X
            dClosureY = pPOC.Y - tlLeg.ePt.Y

            Select Case eAdjustmentType

                Case eAdjustment.eNone
                    AdjustNone()

                Case eAdjustment.eCompas

                    ' The compass rule receives the correction per unit of leg length. With a
                    ' closure of (0.3, -0.4) and 1000 of free length, each free leg moves by
                    ' (0.0003, -0.0004) per unit. If every leg is held, dTotal is 0 and these
                    ' ratios are not finite.
                    AdjustCompass(dClosureX / dTotal, dClosureY / dTotal)

                Case eAdjustment.eTransit

                    AdjustTransit(dClosureX, dClosureY, dAbsX, dAbsY)

                Case eAdjustment.eCrandall

                    AdjustCrandall(dClosureX, dClosureY, dAbsX, dAbsY)

                Case eAdjustment.eLeastSquares
                    AdjustLeastSquares()


                Case eAdjustment.eScaleRotate

                    ' tlLeg is still the last leg here, so its computed end is the point that gets
                    ' rotated and scaled onto pPOC.
                    AdjustScaleAndRotate(tlLeg.ePt)

                Case eAdjustment.eResolveUnknowns
                    ResolveUnknowns()

            End Select

            acApp.UpdateScreen()
        Catch
            PrintError("Error adjust")
        End Try

    End Sub
    ''' <summary>
    ''' Sets the adjusted points to the unadjusted ones and zeroes the report delta, so reports and
    ''' exports read the raw traverse. Side shots are left untouched and are not redrawn.
    ''' </summary>
    Private Sub AdjustNone()

        Try
            Dim tlLeg As TraverseLeg
            For Each tlLeg In cLegs
                If tlLeg.eSideType <> SideType.eSideShot Then
                    tlLeg.sPtA = tlLeg.sPt
                    tlLeg.ePtA = tlLeg.ePt

                    tlLeg.deltaVec = New Vector3d(0, 0, 0) ' used for the reports
                    tlLeg.DrawAdjusted1()
                End If
            Next
        Catch
            PrintError("Update none")
        End Try

    End Sub

    ''' <summary>
    ''' Compass rule. Starting at pPOB, each free leg's end moves by its length times the per-unit
    ''' correction (dX, dY), and each leg starts where the previous adjusted leg ended. Example: a
    ''' leg of length 200 with corrections (0.0003, -0.0004) gains (0.06, -0.08). Held legs keep
    ''' their raw vector.
    ''' </summary>
    Private Sub AdjustCompass(ByVal dX As Double, ByVal dY As Double)
        Try
            Dim tlLeg As TraverseLeg
            'Draw traverse (from the driving corner)

            Dim ptAdjStart As Point3d = pPOB.pt ' control point is the beginning
            Dim v As New Vector3d
            If bScaleRotate Then
            End If
            For Each tlLeg In cLegs
                ' Side shots also get sPtA, the current adjusted start, but do not move
                ' ptAdjStart, because the next real leg starts from the same point.
                tlLeg.sPtA = ptAdjStart
                If tlLeg.eSideType <> SideType.eSideShot Then

                    If tlLeg.bHoldSide = False Then
                        v = New Vector3d(tlLeg.Length * dX, tlLeg.Length * dY, 0)
                        Dim ptAdjEnd As Point3d = tlLeg.sPtA + tlLeg.Vector + v

                        tlLeg.ePtA = ptAdjEnd
                        tlLeg.deltaVec = v   ' used for the reports
                    Else

                        tlLeg.ePtA = tlLeg.sPtA + tlLeg.Vector
                    End If
                    ptAdjStart = tlLeg.ePtA
                End If
                tlLeg.DrawAdjusted1()
            Next
        Catch
            PrintError("error compass")
        End Try
    End Sub

    ''' <summary>
    ''' Transit rule. Each free leg's X correction is its |ΔX| share of the total |ΔX| times the X
    ''' closure, and likewise for Y. Example: |ΔX| of 40 out of 400 with an X closure of 0.2 gives
    ''' 0.02. A zero total in either axis makes that component not finite.
    ''' </summary>
    Private Sub AdjustTransit(ByVal dblClosureX As Double, ByVal dblClosureY As Double, ByVal dblTotalX As Double, ByVal dblTotalY As Double)

        Try
            Dim tlLeg As TraverseLeg

            Dim ptAdjStart As Point3d = pPOB.pt ' control point is the begining
            Dim v As New Vector3d
            If bScaleRotate Then
            End If
            For Each tlLeg In cLegs

                tlLeg.sPtA = ptAdjStart

                If tlLeg.eSideType <> SideType.eSideShot Then


                    If tlLeg.bHoldSide = False Then
                        v = New Vector3d(Math.Abs(tlLeg.Vector.X) * dblClosureX / dblTotalX, Math.Abs(tlLeg.Vector.Y) * dblClosureY / dblTotalY, 0)
                        Dim ptAdjEnd As Point3d = tlLeg.sPtA + tlLeg.Vector + v

                        tlLeg.ePtA = ptAdjEnd
                        tlLeg.deltaVec = v   ' used for the reports
                    Else

                        tlLeg.ePtA = tlLeg.sPtA + tlLeg.Vector
                    End If
                    ptAdjStart = tlLeg.ePtA
                End If
                tlLeg.DrawAdjusted1()
            Next
        Catch
            PrintError("error transit")
        End Try
    End Sub
    ''' <summary>
    ''' Crandall rule. The first pass sums, over free non-side-shot legs, xy/L, x²/L and y²/L. It
    ''' then solves a 2×2 linear system for two multipliers, whose denominator is min_Y2·min_X2 −
    ''' min_a² (zero when all free legs are parallel). The second pass turns the multipliers into a
    ''' per-leg correction.
    ''' </summary>
    Private Sub AdjustCrandall(ByVal dblClosureX As Double, ByVal dblClosureY As Double, ByVal dblTotalX As Double, ByVal dblTotalY As Double)
        Try
            ' get the minimum squares
            Dim min_a As Double = 0, min_X2 As Double = 0, min_Y2 As Double = 0
            Dim min_X As Double = 0, min_Y As Double = 0

            Dim tlLeg As TraverseLeg
            For Each tlLeg In cLegs
                If tlLeg.eSideType <> SideType.eSideShot Then
                    If tlLeg.bHoldSide = False Then
                        ' get x, y distances of each leg
                        ' get sum of x*y/L*L (from left)
                        Dim y_leg As Double = tlLeg.Vector.Y
                        Dim x_leg As Double = tlLeg.Vector.X
                        Dim dabsLength = tlLeg.Length
                        min_a += (y_leg * x_leg / dabsLength)

                        min_Y2 += (y_leg * y_leg / dabsLength)
                        min_X2 += (x_leg * x_leg / dabsLength)
                    End If
                End If

            Next
            Dim delta_X As Double = (dblClosureX * min_a - dblClosureY * min_X2) / (min_Y2 * min_X2 - min_a * min_a)
            Dim delta_Y As Double = (dblClosureY * min_a - dblClosureX * min_Y2) / (min_Y2 * min_X2 - min_a * min_a)

            ' draw the adjusted line
            If bScaleRotate Then
            End If
            Dim ptAdjStart As Point3d = pPOB.pt ' control point is the begining
            For Each tlLeg In cLegs
                tlLeg.sPtA = ptAdjStart

                ' if curved line then the curve will be drawn by the Get delta vector sub
                If tlLeg.eSideType <> SideType.eSideShot Then

                    If tlLeg.bHoldSide = False Then
                        ' get x, y distances of each leg
                        ' get sum of x*y/L*L (from left)
                        Dim y_leg As Double = tlLeg.Vector.Y
                        Dim x_leg As Double = tlLeg.Vector.X
                        Dim dabsLength = tlLeg.Length

                        'draw line from last adjusted end to straight line extension from the start closet to the adjustment point
                        Dim dX As Double = delta_X * (y_leg * y_leg / dabsLength) + delta_Y * (y_leg * x_leg / dabsLength)
                        Dim dY As Double = delta_X * (y_leg * x_leg / dabsLength) + delta_Y * (x_leg * x_leg / dabsLength)
                        Dim v As Vector3d = New Vector3d(x_leg - dY, y_leg - dX, 0) ' added to fix soulution, X solution was about 180 off

                        tlLeg.ePtA = tlLeg.sPtA + v
                        tlLeg.deltaVec = New Vector3d(dY, dX, 0)
                    Else

                        tlLeg.ePtA = tlLeg.sPtA + tlLeg.Vector
                    End If
                    ptAdjStart = tlLeg.ePtA

                End If
                tlLeg.DrawAdjusted1()
            Next
        Catch ex As System.Exception
            PrintError("error crandall")
        End Try
    End Sub

    ''' <summary>
    ''' Fits one polynomial y = f(x) through the traverse vertices and moves each free leg's end
    ''' vertically onto that curve, keeping its X. Held legs keep their raw vector. Chaining starts
    ''' at pPOB.
    ''' </summary>
    Private Sub AdjustLeastSquares()
        Try

            Dim tlLeg As TraverseLeg

            ' draw the adjusted line
            Dim ptAdjStart As Point3d = pPOB.pt
            Dim v As New Vector3d
            Dim pt As Point3d
            If bScaleRotate Then
            End If

            ' MAXDM2 = 6 coefficients asks for up to a fifth-degree fit. LeastSquares lowers this
            ' to the number of points when there are fewer.
            Const MAXDM1 As Integer = 5, MAXDM2 As Integer = MAXDM1 + 1

            ' get the largets number of points
            Dim N As Integer = cLegs.Count + 1
            Dim M As Integer = MAXDM2

            ' Sized for one point per leg plus the last end. Because side shots add nothing, N is
            ' reset below to the count actually filled.
            Dim XPTS(N) As Double, YPTS(N) As Double
            Dim A(M) As Double, AVGX As Double
            Dim j As Integer = 0

            ' A side shot starts where the next leg starts, so it adds no point.
            For Each tlLeg In cLegs
                If tlLeg.eSideType <> SideType.eSideShot Then
                    XPTS(j) = tlLeg.sPt.X
                    YPTS(j) = tlLeg.sPt.Y
                    j = j + 1
                End If
            Next
            ' The final vertex is the end of the last leg in the collection.
            tlLeg = cLegs(cLegs.Count)
            XPTS(j) = tlLeg.ePt.X
            YPTS(j) = tlLeg.ePt.Y
            N = j + 1

            LeastSquares(XPTS, YPTS, N, A, M, AVGX)
            Dim POLY(N) As Double

            Dim I As Integer

            'Evaluate the polynomial at each point.
            For I = 0 To N - 1
                ' Horner evaluation in powers of (x − mean X), which is the form LeastSquares
                ' returns. Unused high coefficients stay 0 after LeastSquares zeroes them, so a
                ' lower-degree fit still evaluates correctly with M = 6.
                POLY(I) = A(M - 1)
                For j = M - 2 To 0 Step -1
                    POLY(I) = A(j) + POLY(I) * (XPTS(I) - AVGX)
                Next j
            Next I

            ' Index 0 is the first start point, so the first real leg's end is fitted point 1.
            ' Held legs still use up an index, which keeps the points aligned with the legs.
            I = 1
            For Each tlLeg In cLegs
                tlLeg.sPtA = ptAdjStart

                ' if curved line then the curve will be drawn by the Get delta vector sub
                If tlLeg.eSideType <> SideType.eSideShot Then

                    If tlLeg.bHoldSide = False Then
                        pt = New Point3d(XPTS(I), POLY(I), 0)
                        tlLeg.ePtA = pt
                        v = pt - tlLeg.sPtA
                        tlLeg.deltaVec = v - tlLeg.Vector    ' used for the reports
                    Else

                        tlLeg.ePtA = tlLeg.sPtA + tlLeg.Vector
                    End If
                    ptAdjStart = tlLeg.ePtA
                    I = I + 1
                End If
                tlLeg.DrawAdjusted1()
            Next
        Catch
            PrintError("error least squares")
        End Try

    End Sub
    ''' <summary>
    ''' Rotates and scales the whole traverse about pPOB so the computed terminal point lands on
    ''' pPOC. Example: terminal (100,0) and POC (0,101) give delta = π/2 and scale 1.01, so a leg
    ''' vector (10,0) becomes (0,10.1). The last adjusted end then falls exactly on pPOC.
    ''' </summary>
    Private Sub AdjustScaleAndRotate(ByVal terminalPt As Point3d)
        Try
            ' rotate and scale the last line to a known line 
            ' this will allow to for multipoint control
            Dim dist As Double, delta As Double, dir As Double
            Dim v As Vector3d = pPOB.pt.GetVectorTo(terminalPt)
            dir = v.AngleOnPlane(xyz)
            v = pPOB.pt.GetVectorTo(pPOC.pt)
            ' delta is the turn from the computed direction to the known direction. The difference
            ' of two 0–2π angles may exceed π, which is still the same rotation.
            delta = v.AngleOnPlane(xyz) - dir
            dist = pPOB.pt.DistanceTo(terminalPt)
            Dim scaleFactor As Double = pPOB.pt.DistanceTo(pPOC.pt) / dist
            Dim tlLeg As TraverseLeg
            Dim pt As Point3d = pPOB.pt
            If bScaleRotate Then
            End If
            For Each tlLeg In cLegs
                tlLeg.sPtA = pt
                If tlLeg.eSideType <> SideType.eSideShot Then

                    Dim vLeg As Vector3d = tlLeg.Vector
                    vLeg = vLeg.RotateBy(delta, Vector3d.ZAxis)
                    vLeg *= scaleFactor
                    tlLeg.ePtA = tlLeg.sPtA + vLeg
                    pt = tlLeg.ePtA
                    tlLeg.deltaVec = New Vector3d(vLeg.X - tlLeg.Vector.X, vLeg.Y - tlLeg.Vector.Y, 0)  ' used for the reports
                End If
                tlLeg.DrawAdjusted1()
            Next
        Catch
            PrintError("error scale and rotate")
        End Try
    End Sub

    ''' <summary>
    ''' Resolves one or two legs whose distance and/or direction are unknown, so that the traverse
    ''' closes from pPOB to pPOC. The known legs are summed, the remaining gap is handed to a solver
    ''' chosen by which values are missing, and the resolved traverse is redrawn. Side shots are
    ''' ignored.
    ''' </summary>
    Public Sub ResolveUnknowns()
        Try

            'determine
            'total by distances
            '1 distance
            '1 angle
            '1 distance and 1 angle
            '2 angles
            'too many
            Dim unknownLeg1 As TraverseLeg = Nothing
            Dim unknownLeg2 As TraverseLeg = Nothing
            Dim tlLeg As TraverseLeg
            Dim unknowns As Integer = 0
            Dim tlVector As Vector3d = New Vector3d

            ' Builds a bit code: first unknown leg distance = 1, its direction = 2; second unknown
            ' leg distance = 4, its direction = 8. Known legs add to tlVector instead. A third leg
            ' with any unknown stops with a message.
            For Each tlLeg In cLegs
                If tlLeg.eSideType <> SideType.eSideShot Then
                    If tlLeg.bUnknownD = False Then
                        If tlLeg.bUnknownA = False Then
                            tlVector = tlVector + tlLeg.Vector
                        Else
                            If unknownLeg1 Is Nothing Then
                                unknownLeg1 = tlLeg
                                If unknownLeg1.bUnknownD Then
                                    unknowns = 1
                                End If
                                If (unknownLeg1.bUnknownA) Then
                                    unknowns = unknowns + 2
                                End If
                            ElseIf unknownLeg2 Is Nothing Then
                                unknownLeg2 = tlLeg
                                If unknownLeg2.bUnknownD Then
                                    unknowns = unknowns + 4
                                End If
                                If unknownLeg2.bUnknownA Then
                                    unknowns = unknowns + 8
                                End If
                                'more than two legs that need resolve angle and or distance
                            Else
                                MsgBox(My.Resources.AECCTRT_STR_TOO_MANY_UNKNOWN_LEGS_TO_RESOLVE_FOR, MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR)
                                Return
                            End If
                        End If
                    Else
                        If unknownLeg1 Is Nothing Then
                            unknownLeg1 = tlLeg
                            If unknownLeg1.bUnknownD Then
                                unknowns = 1
                            End If
                            If (unknownLeg1.bUnknownA) Then
                                unknowns = unknowns + 2
                            End If
                        ElseIf unknownLeg2 Is Nothing Then
                            unknownLeg2 = tlLeg
                            If unknownLeg2.bUnknownD Then
                                unknowns = unknowns + 4
                            End If
                            If unknownLeg2.bUnknownA Then
                                unknowns = unknowns + 8
                            End If
                            'more than two legs that need resolve angle and or distance
                        Else
                            MsgBox(My.Resources.AECCTRT_STR_TOO_MANY_UNKNOWN_LEGS_TO_RESOLVE_FOR, MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR)
                            Return
                        End If

                    End If
                End If
            Next 'tlLeg
            ' The gap vector runs from the end of the known legs to pPOC. The unknown legs must
            ' add up to exactly this vector, whatever their place in the list, because vector
            ' addition does not depend on order.
            Dim terminalPoint As Point3d = pPOB.pt + tlVector
            Dim terminalVector As Vector3d = terminalPoint.GetVectorTo(pPOC.pt)
            'determine type and solve
            Select Case unknowns
                Case 0
                    Return
                ' Code 1 means a distance is missing but the direction is given. Code 2 means a
                ' direction is missing but the length is given. Code 3 means both are missing on a
                ' single leg.
                Case 1
                    Resolve1Leg1Direction(unknownLeg1, terminalVector)
                Case 2
                    Resolve1Leg1Angle(unknownLeg1, terminalVector)
                Case 3
                    Resolve1Leg(unknownLeg1, terminalVector)
                ' Code 5: two missing distances. 6 or 9: one leg missing its direction and the
                ' other its distance. 10: two missing directions. Every other combination, such as
                ' 7 or 15, has too many unknowns.
                Case 5
                    Resolve2Distances(unknownLeg1, unknownLeg2, terminalVector)
                Case 6, 9
                    Resolve2Legs(unknownLeg1, unknownLeg2, terminalVector)
                Case 10
                    Resolve2Angles(unknownLeg1, unknownLeg2, terminalVector)
                Case Else
                    MsgBox(My.Resources.AECCTRT_STR_TOO_MANY_UNKNOWNS_TO_RESOLVE_FOR, MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR)
                    Return
            End Select


            'draw adjustment
            Dim ptAdjStart As Point3d = pPOB.pt
            ' Every non-side-shot leg is rebuilt from its own dLength and dDirection, so these
            ' fields must be filled for known legs as well as for the legs just solved.
            For Each tlLeg In cLegs
                If tlLeg.eSideType <> SideType.eSideShot Then
                    tlLeg.sPtA = ptAdjStart
                    Dim v As New Vector3d(tlLeg.dLength, 0, 0)
                    v = v.RotateBy(tlLeg.dDirection, Vector3d.ZAxis)

                    tlLeg.ePtA = tlLeg.sPtA + v
                    tlLeg.DrawAdjusted1()
                    ptAdjStart = tlLeg.ePtA
                End If
            Next 'tlLeg

            acApp.UpdateScreen()
        Catch
            PrintError("ResolveUnknowns")
        End Try
    End Sub

    ''' <summary>
    ''' Redraws the traverse from pPOB using each leg's dLength and dDirection. iColor 1 draws with
    ''' the first adjusted style. Any other value draws the alternative solution with DrawAdjusted2,
    ''' so two candidates can be shown together.
    ''' </summary>
    Private Sub DrawResolvedTraverse(ByVal iColor As Integer)
        Try
            Dim tlLeg As TraverseLeg
            Dim ptAdjStart As Point3d = pPOB.pt
            For Each tlLeg In cLegs
                If tlLeg.eSideType <> SideType.eSideShot Then
                    tlLeg.sPtA = ptAdjStart
                    Dim v As New Vector3d(tlLeg.dLength, 0, 0)
                    v = v.RotateBy(tlLeg.dDirection, Vector3d.ZAxis)

                    tlLeg.ePtA = tlLeg.sPtA + v
                    If iColor = 1 Then
                        tlLeg.DrawAdjusted1()
                    Else
                        tlLeg.DrawAdjusted2(0)
                    End If
                    ptAdjStart = tlLeg.ePtA
                End If
            Next 'tlLeg
        Catch
            PrintError("draw resolved")
        End Try


    End Sub
    ''' <summary>
    ''' One leg carries the whole gap. Example: a gap of (3,4) gives length 5 and direction
    ''' atan2(4,3) ≈ 0.927 rad.
    ''' </summary>
    Private Sub Resolve1Leg(ByVal tLeg As TraverseLeg, ByVal gapVector As Vector3d)
        Try

            Dim angleVectory As New Vector3d(tLeg.Length(), 0, 0)
            tLeg.dDirection = gapVector.AngleOnPlane(xyz)
            tLeg.dLength = gapVector.Length
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' One leg has a known length but no direction, and the other a known direction but no length.
    ''' The first must end on a circle of its length around the origin. The second must run along
    ''' its direction into the gap point. Intersecting that circle with a segment drawn backward
    ''' from the gap point gives the candidate joints.
    ''' </summary>
    Private Sub Resolve2Legs(ByVal tLeg1 As TraverseLeg, ByVal tLeg2 As TraverseLeg, ByVal gapVector As Vector3d)
        Try

            Dim unknownLeg As TraverseLeg
            Dim hasAngle As TraverseLeg
            If tLeg1.bUnknownA Then
                unknownLeg = tLeg1
                hasAngle = tLeg2
            Else
                unknownLeg = tLeg2
                hasAngle = tLeg1
            End If

            Dim start As New Point2d(0, 0)


            Dim yaArc As New CircularArc2d(start, unknownLeg.dLength)
            Dim gapPoint As New Point2d(gapVector.X, gapVector.Y)


            ' The segment runs from the gap point in the direction opposite to the known leg's
            ' direction. A joint on it therefore reaches the gap point by moving along that
            ' direction.
            Dim gapPoint1stVector As New Vector2d(-9999999, 0)
            gapPoint1stVector = gapPoint1stVector.RotateBy(hasAngle.dDirection)
            Dim gapLine As New LineSegment2d(gapPoint, gapPoint1stVector)

            Dim intersections() As Point2d = yaArc.IntersectWith(gapLine)
            ' With two joints, both solutions are drawn, the second in the alternative style. If
            ' the dialog returns OK, the alternative graphics are erased and the first solution is
            ' kept. Otherwise the second solution, set last, stays in the legs.
            If (intersections.GetLength(0) = 2) Then
                Dim direction1 As Double = start.GetVectorTo(intersections(0)).Angle
                Dim direction2 As Double = start.GetVectorTo(intersections(1)).Angle

                Dim Leg2Length1 As Double = gapPoint.GetDistanceTo(intersections(0))
                Dim Leg2Length2 As Double = gapPoint.GetDistanceTo(intersections(1))

                'select a solution and if needed draw both
                unknownLeg.dDirection = direction1
                hasAngle.dLength = Leg2Length1
                DrawResolvedTraverse(1)

                unknownLeg.dDirection = direction2
                hasAngle.dLength = Leg2Length2
                DrawResolvedTraverse(2)
                acApp.UpdateScreen()


                Dim solDlg As New SolutionForm()
                If (Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(solDlg) = DialogResult.OK) Then
                    tLeg1.EraseSolution2()
                    tLeg2.EraseSolution2()
                    unknownLeg.dDirection = direction1
                    hasAngle.dLength = Leg2Length1
                End If
            ElseIf (intersections.GetLength(0) = 1) Then
                unknownLeg.dDirection = start.GetVectorTo(intersections(0)).Angle
                hasAngle.dLength = gapPoint.GetDistanceTo(intersections(0))
            Else
                MsgBox(My.Resources.AECCTRT_STR_NO_SOLUTION_FOUND)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Both directions are known and both lengths are unknown. A segment from the origin along leg
    ''' 1's direction meets a segment running backward from the gap point along leg 2's direction.
    ''' Example: directions 0 and π/2 with a gap of (30,40) meet at (30,0), giving lengths 30 and
    ''' 40. With no intersection, the lengths are left unchanged.
    ''' </summary>
    Private Sub Resolve2Distances(ByVal tLeg1 As TraverseLeg, ByVal tLeg2 As TraverseLeg, ByVal gapVector As Vector3d)
        Try
            Dim start As New Point3d(0, 0, 0)


            Dim yaAngle As New Vector3d(999999, 0, 0)
            yaAngle = yaAngle.RotateBy(tLeg1.dDirection, Vector3d.ZAxis)

            Dim directionAtEnd As New LineSegment3d(start, start + yaAngle)

            Dim gapPoint As Point3d = start + gapVector

            Dim xaAngle As New Vector3d(99999, 0, 0)
            xaAngle = xaAngle.RotateBy(tLeg2.dDirection, Vector3d.ZAxis)

            Dim gapPointLine As New LineSegment3d(gapPoint, gapPoint - xaAngle)

            Dim intersections() As Point3d = directionAtEnd.IntersectWith(gapPointLine)
            If (intersections.GetLength(0) = 1) Then
                Dim intersectionPoint As Point3d = intersections(0)
                yaAngle = New Vector3d(start.DistanceTo(intersectionPoint), 0, 0)
                yaAngle = yaAngle.RotateBy(tLeg1.dDirection, Vector3d.ZAxis)
                tLeg1.dLength = yaAngle.Length


                xaAngle = New Vector3d(gapPoint.DistanceTo(intersectionPoint), 0, 0)
                xaAngle = xaAngle.RotateBy(tLeg2.dDirection, Vector3d.ZAxis)
                tLeg2.dLength = xaAngle.Length

            End If


        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Both lengths are known and both directions are unknown. The joint lies where a circle of leg
    ''' 1's length around the origin meets a circle of leg 2's length around the gap point. Example:
    ''' lengths 5 and 5 with a gap of (8,0) give joints (4,3) and (4,-3). Leg 1 then points at about
    ''' 0.6435 rad, and leg 2 runs from the joint to the gap point.
    ''' </summary>
    Private Sub Resolve2Angles(ByVal tLeg1 As TraverseLeg, ByVal tLeg2 As TraverseLeg, ByVal gapVector As Vector3d)
        Try
            Dim start As New Point2d(0, 0)

            Dim firstArc As New CircularArc2d(start, tLeg1.dLength)
            Dim gapPoint As New Point2d(gapVector.X, gapVector.Y)
            Dim gapArc As New CircularArc2d(gapPoint, tLeg2.dLength)


            Dim intersections() As Point2d = firstArc.IntersectWith(gapArc)
            Dim selected As Point2d
            ' Both candidate pairs are drawn, with the same OK choice as Resolve2Legs: OK keeps
            ' the first pair and erases the alternative graphics, and any other answer leaves the
            ' second pair in the legs.
            If (intersections.GetLength(0) = 2) Then
                Dim direction1Of1 As Double = start.GetVectorTo(intersections(0)).Angle
                Dim direction1Of2 As Double = intersections(0).GetVectorTo(gapPoint).Angle
                Dim direction2Of1 As Double = start.GetVectorTo(intersections(1)).Angle
                Dim direction2Of2 As Double = intersections(1).GetVectorTo(gapPoint).Angle

                tLeg1.dDirection = direction1Of1
                tLeg2.dDirection = direction1Of2

                DrawResolvedTraverse(1)
                acApp.UpdateScreen()
                tLeg1.dDirection = direction2Of1
                tLeg2.dDirection = direction2Of2
                DrawResolvedTraverse(2)
                acApp.UpdateScreen()

                Dim solDlg As New SolutionForm()
                If (Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(solDlg) = DialogResult.OK) Then
                    tLeg1.EraseSolution2()
                    tLeg2.EraseSolution2()
                    tLeg1.dDirection = direction1Of1
                    tLeg2.dDirection = direction1Of2
                End If
            ElseIf (intersections.GetLength(0) = 1) Then
                selected = intersections(0)
                tLeg1.dDirection = start.GetVectorTo(selected).Angle
                tLeg2.dDirection = gapPoint.GetVectorTo(selected).Angle

            Else
                MsgBox(My.Resources.AECCTRT_STR_NO_SOLUTION_FOUND)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The length is unknown and the direction is given. The gap's direction is compared with the
    ''' given one to within 1e-6 rad. On a mismatch the user may accept the computed direction. The
    ''' length is always set to the gap length.
    ''' </summary>
    Private Sub Resolve1Leg1Direction(ByVal tLeg As TraverseLeg, ByVal gapVector As Vector3d)
        Try

            Dim calculatedAngle As Double = gapVector.AngleOnPlane(xyz)
            Dim providedAngle As Double = tLeg.dDirection
            If (Math.Abs(calculatedAngle - providedAngle) > 0.000001) Then
                Dim message As String = "Given direction of "
                message += AngleToBearing(providedAngle, DialogBase.g_formatDirectionPrec)
                message += " in Row: "
                message += tLeg.iSide.ToString
                message += " needs to be changed to " + vbCrLf
                message += AngleToBearing(calculatedAngle, DialogBase.g_formatAnglePrec) + vbCrLf
                message += "Otherwise there is no solution"

                If (MsgBox(message, MsgBoxStyle.YesNo, My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR) = MsgBoxResult.Yes) Then
                    tLeg.dDirection = calculatedAngle
                End If
            End If
            tLeg.dLength = gapVector.Length
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' The direction is unknown and the length is given. The gap length is compared with the leg
    ''' length to within 1e-5. On a mismatch the user may accept the gap length. The direction is
    ''' always taken from the gap.
    ''' </summary>
    Private Sub Resolve1Leg1Angle(ByVal tLeg As TraverseLeg, ByVal gapVector As Vector3d)
        Try

            Dim calculatedLength As Double = gapVector.Length
            Dim providedLength As Double = tLeg.Length()
            If (Math.Abs(calculatedLength - providedLength) > 0.00001) Then
                Dim message As String = String.Format(My.Resources.AECCTRT_STR_GIVEN_DISTANCE_NEEDS_TO_BE_CHANGED_TO, tLeg.dLength.ToString("0.0000"), tLeg.iSide) + vbCrLf
                message += gapVector.Length.ToString("0.0000") + vbCrLf
                message += My.Resources.AECCTRT_STR_OTHERWISE_NO_SOLUTION + vbCrLf
                message += My.Resources.AECCTRT_STR_DO_YOU_WANT_TO_USE_THIS_VALUE

                If (MsgBox(message, MsgBoxStyle.YesNo, My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR) = MsgBoxResult.Yes) Then
                    tLeg.dLength = gapVector.Length
                End If
            End If
            tLeg.dDirection = gapVector.AngleOnPlane(xyz)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Writes the adjusted traverse to model space as one lightweight polyline through COM, with
    ''' bulges on curve legs and the layer from settings. Side shots become separate lines instead
    ''' of polyline vertices.
    ''' </summary>
    Public Sub AddAsPolyline()

        Try
            Dim pt2 As Point2d = pPOB.pt.Convert2d(xyz)

            Dim tlLeg As TraverseLeg
            Dim i As Integer = 2
            ' The upper bound 2·Count+1 holds Count+1 vertices as X,Y pairs: pPOB plus one end per
            ' leg. Each side shot later trims two entries. Example: three legs with one side shot
            ' start at 8 doubles and end at 6, which is 3 vertices.
            Dim vtxArray((cLegs.Count * 2 + 1) + 1 - 1) As Double
            vtxArray(0) = pt2.X
            vtxArray(1) = pt2.Y
            For Each tlLeg In cLegs
                If Not TypeOf tlLeg Is TraverseLegSideShot Then

                    If bScaleRotate = False Then
                        pt2 = New Point2d(tlLeg.ePtA.X, tlLeg.ePtA.Y)
                    Else
                        ' With scale/rotate on, the drawn adjusted line's end point is preferred.
                        ' If that line is missing, the adjusted end is transformed by m3.
                        If tlLeg.oLineAdjusted1 IsNot Nothing Then
                            pt2 = New Point2d(tlLeg.oLineAdjusted1.EndPoint.X, tlLeg.oLineAdjusted1.EndPoint.Y)
                        Else

                            Dim ep As Point3d = tlLeg.ePtA.TransformBy(m3)
                            pt2 = New Point2d(ep.X, ep.Y)
                        End If
                    End If
                    vtxArray(i) = pt2.X
                    vtxArray(i + 1) = pt2.Y

                    i = i + 2
                Else ' if side shot then remove one vertex from vertex array
                    ' ReDim with an upper bound of length − 3 keeps length − 2 elements, which
                    ' drops one X,Y pair from the end. The legs that follow still fill consecutive
                    ' slots because i is not advanced.
                    Dim size As Integer = vtxArray.GetLength(0) - (3 - 1) - 1
                    ReDim Preserve vtxArray(size)
                    ' draw the side shot

                    Dim pt As New Point3d

                    If bScaleRotate = False Then
                        pt = CType(tlLeg, TraverseLegSideShot).ePtSideShot
                    Else

                        If CType(tlLeg, TraverseLegSideShot).oLineAdjusted1 IsNot Nothing Then
                            pt = CType(tlLeg, TraverseLegSideShot).oLineAdjusted1.EndPoint
                        Else

                            pt = CType(tlLeg, TraverseLegSideShot).ePtSideShot.TransformBy(m3)
                        End If
                    End If


                    'add side shot line
                    If My.Settings.DrawSideShot Then
                        ' The side shot line starts at the shot's adjusted start, which is the
                        ' adjusted end of the previous real leg.
                        DrawSideShotLine(tlLeg.sPtA, pt)
                    End If
                End If
            Next

            Dim acadApp As AcadApplication
            Dim acadDoc As AcadDocument
            Dim tdb As AcadDatabase
            Dim pSpc As AcadModelSpace
            Dim ppl As AcadLWPolyline

            acadApp = AeccDoc.Application
            acadDoc = acadApp.ActiveDocument
            tdb = acadDoc.Database
            pSpc = tdb.ModelSpace

            ppl = pSpc.AddLightWeightPolyline(vtxArray)

            'set the bulges
            i = 0
            For Each tlLeg In cLegs
                If TypeOf (tlLeg) Is TraverseLegCurve Then
                    Dim bulge As Double = (CType(tlLeg, TraverseLegCurve)).dBulge
                    ppl.SetBulge(i, bulge)
                End If
                ' Side shots have no vertex in the polyline.
                If Not TypeOf tlLeg Is TraverseLegSideShot Then i = i + 1
            Next
            ' set the layer
            ppl.Layer = My.Settings.TraverseLayer

            acApp.UpdateScreen()

            MsgBox(String.Format(My.Resources.AECCTRT_STR_POLYLINE_ADDED_TO_DRAWING_ADJUSTED_BY, AdjustmentName()), MsgBoxStyle.Information, My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR)

        Catch
            PrintError("add poly")
        End Try

    End Sub

    ''' <summary>
    ''' Adds a single COM line from pt1 to pt2 in model space on the side-shot layer from settings.
    ''' Each point is passed as an X,Y,Z array.
    ''' </summary>
    Private Sub DrawSideShotLine(ByVal pt1 As Point3d, ByVal pt2 As Point3d)

        Try
            InitCivil3D()
            Dim acadApp As AcadApplication
            Dim acadDoc As AcadDocument
            Dim tdb As AcadDatabase

            Dim aPoint1(3 - 1) As Double
            Dim aPoint2(3 - 1) As Double

            Dim pSpc As AcadModelSpace
            Dim acadLine As AcadLine

            acadApp = AeccDoc.Application
            acadDoc = acadApp.ActiveDocument
            tdb = acadDoc.Database

            'here we will get the modelsapce of the drawing
            pSpc = tdb.ModelSpace

            aPoint1 = pt1.ToArray

            aPoint2 = pt2.ToArray

            'Create a new line in the modelspace
            acadLine = pSpc.AddLine(aPoint1, aPoint2)

            acadLine.Layer = My.Settings.SideShotLayer


        Catch
            PrintError("error side shot")
        End Try

    End Sub

    ''' <summary>
    ''' Creates COGO points for the traverse. pPOB is added only when it has no name. Each radial
    ''' curve also gets its centre point. Each leg end gets a point carrying the leg's description,
    ''' and each side shot its shot point. With scale/rotate on, coordinates come from the drawn
    ''' adjusted lines.
    ''' </summary>
    Public Sub AddCOGOPoints()

        Dim tlLeg As TraverseLeg
        Try

            InitCivil3D()

            Dim pts As AeccPoints
            Dim pt As AeccPoint
            pts = AeccDoc.Points

            If pPOB.sName Is Nothing Then
                pt = pts.Add(pPOB.pt.ToArray)
            End If

            For Each tlLeg In cLegs
                If tlLeg.eSideType = SideType.eRadialCurve Then
                    If Me.bScaleRotate = False Then
                        pt = pts.Add((CType(tlLeg, TraverseLegCurveRadial).cPt.ToArray))
                    Else
                        pt = pts.Add((CType(tlLeg, TraverseLegCurveRadial).oLine.EndPoint.ToArray))
                    End If
                    pt.Update()
                End If
                If tlLeg.eSideType <> SideType.eSideShot Then

                    If Me.bScaleRotate = False Then
                        pt = pts.Add(tlLeg.ePtA.ToArray)
                    Else
                        pt = pts.Add(tlLeg.oLineAdjusted1.EndPoint.ToArray)
                    End If

                    pt.RawDescription = tlLeg.sDesc
                    pt.Update()
                Else
                    If Me.bScaleRotate = False Then
                        pt = pts.Add((CType(tlLeg, TraverseLegSideShot).ePtSideShot.ToArray))
                    Else
                        pt = pts.Add((CType(tlLeg, TraverseLegSideShot).oLineAdjusted1.EndPoint.ToArray))
                    End If
                    pt.RawDescription = tlLeg.sDesc
                    pt.Update()

                End If
            Next
        Catch
            PrintError("error add cogo points")
        End Try

    End Sub

    ''' <summary>
    ''' Open unless both control points are valid. Closed when both are valid, and a closed loop
    ''' when they are also the same point.
    ''' </summary>
    Public Function GetTraverseType() As TraverseType

        Dim tType As TraverseType
        tType = TraverseType.eOpen

        If pPOB.bValid AndAlso pPOC.bValid Then

            tType = TraverseType.eClosed
            If pPOB.pt = pPOC.pt Then
                tType = TraverseType.eClosedLoop
            End If

        End If

        Return tType

    End Function
    ''' <summary>
    ''' Builds the closure summary as an HTML table (the return value) and as padded plain text
    ''' (sTextOut). Rows are listed in the order of the comma-separated codes in settings: 1 length,
    ''' 2 error, 3 precision, 4 north, 5 east, 6 direction. Unknown codes add an empty row.
    ''' </summary>
    Public Function PrintClosureReport(ByRef sTextOut As String) As String

        ' Display the receipt headings.

        Dim sHTML As String = ""
        sHTML += "<h2>" + My.Settings.ClosureTitle + "</h2>"
        sHTML += "<table  border=""1"" cellspacing=""0"" width=""100%"">"
        Dim dist As Double

        sTextOut = ""
        sTextOut = sTextOut + vbCrLf
        sTextOut = sTextOut + "------------- " + My.Settings.ClosureTitle + "-------------" + vbCrLf
        Dim tType As TraverseType = TraverseType.eOpen
        Try
            If pPOB.bValid Then
                tType = GetTraverseType()
            Else
                sTextOut = sTextOut + "            No POB found" + vbCrLf
                sTextOut = sTextOut + "--------------------------------------------" + vbCrLf + vbCrLf
            End If

            Dim item As String
            Dim sFields() As String = Split(My.Settings.closureFields, ",")
            ' With no legs, an empty-valued table is returned right away, and the plain text holds
            ' only the heading.
            If cLegs.Count = 0 Then

                For Each item In sFields
                    sHTML += "<tr>"

                    Select Case item
                        Case "1"
                            sHTML += "<td>" + My.Settings.closureLength + "</td>"
                            sHTML += "<td width=""50%"">&nbsp</td>"
                        Case "2"
                            sHTML += "<td>" + My.Settings.closureError + "</td>"
                            sHTML += "<td>&nbsp</td>"
                        Case "3"
                            sHTML += "<td>" + My.Settings.closurePart + "</td>"
                            sHTML += "<td>&nbsp</td>"
                        Case "4"
                            sHTML += "<td>" + My.Settings.closureNorth + "</td>"
                            sHTML += "<td>&nbsp</td>"
                        Case "5"
                            sHTML += "<td>" + My.Settings.closureEast + "</td>"
                            sHTML += "<td>&nbsp</td>"
                        Case "6"
                            sHTML += "<td>" + My.Settings.closureDirection + "</td>"
                            sHTML += "<td>&nbsp</td>"
                    End Select


                    sHTML += "</tr>"
                Next
                sHTML += "</table>"
                Return sHTML
            End If

            dist = 0
            Dim tlLeg As TraverseLeg = Nothing
            If bScaleRotate Then
            End If

            Dim bHasUnknownLegs As Boolean = False

            For Each tlLeg In cLegs
                If tlLeg.eSideType <> SideType.eSideShot Then
                    Dim dlength As Double = 0
                    If tlLeg.Length > 0 Then

                        ' Horizontal length per leg. Lines use their length. Chord curves use the
                        ' arc 2R·asin(c/2R), so a chord of 10 on a radius of 10 gives about
                        ' 10.472. Radial and tangent curves use |Δ·R|.
                        If tlLeg.eSideType = SideType.eLine Then
                            dlength = tlLeg.Length
                        ElseIf tlLeg.eSideType = SideType.eChordCurve Then
                            dlength = Math.Abs(2 * tlLeg.Radius * Math.Asin(tlLeg.Length / 2 / tlLeg.Radius))
                        ElseIf tlLeg.eSideType = SideType.eRadialCurve OrElse tlLeg.eSideType = SideType.eTangentCurve Then
                            dlength = Math.Abs(tlLeg.DeltaAngle * tlLeg.Radius)
                        End If

                    Else
                        ' A leg with no positive length either has an unknown distance, reported
                        ' once per report, or is taken as the long arc of a chord curve: the full
                        ' circle 2π|R| minus the short arc.
                        If tlLeg.bUnknownD Then
                            If bHasUnknownLegs = False Then
                                MsgBox(My.Resources.AECCTRT_STR_NO_SOLUTION_FOUND)
                                bHasUnknownLegs = True
                            End If
                        Else

                            If tlLeg.eSideType = SideType.eLine Then
                                dlength = Math.Abs(tlLeg.Length)
                            ElseIf tlLeg.eSideType = SideType.eChordCurve Then
                                ' this should be the chord, difference
                                dlength = 2 * Math.PI * Math.Abs(tlLeg.Radius) - Math.Abs(2 * tlLeg.Radius * Math.Asin(tlLeg.Length / 2 / tlLeg.Radius))
                            ElseIf tlLeg.eSideType = SideType.eRadialCurve OrElse tlLeg.eSideType = SideType.eTangentCurve Then
                                dlength = Math.Abs(tlLeg.DeltaAngle * tlLeg.Radius)
                            End If
                        End If
                    End If
                    dist = dist + dlength
                End If
            Next

            sTextOut = sTextOut + My.Settings.closureLength + " = " + dist.ToString(DialogBase.g_formatDist) + vbCrLf

            ' The error is the distance from the last leg's adjusted end to pPOC. Precision is
            ' total length over error: 1000 over 0.05 gives 20000. An error under 1e-6 is printed
            ' as Infinite rather than dividing.
            tlLeg = cLegs(cLegs.Count)
            Dim sPart As String = "&nbsp"
            Dim dErr As Double = 0
            If tType = TraverseType.eClosed OrElse tType = TraverseType.eClosedLoop Then
                dErr = tlLeg.ePtA.DistanceTo(pPOC.pt)
                sTextOut = sTextOut + (My.Settings.closureError + " = ").PadLeft(24) + dErr.ToString(DialogBase.g_sDistFormat) + vbCrLf

                If dErr < 0.000001 Then
                    sPart = "Infinite"
                Else
                    sPart = (dist / dErr).ToString(DialogBase.g_formatDist)
                End If


                sTextOut = sTextOut + (My.Settings.closurePart + " = ").PadLeft(24) + sPart.PadRight(31) + vbCrLf
            Else
                sTextOut = sTextOut + "Open loop traverse, closure error not calculated" + vbCrLf
            End If
            Dim dAngle As Double = tlLeg.ePtA.GetVectorTo(pPOC.pt).AngleOnPlane(xyz)
            If tType = TraverseType.eOpen Then
                sTextOut = sTextOut + (My.Settings.closureNorth + " = ").PadLeft(24) + "-" + vbCrLf
                sTextOut = sTextOut + (My.Settings.closureEast + " = ").PadLeft(24) + "-" + vbCrLf
                sTextOut = sTextOut + (My.Settings.closureDirection + " = ").PadLeft(24) + "-" + vbCrLf + "--------------------------------------------" + vbCrLf + vbCrLf
            Else
                Dim sCEast As String = (pPOC.pt.X - tlLeg.ePtA.X).ToString(DialogBase.g_sCoordFormat)
                Dim sCNorth As String = (pPOC.pt.Y - tlLeg.ePtA.Y).ToString(DialogBase.g_sCoordFormat)
                ' Both coordinate differences are padded to the longer width so the north and east
                ' values line up in the text report.
                Dim i As Integer = Math.Max(Len(sCEast), Len(sCNorth))
                sTextOut = sTextOut + (My.Settings.closureNorth + " = ").PadLeft(24) + sCNorth.PadLeft(i) + vbCrLf
                sTextOut = sTextOut + (My.Settings.closureEast + " = ").PadLeft(24) + sCEast.PadLeft(i) + vbCrLf
                sTextOut = sTextOut + (My.Settings.closureDirection + " = ").PadLeft(24) + AngleToBearing(dAngle, DialogBase.g_formatDirectionPrec) + vbCrLf + "--------------------------------------------" + vbCrLf + vbCrLf
            End If

            For Each item In sFields
                sHTML += "<tr>"

                Select Case item
                    Case "1"

                        sHTML += "<td>" + My.Settings.closureLength + "</td>"
                        sHTML += "<td width=""50%"">" + dist.ToString(DialogBase.g_sDistFormat) + "</td>"
                    Case "2"

                        sHTML += "<td>" + My.Settings.closureError + "</td>"
                        If tType = TraverseType.eOpen Then
                            sHTML += "<td>-</td>"
                        Else
                            sHTML += "<td>" + dErr.ToString(DialogBase.g_sDistFormat) + "</td>"
                        End If
                    Case "3"

                        sHTML += "<td>" + My.Settings.closurePart + "</td>"
                        If tType = TraverseType.eOpen Then
                            sHTML += "<td>-</td>"
                        Else

                            sHTML += "<td>" + sPart + "</td>"
                        End If

                    Case "4"

                        sHTML += "<td>" + My.Settings.closureNorth + "</td>"
                        If tType = TraverseType.eOpen Then
                            sHTML += "<td>-</td>"
                        Else
                            sHTML += "<td>" + (pPOC.pt.Y - tlLeg.ePtA.Y).ToString(DialogBase.g_sCoordFormat) + "</td>"
                        End If
                    Case "5"

                        sHTML += "<td>" + My.Settings.closureEast + "</td>"
                        If tType = TraverseType.eOpen Then
                            sHTML += "<td>-</td>"
                        Else
                            sHTML += "<td>" + (pPOC.pt.X - tlLeg.ePtA.X).ToString(DialogBase.g_sCoordFormat) + "</td>"
                        End If

                    Case "6"
                        sHTML += "<td>" + My.Settings.closureDirection + "</td>"
                        If tType = TraverseType.eOpen Then
                            sHTML += "<td>-</td>"
                        Else

                            sHTML += "<td>" + AngleToBearing(dAngle, DialogBase.g_iDirection) + "</td>"
                        End If
                End Select
                sHTML += "</tr>"
            Next
            sHTML += "</table>"

            Return sHTML

        Catch
            PrintError("DisplayClosureReport")
            sTextOut = ""
            Return ""
        End Try

    End Function

    Public Sub PrintRotatedReport()

    End Sub
    ''' <summary>
    ''' Builds the control point table. Codes 3–5 from settings add columns and are counted in i.
    ''' Codes 1 and 2 add rows for POB and POC, each drawn by that point's Print with i columns.
    ''' With neither columns nor rows, only the heading is returned.
    ''' </summary>
    Public Function PrintPointInformation(ByRef sTextOut As String) As String

        sTextOut = ""
        sTextOut = sTextOut + vbCrLf
        sTextOut = sTextOut + "------------- " + My.Settings.PointTitle + "-------------" + vbCrLf
        Dim sHTML As String = ""
        sHTML += "<h2>" + My.Settings.PointTitle + "</h2>"
        sHTML += "<table  border=""1"" cellspacing=""0"" width=""100%"">"

        Dim item As String


        Dim sFields() As String = Split(My.Settings.pointOrder, ",")

        sHTML += "<th>&nbsp</th>"

        Dim i As Integer = 0
        Dim bPrintCCNV As Boolean = False
        For Each item In sFields
            Select Case item

                Case "1"
                    bPrintCCNV = True
                Case "2"
                    bPrintCCNV = True
                Case "3"
                    sHTML += "<th>" + My.Settings.pointName + "</th>"
                    i = i + 1
                Case "4"

                    sHTML += "<th>" + My.Settings.pointNorthing + "</th>"
                    i = i + 1
                Case "5"
                    sHTML += "<th>" + My.Settings.pointEasting + "</th>"
                    i = i + 1
            End Select

        Next
        Dim sGet As String = ""
        If bPrintCCNV Then

            For Each item In sFields
                If item = "1" Then
                    sTextOut = sTextOut + (My.Settings.pointPOB + ":").PadLeft(24) + vbCrLf
                    sHTML += pPOB.Print(My.Settings.pointPOB, sGet, i)
                    sTextOut = sTextOut + sGet

                ElseIf item = "2" Then
                    sTextOut = sTextOut + (My.Settings.pointPOC + ":").PadLeft(24) + vbCrLf
                    sHTML += pPOC.Print(My.Settings.pointPOC, sGet, i)
                    sTextOut = sTextOut + sGet

                End If

            Next
        End If
        sTextOut = sTextOut + "--------------------------------------------" + vbCrLf + vbCrLf
        sHTML += "</table>"

        If i = 0 And bPrintCCNV = False Then
            sHTML = "<h2>" + My.Settings.PointTitle + "</h2>"
        End If

        Return sHTML

    End Function

    ''' <summary>
    ''' Lists the raw grid input. The header columns follow the codes in settings (1 side through 6
    ''' description), and each leg adds its own HTML row and text line through PrintRawLeg.
    ''' </summary>
    Public Function PrintRawValues(ByRef sTextOut As String) As String
        Try
            'Print rawvalues
            sTextOut = ""
            sTextOut = sTextOut + vbCrLf

            sTextOut = sTextOut + "------------- " + My.Settings.InputTitle + "-------------" + vbCrLf

            Dim sHTML As String = ""
            sHTML += "<h2>" + My.Settings.InputTitle + "</h2>"
            sHTML += "<table  border=""1"" cellspacing=""0"" width=""100%"">"

            Dim item As String


            Dim sFields() As String = Split(My.Settings.inputOrder, ",")
            sHTML += "<tr>"
            For Each item In sFields
                Select Case item

                    Case "1"
                        sHTML += "<th>" + My.Settings.inputSide + "</th>"
                        sTextOut = sTextOut + My.Settings.inputSide.PadLeft(24)
                    Case "2"
                        sHTML += "<th>" + My.Settings.inputAngle + "</th>"
                        sTextOut = sTextOut + My.Settings.inputAngle.PadLeft(24)
                    Case "3"
                        sHTML += "<th>" + My.Settings.inputDistance + "</th>"
                        sTextOut = sTextOut + My.Settings.inputDistance.PadLeft(24)
                    Case "4"
                        sHTML += "<th>" + My.Settings.inputRadius + "</th>"
                        sTextOut = sTextOut + My.Settings.inputRadius.PadLeft(24)
                    Case "5"
                        sHTML += "<th>" + My.Settings.inputDelta + "</th>"
                        sTextOut = sTextOut + My.Settings.inputDelta.PadLeft(24)
                    Case "6"
                        sHTML += "<th>" + My.Settings.inputDescription + "</th>"
                        sTextOut = sTextOut + My.Settings.inputDescription.PadLeft(24)

                End Select

            Next
            sHTML += "</tr>"

            sTextOut = sTextOut + vbCrLf
            Dim sGet As String = ""
            Dim tlLeg As TraverseLeg
            For Each tlLeg In cLegs
                sHTML += tlLeg.PrintRawLeg(sGet)
                sTextOut = sTextOut + sGet

            Next
            sHTML += "</table>"
            sTextOut = sTextOut + "--------------------------------------------" + vbCrLf + vbCrLf
            Return sHTML
        Catch
            PrintError("print raw values error")
            sTextOut = ""
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Lists the computed record data. The header follows the codes in settings (1 side through 6
    ''' east), and each leg's row comes from PrintADD with the bRotated flag passed on.
    ''' </summary>
    Public Function PrintRecordData(ByRef sTextOut As String, Optional ByVal bRotated As Boolean = False) As String

        '' record data
        sTextOut = ""
        sTextOut = sTextOut + vbCrLf
        sTextOut = sTextOut + "------------- " + My.Settings.TraverseTitle + "-------------" + vbCrLf

        Dim sHTML As String = ""
        sHTML += "<h2>" + My.Settings.TraverseTitle + "</h2>"
        sHTML += "<table  border=""1"" cellspacing=""0"" width=""100%"">"

        Dim sFields() As String = Split(My.Settings.traverseOrder, ",")
        Dim item As String

        For Each item In sFields
            Select Case item

                Case "1"
                    sHTML += "<th>" + My.Settings.traverseSide + "</th>"
                    sTextOut = sTextOut + My.Settings.traverseSide.PadLeft(24)
                Case "2"
                    sHTML += "<th>" + My.Settings.traverseDirection + "</th>"
                    sTextOut = sTextOut + My.Settings.traverseDirection.PadLeft(24)
                Case "3"
                    sHTML += "<th>" + My.Settings.traverseAngle + "</th>"
                    sTextOut = sTextOut + My.Settings.traverseAngle.PadLeft(24)
                Case "4"
                    sHTML += "<th>" + My.Settings.traverseDistance + "</th>"
                    sTextOut = sTextOut + My.Settings.traverseDistance.PadLeft(24)
                Case "5"
                    sHTML += "<th>" + My.Settings.traverseNorth + "</th>"
                    sTextOut = sTextOut + My.Settings.traverseNorth.PadLeft(24)
                Case "6"
                    sHTML += "<th>" + My.Settings.traverseEast + "</th>"
                    sTextOut = sTextOut + My.Settings.traverseEast.PadLeft(24)
            End Select

        Next
        sHTML += "</tr>"
        sTextOut = sTextOut + vbCrLf

        Dim sGet As String = ""
        Dim tlLeg As TraverseLeg
        For Each tlLeg In cLegs
            sHTML += tlLeg.PrintADD(sGet, bRotated)
            sTextOut = sTextOut + sGet
        Next
        sHTML += "</table>"

        sTextOut = sTextOut + "--------------------------------------------" + vbCrLf + vbCrLf

        Return sHTML

    End Function

    ''' <summary>
    ''' Lists the adjusted legs under the adjustment name. Columns follow codes 1–9 from settings,
    ''' and side shots are left out. The text header is written before the Try, so a failure returns
    ''' whatever HTML was already built.
    ''' </summary>
    Public Function PrintAdjustmentReport(ByRef sTextOut As String) As String
        sTextOut = ""
        sTextOut = sTextOut + vbCrLf
        sTextOut = sTextOut + "------------- " + My.Settings.AdjustmentTitle + "-------------" + vbCrLf
        Dim sHTML As String = ""
        Try


            sHTML += "<h2>" + My.Settings.AdjustmentTitle + "</h2>"
            sHTML += "<table  border=""1"" cellspacing=""0"" width=""100%"">"
            sHTML += "<h3>" + AdjustmentName() + "</h3>"

            Dim item As String

            Dim sFields() As String = Split(My.Settings.adjustmentOrder, ",")

            For Each item In sFields
                Select Case item
                    Case "1"
                        sHTML += "<th>" + My.Settings.adjustmentSide + "</th>"
                        sTextOut = sTextOut + My.Settings.adjustmentSide.PadLeft(24)
                    Case "2"
                        sHTML += "<th>" + My.Settings.adjustmentBearing + "</th>"
                        sTextOut = sTextOut + My.Settings.adjustmentBearing.PadLeft(24)
                    Case "3"
                        sHTML += "<th>" + My.Settings.adjustmentDistance + "</th>"
                        sTextOut = sTextOut + My.Settings.adjustmentDistance.PadLeft(24)
                    Case "4"
                        sHTML += "<th>" + My.Settings.adjustmentDeltaY + "</th>"
                        sTextOut = sTextOut + My.Settings.adjustmentDeltaY.PadLeft(24)
                    Case "5"
                        sHTML += "<th>" + My.Settings.adjustmentDeltaX + "</th>"
                        sTextOut = sTextOut + My.Settings.adjustmentDeltaX.PadLeft(24)
                    Case "6"
                        sHTML += "<th>" + My.Settings.adjustmentDeltaA + "</th>"
                        sTextOut = sTextOut + My.Settings.adjustmentDeltaA.PadLeft(24)
                    Case "7"
                        sHTML += "<th>" + My.Settings.adjustmentDeltaD + "</th>"
                        sTextOut = sTextOut + My.Settings.adjustmentDeltaD.PadLeft(24)
                    Case "8"
                        sHTML += "<th>" + My.Settings.adjustmentNorthing + "</th>"
                        sTextOut = sTextOut + My.Settings.adjustmentNorthing.PadLeft(24)
                    Case "9"
                        sHTML += "<th>" + My.Settings.adjustmentEasting + "</th>"
                        sTextOut = sTextOut + My.Settings.adjustmentEasting.PadLeft(24)
                End Select
            Next

            sHTML += "</tr>"

            sTextOut = sTextOut + vbCrLf

            Dim sGet As String = ""
            Dim tlLeg As TraverseLeg

            For Each tlLeg In cLegs
                If tlLeg.eSideType <> SideType.eSideShot Then
                    sHTML += tlLeg.PrintAdjustedLeg(sGet)
                    sTextOut = sTextOut + sGet
                End If
            Next
            sHTML += "</table>"
            sTextOut = sTextOut + "--------------------------------------------" + vbCrLf + vbCrLf
        Catch
            PrintError("PrintAdjustmentReport")
        End Try
        Return sHTML
    End Function

    ''' <summary>
    ''' Writes the traverse to a file, overwriting any file already there. A .trv extension
    ''' (case-insensitive) selects a quoted record format holding point names, the scale cell, the
    ''' rotation cell and each leg's FileOut(True). Any other name gets a labelled line format with
    ''' full control point data, the scale flag, scale, three rotation cells and each leg's
    ''' FileOut(False).
    ''' </summary>
    Public Sub Save(ByVal sFileName As String)
        Try

            Dim fi As System.IO.FileInfo = New System.IO.FileInfo(sFileName)
            Dim sw As System.IO.StreamWriter
            sw = System.IO.File.CreateText(sFileName)

            If fi.Extension.ToLower() = ".trv" Then

                sw.WriteLine("""" + "Record Data file" + """")

                ' Only a name is stored for POB in this format. A valid but unnamed POB is written
                ' as an empty string, and the user is told it was not saved.
                If pPOB.bValid AndAlso pPOB.sName <> "" Then
                    sw.WriteLine("""" + pPOB.sName + """")
                Else
                    sw.WriteLine("""" + """")
                    If pPOB.bValid Then
                        MsgBox(My.Resources.AECCTRT_STR_POB_NOT_WRITTEN_TO_FILE, MsgBoxStyle.Information, My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR)
                    End If
                End If
                If pPOC.bValid AndAlso pPOC.sName <> "" Then
                    sw.WriteLine("""" + pPOC.sName + """")
                Else
                    sw.WriteLine("""" + """")
                End If

                sw.WriteLine("""" + g_Dialog.ScaleRotateDataGridView.Item(1, 0).Value.ToString + """")
                sw.WriteLine("""" + """")
                sw.WriteLine("""" + """")
                sw.WriteLine(g_Dialog.ScaleRotateDataGridView.Item(6, 0).Value.ToString)
                Dim tlLeg As TraverseLeg
                For Each tlLeg In cLegs
                    sw.WriteLine(tlLeg.FileOut(True))
                Next
                sw.WriteLine("""Version 3.2"""","""","""",""""")
                sw.WriteLine("""False""")

            Else
                sw.WriteLine("Traverse Data")
                sw.WriteLine(pPOB.Save())
                sw.WriteLine(pPOC.Save())
                sw.WriteLine("Use Scale Factor")

                ' Grid column 0 holds the use-scale check box, saved as 1 or 0. Columns 1, 2, 4
                ' and 6 hold the scale and rotation text.
                If (g_Dialog.ScaleRotateDataGridView.Item(0, 0).Value = False) Then
                    sw.WriteLine("0")
                Else
                    sw.WriteLine("1")
                End If
                sw.WriteLine("Scale Factor")
                sw.WriteLine(g_Dialog.ScaleRotateDataGridView.Item(1, 0).Value.ToString)

                Dim sFactor1 = g_Dialog.ScaleRotateDataGridView.Item(2, 0).Value.ToString
                Dim sFactor2 = g_Dialog.ScaleRotateDataGridView.Item(4, 0).Value.ToString
                Dim sFactor3 = g_Dialog.ScaleRotateDataGridView.Item(6, 0).Value.ToString

                sw.WriteLine("rotation 1")
                sw.WriteLine(sFactor1)
                sw.WriteLine("rotation 2")
                sw.WriteLine(sFactor2)
                sw.WriteLine("Rotation")
                sw.WriteLine(sFactor3)


                Dim tlLeg As TraverseLeg
                For Each tlLeg In cLegs
                    sw.WriteLine(tlLeg.FileOut(False))
                Next
            End If
            sw.Close()

        Catch
            PrintError("save traverse")
        End Try

    End Sub


    ''' <summary>
    ''' Converts eAdjustmentType back to its display string. eResolveUnknowns has no entry and
    ''' yields an empty string.
    ''' </summary>
    Private Function AdjustmentName() As String

        Dim sName As String = ""
        Select Case eAdjustmentType
            Case eAdjustment.eNone
                sName = My.Resources.AECCTRT_STR_NO_ADJUSTMENT
            Case eAdjustment.eCompas
                sName = My.Resources.AECCTRT_STR_COMPASS_RULE
            Case eAdjustment.eTransit
                sName = My.Resources.AECCTRT_STR_TRANSIT_RULE
            Case eAdjustment.eCrandall
                sName = My.Resources.AECCTRT_STR_CRANDALL_RULE
            Case eAdjustment.eScaleRotate
                sName = My.Resources.AECCTRT_STR_ROTATE_AND_SCALE_TO_KNOWN_LINE
            Case eAdjustment.eLeastSquares
                sName = My.Resources.AECCTRT_STR_LEAST_SQUARES

        End Select
        Return sName


    End Function
    Public Enum TraverseType
        eOpen = 1
        eClosed = 2
        eClosedLoop = 3
    End Enum
    ''' <summary>
    ''' Orders legs by ascending iSide for SortTraverseLegs. A Nothing entry sorts before any leg,
    ''' and two Nothing entries are equal.
    ''' </summary>
    Public Class CompareBySideIndex
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements IComparer.Compare

            If x Is Nothing AndAlso y Is Nothing Then
                Return 0
            ElseIf x Is Nothing Then
                Return -1
            ElseIf y Is Nothing Then
                Return 1
            Else
                Dim t1 As TraverseLeg = CType(x, TraverseLeg)
                Dim t2 As TraverseLeg = CType(y, TraverseLeg)
                Dim result As Integer = t1.iSide - t2.iSide
                If result = 0 Then
                    Return 0
                ElseIf result < 0 Then
                    Return -1
                Else
                    Return 1
                End If
            End If

        End Function
    End Class

    ''' <summary>
    ''' Fits a polynomial of degree up to m−1 by building polynomials that are orthogonal over the
    ''' given X values, centred on their mean. Each coefficient step is gamma = Σy·p / Σp², and
    ''' alpha and beta feed the recurrence for the next polynomial. m is clipped to n and to 20, and
    ''' a() comes back in powers of (x − mean X).
    ''' </summary>
    Public Sub LeastSquares( _
        ByVal X() As Double, _
        ByVal Y() As Double, _
        ByVal n As Integer, _
        ByRef a() As Double, _
        ByVal m As Integer, _
        ByRef rdblAverageX As Double)


        'This routine fits a polynomial of degree m-1 to the n points in the function
        ' X and Y, using a least squares technique. Polynomial coefficients are
        ' returned in the array A. X and Y are represented in a product translation 
        ' form, and rdblAverageX returns the X-value in product translation form that
        '  corresponds to X=0 in the original coordinates. Array X needs to be
        ' in ascending order on call to routine. MAXPTS is the maximum number of
        ' coefficients that can be fit. In LeastSquares, A represents the Kth
        ' derivative of the polynomial (divided by K factorial), and s, r and dq
        ' hold the successive polynomials needed for the product translation.

        Const MAXPTS As Integer = 20
        Dim dq(MAXPTS - 1) As Double, r(MAXPTS - 1) As Double, s(MAXPTS - 1) As Double
        Dim dblDelta As Double, dblSum As Double, dblTemp As Double, dblSumY As Double
        Dim dblAlpha As Double, dblBeta As Double, dblGamma As Double
        Dim iTerm As Integer, j As Integer, K As Integer

        ' Only entries below the caller's m are cleared. Since m is trimmed afterwards,
        ' coefficients above the fitted degree stay 0.
        For j = 0 To m - 1
            a(j) = 0.0
        Next j

        If m > n Then m = n
        If m > MAXPTS Then m = MAXPTS

        dblSum = 0.0
        For j = 0 To n - 1
            ' The mean is added onto the value passed in, so callers must pass 0, as
            ' AdjustLeastSquares does. dblSum computes the same mean for use inside this routine.
            rdblAverageX = rdblAverageX + X(j)
            dblSum = dblSum + X(j) / (1.0 * n)
        Next j
        rdblAverageX = rdblAverageX / n

        s(0) = 1.0
        dblDelta = (1.0 * n)
        dblAlpha = 0#
        dblGamma = 0#
        For j = 0 To n - 1
            dblAlpha = dblAlpha + (X(j) - dblSum)
            dblGamma = dblGamma + Y(j)
        Next j
        dblGamma = dblGamma / dblDelta
        dblAlpha = dblAlpha / dblDelta
        ' The degree-0 term is the mean of Y. For the points (0,0), (1,1), (2,2), a(0) starts at
        ' 1.
        a(0) = dblGamma * s(0)

        ' Degree-1 step with r = x − mean − alpha. For the example, r takes the values −1, 0, 1,
        ' Σr² = 2 and gamma = 2/2 = 1. That gives a(1) = 1 and a(0) = 1, so y = 1 + (x − 1), which
        ' is y = x.
        If m > 1 Then
            r(1) = 1.0
            r(0) = (-1.0 * dblAlpha)
            dblSumY = 0.0
            dblGamma = 0.0
            dblBeta = 0.0
            For j = 0 To n - 1
                dblTemp = X(j) - dblSum - dblAlpha
                dblSumY = dblSumY + dblTemp * dblTemp
                dblGamma = dblGamma + Y(j) * dblTemp
                dblBeta = dblBeta + (X(j) - dblSum) * dblTemp * dblTemp
            Next j
            dblGamma = dblGamma / dblSumY
            dblAlpha = dblBeta / dblSumY
            dblBeta = dblSumY / dblDelta
            dblDelta = dblSumY
            a(1) = dblGamma * r(1)
            a(0) = dblGamma * r(0) + a(0)
        End If

        ' Each higher degree comes from a three-term recurrence on the previous two polynomials (r
        ' and s) with the latest alpha and beta. Data that is exactly linear gives gamma ≈ 0 here,
        ' so higher terms add nothing.
        For K = 2 To m - 1
            dq(K) = r(K - 1)
            dq(K - 1) = (-1.0 * dblAlpha) * r(K - 1) + r(K - 2)
            If K >= 3 Then
                For iTerm = K - 2 To 1 Step -1
                    dq(iTerm) = (-1.0 * dblAlpha) * r(iTerm) + r(iTerm - 1) - dblBeta * s(iTerm)
                Next iTerm
            End If
            dq(0) = (-1.0 * dblAlpha) * r(0) - dblBeta * s(0)

            dblSumY = 0.0
            dblGamma = 0.0
            dblBeta = 0.0
            For j = 0 To n - 1
                dblTemp = dq(K)
                For iTerm = K - 1 To 0 Step -1
                    dblTemp = dblTemp * (X(j) - dblSum) + dq(iTerm)
                Next iTerm
                dblSumY = dblSumY + dblTemp * dblTemp
                dblGamma = dblGamma + Y(j) * dblTemp
                dblBeta = dblBeta + (X(j) - dblSum) * dblTemp * dblTemp
            Next j

            dblGamma = dblGamma / dblSumY
            dblAlpha = dblBeta / dblSumY
            dblBeta = dblSumY / dblDelta
            dblDelta = dblSumY

            ' The new polynomial's coefficients, scaled by gamma, are added into a(). The
            ' polynomial arrays then move along one step: s takes r and r takes dq, ready for the
            ' next degree.
            a(K) = dblGamma * dq(K)
            r(K) = dq(K)
            For iTerm = K - 1 To 0 Step -1

                a(iTerm) = dblGamma * dq(iTerm) + a(iTerm)
                s(iTerm) = r(iTerm)
                r(iTerm) = dq(iTerm)
            Next iTerm

        Next K
    End Sub

End Class
