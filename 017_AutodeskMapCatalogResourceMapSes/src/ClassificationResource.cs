/*
 * Represents one object class as a catalog resource of type Classification. It is a leaf node that
 * reports no children and carries an optional metadata object set from outside. Its label comes
 * from the resource path, and initialization goes through Refresh, which does nothing here.
 */
using System;
using Autodesk.Map.Metadata.Common.Collections;
using Autodesk.Map.Metadata.Common;
using Autodesk.Map.Metadata;
using Autodesk.Map.Catalog.Resource.Utility;

namespace Autodesk.Map.Catalog.Resource.MapSession
{
    public class ClassificationResource : Resource, IResourceExtension
    {
        /// <summary>
        /// Starts null and changes only through MetadataField, so readers must allow for null.
        /// </summary>
        private Metadata.Metadata _metadata;

        internal ClassificationResource(IResourceStorage storage, ResourceURI identifier)
            : base(storage, identifier, ResourceType.Classification) 
        {
            _metadata = null;
        }

        override public string DisplayName
        {
            get
            {
                // The label is derived from the identifier's Path through the shared utility, not
                // from the host.
                return Util.GetDisplayNameFromPath(_identifer.Path);
            }
        }

        override public bool HasChildren
        {
            get
            {
                // Fixed at false, so browsers see a leaf even if _items holds entries.
                return false;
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

        /// <summary>
        /// Empty, so OnInitialize leaves the resource as constructed; because it is virtual, a
        /// subclass can supply a real reload.
        /// </summary>
        public virtual void Refresh()
        {
        }

        public override string GetCIPType() {
            return "Object class in DWG";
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
