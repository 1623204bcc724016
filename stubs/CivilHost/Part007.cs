// Stand-in for the civil host (for the earthwork plan part): TIN volume surfaces between a base and a
// comparison surface, their clip boundaries and cut/fill statistics, and the automation members of
// surfaces the part calls (bounding box, elevation at a point, rotation, adding and removing).
// The cut and fill of a volume surface are the comparison surface minus the base surface, integrated
// over the clip boundary added last (over both surfaces' extents while it has none): fill where the
// comparison surface lies above the base surface, cut where it lies below.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Interop.Common;
using CDS = Autodesk.Civil.DatabaseServices;

namespace Autodesk.Civil.DatabaseServices
{
    public partial class TinVolumeSurface : Surface
    {
        public ObjectId BaseSurfaceId { get; internal set; }
        public ObjectId ComparisonSurfaceId { get; internal set; }
        internal readonly List<KeyValuePair<string, Point2d[]>> ClipBoundaries = new List<KeyValuePair<string, Point2d[]>>();

        /// <summary>Cut and fill inside a polygon (null: the extents of both surfaces), sampled 60 by 60.</summary>
        internal void CutFill(Point2d[] polygon, out double cut, out double fill)
        {
            // The host computes volumes from the triangulated difference of the two surfaces. This
            // stub estimates them at cell centers of a grid over the bounding box of the polygon,
            // or of both surfaces, skipping points where either surface has no elevation, so its
            // values are approximate.
            cut = fill = 0;
            var b = (Surface)BaseSurfaceId.GetObject(OpenMode.ForRead);
            var c = (Surface)ComparisonSurfaceId.GetObject(OpenMode.ForRead);
            var pts = polygon ?? b.Triangles.Concat(c.Triangles).SelectMany(t => t).Select(p => new Point2d(p.X, p.Y)).ToArray();
            if (pts.Length == 0) return;
            double minX = pts.Min(p => p.X), maxX = pts.Max(p => p.X), minY = pts.Min(p => p.Y), maxY = pts.Max(p => p.Y);
            const int n = 60;
            double dx = (maxX - minX) / n, dy = (maxY - minY) / n;
            for (int i = 0; i < n; i++)
                for (int j = 0; j < n; j++)
                {
                    double x = minX + (i + 0.5) * dx, y = minY + (j + 0.5) * dy;
                    if (polygon != null && !Inside(polygon, x, y)) continue;
                    double dz;
                    try { dz = c.FindElevationAtXY(x, y) - b.FindElevationAtXY(x, y); }
                    catch (PointNotOnEntityException) { continue; }
                    if (dz > 0) fill += dz * dx * dy; else cut -= dz * dx * dy;
                }
        }

        private static bool Inside(Point2d[] poly, double x, double y)
        {
            bool inside = false;
            for (int i = 0, j = poly.Length - 1; i < poly.Length; j = i++)
                if ((poly[i].Y > y) != (poly[j].Y > y) && x < (poly[j].X - poly[i].X) * (y - poly[i].Y) / (poly[j].Y - poly[i].Y) + poly[i].X) inside = !inside;
            return inside;
        }
    }

    public abstract partial class Surface
    {
        internal void TransformTriangles(Matrix3d m)
        {
            for (int i = 0; i < Triangles.Count; i++) Triangles[i] = Triangles[i].Select(p => m.Apply(p)).ToArray();
        }
    }
}

namespace Autodesk.AECC.Interop.Land
{
    public enum AeccBoundaryType { aeccBoundaryOuter = 1, aeccBoundaryHide = 2, aeccBoundaryShow = 3, aeccBoundaryDataClip = 4 }
    public enum AeccDeleteDefinitionFromType { aeccPointGroups = 1, aeccBoundaries = 2, aeccBreaklines = 3, aeccContours = 4 }

