// Stand-in for the map host's grid (raster) layer pieces: the grid layer definition's stylization
// (Autodesk.Gis.ObjectModels.LayerDefinition), a new feature source document
// (Autodesk.Gis.ObjectModels.FeatureSource), resource data, the raster provider's description of a
// raster feature source (one feature class per raster file, or the classes its configuration
// names), unique layer and group names, and layers made from a layer definition resource.
// Plain: it writes and reads what the parts put in.
using System;
using System.Collections.ObjectModel;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using OSGeo.MapGuide;

namespace Autodesk.Gis.ObjectModels.LayerDefinition
{
    public partial class GridColor
    {
        public string ExplicitColor { get; set; }
        internal XElement ToXml() => new XElement("Color", new XElement("ExplicitColor", ExplicitColor ?? ""));
    }

    public partial class GridColorRule
    {
        public string LegendLabel { get; set; }
        public string Filter { get; set; }
        public GridColor Color { get; set; }
        internal XElement ToXml() => new XElement("ColorRule", new XElement("LegendLabel", LegendLabel ?? ""),
            Filter == null ? null : new XElement("Filter", Filter), Color?.ToXml());
    }

    public partial class GridColorRuleCollection : Collection<GridColorRule> { }

    public partial class HillShade
    {
        public string Band { get; set; }
        public double Azimuth { get; set; }
        public double Altitude { get; set; }
        internal XElement ToXml() => new XElement("HillShade", new XElement("Band", Band ?? ""), new XElement("Azimuth", Azimuth), new XElement("Altitude", Altitude));
    }

    public partial class GridColorStylization
    {
        public HillShade HillShade { get; set; }
        public GridColorRuleCollection ColorRules { get; set; }
        internal XElement ToXml() => new XElement("GridColorStyle", HillShade?.ToXml(), ColorRules?.Select(r => r.ToXml()));
    }

    public partial class GridSurfaceStylization
    {
        public string Band { get; set; }
        public string DefaultColor { get; set; }
        internal XElement ToXml() => new XElement("SurfaceStyle", new XElement("Band", Band ?? ""), new XElement("DefaultColor", DefaultColor ?? ""));
    }

    public partial class GridScaleRange
    {
        public GridSurfaceStylization SurfaceStyle { get; set; }
        public GridColorStylization ColorStyle { get; set; }
        public double RebuildFactor { get; set; }
        internal XElement ToXml() => new XElement("GridScaleRange", SurfaceStyle?.ToXml(), ColorStyle?.ToXml(), new XElement("RebuildFactor", RebuildFactor));
    }

    public partial class GridScaleRangeCollection : Collection<GridScaleRange> { }

    public partial class GridLayerDefinition
    {
        public GridLayerDefinition() : this(new XElement("GridLayerDefinition")) { }
        public GridScaleRangeCollection GridScaleRanges { get; set; }

        internal override void Write()
        {
            Element.Elements("GridScaleRange").Remove();
            if (GridScaleRanges != null) Element.Add(GridScaleRanges.Select(r => r.ToXml()));
        }
    }

    public partial class LayerDefinition
    {
        public LayerDefinition() : this("<LayerDefinition version=\"1.0.0\" />") { }
    }
}

namespace Autodesk.Gis.ObjectModels.FeatureSource
{
    public partial class NameValuePair
    {
        public string Name { get; set; }
        public string Value { get; set; }
    }

    public partial class NameValuePairCollection : Collection<NameValuePair>
    {
        public static implicit operator Dictionary<string, string>(NameValuePairCollection pairs)
            => pairs.ToDictionary(p => p.Name, p => p.Value);
    }

    public partial class FeatureSource
    {
        public FeatureSource() { }
        public string ConfigurationDocument { get; set; }
        public string LongTransaction { get; set; }

        public string Serialize(bool indent)
        {
            var root = new XElement("FeatureSource", new XAttribute("version", "1.0.0"), new XElement("Provider", Provider),
                Parameters.Select(p => new XElement("Parameter", new XElement("Name", p.Key), new XElement("Value", p.Value ?? ""))),
                ConfigurationDocument == null ? null : new XElement("ConfigurationDocument", ConfigurationDocument),
                LongTransaction == null ? null : new XElement("LongTransaction", LongTransaction));
            return root.ToString(indent ? SaveOptions.None : SaveOptions.DisableFormatting);
        }
    }
}

namespace OSGeo.MapGuide
{
    public partial class MgStringCollection
    {
        public static implicit operator System.Collections.Specialized.StringCollection(MgStringCollection names)
        {
            var result = new System.Collections.Specialized.StringCollection();
            foreach (var name in names) result.Add(name);
            return result;
        }
    }

