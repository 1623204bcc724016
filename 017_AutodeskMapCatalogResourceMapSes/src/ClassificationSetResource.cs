/*
 * Represents the object-class set under a map session as a ClassificationSet resource, with an
 * optional metadata object and children exposed through _items. Its label is a fixed constant
 * rather than one taken from its identifier, and initialization runs Refresh.
 */
using System;

using Autodesk.Map.Catalog.Resource.Utility;
using Autodesk.Map.Metadata;
using Autodesk.Map.Metadata.Common;
using Autodesk.Map.Metadata.Common.Collections;

namespace Autodesk.Map.Catalog.Resource.MapSession
{
    public partial class ClassificationSetResource : Resource, IResourceExtension
    {
        private Metadata.Metadata _metadata;

        internal ClassificationSetResource(IResourceStorage storage, ResourceURI identifier)
            : base(storage, identifier, ResourceType.ClassificationSet) 
        {
            _metadata = null;
        }

        public override string DisplayName
        {
            get
            {
                // This constant label means every set shows the same name whatever its URI holds.
                // MapSessionResource builds the matching URI path from the same constant.
                return ConstantValue.OBJECTCLASSES;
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
            return "Object class set in DWG";
        }
        /// <summary>
        /// Dynamic properties may be used by this function
        /// Should be overridden by specific resource.
        /// </summary>
        protected override void OnInitialize()
        {
           // Refresh runs when the base resource initializes rather than at construction, so
           // children are loaded only then.
           Refresh();
        }
    }
}
