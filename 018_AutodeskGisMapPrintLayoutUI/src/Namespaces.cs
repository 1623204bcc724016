// Namespaces that the files name in their using directives and that hold no type this part uses.
namespace Autodesk.Gis.Map.Constants { }
namespace Autodesk.Gis.Map.Interop { }
namespace Autodesk.Gis.Map.ObjectData { }
namespace Autodesk.Gis.Map.Utilities { }
namespace Autodesk.Gis.Map.Platform.Layers { }
