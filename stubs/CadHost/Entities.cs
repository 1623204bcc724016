// Stand-in for the CAD host's drawing objects (Autodesk.AutoCAD.DatabaseServices): entities, symbol
// tables and records, dictionaries, xrecords and transactions, holding what the parts put in.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public partial class Entity : DBObject
    {
        private string layer = CurrentLayerName();
        public string Layer { get => layer; set => layer = value; }
        public ObjectId LayerId
        {
            get { var db = Database ?? HostApplicationServices.WorkingDatabase; var lt = (LayerTable)db.LayerTableId.GetObject(OpenMode.ForRead); return lt.Has(layer) ? lt[layer] : ObjectId.Null; }
            set { layer = ((LayerTableRecord)value.GetObject(OpenMode.ForRead)).Name; }
        }
        public Color Color { get; set; } = Color.FromColorIndex(ColorMethod.ByLayer, 256);
        public int ColorIndex { get => Color.ColorIndex; set => Color = Color.FromColorIndex(ColorMethod.ByAci, (short)value); }
        public string Linetype { get; set; } = "ByLayer";
        public ObjectId LinetypeId { get; set; }
        public double LinetypeScale { get; set; } = 1.0;
        public LineWeight LineWeight { get; set; } = LineWeight.ByLayer;
        public bool Visible { get; set; } = true;
        public Transparency Transparency { get; set; }
        public ObjectId BlockId => OwnerId;
        public string BlockName => OwnerId.IsValid ? ((BlockTableRecord)OwnerId.GetObject(OpenMode.ForRead)).Name : "";
        public virtual Extents3d GeometricExtents => Extents3d.Of(ExtentPoints());
        protected virtual IEnumerable<Point3d> ExtentPoints() { yield break; }
        public virtual void TransformBy(Matrix3d transform) { }
        public Entity GetTransformedCopy(Matrix3d transform) { var e = (Entity)Clone(); e.TransformBy(transform); return e; }
        /// <summary>
        /// Both SetDatabaseDefaults overloads do nothing in this stub, unlike AutoCAD, which copies
        /// the database's current layer, color, linetype and other settings onto the entity.
        /// </summary>
        public void SetDatabaseDefaults() { }
        public void SetDatabaseDefaults(Database db) { }
        public void SetPropertiesFrom(Entity e) { Layer = e.Layer; Color = e.Color; Linetype = e.Linetype; LineWeight = e.LineWeight; }
        public void Highlight() { }
        public void Unhighlight() { }
        /// <summary>
        /// Explode leaves the collection empty in this stub, unlike AutoCAD, which adds the
        /// entities that result from breaking this one apart.
        /// </summary>
        public void Explode(DBObjectCollection entitySet) { }
        public void List() { }
    }


    public partial class DBObjectCollection : List<DBObject>, IDisposable
    {
        public void Dispose() { }
    }

    public abstract partial class Curve : Entity
    {
        public abstract Point3d StartPoint { get; set; }
        public abstract Point3d EndPoint { get; set; }
        public virtual bool Closed { get; set; }
        public virtual double Area => 0;
        public virtual double StartParam => 0;
        /// <summary>
        /// For a Line, AutoCAD's parameter runs from zero to the line's length. This stub runs it
        /// from 0 to 1, so parameters and distances match only for a line of length one.
        /// </summary>
        public virtual double EndParam => 1;
        public virtual double GetDistanceAtParameter(double param) => StartPoint.DistanceTo(EndPoint) * param;
        public virtual Point3d GetPointAtParameter(double param) => StartPoint + (EndPoint - StartPoint) * param;
        public Point3d GetPointAtDist(double dist) { double len = GetDistanceAtParameter(EndParam); return GetPointAtParameter(len == 0 ? 0 : ParamAtDist(dist)); }
        protected virtual double ParamAtDist(double dist) => dist / GetDistanceAtParameter(EndParam) * EndParam;
        public virtual Point3d GetClosestPointTo(Point3d p, bool extend)
        {
            var a = StartPoint; var d = EndPoint - a; double l2 = d.DotProduct(d);
            double t = l2 == 0 ? 0 : (p - a).DotProduct(d) / l2; if (!extend) t = Math.Max(0, Math.Min(1, t));
            return a + d * t;
        }
        protected override IEnumerable<Point3d> ExtentPoints() { yield return StartPoint; yield return EndPoint; }
    }

    public partial class Line : Curve
    {
        public Line() { }
        public Line(Point3d start, Point3d end) { StartPoint = start; EndPoint = end; }
        public override Point3d StartPoint { get; set; }
        public override Point3d EndPoint { get; set; }
        public double Length => StartPoint.DistanceTo(EndPoint);
        public Vector3d Delta => EndPoint - StartPoint;
        public double Angle => new Vector2d(Delta.X, Delta.Y).Angle;
        public double Thickness { get; set; }
        public Vector3d Normal { get; set; } = Vector3d.ZAxis;
        public override void TransformBy(Matrix3d m) { StartPoint = m.Apply(StartPoint); EndPoint = m.Apply(EndPoint); }
    }

    public partial class Polyline : Curve
    {
        private sealed class Vertex { public Point2d Point; public double Bulge, StartWidth, EndWidth; }
        private readonly List<Vertex> vertices = new List<Vertex>();
        public Polyline() { }
        public Polyline(int vertices) { }
        public int NumberOfVertices => vertices.Count;
        public double Elevation { get; set; }
        public Vector3d Normal { get; set; } = Vector3d.ZAxis;
        public double ConstantWidth { get; set; }
        public bool HasBulges => vertices.Any(v => v.Bulge != 0);
        public bool IsOnlyLines => !HasBulges;
        public bool Plinegen { get; set; }
        public double Thickness { get; set; }
        public void AddVertexAt(int index, Point2d pt, double bulge, double startWidth, double endWidth)
            => vertices.Insert(index, new Vertex { Point = pt, Bulge = bulge, StartWidth = startWidth, EndWidth = endWidth });
        public void RemoveVertexAt(int index) => vertices.RemoveAt(index);
        public Point2d GetPoint2dAt(int index) => vertices[index].Point;
        public Point3d GetPoint3dAt(int index) => new Point3d(vertices[index].Point.X, vertices[index].Point.Y, Elevation);
        public void SetPointAt(int index, Point2d pt) => vertices[index].Point = pt;
        public double GetBulgeAt(int index) => vertices[index].Bulge;
        public void SetBulgeAt(int index, double bulge) => vertices[index].Bulge = bulge;
        public double GetStartWidthAt(int index) => vertices[index].StartWidth;
        public double GetEndWidthAt(int index) => vertices[index].EndWidth;
        public void SetStartWidthAt(int index, double w) => vertices[index].StartWidth = w;
        public void SetEndWidthAt(int index, double w) => vertices[index].EndWidth = w;
        private int SegmentCount => vertices.Count < 2 ? 0 : Closed ? vertices.Count : vertices.Count - 1;
        public override double StartParam => 0;
        public override double EndParam => SegmentCount;
        public override Point3d StartPoint { get => vertices.Count == 0 ? Point3d.Origin : GetPoint3dAt(0); set { if (vertices.Count > 0) vertices[0].Point = value.Convert2d(); } }
        public override Point3d EndPoint { get => vertices.Count == 0 ? Point3d.Origin : Closed ? GetPoint3dAt(0) : GetPoint3dAt(vertices.Count - 1); set { if (vertices.Count > 0) vertices[vertices.Count - 1].Point = value.Convert2d(); } }
        private double SegmentLength(int i)
        {
            var a = vertices[i].Point; var b = vertices[(i + 1) % vertices.Count].Point; double chord = a.GetDistanceTo(b), bulge = vertices[i].Bulge;
            if (bulge == 0) return chord;
            double theta = 4 * Math.Atan(Math.Abs(bulge)); double r = chord / (2 * Math.Sin(theta / 2));
            return r * theta;
        }
        public double Length => Enumerable.Range(0, SegmentCount).Sum(SegmentLength);
        public override double GetDistanceAtParameter(double param)
        {
            int whole = (int)Math.Floor(param); double d = 0;
            for (int i = 0; i < whole && i < SegmentCount; i++) d += SegmentLength(i);
            if (whole < SegmentCount) d += SegmentLength(whole) * (param - whole);
            return d;
        }
        protected override double ParamAtDist(double dist)
        {
            for (int i = 0; i < SegmentCount; i++) { double l = SegmentLength(i); if (dist <= l || i == SegmentCount - 1) return i + (l == 0 ? 0 : dist / l); dist -= l; }
            return 0;
        }
        public override Point3d GetPointAtParameter(double param)
        {
            // Each segment is interpolated as a straight chord here, even where it has a bulge.
            // AutoCAD returns a point on the arc for a bulged segment.
            int i = Math.Min((int)Math.Floor(param), Math.Max(0, SegmentCount - 1)); double t = param - i;
            var a = vertices[i].Point; var b = vertices[(i + 1) % vertices.Count].Point;
            return new Point3d(a.X + (b.X - a.X) * t, a.Y + (b.Y - a.Y) * t, Elevation);
        }
        public override double Area
        {
            get
            {
                // Shoelace over the vertices plus the circular segments of the bulges.
                double area = 0; int n = vertices.Count; if (n < 2) return 0;
                for (int i = 0; i < n; i++) { var a = vertices[i].Point; var b = vertices[(i + 1) % n].Point; area += a.X * b.Y - b.X * a.Y; }
                area /= 2;
                for (int i = 0; i < SegmentCount; i++)
                {
                    double bulge = vertices[i].Bulge; if (bulge == 0) continue;
                    double chord = vertices[i].Point.GetDistanceTo(vertices[(i + 1) % n].Point);
                    double theta = 4 * Math.Atan(bulge); double r = chord / (2 * Math.Sin(Math.Abs(theta) / 2));
                    area += Math.Sign(theta) * r * r * (Math.Abs(theta) - Math.Sin(Math.Abs(theta))) / 2;
                }
                return Math.Abs(area);
            }
        }
        public override void TransformBy(Matrix3d m)
        {
            foreach (var v in vertices) { var p = m.Apply(new Point3d(v.Point.X, v.Point.Y, Elevation)); v.Point = p.Convert2d(); }
        }
        protected override IEnumerable<Point3d> ExtentPoints() { for (int i = 0; i < vertices.Count; i++) yield return GetPoint3dAt(i); }
        public override DBObject Clone()
        {
            var c = (Polyline)base.Clone();
            var list = vertices.Select(v => new Vertex { Point = v.Point, Bulge = v.Bulge, StartWidth = v.StartWidth, EndWidth = v.EndWidth }).ToList();
            typeof(Polyline).GetField(nameof(vertices), System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).SetValue(c, list);
            return c;
        }
    }

    public partial class Arc : Curve
    {
        public Arc() { }
        public Arc(Point3d center, double radius, double startAngle, double endAngle) { Center = center; Radius = radius; StartAngle = startAngle; EndAngle = endAngle; }
        public Arc(Point3d center, Vector3d normal, double radius, double startAngle, double endAngle) : this(center, radius, startAngle, endAngle) { Normal = normal; }
        public Point3d Center { get; set; }
        public double Radius { get; set; }
        public double StartAngle { get; set; }
        public double EndAngle { get; set; }
        public Vector3d Normal { get; set; } = Vector3d.ZAxis;
        public double TotalAngle { get { double a = EndAngle - StartAngle; while (a < 0) a += 2 * Math.PI; return a; } }
        public double Length => Radius * TotalAngle;
        public override double EndParam => TotalAngle;
        public override Point3d StartPoint { get => new Point3d(Center.X + Radius * Math.Cos(StartAngle), Center.Y + Radius * Math.Sin(StartAngle), Center.Z); set { } }
        public override Point3d EndPoint { get => new Point3d(Center.X + Radius * Math.Cos(EndAngle), Center.Y + Radius * Math.Sin(EndAngle), Center.Z); set { } }
        public override double GetDistanceAtParameter(double param) => Radius * param;
        public override Point3d GetPointAtParameter(double param) => new Point3d(Center.X + Radius * Math.Cos(StartAngle + param), Center.Y + Radius * Math.Sin(StartAngle + param), Center.Z);
        protected override double ParamAtDist(double dist) => dist / Radius;
        /// <summary>
        /// Only the center moves in this stub. AutoCAD's TransformBy also scales the radius and
        /// rotates the angles; Circle, MText and BlockReference below likewise keep only their
        /// position.
        /// </summary>
        public override void TransformBy(Matrix3d m) { Center = m.Apply(Center); }
    }

    public partial class Circle : Curve
    {
        public Circle() { }
        public Circle(Point3d center, Vector3d normal, double radius) { Center = center; Normal = normal; Radius = radius; }
        public Point3d Center { get; set; }
        public double Radius { get; set; }
        public double Diameter { get => 2 * Radius; set => Radius = value / 2; }
        public Vector3d Normal { get; set; } = Vector3d.ZAxis;
        public double Circumference => 2 * Math.PI * Radius;
        public override double Area => Math.PI * Radius * Radius;
        public override bool Closed { get => true; set { } }
        public override double EndParam => 2 * Math.PI;
        public override Point3d StartPoint { get => new Point3d(Center.X + Radius, Center.Y, Center.Z); set { } }
        public override Point3d EndPoint { get => StartPoint; set { } }
        public override double GetDistanceAtParameter(double param) => Radius * param;
        public override Point3d GetPointAtParameter(double param) => new Point3d(Center.X + Radius * Math.Cos(param), Center.Y + Radius * Math.Sin(param), Center.Z);
        protected override IEnumerable<Point3d> ExtentPoints() { yield return new Point3d(Center.X - Radius, Center.Y - Radius, Center.Z); yield return new Point3d(Center.X + Radius, Center.Y + Radius, Center.Z); }
        public override void TransformBy(Matrix3d m) { Center = m.Apply(Center); }
    }

    public partial class DBPoint : Entity
    {
        public DBPoint() { }
        public DBPoint(Point3d position) { Position = position; }
        public Point3d Position { get; set; }
        protected override IEnumerable<Point3d> ExtentPoints() { yield return Position; }
        public override void TransformBy(Matrix3d m) { Position = m.Apply(Position); }
    }

    public enum TextHorizontalMode { TextLeft = 0, TextCenter = 1, TextRight = 2, TextAlign = 3, TextMid = 4, TextFit = 5 }
    public enum TextVerticalMode { TextBase = 0, TextBottom = 1, TextVerticalMid = 2, TextTop = 3 }
    public enum AttachmentPoint { TopLeft = 1, TopCenter = 2, TopRight = 3, MiddleLeft = 4, MiddleCenter = 5, MiddleRight = 6, BottomLeft = 7, BottomCenter = 8, BottomRight = 9, BaseLeft = 10, BaseCenter = 11, BaseRight = 12, BaseAlign = 13, BottomAlign = 14, MiddleAlign = 15, TopAlign = 16, BaseFit = 17, BottomFit = 18, MiddleFit = 19, TopFit = 20, BaseMid = 21, BottomMid = 22, MiddleMid = 23, TopMid = 24 }

    public partial class DBText : Entity
    {
        public Point3d Position { get; set; }
        public Point3d AlignmentPoint { get; set; }
        public string TextString { get; set; } = "";
        public double Height { get; set; } = 2.5;
        public double Rotation { get; set; }
        public double WidthFactor { get; set; } = 1;
        public double Oblique { get; set; }
        public ObjectId TextStyleId { get; set; }
        public string TextStyleName { get; set; } = "Standard";
        public TextHorizontalMode HorizontalMode { get; set; }
        public TextVerticalMode VerticalMode { get; set; }
        public AttachmentPoint Justify { get; set; } = AttachmentPoint.BaseLeft;
        public Vector3d Normal { get; set; } = Vector3d.ZAxis;
        public bool IsDefaultAlignment => HorizontalMode == TextHorizontalMode.TextLeft && VerticalMode == TextVerticalMode.TextBase;
        /// <summary>
        /// AdjustAlignment does nothing in this stub, unlike AutoCAD, which recomputes the text
        /// position from its justification and alignment point.
        /// </summary>
        public void AdjustAlignment(Database db) { }
        protected override IEnumerable<Point3d> ExtentPoints() { yield return Position; yield return Position + new Vector3d(TextString.Length * Height * WidthFactor, Height, 0); }
        public override void TransformBy(Matrix3d m) { Position = m.Apply(Position); AlignmentPoint = m.Apply(AlignmentPoint); }
    }

    public partial class MText : Entity
    {
        public Point3d Location { get; set; }
        public string Contents { get; set; } = "";
        public string Text => Contents;
        public double TextHeight { get; set; } = 2.5;
        public double Height { get; set; }
        public double Width { get; set; }
        public double Rotation { get; set; }
        public ObjectId TextStyleId { get; set; }
        public string TextStyleName { get; set; } = "Standard";
        public AttachmentPoint Attachment { get; set; } = AttachmentPoint.TopLeft;
        public Vector3d Direction { get; set; } = Vector3d.XAxis;
        public Vector3d Normal { get; set; } = Vector3d.ZAxis;
        public double ActualWidth => Width;
        /// <summary>
        /// ActualHeight gives the character height and ActualWidth gives the set width in this
        /// stub. AutoCAD measures the laid-out text for both.
        /// </summary>
        public double ActualHeight => TextHeight;
        public bool BackgroundFill { get; set; }
        public double LineSpacingFactor { get; set; } = 1;
        protected override IEnumerable<Point3d> ExtentPoints() { yield return Location; yield return Location + new Vector3d(Width, -TextHeight, 0); }
        public override void TransformBy(Matrix3d m) { Location = m.Apply(Location); }
    }

    public partial struct Scale3d
    {
        public Scale3d(double s) : this(s, s, s) { }
        public Scale3d(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double X { get; }
        public double Y { get; }
        public double Z { get; }
    }

    public partial class BlockReference : Entity
    {
        public BlockReference(Point3d position, ObjectId blockTableRecord) { Position = position; BlockTableRecord = blockTableRecord; }
        public Point3d Position { get; set; }
        public ObjectId BlockTableRecord { get; set; }
        public ObjectId DynamicBlockTableRecord => BlockTableRecord;
        public string Name => BlockTableRecord.IsValid ? ((BlockTableRecord)BlockTableRecord.GetObject(OpenMode.ForRead)).Name : "";
        public double Rotation { get; set; }
        public Scale3d ScaleFactors { get; set; } = new Scale3d(1);
        public Vector3d Normal { get; set; } = Vector3d.ZAxis;
        public AttributeCollection AttributeCollection { get; } = new AttributeCollection();
        /// <summary>
        /// Always false here, and DynamicBlockTableRecord just echoes BlockTableRecord. AutoCAD
        /// reports true for dynamic blocks and gives their defining record.
        /// </summary>
        public bool IsDynamicBlock => false;
        /// <summary>
        /// Only the X scale is used, with rotation about the world Z axis. AutoCAD's block
        /// transform also uses the Y and Z scales and the Normal.
        /// </summary>
        public Matrix3d BlockTransform => Matrix3d.Displacement(Position.GetAsVector()) * Matrix3d.Rotation(Rotation, Vector3d.ZAxis, Point3d.Origin) * Matrix3d.Scaling(ScaleFactors.X, Point3d.Origin);
        protected override IEnumerable<Point3d> ExtentPoints() { yield return Position; }
        public override void TransformBy(Matrix3d m) { Position = m.Apply(Position); }
    }

    public partial class AttributeCollection : ObjectIdCollection
    {
        public ObjectId AppendAttribute(AttributeReference attribute)
        {
            var db = HostApplicationServices.WorkingDatabase; var id = db.AddObject(attribute, ObjectId.Null); Add(id); return id;
        }
    }

    public partial class AttributeReference : DBText
    {
        public string Tag { get; set; } = "";
        public bool Invisible { get; set; }
        public void SetAttributeFromBlock(AttributeDefinition def, Matrix3d transform) { Tag = def.Tag; TextString = def.TextString; Position = transform.Apply(def.Position); Height = def.Height; }
    }

    public partial class AttributeDefinition : DBText
    {
        public string Tag { get; set; } = "";
        public string Prompt { get; set; } = "";
        public bool Constant { get; set; }
        public bool Invisible { get; set; }
    }

    /// <summary>A symbol table: records by name, in the order they were added.</summary>
    public abstract partial class SymbolTable : DBObject, IEnumerable<ObjectId>
    {
        protected readonly List<ObjectId> records = new List<ObjectId>();
        public ObjectId Add(SymbolTableRecord record)
        {
            var db = Database ?? HostApplicationServices.WorkingDatabase;
            if (!string.IsNullOrEmpty(record.Name) && Has(record.Name)) throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.DuplicateRecordName);
            var id = db.AddObject(record, ObjectId);
            records.Add(id);
            return id;
        }
        public bool Has(string name) => Find(name) != null;
        public bool Has(ObjectId id) => records.Contains(id) && !id.IsErased;
        private SymbolTableRecord Find(string name)
            => records.Where(r => !r.IsErased).Select(r => (SymbolTableRecord)r.GetObject(OpenMode.ForRead)).FirstOrDefault(r => string.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase));
        public ObjectId this[string name] => Find(name)?.ObjectId ?? throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.KeyNotFound, name);
        public SymbolTableEnumerator GetEnumerator() => new SymbolTableEnumerator(records.Where(r => !r.IsErased).ToList());
        IEnumerator<ObjectId> IEnumerable<ObjectId>.GetEnumerator() => GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        /// <summary>
        /// This returns the same table, so enumeration still skips erased records. AutoCAD's
        /// IncludingErased view lists them too; the same holds for BlockTableRecord below.
        /// </summary>
        public SymbolTable IncludingErased => this;
    }

    public abstract partial class SymbolTableRecord : DBObject
    {
        public string Name { get; set; } = "";
        public bool IsDependent => Name.Contains("|");
        public bool IsResolved => true;
    }

    public partial class BlockTable : SymbolTable { }
    public partial class LayerTable : SymbolTable { }
    public partial class TextStyleTable : SymbolTable { }
    public partial class LinetypeTable : SymbolTable { }
    public partial class RegAppTable : SymbolTable { }
    public partial class DimStyleTable : SymbolTable { }
    public partial class RegAppTableRecord : SymbolTableRecord { }
    public partial class DimStyleTableRecord : SymbolTableRecord { }

    public partial class BlockTableRecord : SymbolTableRecord, IEnumerable<ObjectId>
    {
        public const string ModelSpace = "*Model_Space";
        public const string PaperSpace = "*Paper_Space";
        private readonly List<ObjectId> entities = new List<ObjectId>();
        public ObjectId AppendEntity(Entity entity)
        {
            var db = Database ?? HostApplicationServices.WorkingDatabase;
            var id = db.AddObject(entity, ObjectId);
            entities.Add(id);
            Autodesk.AutoCAD.ApplicationServices.Core.Application.NoteAppended(id);
            return id;
        }
        public BlockTableRecordEnumerator GetEnumerator() => new BlockTableRecordEnumerator(entities.Where(e => !e.IsErased).ToList());
        IEnumerator<ObjectId> IEnumerable<ObjectId>.GetEnumerator() => GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        public BlockTableRecord IncludingErased => this;
        public bool IsLayout => Name.StartsWith("*Model_Space", StringComparison.OrdinalIgnoreCase) || Name.StartsWith("*Paper_Space", StringComparison.OrdinalIgnoreCase);
        public bool IsAnonymous => Name.StartsWith("*");
        public bool IsFromExternalReference { get; set; }
        public bool IsFromOverlayReference { get; set; }
        public bool HasAttributeDefinitions => entities.Any(e => e.IsValid && e.GetObject(OpenMode.ForRead) is AttributeDefinition);
        public ObjectId LayoutId { get; set; }
        public Point3d Origin { get; set; }
        public string Comments { get; set; } = "";
        public string PathName { get; set; } = "";
        /// <summary>
        /// Both flags are ignored in this stub. Only references pointing straight at this record
        /// are found, whereas AutoCAD can also report nested references when directOnly is false.
        /// </summary>
        public ObjectIdCollection GetBlockReferenceIds(bool directOnly, bool forceValidity)
        {
            var db = Database; var ids = new ObjectIdCollection();
            foreach (var o in db.AllObjects) if (o is BlockReference br && br.BlockTableRecord == ObjectId) ids.Add(o.ObjectId);
            return ids;
        }
    }

    public partial class LayerTableRecord : SymbolTableRecord
    {
        public Color Color { get; set; } = Color.FromColorIndex(ColorMethod.ByAci, 7);
        public bool IsFrozen { get; set; }
        public bool IsOff { get; set; }
        public bool IsHidden { get; set; }
        public bool IsLocked { get; set; }
        public bool IsPlottable { get; set; } = true;
        public bool IsUsed => true;
        public ObjectId LinetypeObjectId { get; set; }
        public LineWeight LineWeight { get; set; } = LineWeight.ByLineWeightDefault;
        public string Description { get; set; } = "";
        public Transparency Transparency { get; set; }
    }

    public partial class TextStyleTableRecord : SymbolTableRecord
    {
        public string FileName { get; set; } = "";
        public string BigFontFileName { get; set; } = "";
        public double TextSize { get; set; }
        public double XScale { get; set; } = 1;
        public double ObliquingAngle { get; set; }
        public bool IsShapeFile { get; set; }
        public Autodesk.AutoCAD.GraphicsInterface.FontDescriptor Font { get; set; }
    }

    public partial class LinetypeTableRecord : SymbolTableRecord
    {
        public string AsciiDescription { get; set; } = "";
        public double PatternLength { get; set; }
        public int NumDashes { get; set; }
        public string Comments { get; set; } = "";
    }

    public partial class DBDictionaryEntry
    {
        public DBDictionaryEntry(string key, ObjectId value) { Key = key; Value = value; }
        public string Key { get; }
        public ObjectId Value { get; }
        public ObjectId m_value => Value;
    }

    public partial class DBDictionary : DBObject, IEnumerable<DBDictionaryEntry>
    {
        private readonly List<DBDictionaryEntry> entries = new List<DBDictionaryEntry>();
        public int Count => entries.Count(e => !e.Value.IsErased);
        public ObjectId SetAt(string searchKey, DBObject newValue)
        {
            var db = Database ?? HostApplicationServices.WorkingDatabase;
            var id = db.AddObject(newValue, ObjectId);
            entries.RemoveAll(e => string.Equals(e.Key, searchKey, StringComparison.OrdinalIgnoreCase));
            entries.Add(new DBDictionaryEntry(searchKey, id));
            return id;
        }
        public bool Contains(string searchKey) => entries.Any(e => string.Equals(e.Key, searchKey, StringComparison.OrdinalIgnoreCase) && !e.Value.IsErased);
        public bool Contains(ObjectId id) => entries.Any(e => e.Value == id && !id.IsErased);
        public ObjectId GetAt(string entryName)
            => entries.FirstOrDefault(e => string.Equals(e.Key, entryName, StringComparison.OrdinalIgnoreCase) && !e.Value.IsErased)?.Value
               ?? throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.KeyNotFound, entryName);
        public string NameAt(ObjectId id) => entries.FirstOrDefault(e => e.Value == id)?.Key;
        public ObjectId Remove(string key) { var id = GetAt(key); entries.RemoveAll(e => e.Value == id); return id; }
        public void Remove(ObjectId id) => entries.RemoveAll(e => e.Value == id);
        public void SetName(string oldName, string newName) { var id = Remove(oldName); entries.Add(new DBDictionaryEntry(newName, id)); }
        public IEnumerator<DBDictionaryEntry> GetEnumerator() => entries.Where(e => !e.Value.IsErased).ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        public bool TreatElementsAsHard { get; set; }
    }

    public partial class Xrecord : DBObject
    {
        public ResultBuffer Data { get; set; }
        public bool XlateReferences { get; set; }
    }

    public partial class Transaction : DisposableWrapper
    {
        internal Transaction(TransactionManager manager) { Manager = manager; }
        internal TransactionManager Manager { get; }
        public bool Committed { get; private set; }
        public DBObject GetObject(ObjectId id, OpenMode mode) => id.GetObject(mode);
        public DBObject GetObject(ObjectId id, OpenMode mode, bool openErased) => id.GetObject(mode, openErased);
        public DBObject GetObject(ObjectId id, OpenMode mode, bool openErased, bool forceOpenOnLockedLayer) => id.GetObject(mode, openErased);
        public void AddNewlyCreatedDBObject(DBObject obj, bool add) { if (!add && !obj.ObjectId.IsNull) obj.Erase(); }
        public virtual void Commit() { Committed = true; Manager.End(this); }
        /// <summary>
        /// Abort and an uncommitted dispose only drop the transaction from the stack here. In
        /// AutoCAD they undo the changes made within the transaction.
        /// </summary>
        public virtual void Abort() { Manager.End(this); }
        public TransactionManager TransactionManager => Manager;
        protected override void DeleteUnmanagedObject() { if (!Committed) Manager.End(this); }
    }

    public partial class OpenCloseTransaction : Transaction
    {
        public OpenCloseTransaction() : base(HostApplicationServices.WorkingDatabase.TransactionManager) { }
    }

    public partial class TransactionManager : RXObject
    {
        private readonly Database db;
        private readonly Stack<Transaction> active = new Stack<Transaction>();
        internal TransactionManager(Database db) { this.db = db; }
        public Transaction StartTransaction() { var t = new Transaction(this); active.Push(t); return t; }
        public OpenCloseTransaction StartOpenCloseTransaction() => new OpenCloseTransaction();
        public Transaction TopTransaction => active.Count > 0 ? active.Peek() : null;
        public int NumberOfActiveTransactions => active.Count;
        internal void End(Transaction t) { if (active.Count > 0 && active.Peek() == t) active.Pop(); }
        public DBObject GetObject(ObjectId id, OpenMode mode) => id.GetObject(mode);
        public DBObject GetObject(ObjectId id, OpenMode mode, bool openErased) => id.GetObject(mode, openErased);
        public DBObject GetObject(ObjectId id, OpenMode mode, bool openErased, bool forceOpenOnLockedLayer) => id.GetObject(mode, openErased);
        /// <summary>
        /// The manager-level AddNewlyCreatedDBObject does nothing in this stub, even when add is
        /// false. Transaction.AddNewlyCreatedDBObject above erases the object in that case.
        /// </summary>
        public void AddNewlyCreatedDBObject(DBObject obj, bool add) { }
        public void QueueForGraphicsFlush() { }
        public void FlushGraphics() { }
        public void EnableGraphicsFlush(bool doEnable) { }
    }
}
