' Represents a side shot, a point measured from the current traverse station without advancing the
' traverse. Calculate starts it at the previous leg's end point, or at the host's point of
' beginning on the first side. It passes the angle through SetAngle, then places ePtSideShot at
' dLength along the resulting shot direction before drawing. ePt equals the start and dDirection
' is reset to the incoming bearing. A leg that reads this one's ePt and dDirection, as Calculate
' reads its predecessor's, therefore continues from the same station and bearing.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface

Public Class TraverseLegSideShot
    Inherits TraverseLeg

    ''' <summary>
    ''' Bearing of the shot line itself, kept apart from dDirection so the traverse bearing is not
    ''' disturbed.
    ''' </summary>
    Private dShotDirection As Double = 0.0#
    Public ePtSideShot As Point3d

    Public Sub New(ByVal i As Integer, _
                   ByVal s1 As String, _
                   ByVal s2 As String, _
                   ByVal s3 As String, _
                   ByVal s4 As String, _
                   ByVal s5 As String, _
                   ByVal s6 As String, _
                   ByVal b1 As Boolean, _
                   ByRef host As Traverse)


        MyBase.New(i, s1, s2, s3, s4, s5, s6, b1, host)
    End Sub


    Public Overrides Sub Calculate()
        Try
            Dim lastAng As Double = 0.0#
            Dim bLastAngleUnknown As Boolean = False
            ' An unknown angle or distance cannot be solved on a side shot, so the row is refused
            ' with a message before any geometry changes.
            If bUnknownA OrElse bUnknownD Then
                MsgBox(String.Format(My.Resources.Resources.AECCTRT_STR_UNKNOWN_NOT_ALLOWED_ON_SIDE_SHOT_AT_ROW, iSide), _
                       MsgBoxStyle.Information, _
                       My.Resources.Resources.AECCTRT_STR_COORDINATE_GEOMETRY_EDITOR)
                Exit Sub
            End If
            Dim lastPt As Point3d
            If iSide > 1 Then
                Dim objTraverseLegPrevious As TraverseLeg = gHost.cLegs(iSide - 1)
                lastAng = objTraverseLegPrevious.dDirection
                bLastAngleUnknown = objTraverseLegPrevious.bUnknownA
                lastPt = objTraverseLegPrevious.ePt
            Else
                lastPt = gHost.pPOB.pt
            End If


            Me.SetAngle(lastAng, bLastAngleUnknown)
            sPt = lastPt
            sPtA = lastPt
            ePt = lastPt
            ePtSideShot = lastPt

            ' Shot end point lies dLength along the shot direction from the station; e.g. station
            ' (100,50), length 10, direction 0 gives (110,50).
            vec = New Vector3d(dLength, 0.0#, 0.0#)
            vec = vec.RotateBy(dShotDirection, Vector3d.ZAxis)
            ePtSideShot += vec

            Draw()
        Catch
            Utilities.PrintError("error calculate " & iSide.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Shadows rather than overrides, so a call through a TraverseLeg reference runs the base
    ''' method. Here the base result moves into dShotDirection and dDirection is restored to the
    ''' incoming bearing.
    ''' </summary>
    Public Shadows Sub SetAngle(ByVal lastAng As Double, ByVal bLastAngleUnknown As Boolean)

        Try
            MyBase.SetAngle(lastAng, bLastAngleUnknown)
            dShotDirection = dDirection
            dDirection = lastAng
        Catch
            Utilities.PrintError("error SetAngle " & iSide.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Also Shadows, so it runs only when called on a TraverseLegSideShot reference; it draws the
    ''' shot line, not a traverse leg line.
    ''' </summary>
    Public Shadows Sub Draw()
        Try

            If bUnknownA OrElse bUnknownD Then Exit Sub

            EraseGraphics()

            oLine = New Line(sPt, ePtSideShot)
            If gHost.bScaleRotate Then
                oLine.TransformBy(gHost.m3)
            End If
            oLine.ColorIndex = My.Settings.TempGraphicsSideShots

            If iSide = gHost.iCurrentSide Then
                oLine.ColorIndex = My.Settings.TempGraphicsCurrentSide
            End If

            oLine.LineWeight = LineWeight.LineWeight035

            gHost.g_tm.AddTransient(oLine, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawn.Add(oLine)
            DrawArrow(oLine.EndPoint, oLine.Angle + Math.PI)
        Catch
            Utilities.PrintError("Draw side shot" & iSide.ToString)
        End Try
    End Sub

    Public Sub DrawAdjusted(Optional ByVal iColor As Integer = 0)
        Try
            EraseGraphics(True)

            oLineAdjusted1 = New Line(sPtA, ePtSideShot)
            If gHost.bScaleRotate Then
                oLineAdjusted1.TransformBy(gHost.m3)
            End If

            ' A zero color means the default balance color.
            If iColor = 0 Then
                oLineAdjusted1.ColorIndex = My.Settings.TempGraphicsBalance
            Else
                oLineAdjusted1.ColorIndex = iColor
            End If
            oLineAdjusted1.LineWeight = LineWeight.LineWeight035
            gHost.g_tm.AddTransient(oLineAdjusted1, TransientDrawingMode.DirectTopmost, 0, ic)
            g_drawnAdjusted.Add(oLineAdjusted1)

        Catch
            Utilities.PrintError("DrawAdjusted side shot" & iSide.ToString)
        End Try
    End Sub

End Class
