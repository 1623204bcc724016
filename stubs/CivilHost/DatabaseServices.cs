// Stand-in for the civil host's objects (Autodesk.Civil.DatabaseServices): the civil base classes,
// sites, alignments and their entities. They hold what the parts put in; an alignment made from a
// polyline keeps the polyline's straight segments as tangents (with arcs between them where the
// host's curve radius is set) and measures stations along them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Civil.ApplicationServices;
using AcEntity = Autodesk.AutoCAD.DatabaseServices.Entity;
using AcDBObject = Autodesk.AutoCAD.DatabaseServices.DBObject;

namespace Autodesk.Civil.DatabaseServices
{
    /// <summary>Base of the civil objects that are not drawn (styles, settings objects).</summary>
    public partial class DBObject : AcDBObject
    {
        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
    }

    /// <summary>Base of the civil drawing objects.</summary>
    public partial class Entity : AcEntity
    {
        static Entity()
        {
            Autodesk.AutoCAD.Runtime.RXClass.RegisterDxfName(typeof(Alignment), "AECC_ALIGNMENT");
            Autodesk.AutoCAD.Runtime.RXClass.RegisterDxfName(typeof(TinSurface), "AECC_TIN_SURFACE");
        }

        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
        public string DisplayName => Name;
        public ObjectId StyleId { get; set; }
        public string StyleName { get; set; } = "Standard";

        /// <summary>Enters a civil object into the drawing: into model space, or unowned when it isn't drawn.</summary>
        internal static ObjectId AddToDrawing(Database db, AcEntity e, bool drawn)
        {
            if (!drawn) return db.AddObject(e, ObjectId.Null);
            var ms = (BlockTableRecord)(db.CurrentSpaceId.IsNull ? ((BlockTable)db.BlockTableId.GetObject(OpenMode.ForRead))[BlockTableRecord.ModelSpace] : db.CurrentSpaceId).GetObject(OpenMode.ForWrite);
            return ms.AppendEntity(e);
        }
    }

    public partial class Feature : Entity { }

    public partial class Site : Entity
    {
        public static ObjectId Create(CivilDocument civilDocument, string name)
        {
            if (civilDocument.GetSiteIds().Cast<ObjectId>().Any(i => ((Site)i.GetObject(OpenMode.ForRead)).Name == name))
                throw new ArgumentException("A site named " + name + " exists already.");
            return AddToDrawing(civilDocument.Database, new Site { Name = name }, false);
        }
        public ObjectIdCollection GetAlignmentIds() => CivilDocument.GetCivilDocument(Database).IdsOf<Alignment>(a => a.SiteId == ObjectId);
    }

    public enum AlignmentType { Centerline = 1, Offset = 2, CurbReturn = 3, Rail = 4, Miscellaneous = 5 }

    public partial class PolylineOptions
    {
        public ObjectId PlineId { get; set; }
        public bool EraseExistingEntities { get; set; }
        public bool AddCurvesBetweenTangents { get; set; }
    }

    /// <summary>A sub-entity of an alignment entity: here the tangent itself.</summary>
    public partial class AlignmentSubEntity
    {
        /// <summary>
        /// The host's sub-entities are typed by geometry (line, arc, spiral). This one carries only
        /// points, stations and length.
        /// </summary>
        internal AlignmentSubEntity(AlignmentEntity owner) { Owner = owner; }
        internal AlignmentEntity Owner { get; }
        public Point2d StartPoint => Piece?.Start ?? Owner.StartPoint;
        public Point2d EndPoint => Piece?.End ?? Owner.EndPoint;
        public double StartStation => Owner.StartStation + Offset;
        public double EndStation => Piece == null ? Owner.EndStation : StartStation + Piece.Length;
        public double Length => Piece?.Length ?? Owner.Length;
    }

    /// <summary>An alignment entity: a tangent from StartPoint to EndPoint.</summary>
    public partial class AlignmentEntity
    {
        internal AlignmentEntity(Alignment owner, int id, Point2d start, Point2d end) { Owner = owner; EntityId = id; StartPoint = start; EndPoint = end; }
        internal Alignment Owner { get; }
        public int EntityId { get; }
        public Point2d StartPoint { get; internal set; }
        public Point2d EndPoint { get; internal set; }
        public double StartStation { get; internal set; }
        public double EndStation => StartStation + Length;
        public double Length => CurveLength;
        public int SubEntityCount => Subs?.Count ?? 1;
        public AlignmentSubEntity this[int index] => Subs != null ? Subs[index] : index == 0 ? new AlignmentSubEntity(this) : throw new ArgumentOutOfRangeException(nameof(index));
        public int EntityBefore { get; internal set; }
        public int EntityAfter { get; internal set; }
    }

