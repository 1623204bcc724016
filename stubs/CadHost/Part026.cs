// Stand-in for the CAD host: entity intersection (Entity.IntersectWith) over the straight segments of
// lines, polylines and of any entity that lists its segments (the civil stand-in's alignments and
// sample lines).
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum Intersect { OnBothOperands = 0, ExtendThis = 1, ExtendArgument = 2, ExtendBoth = 3 }

    public partial class Entity
    {
        /// <summary>The entity's plan segments, used for intersections; none by default.</summary>
        protected internal virtual IEnumerable<Point2d[]> PlanSegments() { yield break; }

        /// <summary>
        /// The projection plane and both markers are ignored, and only straight plan segments
        /// count, so curves give no points and every point has Z 0; AutoCAD intersects the true
        /// curves.
        /// </summary>
        public void IntersectWith(Entity entityPointer, Intersect intersectType, Plane projectionPlane, Point3dCollection points, IntPtr thisGraphicSystemMarker, IntPtr otherGraphicSystemMarker)
        {
            var mine = new List<Point2d[]>(PlanSegments()); var other = new List<Point2d[]>(entityPointer.PlanSegments());
            bool extThis = intersectType == Intersect.ExtendThis || intersectType == Intersect.ExtendBoth;
            bool extOther = intersectType == Intersect.ExtendArgument || intersectType == Intersect.ExtendBoth;
            for (int i = 0; i < mine.Count; i++)
                for (int j = 0; j < other.Count; j++)
                {
                    var a = mine[i]; var b = other[j];
                    double dx1 = a[1].X - a[0].X, dy1 = a[1].Y - a[0].Y, dx2 = b[1].X - b[0].X, dy2 = b[1].Y - b[0].Y;
                    double den = dx1 * dy2 - dy1 * dx2; if (Math.Abs(den) < 1e-12) continue;
                    double t = ((b[0].X - a[0].X) * dy2 - (b[0].Y - a[0].Y) * dx2) / den;
                    double u = ((b[0].X - a[0].X) * dy1 - (b[0].Y - a[0].Y) * dx1) / den;
                    bool tin = t >= -1e-9 && t <= 1 + 1e-9, uin = u >= -1e-9 && u <= 1 + 1e-9;
                    // Only the first and last segment of an open entity extend.
                    if (!tin && !(extThis && ((t < 0 && i == 0) || (t > 1 && i == mine.Count - 1)))) continue;
                    if (!uin && !(extOther && ((u < 0 && j == 0) || (u > 1 && j == other.Count - 1)))) continue;
                    var p = new Point3d(a[0].X + t * dx1, a[0].Y + t * dy1, 0);
                    if (!points.Contains(p)) points.Add(p);
                }
        }
    }

    public partial class Line
    {
        protected internal override IEnumerable<Point2d[]> PlanSegments() { yield return new[] { StartPoint.Convert2d(), EndPoint.Convert2d() }; }
    }

    public partial class Polyline
    {
        protected internal override IEnumerable<Point2d[]> PlanSegments()
        {
            // Bulges are ignored, so arc segments are taken as straight chords, unlike AutoCAD.
            int n = NumberOfVertices; int segs = n < 2 ? 0 : Closed ? n : n - 1;
            for (int i = 0; i < segs; i++) yield return new[] { GetPoint2dAt(i), GetPoint2dAt((i + 1) % n) };
        }
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    public partial class Entity
    {
        /// <summary>A new entity is on the working drawing's current layer, as in the host.</summary>
        private static string CurrentLayerName()
        {
            try
            {
                var db = HostApplicationServices.WorkingDatabase;
                return db == null || !db.Clayer.IsValid ? "0" : ((LayerTableRecord)db.Clayer.GetObject(OpenMode.ForRead)).Name;
            }
            catch (System.Exception) { return "0"; }
        }
    }
}

namespace Autodesk.AutoCAD.EditorInput
{
    public partial class SelectionFilter
    {
        /// <summary>The filter's items, all of which must hold; "&lt;or" ... "or&gt;", "&lt;and" ... "and&gt;" and "&lt;not" ... "not&gt;" group them.</summary>
        private bool AcceptsGrouped(Autodesk.AutoCAD.DatabaseServices.Entity e)
        {
            int i = 0;
            return Group(e, ref i, "and", null);
        }

        private bool Group(Autodesk.AutoCAD.DatabaseServices.Entity e, ref int i, string op, string end)
        {
            var results = new List<bool>();
            while (i < values.Length)
            {
                var v = values[i++];
                if (v.TypeCode == -4)
                {
                    var s = ((v.Value as string) ?? "").Trim().ToLowerInvariant();
                    if (s.StartsWith("<")) { var inner = s.Substring(1); results.Add(Group(e, ref i, inner, inner + ">")); continue; }
                    if (s == end) break;
                    continue;
                }
                // Only type codes 0 and 8 are tested and other codes are skipped, whereas AutoCAD
                // filters on them.
                if (v.TypeCode == 0) results.Add(Wildcard(e.ObjectId.ObjectClass?.DxfName ?? "", v.Value as string));
                else if (v.TypeCode == 8) results.Add(Wildcard(e.Layer, v.Value as string));
            }
            switch (op)
            {
                case "or": return results.Count == 0 || results.Any(r => r);
                case "not": return !results.All(r => r);
                case "xor": return results.Count(r => r) == 1;
                default: return results.All(r => r);
            }
        }
    }
}

namespace Autodesk.AutoCAD.Runtime
{
    public partial class RXClass
    {
        /// <summary>DXF names of classes that other host stand-ins (the civil host) define.</summary>
        private static readonly System.Collections.Concurrent.ConcurrentDictionary<Type, string> DxfNames = new System.Collections.Concurrent.ConcurrentDictionary<Type, string>();
        public static void RegisterDxfName(Type type, string dxfName) => DxfNames[type] = dxfName;
    }
}
