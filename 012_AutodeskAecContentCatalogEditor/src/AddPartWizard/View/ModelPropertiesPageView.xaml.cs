/*
 * Code-behind for a wizard page whose grid stops edits on rows bound to read-only parts.
 */
using System.Windows.Controls;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.View
{
    /// <summary>
    /// ModelPropertiesPageView
    /// </summary>
    public partial class ModelPropertiesPageView : UserControl
    {
        public ModelPropertiesPageView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Rows whose item is not a PartViewModel stay editable, because Cancel is left untouched.
        /// For a part, IsReadOnly being true cancels the edit before the cell enters edit mode.
        /// </summary>
        private void DataGrid_BeginningEdit(object sender, DataGridBeginningEditEventArgs e)
        {
            PartViewModel part = e.Row.Item as PartViewModel;
            if (part != null)
            {
                e.Cancel = part.IsReadOnly;
            }
        }
    }
}
