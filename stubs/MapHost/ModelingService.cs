// Stand-in for the map host's modeling service contracts (Autodesk.ModelingService): the interfaces
// that the managed modeling-service wrappers (part 004) implement, with the members that are
// called on them, and the relationship modes.
using System;

namespace Autodesk.ModelingService
{
    public interface IComponents
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IFdoRelationship
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IMsClass
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IMsFdoClass
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IMsObject
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IMsObjectCollection
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IProperty
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IPropertyCollection
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IPropertyValue
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IPropertyValueCollection
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IRelationship
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface ISchema
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface ISchemaElement
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IClassOperationPlugin
    {
    }

    public interface IConnection
    {
    }

    public interface IConnectionCollection
    {
    }

    public interface IFdoRelationshipCollection
    {
    }

    public interface ILookupTable
    {
    }

    public interface IModelingService
    {
    }

    public interface IMsClassCollection
    {
    }

    public interface IMsFdoClassCollection
    {
    }

    public interface IMsObjectReader
    {
    }

    public interface IMsUtility
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IMsUtilityClass
    {
        IntPtr UnmanagedObject { get; }
    }

    public interface IMsUtilityClassCollection
    {
    }

    public interface IMsUtilityCollection
    {
    }

    public interface INextIdentifierGetter
    {
    }

    public interface IReadOnlyFdoRelationshipCollection
    {
    }

    public interface IReadOnlyMsFdoClassCollection
    {
    }

    public interface IReadOnlyPropertyCollection
    {
    }

    public interface IReadOnlyRelationshipCollection
    {
    }

    public interface IRelationshipCollection
    {
    }

    public interface ISchemaCollection
    {
    }

    /// <summary>
    /// These modes declare no values in this stub, so only the default zero exists, while the host
    /// library's enums name each mode.
    /// </summary>
    public enum CloneMode
    {
    }

    public enum CloneBackwardsMode
    {
    }

    public enum ExtractMode
    {
    }

    public enum ExtractBackwardsMode
    {
    }
}
