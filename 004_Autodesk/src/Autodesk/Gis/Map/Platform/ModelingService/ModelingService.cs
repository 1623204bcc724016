using System;
using Microsoft.VisualC;
using System.Runtime.InteropServices;
using Autodesk.ModelingService;
using OSGeo.FDO.Schema;
using OSGeo.FDO.Common;
using OSGeo.FDO.Runtime;

namespace Autodesk.Gis.Map.Platform.ModelingService
{
    /// <summary>
    /// This interface extends the basic FDO interface to include additional methods.
    /// </summary>
    public class ModelingService : OSGeo.FDO.Runtime.Disposable, IModelingService
    {
        /// <summary>
        /// Factory method for creating a ModelingService instance.  We do not want to 
        /// create multiple instances.
        /// </summary>
        /// <returns> ModelingService instance </returns>
        internal static ModelingService Create()
        {
            // Constructed with no native pointer argument; callers reach it only through
            // ClassFactory.GetModelingServiceInstance.
            return new ModelingService();
        }

        /// <summary>
        /// Gets a pointer to the unmanaged object that is the implementation of this
        /// managed object.
        /// </summary>
        /// <returns> Implementation object pointer </returns>
        unsafe internal IAcMsModelingService* GetImpObj ()
        {
            // Cast is unchecked; the pointer is whatever the Disposable base holds.
            IntPtr intPtrObj = this.UnmanagedObject;
            return (IAcMsModelingService*)intPtrObj.ToPointer();
        }
        
        /// <summary>
        /// Gets the unmanaged Disposable object for this managed object.
        /// </summary>
        /// <returns> Pointer to the internal disposable object. </returns>
        public override unsafe IntPtr GetDisposableObject()
        {
      
            // Returns the same pointer held in UnmanagedObject.
            IntPtr nativeObj = new IntPtr((void*) GetImpObj());
            return nativeObj;
        }
    }
    public sealed partial class ClassFactory
    {
        /// <summary>
        /// Returns one shared service instance, created on first call and kept for the life of the
        /// process; the null check and assignment are not synchronized.
        /// </summary>
        public static IModelingService GetModelingServiceInstance()
        {
            if (_modelingServiceSingleton == null)
            {
                _modelingServiceSingleton = ModelingService.Create();
            }

            return _modelingServiceSingleton;
        }
        /// <summary>
        /// Reads the native class factory through the exported AcMsGetClassFactory function.
        /// </summary>
        private static unsafe IAcMsClassFactory* GetUnmanagedClassFactory()
        {
            IAcMsClassFactory* pClassFactory = AcMsGetClassFactory();
            return pClassFactory;
        }

        /// <summary>
        /// Private so the class is used only through its static members.
        /// </summary>
        private ClassFactory()
        {
        }
        /// <summary>
        /// Starts null so the first call to GetModelingServiceInstance creates the service.
        /// </summary>
        private static IModelingService _modelingServiceSingleton = null;
    }
    /// <summary>
    /// This interface extends the basic FDO interface to include additional methods.
    /// </summary>
    public class MsObject : OSGeo.FDO.Runtime.Disposable, IMsObject
    {
        /// <summary>
        /// Creates an MsObject instance that is a cover for an unmanaged IAcMsObject. 
        /// </summary>
        /// <returns> MsObject instance </returns>
        static internal MsObject Create(IntPtr unmanaged, 
            [MarshalAs(UnmanagedType.U1)] bool autoDelete)
        {
            // A zero native pointer yields null rather than a wrapper.
            if (IntPtr.Zero == unmanaged)
                return null;

            return new MsObject(unmanaged, autoDelete);
        }

        /// <summary>
        /// Gets a pointer to the unmanaged object that is the implementation of this
        /// managed object.
        /// </summary>
        /// <returns> Implementation object pointer </returns>
        unsafe internal IAcMsObject* GetImpObj ()
        {
            // The cast is unchecked, so the wrapper must only cover a native IAcMsObject.
            IntPtr intPtrObj = this.UnmanagedObject;
            return (IAcMsObject*)intPtrObj.ToPointer();
        }
        
