/*
 * Turns managed Modeling Service and FDO wrapper objects into typed pointers to the unmanaged
 * objects they cover, so that code calling native methods can pass them on. Every helper follows
 * one pattern. A null argument gives a null pointer. Otherwise the wrapper's UnmanagedObject
 * handle is turned into a raw pointer and cast to the matching native interface type. No helper
 * checks that the handle is non-zero or that the native object really has that type, so the cast
 * is correct only if the wrapper covers that type.
 */
using Autodesk.ModelingService;
using OSGeo.FDO;
using OSGeo.FDO.Connections;
using OSGeo.FDO.Expression;
using OSGeo.FDO.Commands;
using OSGeo.FDO.Filter;
using OSGeo.FDO.Schema;

namespace Autodesk.Gis.Map.Platform.ModelingService
{
    /// <summary>
    /// This class provides helper routines for converting managed objects to their
    /// unmanaged counterparts.
    /// </summary>
    class ConversionsToUnmanaged
    {
        /// <summary>
        /// The private constructor stops code outside the class from creating instances, which
        /// leaves only the static helpers usable.
        /// </summary>
        private ConversionsToUnmanaged()
        {
        }

        /// <summary>
        /// The FDO connection interface is cast to OSGeo.FDO.Runtime.Disposable to reach
        /// UnmanagedObject. An implementation that does not derive from that class throws
        /// InvalidCastException instead of returning a pointer.
        /// </summary>
        internal static unsafe FdoIConnection* ToFdoIConnection(OSGeo.FDO.Connections.IConnection iConnection)
        {
            // A null argument becomes a null pointer rather than an exception, so the native
            // callee must accept or reject null itself.
            if (null == iConnection)
            {
                return null;
            }
            return (FdoIConnection*)((OSGeo.FDO.Runtime.Disposable)iConnection).UnmanagedObject.ToPointer();
        }
		internal static unsafe IAcMsFdoClass* ToIAcMsFdoClass(IMsFdoClass iMsFdoClass)
		{
			if (null == iMsFdoClass)
			{
				return null;
			}
			return (IAcMsFdoClass*)iMsFdoClass.UnmanagedObject.ToPointer();
		}
		internal static unsafe IAcMsProperty* ToIAcMsProperty(IProperty iProperty)
		{
			if (null == iProperty)
			{
				return null;
			}
			return (IAcMsProperty*)iProperty.UnmanagedObject.ToPointer();
		}
		internal static unsafe IAcMsPropertyCollection* ToIAcMsPropertyCollection(IPropertyCollection iPropertyCollection)
		{
			if (null == iPropertyCollection)
			{
				return null;
			}
			return (IAcMsPropertyCollection*)iPropertyCollection.UnmanagedObject.ToPointer();
		}
		internal static unsafe IAcMsRelationship* ToIAcMsRelationship(IRelationship iRelationship)
		{
			if (null == iRelationship)
			{
				return null;
			}
			return (IAcMsRelationship*)iRelationship.UnmanagedObject.ToPointer();
		}
		internal static unsafe IAcMsFdoRelationship* ToIAcMsFdoRelationship(IFdoRelationship iRelationship)
		{
			if (null == iRelationship)
			{
				return null;
			}
			return (IAcMsFdoRelationship*)iRelationship.UnmanagedObject.ToPointer();
		}
		internal static unsafe IAcMsSchemaElement* ToIAcMsSchemaElement(ISchemaElement iSchemaElement)
		{
			if (null == iSchemaElement)
			{
				return null;
			}
			return (IAcMsSchemaElement*)iSchemaElement.UnmanagedObject.ToPointer();
		}
		internal static unsafe IAcMsClass* ToIAcMsClass(IMsClass iMsClass)
		{
			if (null == iMsClass)
			{
				return null;
			}
			return (IAcMsClass*)iMsClass.UnmanagedObject.ToPointer();
		}
		internal static unsafe IAcMsSchema* ToIAcMsSchema(ISchema iSchema)
		{
			if (null == iSchema)
			{
				return null;
			}
			return (IAcMsSchema*)iSchema.UnmanagedObject.ToPointer();
		}
		/// <summary>
		/// This uses the same Disposable cast as ToFdoIConnection. A Connection from this assembly
		/// passes the cast, because Connection derives from OSGeo.FDO.Runtime.Disposable.
		/// </summary>
		internal static unsafe IAcMsConnection* ToIAcMsConnection(global::Autodesk.ModelingService.IConnection iConnection)
		{
			if (null == iConnection)
			{
				return null;
			}
			return (IAcMsConnection*)((OSGeo.FDO.Runtime.Disposable)iConnection).UnmanagedObject.ToPointer();
		}
		internal static unsafe IAcMsObject* ToIAcMsObject(IMsObject iMsObject)
		{
			if (null == iMsObject)
			{
				return null;
			}
			return (IAcMsObject*)iMsObject.UnmanagedObject.ToPointer();
		}
		internal static unsafe IAcMsPropertyValue* ToIAcMsPropertyValue(IPropertyValue iPropertyValue)
		{
			if (null == iPropertyValue)
			{
				return null;
			}
			return (IAcMsPropertyValue*)iPropertyValue.UnmanagedObject.ToPointer();
		}
		internal static unsafe IAcMsObjectCollection* ToIAcMsObjectCollection(IMsObjectCollection iMsObjectCollection)
		{
			if (null == iMsObjectCollection)
			{
				return null;
			}
			return (IAcMsObjectCollection*)iMsObjectCollection.UnmanagedObject.ToPointer();
		}
		internal static unsafe IAcMsPropertyValueCollection* ToIAcMsPropertyValueCollection(IPropertyValueCollection iPropertyValueCollection)
		{
			if (null == iPropertyValueCollection)
			{
				return null;
			}
			return (IAcMsPropertyValueCollection*)iPropertyValueCollection.UnmanagedObject.ToPointer();
		}
		internal static unsafe IAcMsComponents* ToIAcMsComponents(IComponents iComponents)
		{
			if (null == iComponents)
			{
				return null;
			}
			return (IAcMsComponents*)iComponents.UnmanagedObject.ToPointer();
		}
		/// <summary>
		/// This returns the IAcMsUtilityClass pointer for a utility-class wrapper, using the same
		/// null check and cast as the other helpers.
		/// </summary>
		internal static unsafe IAcMsUtilityClass* ToIMsUtilityClass(IMsUtilityClass utilityClass)
		{
			if (null == utilityClass)
			{
				return null;
			}
			return (IAcMsUtilityClass*)utilityClass.UnmanagedObject.ToPointer();
		}
		/// <summary>
		/// This returns the IAcMsUtility pointer for a utility wrapper, using the same null check
		/// and cast.
		/// </summary>
		internal static unsafe IAcMsUtility* ToIMsUtility(IMsUtility utility)
		{
			if (null == utility)
			{
				return null;
			}
			return (IAcMsUtility*)utility.UnmanagedObject.ToPointer();
		}    }
}
