// Stand-in for the map server API (OSGeo.MapGuide): resource identifiers, an in-memory resource
// repository, byte readers, layers and their feature class definitions, holding what is put in.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace OSGeo.MapGuide
{
    public partial class MgException : Exception
    {
        public MgException(string message) : base(message) { }
        public string GetExceptionMessage() => Message;
        /// <summary>
        /// Returns only the message in this stub, while the server's exception adds details beyond
        /// the message text.
        /// </summary>
        public string GetDetails() => Message;
    }

    public static partial class MgServiceType
    {
        public const int ResourceService = 0, DrawingService = 1, FeatureService = 2, MappingService = 3, RenderingService = 4, TileService = 5, KmlService = 6, ProfilingService = 10;
    }

    public static partial class MgFeaturePropertyType
    {
        public const int DataProperty = 100, ObjectProperty = 101, GeometricProperty = 102, AssociationProperty = 103, RasterProperty = 104;
    }

    public static partial class MgPropertyType
    {
        public const int Null = 0, Boolean = 1, Byte = 2, DateTime = 3, Single = 4, Double = 5, Int16 = 6, Int32 = 7, Int64 = 8, String = 9, Blob = 10, Clob = 11, Feature = 12, Geometry = 13, Raster = 14;
    }

    public partial class MgDisposable : IDisposable
    {
        /// <summary>
        /// Releases nothing here, where the server API frees the native object it wraps.
        /// </summary>
        public virtual void Dispose() { }
    }

    public partial class MgResourceIdentifier : MgDisposable
    {
        /// <summary>
        /// Accepts any string, and null as empty, where the server's identifier rejects a malformed
        /// repository path with an exception.
        /// </summary>
        public MgResourceIdentifier(string resource) { Resource = resource ?? ""; }
        public string Resource { get; }
        /// <summary>The name between the last slash and the type suffix, as in Library://Folder/Name.Type.</summary>
        public string GetName() { var s = Resource.Substring(Resource.LastIndexOf('/') + 1); int dot = s.LastIndexOf('.'); return dot < 0 ? s : s.Substring(0, dot); }
        public string GetResourceType() { int dot = Resource.LastIndexOf('.'); return dot < 0 ? "" : Resource.Substring(dot + 1); }
        public string GetPath() { var s = Resource.Substring(Resource.IndexOf("//", StringComparison.Ordinal) + 2); int slash = s.LastIndexOf('/'); return slash < 0 ? "" : s.Substring(0, slash); }
        public string ToString(bool full) => Resource;
        public override string ToString() => Resource;
        public override bool Equals(object obj) => obj is MgResourceIdentifier r && r.Resource == Resource;
        public override int GetHashCode() => Resource.GetHashCode();
    }

    public partial class MgByteReader : MgDisposable
    {
        private readonly byte[] bytes;
        public MgByteReader(byte[] bytes) { this.bytes = bytes ?? new byte[0]; }
        public MgByteReader(string content, string mimeType) : this(Encoding.UTF8.GetBytes(content ?? "")) { MimeType = mimeType; }
        public string MimeType { get; } = "text/xml";
        public long GetLength() => bytes.Length;
        public byte[] ToArray() => (byte[])bytes.Clone();
        public override string ToString() => Encoding.UTF8.GetString(bytes);
    }

    public partial class MgByteSource : MgDisposable
    {
        private readonly byte[] bytes;
        public MgByteSource(byte[] buffer, int length) { bytes = buffer.Take(length).ToArray(); }
        public MgByteSource(string file) { bytes = System.IO.File.ReadAllBytes(file); }
        public string MimeType { get; set; } = "text/xml";
        public MgByteReader GetReader() => new MgByteReader(bytes);
    }

    public partial class MgService : MgDisposable { }

    /// <summary>The resource repository: content of each resource by its identifier.</summary>
    public partial class MgResourceService : MgService
    {
        private readonly Dictionary<string, byte[]> content = new Dictionary<string, byte[]>(StringComparer.OrdinalIgnoreCase);
        public bool ResourceExists(MgResourceIdentifier resource) => resource != null && content.ContainsKey(resource.Resource);
        public MgByteReader GetResourceContent(MgResourceIdentifier resource)
        {
            // Throws a plain MgException in this stub, not the server's resource-not-found
            // exception.
            if (!ResourceExists(resource)) throw new MgException("Resource not found: " + resource);
            return new MgByteReader(content[resource.Resource]);
        }
        public void SetResource(MgResourceIdentifier resource, MgByteReader newContent, MgByteReader header)
        {
            if (newContent != null) content[resource.Resource] = newContent.ToArray();
            else if (!content.ContainsKey(resource.Resource)) content[resource.Resource] = new byte[0];
        }
        /// <summary>
        /// A resource that is not held is silently ignored here, where the server throws that it
        /// was not found.
        /// </summary>
        public void DeleteResource(MgResourceIdentifier resource) => content.Remove(resource.Resource);
        public IEnumerable<string> Resources => content.Keys.ToList();
    }

    public partial class MgPropertyDefinition : MgDisposable
    {
        public MgPropertyDefinition(string name, int propertyType) { Name = name; PropertyType = propertyType; }
        public string Name { get; set; }
        public int PropertyType { get; }
        public string Description { get; set; } = "";
        public string GetName() => Name;
        public int GetPropertyType() => PropertyType;
    }

    public partial class MgDataPropertyDefinition : MgPropertyDefinition
    {
        public MgDataPropertyDefinition(string name) : base(name, MgFeaturePropertyType.DataProperty) { }
        public int DataType { get; set; } = MgPropertyType.String;
        public bool ReadOnly { get; set; }
        public bool Nullable { get; set; } = true;
        public int Length { get; set; }
        public int GetDataType() => DataType;
        public bool GetReadOnly() => ReadOnly;
    }

    public partial class MgGeometricPropertyDefinition : MgPropertyDefinition
    {
        public MgGeometricPropertyDefinition(string name) : base(name, MgFeaturePropertyType.GeometricProperty) { }
    }

    public partial class MgPropertyDefinitionCollection : MgDisposable, ICollection<MgPropertyDefinition>
    {
        private readonly List<MgPropertyDefinition> items = new List<MgPropertyDefinition>();
        public int Count => items.Count;
        public bool IsReadOnly => false;
        public int GetCount() => items.Count;
        public MgPropertyDefinition GetItem(int index) => items[index];
        public MgPropertyDefinition GetItem(string name) => items.First(p => p.Name == name);
        public bool Contains(string name) => items.Any(p => p.Name == name);
        public void Add(MgPropertyDefinition item) => items.Add(item);
        public void Clear() => items.Clear();
        public bool Contains(MgPropertyDefinition item) => items.Contains(item);
        public void CopyTo(MgPropertyDefinition[] array, int arrayIndex) => items.CopyTo(array, arrayIndex);
        public bool Remove(MgPropertyDefinition item) => items.Remove(item);
        public IEnumerator<MgPropertyDefinition> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public partial class MgClassDefinition : MgDisposable
    {
        private readonly MgPropertyDefinitionCollection properties = new MgPropertyDefinitionCollection();
        private readonly MgPropertyDefinitionCollection identity = new MgPropertyDefinitionCollection();
        public MgClassDefinition() { }
        public MgClassDefinition(string qualifiedName) { var p = qualifiedName.Split(':'); if (p.Length == 2) { SchemaName = p[0]; Name = p[1]; } else Name = qualifiedName; }
        public string Name { get; set; } = "";
        public string SchemaName { get; set; } = "";
        public string DefaultGeometryPropertyName { get; set; } = "";
        /// <summary>The qualified name, Schema:Class.</summary>
        public string GetName() => string.IsNullOrEmpty(SchemaName) ? Name : SchemaName + ":" + Name;
        public void SetName(string name) => Name = name;
        public MgPropertyDefinitionCollection GetProperties() => properties;
        public MgPropertyDefinitionCollection GetIdentityProperties() => identity;
        public string GetDefaultGeometryPropertyName() => DefaultGeometryPropertyName;
    }

    public partial class MgLayerBase : MgDisposable
    {
        /// <summary>
        /// The resource service is ignored, so the feature source, class and names stay at their
        /// defaults until set, whereas the server's layer reads them from the layer definition.
        /// </summary>
        public MgLayerBase(MgResourceIdentifier layerDefinition, MgResourceService resourceService) { LayerDefinition = layerDefinition; }
        public string Name { get; set; } = "";
        public string LegendLabel { get; set; } = "";
        public bool Visible { get; set; } = true;
        public bool Selectable { get; set; } = true;
        public bool DisplayInLegend { get; set; } = true;
        public MgResourceIdentifier LayerDefinition { get; set; }
        public string FeatureSourceId { get; set; } = "";
        public string FeatureClassName { get; set; } = "";
        public MgLayerGroup Group { get; set; }
        public MgClassDefinition ClassDefinition { get; set; } = new MgClassDefinition();
        public int RefreshCount { get; private set; }
        public string GetName() => Name;
        public void SetName(string name) => Name = name;
        public string GetFeatureSourceId() => FeatureSourceId;
        public string GetFeatureClassName() => FeatureClassName;
        public MgResourceIdentifier GetLayerDefinition() => LayerDefinition;
        public MgLayerGroup GetGroup() => Group;
        public void SetGroup(MgLayerGroup group) => Group = group;
        public MgClassDefinition GetClassDefinition() => ClassDefinition;
        /// <summary>
        /// Returns the layer name in this stub, where the server gives each layer a generated
        /// unique id apart from its name.
        /// </summary>
        public string GetObjectId() => Name;
        /// <summary>
        /// Only counts the calls here, and nothing is redrawn.
        /// </summary>
        public void ForceRefresh() => RefreshCount++;
        public bool IsVisible() => Visible;
        public void SetVisible(bool visible) => Visible = visible;
    }

    public partial class MgLayerGroup : MgDisposable
    {
        public MgLayerGroup(string name) { Name = name; }
        public string Name { get; set; }
        public string LegendLabel { get; set; } = "";
        public bool Visible { get; set; } = true;
        public bool DisplayInLegend { get; set; } = true;
        public bool ExpandInLegend { get; set; }
        public MgLayerGroup Group { get; set; }
        public string GetName() => Name;
        public void SetName(string name) => Name = name;
        public MgLayerGroup GetGroup() => Group;
        public void SetGroup(MgLayerGroup group) => Group = group;
        public bool GetVisible() => Visible;
        public void SetVisible(bool visible) => Visible = visible;
        public string GetObjectId() => Name;
    }

    /// <summary>A named collection in insertion order, as the map's layer and group lists are.</summary>
    public partial class MgNamedCollection<T> : MgDisposable, IEnumerable<T> where T : class
    {
        private readonly List<T> items = new List<T>();
        private readonly Func<T, string> name;
        public MgNamedCollection(Func<T, string> name) { this.name = name; }
        public int Count => items.Count;
        public int GetCount() => items.Count;
        public bool Contains(string n) => items.Any(i => string.Equals(name(i), n, StringComparison.OrdinalIgnoreCase));
        public bool Contains(T item) => items.Contains(item);
        public T GetItem(int index) => items[index];
        public T GetItem(string n) => items.FirstOrDefault(i => string.Equals(name(i), n, StringComparison.OrdinalIgnoreCase)) ?? throw new MgException("Object not found: " + n);
        public int IndexOf(string n) => items.FindIndex(i => string.Equals(name(i), n, StringComparison.OrdinalIgnoreCase));
        public int IndexOf(T item) => items.IndexOf(item);
        public void Add(T item) => items.Add(item);
        public void Insert(int index, T item) => items.Insert(index, item);
        public bool Remove(T item) => items.Remove(item);
        public void RemoveAt(int index) => items.RemoveAt(index);
        public void Clear() => items.Clear();
        public IEnumerator<T> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public partial class MgLayerCollection : MgNamedCollection<MgLayerBase>
    {
        public MgLayerCollection() : base(l => l.Name) { }
    }

    public partial class MgLayerGroupCollection : MgNamedCollection<MgLayerGroup>
    {
        public MgLayerGroupCollection() : base(g => g.Name) { }
    }

    public partial class MgMapBase : MgDisposable
    {
        private readonly MgLayerCollection layers = new MgLayerCollection();
        private readonly MgLayerGroupCollection groups = new MgLayerGroupCollection();
        public string Name { get; set; } = "";
        public string GetName() => Name;
        public MgLayerCollection GetLayers() => layers;
        public MgLayerGroupCollection GetLayerGroups() => groups;
        public string GetObjectId() => Name;
    }
}
