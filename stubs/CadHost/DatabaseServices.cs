// Stand-in for the CAD host's drawing database (Autodesk.AutoCAD.DatabaseServices): an in-memory
// database of objects by id, symbol tables, dictionaries, xdata and transactions. It holds what the
// parts put into it and computes nothing that belongs to the parts.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    /// <summary>
    /// Keeps every database object as a live instance in one dictionary, keyed by a counter that
    /// also serves as its handle. An ObjectId, its Handle and the dictionary key are therefore the
    /// same number. Opening an object returns that same stored instance, so any change made through
    /// it is already in the database, and nothing needs writing back on close.
    /// </summary>
    public enum OpenMode { ForRead = 0, ForWrite = 1, ForNotify = 2 }
    public enum DwgVersion { Current = 33, MC0To0 = 0, AC1015 = 23, AC1800 = 25, AC1021 = 27, AC1024 = 29, AC1027 = 31, AC1032 = 33, Newest = 33 }
    public enum FindFileHint { Default = 0, FontFile = 1, CompiledShapeFile = 2, TrueTypeFontFile = 3, EmbeddedImageFile = 4, XRefDrawing = 5, PatternFile = 6 }
    public enum LineWeight { ByLineWeightDefault = -3, ByBlock = -2, ByLayer = -1, LineWeight000 = 0, LineWeight005 = 5, LineWeight009 = 9, LineWeight013 = 13, LineWeight015 = 15, LineWeight018 = 18, LineWeight020 = 20, LineWeight025 = 25, LineWeight030 = 30, LineWeight035 = 35, LineWeight040 = 40, LineWeight050 = 50, LineWeight053 = 53, LineWeight060 = 60, LineWeight070 = 70, LineWeight080 = 80, LineWeight090 = 90, LineWeight100 = 100, LineWeight106 = 106, LineWeight120 = 120, LineWeight140 = 140, LineWeight158 = 158, LineWeight200 = 200, LineWeight211 = 211 }

    public partial struct Handle
    {
        public Handle(long value) { Value = value; }
        public long Value { get; }
        public override string ToString() => Value.ToString("X");
        public static bool operator ==(Handle a, Handle b) => a.Value == b.Value;
        public static bool operator !=(Handle a, Handle b) => a.Value != b.Value;
        public override bool Equals(object o) => o is Handle h && h.Value == Value;
        public override int GetHashCode() => Value.GetHashCode();
    }

    public partial struct ObjectId : IComparable<ObjectId>
    {
        internal ObjectId(Database db, long id) { Db = db; Id = id; }
        internal Database Db { get; }
        internal long Id { get; }
        public static ObjectId Null => default(ObjectId);
        public bool IsNull => Db == null;
        public bool IsValid => Db != null && Db.Objects.ContainsKey(Id);
        public bool IsErased => IsValid && Db.Objects[Id].IsErased;
        /// <summary>
        /// Only the object's own erased flag counts here, whereas the host also reports an id as
        /// effectively erased when an owner of the object is erased.
        /// </summary>
        public bool IsEffectivelyErased => IsErased;
        public bool IsResident => IsValid;
        public Database Database => Db;
        public Database OriginalDatabase => Db;
        public Handle Handle => new Handle(Id);
        public IntPtr OldIdPtr => new IntPtr(Id);
        public long OldId => Id;
        public RXClass ObjectClass => IsValid ? RXClass.GetClass(Db.Objects[Id].GetType()) : null;
        public DBObject GetObject(OpenMode mode) => GetObject(mode, false);
        public DBObject GetObject(OpenMode mode, bool openErased) => GetObject(mode, openErased, false);
        /// <summary>
        /// Works without any transaction, unlike the host, where ObjectId.GetObject goes through
        /// the top transaction. Each call returns the one stored instance and sets its write flag
        /// to this call's mode, so a later read open clears IsWriteEnabled.
        /// </summary>
        public DBObject GetObject(OpenMode mode, bool openErased, bool forceOpenOnLockedLayer)
        {
            if (IsNull) throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.NullObjectId);
            if (!Db.Objects.TryGetValue(Id, out var o)) throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.InvalidObjectId);
            if (o.IsErased && !openErased) throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.WasErased);
            o.OpenedForWrite = mode == OpenMode.ForWrite;
            return o;
        }
        [Obsolete("Use a transaction")] public DBObject Open(OpenMode mode) => GetObject(mode);
        public int CompareTo(ObjectId other) => Id.CompareTo(other.Id);
        public static bool operator ==(ObjectId a, ObjectId b) => a.Db == b.Db && a.Id == b.Id;
        public static bool operator !=(ObjectId a, ObjectId b) => !(a == b);
        public override bool Equals(object o) => o is ObjectId i && i == this;
        public override int GetHashCode() => Id.GetHashCode();
        public override string ToString() => "(" + Id + ")";
    }

    public partial class ObjectIdCollection : IList<ObjectId>, IList
    {
        private readonly List<ObjectId> ids = new List<ObjectId>();
        public ObjectIdCollection() { }
        public ObjectIdCollection(ObjectId[] values) { ids.AddRange(values); }
        public ObjectId this[int index] { get => ids[index]; set => ids[index] = value; }
        object IList.this[int index] { get => ids[index]; set => ids[index] = (ObjectId)value; }
        public int Count => ids.Count;
        public bool IsReadOnly => false;
        public bool IsFixedSize => false;
        public bool IsSynchronized => false;
        public object SyncRoot => this;
        public int Add(ObjectId value) { ids.Add(value); return ids.Count - 1; }
        void ICollection<ObjectId>.Add(ObjectId item) => ids.Add(item);
        int IList.Add(object value) => Add((ObjectId)value);
        public void Clear() => ids.Clear();
        public bool Contains(ObjectId value) => ids.Contains(value);
        bool IList.Contains(object value) => value is ObjectId i && ids.Contains(i);
        public void CopyTo(ObjectId[] array, int index) => ids.CopyTo(array, index);
        void ICollection.CopyTo(Array array, int index) => ((ICollection)ids).CopyTo(array, index);
        public IEnumerator<ObjectId> GetEnumerator() => ids.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => ids.GetEnumerator();
        public int IndexOf(ObjectId value) => ids.IndexOf(value);
        int IList.IndexOf(object value) => value is ObjectId i ? ids.IndexOf(i) : -1;
        public void Insert(int index, ObjectId value) => ids.Insert(index, value);
        void IList.Insert(int index, object value) => ids.Insert(index, (ObjectId)value);
        public bool Remove(ObjectId value) => ids.Remove(value);
        void IList.Remove(object value) => ids.Remove((ObjectId)value);
        public void RemoveAt(int index) => ids.RemoveAt(index);
    }

    public partial struct TypedValue
    {
        public TypedValue(int typeCode) : this(typeCode, null) { }
        public TypedValue(int typeCode, object value) { TypeCode = (short)typeCode; Value = value; }
        public short TypeCode { get; }
        public object Value { get; }
        public override string ToString() => "(" + TypeCode + "," + Value + ")";
    }

    public partial class ResultBuffer : DisposableWrapper, IEnumerable<TypedValue>
    {
        private readonly List<TypedValue> values = new List<TypedValue>();
        public ResultBuffer() { }
        public ResultBuffer(params TypedValue[] values) { this.values.AddRange(values); }
        public void Add(TypedValue value) => values.Add(value);
        public void Add(object value) => values.Add((TypedValue)value);
        public TypedValue[] AsArray() => values.ToArray();
        public ResultBufferEnumerator GetEnumerator() => new ResultBufferEnumerator(values);
        IEnumerator<TypedValue> IEnumerable<TypedValue>.GetEnumerator() => values.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => values.GetEnumerator();
        public override string ToString() => "(" + string.Join(" ", values) + ")";
    }

    public enum LispDataType
    {
        None = 5000, Double = 5001, Point2d = 5002, Int16 = 5003, Angle = 5004, Text = 5005, ObjectId = 5006,
        SelectionSet = 5007, Orientation = 5008, Point3d = 5009, Int32 = 5010, Void = 5014, ListBegin = 5016,
        ListEnd = 5017, DottedPair = 5018, Nil = 5019, T_atom = 5021
    }

    public enum DxfCode
    {
        Invalid = -9999, XDictionary = -6, PReactors = -5, Operator = -4, XDataStart = -3, FirstEntityId = -2, HeaderId = -1,
        End = -1, Start = 0, Text = 1, XRefPath = 1, ShapeName = 2, BlockName = 2, AttributeTag = 2, SymbolTableName = 2,
        MlineStyleName = 2, SymbolTableRecordName = 2, AttributePrompt = 3, DimStyleName = 3, LinetypeProse = 3,
        TextFontFile = 3, Description = 3, DimPostString = 3, TextBigFontFile = 4, DimensionAlternativePrefixSuffix = 4,
        CLShapeName = 4, SymbolTableRecordComments = 4, Handle = 5, DimensionBlock = 5, LinetypeName = 6,
        DimBlk1 = 6, DimBlk2 = 7, TextStyleName = 7, LayerName = 8, CLShapeText = 9, XCoordinate = 10,
        YCoordinate = 20, ZCoordinate = 30, Elevation = 38, Thickness = 39, Real = 40, TxtSize = 40, ViewportHeight = 40,
        TxtStyleXScale = 41, ViewWidth = 41, ViewportAspect = 41, TxtStylePSize = 42, ViewLensLength = 42,
        ViewFrontClip = 43, ViewBackClip = 44, ShapeXOffset = 44, ShapeYOffset = 45, ViewHeight = 45,
        ShapeScale = 46, PixelScale = 47, LinetypeScale = 48, DashLength = 49, MlineOffset = 49, LinetypeElement = 49,
        Angle = 50, ViewportSnapAngle = 50, ViewportTwist = 51, Visibility = 60, LayerLinetype = 61, Color = 62,
        HasSubentities = 66, ViewportVisibility = 67, ViewportActive = 68, ViewportNumber = 69, Int16 = 70,
        ViewMode = 71, TxtStyleFlags = 71, RegAppFlags = 71, CircleSides = 72, LinetypeAlign = 72,
        LinetypePdc = 73, ViewportZoom = 73, Int32 = 90, ControlString = 102, SoftPointerId = 330, HardPointerId = 340,
        SoftOwnershipId = 350, HardOwnershipId = 360, LineWeight = 370, PlotStyleNameType = 380, PlotStyleNameId = 390,
        Int64 = 160, ExtendedDataAsciiString = 1000, ExtendedDataRegAppName = 1001, ExtendedDataControlString = 1002,
        ExtendedDataLayerName = 1003, ExtendedDataBinaryChunk = 1004, ExtendedDataHandle = 1005,
        ExtendedDataXCoordinate = 1010, ExtendedDataWorldXCoordinate = 1011, ExtendedDataWorldXDisp = 1012,
        ExtendedDataWorldXDir = 1013, ExtendedDataYCoordinate = 1020, ExtendedDataZCoordinate = 1030,
        ExtendedDataReal = 1040, ExtendedDataDist = 1041, ExtendedDataScale = 1042, ExtendedDataInteger16 = 1070,
        ExtendedDataInteger32 = 1071
    }

    public partial class Database : DisposableWrapper
    {
        internal readonly Dictionary<long, DBObject> Objects = new Dictionary<long, DBObject>();
        private long nextId = 0x100;

        public Database() : this(true, false) { }
        public Database(bool buildDefaultDrawing, bool noDocument)
        {
            BlockTableId = AddObject(new BlockTable(), ObjectId.Null);
            LayerTableId = AddObject(new LayerTable(), ObjectId.Null);
            TextStyleTableId = AddObject(new TextStyleTable(), ObjectId.Null);
            LinetypeTableId = AddObject(new LinetypeTable(), ObjectId.Null);
            RegAppTableId = AddObject(new RegAppTable(), ObjectId.Null);
            DimStyleTableId = AddObject(new DimStyleTable(), ObjectId.Null);
            NamedObjectsDictionaryId = AddObject(new DBDictionary(), ObjectId.Null);
            if (!buildDefaultDrawing) return;
            var bt = (BlockTable)BlockTableId.GetObject(OpenMode.ForWrite);
            CurrentSpaceId = bt.Add(new BlockTableRecord { Name = BlockTableRecord.ModelSpace });
            bt.Add(new BlockTableRecord { Name = BlockTableRecord.PaperSpace });
            Clayer = ((LayerTable)LayerTableId.GetObject(OpenMode.ForWrite)).Add(new LayerTableRecord { Name = "0", Color = Color.FromColorIndex(ColorMethod.ByAci, 7) });
            Textstyle = ((TextStyleTable)TextStyleTableId.GetObject(OpenMode.ForWrite)).Add(new TextStyleTableRecord { Name = "Standard", FileName = "txt" });
            var lt = (LinetypeTable)LinetypeTableId.GetObject(OpenMode.ForWrite);
            lt.Add(new LinetypeTableRecord { Name = "ByBlock" });
            lt.Add(new LinetypeTableRecord { Name = "ByLayer" });
            Celtype = ContinuousLinetype = lt.Add(new LinetypeTableRecord { Name = "Continuous" });
            ((RegAppTable)RegAppTableId.GetObject(OpenMode.ForWrite)).Add(new RegAppTableRecord { Name = "ACAD" });
            ((DimStyleTable)DimStyleTableId.GetObject(OpenMode.ForWrite)).Add(new DimStyleTableRecord { Name = "Standard" });
        }

        /// <summary>Enters an object into the database and returns its id.</summary>
        internal ObjectId AddObject(DBObject obj, ObjectId owner)
        {
            if (!obj.ObjectId.IsNull) return obj.ObjectId;
            var id = new ObjectId(this, nextId++);
            Objects[id.Id] = obj;
            obj.ObjectId = id;
            obj.OwnerId = owner;
            return id;
        }

        public ObjectId BlockTableId { get; }
        public ObjectId LayerTableId { get; }
        public ObjectId TextStyleTableId { get; }
        public ObjectId LinetypeTableId { get; }
        public ObjectId RegAppTableId { get; }
        public ObjectId DimStyleTableId { get; }
        public ObjectId NamedObjectsDictionaryId { get; }
        public ObjectId CurrentSpaceId { get; set; }
        public ObjectId Clayer { get; set; }
        public ObjectId Textstyle { get; set; }
        public ObjectId Celtype { get; set; }
        public ObjectId ContinuousLinetype { get; }
        public ObjectId ByLayerLinetype => ((LinetypeTable)LinetypeTableId.GetObject(OpenMode.ForRead))["ByLayer"];
        public ObjectId ByBlockLinetype => ((LinetypeTable)LinetypeTableId.GetObject(OpenMode.ForRead))["ByBlock"];
        public ObjectId LayerZero => ((LayerTable)LayerTableId.GetObject(OpenMode.ForRead))["0"];
        public Color Cecolor { get; set; } = Color.FromColorIndex(ColorMethod.ByLayer, 256);
        public double Textsize { get; set; } = 2.5;
        public double Ltscale { get; set; } = 1.0;
        public int Insunits { get; set; }
        public bool TileMode { get; set; } = true;
        public string Filename { get; private set; } = "";
        public string OriginalFileName => Filename;
        public Point3d Extmin { get; set; }
        public Point3d Extmax { get; set; }
        public Point3d Insbase { get; set; }
        public TransactionManager TransactionManager => transactionManager ?? (transactionManager = new TransactionManager(this));
        private TransactionManager transactionManager;

        /// <summary>
        /// The createIfNotFound and identifier arguments are ignored, so an unknown handle always
        /// gives ObjectId.Null, whereas the host can create an id for it when asked.
        /// </summary>
        public ObjectId GetObjectId(bool createIfNotFound, Handle objHandle, int identifier)
            => Objects.ContainsKey(objHandle.Value) ? new ObjectId(this, objHandle.Value) : ObjectId.Null;
        public bool TryGetObjectId(Handle handle, out ObjectId id)
        {
            id = GetObjectId(false, handle, 0);
            return !id.IsNull;
        }

        /// <summary>All live objects of the database, in the order they were added.</summary>
        public IEnumerable<DBObject> AllObjects => Objects.Values.Where(o => !o.IsErased);

        public void SaveAs(string fileName, DwgVersion version) => SaveAs(fileName, true, version, null);
        /// <summary>
        /// Writes a one-line text file giving the object count, not a DWG. The version, backup flag
        /// and security arguments are ignored, and only Filename changes.
        /// </summary>
        public void SaveAs(string fileName, bool bBakAndRename, DwgVersion version, object security)
        {
            System.IO.File.WriteAllText(fileName, "drawing stand-in: " + Objects.Count + " objects" + Environment.NewLine);
            Filename = fileName;
        }
        /// <summary>
        /// Loads nothing from the file. It only checks that the file exists and records its name,
        /// so the database keeps the tables and objects it already had.
        /// </summary>
        public void ReadDwgFile(string fileName, System.IO.FileShare mode, bool allowCPConversion, string password)
        {
            if (!System.IO.File.Exists(fileName)) throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.FileNotFound);
            Filename = fileName;
        }
        public void ReadDwgFile(string fileName, FileOpenMode mode, bool allowCPConversion, string password)
            => ReadDwgFile(fileName, System.IO.FileShare.Read, allowCPConversion, password);
        public void CloseInput(bool closeFile) { }
        /// <summary>
        /// Empty here, so Extmin and Extmax change only when set directly, whereas the host
        /// recomputes them from the drawing's entities.
        /// </summary>
        public void UpdateExt(bool bestFit) { }
    }

    public enum FileOpenMode { OpenForReadAndReadShare = 1, OpenForReadAndWriteNoShare = 2, OpenForReadAndAllShare = 3, OpenTryForReadShare = 4 }

    public static partial class HostApplicationServices
    {
        private static Database working;
        public static Database WorkingDatabase
        {
            get => working ?? Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument?.Database;
            set => working = value;
        }
        public static HostServices Current { get; } = new HostServices();
    }

    public partial class HostServices
    {
        /// <summary>
        /// Looks only at the name as given, relative to the working directory, and ignores the
        /// database and hint arguments, whereas the host also searches its support paths before
        /// failing.
        /// </summary>
        public string FindFile(string fileName, Database database, FindFileHint hint)
        {
            if (System.IO.File.Exists(fileName)) return System.IO.Path.GetFullPath(fileName);
            throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.FileNotFound);
        }
    }

    public partial class DBObject : Autodesk.AutoCAD.GraphicsInterface.Drawable
    {
        public ObjectId ObjectId { get; internal set; }
        public ObjectId Id => ObjectId;
        public ObjectId OwnerId { get; internal set; }
        public Database Database => ObjectId.Database;
        public Handle Handle => ObjectId.Handle;
        public bool IsErased { get; private set; }
        public bool IsNewObject => ObjectId.IsNull;
        internal bool OpenedForWrite { get; set; }
        public bool IsWriteEnabled => OpenedForWrite;
        public bool IsReadEnabled => true;
        public ResultBuffer XData
        {
            get => xdata.Count == 0 ? null : new ResultBuffer(xdata.SelectMany(x => x.Value).ToArray());
            set
            {
                // Xdata is set per registered application: each group starts with its application name.
                if (value == null) return;
                string app = null; var list = new List<TypedValue>();
                foreach (var tv in value)
                {
                    if (tv.TypeCode == (short)DxfCode.ExtendedDataRegAppName)
                    {
                        if (app != null) xdata[app] = list;
                        app = (string)tv.Value; list = new List<TypedValue>();
                    }
                    list.Add(tv);
                }
                if (app != null) { if (list.Count == 1) xdata.Remove(app); else xdata[app] = list; }
            }
        }
        private readonly Dictionary<string, List<TypedValue>> xdata = new Dictionary<string, List<TypedValue>>(StringComparer.OrdinalIgnoreCase);
        public ResultBuffer GetXDataForApplication(string applicationName)
            => xdata.TryGetValue(applicationName, out var l) ? new ResultBuffer(l.ToArray()) : null;
        public ObjectId ExtensionDictionary { get; private set; }
        public void CreateExtensionDictionary()
        {
            if (ExtensionDictionary.IsNull) ExtensionDictionary = Database.AddObject(new DBDictionary(), ObjectId);
        }
        public void ReleaseExtensionDictionary() => ExtensionDictionary = ObjectId.Null;
        public void Erase() => Erase(true);
        public virtual void Erase(bool erasing) { IsErased = erasing; Database?.RaiseObjectErased(this, erasing); }
        public void UpgradeOpen() => OpenedForWrite = true;
        public void DowngradeOpen() => OpenedForWrite = false;
        public void UpgradeFromNotify() { }
        public void DowngradeToNotify(bool wasWritable) { }
        public void Close() { }
        /// <summary>
        /// Keeps every change: GetObject hands out the stored instance, so nothing can be rolled
        /// back, unlike the host, where Cancel drops the changes made since the object was opened.
        /// </summary>
        public void Cancel() { }
        /// <summary>
        /// Makes a shallow copy: the clone shares this object's xdata dictionary, so xdata set on
        /// one shows on the other, and it keeps OwnerId and ExtensionDictionary. The host's Clone
        /// gives an independent copy.
        /// </summary>
        public virtual DBObject Clone() { var o = (DBObject)MemberwiseClone(); o.ObjectId = ObjectId.Null; return o; }
        /// <summary>
        /// Does nothing here, whereas the host swaps the two objects' ids.
        /// </summary>
        public void SwapIdWith(ObjectId otherId, bool swapXdata, bool swapExtDict) { }
        public event EventHandler Modified;
        public event ObjectErasedEventHandler Erased;
    }

    public delegate void ObjectErasedEventHandler(object sender, ObjectErasedEventArgs e);
    public partial class ObjectErasedEventArgs : EventArgs
    {
        public ObjectErasedEventArgs(DBObject o, bool erased) { DBObject = o; Erased = erased; }
        public DBObject DBObject { get; }
        public bool Erased { get; }
    }

    public partial struct Extents3d
    {
        private bool hasPoints;
        public Extents3d(Point3d min, Point3d max) { MinPoint = min; MaxPoint = max; hasPoints = true; }
        public Point3d MinPoint { get; private set; }
        public Point3d MaxPoint { get; private set; }
        /// <summary>As in the host, a new extents spans the origin alone, and each point widens it from there.</summary>
        public void AddPoint(Point3d p)
        {
            MinPoint = new Point3d(Math.Min(MinPoint.X, p.X), Math.Min(MinPoint.Y, p.Y), Math.Min(MinPoint.Z, p.Z));
            MaxPoint = new Point3d(Math.Max(MaxPoint.X, p.X), Math.Max(MaxPoint.Y, p.Y), Math.Max(MaxPoint.Z, p.Z));
        }
        public void AddExtents(Extents3d e) { AddPoint(e.MinPoint); AddPoint(e.MaxPoint); }
        public void TransformBy(Matrix3d m) { MinPoint = m.Apply(MinPoint); MaxPoint = m.Apply(MaxPoint); }
        public static Extents3d Of(IEnumerable<Point3d> points)
        {
            var e = new Extents3d(); foreach (var p in points) if (e.hasPoints) e.AddPoint(p); else e = new Extents3d(p, p); return e;
        }
    }

    public partial struct Extents2d
    {
        public Extents2d(Point2d min, Point2d max) { MinPoint = min; MaxPoint = max; }
        public Extents2d(double minX, double minY, double maxX, double maxY) : this(new Point2d(minX, minY), new Point2d(maxX, maxY)) { }
        public Point2d MinPoint { get; }
        public Point2d MaxPoint { get; }
    }
}
