// Stand-in for the CAD host's COM automation types (Autodesk.AutoCAD.Interop, .Interop.Common): thin
// wrappers over the same in-memory documents and entities that the managed stand-in holds.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Interop.Common;
using ManagedDocument = Autodesk.AutoCAD.ApplicationServices.Document;

namespace Autodesk.AutoCAD.Interop
{
    public static partial class AcadDocumentFactory
    {
        private static readonly Dictionary<ManagedDocument, AcadDocument> documents = new Dictionary<ManagedDocument, AcadDocument>();
        public static AcadApplication Application { get; } = new AcadApplication();
        public static AcadDocument For(ManagedDocument doc)
        {
            if (!documents.TryGetValue(doc, out var d)) documents[doc] = d = new AcadDocument(doc);
            return d;
        }
        /// <summary>Makes the class of the program whose ProgId (or full name) fits, as COM would.</summary>
        public static object CreateByProgId(string progId)
        {
            // ProgIDs are looked up only among the types of assemblies already loaded, by their
            // ProgIdAttribute (with or without trailing version numbers) or by full type name, and
            // not in the registry as COM does.
            string bare = System.Text.RegularExpressions.Regex.Replace(progId, @"(\.\d+)+$", "");
            foreach (var asm in AppDomain.CurrentDomain.GetAssemblies())
            {
                Type[] types; try { types = asm.GetTypes(); } catch (System.Reflection.ReflectionTypeLoadException e) { types = e.Types.Where(t => t != null).ToArray(); } catch { continue; }
                foreach (var t in types)
                {
                    if (t.IsAbstract || t.IsInterface) continue;
                    ProgIdAttribute attr;
                    try { attr = (ProgIdAttribute)Attribute.GetCustomAttribute(t, typeof(ProgIdAttribute)); }
                    catch (TypeLoadException) { continue; }
                    string id = attr?.Value;
                    if (id != null && (string.Equals(id, progId, StringComparison.OrdinalIgnoreCase) || string.Equals(Regex(id), bare, StringComparison.OrdinalIgnoreCase)))
                        return Activator.CreateInstance(t);
                    if (string.Equals(t.FullName, progId, StringComparison.OrdinalIgnoreCase)) return Activator.CreateInstance(t);
                }
            }
            throw new COMException("Problem in loading application: " + progId);
        }
        private static string Regex(string id) => System.Text.RegularExpressions.Regex.Replace(id, @"(\.\d+)+$", "");
        public static object Wrap(DBObject o)
        {
            switch (o)
            {
                case null: return null;
                case Polyline p: return new AcadLWPolyline(p);
                case Line l: return new AcadLine(l);
                case DBText t: return new AcadText(t);
                case Table t: return new AcadTable(t);
                case AlignedDimension d: return new AcadDimAligned(d);
                case Entity e: return new AcadEntity(e);
                default: return new AcadObject(o);
            }
        }
    }

    public partial class AcadApplication
    {
        public AcadDocument ActiveDocument => AcadDocumentFactory.For(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument);
        public object GetInterfaceObject(string progId) => AcadDocumentFactory.CreateByProgId(progId);
        public string Version => Autodesk.AutoCAD.ApplicationServices.Core.Application.Version;
        public bool Visible { get; set; } = true;
        public string Name => "CAD host";
        /// <summary>
        /// Update and ZoomExtents do nothing here, while the COM application refreshes its window
        /// and zooms the view to the drawing's extents.
        /// </summary>
        public void Update() { }
        public void ZoomExtents() { }
        public object Application => this;
    }

