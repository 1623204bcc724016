// Stand-in for the civil host's alignment geometry (Autodesk.Civil.DatabaseServices) beyond tangents:
// arcs, spirals and the grouped entities built of them (spiral-curve-spiral and the like), station
// equations, and profile PVIs with vertical curves. They hold the geometry put in and answer the
// plain geometric questions the host answers about it (lengths, points at a station, curve data).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Civil.ApplicationServices;

namespace Autodesk.Civil.DatabaseServices
{
    /// <summary>
    /// Models plan geometry as pieces that give a point and heading at a distance: lines, arcs in
    /// closed form, and curves of linearly varying curvature summed by Simpson's rule. An entity
    /// wraps its pieces as sub-entities with running offsets, and AlignmentSCS.Make picks line, arc
    /// or spiral by piece type and by whether K0 equals K1. Alignment appends entities from the
    /// last end point and heading, links neighbours and re-stations the path from StartingStation.
    /// Add keeps station equations sorted by raw back station, and the last one at or before a
    /// station sets its base and counting direction. GetPolyline chains each entity's sampled
    /// points and skips repeats.
    /// </summary>
    public enum AlignmentEntityType
    {
        Line = 1, Arc = 2, Spiral = 3, SpiralCurveSpiral = 4, SpiralLineSpiral = 5, SpiralLine = 6, LineSpiral = 7, SpiralCurve = 8,
        CurveSpiral = 9, SpiralSpiralCurveSpiralSpiral = 10, SpiralCurveSpiralCurveSpiral = 11, SpiralCurveSpiralSpiralCurveSpiral = 12,
        MultipleSegments = 13, CurveLineCurve = 14, CurveReverseCurve = 15, CurveCurveReverseCurve = 16
    }
    public enum AlignmentSubEntityType { Line = 1, Arc = 2, Spiral = 3 }
    public enum SpiralCurveType { InCurve = 1, OutCurve = 2 }
    public enum StationEquationType { Increasing = 1, Decreasing = 2 }

    /// <summary>Plane geometry of one piece (line, arc or spiral): start, heading and curvature along it.</summary>
    internal abstract class Piece
    {
        public Point2d Start;
        public double StartHeading;     // radians, counter-clockwise from east
        public double Length;
        public abstract double HeadingAt(double s);
        public abstract Point2d PointAt(double s);
        public Point2d End => PointAt(Length);
        public double EndHeading => HeadingAt(Length);
    }

    internal sealed class LinePiece : Piece
    {
        public override double HeadingAt(double s) => StartHeading;
        public override Point2d PointAt(double s) => new Point2d(Start.X + s * Math.Cos(StartHeading), Start.Y + s * Math.Sin(StartHeading));
    }

    /// <summary>Curvature changing linearly from K0 to K1 (an arc where they are equal); positive turns left.</summary>
    internal sealed class CurvePiece : Piece
    {
        public double K0, K1;
        public override double HeadingAt(double s) => StartHeading + K0 * s + (K1 - K0) * s * s / (2 * Length);
        public override Point2d PointAt(double s)
        {
            if (Math.Abs(K1 - K0) < 1e-15 && Math.Abs(K0) > 1e-15)
            {
                double r = 1 / K0, h = HeadingAt(s);
                return new Point2d(Start.X + r * (Math.Sin(h) - Math.Sin(StartHeading)), Start.Y - r * (Math.Cos(h) - Math.Cos(StartHeading)));
            }
            int n = Math.Max(8, (int)(s / 0.5) * 2 + 2); double dx = 0, dy = 0, step = s / n;
            for (int i = 0; i <= n; i++)
            {
                double w = i == 0 || i == n ? 1 : (i % 2 == 1 ? 4 : 2), h = HeadingAt(i * step);
                dx += w * Math.Cos(h); dy += w * Math.Sin(h);
            }
            return new Point2d(Start.X + dx * step / 3, Start.Y + dy * step / 3);
        }
    }

