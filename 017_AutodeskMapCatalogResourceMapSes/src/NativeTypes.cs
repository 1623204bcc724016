using System.Runtime.CompilerServices;

// The native classes that the map-session storage points to: the map's feature engine (IGWS), the
// drawing database and its object ids, and an FDO class definition. As in any mixed-mode assembly, a
// native class appears to managed code as an opaque value type; only pointers to it are used.
// MapSessionEventHandler is the native reactor that forwards the engine's notifications to the storage.
[NativeCppClass]
public struct IGWS
{
}

[NativeCppClass]
public struct AcDbDatabase
{
}

[NativeCppClass]
public struct AcDbObjectId
{
}

[NativeCppClass]
public struct FdoClassDefinition
{
}

[NativeCppClass]
public struct MapSessionEventHandler
{
}

/// <summary>Which attributes of a feature source change (native flags).</summary>
public enum _EGwsFSAttributes
{
}

/// <summary>Which attributes of a layer source change (native flags).</summary>
public enum _EGwsLSAttributes
{
}

// The namespaces of the mixed-mode wrappers over those native classes; the node files import them.
namespace Autodesk.Map.Catalog.Resource.MapSession.CppWrapper
{
}

namespace Autodesk.Map.Catalog.Resource.MapSession.CStructWrapper
{
}
