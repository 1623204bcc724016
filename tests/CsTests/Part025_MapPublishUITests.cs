/*
 * Tests publishing the current map of a drawing to a site. It covers the password encryption round
 * trip, the publish dialogs driven by a timer, the older form chosen through an environment
 * variable, a scripted session in a separate host process, and the result dialog's summary.
 * DrawingWithMap builds the saved drawing and map. Host input answers the credential prompt for
 * the published source, and each publishing test clears that input and restores the previous
 * current map in finally.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Utils;
using Autodesk.Gis.Map.MapPublish;
using Autodesk.Gis.Map.MapPublish.UI;
using Autodesk.Gis.Publish;
using Autodesk.MapGuide.Studio.Site;
using OSGeo.MapGuide;
using Xunit;

namespace CsTests
{
    public class Part025_MapPublishUITests
    {
        [Fact]
        public void SavedPassword_IsEncryptedAndDecryptsBack()
        {
            string stored = Cryptography.Encrypt("s3cret pässword");

            // The stored form must not contain the plain text, and an empty string decrypts to an
            // empty string.
            Assert.DoesNotContain("s3cret", stored);
            Assert.Equal("s3cret pässword", Cryptography.Decrypt(stored));
            Assert.Equal("", Cryptography.Decrypt(""));
        }

        [Fact]
        public void MapPublish_RefusesWrongSitePassword_ThenPublishesTheMapsFeatureLayers()
        {
            // Registers the site account that the dialogs log in to and that the assertions later
            // connect to.
            Sites.Create("http://part025.test/site", "admin", "pw");
            var previous = AcMapMap.GetCurrentMap();
            DrawingWithMap("Part025");
            string refused = null, log = null;
            // Each step runs once, on the modal form whose type is at the head of the types queue.
            // Clicks are posted with BeginInvoke so they run after the timer handler returns, and
            // a dialog the click opens does not block that handler.
            var steps = new Queue<Action<Form>>(new Action<Form>[]
            {
                f => f.BeginInvoke((Action)(() => Find<Button>(f, "Publish").PerformClick())),
                f =>
                {
                    f.Controls["site"].Text = "http://part025.test/site"; f.Controls["user"].Text = "admin";
                    f.Controls["password"].Text = "wrong"; f.Controls["folder"].Text = "Library://P025/";
                    Find<Button>(f, "OK").PerformClick();
                    // After the wrong password the dialog is expected to stay open and show its
                    // message; the message is read only while it is visible.
                    refused = f.Visible ? f.Controls["message"].Text : null;
                    f.Controls["password"].Text = "pw";
                    f.BeginInvoke((Action)(() => Find<Button>(f, "OK").PerformClick()));
                },
                f => { log = f.Controls["log"].Text; f.Close(); },
                f => f.Close(),
            });
            // These form types are listed in the same order as the steps; the configuration form
            // comes first and comes back again last.
            var types = new Queue<Type>(new[] { typeof(Autodesk.Gis.Publish.UI.PublishConfigurationForm), typeof(Autodesk.Gis.Publish.UI.SelectDestinationFolderForm), typeof(Autodesk.Gis.Publish.UI.ResultInfoDialog), typeof(Autodesk.Gis.Publish.UI.PublishConfigurationForm) });
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // Among the visible modal forms, the last one in OpenForms is treated as the one
                // on top.
                var top = System.Windows.Forms.Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Visible && f.Modal);
                // A tick advances only when the expected form type is on top, so ticks while a
                // dialog is still opening do nothing.
                if (top != null && types.Count > 0 && top.GetType() == types.Peek()) { types.Dequeue(); steps.Dequeue()(top); }
            };
            // This line answers the credential prompt for the published feature source, and the
            // answer comes back as MG_USER_CREDENTIALS data.
            Autodesk.AutoCAD.ApplicationServices.HostInput.Use(new StringReader("fs-secret\n"));
            timer.Start();
            try { new MapPublishUI().MapPublish(); }
            finally { timer.Dispose(); Autodesk.AutoCAD.ApplicationServices.HostInput.Use(null); AcMapMap.SetCurrentMap(previous); }

            Assert.Equal("Authentication failed for user 'admin'.", refused);
            var site = new Connection("http://part025.test/site", "admin", "pw");
            // Pipes gets neither a source nor a layer and is left out of the map definition, while
            // Roads keeps its Data:Roads feature class.
            Assert.False(site.NewResourceInfo("Library://P025/Pipes.FeatureSource").Exists);
            Assert.Contains("Feature source Library://P025/Pipes.FeatureSource is not published", log);
            Assert.False(site.NewResourceInfo("Library://P025/Pipes.LayerDefinition").Exists);
            Assert.DoesNotContain("Pipes", site.NewResourceInfo("Library://P025/Part025.MapDefinition").Content);
            Assert.Contains("<FeatureName>Data:Roads</FeatureName>", site.NewResourceInfo("Library://P025/Roads.LayerDefinition").Content);
            Assert.Equal("fs-secret", site.GetResourceData("Library://P025/Roads.FeatureSource", "MG_USER_CREDENTIALS"));
            Assert.True(site.NewResourceInfo("Library://P025/Part025.DrawingSource").Exists);
        }

        [Fact]
        public void OldPublishForm_PublishesTheMapsFeatureLayers_AskingTheirPasswords()
        {
            Sites.Create("http://part025old.test/site", "admin", "pw");
            var previous = AcMapMap.GetCurrentMap();
            DrawingWithMap("Part025Old");
            var timer = new Timer { Interval = 50 };
            string summary = null;
            timer.Tick += (s, e) =>
            {
                // Every tick closes a result dialog if one is open and keeps the last summary text
                // it read.
                var result = System.Windows.Forms.Application.OpenForms.OfType<ResultInfoDialog>().FirstOrDefault();
                summary = result?.Controls["lbPublishComplete"].Text ?? summary;
                result?.Close();
            };
            // Setting this variable selects the older publish form, and finally clears it again.
            Environment.SetEnvironmentVariable("OLDPUBLISHUI", "yes");
            Autodesk.AutoCAD.ApplicationServices.HostInput.Use(new StringReader("fs-secret\n"));
            timer.Start();
            try
            {
                new MapPublishUI().MapPublish();
                // After MapPublish returns, the older form is reached through GetInstance and
                // filled in directly.
                var form = FormMapPublish.GetInstance();
                form.Controls["textBoxSite"].Text = "http://part025old.test/site"; form.Controls["textBoxUserName"].Text = "admin";
                form.Controls["textBoxPassword"].Text = "pw"; form.Controls["textBoxFolder"].Text = "Library://Old025/";
                ((Button)form.Controls["btnPublish"]).PerformClick();
                form.Close();
            }
            finally { timer.Dispose(); Environment.SetEnvironmentVariable("OLDPUBLISHUI", null); Autodesk.AutoCAD.ApplicationServices.HostInput.Use(null); AcMapMap.SetCurrentMap(previous); }

            var site = new Connection("http://part025old.test/site", "admin", "pw");
            Assert.Contains("<ResourceId>Library://Old025/Roads.LayerDefinition</ResourceId>", site.NewResourceInfo("Library://Old025/Part025Old.MapDefinition").Content);
            Assert.Equal("fs-secret", site.GetResourceData("Library://Old025/Roads.FeatureSource", "MG_USER_CREDENTIALS"));
            Assert.False(site.NewResourceInfo("Library://Old025/Pipes.LayerDefinition").Exists);
            // layer 0 and Roads; Pipes goes with its source
            Assert.Equal("2 layers were published; 1 layer could not be published.", summary);
        }

        /// <summary>A saved drawing, active, whose current map has a layer of a BMS source (Pipes) and one of an SDF source (Roads).</summary>
        private static void DrawingWithMap(string name)
        {
            var doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Add("");
            doc.Name = Path.Combine(Path.GetTempPath(), name + ".dwg");
            // Saved first, so the document name is a file path before publishing.
            doc.Database.SaveAs(doc.Name, DwgVersion.Current);
            var map = new AcMapMap(name);
            AcMapMap.SetCurrentMap(map);
            foreach (var source in new[] { "Pipes|Autodesk.BMS", "Roads|OSGeo.SDF" })
            {
                var parts = source.Split('|');
                var id = "Library://Data/" + parts[0] + ".FeatureSource";
                Util.ResourceService.SetResource(new MgResourceIdentifier(id), new MgByteReader("<FeatureSource><Provider>" + parts[1] + "</Provider></FeatureSource>", "text/xml"), null);
                map.AddLayer(new AcMapLayer(new MgResourceIdentifier("Library://Data/" + parts[0] + ".LayerDefinition"), Util.ResourceService) { Name = parts[0], FeatureSourceId = id, FeatureClassName = "Data:" + parts[0] });
            }
        }

        /// <summary>
        /// Returns the first control of type T with exactly that text; First throws if none
        /// matches.
        /// </summary>
        private static T Find<T>(Form form, string text) where T : Control => form.Controls.OfType<T>().First(c => c.Text == text);

        [Fact]
        public void PublishSession_DestinationChosenThroughTheDotsButton()
        {
            // The session runs in a child process with input and output redirected. A new empty
            // temporary directory serves as its HOME.
            var info = new System.Diagnostics.ProcessStartInfo("mono", "CadHost.exe") { UseShellExecute = false, RedirectStandardInput = true, RedirectStandardOutput = true, WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory };
            string home = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
            info.EnvironmentVariables["HOME"] = home;
            info.EnvironmentVariables["MONO_IOMAP"] = "all";
            string output;
            using (var p = System.Diagnostics.Process.Start(info))
            {
                // Output is read asynchronously before any input is written, so a full output pipe
                // cannot block both processes.
                var read = p.StandardOutput.ReadToEndAsync();
                // Each script line is one command to the host. "CLICK ..." opens the destination
                // dialog, SET fills a field, and DUMP writes the fields to output.
                p.StandardInput.Write(string.Join("\n", "NETLOAD Autodesk.Gis.Map.MapPublish.UI.dll", "MAPSITEACCOUNT http://part025.test/dots admin pw",
                    "SAVEAS " + Path.Combine(home, "dots.dwg"), "MAPPUBLISHTOMAPGUIDE", "CLICK ...", "SET site http://part025.test/dots", "SET user admin", "SET password pw",
                    "SET remember on", "SET folder Library://Dots/", "CLICK OK", "DUMP",
                    // remembering turned off again: the next dialog is not prefilled with the password
                    "CLICK ...", "SET remember off", "CLICK OK", "CLICK ...", "DUMP", "CLICK Cancel", "CLICK Close", "QUIT", ""));
                p.StandardInput.Close();
                // After 90 seconds the process is killed, and the exception carries whatever
                // output was read.
                if (!p.WaitForExit(90000)) { p.Kill(); throw new TimeoutException("the session did not end: " + read.Result); }
                output = read.Result;
            }
            Assert.Contains("; folder: http://part025.test/dots Library://Dots/", output);
            // The second dump, taken after remembering was turned off, must show an empty password
            // and an unchecked box.
            Assert.Matches(@"; password: *\r?\n; remember \[ \]", output);
        }

        [Fact]
        public void ResultDialog_SummarizesTheLog()
        {
            // Three layers with two warnings in total are summarized by counts, and Lakes gets its
            // own line in the log.
            var warned = new AcMapMgpLog();
            warned.StartLayer("Roads", false);
            warned.AddWarning("no style");
            warned.StartLayer("Rivers", false);
            warned.AddWarning("no style");
            warned.StartLayer("Lakes", false);
            // Roads counts as published. Rivers has an error, so it counts as not published, and
            // its warning after the error does not appear in the summary.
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
