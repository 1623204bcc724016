' Holds one traverse point's coordinates, its point-of-beginning flag and an optional name, and
' shows the point as transient marker lines through the host Traverse's transient manager.
' SetPoint updates this state and reports whether anything changed; passing Nothing marks the
' point invalid and erases its graphics. Draw always erases earlier graphics before adding new
' ones, and each line it adds is kept in a collection so EraseGraphics can remove and dispose it.
' Save and Print turn the point into saved text or an HTML table row with a matching plain-text
' block, giving empty text or blank cells when the point is invalid.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.GraphicsInterface
Imports System.Exception

Public Class TraversePoint
    Public pt As Point3d
    Public bPOB As Boolean
    Public sName As String
    Public bValid As Boolean

    ''' <summary>
    ''' The host supplies g_tm, the transient manager used for every add and erase in this class.
    ''' </summary>
    Dim g_host As Traverse
    ''' <summary>
    ''' The same IntegerCollection, created empty, is passed unchanged to both AddTransient and
    ''' EraseTransient.
    ''' </summary>
    Dim ic As IntegerCollection
    Dim g_drawn As Collection

    Sub New(ByRef host As Traverse)
        Try
            g_drawn = New Collection
            g_host = host
            ic = New IntegerCollection
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the point, flag or name changed, and also when the point is cleared; a
    ''' repeat call with identical values returns False but still marks the point valid.
    ''' </summary>
    Public Function SetPoint(ByVal xpt As Point3d, ByVal bVal As Boolean, Optional ByVal str As String = "") As Boolean
        Try
            Dim bRet As Boolean = False
            ' Point3d is a structure, so Nothing here is the default (0,0,0); a point exactly at
            ' the origin is treated as clearing the point.
            If xpt = Nothing Then
                bValid = False
                EraseGraphics()
                Return True
            End If

            bValid = True

            If pt <> xpt Then
                pt = xpt
                bRet = True
            End If

            If bPOB <> bVal Then
                bPOB = bVal
                bRet = True
            End If

            ' Because str defaults to "", calling without a name clears any stored name.
            If sName <> str Then
                sName = str
                bRet = True
            End If

            Return bRet
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Errors are reported through Utilities.PrintError rather than raised, and clearing the
    ''' collection makes a repeat call do nothing.
    ''' </summary>
    Public Sub EraseGraphics()
        Try
            Dim d As Drawable = Nothing
            If g_drawn.Count > 0 Then
                For Each d In g_drawn
                    g_host.g_tm.EraseTransient(d, ic)
                    d.Dispose()
                Next
            End If

            g_drawn.Clear()
        Catch
            Utilities.PrintError("error erase point graphics")
        End Try
    End Sub

    Public Function X() As Double
        Return pt.X
    End Function

    Public Function Y() As Double
        Return pt.Y
    End Function

    ''' <summary>
    ''' A named point is saved as its name alone; an unnamed one as X and Y, each formatted with
    ''' g_formatCoordXY and left-padded to 15 characters, joined by a comma.
    ''' </summary>
    Public Function Save() As String
        Dim strOut As String = ""

        If bValid Then
            If sName <> "" Then
                strOut = sName
            Else
                strOut += pt.X.ToString(DialogBase.g_formatCoordXY).PadLeft(15) & "," & pt.Y.ToString(DialogBase.g_formatCoordXY).PadLeft(15)
            End If
        Else
            Return ""
        End If

        Return strOut
    End Function

    ''' <summary>
    ''' The row starts with sPtName, then adds cells in the order of the comma list in pointOrder:
    ''' code 3 gives the name, 4 the northing (Y), 5 the easting (X), and other codes are skipped,
    ''' so "5,4" yields easting then northing. sTextOut gets one matching line per cell with the
    ''' label padded to 24 characters.
    ''' </summary>
    Public Function Print(ByVal sPtName As String, ByRef sTextOut As String, ByVal N As Integer) As String
        sTextOut = ""
        Print = ""
        Dim str As String = ""
        Dim s As String = ""
        Dim T() As String = Split(My.Settings.pointOrder, ",")
        str += "<tr><td>" & sPtName & "</td>"

        ' if point is valid then output data
        If bValid Then

            For Each s In T
                Select Case s
                    Case "3"
                        'name
                        If sName <> Nothing Then
                            str += "<td>" & sName & "</td>"
                        Else
                            str += "<td>&nbsp</td>"
                        End If

                        ' The text line is written even when the point has no name.
                        sTextOut &= (My.Settings.pointName & " = ").PadLeft(24) & sName & vbCrLf
                    Case "4"
                        'northing
                        str += "<td style=""text-align:right"">"
                        str += pt.Y.ToString(DialogBase.g_sCoordFormat) & "</td>"

                        sTextOut &= (My.Settings.pointNorthing & " = ").PadLeft(24) & pt.Y.ToString(DialogBase.g_sCoordFormat).PadLeft(15) & vbCrLf
                    Case "5"
                        'easting
                        str += "<td style=""text-align:right"">"
                        str += pt.X.ToString(DialogBase.g_sCoordFormat) & "</td>"

                        sTextOut &= (My.Settings.pointEasting & " = ").PadLeft(24) & pt.X.ToString(DialogBase.g_sCoordFormat).PadLeft(15) & vbCrLf
                End Select

            Next

            str += "</tr>"
        Else
            'put in empty cells
            For i As Integer = 1 To N Step 1
                str += "<td>&nbsp</td>"
            Next
            str += "</tr>"
            sTextOut = ""
        End If

        Return str
    End Function

    ''' <summary>
    ''' Marker size is 1% of VIEWSIZE: with VIEWSIZE 100, siz is 1, p1–p2 is a radial segment from 1
    ''' to 2 units east of pt, and p3–p4 is a 2-unit tick across p1. Returns False if any step
    ''' throws.
    ''' </summary>
    Public Function Draw() As Boolean
        Try
            EraseGraphics()

            If bValid = True Then
                'need to get extents of drawing or something
                Dim siz As Double = 0.0
                siz = CDbl(Application.GetSystemVariable("VIEWSIZE"))
                siz = siz * 0.01

                'straight across
                Dim p1 As Point3d
                p1 = pt + New Vector3d(siz, 0, 0)
                Dim p2 As Point3d
                p2 = pt + New Vector3d(siz * 2, 0, 0)

                Dim p3 As Point3d
                Dim p4 As Point3d
                p3 = p1 + New Vector3d(0, siz, 0)
                p4 = p1 + New Vector3d(0, -siz, 0)

                Dim color As Integer = 0
                If bPOB = True Then
                    color = My.Settings.TempGraphicsPOB
                Else
                    color = My.Settings.TempGraphicsPOC
                End If

                ' All four points are rotated 90° about pt before each pair is drawn, so the four
                ' pairs sit at quarter turns around the point.
                For i As Integer = 1 To 4 Step 1
                    p3 = p3.RotateBy((Math.PI / 2), Vector3d.ZAxis, pt)
                    p4 = p4.RotateBy((Math.PI / 2), Vector3d.ZAxis, pt)
                    p1 = p1.RotateBy((Math.PI / 2), Vector3d.ZAxis, pt)
                    p2 = p2.RotateBy((Math.PI / 2), Vector3d.ZAxis, pt)

                    Dim ln As Line = New Line(p3, p4)
                    ln.ColorIndex = color
                    ln.LineWeight = 35
                    g_host.g_tm.AddTransient(ln, TransientDrawingMode.DirectTopmost, 0, ic)
                    g_drawn.Add(ln)

                    Dim dln As Line = New Line(p1, p2)
                    dln.ColorIndex = color
                    dln.LineWeight = 35
                    g_host.g_tm.AddTransient(dln, TransientDrawingMode.DirectTopmost, 0, ic)
                    g_drawn.Add(dln)
                Next
            End If

            ' The screen is refreshed even for an invalid point, so lines just erased disappear.
            Application.UpdateScreen()
            Return True
        Catch
            Return False
        End Try
    End Function


End Class
