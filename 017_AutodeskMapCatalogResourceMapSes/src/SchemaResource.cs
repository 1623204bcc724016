/*
 * Represents a feature schema as a FeatureSchemaContent resource, carrying public native handles
 * for the schema and its connection plus optional metadata. Its type label is built from its
 * parent's label. Explicit disposal releases native state through doRelease, and initialization
 * runs Refresh.
 */
using System;
using System.Collections.Generic;
using Autodesk.Map.Metadata.Common.Collections;
using Autodesk.Map.Metadata.Common;
using Autodesk.Map.Metadata;
using Autodesk.Map.Catalog.Resource.MapSession.CStructWrapper;
using Autodesk.Map.Catalog.Resource.Utility;

namespace Autodesk.Map.Catalog.Resource.MapSession
{
    public partial class SchemaResource : Resource, IDisposable, IResourceExtension
    {
        /// <summary>
        /// Public fields with no checks; they stay IntPtr.Zero until whoever creates the schema
        /// node assigns them.
        /// </summary>
        public IntPtr _schema;
        public IntPtr _connection;

        private Metadata.Metadata _metadata;

        public SchemaResource(IResourceStorage storage, ResourceURI identifer)
            : base(storage, identifer, ResourceType.FeatureSchemaContent) 
        {
            _metadata = null;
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
            IComposite p = _parent;
            // With a parent, the label is prefixed; for example, under a LayerResource this gives
            // "Schema of Layer in DWG". The cast throws InvalidCastException if the parent is not
            // a Resource.
            if (null != p)
                return "Schema of " + ((Resource)p).GetCIPType();
            else
                return "Schema in DWG";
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

        protected virtual void Dispose(bool disposing)
        {
            // Only the explicit path releases; a call with false does nothing.
            if (disposing)
            {
                doRelease();
            }
        }

        public sealed override void Dispose()
        {
            Dispose(true);
            // Tells the runtime not to finalize this object once doRelease has run.
            GC.SuppressFinalize(this);
        }
    }
}
