// Stand-in for the civil host's automation objects (Autodesk.AECC.Interop.Land, .Roadway) that the
// report parts read: alignments, profiles with their PVIs and vertical curves, station equations,
// surfaces, and the drawing's settings (units, precision, rounding, sign and format of each kind of
// value, and the profile design criteria heights). They wrap the same objects as the managed stand-in.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Civil.ApplicationServices;
using CDS = Autodesk.Civil.DatabaseServices;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.Land
{
    public enum AeccAngleUnitType { aeccRadian = 0, aeccDegrees = 1, aeccDegreesMinutesSeconds = 2, aeccGrads = 3, aeccMils = 4 }
}

namespace Autodesk.AECC.Interop.Land
{
    public enum AeccAngleUnitType { aeccAngleUnitRadian = 1, aeccAngleUnitDegree = 2, aeccAngleUnitDegreeMinuteSecond = 3, aeccAngleUnitGrad = 4, aeccAngleUnitMil = 5 }
    public enum AeccRoundingType { aeccRoundingNormal = 0, aeccRoundingUp = 1, aeccRoundingTruncate = 2, aeccRoundUp = 1, aeccRoundDown = 2, aeccRoundNoRound = 3 }
    public enum AeccSignType { aeccSignNegative = 0, aeccSignAlways = 1, aeccSignBracketed = 2, aeccSignNone = 3 }
    public enum AeccCoordinateUnitType { aeccCoordinateUnitFoot = 1, aeccCoordinateUnitMeter = 2 }
    public enum AeccDrawingUnitType { aeccDrawingUnitFeet = 1, aeccDrawingUnitMeters = 2, eFeet = 1, eMeter = 2, eInch = 3 }
    public enum AeccFootToMeterConversionFlag { aeccUseInternationalFoot = 0, aeccUseUsSurveyFoot = 1 }
    public enum AeccAreaUnitType { aeccAreaUnitSquareFoot = 1, aeccAreaUnitSquareMeter = 2, aeccAreaUnitAcre = 3, aeccAreaUnitHectare = 4 }
    public enum AeccFormatType { aeccFormatDecimal = 0, aeccFormatDegreeMinuteSecond = 1, aeccFormatDegreeMinuteSecondSpaced = 2 }
    public enum AeccGradeSlopeFormatType { aeccGradeSlopeFormatPercent = 0, aeccGradeSlopeFormatDecimal = 1, aeccGradeSlopeFormatRunRise = 2 }
    public enum AeccDirectionType { aeccDirectionBearing = 0, aeccDirectionNorthAzimuth = 1, aeccDirectionSouthAzimuth = 2 }
    public enum AeccCapitalizationType { aeccCapitalizationUpperCase = 0, aeccCapitalizationLowerCase = 1 }
    public enum AeccDirectionMeasurementType { aeccDirectionMeasurementClockwise = 0, aeccDirectionMeasurementCounterClockwise = 1 }
    public enum AeccBearingQuadrantType { aeccBearingQuadrantNorthEast = 0 }
    public enum AeccStationDelimiterType { aeccStationDelimiterPlus = 1, aeccStationDelimiterMinus = 2, aeccStationDelimiterPlusPlus = 3, aeccStationDelimiterUnderscore = 4, aeccStationDelimiterSpace = 5 }
    public enum AeccProfileType { aeccExistingGround = 1, aeccFinishedGround = 2 }
    public enum AeccProfileVerticalCurveType { aeccCrest = 1, aeccSag = 2 }
    public enum AeccProfilePVICurveType { aeccParabola = 1, aeccCircular = 2, aeccAsymmetricParabola = 3 }
    public enum AeccGeometryPointType { aeccBegOfAlign = 1, aeccEndOfAlign = 2, aeccPI = 3, aeccPC = 4, aeccPT = 5, aeccCPI = 6, aeccSPI = 7, aeccTS = 8, aeccSC = 9, aeccCS = 10, aeccST = 11 }
    public enum AeccStationType { aeccMajor = 1, aeccMinor = 2, aeccGeometryPoint = 4, aeccAll = 7 }
    public enum AeccSurfaceType { aeccGridSurface = 1, aeccTinSurface = 2, aeccTinVolumeSurface = 3, aeccGridVolumeSurface = 4, aeccSurfaceTypeTin = 2, aeccSurfaceTypeTinVolume = 3 }

