/*
 * Lets the user pick drawing layers by check box. The constructor copies the name of each layer of
 * the working drawing into a LayerItem, all unpicked, inside a read-only transaction.
 * SelectedLayers and SelectAll read and write the IsChecked flags and refresh the list themselves,
 * because LayerItem sends no change notice. OK only closes with a true result.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.Gis.Map.TextEdit.UI
{
    /// <summary>
    /// Picks the drawing layers whose text the conversion takes.
    /// </summary>
    public partial class SelectLayersWindow : Window
    {
        /// <summary>A drawing layer and whether it is picked.</summary>
        public class LayerItem
        {
            public string Name { get; set; }
            public bool IsChecked { get; set; }
        }

        private readonly List<LayerItem> _layers = new List<LayerItem>();

        public SelectLayersWindow()
        {
            InitializeComponent();
            var db = HostApplicationServices.WorkingDatabase;
            // The transaction only reads and is disposed without a commit; the names are copied to
            // strings so nothing from it is used later.
            using (var trans = db.TransactionManager.StartTransaction())
            {
                var table = (LayerTable)trans.GetObject(db.LayerTableId, OpenMode.ForRead);
                foreach (ObjectId id in table)
                    _layers.Add(new LayerItem { Name = ((LayerTableRecord)trans.GetObject(id, OpenMode.ForRead)).Name });
            }
            layerList.ItemsSource = _layers;
        }

        /// <summary>The picked layers; setting it picks those of the drawing's layers.</summary>
        public IList<string> SelectedLayers
        {
            // Names come out in the drawing's layer table order.
            get { return _layers.Where(l => l.IsChecked).Select(l => l.Name).ToList(); }
            set
            {
                foreach (var l in _layers)
                    l.IsChecked = value != null && value.Contains(l.Name);
                // Refresh is needed because changing IsChecked in code sends no notice the list
                // would redraw on.
                layerList.Items.Refresh();
            }
        }

        /// <summary>Picks every layer.</summary>
        public bool SelectAll
        {
            // All is true for an empty list, so a drawing with no layers reads as all picked.
            get { return _layers.All(l => l.IsChecked); }
            set
            {
                // Setting IsChecked in code does not raise Click, so this keeps the box in step
                // without calling back into this setter.
                selectAllCheckBox.IsChecked = value;
                foreach (var l in _layers)
                    l.IsChecked = value;
                layerList.Items.Refresh();
            }
        }

        private void SelectAllCheckBox_Click(object sender, RoutedEventArgs e)
        {
            // A null, indeterminate state counts as unpicked.
            SelectAll = selectAllCheckBox.IsChecked == true;
        }

        private void OkButton_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = true;
        }
    }
}
