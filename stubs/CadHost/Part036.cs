// Stand-in for the CAD host pieces the coordinate geometry editor (part 036) uses: transient graphics
// (Autodesk.AutoCAD.GraphicsInterface.TransientManager, kept as a plain list of what is shown), the
// integer collection of viewports, drawing unit values and their conversion factors, the COM
// application interface, and the host's colour dialog (a plain Windows Forms form for an ACI number).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.GraphicsInterface
{
    /// <summary>What the host can draw: every database object.</summary>
    public partial class Drawable : Autodesk.AutoCAD.Runtime.RXObject { }

    public enum TransientDrawingMode { DirectTopmost = 0, DirectShortTerm = 1, Highlight = 2, Main = 3, Contrast = 4 }

    /// <summary>The host's transient graphics: what is shown, kept in a list (nothing is rendered).</summary>
    public partial class TransientManager
    {
        public static TransientManager CurrentTransientManager { get; } = new TransientManager();
        public List<Drawable> Transients { get; } = new List<Drawable>();
        /// <summary>
        /// The mode, sub-mode and viewport numbers are ignored, and the drawable is appended even
        /// when it is already listed, so a later EraseTransient removes only one of the copies.
        /// </summary>
        public bool AddTransient(Drawable drawable, TransientDrawingMode mode, int subDrawingMode, IntegerCollection viewportNumbers)
        {
            Transients.Add(drawable);
            return true;
        }
        public bool EraseTransient(Drawable drawable, IntegerCollection viewportNumbers) => Transients.Remove(drawable);
        /// <summary>
        /// Empty body: AutoCAD redraws the transient with its changed geometry here, but this stub
        /// does nothing.
        /// </summary>
        public void UpdateTransient(Drawable drawable, IntegerCollection viewportNumbers) { }
    }
}

namespace Autodesk.AutoCAD.Geometry
{
    public partial struct Vector3d
    {
        /// <summary>The angle of the vector projected on the plane, from the X axis counter-clockwise (0 to 2 pi).</summary>
        public double AngleOnPlane(Plane plane) { double a = Math.Atan2(Y, X); return a < 0 ? a + 2 * Math.PI : a; }
    }

    public partial struct Vector2d
    {
        public Vector2d RotateBy(double angle) => new Vector2d(X * Math.Cos(angle) - Y * Math.Sin(angle), X * Math.Sin(angle) + Y * Math.Cos(angle));
        public static Vector2d operator /(Vector2d v, double d) => new Vector2d(v.X / d, v.Y / d);
    }

    public partial struct Point3d
    {
        public Point3d RotateBy(double angle, Vector3d axis, Point3d center) => Matrix3d.Rotation(angle, axis, center).Apply(this);
    }

    /// <summary>A bounded 2d line from a point along a vector.</summary>
    public partial class LineSegment2d
    {
        public LineSegment2d(Point2d start, Point2d end) { StartPoint = start; EndPoint = end; }
        public LineSegment2d(Point2d start, Vector2d direction) : this(start, start + direction) { }
        public Point2d StartPoint { get; }
        public Point2d EndPoint { get; }
    }

    /// <summary>A bounded 3d line between two points.</summary>
    public partial class LineSegment3d
    {
        public LineSegment3d(Point3d start, Point3d end) { StartPoint = start; EndPoint = end; }
        public Point3d StartPoint { get; }
        public Point3d EndPoint { get; }

        /// <summary>The point both segments pass through (in plan), or none when they are parallel or miss.</summary>
        public Point3d[] IntersectWith(LineSegment3d other)
        {
            // Z is ignored, so segments at different heights that cross in plan still give a
            // point, taken on this segment. With no crossing, an empty array is returned where
            // AutoCAD gives null.
            Vector3d d1 = EndPoint - StartPoint, d2 = other.EndPoint - other.StartPoint, w = other.StartPoint - StartPoint;
            double den = d1.X * d2.Y - d1.Y * d2.X;
            if (Math.Abs(den) < 1e-12) return new Point3d[0];
            double t = (w.X * d2.Y - w.Y * d2.X) / den, u = (w.X * d1.Y - w.Y * d1.X) / den;
            const double eps = 1e-12;
            if (t < -eps || t > 1 + eps || u < -eps || u > 1 + eps) return new Point3d[0];
            return new[] { StartPoint + d1 * t };
        }
    }