    /// <summary>One setting's value.</summary>
    public partial class AeccSettingsProperty<T> { public T Value { get; set; } public AeccSettingsProperty(T v) { Value = v; } }

    public partial interface IAeccSettingsDistance
    {
        AeccSettingsProperty<AeccCoordinateUnitType> Unit { get; }
        AeccSettingsProperty<int> Precision { get; }
        AeccSettingsProperty<AeccRoundingType> Rounding { get; }
        AeccSettingsProperty<AeccSignType> Sign { get; }
    }
    public partial class AeccSettingsDistance : IAeccSettingsDistance
    {
        public AeccSettingsDistance(int precision) { Precision = new AeccSettingsProperty<int>(precision); }
        public AeccSettingsProperty<AeccCoordinateUnitType> Unit { get; } = new AeccSettingsProperty<AeccCoordinateUnitType>(AeccCoordinateUnitType.aeccCoordinateUnitFoot);
        public AeccSettingsProperty<int> Precision { get; }
        public AeccSettingsProperty<AeccRoundingType> Rounding { get; } = new AeccSettingsProperty<AeccRoundingType>(AeccRoundingType.aeccRoundingNormal);
        public AeccSettingsProperty<AeccSignType> Sign { get; } = new AeccSettingsProperty<AeccSignType>(AeccSignType.aeccSignNegative);
    }
    public partial class AeccSettingsElevation : AeccSettingsDistance { public AeccSettingsElevation() : base(3) { } }
    public partial class AeccSettingsCoordinate : AeccSettingsDistance { public AeccSettingsCoordinate() : base(4) { } }
    public partial class AeccSettingsStation : AeccSettingsDistance
    {
        public AeccSettingsStation() : base(2) { }
        public AeccSettingsProperty<AeccStationDelimiterType> StationDelimiterCharacter { get; } = new AeccSettingsProperty<AeccStationDelimiterType>(AeccStationDelimiterType.aeccStationDelimiterPlus);
    }
    public partial class AeccSettingsArea
    {
        public AeccSettingsProperty<AeccAreaUnitType> Unit { get; } = new AeccSettingsProperty<AeccAreaUnitType>(AeccAreaUnitType.aeccAreaUnitSquareFoot);
        public AeccSettingsProperty<int> Precision { get; } = new AeccSettingsProperty<int>(2);
        public AeccSettingsProperty<AeccRoundingType> Rounding { get; } = new AeccSettingsProperty<AeccRoundingType>(AeccRoundingType.aeccRoundingNormal);
        public AeccSettingsProperty<AeccSignType> Sign { get; } = new AeccSettingsProperty<AeccSignType>(AeccSignType.aeccSignNegative);
    }
    public partial class AeccSettingsAngle
    {
        public AeccSettingsProperty<Autodesk.Land.AeccAngleUnitType> Unit { get; } = new AeccSettingsProperty<Autodesk.Land.AeccAngleUnitType>(Autodesk.Land.AeccAngleUnitType.aeccDegrees);
        public AeccSettingsProperty<int> Precision { get; } = new AeccSettingsProperty<int>(4);
        public AeccSettingsProperty<AeccRoundingType> Rounding { get; } = new AeccSettingsProperty<AeccRoundingType>(AeccRoundingType.aeccRoundingNormal);
        public AeccSettingsProperty<AeccFormatType> Format { get; } = new AeccSettingsProperty<AeccFormatType>(AeccFormatType.aeccFormatDegreeMinuteSecond);
        public AeccSettingsProperty<AeccSignType> Sign { get; } = new AeccSettingsProperty<AeccSignType>(AeccSignType.aeccSignNegative);
    }
    public partial class AeccSettingsDirection : AeccSettingsAngle
    {
        public AeccSettingsProperty<AeccDirectionType> Direction { get; } = new AeccSettingsProperty<AeccDirectionType>(AeccDirectionType.aeccDirectionBearing);
        public AeccSettingsProperty<AeccCapitalizationType> Capitalization { get; } = new AeccSettingsProperty<AeccCapitalizationType>(AeccCapitalizationType.aeccCapitalizationUpperCase);
        public AeccSettingsProperty<AeccDirectionMeasurementType> MeasurementType { get; } = new AeccSettingsProperty<AeccDirectionMeasurementType>(AeccDirectionMeasurementType.aeccDirectionMeasurementClockwise);
        public AeccSettingsProperty<AeccBearingQuadrantType> BearingQuadrant { get; } = new AeccSettingsProperty<AeccBearingQuadrantType>(AeccBearingQuadrantType.aeccBearingQuadrantNorthEast);
    }
    public partial class AeccSettingsGradeSlope
    {
        public AeccSettingsProperty<AeccGradeSlopeFormatType> Format { get; } = new AeccSettingsProperty<AeccGradeSlopeFormatType>(AeccGradeSlopeFormatType.aeccGradeSlopeFormatPercent);
        public AeccSettingsProperty<int> Precision { get; } = new AeccSettingsProperty<int>(2);
        public AeccSettingsProperty<AeccRoundingType> Rounding { get; } = new AeccSettingsProperty<AeccRoundingType>(AeccRoundingType.aeccRoundingNormal);
        public AeccSettingsProperty<AeccSignType> Sign { get; } = new AeccSettingsProperty<AeccSignType>(AeccSignType.aeccSignNegative);
    }
    public partial class AeccSettingsAmbient
    {
        public AeccSettingsAngle AngleSettings { get; } = new AeccSettingsAngle();
        public AeccSettingsDirection DirectionSettings { get; } = new AeccSettingsDirection();
        public AeccSettingsStation StationSettings { get; } = new AeccSettingsStation();
        public AeccSettingsElevation ElevationSettings { get; } = new AeccSettingsElevation();
        public AeccSettingsDistance DistanceSettings { get; } = new AeccSettingsDistance(3);
        public AeccSettingsCoordinate CoordinateSettings { get; } = new AeccSettingsCoordinate();
        public AeccSettingsArea AreaSettings { get; } = new AeccSettingsArea();
        public AeccSettingsGradeSlope GradeSlopeSettings { get; } = new AeccSettingsGradeSlope();
    }
    public partial class AeccSettingsUnitZone
    {
        public AeccDrawingUnitType DrawingUnits { get; set; } = AeccDrawingUnitType.aeccDrawingUnitFeet;
        public AeccFootToMeterConversionFlag FootToMeterConversionFlag { get; set; } = AeccFootToMeterConversionFlag.aeccUseUsSurveyFoot;
    }
    public partial class AeccSettingsDrawing
    {
        public AeccSettingsAmbient AmbientSettings { get; } = new AeccSettingsAmbient();
        public AeccSettingsUnitZone UnitZoneSettings { get; } = new AeccSettingsUnitZone();
    }
    public partial class AeccSettingsAlignment { public AeccSettingsAmbient AmbientSettings { get; } = new AeccSettingsAmbient(); }
    /// <summary>Design criteria heights (drawing units) and headlight angle (radians) of new profiles.</summary>
    public partial class AeccSettingsProfileCreation
    {
        public AeccSettingsProperty<double> StoppingEyeHeight { get; } = new AeccSettingsProperty<double>(3.5);
        public AeccSettingsProperty<double> StoppingObjectHeight { get; } = new AeccSettingsProperty<double>(0.5);
        public AeccSettingsProperty<double> PassingEyeHeight { get; } = new AeccSettingsProperty<double>(3.5);
        public AeccSettingsProperty<double> PassingObjectHeight { get; } = new AeccSettingsProperty<double>(4.25);
        public AeccSettingsProperty<double> HeadlightHeight { get; } = new AeccSettingsProperty<double>(2.0);
        public AeccSettingsProperty<double> HeadlightAngle { get; } = new AeccSettingsProperty<double>(Math.PI / 180);
    }
    public partial class AeccSettingsProfile
    {
        public AeccSettingsAmbient AmbientSettings { get; } = new AeccSettingsAmbient();
        public AeccSettingsProfileCreation CreationSettings { get; } = new AeccSettingsProfileCreation();
    }
    /// <summary>The settings of a drawing.</summary>
    public partial class AeccSettingsRoot
    {
        /// <summary>The settings of the drawing a database belongs to.</summary>
        internal static AeccSettingsRoot For(Database db)
        {
            // When no open document holds the database, this stub returns one shared default
            // settings object, so a change made through it reaches every such database. The host
            // keeps settings with each drawing.
            foreach (Autodesk.AutoCAD.ApplicationServices.Document d in Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager)
                if (d.Database == db) return Autodesk.AECC.Interop.UiLand.AeccDocument.For(d).Settings;
            return Fallback;
        }
        private static readonly AeccSettingsRoot Fallback = new AeccSettingsRoot();
        public AeccSettingsDrawing DrawingSettings { get; } = new AeccSettingsDrawing();
        public AeccSettingsAlignment AlignmentSettings { get; } = new AeccSettingsAlignment();
        public AeccSettingsProfile ProfileSettings { get; } = new AeccSettingsProfile();
    }

