/*
 * Represents a drawing layer as a Layer resource that owns an eight-byte unmanaged buffer holding
 * a native object id. The constructor allocates and zeroes the buffer, and GetObjectId hands it
 * out. Dispose or the finalizer frees it once, after which GetObjectId returns null. Internal code
 * can change the resource type, and attributes come from the shared non-spatial helper.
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
    public partial class LayerResource :Resource, IResourceExtension, IDisposable
    {
        /// <summary>
        /// Points to unmanaged memory owned by this object; it is null after the memory has been
        /// freed.
        /// </summary>
        private unsafe AcDbObjectId* _objectId;

        private Metadata.Metadata _metadata;

        internal unsafe LayerResource(IResourceStorage storage, ResourceURI identifier)
            : base(storage, identifier, ResourceType.Layer)
        {
            _metadata = null;
            // Eight bytes are allocated and written as one zero long, so the id starts empty
            // rather than holding leftover heap data. AllocHGlobal throws OutOfMemoryException if
            // it fails.
            AcDbObjectId* objectId = (AcDbObjectId*)Marshal.AllocHGlobal(8);
            *(long*)objectId = 0L;
            _objectId = objectId;
        }

        ~LayerResource()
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
                // Nulling the pointer turns a second call into a no-op instead of a double free. A
                // second call can come from Dispose followed by the finalizer, or from a repeated
                // Dispose.
                _objectId = null;
            }
        }

        protected virtual void Dispose(bool disposing)
        {
            // Both branches end in FreeObjectId, because the buffer is unmanaged and must be freed
            // even from the finalizer.
            if (disposing)
                Release();
            else
                FreeObjectId();
        }

        public sealed override void Dispose()
        {
            Dispose(true);
            // Once the buffer is freed the finalizer has nothing left to do, so it is skipped.
            GC.SuppressFinalize(this);
        }

        internal ResourceType Type
        {
            set
            {
                // Lets internal code retype this resource after construction, overwriting the
                // Layer type passed to the base.
                _type = value;
            }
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
            return "Layer in DWG";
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
            // Raw pointer into the owned buffer. Callers must not keep it past Dispose, when the
            // memory is freed and this returns null.
            return _objectId;
        }
    }
}
