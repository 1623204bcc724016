/*
 * Represents a feature connection as a FeatureConnectionBlock resource, pairing a native
 * connection handle with an optional metadata object. Its attributes are read by the shared
 * non-spatial attribute helper, which is passed this resource rather than the handle.
 * Initialization runs Refresh to load state.
 */
using System;
using System.Collections.Generic;
using Autodesk.Map.Metadata.Common.Collections;
using Autodesk.Map.Metadata.Common;
using Autodesk.Map.Metadata;
using Autodesk.Map.Catalog.Resource.MapSession.CStructWrapper;
using Autodesk.Map.Catalog.Resource.Utility;
using Autodesk.Map.Catalog.Resource.MapSession.CppWrapper;

namespace Autodesk.Map.Catalog.Resource.MapSession
{
    /// <summary>
    /// Feature Connection resource
    /// </summary>
        public partial class FeatureConnectionResource : Resource, IResourceExtension
    {
            /// <summary>
            /// Native connection handle, internal so other code in this assembly can set and read
            /// it; it defaults to IntPtr.Zero.
            /// </summary>
            internal IntPtr _connection;
            private Metadata.Metadata _metadata;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="storage">the storage</param>
        /// <param name="identifier">resource identifier</param>
        internal FeatureConnectionResource(IResourceStorage storage, ResourceURI identifier)
            : base(storage, identifier, ResourceType.FeatureConnectionBlock)
        {
            // Metadata starts null and stays null until MetadataField is set.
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

        public IDictionary<string, object> GetResourceAttributes()
        {
            // Attributes come from the helper working on this resource object, as with the layer,
            // map and schema resources, not from _connection directly.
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
    }
}
