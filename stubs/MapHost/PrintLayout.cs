// Stand-in for the map host's print layout API (Autodesk.Gis.Map.Platform.Internal: display maps of a
// drawing, map viewports, north arrows, scale bars, legends and their links to viewports; the
// display-management map and its layer elements). Plain: each object holds what the parts set on it,
// kept per drawing object id; nothing is drawn or computed for the parts.
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.Platform
{
    public partial class AcMapMap
    {
        public bool IsDefault { get; internal set; }
        public string BackgroundColor { get; set; } = "";
        public string GetBackgroundColor() => BackgroundColor;
        public void SetBackgroundColor(string color) => BackgroundColor = color ?? "";
        public string MapSRS { get; set; } = "";
        public string GetMapSRS() => MapSRS;
        private bool textOnTop, hatchOnBottom;
        public bool IsDrawOrderTextOnTop() => textOnTop;
        public bool IsDrawOrderHatchOnBottom() => hatchOnBottom;
        public void SetDrawOrderTextOnTop(bool value) => textOnTop = value;
        public void SetDrawOrderHatchOnBottom(bool value) => hatchOnBottom = value;
    }
}

namespace Autodesk.Gis.Map.Platform.Interop
{
    public static partial class AcMapDisplayManagementService
    {
        private static readonly Dictionary<AcMapMap, ObjectId> dmMaps = new Dictionary<AcMapMap, ObjectId>();
        /// <summary>The display-management map object of a display map, made in the active drawing on first use.</summary>
        public static ObjectId GetDMMapFromMap(AcMapMap map)
        {
            if (map == null) return ObjectId.Null;
            if (dmMaps.TryGetValue(map, out var id) && id.IsValid) return id;
            var db = HostApplicationServices.WorkingDatabase;
            using (var tr = db.TransactionManager.StartTransaction())
            {
                var nod = (DBDictionary)tr.GetObject(db.NamedObjectsDictionaryId, OpenMode.ForWrite);
                var dict = nod.Contains("ACAD_MAP_DISPLAY") ? (DBDictionary)tr.GetObject(nod.GetAt("ACAD_MAP_DISPLAY"), OpenMode.ForWrite) : null;
                if (dict == null) { dict = new DBDictionary(); nod.SetAt("ACAD_MAP_DISPLAY", dict); }
                id = dict.SetAt(map.Name, new Autodesk.Gis.Map.DisplayManagement.Map(map));
                tr.Commit();
            }
            dmMaps[map] = id;
            return id;
        }
    }
}

namespace Autodesk.Gis.Map.DisplayManagement
{
    /// <summary>The display-management map of a display map: one element per map layer.</summary>
    public partial class Map : DBObject, IEnumerable<ObjectId>
    {
        private readonly List<ObjectId> elements = new List<ObjectId>();
        public Map() { }
        internal Map(AcMapMap map) { DisplayMap = map; }
        public AcMapMap DisplayMap { get; }
        public double CurrentScaleThreshold { get; set; }
        public void Add(ObjectId element) => elements.Add(element);
        public IEnumerator<ObjectId> GetEnumerator() => elements.Where(e => !e.IsErased).ToList().GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A display-management element: a layer of the map, visible or not at a scale.</summary>
    public partial class Element : DBObject
    {
        public string Name { get; set; } = "";
        public bool IsVisible { get; set; } = true;
        /// <summary>
        /// The scale threshold is ignored in this stub, so visibility is the IsVisible flag at
        /// every scale, unlike the host, where a layer's scale ranges decide whether it shows at a
        /// given scale.
        /// </summary>
        public bool Visible(double scaleThreshold) => IsVisible;
    }
}

namespace OSGeo.MapGuide
{
    /// <summary>What a print layout element is: an entity of a layout, optionally linked to a viewport.</summary>
    public abstract partial class MgPrintLayoutElementBase : MgDisposable
    {
        protected MgPrintLayoutElementBase(ObjectId entityId) { ObjectId = entityId; }
        public ObjectId ObjectId { get; }
        public ObjectId EntityId => ObjectId;
        public ObjectId LinkedEntity => ObjectId;
        public ObjectId GetObjectId() => ObjectId;
        private ObjectId linkedViewport;
        public ObjectId LinkedViewport { get => linkedViewport; set => SetLinkedViewport(value); }
        public bool IsLinkedWithViewport() => !linkedViewport.IsNull && linkedViewport.IsValid && !linkedViewport.IsErased;
        public virtual bool SetLinkedViewport(ObjectId viewportId)
        {
            linkedViewport = viewportId;
            AcMapPrintLayoutService.RaiseModified(this);
            return true;
        }
        public void Unlink() => SetLinkedViewport(ObjectId.Null);