    public partial class AlignmentSubEntity
    {
        internal Piece Piece;
        internal AlignmentSubEntity(AlignmentEntity owner, Piece piece) { Owner = owner; Piece = piece; }
        internal double Offset;   // distance of the piece's start from the owner's start
        public virtual AlignmentSubEntityType SubEntityType => AlignmentSubEntityType.Line;
        /// <summary>Azimuth (clockwise from north) of a heading.</summary>
        internal static double Azimuth(double heading) { double a = Math.PI / 2 - heading; a %= 2 * Math.PI; return a < 0 ? a + 2 * Math.PI : a; }
    }

    public partial class AlignmentSubEntityLine : AlignmentSubEntity
    {
        internal AlignmentSubEntityLine(AlignmentEntity owner, Piece p) : base(owner, p) { }
        public override AlignmentSubEntityType SubEntityType => AlignmentSubEntityType.Line;
        public double Direction => Azimuth(Piece.StartHeading);
    }

    public partial class AlignmentSubEntityArc : AlignmentSubEntity
    {
        internal AlignmentSubEntityArc(AlignmentEntity owner, Piece p) : base(owner, p) { }
        private CurvePiece C => (CurvePiece)Piece;
        public override AlignmentSubEntityType SubEntityType => AlignmentSubEntityType.Arc;
        public double Radius => Math.Abs(1 / C.K0);
        public bool Clockwise => C.K0 < 0;
        public Point2d CenterPoint { get { double r = 1 / C.K0, h = C.StartHeading; return new Point2d(C.Start.X - r * Math.Sin(h), C.Start.Y + r * Math.Cos(h)); } }
        public double Delta => Math.Abs(C.K0 * C.Length);
        public double ChordLength => 2 * Radius * Math.Sin(Delta / 2);
        public double ChordDirection => Azimuth(C.StartHeading + C.K0 * C.Length / 2);
        public double ExternalTangent => Radius * Math.Tan(Delta / 2);
        public double ExternalSecant => Radius * (1 / Math.Cos(Delta / 2) - 1);
        public double MidOrdinate => Radius * (1 - Math.Cos(Delta / 2));
        public double DeflectedAngle => Delta / 2;
        public Point2d PIPoint => new Point2d(C.Start.X + ExternalTangent * Math.Cos(C.StartHeading), C.Start.Y + ExternalTangent * Math.Sin(C.StartHeading));
        public double StartAngle => Math.Atan2(C.Start.Y - CenterPoint.Y, C.Start.X - CenterPoint.X);
        public double EndAngle { get { var e = C.End; return Math.Atan2(e.Y - CenterPoint.Y, e.X - CenterPoint.X); } }
    }

