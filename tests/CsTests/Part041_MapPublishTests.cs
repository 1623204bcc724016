/*
 * Checks the map-publish log and the publisher using xUnit facts. The first four facts call
 * AcMapMgpLog's start, warning, error, sending and cancel methods directly, then compare its
 * counters and the exact Log text, including the singular and plural summary lines. CancelText
 * pulls the cancellation cause out of that text so each exception kind can be checked on its own.
 * The last fact publishes one drawing, with both drawing layers and feature-source layers, twice
 * through the shared MapPublisher instance, then reads back the stored resources and the warning
 * count.
 */
using System;
using System.IO;
using System.Xml;
using System.Xml.Linq;
using Autodesk.Gis.Map.MapPublish;
using Autodesk.Gis.Publish;
using Autodesk.MapGuide.Studio.Site;
using Xunit;

namespace CsTests
{
    public class Part041_MapPublishTests
    {
        [Fact]
        public void PublishLog_CountsLayersAndWritesLogWithSummary()
        {
            var log = new AcMapMgpLog();
            log.StartMap("Parcels");
            // Going by the expected text, true publishes the layer as features and false publishes
            // it as a drawing.
            log.StartLayer("Roads", true);
            log.AddWarning("no style");
            log.StartLayer("Rivers", false);
            // The error attaches to the open layer Rivers, so Rivers counts as failed while Roads
            // and Lakes count as published.
            log.AddError("bad geometry");
            log.StartLayer("Lakes", false);
            log.SendingData();

            Assert.Equal(2, log.LayersPublished);
            Assert.Equal(1, log.LayersFailed);
            Assert.Equal(1, log.Warnings);
            Assert.Equal(1, log.Errors);
            // Each event starts after a blank line, and the summary uses singular forms because
            // each count is one.
            Assert.Equal("Publishing map Parcels"
                + "\n\nLayer Roads prepared for publishing as features\nWarning: no style"
                + "\n\nFailed to publish layer Rivers\n - bad geometry"
                + "\n\nLayer Lakes prepared for publishing as a drawing"
                + "\n\nSending data to the server\n______________________________________________\n"
                + "\n\nUnable to publish 1 layer\n1 error\n1 warning", log.Log);
        }

        [Fact]
        public void PublishLog_CleanRunHasNoSummary_AndCurrentLayerCountsBeforeItCloses()
        {
            var log = new AcMapMgpLog();
            log.StartLayer("Roads", false);
            Assert.Equal(1, log.LayersPublished);
            // With no StartMap the text begins with the separator, and no summary follows when
            // nothing fails or warns.
            Assert.Equal("\n\nLayer Roads prepared for publishing as a drawing", log.Log);
        }

        [Fact]
        public void Cancel_FailsAllLayersAndNamesTheCause()
        {
            var log = new AcMapMgpLog();
            log.StartLayer("Roads", true);
            log.StartLayer("Rivers", true);
            // The cause text comes from the inner TimeoutException, not from "outer", and both
            // open layers become failures.
            log.PublishCancelled(new Exception("outer", new TimeoutException()));

            Assert.Equal(0, log.LayersPublished);
            Assert.Equal(2, log.LayersFailed);
            Assert.Equal(1, log.Errors);
            Assert.Contains("Publishing cancelled\n - The operation timed out.", log.Log);
            // Two failures give the plural "layers", and with zero warnings the warning line is
            // left out.
            Assert.EndsWith("Unable to publish 2 layers\n1 error\n", log.Log);
        }

        [Fact]
        public void Cancel_MapsEachExceptionKindToItsMessage()
        {
            Assert.Equal("my reason", CancelText(new MapPublishException("my reason")));
            Assert.Equal("Failed to parse the XML.", CancelText(new XmlException("x")));
            Assert.Equal("Permission denied.", CancelText(new UnauthorizedAccessException()));
            Assert.Equal("The session has expired. Log in again.", CancelText(new MgSessionExpiredException()));
            Assert.Equal("The resource path is not valid.", CancelText(new MgInvalidResourceNameException()));
            Assert.Equal("Failed to publish.", CancelText(new InvalidOperationException()));
            // A key-style message resolves to the same text that UnauthorizedAccessException
            // produces.
            Assert.Equal("Permission denied.", new MapPublishException("ErrorMessage.PermissionDenied").LocalMessage());
        }

        [Fact]
        public void Publish_SendsTheDrawingWithItsSource_LayersNameTheirClass_AndRepublishWarnsOncePerExistingResource()
        {
            Sites.Create("http://part041.test/site", "admin", "pw");
            var site = new Connection("http://part041.test/site", "admin", "pw");
            string file = Path.Combine(Path.GetTempPath(), "part041.dwg");
            // The byte 200 lies above 127, so the base64 check below also covers the high-bit
            // values.
            File.WriteAllBytes(file, new byte[] { 1, 2, 3, 200 });
            var dwg = new DWGConfiguration { FileName = file };
            foreach (var name in new[] { "Roads", "Rivers", "Lakes" })
                dwg.Layers.Add(new LayerConfiguration { Name = name });
            // Pipes and Valves share the feature source Network, so only one feature source
            // resource is stored for them.
            foreach (var name in new[] { "Pipes", "Valves" })
                dwg.Layers.Add(new LayerConfiguration { Name = name, FeatureSourceName = "Network", FeatureSourceContent = "<FeatureSource><Provider>OSGeo.SDF</Provider></FeatureSource>", FeatureClassName = "Net:" + name, GeometryPropertyName = name + "Geom" });
            var config = new PublishConfiguration { Connection = site, DestinationFolder = "Library://P041/" };
            config.DWGConfigurationCollection.Add(dwg);

            MapPublisher.Instance.AsyncPublish(config);
            // The first publish into the new folder finds no existing resources.
            Assert.Equal(0, MapPublisher.Instance.Log.Warnings);
            Assert.Equal(new byte[] { 1, 2, 3, 200 }, Convert.FromBase64String(site.GetResourceData("Library://P041/part041.DrawingSource", "part041.dwg")));
            var valves = XElement.Parse(site.NewResourceInfo("Library://P041/Valves.LayerDefinition").Content).Element("VectorLayerDefinition");
            Assert.Equal("Net:Valves", (string)valves.Element("FeatureName"));
            Assert.Equal("ValvesGeom", (string)valves.Element("Geometry"));

            // The expected count is 1 + 1 + 5 + 1 + 1 = 9, with the shared Network source counted
            // only once.
            MapPublisher.Instance.AsyncPublish(config);
            // the drawing source, the feature source, five layers, the map and its web layout
            Assert.Equal(9, MapPublisher.Instance.Log.Warnings);
        }

        private static string CancelText(Exception e)
        {
            var log = new AcMapMgpLog();
            log.PublishCancelled(e);
            // For "Publishing cancelled\n - Permission denied.\n..." this skips past " - " and
            // keeps only "Permission denied.".
            return log.Log.Substring(log.Log.IndexOf(" - ") + 3).Split('\n')[0];
        }

        private class MgSessionExpiredException : Exception { }
        private class MgInvalidResourceNameException : Exception { }
    }
}
