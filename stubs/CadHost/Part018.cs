// Stand-in for the CAD host pieces the print layout UI (part 018) uses: layouts and their layout
// manager, floating viewports, the solid entity, entity jigs (a jig's point prompt reads the next
// input line), overrules (registered in a list; the host calls none of them here), the drawable's
// world and viewport draw (what is drawn is kept in a list), editor events and 2D matrices.
// Plain: it holds what the parts put in and draws nothing.
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.GraphicsInterface;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum PlotPaperUnit { Inches = 0, Millimeters = 1, Pixels = 2 }
    public enum RowType { Unknown = 0, DataRow = 1, TitleRow = 2, HeaderRow = 4 }

    /// <summary>A floating viewport of a paper space layout (number 1 is the layout's own view).</summary>
    public partial class Viewport : Entity
    {
        public int Number { get; set; } = -1;
        public Point3d CenterPoint { get; set; }
        public double Width { get; set; } = 100;
        public double Height { get; set; } = 100;
        public double CustomScale { get; set; } = 1.0;
        public Point2d ViewCenter { get; set; }
        public double ViewHeight { get; set; } = 100;
        public Point3d ViewTarget { get; set; }
        public double TwistAngle { get; set; }
        public bool On { get; set; } = true;
        public bool Locked { get; set; }
        public bool NonRectClipOn { get; set; }
        public ObjectId NonRectClipEntityId { get; set; }
        protected override IEnumerable<Point3d> ExtentPoints()
        {
            yield return new Point3d(CenterPoint.X - Width / 2, CenterPoint.Y - Height / 2, 0);
            yield return new Point3d(CenterPoint.X + Width / 2, CenterPoint.Y + Height / 2, 0);
        }
        /// <summary>
        /// Only the center point goes through the matrix in this stub; width and height stay as
        /// they are, so a scaling transform leaves the viewport's size unchanged.
        /// </summary>
        public override void TransformBy(Matrix3d m) { CenterPoint = m.Apply(CenterPoint); }
    }

    /// <summary>A layout: the model tab or a paper space tab, with the block that holds its entities.</summary>
    public partial class Layout : DBObject
    {
        public string LayoutName { get; set; } = "";
        public bool ModelType { get; set; }
        public ObjectId BlockTableRecordId { get; set; }
        public int TabOrder { get; set; }
        public PlotPaperUnit PlotPaperUnits { get; set; } = PlotPaperUnit.Millimeters;
        /// <summary>The viewports of the layout's block, in the order they were added.</summary>
        public ObjectIdCollection GetViewports()
        {
            var ids = new ObjectIdCollection();
            if (!BlockTableRecordId.IsValid) return ids;
            foreach (ObjectId id in (BlockTableRecord)BlockTableRecordId.GetObject(OpenMode.ForRead))
                if (id.GetObject(OpenMode.ForRead) is Viewport) ids.Add(id);
            return ids;
        }
    }

    public partial class Database
    {
        private ObjectId layoutDictionaryId;
        /// <summary>The layouts of the drawing: "Model" and "Layout1", made on first use over the two space blocks.</summary>
        public ObjectId LayoutDictionaryId
        {
            get
            {
                if (!layoutDictionaryId.IsNull) return layoutDictionaryId;
                var nod = (DBDictionary)NamedObjectsDictionaryId.GetObject(OpenMode.ForWrite);
                layoutDictionaryId = nod.SetAt("ACAD_LAYOUT", new DBDictionary());
                var layouts = (DBDictionary)layoutDictionaryId.GetObject(OpenMode.ForWrite);
                var bt = (BlockTable)BlockTableId.GetObject(OpenMode.ForRead);
                int order = 0;
                foreach (var space in new[] { BlockTableRecord.ModelSpace, BlockTableRecord.PaperSpace })
                {
                    if (!bt.Has(space)) continue;
                    var btr = (BlockTableRecord)bt[space].GetObject(OpenMode.ForWrite);
                    bool model = space == BlockTableRecord.ModelSpace;
                    var layout = new Layout { LayoutName = model ? "Model" : "Layout1", ModelType = model, BlockTableRecordId = btr.ObjectId, TabOrder = order++ };
                    btr.LayoutId = layouts.SetAt(layout.LayoutName, layout);
                }
                return layoutDictionaryId;
            }
        }
    }

    public partial class DBDictionary
    {
        public object this[string key] => GetAt(key);
    }

    public partial class Database
    {
        /// <summary>The drawing's built-in table styles: "Standard", and "Legend" that the map host adds.</summary>
        private static ObjectId AddBuiltInTableStyles(ObjectId dictionaryId)
        {
            var styles = (DBDictionary)dictionaryId.GetObject(OpenMode.ForWrite);
            foreach (var name in new[] { "Standard", "Legend" }) styles.SetAt(name, new TableStyle { Name = name });
            return dictionaryId;
        }
    }

    /// <summary>The layout manager of the active drawing: the current layout by name.</summary>
    public partial class LayoutManager
    {
        public static LayoutManager Current { get; } = new LayoutManager();
        private static Database Db => HostApplicationServices.WorkingDatabase;
        /// <summary>The current layout: "Model" while TILEMODE is on, else the first paper space layout.</summary>
        public string CurrentLayout
        {
            // Until a paper layout has been set through this setter, the getter gives "Layout1"
            // whenever TILEMODE is off, even if the drawing has no layout of that name, whereas
            // the host reports the tab that is actually current.
            get => Db.TileMode ? "Model" : paperLayout ?? "Layout1";
            set
            {
                bool model = string.Equals(value, "Model", StringComparison.OrdinalIgnoreCase);
                var layoutId = GetLayoutId(value);
                if (layoutId.IsNull) throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.KeyNotFound, value);
                Db.TileMode = model;
                Db.CurrentSpaceId = ((Layout)layoutId.GetObject(OpenMode.ForRead)).BlockTableRecordId;
                if (!model) paperLayout = value;
                Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("TILEMODE", (short)(model ? 1 : 0));
                Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("CVPORT", (short)(model ? 2 : 1));
                Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("CTAB", value);
            }
        }
        private string paperLayout;
        public ObjectId GetLayoutId(string name)
        {
            var layouts = (DBDictionary)Db.LayoutDictionaryId.GetObject(OpenMode.ForRead);
            return layouts.Contains(name) ? layouts.GetAt(name) : ObjectId.Null;
        }
    }

    /// <summary>A filled four-sided area.</summary>
    public partial class Solid : Entity
    {
        private readonly Point3d[] points = new Point3d[4];
        public Solid() { }
        public Solid(Point3d p0, Point3d p1, Point3d p2, Point3d p3) { points[0] = p0; points[1] = p1; points[2] = p2; points[3] = p3; }
        public Point3d GetPointAt(short index) => points[index];
        public void SetPointAt(short index, Point3d value) => points[index] = value;
        protected override IEnumerable<Point3d> ExtentPoints() => points;
        public override void TransformBy(Matrix3d m) { for (int i = 0; i < 4; i++) points[i] = m.Apply(points[i]); }
    }

    public partial struct SubentityId { }

    public partial struct FullSubentityPath
    {
        public FullSubentityPath(ObjectId[] objectIds, SubentityId subentId) { ObjectIds = objectIds; SubentId = subentId; }
        public ObjectId[] ObjectIds { get; }
        public SubentityId SubentId { get; }
        public ObjectId[] GetObjectIds() => ObjectIds ?? new ObjectId[0];
    }

    /// <summary>Overrules the highlighting of the entities of its class.</summary>
    public partial class HighlightOverrule : Overrule
    {
        public virtual void Highlight(Entity entity, FullSubentityPath subId, bool highlightAll) => entity.Highlight();
        public virtual void Unhighlight(Entity entity, FullSubentityPath subId, bool highlightAll) => entity.Unhighlight();
    }

    /// <summary>Overrules the object operations (erase) of the objects of its class.</summary>
    public partial class ObjectOverrule : Overrule
    {
        public virtual void Erase(DBObject dbObject, bool erasing) => dbObject.Erase(erasing);
    }
}