    public partial class AlignmentSubEntitySpiral : AlignmentSubEntity
    {
        internal AlignmentSubEntitySpiral(AlignmentEntity owner, Piece p) : base(owner, p) { }
        private CurvePiece C => (CurvePiece)Piece;
        public override AlignmentSubEntityType SubEntityType => AlignmentSubEntityType.Spiral;
        /// <summary>In: from the tangent (no curvature) into the curve; out: from the curve to the tangent.</summary>
        public SpiralCurveType CurveType => Math.Abs(C.K0) < Math.Abs(C.K1) ? SpiralCurveType.InCurve : SpiralCurveType.OutCurve;
        private double KCurve => CurveType == SpiralCurveType.InCurve ? C.K1 : C.K0;
        public double RadiusIn => C.K0 == 0 ? double.PositiveInfinity : Math.Abs(1 / C.K0);
        public double RadiusOut => C.K1 == 0 ? double.PositiveInfinity : Math.Abs(1 / C.K1);
        private double R => Math.Abs(1 / KCurve);
        public double A => Math.Sqrt(R * C.Length);
        private double Theta => C.Length / (2 * R);
        /// <summary>Coordinates of the curve end in the frame of the tangent end.</summary>
        public double TotalX { get { double x = 0; int n = 200; for (int i = 0; i <= n; i++) { double s = C.Length * i / n, w = i == 0 || i == n ? 1 : (i % 2 == 1 ? 4 : 2); x += w * Math.Cos(s * s / (2 * R * C.Length)); } return x * C.Length / n / 3; } }
        public double TotalY { get { double y = 0; int n = 200; for (int i = 0; i <= n; i++) { double s = C.Length * i / n, w = i == 0 || i == n ? 1 : (i % 2 == 1 ? 4 : 2); y += w * Math.Sin(s * s / (2 * R * C.Length)); } return y * C.Length / n / 3; } }
        public double P => TotalY - R * (1 - Math.Cos(Theta));
        public double K => TotalX - R * Math.Sin(Theta);
        public double LongTangent => TotalX - TotalY / Math.Tan(Theta);
        public double ShortTangent => TotalY / Math.Sin(Theta);
        public double SPIAngle => Math.PI - Theta;
        public Point2d SPIPoint
        {
            get
            {
                if (CurveType == SpiralCurveType.InCurve) return new Point2d(C.Start.X + LongTangent * Math.Cos(C.StartHeading), C.Start.Y + LongTangent * Math.Sin(C.StartHeading));
                var e = C.End; return new Point2d(e.X - LongTangent * Math.Cos(C.EndHeading), e.Y - LongTangent * Math.Sin(C.EndHeading));
            }
        }
        public bool Clockwise => KCurve < 0;
        public double Direction => Azimuth(C.StartHeading);
    }

    public partial class AlignmentEntity
    {
        internal List<AlignmentSubEntity> Subs;
        internal AlignmentEntity(Alignment owner, int id, IEnumerable<Piece> pieces, Func<AlignmentEntity, Piece, AlignmentSubEntity> make)
        {
            Owner = owner; EntityId = id;
            Subs = new List<AlignmentSubEntity>(); double off = 0;
            foreach (var p in pieces) { var s = make(this, p); s.Offset = off; off += p.Length; Subs.Add(s); }
            StartPoint = Subs[0].Piece.Start; EndPoint = Subs[Subs.Count - 1].Piece.End;
        }
        public virtual AlignmentEntityType EntityType => AlignmentEntityType.Line;
        internal double CurveLength => Subs == null ? StartPoint.GetDistanceTo(EndPoint) : Subs.Sum(s => s.Piece.Length);
        internal double EndHeading => Subs == null ? Math.Atan2(EndPoint.Y - StartPoint.Y, EndPoint.X - StartPoint.X) : Subs[Subs.Count - 1].Piece.EndHeading;
        /// <summary>Plan point at a distance along the entity and an offset (positive to the right).</summary>
        internal Point2d Locate(double along, double offset)
        {
            Piece p; double s;
            if (Subs == null) { p = new LinePiece { Start = StartPoint, StartHeading = EndHeading, Length = Length }; s = along; }
            else { var sub = Subs.LastOrDefault(x => x.Offset <= along + 1e-9) ?? Subs[0]; p = sub.Piece; s = Math.Min(along - sub.Offset, p.Length); }
            var pt = p.PointAt(s); double h = p.HeadingAt(s);
            return new Point2d(pt.X + offset * Math.Sin(h), pt.Y - offset * Math.Cos(h));
        }
        internal IEnumerable<Point2d> Densify()
        {
            int n = Subs == null || Subs.All(x => x is AlignmentSubEntityLine) ? 1 : Math.Max(4, (int)(Length / 1.0));
            for (int i = 0; i <= n; i++) yield return Locate(Length * i / n, 0);
        }
    }

    /// <summary>An entity of one piece: start and end station and points.</summary>
    public partial class AlignmentCurve : AlignmentEntity
    {
        internal AlignmentCurve(Alignment owner, int id, Piece p, Func<AlignmentEntity, Piece, AlignmentSubEntity> make) : base(owner, id, new[] { p }, make) { }
    }