    /// <summary>The entities of an alignment, in the order they were made; FirstEntity and LastEntity are ids.</summary>
    public partial class AlignmentEntityCollection : IEnumerable<AlignmentEntity>, IEnumerable
    {
        internal readonly List<AlignmentEntity> items = new List<AlignmentEntity>();
        public int Count => items.Count;
        public AlignmentEntity this[int index] => items[index];
        public AlignmentEntity EntityAtId(int entityId) => items.First(e => e.EntityId == entityId);
        public int FirstEntity { get; internal set; }
        public int LastEntity { get; internal set; }
        public IEnumerator<AlignmentEntity> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class Alignment : Feature
    {
        public Alignment() { }
        public AlignmentEntityCollection Entities { get; } = new AlignmentEntityCollection();
        public ObjectId SiteId { get; internal set; }
        public bool IsSiteless => SiteId.IsNull;
        public AlignmentType AlignmentType { get; set; } = AlignmentType.Centerline;
        public double StartingStation => ReferencePointStation;
        public double ReferencePointStation { get; set; }
        public double EndingStation => StartingStation + Length;
        public double Length => Entities.Sum(e => e.Length);

        /// <summary>Tangents in station order.</summary>
        internal IEnumerable<AlignmentEntity> Path()
        {
            var e = Entities.Count == 0 ? null : Entities.EntityAtId(Entities.FirstEntity);
            while (e != null) { yield return e; e = e.EntityAfter == 0 ? null : Entities.EntityAtId(e.EntityAfter); }
        }

        private void Restation()
        {
            double s = StartingStation;
            foreach (var e in Path()) { e.StartStation = s; s += e.Length; }
        }

        internal void SetTangents(IList<Point2d> points)
        {
            Entities.items.Clear();
            for (int i = 0; i + 1 < points.Count; i++)
                Entities.items.Add(new AlignmentLine(this, i + 1, points[i], points[i + 1]) { EntityBefore = i, EntityAfter = i + 2 < points.Count ? i + 2 : 0 });
            Entities.FirstEntity = Entities.Count > 0 ? 1 : 0;
            Entities.LastEntity = Entities.Count;
            Restation();
        }

        public static ObjectId Create(CivilDocument document, PolylineOptions plineOptions, string alignmentName, string siteName, string layerName, string styleName, string labelSetName)
        {
            ObjectId siteId = ObjectId.Null;
            if (!string.IsNullOrEmpty(siteName))
            {
                siteId = document.GetSiteIds().Cast<ObjectId>().FirstOrDefault(i => ((Site)i.GetObject(OpenMode.ForRead)).Name == siteName);
                if (siteId.IsNull) siteId = Site.Create(document, siteName);
            }
            var source = (Curve)plineOptions.PlineId.GetObject(OpenMode.ForRead);
            var points = new List<Point2d>();
            // Only the polyline's vertices are read, so its arc segments (bulges) become straight
            // tangents, and any curve that isn't a polyline becomes one tangent from its start to
            // its end. The host makes arcs from such geometry.
            if (source is Polyline pl) { for (int i = 0; i < pl.NumberOfVertices; i++) points.Add(pl.GetPoint2dAt(i)); if (pl.Closed && points.Count > 0) points.Add(points[0]); }
            else { points.Add(source.StartPoint.Convert2d()); points.Add(source.EndPoint.Convert2d()); }
            return Create(document, alignmentName, siteId, layerName, styleName, labelSetName, points, plineOptions.EraseExistingEntities ? source : null, plineOptions.AddCurvesBetweenTangents ? document.CurveRadiusBetweenTangents : 0);
        }

        internal static ObjectId Create(CivilDocument document, string alignmentName, ObjectId siteId, string layerName, string styleName, string labelSetName, IList<Point2d> points, AcDBObject eraseSource, double curveRadius = 0)
        {
            if (document.GetAlignmentIds().Cast<ObjectId>().Any(i => { var a = (Alignment)i.GetObject(OpenMode.ForRead); return a.Name == alignmentName && a.SiteId == siteId; }))
                throw new ArgumentException("An alignment named " + alignmentName + " exists already.");
            var al = new Alignment { Name = alignmentName, SiteId = siteId, Layer = string.IsNullOrEmpty(layerName) ? "0" : layerName, StyleName = styleName ?? "Standard", LabelSetName = labelSetName };
            if (curveRadius > 0) al.SetTangentsWithCurves(points, curveRadius); else al.SetTangents(points);
            var id = AddToDrawing(document.Database, al, true);
            eraseSource?.Erase();
            return id;
        }

        public string LabelSetName { get; set; }

        /// <summary>Reverses the stationing: the alignment runs from its end toward its start.</summary>
        public void Reverse()
        {
            foreach (var e in Entities)
            {
                var p = e.StartPoint; e.StartPoint = e.EndPoint; e.EndPoint = p;
                int b = e.EntityBefore; e.EntityBefore = e.EntityAfter; e.EntityAfter = b;
                (e as AlignmentLine)?.ResetPiece();
                (e as AlignmentArc)?.ReversePiece();
            }
            int f = Entities.FirstEntity; Entities.FirstEntity = Entities.LastEntity; Entities.LastEntity = f;
            Restation();
        }

        /// <summary>Station and offset (positive to the right) of the nearest point of the alignment.</summary>
        public void StationOffset(double easting, double northing, ref double station, ref double offset)
        {
            // Unlike the host, which throws PointNotOnEntityException for a point that has no
            // perpendicular foot on the alignment, this stub takes the nearest point of each
            // segment with clamping. A point beyond either end therefore gets that end's station,
            // and its straight-line distance as offset. It throws only when the alignment has no
            // entities.
            double best = double.MaxValue; bool found = false;
            foreach (var e in Path())
            {
                var pts = e.Densify().ToList(); double along = 0;
                for (int k = 0; k + 1 < pts.Count; along += pts[k].GetDistanceTo(pts[k + 1]), k++)
                {
                double dx = pts[k + 1].X - pts[k].X, dy = pts[k + 1].Y - pts[k].Y, l2 = dx * dx + dy * dy;
                double t = l2 == 0 ? 0 : ((easting - pts[k].X) * dx + (northing - pts[k].Y) * dy) / l2;
                t = Math.Max(0, Math.Min(1, t));
                double px = pts[k].X + t * dx, py = pts[k].Y + t * dy;
                double d = Math.Sqrt((easting - px) * (easting - px) + (northing - py) * (northing - py));
                if (d < best - 1e-9)
                {
                    best = d; found = true;
                    station = e.StartStation + along + t * Math.Sqrt(l2);
                    double cross = dx * (northing - pts[k].Y) - dy * (easting - pts[k].X);
                    offset = cross > 0 ? -d : d;
                }
                }
            }
            if (!found) throw new Autodesk.Civil.PointNotOnEntityException();
        }

        /// <summary>Plan point at a station and offset (positive to the right).</summary>
        public void PointLocation(double station, double offset, ref double easting, ref double northing)
        {
            var e = Path().FirstOrDefault(a => station <= a.EndStation + 1e-9) ?? Path().LastOrDefault();
            if (e == null || station < StartingStation - 1e-9 || station > EndingStation + 1e-9) throw new Autodesk.Civil.PointNotOnEntityException();
            var at = e.Locate(station - e.StartStation, offset);
            easting = at.X;
            northing = at.Y;
        }

        public ObjectIdCollection GetProfileIds() => CivilDocument.GetCivilDocument(Database).IdsOf<Profile>(p => p.AlignmentId == ObjectId);
        public ObjectIdCollection GetSampleLineGroupIds() => CivilDocument.GetCivilDocument(Database).IdsOf<SampleLineGroup>(g => g.ParentAlignmentId == ObjectId);

        protected internal override IEnumerable<Point2d[]> PlanSegments() => Path().SelectMany(e => { var p = e.Densify().ToList(); return p.Take(p.Count - 1).Select((q, k) => new[] { q, p[k + 1] }); });
        protected override IEnumerable<Point3d> ExtentPoints() => Path().SelectMany(e => new[] { new Point3d(e.StartPoint.X, e.StartPoint.Y, 0), new Point3d(e.EndPoint.X, e.EndPoint.Y, 0) });
    }
}

namespace Autodesk.Civil
{
    public partial class PointNotOnEntityException : System.Exception
    {
        public PointNotOnEntityException() : base("The point is not on the entity.") { }
    }
}