namespace Autodesk.AutoCAD.Runtime
{
    /// <summary>The host's overrules: registered per run-time class; <see cref="Overruling"/> turns them on.</summary>
    public partial class Overrule : RXObject
    {
        private static readonly List<KeyValuePair<RXClass, Overrule>> registered = new List<KeyValuePair<RXClass, Overrule>>();
        /// <summary>
        /// The flag is only stored; nothing in this stub reads it, so overrules are neither turned
        /// on nor off by it.
        /// </summary>
        public static bool Overruling { get; set; }
        /// <summary>
        /// The addAtLast argument is ignored: every overrule is appended to the end of the list,
        /// whereas the host puts it at the start of the chain when the flag is false.
        /// </summary>
        public static void AddOverrule(RXClass targetClass, Overrule overrule, bool addAtLast) => registered.Add(new KeyValuePair<RXClass, Overrule>(targetClass, overrule));
        public static void RemoveOverrule(RXClass targetClass, Overrule overrule) => registered.RemoveAll(p => p.Key == targetClass && p.Value == overrule);
        public static IEnumerable<Overrule> GetOverrules(RXClass targetClass) => registered.Where(p => p.Key == targetClass).Select(p => p.Value).ToList();
        public static bool HasOverrule(RXObject subject, RXClass overruleClass) => registered.Any(p => overruleClass.Type.IsInstanceOfType(p.Value) && subject.GetRXClass().IsDerivedFrom(p.Key));
        /// <summary>
        /// The ids are only kept; nothing in this stub filters calls by them.
        /// </summary>
        public void SetIdFilter(ObjectId[] ids) => IdFilter = ids;
        public ObjectId[] IdFilter { get; private set; }
        /// <summary>
        /// Empty in this stub, whereas the host makes a custom filter consult IsApplicable before
        /// it calls the overrule.
        /// </summary>
        public void SetCustomFilter() { }
        public virtual bool IsApplicable(RXObject overruledSubject) => true;
    }
}