    public partial class AlignmentLine : AlignmentCurve
    {
        internal AlignmentLine(Alignment owner, int id, Piece p) : base(owner, id, p, (o, x) => new AlignmentSubEntityLine(o, x)) { }
        private AlignmentSubEntityLine S => (AlignmentSubEntityLine)Subs[0];
        public override AlignmentEntityType EntityType => AlignmentEntityType.Line;
        public double Direction => S.Direction;
    }

    public partial class AlignmentArc : AlignmentCurve
    {
        internal AlignmentArc(Alignment owner, int id, Piece p) : base(owner, id, p, (o, x) => new AlignmentSubEntityArc(o, x)) { }
        private AlignmentSubEntityArc S => (AlignmentSubEntityArc)Subs[0];
        public override AlignmentEntityType EntityType => AlignmentEntityType.Arc;
        public double Radius => S.Radius;
        public bool Clockwise => S.Clockwise;
        public Point2d CenterPoint => S.CenterPoint;
        public double Delta => S.Delta;
        public double ChordLength => S.ChordLength;
        public double ChordDirection => S.ChordDirection;
        public double ExternalTangent => S.ExternalTangent;
        public double ExternalSecant => S.ExternalSecant;
        public double MidOrdinate => S.MidOrdinate;
        public double DeflectedAngle => S.DeflectedAngle;
        public Point2d PIPoint => S.PIPoint;
        public double StartAngle => S.StartAngle;
        public double EndAngle => S.EndAngle;
    }

    public partial class AlignmentSpiral : AlignmentCurve
    {
        internal AlignmentSpiral(Alignment owner, int id, Piece p) : base(owner, id, p, (o, x) => new AlignmentSubEntitySpiral(o, x)) { }
        public override AlignmentEntityType EntityType => AlignmentEntityType.Spiral;
        public AlignmentSubEntitySpiral Spiral => (AlignmentSubEntitySpiral)Subs[0];
    }

