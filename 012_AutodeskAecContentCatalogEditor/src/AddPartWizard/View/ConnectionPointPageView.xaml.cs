/*
 * Code-behind for a wizard page whose data grid key presses are passed, together with the page's
 * view model, to a shared editor helper that holds the actual key logic.
 */
using System.Windows.Controls;
using System.Windows.Input;
using Autodesk.Aec.Content.CatalogEditor.AddPartWizard.ViewModel;
using Autodesk.Aec.Content.CatalogEditor.Common;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.View
{
    /// <summary>
    /// ConnectionPointPageView
    /// </summary>
    public partial class ConnectionPointPageView : UserControl
    {
        public ConnectionPointPageView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Runs in the tunnelling PreviewKeyDown pass, before the target control's own KeyDown
        /// handling. The cast gives null when DataContext is unset or of another type, and that
        /// null is passed on unchanged.
        /// </summary>
        private void DataGrid_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            ConnectionPointPageViewModel viewModel = DataContext as ConnectionPointPageViewModel;
            EditorHelper.DataGrid_PreviewKeyDown(sender, e, viewModel);
        }
    }
}