namespace Autodesk.AutoCAD.Geometry
{
    /// <summary>A 2D affine transform: rows (a, b, tx) and (c, d, ty).</summary>
    public partial struct Matrix2d
    {
        private readonly double a, b, tx, c, d, ty;
        private readonly bool set;
        private Matrix2d(double a, double b, double tx, double c, double d, double ty) { this.a = a; this.b = b; this.tx = tx; this.c = c; this.d = d; this.ty = ty; set = true; }
        public static Matrix2d Identity => new Matrix2d(1, 0, 0, 0, 1, 0);
        private Matrix2d Norm => set ? this : Identity;
        public static Matrix2d Displacement(Vector2d v) => new Matrix2d(1, 0, v.X, 0, 1, v.Y);
        public static Matrix2d Scaling(double s, Point2d center) => new Matrix2d(s, 0, center.X * (1 - s), 0, s, center.Y * (1 - s));
        public static Matrix2d Rotation(double angle, Point2d center)
        {
            double cos = Math.Cos(angle), sin = Math.Sin(angle);
            return new Matrix2d(cos, -sin, center.X - cos * center.X + sin * center.Y, sin, cos, center.Y - sin * center.X - cos * center.Y);
        }
        public Point2d Apply(Point2d p) { var m = Norm; return new Point2d(m.a * p.X + m.b * p.Y + m.tx, m.c * p.X + m.d * p.Y + m.ty); }
        public static Matrix2d operator *(Matrix2d l, Matrix2d r)
        {
            l = l.Norm; r = r.Norm;
            return new Matrix2d(l.a * r.a + l.b * r.c, l.a * r.b + l.b * r.d, l.a * r.tx + l.b * r.ty + l.tx,
                                l.c * r.a + l.d * r.c, l.c * r.b + l.d * r.d, l.c * r.tx + l.d * r.ty + l.ty);
        }
        public Matrix2d PreMultiplyBy(Matrix2d left) => left * this;
        public Matrix2d PostMultiplyBy(Matrix2d right) => this * right;
    }

    public partial struct Point2d
    {
        public Point2d TransformBy(Matrix2d m) => m.Apply(this);
    }
}

namespace Autodesk.AutoCAD.Colors
{
    /// <summary>An entity's transparency, by alpha (0 clear to 255 opaque).</summary>
    public partial struct Transparency
    {
        public Transparency(byte alpha) { Alpha = alpha; }
        public byte Alpha { get; }
        /// <summary>
        /// Always true here, so a transparency in this stub is never ByLayer or ByBlock as a host
        /// transparency can be.
        /// </summary>
        public bool IsByAlpha => true;
    }
}

namespace Autodesk.AutoCAD.GraphicsInterface
{
    /// <summary>The geometry a drawable draws: kept in a list.</summary>
    public partial class Geometry
    {
        public List<Drawable> Drawn { get; } = new List<Drawable>();
        public bool Draw(Drawable value) { Drawn.Add(value); return true; }
    }

    public partial class WorldDraw
    {
        public Geometry Geometry { get; } = new Geometry();
        /// <summary>
        /// Fixed values: a regen is never aborted and no drag is reported, even while a jig's
        /// WorldDraw runs.
        /// </summary>
        public bool RegenAbort => false;
        public bool IsDragging => false;
    }

    public partial class ViewportDraw
    {
        public Geometry Geometry { get; } = new Geometry();
    }

    /// <summary>Overrules how the drawables of its class draw.</summary>
    public partial class DrawableOverrule : Overrule
    {
        /// <summary>
        /// The default draws nothing and returns true, whereas the host's default passes the call
        /// on to the drawable's own drawing.
        /// </summary>
        public virtual bool WorldDraw(Drawable drawable, WorldDraw wd) => true;
        public virtual void ViewportDraw(Drawable drawable, ViewportDraw vd) { }
    }
}

namespace Autodesk.AutoCAD.EditorInput
{
    public enum SamplerStatus { OK = 0, NoChange = 1, Cancel = 2 }
    public enum CursorType { NotSpecified = 0, Crosshair = 2, RectangularCursor = 3, RubberBand = 4, EntitySelect = 6, Parallelogram = 7, EntitySelectNoPersp = 8, PickfirstOrGrips = 9, CrosshairDashed = 10, Invisible = 12 }
    [Flags]
    public enum UserInputControls
    {
        Accept3dCoordinates = 128, AcceptMouseUpAsPoint = 256, AnyBlankTerminatesInput = 512, InitialBlankTerminatesInput = 1024,
        AcceptOtherInputString = 2048, GovernedByUCSDetect = 4096, GovernedByOrthoMode = 8192, NoDwgLimitsChecking = 2,
        NoNegativeResponseAccepted = 4, NoZeroResponseAccepted = 16, NullResponseAccepted = 1, UseBasePointElevation = 64, DoNotEchoCancelForCtrlC = 32
    }
    [Flags] public enum SelectionFlags { Normal = 0, PickPoints = 1, Duplicates = 2, NestedEntities = 4, SubEntities = 8, SinglePick = 16, PickfirstSet = 32, PreviousSet = 64, SubSelection = 128, Undo = 256, FailedPickAuto = 512 }

