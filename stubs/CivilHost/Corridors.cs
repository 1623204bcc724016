// Stand-in for the civil host's corridors (Autodesk.Civil.DatabaseServices) and the automation objects
// that read them (Autodesk.AECC.Interop.Roadway; sample line groups and lines of .Land). A corridor
// applies an assembly along a baseline, an alignment with its profile: from the baseline point the
// assembly's lanes go out at their width and cross slope, and a daylight link goes on from the lane
// edge at its cut slope (ground above the edge) or fill slope (ground below) until it meets the target
// surface. The host works out the section, its coded points and links, at any station of the baseline,
// as at the sample lines of a group; it keeps no sections.
//   CORRIDOR  (runner) the corridor's name, the baseline's alignment and profile, the target surface,
//             the code of the baseline point, then each subassembly: Lane (side Left/Right/Both, width,
//             cross slope in %, point code, link codes) or Daylight (side, cut and fill slopes as
//             run per 1 rise, point code, link codes); an empty line ends.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Runtime;
using Autodesk.Civil.ApplicationServices;
using CDS = Autodesk.Civil.DatabaseServices;
using CoreApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Civil.DatabaseServices
{
    /// <summary>A subassembly of the assembly: a lane or a daylight link on one side.</summary>
    internal sealed class CorridorPart
    {
        public int Side;                        // -1 left, +1 right
        public bool Daylight;
        public double Width, CrossSlope;        // lane: width, rise per run outward
        public double CutSlope, FillSlope;      // daylight: run per 1 rise
        public string PointCode = "";
        public string[] LinkCodes = new string[0];
    }

    /// <summary>A point of a corridor section: offset from the baseline (negative to the left), elevation, codes.</summary>
    internal sealed class CorridorSectionPoint
    {
        public double Offset, Elevation;
        public string[] Codes;
    }

    internal sealed class CorridorSectionLink
    {
        public CorridorSectionPoint Start, End;
        public string[] Codes;
    }

    public partial class Assembly
    {
        internal string BaselinePointCode = "";
        internal readonly List<CorridorPart> Parts = new List<CorridorPart>();
    }

    /// <summary>A baseline of a corridor: its alignment and profile, the assembly applied along it and the daylight target.</summary>
    public partial class Baseline
    {
        public ObjectId AlignmentId { get; internal set; }
        public ObjectId ProfileId { get; internal set; }
        /// <summary>
        /// In this stub the baseline itself holds one assembly and one daylight target for its
        /// whole station range. In Civil 3D a baseline is divided into regions, each with its own
        /// assembly, and targets are set for the subassemblies of a region.
        /// </summary>
        public ObjectId AssemblyId { get; internal set; }
        public ObjectId TargetSurfaceId { get; internal set; }
        internal Corridor Corridor { get; set; }
        private Alignment Alignment => (Alignment)AlignmentId.GetObject(OpenMode.ForRead);
        private Profile Profile => (Profile)ProfileId.GetObject(OpenMode.ForRead);
        public double StartStation => Math.Max(Alignment.StartingStation, Profile.StartingStation);
        public double EndStation => Math.Min(Alignment.EndingStation, Profile.EndingStation);

        /// <summary>Elevation of the target surface at a station and offset; NaN off the surface.</summary>
        private double Ground(double station, double offset)
        {
            double x = 0, y = 0;
            try
            {
                Alignment.PointLocation(station, offset, ref x, ref y);
                return ((Surface)TargetSurfaceId.GetObject(OpenMode.ForRead)).FindElevationAtXY(x, y);
            }
            catch (PointNotOnEntityException) { return double.NaN; }
        }

        /// <summary>The section of the corridor at a station: the assembly applied there, side by side out from the baseline point.</summary>
        internal void Section(double station, List<CorridorSectionPoint> points, List<CorridorSectionLink> links)
        {
            if (station < StartStation - 1e-9 || station > EndStation + 1e-9) throw new PointNotOnEntityException();
            var assembly = (Assembly)AssemblyId.GetObject(OpenMode.ForRead);
            var origin = new CorridorSectionPoint { Offset = 0, Elevation = Autodesk.AECC.Interop.Land.AeccProfile.For(Profile).ElevationAt(station), Codes = new[] { assembly.BaselinePointCode } };
            points.Add(origin);
            foreach (int side in new[] { -1, 1 })
            {
                var last = origin;
                foreach (var part in assembly.Parts.Where(p => p.Side == side))
                {
                    CorridorSectionPoint next;
                    if (!part.Daylight)
                        next = new CorridorSectionPoint { Offset = last.Offset + side * part.Width, Elevation = last.Elevation + part.CrossSlope * part.Width };
                    else
                    {
                        double d = Daylight(station, last, side, part, out double rise);
                        if (double.IsNaN(d)) break;
                        next = new CorridorSectionPoint { Offset = last.Offset + side * d, Elevation = last.Elevation + rise * d };
                    }
                    next.Codes = new[] { part.PointCode };
                    points.Add(next);
                    links.Add(new CorridorSectionLink { Start = last, End = next, Codes = part.LinkCodes });
                    last = next;
                    if (part.Daylight) break;
                }
            }
        }

        /// <summary>
        /// How far out from the hinge the daylight link meets the surface (NaN where it leaves the
        /// surface first), and its rise per run: up at the cut slope where the ground at the hinge is
        /// above it, else down at the fill slope.
        /// </summary>
        private double Daylight(double station, CorridorSectionPoint hinge, int side, CorridorPart part, out double rise)
        {
            double g0 = Ground(station, hinge.Offset);
            rise = g0 > hinge.Elevation ? 1 / part.CutSlope : -1 / part.FillSlope;
            if (double.IsNaN(g0)) return double.NaN;
            double r = rise;
            Func<double, double> gap = d => hinge.Elevation + r * d - Ground(station, hinge.Offset + side * d);
            double a = 0, fa = gap(0);
            if (fa == 0) return 0;
            for (double b = 0.25; b <= 2000; a = b, b += 0.25)
            {
                double fb = gap(b);
                if (double.IsNaN(fb)) return double.NaN;
                if (Math.Sign(fb) == Math.Sign(fa)) { fa = fb; continue; }
                for (int i = 0; i < 60; i++)
                {
                    double m = (a + b) / 2, fm = gap(m);
                    if (Math.Sign(fm) == Math.Sign(fa)) { a = m; fa = fm; } else b = m;
                }
                return (a + b) / 2;
            }
            return double.NaN;
        }
    }

    public partial class Corridor
    {
        /// <summary>
        /// This is a plain list in this stub, which Create fills with one baseline. Civil 3D's
        /// Corridor.Baselines is a BaselineCollection, whose Add method makes a baseline from an
        /// alignment and a profile.
        /// </summary>
        public List<Baseline> Baselines { get; } = new List<Baseline>();
        public object AcadObject => Autodesk.AECC.Interop.Roadway.AeccCorridor.For(this);

        /// <summary>A corridor with one baseline along which the assembly is applied.</summary>
        internal static ObjectId Create(Database db, string name, ObjectId alignmentId, ObjectId profileId, ObjectId assemblyId, ObjectId targetSurfaceId)
        {
            var c = new Corridor { Name = name };
            c.Baselines.Add(new Baseline { Corridor = c, AlignmentId = alignmentId, ProfileId = profileId, AssemblyId = assemblyId, TargetSurfaceId = targetSurfaceId });
            return AddToDrawing(db, c, true);
        }
    }

    public partial class SampleLineGroup { public object AcadObject => Autodesk.AECC.Interop.Land.AeccSampleLineGroup.For(this); }
}