    public partial class MgResourceService
    {
        private readonly Dictionary<string, byte[]> resourceData = new Dictionary<string, byte[]>(StringComparer.OrdinalIgnoreCase);

        public void SetResourceData(MgResourceIdentifier resource, string dataName, string dataType, MgByteReader data)
        {
            // The data type argument is ignored and the bytes are kept in memory under the
            // resource path joined to the data name, while the map server stores resource data by
            // its type as a file, a stream or a string.
            resourceData[resource.Resource + "#" + dataName] = data.ToArray();
            // Unlike the map server, storing any data here also rebuilds the feature schema of a
            // raster feature source, so its classes follow the uploaded configuration or the files
            // of its folder.
            DescribeRasterSource(resource);
        }

        /// <summary>
        /// A missing item throws a plain MgException here, where the map server throws its
        /// resource-data-not-found exception.
        /// </summary>
        public MgByteReader GetResourceData(MgResourceIdentifier resource, string dataName)
            => resourceData.TryGetValue(resource.Resource + "#" + dataName, out var d) ? new MgByteReader(d) : throw new MgException("Resource data not found: " + dataName);

        /// <summary>
        /// The raster provider's schema of a raster feature source: the feature classes its
        /// configuration document names, or one class per raster file of its folder.
        /// </summary>
        public void DescribeRasterSource(MgResourceIdentifier resource)
        {
            if (!ResourceExists(resource)) return;
            var def = new Autodesk.Gis.ObjectModels.FeatureSource.FeatureSource(GetResourceContent(resource).ToString());
            if (!string.Equals(def.Provider, "Autodesk.Raster", StringComparison.OrdinalIgnoreCase)) return;
            var classes = new List<string>();
            if (resourceData.TryGetValue(resource.Resource + "#config.xml", out var config))
                classes.AddRange(XDocument.Parse(System.Text.Encoding.UTF8.GetString(config)).Descendants("FeatureClass").Select(c => (string)c.Attribute("name")));
            else if (def.Parameters.TryGetValue("DefaultRasterFileLocation", out var location) && Directory.Exists(location))
                classes.AddRange(Directory.GetFiles(location).Select(f => Path.GetFileNameWithoutExtension(f)));
            var schema = new MgFeatureSchema("default", "");
            foreach (var c in classes.Distinct()) schema.GetClasses().Add(new MgClassDefinition { Name = c });
            Autodesk.Gis.Map.Platform.Utils.Util.FeatureService.ApplySchema(resource, schema);
        }
    }

    public partial class MgCoordinateSystemFactory
    {
        /// <summary>The stand-in holds no coordinate system library: no code converts to a WKT.</summary>
        public string ConvertEpsgCodeToWkt(int epsgCode) => "";
        /// <summary>
        /// Gives an empty string for every code, where the real factory returns the coordinate
        /// system's WKT or throws for a code it does not know.
        /// </summary>
        public string ConvertCoordinateSystemCodeToWkt(string code) => "";
    }
}

namespace Autodesk.Gis.Map.Platform
{
    public partial class AcMapLayer
    {
        /// <summary>A layer drawn from the layer definition resource: its feature source and class.</summary>
        public static AcMapLayer Create(MgResourceIdentifier layerDefinition, MgResourceService resourceService)
        {
            var layer = new AcMapLayer(layerDefinition, resourceService);
            var def = new Autodesk.Gis.ObjectModels.LayerDefinition.LayerDefinition(resourceService.GetResourceContent(layerDefinition).ToString());
            var grid = def.BaseLayerDefinition as Autodesk.Gis.ObjectModels.LayerDefinition.GridLayerDefinition;
            layer.FeatureSourceId = def.BaseLayerDefinition?.ResourceId ?? "";
            layer.FeatureClassName = grid?.FeatureName ?? (def.BaseLayerDefinition as Autodesk.Gis.ObjectModels.LayerDefinition.VectorLayerDefinition)?.FeatureName ?? "";
            return layer;
        }
    }
}

namespace Autodesk.Gis.Map.Platform.Utils
{
    public static partial class Util
    {
        /// <summary>The name itself when no layer of the map holds it, else the name with the first free number.</summary>
        public static string PopulateUniqueLayerName(MgMapBase map, string name)
        {
            string candidate = name;
            for (int n = 1; map.GetLayers().Contains(candidate); n++) candidate = name + n;
            return candidate;
        }

        public static string PopulateUniqueGroupName(MgMapBase map, string name)
        {
            string candidate = name;
            for (int n = 1; map.GetLayerGroups().Contains(candidate); n++) candidate = name + n;
            return candidate;
        }
    }
}
