/*
 * Publishes the active drawing to a site folder from one reusable dialog. GetInstance hands out a
 * single form and makes a new one once the old is disposed. On load, the form refills its fields
 * from static values saved by the last publish click, so they persist for the session. A publish
 * click builds a PublishConfiguration with one DWGConfiguration listing every layer-table layer
 * and each current-map layer that has a feature source. It hands this to MapPublisher, answering
 * its password queries while the call runs, then shows the publisher's log, or puts any
 * exception's message in the status label.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Publish;
using Autodesk.MapGuide.Studio.Site;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.MapPublish.UI
{
    /// <summary>
    /// The old publish form: one shared, modeless form that publishes all layers of the active
    /// drawing and the feature layers of its current map to a site folder and shows the result
    /// with its layer log.
    /// </summary>
    public partial class FormMapPublish : Form
    {
        /// <summary>
        /// The one form GetInstance hands out; null until the first call.
        /// </summary>
        private static FormMapPublish instance;
        /// <summary>
        /// The logon of the last publish; the password is kept for the session when remembered.
        /// </summary>
        private static MapPublishSettings settings = new MapPublishSettings();
        /// <summary>
        /// Site and folder from the last publish click, shown again on each load; the folder starts
        /// at the library root.
        /// </summary>
        private static string lastSite = string.Empty;
        private static string lastFolder = "Library://";

        /// <summary>
        /// Makes a new form when none exists yet or the held one is disposed; otherwise callers get
        /// the same form back.
        /// </summary>
        public static FormMapPublish GetInstance()
        {
            if (instance == null || instance.IsDisposed)
                instance = new FormMapPublish();
            return instance;
        }

        /// <summary>
        /// Private, so forms come only from GetInstance.
        /// </summary>
        private FormMapPublish()
        {
            InitializeComponent();
        }

        private void FormMapPublish_Load(object sender, EventArgs e)
        {
            textBoxSite.Text = lastSite;
            textBoxUserName.Text = settings.UserName;
            // A saved password is shown only when the remember flag was set with it; otherwise the
            // box starts empty.
            textBoxPassword.Text = settings.RememberPassword ? settings.Password : string.Empty;
            checkBoxRemember.Checked = settings.RememberPassword;
            textBoxFolder.Text = lastFolder;
        }

        private void btnPublish_Click(object sender, EventArgs e)
        {
            // Works on the document active at the click; with no document open the click does
            // nothing.
            Document document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
            if (document == null)
                return;
            try
            {
                // Cleared so the label shows only a failure of this attempt.
                lbStatus.Text = string.Empty;
                PublishConfiguration configuration = new PublishConfiguration();
                // The site and folder are trimmed, but the user name and password go on exactly as
                // typed.
                configuration.Connection = new Connection(textBoxSite.Text.Trim(), textBoxUserName.Text, textBoxPassword.Text);
                configuration.DestinationFolder = textBoxFolder.Text.Trim();
                configuration.OverwriteExisting = checkBoxOverwrite.Checked;

                // Saved before any publishing work, so the next load shows these values even if a
                // later step throws.
                lastSite = textBoxSite.Text.Trim();
                lastFolder = configuration.DestinationFolder;
                settings = new MapPublishSettings(textBoxUserName.Text, textBoxPassword.Text, checkBoxRemember.Checked);

                DWGConfiguration drawing = new DWGConfiguration();
                drawing.FileName = document.Name;
                // An empty name when there is no current map.
                drawing.MapNames.Add(MapPublishUtility.GetCurrentMapName());
                // A read-only pass over the layer table that adds each layer by name only.
                using (Transaction transaction = document.Database.TransactionManager.StartTransaction())
                {
                    LayerTable layers = (LayerTable)transaction.GetObject(document.Database.LayerTableId, OpenMode.ForRead);
                    foreach (ObjectId id in layers)
                    {
                        LayerConfiguration layer = new LayerConfiguration();
                        layer.Name = ((LayerTableRecord)transaction.GetObject(id, OpenMode.ForRead)).Name;
                        drawing.Layers.Add(layer);
                    }
                }
                // Only map layers with a non-empty feature source id qualify. Each is added after
                // the drawing layers, with its source's name and content, its feature class and
                // the class's default geometry property.
                foreach (MgLayerBase mapLayer in AcMapMap.GetCurrentMap().GetLayers().Where(l => l.FeatureSourceId.Length > 0))
                {
                    MgResourceIdentifier source = new MgResourceIdentifier(mapLayer.FeatureSourceId);
                    drawing.Layers.Add(new LayerConfiguration { Name = mapLayer.Name, FeatureSourceName = source.GetName(), FeatureSourceContent = Platform.Utils.Util.ResourceService.GetResourceContent(source).ToString(),
                        FeatureClassName = mapLayer.GetFeatureClassName(), GeometryPropertyName = mapLayer.GetClassDefinition().GetDefaultGeometryPropertyName() });
                }
                configuration.DWGConfigurationCollection.Add(drawing);

                Cursor = Cursors.WaitCursor;
                // The handler is attached just around this call and removed once it returns.
                MapPublisher.Instance.PasswordQuerying += Publisher_PasswordQuerying;
                MapPublisher.Instance.AsyncPublish(configuration);
                MapPublisher.Instance.PasswordQuerying -= Publisher_PasswordQuerying;
                Cursor = Cursors.Default;

                // Shows the publisher's log as a modal dialog owned by this form, then disposes
                // the dialog.
                using (ResultInfoDialog dialog = new ResultInfoDialog(MapPublisher.Instance.Log))
                {
                    dialog.ShowDialog(this);
                }
            }
            catch (System.Exception exc)
            {
                // Restores the cursor, which may still be the wait cursor if the throw came from
                // the publish call.
                Cursor = Cursors.Default;
                lbStatus.Text = exc.Message;
            }
        }

        /// <summary>
        /// Asks for the password of each feature source put to the site, as the publish form does.
        /// </summary>
        private static void Publisher_PasswordQuerying(object sender, PasswordQueryingEventArgs e)
        {
            e.Password = MapPublishUtility.GetPassword(e.ResourceId);
            // Handled only when something was typed; a cancelled or empty prompt gives an empty
            // password and leaves Handled false.
            e.Handled = e.Password.Length > 0;
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
