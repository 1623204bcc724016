/*
 * Represents a drawing's map session as the root catalog node, of type MapSession. Refresh
 * rebuilds its children from scratch: while the storage is open it adds a feature-source node and
 * then an object-class set node. Both children are built from this session's identifier with only
 * the path swapped for a constant. Initialization runs Refresh, and the display name comes from
 * the file name in the identifier's host.
 */
using System;
using Autodesk.Map.Metadata.Common.Collections;
using Autodesk.Map.Metadata.Common;
using Autodesk.Map.Metadata;
using System.IO;
using System.Runtime.InteropServices;

namespace Autodesk.Map.Catalog.Resource.MapSession
{
    public class MapSessionResource : Resource, IResourceExtension
    {
        private GenericCollection<FeatureConnectionResource> _featureConnections;
        private GenericCollection<MapResource> _maps;
        private ClassificationSetResource _classificationSet;

        private Metadata.Metadata _metadata;

        internal MapSessionResource(IResourceStorage storage, ResourceURI identifier)
            : base(storage, identifier, ResourceType.MapSession)
        {
            _metadata = null;
        }

        override public string DisplayName
        {
            get
            {
                //if Map Session has the same name with dwg then cannot proceed and it returns the dwg name as its name.
                //Therefore, check for the condition first and return String.empty.
                if ((string.Compare(_identifer.Host, string.Empty) != 0) && (!_identifer.Host.Contains(".tmp")))
                {
                    // Only the file name is kept; for example, a host of C:\maps\site.dwg gives
                    // site.dwg.
                    return new FileInfo(_identifer.Host).Name;
                }
                else
                    return string.Empty;
            }
        }

        override public bool HasChildren
        {
            // Reported as true even while the storage is closed and _items is empty. The attribute
            // marshals the bool as one byte for native callers.
            [return: MarshalAs(UnmanagedType.U1)]
            get
            {
                //2 SubRoots
                return true;
            }
        }

        override public GenericCollection<IComposite> Items
        {
            get
            {
                return _items;
            }
        }

        override public IComposite Parent
        {
            get
            {
                return base.Parent;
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

        public virtual void Refresh()
        {
            // Clearing first keeps repeated refreshes from piling up duplicate children.
            _items.Clear();

            // The child nodes are added only while the storage is Opened. In any other state the
            // list stays empty.
            if (_storage.State == ResourceStorageState.Opened)
            {
                // Keeps the session's protocol, host and local path so the child stays in the same
                // drawing; only the path becomes the constant.
                ResourceURI u = new ResourceURI(_identifer.Protocol, _identifer.Host, ConstantValue.FEATURERESOURCES, _identifer.LocalPath);
                FeatureSourceResource ds = new FeatureSourceResource(_storage, u);
                // The label is set explicitly here, whereas ClassificationSetResource fixes its
                // own.
                ds.DisplayName = ConstantValue.FEATURERESOURCES;
                ds.Parent = this;
                _items.Add(ds);

                ResourceURI cu = new ResourceURI(_identifer.Protocol, _identifer.Host, ConstantValue.OBJECTCLASSES, _identifer.LocalPath);
                ClassificationSetResource csr = new ClassificationSetResource(_storage, cu);
                csr.Parent = this;
                // Kept in a field as well as in _items. It is not cleared when the storage is not
                // opened, so it can still refer to the set from an earlier refresh.
                _classificationSet = csr;
                _items.Add(csr);
            }
        }

        public override string GetCIPType()
        {
            return "DWG";
        }

        protected override void OnInitialize()
        {
            Refresh();
        }
    }
}