    /// <summary>A full 2d circle (an arc of 2 pi) and its intersections with lines and circles.</summary>
    public partial class CircularArc2d
    {
        public CircularArc2d(Point2d center, double radius) { Center = center; Radius = radius; }
        public Point2d Center { get; }
        public double Radius { get; }

        public Point2d[] IntersectWith(LineSegment2d line)
        {
            Vector2d d = line.EndPoint - line.StartPoint, f = line.StartPoint - Center;
            double a = d.DotProduct(d), b = 2 * f.DotProduct(d), c = f.DotProduct(f) - Radius * Radius;
            double disc = b * b - 4 * a * c;
            if (a == 0 || disc < 0) return new Point2d[0];
            var result = new List<Point2d>();
            double sq = Math.Sqrt(disc);
            foreach (double t in disc == 0 ? new[] { -b / (2 * a) } : new[] { (-b - sq) / (2 * a), (-b + sq) / (2 * a) })
                if (t >= -1e-12 && t <= 1 + 1e-12) result.Add(line.StartPoint + d * t);
            return result.ToArray();
        }

        public Point2d[] IntersectWith(CircularArc2d other)
        {
            double dist = Center.GetDistanceTo(other.Center);
            if (dist == 0 || dist > Radius + other.Radius || dist < Math.Abs(Radius - other.Radius)) return new Point2d[0];
            double a = (Radius * Radius - other.Radius * other.Radius + dist * dist) / (2 * dist);
            double h = Math.Sqrt(Math.Max(0, Radius * Radius - a * a));
            Vector2d u = Center.GetVectorTo(other.Center) / dist;
            Point2d m = Center + u * a;
            if (h == 0) return new[] { m };
            Vector2d n = new Vector2d(-u.Y, u.X) * h;
            return new[] { m + n, m - n };
        }
    }

    public partial class IntegerCollection : List<int>
    {
        public IntegerCollection() { }
        public IntegerCollection(int[] values) : base(values) { }
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    /// <summary>A 2d polyline of the older kind: its vertex points.</summary>
    public partial class Polyline2d : Curve
    {
        public List<Point3d> Vertices { get; } = new List<Point3d>();
        public override Point3d StartPoint { get => Vertices.Count > 0 ? Vertices[0] : Point3d.Origin; set { } }
        public override Point3d EndPoint { get => Vertices.Count > 0 ? Vertices[Vertices.Count - 1] : Point3d.Origin; set { } }
    }

    /// <summary>A 3d polyline: its vertex points.</summary>
    public partial class Polyline3d : Curve
    {
        public List<Point3d> Vertices { get; } = new List<Point3d>();
        public override Point3d StartPoint { get => Vertices.Count > 0 ? Vertices[0] : Point3d.Origin; set { } }
        public override Point3d EndPoint { get => Vertices.Count > 0 ? Vertices[Vertices.Count - 1] : Point3d.Origin; set { } }
    }

    public partial class Polyline
    {
        /// <summary>Takes the vertices (and closure, layer, colour) of a 2d or 3d polyline.</summary>
        public void ConvertFrom(Entity entity, bool transferId)
        {
            // Bulges and widths are not read, so every new segment is straight with zero width.
            // transferId is ignored, whereas AutoCAD with it set hands the old entity's object id
            // to this polyline.
            var points = entity is Polyline2d p2 ? p2.Vertices : entity is Polyline3d p3 ? p3.Vertices : null;
            if (points == null) throw new Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput, "Not a polyline");
            Reset(false, 0);
            foreach (var p in points) AddVertexAt(NumberOfVertices, p.Convert2d(), 0, 0, 0);
            if (points.Count > 0) Elevation = points[0].Z;
            Closed = ((Curve)entity).Closed;
            SetPropertiesFrom(entity);
        }

