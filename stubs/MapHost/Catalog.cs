// Stand-in for the map host's catalog resource framework (Autodesk.Map.Catalog.Resource) and its
// metadata service (Autodesk.Map.Metadata): resource nodes in a tree, the export filter, and a
// service that holds metadata records and the list of metadata providers, as they are put in.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Forms;
using Autodesk.Map.Metadata.Common;
using Autodesk.Map.Metadata.Common.Collections;

namespace Autodesk.Map.Metadata.Common.Collections
{
    public partial class GenericCollection<T> : Collection<T>
    {
        public GenericCollection() { }
        public GenericCollection(IList<T> items) : base(items) { }
    }
}

namespace Autodesk.Map.Metadata.Common
{
    public partial interface IComposite
    {
        string DisplayName { get; }
        bool HasChildren { get; }
        GenericCollection<IComposite> Items { get; }
        IComposite Parent { get; }
    }
}

namespace Autodesk.Map.Catalog.Resource
{
    public enum ResourceType
    {
        Unknown, MetadataDefinition, FeatureSource, ObjectClass, FeatureClass, AttributeDefinition, FeatureClassGeometry,
        ForeignKeyConstraint, PrimaryKeyConstraint, Layer, Map, MapSession, Classification, ClassificationSet,
        FeatureConnectionBlock, FeatureSchemaContent, FeatureConnectionResource, FeatureResource, FeatureClassResource,
        SchemaResource, SchemaDefinitionResource, RasterResource, MapResource, LayerResource
    }

    public enum ResourceStorageState { Unopened, Opened, Closed }

    public partial class ResourceURI
    {
        public ResourceURI(string protocol, string host, string path, string localPath) { Protocol = protocol; Host = host; Path = path; LocalPath = localPath; }
        public string Protocol { get; }
        public string Host { get; }
        public string Path { get; }
        public string LocalPath { get; }
        public override string ToString() => Protocol + "://" + Host + "/" + Path;
    }

    public partial interface IResourceStorage
    {
        ResourceStorageState State { get; }
    }

    /// <summary>A node of the catalog: its type, name, parent and children.</summary>
    public partial class Resource : IComposite, IDisposable
    {
        protected IResourceStorage _storage;
        protected ResourceURI _identifer;
        protected GenericCollection<IComposite> _items;
        private string displayName;
        protected IComposite _parent;
        private bool initialized;

        public Resource(ResourceType type, string displayName) { _items = new ResourceItems(this); Type = type; this.displayName = displayName; }
        protected Resource(IResourceStorage storage, ResourceURI identifier, ResourceType type)
        {
            _items = new ResourceItems(this); _storage = storage; _identifer = identifier; Type = type; displayName = identifier?.Path;
        }
        protected ResourceType _type;
        public ResourceType Type { get => _type; protected set => _type = value; }
        public ResourceURI Identifer => _identifer;
        public virtual string DisplayName { get => displayName; set => displayName = value; }
        public virtual bool HasChildren => Items.Count > 0;
        protected bool _isAvailable = true;
        public virtual bool IsAvailable { get => _isAvailable; set => _isAvailable = value; }
        public virtual GenericCollection<IComposite> Items { get { Initialize(); return _items; } }
        public virtual IComposite Parent { get => _parent; set => _parent = value; }
        public virtual string GetCIPType() => Type.ToString();
        /// <summary>Runs OnInitialize once, the first time the children are asked for.</summary>
        public void Initialize() { if (initialized) return; initialized = true; OnInitialize(); }
        public bool IsInitialized => initialized;
        protected virtual void OnInitialize() { }
        public Resource Add(Resource child) { child.Parent = this; _items.Add(child); return child; }
        public virtual void Dispose() { }
        public override string ToString() => DisplayName;
    }

    /// <summary>What an export of catalog resources takes: all items of the chosen kinds, or the selected item only.</summary>
    public partial class ResourceExportFilter
    {
        public bool IsExportFeatureSource { get; set; }
        public bool IsExportObjectClass { get; set; }
        public bool IsExportLayer { get; set; }
        public bool IsExportSelected { get; set; }
    }
}

namespace Autodesk.Map.Metadata
{
    /// <summary>A metadata record of one catalog resource: named fields with their values.</summary>
    public partial class Metadata
    {
        public Metadata(string resourcePath) { ResourcePath = resourcePath; }
        public string ResourcePath { get; }
        public Dictionary<string, string> Fields { get; } = new Dictionary<string, string>();
    }

    /// <summary>The metadata service: the catalog roots, the metadata records and the providers, as they are put in.</summary>
    public partial class MetadataService
    {
        public static MetadataService Instance { get; } = new MetadataService();
        public bool IsInitialized { get; private set; }
        public List<string> Providers { get; } = new List<string>();
        public string ActiveProvider { get; set; }
        private readonly GenericCollection<IComposite> catalog = new GenericCollection<IComposite>();
        /// <summary>The catalog's roots: those of the storages the framework connects for the active drawing, and what is put in.</summary>
        public GenericCollection<IComposite> Catalog { get { Autodesk.Map.Catalog.Resource.CatalogFramework.ConnectActiveDrawing(catalog); return catalog; } }
        private readonly Dictionary<string, Metadata> records = new Dictionary<string, Metadata>(StringComparer.OrdinalIgnoreCase);

        /// <summary>Readies the service; with <paramref name="reinitialize"/> it starts over from no records.</summary>
        public bool Initialize(bool reinitialize)
        {
            if (reinitialize) records.Clear();
            IsInitialized = true;
            return true;
        }
        public void SetMetadata(Metadata metadata) => records[metadata.ResourcePath] = metadata;
        public Metadata GetMetadata(string resourcePath) => records.TryGetValue(resourcePath, out var m) ? m : null;

        /// <summary>The providers editor: lists the providers, adds, removes and sets the active one.</summary>
        public object CreateMetadataOptionsEditor()
        {
            var form = new Form { Text = "Metadata Providers", Size = new System.Drawing.Size(420, 300), StartPosition = FormStartPosition.CenterScreen };
            var list = new ListBox { Dock = DockStyle.Fill };
            var name = new TextBox { Dock = DockStyle.Bottom };
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36 };
            void Fill() { list.Items.Clear(); foreach (var p in Providers) list.Items.Add(p == ActiveProvider ? p + " (active)" : p); }
            var add = new Button { Text = "Add" }; add.Click += (s, e) => { if (name.Text.Length > 0 && !Providers.Contains(name.Text)) Providers.Add(name.Text); Fill(); };
            var remove = new Button { Text = "Remove" }; remove.Click += (s, e) => { if (list.SelectedIndex >= 0) { var p = Providers[list.SelectedIndex]; Providers.Remove(p); if (ActiveProvider == p) ActiveProvider = null; } Fill(); };
            var active = new Button { Text = "Set Active" }; active.Click += (s, e) => { if (list.SelectedIndex >= 0) ActiveProvider = Providers[list.SelectedIndex]; Fill(); };
            var close = new Button { Text = "Close", DialogResult = DialogResult.OK };
            buttons.Controls.AddRange(new Control[] { add, remove, active, close });
            form.Controls.Add(list); form.Controls.Add(name); form.Controls.Add(buttons);
            form.AcceptButton = close;
            Fill();
            return form;
        }
    }
}
