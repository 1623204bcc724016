Option Explicit On

Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.Civil.DatabaseServices
Imports System.Globalization

''' <summary>
''' Writers of the HEC-RAS geometry import file (.geo, the HEC-RAS spatial data format): the header,
''' the stream network (the reach centerline) and the cross-sections (the sample lines). The file is
''' opened by C3DFuncs.ExportHECRASInfo. HEC-RAS river stations grow upstream and it lists the
''' centerline and the cross-sections from upstream to downstream.
''' </summary>
Public Module ExportFuncs

    Private Function Num(ByVal Value As Double) As String
        Return Value.ToString("0.00", CultureInfo.InvariantCulture)
    End Function

    Public Sub ExportHECRASHeader(ByVal fnum As Integer, ByVal RiverName As String, ByVal NumCrossSections As Integer)
        PrintLine(fnum, "# RAS geometry exported from " & C3DFuncs.GetCivilAppName() & ": " & RiverName)
        PrintLine(fnum, "")
        PrintLine(fnum, "BEGIN HEADER:")
        PrintLine(fnum, "  UNITS: " & If(C3DFuncs.GetUnits() = C3DFuncs.eC3DUnitsType.kFeet, "ENGLISH", "METRIC"))
        PrintLine(fnum, "  DTM TYPE: TIN")
        PrintLine(fnum, "  NUMBER OF REACHES: 1")
        PrintLine(fnum, "  NUMBER OF CROSS-SECTIONS: " & NumCrossSections)
        PrintLine(fnum, "END HEADER:")
        PrintLine(fnum, "")
    End Sub

    ''' <summary>
    ''' Coords holds X, Y, Z and station per vertex, in ascending station order. A reversed
    ''' alignment (as the HEC-RAS import makes it) already has its stations growing upstream;
    ''' otherwise the stations are turned around from StartingStation.
    ''' </summary>
    Public Sub ExportHECRASStreamNetwork(ByVal fnum As Integer, ByVal RiverName As String, ByVal IsReversed As Boolean,
                                         ByVal ReachName As String, ByVal Coords() As Double, ByVal StartingStation As Double)
        Dim n As Integer = Coords.Length \ 4
        Dim order As New List(Of Integer)
        For k As Integer = 0 To n - 1
            order.Add(k)
        Next
        ' Upstream first: the highest river station.
        If IsReversed Then order.Reverse()
        Dim lastStation As Double = Coords((n - 1) * 4 + 3)

        PrintLine(fnum, "BEGIN STREAM NETWORK:")
        Dim up As Integer = order(0)
        Dim down As Integer = order(n - 1)
        PrintLine(fnum, "  ENDPOINT: " & Num(Coords(up * 4)) & ", " & Num(Coords(up * 4 + 1)) & ", " & Num(Coords(up * 4 + 2)) & ", 1")
        PrintLine(fnum, "  ENDPOINT: " & Num(Coords(down * 4)) & ", " & Num(Coords(down * 4 + 1)) & ", " & Num(Coords(down * 4 + 2)) & ", 2")
        PrintLine(fnum, "")
        PrintLine(fnum, "  REACH:")
        PrintLine(fnum, "    STREAM ID: " & RiverName)
        PrintLine(fnum, "    REACH ID: " & ReachName)
        PrintLine(fnum, "    FROM POINT: 1")
        PrintLine(fnum, "    TO POINT: 2")
        PrintLine(fnum, "    CENTERLINE:")
        For Each k As Integer In order
            Dim station As Double = Coords(k * 4 + 3)
            If Not IsReversed Then station = StartingStation + (lastStation - station)
            PrintLine(fnum, "      " & Num(Coords(k * 4)) & ", " & Num(Coords(k * 4 + 1)) & ", " & Num(Coords(k * 4 + 2)) & ", " & Num(station))
        Next
        PrintLine(fnum, "  END:")
        PrintLine(fnum, "")
        PrintLine(fnum, "END STREAM NETWORK:")
        PrintLine(fnum, "")
    End Sub

    ''' <summary>
    ''' SampleLines are sorted by ascending alignment station. Each becomes a cross-section with its
    ''' cut line (the sample line's vertices), its surface line (the section points placed along the
    ''' cut line), its bank positions (from the bank alignments when IsUsingBanks) and its reach
    ''' lengths to the next cross-section downstream.
    ''' </summary>
    Public Sub ExportHECRASSampleLines(ByVal fnum As Integer, ByVal SampleLines() As C3DFuncs.SampleLineData, ByVal Reach As Alignment,
                                       ByVal RiverName As String, ByVal ReachName As String, ByRef CurTransaction As OpenCloseTransaction)
        Dim n As Integer = SampleLines.Length
        Dim reversed As Boolean = C3DFuncs.AlignDirection(Reach)
        Dim leftSta(n - 1) As Double, rightSta(n - 1) As Double, bankL(n - 1) As Double, bankR(n - 1) As Double
        Dim haveBanks(n - 1) As Boolean
        For k As Integer = 0 To n - 1
            bankL(k) = 0.0
            bankR(k) = 1.0
            If C3DFuncs.IsUsingBanks Then
                haveBanks(k) = C3DFuncs.CreateBanks(Reach, SampleLines(k), bankL(k), bankR(k), leftSta(k), rightSta(k))
            End If
        Next

        PrintLine(fnum, "BEGIN CROSS-SECTIONS:")
        PrintLine(fnum, "")
        Dim order As New List(Of Integer)
        For k As Integer = 0 To n - 1
            order.Add(k)
        Next
        If reversed Then order.Reverse()

        For pos As Integer = 0 To n - 1
            Dim k As Integer = order(pos)
            Dim sl As C3DFuncs.SampleLineData = SampleLines(k)
            Dim station As Double = sl.m_Station
            If Not reversed Then station = Reach.StartingStation + (Reach.EndingStation - sl.m_Station)

            ' The next cross-section downstream is the next one written.
            Dim chLen As Double = 0.0, lLen As Double = 0.0, rLen As Double = 0.0
            If pos < n - 1 Then
                Dim d As Integer = order(pos + 1)
                chLen = Math.Abs(sl.m_Station - SampleLines(d).m_Station)
                lLen = chLen
                rLen = chLen
                If haveBanks(k) AndAlso haveBanks(d) Then
                    lLen = Math.Abs(leftSta(k) - leftSta(d))
                    rLen = Math.Abs(rightSta(k) - rightSta(d))
                End If
            End If

            PrintLine(fnum, "  CROSS-SECTION:")
            PrintLine(fnum, "    STREAM ID: " & RiverName)
            PrintLine(fnum, "    REACH ID: " & ReachName)
            PrintLine(fnum, "    STATION: " & Num(station))
            PrintLine(fnum, "    NODE NAME: " & sl.m_SampleLineName)
            PrintLine(fnum, "    BANK POSITIONS: " & bankL(k).ToString("0.0000", CultureInfo.InvariantCulture) & ", " & bankR(k).ToString("0.0000", CultureInfo.InvariantCulture))
            PrintLine(fnum, "    REACH LENGTHS: " & Num(lLen) & ", " & Num(chLen) & ", " & Num(rLen))
            PrintLine(fnum, "    CUT LINE:")
            For Each v As C3DFuncs.PointData In sl.m_Vertices
                PrintLine(fnum, "      " & Num(v.m_X) & ", " & Num(v.m_Y))
            Next
            PrintLine(fnum, "    SURFACE LINE:")
            If sl.m_Section.m_Points IsNot Nothing AndAlso sl.m_Section.m_Points.Count > 0 Then
                ' Section offsets run along the cut line from where it crosses the reach, negative
                ' to the left; the cut line may start on either side, or on the reach. It runs to
                ' the right when it goes the way of the reach's right normal (nx, ny) there.
                Dim cx As Double, cy As Double, nx As Double, ny As Double
                Reach.PointLocation(sl.m_Station, 0, cx, cy)
                Reach.PointLocation(sl.m_Station, 1, nx, ny)
                Dim a As C3DFuncs.PointData = sl.m_Vertices(0), b As C3DFuncs.PointData = sl.m_Vertices(sl.m_Vertices.Count - 1)
                Dim toRight As Boolean = (b.m_X - a.m_X) * (nx - cx) + (b.m_Y - a.m_Y) * (ny - cy) > 0
                Dim crossing As Double = DistanceAlong(sl.m_Vertices, cx, cy)
                For Each p As C3DFuncs.SectionPointLocation In sl.m_Section.m_Points
                    Dim x As Double, y As Double
                    PointAlong(sl.m_Vertices, crossing + If(toRight, p.m_Offset, -p.m_Offset), x, y)
                    PrintLine(fnum, "      " & Num(x) & ", " & Num(y) & ", " & Num(p.m_Elevation))
                Next
            End If
            PrintLine(fnum, "  END:")
            PrintLine(fnum, "")
        Next
        PrintLine(fnum, "END CROSS-SECTIONS:")
    End Sub

    ''' <summary>Distance along the vertices to the point of them nearest to X, Y.</summary>
    Private Function DistanceAlong(ByVal Vertices As List(Of C3DFuncs.PointData), ByVal X As Double, ByVal Y As Double) As Double
        Dim best As Double = Double.MaxValue, run As Double = 0.0, result As Double = 0.0
        For k As Integer = 0 To Vertices.Count - 2
            Dim a As C3DFuncs.PointData = Vertices(k)
            Dim b As C3DFuncs.PointData = Vertices(k + 1)
            Dim l As Double = Math.Sqrt((b.m_X - a.m_X) ^ 2 + (b.m_Y - a.m_Y) ^ 2)
            Dim t As Double = If(l = 0, 0, Math.Max(0, Math.Min(1, ((X - a.m_X) * (b.m_X - a.m_X) + (Y - a.m_Y) * (b.m_Y - a.m_Y)) / (l * l))))
            Dim d As Double = Math.Sqrt((a.m_X + (b.m_X - a.m_X) * t - X) ^ 2 + (a.m_Y + (b.m_Y - a.m_Y) * t - Y) ^ 2)
            If d < best Then
                best = d
                result = run + t * l
            End If
            run += l
        Next
        Return result
    End Function

    ''' <summary>
    ''' The plan point at Distance along the vertices (the last vertex past the end).
    ''' </summary>
    Private Sub PointAlong(ByVal Vertices As List(Of C3DFuncs.PointData), ByVal Distance As Double, ByRef X As Double, ByRef Y As Double)
        X = Vertices(0).m_X
        Y = Vertices(0).m_Y
        For k As Integer = 0 To Vertices.Count - 2
            Dim a As C3DFuncs.PointData = Vertices(k)
            Dim b As C3DFuncs.PointData = Vertices(k + 1)
            Dim l As Double = Math.Sqrt((b.m_X - a.m_X) ^ 2 + (b.m_Y - a.m_Y) ^ 2)
            If Distance <= l OrElse k = Vertices.Count - 2 Then
                Dim t As Double = If(l = 0, 0, Math.Min(Distance, l) / l)
                X = a.m_X + (b.m_X - a.m_X) * t
                Y = a.m_Y + (b.m_Y - a.m_Y) * t
                Return
            End If
            Distance -= l
        Next
    End Sub

End Module