    public partial class JigPromptOptions : PromptOptions
    {
        public JigPromptOptions() : base("") { }
        public JigPromptOptions(string message) : base(message) { }
        public CursorType Cursor { get; set; }
        public UserInputControls UserInputControls { get; set; }
    }

    public partial class JigPromptPointOptions : JigPromptOptions
    {
        public JigPromptPointOptions() { }
        public JigPromptPointOptions(string message) : base(message) { }
        public JigPromptPointOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords) { SetMessageAndKeywords(messageAndKeywords, globalKeywords); }
        public Point3d BasePoint { get; set; }
        public bool UseBasePoint { get; set; }
    }

    /// <summary>A jig's prompts: a point answer reads the next input line like the editor's point prompt.</summary>
    public partial class JigPrompts
    {
        internal Editor Editor { get; set; }
        /// <summary>The answer to the last prompt: what the drag returns.</summary>
        internal PromptResult Last { get; private set; }
        /// <summary>
        /// Only the message, the keywords and the null-response flag reach the point prompt; the
        /// cursor, the base point and UseBasePoint are not passed on, so no rubber band is shown.
        /// </summary>
        public PromptPointResult AcquirePoint(JigPromptPointOptions options)
        {
            var o = new PromptPointOptions(options.Message) { AllowNone = (options.UserInputControls & UserInputControls.NullResponseAccepted) != 0 };
            foreach (var k in options.Keywords) o.Keywords.Add(k.GlobalName);
            var r = Editor.GetPoint(o);
            Last = r;
            return r;
        }
    }

    public abstract partial class Jig
    {
        protected abstract SamplerStatus Sampler(JigPrompts prompts);
        internal SamplerStatus Sample(JigPrompts prompts) => Sampler(prompts);
        internal abstract void Updated();
    }

    public abstract partial class EntityJig : Jig
    {
        protected EntityJig(Entity entity) { Entity = entity; }
        public Entity Entity { get; }
        public Entity GetEntity() => Entity;
        protected abstract bool Update();
        internal override void Updated() => Update();
    }

    public abstract partial class DrawJig : Jig
    {
        protected abstract bool WorldDraw(WorldDraw draw);
        protected virtual void ViewportDraw(ViewportDraw draw) { }
        /// <summary>
        /// Only WorldDraw is called, on a fresh WorldDraw whose drawn list nobody reads;
        /// ViewportDraw is never called in this stub.
        /// </summary>
        internal override void Updated() => WorldDraw(new WorldDraw());
    }

    public partial class Editor
    {
        /// <summary>Runs the jig's sampler once on the next input line, updates the jig unless it cancels,
        /// and returns the answer (a point, a keyword, none or cancel).</summary>
        public PromptResult Drag(Jig jig)
        {
            // Unlike the host, which samples and redraws repeatedly while the cursor moves, this
            // stub samples once. If the sampler never calls AcquirePoint, Last stays null and the
            // result is Cancel.
            var prompts = new JigPrompts { Editor = this };
            if (jig.Sample(prompts) != SamplerStatus.Cancel) jig.Updated();
            return prompts.Last ?? new PromptResult(PromptStatus.Cancel, "");
        }
        /// <summary>
        /// None of these three events is raised anywhere in this stub, so handlers attached to them
        /// never run.
        /// </summary>
        public event PromptForSelectionEndingEventHandler PromptForSelectionEnding;
        public event PointMonitorEventHandler PointMonitor;
        public event RolloverEventHandler Rollover;
    }

    public delegate void PromptForSelectionEndingEventHandler(object sender, PromptForSelectionEndingEventArgs e);
    public partial class PromptForSelectionEndingEventArgs : EventArgs
    {
        public PromptForSelectionEndingEventArgs(SelectionSet selection, SelectionFlags flags) { Selection = selection; Flags = flags; }
        public SelectionSet Selection { get; }
        public SelectionFlags Flags { get; }
        /// <summary>
        /// Empty in this stub: the object at the index stays in the selection, whereas the host
        /// takes it out.
        /// </summary>
        public void Remove(int index) { }
    }

    public delegate void PointMonitorEventHandler(object sender, PointMonitorEventArgs e);
    public partial class PointMonitorEventArgs : EventArgs
    {
        public PointMonitorEventArgs(InputPointContext context) { Context = context; }
        public InputPointContext Context { get; }
    }

    public partial class InputPointContext
    {
        public Point3d RawPoint { get; set; }
        public Point3d ComputedPoint { get; set; }
    }

    public delegate void RolloverEventHandler(object sender, RolloverEventArgs e);
    public partial class RolloverEventArgs : EventArgs
    {
        public RolloverEventArgs(FullSubentityPath highlighted) { Highlighted = highlighted; }
        public FullSubentityPath Highlighted { get; set; }
        public FullSubentityPath Picked { get; set; }
    }
}

