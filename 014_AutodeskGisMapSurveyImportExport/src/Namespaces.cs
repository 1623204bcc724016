// Namespaces that the format files name in their using directives and that hold no other type of
// this assembly.
namespace Autodesk.Gis.Map.Survey.ImportExport.Commands { }
namespace Autodesk.Gis.Map.Survey.ImportExport.CommonUI { }
namespace Autodesk.Gis.Map.Survey.ImportExport.Utils { }
namespace Autodesk.Gis.Map.Survey.ImportExport.Windows { }
namespace Autodesk.Gis.Map.Utilities { }
