using System;
using System.Runtime.InteropServices;
using Microsoft.VisualC;
using Autodesk.ModelingService;
using OSGeo.FDO.Schema;
using OSGeo.FDO.Runtime;

namespace Autodesk.Gis.Map.Platform.ModelingService
{
    /// <summary>
    /// This interface extends the basic FDO interface to include additional methods.
    /// </summary>
    public class MsFdoClass : SchemaElement, IMsFdoClass
    {
        /// <summary>
        /// Creates a MsFdoClass instance that is a cover for an unmanaged IAcMsFdoClass.
        /// </summary>
        /// <returns> MsFdoClass instance </returns>
        static internal MsFdoClass Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
        {
            // A zero native pointer yields null; otherwise autoDelete decides whether disposal
            // releases the native object.
            if (IntPtr.Zero == unmanaged)
                return null;

            return new MsFdoClass(unmanaged, autoDelete);
        }

        /// <summary>
        /// Gets a pointer to the unmanaged object that is the implementation of this
        /// managed object.
        /// </summary>
        /// <returns> Implementation object pointer </returns>
        unsafe internal IAcMsFdoClass* GetImpObj()
        {
            // The cast is unchecked, so the wrapper must only be created over a native
            // IAcMsFdoClass.
            IntPtr intPtrObj = this.UnmanagedObject;
            return (IAcMsFdoClass*)intPtrObj.ToPointer();
        }
        /// <summary>
        /// Constructs a default instance of a MsFdoClass.
        /// </summary>
        protected MsFdoClass(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
            : base(unmanaged, autoDelete)
        {
        }
        
        /// <summary>
        /// Gets the unmanaged Disposable object for this managed object.
        /// </summary>
        /// <returns> Pointer to the internal disposable object. </returns>
        public override unsafe IntPtr GetDisposableObject()
        {
            // Same pointer the base class stores in UnmanagedObject.
            IntPtr nativeObj = new IntPtr((void*)GetImpObj());
            return nativeObj;
        }
    }

    /// <summary>
    /// This interface extends the basic FDO interface to include additional methods.
    /// </summary>
    public class LookupTable : MsFdoClass, ILookupTable
    {
        /// <summary>
        /// Creates a LookupTable instance that is a cover for an unmanaged IAcMsLookupTable.
        /// </summary>
        /// <returns> LookupTable instance </returns>
        static internal LookupTable Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
        {

            // A zero native pointer yields null rather than a wrapper.
            if (IntPtr.Zero == unmanaged)
                return null;

            return new LookupTable(unmanaged, autoDelete);
        }

        /// <summary>
        /// Gets a pointer to the unmanaged object that is the implementation of this
        /// managed object.
        /// </summary>
        /// <returns> Implementation object pointer </returns>
        unsafe  internal IAcMsLookupTable* GetImpObj ()
        {
            // Hides the MsFdoClass version; the same native pointer is viewed as a lookup table,
            // so it must have been created over one.
            IntPtr intPtrObj = this.UnmanagedObject;
            return (IAcMsLookupTable*)intPtrObj.ToPointer();
        }
        
        /// <summary>
        /// Constructs a default instance of a LookupTable.
        /// </summary>
        protected LookupTable(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
            : base(unmanaged, autoDelete)
        {
        }
        
        /// <summary>
        /// Gets the unmanaged Disposable object for this managed object.
        /// </summary>
        /// <returns> Pointer to the internal disposable object. </returns>
        public override unsafe IntPtr GetDisposableObject()
        {
            // Same pointer as UnmanagedObject, reached through the lookup table view.
            IntPtr nativeObj = new IntPtr((void*) GetImpObj());
            return nativeObj;
        }
    }

	/// <summary>
	/// This interface extends the basic FDO interface to include additional methods.
	/// </summary>
	public class MsClassCollection : OSGeo.FDO.Runtime.Disposable, IMsClassCollection
	{
		/// <summary>
        /// Creates a MsClassCollection instance that is a cover for an unmanaged IAcMsClassCollection. 
		/// </summary>
		/// <returns> MsClassCollection instance </returns>
		static internal MsClassCollection Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
		{
			// A zero native pointer yields null instead of an empty collection wrapper.
			if (IntPtr.Zero == unmanaged)
				return null;

			return new MsClassCollection(unmanaged, autoDelete);
		}

		/// <summary>
        /// Gets a pointer to the unmanaged  IAcMsClassCollection object that is the implementation of this
		/// managed object.
		/// </summary>
		/// <returns> Implementation object pointer </returns>
		unsafe internal IAcMsClassCollection* GetImpObj()
		{
            // Valid only until this wrapper is disposed.
            IntPtr intPtrObj = this.UnmanagedObject;
			return (IAcMsClassCollection*)intPtrObj.ToPointer();
		}
        
        /// <summary>
        /// Constructs a default instance of a MsClassCollection.
        /// </summary>
		protected MsClassCollection(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
			: base(unmanaged, autoDelete)
		{
		}
        
		/// <summary>
		/// Gets the unmanaged Disposable object for this managed object.
		/// </summary>
		/// <returns> Pointer to the internal disposable object. </returns>
        public override unsafe IntPtr GetDisposableObject()
		{
            // Hands the implementation pointer to the Disposable base.
            IntPtr nativeObj = new IntPtr((void*) GetImpObj());
            return nativeObj;
		}
	}

    /// <summary>
    /// This interface extends the basic FDO interface to include additional methods.
    /// </summary>
    public class MsClass : SchemaElement, IMsClass
    {
        /// <summary>
        /// Creates a MsClass instance that is a cover for an unmanaged IAcMsClass. 
        /// </summary>
        /// <returns> MsClass instance </returns>
        static internal MsClass Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
        {
            // A zero native pointer yields null rather than a wrapper.
            if (IntPtr.Zero == unmanaged)
                return null;

            return new MsClass(unmanaged, autoDelete);
        }

        /// <summary>
        /// Gets a pointer to the unmanaged object that is the implementation of this
        /// managed object.
        /// </summary>
        /// <returns> Implementation object pointer </returns>
        unsafe  internal IAcMsClass* GetImpObj()
        {
            // Unlike its siblings this class does not override GetDisposableObject, so the
            // SchemaElement override, which reads the same UnmanagedObject, is used.
            IntPtr intPtrObj = this.UnmanagedObject;
            return (IAcMsClass*)intPtrObj.ToPointer();
        }
        
        /// <summary>
        /// Constructs a default instance of a MsClass.
        /// </summary>
        protected MsClass(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
            : base(unmanaged, autoDelete)
        {

        }
    }
}