namespace Autodesk.Civil.ApplicationServices
{
    public partial class CivilDocument
    {
        /// <summary>
        /// This stub gives a plain ObjectIdCollection of the drawing's corridors, and new corridors
        /// come from Corridor.Create. In Civil 3D this property is a CorridorCollection, and new
        /// corridors are made through its Add method.
        /// </summary>
        public ObjectIdCollection CorridorCollection => IdsOf<CDS.Corridor>();
    }
}

namespace Autodesk.AECC.Interop.Land
{
    public partial class AeccAlignment
    {
        public AeccSampleLineGroups SampleLineGroups => new AeccSampleLineGroups(Alignment.GetSampleLineGroupIds().Cast<ObjectId>().Select(i => AeccSampleLineGroup.For((CDS.SampleLineGroup)i.GetObject(OpenMode.ForRead))).ToList());
    }

    public partial class AeccSampleLineGroups : IEnumerable
    {
        private readonly List<AeccSampleLineGroup> list;
        internal AeccSampleLineGroups(List<AeccSampleLineGroup> l) { list = l; }
        public int Count => list.Count;
        /// <summary>
        /// Item takes only a zero-based position here and in AeccSampleLines. In Civil 3D, Item on
        /// these COM collections takes a variant, which may also be the item's name.
        /// </summary>
        public AeccSampleLineGroup Item(int index) => list[index];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public partial class AeccSampleLineGroup
    {
        /// <summary>
        /// The static For is this stub's own. In Civil 3D the automation object of a .NET object
        /// comes from that object's AcadObject property.
        /// </summary>
        internal static AeccSampleLineGroup For(CDS.SampleLineGroup g) => new AeccSampleLineGroup { Group = g };
        internal CDS.SampleLineGroup Group { get; private set; }
        public string Name => Group.Name;
        public AeccSampleLines SampleLines => new AeccSampleLines(Group.GetSampleLineIds().Cast<ObjectId>().Select(i => new AeccSampleLine((CDS.SampleLine)i.GetObject(OpenMode.ForRead))).ToList());
    }

