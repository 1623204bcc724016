using System;

namespace Autodesk.Map.Catalog.Resource.MapSession
{
    /// <summary>
    /// The "Feature resources" sub-root of a map session: one feature connection for each feature
    /// source of the drawing's map.
    /// </summary>
    public class FeatureSourceResource : Resource, IResourceExtension
    {
        private Metadata.Metadata _metadata;

        internal FeatureSourceResource(IResourceStorage storage, ResourceURI identifier)
            : base(storage, identifier, ResourceType.FeatureSource)
        {
            _metadata = null;
        }

        public virtual Metadata.Metadata MetadataField
        {
            get { return _metadata; }
            set { _metadata = value; }
        }

        public override string GetCIPType()
        {
            return "Feature sources in DWG";
        }

        /// <summary>
        /// Rebuilds the children from the feature sources that the map's resource service holds.
        /// </summary>
        public virtual void Refresh()
        {
            _items.Clear();
            _metadata = MapSessionResourceStorage.LoadMetadata(_storage, this);
            foreach (string id in Autodesk.Gis.Map.Platform.Utils.Util.ResourceService.Resources)
            {
                if (!id.EndsWith(".FeatureSource", StringComparison.OrdinalIgnoreCase))
                    continue;
                string name = new OSGeo.MapGuide.MgResourceIdentifier(id).GetName();
                ResourceURI u = new ResourceURI(_identifer.Protocol, _identifer.Host, _identifer.Path + "/" + name, _identifer.LocalPath);
                FeatureConnectionResource fc = new FeatureConnectionResource(_storage, u);
                fc.DisplayName = name;
                fc._featureSourceId = id;
                fc.Parent = this;
                _items.Add(fc);
            }
        }

        protected override void OnInitialize()
        {
            Refresh();
        }
    }
}