    public partial class AcadDocument
    {
        internal AcadDocument(ManagedDocument doc) { Document = doc; }
        internal ManagedDocument Document { get; }
        public string Name => System.IO.Path.GetFileName(Document.Name);
        public string FullName => Document.Name;
        public string Path => System.IO.Path.GetDirectoryName(Document.Name);
        public AcadModelSpace ModelSpace => new AcadModelSpace(Document.Database);
        public AcadLayers Layers => new AcadLayers(Document.Database);
        public AcadApplication Application => AcadDocumentFactory.Application;
        /// <summary>
        /// The number is read as a handle value, whereas the COM method takes an object ID such as
        /// ObjectID returns.
        /// </summary>
        public object ObjectIdToObject(long id) => AcadDocumentFactory.Wrap(Document.Database.GetObjectId(false, new Handle(id), 0).GetObject(OpenMode.ForRead));
        public object HandleToObject(string handle) => AcadDocumentFactory.Wrap(Document.Database.GetObjectId(false, new Handle(Convert.ToInt64(handle, 16)), 0).GetObject(OpenMode.ForRead));
        /// <summary>
        /// Trailing whitespace is cut and the text is queued as one input line, while AutoCAD's
        /// SendCommand reads a trailing space or newline as Enter.
        /// </summary>
        public void SendCommand(string command) => Autodesk.AutoCAD.ApplicationServices.HostInput.Queue(command.TrimEnd());
        /// <summary>
        /// No regeneration happens in this stub, whichever value is passed.
        /// </summary>
        public void Regen(int which) { }
        public object GetVariable(string name) => Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable(name);
        public void SetVariable(string name, object value) => Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable(name, value);
        public AcadDatabase Database => this;
    }
}

namespace Autodesk.AutoCAD.Interop.Common
{
    public partial class AcadObject
    {
        internal AcadObject(DBObject o) { Object = o; }
        internal DBObject Object { get; }
        public long ObjectID => Object.ObjectId.OldId;
        public string Handle => Object.Handle.ToString();
        public string ObjectName => "AcDb" + Object.GetType().Name;
        public void Delete() => Object.Erase();
        public override bool Equals(object obj) => obj is AcadObject o && o.Object == Object;
        public override int GetHashCode() => Object.GetHashCode();
    }

    public partial class AcadEntity : AcadObject
    {
        internal AcadEntity(Entity e) : base(e) { }
        internal Entity Entity => (Entity)Object;
        public string Layer { get => Entity.Layer; set => Entity.Layer = value; }
        public string Linetype { get => Entity.Linetype; set => Entity.Linetype = value; }
        public int color { get => Entity.ColorIndex; set => Entity.ColorIndex = value; }
        public bool Visible { get => Entity.Visible; set => Entity.Visible = value; }
        /// <summary>
        /// Update and Highlight do nothing here, unlike the COM entity, which redraws or highlights
        /// itself.
        /// </summary>
        public void Update() { }
        public void Highlight(bool highlightFlag) { }
    }

    public partial class AcadLWPolyline : AcadEntity
    {
        internal AcadLWPolyline(Polyline p) : base(p) { }
        internal Polyline Polyline => (Polyline)Object;
        public object Coordinates
        {
            get { var l = new List<double>(); for (int i = 0; i < Polyline.NumberOfVertices; i++) { var p = Polyline.GetPoint2dAt(i); l.Add(p.X); l.Add(p.Y); } return l.ToArray(); }
            set
            {
                var c = ((IEnumerable)value).Cast<object>().Select(Convert.ToDouble).ToArray();
                while (Polyline.NumberOfVertices > 0) Polyline.RemoveVertexAt(0);
                for (int i = 0; i + 1 < c.Length; i += 2) Polyline.AddVertexAt(Polyline.NumberOfVertices, new Point2d(c[i], c[i + 1]), 0, 0, 0);
            }
        }
        public bool Closed { get => Polyline.Closed; set => Polyline.Closed = value; }
        public double Elevation { get => Polyline.Elevation; set => Polyline.Elevation = value; }
        public double Area => Polyline.Area;
        public double Length => Polyline.Length;
        public double GetBulge(int index) => Polyline.GetBulgeAt(index);
        public void SetBulge(int index, double bulge) => Polyline.SetBulgeAt(index, bulge);
    }

