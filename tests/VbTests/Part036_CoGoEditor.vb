Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Geometry
Imports Xunit
Imports AeccCoGoEditor

''' <summary>
''' The coordinate geometry editor's jobs, driven through its main dialog as a user would: control
''' points, legs typed into the grid, the adjustment list and the toolbar buttons.
''' </summary>
<Collection("Part036")>
Public Class Part036_CoGoEditor
    Implements IDisposable

    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so it still runs while a modal message box or
    ''' solution dialog pumps messages, and closes them so the test does not block.
    ''' </summary>
    Private WithEvents answerer As New Timer() With {.Interval = 50}
    ''' <summary>
    ''' A test sets Yes before an action whose confirmation it wants accepted, as the delete test
    ''' does.
    ''' </summary>
    Private answer As DialogResult = DialogResult.No
    ''' <summary>
    ''' The dialog from the latest Editor or test setup, read by Check, EndA and the tests.
    ''' </summary>
    Private dlg As DialogBase

    ''' <summary>Message boxes get the answer set (No by default); the solution dialog picks solution 1.</summary>
    Private Sub answerer_Tick(sender As Object, e As EventArgs) Handles answerer.Tick
        ' The open forms are copied first because closing one changes Application.OpenForms during
        ' the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                f.DialogResult = answer : f.Close()
            ElseIf TypeOf f Is SolutionForm Then
                CType(f, SolutionForm).Solution1Button.PerformClick()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The answerer is started before the dialog shows, so prompts raised while the points and legs
    ''' are set are answered; each leg goes into grid column 1 as its direction and column 2 as its
    ''' distance.
    ''' </summary>
    Private Function Editor(pob As Point3d, poc As Point3d, ParamArray legs As String()()) As DialogBase
        answerer.Start()
        dlg = New DialogBase()
        dlg.Show()
        dlg.g_Traverse.SetPOB(pob)
        dlg.g_Traverse.SetPOC(poc)
        For Each leg As String() In legs
            ' Rows.Add returns the new row's index, which the cell writes use.
            Dim r As Integer = dlg.gridTraverseData.Rows.Add()
            dlg.gridTraverseData.Item(1, r).Value = leg(0)
            dlg.gridTraverseData.Item(2, r).Value = leg(1)
        Next
        Return dlg
    End Function

    ''' <summary>
    ''' Picks the adjustment by its list text, runs Check and returns the text of the first open
    ''' report form.
    ''' </summary>
    Private Function Check(method As String) As String
        dlg.AdjustementDropDownList.SelectedItem = method
        dlg.CheckButton.PerformClick()
        Return Application.OpenForms.OfType(Of TraverseReports)().First().WebBrowser1.Text
    End Function

    ''' <summary>
    ''' Legs are numbered from 1; ePtA is a leg's end after the chosen adjustment, while ePt, used
    ''' elsewhere, is its end as entered.
    ''' </summary>
    Private Function EndA(side As Integer) As Point3d
        Return CType(dlg.g_Traverse.cLegs(side), TraverseLeg).ePtA
    End Function

    ''' <summary>
    ''' Only X and Y are compared, each within tol (0.0005 by default).
    ''' </summary>
    Private Shared Sub Near(x As Double, y As Double, p As Point3d, Optional tol As Double = 0.0005)
        Assert.InRange(p.X, x - tol, x + tol)
        Assert.InRange(p.Y, y - tol, y + tol)
    End Sub

    ''' <summary>
    ''' xUnit disposes the class after each test; closing the editor and report forms leaves the
    ''' next test's OpenForms lookups with only its own dialogs.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is DialogBase OrElse TypeOf f Is TraverseReports Then f.Close()
        Next
    End Sub

    ' A closed rectangle that misses its start by 0.03 east and 0.05 north over 600.08.
    Private Shared ReadOnly Rectangle As String()() = {({"N 0 E", "100.00"}), ({"N 90 E", "200.00"}), ({"S 0 E", "100.05"}), ({"S 90 W", "200.03"})}

    <Fact> Public Sub ClosureReportShowsTheMisclosure()
        Editor(New Point3d(1000, 1000, 0), New Point3d(1000, 1000, 0), Rectangle)
        Dim report As String = Check("No Adjustment")
        Assert.Contains("Total Traverse Length", report)
        ' The error is the length of the 0.03 by 0.05 miss: sqrt(0.0009 + 0.0025) = 0.0583.
        Assert.Matches("Error in Closure\s+0\.058", report)
        ' 600.08 / 0.0583 gives about 10291.
        Assert.Matches("Closure is one part in\s+10291\.", report)
        Assert.Matches("Error in North\(Y\)\s+0\.0500", report)
        ' With no adjustment the fourth leg ends where the miss is, 0.03 west and 0.05 south of
        ' the start.
        Near(999.97, 999.95, EndA(4))
    End Sub

    <Fact> Public Sub CompassRuleSpreadsTheClosureByLength()
        Editor(New Point3d(1000, 1000, 0), New Point3d(1000, 1000, 0), Rectangle)
        Dim report As String = Check("Compass Rule")
        ' The first leg, 100 of the 600.08 total, takes 100/600.08 of the 0.03 and 0.05
        ' correction: (1000.0050, 1100.0083).
        Near(1000 + 100 * 0.03 / 600.08, 1100 + 100 * 0.05 / 600.08, EndA(1))
        Near(1000, 1000, EndA(4))
        Assert.Contains("Compass Rule", report)
        ' After the adjustment the report gives a closure error of 0.000.
        Assert.Matches("Error in Closure\s+0\.000", report)
    End Sub

    <Fact> Public Sub TransitRuleSpreadsEachAxisByItsDepartureOrLatitude()
        Editor(New Point3d(1000, 1000, 0), New Point3d(1000, 1000, 0), Rectangle)
        Check("Transit Rule")
        ' Northings are corrected in proportion to each leg's latitude over their sum, 100 +
        ' 100.05 = 200.05; the first leg has no departure, so its X stays 1000.
        Near(1000, 1100 + 100 * 0.05 / 200.05, EndA(1))
        ' Eastings are corrected by departure over 200 + 200.03 = 400.03, so the second leg's end
        ' moves 0.03 × 200/400.03 east and keeps the first leg's Y.
        Near(1200 + 0.03 * 200 / 400.03, 1100 + 100 * 0.05 / 200.05, EndA(2))
        Near(1000, 1000, EndA(4))
    End Sub

    <Fact> Public Sub CrandallRuleKeepsDirectionsAndCloses()
        Editor(New Point3d(1000, 1000, 0), New Point3d(1000, 1000, 0),
               {"N 30 E", "150.00"}, {"S 70 E", "120.00"}, {"S 45 W", "140.00"}, {"N 60 W", "98.50"})
        Check("Crandall Rule")
        For Each leg As TraverseLeg In dlg.g_Traverse.cLegs
            Dim adjusted As Vector3d = leg.sPtA.GetVectorTo(leg.ePtA)
            ' The cross product's length over the original length is the adjusted leg's turn away
            ' from its entered direction, which must be under 1e-6.
            Assert.InRange(adjusted.CrossProduct(leg.Vector).Length / leg.Vector.Length, 0, 0.000001)
        Next
        Near(1000, 1000, EndA(4))
    End Sub

    <Fact> Public Sub LeastSquaresFitsTheVerticesAlongX()
        Editor(New Point3d(1000, 1000, 0), New Point3d(1590, 1000, 0),
               {"N 80 E", "100"}, {"S 85 E", "100"}, {"N 75 E", "100"}, {"S 80 E", "100"}, {"N 85 E", "100"}, {"S 75 E", "100"})
        Dim report As String = Check("Least Squares")
        Near(1098.480775, 1013.767805, EndA(1))
        Near(1589.385655, 1000.624656, EndA(6))
        Assert.Contains("Least Squares", report)
    End Sub

    <Fact> Public Sub LeastSquaresLeavesASideShotOutOfTheFit()
        Editor(New Point3d(1000, 1000, 0), New Point3d(1590, 1000, 0),
               {"N 80 E", "100"}, {"S 85 E", "100"}, {"N 0 E", "20"}, {"N 75 E", "100"}, {"S 80 E", "100"}, {"N 85 E", "100"}, {"S 75 E", "100"})
        ' Row 2 is marked as a side shot after the legs are entered; the first and last fitted
        ' ends match the test without it, and the last traverse leg is now number 7.
        dlg.gridTraverseData.Item(0, 2).Value = "Side Shot"
        Check("Least Squares")
        Near(1098.480775, 1013.767805, EndA(1))
        Near(1589.385655, 1000.624656, EndA(7))
    End Sub

    <Fact> Public Sub ScaleAndRotateBringsTheEndOntoTheClosingPoint()
        ' The legs run 300 east but the closing point is 300 east and 0.3 north, so the first
        ' leg's end, a third of the way, lands at (1100, 1000.1).
        Editor(New Point3d(1000, 1000, 0), New Point3d(1300, 1000.3, 0), {"N 90 E", "100"}, {"N 90 E", "200"})
        Check("Rotate and Scale to Known Line")
        Near(1100, 1000.1, EndA(1))
        Near(1300, 1000.3, EndA(2))
    End Sub

    <Fact> Public Sub UnknownDistancesAreResolved()
        ' U marks an unknown value; with one the adjustment list is disabled and Check solves
        ' instead.
        Editor(New Point3d(0, 0, 0), New Point3d(100, 100, 0), {"N 90 E", "U"}, {"N 0 E", "U"})
        Assert.False(dlg.AdjustementDropDownList.Enabled)
        dlg.CheckButton.PerformClick()
        ' Going east then north from (0,0) to (100,100), each unknown distance solves to 100.
        Assert.Equal(100, CType(dlg.g_Traverse.cLegs(1), TraverseLeg).dLength, 6)
        Assert.Equal(100, CType(dlg.g_Traverse.cLegs(2), TraverseLeg).dLength, 6)
    End Sub

    <Fact> Public Sub UnknownDirectionsOfferTwoSolutions()
        ' Two legs of 5 reaching 8 away form a triangle of half base 4 and height sqrt(25 - 16) =
        ' 3; the answerer picks solution 1 from the dialog this raises.
        Editor(New Point3d(0, 0, 0), New Point3d(8, 0, 0), {"U", "5"}, {"U", "5"})
        dlg.CheckButton.PerformClick()
        Assert.Equal(Math.Atan2(3, 4), CType(dlg.g_Traverse.cLegs(1), TraverseLeg).dDirection, 6)
    End Sub

    <Fact> Public Sub ChordLongerThanTheDiameterIsFlaggedOnItsRadius()
        ' Column 0 takes the leg type, and columns 1 to 3 the direction, chord and radius.
        Editor(Point3d.Origin, Point3d.Origin, {"N 0 E", "100"})
        Dim r As Integer = dlg.gridTraverseData.Rows.Add()
        dlg.gridTraverseData.Item(0, r).Value = "Chord Curve"
        For c As Integer = 1 To 3
            dlg.gridTraverseData.Item(c, r).Value = {"N 90 E", "250", "100"}(c - 1)
        Next
        ' A 250 chord cannot fit a 100 radius, whose diameter is 200, so the radius cell turns
        ' red, yet the curve's centre point is still a number.
        Assert.Equal(Drawing.Color.Red, dlg.gridTraverseData.Item(3, r).Style.ForeColor)
        Assert.False(Double.IsNaN(CType(dlg.g_Traverse.cLegs(2), TraverseLegCurve).cPt.X))
    End Sub

    <Fact> Public Sub TangentCurveFollowsTheEndOfARadialCurve()
        Editor(Point3d.Origin, Point3d.Origin)
        ' A radial curve from (0,0) round the centre (100,0) through 90 degrees ends at (100,-100) heading east.
        For Each curve As String() In {({"Radial Curve", "N 90 E", "", "100", "90"}), ({"Tangent Curve", "", "", "100", "90"})}
            Dim r As Integer = dlg.gridTraverseData.Rows.Add()
            For c As Integer = 0 To 4
                dlg.gridTraverseData.Item(c, r).Value = curve(c)
            Next
        Next
        ' Columns 0 to 4 are type, direction, distance, radius and delta; the radial curve's
        ' distance is left blank.
        Near(100, -100, CType(dlg.g_Traverse.cLegs(1), TraverseLeg).ePt)
        ' With its direction blank, the tangent curve starts east from (100,-100) and, turning
        ' round the same centre (100,0) through 90 degrees, ends at (200,0).
        Near(200, 0, CType(dlg.g_Traverse.cLegs(2), TraverseLeg).ePt)
    End Sub

    <Fact> Public Sub TraverseIsDrawnAsPolylineWithCogoPoints()
        Editor(New Point3d(1000, 1000, 0), New Point3d(1000, 1000, 0), Rectangle)
        ' With Compass Rule selected, the drawn polyline takes the adjusted points.
        dlg.AdjustementDropDownList.SelectedItem = "Compass Rule"
        Dim db = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database
        ' The existing polylines are listed first so Except(...).Single() finds exactly the one
        ' the button adds.
        Dim before = db.AllObjects.OfType(Of Autodesk.AutoCAD.DatabaseServices.Polyline)().ToList()
        dlg.AddTraverseAsPolylineButton.PerformClick()
        Dim pl = db.AllObjects.OfType(Of Autodesk.AutoCAD.DatabaseServices.Polyline)().Except(before).Single()
        ' The start plus four leg ends gives five vertices, and the second matches the
        ' compass-adjusted first leg end.
        Assert.Equal(5, pl.NumberOfVertices)
        Assert.Equal(1000 + 100 * 0.03 / 600.08, pl.GetPoint2dAt(1).X, 6)
        Dim points As Integer = db.AllObjects.OfType(Of Autodesk.Civil.DatabaseServices.CogoPoint)().Count()
        dlg.AddCOGOPointsButton.PerformClick()
        ' The COGO button adds one point for each of the five vertices.
        Assert.Equal(points + 5, db.AllObjects.OfType(Of Autodesk.Civil.DatabaseServices.CogoPoint)().Count())
    End Sub

    <Fact> Public Sub SideShotBeforeACurveLeavesTheBulgeOnTheCurve()
        Editor(New Point3d(5000, 5000, 0), New Point3d(5000, 5000, 0), {"N 90 E", "100"}, {"N 0 E", "20"}, {"N 0 E", "100"}, {"N 90 W", "50"})
        ' Row 1 becomes a side shot and row 2 a chord curve of radius -100.
        dlg.gridTraverseData.Item(0, 1).Value = "Side Shot"
        dlg.gridTraverseData.Item(0, 2).Value = "Chord Curve"
        dlg.gridTraverseData.Item(3, 2).Value = "-100"
        Dim db = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim before = db.AllObjects.OfType(Of Autodesk.AutoCAD.DatabaseServices.Polyline)().ToList()
        dlg.AddTraverseAsPolylineButton.PerformClick()
        Dim pl = db.AllObjects.OfType(Of Autodesk.AutoCAD.DatabaseServices.Polyline)().Except(before).Single()
        ' The side shot adds no vertex: the start, the east leg's end, the curve's end and the
        ' last leg's end make four, and the bulge stays on vertex 1, where the curve starts.
        Assert.Equal(4, pl.NumberOfVertices)
        Assert.NotEqual(0.0, pl.GetBulgeAt(1))
        Assert.Equal(0.0, pl.GetBulgeAt(2))
    End Sub

    <Fact> Public Sub TraverseIsReadFromAPickedPolylineAndKeepsItUpdated()
        Dim db = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim pl As New Autodesk.AutoCAD.DatabaseServices.Polyline()
        pl.AddVertexAt(0, New Point2d(0, 0), 0, 0, 0)
        pl.AddVertexAt(1, New Point2d(100, 0), 0, 0, 0)
        pl.AddVertexAt(2, New Point2d(100, 50), 0, 0, 0)
        Using tr = db.TransactionManager.StartTransaction()
            CType(tr.GetObject(db.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.BlockTableRecord).AppendEntity(pl)
            tr.Commit()
        End Using
        Editor(Point3d.Origin, Point3d.Origin)
        ' HostInput.Use supplies the polyline's handle as the answer to the dialog's pick prompt.
        Autodesk.AutoCAD.ApplicationServices.HostInput.Use(New StringReader(pl.Handle.ToString() & vbLf))
        dlg.CreateFromPolyline.PerformClick()
        Assert.Equal(2, dlg.g_Traverse.cLegs.Count)
        ' Each vertex-to-vertex segment becomes a leg, its direction written back as a bearing;
        ' the last vertex becomes the closing point.
        Assert.Equal("N 90°00'00"" E", dlg.gridTraverseData.Item(1, 0).Value)
        Near(100, 50, dlg.g_Traverse.pPOC.pt)
        dlg.gridTraverseData.Item(2, 0).Value = "120.000"
        dlg.UpdatePolyline.Checked = True
        ' With updating on, the first distance of 120 moves vertex 1 to X 120, and vertex 2
        ' follows, as the second leg keeps its direction and length.
        Assert.Equal(120, pl.GetPoint2dAt(1).X, 6)
        Assert.Equal(120, pl.GetPoint2dAt(2).X, 6)
        Assert.Equal(3, pl.NumberOfVertices)
    End Sub

    <Fact> Public Sub TraverseIsReadFromAPicked2dPolyline()
        Dim db = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim pl As New Autodesk.AutoCAD.DatabaseServices.Polyline2d()
        pl.Vertices.AddRange({New Point3d(0, 0, 0), New Point3d(100, 0, 0), New Point3d(100, 50, 0)})
        Using tr = db.TransactionManager.StartTransaction()
            CType(tr.GetObject(db.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.BlockTableRecord).AppendEntity(pl)
            tr.Commit()
        End Using
        Editor(Point3d.Origin, Point3d.Origin)
        Autodesk.AutoCAD.ApplicationServices.HostInput.Use(New StringReader(pl.Handle.ToString() & vbLf))
        dlg.CreateFromPolyline.PerformClick()
        Assert.Equal(2, dlg.g_Traverse.cLegs.Count)
        Near(100, 50, dlg.g_Traverse.pPOC.pt)
    End Sub

    <Fact> Public Sub GridRowsAreDuplicatedReversedAndDeleted()
        Editor(New Point3d(0, 0, 0), New Point3d(0, 0, 0), {"N 45 E", "10"}, {"S 45 E", "10"})
        dlg.gridTraverseData.CurrentCell = dlg.gridTraverseData.Item(1, 1)
        ' Row 1, the S 45 E leg, is duplicated, giving three legs.
        dlg.DuplicateMenuItem.PerformClick()
        Assert.Equal(3, dlg.g_Traverse.cLegs.Count)
        dlg.GridReverseButton.PerformClick()
        ' Reversing the current row turns S 45 E into N 45 W.
        Assert.Equal("N 45 W", dlg.gridTraverseData.Item(1, 1).Value)
        answer = DialogResult.Yes
        dlg.DeleteMenuItem.PerformClick()
        Assert.Equal(2, dlg.g_Traverse.cLegs.Count)
        ' With the reversed row deleted, NE 10 then SE 10 end at (7.071 + 7.071, 0) = (14.1421,
        ' 0).
        Near(14.1421, 0, CType(dlg.g_Traverse.cLegs(2), TraverseLeg).ePt, 0.001)
    End Sub

    <Fact> Public Sub MoveUpOnTheNewRowKeepsTheLegs()
        Editor(Point3d.Origin, Point3d.Origin, {"N 45 E", "10"}, {"S 45 E", "10"})
        ' The current cell is on the grid's empty new row, which is not a leg.
        dlg.gridTraverseData.CurrentCell = dlg.gridTraverseData.Item(1, dlg.gridTraverseData.NewRowIndex)
        dlg.GridUpButton.PerformClick()
        Assert.Equal("S 45 E", dlg.gridTraverseData.Item(1, 1).Value)
        ' Moving up from the new row must leave the two legs and their order as they were.
        Near(14.1421, 0, CType(dlg.g_Traverse.cLegs(2), TraverseLeg).ePt, 0.001)
    End Sub

    <Fact> Public Sub ZoomAndPanFitTheLegsAwayFromTheOrigin()
        Editor(New Point3d(5000, 5000, 0), New Point3d(5000, 5000, 0), {"N 90 E", "100"}, {"N 0 E", "50"})
        Dim ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim viewAt = Sub(x As Double, y As Double) Near(x, y, New Point3d(ed.GetCurrentView().CenterPoint.X, ed.GetCurrentView().CenterPoint.Y, 0))
        dlg.ZoomExtentsToolStripMenuItem.PerformClick()
        viewAt(5050, 5025)
        ' The legs span 100 by 50 around (5050, 5025); the view is 55 high, 5 more than the legs'
        ' height.
        Assert.Equal(55, ed.GetCurrentView().Height, 3)
        dlg.gridTraverseData.CurrentCell = dlg.gridTraverseData.Item(1, 1)
        ' Row 1 is the north leg from (5100,5000) to (5100,5050), so the view centres on (5100,
        ' 5025).
        dlg.ZoomRowToolStripMenuItem.PerformClick()
        viewAt(5100, 5025)
        ' The view is reset first so Pan has to bring it back to the current row.
        ed.SetCurrentView(New Autodesk.AutoCAD.DatabaseServices.ViewTableRecord())
        dlg.PanButton.PerformClick()
        viewAt(5100, 5025)
        ' The two typed corners (5200,5200) and (5300,5250) make a window whose centre is (5250,
        ' 5225).
        Autodesk.AutoCAD.ApplicationServices.HostInput.Use(New StringReader("5200,5200" & vbLf & "5300,5250" & vbLf))
        dlg.ZoomInDrawingToolStripMenuItem.PerformClick()
        viewAt(5250, 5225)
    End Sub

    Private Function Reopen(path As String) As DialogBase
        Dim d2 As New DialogBase()
        d2.Show()
        ' The dialog keeps its file name in a private field and its readers are private, so both
        ' are reached by reflection; .trv files go to ReadOldFile and every other name to
        ' ReadNewFile.
        GetType(DialogBase).GetField("g_txtTrvFilename", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(d2, path)
        GetType(DialogBase).GetMethod(If(path.EndsWith(".trv"), "ReadOldFile", "ReadNewFile"), BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d2, Nothing)
        Return d2
    End Function

    <Fact> Public Sub TrvxSavesAndReopensTheSameTraverse()
        Editor(New Point3d(1000, 1000, 0), New Point3d(1000, 1000, 0), Rectangle)
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "part036.trvx")
        ' The saved traverse must come back with the same four legs, unadjusted end and closing
        ' point.
        dlg.g_Traverse.Save(path)
        Dim d2 As DialogBase = Reopen(path)
        Assert.Equal(4, d2.g_Traverse.cLegs.Count)
        Near(999.97, 999.95, CType(d2.g_Traverse.cLegs(4), TraverseLeg).ePt)
        Near(1000, 1000, d2.g_Traverse.pPOC.pt)
        ' A row short of its fields ends the load: the rows read so far are the traverse, and the
        ' legs typed after them are read.
        Dim lines As String() = IO.File.ReadAllLines(path)
        lines(15) = String.Join(",", lines(15).Split(","c).Take(3))
        IO.File.WriteAllLines(path, lines)
        d2 = Reopen(path)
        Assert.Equal(3, d2.g_Traverse.cLegs.Count)
        ' Typing the lost leg into row 3 brings back the original end.
        Type(d2.gridTraverseData, 3, 1, "S 90 W")
        Type(d2.gridTraverseData, 3, 2, "200.03")
        Near(999.97, 999.95, CType(d2.g_Traverse.cLegs(4), TraverseLeg).ePt)
    End Sub

    <Fact> Public Sub TrvKeepsTheLegsCurvesScaleAndRotation()
        Editor(New Point3d(500, 500, 0), New Point3d(640, 610, 0), {"N 0 E", "100"}, {"N 90 E", "80"})
        ' The control points are kept by their COGO point names.
        InteropUtilities.InitCivil3D()
        InteropUtilities.AeccDoc.Points.Add(New Double() {500, 500, 0}).Name = "TRV-B"
        InteropUtilities.AeccDoc.Points.Add(New Double() {640, 610, 0}).Name = "TRV-C"
        ' The control points are given with their names as well as their coordinates.
        dlg.g_Traverse.SetPOB(New Point3d(500, 500, 0), "TRV-B")
        dlg.g_Traverse.SetPOC(New Point3d(640, 610, 0), "TRV-C")
        For Each curve As String() In {({"S 10 E", "60", "-50"}), ({"S 80 W", "70", "45"})}
            Dim r As Integer = dlg.gridTraverseData.Rows.Add()
            dlg.gridTraverseData.Item(0, r).Value = "Chord Curve"
            For c As Integer = 1 To 3
                dlg.gridTraverseData.Item(c, r).Value = curve(c - 1)
            Next
        Next
        ' A value is set in columns 1 and 6 of the scale-rotate grid's first row so the file must
        ' carry them.
        dlg.ScaleRotateDataGridView.Item(1, 0).Value = "1.0005"
        dlg.ScaleRotateDataGridView.Item(6, 0).Value = "10.05"
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "part036.trv")
        dlg.g_Traverse.Save(path)
        Dim d2 As DialogBase = Reopen(path)
        Assert.Equal(4, d2.g_Traverse.cLegs.Count)
        For i As Integer = 1 To 4
            ' Each reopened leg must keep its type, radius and end point to 1e-6.
            Dim a As TraverseLeg = dlg.g_Traverse.cLegs(i), b As TraverseLeg = d2.g_Traverse.cLegs(i)
            Assert.Equal(a.GetType(), b.GetType())
            Assert.Equal(a.Radius(), b.Radius(), 9)
            Near(a.ePt.X, a.ePt.Y, b.ePt, 0.000001)
        Next
        Assert.Equal("1.0005", d2.ScaleRotateDataGridView.Item(1, 0).Value)
        Assert.Equal("10.05", d2.ScaleRotateDataGridView.Item(6, 0).Value)
        Near(640, 610, d2.g_Traverse.pPOC.pt)
        ' A record may end before its fourth field.
        Dim lines As String() = IO.File.ReadAllLines(path)
        lines(7) = lines(7).Remove(lines(7).LastIndexOf(","c))
        IO.File.WriteAllLines(path, lines)
        Assert.Equal(4, Reopen(path).g_Traverse.cLegs.Count)
        ' A closing point cleared by blanking its name is not written.
        Type(dlg.dataGridPoints, 1, 1, "TRV-C")
        Type(dlg.dataGridPoints, 1, 1, "")
        dlg.g_Traverse.Save(path)
        Assert.Equal("""""", IO.File.ReadAllLines(path)(2))
    End Sub

    ''' <summary>Types into a cell as a user does: the cell is edited, the text typed and the edit ended.</summary>
    Private Shared Sub Type(grid As DataGridView, row As Integer, column As Integer, text As String)
        ' The cell is made current first because BeginEdit works on the current cell; unlike
        ' setting Value, text goes through the editing control and the grid's edit-ending path.
        grid.CurrentCell = grid.Item(column, row)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
    End Sub

    <Fact> Public Sub BlankingAPointNameClearsTheNamedPointOnly()
        Editor(Point3d.Origin, Point3d.Origin)
        InteropUtilities.InitCivil3D()
        InteropUtilities.AeccDoc.Points.Add(New Double() {500, 500, 0}).Name = "CTL-C"
        ' Typing a COGO point's name into the closing row takes that point's coordinates.
        Type(dlg.dataGridPoints, 1, 1, "CTL-C")
        Near(500, 500, dlg.g_Traverse.pPOC.pt)
        Type(dlg.dataGridPoints, 1, 1, "")
        ' Blanking the name clears the closing point and empties its coordinate cell.
        Assert.False(dlg.g_Traverse.pPOC.bValid)
        Assert.Equal("", dlg.dataGridPoints.Item(3, 1).Value)
        ' A point typed by its coordinates has no name: passing its empty name cell keeps it.
        Type(dlg.dataGridPoints, 0, 3, "1000")
        Type(dlg.dataGridPoints, 0, 4, "1000")
        Type(dlg.dataGridPoints, 1, 3, "1200")
        Type(dlg.dataGridPoints, 0, 1, "")
        Type(dlg.dataGridPoints, 1, 4, "1000")
        Assert.True(dlg.g_Traverse.pPOB.bValid)
        ' The point typed by coordinates stays valid and its X shows to four decimals.
        Assert.Equal("1000.0000", dlg.dataGridPoints.Item(3, 0).Value)
        Near(1200, 1000, dlg.g_Traverse.pPOC.pt)
    End Sub

    <Fact> Public Sub TypedCellsAreReadWhenCommitted()
        Editor(Point3d.Origin, Point3d.Origin)
        For Each row As Integer In {0, 1}
            ' Both control points are typed at (1000, 1000), closing the rectangle on its start.
            Type(dlg.dataGridPoints, row, 3, "1000")
            Type(dlg.dataGridPoints, row, 4, "1000")
        Next
        ' An angle on the first side: the program's message is answered, and the cell emptied.
        Type(dlg.gridTraverseData, 0, 1, "90")
        Assert.Equal("", dlg.gridTraverseData.Item(1, 0).Value)
        For r As Integer = 0 To 3
            ' Each rectangle leg is typed into column 1 and column 2 of its row.
            Type(dlg.gridTraverseData, r, 1, Rectangle(r)(0))
            Type(dlg.gridTraverseData, r, 2, Rectangle(r)(1))
        Next
        Near(1000, 1000, dlg.g_Traverse.pPOB.pt)
        Assert.Equal(4, dlg.g_Traverse.cLegs.Count)
        ' The typed legs give the same unadjusted end as the legs set by Editor.
        Near(999.97, 999.95, CType(dlg.g_Traverse.cLegs(4), TraverseLeg).ePt)
    End Sub

    <Fact> Public Sub ColumnSettingsAreKeptOnOK()
        Dim settings As New Microsoft.VisualBasic.Collection()
        For Each key As String In {"closureLength", "closureError", "closurePart", "closureNorth", "closureEast", "closureDirection"}
            ' Each setting is added under its own key so it can be read back by name.
            settings.Add(New ColumnSettings(key, True), key)
        Next
        Using form As New ColumnSettingsForm(0, settings)
            form.Show()
            ' Row 0 is renamed and row 1's show box is cleared.
            Type(form.dgColumns, 0, 1, "Length of Traverse")
            form.dgColumns.Item(2, 1).Value = False
            form.buttonOK.PerformClick()
            Assert.Equal(DialogResult.OK, form.DialogResult)
        End Using
        ' OK writes the edits back into the objects of the collection passed in.
        Assert.Equal("Length of Traverse", CType(settings("closureLength"), ColumnSettings).displayName)
        Assert.False(CType(settings("closureError"), ColumnSettings).show)
    End Sub

    <Fact> Public Sub SetLayerAddsAMissingLayer()
        Dim db = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database
        Dim id = Utilities.SetLayer("Part036 traverse")
        Assert.True(id.IsValid)
        Using tr = db.TransactionManager.StartTransaction()
            Assert.Equal(id, CType(tr.GetObject(db.LayerTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.LayerTable).Item("Part036 traverse"))
        End Using
        ' A second call finds the layer the first one added and returns the same id.
        Assert.Equal(id, Utilities.SetLayer("Part036 traverse"))
    End Sub
End Class

''' <summary>Runs the part's tests alone: their dialogs answer the message boxes that are open.</summary>
<CollectionDefinition("Part036", DisableParallelization:=True)>
Public Class Part036_Collection
End Class

''' <summary>The rules the jobs rest on: angle and bearing text, and the curve calculator.</summary>
<Collection("Part036")>
Public Class Part036_Rules
    ''' <summary>
    ''' The parsed angle comes back in radians and is given in degrees; the input text is the
    ''' failure message.
    ''' </summary>
    Private Shared Function Angle(text As String) As Double
        Dim a As Double = Double.NaN
        Assert.True(Utilities.GetAngleFromString(text, a), text)
        Return a * 180 / Math.PI
    End Function

    ''' <summary>
    ''' Angles are measured counterclockwise from east: north is 90, so N 45°30' E is 44.5, S 30 W
    ''' is 240 and S 45°15' E is 315.25, while a plain angle such as 90°30' is read as written.
    ''' </summary>
    <Fact> Public Sub BearingsAndAnglesAreRead()
        Assert.Equal(44.5, Angle("N 45.3000 E"), 9)      ' degrees.minutesseconds
        Assert.Equal(240, Angle("s 30 w"), 9)
        Assert.Equal(120, Angle("N 30 W"), 9)
        Assert.Equal(315.25, Angle("S 45 15 00 E"), 9)  ' spaced DMS
        Assert.Equal(90, Angle("N"), 9)
        Assert.Equal(90.5, Angle("90°30'"), 9)
        Assert.Equal(-15, Angle("R 15"), 9)              ' right deflection
        Dim a As Double
        ' The unknown marker U and empty text are rejected.
        Assert.False(Utilities.GetAngleFromString("U", a))
        Assert.False(Utilities.GetAngleFromString("", a))
    End Sub

    <Fact> Public Sub DistanceExpressionsAreReadUnderACommaCulture()
        InteropUtilities.InitCivil3D()
        Dim p1 As Integer = InteropUtilities.AeccDoc.Points.Add(New Double() {0, 0, 0}).Number
        Dim p2 As Integer = InteropUtilities.AeccDoc.Points.Add(New Double() {100.5, 0, 0}).Number
        Dim saved As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The de-DE culture uses a comma for decimals, yet 25.5 must still read as twenty-five and
        ' a half.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim d As Double
            Assert.True(Utilities.GetDistance("100+25.5", d))
            Assert.Equal(125.5, d, 9)
            ' Two point numbers joined by TO give their distance, 100.5, and + 5 makes 105.5.
            Assert.True(Utilities.GetDistance(p1 & "TO" & p2 & "+5", d))
            Assert.Equal(105.5, d, 9)
        Finally
            ' The culture is restored even on failure so later tests read numbers normally.
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    <Fact> Public Sub AnglesAreWrittenAsBearings()
        ' 45.5 degrees from east points N 44°30' E; 270 less 5°03'07" points just west of south.
        Assert.Equal("N 44°30'00"" E", Utilities.AngleToBearing((90 - 44.5) * Math.PI / 180, 4))
        Assert.Equal("S 05°03'07"" W", Utilities.AngleToBearing((270 - (5 + 3 / 60.0 + 7 / 3600.0)) * Math.PI / 180, 4))
    End Sub

    <Fact> Public Sub CurveCalculatorSolvesFromRadiusAndDelta()
        Using calc As New CurveCalculator()
            ' A radius of 100 and a delta of 90 give arc 100 × π/2 = 157.08, tangent 100 × tan 45
            ' = 100, chord 200 × sin 45 = 141.42, external 100 × (sec 45 - 1) = 41.42 and middle
            ' ordinate 100 × (1 - cos 45) = 29.29.
            calc.ImportData("100", False)
            calc.ImportData("90", True)
            Assert.Equal(157.08, CDbl(calc.ArcLengthText.Text), 2)
            Assert.Equal(100, CDbl(calc.TangentText.Text), 2)
            Assert.Equal(141.42, CDbl(calc.ChordText.Text), 2)
            Assert.Equal(41.42, CDbl(calc.ExtText.Text), 2)
            Assert.Equal(29.29, CDbl(calc.MidText.Text), 2)
        End Using
    End Sub
End Class
