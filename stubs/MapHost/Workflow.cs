// Stand-in for the map host pieces that the workflow parts (022, 031) call: feature source
// definitions and their resource ids, the connection test, reading the features of a class,
// selections, layer groups, and the data-connect plug-ins that edit a provider's connection
// parameters. Plain: it holds what is put in and answers from it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security;
using System.Text;
using OSGeo.MapGuide;

namespace OSGeo.MapGuide
{
    public static partial class MgFeatureGeometricType
    {
        public const int Point = 1, Curve = 2, Surface = 4, Solid = 8;

        /// <summary>The flags of a schema's space-separated geometric type names ("point curve surface").</summary>
        public static int FromNames(string names)
        {
            int flags = 0;
            foreach (var n in (names ?? "").Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries))
                switch (n.ToLowerInvariant()) { case "point": flags |= Point; break; case "curve": flags |= Curve; break; case "surface": flags |= Surface; break; case "solid": flags |= Solid; break; }
            return flags;
        }
    }

    public partial class MgFeatureQueryOptions : MgDisposable
    {
        public string Filter { get; private set; } = "";
        public void SetFilter(string filter) => Filter = filter ?? "";
    }

    /// <summary>Reads the features of one class, row by row.</summary>
    public partial class MgFeatureReader : MgDisposable
    {
        private readonly MgClassDefinition classDefinition;
        private readonly IList<MgPropertyCollection> rows;
        private int index = -1;
        public MgFeatureReader(MgClassDefinition classDefinition, IList<MgPropertyCollection> rows) { this.classDefinition = classDefinition; this.rows = rows; }
        public bool ReadNext() => ++index < rows.Count;
        public MgClassDefinition GetClassDefinition() => classDefinition;
        private MgPropertyCollection Row => rows[index];
        private object ValueOf(string name) => Row.Contains(name) ? Row.GetItem(name).Value : null;
        public bool IsNull(string name) => ValueOf(name) == null;
        public int GetPropertyType(string name)
        {
            var def = classDefinition.GetProperties().Contains(name) ? classDefinition.GetProperties().GetItem(name) : null;
            if (def is MgDataPropertyDefinition d) return d.DataType;
            return def is MgGeometricPropertyDefinition ? MgPropertyType.Geometry : MgPropertyType.String;
        }
        /// <summary>
        /// A property that is null or missing reads as 0, false or an empty string here, whereas
        /// MapGuide's reader throws on a null value.
        /// </summary>
        public string GetString(string name) => Convert.ToString(ValueOf(name));
        public bool GetBoolean(string name) => Convert.ToBoolean(ValueOf(name));
        public short GetInt16(string name) => Convert.ToInt16(ValueOf(name));
        public int GetInt32(string name) => Convert.ToInt32(ValueOf(name));
        public long GetInt64(string name) => Convert.ToInt64(ValueOf(name));
        public float GetSingle(string name) => Convert.ToSingle(ValueOf(name));
        public double GetDouble(string name) => Convert.ToDouble(ValueOf(name));
        public DateTime GetDateTime(string name) => Convert.ToDateTime(ValueOf(name));
        public void Close() { }
    }

    public partial class MgFeatureService
    {
        /// <summary>The features of a class ("Schema:Class", or a class name found in any schema).</summary>
        public MgFeatureReader SelectFeatures(MgResourceIdentifier resource, string className, MgFeatureQueryOptions options)
        {
            MgClassDefinition cls = null;
            var parts = (className ?? "").Split(':');
            foreach (var s in SchemasOf(resource))
                if (parts.Length == 2 ? s.Name == parts[0] && s.GetClasses().Contains(parts[1]) : s.GetClasses().Contains(className))
                    cls = s.GetClasses().GetItem(parts[parts.Length - 1]);
            if (cls == null) throw new MgException("Class not found: " + className);
            // The query options, including the filter, are ignored and every feature of the class
            // is returned, where MapGuide's SelectFeatures returns only the features that match
            // the filter.
            return new MgFeatureReader(cls, Features(resource, cls.GetName()));
        }
    }

    public partial class MgReadOnlyLayerCollection : MgLayerCollection { }

    /// <summary>Selected features: the keys of the selected features of each layer.</summary>
    public partial class MgSelectionBase : MgDisposable
    {
        private readonly Dictionary<MgLayerBase, List<MgPropertyCollection>> selected = new Dictionary<MgLayerBase, List<MgPropertyCollection>>();
        public void AddFeature(MgLayerBase layer, MgPropertyCollection feature)
        {
            if (!selected.TryGetValue(layer, out var list)) selected[layer] = list = new List<MgPropertyCollection>();
            list.Add(feature);
        }
        public MgReadOnlyLayerCollection GetLayers()
        {
            var layers = new MgReadOnlyLayerCollection();
            foreach (var l in selected.Keys) layers.Add(l);
            return layers;
        }
        /// <summary>
        /// The class name and mappedOnly are ignored, and the rows are only the keys given to
        /// AddFeature, whereas MapGuide reads the selected features from their feature source.
        /// </summary>
        public MgFeatureReader GetSelectedFeatures(MgLayerBase layer, string className, bool mappedOnly)
            => new MgFeatureReader(layer.GetClassDefinition(), selected.TryGetValue(layer, out var list) ? list : new List<MgPropertyCollection>());
    }
}