    public partial class AeccSurface
    {
        internal static AeccSurface Wrap(CDS.Surface s) => s is CDS.TinVolumeSurface v ? new AeccTinVolumeSurface(v) : new AeccSurface(s);
        public string Layer { get => Surface.Layer; set => Surface.Layer = value; }
        public string StyleName { get => Surface.StyleName; set => Surface.StyleName = value; }
        public double FindElevationAtXY(double x, double y) => Surface.FindElevationAtXY(x, y);
        private IEnumerable<Point3d> Vertices => Surface.Triangles.SelectMany(t => t).Distinct();
        /// <summary>The surface's points as one flat x,y,z array.</summary>
        public object Points => Vertices.SelectMany(p => new[] { p.X, p.Y, p.Z }).ToArray();
        public void GetBoundingBox(out object minPoint, out object maxPoint)
        {
            var e = Extents3d.Of(Vertices);
            minPoint = e.MinPoint.ToArray(); maxPoint = e.MaxPoint.ToArray();
        }
        public void Rotate(object basePoint, double rotationAngle)
        {
            var c = ((IEnumerable)basePoint).Cast<object>().Select(Convert.ToDouble).ToArray();
            Surface.TransformTriangles(Matrix3d.Rotation(rotationAngle, Vector3d.ZAxis, new Point3d(c[0], c[1], 0)));
        }
        /// <summary>Where the plan edges of the surface's triangles cross a polyline or line, as one flat x,y,z array.</summary>
        public object IntersectWith(object intersectObject, AcExtendOption option)
        {
            // The extend option is ignored, unlike in the host, and only a lightweight polyline is
            // intersected. Any other object gives an empty array.
            var c = intersectObject is AcadLWPolyline pl ? (double[])pl.Coordinates : new double[0];
            var result = new List<double>();
            foreach (var t in Surface.Triangles)
                for (int k = 0; k < 3; k++)
                    for (int i = 0; i + 3 < c.Length; i += 2)
                    {
                        var a = new LineSegment3d(new Point3d(t[k].X, t[k].Y, 0), new Point3d(t[(k + 1) % 3].X, t[(k + 1) % 3].Y, 0));
                        foreach (var p in a.IntersectWith(new LineSegment3d(new Point3d(c[i], c[i + 1], 0), new Point3d(c[i + 2], c[i + 3], 0))) ?? new Point3d[0])
                            result.AddRange(new[] { p.X, p.Y, Surface.FindElevationAtXY(p.X, p.Y) });
                    }
            return result.ToArray();
        }
    }

    public partial class AeccSurfaces
    {
        [System.Runtime.CompilerServices.IndexerName("Surface")]
        public AeccSurface this[object index] => Item(index);
        public void Remove(object index)
        {
            var s = Item(index).Surface;
            s.UpgradeOpen(); s.Erase();
        }
        public AeccTinVolumeSurface AddTinVolumeSurface(AeccTinVolumeCreationData data)
        {
            if (List.Any(x => x.Name == data.Name)) throw new System.Runtime.InteropServices.COMException("A surface named " + data.Name + " exists already.");
            var v = new CDS.TinVolumeSurface
            {
                Name = data.Name, Description = data.Description, Layer = string.IsNullOrEmpty(data.Layer) ? "0" : data.Layer, StyleName = data.Style ?? "Standard",
                BaseSurfaceId = data.BaseSurface.Surface.ObjectId, ComparisonSurfaceId = data.ComparisonSurface.Surface.ObjectId
            };
            CDS.Entity.AddToDrawing(db, v, true);
            return new AeccTinVolumeSurface(v);
        }
    }

    public partial class AeccSettingsGeneral { public AeccSettingsAmbient AmbientSettings { get; } = new AeccSettingsAmbient(); }
    public partial class AeccSettingsRoot { public AeccSettingsGeneral GeneralSettings { get; } = new AeccSettingsGeneral(); }

    public partial class AeccTinVolumeCreationData
    {
        public AeccSurface BaseSurface { get; set; }
        public AeccSurface ComparisonSurface { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public string Layer { get; set; }
        public string BaseLayer { get; set; }
        public string Style { get; set; }
    }
    public partial class AeccTinVolumeCreationDataClass : AeccTinVolumeCreationData { }

    public partial class AeccTinVolumeSurface : AeccSurface
    {
        internal AeccTinVolumeSurface(CDS.TinVolumeSurface s) : base(s) { }
        internal CDS.TinVolumeSurface VolumeSurface => (CDS.TinVolumeSurface)Surface;
        public AeccTinVolumeSurfaceStatistics Statistics => new AeccTinVolumeSurfaceStatistics(VolumeSurface);
        public AeccSurfaceBoundaries Boundaries => new AeccSurfaceBoundaries(VolumeSurface);
        /// <summary>
        /// Empty here because volumes are computed anew on every read. In the host, an out-of-date
        /// surface must be rebuilt before its statistics change.
        /// </summary>
        public void Rebuild() { }
    }