        /// <summary>Drops the vertices; with reuse the first <paramref name="vertices"/> stay, as in the host.</summary>
        public void Reset(bool reuse, int vertices)
        {
            while (NumberOfVertices > (reuse ? vertices : 0)) RemoveVertexAt(NumberOfVertices - 1);
        }
    }

    /// <summary>A view of the drawing: its centre and size.</summary>
    public partial class ViewTableRecord : SymbolTableRecord
    {
        public Point2d CenterPoint { get; set; }
        public double Height { get; set; } = 10;
        public double Width { get; set; } = 10;
    }

    public enum UnitsValue
    {
        Undefined = 0, Inches = 1, Feet = 2, Miles = 3, Millimeters = 4, Centimeters = 5, Meters = 6, Kilometers = 7,
        MicroInches = 8, Mils = 9, Yards = 10, Angstroms = 11, Nanometers = 12, Microns = 13, Decimeters = 14, Dekameters = 15, Hectometers = 16
    }
}

namespace Autodesk.AutoCAD.Runtime
{
    public enum AngularUnitFormat { Current = -1, Degrees = 0, DegreesMinutesSeconds = 1, Grads = 2, Radians = 3, SurveyorUnits = 4 }

    /// <summary>
    /// The host's angle text: angles are radians counter-clockwise from the X axis. Degrees give
    /// "12.5000"; degrees-minutes-seconds give "12d5'3.5\"" (precision 0 whole degrees, 1-2 minutes,
    /// 3-4 seconds, then one more decimal of seconds each); surveyor units give a quadrant bearing
    /// "N 45d30'0\" E" in the same precision.
    /// </summary>
    public static partial class Converter
    {
        /// <summary>
        /// AutoCAD's one-argument form follows the drawing's current angle units, precision and
        /// base angle. This one always gives decimal degrees to four places, measured from the X
        /// axis.
        /// </summary>
        public static string AngleToString(double value) => AngleToString(value, AngularUnitFormat.Degrees, 4);
        public static string AngleToString(double value, AngularUnitFormat format, int precision)
        {
            var ci = System.Globalization.CultureInfo.InvariantCulture;
            double deg = value * 180.0 / Math.PI;
            switch (format)
            {
                case AngularUnitFormat.Radians: return value.ToString("F" + Math.Max(0, precision), ci) + "r";
                case AngularUnitFormat.Grads: return (deg / 0.9).ToString("F" + Math.Max(0, precision), ci) + "g";
                case AngularUnitFormat.DegreesMinutesSeconds: return Dms(Normalize(deg), precision);
                case AngularUnitFormat.SurveyorUnits:
                    {
                        double azimuth = Normalize(90.0 - deg);   // clockwise from north
                        string ns = azimuth <= 90 || azimuth >= 270 ? "N" : "S";
                        string ew = azimuth < 180 ? "E" : "W";
                        double b = azimuth <= 90 ? azimuth : azimuth <= 180 ? 180 - azimuth : azimuth <= 270 ? azimuth - 180 : 360 - azimuth;
                        string text = Dms(b, precision);
                        return ns + " " + text + " " + ew;
                    }
                // Current (-1) also lands here, so it gives decimal degrees rather than the
                // drawing's own format.
                default: return Normalize(deg).ToString("F" + Math.Max(0, precision), ci);
            }
        }
        private static double Normalize(double deg) { deg %= 360.0; if (deg < 0) deg += 360.0; return deg; }
        private static string Dms(double deg, int precision)
        {
            var ci = System.Globalization.CultureInfo.InvariantCulture;
            if (precision <= 0) return Math.Round(deg).ToString(ci) + "d";
            if (precision <= 2)
            {
                double step = precision == 1 ? 10 : 1;
                double minutes = Math.Round(deg * 60 / step) * step;
                return Math.Floor(minutes / 60).ToString(ci) + "d" + (minutes % 60).ToString(ci) + "'";
            }
            int decimals = Math.Max(0, precision - 4);
            double seconds = precision == 3 ? Math.Round(deg * 360) * 10 : Math.Round(deg * 3600, decimals);
            double d = Math.Floor(seconds / 3600 + 1e-12), m = Math.Floor((seconds - d * 3600) / 60 + 1e-12), sec = seconds - d * 3600 - m * 60;
            if (sec < 0) sec = 0;
            return d.ToString(ci) + "d" + m.ToString(ci) + "'" + sec.ToString("0." + new string('#', decimals), ci).TrimEnd('.') + "\"";
        }
        /// <summary>
        /// This is always read as decimal degrees, not in the drawing's current angle units.
        /// </summary>
        public static double StringToAngle(string value) => StringToAngle(value, AngularUnitFormat.Degrees);
        public static double StringToAngle(string value, AngularUnitFormat format)
        {
            var ci = System.Globalization.CultureInfo.InvariantCulture;
            string t = value.Trim();
            switch (format)
            {
                case AngularUnitFormat.Radians: return double.Parse(t.TrimEnd('r', 'R'), ci);
                case AngularUnitFormat.Grads: return double.Parse(t.TrimEnd('g', 'G'), ci) * 0.9 * Math.PI / 180.0;
                case AngularUnitFormat.Degrees: return double.Parse(t, ci) * Math.PI / 180.0;
                default:
                    {
                        var m = System.Text.RegularExpressions.Regex.Match(t, @"^\s*([NS])?\s*(\d+(?:\.\d*)?)\s*[d°]?\s*(?:(\d+(?:\.\d*)?)\s*')?\s*(?:(\d+(?:\.\d*)?)\s*"")?\s*([EW])?\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                        if (!m.Success) throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.InvalidInput, "Invalid angle: " + value);
                        double deg = double.Parse(m.Groups[2].Value, ci) + (m.Groups[3].Success ? double.Parse(m.Groups[3].Value, ci) / 60 : 0) + (m.Groups[4].Success ? double.Parse(m.Groups[4].Value, ci) / 3600 : 0);
                        if (m.Groups[1].Success && m.Groups[5].Success)
                        {
                            bool north = char.ToUpperInvariant(m.Groups[1].Value[0]) == 'N', east = char.ToUpperInvariant(m.Groups[5].Value[0]) == 'E';
                            double azimuth = north ? (east ? deg : 360 - deg) : (east ? 180 - deg : 180 + deg);
                            deg = Normalize(90 - azimuth);
                        }
                        return deg * Math.PI / 180.0;
                    }
            }
        }
    }

