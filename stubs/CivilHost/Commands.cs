// Stand-in for the civil host's own drawing commands, for the runner (NETLOAD CivilHost.dll): they put
// civil objects into the drawing as a user of the host would.
//   TINSURFACE   a TIN surface: its name, then its triangles' corners (x,y,z), three by three; an empty line ends.
//   SURFACECONTOUR  a contour held by a surface: the surface's name, elevation, major (Y/N), then points.
//   SAMPLELINES  a sample line group on an alignment: the alignment, the group's name, then each
//                sample line as its two ends; an empty line ends.
//   PIPESTRUCTURE  a junction structure at a point.
//   PIPE         a pipe: start and end (x,y,z), the structures at its start and end (or empty), its inner
//                diameter and flow direction (In: start to end, Out: end to start).
//   PIPERULE     runs a pipe network rule as the host does: the rule's assembly and class, the structure,
//                Apply or Validate, then its parameters as name=value (an empty line ends).
using System.Linq;
using Autodesk.AutoCAD.ApplicationServices;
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
        private static Point3d? NextPoint(Editor ed, string message)
        {
            var r = ed.GetPoint(new PromptPointOptions(message) { AllowNone = true });
            return r.Status == PromptStatus.OK ? r.Value : (Point3d?)null;
        }

        [CommandMethod("TINSURFACE")]
        public static void TinSurfaceCommand()
        {
            var doc = CoreApp.DocumentManager.MdiActiveDocument; var ed = doc.Editor;
            var name = ed.GetString("Surface name: "); if (name.Status != PromptStatus.OK) return;
            var id = TinSurface.Create(doc.Database, name.StringResult);
            var s = (TinSurface)id.GetObject(OpenMode.ForWrite); int n = 0;
            while (true)
            {
                var a = NextPoint(ed, "Triangle corner: "); if (a == null) break;
                var b = NextPoint(ed, "Triangle corner: "); if (b == null) break;
                var c = NextPoint(ed, "Triangle corner: "); if (c == null) break;
                s.AddTriangle(a.Value, b.Value, c.Value); n++;
            }
            ed.WriteMessage("\nSurface " + s.Name + ": " + n + " triangles, handle " + s.Handle + "\n");
        }

        [CommandMethod("SURFACECONTOUR")]
        public static void SurfaceContourCommand()
        {
            var doc = CoreApp.DocumentManager.MdiActiveDocument; var ed = doc.Editor;
            var name = ed.GetString("Surface name: "); if (name.Status != PromptStatus.OK) return;
            var id = CivilDocument.GetCivilDocument(doc.Database).GetSurfaceIds().Cast<ObjectId>().FirstOrDefault(i => ((Surface)i.GetObject(OpenMode.ForRead)).Name == name.StringResult);
            if (id.IsNull) { ed.WriteMessage("\nNo surface " + name.StringResult + "\n"); return; }
            var elev = ed.GetDouble("Elevation: "); if (elev.Status != PromptStatus.OK) return;
            var major = ed.GetString("Major contour [Yes/No]: "); if (major.Status != PromptStatus.OK) return;
            var points = new Point2dCollection();
            for (var p = NextPoint(ed, "Contour point: "); p != null; p = NextPoint(ed, "Contour point: ")) points.Add(p.Value.Convert2d());
            bool closed = points.Count > 2 && points[0].IsEqualTo(points[points.Count - 1]);
            if (closed) points.RemoveAt(points.Count - 1);
            ((TinSurface)id.GetObject(OpenMode.ForWrite)).AddContour(elev.Value, points, major.StringResult.StartsWith("Y", System.StringComparison.OrdinalIgnoreCase), closed);
        }

        [CommandMethod("SAMPLELINES")]
        public static void SampleLinesCommand()
        {
            var doc = CoreApp.DocumentManager.MdiActiveDocument; var ed = doc.Editor;
            var al = ed.GetEntity("Select an alignment: "); if (al.Status != PromptStatus.OK) return;
            if (!(al.ObjectId.GetObject(OpenMode.ForRead) is Alignment)) { ed.WriteMessage("\nNot an alignment\n"); return; }
            var name = ed.GetString("Sample line group name: "); if (name.Status != PromptStatus.OK) return;
            var group = SampleLineGroup.Create(name.StringResult, al.ObjectId); int n = 0;
            while (true)
            {
                var a = NextPoint(ed, "Sample line start: "); if (a == null) break;
                var b = NextPoint(ed, "Sample line end: "); if (b == null) break;
                var id = SampleLine.Create("Sample Line-" + (++n), group, new Point2dCollection { a.Value.Convert2d(), b.Value.Convert2d() });
                ed.WriteMessage("\nSample Line-" + n + " at station " + ((SampleLine)id.GetObject(OpenMode.ForRead)).Station.ToString("0.00") + "\n");
            }
        }
            private static ObjectId AddPart(Autodesk.AutoCAD.DatabaseServices.Entity e)
        {
            var db = CoreApp.DocumentManager.MdiActiveDocument.Database;
            var id = ((BlockTableRecord)db.CurrentSpaceId.GetObject(OpenMode.ForWrite)).AppendEntity(e);
            CoreApp.DocumentManager.MdiActiveDocument.Editor.WriteMessage("\n" + e.GetType().Name + " " + e.Handle + "\n");
            return id;
        }

        private static ObjectId PickOptional(Editor ed, string message)
        {
            var r = ed.GetEntity(new PromptEntityOptions(message) { AllowNone = true });
            return r.Status == PromptStatus.OK ? r.ObjectId : ObjectId.Null;
        }

        [CommandMethod("PIPESTRUCTURE")]
        public static void PipeStructureCommand()
        {
            var ed = CoreApp.DocumentManager.MdiActiveDocument.Editor;
            var p = NextPoint(ed, "Structure location: "); if (p == null) return;
            AddPart(new Structure { Position = p.Value });
        }

        [CommandMethod("PIPE")]
        public static void PipeCommand()
        {
            var ed = CoreApp.DocumentManager.MdiActiveDocument.Editor;
            var a = NextPoint(ed, "Pipe start: "); if (a == null) return;
            var b = NextPoint(ed, "Pipe end: "); if (b == null) return;
            var sa = PickOptional(ed, "Structure at the start: ");
            var sb = PickOptional(ed, "Structure at the end: ");
            var d = ed.GetDouble("Inner diameter: "); if (d.Status != PromptStatus.OK) return;
            var flow = ed.GetString("Flow [In/Out]: "); if (flow.Status != PromptStatus.OK) return;
            AddPart(new Pipe
            {
                StartPoint = a.Value, EndPoint = b.Value, StartStructureId = sa, EndStructureId = sb, InnerDiameterOrWidth = d.Value,
                FlowDirection = flow.StringResult.StartsWith("O", System.StringComparison.OrdinalIgnoreCase) ? FlowDirectionType.Out : FlowDirectionType.In
            });
        }

        [CommandMethod("PIPERULE")]
        public static void PipeRuleCommand()
        {
            var ed = CoreApp.DocumentManager.MdiActiveDocument.Editor;
            var asm = ed.GetString("Rule assembly: "); if (asm.Status != PromptStatus.OK) return;
            var cls = ed.GetString("Rule class: "); if (cls.Status != PromptStatus.OK) return;
            var st = ed.GetEntity("Structure: "); if (st.Status != PromptStatus.OK) return;
            var mode = ed.GetString("[Apply/Validate]: "); if (mode.Status != PromptStatus.OK) return;
            var state = new Autodesk.Civil.DDEntityManagement.PipeNetworkState { CurrentStructureId = st.ObjectId };
            while (true)
            {
                var r = ed.GetString(new PromptStringOptions("Parameter name=value: ") { AllowSpaces = true });
                if (r.Status != PromptStatus.OK || r.StringResult.Trim().Length == 0) break;
                var kv = r.StringResult.Split('=');
                var value = kv[1].Trim();
                // A whole number may be a length (a double parameter) or a choice (a long one): it goes to both.
                state.ParamsDouble.Add(kv[0].Trim(), double.Parse(value, System.Globalization.CultureInfo.InvariantCulture));
                if (!value.Contains(".")) state.ParamsLong.Add(kv[0].Trim(), int.Parse(value));
            }
            PipeNetworkRules.Run(asm.StringResult, cls.StringResult, mode.StringResult.StartsWith("A", System.StringComparison.OrdinalIgnoreCase), state);
            var s = (Structure)st.ObjectId.GetObject(OpenMode.ForRead);
            foreach (var id in s.GetConnectedPipeIds())
            {
                var p = (Pipe)id.GetObject(OpenMode.ForRead);
                ed.WriteMessage("\nPipe " + p.Handle + ": start z " + p.StartPoint.Z.ToString("0.###") + ", end z " + p.EndPoint.Z.ToString("0.###"));
            }
            ed.WriteMessage("\nStructure " + s.Handle + ": sump " + s.SumpElevation.ToString("0.###"));
            foreach (var k in s.RuleResults.Keys) ed.WriteMessage("\n" + k + " = " + s.RuleResults[k].ToString("0.###"));
            foreach (var m in s.RuleMessages) ed.WriteMessage("\n" + m.Key + ": " + m.Value);
            ed.WriteMessage("\n");
        }
    }
}
