// Stand-in for the civil host's profiles, surfaces, sample lines and sections
// (Autodesk.Civil.DatabaseServices). A profile holds its PVIs; a TIN surface holds the triangles and
// contours put into it and reads elevations off its triangles; a sample line's section on a surface
// is the surface read along the sample line.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Civil.ApplicationServices;

namespace Autodesk.Civil.DatabaseServices
{
    public enum ProfileType { EG = 0, FG = 1, File = 2, Quick = 3, Offset = 4, CurbReturn = 5, Superimposed = 6, CorridorFeature = 7 }
    public enum ProfileUpdateType { Static = 0, Dynamic = 1 }

    public partial class ProfilePVI
    {
        public double Station { get; set; }
        public double Elevation { get; set; }
    }

    public partial class ProfilePVICollection : IEnumerable<ProfilePVI>, IEnumerable
    {
        private readonly List<ProfilePVI> pvis = new List<ProfilePVI>();
        public int Count => pvis.Count;
        public ProfilePVI this[int index] => pvis[index];
        public ProfilePVI AddPVI(double station, double elevation)
        {
            if (pvis.Any(p => Math.Abs(p.Station - station) < 1e-9)) throw new ArgumentException("A PVI stands at station " + station + " already.");
            var pvi = new ProfilePVI { Station = station, Elevation = elevation };
            pvis.Add(pvi); pvis.Sort((a, b) => a.Station.CompareTo(b.Station));
            return pvi;
        }
        public void RemoveAt(int index) => pvis.RemoveAt(index);
        public IEnumerator<ProfilePVI> GetEnumerator() => pvis.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class Profile : Feature
    {
        public ObjectId AlignmentId { get; internal set; }
        public ProfileType ProfileType { get; set; } = ProfileType.FG;
        public ProfilePVICollection PVIs { get; } = new ProfilePVICollection();
        public double StartingStation => PVIs.Count == 0 ? 0 : PVIs[0].Station;
        public double EndingStation => PVIs.Count == 0 ? 0 : PVIs[PVIs.Count - 1].Station;
        public string LabelSetName { get; set; }

        /// <summary>Elevation at a station, straight between the PVIs but on their vertical curves.</summary>
        public double ElevationAt(double station)
        {
            if (PVIs.Count == 0 || station < StartingStation - 1e-9 || station > EndingStation + 1e-9) throw new PointNotOnEntityException();
            if (CurveElevationAt(station, out var onCurve)) return onCurve;
            for (int i = 0; i + 1 < PVIs.Count; i++)
                if (station <= PVIs[i + 1].Station)
                {
                    double l = PVIs[i + 1].Station - PVIs[i].Station;
                    return l == 0 ? PVIs[i].Elevation : PVIs[i].Elevation + (PVIs[i + 1].Elevation - PVIs[i].Elevation) * (station - PVIs[i].Station) / l;
                }
            return PVIs[PVIs.Count - 1].Elevation;
        }

        public static ObjectId CreateByLayout(string profileName, CivilDocument civilDocument, string alignmentName, string layerName, string styleName, string labelSetName)
        {
            var alignmentId = civilDocument.GetAlignmentIds().Cast<ObjectId>().FirstOrDefault(i => ((Alignment)i.GetObject(OpenMode.ForRead)).Name == alignmentName);
            if (alignmentId.IsNull) throw new ArgumentException("No alignment named " + alignmentName + ".");
            return CreateByLayout(profileName, alignmentId, layerName, styleName, labelSetName);
        }

        internal static ObjectId CreateByLayout(string profileName, ObjectId alignmentId, string layerName, string styleName, string labelSetName)
        {
            var p = new Profile { Name = profileName, AlignmentId = alignmentId, Layer = string.IsNullOrEmpty(layerName) ? "0" : layerName, StyleName = styleName ?? "Standard", LabelSetName = labelSetName };
            return AddToDrawing(alignmentId.Database, p, false);
        }
    }

    public partial class GeneralSurfaceProperties
    {
        internal GeneralSurfaceProperties(Surface s) { surface = s; }
        private readonly Surface surface;
        public double MinimumElevation => surface.AllZ().DefaultIfEmpty(0).Min();
        public double MaximumElevation => surface.AllZ().DefaultIfEmpty(0).Max();
        /// <summary>
        /// Only triangle corners are counted here, and contours added through AddContour add no
        /// points or triangles. This is unlike a TIN surface in the host, which builds its points
        /// and triangulation from added contours. In this stub, a surface made only of contours
        /// reports no points, and FindElevationAtXY throws anywhere on it.
        /// </summary>
        public int NumberOfPoints => surface.Triangles.SelectMany(t => t).Distinct().Count();
    }