    public partial class AeccSampleLines : IEnumerable
    {
        private readonly List<AeccSampleLine> list;
        internal AeccSampleLines(List<AeccSampleLine> l) { list = l; }
        public int Count => list.Count;
        public AeccSampleLine Item(int index) => list[index];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public partial class AeccSampleLine
    {
        private readonly CDS.SampleLine line;
        internal AeccSampleLine(CDS.SampleLine l) { line = l; }
        public string Name => line.Name;
        public double Station => line.Station;
    }
}

namespace Autodesk.AECC.Interop.Roadway
{
    public partial interface IAeccCorridor { AeccBaselines Baselines { get; } }

    public partial class AeccCorridor
    {
        private static readonly System.Runtime.CompilerServices.ConditionalWeakTable<CDS.Corridor, AeccCorridor> wrappers = new System.Runtime.CompilerServices.ConditionalWeakTable<CDS.Corridor, AeccCorridor>();
        internal static AeccCorridor For(CDS.Corridor c) => wrappers.GetValue(c, x => new AeccCorridor { Name = x.Name, Corridor = x });
        internal CDS.Corridor Corridor { get; private set; }
        public AeccBaselines Baselines => new AeccBaselines(Corridor.Baselines.Select(b => new AeccBaseline(b)).ToList());
    }

    public partial class AeccBaselines : IEnumerable
    {
        private readonly List<AeccBaseline> list;
        internal AeccBaselines(List<AeccBaseline> l) { list = l; }
        public int Count => list.Count;
        public AeccBaseline Item(int index) => list[index];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public partial interface IAeccBaseline
    {
        Autodesk.AECC.Interop.Land.AeccProfile Profile { get; }
        double StartStation { get; }
        double EndStation { get; }
        AeccAppliedAssembly AppliedAssembly(double station);
    }

    public partial class AeccBaseline : IAeccBaseline
    {
        private readonly CDS.Baseline b;
        internal AeccBaseline(CDS.Baseline baseline) { b = baseline; }
        public Autodesk.AECC.Interop.Land.AeccAlignment Alignment => (Autodesk.AECC.Interop.Land.AeccAlignment)((CDS.Alignment)b.AlignmentId.GetObject(OpenMode.ForRead)).AcadObject;
        public Autodesk.AECC.Interop.Land.AeccProfile Profile => (Autodesk.AECC.Interop.Land.AeccProfile)((CDS.Profile)b.ProfileId.GetObject(OpenMode.ForRead)).AcadObject;
        public double StartStation => b.StartStation;
        public double EndStation => b.EndStation;

