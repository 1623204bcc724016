// Stand-in for the CAD host's editor (Autodesk.AutoCAD.EditorInput): every prompt reads the next line
// of the host runner's input; messages go to standard output; selection filters are applied to the
// entities of the drawing.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.EditorInput
{
    /// <summary>
    /// Turns each prompt into one line of text read through HostInput and parses it. Numbers and
    /// points are read in the invariant culture and keywords by name or leading letters. Entities
    /// are given by hex handle or LAST, and selections by a handle list or ALL. The keyword, point,
    /// entity and number prompts ask again after an unreadable answer, while ESC cancels any
    /// prompt.
    /// </summary>
    public enum PromptStatus { None = 5000, Modeless = 5027, Other = 5028, OK = 5100, Keyword = -5005, Cancel = -5002, Error = -5001 }
    public enum SelectionMethod { Unavailable = -1, NonGraphical = 0, PickPoint = 1, Window = 2, Crossing = 3, Fence = 4, SubEntity = 5 }

    public partial class Keyword
    {
        public Keyword(string globalName, string localName, string displayName) { GlobalName = globalName; LocalName = localName ?? globalName; DisplayName = displayName ?? LocalName; }
        public string GlobalName { get; }
        public string LocalName { get; }
        public string DisplayName { get; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
    }

    public partial class KeywordCollection : IEnumerable<Keyword>
    {
        private readonly List<Keyword> keywords = new List<Keyword>();
        public void Add(string globalName) => keywords.Add(new Keyword(globalName, globalName, globalName));
        public void Add(string globalName, string localName) => keywords.Add(new Keyword(globalName, localName, localName));
        public void Add(string globalName, string localName, string displayName) => keywords.Add(new Keyword(globalName, localName, displayName));
        public void Add(string globalName, string localName, string displayName, bool visible, bool enabled) => keywords.Add(new Keyword(globalName, localName, displayName) { Visible = visible, Enabled = enabled });
        public void Clear() => keywords.Clear();
        public int Count => keywords.Count;
        public Keyword this[int index] => keywords[index];
        public string Default { get; set; }
        public string GetDisplayString(bool showNoDefault) => "[" + string.Join("/", keywords.Where(k => k.Visible).Select(k => k.DisplayName)) + "]";
        /// <summary>The global name of the keyword an answer names (whole name or leading letters), or null.</summary>
        public string Match(string answer)
        {
            if (string.IsNullOrEmpty(answer)) return null;
            var k = keywords.FirstOrDefault(x => string.Equals(x.LocalName, answer, StringComparison.OrdinalIgnoreCase) || string.Equals(x.GlobalName, answer, StringComparison.OrdinalIgnoreCase))
                 ?? keywords.FirstOrDefault(x => x.LocalName.StartsWith(answer, StringComparison.OrdinalIgnoreCase));
            return k?.GlobalName;
        }
        public IEnumerator<Keyword> GetEnumerator() => keywords.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => keywords.GetEnumerator();
    }

    public abstract partial class PromptOptions
    {
        protected PromptOptions(string message) { Message = message; }
        public string Message { get; set; }
        public KeywordCollection Keywords { get; } = new KeywordCollection();
        public bool AppendKeywordsToMessage { get; set; } = true;
        public bool IsReadOnly => false;
        /// <summary>
        /// Each global keyword is added with the same local and display name, and the message is
        /// stored whole. The host instead takes the local names from the bracketed part of the
        /// message, so here answers must use the global names or their leading letters.
        /// </summary>
        public void SetMessageAndKeywords(string messageAndKeywords, string globalKeywords)
        {
            Message = messageAndKeywords;
            foreach (var k in globalKeywords.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries)) Keywords.Add(k);
        }
    }

    public partial class PromptStringOptions : PromptOptions
    {
        public PromptStringOptions(string message) : base(message) { }
        public bool AllowSpaces { get; set; }
        public string DefaultValue { get; set; } = "";
        public bool UseDefaultValue { get; set; }
    }

    public partial class PromptKeywordOptions : PromptOptions
    {
        public PromptKeywordOptions(string message) : base(message) { }
        public PromptKeywordOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords) { SetMessageAndKeywords(messageAndKeywords, globalKeywords); }
        public bool AllowNone { get; set; }
        public bool AllowArbitraryInput { get; set; }
    }

    public partial class PromptPointOptions : PromptOptions
    {
        public PromptPointOptions(string message) : base(message) { }
        public PromptPointOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords) { SetMessageAndKeywords(messageAndKeywords, globalKeywords); }
        public bool AllowNone { get; set; }
        public bool UseBasePoint { get; set; }
        public Point3d BasePoint { get; set; }
        public bool UseDashedLine { get; set; }
        public bool AllowArbitraryInput { get; set; }
        public bool LimitsChecked { get; set; }
    }

    public partial class PromptCornerOptions : PromptPointOptions
    {
        public PromptCornerOptions(string message, Point3d basePoint) : base(message) { BasePoint = basePoint; UseBasePoint = true; }
    }

    public partial class PromptEntityOptions : PromptOptions
    {
        private readonly List<Type> allowed = new List<Type>();
        public PromptEntityOptions(string message) : base(message) { }
        public PromptEntityOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords) { SetMessageAndKeywords(messageAndKeywords, globalKeywords); }
        public bool AllowNone { get; set; }
        public bool AllowObjectOnLockedLayer { get; set; }
        public string RejectMessage { get; private set; } = "";
        public void SetRejectMessage(string message) => RejectMessage = message;
        /// <summary>
        /// The exactMatch argument is ignored, so subclasses of an allowed type pass too. No call
        /// order is required, whereas the host needs SetRejectMessage before AddAllowedClass.
        /// </summary>
        public void AddAllowedClass(Type type, bool exactMatch) => allowed.Add(type);
        public void RemoveAllowedClass(Type type) => allowed.Remove(type);
        internal bool Allows(DBObject o) => allowed.Count == 0 || allowed.Any(t => t.IsInstanceOfType(o));
    }

    public partial class PromptNestedEntityOptions : PromptEntityOptions
    {
        public PromptNestedEntityOptions(string message) : base(message) { }
    }

    public partial class PromptSelectionOptions
    {
        public string MessageForAdding { get; set; } = "Select objects: ";
        public string MessageForRemoval { get; set; } = "Remove objects: ";
        public bool SingleOnly { get; set; }
        public bool SinglePickInSpace { get; set; }
        public bool AllowDuplicates { get; set; }
        public bool RejectObjectsOnLockedLayers { get; set; }
        public bool RejectObjectsFromNonCurrentSpace { get; set; }
        public bool AllowSubSelections { get; set; }
        public bool ForceSubSelections { get; set; }
        public KeywordCollection Keywords { get; } = new KeywordCollection();
        /// <summary>
        /// Empty here: no keywords are added, and GetSelection never matches keywords.
        /// </summary>
        public void SetKeywords(string keywords, string globalKeywords) { }
    }

    public abstract partial class PromptNumericalOptions : PromptOptions
    {
        protected PromptNumericalOptions(string message) : base(message) { }
        public bool AllowNone { get; set; }
        public bool AllowZero { get; set; } = true;
        public bool AllowNegative { get; set; } = true;
        public bool UseDefaultValue { get; set; }
        public bool AllowArbitraryInput { get; set; }
    }

    public partial class PromptIntegerOptions : PromptNumericalOptions
    {
        public PromptIntegerOptions(string message) : base(message) { }
        public int DefaultValue { get; set; }
        public int LowerLimit { get; set; } = int.MinValue;
        public int UpperLimit { get; set; } = int.MaxValue;
    }

    public partial class PromptDoubleOptions : PromptNumericalOptions
    {
        public PromptDoubleOptions(string message) : base(message) { }
        public double DefaultValue { get; set; }
    }

    public partial class PromptDistanceOptions : PromptDoubleOptions
    {
        public PromptDistanceOptions(string message) : base(message) { }
        public Point3d BasePoint { get; set; }
        public bool UseBasePoint { get; set; }
        public bool Only2d { get; set; }
        public bool UseDashedLine { get; set; }
    }

    public partial class PromptAngleOptions : PromptDoubleOptions
    {
        public PromptAngleOptions(string message) : base(message) { }
        public Point3d BasePoint { get; set; }
        public bool UseBasePoint { get; set; }
        public bool UseDashedLine { get; set; }
    }

    public partial class PromptOpenFileOptions : PromptOptions
    {
        public PromptOpenFileOptions(string message) : base(message) { }
        public string Filter { get; set; }
        public string InitialFileName { get; set; }
        public string InitialDirectory { get; set; }
        public string DialogCaption { get; set; }
        public bool PreferCommandLine { get; set; }
    }

    public partial class PromptSaveFileOptions : PromptOpenFileOptions
    {
        public PromptSaveFileOptions(string message) : base(message) { }
    }

    public partial class PromptResult
    {
        public PromptResult(PromptStatus status, string text) { Status = status; StringResult = text; }
        public PromptStatus Status { get; }
        public string StringResult { get; }
        public override string ToString() => "(" + Status + "," + StringResult + ")";
    }

    public partial class PromptPointResult : PromptResult
    {
        public PromptPointResult(PromptStatus status, string text, Point3d value) : base(status, text) { Value = value; }
        public Point3d Value { get; }
    }

    public partial class PromptEntityResult : PromptResult
    {
        public PromptEntityResult(PromptStatus status, string text, ObjectId id, Point3d picked) : base(status, text) { ObjectId = id; PickedPoint = picked; }
        public ObjectId ObjectId { get; }
        public Point3d PickedPoint { get; }
    }

    public partial class PromptNestedEntityResult : PromptEntityResult
    {
        public PromptNestedEntityResult(PromptStatus status, string text, ObjectId id, Point3d picked) : base(status, text, id, picked) { }
        /// <summary>
        /// Always gives no containers and an identity transform, as if the pick were never inside a
        /// block reference, whereas the host reports the containing references.
        /// </summary>
        public ObjectId[] GetContainers() => new ObjectId[0];
        public Matrix3d Transform => Matrix3d.Identity;
    }

    public partial class PromptSelectionResult
    {
        public PromptSelectionResult(PromptStatus status, SelectionSet value) { Status = status; Value = value; }
        public PromptStatus Status { get; }
        public SelectionSet Value { get; }
    }

    public partial class PromptIntegerResult : PromptResult
    {
        public PromptIntegerResult(PromptStatus status, string text, int value) : base(status, text) { Value = value; }
        public int Value { get; }
    }

    public partial class PromptDoubleResult : PromptResult
    {
        public PromptDoubleResult(PromptStatus status, string text, double value) : base(status, text) { Value = value; }
        public double Value { get; }
    }

    public partial class PromptFileNameResult : PromptResult
    {
        public PromptFileNameResult(PromptStatus status, string text) : base(status, text) { }
        public bool ReadOnly => false;
    }

    public partial class SelectedObject
    {
        public SelectedObject(ObjectId id, SelectionMethod method, IntPtr gsMarker) { ObjectId = id; SelectionMethod = method; }
        public ObjectId ObjectId { get; }
        public SelectionMethod SelectionMethod { get; }
    }

    public partial class SelectionSet : IEnumerable<SelectedObject>
    {
        private readonly List<SelectedObject> items;
        internal SelectionSet(IEnumerable<ObjectId> ids) { items = ids.Select(i => new SelectedObject(i, SelectionMethod.PickPoint, IntPtr.Zero)).ToList(); }
        public static SelectionSet FromObjectIds(ObjectId[] ids) => new SelectionSet(ids);
        public int Count => items.Count;
        public SelectedObject this[int index] => items[index];
        public ObjectId[] GetObjectIds() => items.Select(i => i.ObjectId).ToArray();
        public IEnumerator<SelectedObject> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public partial class SelectionFilter
    {
        private readonly TypedValue[] values;
        public SelectionFilter(TypedValue[] value) { values = value ?? new TypedValue[0]; }
        public TypedValue[] GetFilter() => values;
        /// <summary>Whether an entity passes the filter's type (0) and layer (8) codes, grouped by its -4 operators.</summary>
        internal bool Accepts(Entity e) => AcceptsGrouped(e);
        private static bool Wildcard(string text, string patterns)
        {
            if (patterns == null) return true;
            foreach (var p in patterns.Split(','))
            {
                var rx = "^" + System.Text.RegularExpressions.Regex.Escape(p.Trim()).Replace(@"\*", ".*").Replace(@"\?", ".") + "$";
                if (System.Text.RegularExpressions.Regex.IsMatch(text, rx, System.Text.RegularExpressions.RegexOptions.IgnoreCase)) return true;
            }
            return false;
        }
    }

    public partial class Editor
    {
        private readonly Document document;
        private ObjectId[] implied = new ObjectId[0];
        internal Editor(Document document) { this.document = document; }
        public Document Document => document;
        public bool IsQuiescent => true;
        public bool IsDragging => false;
        public Matrix3d CurrentUserCoordinateSystem { get; set; } = Matrix3d.Identity;
        public void WriteMessage(string message) => HostInput.WriteRaw(message);
        public void WriteMessage(string format, params object[] args) => HostInput.WriteRaw(args == null || args.Length == 0 ? format : string.Format(format, args));
        public void Regen() { }
        public void UpdateScreen() { }
        public void UpdateTiledViewportsFromDatabase() { }
        public void UpdateTiledViewportsInDatabase() { }
        /// <summary>
        /// The returned interaction does nothing, whereas the host hides the given form until the
        /// interaction ends.
        /// </summary>
        public EditorUserInteraction StartUserInteraction(System.Windows.Forms.Control modalForm) => new EditorUserInteraction();
        public EditorUserInteraction StartUserInteraction(IntPtr hwnd) => new EditorUserInteraction();

        private string Ask(string prompt)
        {
            HostInput.WriteRaw(prompt);
            var line = HostInput.ReadLine();
            if (line != null) HostInput.Echo(line);
            // ESC cancels the prompt, as the key does in the host.
            return string.Equals(line?.Trim(), "ESC", StringComparison.OrdinalIgnoreCase) ? null : line;
        }
        private static string WithKeywords(PromptOptions o) => o.Keywords.Count > 0 && o.AppendKeywordsToMessage && !o.Message.Contains("[") ? o.Message + " " + o.Keywords.GetDisplayString(false) + ": " : o.Message;

        public PromptResult GetString(string message) => GetString(new PromptStringOptions(message));
        public PromptResult GetString(PromptStringOptions options)
        {
            var line = Ask(options.Message);
            if (line == null) return new PromptResult(PromptStatus.Cancel, "");
            if (line.Length == 0 && options.UseDefaultValue) line = options.DefaultValue;
            // A string in double quotes is taken whole, spaces and all, as the host's command line takes it.
            return new PromptResult(PromptStatus.OK, options.AllowSpaces ? line : line.StartsWith("\"") ? line.Substring(1).Split('"')[0] : line.Split(' ')[0]);
        }

        public PromptResult GetKeywords(string message, params string[] globalKeywords)
        {
            var o = new PromptKeywordOptions(message); foreach (var k in globalKeywords) o.Keywords.Add(k); return GetKeywords(o);
        }
        public PromptResult GetKeywords(PromptKeywordOptions options)
        {
            while (true)
            {
                var line = Ask(WithKeywords(options));
                if (line == null) return new PromptResult(PromptStatus.Cancel, "");
                line = line.Trim();
                if (line.Length == 0)
                {
                    if (!string.IsNullOrEmpty(options.Keywords.Default)) return new PromptResult(PromptStatus.OK, options.Keywords.Default);
                    if (options.AllowNone) return new PromptResult(PromptStatus.None, "");
                    continue;
                }
                var k = options.Keywords.Match(line);
                if (k != null) return new PromptResult(PromptStatus.OK, k);
                if (options.AllowArbitraryInput) return new PromptResult(PromptStatus.OK, line);
                HostInput.Write("Invalid option keyword.");
            }
        }

        internal static bool TryParsePoint(string text, out Point3d p)
        {
            p = Point3d.Origin;
            var parts = text.Split(new[] { ',', ' ' }, StringSplitOptions.RemoveEmptyEntries);
            if (parts.Length < 2 || parts.Length > 3) return false;
            var v = new double[3];
            for (int i = 0; i < parts.Length; i++) if (!double.TryParse(parts[i], NumberStyles.Float, CultureInfo.InvariantCulture, out v[i])) return false;
            p = new Point3d(v[0], v[1], v[2]);
            return true;
        }

        public PromptPointResult GetPoint(string message) => GetPoint(new PromptPointOptions(message));
        public PromptPointResult GetPoint(PromptPointOptions options)
        {
            while (true)
            {
                var line = Ask(WithKeywords(options));
                if (line == null) return new PromptPointResult(PromptStatus.Cancel, "", Point3d.Origin);
                line = line.Trim();
                if (line.Length == 0) return new PromptPointResult(options.AllowNone ? PromptStatus.None : PromptStatus.Cancel, "", Point3d.Origin);
                if (TryParsePoint(line, out var p)) return new PromptPointResult(PromptStatus.OK, "", p);
                var k = options.Keywords.Match(line);
                if (k != null) return new PromptPointResult(PromptStatus.Keyword, k, Point3d.Origin);
                HostInput.Write("Invalid point.");
            }
        }
        public PromptPointResult GetCorner(string message, Point3d basePoint) => GetPoint(new PromptCornerOptions(message, basePoint));
        public PromptPointResult GetCorner(PromptCornerOptions options) => GetPoint(options);

        /// <summary>An entity answer: LAST, or the entity's handle in hex, optionally followed by the picked point.</summary>
        private ObjectId ParseEntity(string token)
        {
            var db = document.Database;
            if (string.Equals(token, "LAST", StringComparison.OrdinalIgnoreCase)) return Autodesk.AutoCAD.ApplicationServices.Core.Application.LastAppended;
            if (long.TryParse(token, NumberStyles.HexNumber, CultureInfo.InvariantCulture, out var h)) return db.GetObjectId(false, new Handle(h), 0);
            return ObjectId.Null;
        }

        public PromptEntityResult GetEntity(string message) => GetEntity(new PromptEntityOptions(message));
        public PromptEntityResult GetEntity(PromptEntityOptions options)
        {
            while (true)
            {
                var line = Ask(WithKeywords(options));
                if (line == null) return new PromptEntityResult(PromptStatus.Cancel, "", ObjectId.Null, Point3d.Origin);
                line = line.Trim();
                if (line.Length == 0) return new PromptEntityResult(options.AllowNone ? PromptStatus.None : PromptStatus.Cancel, "", ObjectId.Null, Point3d.Origin);
                var parts = line.Split(new[] { ' ' }, 2, StringSplitOptions.RemoveEmptyEntries);
                var id = ParseEntity(parts[0]);
                // If no point is typed after the handle, a curve gets its start point as
                // PickedPoint and any other entity gets the origin, rather than a real pick
                // location.
                if (id.IsValid && !id.IsErased && id.GetObject(OpenMode.ForRead) is Entity ent)
                {
                    if (!options.Allows(ent)) { HostInput.Write(options.RejectMessage); continue; }
                    Point3d picked = Point3d.Origin;
                    if (parts.Length > 1) TryParsePoint(parts[1], out picked);
                    else if (ent is Curve c) picked = c.StartPoint;
                    return new PromptEntityResult(PromptStatus.OK, "", id, picked);
                }
                var k = options.Keywords.Match(line);
                if (k != null) return new PromptEntityResult(PromptStatus.Keyword, k, ObjectId.Null, Point3d.Origin);
                HostInput.Write("Nothing selected.");
            }
        }
        public PromptNestedEntityResult GetNestedEntity(string message) => GetNestedEntity(new PromptNestedEntityOptions(message));
        public PromptNestedEntityResult GetNestedEntity(PromptNestedEntityOptions options)
        {
            var r = GetEntity(options);
            return new PromptNestedEntityResult(r.Status, r.StringResult, r.ObjectId, r.PickedPoint);
        }

        private IEnumerable<ObjectId> SpaceEntities(SelectionFilter filter)
        {
            var db = document.Database;
            var space = (BlockTableRecord)db.CurrentSpaceId.GetObject(OpenMode.ForRead);
            foreach (var id in space)
                if (id.GetObject(OpenMode.ForRead) is Entity e && (filter == null || filter.Accepts(e))) yield return id;
        }

        public PromptSelectionResult GetSelection() => GetSelection(new PromptSelectionOptions(), null);
        public PromptSelectionResult GetSelection(SelectionFilter filter) => GetSelection(new PromptSelectionOptions(), filter);
        public PromptSelectionResult GetSelection(PromptSelectionOptions options) => GetSelection(options, null);
        /// <summary>Answers: ALL, LAST, or entity handles separated by spaces or commas.</summary>
        public PromptSelectionResult GetSelection(PromptSelectionOptions options, SelectionFilter filter)
        {
            var line = Ask(options.MessageForAdding);
            if (line == null) return new PromptSelectionResult(PromptStatus.Cancel, null);
            line = line.Trim();
            if (line.Length == 0) return new PromptSelectionResult(PromptStatus.Error, null);
            List<ObjectId> ids;
            if (string.Equals(line, "ALL", StringComparison.OrdinalIgnoreCase)) ids = SpaceEntities(filter).ToList();
            else
            {
                ids = line.Split(new[] { ' ', ',' }, StringSplitOptions.RemoveEmptyEntries).Select(ParseEntity)
                    .Where(i => i.IsValid && !i.IsErased && i.GetObject(OpenMode.ForRead) is Entity e && (filter == null || filter.Accepts(e))).Distinct().ToList();
            }
            if (options.SingleOnly && ids.Count > 1) ids = ids.Take(1).ToList();
            HostInput.Write(ids.Count + " found");
            return ids.Count == 0 ? new PromptSelectionResult(PromptStatus.Error, null) : new PromptSelectionResult(PromptStatus.OK, new SelectionSet(ids));
        }
        public PromptSelectionResult SelectAll() => SelectAll(null);
        /// <summary>
        /// Only the current space is searched, so entities in the other space are never returned,
        /// whereas the host's SelectAll covers all spaces.
        /// </summary>
        public PromptSelectionResult SelectAll(SelectionFilter filter)
        {
            var ids = SpaceEntities(filter).ToList();
            return ids.Count == 0 ? new PromptSelectionResult(PromptStatus.Error, null) : new PromptSelectionResult(PromptStatus.OK, new SelectionSet(ids));
        }
        public PromptSelectionResult SelectImplied()
            => implied.Length == 0 ? new PromptSelectionResult(PromptStatus.Error, null) : new PromptSelectionResult(PromptStatus.OK, new SelectionSet(implied));
        public void SetImpliedSelection(ObjectId[] selectedObjects) { implied = selectedObjects ?? new ObjectId[0]; document.RaiseImpliedSelectionChanged(); }
        public void SetImpliedSelection(SelectionSet selectionSet) => SetImpliedSelection(selectionSet?.GetObjectIds());
        public PromptSelectionResult SelectLast()
        {
            var id = Autodesk.AutoCAD.ApplicationServices.Core.Application.LastAppended;
            return id.IsValid ? new PromptSelectionResult(PromptStatus.OK, new SelectionSet(new[] { id })) : new PromptSelectionResult(PromptStatus.Error, null);
        }

        /// <summary>
        /// The integer limits and the AllowZero and AllowNegative flags are never checked, so any
        /// parsed number comes back OK, whereas the host rejects it and asks again.
        /// </summary>
        private bool AskNumber(PromptNumericalOptions o, Func<string, bool> parse, out PromptStatus status)
        {
            while (true)
            {
                var line = Ask(WithKeywords(o));
                if (line == null) { status = PromptStatus.Cancel; return false; }
                line = line.Trim();
                if (line.Length == 0) { status = o.UseDefaultValue ? PromptStatus.OK : o.AllowNone ? PromptStatus.None : PromptStatus.Cancel; return false; }
                if (parse(line)) { status = PromptStatus.OK; return true; }
                var k = o.Keywords.Match(line);
                if (k != null) { status = PromptStatus.Keyword; keyword = k; return false; }
                HostInput.Write("Requires a number.");
            }
        }
        private string keyword;

        public PromptIntegerResult GetInteger(string message) => GetInteger(new PromptIntegerOptions(message));
        public PromptIntegerResult GetInteger(PromptIntegerOptions options)
        {
            int v = 0; keyword = "";
            AskNumber(options, s => int.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, out v), out var st);
            if (st == PromptStatus.OK && v == 0 && options.UseDefaultValue) v = options.DefaultValue;
            return new PromptIntegerResult(st, st == PromptStatus.Keyword ? keyword : "", v);
        }
        public PromptDoubleResult GetDouble(string message) => GetDouble(new PromptDoubleOptions(message));
        public PromptDoubleResult GetDouble(PromptDoubleOptions options)
        {
            double v = 0; keyword = ""; bool typed = AskNumber(options, s => double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out v), out var st);
            if (st == PromptStatus.OK && !typed) v = options.DefaultValue;
            return new PromptDoubleResult(st, st == PromptStatus.Keyword ? keyword : "", v);
        }
        public PromptDoubleResult GetDistance(string message) => GetDistance(new PromptDistanceOptions(message));
        public PromptDoubleResult GetDistance(PromptDistanceOptions options) => GetDouble(options);
        /// <summary>An angle typed in degrees, returned in radians.</summary>
        public PromptDoubleResult GetAngle(string message) => GetAngle(new PromptAngleOptions(message));
        public PromptDoubleResult GetAngle(PromptAngleOptions options)
        {
            var r = GetDouble(options);
            return r.Status == PromptStatus.OK ? new PromptDoubleResult(r.Status, r.StringResult, r.Value * Math.PI / 180) : r;
        }
        public PromptFileNameResult GetFileNameForOpen(string message) => GetFileNameForOpen(new PromptOpenFileOptions(message));
        public PromptFileNameResult GetFileNameForOpen(PromptOpenFileOptions options)
        {
            var line = Ask(options.Message);
            return line == null || line.Trim().Length == 0 ? new PromptFileNameResult(PromptStatus.Cancel, "") : new PromptFileNameResult(PromptStatus.OK, line.Trim());
        }
        public PromptFileNameResult GetFileNameForSave(string message) => GetFileNameForOpen(new PromptOpenFileOptions(message));
        public PromptFileNameResult GetFileNameForSave(PromptSaveFileOptions options) => GetFileNameForOpen(options);

        /// <summary>Runs a host command line as the runner would.</summary>
        public void Command(params object[] parameters) => HostInput.RunNow(string.Join(" ", parameters.Select(p => p is Point3d pt ? pt.X.ToString(CultureInfo.InvariantCulture) + "," + pt.Y.ToString(CultureInfo.InvariantCulture) + "," + pt.Z.ToString(CultureInfo.InvariantCulture) : Convert.ToString(p, CultureInfo.InvariantCulture))));
        public void PostCommandPrompt() { }
        /// <summary>
        /// Returns the pixel coordinates unchanged as a point at Z 0, whereas the host maps them
        /// through the current view.
        /// </summary>
        public Point3d PointToWorld(System.Drawing.Point pt) => new Point3d(pt.X, pt.Y, 0);
    }

    public partial class EditorUserInteraction : IDisposable
    {
        public void End() { }
        public void Dispose() { }
    }
}