    /// <summary>A contour line that the surface holds: its elevation, plan points and whether it is a major one.</summary>
    public partial class SurfaceContour
    {
        public double Elevation { get; set; }
        public Point2dCollection Points { get; set; } = new Point2dCollection();
        public bool IsMajor { get; set; }
        public bool Closed { get; set; }
    }

    public abstract partial class Surface : Entity
    {
        internal readonly List<Point3d[]> Triangles = new List<Point3d[]>();
        public List<SurfaceContour> Contours { get; } = new List<SurfaceContour>();
        internal IEnumerable<double> AllZ() => Triangles.SelectMany(t => t).Select(p => p.Z).Concat(Contours.Select(c => c.Elevation));
        public GeneralSurfaceProperties GetGeneralProperties() => new GeneralSurfaceProperties(this);

        /// <summary>Elevation on the triangle that holds the point; a point off the surface throws.</summary>
        public double FindElevationAtXY(double x, double y)
        {
            foreach (var t in Triangles)
            {
                double d = (t[1].Y - t[2].Y) * (t[0].X - t[2].X) + (t[2].X - t[1].X) * (t[0].Y - t[2].Y);
                if (Math.Abs(d) < 1e-12) continue;
                double a = ((t[1].Y - t[2].Y) * (x - t[2].X) + (t[2].X - t[1].X) * (y - t[2].Y)) / d;
                double b = ((t[2].Y - t[0].Y) * (x - t[2].X) + (t[0].X - t[2].X) * (y - t[2].Y)) / d;
                double c = 1 - a - b;
                if (a >= -1e-9 && b >= -1e-9 && c >= -1e-9) return a * t[0].Z + b * t[1].Z + c * t[2].Z;
            }
            throw new PointNotOnEntityException();
        }
    }

    public partial class TinSurface : Surface
    {
        public static ObjectId Create(Database database, string surfaceName)
            => AddToDrawing(database, new TinSurface { Name = surfaceName }, true);
        public void AddTriangle(Point3d a, Point3d b, Point3d c) => Triangles.Add(new[] { a, b, c });
        public void AddContour(double elevation, Point2dCollection points, bool isMajor, bool closed)
            => Contours.Add(new SurfaceContour { Elevation = elevation, Points = points, IsMajor = isMajor, Closed = closed });
    }

    public partial class SampleLineGroup : Entity
    {
        public ObjectId ParentAlignmentId { get; internal set; }
        public static ObjectId Create(string groupName, ObjectId parentAlignmentId)
            => AddToDrawing(parentAlignmentId.Database, new SampleLineGroup { Name = groupName, ParentAlignmentId = parentAlignmentId }, false);
        public ObjectIdCollection GetSampleLineIds() => CivilDocument.GetCivilDocument(Database).IdsOf<SampleLine>(s => s.GroupId == ObjectId);
    }

    public partial class SampleLineVertex
    {
        public Point3d Location { get; set; }
    }

