// Stand-in for the storage side of the map host's catalog resource framework (Autodesk.Map.Catalog.Resource
// and its Utility namespace) and of the metadata library (Autodesk.Map.Metadata): the storage contract with
// its events, the hand-over of a node's added and removed children to its storage, the look-up of a node by
// its URI, the plain attributes of a node, and a metadata storage that holds records under their keys.
using System;
using System.Collections.Generic;
using Autodesk.Map.Metadata.Common;
using Autodesk.Map.Metadata.Common.Collections;

namespace Autodesk.Map.Catalog.Resource
{
    public enum ResourceModifyAction { Adding, Added, Removing, Removed, Renamed, Modified }

    public partial class ResourceEventArgs : EventArgs
    {
        public ResourceEventArgs(Resource source, ResourceModifyAction action) { Source = source; Action = action; }
        public Resource Source { get; }
        public ResourceModifyAction Action { get; }
    }

    public delegate void ResourceEventHandler(object sender, ResourceEventArgs e);

    public partial class ResourceStorageEventArgs : EventArgs
    {
        public ResourceStorageEventArgs(IResourceStorage storage) { Storage = storage; }
        public IResourceStorage Storage { get; }
    }

    public delegate void ResourceStorageEventHandler(object sender, ResourceStorageEventArgs e);

    /// <summary>A node that can reload itself from its storage.</summary>
    public partial interface IResourceExtension
    {
        void Refresh();
    }

    public partial interface IResourceStorage
    {
        Resource RootResource { get; }
        ResourceEventHandler ResourceAddingHandler { get; }
        ResourceEventHandler ResourceAddedHandler { get; }
        ResourceEventHandler ResourceRemovingHandler { get; }
        ResourceEventHandler ResourceRemovedHandler { get; }
    }

    public partial class Resource
    {
        /// <summary>A node's children: each child added or removed is handed to the storage's handlers.</summary>
        private sealed class ResourceItems : GenericCollection<IComposite>
        {
            private readonly Resource owner;
            public ResourceItems(Resource owner) { this.owner = owner; }

            private void Notify(IComposite item, ResourceModifyAction action)
            {
                var storage = owner._storage;
                if (storage == null || !(item is Resource child)) return;
                ResourceEventHandler handler;
                switch (action)
                {
                    case ResourceModifyAction.Adding: handler = storage.ResourceAddingHandler; break;
                    case ResourceModifyAction.Added: handler = storage.ResourceAddedHandler; break;
                    case ResourceModifyAction.Removing: handler = storage.ResourceRemovingHandler; break;
                    default: handler = storage.ResourceRemovedHandler; break;
                }
                handler?.Invoke(owner, new ResourceEventArgs(child, action));
            }

            protected override void InsertItem(int index, IComposite item)
            {
                Notify(item, ResourceModifyAction.Adding);
                base.InsertItem(index, item);
                Notify(item, ResourceModifyAction.Added);
            }

            protected override void RemoveItem(int index)
            {
                var item = this[index];
                Notify(item, ResourceModifyAction.Removing);
                base.RemoveItem(index);
                Notify(item, ResourceModifyAction.Removed);
            }

            protected override void SetItem(int index, IComposite item)
            {
                RemoveItem(index);
                InsertItem(index, item);
            }

            protected override void ClearItems()
            {
                var old = new List<IComposite>(this);
                foreach (var item in old) Notify(item, ResourceModifyAction.Removing);
                base.ClearItems();
                foreach (var item in old) Notify(item, ResourceModifyAction.Removed);
            }
        }
    }
}

namespace Autodesk.Map.Catalog.Resource.Utility
{
    public static partial class Util
    {
        /// <summary>The node of the storage's tree whose URI path is the one given; null if none.</summary>
        public static Resource GetResource(ResourceURI identifier, IResourceStorage storage)
        {
            var root = storage?.RootResource;
            return root == null ? null : Find(root, identifier.Path);
        }

        private static Resource Find(Resource resource, string path)
        {
            if (string.Equals(resource.Identifer?.Path, path, StringComparison.Ordinal)) return resource;
            foreach (var item in resource.Items)
            {
                var found = item is Resource child ? Find(child, path) : null;
                if (found != null) return found;
            }
            return null;
        }

        /// <summary>The last segment of a resource path.</summary>
        public static string GetDisplayNameFromPath(string path)
        {
            if (path == null) return null;
            return path.Substring(path.LastIndexOf('/') + 1);
        }
    }

    public static partial class AutoGenUtil
    {
        /// <summary>The attributes every node has, with no extent: its name, kind and URI.</summary>
        public static IDictionary<string, object> GetNonSpatialResourceAttributes(Resource resource)
        {
            return new Dictionary<string, object>
            {
                ["Name"] = resource.DisplayName,
                ["Type"] = resource.GetCIPType(),
                ["URI"] = resource.Identifer?.ToString(),
            };
        }
    }
}

namespace Autodesk.Map.Metadata
{
    public partial class Metadata
    {
        /// <summary>The metadata standard the record is written in.</summary>
        public string Standard { get; set; }
    }

    public partial class MetadataConfiguration
    {
        public string CurrentStandard { get; set; }
    }

    public partial class MetadataService
    {
        public MetadataConfiguration MetadataConfiguration { get; } = new MetadataConfiguration();
    }

    /// <summary>The key of a record in a metadata storage: the resource's path and the standard.</summary>
    public partial class MetadataKey : IEquatable<MetadataKey>
    {
        public MetadataKey(string path, string standard) { Path = path; Standard = standard; }
        public string Path { get; }
        public string Standard { get; }
        public bool Equals(MetadataKey other) => other != null && other.Path == Path && other.Standard == Standard;
        public override bool Equals(object obj) => Equals(obj as MetadataKey);
        public override int GetHashCode() => (Path ?? "").GetHashCode() ^ (Standard ?? "").GetHashCode();
        public override string ToString() => Path;
    }

    /// <summary>Metadata records held under their keys, in the order they came in.</summary>
    public partial class MetadataStorage
    {
        private readonly List<KeyValuePair<MetadataKey, Metadata>> records = new List<KeyValuePair<MetadataKey, Metadata>>();

        public int Count => records.Count;
        public IEnumerable<KeyValuePair<MetadataKey, Metadata>> Records => records;

        /// <summary>Adds a record; a key that is already held is an error.</summary>
        public void Add(MetadataKey key, Metadata metadata)
        {
            if (IndexOf(key) >= 0) throw new ArgumentException("The key is already held: " + key);
            records.Add(new KeyValuePair<MetadataKey, Metadata>(key, metadata));
        }

        /// <summary>Puts a record in, over the one held under the same key.</summary>
        public void Insert(MetadataKey key, Metadata metadata)
        {
            int i = IndexOf(key);
            if (i >= 0) records[i] = new KeyValuePair<MetadataKey, Metadata>(key, metadata);
            else records.Add(new KeyValuePair<MetadataKey, Metadata>(key, metadata));
        }

        public Metadata Get(MetadataKey key) { int i = IndexOf(key); return i < 0 ? null : records[i].Value; }

        private int IndexOf(MetadataKey key) => records.FindIndex(r => r.Key.Equals(key));
    }
}