        internal static readonly Dictionary<ObjectId, MgPrintLayoutElementBase> Instances = new Dictionary<ObjectId, MgPrintLayoutElementBase>();
        internal static T Get<T>(ObjectId id) where T : MgPrintLayoutElementBase
            => Instances.TryGetValue(id, out var e) && !id.IsErased ? e as T : null;
        internal static T Create<T>(ObjectId id, Func<ObjectId, T> make) where T : MgPrintLayoutElementBase
        {
            if (id.IsNull || !id.IsValid) throw new MgInvalidArgumentException("The element id is not valid.");
            if (Instances.TryGetValue(id, out var e) && e is T t) return t;
            t = make(id);
            Instances[id] = t;
            AcMapPrintLayoutService.RaiseAdded(t);
            return t;
        }
        /// <summary>The elements linked to a viewport.</summary>
        public static IEnumerable<MgPrintLayoutElementBase> LinkedTo(ObjectId viewportId)
            => Instances.Values.Where(e => !(e is AcMapMapViewport) && e.IsLinkedWithViewport() && e.LinkedViewport == viewportId);
    }

    public partial class MgLegendItemBase : MgDisposable { }

    public partial class MgLegendItemCollection : MgDisposable, IEnumerable<MgLegendItemBase>
    {
        private readonly List<MgLegendItemBase> items = new List<MgLegendItemBase>();
        public int Count => items.Count;
        public int GetCount() => items.Count;
        public MgLegendItemBase GetItem(int index) => items[index];
        public void Add(MgLegendItemBase item) => items.Add(item);
        public void Insert(int index, MgLegendItemBase item) => items.Insert(index, item);
        public bool Remove(MgLegendItemBase item) => items.Remove(item);
        public void RemoveAt(int index) => items.RemoveAt(index);
        public void Clear() => items.Clear();
        public int IndexOf(MgLegendItemBase item) => items.IndexOf(item);
        public IEnumerator<MgLegendItemBase> GetEnumerator() => items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public partial class MgInvalidOperationException : MgException { public MgInvalidOperationException(string message) : base(message) { } }
    public partial class MgInvalidArgumentException : MgException { public MgInvalidArgumentException(string message) : base(message) { } }

    public partial class MgCoordinate : MgDisposable
    {
        public MgCoordinate(double x, double y) { X = x; Y = y; }
        public double X { get; }
        public double Y { get; }
        public double GetX() => X;
        public double GetY() => Y;
    }

    public partial class MgEnvelope : MgDisposable
    {
        public MgEnvelope(double xMin, double yMin, double xMax, double yMax) { LowerLeftCoordinate = new MgCoordinate(xMin, yMin); UpperRightCoordinate = new MgCoordinate(xMax, yMax); }
        public MgCoordinate LowerLeftCoordinate { get; }
        public MgCoordinate UpperRightCoordinate { get; }
        public MgCoordinate GetLowerLeftCoordinate() => LowerLeftCoordinate;
        public MgCoordinate GetUpperRightCoordinate() => UpperRightCoordinate;
    }