    public partial class SampleLineVertexCollection : IEnumerable<SampleLineVertex>, IEnumerable
    {
        internal readonly List<SampleLineVertex> items = new List<SampleLineVertex>();
        public int Count => items.Count;
        public SampleLineVertex this[int index] => items[index];
        public IEnumerator<SampleLineVertex> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class SampleLine : Entity
    {
        public ObjectId GroupId { get; internal set; }
        public double Station { get; internal set; }
        public SampleLineVertexCollection Vertices { get; } = new SampleLineVertexCollection();
        private readonly Dictionary<ObjectId, ObjectId> sections = new Dictionary<ObjectId, ObjectId>();

        /// <summary>A sample line across the group's alignment; its station is where it crosses the alignment.</summary>
        public static ObjectId Create(string sampleLineName, ObjectId groupId, Point2dCollection points)
        {
            var group = (SampleLineGroup)groupId.GetObject(OpenMode.ForRead);
            var al = (Alignment)group.ParentAlignmentId.GetObject(OpenMode.ForRead);
            var sl = new SampleLine { Name = sampleLineName, GroupId = groupId };
            foreach (var p in points) sl.Vertices.items.Add(new SampleLineVertex { Location = new Point3d(p.X, p.Y, 0) });
            var hits = new Point3dCollection();
            al.IntersectWith(sl, Intersect.OnBothOperands, new Plane(), hits, IntPtr.Zero, IntPtr.Zero);
            if (hits.Count == 0) throw new ArgumentException("The sample line does not cross the alignment.");
            double station = 0, offset = 0; al.StationOffset(hits[0].X, hits[0].Y, ref station, ref offset);
            sl.Station = station;
            return AddToDrawing(groupId.Database, sl, true);
        }

        protected internal override IEnumerable<Point2d[]> PlanSegments()
        {
            for (int i = 0; i + 1 < Vertices.Count; i++) yield return new[] { Vertices[i].Location.Convert2d(), Vertices[i + 1].Location.Convert2d() };
        }

        /// <summary>The section of this sample line on a surface, made the first time it is asked for.</summary>
        public ObjectId GetSectionId(ObjectId surfaceId)
        {
            if (sections.TryGetValue(surfaceId, out var id) && id.IsValid && !id.IsErased) return id;
            var surface = (Surface)surfaceId.GetObject(OpenMode.ForRead);
            var section = new Section { Name = Name + " - " + surface.Name, SurfaceId = surfaceId, SampleLineId = ObjectId };
            section.Read(this, surface);
            sections[surfaceId] = id = AddToDrawing(Database, section, false);
            return id;
        }
    }

    public partial class SectionPoint
    {
        /// <summary>X: distance along the sample line from the alignment (negative to the left); Y: elevation.</summary>
        public Point3d Location { get; set; }
    }

    public partial class SectionPointCollection : IEnumerable<SectionPoint>, IEnumerable
    {
        internal readonly List<SectionPoint> items = new List<SectionPoint>();
        public int Count => items.Count;
        public SectionPoint this[int index] => items[index];
        public IEnumerator<SectionPoint> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class Section : Entity
    {
        public ObjectId SurfaceId { get; internal set; }
        public ObjectId SampleLineId { get; internal set; }
        public SectionPointCollection SectionPoints { get; } = new SectionPointCollection();
        public double MinmumElevation => SectionPoints.Select(p => p.Location.Y).DefaultIfEmpty(0).Min();

        /// <summary>Reads the surface along the sample line: at its vertices and ten steps between each.</summary>
        internal void Read(SampleLine line, Surface surface)
        {
            var group = (SampleLineGroup)line.GroupId.GetObject(OpenMode.ForRead);
            var al = (Alignment)group.ParentAlignmentId.GetObject(OpenMode.ForRead);
            var v = line.Vertices.Select(x => x.Location.Convert2d()).ToList();
            // Offsets run along the sample line from where it crosses the alignment, negative to the left.
            double cx = 0, cy = 0, nx = 0, ny = 0; al.PointLocation(line.Station, 0, ref cx, ref cy); al.PointLocation(line.Station, 1, ref nx, ref ny);
            var c = new Point2d(cx, cy);
            int seg = Enumerable.Range(0, v.Count - 1).OrderBy(i => v[i].GetDistanceTo(c) + c.GetDistanceTo(v[i + 1]) - v[i].GetDistanceTo(v[i + 1])).First();
            double crossing = Enumerable.Range(0, seg).Sum(i => v[i].GetDistanceTo(v[i + 1])) + v[seg].GetDistanceTo(c), run = 0;
            for (int i = 0; i + 1 < v.Count; run += v[i].GetDistanceTo(v[i + 1]), i++)
                for (int k = 0; k <= 10; k++)
                {
                    if (k == 10 && i + 2 < v.Count) continue;
                    var p = new Point2d(v[i].X + (v[i + 1].X - v[i].X) * k / 10.0, v[i].Y + (v[i + 1].Y - v[i].Y) * k / 10.0);
                    double z;
                    try { z = surface.FindElevationAtXY(p.X, p.Y); } catch (PointNotOnEntityException) { continue; }
                    // The side of the crossing: that of the alignment's right normal (nx, ny) there.
                    double off = (p.X - cx) * (nx - cx) + (p.Y - cy) * (ny - cy);
                    double along = run + v[i].GetDistanceTo(v[i + 1]) * k / 10.0;
                    SectionPoints.items.Add(new SectionPoint { Location = new Point3d(Math.Sign(off) * Math.Abs(along - crossing), z, 0) });
                }
        }
    }
}
