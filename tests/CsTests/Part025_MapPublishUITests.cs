using System.Collections.Generic;
using System.Windows.Forms;
using Autodesk.Gis.Map.MapPublish;
using Autodesk.Gis.Map.MapPublish.UI;
using Autodesk.Gis.Publish;
using Autodesk.MapGuide.Studio.Site;
using Xunit;

namespace CsTests
{
    public class Part025_MapPublishUITests
    {
        [Fact]
        public void SavedPassword_IsEncryptedAndDecryptsBack()
        {
            string stored = Cryptography.Encrypt("s3cret pässword");

            Assert.DoesNotContain("s3cret", stored);
            Assert.Equal("s3cret pässword", Cryptography.Decrypt(stored));
            Assert.Equal("", Cryptography.Decrypt(""));
        }

        [Fact]
        public void Publish_DropsBmsFeatureSources_AndLogsIt()
        {
            MapPublishUI.RegisterPublisherEvents();
            var site = new Connection("http://part025.test/site", "admin", "pw");
            var config = new PublishConfiguration { Connection = site, DestinationFolder = "Library://Bms/" };
            var dwg = new DWGConfiguration { FileName = "/tmp/parcels.dwg" };
            dwg.MapNames.Add("Parcels");
            dwg.Layers.Add(new LayerConfiguration { Name = "Pipes", FeatureSourceName = "Pipes", FeatureSourceContent = "<FeatureSource><Provider>Autodesk.BMS</Provider></FeatureSource>" });
            dwg.Layers.Add(new LayerConfiguration { Name = "Roads", FeatureSourceName = "Roads", FeatureSourceContent = "<FeatureSource><Provider>OSGeo.SDF</Provider></FeatureSource>" });
            config.DWGConfigurationCollection.Add(dwg);
            PublishLog log = null;
            System.EventHandler<PublishCompleteEventArgs> complete = (s, e) => log = e.Log;
            MapPublisher.Instance.PublishComplete += complete;
            try { MapPublisher.Instance.AsyncPublish(config); }
            finally { MapPublisher.Instance.PublishComplete -= complete; }

            Assert.False(site.NewResourceInfo("Library://Bms/Pipes.FeatureSource").Exists);
            Assert.True(site.NewResourceInfo("Library://Bms/Roads.FeatureSource").Exists);
            Assert.True(site.NewResourceInfo("Library://Bms/Pipes.LayerDefinition").Exists);
            Assert.Contains("Feature source Library://Bms/Pipes.FeatureSource is not published", log.Text);
            Assert.Equal(new[] { "Library://Bms/Parcels.WebLayout" }, log.WebLayoutList);
        }

        [Fact]
        public void ResultDialog_SummarizesTheLog()
        {
            var warned = new AcMapMgpLog();
            warned.StartLayer("Roads", false);
            warned.AddWarning("no style");
            warned.StartLayer("Rivers", false);
            warned.AddWarning("no style");
            warned.StartLayer("Lakes", false);
            var failed = new AcMapMgpLog();
            failed.StartLayer("Roads", false);
            failed.StartLayer("Rivers", false);
            failed.AddError("bad geometry");
            failed.AddWarning("no style");

            using (var dialog = new ResultInfoDialog(warned))
            {
                Assert.Equal("3 layers were published with 2 warnings.", dialog.Controls["lbPublishComplete"].Text);
                Assert.Contains("Layer Lakes prepared for publishing as a drawing", ((TextBox)dialog.Controls["groupBox1"].Controls["textBoxLog"]).Lines);
            }
            using (var dialog = new ResultInfoDialog(failed))
                Assert.Equal("1 layer was published; 1 layer could not be published.", dialog.Controls["lbPublishComplete"].Text);
        }
    }
}
