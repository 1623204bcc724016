namespace Autodesk.Gis.Map.Survey.UI.Utils
{
    /// <summary>Where a coordinate system offered in a combo box comes from.</summary>
    internal enum CoordinateSystemType
    {
        DWG,
        LastUsed,
        DataStore
    }
}

namespace Autodesk.Gis.Map.Survey.ImportExport
{
    /// <summary>The kind of survey object a tree node holds.</summary>
    public enum SurveyObjectType
    {
        Project,
        Network,
        PointGroup,
        Point,
        Figure
    }
}

namespace Autodesk.Gis.Map.Shared.AsciiImport
{
    /// <summary>Asked by an ASCII import between records whether the user cancelled it.</summary>
    public interface ICancelHandler
    {
        bool IsOperationCanceled { get; }
    }
}

// Namespaces that the files name in their using directives and that hold no type of their own.
namespace Autodesk.Gis.Map.US.Survey.Common { }
namespace Autodesk.Gis.Map.ImportExport { }
namespace Autodesk.Gis.Map.Utilities { }
