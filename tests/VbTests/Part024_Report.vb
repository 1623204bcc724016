Imports System.IO
Imports System.IO.Compression
Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.Civil.ApplicationServices
Imports Autodesk.Civil.DatabaseServices
Imports Report
Imports Xunit
Imports CadPolyline = Autodesk.AutoCAD.DatabaseServices.Polyline

''' <summary>Drawings with known alignments and profiles for the report tests.</summary>
Friend Module Part024_Drawing
    Private n As Integer

    ''' <summary>A new alignment in the active drawing: a first tangent from a polyline.</summary>
    Public Function NewAlignment(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double) As Alignment
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim plId As ObjectId
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = CType(tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Dim pl As New CadPolyline()
            pl.AddVertexAt(0, New Point2d(x0, y0), 0, 0, 0)
            pl.AddVertexAt(1, New Point2d(x1, y1), 0, 0, 0)
            plId = ms.AppendEntity(pl)
            tr.AddNewlyCreatedDBObject(pl, True)
            tr.Commit()
        End Using
        n += 1
        Dim id As ObjectId = Alignment.Create(CivilApplication.ActiveDocument, New PolylineOptions With {.PlineId = plId}, "Test " & n, "", "0", "Standard", "Standard")
        Return CType(id.GetObject(OpenMode.ForWrite), Alignment)
    End Function

    ''' <summary>A finished-ground profile of the alignment: PVIs (station, elevation, curve length).</summary>
    Public Function NewProfile(ByVal a As Alignment, ByVal ParamArray pvis As Double()()) As AeccProfile
        n += 1
        Dim id As ObjectId = Profile.CreateByLayout("Profile " & n, CivilApplication.ActiveDocument, a.Name, "0", "Standard", "Standard")
        Dim p As Profile = CType(id.GetObject(OpenMode.ForWrite), Profile)
        For Each v As Double() In pvis
            p.PVIs.AddPVI(v(0), v(1)).VerticalCurveLength = v(2)
        Next
        Return CType(p.AcadObject, AeccProfile)
    End Function
End Module

<Collection("Part024")>
Public Class Part024_Report

    ''' <summary>Tangent east 100, a 90° left curve of radius 100, tangent north 100.</summary>
    <Fact>
    Public Sub HorizontalAlignmentReportListsTangentsAndCurve()
        Dim a As Alignment = NewAlignment(0, 0, 100, 0)
        a.AddArc(100, Math.PI * 50, False)
        a.AddTangent(100)
        Dim path As String = System.IO.Path.GetTempFileName()
        Using sw As New StreamWriter(path)
            AcAlignment_ExtractData.ExtractData_Txt(CType(a.AcadObject, AeccAlignment), a.StartingStation, a.EndingStation, sw)
        End Using
        Dim text As String = File.ReadAllText(path)
        Assert.Contains("Curve (2)", text)
        Assert.Matches("BC\s+N 0\.0000\s+E 100\.0000\s+1\+00\.00", text)
        Assert.Matches("CTR\s+N 100\.0000\s+E 100\.0000", text)
        Assert.Matches("PI\s+N 0\.0000\s+E 200\.0000", text)
        Assert.Matches("Radius\s+100\.000", text)
        Assert.Matches("Delta\s+90°00'00""\(LT\)", text)
        Assert.Matches("EC\s+N 100\.0000\s+E 200\.0000\s+2\+57\.08", text)

        ' Spirals of 50 into and out of a radius of 100, the second ending the alignment and the range: p, k, and k' the spiral's A = √(100 · 50).
        a = NewAlignment(0, 0, 100, 0)
        a.AddSpiralCurveSpiral(50, 100, 50, 50, False)
        Using sw As New StreamWriter(path)
            AcAlignment_ExtractData.ExtractData_Txt(CType(a.AcadObject, AeccAlignment), a.StartingStation, a.EndingStation, sw)
        End Using
        Assert.Matches("Spiral-Out[\s\S]+p\s+1\.039.\s+k\s+24\.948.\s+k'\s+70\.711", File.ReadAllText(path))
    End Sub

    ''' <summary>
    ''' The HTML report up to the end of the curve (raw 257.08) of tangent, curve, tangent, with an equation at 50 (ahead 10+00):
    ''' the first tangent is split there and its last 50 given; the alignment's end (13+07.08) lies past the range and is not given.
    ''' </summary>
    <Fact>
    Public Sub HtmlAlignmentReportSplitsATangentAtAnEquationAndStopsAtTheRange()
        Dim a As Alignment = NewAlignment(0, 0, 100, 0)
        a.AddArc(100, Math.PI * 50, False)
        a.AddTangent(100)
        a.StationEquations.Add(50, 50, 1000, StationEquationType.Increasing)
        Dim html As String = ReportConverter.GetRandomTempHtmlPath(), txt As String = html & ".txt"
        Dim rw As New ReportWriter(html)
        rw.HtmlBegin() : rw.BodyBegin()
        AcAlignment_ExtractData.ExtractData_Html(CType(a.AcadObject, AeccAlignment), 0, 100 + Math.PI * 50, rw)
        rw.BodyEnd() : rw.HtmlEnd()
        ReportConverter.GenerateReportFileFromHTML(html, txt, ReportConverter.FileType.Text)
        Dim text As String = File.ReadAllText(txt)
        Assert.Matches("50\.000'\s+N 0\.0000\s+E 50\.0000\s+0\+50\.00\s+\*\*Station Equation\*\*", text)
        Assert.Matches("Station Ahead: 10\+00\.00\s+N 90°00'00"" E\s+50\.000'\s+N 0\.0000\s+E 100\.0000\s+10\+50\.00\s+Line \(1\)", text)
        Assert.Matches("EC\s+N 100\.0000\s+E 200\.0000\s+12\+07\.08", text)
        Assert.DoesNotContain("13+07.08", text)

        ' Spirals of 50 into and out of a radius of 100, the second ending the alignment and the range: k' is the spiral's A = √(100 · 50).
        a = NewAlignment(0, 0, 100, 0)
        a.AddSpiralCurveSpiral(50, 100, 50, 50, False)
        rw = New ReportWriter(html)
        rw.HtmlBegin() : rw.BodyBegin()
        AcAlignment_ExtractData.ExtractData_Html(CType(a.AcadObject, AeccAlignment), a.StartingStation, a.EndingStation, rw)
        rw.BodyEnd() : rw.HtmlEnd()
        ReportConverter.GenerateReportFileFromHTML(html, txt, ReportConverter.FileType.Text)
        Assert.Matches("Spiral-Out[\s\S]+k\s+24\.948.\s+k'\s+70\.711", File.ReadAllText(txt))
    End Sub

    ''' <summary>
    ''' A session's PLINE and ALIGNMENT (radius 200), then the report: the 45° bend at 300,0 takes an arc (tangent 82.843);
    ''' the next 45° bend, 58.579 of tangent left, stays sharp: lines 58.579 to 400,100 and 200 to 400,300.
    ''' </summary>
    <Fact>
    Public Sub HorizontalAlignmentReportKeepsBendSharpWhereTheArcDoesNotFit()
        Dim path As String = System.IO.Path.GetTempFileName() & ".txt"
        RunSession("NETLOAD CivilHost.dll", "NETLOAD Report.dll", "PLINE", "0,0", "300,0", "400,100", "400,300", "", "ALIGNMENT", "Bends", "LAST", "200",
            "AeccReportHorizAlign", "SET TextBox_SaveReport " & path, "CLICK Button_CreateReport", "CLICK Button_Done")
        Dim text As String = File.ReadAllText(path)
        Assert.Matches("EC\s+N 58\.5786\s+E 358\.5786\s+3\+74\.24", text)
        Assert.Matches("Line \(3\)\s+N 45°00'00"" E\s+58\.579'\s+N 100\.0000\s+E 400\.0000\s+4\+32\.82", text)
        Assert.Matches("N 0°00'00"" E\s+200\.000'\s+N 300\.0000\s+E 400\.0000\s+6\+32\.82\s+Line \(4\)", text)
    End Sub

    ''' <summary>
    ''' The text report of tangent, curve, tangent gives the alignment's end point (3+57.08) only when the range reaches it:
    ''' not up to the end of the curve (2+57.08).
    ''' </summary>
    <Fact>
    Public Sub TextAlignmentReportGivesTheEndPointOnlyWhenTheRangeReachesIt()
        Dim a As Alignment = NewAlignment(0, 0, 100, 0)
        a.AddArc(100, Math.PI * 50, False)
        a.AddTangent(100)
        For Each dEnd As Double In {a.EndingStation, 100 + Math.PI * 50}
            Dim path As String = System.IO.Path.GetTempFileName()
            Using sw As New StreamWriter(path)
                AcAlignment_ExtractData.ExtractData_Txt(CType(a.AcadObject, AeccAlignment), a.StartingStation, dEnd, sw)
            End Using
            Assert.Equal(dEnd = a.EndingStation, File.ReadAllText(path).Contains("3+57.08"))
        Next
    End Sub

    ''' <summary>Crest at station 200: +2% in, -2% out, a 100 long curve.</summary>
    <Fact>
    Public Sub PviCurveReportGivesCurveData()
        Dim a As Alignment = NewAlignment(0, 0, 400, 0)
        Dim p As AeccProfile = NewProfile(a, {0, 100, 0}, {200, 104, 100}, {400, 100, 0})
        ProfPVICurve_ExtractData.ExtractData(p, 0, 400)
        Dim rows = ProfPVICurve_ExtractData.ProfileDataArr
        Assert.Null(rows(0)(3))
        Dim c = rows(1)(3)
        Assert.Equal(AeccProfileVerticalCurveType.aeccCrest, c(0))
        Assert.Equal({"1+50.00", "103.000", "2+50.00", "103.000", "2+00.00", "103.500"}, {c(1), c(2), c(3), c(4), c(5), c(6)})
        Assert.Null(c(7))
        Assert.Equal({"2.00%", "4.00%", "100.000", "25.000"}, {c(9), c(10), c(11), c(12)})
        Assert.Equal("-2.00%", rows(1)(2))
        Assert.Null(rows(3))
    End Sub

    ''' <summary>The criteria report of a crest (+2% in, -1% out, 100 long) at 50 mph.</summary>
    <Fact>
    Public Sub ProfileCriteriaReportGivesSightDistances()
        Dim a As Alignment = NewAlignment(0, 0, 400, 0)
        Dim p As AeccProfile = NewProfile(a, {0, 100, 0}, {200, 104, 100}, {400, 102, 0})
        p.UseDesignCriteriaFile = True : p.DesignSpeedBased = True
        CType(a.GetProfileIds()(0).GetObject(OpenMode.ForWrite), Profile).PVIs(1).DesignSpeed = 50
        AcProfile_ExtractData.ExtractData(p, 0, 400)
        Dim crest = CType(AcProfile_ExtractData.pviList(200.0), AcProfile_ExtractData.PVIData)
        Assert.Equal({"PVI - 2 (Crest)", "430", "1800", "271.53", "500"}, {crest.pvi, crest.reqSSD, crest.reqPSD, crest.calcSSD, crest.requredLength})
        Dim high = CType(AcProfile_ExtractData.pviList.GetByIndex(2), AcProfile_ExtractData.PVIData)
        Assert.Equal({"High Point", "2+16.67", "103.67"}, {high.pvi, high.station, high.elevation})
    End Sub

    ''' <summary>Equations at raw 100 (back 1+00, ahead 10+00) and raw 200 (back 11+00, ahead 20+00): the rows give each back and ahead station.</summary>
    <Fact>
    Public Sub ProfileCriteriaReportGivesTheStationsOfEachEquation()
        Dim a As Alignment = NewAlignment(0, 0, 400, 0)
        a.StationEquations.Add(100, 100, 1000, StationEquationType.Increasing)
        a.StationEquations.Add(200, 1100, 2000, StationEquationType.Increasing)
        AcProfile_ExtractData.ExtractData(NewProfile(a, {0, 100, 0}, {400, 104, 0}), 0, 400)
        Assert.Equal("11+00.00<BR>20+00.00", CType(AcProfile_ExtractData.pviList(200.0), AcProfile_ExtractData.PVIData).station)
    End Sub

    ''' <summary>Two parallel alignments 10 apart, every 50.</summary>
    <Fact>
    Public Sub OffsetReportGivesOffsetsAtEachStation()
        Dim a1 As Alignment = NewAlignment(0, 0, 100, 0)
        Dim a2 As Alignment = NewAlignment(0, 10, 100, 10)
        AlignOffset_ExtractData.ExtractData(a1.Name, a2.Name, 0, 0, "0+00.00", "1+00.00", 50, False, "+")
        Dim offsets As New List(Of String)
        For Each row As AlignOffset_ExtractData.AlignmentData In AlignOffset_ExtractData._data.Values
            offsets.Add(row.Sta1_Raw & " " & row.Sta2_Raw & " " & row.Offset)
        Next
        Assert.Equal({"0+00.00 0+00.00 -10.000'", "0+50.00 0+50.00 -10.000'", "1+00.00 1+00.00 -10.000'"}, offsets)
    End Sub

    ''' <summary>
    ''' With geometry points, up to 1+00: the offset alignment runs back from 200,10 to 40,10. Its end gives a row at 0+40,
    ''' 10 off; the main alignment's end (2+00) lies past the range and gives none.
    ''' </summary>
    <Fact>
    Public Sub OffsetReportGeometryRowsStayInTheRangeAndOnTheOffsetAlignment()
        Dim a1 As Alignment = NewAlignment(0, 0, 200, 0)
        Dim a2 As Alignment = NewAlignment(200, 10, 40, 10)
        AlignOffset_ExtractData.ExtractData(a1.Name, a2.Name, 0, 0, "0+00.00", "1+00.00", 50, True, "+")
        Dim rows As New List(Of String)
        For Each row As AlignOffset_ExtractData.AlignmentData In AlignOffset_ExtractData._data.Values
            rows.Add(row.Sta1_Raw & " " & row.Sta2_Raw & " " & row.Offset)
        Next
        Assert.Equal({"0+40.00 1+60.00 -10.000'", "0+50.00 1+50.00 -10.000'", "1+00.00 1+00.00 -10.000'"}, rows)
    End Sub

    ''' <summary>
    ''' A corridor made by the host's CORRIDOR command over a V-channel surface (bottom 15 right of the
    ''' baseline at 97, sides rising 25%): profile 100 to 102 over 200, 5 wide lanes at -2%, daylight
    ''' 2:1 in cut and fill. At station 50 the crown is at 100.5 and the lane edges at 100.4; on the left
    ''' the ground (102 at the edge) is above, the cut 100.4 + d/2 = 102 + d/4 meets it 6.4 out; on the
    ''' right it is below (99.5), the fill 100.4 - d/2 = 99.5 - d/4 meets it 3.6 out.
    ''' </summary>
    <Fact>
    Public Sub SlopeStakeReportGivesCorridorPointsAndCatchPoints()
        Dim a As Alignment = NewAlignment(0, 0, 200, 0)
        Dim p As AeccProfile = NewProfile(a, {0, 100, 0}, {200, 102, 0})
        Dim surface As String = "V " & Guid.NewGuid().ToString("N"), corridor As String = "Road " & Guid.NewGuid().ToString("N")
        Dim s As TinSurface = CType(TinSurface.Create(a.Database, surface).GetObject(OpenMode.ForWrite), TinSurface)
        For Each y As Double() In {New Double() {-15, 40, 110.75}, New Double() {-15, -50, 105.75}}
            s.AddTriangle(New Point3d(-10, y(0), 97), New Point3d(210, y(0), 97), New Point3d(210, y(1), y(2)))
            s.AddTriangle(New Point3d(-10, y(0), 97), New Point3d(210, y(1), y(2)), New Point3d(-10, y(1), y(2)))
        Next
        SampleLine.Create("SL 50", SampleLineGroup.Create("Group", a.ObjectId), New Point2dCollection From {New Point2d(50, 30), New Point2d(50, -30)})
        HostInput.Use(New StringReader(String.Join(vbLf, {corridor, a.Handle.ToString(), p.Name, surface, "Crown", "Lane", "Both", "5", "-2", "ETW", "Top",
                                                          "Daylight", "Both", "2", "2", "Daylight", "Daylight", ""}) & vbLf))
        Autodesk.Civil.Runtime.HostCommands.CorridorCommand()
        Dim b As CBaseline = CorridorSlopeStake_ExtractData.GetCorridors().Single(Function(c) c.mObject.Name = corridor).mBaselines.Values.Single()
        CorridorSlopeStake_ExtractData.ExtractData(b, b.mSampleLineGroups("Group"), ReportApplication.AeccXDatabase.Surfaces.Item(surface), 0, 200)
        Dim sec As Slope_SectionData = CorridorSlopeStake_ExtractData.Sections(50.0)
        Assert.Equal({"Crown", "100.500", "C 0.250"}, {sec.CenterLineInfo.m_sCodes, sec.CenterLineInfo.m_sElevationString, sec.CenterLineInfo.m_sPointCodeCutFill})
        Dim left As Slope_PointData = sec.LeftPoints.Values.Last(), right As Slope_PointData = sec.RightPoints.Values.Last()
        Assert.Equal({"Daylight", "-11.400", "103.600", "3.200"}, {left.m_sCodes, left.m_sOffset, left.m_sElevationString, left.m_sPointCodeDeltaY})
        Assert.Equal({"Cut", "6.400", "2.00:1"}, {sec.LeftEndInfo.EndType, sec.LeftEndInfo.DeltaOffset, sec.LeftEndInfo.EndSlope})
        Assert.Equal({"Daylight", "8.600", "98.600", "1.800"}, {right.m_sCodes, right.m_sOffset, right.m_sElevationString, right.m_sPointCodeDeltaY})
        Assert.Equal({"Fill", "3.600", "2.00:1"}, {sec.RightEndInfo.EndType, sec.RightEndInfo.DeltaOffset, sec.RightEndInfo.EndSlope})
        Assert.Equal({"-2.00%", "F 0.900"}, {sec.RightPoints.Values.First().m_sSlope, sec.RightPoints.Values.First().m_sPointCodeCutFill})
        Assert.Equal({"Crown", "ETW"}, b.mLinkCodesGroups("Top").mPointCodes)
    End Sub

    Private Shared Function SectionPoint(ByVal codes As String, ByVal offset As Double, ByVal elevation As Double) As Slope_PointData
        Dim pd As New Slope_PointData()
        pd.Fill(codes, offset, elevation)
        Return pd
    End Function

    ''' <summary>
    ''' The rules of one section over ground at 100 left of the baseline and 101 right of it: a
    ''' baseline point a hair below 0 is the centre; slopes run out from the point before; a link
    ''' given from its outer end is turned; cut or fill follows the ground at the hinge against the
    ''' design; a side that does not end on the ground has no catch point.
    ''' </summary>
    <Fact>
    Public Sub SlopeStakeSectionSidesAndCatchPoints()
        Dim ground As Func(Of Double, Double) = Function(off As Double) If(off < 0, 100.0, 101.0)
        Dim points As New List(Of Slope_PointData) From {SectionPoint("CL", -0.0000001, 100.5), SectionPoint("EL", -4, 100.42), SectionPoint("DL", -4.84, 100),
                                                          SectionPoint("ER", 4, 100.42), SectionPoint("DR", 5.16, 101)}
        Dim links As New List(Of LinkInfo) From {New LinkInfo("Top", New Point2d(-0.0000001, 100.5), New Point2d(-4, 100.42)), New LinkInfo("Daylight", New Point2d(-4.84, 100), New Point2d(-4, 100.42)),
                                                 New LinkInfo("Top", New Point2d(-0.0000001, 100.5), New Point2d(4, 100.42)), New LinkInfo("Daylight", New Point2d(4, 100.42), New Point2d(5.16, 101))}
        Dim sec As Slope_SectionData = CorridorSlopeStake_ExtractData.BuildSection(points, links, ground)
        Assert.Equal({"CL", "F 0.500"}, {sec.CenterLineInfo.m_sCodes, sec.CenterLineInfo.m_sPointCodeCutFill})
        Assert.Equal({"EL", "DL"}, sec.LeftPoints.Values.Select(Function(pd) pd.m_sCodes))
        Assert.Equal({"-2.00%", "-50.00%"}, sec.LeftPoints.Values.Select(Function(pd) pd.m_sSlope))
        Assert.Equal({"Fill", "0.840", "2.00:1", "0.420"}, {sec.LeftEndInfo.EndType, sec.LeftEndInfo.DeltaOffset, sec.LeftEndInfo.EndSlope, points(2).m_sPointCodeDeltaY})
        Assert.Equal({"Cut", "1.160", "2.00:1", "0.580"}, {sec.RightEndInfo.EndType, sec.RightEndInfo.DeltaOffset, sec.RightEndInfo.EndSlope, points(4).m_sPointCodeDeltaY})

        sec = CorridorSlopeStake_ExtractData.BuildSection({points(0), points(3)}.ToList(), {links(2)}.ToList(), ground)
        Assert.Equal({"ER"}, sec.RightPoints.Values.Select(Function(pd) pd.m_sCodes))
        Assert.Null(sec.RightEndInfo.EndType)
        Assert.Null(sec.LeftEndInfo.EndType)
    End Sub

    <Fact>
    Public Sub ReportWriterTableConvertsToTextWordAndPdf()
        Dim html As String = ReportConverter.GetRandomTempHtmlPath()
        Dim rw As New ReportWriter(html)
        rw.HtmlBegin() : rw.BodyBegin()
        rw.RenderLine("Report & data", True)
        rw.TableBegin("1", "100%")
        rw.TrBegin() : rw.RenderTd("Station", True, "left") : rw.RenderTd("1+00.00", False, "right", 10, 6, 10) : rw.TrEnd()
        rw.TableEnd()
        rw.BodyEnd() : rw.HtmlEnd()
        Assert.Contains("style=""padding-left:10px;padding-top:6px;padding-right:10px;""", File.ReadAllText(html))

        Dim txt As String = html & ".txt", doc As String = html & ".doc", pdf As String = html & ".pdf"
        ReportConverter.GenerateReportFileFromHTML(html, txt, ReportConverter.FileType.Text)
        Assert.Equal("Report & data" & vbCrLf & "Station" & vbTab & "1+00.00" & vbCrLf, File.ReadAllText(txt))
        ReportConverter.GenerateReportFileFromHTML(html, doc, ReportConverter.FileType.Doc)
        Using z As ZipArchive = ZipFile.OpenRead(doc)
            Dim body As String = New StreamReader(z.GetEntry("word/document.xml").Open()).ReadToEnd()
            Assert.Contains("<w:tbl>", body)
            Assert.Contains(">1+00.00<", body)
        End Using
        ReportConverter.GenerateReportFileFromHTML(html, pdf, ReportConverter.FileType.Pdf)
        Dim pdfText As String = File.ReadAllText(pdf)
        Assert.StartsWith("%PDF-1.4", pdfText)
        Assert.Contains("(Station  1+00.00) '", pdfText)
    End Sub

    <Fact>
    Public Sub FormatsFollowSettings()
        Assert.Equal("N 45°00'00"" E", ReportFormat.FormatDirection(Math.PI / 4, Autodesk.Land.AeccAngleUnitType.aeccDegrees, 4, 0, 1, 0, 0, 0, 0, 0, False))
        Assert.Equal("S 30°00'00"" W", ReportFormat.FormatDirection(-2 * Math.PI / 3, Autodesk.Land.AeccAngleUnitType.aeccDegrees, 4, 0, 1, 0, 0, 0, 0, 0, False))
        Assert.Equal("12.35", ReportFormat.FormatDistance(12.345, 0, 2, AeccRoundingType.aeccRoundingNormal, 0, False))
        Assert.Equal("12.34", ReportFormat.FormatDistance(12.349, 0, 2, AeccRoundingType.aeccRoundingTruncate, 0, False))
        Assert.Equal("(1.50)", ReportFormat.FormatDistance(-1.5, 0, 2, 0, AeccSignType.aeccSignBracketed, False))
        Assert.Equal("12+34.50", ReportUtilities.FormatStation(1234.5))
    End Sub

    <Fact>
    Public Sub MetesAndBoundsDescribesEachCourse()
        Dim pl As New CadPolyline()
        pl.AddVertexAt(0, New Point2d(0, 0), 0, 0, 0)
        pl.AddVertexAt(1, New Point2d(0, 100), 0, 0, 0)
        pl.AddVertexAt(2, New Point2d(100, 100), 0, 0, 0)
        pl.AddVertexAt(3, New Point2d(100, 0), 0, 0, 0)
        pl.Closed = True
        Dim text As String = MetesAndBounds.Describe(pl)
        Assert.Contains("Course 1: N 0°00'00"" E  100.000", text)
        Assert.Contains("Course 2: N 90°00'00"" E  100.000", text)
        Assert.Contains("Course 4: N 90°00'00"" W  100.000", text)
        Assert.Contains("Area: 10000.00 sq.ft", text)
    End Sub
End Class

''' <summary>The report tests share the active drawing and open forms: they run alone.</summary>
<CollectionDefinition("Part024", DisableParallelization:=True)>
Public Class Part024_Collection
End Class
