// Host namespaces that the files import but take nothing from; declared here so that the imports
// resolve without a stand-in type for each.
namespace Autodesk.Gis.Map.Constants { }
namespace Autodesk.Gis.Map.ObjectData { }
namespace OSGeo.FDO.Geometry { }
namespace OSGeo.FDO.Commands.DataStore { }
namespace OSGeo.FDO.Commands.Feature { }
namespace OSGeo.FDO.Commands.Schema { }
