// Stand-in for the map host's layer-file manager (Autodesk.Gis.Map.ResourceManager): its own assembly,
// since its namespace would hide the ResourceManager type from code in Autodesk.Gis.Map namespaces.
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using Autodesk.Gis.Map.Platform.Utils;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.ResourceManager
{
    /// <summary>Layer files: a package of repository resources written to one file.</summary>
    public partial class MapResourceManager
    {
        private static readonly MapResourceManager instance = new MapResourceManager();
        public static MapResourceManager GetInstance() => instance;
        public void Save(List<string> resourceIds, string layerFile)
            => new XElement("LayerFile", resourceIds.Select(id => new XElement("Resource", new XAttribute("id", id),
                XElement.Parse(Util.ResourceService.GetResourceContent(new MgResourceIdentifier(id)).ToString())))).Save(layerFile);
    }
}