    /// <summary>The volumes of a volume surface, read at the time they are asked for.</summary>
    public partial class AeccTinVolumeSurfaceStatistics
    {
        private readonly CDS.TinVolumeSurface surface;
        internal AeccTinVolumeSurfaceStatistics(CDS.TinVolumeSurface s) { surface = s; }
        private Point2d[] Clip => surface.ClipBoundaries.Count == 0 ? null : surface.ClipBoundaries[surface.ClipBoundaries.Count - 1].Value;
        public double CutVolume { get { surface.CutFill(Clip, out var cut, out _); return cut; } }
        public double FillVolume { get { surface.CutFill(Clip, out _, out var fill); return fill; } }
        public double NetVolume => FillVolume - CutVolume;
        /// <summary>Net, cut and fill inside a polygon given as an array of points.</summary>
        public void BoundedVolumes(object points, ref double netVolume, ref double cutVolume, ref double fillVolume)
        {
            var poly = ((IEnumerable)points).Cast<object>().Select(p => ((IEnumerable)p).Cast<object>().Select(Convert.ToDouble).ToArray()).Select(c => new Point2d(c[0], c[1])).ToArray();
            surface.CutFill(poly, out cutVolume, out fillVolume);
            netVolume = fillVolume - cutVolume;
        }
    }

    public partial class AeccSurfaceBoundary
    {
        public string Name { get; internal set; }
    }

    public partial class AeccSurfaceBoundaries
    {
        private readonly CDS.TinVolumeSurface surface;
        internal AeccSurfaceBoundaries(CDS.TinVolumeSurface s) { surface = s; }
        public int Count => surface.ClipBoundaries.Count;
        /// <summary>
        /// Boundary type, nonDestructive and mid-ordinate distance are ignored, and only a
        /// lightweight polyline is accepted. Every boundary acts as a data clip, and only the last
        /// one added limits the volumes. In the host, outer, hide and show boundaries shape the
        /// surface in different ways.
        /// </summary>
        public AeccSurfaceBoundary Add(object boundaryEntity, string name, AeccBoundaryType boundaryType, bool nonDestructive, double midOrdinateDistance)
        {
            if (surface.ClipBoundaries.Any(b => b.Key == name)) throw new System.Runtime.InteropServices.COMException("A boundary named " + name + " exists already.");
            var c = (double[])((AcadLWPolyline)boundaryEntity).Coordinates;
            var poly = Enumerable.Range(0, c.Length / 2).Select(i => new Point2d(c[2 * i], c[2 * i + 1])).ToArray();
            surface.ClipBoundaries.Add(new KeyValuePair<string, Point2d[]>(name, poly));
            return new AeccSurfaceBoundary { Name = name };
        }
        public void Remove(object index, AeccDeleteDefinitionFromType deleteFrom)
        {
            // The deleteFrom argument is ignored.
            int i = index is string s ? surface.ClipBoundaries.FindIndex(b => b.Key == s) : Convert.ToInt32(index);
            surface.ClipBoundaries.RemoveAt(i);
        }
    }
}

namespace Autodesk.AECC.Interop.UiLand
{
    /// <summary>The civil document is also the CAD host's automation document of the same drawing.</summary>
    public partial class AeccDocument
    {
        private Autodesk.AutoCAD.Interop.AcadDocument AcadDocument => Autodesk.AutoCAD.Interop.AcadDocumentFactory.For(Document);
        public AcadModelSpace ModelSpace => AcadDocument.ModelSpace;
        public AcadLayers Layers => AcadDocument.Layers;
        public AcadTextStyles TextStyles => AcadDocument.TextStyles;
        public AcadDimStyles DimStyles => AcadDocument.DimStyles;
        public AcadDictionaries Dictionaries => AcadDocument.Dictionaries;
        public static explicit operator Autodesk.AutoCAD.Interop.AcadDocument(AeccDocument document) => document.AcadDocument;
    }
}