    /// <summary>A coordinate system read from its WKT text: the unit it names, as a unit code.</summary>
    public partial class MgCoordinateSystem : MgDisposable
    {
        /// <summary>
        /// This stub knows only these unit names, and GetUnitCode throws for any other, while
        /// MapGuide's coordinate system library knows many more units and accepts a WKT that names
        /// one of them.
        /// </summary>
        private static readonly Dictionary<string, int> unitCodes = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase)
        {
            ["Meter"] = 1, ["Metre"] = 1, ["Foot"] = 2, ["Foot_US"] = 2, ["US survey foot"] = 2, ["Inch"] = 3, ["IFoot"] = 4, ["International foot"] = 4,
            ["Centimeter"] = 7, ["Kilometer"] = 8, ["Yard"] = 9, ["Mile"] = 11, ["Millimeter"] = 18, ["Decimeter"] = 19, ["Degree"] = 1001,
        };
        public MgCoordinateSystem(string wkt) { Wkt = wkt ?? ""; }
        public string Wkt { get; }
        /// <summary>The code of the last UNIT["name",...] of the WKT text; an unknown unit throws.</summary>
        public int GetUnitCode()
        {
            int at = Wkt.LastIndexOf("UNIT[\"", StringComparison.OrdinalIgnoreCase);
            if (at < 0) throw new MgException("The coordinate system has no unit: " + Wkt);
            int start = at + 6, end = Wkt.IndexOf('"', start);
            string name = Wkt.Substring(start, end - start);
            if (!unitCodes.TryGetValue(name, out var code)) throw new MgException("Unknown unit: " + name);
            return code;
        }
    }

    public partial class MgCoordinateSystemFactory : MgDisposable
    {
        public MgCoordinateSystem Create(string wkt)
        {
            // Any non-blank text is accepted here without parsing, unlike MapGuide's factory,
            // which parses the WKT and throws on text it cannot read as a coordinate system.
            if (string.IsNullOrWhiteSpace(wkt)) throw new MgException("Empty coordinate system.");
            return new MgCoordinateSystem(wkt);
        }
    }
}

namespace Autodesk.Gis.Map.Platform.Internal
{
    public partial class AcMapMapCollection : MgNamedCollection<AcMapMap>
    {
        public AcMapMapCollection() : base(m => m.Name) { }
    }

    public partial class AcMapMapChangeEventArgs : EventArgs
    {
        public AcMapMapChangeEventArgs(AcMapMap map) : this(map, map?.Name) { }
        public AcMapMapChangeEventArgs(AcMapMap map, string name) { Map = map; Name = name; }
        public AcMapMap Map { get; }
        /// <summary>The map's name before the change (the old name of a renamed map).</summary>
        public string Name { get; }
    }

    public delegate void AcMapMapChangeEventHandler(object sender, AcMapMapChangeEventArgs e);
    public delegate void MapRenamedHandler(object sender, AcMapMapChangeEventArgs e);

    /// <summary>The display maps of one drawing: the default map "Map1" first, and the current one (also the platform's current map).</summary>
    public partial class AcMapMapManagementService
    {
        private static readonly Dictionary<Database, AcMapMapManagementService> services = new Dictionary<Database, AcMapMapManagementService>();
        private AcMapMap current;
        private AcMapMapManagementService(Database db)
        {
            Database = db;
            var first = new AcMapMap("Map1") { IsDefault = true };
            Maps.Add(first);
            CurrentMap = first;
        }
        public static AcMapMapManagementService GetInstance(Database db)
        {
            if (db == null) return null;
            if (!services.TryGetValue(db, out var s)) services[db] = s = new AcMapMapManagementService(db);
            return s;
        }
        public Database Database { get; }
        public AcMapMapCollection Maps { get; } = new AcMapMapCollection();
        public AcMapMapCollection GetMaps() => Maps;
        public AcMapMap CurrentMap
        {
            get => current;
            set { if (value == null) return; current = value; AcMapMap.SetCurrentMap(value); CurrentMapChanged?.Invoke(this, new AcMapMapChangeEventArgs(value)); }
        }
        public AcMapMap GetCurrentMap() => CurrentMap;
        public void SetCurrentMap(AcMapMap map) => CurrentMap = map;
        /// <summary>A new empty map; the caller adds it to <see cref="Maps"/>.</summary>
        public AcMapMap CreateNewMap(string name) => new AcMapMap(name);
        /// <summary>A copy of the map with its layers and background, added to <see cref="Maps"/>.</summary>
        public AcMapMap DuplicateMap(AcMapMap map)
        {
            var copy = new AcMapMap(map.Name) { BackgroundColor = map.BackgroundColor };
            foreach (var layer in map.GetLayers()) copy.GetLayers().Add(layer);
            Maps.Add(copy);
            return copy;
        }
        public void RenameMap(AcMapMap map, string name) { string old = map.Name; map.Name = name; MapRenamed?.Invoke(this, new AcMapMapChangeEventArgs(map, old)); }
        public event AcMapMapChangeEventHandler CurrentMapChanged;
        public event MapRenamedHandler MapRenamed;
    }

