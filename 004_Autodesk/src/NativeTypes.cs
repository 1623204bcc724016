/*
 * Each struct is empty and marked NativeCppClass, so managed code knows neither its size nor its
 * members; it only holds and passes pointers, and the native side makes the calls.
 */
using System.Runtime.CompilerServices;

// The native modeling-service and FDO classes that the wrappers point to. As in any mixed-mode
// assembly, a native class appears to managed code as an opaque value type; only pointers to it
// are used.
[NativeCppClass]
internal struct FdoIConnection
{
}

[NativeCppClass]
internal struct IAcMsClass
{
}

[NativeCppClass]
internal struct IAcMsClassCollection
{
}

/// <summary>
/// AcMsGetClassFactory in ClassFactory returns a pointer of this type; since that method throws, no
/// such pointer is obtained in this program.
/// </summary>
[NativeCppClass]
internal struct IAcMsClassFactory
{
}

[NativeCppClass]
internal struct IAcMsClassOperationPlugin
{
}

[NativeCppClass]
internal struct IAcMsComponents
{
}

/// <summary>
/// The object a Connection covers; Connection's members throw instead of reaching it.
/// </summary>
[NativeCppClass]
internal struct IAcMsConnection
{
}

[NativeCppClass]
internal struct IAcMsConnectionCollection
{
}

[NativeCppClass]
internal struct IAcMsFdoClass
{
}

[NativeCppClass]
internal struct IAcMsFdoClassCollection
{
}

[NativeCppClass]
internal struct IAcMsFdoRelationship
{
}

[NativeCppClass]
internal struct IAcMsFdoRelationshipCollection
{
}

[NativeCppClass]
internal struct IAcMsLookupTable
{
}

[NativeCppClass]
internal struct IAcMsModelingService
{
}

[NativeCppClass]
internal struct IAcMsNextIdentifierGetter
{
}

[NativeCppClass]
internal struct IAcMsObject
{
}

[NativeCppClass]
internal struct IAcMsObjectCollection
{
}

[NativeCppClass]
internal struct IAcMsObjectReader
{
}

[NativeCppClass]
internal struct IAcMsProperty
{
}

[NativeCppClass]
internal struct IAcMsPropertyCollection
{
}

[NativeCppClass]
internal struct IAcMsPropertyValue
{
}

[NativeCppClass]
internal struct IAcMsPropertyValueCollection
{
}

/// <summary>
/// The read-only collections are structs of their own, so a pointer to one converts to or from a
/// pointer to its writable counterpart only by an explicit cast.
/// </summary>
[NativeCppClass]
internal struct IAcMsReadOnlyFdoClassCollection
{
}

[NativeCppClass]
internal struct IAcMsReadOnlyFdoRelationshipCollection
{
}

[NativeCppClass]
internal struct IAcMsReadOnlyPropertyCollection
{
}

[NativeCppClass]
internal struct IAcMsReadOnlyRelationshipCollection
{
}

[NativeCppClass]
internal struct IAcMsRelationship
{
}

[NativeCppClass]
internal struct IAcMsRelationshipCollection
{
}

[NativeCppClass]
internal struct IAcMsSchema
{
}

[NativeCppClass]
internal struct IAcMsSchemaCollection
{
}

[NativeCppClass]
internal struct IAcMsSchemaElement
{
}

[NativeCppClass]
internal struct IAcMsUtility
{
}

[NativeCppClass]
internal struct IAcMsUtilityClass
{
}

[NativeCppClass]
internal struct IAcMsUtilityClassCollection
{
}

[NativeCppClass]
internal struct IAcMsUtilityCollection
{
}