namespace Autodesk.AutoCAD.ApplicationServices
{
    public delegate void LayoutSwitchingEventHandler(object sender, LayoutSwitchingEventArgs e);
    public partial class LayoutSwitchingEventArgs : EventArgs
    {
        public LayoutSwitchingEventArgs(string oldLayout) { OldLayout = oldLayout; }
        public string OldLayout { get; }
    }

    public delegate void LayoutSwitchedEventHandler(object sender, LayoutSwitchedEventArgs e);
    public partial class LayoutSwitchedEventArgs : EventArgs
    {
        public LayoutSwitchedEventArgs(string newLayout) { NewLayout = newLayout; }
        public string NewLayout { get; }
    }

    public partial class Document
    {
        public event LayoutSwitchingEventHandler LayoutSwitching;
        public event LayoutSwitchedEventHandler LayoutSwitched;
    }
}

namespace Autodesk.AutoCAD.Internal
{
    /// <summary>The host's debug checks: a failed check is written to the command line.</summary>
    public static partial class DebugUtil
    {
        public static void Assert(bool condition) => Assert(condition, "Assertion failed.");
        public static void Assert(bool condition, string message) { if (!condition) Autodesk.AutoCAD.ApplicationServices.HostInput.Write(message); }
        public static bool Verify(bool condition) { Assert(condition); return condition; }
    }
}

namespace Autodesk.AutoCAD.Runtime
{
    public partial class RXObject
    {
        public static RXClass GetClass(Type type) => RXClass.GetClass(type);
    }
}

namespace Autodesk.AutoCAD.Colors
{
    public partial class Color
    {
        /// <summary>
        /// Always false here, even for a color that was given a book, unlike the host.
        /// </summary>
        public bool HasBookName => false;
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum DuplicateRecordCloning { NotApplicable = 0, Ignore = 1, Replace = 2, XrefMangleName = 3, MangleName = 4, UnmangleName = 5 }
    [Flags] public enum GridLineType { InvalidGridLine = 0, HorizontalTop = 1, HorizontalInside = 2, HorizontalBottom = 4, VerticalLeft = 8, VerticalInside = 16, VerticalRight = 32, HorizontalGridLines = 7, VerticalGridLines = 56, OuterGridLines = 45, InnerGridLines = 18, AllGridLines = 63 }

    /// <summary>Enumerates the live ids of a symbol table.</summary>
    public partial class SymbolTableEnumerator : IEnumerator<ObjectId>
    {
        private readonly IList<ObjectId> ids; private int index = -1;
        public SymbolTableEnumerator(IList<ObjectId> ids) { this.ids = ids; }
        public ObjectId Current => ids[index];
        object System.Collections.IEnumerator.Current => Current;
        public bool MoveNext() => ++index < ids.Count;
        public void Reset() => index = -1;
        public void Dispose() { }
    }

    /// <summary>Enumerates the live entity ids of a block.</summary>
    public partial class BlockTableRecordEnumerator : SymbolTableEnumerator
    {
        public BlockTableRecordEnumerator(IList<ObjectId> ids) : base(ids) { }
    }

    public partial class DBObject
    {
        /// <summary>Copies the values of the properties both objects have from another object of the same kind.</summary>
        public void CopyFrom(DBObject other)
        {
            if (other == null || other.GetType() != GetType()) throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.WrongObjectType);
            foreach (var p in GetType().GetProperties())
                if (p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0 && p.DeclaringType != typeof(DBObject) && p.Name != "XData")
                    try { p.SetValue(this, p.GetValue(other)); } catch (System.Reflection.TargetInvocationException) { }
        }
    }

    public partial class Entity
    {
        /// <summary>
        /// Empty body: nothing is drawn on screen, whereas the host draws the entity.
        /// </summary>
        public void Draw() { }
    }

    public partial class MText
    {
        public Color BackgroundFillColor { get; set; }
    }

    public partial class BlockTableRecord
    {
        public bool IsPersistent => !IsAnonymous;
        internal void ClearEntities() => entities.Clear();
    }

    public partial class BlockReference
    {
        /// <summary>The scale that turns the block's units into the drawing's: 1 here (no insertion units).</summary>
        public double UnitFactor => 1.0;
        /// <summary>
        /// A new, empty collection on every call, so no dynamic property is ever found, whereas the
        /// host lists the block's dynamic properties.
        /// </summary>
        public DynamicBlockReferencePropertyCollection DynamicBlockReferencePropertyCollection => new DynamicBlockReferencePropertyCollection();
    }

