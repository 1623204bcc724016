// The other halves of the resource nodes: each Refresh reloads the node's metadata and rebuilds its
// children from what the map host holds (feature sources, their schemas and classes, the drawing's
// object classes, the maps and their layers); the native handles are released by clearing them.
using System;
using System.Collections.Generic;
using Autodesk.Map.Catalog.Resource.Utility;
using OSGeo.MapGuide;

namespace Autodesk.Map.Catalog.Resource.MapSession
{
    public partial class FeatureConnectionResource
    {
        /// <summary>The feature source (resource id) that this connection stands for.</summary>
        internal string _featureSourceId;

        /// <summary>Rebuilds one schema node for each schema of the feature source.</summary>
        public virtual void Refresh()
        {
            _items.Clear();
            _metadata = MapSessionResourceStorage.LoadMetadata(_storage, this);
            if (_featureSourceId == null)
                return;
            MgResourceIdentifier fs = new MgResourceIdentifier(_featureSourceId);
            foreach (string schemaName in Autodesk.Gis.Map.Platform.Utils.Util.FeatureService.GetSchemas(fs))
            {
                ResourceURI u = new ResourceURI(_identifer.Protocol, _identifer.Host, _identifer.Path + "/" + schemaName, _identifer.LocalPath);
                SchemaResource schema = new SchemaResource(_storage, u);
                schema.DisplayName = schemaName;
                schema._featureSourceId = _featureSourceId;
                schema.Parent = this;
                _items.Add(schema);
            }
        }
    }

    public partial class SchemaResource
    {
        internal string _featureSourceId;

        /// <summary>Rebuilds one feature class node for each class of the schema.</summary>
        public virtual void Refresh()
        {
            _items.Clear();
            _metadata = MapSessionResourceStorage.LoadMetadata(_storage, this);
            if (_featureSourceId == null)
                return;
            MgResourceIdentifier fs = new MgResourceIdentifier(_featureSourceId);
            foreach (string className in Autodesk.Gis.Map.Platform.Utils.Util.FeatureService.GetClasses(fs, DisplayName))
            {
                ResourceURI u = new ResourceURI(_identifer.Protocol, _identifer.Host, _identifer.Path + "/" + className, _identifer.LocalPath);
                FeatureClassResource fc = new FeatureClassResource(_storage, u);
                fc.DisplayName = className;
                fc.Parent = this;
                _items.Add(fc);
            }
        }

        private void doRelease()
        {
            _schema = IntPtr.Zero;
            _connection = IntPtr.Zero;
        }
    }

    public partial class FeatureClassResource
    {
        /// <summary>A feature class is a leaf: refreshing loads its metadata.</summary>
        public virtual void Refresh()
        {
            _metadata = MapSessionResourceStorage.LoadMetadata(_storage, this);
        }

        public IDictionary<string, object> GetResourceAttributes()
        {
            return AutoGenUtil.GetNonSpatialResourceAttributes(this);
        }

        private unsafe void DisposeUnManagedResource()
        {
            _clsDef = null;
            _connection = IntPtr.Zero;
        }
    }

    public partial class ClassificationSetResource
    {
        /// <summary>
        /// Rebuilds one object class node for each object class of the drawing, with the metadata of
        /// each. Later classes come in through the storage's class-created and class-deleted callbacks.
        /// </summary>
        public virtual void Refresh()
        {
            _items.Clear();
            _metadata = MapSessionResourceStorage.LoadMetadata(_storage, this);
            foreach (string name in CatalogFramework.ObjectClasses(MapSessionUtility.GetDb()))
            {
                ResourceURI u = new ResourceURI(_identifer.Protocol, _identifer.Host, _identifer.Path + "/" + name, _identifer.LocalPath);
                ClassificationResource cls = new ClassificationResource(_storage, u);
                cls.MetadataField = MapSessionResourceStorage.LoadMetadata(_storage, cls);
                cls.Parent = this;
                _items.Add(cls);
            }
        }
    }

    public partial class MapResource
    {
        /// <summary>Rebuilds one layer node for each layer of the map of this name.</summary>
        public virtual void Refresh()
        {
            _items.Clear();
            _metadata = MapSessionResourceStorage.LoadMetadata(_storage, this);
            foreach (Autodesk.Gis.Map.Platform.AcMapMap map in Autodesk.Gis.Map.Platform.AcMapMap.Maps)
            {
                if (map.GetName() != DisplayName)
                    continue;
                foreach (MgLayerBase layer in map.GetLayers())
                {
                    ResourceURI u = new ResourceURI(_identifer.Protocol, _identifer.Host, _identifer.Path + "/" + layer.GetName(), _identifer.LocalPath);
                    LayerResource lr = new LayerResource(_storage, u);
                    lr.DisplayName = layer.GetName();
                    lr.Parent = this;
                    _items.Add(lr);
                }
            }
        }
    }

    public partial class LayerResource
    {
        /// <summary>A layer is a leaf: refreshing loads its metadata.</summary>
        public virtual void Refresh()
        {
            _metadata = MapSessionResourceStorage.LoadMetadata(_storage, this);
        }
    }
}
