Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.Civil.ApplicationServices
Imports Autodesk.Civil.DatabaseServices
Imports AeccHydroFeatures
Imports AeccHydroFeaturesLib
Imports Xunit
Imports CoreApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports HostInput = Autodesk.AutoCAD.ApplicationServices.HostInput

' The windows of these tests share one message loop and the host's prompt input.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The hydrology plug-in's jobs through its dialogs: the HEC-RAS import of an SDF file, the .geo
''' export of the imported reach, and the stage-storage table of a basin from its contours.
''' </summary>
<Collection("Part026")>
Public Class Part026_HydroFeatures
    Implements IDisposable

    Private WithEvents answerer As New Timer() With {.Interval = 50}
    Private fileToPick As String

    ''' <summary>File dialogs get fileToPick; message boxes are closed.</summary>
    Private Sub answerer_Tick(sender As Object, e As EventArgs) Handles answerer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                f.Close()
            ElseIf f.GetType().Name = "DialogForm" AndAlso fileToPick IsNot Nothing Then
                f.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ElementAt(1).Text = fileToPick
                f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
            End If
        Next
    End Sub

    Private Shared Sub Click(f As Form, name As String)
        CType(f.Controls.Find(name, True).Single(), Button).PerformClick()
    End Sub

    Private Shared Function Db() As Database
        Return CoreApp.DocumentManager.MdiActiveDocument.Database
    End Function

    Private Shared Function Named(Of T As Autodesk.Civil.DatabaseServices.Entity)(name As String) As T
        Return Db().AllObjects.OfType(Of T)().FirstOrDefault(Function(o) o.Name = name)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

    Private Const Sdf As String =
        "# RAS export file" & vbLf & "BEGIN HEADER:" & vbLf & "  NUMBER OF PROFILES: 2" & vbLf & "  PROFILE NAMES:" & vbLf & "   PF1" & vbLf & "   PF2" & vbLf & "END HEADER:" & vbLf &
        "BEGIN STREAM NETWORK:" & vbLf & " STREAM ID: P26Creek" & vbLf & " REACH ID: Upper" & vbLf & " CENTERLINE:" & vbLf &
        " 1000.0, 900.0, 0.0" & vbLf & " 1000.0, 700.0, 0.0" & vbLf & " 1000.0, 500.0, 0.0" & vbLf & " END:" & vbLf & "ENDSTREAMNETWORK:" & vbLf &
        "BEGIN CROSS-SECTIONS:" & vbLf &
        "  CROSS-SECTION:" & vbLf & "    STREAM ID: P26Creek" & vbLf & "    REACH ID: Upper" & vbLf & "    STATION: 400" & vbLf &
        "    WATER ELEVATION: 104.5, 105.5" & vbLf & "    WATER SURFACE EXTENTS:" & vbLf & "      950.0, 900.0, 1050.0, 900.0" & vbLf & "      940.0, 900.0, 1060.0, 900.0" & vbLf & "  END:" & vbLf &
        "  CROSS-SECTION:" & vbLf & "    STREAM ID: P26Creek" & vbLf & "    REACH ID: Upper" & vbLf & "    STATION: 200" & vbLf &
        "    WATER ELEVATION: 102.5, 103.5" & vbLf & "    WATER SURFACE EXTENTS:" & vbLf & "      955.0, 700.0, 1045.0, 700.0" & vbLf & "      945.0, 700.0, 1055.0, 700.0" & vbLf & "  END:" & vbLf &
        "  CROSS-SECTION:" & vbLf & "    STREAM ID: P26Creek" & vbLf & "    REACH ID: Upper" & vbLf & "    STATION: 0" & vbLf &
        "    WATER ELEVATION: 100.5, 101.5" & vbLf & "    WATER SURFACE EXTENTS:" & vbLf & "      960.0, 500.0, 1040.0, 500.0" & vbLf & "      950.0, 500.0, 1050.0, 500.0" & vbLf & "  END:" & vbLf &
        "END CROSS-SECTIONS:" & vbLf

    ''' <summary>Imports the SDF through the import dialog (once for all tests) and returns the alignment.</summary>
    Private Function ImportCreek() As Alignment
        Dim existing As Alignment = Named(Of Alignment)("P26Creek")
        If existing IsNot Nothing Then Return existing
        fileToPick = Path.Combine(Path.GetTempPath(), "Part026_Creek.sdf")
        File.WriteAllText(fileToPick, Sdf)
        answerer.Start()
        Dim dlg As New AeccHECRASImport()
        dlg.Show()
        Click(dlg, "Browse")
        Assert.Equal("2", dlg.Controls.Find("ProfCount", True).Single().Text.Trim())
        Assert.Equal("3", dlg.Controls.Find("SectCount", True).Single().Text)
        Click(dlg, "ImportButton")
        dlg.Close()
        Return Named(Of Alignment)("P26Creek")
    End Function

    <Fact> Public Sub ImportMakesTheReachItsProfilesAndWaterLines()
        Dim reach As Alignment = ImportCreek()
        Assert.NotNull(reach)
        Assert.Equal("RASimport", CType(reach.SiteId.GetObject(OpenMode.ForRead), Site).Name)
        ' Reversed: stations grow upstream, from the last centerline point.
        Dim x As Double, y As Double
        reach.PointLocation(0, 0, x, y)
        Assert.Equal(500.0, y, 6)
        Assert.Equal(400.0, reach.EndingStation, 6)
        Dim pf1 As Profile = Db().AllObjects.OfType(Of Profile)().Single(Function(p) p.Name = "PF1" AndAlso p.AlignmentId = reach.ObjectId)
        Assert.Equal({0.0, 200.0, 400.0}, pf1.PVIs.Select(Function(p) p.Station).ToArray())
        Assert.Equal({100.5, 102.5, 104.5}, pf1.PVIs.Select(Function(p) p.Elevation).ToArray())
        Dim lines = Db().AllObjects.OfType(Of Line)().Where(Function(l) l.Layer = "P26Creek-PF2").ToList()
        Assert.Equal(3, lines.Count)
        Assert.Contains(lines, Function(l) l.StartPoint = New Point3d(940, 900, 105.5) AndAlso l.EndPoint = New Point3d(1060, 900, 105.5))
    End Sub

    ''' <summary>A second Browse lists the streams of the new file, each once, also one whose name begins another's.</summary>
    <Fact> Public Sub BrowseAgainListsEachStreamOfTheNewFile()
        Dim second As String = Path.Combine(Path.GetTempPath(), "Part026_TwoStreams.sdf")
        ' Streams P26CreekWest (the last cross-section) and P26Creek (the first two).
        File.WriteAllText(second, Sdf.Replace(vbLf & " STREAM ID: P26Creek", vbLf & " STREAM ID: P26CreekWest" & vbLf & " STREAM ID: P26Creek").Replace(
            "P26Creek" & vbLf & "    REACH ID: Upper" & vbLf & "    STATION: 0", "P26CreekWest" & vbLf & "    REACH ID: Upper" & vbLf & "    STATION: 0"))
        fileToPick = Path.Combine(Path.GetTempPath(), "Part026_Creek.sdf")
        File.WriteAllText(fileToPick, Sdf)
        answerer.Start()
        Dim dlg As New AeccHECRASImport()
        dlg.Show()
        Click(dlg, "Browse")
        fileToPick = second
        Click(dlg, "Browse")
        Assert.Equal({"P26Creek", "P26CreekWest"}, CType(dlg.Controls.Find("Streamnames", True).Single(), ComboBox).Items.Cast(Of String)().ToArray())
        Assert.Equal("2", dlg.Controls.Find("SectCount", True).Single().Text)
    End Sub

    ''' <summary>The file's period decimals keep their value where the decimal mark is a comma.</summary>
    <Fact> Public Sub ImportReadsPeriodDecimalsUnderACommaCulture()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        fileToPick = Path.Combine(Path.GetTempPath(), "Part026_Komma.sdf")
        File.WriteAllText(fileToPick, Sdf.Replace("P26Creek", "P26Komma"))
        answerer.Start()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim dlg As New AeccHECRASImport()
            dlg.Show()
            Click(dlg, "Browse")
            Click(dlg, "ImportButton")
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal(400.0, Named(Of Alignment)("P26Komma").EndingStation, 6)
        Assert.Contains(Db().AllObjects.OfType(Of Line)(), Function(l) l.Layer = "P26Komma-PF2" AndAlso l.StartPoint = New Point3d(940, 900, 105.5))
    End Sub

    <Fact> Public Sub ExportWritesTheReachAndItsSectionsToAGeoFile()
        Dim reach As Alignment = ImportCreek()
        ' The host's part: a V-shaped ground surface and three sample lines across the reach.
        Dim ground As TinSurface = CType(TinSurface.Create(Db(), "P26Ground").GetObject(OpenMode.ForWrite), TinSurface)
        Dim a As New Point3d(900, 450, 112), b As New Point3d(1000, 450, 100), c As New Point3d(1100, 450, 112)
        Dim d As New Point3d(900, 950, 122), e As New Point3d(1000, 950, 110), f As New Point3d(1100, 950, 122)
        ground.AddTriangle(a, b, e) : ground.AddTriangle(a, e, d) : ground.AddTriangle(b, c, f) : ground.AddTriangle(b, f, e)
        Dim group As ObjectId = SampleLineGroup.Create("P26Sections", reach.ObjectId)
        For Each yy As Double In {500.0, 700.0, 900.0}
            SampleLine.Create("SL" & yy, group, New Point2dCollection From {New Point2d(950, yy), New Point2d(1050, yy)})
        Next
        Dim geo As String = Path.Combine(Path.GetTempPath(), "Part026_Creek.geo")
        File.Delete(geo)
        Assert.True(C3DFuncs.ExportHECRASInfo(geo, "Creek", "P26Ground", "P26Creek", "RASimport", "P26Sections"))
        Dim text As String = File.ReadAllText(geo)
        Assert.Contains("NUMBER OF CROSS-SECTIONS: 3", text)
        ' The centerline runs upstream first, with the surface elevation and the river station.
        Assert.Contains("    CENTERLINE:" & vbCrLf & "      1000.00, 900.00, 109.00, 400.00" & vbCrLf & "      1000.00, 700.00, 105.00, 200.00", text.Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
        Dim firstSection As String = text.Substring(text.IndexOf("  CROSS-SECTION:"))
        Assert.Contains("STATION: 400.00", firstSection.Substring(0, 120))
        Assert.Contains("REACH LENGTHS: 200.00, 200.00, 200.00", firstSection)
        Assert.Contains("1000.00, 900.00, 109.00", firstSection)
        Assert.Contains("950.00, 900.00, 115.00", firstSection)

        ' In the dialog, a surface other than the first and a bank (the reach) picked stay when the surface list is opened.
        TinSurface.Create(Db(), "P26Other")
        Dim dlg As New AlignToHECRAS()
        dlg.Show()
        Dim surfaces As ComboBox = CType(dlg.Controls.Find("SurfaceCB", True).Single(), ComboBox), left As CheckBox = CType(dlg.Controls.Find("TB_LeftBank", True).Single(), CheckBox)
        surfaces.SelectedIndex = surfaces.Items.IndexOf("P26Other")
        CType(dlg.Controls.Find("CHKBanks", True).Single(), CheckBox).Checked = True
        HostInput.Use(New StringReader(reach.Handle.ToString() & vbLf))
        left.Checked = True
        surfaces.DroppedDown = True
        Assert.Equal({"P26Other", "True"}, {surfaces.Text, left.Checked.ToString()})
    End Sub

    ''' <summary>The export in a runner session: the dialog hides itself for the save dialog and for each bank pick (the first one cancelled).</summary>
    <Fact> Public Sub ExportSessionWritesTheBanksPickedAfterACancelledSave()
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        File.WriteAllText(Path.Combine(dir, "creek.sdf"), Sdf)
        Dim geo As String = Path.Combine(dir, "creek.geo")
        ' A V-shaped ground 100 + |x - 1000| / 10; handles of a fresh session: alignment 117, bank polylines 125 (x = 980) and 126 (x = 1030).
        Dim output As String = RunSession(CreekSession(dir).Concat({
            "SAMPLELINES", "117", "Sections", "950,800", "1050,800", "", "PLINE", "980,950", "980,450", "", "PLINE", "1030,950", "1030,450", "",
            "AeccExportHECRAS", "CLICK Export", "CLICK Cancel", "CLICK CHKBanks", "CLICK TB_LeftBank", "ESC", "CLICK TB_LeftBank", "125", "CLICK TB_RightBank", "126",
            "CLICK Export", "FILE " & geo, "CLICK Button_OK"}).ToArray())
        Assert.Contains("Stream exported to " & geo, output)
        Dim text As String = File.ReadAllText(geo)
        ' Banks at 30 and 80 of the 100 across the sample line.
        Assert.Contains("BANK POSITIONS: 0.3000, 0.8000", text)
        Assert.Contains("1050.00, 800.00, 105.00", text)
    End Sub

    ''' <summary>A siteless reach keeps its sample line group for a second export after its banks were made into alignments.</summary>
    <Fact> Public Sub ExportSessionFindsASitelessReachAgainAfterItsBanks()
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim geo As String = Path.Combine(dir, "again.geo")
        ' Handles: alignment 115 (drawn on polyline 110), bank polylines 119 and 11A.
        RunSession(CreekSession(dir).Take(3).Concat({"PLINE", "1000,900", "1000,500", "", "ALIGNMENT", "Creek", "LAST", ""}).Concat(CreekSession(dir).Skip(9)).Concat({
            "SAMPLELINES", "115", "Sections", "950,800", "1050,800", "", "PLINE", "980,950", "980,450", "", "PLINE", "1030,950", "1030,450", "",
            "AeccExportHECRAS", "CLICK CHKBanks", "CLICK TB_LeftBank", "119", "CLICK TB_RightBank", "11A", "CLICK Export", "FILE " & Path.Combine(dir, "banks.geo"), "CLICK Button_OK",
            "AeccExportHECRAS", "SET SiteCB <None>", "CLICK Export", "FILE " & geo, "CLICK Button_OK"}).ToArray())
        Assert.Contains("BANK POSITIONS: 0.3000, 0.8000", File.ReadAllText(Path.Combine(dir, "banks.geo")))
        Assert.Contains("NODE NAME: Sample Line-1", File.ReadAllText(geo))
    End Sub

    ''' <summary>The first lines of a session: the creek imported from dir's creek.sdf and a V-shaped ground "EG" 100 + |x - 1000| / 10.</summary>
    Private Shared Function CreekSession(ByVal dir As String) As String()
        Return {"NETLOAD CivilHost.dll", "NETLOAD AeccHydroFeatures.dll", "SAVEAS " & Path.Combine(dir, "creek.dwg"),
            "AeccImportHECRAS", "CLICK Browse", "FILE " & Path.Combine(dir, "creek.sdf"), "CLICK ImportButton", "CLICK OK", "CLICK OKButton",
            "TINSURFACE", "EG", "900,400,110", "1000,400,100", "1000,1000,100", "900,400,110", "1000,1000,100", "900,1000,110",
            "1000,400,100", "1100,400,110", "1100,1000,110", "1000,400,100", "1100,1000,110", "1000,1000,100", ""}
    End Function

    ''' <summary>The .geo written by a session that exports the sample lines (start and end pairs) drawn across the reach of sdfText.</summary>
    Private Shared Function ExportedGeo(ByVal sdfText As String, ByVal ParamArray sampleLines() As String) As String
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        File.WriteAllText(Path.Combine(dir, "creek.sdf"), sdfText)
        Dim geo As String = Path.Combine(dir, "creek.geo")
        RunSession(CreekSession(dir).Concat({"SAMPLELINES", "117", "Sections"}).Concat(sampleLines).Concat({"",
            "AeccExportHECRAS", "CLICK Export", "FILE " & geo, "CLICK Button_OK"}).ToArray())
        Return File.ReadAllText(geo).Replace(vbCr, "")
    End Function

    ''' <summary>
    ''' Surface line points lie on the cut line where the surface was read: a sample line drawn from the reach's right (east) to
    ''' its left and a skewed one; then, on a reach bent at 1000,700 (from 1120,540), a line drawn from the reach to its right and
    ''' a skewed one crossing the lower tangent whose end passes the reach's upstream end (995,977.5).
    ''' </summary>
    <Fact> Public Sub ExportSessionPlacesSurfacePointsOnTheCutLine()
        Dim text As String = ExportedGeo(Sdf, "1050,800", "950,800", "960,560", "1040,620")
        Assert.Contains("SURFACE LINE:" & vbLf & "      1050.00, 800.00, 105.00" & vbLf & "      1040.00, 800.00, 104.00" & vbLf, text)
        Assert.Contains("      960.00, 800.00, 104.00" & vbLf & "      950.00, 800.00, 105.00" & vbLf & "  END:", text)
        Assert.Contains("SURFACE LINE:" & vbLf & "      960.00, 560.00, 104.00" & vbLf & "      968.00, 566.00, 103.20" & vbLf, text)
        Assert.Contains("      1040.00, 620.00, 104.00" & vbLf & "  END:", text)

        text = ExportedGeo(Sdf.Replace(" 1000.0, 500.0, 0.0", " 1120.0, 540.0, 0.0"), "1000,800", "1050,800", "1075,537.5", "995,977.5")
        Assert.Contains("SURFACE LINE:" & vbLf & "      1000.00, 800.00, 100.00" & vbLf & "      1005.00, 800.00, 100.50" & vbLf, text)
        Assert.Contains("      1003.00, 933.50, 100.30" & vbLf & "      995.00, 977.50, 100.50" & vbLf & "  END:", text)
        ' The reach's downstream end lies off the surface: the points on it keep their elevations.
        Assert.Contains("    CENTERLINE:" & vbLf & "      1000.00, 900.00, 100.00, 400.00" & vbLf & "      1000.00, 700.00, 100.00, 200.00" & vbLf, text)
    End Sub

    ''' <summary>A contour drawn as an old-style 2d polyline is picked like a lightweight one.</summary>
    <Fact> Public Sub DefineBasinTakesAContourDrawnAsA2dPolyline()
        Dim ms As BlockTableRecord = CType(Db().CurrentSpaceId.GetObject(OpenMode.ForWrite), BlockTableRecord)
        Dim lw As New Polyline() With {.Elevation = 200}
        For Each v As Point2d In {New Point2d(0, 0), New Point2d(100, 0), New Point2d(100, 100), New Point2d(0, 100)}
            lw.AddVertexAt(lw.NumberOfVertices, v, 0, 0, 0)
        Next
        lw.Closed = True
        Dim old As New Polyline2d() With {.Closed = True}
        old.Vertices.AddRange({New Point3d(-10, -10, 202), New Point3d(110, -10, 202), New Point3d(110, 110, 202), New Point3d(-10, 110, 202)})
        ms.AppendEntity(lw)
        ms.AppendEntity(old)
        HostInput.Use(New StringReader(lw.Handle.ToString() & " " & old.Handle.ToString() & vbLf))
        Dim staged As New AeccStagedStorage()
        staged.Show()
        Click(staged, "BtnDefineBasin")
        Dim basin As AeccVbFormDefineBasins = Application.OpenForms.OfType(Of AeccVbFormDefineBasins)().Last()
        CType(basin.Controls.Find("RBUsePolylines", True).Single(), RadioButton).Checked = True
        Click(basin, "CommandButtonDef")
        Dim table As ListView = CType(staged.Controls.Find("LVSSTable", True).Single(), ListView)
        Assert.Equal({"200.00", "202.00"}, table.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        Assert.Equal("14,400.00", table.Items(1).SubItems(1).Text)
    End Sub

    <Fact> Public Sub DefineBasinFillsTheStageStorageTableFromPickedContours()
        Dim ms As BlockTableRecord = CType(Db().CurrentSpaceId.GetObject(OpenMode.ForWrite), BlockTableRecord)
        Dim picks As New List(Of String)
        For Each s As Double() In {New Double() {0, 100, 100}, New Double() {10, 120, 102}, New Double() {20, 140, 104}}
            Dim pl As New Polyline()
            pl.AddVertexAt(0, New Point2d(-s(0), -s(0)), 0, 0, 0)
            pl.AddVertexAt(1, New Point2d(-s(0) + s(1), -s(0)), 0, 0, 0)
            pl.AddVertexAt(2, New Point2d(-s(0) + s(1), -s(0) + s(1)), 0, 0, 0)
            pl.AddVertexAt(3, New Point2d(-s(0), -s(0) + s(1)), 0, 0, 0)
            pl.Closed = True
            pl.Elevation = s(2)
            ms.AppendEntity(pl)
            picks.Add(pl.Handle.ToString())
        Next
        HostInput.Use(New StringReader(String.Join(" ", picks) & vbLf & "300,0" & vbLf))
        Dim staged As New AeccStagedStorage()
        staged.Show()
        Click(staged, "BtnDefineBasin")
        Dim basin As AeccVbFormDefineBasins = Application.OpenForms.OfType(Of AeccVbFormDefineBasins)().Last()
        CType(basin.Controls.Find("RBUsePolylines", True).Single(), RadioButton).Checked = True
        Click(basin, "CommandButtonDef")
        Dim rows = CType(staged.Controls.Find("LVSSTable", True).Single(), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()).ToList()
        Assert.Equal(3, rows.Count)
        Assert.Equal({"100.00", "10,000.00", "N/A", "N/A", "0.00", "N/A", "0.00"}, rows(0))
        Assert.Equal({"102.00", "14,400.00", "2.00", "24400.00", "24400.00", "24266.67", "24266.67"}, rows(1))
        Assert.Equal({"104.00", "19,600.00", "2.00", "34000.00", "58400.00", "33866.67", "58133.33"}, rows(2))
        ' The table goes into the drawing at the picked point: title, header and three rows.
        Dim before As Integer = Db().AllObjects.OfType(Of Table)().Count()
        Click(staged, "BtnAddTable")
        Dim table As Table = Db().AllObjects.OfType(Of Table)().Last()
        Assert.Equal(before + 1, Db().AllObjects.OfType(Of Table)().Count())
        Assert.Equal(New Point3d(300, 0, 0), table.Position)
        Assert.Equal(5, table.Rows.Count)
        Assert.Equal("58133.33", table.Cells(4, 6).TextString)
    End Sub

End Class
