/*
 * Turns the labels of a chosen map layer into annotation features in a chosen feature source. The
 * constructor lists the current map's layers by name and limits the feature source picker to SHP
 * and PostgreSQL sources. A selection change recounts the labels and enables OK only when there is
 * at least one label and a feature source. On OK, the labels are gathered again and
 * CreateAnnotationLayer is given one callback that inserts a row per label and another that
 * reports a read-only data store.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.Gis.Map.Platform.Utils;
using Autodesk.Gis.Map.Shared.WPFControls;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.TextEdit.UI
{
    /// <summary>
    /// Converts the labels of a map layer into annotation features of a feature source, and shows
    /// them in a new text layer.
    /// </summary>
    public partial class ConvertLabelsDialog : Window
    {
        public ConvertLabelsDialog()
        {
            InitializeComponent();
            var layers = AcMapMap.GetCurrentMap().GetLayers();
            // The names keep the map's layer order, so the combo box's selected index is used
            // directly as the layer index by LabelsOf.
            layerComboBox.ItemsSource = layers.Select(l => l.Name).ToList();
            featureSourceControl.DesiredFeatureSourceInfo = DesiredFSInfo.FeatureSourcesOnly;
            featureSourceControl.FilterProviders = new List<string> { FeatureServiceExtensions.SHPProvider, FeatureServiceExtensions.PostgreSQLProvider };
            featureSourceControl.FeatureClassName = (string)FindResource("AnnotationLayerName");
            featureSourceControl.LoadFeatureSources();
            featureSourceControl.SelectionChanged += Selection_Changed;
        }

        /// <summary>The labels the map shows for the layer at that place of the map's layer list.</summary>
        private static IList<AcMapLabelInfo> LabelsOf(int layerIndex)
        {
            // Only labels whose text type is 0 are kept, so the count shown can be less than all
            // of the layer's labels.
            return MapExtensions.GetLabelsOfLayer(layerIndex).Where(l => l.GetTextType() == 0).ToList();
        }

        private void Selection_Changed(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            // With no layer picked the index is -1, and the count is 0 without asking the map.
            int count = layerComboBox.SelectedIndex < 0 ? 0 : LabelsOf(layerComboBox.SelectedIndex).Count;
            labelCountLabel.Content = count + " label(s)";
            OKButton.IsEnabled = count > 0 && featureSourceControl.SelectedFeatureSource != null;
        }

        /// <summary>The annotation features of labels, in the properties of the annotation schema.</summary>
        internal static MgBatchPropertyCollection ConvertLabelsToAnnotation(IEnumerable<AcMapLabelInfo> labels)
        {
            var rows = new MgBatchPropertyCollection();
            foreach (var label in labels)
            {
                var row = new MgPropertyCollection();
                // InvariantCulture keeps '.' as the decimal sign in any locale, so X 12.5 and Y 3
                // give "POINT (12.5 3)".
                var wkt = string.Format(System.Globalization.CultureInfo.InvariantCulture, "POINT ({0} {1})", label.X, label.Y);
                // These property names must match the annotation feature class's columns, or the
                // insert cannot map them.
                row.Add(new MgGeometryProperty("Geometry", new MgByteReader(wkt, "text/plain")));
                row.Add(new MgStringProperty("TextString", label.GetText()));
                row.Add(new MgDoubleProperty("Height", label.Height));
                row.Add(new MgDoubleProperty("Rotation", label.Rotation));
                rows.Add(row);
            }
            return rows;
        }

        private void OKButton_Click(object sender, RoutedEventArgs e)
        {
            var labels = LabelsOf(layerComboBox.SelectedIndex);
            string targetFeatureClass = (string)FindResource("AnnotationLayerName");
            try
            {
                // targetFeatureClass is a local captured by the callback and passed by ref. If
                // CreateAnnotationLayer changes it before calling back, the insert uses the new
                // name.
                Utils.CreateAnnotationLayer(featureSourceControl.SelectedFeatureSource, ref targetFeatureClass,
                    (targetFSRes, selectedSchema) =>
                    {
                        var commands = new MgFeatureCommandCollection();
                        // The class is qualified as "schema:class" with the schema the callback
                        // receives.
                        commands.Add(new MgInsertFeatures(selectedSchema + ":" + targetFeatureClass, ConvertLabelsToAnnotation(labels)));
                        Util.FeatureService.UpdateFeatures(targetFSRes, commands, true);
                    },
                    () => Utils.ShowErrorDialog((string)FindResource("Error"), (string)FindResource("DataStoreReadOnlyMessage")));
            }
            catch (Exception ex)
            {
                Utils.ShowErrorDialog((string)FindResource("Error"), ex.Message);
            }
            // This runs after the catch as well, so the dialog closes with a true result even
            // after an error was shown.
            DialogResult = true;
        }
    }
}