    /// <summary>Entities made of several pieces; each piece is a sub-entity.</summary>
    public partial class AlignmentSCS : AlignmentEntity
    {
        internal AlignmentSCS(Alignment o, int id, IEnumerable<Piece> p) : base(o, id, p, Make) { }
        internal static AlignmentSubEntity Make(AlignmentEntity o, Piece p) =>
            p is LinePiece ? new AlignmentSubEntityLine(o, p) : p is CurvePiece c && Math.Abs(c.K0 - c.K1) < 1e-15 ? (AlignmentSubEntity)new AlignmentSubEntityArc(o, p) : new AlignmentSubEntitySpiral(o, p);
        public override AlignmentEntityType EntityType => AlignmentEntityType.SpiralCurveSpiral;
        public AlignmentSubEntitySpiral SpiralIn => (AlignmentSubEntitySpiral)Subs[0];
        public AlignmentSubEntityArc Arc => (AlignmentSubEntityArc)Subs[1];
        public AlignmentSubEntitySpiral SpiralOut => (AlignmentSubEntitySpiral)Subs[2];
    }
    public partial class AlignmentSTS : AlignmentEntity
    {
        internal AlignmentSTS(Alignment o, int id, IEnumerable<Piece> p) : base(o, id, p, AlignmentSCS.Make) { }
        public override AlignmentEntityType EntityType => AlignmentEntityType.SpiralLineSpiral;
        public AlignmentSubEntitySpiral SpiralIn => (AlignmentSubEntitySpiral)Subs[0];
        public AlignmentSubEntityLine Tangent => (AlignmentSubEntityLine)Subs[1];
        public AlignmentSubEntitySpiral SpiralOut => (AlignmentSubEntitySpiral)Subs[2];
    }
    public partial class AlignmentCRC : AlignmentEntity
    {
        internal AlignmentCRC(Alignment o, int id, IEnumerable<Piece> p) : base(o, id, p, AlignmentSCS.Make) { }
        public override AlignmentEntityType EntityType => AlignmentEntityType.CurveReverseCurve;
        public AlignmentSubEntityArc Arc1 => (AlignmentSubEntityArc)Subs[0];
        public AlignmentSubEntityArc Arc2 => (AlignmentSubEntityArc)Subs[1];
    }
    public partial class AlignmentCCRC : AlignmentEntity
    {
        internal AlignmentCCRC(Alignment o, int id, IEnumerable<Piece> p) : base(o, id, p, AlignmentSCS.Make) { }
        public override AlignmentEntityType EntityType => AlignmentEntityType.CurveCurveReverseCurve;
        public AlignmentSubEntityArc Arc1 => (AlignmentSubEntityArc)Subs[0];
        public AlignmentSubEntityArc Arc2 => (AlignmentSubEntityArc)Subs[1];
        public AlignmentSubEntityArc Arc3 => (AlignmentSubEntityArc)Subs[2];
    }
    public partial class AlignmentCTC : AlignmentEntity
    {
        internal AlignmentCTC(Alignment o, int id, IEnumerable<Piece> p) : base(o, id, p, AlignmentSCS.Make) { }
        public override AlignmentEntityType EntityType => AlignmentEntityType.CurveLineCurve;
        public AlignmentSubEntityArc Arc1 => (AlignmentSubEntityArc)Subs[0];
        public AlignmentSubEntityLine Tangent => (AlignmentSubEntityLine)Subs[1];
        public AlignmentSubEntityArc Arc2 => (AlignmentSubEntityArc)Subs[2];
    }
    public partial class AlignmentSCSCS : AlignmentEntity
    {
        internal AlignmentSCSCS(Alignment o, int id, IEnumerable<Piece> p) : base(o, id, p, AlignmentSCS.Make) { }
        public override AlignmentEntityType EntityType => AlignmentEntityType.SpiralCurveSpiralCurveSpiral;
        public AlignmentSubEntitySpiral Spiral1 => (AlignmentSubEntitySpiral)Subs[0];
        public AlignmentSubEntityArc Arc1 => (AlignmentSubEntityArc)Subs[1];
        public AlignmentSubEntitySpiral Spiral2 => (AlignmentSubEntitySpiral)Subs[2];
        public AlignmentSubEntityArc Arc2 => (AlignmentSubEntityArc)Subs[3];
        public AlignmentSubEntitySpiral Spiral3 => (AlignmentSubEntitySpiral)Subs[4];
    }
    public partial class AlignmentSCSSCS : AlignmentEntity
    {
        internal AlignmentSCSSCS(Alignment o, int id, IEnumerable<Piece> p) : base(o, id, p, AlignmentSCS.Make) { }
        public override AlignmentEntityType EntityType => AlignmentEntityType.SpiralCurveSpiralSpiralCurveSpiral;
        public AlignmentSubEntitySpiral Spiral1 => (AlignmentSubEntitySpiral)Subs[0];
        public AlignmentSubEntityArc Arc1 => (AlignmentSubEntityArc)Subs[1];
        public AlignmentSubEntitySpiral Spiral2 => (AlignmentSubEntitySpiral)Subs[2];
        public AlignmentSubEntitySpiral Spiral3 => (AlignmentSubEntitySpiral)Subs[3];
        public AlignmentSubEntityArc Arc2 => (AlignmentSubEntityArc)Subs[4];
        public AlignmentSubEntitySpiral Spiral4 => (AlignmentSubEntitySpiral)Subs[5];
    }
    public partial class AlignmentSSCSS : AlignmentEntity
    {
        internal AlignmentSSCSS(Alignment o, int id, IEnumerable<Piece> p) : base(o, id, p, AlignmentSCS.Make) { }
        public override AlignmentEntityType EntityType => AlignmentEntityType.SpiralSpiralCurveSpiralSpiral;
        public AlignmentSubEntitySpiral Spiral1 => (AlignmentSubEntitySpiral)Subs[0];
        public AlignmentSubEntitySpiral Spiral2 => (AlignmentSubEntitySpiral)Subs[1];
        public AlignmentSubEntityArc Arc => (AlignmentSubEntityArc)Subs[2];
        public AlignmentSubEntitySpiral Spiral3 => (AlignmentSubEntitySpiral)Subs[3];
        public AlignmentSubEntitySpiral Spiral4 => (AlignmentSubEntitySpiral)Subs[4];
    }

