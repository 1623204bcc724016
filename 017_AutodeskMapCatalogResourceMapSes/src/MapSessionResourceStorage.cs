namespace Autodesk.Map.Catalog.Resource.MapSession
{
    using Autodesk.Map.Catalog.Resource;
    using Autodesk.Map.Catalog.Resource.Utility;
    using Autodesk.Map.Metadata;
    using Autodesk.Map.Metadata.Common.Collections;
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Runtime.ExceptionServices;

    public partial class MapSessionResourceStorage : IResourceStorage, IDisposable
    {
        #region MapSessionResourceStorage members

        /// <summary>
        /// Storage type name, used as the scheme of every resource URI this storage builds in its
        /// callbacks.
        /// </summary>
        private string _storageType;
        private ResourceStorageState _state;
        private string _DWGFilePath;
        private Resource _rootResource;
        /// <summary>
        /// Cache of resources keyed by URI path. OnResourceAdded fills it and RemoveResource clears
        /// it, so lookups must use the same Path string.
        /// </summary>
        private System.Collections.Generic.IDictionary<string, Resource> _resourceDictionary;
        private bool _initialized;

        private ResourceEventHandler _resourceAddingHandler;
        private ResourceEventHandler _resourceAddedHandler;
        private ResourceEventHandler _resourceRemovingHandler;
        private ResourceEventHandler _resourceRemovedHandler;

        /// <summary>
        /// Native pointers owned by this storage. Disconnect clears the database pointer after
        /// removing document reactors.
        /// </summary>
        private unsafe MapSessionEventHandler* _pEventReactor;
        private unsafe AcDbDatabase* _pCurrentDb;

        #region IResourceStorage Members

        public virtual event ResourceStorageEventHandler ResourceStorageConnected;
        public virtual event ResourceStorageEventHandler ResourceStorageToBeDisconnected;
        public virtual event ResourceStorageEventHandler ResourceStorageDisconnected;

        public virtual event ResourceEventHandler ResourceToBeAdded;
        public virtual event ResourceEventHandler ResourceAdded;
        public virtual event ResourceEventHandler ResourceToBeRemoved;
        public virtual event ResourceEventHandler ResourceRemoved;
        public virtual event ResourceEventHandler ResourceToBeModified;
        public virtual event ResourceEventHandler ResourceModified;

        /// <summary>
        /// Each raise_ method copies the event delegate to a local before the null check, so a
        /// handler detached on another thread between check and call cannot cause a null
        /// dereference.
        /// </summary>
        protected virtual void raise_ResourceStorageConnected(object sender, ResourceStorageEventArgs e)
        {
            ResourceStorageEventHandler handler = ResourceStorageConnected;
            if (handler != null)
                handler(sender, e);
        }

        protected virtual void raise_ResourceStorageToBeDisconnected(object sender, ResourceStorageEventArgs e)
        {
            ResourceStorageEventHandler handler = ResourceStorageToBeDisconnected;
            if (handler != null)
                handler(sender, e);
        }

        protected virtual void raise_ResourceStorageDisconnected(object sender, ResourceStorageEventArgs e)
        {
            ResourceStorageEventHandler handler = ResourceStorageDisconnected;
            if (handler != null)
                handler(sender, e);
        }

        protected virtual void raise_ResourceToBeAdded(object sender, ResourceEventArgs e)
        {
            ResourceEventHandler handler = ResourceToBeAdded;
            if (handler != null)
                handler(sender, e);
        }

        protected virtual void raise_ResourceAdded(object sender, ResourceEventArgs e)
        {
            ResourceEventHandler handler = ResourceAdded;
            if (handler != null)
                handler(sender, e);
        }

        protected virtual void raise_ResourceToBeRemoved(object sender, ResourceEventArgs e)
        {
            ResourceEventHandler handler = ResourceToBeRemoved;
            if (handler != null)
                handler(sender, e);
        }

        protected virtual void raise_ResourceRemoved(object sender, ResourceEventArgs e)
        {
            ResourceEventHandler handler = ResourceRemoved;
            if (handler != null)
                handler(sender, e);
        }

        protected virtual void raise_ResourceToBeModified(object sender, ResourceEventArgs e)
        {
            ResourceEventHandler handler = ResourceToBeModified;
            if (handler != null)
                handler(sender, e);
        }

        protected virtual void raise_ResourceModified(object sender, ResourceEventArgs e)
        {
            ResourceEventHandler handler = ResourceModified;
            if (handler != null)
                handler(sender, e);
        }


        /// <summary>
        /// Type name of resource storage
        /// </summary>
        public virtual String Type
        {
            get { return _storageType; }
        }

        /// <summary>
        /// Root resource of this storage
        /// </summary>
        public virtual Resource RootResource
        {
            get
            {
                // An unopened storage exposes no root, even if _rootResource is still set from an
                // earlier session.
                if (State == ResourceStorageState.Unopened)
                    return null;
                return _rootResource;
            }
        }

        /// <summary>
        /// Parameter used to initialize resource storage
        /// </summary>
        public virtual IDictionary<string, string> Parameters
        {
            // This storage takes no parameters: reads always give null and writes are ignored.
            get { return null; }
            set { ; }
        }

        /// <summary>
        /// State of resource storage
        /// </summary>
        public virtual ResourceStorageState State
        {
            get { return _state; }
        }

        /// <summary>
        /// resource will be added in this storage
        /// </summary>
        public virtual ResourceEventHandler ResourceAddingHandler
        {
            get { return _resourceAddingHandler; }
        }

        /// <summary>
        /// There is a resource added in this storage
        /// </summary>
        public virtual ResourceEventHandler ResourceAddedHandler
        {
            get { return _resourceAddedHandler; }
        }

        /// <summary>
        /// resource will be removed from this storage
        /// </summary>
        public virtual ResourceEventHandler ResourceRemovingHandler
        {
            get { return _resourceRemovingHandler; }
        }

        /// <summary>
        /// resource has been removed from this storage
        /// </summary>
        public virtual ResourceEventHandler ResourceRemovedHandler
        {
            get { return _resourceRemovedHandler; }
        }

        /// <summary>
        /// Get the resource with given resource uri
        /// </summary>
        /// <param name="identifier">resource uri of the resource</param>
        /// <returns>The resource with given uri, null if not found</returns>
        public virtual Resource GetResource(ResourceURI identifier)
        {
            Resource foundResource;

            // Cached resources win. Only paths not yet cached fall through to Util.GetResource.
            if (_resourceDictionary.ContainsKey(identifier.Path))
                foundResource = _resourceDictionary[identifier.Path];
            else
                foundResource = Util.GetResource(identifier, this);

            return foundResource;
        }

        //<MDLIDevelop>
        /// <summary>
        /// Refresh the resource stored with the given uri
        /// </summary>
        /// <param name="identifier">resource uri of the resource to refresh</param>
        //</MDLIDevelop>
        public virtual void RefreshResource(ResourceURI identifier)
        {
            // Refresh is a no-op unless the storage is open, so callbacks arriving after
            // Disconnect do not touch resources.
            if (State != ResourceStorageState.Opened)
                return;

            // The hard cast throws InvalidCastException if the found resource does not implement
            // IResourceExtension. A null result is skipped.
            IResourceExtension resource = (IResourceExtension)GetResource(identifier);
            if (resource != null)
                resource.Refresh();
        }

        //<MDLIDevelop>
        /// <summary>
        /// Copy the resource from source uri to destination uri
        /// </summary>
        /// <param name="srcIdentifier">resource uri of the source resource</param>
        /// <param name="desIdentifier">resource uri of the destination resource</param>
        //</MDLIDevelop>
        public virtual void CopyResource(ResourceURI srcIdentifier, ResourceURI desIdentifier)
        {
        }

        //<MDLIDevelop>
        /// <summary>
        /// Move the resource from source uri to destination uri
        /// </summary>
        /// <param name="srcIdentifier">resource uri of the source resource</param>
        /// <param name="desIdentifier">resource uri of the destination resource</param>
        //</MDLIDevelop>
        public virtual void MoveResource(ResourceURI srcIdentifier, ResourceURI desIdentifier)
        {
        }

        //<MDLIDevelop>
        /// <summary>
        /// Delete resource with the given uri
        /// </summary>
        /// <param name="identifer">resource uri of resource to delete</param>
        //</MDLIDevelop>
        public virtual void DeleteResource(ResourceURI identifer)
        {
        }

        //<MDLIDevelop>
        /// <summary>
        /// Disconnects the resource storage
        /// </summary>
        //</MDLIDevelop>
        public virtual unsafe void Disconnect()
        {
            if (_state == ResourceStorageState.Opened)
            {
                // Order matters: listeners get ToBeDisconnected while the state is still Opened,
                // then Disconnected after the state flips to Unopened.
                raise_ResourceStorageToBeDisconnected(this, new ResourceStorageEventArgs(this));
                _state = ResourceStorageState.Unopened;
                raise_ResourceStorageDisconnected(this, new ResourceStorageEventArgs(this));

                // Reactors are removed before the database pointer is cleared, so no reactor
                // callback can arrive with a null database.
                RemoveDocumentReactors();

                _pCurrentDb = null;
            }
        }

        //<MDLIDevelop>
        /// <summary>
        /// Gets the attribute dictionary of the resource
        /// </summary>
        /// <param name="resource">resource to get attribute from</param>
        /// <returns>attribute dictionary of the resource</returns>
        //</MDLIDevelop>
        public virtual IDictionary<String, Object> GetResourceAttributes(Resource resource)
        {
            // The concrete class checks run before the Type switch, because these resources are
            // matched by class, not by ResourceType.
            MapSessionResource mapSessionRes = resource as MapSessionResource;
            if (mapSessionRes != null)
                return GetMapSessionAttributes(mapSessionRes);

            ClassificationResource classRes = resource as ClassificationResource;
            if (classRes != null)
                return GetClassificationAttributes(classRes);

            // FeatureResource is handled by the FeatureClassResource branch, so such a resource
            // must be a FeatureClassResource or the 'as' cast gives null and the call throws.
            if (resource.Type == ResourceType.FeatureClassResource
                || resource.Type == ResourceType.FeatureResource)
            {
                FeatureClassResource fcRes = resource as FeatureClassResource;
                return fcRes.GetResourceAttributes();
            }
            else if (resource.Type == ResourceType.FeatureConnectionResource)
            {
                FeatureConnectionResource fcRes = resource as FeatureConnectionResource;
                return fcRes.GetResourceAttributes();
            }
            else if (resource.Type == ResourceType.SchemaResource)
            {
                SchemaResource schemaResource = resource as SchemaResource;
                return schemaResource.GetResourceAttributes();
            }
            else if (resource.Type == ResourceType.LayerResource)
            {
                LayerResource layerResource = resource as LayerResource;
                return layerResource.GetResourceAttributes();
            }
            else if (resource.Type == ResourceType.RasterResource)
            {
                LayerResource layerResource = resource as LayerResource;
                return layerResource.GetResourceAttributes();
            }
            else if (resource.Type == ResourceType.MapResource)
            {
                MapResource mapResource = resource as MapResource;
                return mapResource.GetResourceAttributes();
            }

            // Unrecognised resource types give null rather than an empty dictionary.
            return null;
        }

        //<MDLIDevelop>
        /// <summary>
        /// Gets the capabilities of the resource storage
        /// </summary>
        /// <param name="resource">resource to query</param>
        /// <returns>capability value</returns>
        //</MDLIDevelop>
        public virtual int GetCapabilities(Resource resource)
        {
            return 0;
        }

        #endregion

        //<MDLIDevelop>
        /// <summary>
        /// Trims the input file path to file name
        /// </summary>
        /// <param name="filePath">input file path</param>
        /// <returns>file name, without path</returns>
        //</MDLIDevelop>
        private String GetFileName(String filePath)
        {
            FileInfo fileInfo = new FileInfo(filePath);
            return fileInfo.Name;
        }

        //<MDLIDevelop>
        /// <summary>
        /// Export the metadata of the input resource to the export storage
        /// </summary>
        /// <param name="resource">resource to export</param>
        /// <param name="relativePath">relative path used as metadata key</param>
        /// <param name="exportStorage">storage receiving the exported metadata</param>
        /// <param name="needSubitems">specifies whether to export or not the subitems</param>
        //</MDLIDevelop>
        private void InternalExportResource(Resource resource, String relativePath, MetadataStorage exportStorage, Boolean needSubitems)
        {
            // Metadata is read in the currently configured standard. Resources without metadata
            // still have their subitems exported.
            Autodesk.Map.Metadata.Metadata metadata = GetResourceMetadata(resource.Identifer, MetadataService.Instance.MetadataConfiguration.CurrentStandard, resource.Type);
            if (metadata != null)
            {
                // Schema definitions use Insert while all other resources use Add on the export
                // storage.
                if (resource.Type == ResourceType.SchemaDefinitionResource)
                    exportStorage.Insert(new MetadataKey(relativePath, metadata.Standard), metadata);
                else
                    exportStorage.Add(new MetadataKey(relativePath, metadata.Standard), metadata);
            }
            if (needSubitems)
            {
                // Children are loaded on demand, so an uninitialized resource would export no
                // subitems.
                if(!resource.IsInitialized)
                    resource.Initialize();

                for (Int32 i = 0; i < resource.Items.Count; i++)
                {
                    Resource item = (Resource)resource.Items[i];
                    // Child keys extend the parent path with its display name, e.g. "Root/Parcels"
                    // for a child of "Root" named "Parcels". Two siblings with the same display
                    // name produce the same key.
                    InternalExportResource(item, relativePath + "/" + item.DisplayName, exportStorage, needSubitems);
                }
            }
        }

        //<MDLIDevelop>
        /// <summary>
        /// Remove the input resource 
        /// </summary>
        /// <param name="resource">the resource to remove</param>
        //</MDLIDevelop>
        private void RemoveResource(Resource resource)
        {
            // Depth first: descendants leave the cache before the resource itself, so no orphaned
            // child paths stay cached.
            for (Int32 i = 0; i < resource.Items.Count; i++)
            {
                Resource item = (Resource)resource.Items[i];
                RemoveResource(item);
            }

            _resourceDictionary.Remove(resource.Identifer.Path);
        }

        /// <summary>
        /// Resource to be added
        /// </summary>
        /// <param name="sender">event source</param>
        /// <param name="e">event argument</param>
        protected virtual void OnResourceAdding(object sender, ResourceEventArgs e)
        {
            Resource targetRes = e.Source;

            raise_ResourceToBeAdded(this, new ResourceEventArgs(targetRes, ResourceModifyAction.Adding));
        }

        /// <summary>
        /// Resource added
        /// </summary>
        /// <param name="sender">event source</param>
        /// <param name="e">event argument</param>
        protected virtual void OnResourceAdded(object sender, ResourceEventArgs e)
        {
            Resource targetRes = e.Source;

            // Re-adding a path replaces the cached entry instead of throwing on a duplicate key.
            if (_resourceDictionary.ContainsKey(targetRes.Identifer.Path))
                _resourceDictionary[targetRes.Identifer.Path] = targetRes;
            else
                _resourceDictionary.Add(targetRes.Identifer.Path, targetRes);

            raise_ResourceAdded(this, new ResourceEventArgs(targetRes, ResourceModifyAction.Added));

            // Feature classes are refreshed to load their metadata, then announced again as
            // modified so views pick up the loaded data.
            if (targetRes.Type == ResourceType.FeatureClassResource)
            {
                FeatureClassResource fcRes = targetRes as FeatureClassResource;
                //调用refresh加载metadata
                fcRes.Refresh();
                raise_ResourceModified(this, new ResourceEventArgs(targetRes, ResourceModifyAction.Added));
            }
        }

        /// <summary>
        /// Resource to be removed
        /// </summary>
        /// <param name="sender">event source</param>
        /// <param name="e">event argument</param>
        protected virtual void OnResourceRemoving(object sender, ResourceEventArgs e)
        {
            Resource targetRes = e.Source;

            raise_ResourceToBeRemoved(this, new ResourceEventArgs(targetRes, ResourceModifyAction.Removing));
        }

        /// <summary>
        /// Resource removed
        /// </summary>
        /// <param name="sender">event source</param>
        /// <param name="e">event argument</param>
        protected virtual void OnResourceRemoved(object sender, ResourceEventArgs e)
        {
            Resource targetRes = e.Source;

            // The cache is purged before listeners hear ResourceRemoved, so GetResource during
            // that event no longer returns the cached entry.
            RemoveResource(targetRes);

            raise_ResourceRemoved(this, new ResourceEventArgs(targetRes, ResourceModifyAction.Removed));
        }

        #endregion

        #region Callback functions

        /// <summary>
        /// Feature source changes do not update children directly. They mark the feature resources
        /// folder as modified so it reloads.
        /// </summary>
        public unsafe void FeatureSourceAdded(IGWS* gws, char* fsname)
        {
            Resource found;
            // RootResource is null once the storage is unopened, so these callbacks throw if fired
            // after Disconnect.
            ResourceURI identifier = new ResourceURI(this._storageType, RootResource.Identifer.Host, ConstantValue.FEATURERESOURCES, RootResource.Identifer.LocalPath);

            found = GetResource(identifier);
            if (found != null)
            {
                raise_ResourceModified(this, new ResourceEventArgs(found, ResourceModifyAction.Added));
            }
        }

        public unsafe void FeatureSourceToBeRemoved(IGWS* gws, char* fsname)
        {
            Resource found;
            ResourceURI identifier = new ResourceURI(this._storageType, RootResource.Identifer.Host, ConstantValue.FEATURERESOURCES, RootResource.Identifer.LocalPath);

            found = GetResource(identifier);
            if (found != null)
            {
                raise_ResourceModified(this, new ResourceEventArgs(found, ResourceModifyAction.Removing));
            }
        }

        public unsafe void LayerSourceToBeRemoved(IGWS* gws, char* lsname)
        {
        }

        public unsafe void LayerSourceRemoved(IGWS* gws, char* lsname)
        {
        }

        public unsafe void FeatureSourceModified(IGWS* gws, char* fsname, _EGwsFSAttributes modification)
        {
        }

        public unsafe void LayerSourceModified(IGWS* gws, char* lsname, _EGwsLSAttributes modification)
        {
        }

        /// <summary> A feature definition file has been attached. </summary>
        ///
        /// <param name="pszFileName"> Filename of the file that has been attached. </param>
        public unsafe void FeatureDefinitionFileAttached(char* pszFileName)
        {
            Resource found;
            ResourceURI identifier = new ResourceURI(this._storageType, RootResource.Identifer.Host, ConstantValue.OBJECTCLASSES, RootResource.Identifer.LocalPath);
            
            found = GetResource(identifier);
            if (found != null)
            {
                // An expanded classification set is refreshed in place. A collapsed one only
                // signals a change and loads when it is next opened.
                if(found.IsInitialized)
                    (found as ClassificationSetResource).Refresh();
                else
                    raise_ResourceModified(this, new ResourceEventArgs(found, ResourceModifyAction.Added));
            }
        }

        /// <summary> A feature class definition has been created. </summary>
        ///
        /// <param name="pszFileName">  Filename of the file.
        ///                             Empty if the class is created in the DWG fdo storage. </param>
        /// <param name="pszClassName"> Name of the class being created. </param>
        public unsafe void FeatureClassDefinitionCreated(char* pszFileName, char* pszClassName)
        {
            Resource found;
            ResourceURI identifier = new ResourceURI(this._storageType, RootResource.Identifer.Host, ConstantValue.OBJECTCLASSES, RootResource.Identifer.LocalPath);

            found = GetResource(identifier);
            if (found != null)
            {
                // Only an already-loaded set gets the new child appended. Otherwise it will pick
                // the class up when it initializes.
                if (found.IsInitialized)
                {
                    // A class URI is the classification path plus "/" and the class name, e.g.
                    // OBJECTCLASSES + "/Roads".
                    identifier = new ResourceURI(this._storageType, RootResource.Identifer.Host, ConstantValue.OBJECTCLASSES + "/" + new String(pszClassName), RootResource.Identifer.LocalPath);
                    ClassificationResource classRes = new ClassificationResource(this, identifier);
                    classRes.DisplayName = new String(pszClassName);
                    classRes.Parent = found;
                    found.Items.Add(classRes);
                }
                else
                {
                    raise_ResourceModified(this, new ResourceEventArgs(found, ResourceModifyAction.Added));
                }
            }
        }

        /// <summary> A feature class definition has been deleted. </summary>
        ///
        /// <param name="pszFileName">  Filename of the file.
        ///                             Empty if the class is deleted in the DWG fdo storage. </param>
        /// <param name="pszClassName"> Name of the class which is deleted. </param>
        public unsafe void FeatureClassDefinitionDeleted(char* pszFileName, char* pszClassName)
        {
            Resource clsSetRes, clsRes;
            ResourceURI identifier = new ResourceURI(this._storageType, RootResource.Identifer.Host, ConstantValue.OBJECTCLASSES, RootResource.Identifer.LocalPath);

            clsSetRes = GetResource(identifier);
            if (clsSetRes != null)
            {
                if (clsSetRes.IsInitialized)
                {
                    identifier = new ResourceURI(this._storageType, RootResource.Identifer.Host, ConstantValue.OBJECTCLASSES + "/" + new String(pszClassName), RootResource.Identifer.LocalPath);

                    // If the class is not found, null is passed to Items.Remove.
                    clsRes = GetResource(identifier);
                    clsSetRes.Items.Remove(clsRes);
                }
                else
                {
                    raise_ResourceModified(this, new ResourceEventArgs(clsSetRes, ResourceModifyAction.Removed));
                }
            }
        }

        /// <summary> A feature class definition has been modified. </summary>
        ///
        /// <param name="pszFileName">  Filename of the file.
        ///                             Empty if the class is modified in the DWG fdo storage. </param>
        /// <param name="pszClassName"> Name of the class which is modified. </param>
        public unsafe void FeatureClassDefinitionModified(char* pszFileName, char* pszClassName)
        {
        }

        /// <summary> A feature class definition has been renamed. </summary>
        ///
        /// <param name="pszFileName">      Filename of the file.
        ///                                 Empty if the class is renamed in the DWG fdo storage. </param>
        /// <param name="pszOldClassName">  The old name of the feature class. </param>
        /// <param name="pszNewClassName">  The new name of the feature class. </param>
        public unsafe void FeatureClassDefinitionRenamed(char* pszFileName, char* pszOldClassName, char* pszNewClassName)
        {
            // The resource is looked up by its old-name URI. Only the display name changes, so its
            // identifier keeps the old class name.
            Resource clsRes;
            ResourceURI identifier = new ResourceURI(this._storageType, RootResource.Identifer.Host, ConstantValue.OBJECTCLASSES + "/" + new String(pszOldClassName), RootResource.Identifer.LocalPath);

            clsRes = GetResource(identifier);
            if (clsRes != null)
            {
                clsRes.DisplayName = new String(pszNewClassName);
                raise_ResourceModified(this, new ResourceEventArgs(clsRes, ResourceModifyAction.Renamed));
            }
        }
        #endregion

        /// <summary>
        /// Allows corrupted-state exceptions from native cleanup to reach this method's handlers on
        /// .NET 4. Both branches release unmanaged resources, because that is required on finalizer
        /// and explicit dispose alike.
        /// </summary>
        [HandleProcessCorruptedStateExceptions]
        protected virtual unsafe void Dispose(Boolean disposing)
        {
            if (disposing)
            {
                DisposeUnManagedResource();
            }
            else
            {
                DisposeUnManagedResource();
            }
        }

        public void Dispose()
        {
            this.Dispose(true);// dispose-only, i.e. non-finalizer thread
            GC.SuppressFinalize(this); // Finalization is now unnecessary
        }
    }
}