        /// <summary>The assembly as applied at a station: the section's points and links.</summary>
        public AeccAppliedAssembly AppliedAssembly(double station)
        {
            var points = new List<CDS.CorridorSectionPoint>(); var links = new List<CDS.CorridorSectionLink>();
            b.Section(station, points, links);
            var calculated = points.ToDictionary(p => p, p => new AeccCalculatedPoint(station, p));
            return new AeccAppliedAssembly(calculated.Values.ToList(), links.Select(l => new AeccCalculatedLink(l.Codes, calculated[l.Start], calculated[l.End])).ToList());
        }
    }

    public partial class AeccAppliedAssembly
    {
        private readonly List<AeccCalculatedPoint> points; private readonly List<AeccCalculatedLink> links;
        internal AeccAppliedAssembly(List<AeccCalculatedPoint> p, List<AeccCalculatedLink> l) { points = p; links = l; }
        public AeccCalculatedPoints GetPoints() => new AeccCalculatedPoints(points);
        public AeccCalculatedLinks GetLinks() => new AeccCalculatedLinks(links);
    }

    public partial class AeccCorridorCodes : IEnumerable
    {
        private readonly string[] codes;
        internal AeccCorridorCodes(string[] c) { codes = c; }
        public int Count => codes.Length;
        public string Item(int index) => codes[index];
        public IEnumerator GetEnumerator() => codes.GetEnumerator();
    }

    public partial class AeccCalculatedPoint
    {
        private readonly double station; private readonly CDS.CorridorSectionPoint p;
        internal AeccCalculatedPoint(double sta, CDS.CorridorSectionPoint point) { station = sta; p = point; }
        public AeccCorridorCodes CorridorCodes => new AeccCorridorCodes(p.Codes);
        /// <summary>Station, offset (negative to the left) and elevation.</summary>
        public object GetStationOffsetElevationToBaseline() => new[] { station, p.Offset, p.Elevation };
    }

    public partial class AeccCalculatedPoints : IEnumerable
    {
        private readonly List<AeccCalculatedPoint> list;
        internal AeccCalculatedPoints(List<AeccCalculatedPoint> l) { list = l; }
        public int Count => list.Count;
        public AeccCalculatedPoint Item(int index) => list[index];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public partial class AeccCalculatedLink
    {
        private readonly string[] codes;
        internal AeccCalculatedLink(string[] c, AeccCalculatedPoint start, AeccCalculatedPoint end) { codes = c; CalculatedPoints = new AeccCalculatedPoints(new List<AeccCalculatedPoint> { start, end }); }
        public AeccCorridorCodes CorridorCodes => new AeccCorridorCodes(codes);
        public AeccCalculatedPoints CalculatedPoints { get; }
    }

    public partial class AeccCalculatedLinks : IEnumerable
    {
        private readonly List<AeccCalculatedLink> list;
        internal AeccCalculatedLinks(List<AeccCalculatedLink> l) { list = l; }
        public int Count => list.Count;
        public AeccCalculatedLink Item(int index) => list[index];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }
}

namespace Autodesk.Civil.Runtime
{
    public static partial class HostCommands
    {
        private static string Answer(Editor ed, string message)
        {
            var r = ed.GetString(new PromptStringOptions(message) { AllowSpaces = true });
            return r.Status == PromptStatus.OK ? r.StringResult.Trim() : null;
        }

        private static double? Number(Editor ed, string message)
        {
            var r = ed.GetDouble(message);
            return r.Status == PromptStatus.OK ? r.Value : (double?)null;
        }