    public partial class StationEquation
    {
        public double RawStationBack { get; set; }
        public double StationBack { get; set; }
        public double StationAhead { get; set; }
        public StationEquationType EquationType { get; set; } = StationEquationType.Increasing;
    }

    public partial class StationEquationCollection : IEnumerable<StationEquation>, IEnumerable
    {
        internal readonly List<StationEquation> items = new List<StationEquation>();
        public int Count => items.Count;
        public StationEquation this[int index] => items[index];
        public StationEquation Add(double rawStationBack, double stationBack, double stationAhead, StationEquationType type)
        {
            var e = new StationEquation { RawStationBack = rawStationBack, StationBack = stationBack, StationAhead = stationAhead, EquationType = type };
            items.Add(e); items.Sort((a, b) => a.RawStationBack.CompareTo(b.RawStationBack));
            return e;
        }
        public IEnumerator<StationEquation> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class Alignment
    {
        public StationEquationCollection StationEquations { get; } = new StationEquationCollection();

        /// <summary>The station a raw station has once the station equations are applied.</summary>
        public double StationWithEquations(double rawStation)
        {
            double sta = rawStation, lastRaw = StartingStation; bool decreasing = false; double baseSta = StartingStation;
            foreach (var q in StationEquations.Where(q => q.RawStationBack <= rawStation + 1e-9))
            {
                baseSta = q.StationAhead; lastRaw = q.RawStationBack; decreasing = q.EquationType == StationEquationType.Decreasing;
            }
            if (lastRaw == StartingStation && !StationEquations.Any(q => q.RawStationBack <= rawStation + 1e-9)) return rawStation;
            return decreasing ? baseSta - (rawStation - lastRaw) : baseSta + (rawStation - lastRaw);
        }

        /// <summary>The station after the station equations, as text by the drawing's station settings (hundreds before the plus).</summary>
        public string GetStationStringWithEquations(double rawStation)
        {
            var st = Autodesk.AECC.Interop.Land.AeccSettingsRoot.For(Database).DrawingSettings.AmbientSettings.StationSettings;
            int prec = st.Precision.Value;
            double v = Math.Round(StationWithEquations(rawStation), prec, MidpointRounding.AwayFromZero);
            bool neg = v < 0; v = Math.Abs(v);
            long h = (long)Math.Floor(v / 100 + 1e-10); double rest = Math.Max(0, v - h * 100);
            return (neg ? "-" : "") + h + "+" + rest.ToString(prec > 0 ? "00." + new string('0', prec) : "00", System.Globalization.CultureInfo.CurrentCulture);
        }

        private int NextEntityId => Entities.Count == 0 ? 1 : Entities.items.Max(e => e.EntityId) + 1;
        private Point2d NextStart(Point2d? start) => start ?? (Entities.Count == 0 ? Point2d.Origin : Entities.EntityAtId(Entities.LastEntity).EndPoint);
        private double NextHeading(double? heading) => heading ?? (Entities.Count == 0 ? 0 : Entities.EntityAtId(Entities.LastEntity).EndHeading);

        /// <summary>Appends an entity after the last one and measures the stations again.</summary>
        private T Append<T>(T e) where T : AlignmentEntity
        {
            if (Entities.Count > 0) { var last = Entities.EntityAtId(Entities.LastEntity); last.EntityAfter = e.EntityId; e.EntityBefore = last.EntityId; }
            else Entities.FirstEntity = e.EntityId;
            Entities.items.Add(e); Entities.LastEntity = e.EntityId;
            double s = StartingStation;
            foreach (var x in Path()) { x.StartStation = s; s += x.Length; }
            return e;
        }

        public AlignmentLine AddLine(Point2d start, Point2d end)
            => Append(new AlignmentLine(this, NextEntityId, new LinePiece { Start = start, StartHeading = Math.Atan2(end.Y - start.Y, end.X - start.X), Length = start.GetDistanceTo(end) }));

        /// <summary>An arc going on from the end of the alignment (or from start, heading).</summary>
        public AlignmentArc AddArc(double radius, double length, bool clockwise, Point2d? start = null, double? heading = null)
            => Append(new AlignmentArc(this, NextEntityId, Arc(NextStart(start), NextHeading(heading), radius, length, clockwise)));

        /// <summary>A spiral-curve-spiral going on from the end of the alignment.</summary>
        public AlignmentSCS AddSpiralCurveSpiral(double spiralInLength, double radius, double arcLength, double spiralOutLength, bool clockwise)
        {
            var p = Chain(NextStart(null), NextHeading(null), new[] { (0.0, 1 / radius, spiralInLength), (1 / radius, 1 / radius, arcLength), (1 / radius, 0.0, spiralOutLength) }, clockwise);
            return Append(new AlignmentSCS(this, NextEntityId, p));
        }

        /// <summary>A line going on from the end of the alignment in its direction.</summary>
        public AlignmentLine AddTangent(double length)
        {
            var s = NextStart(null); double h = NextHeading(null);
            return AddLine(s, new Point2d(s.X + length * Math.Cos(h), s.Y + length * Math.Sin(h)));
        }

        private static CurvePiece Arc(Point2d start, double heading, double radius, double length, bool clockwise)
        {
            double k = (clockwise ? -1 : 1) / radius;
            return new CurvePiece { Start = start, StartHeading = heading, Length = length, K0 = k, K1 = k };
        }

        private static List<Piece> Chain(Point2d start, double heading, (double k0, double k1, double len)[] parts, bool clockwise)
        {
            var list = new List<Piece>(); double sign = clockwise ? -1 : 1;
            foreach (var (k0, k1, len) in parts)
            {
                var c = new CurvePiece { Start = start, StartHeading = heading, Length = len, K0 = sign * k0, K1 = sign * k1 };
                list.Add(c); start = c.End; heading = c.EndHeading;
            }
            return list;
        }

        /// <summary>A polyline along the alignment in model space (curves as short chords).</summary>
        public ObjectId GetPolyline()
        {
            var pl = new Polyline();
            int i = 0;
            foreach (var e in Path()) foreach (var p in e.Densify()) { if (i > 0 && p.GetDistanceTo(pl.GetPoint2dAt(i - 1)) < 1e-9) continue; pl.AddVertexAt(i++, p, 0, 0, 0); }
            return AddToDrawing(Database, pl, true);
        }
    }

    public enum VerticalCurveType { Crest = 1, Sag = 2 }

    public partial class ProfilePVI
    {
        /// <summary>Length of the symmetric parabola at this PVI; 0 where there is none.</summary>
        public double VerticalCurveLength { get; set; }
        public double DesignSpeed { get; set; }
    }
}

namespace Autodesk.Civil.DatabaseServices
{
    public partial class AlignmentLine
    {
        internal AlignmentLine(Alignment owner, int id, Point2d start, Point2d end)
            : this(owner, id, new LinePiece { Start = start, StartHeading = Math.Atan2(end.Y - start.Y, end.X - start.X), Length = start.GetDistanceTo(end) }) { }
    }
}

namespace Autodesk.Civil.DatabaseServices
{
    public partial class AlignmentLine
    {
        /// <summary>Takes up new end points (after the alignment was reversed).</summary>
        internal void ResetPiece()
            => Subs = new List<AlignmentSubEntity> { new AlignmentSubEntityLine(this, new LinePiece { Start = StartPoint, StartHeading = Math.Atan2(EndPoint.Y - StartPoint.Y, EndPoint.X - StartPoint.X), Length = StartPoint.GetDistanceTo(EndPoint) }) };
    }
}
