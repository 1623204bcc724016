// Stand-in for the map host's publish dialogs (Autodesk.Gis.Publish.UI): plain Windows Forms forms for
// the publish configuration (the active drawing's layers and its map's feature layers, destination,
// preview), the destination folder and site logon, the progress of a publish and its result log.
using System;
using System.Collections;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Autodesk.AutoCAD.ApplicationServices;
using Application = Autodesk.AutoCAD.ApplicationServices.Application;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.MapGuide.Studio.Site;

namespace Autodesk.Gis.Publish.UI
{
    /// <summary>Lays out the controls of the dialogs below.</summary>
    internal static class DialogLayout
    {
        public static Button AddButton(Form form, string text, int x, int y, EventHandler click)
        {
            var b = new Button { Text = text, Location = new Point(x, y), Width = 80 };
            b.Click += click;
            form.Controls.Add(b);
            return b;
        }

        public static T Add<T>(Form form, T control, string name, int x, int y, int width) where T : Control
        {
            control.Name = name; control.Location = new Point(x, y); control.Width = width;
            form.Controls.Add(control);
            return control;
        }
    }

    /// <summary>Configures the publish of the active drawing: its layers, the destination and preview.</summary>
    public partial class PublishConfigurationForm : Form
    {
        private readonly CheckedListBox layers;
        private readonly TextBox folder;
        private readonly CheckBox preview;
        private readonly System.Collections.Generic.Dictionary<string, OSGeo.MapGuide.MgLayerBase> featureLayers = new System.Collections.Generic.Dictionary<string, OSGeo.MapGuide.MgLayerBase>();
        private PublishConfiguration configuration;

        public PublishConfigurationForm()
        {
            Text = "Publish to Map Server"; ClientSize = new Size(420, 330); FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false; MaximizeBox = false; StartPosition = FormStartPosition.CenterScreen;
            DialogLayout.Add(this, new Label { Text = "Layers to publish:", AutoSize = true }, "layersLabel", 12, 12, 200);
            layers = DialogLayout.Add(this, new CheckedListBox { Height = 170, CheckOnClick = true }, "layers", 12, 32, 396);
            DialogLayout.Add(this, new Label { Text = "Destination folder:", AutoSize = true }, "folderLabel", 12, 214, 200);
            folder = DialogLayout.Add(this, new TextBox { ReadOnly = true }, "folder", 12, 234, 340);
            DialogLayout.AddButton(this, "...", 358, 232, (s, e) => SelectDestination()).Width = 50;
            preview = DialogLayout.Add(this, new CheckBox { Text = "Preview the map after publishing" }, "preview", 12, 262, 300);
            DialogLayout.AddButton(this, "Publish", 152, 295, (s, e) => Publish());
            DialogLayout.AddButton(this, "Close", 240, 295, (s, e) => Close());
            DialogLayout.AddButton(this, "Help", 328, 295, (s, e) => HelpButtonClicked?.Invoke(this, EventArgs.Empty));
                    }

        public bool UseCurrentConnection { get; set; }
        public bool IsMultiFileSupport { get; set; }
        public Connection SiteConnection { get; set; }
        public new string ProductName { get; set; }
        public event EventHandler<PublishToolSelectDestinationArgs> DestinationFolderSelecting;
        public new event EventHandler HelpButtonClicked;
        public event EventHandler PublishButtonClicked;

        /// <summary>The publish as set up in the form (one object for the life of the form).</summary>
        public PublishConfiguration ConfigurationData
        {
            get
            {
                if (configuration == null) configuration = new PublishConfiguration { Connection = UseCurrentConnection ? SiteConnection : null };
                configuration.IsMapPreviewed = preview.Checked;
                return configuration;
            }
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            var db = Application.DocumentManager.MdiActiveDocument.Database;
            foreach (ObjectId id in (LayerTable)db.LayerTableId.GetObject(OpenMode.ForRead))
                layers.Items.Add(((LayerTableRecord)id.GetObject(OpenMode.ForRead)).Name, true);
            foreach (var layer in Autodesk.Gis.Map.Platform.AcMapMap.GetCurrentMap().GetLayers().Where(l => l.FeatureSourceId.Length > 0))
            {
                featureLayers[layer.Name] = layer;
                layers.Items.Add(layer.Name, true);
            }
        }

