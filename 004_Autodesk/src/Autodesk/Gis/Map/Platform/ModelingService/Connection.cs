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
	/// Contains methods for creating instances of managed objects and ModelingService
	/// unmanaged classes.
	/// </summary>
	public sealed class ObjectFactory
	{
		private ObjectFactory()
		{
		}
	}

	/// <summary>
	/// This interface extends the basic FDO interface to include additional methods.
	/// </summary>
	public class ConnectionCollection : OSGeo.FDO.Runtime.Disposable, IConnectionCollection
	{
		/// <summary>
		/// Creates a ConnectionCollection instance that is a cover for an unmanaged
		/// IAcMsConnectionCollection. 
		/// </summary>
		/// <returns> ConnectionCollection instance </returns>
        static internal ConnectionCollection Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
		{
            // A zero pointer means there is no native object, so callers get null rather than a
            // wrapper around nothing.
            if (IntPtr.Zero == unmanaged)
                return null;

            return new ConnectionCollection(unmanaged, autoDelete);
		}

		/// <summary>
        /// Gets a pointer to the unmanaged object that is the implementation of this
		/// managed object.
		/// </summary>
		/// <returns> Implementation object pointer </returns>
		unsafe internal IAcMsConnectionCollection* GetImpObj()
		{
            // The pointer stays owned by the Disposable base; it must not be released through this
            // result.
            IntPtr intPtrObj = this.UnmanagedObject;
            return (IAcMsConnectionCollection*)intPtrObj.ToPointer();
		}

        /// <summary>
        /// Constructs a default instance of a ConnectionCollection.
        /// </summary>
		protected ConnectionCollection(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
			: base(unmanaged, autoDelete)
		{
		}

		/// <summary>
		/// Gets the unmanaged FdoRefCntPtr for this managed object.
		/// </summary>
		/// <returns> Pointer to the internal disposable object. </returns>
        public override unsafe IntPtr GetDisposableObject()
		{
            // Exposes the same native implementation pointer to the Disposable base for lifetime
            // handling.
            IntPtr nativeObj = new IntPtr((void*) GetImpObj());
            return nativeObj;
		}
	}

	/// <summary>
	/// This class is used to establish a basic a full connection to an FDO service using
	/// a connection string. This interface extends the OSGeo.Connection class to include
	/// additional methods.
	/// </summary>
	public partial class Connection : OSGeo.FDO.Runtime.Disposable, OSGeo.FDO.Connections.IConnection, global::Autodesk.ModelingService.IConnection
	{
		/// <summary>
		/// Creates a Connection instance that is a cover for an unmanaged
		/// IAcMsConnection. 
		/// </summary>
		/// <returns> Connection instance </returns>
		static internal Connection Create(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
		{
			// A zero native pointer yields null instead of an empty wrapper.
			if (IntPtr.Zero == unmanaged)
				return null;

			return new Connection(unmanaged, autoDelete);
		}

		/// <summary>
		/// Gets a pointer to the unmanaged object that is the implementation of this
		/// managed object.
		/// </summary>
		/// <returns> Implementation object pointer </returns>
		unsafe internal IAcMsConnection* GetImpObj()
		{
			// Valid only while this wrapper has not been disposed.
			IntPtr intPtrObj = this.UnmanagedObject;
			return (IAcMsConnection*)intPtrObj.ToPointer();
		}

		/// <summary>
		/// Constructs a default instance of a Connection.
		/// </summary>
		protected Connection(IntPtr unmanaged, [MarshalAs(UnmanagedType.U1)] bool autoDelete)
			: base(unmanaged, autoDelete)
		{
		}

		/// <summary>
		/// Gets the unmanaged FdoRefCntPtr for this managed object.
		/// </summary>
		/// <returns> Pointer to the internal disposable object. </returns>
		public override unsafe IntPtr GetDisposableObject()
		{
			// The Disposable base manages the object through this pointer, so it must be the same
			// one held in UnmanagedObject.
			IntPtr nativeObj = new IntPtr((void*)GetImpObj());
			return nativeObj;
		}

		/// <summary>
		/// Creates a relationship between a start class and an end class, using the default
		/// cardinality limits "0", "1", "0" and "m".
		/// </summary>
		/// <param name="relationshipName">Name of the relationship to be created.</param>
		/// <param name="startClass">Class at the start of the relationship.</param>
		/// <param name="startClassColumnName">Column of the start class used by the relationship.</param>
		/// <param name="endClass">Class at the end of the relationship.</param>
		/// <param name="endClassColumnName">Column of the end class used by the relationship.</param>
		/// <param name="fdoDeleteRule">Default action for the Delete command.</param>
		/// <param name="cloneMode">How related objects are treated when cloning forwards.</param>
		/// <param name="cloneBackwardsMode">How related objects are treated when cloning backwards.</param>
		/// <param name="extractMode">How related objects are treated when extracting forwards.</param>
		/// <param name="extractBackwardsMode">How related objects are treated when extracting backwards.</param>
		/// <returns>Managed relationship.</returns>
		public virtual IRelationship CreateRelationship(
			string relationshipName,
			IMsClass startClass,
			string startClassColumnName,
			IMsClass endClass,
			string endClassColumnName,
			DeleteRule fdoDeleteRule, 
			CloneMode cloneMode,
			CloneBackwardsMode cloneBackwardsMode,
			ExtractMode extractMode,
			ExtractBackwardsMode extractBackwardsMode)
		{
			// Default limits are passed in the order "0", "1", "0", "m"; the last is the text "m",
			// not a number, and swapping any two changes the cardinality of the relationship.
			string LOCAL_ORDER_ZERO = "0";
			string LOCAL_MAX = "m";
			string LOCAL_ONE = "1";
			// Delegates to the overload that takes explicit limits, so both paths create
			// relationships the same way.
			return CreateRelationship(
				relationshipName, 
				startClass, 
				startClassColumnName, 
				endClass, 
				endClassColumnName,
				fdoDeleteRule, 
				cloneMode, 
				cloneBackwardsMode, 
				extractMode, 
				extractBackwardsMode, 
				LOCAL_ORDER_ZERO, 
				LOCAL_ONE,
				LOCAL_ORDER_ZERO, 
				LOCAL_MAX);
		}

		/// <summary>
		/// Creates a relationship between a start class and an end class, using the default
		/// cardinality limits "0", "1", "0" and "m".
		/// </summary>
		/// <param name="relationshipName">Name of the relationship to be created.</param>
		/// <param name="startClass">Class at the start of the relationship.</param>
		/// <param name="startClassColumnName">Column of the start class used by the relationship.</param>
		/// <param name="endClass">Class at the end of the relationship.</param>
		/// <param name="endClassColumnName">Column of the end class used by the relationship.</param>
		/// <param name="fdoDeleteRule">Default action for the Delete command.</param>
		/// <param name="cloneMode">How related objects are treated when cloning forwards.</param>
		/// <param name="cloneBackwardsMode">How related objects are treated when cloning backwards.</param>
		/// <returns>Managed relationship</returns>
		public virtual IRelationship CreateRelationship(
			string relationshipName,
			IMsClass startClass,
			string startClassColumnName,
			IMsClass endClass,
			string endClassColumnName,
			DeleteRule fdoDeleteRule,
			CloneMode cloneMode,
			CloneBackwardsMode cloneBackwardsMode)
		{
			// This overload takes no extract modes; it forwards the same four default limits, "0",
			// "1", "0" and "m", to the overload with explicit limits and clone modes only.
			const string LOCAL_ORDER_ZERO = "0";
			return CreateRelationship(
				relationshipName, 
				startClass, 
				startClassColumnName, 
				endClass, 
				endClassColumnName,
				fdoDeleteRule, 
				cloneMode, 
				cloneBackwardsMode, 
				LOCAL_ORDER_ZERO, 
				"1",
				LOCAL_ORDER_ZERO, 
				"m");
		}
	}
}