        /// <summary>
        /// Constructs a default instance of an MsObject.
        /// </summary>
        protected MsObject(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
            : base(unmanaged, autoDelete)
        {
        }
    }
	/// <summary>
	/// This interface extends the FDO Schema interface to provide additional methods for working with 
	/// Modeling Service schemas.
	/// </summary>
		public class Schema : SchemaElement, ISchema
	{
		/// <summary>
		/// Creates a Schema instance that is a cover for an unmanaged Schema object.
		/// </summary>
		/// <returns> Schema instance </returns>
		static internal Schema Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
		{
			// A zero native pointer yields null rather than a schema wrapper.
			if (IntPtr.Zero == unmanaged)
				return null;

			return new Schema(unmanaged, autoDelete);
		}

		/// <summary>
		/// Gets a pointer to the unmanaged object that is the implementation of this
		/// managed object.
		/// </summary>
		/// <returns> Implementation object pointer </returns>
		unsafe internal IAcMsSchema* GetImpObj()
		{
			// Hides SchemaElement.GetImpObj with a schema-typed view of the same pointer.
			IntPtr intPtrObj = this.UnmanagedObject;
			return (IAcMsSchema*)intPtrObj.ToPointer();
		}
		/// <summary>
		/// Constructs a default instance of an Schema for an unmanaged Schema object.
		/// </summary>
		protected Schema(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
			: base(unmanaged, autoDelete)
		{
		}

		/// <summary>
		/// Gets the unmanaged FdoRefCntPtr for this managed object.
		/// </summary>
		/// <returns> Pointer to the internal disposable object. </returns>
		public override unsafe IntPtr GetDisposableObject()
		{
			// Same pointer as UnmanagedObject, passed to the Disposable base.
			IntPtr nativeObj = new IntPtr((void*)GetImpObj());
			return nativeObj;
		}
	}

	/// <summary>
	/// This interface extends the basic FDO interface to include additional methods.
	/// </summary>
	public class SchemaCollection : OSGeo.FDO.Runtime.Disposable, ISchemaCollection
	{
		/// <summary>
		/// Creates a SchemaCollection instance that is a cover for an unmanaged IAcMsSchemaCollection. 
		/// </summary>
		/// <returns> SchemaCollection instance </returns>
		static internal SchemaCollection Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
		{
			// A zero native pointer yields null rather than a collection wrapper.
			if (IntPtr.Zero == unmanaged)
				return null;

			return new SchemaCollection(unmanaged, autoDelete);
		}

		/// <summary>
		/// Gets a pointer to the unmanaged object that is the implementation of this
		/// managed object.
		/// </summary>
		/// <returns> Implementation object pointer </returns>
		unsafe internal IAcMsSchemaCollection* GetImpObj()
		{
			IntPtr intPtrObj = this.UnmanagedObject;
			return (IAcMsSchemaCollection*)intPtrObj.ToPointer();
		}
		/// <summary>
		/// Constructs a default instance of an Schema Collection.
		/// </summary>
		protected SchemaCollection(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
			: base(unmanaged, autoDelete)
		{
		}

		/// <summary>
		/// Gets the unmanaged FdoRefCntPtr for this managed object.
		/// </summary>
		/// <returns> Pointer to the internal disposable object. </returns>
		public override unsafe IntPtr GetDisposableObject()
		{
			// Hands the implementation pointer to the Disposable base.
			IntPtr nativeObj = new IntPtr((void*)GetImpObj());
			return nativeObj;
		}
	}
	/// <summary>
	/// This interface extends the FDO property definition interface to include additional methods
	/// supporting Modeling Service properties.
	/// </summary>
	public class Property : SchemaElement, IProperty
	{
		/// <summary>
		/// Creates a Property instance that is a cover for an unmanaged IAcMsProperty. 
		/// </summary>
		/// <returns> Property cover instance </returns>
		static internal Property Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
		{
			// A zero native pointer yields null rather than a property wrapper.
			if (IntPtr.Zero == unmanaged)
				return null;

			return new Property(unmanaged, autoDelete);
		}

		/// <summary>
		/// Gets a pointer to the unmanaged object that is the implementation of this
		/// managed object.
		/// </summary>
		/// <returns> Implementation object pointer </returns>
		unsafe internal IAcMsProperty* GetImpObj()
		{
			// Hides SchemaElement.GetImpObj with a property-typed view of the same pointer.
			IntPtr intPtrObj = this.UnmanagedObject;
			return (IAcMsProperty*)intPtrObj.ToPointer();
		}