    public partial class AcMapNorthArrow : MgPrintLayoutElementBase
    {
        public const string NorthArrowBlockName = "ACMAP_NORTHARROW";
        private AcMapNorthArrow(ObjectId id) : base(id) { }
        public new bool IsLinkedWithViewport => base.IsLinkedWithViewport();
        public static bool IsNorthArrow(ObjectId id) => Get<AcMapNorthArrow>(id) != null;
        public static AcMapNorthArrow GetInstance(ObjectId id) => Get<AcMapNorthArrow>(id);
        public static AcMapNorthArrow CreateInstance(ObjectId id) => Create(id, i => new AcMapNorthArrow(i));
        /// <summary>Turns the arrow's block back to a rotation of zero (north up).</summary>
        public void ResetNorth()
        {
            using (var tr = ObjectId.Database.TransactionManager.StartTransaction())
            {
                if (tr.GetObject(ObjectId, OpenMode.ForWrite) is BlockReference br) br.Rotation = 0;
                tr.Commit();
            }
        }
    }

    public partial class AcMapScaleBar : MgPrintLayoutElementBase
    {
        public enum ScaleBarInteractiveMode { Mode_Default = 0, Picked = 0, ManualDrag = 1 }
        private AcMapScaleBar(ObjectId id) : base(id) { }
        public new bool IsLinkedWithViewport => base.IsLinkedWithViewport();
        public static bool IsScaleBar(ObjectId id) => Get<AcMapScaleBar>(id) != null;
        public static AcMapScaleBar GetInstance(ObjectId id) => Get<AcMapScaleBar>(id);
        public static AcMapScaleBar CreateInstance(ObjectId id) => Create(id, i => new AcMapScaleBar(i));
        public ScaleBarInteractiveMode InteractiveMode { get; set; }
        public double Scale { get; private set; } = 1.0;
        public double GetScale() => Scale;
        public double DivisionValue { get; private set; } = 1.0;
        public UnitsValue DisplayUnits { get; private set; } = UnitsValue.Meters;
        public string DisplayUnitsLabel { get; private set; } = "";
        public int Precision { get; set; } = 2;
        public void SetProperties(double scale, double divisionValue, UnitsValue units, string unitsLabel)
        {
            Scale = scale; DivisionValue = divisionValue; DisplayUnits = units; DisplayUnitsLabel = unitsLabel ?? "";
            AcMapPrintLayoutService.RaiseModified(this);
        }
    }

    public partial class AcMapLegendItem : MgLegendItemBase
    {
        public AcMapLegendItem(ObjectId elementId, string name, bool visible, int rowIndex) { ElementId = elementId; Name = name; Visible = visible; RowIndex = rowIndex; }
        public ObjectId ElementId { get; }
        public string Name { get; set; }
        public string DisplayName { get => Name; set => Name = value; }
        public bool Visible { get; set; }
        public bool IsVisible { get => Visible; set => Visible = value; }
        public int RowIndex { get; set; }
    }

