Imports Autodesk.AECC.Interop.Survey
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.Civil.DatabaseServices
Imports BreakingToolsWrap
Imports Xunit

''' <summary>
''' Shares the Part024 collection, whose definition turns off parallel runs, so these tests run one
''' at a time with the report tests that use the same active drawing and open forms.
''' </summary>
<Collection("Part024")>
Public Class Part023_BreakingReports

    ''' <summary>
    ''' Limits shared by the checks: a segment longer than 100, a rise of more than 5, or an
    ''' elevation outside 0 to 50 counts as a problem.
    ''' </summary>
    Private Shared Function Limits() As CheckParameter
        Return New CheckParameter With {.maxLength = 100, .maxDeltaZ = 5, .minElev = 0, .maxElev = 50}
    End Function

    ''' <summary>A TIN surface's breakline: one fine segment, one too long, one too steep and too high.</summary>
    <Fact>
    Public Sub BreaklineCheckFindsLongSteepAndHighSegments()
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim id As ObjectId = TinSurface.Create(db, "Check " & Guid.NewGuid().ToString("N"))
        ' Segments traced: 0→50 is 50 long with a rise of 2, so it passes; 50→200 is 150 long,
        ' over 100; 200→210 rises 46, over 5, and ends at 60, above 50. That gives the two rows
        ' asserted below.
        CType(id.GetObject(OpenMode.ForWrite), TinSurface).AddBreakline("Ditch", {New Point3d(0, 0, 10), New Point3d(50, 0, 12), New Point3d(200, 0, 14), New Point3d(210, 0, 60)})
        Dim rows As New List(Of SegmentCheckData)
        BreakingTools.getSurfacesCheckReport(New IntPtr(id.OldId), Limits(), rows)
        Assert.Equal(2, rows.Count)
        ' Each row gives the start of its segment, here (50, 0, 12), and the end's easting, 200.
        Assert.Equal({"Ditch", "50.000", "0.000", "12.000", "200.000", BreakingTools.ProblemLength},
                     {rows(0).breaklineName, rows(0).startEasting, rows(0).startNorthing, rows(0).startElevation, rows(0).endEasting, rows(0).problem})
        ' A segment with several problems gets one row, with its problems joined by "; " in delta
        ' Z then elevation order.
        Assert.Equal(BreakingTools.ProblemDeltaZ & "; " & BreakingTools.ProblemElevation, rows(1).problem)
    End Sub

    ''' <summary>Two figures of a survey database cross at (50, 50), 3 apart in elevation.</summary>
    <Fact>
    Public Sub CrossingReportFindsCrossingsAboveThreshold()
        Dim project As AeccSurveyProject = New AeccSurveyProjects().Create("Crossing " & Guid.NewGuid().ToString("N"))
        ' Along each figure, halfway to (50, 50), A is at 15 and B at 18, a difference of 3. The
        ' fence also passes through (50, 50) but is created with False, and the single row below
        ' shows it is not counted.
        project.AddFigure("A", True, 0, 0, 10, 100, 100, 20)
        project.AddFigure("B", True, 0, 100, 15, 100, 0, 21)
        project.AddFigure("Fence", False, 0, 50, 0, 100, 50, 0)
        project.OpenEx(True)
        Dim rows As New List(Of CrossingData)
        ' A threshold of 2.5 is below the difference of 3, so the crossing is reported. With 3.5
        ' below it is not, and the list stays empty.
        BreakingTools.getSurveyDBCrossingReport(project.ProjectGUID, 2.5, rows)
        Assert.Single(rows)
        Assert.Equal({"A", "B", "50.000", "50.000", "3.000"}, {rows(0).breakline1Name, rows(0).breakline2Name, rows(0).northing, rows(0).easting, rows(0).elevationDifference})
        rows.Clear()
        BreakingTools.getSurveyDBCrossingReport(project.ProjectGUID, 3.5, rows)
        Assert.Empty(rows)
    End Sub

    ''' <summary>Only breakline figures inserted into the drawing are checked.</summary>
    <Fact>
    Public Sub FigureCheckTakesTheDrawingsBreaklineFigures()
        Dim project As AeccSurveyProject = New AeccSurveyProjects().Create("Figures " & Guid.NewGuid().ToString("N"))
        ' Both figures are 300 long, over the limit of 100, so either one would give a length row
        ' if it were checked.
        project.AddFigure("InDrawing", True, 0, 0, 0, 300, 0, 0).InsertIntoDrawing()
        project.AddFigure("NotInDrawing", True, 0, 0, 0, 300, 0, 0)
        Dim rows As New List(Of SegmentCheckData)
        BreakingTools.getSurveyFigCheckReport(Limits(), rows)
        ' Only rows whose names end in "Drawing" are kept, which leaves out figures from other
        ' tests in the shared drawing.
        Assert.Equal({"InDrawing"}, rows.Where(Function(r) r.breaklineName.EndsWith("Drawing")).Select(Function(r) r.breaklineName).ToArray())
    End Sub
End Class

''' <summary>The breakline check dialog, driven as a user would: TIN surfaces, one ticked, a text report.</summary>
<Collection("Part024")>
Public Class Part023_BreakingCheckDialog
    <Fact>
    Public Sub CheckDialogWritesReportOfTheTickedSurface()
        Dim db As Database = Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim name As String = "Dialog " & Guid.NewGuid().ToString("N")
        Dim id As ObjectId = TinSurface.Create(db, name)
        CType(id.GetObject(OpenMode.ForWrite), TinSurface).AddBreakline("Curb", {New Point3d(0, 0, 10), New Point3d(500, 0, 10)})
        Dim path As String = System.IO.Path.GetTempFileName() & ".txt"
        Using frm As New BreakingReports.UI_BreakingCheck()
            frm.Show()
            frm.Group_CheckList.Radio_Surface.Checked = True
            For Each item As System.Windows.Forms.ListViewItem In frm.Group_CheckList.ListView_CheckSource.Items
                ' Only the item whose second column holds this test's unique name is ticked,
                ' because the active drawing also holds other tests' surfaces.
                item.Checked = (item.SubItems(1).Text = name)
            Next
            frm.TextBox_SaveReport.Text = path
            frm.Button_CreateReport.PerformClick()
        End Using
        ' The file is read after the form is disposed, once the report button has run.
        Dim text As String = System.IO.File.ReadAllText(path)
        Assert.Contains("Surface: " & name, text)
        Assert.Contains("Maximum length: 100.000", text)
        ' Each report row is tab-separated and puts northing before easting for both points: (500,
        ' 0, 10) is written as 0.000, 500.000, 10.000. The segment is 500 long, so it has a length
        ' problem.
        Assert.Contains("Curb" & vbTab & "0.000" & vbTab & "0.000" & vbTab & "10.000" & vbTab & "0.000" & vbTab & "500.000" & vbTab & "10.000" & vbTab & BreakingTools.ProblemLength, text)
    End Sub

    ''' <summary>A report to a folder that does not exist: the dialog says why no report was written.</summary>
    <Fact>
    Public Sub CheckSessionSaysWhyNoReportWasWritten()
        Dim report As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"), "check.txt")
        ' The script builds a surface named Ground from three points and ticks its box. It saves
        ' into a folder that does not exist, dumps the dialog text while the message is showing,
        ' and then closes the message and the dialog.
        Dim output As String = RunSession("NETLOAD CivilHost.dll", "NETLOAD BreakingReports.dll", "TINSURFACE", "Ground", "0,0,20", "400,0,20", "0,400,40", "",
            "AeccReportBreaklineCheck", "CLICK Radio_Surface", "CLICK CheckBox1", "SET TextBox_SaveReport " & report, "CLICK Button_CreateReport", "DUMP", "CLICK OK", "CLICK Button_Done")
        Assert.Contains("Could not find a part of the path", output)
    End Sub

    ''' <summary>In a runner session a refused minimum (50 over the maximum 45) and then a good one (25): the check uses 25.</summary>
    <Fact>
    Public Sub CheckSessionUsesTheMinimumTypedAfterARefusedOne()
        Dim report As String = System.IO.Path.GetTempFileName() & ".txt"
        ' Ridge lies at 41 to 42 and Low at 20 to 22. With the range 25 to 45, only Low falls
        ' outside it.
        Dim output As String = RunSession("NETLOAD CivilHost.dll", "NETLOAD BreakingReports.dll", "TINSURFACE", "Ground", "0,0,20", "400,0,20", "0,400,40", "",
            "BREAKLINE", "Ground", "Ridge", "0,200,41", "100,200,42", "", "BREAKLINE", "Ground", "Low", "0,300,20", "100,300,22", "",
            "AeccReportBreaklineCheck", "CLICK Radio_Surface", "CLICK CheckBox1", "SET numericMaxElev 45", "SET numericMinElev 50",
            "SET numericMinElev 25", "SET TextBox_SaveReport " & report, "CLICK Button_CreateReport", "CLICK Button_Done")
        ' 50 is above the maximum of 45, so the control refuses it and the runner logs the
        ' refusal.
        Assert.Contains("numericMinElev refuses 50.000", output)
        Dim text As String = System.IO.File.ReadAllText(report)
        Assert.Contains("Minimum elevation: 25.000", text)
        Assert.DoesNotContain("Ridge", text)
        ' The start of Low, (0, 300, 20), is written northing first as 300.000, 0.000.
        Assert.Contains("Low" & vbTab & "300.000" & vbTab & "0.000" & vbTab & "20.000" & vbTab & "300.000" & vbTab & "100.000" & vbTab & "22.000" & vbTab & BreakingTools.ProblemElevation, text)
    End Sub
End Class
