using System.Runtime.CompilerServices;

// The native classes of the map's feature engine, of FDO and of the drawing database that the grid
// points to. As in any mixed-mode assembly, a native class appears to managed code as an opaque
// value type; only pointers to it are used. DGEventHandler is the native reactor that forwards the
// engine's notifications to an IDGEventTarget.
[NativeCppClass]
internal struct IGWS
{
}

[NativeCppClass]
internal struct IGWSFeature
{
}

[NativeCppClass]
internal struct IGWSObject
{
}

[NativeCppClass]
internal struct IGWSMutableFeature
{
}

[NativeCppClass]
internal struct IGWSSession
{
}

[NativeCppClass]
internal struct IGWSQuery
{
}

[NativeCppClass]
internal struct IGWSQueryDefinition
{
}

[NativeCppClass]
internal struct IGWSLayerSource
{
}

[NativeCppClass]
internal struct IGWSFeatureReport
{
}

[NativeCppClass]
internal struct IGWSExtendedFeatureDescription
{
}

[NativeCppClass]
internal struct FdoIEnvelope
{
}

[NativeCppClass]
internal struct FdoPropertyDefinition
{
}

[NativeCppClass]
internal struct FdoStringCollection
{
}

[NativeCppClass]
internal struct AcDbObject
{
}

[NativeCppClass]
internal struct AcDbDatabase
{
}

[NativeCppClass]
internal struct DGEventHandler
{
}

/// <summary>Which attributes of a layer source change (native flags).</summary>
internal enum _EGwsLSAttributes
{
}

/// <summary>The data type of an FDO property (native enumeration).</summary>
internal enum FdoDataType
{
    FdoDataType_Boolean,
    FdoDataType_Byte,
    FdoDataType_DateTime,
    FdoDataType_Decimal,
    FdoDataType_Double,
    FdoDataType_Int16,
    FdoDataType_Int32,
    FdoDataType_Int64,
    FdoDataType_Single,
    FdoDataType_String,
    FdoDataType_BLOB,
    FdoDataType_CLOB
}