    public partial class DynamicBlockReferenceProperty
    {
        public string PropertyName { get; set; } = "";
        public short PropertyTypeCode { get; set; }
        public object Value { get; set; }
    }

    public partial class DynamicBlockReferencePropertyCollection : List<DynamicBlockReferenceProperty>, IDisposable
    {
        public void Dispose() { }
    }

    public partial class IdMapping : IDisposable
    {
        public IdPair this[ObjectId key] => Lookup(key);
        public void Dispose() { }
    }

    public partial class Database
    {
        public int Luprec { get; set; } = 4;
        public event ObjectErasedEventHandler ObjectErased;
        internal void RaiseObjectErased(DBObject o, bool erased) => ObjectErased?.Invoke(this, new ObjectErasedEventArgs(o, erased));
        /// <summary>The viewports of the paper space layouts (or of model space when false).</summary>
        public ObjectIdCollection GetViewports(bool paperspaceViewports)
        {
            var ids = new ObjectIdCollection();
            var layouts = (DBDictionary)LayoutDictionaryId.GetObject(OpenMode.ForRead);
            foreach (var e in layouts)
            {
                var layout = (Layout)e.Value.GetObject(OpenMode.ForRead);
                if (layout.ModelType == paperspaceViewports) continue;
                foreach (ObjectId id in layout.GetViewports()) ids.Add(id);
            }
            return ids;
        }

        /// <summary>
        /// Copies the records (blocks with their entities, table styles, ...) of another database into
        /// the owner (a symbol table or a dictionary) of this one, recording each source id with its copy.
        /// A name already in the owner is kept (Ignore), replaced (Replace) or given a new name (MangleName).
        /// </summary>
        public void WblockCloneObjects(ObjectIdCollection identifiers, ObjectId id, IdMapping mapping, DuplicateRecordCloning cloning, bool deferTranslation)
        {
            var owner = id.GetObject(OpenMode.ForWrite);
            foreach (ObjectId source in identifiers)
            {
                var original = source.GetObject(OpenMode.ForRead);
                // A block definition always goes into the block table, whatever owner is given.
                if (original is BlockTableRecord) owner = BlockTableId.GetObject(OpenMode.ForWrite);
                string name = original is SymbolTableRecord r ? r.Name
                    : (original.OwnerId.IsValid && original.OwnerId.GetObject(OpenMode.ForRead) is DBDictionary d ? d.NameAt(source) : null);
                ObjectId existing = ObjectId.Null;
                if (owner is SymbolTable st && name != null && st.Has(name)) existing = st[name];
                if (owner is DBDictionary od && name != null && od.Contains(name)) existing = od.GetAt(name);
                if (!existing.IsNull && cloning == DuplicateRecordCloning.Ignore) { mapping.Add(new IdPair(source, existing, false)); continue; }
                if (!existing.IsNull && cloning == DuplicateRecordCloning.Replace) existing.GetObject(OpenMode.ForWrite).Erase();
                if (!existing.IsNull && (cloning == DuplicateRecordCloning.MangleName || cloning == DuplicateRecordCloning.XrefMangleName))
                    name = "$0$" + name;
                var copy = original.Clone();
                if (copy is SymbolTableRecord cr) cr.Name = name;
                ObjectId copyId = owner is SymbolTable table ? table.Add((SymbolTableRecord)copy)
                    : owner is DBDictionary dict ? dict.SetAt(name ?? ("*" + source.Handle), copy)
                    : owner is BlockTableRecord btr && copy is Entity ent ? btr.AppendEntity(ent) : ObjectId.Null;
                if (original is BlockTableRecord sourceBlock && copy is BlockTableRecord copyBlock)
                {
                    copyBlock.ClearEntities();
                    foreach (ObjectId eid in sourceBlock) copyBlock.AppendEntity((Entity)eid.GetObject(OpenMode.ForRead).Clone());
                }
                mapping.Add(new IdPair(source, copyId, true));
            }
        }
    }

