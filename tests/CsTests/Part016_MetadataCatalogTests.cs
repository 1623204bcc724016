using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.Map.Catalog;
using Autodesk.Map.Catalog.Resource;
using Autodesk.Map.Metadata;
using Xunit;
using CatalogResource = Autodesk.Map.Catalog.Resource.Resource;

namespace CsTests
{
    public class Part016_MetadataCatalogTests
    {
        private static CatalogResource Parcels()
        {
            var fs = new CatalogResource(ResourceType.FeatureSource, "Parcels");
            var schema = fs.Add(new CatalogResource(ResourceType.FeatureClass, "Default"));
            schema.Add(new CatalogResource(ResourceType.FeatureClass, "Lots"));
            return fs;
        }

        [Fact]
        public void PlusCommandSelectsTheTypedDataInTheViewer()
        {
            MetadataService.Instance.Catalog.Clear();
            MetadataService.Instance.Catalog.Add(Parcels());
            var meta = new Metadata("Parcels/Default/Lots");
            meta.Fields["Owner"] = "County";
            MetadataService.Instance.SetMetadata(meta);
            var app = new MetadataCatalogExtApp();
            app.Initialize();
            try
            {
                HostInput.Use(new StringReader("Parcels\nDefault\nLots\n\n"));
                MetadataCatalogExtApp.MapMetadataViewerPlusCmd();
                var viewer = (MetadataViewer)MetadataCatalogExtApp.PaletteSet[0].Control;
                Assert.Equal("Parcels/Default/Lots", MetadataViewer.PathOf(viewer.SelectedResource));
                Assert.True(MetadataCatalogExtApp.PaletteSet.Visible);
            }
            finally
            {
                app.Terminate();
                HostInput.Use(null);
            }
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
                Assert.Equal(DialogResult.OK, dlg.DialogResult);
                var filter = dlg.ExportFilter;
                Assert.False(filter.IsExportFeatureSource);
                Assert.True(filter.IsExportObjectClass);
                Assert.True(filter.IsExportLayer);
                Assert.False(filter.IsExportSelected);

                var layer = new CatalogResource(ResourceType.Layer, "Roads");
                var catalog = new List<Autodesk.Map.Metadata.Common.IComposite> { Parcels(), layer };
                Assert.Equal(new[] { layer }, MetadataViewer.ResourcesToExport(catalog, null, filter));
            }
        }

        [Fact]
        public void ExportedMetadataImportsBackAppendedOrReplaced()
        {
            string folder = Path.Combine(Path.GetTempPath(), "part016-roundtrip");
            Directory.CreateDirectory(folder);
            var fs = Parcels();
            var meta = new Metadata("Parcels");
            meta.Fields["Source"] = "Survey";
            MetadataService.Instance.SetMetadata(meta);
            var files = MetadataViewer.ExportMetadata(new[] { fs }, folder);
            MetadataService.Instance.SetMetadata(new Metadata("Parcels") { Fields = { ["Scale"] = "1:500" } });
            Assert.Equal(new[] { "Parcels" }, MetadataViewer.ImportMetadata(files.Where(f => f.EndsWith("Parcels.xml")), false));
            Assert.Equal(2, MetadataService.Instance.GetMetadata("Parcels").Fields.Count);
            MetadataViewer.ImportMetadata(files.Where(f => f.EndsWith("Parcels.xml")), true);
            Assert.Equal(new[] { "Source" }, MetadataService.Instance.GetMetadata("Parcels").Fields.Keys);
        }

        [Fact]
        public void UniqueNamesCountOnFromTheSetSize()
        {
            Assert.Equal("Item_5", MetadataViewerUtils.GenerateUniqueName(new List<string> { "a", "b", "Item_4" }, "Item"));
            Assert.Null(MetadataViewerUtils.GenerateUniqueName(null, "Item"));
        }
    }
}