    /// <summary>Conversion factors between drawing units.</summary>
    public static partial class UnitsConverter
    {
        private static double Meters(UnitsValue u)
        {
            switch (u)
            {
                case UnitsValue.Inches: return 0.0254;
                case UnitsValue.Feet: return 0.3048;
                case UnitsValue.Miles: return 1609.344;
                case UnitsValue.Millimeters: return 0.001;
                case UnitsValue.Centimeters: return 0.01;
                case UnitsValue.Meters: return 1;
                case UnitsValue.Kilometers: return 1000;
                case UnitsValue.MicroInches: return 0.0254e-6;
                case UnitsValue.Mils: return 0.0254e-3;
                case UnitsValue.Yards: return 0.9144;
                case UnitsValue.Angstroms: return 1e-10;
                case UnitsValue.Nanometers: return 1e-9;
                case UnitsValue.Microns: return 1e-6;
                case UnitsValue.Decimeters: return 0.1;
                default: return 1;
            }
        }
        /// <summary>The factor that turns a length in <paramref name="from"/> units into <paramref name="to"/> units.</summary>
        public static double GetConversionFactor(UnitsValue from, UnitsValue to) => Meters(from) / Meters(to);
    }
}

namespace Autodesk.AutoCAD.GraphicsSystem
{
    /// <summary>The document's graphics system: the size of its display.</summary>
    public partial class Manager
    {
        /// <summary>
        /// A fixed size: in AutoCAD the value follows the window the drawing is shown in.
        /// </summary>
        public System.Drawing.Size DeviceIndependentDisplaySize { get; set; } = new System.Drawing.Size(1024, 768);
    }
}

namespace Autodesk.AutoCAD.ApplicationServices
{
    public partial class Document
    {
        public Autodesk.AutoCAD.GraphicsSystem.Manager GraphicsManager { get; } = new Autodesk.AutoCAD.GraphicsSystem.Manager();
    }
}

namespace Autodesk.AutoCAD.ApplicationServices.Core
{
    public static partial class Application
    {
        /// <summary>
        /// Empty: AutoCAD repaints the application window here.
        /// </summary>
        public static void UpdateScreen() { }
    }
}

namespace Autodesk.AutoCAD.EditorInput
{
    public partial class Editor
    {
        /// <summary>
        /// One record is kept and handed out by reference, so edits to what GetCurrentView returns
        /// show up in the next call even without SetCurrentView. AutoCAD returns a new record each
        /// time, and its SetCurrentView also changes the display.
        /// </summary>
        private ViewTableRecord currentView = new ViewTableRecord();
        public ViewTableRecord GetCurrentView() => currentView;
        public void SetCurrentView(ViewTableRecord view) => currentView = view;
    }
}

namespace Autodesk.AutoCAD.Interop
{
    /// <summary>The drawing's database seen through automation; a document is one.</summary>
    public partial class AcadDatabase
    {
        internal virtual Database DatabaseObject => null;
        public Autodesk.AutoCAD.Interop.Common.AcadModelSpace ModelSpace => new Autodesk.AutoCAD.Interop.Common.AcadModelSpace(DatabaseObject);
    }