    public partial class TableStyle
    {
        private readonly Dictionary<int, Color> backgroundColors = new Dictionary<int, Color>(), colors = new Dictionary<int, Color>();
        private readonly Dictionary<int, CellAlignment> alignments = new Dictionary<int, CellAlignment>();
        private readonly Dictionary<int, double> textHeights = new Dictionary<int, double>();
        private readonly Dictionary<int, ObjectId> textStyles = new Dictionary<int, ObjectId>();
        private readonly Dictionary<int, LineWeight> gridLineWeights = new Dictionary<int, LineWeight>();
        private readonly Dictionary<int, Color> gridColors = new Dictionary<int, Color>();
        private readonly Dictionary<int, bool> gridVisibilities = new Dictionary<int, bool>();
        private static readonly int[] rowTypes = { (int)RowType.DataRow, (int)RowType.TitleRow, (int)RowType.HeaderRow };
        private static readonly int[] gridLines = { 1, 2, 4, 8, 16, 32 };
        private static void Set<T>(Dictionary<int, T> map, T value, int rowTypes) { foreach (var r in TableStyle.rowTypes) if ((rowTypes & r) != 0) map[r] = value; }
        private static void Set<T>(Dictionary<int, T> map, T value, int gridLineTypes, int rowTypes)
        {
            // The key packs the row type and grid line together; for example, DataRow (1) with
            // HorizontalBottom (4) gives 1*64+4 = 68, and TitleRow with VerticalRight gives
            // 2*64+32 = 160.
            foreach (var r in TableStyle.rowTypes) if ((rowTypes & r) != 0) foreach (var g in gridLines) if ((gridLineTypes & g) != 0) map[r * 64 + g] = value;
        }
        private static T Get<T>(Dictionary<int, T> map, int key, T fallback) => map.TryGetValue(key, out var v) ? v : fallback;
        public void SetBackgroundColor(Color color, int rowTypes) => Set(backgroundColors, color, rowTypes);
        public Color BackgroundColor(RowType rowType) => Get(backgroundColors, (int)rowType, null);
        public void SetColor(Color color, int rowTypes) => Set(colors, color, rowTypes);
        public Color Color(RowType rowType) => Get(colors, (int)rowType, Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByBlock, 0));
        public void SetAlignment(CellAlignment alignment, int rowTypes) => Set(alignments, alignment, rowTypes);
        public CellAlignment Alignment(RowType rowType) => Get(alignments, (int)rowType, CellAlignment.TopLeft);
        public void SetTextHeight(double height, int rowTypes) => Set(textHeights, height, rowTypes);
        public double TextHeight(RowType rowType) => Get(textHeights, (int)rowType, 0.18);
        public void SetTextStyle(ObjectId textStyleId, int rowTypes) => Set(textStyles, textStyleId, rowTypes);
        public ObjectId TextStyle(RowType rowType) => Get(textStyles, (int)rowType, ObjectId.Null);
        public void SetGridLineWeight(LineWeight lineWeight, int gridLineTypes, int rowTypes) => Set(gridLineWeights, lineWeight, gridLineTypes, rowTypes);
        public LineWeight GridLineWeight(GridLineType gridLineType, RowType rowType) => Get(gridLineWeights, (int)rowType * 64 + (int)gridLineType, LineWeight.ByBlock);
        public void SetGridColor(Color color, int gridLineTypes, int rowTypes) => Set(gridColors, color, gridLineTypes, rowTypes);
        public Color GridColor(GridLineType gridLineType, RowType rowType) => Get(gridColors, (int)rowType * 64 + (int)gridLineType, Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByBlock, 0));
        public void SetGridVisibility(bool visible, int gridLineTypes, int rowTypes) => Set(gridVisibilities, visible, gridLineTypes, rowTypes);
        public bool GridVisibility(GridLineType gridLineType, RowType rowType) => Get(gridVisibilities, (int)rowType * 64 + (int)gridLineType, true);
    }

    /// <summary>The format overrides of a range of cells (a row, a column, the whole table); null where none is set.</summary>
    public partial class CellRange
    {
        private static readonly Dictionary<string, Dictionary<string, object>> formats = new Dictionary<string, Dictionary<string, object>>();
        private Dictionary<string, object> Format
        {
            get
            {
                // The table is identified by its runtime hash code, so ranges of different tables
                // whose codes clash share their overrides. Formats are kept in a static map and
                // are never removed.
                string key = System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(Table) + ":" + TopRow + ":" + LeftColumn + ":" + BottomRow + ":" + RightColumn;
                if (!formats.TryGetValue(key, out var f)) formats[key] = f = new Dictionary<string, object>();
                return f;
            }
        }
        private T Read<T>(string name) => Format.TryGetValue(name, out var v) ? (T)v : default(T);
        public Color BackgroundColor { get => Read<Color>("BackgroundColor"); set => Format["BackgroundColor"] = value; }
        public Color ContentColor { get => Read<Color>("ContentColor"); set => Format["ContentColor"] = value; }
        public double? TextHeight { get => Read<double?>("TextHeight"); set => Format["TextHeight"] = value; }
        public ObjectId? TextStyleId { get => Read<ObjectId?>("TextStyleId"); set => Format["TextStyleId"] = value; }
        public string Style { get => Read<string>("Style"); set => Format["Style"] = value; }
    }

    public partial class Cell
    {
        public double? TextHeight { get; set; }
        public string Style { get; set; }
    }

    public partial class Table
    {
        public Color BackgroundColor { get; set; }
    }
}