    public partial interface IAeccDatabase
    {
        AeccSettingsRoot Settings { get; }
        AeccSurfaces Surfaces { get; }
    }

    public partial class AeccStationEquation
    {
        internal AeccStationEquation(CDS.StationEquation e) { E = e; }
        internal CDS.StationEquation E { get; }
        public double RawStationBack => E.RawStationBack;
        public double StationBack => E.StationBack;
        public double StationAhead => E.StationAhead;
    }
    public partial class AeccStationEquations : IEnumerable
    {
        private readonly CDS.Alignment a;
        internal AeccStationEquations(CDS.Alignment a) { this.a = a; }
        public int Count => a.StationEquations.Count;
        public AeccStationEquation Item(int index) => new AeccStationEquation(a.StationEquations[index]);
        public IEnumerator GetEnumerator() => a.StationEquations.Select(e => new AeccStationEquation(e)).GetEnumerator();
    }

    public partial interface IAeccAlignment
    {
        string Name { get; set; }
        string Description { get; set; }
        double StartingStation { get; }
        double EndingStation { get; }
    }

    /// <summary>An alignment seen through automation.</summary>
    public partial class AeccAlignment : IAeccAlignment
    {
        private static readonly System.Runtime.CompilerServices.ConditionalWeakTable<CDS.Alignment, AeccAlignment> wrappers = new System.Runtime.CompilerServices.ConditionalWeakTable<CDS.Alignment, AeccAlignment>();
        internal static AeccAlignment For(CDS.Alignment a) => a == null ? null : wrappers.GetValue(a, x => new AeccAlignment(x));
        private AeccAlignment(CDS.Alignment a) { Alignment = a; }
        internal CDS.Alignment Alignment { get; }
        public string Name { get => Alignment.Name; set => Alignment.Name = value; }
        public string Description { get => Alignment.Description; set => Alignment.Description = value; }
        public double StartingStation => Alignment.StartingStation;
        public double EndingStation => Alignment.EndingStation;
        public double Length => Alignment.Length;
        public string Handle => Alignment.Handle.ToString();
        public long ObjectID => Alignment.ObjectId.OldId;
        public AeccStationEquations StationEquations => new AeccStationEquations(Alignment);
        public AeccProfiles Profiles => new AeccProfiles(Alignment);
        public void PointLocation(double station, double offset, ref double easting, ref double northing) => Alignment.PointLocation(station, offset, ref easting, ref northing);
        public void StationOffset(double easting, double northing, ref double station, ref double offset) => Alignment.StationOffset(easting, northing, ref station, ref offset);
        /// <summary>The station after the station equations, as text (hundreds before the plus).</summary>
        public string GetStationStringWithEquations(double rawStation) => Alignment.GetStationStringWithEquations(rawStation);
        /// <summary>The alignment's stations of the kinds asked for: begin and end, geometry points, and major/minor increments.</summary>
        public AeccAlignmentStations GetStations(AeccStationType stationType, double majorInterval, double minorInterval)
        {
            var list = new List<AeccAlignmentStation>();
            bool geo = (stationType & AeccStationType.aeccGeometryPoint) != 0;
            void Add(double sta, AeccGeometryPointType g, AeccStationType t) { double x = 0, y = 0; Alignment.PointLocation(sta, 0, ref x, ref y); list.Add(new AeccAlignmentStation { Station = sta, Easting = x, Northing = y, GeometryPointType = g, Type = t }); }
            if (geo)
            {
                Add(StartingStation, AeccGeometryPointType.aeccBegOfAlign, AeccStationType.aeccGeometryPoint);
                // Here each geometry point after the start is typed only by the entity that begins
                // there: an arc gives PC, a line gives PT, and anything else gives TS. The host
                // tells PI, SC, CS, ST and the other kinds apart.
                foreach (var e in Alignment.Entities.OrderBy(x => x.StartStation).Skip(1))
                    Add(e.StartStation, e is CDS.AlignmentArc ? AeccGeometryPointType.aeccPC : e is CDS.AlignmentLine ? AeccGeometryPointType.aeccPT : AeccGeometryPointType.aeccTS, AeccStationType.aeccGeometryPoint);
                Add(EndingStation, AeccGeometryPointType.aeccEndOfAlign, AeccStationType.aeccGeometryPoint);
            }
            foreach (var (interval, kind) in new[] { (majorInterval, AeccStationType.aeccMajor), (minorInterval, AeccStationType.aeccMinor) })
                if ((stationType & kind) != 0 && interval > 0)
                    for (double s = Math.Ceiling(StartingStation / interval) * interval; s <= EndingStation + 1e-9; s += interval) Add(s, 0, kind);
            return new AeccAlignmentStations(list.OrderBy(x => x.Station).ToList());
        }
    }

