// Stand-in additions for the CAD host used by the text tools: message pre-translation, the editor's
// selection-added event, undo recording, line types and deep cloning of objects into a block.
using System;
using System.Collections.Generic;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.AutoCAD.ApplicationServices
{
    public delegate void PreTranslateMessageEventHandler(object sender, PreTranslateMessageEventArgs e);
    public partial class PreTranslateMessageEventArgs : EventArgs
    {
        public PreTranslateMessageEventArgs(System.Windows.Interop.MSG message) { Message = message; }
        public System.Windows.Interop.MSG Message { get; }
        public bool Handled { get; set; }
    }
}

namespace Autodesk.AutoCAD.ApplicationServices
{
    public static partial class Application
    {
        public static bool? ShowModalWindow(System.Windows.Window owner, System.Windows.Window window) { window.Owner = owner; return window.ShowDialog(); }
    }
}

namespace Autodesk.AutoCAD.ApplicationServices.Core
{
    public static partial class Application
    {
        public static event PreTranslateMessageEventHandler PreTranslateMessage;
    }
}

namespace Autodesk.AutoCAD.EditorInput
{
    public delegate void SelectionAddedEventHandler(object sender, SelectionAddedEventArgs e);
    public partial class SelectionAddedEventArgs : EventArgs
    {
        private readonly List<int> removed = new List<int>();
        public SelectionAddedEventArgs(SelectionSet selection, SelectionSet added) { Selection = selection; AddedObjects = added; }
        public SelectionSet Selection { get; }
        public SelectionSet AddedObjects { get; }
        /// <summary>
        /// Only records the index, and AddedObjects stays unchanged; AutoCAD drops that object from
        /// the selection.
        /// </summary>
        public void Remove(int index) => removed.Add(index);
        /// <summary>
        /// Ignores the ids in this stub; in AutoCAD this adds them to the selection.
        /// </summary>
        public void Add(ObjectId[] ids) { }
        internal IReadOnlyList<int> Removed => removed;
    }

    public partial class Editor
    {
        public event SelectionAddedEventHandler SelectionAdded;
        /// <summary>
        /// Returns a new interaction without hiding the window; AutoCAD hides it until the
        /// interaction is disposed.
        /// </summary>
        public EditorUserInteraction StartUserInteraction(System.Windows.Window window) => new EditorUserInteraction();
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    public partial struct IdPair
    {
        public IdPair(ObjectId key, ObjectId value, bool isCloned) { Key = key; Value = value; IsCloned = isCloned; }
        public ObjectId Key { get; }
        public ObjectId Value { get; }
        public bool IsCloned { get; }
    }

    public partial class IdMapping : IEnumerable<IdPair>
    {
        private readonly Dictionary<ObjectId, IdPair> pairs = new Dictionary<ObjectId, IdPair>();
        public void Add(IdPair pair) => pairs[pair.Key] = pair;
        public IdPair Lookup(ObjectId key) => pairs.TryGetValue(key, out var p) ? p : throw new Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.KeyNotFound);
        public bool Contains(ObjectId key) => pairs.ContainsKey(key);
        public IEnumerator<IdPair> GetEnumerator() => pairs.Values.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class Database
    {
        public bool UndoRecording { get; private set; } = true;
        public void DisableUndoRecording(bool disable) => UndoRecording = !disable;
        /// <summary>Adds the named line type; the stand-in keeps no line type file contents, only the name.</summary>
        public void LoadLineTypeFile(string lineTypeName, string fileName)
        {
            if (!System.IO.File.Exists(fileName)) throw new Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.FileNotFound);
            var table = (LinetypeTable)LinetypeTableId.GetObject(OpenMode.ForWrite);
            if (!table.Has(lineTypeName)) table.Add(new LinetypeTableRecord { Name = lineTypeName });
        }
        /// <summary>Copies the entities into the owner block and records each original with its copy.</summary>
        public void DeepCloneObjects(ObjectIdCollection identifiers, ObjectId id, IdMapping mapping, bool deferTranslation)
        {
            var owner = (BlockTableRecord)id.GetObject(OpenMode.ForWrite);
            foreach (ObjectId source in identifiers)
            {
                // Copies come from Entity.Clone and deferTranslation is ignored; AutoCAD's deep
                // clone also clones owned objects and translates references.
                var copy = (Entity)((Entity)source.GetObject(OpenMode.ForRead)).Clone();
                mapping.Add(new IdPair(source, owner.AppendEntity(copy), true));
            }
        }
    }
}