        private void SelectDestination()
        {
            var config = ConfigurationData;
            var args = new PublishToolSelectDestinationArgs { Connection = config.Connection, DestinationFolder = config.DestinationFolder, OverwriteExisting = config.OverwriteExisting };
            DestinationFolderSelecting?.Invoke(this, args);
            if (!args.Handled) return;
            config.Connection = args.Connection;
            config.DestinationFolder = args.DestinationFolder;
            config.OverwriteExisting = args.OverwriteExisting;
            folder.Text = args.Connection == null ? args.DestinationFolder : args.Connection.SiteUrl + " " + args.DestinationFolder;
        }

        private void Publish()
        {
            var config = ConfigurationData;
            if (config.Connection == null) SelectDestination();
            if (config.Connection == null) return;
            config.DWGConfigurationCollection.Clear();
            if (layers.CheckedItems.Count > 0)
            {
                var name = Application.DocumentManager.MdiActiveDocument.Name;
                var dwg = new DWGConfiguration { FileName = name };
                Autodesk.Gis.Map.Platform.AcMapMap.GetCurrentMap();
                foreach (var map in Autodesk.Gis.Map.Platform.AcMapMap.Maps) dwg.MapNames.Add(map.Name);
                foreach (string layer in layers.CheckedItems) dwg.Layers.Add(featureLayers.TryGetValue(layer, out var f) ? FeatureLayer(f) : new LayerConfiguration { Name = layer });
                config.DWGConfigurationCollection.Add(dwg);
            }
            PublishButtonClicked?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>A feature layer of the map: the features of its class are read through its feature source.</summary>
        private static LayerConfiguration FeatureLayer(OSGeo.MapGuide.MgLayerBase layer)
        {
            var source = new OSGeo.MapGuide.MgResourceIdentifier(layer.FeatureSourceId);
            return new LayerConfiguration { Name = layer.Name, FeatureSourceName = source.GetName(), FeatureSourceContent = Autodesk.Gis.Map.Platform.Utils.Util.ResourceService.GetResourceContent(source).ToString(),
                FeatureClassName = layer.GetFeatureClassName(), GeometryPropertyName = layer.GetClassDefinition().GetDefaultGeometryPropertyName() };
        }
    }

    /// <summary>Logs on to a site and chooses the destination folder there.</summary>
    public partial class SelectDestinationFolderForm : Form
    {
        private readonly ComboBox site;
        private readonly TextBox user, password, folder;
        private readonly CheckBox remember, overwrite;
        private readonly Label message;
        private readonly ListBox content;

        public SelectDestinationFolderForm()
        {
            Text = "Select Destination Folder"; ClientSize = new Size(420, 360); FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false; MaximizeBox = false; StartPosition = FormStartPosition.CenterParent;
            DialogLayout.Add(this, new Label { Text = "Site:" }, "siteLabel", 12, 15, 80);
            site = DialogLayout.Add(this, new ComboBox(), "site", 100, 12, 220);
            DialogLayout.Add(this, new Label { Text = "User name:" }, "userLabel", 12, 43, 80);
            user = DialogLayout.Add(this, new TextBox(), "user", 100, 40, 220);
            DialogLayout.Add(this, new Label { Text = "Password:" }, "passwordLabel", 12, 71, 80);
            password = DialogLayout.Add(this, new TextBox { PasswordChar = '*' }, "password", 100, 68, 220);
            remember = DialogLayout.Add(this, new CheckBox { Text = "Remember password" }, "remember", 100, 94, 220);
            DialogLayout.AddButton(this, "Go", 328, 10, (s, e) => Connect());
            content = DialogLayout.Add(this, new ListBox { Height = 130 }, "content", 12, 122, 396);
            DialogLayout.Add(this, new Label { Text = "Folder:" }, "folderLabel", 12, 261, 80);
            folder = DialogLayout.Add(this, new TextBox(), "folder", 100, 258, 308);
            overwrite = DialogLayout.Add(this, new CheckBox { Text = "Overwrite existing resources" }, "overwrite", 100, 282, 300);
            message = DialogLayout.Add(this, new Label { ForeColor = Color.Red }, "message", 12, 308, 396);
            DialogLayout.AddButton(this, "OK", 152, 328, (s, e) => Accept());
            DialogLayout.AddButton(this, "Cancel", 240, 328, (s, e) => { DialogResult = DialogResult.Cancel; });
            DialogLayout.AddButton(this, "Help", 328, 328, (s, e) => HelpButtonClicked?.Invoke(this, EventArgs.Empty));
                    }

        public Connection CurrentConnection { get; set; }
        public string Product { get; set; }
        public bool OverwriteExisting { get; set; }
        public bool IsPasswordRemembered { get; set; }
        public string DestinationFolder { get; set; }
        public ArrayList RecentSites { get; set; }
        public bool HasGoButton { get; set; }
        public string UserName { get; private set; }
        public string Password { get; private set; }
        public new event EventHandler HelpButtonClicked;