    public partial class AeccAlignmentStation
    {
        public double Station { get; internal set; }
        public double Easting { get; internal set; }
        public double Northing { get; internal set; }
        public AeccGeometryPointType GeometryPointType { get; internal set; }
        public AeccStationType Type { get; internal set; }
    }
    public partial class AeccAlignmentStations : IEnumerable
    {
        private readonly List<AeccAlignmentStation> list;
        internal AeccAlignmentStations(List<AeccAlignmentStation> l) { list = l; }
        public int Count => list.Count;
        public AeccAlignmentStation Item(int index) => list[index];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public partial class AeccProfiles : IEnumerable
    {
        private readonly CDS.Alignment a;
        internal AeccProfiles(CDS.Alignment a) { this.a = a; }
        private List<AeccProfile> List => a.GetProfileIds().Cast<ObjectId>().Select(i => AeccProfile.For((CDS.Profile)i.GetObject(OpenMode.ForRead))).ToList();
        public int Count => List.Count;
        public AeccProfile Item(object index) => index is string s ? List.First(p => p.Name == s) : List[Convert.ToInt32(index)];
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    /// <summary>A profile seen through automation: existing ground, or a finished (layout) profile.</summary>
    public partial class AeccProfile
    {
        private static readonly System.Runtime.CompilerServices.ConditionalWeakTable<CDS.Profile, AeccProfile> wrappers = new System.Runtime.CompilerServices.ConditionalWeakTable<CDS.Profile, AeccProfile>();
        internal static AeccProfile For(CDS.Profile p) => p == null ? null : wrappers.GetValue(p, x => new AeccProfile(x));
        private AeccProfile(CDS.Profile p) { Profile = p; }
        internal CDS.Profile Profile { get; }
        public string Name { get => Profile.Name; set => Profile.Name = value; }
        public string Description { get => Profile.Description; set => Profile.Description = value; }
        public AeccAlignment Alignment => AeccAlignment.For((CDS.Alignment)Profile.AlignmentId.GetObject(OpenMode.ForRead));
        public AeccProfileType Type => Profile.ProfileType == CDS.ProfileType.EG ? AeccProfileType.aeccExistingGround : AeccProfileType.aeccFinishedGround;
        public double StartingStation => Profile.StartingStation;
        public double EndingStation => Profile.EndingStation;
        /// <summary>
        /// These two flags are held on the wrapper only: they are false until set, and never read
        /// from or written to the profile. The host reports the profile's own design criteria
        /// settings.
        /// </summary>
        public bool UseDesignCriteriaFile { get; set; }
        public bool DesignSpeedBased { get; set; }
        public AeccProfilePVIs PVIs => new AeccProfilePVIs(this);
        public double ElevationAt(double station) => PVIs.Cast<AeccProfilePVI>().Aggregate(double.NaN, (e, p) => e) is double d && false ? d : ElevationOf(station);
        private double ElevationOf(double station)
        {
            foreach (AeccProfilePVI p in PVIs) if (p is AeccProfilePVICurveParabolic c && station >= c.BeginStation && station <= c.EndStation) return c.ElevationAt(station);
            return Profile.ElevationAt(station);
        }
    }

    /// <summary>The PVIs of a profile; a PVI with a vertical curve is also that curve.</summary>
    public partial class AeccProfilePVIs : IEnumerable
    {
        private readonly AeccProfile p;
        internal AeccProfilePVIs(AeccProfile p) { this.p = p; }
        private List<AeccProfilePVI> List
        {
            get
            {
                var pvis = p.Profile.PVIs.ToList(); var list = new List<AeccProfilePVI>();
                for (int i = 0; i < pvis.Count; i++)
                {
                    var prev = i > 0 ? pvis[i - 1] : null; var next = i + 1 < pvis.Count ? pvis[i + 1] : null;
                    // Every PVI with a curve length and a neighbour on each side becomes a
                    // symmetric parabola here, and EntityType always reports a parabola. The host
                    // also has circular and asymmetric curves.
                    list.Add(pvis[i].VerticalCurveLength > 0 && prev != null && next != null ? new AeccProfilePVICurveParabolic(p, pvis[i], prev, next) : new AeccProfilePVI(p, pvis[i], prev, next));
                }
                return list;
            }
        }
        public int Count => p.Profile.PVIs.Count;
        public AeccProfilePVI Item(int index) => List[index];
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public partial class AeccProfilePVI
    {
        internal readonly AeccProfile Owner; internal readonly CDS.ProfilePVI Pvi, Prev, Next;
        internal AeccProfilePVI(AeccProfile owner, CDS.ProfilePVI pvi, CDS.ProfilePVI prev, CDS.ProfilePVI next) { Owner = owner; Pvi = pvi; Prev = prev; Next = next; }
        public double Station => Pvi.Station;
        public double Elevation => Pvi.Elevation;
        /// <summary>Grades as ratios (0.02 is 2%).</summary>
        public double GradeIn => Prev == null ? 0 : (Pvi.Elevation - Prev.Elevation) / (Pvi.Station - Prev.Station);
        public double GradeOut => Next == null ? 0 : (Next.Elevation - Pvi.Elevation) / (Next.Station - Pvi.Station);
    }

    public partial class AeccProfilePVICurve : AeccProfilePVI
    {
        internal AeccProfilePVICurve(AeccProfile owner, CDS.ProfilePVI pvi, CDS.ProfilePVI prev, CDS.ProfilePVI next) : base(owner, pvi, prev, next) { }
        public double CurveLength => Pvi.VerticalCurveLength;
        public AeccProfileVerticalCurveType VerticalCurveType => GradeOut > GradeIn ? AeccProfileVerticalCurveType.aeccSag : AeccProfileVerticalCurveType.aeccCrest;
        /// <summary>Algebraic grade difference as a ratio, always positive.</summary>
        public double GradeChange => Math.Abs(GradeOut - GradeIn);
        public double HighestDesignSpeed => Pvi.DesignSpeed;
        public virtual AeccProfilePVICurveType EntityType => AeccProfilePVICurveType.aeccParabola;
    }

    /// <summary>A symmetric parabola centred on its PVI.</summary>
    public partial class AeccProfilePVICurveParabolic : AeccProfilePVICurve
    {
        internal AeccProfilePVICurveParabolic(AeccProfile owner, CDS.ProfilePVI pvi, CDS.ProfilePVI prev, CDS.ProfilePVI next) : base(owner, pvi, prev, next) { }
        public double BeginStation => Station - CurveLength / 2;
        public double EndStation => Station + CurveLength / 2;
        public double BeginElevation => Elevation - GradeIn * CurveLength / 2;
        public double EndElevation => Elevation + GradeOut * CurveLength / 2;
        /// <summary>Length per percent of grade change.</summary>
        public double K => GradeChange == 0 ? 0 : CurveLength / (GradeChange * 100);
        public double ElevationAt(double station) { double x = station - BeginStation; return BeginElevation + GradeIn * x + (GradeOut - GradeIn) * x * x / (2 * CurveLength); }
        private double TurningStation => GradeOut == GradeIn ? BeginStation : Math.Max(BeginStation, Math.Min(EndStation, BeginStation - GradeIn * CurveLength / (GradeOut - GradeIn)));
        public double HighPointStation => VerticalCurveType == AeccProfileVerticalCurveType.aeccCrest ? TurningStation : (BeginElevation >= EndElevation ? BeginStation : EndStation);
        public double HighPointElevation => ElevationAt(HighPointStation);
        public double LowPointStation => VerticalCurveType == AeccProfileVerticalCurveType.aeccSag ? TurningStation : (BeginElevation <= EndElevation ? BeginStation : EndStation);
        public double LowPointElevation => ElevationAt(LowPointStation);
        private AeccSettingsProfileCreation Criteria => AeccSettingsRoot.For(Owner.Profile.Database).ProfileSettings.CreationSettings;
        /// <summary>Sight distance over a crest for eye height h1 and object height h2.</summary>
        private double CrestSight(double h1, double h2)
        {
            double a = GradeChange * 100, c = 200 * Math.Pow(Math.Sqrt(h1) + Math.Sqrt(h2), 2);
            if (a <= 0) return double.PositiveInfinity;
            double s = Math.Sqrt(CurveLength * c / a);
            return s <= CurveLength ? s : (CurveLength + c / a) / 2;
        }
        public double StoppingSightDistance => CrestSight(Criteria.StoppingEyeHeight.Value, Criteria.StoppingObjectHeight.Value);
        public double PassingSightDistance => CrestSight(Criteria.PassingEyeHeight.Value, Criteria.PassingObjectHeight.Value);
        /// <summary>Headlight sight distance through a sag.</summary>
        public double HeadlightSightDistance
        {
            get
            {
                double a = GradeChange * 100, h = Criteria.HeadlightHeight.Value, tb = Math.Tan(Criteria.HeadlightAngle.Value), l = CurveLength;
                if (a <= 0) return double.PositiveInfinity;
                // Within the curve: A S^2 = 200 L (h + S tan b).
                double s = (200 * l * tb + Math.Sqrt(Math.Pow(200 * l * tb, 2) + 4 * a * 200 * l * h)) / (2 * a);
                if (s <= l) return s;
                // Beyond it: L = 2 S - 200 (h + S tan b) / A.
                double d = 2 - 200 * tb / a;
                return d <= 0 ? double.PositiveInfinity : (l + 200 * h / a) / d;
            }
        }
    }

    public partial interface IAeccSurface
    {
        string Name { get; }
        string Description { get; }
        string DisplayName { get; }
        AeccSurfaceType Type { get; }
        long ObjectID { get; }
    }
    public partial class AeccSurface : IAeccSurface
    {
        internal AeccSurface(CDS.Surface s) { Surface = s; }
        internal CDS.Surface Surface { get; }
        public string Name => Surface.Name;
        public string Description => Surface.Description;
        public string DisplayName => Surface.DisplayName;
        /// <summary>
        /// Any surface that is neither kind of TIN surface reports a grid surface here, grid volume
        /// surfaces included. The host reports those as aeccGridVolumeSurface.
        /// </summary>
        public AeccSurfaceType Type => Surface is CDS.TinVolumeSurface ? AeccSurfaceType.aeccTinVolumeSurface : Surface is CDS.TinSurface ? AeccSurfaceType.aeccTinSurface : AeccSurfaceType.aeccGridSurface;
        public long ObjectID => Surface.ObjectId.OldId;
    }

    /// <summary>The surfaces of a drawing.</summary>
    public partial class AeccSurfaces : IEnumerable
    {
        private readonly Database db;
        internal AeccSurfaces(Database db) { this.db = db; }
        private List<AeccSurface> List => CivilDocument.GetCivilDocument(db).GetSurfaceIds().Cast<ObjectId>().Select(i => AeccSurface.Wrap((CDS.Surface)i.GetObject(OpenMode.ForRead))).ToList();
        public int Count => List.Count;
        public AeccSurface Item(object index)
        {
            var s = index is string name ? List.FirstOrDefault(x => x.Name == name) : List.ElementAtOrDefault(Convert.ToInt32(index));
            if (s == null) throw new System.Runtime.InteropServices.COMException("No surface " + index);
            return s;
        }
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public partial class AeccSampleLineGroup { }
}

namespace Autodesk.AECC.Interop.Roadway
{
    public partial interface IAeccBaseline { Autodesk.AECC.Interop.Land.AeccAlignment Alignment { get; } }
    public partial interface IAeccCorridor { string Name { get; } }
    public partial class AeccCorridor : IAeccCorridor { public string Name { get; set; } }
}

namespace Autodesk.AECC.Interop.UiLand
{
    public partial interface IAeccDocument { string Name { get; } }

    public partial class AeccDocument : Autodesk.AutoCAD.Interop.IAcadDocument
    {
        object Autodesk.AutoCAD.Interop.IAcadDocument.Database => this;
    }

    public partial class AeccApplicationClass : AeccApplication { }

    public partial class AeccDocument
    {
        public Autodesk.AECC.Interop.Land.AeccSettingsRoot Settings { get; } = new Autodesk.AECC.Interop.Land.AeccSettingsRoot();
        public Autodesk.AECC.Interop.Land.AeccSurfaces Surfaces => new Autodesk.AECC.Interop.Land.AeccSurfaces(Document.Database);
        public string Name => System.IO.Path.GetFileName(Document.Name);
    }
}

namespace Autodesk.Civil.DatabaseServices
{
    public partial class Alignment { public object AcadObject => Autodesk.AECC.Interop.Land.AeccAlignment.For(this); }
    public partial class Profile { public object AcadObject => Autodesk.AECC.Interop.Land.AeccProfile.For(this); }

    /// <summary>A breakline of a TIN surface: a named 3D polyline.</summary>
    public partial class SurfaceBreakline
    {
        public string Name { get; set; }
        public Point3dCollection Vertices { get; } = new Point3dCollection();
    }
    public partial class TinSurface
    {
        public List<SurfaceBreakline> Breaklines { get; } = new List<SurfaceBreakline>();
        public SurfaceBreakline AddBreakline(string name, IEnumerable<Autodesk.AutoCAD.Geometry.Point3d> vertices)
        {
            var b = new SurfaceBreakline { Name = name }; b.Vertices.AddRange(vertices); Breaklines.Add(b); return b;
        }
    }
}
