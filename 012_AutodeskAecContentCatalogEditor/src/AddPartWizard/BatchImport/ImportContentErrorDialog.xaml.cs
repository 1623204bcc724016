/*
 * Shows the paths of skipped content packages by binding the window to the given view model, which
 * also offers copying them.
 */
using Autodesk.Aec.Content.CatalogEditor.Common;
using System.Windows;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.BatchImport
{
    public partial class ImportContentErrorDialog : Window
    {
        public ImportContentErrorDialog(ImportContentErrorDialogViewModel viewModel)
        {
            InitializeComponent();
            DataContext = viewModel;
        }
    }
}