namespace Autodesk.Gis.Map.Platform
{
    public partial class AcMapLayerGroup : MgLayerGroup
    {
        public AcMapLayerGroup(string name) : base(name) { }
    }

    public partial class AcMapFeatureService
    {
        /// <summary>
        /// Whether the feature source's data can be reached: a file or folder named by its File or
        /// DefaultFileLocation parameter must exist; other providers must log in with its parameters.
        /// </summary>
        public bool TestConnection(MgResourceIdentifier featureSource)
        {
            if (!Utils.Util.ResourceService.ResourceExists(featureSource)) return false;
            var def = new Autodesk.Gis.ObjectModels.FeatureSource.FeatureSource(Utils.Util.ResourceService.GetResourceContent(featureSource).ToString());
            string location;
            if (def.Parameters.TryGetValue("File", out location) || def.Parameters.TryGetValue("DefaultFileLocation", out location))
                return File.Exists(location) || Directory.Exists(location);
            try
            {
                var conn = OSGeo.FDO.ClientServices.FeatureAccessManager.GetConnectionManager().CreateConnection(def.Provider);
                foreach (var p in def.Parameters) conn.ConnectionInfo.ConnectionProperties.SetProperty(p.Key, p.Value);
                conn.Open();
                conn.Close();
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}

namespace Autodesk.Gis.Map.Platform.Utils
{
    public static partial class Util
    {
        /// <summary>A feature source document for the provider with the given name/value pairs; pairs without a name are left out.</summary>
        public static string CreateFeatureSourceDefinition(string provider, string[] nameValues)
        {
            var sb = new StringBuilder("<?xml version=\"1.0\" encoding=\"UTF-8\"?>\n<FeatureSource version=\"1.0.0\">\n");
            sb.Append("  <Provider>").Append(SecurityElement.Escape(provider)).Append("</Provider>\n");
            for (int i = 0; nameValues != null && i < nameValues.Length; i += 2)
            {
                if (string.IsNullOrEmpty(nameValues[i])) continue;
                string value = i + 1 < nameValues.Length ? nameValues[i + 1] : null;
                sb.Append("  <Parameter>\n    <Name>").Append(SecurityElement.Escape(nameValues[i])).Append("</Name>\n    <Value>")
                  .Append(SecurityElement.Escape(value ?? "")).Append("</Value>\n  </Parameter>\n");
            }
            return sb.Append("</FeatureSource>\n").ToString();
        }

        /// <summary>The library id of the feature source of a file or folder: Library://name.FeatureSource.</summary>
        public static string ToResourceId(FileSystemInfo file) => "Library://" + Path.GetFileNameWithoutExtension(file.Name) + ".FeatureSource";

        public static string ToUniqueResourceId(FileSystemInfo file) => GenerateUniqueResId(ToResourceId(file));

        /// <summary>The id itself when free, else the first free one with a number after the name.</summary>
        public static string GenerateUniqueResId(string resourceId)
        {
            if (!ResourceService.ResourceExists(new MgResourceIdentifier(resourceId))) return resourceId;
            int dot = resourceId.LastIndexOf('.');
            for (int n = 1; ; n++)
            {
                string id = resourceId.Substring(0, dot) + n + resourceId.Substring(dot);
                if (!ResourceService.ResourceExists(new MgResourceIdentifier(id))) return id;
            }
        }
    }
}

namespace Autodesk.Gis.Map.DataConnect.UI
{
    public interface IDataConnectPlugin
    {
        string ProviderName { get; }
    }

    /// <summary>A provider's connection parameters as the data-connect dialog edits them.</summary>
    public class BaseDataConnectPlugin : IDataConnectPlugin
    {
        public BaseDataConnectPlugin(string providerName) { ProviderName = providerName; }
        public string ProviderName { get; private set; }
        public bool TwoStageConnect { get; set; }
        public IDictionary ConnectionParameters { get; set; } = new Hashtable();
        public IDictionary ConnectionParametersStageTwo { get; set; } = new Hashtable();
    }

    public class DataConnectionPluginFactory
    {
        public static DataConnectionPluginFactory Instance { get; } = new DataConnectionPluginFactory();
        private readonly Dictionary<string, IDataConnectPlugin> plugins = new Dictionary<string, IDataConnectPlugin>(StringComparer.OrdinalIgnoreCase);
        public IDataConnectPlugin GetConnectionPlugin(string providerName)
        {
            if (!plugins.TryGetValue(providerName ?? "", out var plugin)) plugins[providerName ?? ""] = plugin = new BaseDataConnectPlugin(providerName);
            return plugin;
        }
    }
}

namespace OSGeo.MapGuide
{
    public partial class MgResourceIdentifier
    {
        public string Name => GetName();
    }

    public partial class MgLayerCollection
    {
        public void CopyTo(MgLayerBase[] array, int index) { foreach (var layer in this) array[index++] = layer; }
    }
}
