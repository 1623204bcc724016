// Stand-in for the civil host's COGO points and the pieces of its application the coordinate geometry
// editor (part 036) reaches: the managed CogoPoint entity, the active civil document with its point list
// and ambient settings (angle, direction, distance, coordinate units and precision), and the COM
// automation objects (AeccApplication, AeccDocument, AeccPoints, AeccPoint) over the same drawing.
// Plain holders: they keep what the parts put in and compute nothing of the parts' own.
using System;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using ManagedDocument = Autodesk.AutoCAD.ApplicationServices.Document;
using CoreApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Civil.DatabaseServices
{
    /// <summary>A COGO point: a numbered, optionally named location with a description.</summary>
    public partial class CogoPoint : Entity
    {
        public uint PointNumber { get; set; }
        public string PointName { get; set; } = "";
        public Point3d Location { get; set; }
        public string RawDescription { get; set; } = "";
        /// <summary>
        /// Easting, Northing and Elevation are read-only here, read from Location, unlike the civil
        /// host's CogoPoint, where all three can also be set.
        /// </summary>
        public double Easting => Location.X;
        public double Northing => Location.Y;
        public double Elevation => Location.Z;
        protected override System.Collections.Generic.IEnumerable<Point3d> ExtentPoints() { yield return Location; }
        public override void TransformBy(Matrix3d transform) { Location = transform.Apply(Location); }
    }
}

namespace Autodesk.Civil.ApplicationServices
{
    public partial class CivilDocument
    {
        /// <summary>The COGO points of the drawing, in the order they were added.</summary>
        public ObjectIdCollection GetAllPointIds() => IdsOf<Autodesk.Civil.DatabaseServices.CogoPoint>();
    }
}

namespace Autodesk.Civil.Settings
{
    public enum AngleUnitType { Degree = 1, DecimalDegrees = 1, Radians = 2, Gradians = 3 }
    public enum AngleFormatType { DecimalDegrees = 0, DegreesMinutesSeconds = 1, DMSNESNWSE = 2, DegreeMinMinute = 3 }
    public enum LinearUnitType { Millimeters = 0, Centimeters = 1, Decimeters = 2, Meters = 3, Kilometers = 4, Inches = 5, Feet = 6, Yards = 7, Miles = 8 }
    public enum LinearConversionType { ConversionUSSurvey = 0, ConversionUSInternational = 1 }

    /// <summary>One setting value.</summary>
    public partial class Property<T>
    {
        public Property(T value) { Value = value; }
        public T Value { get; set; }
    }

    public partial class SettingsDrawing
    {
        public SettingsAmbient AmbientSettings { get; } = new SettingsAmbient();
    }

    public partial class SettingsUnitZone
    {
        public LinearConversionType ImperialToMetricConversion { get; set; } = LinearConversionType.ConversionUSSurvey;
    }

    /// <summary>The drawing's ambient settings: units, formats and precisions of angles, directions and lengths.</summary>
    public partial class SettingsAmbient
    {
        public partial class AngleSettings
        {
            public Property<AngleUnitType> Unit { get; } = new Property<AngleUnitType>(AngleUnitType.DecimalDegrees);
            public Property<AngleFormatType> Format { get; } = new Property<AngleFormatType>(AngleFormatType.DegreesMinutesSeconds);
            public Property<int> Precision { get; } = new Property<int>(4);
        }
        public partial class DistanceSettings
        {
            public Property<LinearUnitType> Unit { get; } = new Property<LinearUnitType>(LinearUnitType.Feet);
            public Property<int> Precision { get; } = new Property<int>(3);
        }
        public partial class CoordinateSettings
        {
            public Property<int> Precision { get; } = new Property<int>(4);
        }
        public AngleSettings Angle { get; } = new AngleSettings();
        public AngleSettings Direction { get; } = new AngleSettings();
        public DistanceSettings Distance { get; } = new DistanceSettings();
        public CoordinateSettings Coordinate { get; } = new CoordinateSettings();
    }
}

namespace Autodesk.AECC.Interop.Land
{
    public partial interface IAeccDatabase
    {
        AeccPoints Points { get; }
    }