    public partial class AcadDocument : AcadDatabase
    {
        internal override Database DatabaseObject => Document.Database;
    }

    public partial interface IAcadApplication
    {
        AcadDocument ActiveDocument { get; }
        object GetInterfaceObject(string progId);
    }

    public partial class AcadApplication : IAcadApplication { }
}

namespace Autodesk.AutoCAD.Windows
{
    /// <summary>The host's colour dialog: here a plain form that takes an ACI colour number.</summary>
    public partial class ColorDialog
    {
        [Flags] public enum ColorTabs { ACITab = 1, TrueColorTab = 2, ColorBookTab = 4 }
        public Autodesk.AutoCAD.Colors.Color Color { get; set; } = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, 7);
        public bool IncludeByBlockByLayer { get; set; }
        /// <summary>
        /// The tabs are ignored, as is IncludeByBlockByLayer: the form below offers only ACI
        /// numbers 1 to 255, with no true colour, colour book, ByBlock or ByLayer.
        /// </summary>
        public void SetDialogTabs(ColorTabs tabs) { }
        public DialogResult ShowDialog() => ShowDialog(null);
        public DialogResult ShowDialog(IWin32Window owner)
        {
            using (var form = new Form { Text = "Select Color", FormBorderStyle = FormBorderStyle.FixedDialog, ClientSize = new Size(220, 80), StartPosition = FormStartPosition.CenterParent, MinimizeBox = false, MaximizeBox = false })
            {
                var index = new NumericUpDown { Minimum = 1, Maximum = 255, Value = Math.Max((short)1, Math.Min((short)255, Color.ColorIndex)), Location = new Point(12, 12), Width = 80 };
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(12, 45) };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(100, 45) };
                form.Controls.AddRange(new Control[] { index, ok, cancel });
                form.AcceptButton = ok; form.CancelButton = cancel;
                var result = owner == null ? form.ShowDialog() : form.ShowDialog(owner);
                if (result == DialogResult.OK) Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, (short)index.Value);
                return result;
            }
        }
    }
}
