// Stand-in for the civil host's styles (Autodesk.Civil.DatabaseServices.Styles): named style
// collections of a drawing; each new drawing holds a "Standard" style of each kind.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.Civil.DatabaseServices.Styles
{
    public partial class StyleBase : Autodesk.Civil.DatabaseServices.DBObject
    {
    }

    /// <summary>A named collection of styles, by id.</summary>
    public partial class StyleCollectionBase : IEnumerable<ObjectId>, IEnumerable
    {
        private readonly List<ObjectId> ids = new List<ObjectId>();
        internal Database Db { get; set; }
        public StyleCollectionBase() { }
        internal StyleCollectionBase(Database db) { Db = db; Add("Standard"); }
        public int Count => ids.Count;
        public ObjectId this[int index] => ids[index];
        /// <summary>
        /// Looking up a name that is not in the collection gives ObjectId.Null in this stub, unlike
        /// the civil host, which throws; Contains relies on that Null.
        /// </summary>
        public ObjectId this[string name] => ids.FirstOrDefault(i => string.Equals(((StyleBase)i.GetObject(OpenMode.ForRead)).Name, name, StringComparison.OrdinalIgnoreCase));
        public bool Contains(string name) => !this[name].IsNull;
        public ObjectId Add(string name)
        {
            var id = Db.AddObject(new StyleBase { Name = name }, ObjectId.Null);
            ids.Add(id);
            return id;
        }
        public IEnumerator<ObjectId> GetEnumerator() => ids.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class AlignmentStyleCollection : StyleCollectionBase { internal AlignmentStyleCollection(Database db) : base(db) { } }
    public partial class AlignmentLabelSetStyleCollection : StyleCollectionBase { internal AlignmentLabelSetStyleCollection(Database db) : base(db) { } }
    public partial class ProfileStyleCollection : StyleCollectionBase { internal ProfileStyleCollection(Database db) : base(db) { } }
    public partial class ProfileLabelSetStyleCollection : StyleCollectionBase { internal ProfileLabelSetStyleCollection(Database db) : base(db) { } }
    public partial class LabelStyleCollection : StyleCollectionBase
    {
        public LabelStyleCollection() { }
        internal LabelStyleCollection(Database db) : base(db) { }
    }

    public partial class StylesRoot
    {
        internal StylesRoot(Database db)
        {
            AlignmentStyles = new AlignmentStyleCollection(db);
            LabelSetStyles = new LabelSetStylesRoot(db);
            ProfileStyles = new ProfileStyleCollection(db);
        }
        public AlignmentStyleCollection AlignmentStyles { get; }
        public ProfileStyleCollection ProfileStyles { get; }
        public LabelSetStylesRoot LabelSetStyles { get; }
    }

    public partial class LabelSetStylesRoot
    {
        internal LabelSetStylesRoot(Database db)
        {
            AlignmentLabelSetStyles = new AlignmentLabelSetStyleCollection(db);
            ProfileLabelSetStyles = new ProfileLabelSetStyleCollection(db);
        }
        public AlignmentLabelSetStyleCollection AlignmentLabelSetStyles { get; }
        public ProfileLabelSetStyleCollection ProfileLabelSetStyles { get; }
    }
}

namespace Autodesk.Civil.DatabaseServices.Styles
{
    public partial class LabelStyleCollection
    {
        /// <summary>A collection over the styles' storage in the drawing's style tree.</summary>
        protected LabelStyleCollection(AeccDbTreeOid treeOid) { TreeOid = treeOid; }
        internal AeccDbTreeOid TreeOid { get; }
    }
}

/// <summary>Stand-in for the civil host's native reference to a node of a drawing's object tree.</summary>
public partial struct AeccDbTreeOid
{
    public AeccDbTreeOid(long id) { Id = id; }
    public long Id { get; }
}
