// Stand-in for the map host's sync service (Autodesk.Gis.Map.Platform.SyncService): the list of the
// features changed in the drawing since the last check-in, as the host puts them in, with the merge
// state set for each; Synchronize writes the decided changes to the target and drops them from the
// list. Also the host's error stack (ManagedInternal.ErrorStackWrapper) and undo helper
// (ManagedInternal.Dwg.DwgUtilities). Plain: it holds what is put in.
using System.Collections.Generic;
using System.Linq;
using OSGeo.FDO.Commands;
using OSGeo.FDO.Expression;

namespace Autodesk.Gis.Map.Platform.SyncService
{
    /// <summary>One changed feature of the host's change list.</summary>
    public partial class SyncFeature
    {
        public long FID { get; set; }
        /// <summary>The class's identity is a 32-bit integer (Int32Value), not a 64-bit one.</summary>
        public bool Int32Identity { get; set; }
        public string ClassName { get; set; }
        public string ClassCaption { get; set; }
        public EditStateType EditState { get; set; }
        public ConflictType Conflict { get; set; }
        public MergeStateType MergeState { get; set; }
        public OSGeo.FDO.Common.Exception ErrorState { get; set; }
    }

    /// <summary>The FDO connection that the changes are checked in to.</summary>
    public partial class TargetProvider
    {
        public OSGeo.FDO.Connections.IConnection Connection { get; set; }
    }

    public partial interface ISyncFeatureReader
    {
        bool ReadNext();
        PropertyValueCollection Identity { get; }
        long GetInt64(string propertyName);
        OSGeo.FDO.Schema.ClassDefinition GetClassDefinition();
        string ClassCaption { get; }
        EditStateType EditState { get; }
        bool IsConflicted { get; }
        ConflictType Conflict { get; }
        MergeStateType MergeState { get; }
        OSGeo.FDO.Common.Exception ErrorState { get; }
    }

    public partial class SyncService
    {
        public List<SyncFeature> Features { get; } = new List<SyncFeature>();
        public TargetProvider TargetProvider { get; set; } = new TargetProvider();

        /// <summary>A reader over a snapshot of the changed features.</summary>
        public ISyncFeatureReader ModifiedFeatures => new SyncFeatureReader(Features.ToList());

        /// <summary>Sets the merge state of the feature whose FID the identity holds.</summary>
        public void SetMergeState(PropertyValueCollection identity, MergeStateType state)
        {
            long fid = -1;
            for (int i = 0; i < identity.Count; i++)
                if (identity.GetItem(i).Name == "FID" && identity.GetItem(i).Value is Int64Value v) fid = v.Int64;
            foreach (var f in Features.Where(f => f.FID == fid)) f.MergeState = state;
        }

        /// <summary>Checks in the decided changes: kept and discarded ones leave the list; skipped ones
        /// and conflicts still undecided stay.</summary>
        public void Synchronize()
        {
            Features.RemoveAll(f => f.MergeState != MergeStateType.Skip && !(f.Conflict != ConflictType.None && f.MergeState == MergeStateType.None));
        }

        private class SyncFeatureReader : ISyncFeatureReader
        {
            private readonly List<SyncFeature> features;
            private int index = -1;
            public SyncFeatureReader(List<SyncFeature> features) { this.features = features; }
            private SyncFeature Current => features[index];
            public bool ReadNext() => ++index < features.Count;
            public PropertyValueCollection Identity
            {
                get
                {
                    var c = new PropertyValueCollection();
                    c.Add(new PropertyValue("FID", Current.Int32Identity ? (ValueExpression)new Int32Value((int)Current.FID) : new Int64Value(Current.FID)));
                    return c;
                }
            }
            public long GetInt64(string propertyName) => Current.FID;
            public OSGeo.FDO.Schema.ClassDefinition GetClassDefinition() => new OSGeo.FDO.Schema.ClassDefinition(Current.ClassName);
            public string ClassCaption => Current.ClassCaption;
            public EditStateType EditState => Current.EditState;
            public bool IsConflicted => Current.Conflict != ConflictType.None;
            public ConflictType Conflict => Current.Conflict;
            public MergeStateType MergeState => Current.MergeState;
            public OSGeo.FDO.Common.Exception ErrorState => Current.ErrorState;
        }
    }
}

namespace ManagedInternal.ErrorStackWrapper
{
    /// <summary>The host's error stack: messages pushed here are written to the command line.</summary>
    public static partial class ErrorStack
    {
        public static List<string> Messages { get; } = new List<string>();
        public static void Push(string message)
        {
            Messages.Add(message);
            System.Console.WriteLine(message);
        }
    }
}

namespace ManagedInternal.Dwg
{
    public static partial class DwgUtilities
    {
        /// <summary>The host's undo record is not kept by the drawing stand-in: nothing to clear.</summary>
        public static void ClearAllUndoInformation(Autodesk.AutoCAD.DatabaseServices.Database database) { }
    }
}

namespace Autodesk.Gis.Map.Platform
{
    public partial class AcMapLayer
    {
        /// <summary>Pending feature changes of the layer are held by the sync service stand-in: none here.</summary>
        public void DiscardFeatureChanges() { }
    }
}
