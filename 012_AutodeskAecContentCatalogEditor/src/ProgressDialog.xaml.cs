/*
 * Shows a progress window that takes all its displayed values from the given
 * ProgressDialogViewModel, holding no state of its own.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using Autodesk.Aec.Content.CatalogEditor.Properties;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;

namespace Autodesk.Aec.Content.CatalogEditor
{
    /// <summary>
    /// Progress dialog window logic
    /// </summary>
    public partial class ProgressDialog : Window
    {
        /// <summary>
        /// ProgressDialog constructor
        /// </summary>
        /// <param name="viewModel">ProgressDialogViewModel</param>
        public ProgressDialog(ProgressDialogViewModel viewModel)
        {
            InitializeComponent();
            // Bindings in the window's XAML inherit this DataContext, so they read from the passed
            // view model.
            DataContext = viewModel;
        }
    }
}
