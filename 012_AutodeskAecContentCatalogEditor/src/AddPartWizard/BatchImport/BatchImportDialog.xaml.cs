/*
 * Hosts the batch import dialog. It builds a BatchImportDialogViewModel over the catalog view
 * model, binds it to the window's main element and waits for the view model's CloseEvent. When
 * that event fires, the Close handler shows any invalid content files in a modal error dialog,
 * closes the window with a true result and then has the catalog view model flush the batch import
 * results. Window_Closing keeps the window open while an import is running.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.ComponentModel;
using Autodesk.Aec.Content.CatalogEditor.ViewModel ;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.BatchImport
{
    /// <summary>
    /// Interaction logic for BatchImportDialog.xaml
    /// </summary>
    public partial class BatchImportDialog : Window
    {
        private BatchImportDialogViewModel viewModel;
        private CatalogViewModel catalogViewModel;

        public BatchImportDialog(CatalogViewModel catalogViewModel, Window owner)
        {
            InitializeComponent();
            this.viewModel = new BatchImportDialogViewModel(catalogViewModel);
            this.viewModel.CloseEvent += new EventHandler(this.Close);
            this.main.DataContext = this.viewModel;
            this.catalogViewModel = catalogViewModel;
            this.Owner = owner;
        }
        
        private void Close(object sender, EventArgs e)
        {
            // Dispatcher.Invoke runs the body on the window's own thread, so the handler works
            // even when CloseEvent is raised from another thread.
            this.Dispatcher.Invoke(new Action(() =>    
            {  
                if (this.viewModel.InvalidContentFiles.Count > 0)
                {
                    // show the invalid content in a new dialog 
                    ImportContentErrorDialog importErrorDialog = new ImportContentErrorDialog(new ImportContentErrorDialogViewModel(this.viewModel.InvalidContentFiles));
                    // The error dialog is owned by the import dialog's owner and shown modally, so
                    // closing and the catalog flush wait until the user dismisses it.
                    importErrorDialog.Owner = this.Owner;
                    importErrorDialog.ShowDialog();
                }

                // close the import dialog
                this.DialogResult = true;

                // refresh catalog 
                this.catalogViewModel.FlushBatchImportResults();
            }));
        }

        private void buttonCancel_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = false;
        }

        /// <summary>
        /// Prevent closing by the close button during import.
        /// </summary>
        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Setting DialogResult also raises Closing, so this guard applies to the Cancel button
            // and the completion handler as well as the close button.
            if(!this.viewModel.IsComplete && !this.viewModel.EnableControls)
            {
                e.Cancel = true;
            }
        }

    }
}
