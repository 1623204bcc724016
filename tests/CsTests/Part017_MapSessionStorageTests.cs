/*
 * Tests the map-session storage that presents a drawing's feature sources and object classes as a
 * catalog tree. OpenSession registers a feature source with schema Default and class Lots, reads a
 * drawing, and connects the storage while that drawing is the working database. Child initializes
 * a node and picks one child by display name. The tests check lookup and metadata export through
 * the tree, and the callbacks that add or remove object classes.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Map.Catalog.Resource;
using Autodesk.Map.Catalog.Resource.MapSession;
using Autodesk.Map.Metadata;
using OSGeo.MapGuide;
using Xunit;
using CatalogResource = Autodesk.Map.Catalog.Resource.Resource;
using PlatformUtil = Autodesk.Gis.Map.Platform.Utils.Util;

namespace CsTests
{
    public class Part017_MapSessionStorageTests
    {
        /// <summary>A drawing with a feature source Parcels017 (schema Default, class Lots), opened as a map session.</summary>
        private static MapSessionResourceStorage OpenSession()
        {
            var fs = new MgResourceIdentifier("Library://Parcels017.FeatureSource");
            PlatformUtil.ResourceService.SetResource(fs, new MgByteReader("<FeatureSource/>", "text/xml"), null);
            var schema = new MgFeatureSchema("Default", "");
            schema.GetClasses().Add(new MgClassDefinition { Name = "Lots" });
            PlatformUtil.FeatureService.ApplySchema(fs, schema);

            string path = Path.Combine(Path.GetTempPath(), "site017.dwg");
            File.WriteAllText(path, "drawing");
            var db = new Database(true, false);
            db.ReadDwgFile(path, FileShare.Read, true, null);
            HostApplicationServices.WorkingDatabase = db;
            try
            {
                var storage = new MapSessionResourceStorage();
                storage.Connect();
                return storage;
            }
            finally { HostApplicationServices.WorkingDatabase = null; }
        }

        private static CatalogResource Child(CatalogResource parent, string name)
        {
            // Initialize fills Items, so it must run before the lookup; Single throws when no
            // child, or more than one, has the name.
            parent.Initialize();
            return parent.Items.Cast<CatalogResource>().Single(r => r.DisplayName == name);
        }

        [Fact]
        public void SessionTreeHoldsTheFeatureSourcesAndExportsTheirMetadata()
        {
            var storage = OpenSession();
            var root = storage.RootResource;
            Assert.Equal("site017.dwg", root.DisplayName);
            var lots = Child(Child(Child(Child(root, ConstantValue.FEATURERESOURCES), "Parcels017"), "Default"), "Lots");
            // Looking the resource up by its identifier returns the same node instance.
            Assert.Same(lots, storage.GetResource(lots.Identifer));

            // Metadata for Lots under the current standard; the export keys it by the path from
            // the drawing root together with that standard.
            var metadata = new Metadata(lots.Identifer.ToString()) { Standard = MetadataService.Instance.MetadataConfiguration.CurrentStandard };
            MetadataService.Instance.SetMetadata(metadata);
            var export = new MetadataStorage();
            storage.ExportResource(root, export, true);
            Assert.Same(metadata, export.Get(new MetadataKey("site017.dwg/Feature resources/Parcels017/Default/Lots", metadata.Standard)));
        }

        [Fact]
        public unsafe void ClassCallbacksUpdateTheObjectClassSet()
        {
            var storage = OpenSession();
            var added = new List<string>();
            // Collects the URI path of each resource the storage reports as added.
            storage.ResourceAdded += (s, e) => added.Add(e.Source.Identifer.Path);
            var classes = Child(storage.RootResource, ConstantValue.OBJECTCLASSES);
            Assert.Same(storage.RootResource, classes.Parent);
            // A class the drawing holds before the set is opened is read when it opens.
            var db = HostApplicationServices.WorkingDatabase;
            // Hydrants exists only while Initialize runs and is removed afterwards, so the set
            // shows what was read when it opened.
            CatalogFramework.ObjectClasses(db).Add("Hydrants");
            try { classes.Initialize(); }
            finally { CatalogFramework.ObjectClasses(db).Remove("Hydrants"); }
            Assert.Equal(new[] { "Hydrants" }, classes.Items.Cast<CatalogResource>().Select(r => r.DisplayName));
            Assert.Same(classes, classes.Items[0].Parent);
            // Clearing the items lets the callback checks start from an empty set.
            classes.Items.Clear();

            // The callbacks take raw character pointers, so the strings are pinned with fixed; the
            // file argument is empty.
            fixed (char* file = "", name = "Roads")
                storage.FeatureClassDefinitionCreated(file, name);
            Assert.Equal(new[] { "Roads" }, classes.Items.Cast<CatalogResource>().Select(r => r.DisplayName));
            Assert.Same(classes, classes.Items[0].Parent);
            // The new node is announced through ResourceAdded with the path Object classes/Roads.
            Assert.Contains("Object classes/Roads", added);

            fixed (char* file = "", name = "Roads")
                storage.FeatureClassDefinitionDeleted(file, name);
            Assert.Empty(classes.Items);
            // After the deletion the storage no longer resolves the class's URI.
            Assert.Null(storage.GetResource(new ResourceURI(MapSessionResourceStorage.StorageType, "", "Object classes/Roads", "")));
        }
    }
}