namespace Autodesk.AutoCAD.GraphicsInterface
{
    public partial class Geometry
    {
        /// <summary>
        /// Null is added to the drawn list in place of the polygon, so the list records the call
        /// but not its points.
        /// </summary>
        public bool Polygon(Point3dCollection points) { Drawn.Add(null); return true; }
    }
}

namespace Autodesk.AutoCAD.EditorInput
{
    public partial class Editor
    {
        /// <summary>The viewport entity of the current layout with the given number, or null.</summary>
        public ObjectId ViewportIdFromNumber(int number)
        {
            // Every paper space layout is searched, not only the current one, so with the same
            // number in two layouts the first match is returned; the host looks only in the
            // current layout.
            foreach (ObjectId id in Document.Database.GetViewports(true))
                if (((Viewport)id.GetObject(OpenMode.ForRead)).Number == number) return id;
            return ObjectId.Null;
        }
    }
}

namespace Autodesk.AutoCAD.ApplicationServices
{
    public partial class Document
    {
        /// <summary>
        /// A fixed value: a document never reports itself disposed here.
        /// </summary>
        public bool IsDisposed => false;
        /// <summary>Whether a paper space layout is shown.</summary>
        public bool IsLayoutView() => !Database.TileMode;
        public event EventHandler ViewChanged;
    }
}

namespace Autodesk.AutoCAD.ApplicationServices.Core
{
    public static partial class Application
    {
        /// <summary>
        /// The owner handle and the size-and-position flag are ignored; the window is just shown,
        /// and its size and position are not saved between sessions as the host does.
        /// </summary>
        public static void ShowModelessWindow(IntPtr owner, System.Windows.Window window, bool persistSizeAndPosition) => window.Show();
    }
}

namespace Autodesk.AutoCAD.Windows
{
    public partial class Window
    {
        public enum State { Normal = 0, Minimized = 1, Maximized = 2 }
        public State WindowState { get; set; } = State.Normal;
        /// <summary>
        /// Empty body: focus does not move to the window, unlike the host.
        /// </summary>
        public void SetFocus() { }
    }
}

namespace Autodesk.Windows
{
    public partial class TaskDialog
    {
        public bool CanBeMinimized { get; set; }
        public System.Drawing.Icon CustomMainIcon { get; set; }
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    public partial struct ObjectId
    {
        /// <summary>The id of the active drawing's object with the given old id (its handle value).</summary>
        public ObjectId(IntPtr oldId) : this(HostApplicationServices.WorkingDatabase, oldId.ToInt64()) { }
    }
}

namespace Autodesk.AutoCAD.Colors
{
    /// <summary>
    /// Converts host colors to and from text: "BYLAYER", "BYBLOCK", an index "1".."255", or a true
    /// color "r,g,b".
    /// </summary>
    public partial class ColorConverter : System.ComponentModel.TypeConverter
    {
        public override bool CanConvertFrom(System.ComponentModel.ITypeDescriptorContext context, Type sourceType) => sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        public override object ConvertFrom(System.ComponentModel.ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
        {
            if (!(value is string text)) return base.ConvertFrom(context, culture, value);
            text = text.Trim();
            if (string.Equals(text, "BYLAYER", StringComparison.OrdinalIgnoreCase)) return Color.FromColorIndex(ColorMethod.ByLayer, 256);
            if (string.Equals(text, "BYBLOCK", StringComparison.OrdinalIgnoreCase)) return Color.FromColorIndex(ColorMethod.ByBlock, 0);
            var parts = text.Split(',');
            if (parts.Length == 3 && byte.TryParse(parts[0].Trim(), out var r) && byte.TryParse(parts[1].Trim(), out var g) && byte.TryParse(parts[2].Trim(), out var b))
                return Color.FromRgb(r, g, b);
            // "0" and "256" pass this check too and become ACI colors with those indexes, not
            // ByBlock or ByLayer; only the words "BYBLOCK" and "BYLAYER" give those methods.
            if (parts.Length == 1 && short.TryParse(text, out var index) && index >= 0 && index <= 256)
                return Color.FromColorIndex(ColorMethod.ByAci, index);
            throw new FormatException("Not a color: " + text);
        }
        public override object ConvertTo(System.ComponentModel.ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string) && value is Color c)
                return c.IsByLayer ? "BYLAYER" : c.IsByBlock ? "BYBLOCK" : c.ColorName;
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    public partial class BlockTableRecord
    {
        public UnitsValue Units { get; set; } = UnitsValue.Undefined;
    }

    public partial class Layout
    {
        public bool DrawViewportsFirst { get; set; } = true;
    }
}

namespace Autodesk.AutoCAD.EditorInput
{
    public partial class InputPointContext
    {
        public bool PointComputed { get; set; } = true;
    }
}

namespace Autodesk.AutoCAD.ApplicationServices
{
    public partial class Document
    {
        /// <summary>Whether a paper space layout is shown (or, when allowed, any layout including model space).</summary>
        public bool IsLayoutView(bool includeModelSpace) => includeModelSpace || IsLayoutView();
    }
}