    /// <summary>A COGO point seen through automation.</summary>
    public partial class AeccPoint
    {
        internal AeccPoint(Autodesk.Civil.DatabaseServices.CogoPoint point) { Point = point; }
        internal Autodesk.Civil.DatabaseServices.CogoPoint Point { get; }
        public int Number => (int)Point.PointNumber;
        public string Name { get => Point.PointName; set => Point.PointName = value; }
        public string RawDescription { get => Point.RawDescription; set => Point.RawDescription = value; }
        public double Easting => Point.Location.X;
        public double Northing => Point.Location.Y;
        public double Elevation => Point.Location.Z;
        /// <summary>
        /// Empty in this stub, unlike the civil host, where Update refreshes the point; here Name
        /// and RawDescription already write straight through to the managed CogoPoint.
        /// </summary>
        public void Update() { }
    }

    /// <summary>The drawing's COGO points: Add places a new numbered point in model space.</summary>
    public partial class AeccPoints
    {
        internal AeccPoints(Database db) { Database = db; }
        internal Database Database { get; }
        public int Count => Database.AllObjects.OfType<Autodesk.Civil.DatabaseServices.CogoPoint>().Count();
        public AeccPoint Add(object location)
        {
            var c = ((System.Collections.IEnumerable)location).Cast<object>().Select(Convert.ToDouble).ToArray();
            // This stub numbers a new point one past the highest number in the drawing (1 in an
            // empty drawing, 8 after 3 and 7), unlike the civil host, which follows the drawing's
            // point numbering settings.
            uint next = Database.AllObjects.OfType<Autodesk.Civil.DatabaseServices.CogoPoint>().Select(p => p.PointNumber).DefaultIfEmpty(0u).Max() + 1;
            var point = new Autodesk.Civil.DatabaseServices.CogoPoint { PointNumber = next, Location = new Point3d(c[0], c[1], c.Length > 2 ? c[2] : 0) };
            using (var tr = Database.TransactionManager.StartTransaction())
            {
                var space = (BlockTableRecord)tr.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite);
                space.AppendEntity(point);
                tr.AddNewlyCreatedDBObject(point, true);
                tr.Commit();
            }
            return new AeccPoint(point);
        }
        public AeccPoint Item(object index) => new AeccPoint(Database.AllObjects.OfType<Autodesk.Civil.DatabaseServices.CogoPoint>().ElementAt(Convert.ToInt32(index)));
    }
}

namespace Autodesk.AECC.Interop.UiLand
{
    public partial interface IAeccApplication
    {
        IAeccDocument ActiveDocument { get; }
        void Init(object acadApplication);
    }

    public partial interface IAeccDocument : Autodesk.AECC.Interop.Land.IAeccDatabase
    {
        Autodesk.AECC.Interop.Land.IAeccDatabase Database { get; }
        Autodesk.AutoCAD.Interop.AcadApplication Application { get; }
    }

    /// <summary>The civil host's automation application over the CAD host's active document.</summary>
    public partial class AeccApplication : IAeccApplication
    {
        /// <summary>
        /// The argument is ignored in this stub, unlike the civil host, which ties the automation
        /// application to the CAD application passed in; here ActiveDocument reads the managed
        /// document manager.
        /// </summary>
        public void Init(object acadApplication) { }
        public AeccDocument ActiveDocument => AeccDocument.For(CoreApp.DocumentManager.MdiActiveDocument);
        IAeccDocument IAeccApplication.ActiveDocument => ActiveDocument;
    }

    public partial class AeccDocument : IAeccDocument
    {
        private static readonly System.Collections.Generic.Dictionary<ManagedDocument, AeccDocument> documents = new System.Collections.Generic.Dictionary<ManagedDocument, AeccDocument>();
        internal static AeccDocument For(ManagedDocument doc)
        {
            if (!documents.TryGetValue(doc, out var d)) documents[doc] = d = new AeccDocument(doc);
            return d;
        }
        private AeccDocument(ManagedDocument doc) { Document = doc; }
        internal ManagedDocument Document { get; }
        public Autodesk.AECC.Interop.Land.AeccPoints Points => new Autodesk.AECC.Interop.Land.AeccPoints(Document.Database);
        public Autodesk.AECC.Interop.Land.IAeccDatabase Database => this;
        public Autodesk.AutoCAD.Interop.AcadApplication Application => Autodesk.AutoCAD.Interop.AcadDocumentFactory.Application;
    }
}
