using System.Resources;

namespace Autodesk.Map.Catalog
{
    /// <summary>
    /// The strings of this plug-in (MetadataCatalogRes), read through one shared instance.
    /// </summary>
    internal class ResourceMgr
    {
        private readonly ResourceManager _pResourceManager = new ResourceManager("Autodesk.Map.Catalog.MetadataCatalogRes", typeof(ResourceMgr).Assembly);
        private static ResourceMgr _instance;

        public static ResourceMgr Instance
        {
            get { return _instance ?? (_instance = new ResourceMgr()); }
        }

        /// <summary>Never returns null: a missing key gives an empty string.</summary>
        public string GetString(string name)
        {
            return _pResourceManager.GetString(name) ?? string.Empty;
        }
    }
}
