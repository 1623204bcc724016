/*
 * Tests the metadata catalog viewer plug-in against a drawing that holds one feature source with a
 * schema and a class. Drawing registers the source and its schema with the platform services,
 * writes a small file as the drawing, reads it and makes it the working database. WithViewer loads
 * the plug-in around a test body, then unloads it and clears scripted input and the working
 * database even when the body fails. The tests drive commands through scripted console input and
 * check the tree, selection, export filter, metadata import and export, and unique name
 * generation.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Map.Catalog;
using Autodesk.Map.Catalog.Resource;
using Autodesk.Map.Catalog.Resource.MapSession;
using Autodesk.Map.Metadata;
using OSGeo.MapGuide;
using Xunit;
using CatalogResource = Autodesk.Map.Catalog.Resource.Resource;
using PlatformUtil = Autodesk.Gis.Map.Platform.Utils.Util;

namespace CsTests
{
    public class Part016_MetadataCatalogTests
    {
        /// <summary>
        /// Builds an in-memory catalog tree Parcels, Default, Lots with no platform resource behind
        /// it; only the export filter test uses it.
        /// </summary>
        private static CatalogResource Parcels()
        {
            var fs = new CatalogResource(ResourceType.FeatureSource, "Parcels");
            var schema = fs.Add(new CatalogResource(ResourceType.FeatureClass, "Default"));
            schema.Add(new CatalogResource(ResourceType.FeatureClass, "Lots"));
            return fs;
        }

        /// <summary>A drawing with a feature source Parcels016 (schema Default, class Lots), made the working drawing.</summary>
        private static Database Drawing()
        {
            var fs = new MgResourceIdentifier("Library://Parcels016.FeatureSource");
            PlatformUtil.ResourceService.SetResource(fs, new MgByteReader("<FeatureSource/>", "text/xml"), null);
            var schema = new MgFeatureSchema("Default", "");
            // Lots becomes the last level of the path drawing, Feature resources, Parcels016,
            // Default, Lots that the viewer tests expect.
            schema.GetClasses().Add(new MgClassDefinition { Name = "Lots" });
            PlatformUtil.FeatureService.ApplySchema(fs, schema);
            string path = Path.Combine(Path.GetTempPath(), "site016.dwg");
            File.WriteAllText(path, "drawing");
            var db = new Database(true, false);
            db.ReadDwgFile(path, FileShare.Read, true, null);
            // The assignment returns db, so the caller gets the drawing that is now the working
            // database.
            return HostApplicationServices.WorkingDatabase = db;
        }

        /// <summary>Runs body with the drawing of Drawing() and the plug-in loaded, then unloads it.</summary>
        private static void WithViewer(System.Action body)
        {
            Drawing();
            var app = new MetadataCatalogExtApp();
            app.Initialize();
            try
            {
                body();
            }
            finally
            {
                app.Terminate();
                // Scripted input is cleared so a later test does not read leftover lines.
                HostInput.Use(null);
                HostApplicationServices.WorkingDatabase = null;
            }
        }

        [Fact]
        public void PlusCommandSelectsTheFeatureClassUnderTheDrawingsFeatureResources()
        {
            WithViewer(() =>
            {
                var viewer = (MetadataViewer)MetadataCatalogExtApp.PaletteSet[0].Control;
                // The lines answer the source, schema and class prompts in turn, and the empty
                // line ends input; an unknown source leaves nothing selected.
                HostInput.Use(new StringReader("Nowhere\nDefault\nLots\n\n"));
                MetadataCatalogExtApp.MapMetadataViewerPlusCmd();
                Assert.Null(viewer.SelectedResource);
                HostInput.Use(new StringReader("Parcels016\nDefault\nLots\n\n"));
                MetadataCatalogExtApp.MapMetadataViewerPlusCmd();
                Assert.Equal("site016.dwg/Feature resources/Parcels016/Default/Lots", MetadataViewer.PathOf(viewer.SelectedResource));
                // SelectData with a name missing at some level leaves the previous selection
                // unchanged.
                viewer.SelectData("Parcels016", "Nowhere", "", "");
                viewer.SelectData("Parcels016", "Default", "Nowhere", "");
                Assert.Equal("site016.dwg/Feature resources/Parcels016/Default/Lots", MetadataViewer.PathOf(viewer.SelectedResource));
                // Running the command also shows the palette.
                Assert.True(MetadataCatalogExtApp.PaletteSet.Visible);
            });
        }

        [Fact]
        public void EachViewerCommandListsTheCatalogAsItIsThen()
        {
            WithViewer(() =>
            {
                var split = (SplitContainer)MetadataCatalogExtApp.PaletteSet[0].Control.Controls[0];
                var tree = (TreeView)split.Panel1.Controls[0];
                // Evaluated on each call, so it sees the tree as it stands after the latest
                // command.
                System.Func<string[]> objectClasses = () => tree.Nodes[0].Nodes.Cast<TreeNode>().Single(n => n.Text == "Object classes").Nodes.Cast<TreeNode>().Select(n => n.Text).ToArray();
                MetadataCatalogExtApp.MapMetadataViewerCmd();
                Assert.Empty(objectClasses());
                Assert.Equal(260, split.SplitterDistance);
                HostInput.Use(new StringReader("Define\nHydrants\n"));
                // Scripted answers make the object class command define Hydrants; the viewer only
                // lists it after its own command runs again.
                Autodesk.Gis.Map.Platform.DataConnect.Run("MAPOBJECTCLASS");
                MetadataCatalogExtApp.MapMetadataViewerCmd();
                Assert.Equal(new[] { "Hydrants" }, objectClasses());
                var hydrants = tree.Nodes[0].Nodes.Cast<TreeNode>().Single(n => n.Text == "Object classes").Nodes[0];
                // A record keyed by the class resource, with one field, is stored and then shows
                // as one row when the node is selected.
                var record = new Autodesk.Map.Metadata.Metadata(MetadataViewer.KeyOf((CatalogResource)hydrants.Tag));
                record.Fields["Inspector"] = "county";
                MetadataService.Instance.SetMetadata(record);
                tree.SelectedNode = hydrants;
                var fields = (ListView)split.Panel2.Controls[0];
                Assert.Equal(1, fields.Items.Count);
                // After the class is deleted, rerunning the viewer command empties Object classes.
                HostInput.Use(new StringReader("Delete\nHydrants\n"));
                Autodesk.Gis.Map.Platform.DataConnect.Run("MAPOBJECTCLASS");
                MetadataCatalogExtApp.MapMetadataViewerCmd();
                Assert.Empty(objectClasses());
                // the deleted class's fields go with it
                Assert.Empty(fields.Items);
            });
        }

        [Fact]
        public void ExportFilterCarriesTheDialogChoicesAndExportsTheirMetadata()
        {
            string folder = Path.Combine(Path.GetTempPath(), "part016-export");
            Directory.CreateDirectory(folder);
            using (var dlg = new ExportResourceDialog())
            {
                dlg.Show();
                ((TextBox)dlg.Controls.Find("_txtExportPath", true)[0]).Text = folder;
                ((CheckBox)dlg.Controls.Find("_cbFeatureSource", true)[0]).Checked = false;
                ((CheckBox)dlg.Controls.Find("_cbLayer", true)[0]).Checked = true;
                ((Button)dlg.Controls.Find("_btnExport", true)[0]).PerformClick();
                // Clicking Export gives OK. The filter keeps the check box choices, and object
                // classes and selected-only keep their default settings.
                Assert.Equal(DialogResult.OK, dlg.DialogResult);
                var filter = dlg.ExportFilter;
                Assert.False(filter.IsExportFeatureSource);
                Assert.True(filter.IsExportObjectClass);
                Assert.True(filter.IsExportLayer);
                Assert.False(filter.IsExportSelected);

                var layer = new CatalogResource(ResourceType.Layer, "Roads");
                var catalog = new List<Autodesk.Map.Metadata.Common.IComposite> { Parcels(), layer };
                // With feature sources turned off, the Parcels tree is left out and only the Roads
                // layer is returned.
                Assert.Equal(new[] { layer }, MetadataViewer.ResourcesToExport(catalog, null, filter));
            }
        }

        [Fact]
        public void ImportedMetadataIsKeyedByTheUriTheStorageReadsAndExportsBackAppendedOrReplaced()
        {
            string folder = Path.Combine(Path.GetTempPath(), "part016-roundtrip");
            Directory.CreateDirectory(folder);
            Drawing();
            try
            {
                // Walks from the drawing root through Feature resources, Parcels016 and Default to
                // the Lots class, initializing each node so its children exist.
                var lots = MetadataService.Instance.Catalog.Cast<CatalogResource>().Single(r => r.DisplayName == "site016.dwg");
                foreach (var name in new[] { "Feature resources", "Parcels016", "Default", "Lots" })
                {
                    lots.Initialize();
                    lots = lots.Items.Cast<CatalogResource>().Single(r => r.DisplayName == name);
                }
                string file = Path.Combine(folder, "lots.xml");
                // The file names the resource by its identifier, so the import keys the record by
                // that URI, and ImportMetadata returns the keys it imported.
                File.WriteAllText(file, "<Metadata resource=\"" + lots.Identifer + "\"><Field name=\"Source\">Survey</Field></Metadata>");
                Assert.Equal(new[] { lots.Identifer.ToString() }, MetadataViewer.ImportMetadata(new[] { file }, true));
                ((IResourceExtension)lots).Refresh();
                Assert.Equal("Survey", ((FeatureClassResource)lots).MetadataField.Fields["Source"]);

                // The returned record is changed in place to add Scale, so the exported file holds
                // both Source and Scale.
                MetadataService.Instance.GetMetadata(lots.Identifer.ToString()).Fields["Scale"] = "1:500";
                var files = MetadataViewer.ExportMetadata(new[] { lots }, folder);
                MetadataService.Instance.SetMetadata(new Metadata(lots.Identifer.ToString()) { Fields = { ["Owner"] = "County" } });
                // Importing with false appends the file's fields after the existing Owner;
                // importing with true replaces the record and drops Owner.
                MetadataViewer.ImportMetadata(files, false);
                Assert.Equal(new[] { "Owner", "Source", "Scale" }, MetadataService.Instance.GetMetadata(lots.Identifer.ToString()).Fields.Keys);
                MetadataViewer.ImportMetadata(files, true);
                Assert.Equal(new[] { "Source", "Scale" }, MetadataService.Instance.GetMetadata(lots.Identifer.ToString()).Fields.Keys);
            }
            finally { HostApplicationServices.WorkingDatabase = null; }
        }

        [Fact]
        public void UniqueNamesCountOnFromTheSetSize()
        {
            // Three names including a taken Item_4 give Item_5, and a null list gives null.
            Assert.Equal("Item_5", MetadataViewerUtils.GenerateUniqueName(new List<string> { "a", "b", "Item_4" }, "Item"));
            Assert.Null(MetadataViewerUtils.GenerateUniqueName(null, "Item"));
        }
    }
}