		/// <summary>
		/// Constructs a default instance of a Property.
		/// </summary>
		protected Property(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
			: base(unmanaged, autoDelete)
		{
		}

		/// <summary>
		/// Gets the unmanaged FdoRefCntPtr for this managed object.
		/// </summary>
		/// <returns> Pointer to the internal disposable object. </returns>
		public override unsafe IntPtr GetDisposableObject()
		{
			IntPtr nativeObj = new IntPtr((void*)GetImpObj());
			return nativeObj;
		}
	}
	/// <summary>
	/// This interface extends the FDO expression value interface to include additional methods
	/// as required for a value of a Modeling Service managed property.
	/// </summary>
		public class PropertyValue : OSGeo.FDO.Runtime.Disposable, IPropertyValue
	{
		/// <summary>
		/// Creates a PropertyValue instance that is a cover for an unmanaged IAcMsPropertyValue. 
		/// </summary>
		/// <returns> PropertyValue instance </returns>
		static internal PropertyValue Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
		{
			// A zero native pointer yields null rather than a value wrapper.
			if (IntPtr.Zero == unmanaged)
				return null;

			return new PropertyValue(unmanaged, autoDelete);
		}

		/// <summary>
		/// Gets a pointer to the unmanaged object that is the implementation of this
		/// managed object.
		/// </summary>
		/// <returns> Implementation object pointer </returns>
		unsafe internal IAcMsPropertyValue* GetImpObj()
		{
			IntPtr intPtrObj = this.UnmanagedObject;
			return (IAcMsPropertyValue*)intPtrObj.ToPointer();
		}
		/// <summary>
		/// Constructs a default instance of a PropertyValue.
		/// </summary>
		protected PropertyValue(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
			: base(unmanaged, autoDelete)
		{
		}

		/// <summary>
		/// Gets the unmanaged FdoRefCntPtr for this managed object.
		/// </summary>
		/// <returns> Pointer to the internal disposable object. </returns>
		public override unsafe IntPtr GetDisposableObject()
		{
			// Returns the same pointer held in UnmanagedObject.
			IntPtr nativeObj = new IntPtr((void*)GetImpObj());
			return nativeObj;
		}
	}

	/// <summary>
	/// This interface extends the FDO interface to include additional methods.
	/// </summary>
	public class PropertyCollection : OSGeo.FDO.Runtime.Disposable, IPropertyCollection
	{
		/// <summary>
		/// Creates a PropertyCollection instance that is a cover for an unmanaged 
        /// IAcMsPropertyCollection. 
		/// </summary>
		/// <returns> PropertyCollection instance </returns>
		static internal PropertyCollection Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
		{
			// A zero native pointer yields null rather than a collection wrapper.
			if (IntPtr.Zero == unmanaged)
				return null;

			return new PropertyCollection(unmanaged, autoDelete);
		}

		/// <summary>
        /// Gets a pointer to the unmanaged object that is the implementation of this
		/// managed object.
		/// </summary>
		/// <returns> Implementation object pointer </returns>
		unsafe internal IAcMsPropertyCollection* GetImpObj()
		{
            IntPtr intPtrObj = this.UnmanagedObject;
			return (IAcMsPropertyCollection*)intPtrObj.ToPointer();
		}

		/// <summary>
        /// Constructs a default instance of a PropertyCollection.
		/// </summary>
		protected PropertyCollection(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
			: base(unmanaged, autoDelete)
		{
		}

		/// <summary>
		/// Gets the unmanaged FdoRefCntPtr for this managed object.
		/// </summary>
		/// <returns> Pointer to the internal disposable object. </returns>
		public override unsafe IntPtr GetDisposableObject()
		{
			IntPtr nativeObj = new IntPtr((void*)GetImpObj());
			return nativeObj;
		}
	}
    /// <summary>
    /// A schema element wrapper over a native modeling service relationship, distinct from
    /// FdoRelationship.
    /// </summary>
    public class Relationship :  SchemaElement, IRelationship
    {
        /// <summary>
        /// Creates a Relationship instance that is a cover for an unmanaged Relationship object.
        /// </summary>
        /// <returns> Relationshipinstance </returns>
        static internal Relationship Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
        {
            // A zero native pointer yields null rather than a wrapper.
            if (IntPtr.Zero == unmanaged)
                return null;

            return new Relationship(unmanaged, autoDelete);
        }