        [CommandMethod("CORRIDOR")]
        public static void CorridorCommand()
        {
            var doc = CoreApp.DocumentManager.MdiActiveDocument; var ed = doc.Editor; var civ = CivilDocument.GetCivilDocument(doc.Database);
            var name = Answer(ed, "Corridor name: "); if (string.IsNullOrEmpty(name)) return;
            var al = ed.GetEntity("Baseline alignment: "); if (al.Status != PromptStatus.OK) return;
            if (!(al.ObjectId.GetObject(OpenMode.ForRead) is CDS.Alignment alignment)) { ed.WriteMessage("\nNot an alignment\n"); return; }
            var profileName = Answer(ed, "Baseline profile: "); if (profileName == null) return;
            var profileId = alignment.GetProfileIds().Cast<ObjectId>().FirstOrDefault(i => string.Equals(((CDS.Profile)i.GetObject(OpenMode.ForRead)).Name, profileName, StringComparison.OrdinalIgnoreCase));
            if (profileId.IsNull) { ed.WriteMessage("\nNo profile " + profileName + " on " + alignment.Name + "\n"); return; }
            var surfaceName = Answer(ed, "Target surface: "); if (surfaceName == null) return;
            var surfaceId = civ.GetSurfaceIds().Cast<ObjectId>().FirstOrDefault(i => string.Equals(((CDS.Surface)i.GetObject(OpenMode.ForRead)).Name, surfaceName, StringComparison.OrdinalIgnoreCase));
            if (surfaceId.IsNull) { ed.WriteMessage("\nNo surface " + surfaceName + "\n"); return; }
            var assembly = new CDS.Assembly { Name = name + " Assembly", BaselinePointCode = Answer(ed, "Baseline point code: ") ?? "" };
            while (true)
            {
                var kind = Answer(ed, "Subassembly [Lane/Daylight]: ");
                if (string.IsNullOrEmpty(kind)) break;
                bool daylight = kind.StartsWith("D", StringComparison.OrdinalIgnoreCase);
                var side = Answer(ed, "Side [Left/Right/Both]: "); if (side == null) break;
                var part = new CDS.CorridorPart { Daylight = daylight };
                if (daylight)
                {
                    var cut = Number(ed, "Cut slope (run per 1 rise): "); var fill = cut == null ? null : Number(ed, "Fill slope (run per 1 rise): ");
                    if (fill == null) break;
                    part.CutSlope = cut.Value; part.FillSlope = fill.Value;
                }
                else
                {
                    var width = Number(ed, "Width: "); var slope = width == null ? null : Number(ed, "Cross slope (%): ");
                    if (slope == null) break;
                    part.Width = width.Value; part.CrossSlope = slope.Value / 100;
                }
                part.PointCode = Answer(ed, "Point code: ") ?? "";
                part.LinkCodes = (Answer(ed, "Link codes: ") ?? "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(c => c.Trim()).ToArray();
                foreach (int s in side.StartsWith("B", StringComparison.OrdinalIgnoreCase) ? new[] { -1, 1 } : side.StartsWith("L", StringComparison.OrdinalIgnoreCase) ? new[] { -1 } : new[] { 1 })
                    assembly.Parts.Add(new CDS.CorridorPart { Side = s, Daylight = part.Daylight, Width = part.Width, CrossSlope = part.CrossSlope, CutSlope = part.CutSlope, FillSlope = part.FillSlope, PointCode = part.PointCode, LinkCodes = part.LinkCodes });
            }
            var assemblyId = ((BlockTableRecord)doc.Database.CurrentSpaceId.GetObject(OpenMode.ForWrite)).AppendEntity(assembly);
            var c = (CDS.Corridor)CDS.Corridor.Create(doc.Database, name, al.ObjectId, profileId, assemblyId, surfaceId).GetObject(OpenMode.ForRead);
            var b = c.Baselines[0];
            ed.WriteMessage("\nCorridor " + c.Name + " " + c.Handle + ": baseline " + alignment.Name + " - " + profileName + ", stations " + b.StartStation.ToString("0.00") + " to " + b.EndStation.ToString("0.00")
                            + ", " + assembly.Parts.Count(p => p.Side < 0) + " subassemblies left, " + assembly.Parts.Count(p => p.Side > 0) + " right, target " + surfaceName + "\n");
        }
    }
}