    public partial class AcMapLegend : MgPrintLayoutElementBase
    {
        private AcMapLegend(ObjectId id) : base(id) { }
        public new bool IsLinkedWithViewport => base.IsLinkedWithViewport();
        public static bool IsLegend(ObjectId id) => Get<AcMapLegend>(id) != null;
        public static AcMapLegend GetInstance(ObjectId id) => Get<AcMapLegend>(id);
        public static AcMapLegend CreateInstance(ObjectId id) => Create(id, i => new AcMapLegend(i));
        /// <summary>Links the legend; a legend with no items yet lists the layers the viewport's map shows (its current map when none is associated).</summary>
        public override bool SetLinkedViewport(ObjectId viewportId)
        {
            var mapViewport = viewportId.IsNull ? null : AcMapMapViewport.GetInstance(viewportId);
            var map = mapViewport?.AssociatedMap ?? (viewportId.IsNull ? null : AcMapMapManagementService.GetInstance(viewportId.Database).CurrentMap);
            if (LegendItems.Count == 0 && map != null)
            {
                var dmMap = (Autodesk.Gis.Map.DisplayManagement.Map)Autodesk.Gis.Map.Platform.Interop.AcMapDisplayManagementService.GetDMMapFromMap(map).GetObject(OpenMode.ForRead);
                foreach (var id in dmMap)
                    if (id.GetObject(OpenMode.ForRead) is Autodesk.Gis.Map.DisplayManagement.Element e && e.Visible(dmMap.CurrentScaleThreshold) && !(mapViewport?.HiddenLayers.Contains(e.Name) ?? false))
                        LegendItems.Add(CreateLegendItem(id, e.Name, true, LegendItems.Count + 1));
                if (LegendItems.Count > 0) UpdateTableContents(true);
            }
            return base.SetLinkedViewport(viewportId);
        }
        /// <summary>Makes the legend's table in the viewport's layout, with the given table style.</summary>
        public static ObjectId CreateEntity(ObjectId viewportId, ObjectId tableStyleId)
        {
            var db = viewportId.Database;
            using (var tr = db.TransactionManager.StartTransaction())
            {
                var vp = (Entity)tr.GetObject(viewportId, OpenMode.ForRead);
                var owner = (BlockTableRecord)tr.GetObject(vp.OwnerId, OpenMode.ForWrite);
                var table = new Table { TableStyle = tableStyleId };
                table.SetSize(1, 1);
                var id = owner.AppendEntity(table);
                tr.AddNewlyCreatedDBObject(table, true);
                tr.Commit();
                return id;
            }
        }
        public MgLegendItemCollection LegendItems { get; set; } = new MgLegendItemCollection();
        public string Title { get; private set; } = "";
        public void SetTitle(string title) => Title = title ?? "";
        public AcMapLegendItem CreateLegendItem(ObjectId elementId, string name, bool visible, int rowIndex) => new AcMapLegendItem(elementId, name, visible, rowIndex);
        public ObjectId TableStyle { get; private set; }
        public void SetTableStyle(ObjectId tableStyleId)
        {
            TableStyle = tableStyleId;
            using (var tr = ObjectId.Database.TransactionManager.StartTransaction())
            {
                if (tr.GetObject(ObjectId, OpenMode.ForWrite) is Table t) t.TableStyle = tableStyleId;
                tr.Commit();
            }
        }
        /// <summary>Writes the title and the visible legend items into the table: a title row, then one row per item.</summary>
        public void UpdateTableContents(bool keepFormatting)
        {
            using (var tr = ObjectId.Database.TransactionManager.StartTransaction())
            {
                if (tr.GetObject(ObjectId, OpenMode.ForWrite) is Table t)
                {
                    var visible = LegendItems.OfType<AcMapLegendItem>().Where(i => i.Visible).OrderBy(i => i.RowIndex).ToList();
                    string title = Title.Length > 0 ? Title : t.Cells[0, 0].TextString;
                    t.SetSize(1 + visible.Count, Math.Max(1, t.Columns.Count));
                    t.Cells[0, 0].TextString = title;
                    for (int i = 0; i < visible.Count; i++) t.Cells[i + 1, 0].TextString = visible[i].Name;
                }
                tr.Commit();
            }
            AcMapPrintLayoutService.RaiseModified(this);
        }
    }