        /// <summary>
        /// Gets a pointer to the unmanaged object that is the implementation of this
        /// managed object.
        /// </summary>
        /// <returns> Implementation object pointer </returns>
        unsafe  internal IAcMsRelationship* GetImpObj ()
        {
            // Hides SchemaElement.GetImpObj with a relationship-typed view of the same pointer.
            IntPtr intPtrObj = this.UnmanagedObject;
            return (IAcMsRelationship*)intPtrObj.ToPointer();
        }
        /// <summary>
        /// Constructs a default instance of a Relationship.
        /// </summary>
        protected Relationship(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
            : base(unmanaged, autoDelete)
        {
        }

        /// <summary>
        /// Gets the unmanaged FdoRefCntPtr for this managed object.
        /// </summary>
        /// <returns> Pointer to the internal disposable object. </returns>
        public override unsafe IntPtr GetDisposableObject()
        {
            IntPtr nativeObj = new IntPtr((void*)GetImpObj());
            return nativeObj;
        }
    }
    /// <summary>
    /// This interface extends the basic FDO interface to include additional methods.
    /// </summary>
    public class RelationshipCollection : OSGeo.FDO.Runtime.Disposable, IRelationshipCollection
    {
        /// <summary>
        /// Creates a RelationshipCollection instance that is a cover for an unmanaged
        /// IAcMsRelationshipCollection.
        /// </summary>
        /// <returns> RelationshipCollection instance </returns>
        static internal RelationshipCollection Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
        {
            // A zero native pointer yields null rather than a collection wrapper.
            if (IntPtr.Zero == unmanaged)
                return null;

            return new RelationshipCollection(unmanaged, autoDelete);
        }

        /// <summary>
        /// Gets a pointer to the unmanaged object that is the implementation of this
        /// managed object.
        /// </summary>
        /// <returns> Implementation object pointer </returns>
        unsafe internal IAcMsRelationshipCollection* GetImpObj()
        {
            IntPtr intPtrObj = this.UnmanagedObject;
            return (IAcMsRelationshipCollection*)intPtrObj.ToPointer();
        }
        
        /// <summary>
        /// Constructs a default instance of an RelationshipCollection for an unmanaged RelationshipCollection object.
        /// </summary>
        protected RelationshipCollection(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
            : base(unmanaged, autoDelete)
        {
        }
        
        /// <summary>
        /// Gets the unmanaged FdoRefCntPtr for this managed object.
        /// </summary>
        /// <returns> Pointer to the internal disposable object. </returns>
        public override unsafe IntPtr GetDisposableObject()
        {
            IntPtr nativeObj = new IntPtr((void*)GetImpObj());
            return nativeObj;
        }
    }

    /// <summary>
    /// This interface extends the basic FDO interface to include additional methods.
    /// </summary>
    public class MsFdoClassCollection : OSGeo.FDO.Runtime.Disposable, IMsFdoClassCollection
    {
        /// <summary>
        /// Creates a MsFdoClassCollection instance that is a cover for an unmanaged IAcMsFdoClassCollection.
        /// </summary>
        /// <returns> MsFdoClassCollection instance </returns>
        static internal MsFdoClassCollection Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
        {
            // A zero native pointer yields null rather than a collection wrapper.
            if (IntPtr.Zero == unmanaged)
                return null;

            return new MsFdoClassCollection(unmanaged, autoDelete);
        }

        /// <summary>
        /// Gets a pointer to the unmanaged object that is the implementation of this
        /// managed object.
        /// </summary>
        /// <returns> Implementation object pointer </returns>
        unsafe internal IAcMsFdoClassCollection* GetImpObj()
        {
            IntPtr intPtrObj = this.UnmanagedObject;
            return (IAcMsFdoClassCollection*)intPtrObj.ToPointer();
        }
        
        /// <summary>
        /// Constructs a default instance of an IAcMsFdoClassCollection .
        /// </summary>
        protected MsFdoClassCollection(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
            : base(unmanaged, autoDelete)
        {
        }
        
        /// <summary>
        /// Gets the unmanaged FdoRefCntPtr for this managed object.
        /// </summary>
        /// <returns> Pointer to the internal disposable object. </returns>
        public override unsafe IntPtr GetDisposableObject()
        {
            // Hands the implementation pointer to the Disposable base.
            IntPtr nativeObj = new IntPtr((void*)GetImpObj());
            return nativeObj;
        }
    }
}
