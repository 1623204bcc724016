using System;
using System.Runtime.InteropServices;
using Microsoft.VisualC;
using Autodesk.ModelingService;
using OSGeo.FDO;
using OSGeo.FDO.Connections;
using OSGeo.FDO.Expression;
using OSGeo.FDO.Schema;
using OSGeo.FDO.Runtime;

namespace Autodesk.Gis.Map.Platform.ModelingService
{
    /// <summary>
    /// This interface extends the basic FDO interface to include additional methods.
    /// </summary>
    public class FdoRelationshipCollection : OSGeo.FDO.Runtime.Disposable, IFdoRelationshipCollection
    {
        /// <summary>
        /// Creates a FdoRelationshipCollection instance that is a cover for an unmanaged
        /// IAcMsFdoRelationshipCollection.
        /// </summary>
        /// <returns> FdoRelationshipCollection instance </returns>
        static internal FdoRelationshipCollection Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
        {
            // A zero native pointer yields null, so callers must test the result before use.
            if (IntPtr.Zero == unmanaged)
                return null;

            return new FdoRelationshipCollection(unmanaged, autoDelete);
        }

        /// <summary>
        /// Gets a pointer to the unmanaged object that is the implementation of this
        /// managed object.
        /// </summary>
        /// <returns> Implementation object pointer </returns>
        unsafe internal IAcMsFdoRelationshipCollection* GetImpObj()
        {
            // The returned pointer is owned by the Disposable base and is valid only until this
            // wrapper is disposed.
            IntPtr intPtrObj = this.UnmanagedObject;
            return (IAcMsFdoRelationshipCollection*)intPtrObj.ToPointer();
        }
        
        /// <summary>
        /// Constructs a default instance of an FdoRelationshipCollection for an unmanaged FdoRelationshipCollection object.
        /// </summary>
        protected FdoRelationshipCollection(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
            : base(unmanaged, autoDelete)
        {
        }

        /// <summary>
        /// Gets the unmanaged FdoRefCntPtr for this managed object.
        /// </summary>
        /// <returns> Pointer to the internal disposable object. </returns>
        public override unsafe IntPtr GetDisposableObject()
        {
            // Passes the implementation pointer to the Disposable base for its lifetime handling.
            IntPtr nativeObj = new IntPtr((void*)GetImpObj());
            return nativeObj;
        }
    }
	/// <summary>
	/// This interface extends the FDO interface to provide additional methods for working with a managed schema
	/// element.
	/// </summary>
	public class SchemaElement : OSGeo.FDO.Runtime.Disposable, ISchemaElement
	{
		/// <summary>
		/// Gets a pointer to the unmanaged object that is the implementation of this managed object.
		/// </summary>
		/// <returns> Implementation object pointer </returns>
		unsafe internal IAcMsSchemaElement* GetImpObj()
		{
			// Derived wrappers hide this with their own GetImpObj that casts the same
			// UnmanagedObject to a more specific native interface.
			IntPtr intPtrObj = this.UnmanagedObject;
			return (IAcMsSchemaElement*)intPtrObj.ToPointer();
		}

		/// <summary>
		/// This constructor is used when an implementation object pointer is available.
		/// </summary>
		protected SchemaElement(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
			: base(unmanaged, autoDelete)
		{
		}

		/// <summary>
		/// Gets the unmanaged FdoRefCntPtr for this managed object.
		/// </summary>
		/// <returns> Pointer to the internal disposable object. </returns>
		public override unsafe IntPtr GetDisposableObject()
		{
			// The base Disposable reaches the native object through this pointer.
			IntPtr nativeObj = new IntPtr((void*)GetImpObj());
			return nativeObj;
		}
	}
    /// <summary>
    /// A schema element wrapper over a native FDO relationship.
    /// </summary>
    public class FdoRelationship : SchemaElement, IFdoRelationship
    {
        /// <summary>
        /// Creates an FdoRelationship instance that is a cover for an unmanaged FdoRelationship object.
        /// </summary>
        /// <returns> FdoRelationship instance </returns>
        static internal FdoRelationship Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
        {
            // A zero native pointer yields null rather than a wrapper.
            if (IntPtr.Zero == unmanaged)
                return null;

            return new FdoRelationship(unmanaged, autoDelete);
        }

        /// <summary>
        /// Gets a pointer to the unmanaged object that is the implementation of this
        /// managed object.
        /// </summary>
        /// <returns> Implementation object pointer </returns>
        unsafe internal IAcMsFdoRelationship* GetImpObj()
        {
            IntPtr intPtrObj = this.UnmanagedObject;
            return (IAcMsFdoRelationship*)intPtrObj.ToPointer();
        }
        /// <summary>
        /// Constructs a default instance of an FdoRelationship for an unmanaged FdoRelationship object.
        /// </summary>
        protected FdoRelationship(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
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
}