    /// <summary>A viewport of a layout that shows a display map, with the layers it hides.</summary>
    public partial class AcMapMapViewport : MgPrintLayoutElementBase
    {
        private AcMapMapViewport(ObjectId id) : base(id) { }
        public static bool InstanceExists(ObjectId viewportId) => Get<AcMapMapViewport>(viewportId) != null;
        public static AcMapMapViewport GetInstance(ObjectId viewportId) => Get<AcMapMapViewport>(viewportId);
        internal static AcMapMapViewport CreateInstance(ObjectId viewportId) => Create(viewportId, i => new AcMapMapViewport(i));
        public static int RegenCount { get; private set; }
        /// <summary>
        /// This only counts calls in RegenCount, and no viewport display is regenerated, unlike the
        /// host call, which regenerates the map shown in the viewport.
        /// </summary>
        public static void RegenViewport(ObjectId viewportId) => RegenCount++;
        private AcMapMap map;
        public AcMapMap AssociatedMap { get => map; set { map = value; AcMapPrintLayoutService.RaiseModified(this); } }
        public AcMapMap GetAssociatedMap() => map;
        public bool IsAssociated => map != null;
        public bool GetIsAssociated() => IsAssociated;
        public List<string> HiddenLayers { get; set; } = new List<string>();
        public AcMapNorthArrow NorthArrow => LinkedTo(ObjectId).OfType<AcMapNorthArrow>().FirstOrDefault();
        /// <summary>The scale bars linked to the viewport; null when there is none.</summary>
        public IList<AcMapScaleBar> ScaleBars { get { var l = LinkedTo(ObjectId).OfType<AcMapScaleBar>().ToList(); return l.Count == 0 ? null : l; } }
        public AcMapLegend Legend => LinkedTo(ObjectId).OfType<AcMapLegend>().FirstOrDefault();
    }

    /// <summary>The print layout of one paper space layout: its elements and viewport links.</summary>
    public partial class AcMapPrintLayout
    {
        internal AcMapPrintLayout(ObjectId layoutId) { LayoutId = layoutId; }
        public ObjectId LayoutId { get; }
        public bool DrawViewportsFirst { get; set; }
        /// <summary>The elements whose entities lie in this layout's block.</summary>
        public IEnumerable<MgPrintLayoutElementBase> Elements
        {
            get
            {
                if (!LayoutId.IsValid) return Enumerable.Empty<MgPrintLayoutElementBase>();
                var btrId = ((Layout)LayoutId.GetObject(OpenMode.ForRead)).BlockTableRecordId;
                return MgPrintLayoutElementBase.Instances.Values.Where(e => e.ObjectId.IsValid && !e.ObjectId.IsErased && e.ObjectId.GetObject(OpenMode.ForRead).OwnerId == btrId).ToList();
            }
        }
        /// <summary>Makes the viewport a map viewport (when it is none yet) showing the map.</summary>
        public static void AssociateViewportWithMap(ObjectId viewportId, AcMapMap map)
        {
            var vp = AcMapMapViewport.GetInstance(viewportId) ?? AcMapMapViewport.CreateInstance(viewportId);
            vp.AssociatedMap = map;
        }
        public static HashSet<ObjectId> Highlighted { get; } = new HashSet<ObjectId>();
        public static void HighlightLinkedViewport(ObjectId elementId) { var e = MgPrintLayoutElementBase.Instances.TryGetValue(elementId, out var x) ? x : null; if (e != null && e.IsLinkedWithViewport()) Highlighted.Add(e.LinkedViewport); }
        public static void UnhighlightLinkedViewport(ObjectId elementId) { var e = MgPrintLayoutElementBase.Instances.TryGetValue(elementId, out var x) ? x : null; if (e != null) Highlighted.Remove(e.LinkedViewport); }
        public static void HighlightLinkedElements(ObjectId viewportId) { foreach (var e in MgPrintLayoutElementBase.LinkedTo(viewportId)) Highlighted.Add(e.ObjectId); }
        public static void UnhighlightLinkedElements(ObjectId viewportId) { foreach (var e in MgPrintLayoutElementBase.LinkedTo(viewportId)) Highlighted.Remove(e.ObjectId); }
    }

