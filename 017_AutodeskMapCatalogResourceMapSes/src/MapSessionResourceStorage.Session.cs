namespace Autodesk.Map.Catalog.Resource.MapSession
{
    using Autodesk.AutoCAD.DatabaseServices;
    using Autodesk.Map.Catalog.Resource;
    using Autodesk.Map.Catalog.Resource.Utility;
    using Autodesk.Map.Metadata;
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// The other half of the storage: its start, the connection to the working drawing, the
    /// metadata and attribute look-ups, the export entry and the release of its native pointers.
    /// </summary>
    public partial class MapSessionResourceStorage
    {
        public const string StorageType = "MapSession";

        public MapSessionResourceStorage()
        {
            _storageType = StorageType;
            _state = ResourceStorageState.Unopened;
            _resourceDictionary = new Dictionary<string, Resource>();
            _resourceAddingHandler = new ResourceEventHandler(OnResourceAdding);
            _resourceAddedHandler = new ResourceEventHandler(OnResourceAdded);
            _resourceRemovingHandler = new ResourceEventHandler(OnResourceRemoving);
            _resourceRemovedHandler = new ResourceEventHandler(OnResourceRemoved);
        }

        ~MapSessionResourceStorage()
        {
            Dispose(false);
        }

        /// <summary>
        /// Opens the storage on the host's working drawing: its root is the map session of that
        /// drawing, named after the drawing's file.
        /// </summary>
        public virtual unsafe void Connect()
        {
            if (_state == ResourceStorageState.Opened)
                return;

            Database db = MapSessionUtility.GetDb();
            _DWGFilePath = db.Filename ?? string.Empty;
            _resourceDictionary.Clear();
            _rootResource = new MapSessionResource(this, new ResourceURI(_storageType, _DWGFilePath, string.Empty, _DWGFilePath));
            _initialized = true;
            _state = ResourceStorageState.Opened;
            raise_ResourceStorageConnected(this, new ResourceStorageEventArgs(this));
        }

        /// <summary>
        /// Exports the metadata of the resource, and of its subitems when asked, into the export
        /// storage, keyed by the path of display names from the resource down.
        /// </summary>
        public virtual void ExportResource(Resource resource, MetadataStorage exportStorage, Boolean needSubitems)
        {
            InternalExportResource(resource, resource.DisplayName, exportStorage, needSubitems);
        }

        /// <summary>
        /// The metadata record of the resource in the metadata service, when it is written in the
        /// standard asked for.
        /// </summary>
        private Autodesk.Map.Metadata.Metadata GetResourceMetadata(ResourceURI identifier, string standard, ResourceType type)
        {
            Autodesk.Map.Metadata.Metadata metadata = MetadataService.Instance.GetMetadata(identifier.ToString());
            if (metadata != null && metadata.Standard == standard)
                return metadata;
            return null;
        }

        /// <summary>The metadata of a node in the current standard, for the nodes' Refresh.</summary>
        internal static Autodesk.Map.Metadata.Metadata LoadMetadata(IResourceStorage resourceStorage, Resource resource)
        {
            MapSessionResourceStorage storage = resourceStorage as MapSessionResourceStorage;
            if (storage == null)
                return null;
            return storage.GetResourceMetadata(resource.Identifer, MetadataService.Instance.MetadataConfiguration.CurrentStandard, resource.Type);
        }

        private IDictionary<String, Object> GetMapSessionAttributes(MapSessionResource resource)
        {
            IDictionary<String, Object> attributes = AutoGenUtil.GetNonSpatialResourceAttributes(resource);
            if (!String.IsNullOrEmpty(_DWGFilePath))
            {
                attributes["File name"] = GetFileName(_DWGFilePath);
                attributes["File path"] = _DWGFilePath;
            }
            return attributes;
        }

        private IDictionary<String, Object> GetClassificationAttributes(ClassificationResource resource)
        {
            return AutoGenUtil.GetNonSpatialResourceAttributes(resource);
        }

        private unsafe void RemoveDocumentReactors()
        {
            _pEventReactor = null;
        }

        private unsafe void DisposeUnManagedResource()
        {
            RemoveDocumentReactors();
            _pCurrentDb = null;
        }
    }
}