    public partial class AcadLine : AcadEntity
    {
        internal AcadLine(Line l) : base(l) { }
        internal Line Line => (Line)Object;
        public object StartPoint { get => Line.StartPoint.ToArray(); set => Line.StartPoint = new Point3d((double[])value); }
        public object EndPoint { get => Line.EndPoint.ToArray(); set => Line.EndPoint = new Point3d((double[])value); }
        public double Length => Line.Length;
    }

    public partial class AcadText : AcadEntity
    {
        internal AcadText(DBText t) : base(t) { }
        internal DBText Text => (DBText)Object;
        public string TextString { get => Text.TextString; set => Text.TextString = value; }
        public double Height { get => Text.Height; set => Text.Height = value; }
        public double Rotation { get => Text.Rotation; set => Text.Rotation = value; }
        public object InsertionPoint { get => Text.Position.ToArray(); set => Text.Position = new Point3d((double[])value); }
        public string StyleName { get => Text.TextStyleName; set => Text.TextStyleName = value; }
    }

    public partial class AcadBlock : IEnumerable
    {
        internal AcadBlock(Database db, ObjectId id) { Database = db; BlockId = id; }
        internal Database Database { get; }
        internal ObjectId BlockId { get; }
        private BlockTableRecord Record => (BlockTableRecord)BlockId.GetObject(OpenMode.ForWrite);
        private T Add<T>(Entity e) { Record.AppendEntity(e); return (T)AcadDocumentFactory.Wrap(e); }
        public int Count => Record.Count();
        public AcadEntity Item(object index) => (AcadEntity)AcadDocumentFactory.Wrap(Record.ElementAt(Convert.ToInt32(index)).GetObject(OpenMode.ForRead));
        public IEnumerator GetEnumerator() => Record.Select(i => AcadDocumentFactory.Wrap(i.GetObject(OpenMode.ForRead))).ToList().GetEnumerator();
        public AcadLWPolyline AddLightWeightPolyline(object verticesList)
        {
            var p = new Polyline(); var r = Add<AcadLWPolyline>(p); r.Coordinates = verticesList; return r;
        }
        public AcadLine AddLine(object startPoint, object endPoint) => Add<AcadLine>(new Line(new Point3d((double[])startPoint), new Point3d((double[])endPoint)));
        public AcadText AddText(string textString, object insertionPoint, double height)
            => Add<AcadText>(new DBText { TextString = textString, Position = new Point3d((double[])insertionPoint), Height = height });
    }

    public partial class AcadModelSpace : AcadBlock
    {
        internal AcadModelSpace(Database db) : base(db, ((BlockTable)db.BlockTableId.GetObject(OpenMode.ForRead))[BlockTableRecord.ModelSpace]) { }
    }

    public partial class AcadLayers : IEnumerable
    {
        internal AcadLayers(Database db) { Database = db; }
        internal Database Database { get; }
        private LayerTable Table => (LayerTable)Database.LayerTableId.GetObject(OpenMode.ForWrite);
        public int Count => Table.Count();
        public AcadLayer Add(string name) => new AcadLayer(Table.Has(name) ? Table[name] : Table.Add(new LayerTableRecord { Name = name }));
        public AcadLayer Item(object index) => index is string s ? new AcadLayer(Table[s]) : new AcadLayer(Table.ElementAt(Convert.ToInt32(index)));
        public IEnumerator GetEnumerator() => Table.Select(i => new AcadLayer(i)).ToList().GetEnumerator();
    }

    public partial class AcadLayer
    {
        internal AcadLayer(ObjectId id) { Id = id; }
        internal ObjectId Id { get; }
        private LayerTableRecord Record => (LayerTableRecord)Id.GetObject(OpenMode.ForWrite);
        public string Name { get => Record.Name; set => Record.Name = value; }
        public bool LayerOn { get => !Record.IsOff; set => Record.IsOff = !value; }
        public bool Freeze { get => Record.IsFrozen; set => Record.IsFrozen = value; }
        public bool Lock { get => Record.IsLocked; set => Record.IsLocked = value; }
        public int color { get => Record.Color.ColorIndex; set => Record.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, (short)value); }
        public void Delete() => Record.Erase();
    }
}