    public partial class AcMapPrintLayoutElementEventArgs : EventArgs
    {
        public AcMapPrintLayoutElementEventArgs(MgPrintLayoutElementBase element) { Element = element; }
        public MgPrintLayoutElementBase Element { get; }
        public ObjectId ElementObjectId => Element.ObjectId;
    }

    public partial class AcMapPrintLayoutElementModifiedEventArgs : AcMapPrintLayoutElementEventArgs
    {
        public AcMapPrintLayoutElementModifiedEventArgs(MgPrintLayoutElementBase element) : base(element) { }
    }

    public delegate void AcMapPrintLayoutElementEventHandler(object sender, AcMapPrintLayoutElementEventArgs e);
    public delegate void AcMapPrintLayoutElementModifiedEventHandler(object sender, AcMapPrintLayoutElementModifiedEventArgs e);

    /// <summary>The print layout service of a drawing: its layouts and the element events.</summary>
    public partial class AcMapPrintLayoutService
    {
        private static readonly Dictionary<Database, AcMapPrintLayoutService> services = new Dictionary<Database, AcMapPrintLayoutService>();
        private static readonly Dictionary<ObjectId, AcMapPrintLayout> layouts = new Dictionary<ObjectId, AcMapPrintLayout>();
        public static AcMapPrintLayoutService GetInstance(Database db)
        {
            if (db == null) return null;
            if (!services.TryGetValue(db, out var s))
            {
                services[db] = s = new AcMapPrintLayoutService();
                db.ObjectErased += s.HandleObjectErased;
            }
            return s;
        }
        /// <summary>An element whose entity is erased is removed from the print layout.</summary>
        private void HandleObjectErased(object sender, ObjectErasedEventArgs e)
        {
            if (e.Erased && MgPrintLayoutElementBase.Instances.TryGetValue(e.DBObject.ObjectId, out var element))
                PrintLayoutElementRemoved?.Invoke(this, new AcMapPrintLayoutElementEventArgs(element));
        }
        public static AcMapPrintLayout GetPrintLayoutForLayout(ObjectId layoutId)
        {
            if (layoutId.IsNull) return null;
            if (!layouts.TryGetValue(layoutId, out var l)) layouts[layoutId] = l = new AcMapPrintLayout(layoutId);
            return l;
        }
        public static bool EnableVisualCueForViewports { get; set; } = true;
        public static bool GetEnableVisualCueForViewports() => EnableVisualCueForViewports;
        public event AcMapPrintLayoutElementEventHandler PrintLayoutElementAdded;
        public event AcMapPrintLayoutElementModifiedEventHandler PrintLayoutElementModified;
        public event AcMapPrintLayoutElementEventHandler PrintLayoutElementRemoved;
        internal static void RaiseAdded(MgPrintLayoutElementBase e)
        {
            var db = e.ObjectId.Database;
            if (db != null && services.TryGetValue(db, out var s)) s.PrintLayoutElementAdded?.Invoke(s, new AcMapPrintLayoutElementEventArgs(e));
        }
        internal static void RaiseModified(MgPrintLayoutElementBase e)
        {
            var db = e.ObjectId.Database;
            if (db != null && services.TryGetValue(db, out var s)) s.PrintLayoutElementModified?.Invoke(s, new AcMapPrintLayoutElementModifiedEventArgs(e));
        }
    }
}
