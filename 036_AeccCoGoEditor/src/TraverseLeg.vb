' Each TraverseLeg is one side of a traverse whose owning Traverse is held in gHost. The side
' starts as text cells: code, angle, distance, radius, delta and description. The leg turns those
' cells into an angle type, an angle in radians and a length, and reports bad cells to the host
' dialog in column 1 (angle) or column 2 (distance), on row iSide - 1. Calculate chains the leg
' from the previous leg's end point, or from the host's point of beginning, so legs must be
' calculated in side order. Drawing adds transient lines through the host's transient manager and
' tracks them so they can be erased and disposed. The print methods emit HTML table rows, padded
' text and file lines, in column orders taken from settings.
Imports AeccDbMgd
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.GraphicsInterface
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Internal

Public Class TraverseLeg

    ''' <summary>
    ''' Side number starting at 1. Calculate uses it to choose the chaining source, and every dialog
    ''' call uses it as grid row iSide - 1.
    ''' </summary>
    Public iSide As Integer
    Public sCode As String = ""
    Public sRawAngle As String = ""
    Public sRawDistance As String = ""
    ''' <summary>
    ''' The radius, delta and description cells default to a single space, so PrintRawLeg's
    ''' empty-cell replacement does not apply to them until they are set.
    ''' </summary>
    Public sRawRadius As String = " "
    Public sRawDelta As String = " "
    Public sDesc As String = " "
    Public bHoldSide As Boolean = False
    ''' <summary>
    ''' Set by ProcessDistance. An unknown distance stores -99999.9, and the drawing and print code
    ''' detect that case by testing bUnknownD together with dLength &lt;= 0.
    ''' </summary>
    Public dLength As Double = 0
    ''' <summary>
    ''' Absolute direction in radians, counted about the Z axis from +X, because Calculate rotates
    ''' an X-axis vector by it. SetAngle sets it and never wraps it to 0..2π.
    ''' </summary>
    Public dDirection As Double = 0
    Public eSideType As SideType = SideType.eLine
    Public bUnknownD As Boolean = False  ' Unknown distance
    Public bUnknownA As Boolean = False  'Unknown Angle
    Public sPt As Point3d
    Public ePt As Point3d
    ''' <summary>
    ''' sPtA, ePtA and deltaVec are only read by this class. DrawAdjusted1, DrawAdjusted2 and
    ''' PrintAdjustedLeg draw or report them as the adjusted solution.
    ''' </summary>
    Public sPtA As Point3d
    Public ePtA As Point3d
    Public vecA As Vector3d
    Public deltaVec As Vector3d
    ''' <summary>
    ''' Holds the line from the latest Draw, after the optional host transform. Draw writes this
    ''' line's end points, not sPt and ePt, into the linked polyline.
    ''' </summary>
    Public oLine As Line
    Public oLineAdjusted1 As Line
    ''' <summary>
    ''' The start-to-end vector built in Calculate and returned by Vector(). PrintADD also uses its
    ''' length when a rotated report is requested.
    ''' </summary>
    Protected vec As Vector3d
    ''' <summary>
    ''' Set by SetAngleType. SetAngle compares it with "&lt;", so the order of the AngleType members
    ''' decides which types count as relative to the previous leg.
    ''' </summary>
    Protected eAngleType As AngleType
    ''' <summary>
    ''' dAngle is the parsed cell value in radians. dDeflectionAngle changes only for deflection and
    ''' bearing entries; a course angle leaves it at its earlier value.
    ''' </summary>
    Protected dDeflectionAngle As Double = 0.0
    Protected dAngle As Double = 0.0
    ''' <summary>
    ''' The world XY plane, used by PrintAdjustedLeg with AngleOnPlane to measure the adjusted
    ''' direction from the X axis.
    ''' </summary>
    Protected xyz As Plane = New Plane(New Point3d(0, 0, 0), Vector3d.ZAxis)
    Protected oArrow1 As Line
    Protected oArrow2 As Line
    Protected oLineAdjusted2 As Line
    Protected gHost As Traverse

    ''' <summary>
    ''' The same collection object is passed to every AddTransient and EraseTransient call, so each
    ''' erase matches the add that drew the graphic.
    ''' </summary>
    Protected ic As IntegerCollection
    ''' <summary>
    ''' g_drawn holds the leg line and its two arrow barbs. g_drawnAdjusted holds the
    ''' adjusted-solution lines. EraseGraphics clears one set or the other.
    ''' </summary>
    Protected g_drawn As Collection
    Protected g_drawnAdjusted As Collection

    ''' <summary>
    ''' The parameters are, in order: side number, side code, angle, distance, radius, delta,
    ''' description and hold flag. gHost is assigned first because SetRawAngle and SetRawDistance
    ''' report cell errors through gHost.g_Dialog.
    ''' </summary>
    Public Sub New(ByVal i As Integer _
                   , ByVal s1 As String _
                   , ByVal s2 As String _
                   , ByVal s3 As String _
                   , ByVal s4 As String _
                   , ByVal s5 As String _
                   , ByVal s6 As String _
                   , ByVal b1 As Boolean _
                   , ByRef host As Traverse)
        Try
            gHost = host
            iSide = i
            sCode = s1
            ' The angle and distance go through their setters so they are parsed and validated at
            ' once. Radius, delta and description are stored as raw text only.
            SetRawAngle(s2)
            SetRawDistance(s3)
            sRawRadius = s4
            sRawDelta = s5
            sDesc = s6
            bHoldSide = b1

            ' The code is matched against localized resource strings. A code that matches none of
            ' them leaves eSideType at its eLine default.
            Select Case s1
                Case My.Resources.AECCTRT_STR_LINE
                    eSideType = SideType.eLine
                Case My.Resources.AECCTRT_STR_TANGENT_CURVE
                    eSideType = SideType.eTangentCurve
                Case My.Resources.AECCTRT_STR_CHORD_CURVE
                    eSideType = SideType.eChordCurve
                Case My.Resources.AECCTRT_STR_RADIAL_CURVE
                    eSideType = SideType.eRadialCurve
                Case My.Resources.AECCTRT_STR_SIDE_SHOT
                    eSideType = SideType.eSideShot
            End Select

            ' The drawing collections are created after the parsing steps, so they exist only if
            ' nothing above threw.
            g_drawn = New Collection
            g_drawnAdjusted = New Collection
            ic = New IntegerCollection

        Catch ex As System.Exception
            Utilities.PrintError("new leg")
        End Try
    End Sub

    Public Function Length() As Double
        Return dLength
    End Function

    Public Function Vector() As Vector3d
        Return vec
    End Function

    ''' <summary>
    ''' An unchanged value is ignored. If SetAngleType rejects the text, the method exits and dAngle
    ''' keeps its old value. Unknown angles are flagged by SetAngleType and skip parsing. Any other
    ''' type clears bUnknownA and parses the text. The result of ProcessAngle is not checked, and
    ''' exceptions are swallowed.
    ''' </summary>
    Public Sub SetRawAngle(ByVal str As String)
        Try
            If sRawAngle = str Then Exit Sub
            sRawAngle = str
            If SetAngleType() = False Then Exit Sub
            If eAngleType <> AngleType.eUnknown Then
                bUnknownA = False
                ProcessAngle()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Repeated identical text is ignored, so the distance cell is re-parsed and re-validated only
    ''' when its text actually changes.
    ''' </summary>
    Public Sub SetRawDistance(ByVal str As String)
        Try
            If sRawDistance = str Then Exit Sub
            sRawDistance = str
            ProcessDistance()
        Catch e As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only the text is stored here; no number is parsed. The base class Radius() still returns 0.
    ''' </summary>
    Public Sub SetRawRadius(ByVal str As String)
        If sRawRadius = str Then Exit Sub
        sRawRadius = str
    End Sub

    Public Sub SetRawDelta(ByVal str As String)
        If sRawDelta = str Then Exit Sub
        sRawDelta = str
    End Sub

    ''' <summary>
    ''' Start-to-end geometry is rebuilt from the leg before this one, or from gHost.pPOB for side
    ''' 1. Example: the previous end is (10,0,0), the direction is π/2 and the length is 5. Then vec
    ''' = (5,0,0) rotated by π/2 = (0,5,0), so ePt = (10,5,0).
    ''' </summary>
    Public Overridable Sub Calculate()
        Try
            Dim origSpt As Point3d = sPt
            Dim origEpt As Point3d = ePt
            Dim dPrevDir As Double = 0.0
            Dim bPrevAngleUnknown As Boolean = False
            Dim spt2 As Point3d

            If iSide > 1 Then
                ' Takes the direction, unknown-angle flag and end point from item iSide - 1 of
                ' gHost.cLegs, so that leg must already be calculated.
                Dim trleg As TraverseLeg = gHost.cLegs.Item(iSide - 1)
                dPrevDir = trleg.dDirection
                bPrevAngleUnknown = trleg.bUnknownA
                spt2 = trleg.ePt
            Else
                spt2 = gHost.pPOB.pt
            End If

            ' The direction must be updated before vec is built. If SetAngle exits early,
            ' dDirection keeps its previous value.
            SetAngle(dPrevDir, bPrevAngleUnknown)
            sPt = spt2

            ' With an unknown distance, dLength is -99999.9, so ePt lands 99999.9 units behind
            ' sPt. Draw then does nothing, because bUnknownD is set.
            vec = New Vector3d(dLength, 0, 0)
            vec = vec.RotateBy(dDirection, Vector3d.ZAxis)
            ePt = sPt + vec

            If eSideType = SideType.eLine Then
                ' Only line legs are redrawn here, and only when the start or end point moved,
                ' which avoids needless transient churn on repeated calculations.
                If origSpt <> sPt OrElse origEpt <> ePt Then Draw()
            End If

        Catch
            Utilities.PrintError("error calculate " + iSide.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Each transient is removed from the host manager, then disposed, then the collection is
    ''' emptied. bAdj chooses the adjusted set (True) or the normal leg set (False).
    ''' </summary>
    Public Overridable Sub EraseGraphics(Optional ByVal bAdj As Boolean = False)
        Try
            If bAdj = True Then 'if it's a adjusted line
                Dim drawn As Drawable = Nothing
                If g_drawnAdjusted.Count > 0 Then
                    For Each drawn In g_drawnAdjusted
                        gHost.g_tm.EraseTransient(drawn, ic)
                        CType(drawn, DisposableWrapper).Dispose()
                    Next
                End If
                g_drawnAdjusted.Clear()
            Else
                Dim drawn As Drawable = Nothing
                If g_drawn.Count > 0 Then
                    For Each drawn In g_drawn
                        gHost.g_tm.EraseTransient(drawn, ic)
                        CType(drawn, DisposableWrapper).Dispose()
                    Next
                End If
                g_drawn.Clear()
            End If
        Catch
            Utilities.PrintError("error EraseGraphics")
        End Try
    End Sub

    Public Sub EraseSolution2()

    End Sub

    ''' <summary>
    ''' An unknown angle or distance exits before EraseGraphics, so any earlier graphics for this
    ''' leg stay on screen. Otherwise the old graphics are erased, and the line is rebuilt,
    ''' transformed by gHost.m3 when scale or rotate is on, and highlighted if it is the current
    ''' side.
    ''' </summary>
    Public Overridable Sub Draw()
        Try
            If bUnknownA = True OrElse bUnknownD = True Then Exit Sub
            EraseGraphics()

            oLine = New Line(sPt, ePt)
            If gHost.bScaleRotate = True Then
                oLine.TransformBy(gHost.m3)
            End If

            oLine.ColorIndex = My.Settings.TempGraphicsTraverse
            If gHost.iCurrentSide = iSide Then
                oLine.ColorIndex = My.Settings.TempGraphicsCurrentSide
            End If

            oLine.LineWeight = LineWeight.LineWeight035
            gHost.g_tm.AddTransient(oLine, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawn.Add(oLine)


            ' The arrowhead sits at the end point and points back along the line, one half-turn
            ' from the line's angle, so its barbs open toward the start. It uses the transformed
            ' line, so it follows any scale or rotation.
            Call DrawArrow(oLine.EndPoint, oLine.Angle + Math.PI)

            ' The linked polyline is updated only when the global flag is on, an object id is set
            ' and this leg is a line. Example: on a 4-vertex polyline, side 3 moves vertices 2 and
            ' 3, while side 4 fails iSide < 4 and changes nothing.
            If DialogBase.g_bUpdatePolyline = True Then
                If DialogBase.g_oidPolyline <> Nothing Then
                    If Me.eSideType = SideType.eLine Then
                        Dim pline As Autodesk.AutoCAD.DatabaseServices.Polyline = Nothing
                        Dim ent As Entity = Nothing
                        Using tr As Transaction = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction()
                            Try
                                ent = tr.GetObject(DialogBase.g_oidPolyline, OpenMode.ForWrite)

                                ' ConvertFrom with transferId True gives the old 2D or 3D
                                ' polyline's object id to the new lightweight Polyline, so the
                                ' drawing entity is replaced in the database.
                                If TypeOf ent Is Polyline2d Then
                                    pline = New Autodesk.AutoCAD.DatabaseServices.Polyline()
                                    pline.ConvertFrom(ent, True)
                                ElseIf TypeOf ent Is Polyline3d Then
                                    pline = New Autodesk.AutoCAD.DatabaseServices.Polyline()
                                    pline.ConvertFrom(ent, True)
                                Else
                                    ' Any other entity type is cast directly. A non-polyline
                                    ' throws into the inner Catch, and the transaction is disposed
                                    ' without Commit.
                                    pline = ent
                                End If

                                Dim i As Integer = pline.NumberOfVertices
                                If iSide > 0 AndAlso iSide < i Then
                                    pline.SetPointAt(iSide - 1, New Point2d(Me.oLine.StartPoint.X, Me.oLine.StartPoint.Y))
                                    pline.SetPointAt(iSide, New Point2d(Me.oLine.EndPoint.X, Me.oLine.EndPoint.Y))
                                End If

                                tr.Commit()
                            Catch
                                Utilities.PrintError("error Draw polyline " & iSide.ToString)
                            End Try
                        End Using


                    End If
                End If
            End If

        Catch
            Utilities.PrintError("error Draw" & iSide.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The arrowhead is scaled to the view: offSet is 1% of VIEWSIZE, the view height in drawing
    ''' units. Example: with VIEWSIZE 100, offSet = 1 and the barbs are (2,1) and (2,-1) rotated by
    ''' dir, each about 2.24 long and about 26.6° off the axis. The local vec hides the field, so
    ''' the leg's vector is untouched.
    ''' </summary>
    Public Sub DrawArrow(ByVal pt As Point3d, ByVal dir As Double)
        Try
            Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim offSet As Double = Autodesk.AutoCAD.ApplicationServices.Application.GetSystemVariable("VIEWSIZE")

            offSet = offSet * 0.01
            Dim vec As New Vector3d(offSet * 2, offSet, 0.0)

            vec = vec.RotateBy(dir, Vector3d.ZAxis)
            oArrow1 = New Line(pt, pt + vec)

            oArrow1.ColorIndex = My.Settings.TempGraphicsTraverse
            If gHost.iCurrentSide = iSide Then
                oArrow1.ColorIndex = My.Settings.TempGraphicsCurrentSide
            End If

            oArrow1.LineWeight = LineWeight.LineWeight035
            gHost.g_tm.AddTransient(oArrow1, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawn.Add(oArrow1)
            vec = New Vector3d(offSet * 2, -offSet, 0.0)
            vec = vec.RotateBy(dir, Vector3d.ZAxis)
            oArrow2 = New Line(pt, pt + vec)
            oArrow2.ColorIndex = My.Settings.TempGraphicsTraverse
            If gHost.iCurrentSide = iSide Then
                oArrow2.ColorIndex = My.Settings.TempGraphicsCurrentSide
            End If

            oArrow2.LineWeight = LineWeight.LineWeight035
            gHost.g_tm.AddTransient(oArrow2, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawn.Add(oArrow2)
        Catch
            Utilities.PrintError("error DrawArrow" & iSide.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The previous adjusted graphics are erased first, so this call starts a fresh solution
    ''' display. Nothing is drawn for an unresolved unknown distance, which still holds the negative
    ''' sentinel.
    ''' </summary>
    Public Overridable Sub DrawAdjusted1()
        Try
            EraseGraphics(True)

            If bUnknownD = True AndAlso dLength <= 0 Then Exit Sub

            oLineAdjusted1 = New Line(sPtA, ePtA)
            If gHost.bScaleRotate = True Then
                oLineAdjusted1.TransformBy(gHost.m3)
            End If

            oLineAdjusted1.ColorIndex = My.Settings.TempGraphicsSolution1
            oLineAdjusted1.LineWeight = LineWeight.LineWeight035

            gHost.g_tm.AddTransient(oLineAdjusted1, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawnAdjusted.Add(oLineAdjusted1)

        Catch
            Utilities.PrintError("error DrawAdjusted1 " + iSide.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike DrawAdjusted1, this does not erase first. Calling DrawAdjusted1 and then
    ''' DrawAdjusted2 therefore shows both solutions in their two setting colours.
    ''' </summary>
    Public Overridable Sub DrawAdjusted2(Optional ByVal iColor As Integer = 0)
        Try
            If bUnknownD = True AndAlso dLength <= 0 Then Exit Sub

            oLineAdjusted2 = New Line(sPtA, ePtA)
            If gHost.bScaleRotate = True Then
                oLineAdjusted2.TransformBy(gHost.m3)
            End If

            oLineAdjusted2.ColorIndex = My.Settings.TempGraphicsSolution2
            oLineAdjusted2.LineWeight = LineWeight.LineWeight035

            gHost.g_tm.AddTransient(oLineAdjusted2, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawnAdjusted.Add(oLineAdjusted2)
        Catch
            Utilities.PrintError("error DrawAdjusted2 " + iSide.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Numeric and DMS text return early with the eCourseAngle default. Bearing patterns are tested
    ''' before deflection patterns, so text ending in E or W is a bearing even if it starts with L
    ''' or R. Examples: "N45E" gives a bearing, "L90" gives a deflection and "U" gives unknown. Text
    ''' that matches none of these is marked as an invalid cell and returns False.
    ''' </summary>
    Public Function SetAngleType() As Boolean
        Try
            eAngleType = AngleType.eCourseAngle
            If IsNumeric(sRawAngle) Then
                gHost.g_Dialog.ClearErrorOnCell(1, iSide - 1)
                Return True 'This is a OK cell value
            End If

            If IsDMSAngle(sRawAngle) Then
                gHost.g_Dialog.ClearErrorOnCell(1, iSide - 1)
                Return True 'This is a OK cell value
            End If

            Dim tmp As String = UCase(sRawAngle)
            ' The sL* values extend each test with localized letters, and the AECCTRT_STR_TO
            ' resource extends the "TO" test.
            If tmp Like "N*" OrElse tmp Like "S*" OrElse tmp Like "#..*" OrElse tmp Like "*TO*" _
               OrElse tmp Like "*E" OrElse tmp Like "*W" OrElse tmp Like sLN & "*" OrElse tmp Like sLS & "*" _
               OrElse tmp Like "*" & My.Resources.AECCTRT_STR_TO & "*" OrElse tmp Like "*" & sLE OrElse tmp Like "*" & sLW Then
                eAngleType = AngleType.eBearing
            ElseIf tmp Like "L*" OrElse tmp Like "R*" OrElse tmp Like sLL & "*" OrElse tmp Like sLR & "*" Then
                eAngleType = AngleType.eDeflectionAngle
            ElseIf tmp Like "U*" Or tmp = "U" Or tmp Like sLU & "*" Or tmp = sLU Then
                eAngleType = AngleType.eUnknown
                bUnknownA = True
            Else
                gHost.g_Dialog.SetErrorOnCell(1, iSide - 1, My.Resources.AECCTRT_STR_INVALID_ANGLE_DIRECTION_VALUE)
                Return False
            End If
            gHost.g_Dialog.ClearErrorOnCell(1, iSide - 1)
            Return True 'This is a OK cell value
        Catch
            Utilities.PrintError("error SetAngleType " & iSide.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Text starting with U marks the distance unknown and stores the -99999.9 sentinel. Numeric
    ''' text is converted directly, and anything else goes to GetDistance. If all three fail, the
    ''' cell is flagged, and dLength and bUnknownD keep their prior values.
    ''' </summary>
    Public Function ProcessDistance() As Boolean
        Try
            If Microsoft.VisualBasic.UCase(sRawDistance) Like "U*" Then
                dLength = -99999.9
                bUnknownD = True
                gHost.g_Dialog.ClearErrorOnCell(2, iSide - 1)
                Return True 'This is a OK cell value
            End If

            If IsNumeric(sRawDistance) Then
                dLength = CDbl(sRawDistance)
                bUnknownD = False
                gHost.g_Dialog.ClearErrorOnCell(2, iSide - 1)
                Return True 'This is a OK cell value
            End If

            If GetDistance(sRawDistance, dLength) Then
                bUnknownD = False
                gHost.g_Dialog.ClearErrorOnCell(2, iSide - 1)
                Return True
            End If

            gHost.g_Dialog.SetErrorOnCell(2, iSide - 1, My.Resources.AECCTRT_STR_INVALID_DISTANCE_VALUE)
            Return False
        Catch
            Utilities.PrintError("error process distance")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Side 1 has no previous direction to turn from, so only a bearing is accepted there. Anything
    ''' else shows a modal error and leaves dAngle unchanged. On success, dAngle holds the parsed
    ''' angle in radians.
    ''' </summary>
    Public Function ProcessAngle() As Boolean
        If iSide = 1 AndAlso eAngleType <> AngleType.eBearing Then
            MsgBox(My.Resources.AECCTRT_STR_ANGLE_CANNOT_BE_SPECIFIED_FOR_FIRST_SIDE + vbCrLf + My.Resources.AECCTRT_STR_ENTER_DIRECTION_AT_ROW1, MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR)
            Return False
        End If

        If GetAngleFromString(sRawAngle, dAngle) Then
            gHost.g_Dialog.ClearErrorOnCell(1, iSide - 1)
            Return True
        Else
            gHost.g_Dialog.SetErrorOnCell(1, iSide - 1, My.Resources.AECCTRT_STR_INVALID_ANGLE_DIRECTION_VALUE)
            Return False
        End If
    End Function

    ''' <summary>
    ''' A non-bearing angle cannot follow a leg whose angle is unknown. The test treats every type
    ''' ordered below eBearing as relative, shows an error, and leaves dDirection unchanged. An
    ''' unknown angle type has no Case, so it also keeps the old direction.
    ''' </summary>
    Public Overridable Sub SetAngle(ByVal lastAng As Double, ByVal bLastAngleUnknown As Boolean)
        Try
            If bLastAngleUnknown = True AndAlso eAngleType < AngleType.eBearing Then 'If previous angle is unknown and this angle is not bearing
                MsgBox(My.Resources.AECCTRT_STR_ANGLE_CANNOT_BE_SPECIFIED_AFTER_UNKNOWN + vbCrLf + String.Format(My.Resources.AECCTRT_STR_ENTER_DIRECTION_AT_ROW, iSide), MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR)
                Exit Sub
            End If

            Select Case eAngleType
                Case AngleType.eCourseAngle

                    ' A course angle is measured from the back direction of the previous leg,
                    ' turning the other way. Example: previous direction 0, angle π/2 gives 0 + π
                    ' − π/2 = π/2. An angle of π continues straight on.
                    dDirection = lastAng + Math.PI - dAngle
                Case AngleType.eDeflectionAngle
                    dDirection = lastAng + dAngle
                    dDeflectionAngle = dAngle
                Case AngleType.eBearing
                    dDirection = dAngle
                    If iSide = 1 Then
                        dDeflectionAngle = 0
                    Else
                        ' Derives a deflection so reports can show one for bearing entries.
                        ' Example: previous direction 0 and bearing direction π/2 give π/2 - 0 =
                        ' π/2.
                        dDeflectionAngle = dDirection - lastAng
                    End If
            End Select
        Catch
            Utilities.PrintError("error SetAngle " & iSide.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The columns follow the comma list in My.Settings.inputOrder. Codes 1 to 6 are side, angle,
    ''' distance, radius, delta and description, and any other code yields an empty cell. Text
    ''' columns are right-aligned to 24 characters. The HTML row is returned, and the text line
    ''' comes back through sTextOut.
    ''' </summary>
    Public Function PrintRawLeg(ByRef sTextOut As String) As String
        sTextOut = ""
        Dim sHTMLOut As String = "<tr>"
        For Each s As String In Split(My.Settings.inputOrder, ",")

            Select Case s
                Case "1"
                    sHTMLOut = sHTMLOut + "<td>" + iSide.ToString
                    sTextOut = sTextOut + iSide.ToString.PadLeft(24)
                Case "2"
                    sHTMLOut = sHTMLOut + "<td>" + sRawAngle.ToString
                    sTextOut = sTextOut + sRawAngle.ToString.PadLeft(24)
                Case "3"
                    sHTMLOut = sHTMLOut + "<td>" + sRawDistance
                    sTextOut = sTextOut + sRawDistance.PadLeft(24)
                Case "4"
                    sHTMLOut = sHTMLOut + "<td>" + sRawRadius
                    sTextOut = sTextOut + sRawRadius.PadLeft(24)
                Case "5"
                    sHTMLOut = sHTMLOut + "<td>" + sRawDelta
                    sTextOut = sTextOut + sRawDelta.PadLeft(24)
                Case "6"
                    sHTMLOut = sHTMLOut + "<td>" + sDesc
                    sTextOut = sTextOut + sDesc.PadLeft(24)
            End Select
            sHTMLOut = sHTMLOut + "</td>"
        Next
        sHTMLOut = sHTMLOut + "</tr>"
        ' Empty cells get a non-breaking space so HTML tables keep their borders and height.
        sHTMLOut = sHTMLOut.Replace("<td></td>", "<td>&nbsp</td>")
        sTextOut = sTextOut & vbCrLf
        Return sHTMLOut
    End Function

    ''' <summary>
    ''' The local dLength hides the field, which is why case 4 tests Me.dLength for the unknown
    ''' sentinel. dRefAngle stays 0.0, so both branches format the same angles. They differ only in
    ''' taking the length from the field or from the vector.
    ''' </summary>
    Public Function PrintADD(ByRef sTextOut As String, Optional ByVal bRotated As Boolean = False) As String
        sTextOut = ""

        Dim dLength As Double = 0.0
        Dim dRefAngle As Double = 0.0

        If bRotated = False Then
            Call RadianAngleToDegreeString(dDeflectionAngle, DialogBase.g_formatAnglePrec)
            Call AngleToBearing(dDirection, DialogBase.g_formatDirectionPrec)
            dLength = Length()
        Else
            Call RadianAngleToDegreeString(dDeflectionAngle - dRefAngle, DialogBase.g_formatAnglePrec)
            Call AngleToBearing(dDirection - dRefAngle, DialogBase.g_formatDirectionPrec)
            dLength = Vector.Length
        End If

        Dim sHTMLOut As String = "<tr>"
        ' The columns follow My.Settings.traverseOrder: 1 side, 2 direction as a bearing, 3
        ' deflection, 4 length (blank when unknown), 5 Y, 6 X. Y is printed before X.
        For Each s As String In Split(My.Settings.traverseOrder, ",")

            Select Case s
                Case "1"
                    sHTMLOut = sHTMLOut + "<td>" + iSide.ToString
                    sTextOut = sTextOut + iSide.ToString.PadLeft(24)
                Case "2"
                    Dim s2 As String = AngleToBearing(dDirection - dRefAngle, DialogBase.g_iAngle)
                    sHTMLOut = sHTMLOut + "<td>" + s2
                    sTextOut = sTextOut + s2.PadLeft(24)
                Case "3"
                    sHTMLOut = sHTMLOut + "<td style=""text-align:right"">"
                    Dim s2 As String = RadianAngleToDegreeString(dDeflectionAngle - dRefAngle, DialogBase.g_iAngle)
                    sHTMLOut = sHTMLOut + s2
                    sTextOut = sTextOut + s2.PadLeft(24)
                Case "4"
                    sHTMLOut = sHTMLOut + "<td style=""text-align:right"">"
                    Dim s2 As String
                    If bUnknownD = True AndAlso Me.dLength <= 0 Then
                        s2 = "&nbsp"
                        sTextOut = sTextOut + "".PadLeft(24)
                    Else
                        s2 = dLength.ToString(DialogBase.g_sDistFormat)
                        sTextOut = sTextOut + s2.PadLeft(24)
                    End If
                    sHTMLOut = sHTMLOut + s2
                Case "5"
                    sHTMLOut = sHTMLOut + "<td style=""text-align:right"">"
                    Dim s2 As String
                    ' When the host resolves unknowns, the adjusted end point is printed instead
                    ' of the computed one.
                    If gHost.eAdjustmentType = eAdjustment.eResolveUnknowns Then
                        s2 = ePtA.Y.ToString(DialogBase.g_sCoordFormat)
                    Else
                        s2 = ePt.Y.ToString(DialogBase.g_sCoordFormat)
                    End If
                    sHTMLOut = sHTMLOut + s2
                    sTextOut = sTextOut + s2.PadLeft(24)
                Case "6"
                    sHTMLOut = sHTMLOut + "<td style=""text-align:right"">"
                    Dim s2 As String
                    If gHost.eAdjustmentType = eAdjustment.eResolveUnknowns Then
                        s2 = ePtA.X.ToString(DialogBase.g_sCoordFormat)
                    Else
                        s2 = ePt.X.ToString(DialogBase.g_sCoordFormat)
                    End If
                    sHTMLOut = sHTMLOut + s2
                    sTextOut = sTextOut + s2.PadLeft(24)

            End Select
            sHTMLOut = sHTMLOut + "</td>"
        Next
        sHTMLOut = sHTMLOut + "</tr>"
        sTextOut = sTextOut & vbCrLf
        Return sHTMLOut
    End Function


    ''' <summary>
    ''' Builds a fixed-width line: the code padded to 3, the deflection padded to 13, then the
    ''' direction and the distance. A value whose input was unknown is wrapped in square brackets.
    ''' An unresolved unknown distance prints its -99999.9 sentinel.
    ''' </summary>
    Public Function PrintCABD() As String
        Dim strd As String = RadianAngleToDegreeString(dDeflectionAngle, DialogBase.g_formatAnglePrec)
        Dim strdir As String = AngleToBearing(dDirection, DialogBase.g_formatDirectionPrec)

        Dim str As String = sCode.PadRight(3) & strd.PadRight(13)
        If bUnknownA = True Then
            str = str + ("[" + strdir + "]").PadRight(17)
        Else
            str = str & " " & strdir.PadRight(17)
        End If

        If bUnknownD = True Then
            str = str & "[" & dLength.ToString(DialogBase.g_formatDist) & "]" & vbCrLf
        Else
            str = str & dLength.ToString(DialogBase.g_formatDist) & vbCrLf
        End If

        Return str
    End Function

    ''' <summary>
    ''' Prints the computed end point only, Y first and padded to 20, after an 8-space indent.
    ''' </summary>
    Public Function PrintCoordinates(ByVal bRotated As Boolean) As String
        Return "".PadRight(8) & ePt.Y.ToString((DialogBase.g_formatCoordXY)).PadRight(20) & ePt.X.ToString(DialogBase.g_formatCoordXY) & vbCrLf


    End Function

    ''' <summary>
    ''' Compares the adjusted vector, from sPtA to ePtA, with the entered direction and length. The
    ''' local vecA hides the field of the same name. The columns follow My.Settings.adjustmentOrder,
    ''' codes 1 to 9.
    ''' </summary>
    Public Function PrintAdjustedLeg(ByRef sTextOut As String) As String
        sTextOut = ""
        Dim sHTMLOut As String = "<tr>"

        Dim vecA As Vector3d = sPtA.GetVectorTo(ePtA)
        Dim dDirA As Double = vecA.AngleOnPlane(xyz)
        Dim sDirA As String = Utilities.AngleToBearing(dDirA, DialogBase.g_formatDirectionPrec)

        Dim dDistanceDiff As Double = vecA.Length - dLength
        ' IEEERemainder wraps the difference into -π..π. Example: dDirA 0.1 and dDirection 2π −
        ' 0.1 give 0.2 − 2π, which wraps to 0.2.
        Dim dAngleDiff As Double = Math.IEEERemainder(dDirA - dDirection, 2 * Math.PI)
        Dim sAngleDiff As String = RadianAngleToDegreeString(Math.Abs(dAngleDiff), 6)
        If dAngleDiff < 0 Then
            sAngleDiff = "-" + sAngleDiff
        End If

        For Each s As String In Split(My.Settings.adjustmentOrder, ",")
            Select Case s
                Case "1"
                    sHTMLOut = sHTMLOut & "<td>" & iSide.ToString
                    sTextOut = sTextOut + iSide.ToString.PadLeft(24)
                Case "2"
                    Dim s2 As String = AngleToBearing(dDirA, DialogBase.g_iAngle)
                    sHTMLOut = sHTMLOut & "<td>" & s2
                    sTextOut = sTextOut + s2.PadLeft(24)
                Case "3"
                    sHTMLOut = sHTMLOut + "<td style=""text-align:right"">"
                    Dim s2 As String
                    If bUnknownD = True AndAlso dLength <= 0 Then
                        s2 = "&nbsp"
                        sTextOut = sTextOut + "".PadLeft(24)
                    Else
                        s2 = vecA.Length.ToString(DialogBase.g_sDistFormat)
                        sTextOut = sTextOut + s2.PadLeft(24)
                    End If
                    sHTMLOut = sHTMLOut + s2
                Case "4"
                    sHTMLOut = sHTMLOut + "<td style=""text-align:right"">"
                    Dim s2 As String
                    s2 = deltaVec.Y.ToString(DialogBase.g_sCoordFormat)
                    sHTMLOut = sHTMLOut + s2
                    sTextOut = sTextOut + s2.PadLeft(24)
                Case "5"
                    sHTMLOut = sHTMLOut + "<td style=""text-align:right"">"
                    Dim s2 As String
                    s2 = deltaVec.X.ToString(DialogBase.g_sCoordFormat)
                    sHTMLOut = sHTMLOut + s2
                    sTextOut = sTextOut + s2.PadLeft(24)
                Case "6"
                    sHTMLOut = sHTMLOut + "<td style=""text-align:right"">"
                    Dim s2 As String
                    s2 = RadianAngleToDegreeString(Math.Abs(dAngleDiff), DialogBase.g_iAngle)
                    ' The minus sign is added only if the magnitude does not format the same as
                    ' zero. A tiny negative difference therefore prints as zero, not as "-0".
                    If dAngleDiff < 0 AndAlso s2 <> RadianAngleToDegreeString(0, DialogBase.g_iAngle) Then s2 = "-" + s2
                    sHTMLOut = sHTMLOut + s2
                    sTextOut = sTextOut + s2.PadLeft(24)
                Case "7"
                    sHTMLOut = sHTMLOut + "<td style=""text-align:right"">"
                    Dim s2 As String
                    If bUnknownD = True AndAlso dLength <= 0 Then
                        s2 = "&nbsp"
                        sTextOut = sTextOut + "".PadLeft(24)
                    Else
                        s2 = dDistanceDiff.ToString(DialogBase.g_sDistFormat)
                        sTextOut = sTextOut + s2.PadLeft(24)
                    End If
                    sHTMLOut = sHTMLOut + s2
                Case "8"
                    sHTMLOut = sHTMLOut + "<td style=""text-align:right"">"
                    Dim s2 As String
                    s2 = ePtA.Y.ToString(DialogBase.g_sCoordFormat)
                    sHTMLOut = sHTMLOut + s2
                    sTextOut = sTextOut + s2.PadLeft(24)
                Case "9"
                    sHTMLOut = sHTMLOut + "<td style=""text-align:right"">"
                    Dim s2 As String
                    s2 = ePtA.X.ToString(DialogBase.g_sCoordFormat)
                    sHTMLOut = sHTMLOut + s2
                    sTextOut = sTextOut + s2.PadLeft(24)
            End Select
            sHTMLOut = sHTMLOut & "</td>"
        Next
        sHTMLOut = sHTMLOut + "</tr>"
        sTextOut = sTextOut & vbCrLf
        Return sHTMLOut
    End Function

    ''' <summary>
    ''' Maps the side type to its one-letter resource code for the new FileOut format. A type
    ''' outside the listed ones maps to an empty string.
    ''' </summary>
    Private Function TypeToString() As String
        Dim f As String
        Select Case eSideType
            Case SideType.eLine
                f = My.Resources.AECCTRT_STR_L
            Case SideType.eTangentCurve
                f = My.Resources.AECCTRT_STR_T
            Case SideType.eChordCurve
                f = My.Resources.AECCTRT_STR_C
            Case SideType.eRadialCurve
                f = My.Resources.AECCTRT_STR_R
            Case SideType.eSideShot
                f = My.Resources.AECCTRT_STR_S
            Case Else
                f = ""
        End Select
        Return f
    End Function

    ''' <summary>
    ''' The old style writes quoted fields: code, angle, distance, then the description for lines
    ''' and side shots, or the radius without sign for curves. The new style writes unquoted fields:
    ''' type letter, the five raw cells, and the hold flag as 1 or 0.
    ''' </summary>
    Public Function FileOut(Optional isOldStyle As Boolean = False) As String
        Dim s As String
        If isOldStyle = True Then
            s = ""
            ' The old format's codes, as the reader takes them: H a line, S a side shot, and L or R a
            ' curve turning left or right, given by its chord and its radius (a chord curve).
            Dim sOldCode As String = My.Resources.AECCTRT_STR_H
            If eSideType = SideType.eSideShot Then sOldCode = My.Resources.AECCTRT_STR_S
            ' For curve legs, the turn direction is carried by the code instead of the radius
            ' sign: a negative Radius() writes R, anything else writes L. This check also
            ' overrides the side-shot code.
            If TypeOf Me Is TraverseLegCurve Then sOldCode = If(Radius() < 0, My.Resources.AECCTRT_STR_R, My.Resources.AECCTRT_STR_L)
            s = s + """" + sOldCode + ""","
            s = s + """" + sRawAngle + ""","
            s = s + """" + sRawDistance + ""","
            If eSideType = SideType.eLine OrElse eSideType = SideType.eSideShot Then
                s = s + """" + sDesc + """"
            Else
                s = s + """" + sRawRadius.Trim().TrimStart("-"c) + """"
            End If
        Else
            ' The flag starts as -1, VB's numeric True, and Math.Abs turns it into 1 in the
            ' output.
            Dim bHoldSideValue As Integer = -1
            If bHoldSide = False Then bHoldSideValue = 0
            s = TypeToString() & "," & sRawAngle & "," & sRawDistance & "," & sRawRadius & "," & sRawDelta & "," & sDesc & "," & Math.Abs(bHoldSideValue).ToString
        End If
        Return s
    End Function

    ''' <summary>
    ''' The base leg has no curve data, so Radius and DeltaAngle both return 0. Overriding types
    ''' supply real values.
    ''' </summary>
    Public Overridable Function Radius() As Double
        Return 0.0
    End Function

    Public Overridable Function DeltaAngle() As Double
        Return 0.0
    End Function



End Class
