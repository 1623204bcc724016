/*
 * Represents a map as a Map resource that carries a native object id in an eight-byte unmanaged
 * buffer it allocates itself. The buffer lives from construction until Dispose or finalization
 * frees it, and GetObjectId exposes the raw pointer in between. Metadata is held as an optional
 * object, and attributes come from the shared non-spatial helper.
 */
using System;
using System.Collections.Generic;

using Autodesk.Map.Metadata.Common.Collections;
using Autodesk.Map.Metadata.Common;
using Autodesk.Map.Metadata;
using Autodesk.Map.Catalog.Resource.MapSession.CppWrapper;
using Autodesk.Map.Catalog.Resource.Utility;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Security.Permissions;
using System.Runtime.ExceptionServices;

namespace Autodesk.Map.Catalog.Resource.MapSession
{
    public partial class MapResource :Resource, IResourceExtension, IDisposable
    {
        /// <summary>
        /// Owned unmanaged buffer for the object id; it becomes null once freed.
        /// </summary>
        private unsafe AcDbObjectId* _objectId;
        private Metadata.Metadata _metadata;

        internal unsafe MapResource(IResourceStorage storage, ResourceURI identifier)
            : base(storage, identifier, ResourceType.Map) 
        {
            _metadata = null;
            // Allocated as eight bytes and zeroed as a single long, so the id reads as empty until
            // something writes it.
            AcDbObjectId* objectId = (AcDbObjectId*)Marshal.AllocHGlobal(8);
            *(long*)objectId = 0L;
            _objectId = objectId;
        }

        ~MapResource()
        {
            Dispose(false);
        }

        private void Release()
        {
            FreeObjectId();
        }

        private unsafe void FreeObjectId()
        {
            if (null != _objectId)
            {
                Marshal.FreeHGlobal((IntPtr)_objectId);
                // Clearing the field stops repeated Dispose calls, or Dispose followed by the
                // finalizer, from freeing the same block twice.
                _objectId = null;
            }
        }

        protected virtual void Dispose(bool disposing)
        {
            // The finalizer path skips Release but still frees the buffer directly, since the
            // collector does not reclaim unmanaged memory.
            if (disposing)
                Release();
            else
                FreeObjectId();
        }

        public sealed override void Dispose()
        {
            Dispose(true);
            // Suppressing finalization after the explicit free avoids a redundant finalizer run.
            GC.SuppressFinalize(this);
        }

        public override GenericCollection<IComposite> Items
        {
            get
            {
                return _items;
            }
        }

        public virtual Metadata.Metadata MetadataField
        {
            get
            {
                return _metadata;
            }
            set
            {
                _metadata = value;
            }
        }

        public override string GetCIPType()
        {
            return "Map Resource in DWG";
        }

        public IDictionary<string, object> GetResourceAttributes()
        {
            return AutoGenUtil.GetNonSpatialResourceAttributes(this);
        }
        /// <summary>
        /// Dynamic properties may be used by this function
        /// Should be overridden by specific resource.
        /// </summary>
        protected override void OnInitialize()
        {
            Refresh();
        }

        unsafe internal AcDbObjectId* GetObjectId()
        {
            // Returns null after Dispose, so callers should check before dereferencing.
            return _objectId;
        }
    }
}
