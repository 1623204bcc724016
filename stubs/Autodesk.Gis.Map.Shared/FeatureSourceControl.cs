// Stand-in for the map host's shared feature-source picker (Autodesk.Gis.Map.Shared): a list of the
// feature sources in the map server stand-in's repository, filtered by provider.
using System.Collections.Generic;
using System.Linq;
using Autodesk.Gis.Map.Platform.Utils;
using Autodesk.Gis.Map.Shared.UI;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.Shared
{
    /// <summary>The shared helpers of the map host's UI; the parts that name it hold their own.</summary>
    public static partial class Utils { }
}

namespace Autodesk.Gis.Map.Shared.UI
{
    public partial class FeatureSchemaInfo
    {
        public FeatureSchemaInfo(string name) { Name = name; }
        public string Name { get; }
    }
}

namespace Autodesk.Gis.Map.Shared.WPFControls
{
    using Autodesk.Gis.Map.Shared.UI;

    /// <summary>A feature source of the repository and the schemas it holds.</summary>
    public partial class FeatureSource
    {
        public FeatureSource(MgResourceIdentifier resourceId, string provider, IEnumerable<string> schemas)
        {
            ResourceId = resourceId.ToString(); Provider = provider;
            Schemas = schemas.Select(s => new FeatureSchemaInfo(s)).ToList();
        }
        public string ResourceId { get; }
        public string Provider { get; }
        public IList<FeatureSchemaInfo> Schemas { get; }
        public string Name => new MgResourceIdentifier(ResourceId).GetName();
        public override string ToString() => ResourceId;
    }

    public enum DesiredFSInfo { FeatureSourcesOnly, FeatureSourcesAndClasses }

    public partial class FeatureSourceControl : System.Windows.Controls.ListBox
    {
        public DesiredFSInfo DesiredFeatureSourceInfo { get; set; }
        public List<string> FilterProviders { get; set; } = new List<string>();
        public string FeatureClassName { get; set; }
        public string CoordSysWKT { get; set; }
        public FeatureSource SelectedFeatureSource => SelectedItem as FeatureSource;

        /// <summary>Lists the repository's feature sources whose provider the filter names.</summary>
        public void LoadFeatureSources()
        {
            Items.Clear();
            foreach (var fs in AvailableFeatureSources(FilterProviders)) Items.Add(fs);
        }

        public static IEnumerable<FeatureSource> AvailableFeatureSources(IList<string> providers)
        {
            foreach (var id in Util.ResourceService.Resources.Where(r => r.EndsWith(".FeatureSource")))
            {
                var resId = new MgResourceIdentifier(id);
                var def = new Autodesk.Gis.ObjectModels.FeatureSource.FeatureSource(Util.ResourceService.GetResourceContent(resId).ToString());
                if (providers != null && providers.Count > 0 && !providers.Any(p => def.Provider.StartsWith(p, System.StringComparison.OrdinalIgnoreCase))) continue;
                yield return new FeatureSource(resId, def.Provider, Util.FeatureService.GetSchemas(resId));
            }
        }
    }
}