        public void SetDefaultLoginInfo(string siteUrl, string userName, string password)
        {
            if (siteUrl != null) site.Text = siteUrl;
            user.Text = userName ?? ""; this.password.Text = password ?? "";
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (Product != null) Text += " - " + Product;
            if (RecentSites != null) foreach (var s in RecentSites) site.Items.Add(s);
            if (CurrentConnection != null) site.Text = CurrentConnection.SiteUrl;
            else if (site.Text.Length == 0 && site.Items.Count > 0) site.Text = (string)site.Items[0];
            remember.Checked = IsPasswordRemembered; overwrite.Checked = OverwriteExisting;
            folder.Text = DestinationFolder ?? "";
            Controls.OfType<Button>().First(b => b.Text == "Go").Visible = HasGoButton;
        }

        private bool Connect()
        {
            try
            {
                if (CurrentConnection == null || !string.Equals(CurrentConnection.SiteUrl, site.Text.Trim().TrimEnd('/'), StringComparison.OrdinalIgnoreCase))
                    CurrentConnection = new Connection(site.Text.Trim(), user.Text, password.Text);
                content.Items.Clear();
                foreach (var id in CurrentConnection.GetResourceIds(folder.Text)) content.Items.Add(id);
                message.Text = "";
                return true;
            }
            catch (Exception ex)
            {
                message.Text = ex.Message;
                return false;
            }
        }

        private void Accept()
        {
            if (!Connect()) return;
            if (RecentSites != null)
            {
                RecentSites.Remove(CurrentConnection.SiteUrl);
                RecentSites.Insert(0, CurrentConnection.SiteUrl);
            }
            UserName = user.Text; Password = password.Text;
            IsPasswordRemembered = remember.Checked; OverwriteExisting = overwrite.Checked;
            DestinationFolder = folder.Text.Trim();
            DialogResult = DialogResult.OK;
        }
    }

    /// <summary>Shows how far a publish is; Cancel hides it with the Cancel result.</summary>
    public partial class ProgressIndicatorForm : Form
    {
        private readonly ProgressBar bar;
        private readonly Label label;
        private string lastReported;

        public ProgressIndicatorForm()
        {
            Text = "Publishing"; ClientSize = new Size(360, 100); FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false; MaximizeBox = false; StartPosition = FormStartPosition.CenterScreen;
            label = DialogLayout.Add(this, new Label(), "progressLabel", 12, 12, 336);
            bar = DialogLayout.Add(this, new ProgressBar { Maximum = 100 }, "progress", 12, 38, 336);
            DialogLayout.AddButton(this, "Cancel", 268, 68, (s, e) => { DialogResult = DialogResult.Cancel; Hide(); });
        }

        public void StartPublish(int fileCount) { SetProgress(0, "Publishing " + fileCount + " file(s)", Text); }

        public void SetPublishProgress(int fileIndex, int fileCount, int percentInCurrentFile)
        {
            int percent = (fileIndex * 100 + percentInCurrentFile) / Math.Max(1, fileCount);
            SetProgress(percent, "Publishing file " + (fileIndex + 1) + " of " + fileCount + ": " + percent + "%", Text);
        }

        public void SetProgress(int percent, string message, string caption)
        {
            bar.Value = Math.Max(0, Math.Min(100, percent));
            label.Text = message; Text = caption;
            if (message != lastReported) HostInput.Write("Progress: " + message);
            lastReported = message;
        }
    }

    /// <summary>Shows the log of a finished publish.</summary>
    public partial class ResultInfoDialog : Form
    {
        private readonly TextBox text;

        public ResultInfoDialog()
        {
            Text = "Publish Results"; ClientSize = new Size(460, 300); FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false; MaximizeBox = false; StartPosition = FormStartPosition.CenterParent;
            text = DialogLayout.Add(this, new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Height = 240 }, "log", 12, 12, 436);
            AcceptButton = DialogLayout.AddButton(this, "OK", 280, 264, (s, e) => { DialogResult = DialogResult.OK; });
            DialogLayout.AddButton(this, "Help", 368, 264, (s, e) => HelpButtonClicked?.Invoke(this, EventArgs.Empty));
                    }

        public PublishLog Log { get; set; }
        public new event EventHandler HelpButtonClicked;

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            var log = Log == null ? "" : Log.Text;
            text.Lines = log.Split('\n');
            HostInput.Write("Publish result:" + Environment.NewLine + log.TrimEnd('\n').Replace("\n", Environment.NewLine));
        }
    }
}
