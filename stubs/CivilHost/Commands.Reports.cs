// Stand-in for more of the civil host's own drawing commands, for the runner (NETLOAD CivilHost.dll):
// the objects the breakline, alignment and profile reports read, made as a user of the host would.
//   BREAKLINE     a breakline added to a TIN surface: the surface's name, the breakline's name, then its
//                 points (x,y,z); an empty line ends.
//   SURVEYDB      a survey database: its name.
//   SURVEYFIGURE  a figure in a survey database: the database's name, the figure's name, breakline
//                 (Yes/No), inserted in the drawing (Yes/No), then its points (x,y,z); an empty line ends.
//   ALIGNMENT     an alignment from a polyline: its name, the polyline, and the radius of the curves the
//                 host puts between the tangents (empty: none).
//   PROFILE       a layout profile of an alignment: the alignment, the profile's name, its design speed
//                 (empty: not designed by criteria), then its PVIs as station,elevation[,vertical curve
//                 length]; an empty line ends.
using System;
using System.Globalization;
using System.Linq;
using Autodesk.AECC.Interop.Survey;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;
using Autodesk.Civil.ApplicationServices;
using Autodesk.Civil.DatabaseServices;
using CoreApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Civil.Runtime
{
    public static partial class HostCommands
    {
        private static bool Yes(string answer) => answer.StartsWith("Y", StringComparison.OrdinalIgnoreCase);

        private static PromptResult Name(Editor ed, string message) => ed.GetString(new PromptStringOptions(message) { AllowSpaces = true });

        private static Point3dCollection NextPoints(Editor ed, string message)
        {
            var points = new Point3dCollection();
            for (var p = NextPoint(ed, message); p != null; p = NextPoint(ed, message)) points.Add(p.Value);
            return points;
        }

        [CommandMethod("BREAKLINE")]
        public static void BreaklineCommand()
        {
            var doc = CoreApp.DocumentManager.MdiActiveDocument; var ed = doc.Editor;
            var surface = Name(ed, "Surface name: "); if (surface.Status != PromptStatus.OK) return;
            var id = CivilDocument.GetCivilDocument(doc.Database).GetSurfaceIds().Cast<ObjectId>().FirstOrDefault(i => i.GetObject(OpenMode.ForRead) is TinSurface s && s.Name == surface.StringResult);
            if (id.IsNull) { ed.WriteMessage("\nNo TIN surface " + surface.StringResult + "\n"); return; }
            var name = Name(ed, "Breakline name: "); if (name.Status != PromptStatus.OK) return;
            var points = NextPoints(ed, "Breakline point: ");
            ((TinSurface)id.GetObject(OpenMode.ForWrite)).AddBreakline(name.StringResult, points.Cast<Point3d>());
            ed.WriteMessage("\nBreakline " + name.StringResult + " on " + surface.StringResult + ": " + points.Count + " points\n");
        }

        [CommandMethod("SURVEYDB")]
        public static void SurveyDatabaseCommand()
        {
            var ed = CoreApp.DocumentManager.MdiActiveDocument.Editor;
            var name = Name(ed, "Survey database name: "); if (name.Status != PromptStatus.OK || name.StringResult.Length == 0) return;
            var projects = new AeccSurveyProjects();
            if (projects.Cast<AeccSurveyProject>().Any(p => p.Name == name.StringResult)) { ed.WriteMessage("\nA survey database " + name.StringResult + " exists already\n"); return; }
            var project = projects.Create(name.StringResult);
            ed.WriteMessage("\nSurvey database " + project.Name + " at " + project.Path + "\n");
        }

        [CommandMethod("SURVEYFIGURE")]
        public static void SurveyFigureCommand()
        {
            var ed = CoreApp.DocumentManager.MdiActiveDocument.Editor;
            var db = Name(ed, "Survey database name: "); if (db.Status != PromptStatus.OK) return;
            var project = new AeccSurveyProjects().Cast<AeccSurveyProject>().FirstOrDefault(p => p.Name == db.StringResult);
            if (project == null) { ed.WriteMessage("\nNo survey database " + db.StringResult + "\n"); return; }
            var name = Name(ed, "Figure name: "); if (name.Status != PromptStatus.OK) return;
            var breakline = ed.GetString("Breakline [Yes/No]: "); if (breakline.Status != PromptStatus.OK) return;
            var insert = ed.GetString("Insert into the drawing [Yes/No]: "); if (insert.Status != PromptStatus.OK) return;
            var points = NextPoints(ed, "Figure point: ");
            var figure = project.AddFigure(name.StringResult, Yes(breakline.StringResult), points.Cast<Point3d>().SelectMany(p => new[] { p.X, p.Y, p.Z }).ToArray());
            if (Yes(insert.StringResult)) figure.InsertIntoDrawing();
            ed.WriteMessage("\nFigure " + figure.Name + " in " + project.Name + ": " + points.Count + " points" + (figure.IsBreakline ? ", breakline" : "") + (Yes(insert.StringResult) ? ", in the drawing" : "") + "\n");
        }

        [CommandMethod("ALIGNMENT")]
        public static void AlignmentCommand()
        {
            var doc = CoreApp.DocumentManager.MdiActiveDocument; var ed = doc.Editor;
            var name = Name(ed, "Alignment name: "); if (name.Status != PromptStatus.OK) return;
            var pl = ed.GetEntity("Select a polyline: "); if (pl.Status != PromptStatus.OK) return;
            var radius = ed.GetString("Curve radius between tangents <none>: "); if (radius.Status != PromptStatus.OK) return;
            var civil = CivilDocument.GetCivilDocument(doc.Database);
            civil.CurveRadiusBetweenTangents = radius.StringResult.Trim().Length == 0 ? 0 : double.Parse(radius.StringResult, CultureInfo.InvariantCulture);
            var id = Alignment.Create(civil, new PolylineOptions { PlineId = pl.ObjectId, AddCurvesBetweenTangents = civil.CurveRadiusBetweenTangents > 0 }, name.StringResult, null, "0", "Standard", "Standard");
            var al = (Alignment)id.GetObject(OpenMode.ForRead);
            ed.WriteMessage("\nAlignment " + al.Name + " " + al.Handle + ", length " + al.Length.ToString("0.###", CultureInfo.InvariantCulture));
            foreach (var e in al.Path())
                ed.WriteMessage("\n  " + e.EntityType + " " + e.StartStation.ToString("0.###", CultureInfo.InvariantCulture) + " to " + e.EndStation.ToString("0.###", CultureInfo.InvariantCulture)
                    + (e is AlignmentArc a ? ", radius " + a.Radius.ToString("0.###", CultureInfo.InvariantCulture) + (a.Clockwise ? ", clockwise" : "") : ""));
            ed.WriteMessage("\n");
        }

        [CommandMethod("PROFILE")]
        public static void ProfileCommand()
        {
            var ed = CoreApp.DocumentManager.MdiActiveDocument.Editor;
            var al = ed.GetEntity("Select an alignment: "); if (al.Status != PromptStatus.OK) return;
            if (!(al.ObjectId.GetObject(OpenMode.ForRead) is Alignment)) { ed.WriteMessage("\nNot an alignment\n"); return; }
            var name = Name(ed, "Profile name: "); if (name.Status != PromptStatus.OK) return;
            var speed = ed.GetString("Design speed <none>: "); if (speed.Status != PromptStatus.OK) return;
            var profile = (Profile)Profile.CreateByLayout(name.StringResult, al.ObjectId, "0", "Standard", "Standard").GetObject(OpenMode.ForWrite);
            bool bySpeed = speed.StringResult.Trim().Length > 0;
            // AeccProfile.For is this stub's own way to reach a profile's automation object. In
            // Civil 3D that object comes from the .NET profile's AcadObject property.
            var automation = Autodesk.AECC.Interop.Land.AeccProfile.For(profile);
            automation.UseDesignCriteriaFile = automation.DesignSpeedBased = bySpeed;
            while (true)
            {
                var r = ed.GetString("PVI station,elevation[,curve length]: ");
                if (r.Status != PromptStatus.OK || r.StringResult.Trim().Length == 0) break;
                var v = r.StringResult.Split(',').Select(s => double.Parse(s, CultureInfo.InvariantCulture)).ToArray();
                var pvi = profile.PVIs.AddPVI(v[0], v[1]);
                pvi.VerticalCurveLength = v.Length > 2 ? v[2] : 0;
                if (bySpeed) pvi.DesignSpeed = double.Parse(speed.StringResult, CultureInfo.InvariantCulture);
            }
            ed.WriteMessage("\nProfile " + profile.Name + ": " + profile.PVIs.Count + " PVIs, " + profile.PVIs.Count(p => p.VerticalCurveLength > 0) + " with vertical curves\n");
        }
    }
}
