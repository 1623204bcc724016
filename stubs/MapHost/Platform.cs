// Stand-in for the map host's platform API (Autodesk.Gis.Map.Platform and its Utils and Interop
// namespaces): the current map with its layers, the services of the map server stand-in, and the
// display-management link between a layer and its drawing object. Plain: it holds what is put in.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Autodesk.AutoCAD.DatabaseServices;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map
{
    /// <summary>The map host's application services: the name of the map host product.</summary>
    public static partial class HostMapApplicationServices
    {
        public static string ProductName => "Map host";
    }
}

namespace Autodesk.Gis.Map.Platform
{
    public partial class AcMapResourceService : MgResourceService { }

    public static partial class AcMapCoreServiceType
    {
        public const int ResourceService = MgServiceType.ResourceService, FeatureService = MgServiceType.FeatureService;
    }

    /// <summary>The feature service of the map host, with the FDO connection behind each feature source.</summary>
    public partial class AcMapFeatureService : MgFeatureService
    {
        public OSGeo.FDO.ClientServices.Connection GetFdoConnection(MgResourceIdentifier featureSource)
        {
            var def = new Autodesk.Gis.ObjectModels.FeatureSource.FeatureSource(Utils.Util.ResourceService.GetResourceContent(featureSource).ToString());
            return (OSGeo.FDO.ClientServices.Connection)OSGeo.FDO.ClientServices.FeatureAccessManager.GetConnectionManager().CreateConnection(def.Provider);
        }
    }

    public partial class AcMapLayer : MgLayerBase
    {
        public AcMapLayer(MgResourceIdentifier layerDefinition, MgResourceService resourceService) : base(layerDefinition, resourceService) { }
    }

    public partial class AcMapMap : MgMapBase
    {
        private static readonly List<AcMapMap> maps = new List<AcMapMap>();
        private static AcMapMap current;
        public AcMapMap() { }
        public AcMapMap(string name) { Name = name; }
        /// <summary>The map of the active drawing; one named after it is made when none is set.</summary>
        public static AcMapMap GetCurrentMap()
        {
            if (current == null) { current = new AcMapMap("Map1"); maps.Add(current); }
            return current;
        }
        public static void SetCurrentMap(AcMapMap map) { if (!maps.Contains(map)) maps.Add(map); current = map; }
        public static IList<AcMapMap> Maps => maps;
        public void AddLayer(AcMapLayer layer) => GetLayers().Add(layer);
        public void RemoveLayer(MgLayerBase layer) => GetLayers().Remove(layer);
    }

    public static partial class AcMapServiceFactory
    {
        private static readonly Dictionary<int, MgService> services = new Dictionary<int, MgService> { [MgServiceType.ResourceService] = new AcMapResourceService(), [MgServiceType.FeatureService] = new AcMapFeatureService() };
        public static MgService GetService(int serviceType) => services.TryGetValue(serviceType, out var s) ? s : null;
        public static void SetService(int serviceType, MgService service) => services[serviceType] = service;
    }
}

namespace Autodesk.Gis.Map.Platform.Utils
{
    public static partial class Util
    {
        public static byte[] StringToBytes(string text) => Encoding.UTF8.GetBytes(text ?? "");
        public static MgResourceService ResourceService => (MgResourceService)Autodesk.Gis.Map.Platform.AcMapServiceFactory.GetService(MgServiceType.ResourceService);
        public static MgFeatureService FeatureService => (MgFeatureService)Autodesk.Gis.Map.Platform.AcMapServiceFactory.GetService(MgServiceType.FeatureService);
        public static Autodesk.AutoCAD.EditorInput.Editor AcadEditor => Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor;
    }
}

namespace Autodesk.Gis.Map.Platform.Interop
{
    /// <summary>The link between a map layer and the drawing object that displays it.</summary>
    public static partial class AcMapDisplayManagementService
    {
        private static readonly Dictionary<MgLayerBase, ObjectId> elements = new Dictionary<MgLayerBase, ObjectId>();
        public static ObjectId GetDMElementFromLayer(Autodesk.Gis.Map.Platform.AcMapLayer layer) => elements.TryGetValue(layer, out var id) ? id : ObjectId.Null;
        public static void SetDMElementOfLayer(MgLayerBase layer, ObjectId element) => elements[layer] = element;
    }
}

namespace ManagedInternal
{
    /// <summary>The host's native helper for a layer's primary feature class, here over the current map's layers.</summary>
    public static partial class LayerHelper
    {
        /// <summary>The two-call pattern of the native call: with <paramref name="fill"/> false it reports the count.</summary>
        public static bool GetPrimaryFeatureClassPropertyNames(string layerName, bool fill, string[] propNames, ref int size)
        {
            var layers = Autodesk.Gis.Map.Platform.AcMapMap.GetCurrentMap().GetLayers();
            if (!layers.Contains(layerName)) { size = 0; return false; }
            var names = layers.GetItem(layerName).GetClassDefinition().GetProperties().Select(p => p.Name).ToArray();
            if (!fill) { size = names.Length; return true; }
            if (propNames == null || propNames.Length < names.Length) return false;
            Array.Copy(names, propNames, names.Length);
            size = names.Length;
            return true;
        }
    }
}

