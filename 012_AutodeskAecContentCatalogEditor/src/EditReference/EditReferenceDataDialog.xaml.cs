/*
 * Hosts the window for editing one catalog's reference data tables. The constructor builds an
 * EditReferenceViewModel from the catalog view model and the dialog id and sets it as the
 * DataContext. It also subscribes to the static validation events of RowViewModel and
 * TableViewModel so that warnings can open an option dialog. The button handlers add and delete
 * rows through the view model's current table. Apply, OK and the Yes answer on closing all go
 * through SaveReferenceData, which gathers the changed data sets and passes them to the catalog
 * mediator. The dialogResult and saveFailed fields carry the outcome of those saves to
 * Window_Closing, and Window_Closed removes the static subscriptions.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Ink;
using System.Windows.Input;
using System.Windows.Media.Animation;
using System.Collections.Generic;
using Autodesk.Aec.Content.CatalogEditor.EditReference.ViewModel;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.EditReference;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;
using System.ComponentModel;
using Autodesk.Aec.Content.CatalogEditor.Properties;
using System.Windows.Threading;

namespace Autodesk.Aec.Content.CatalogEditor.EditReference
{
    public partial class EditReferenceDataDialog : System.Windows.Window
    {
        private EditReferenceViewModel referenceDialogViewModel;
        /// <summary>
        /// Set to true once a save reaches the mediator without throwing, and never reset
        /// afterwards. Window_Closing copies it into DialogResult.
        /// </summary>
        private bool dialogResult = false;
        /// <summary>
        /// Cleared at the start of every save and set only by its catch block. Window_Closing reads
        /// it after a Yes answer to keep the window open.
        /// </summary>
        private bool saveFailed = false;
        private string referenceDataDialogId = string.Empty;

        public EditReferenceDataDialog(CatalogViewModel catalogViewModel,string referenceDataDialogId)
        {
            // Required to initialize variables
            InitializeComponent();
            this.referenceDataDialogId = referenceDataDialogId;
            this.referenceDialogViewModel = new EditReferenceViewModel(catalogViewModel,referenceDataDialogId);
            this.DataContext = this.referenceDialogViewModel;
            // Both events are static, so each subscription keeps a reference to this window until
            // Window_Closed removes it.
            RowViewModel.DataValidationedEvent += new DataValidationed(DataValidationedEvent);
            TableViewModel.DataValidationedEvent += new DataValidationed(DataValidationedEvent);
            // Tag is used as a flag that SelectedCellsChanged keeps up to date. It starts false
            // because no cell is selected yet.
            this.DeleteRowBtn.Tag = false;
        }

        private void SelectedCellsChanged(object sender, SelectedCellsChangedEventArgs e)
        {
            // Only the cells added by this change count. A change that only removes cells sets the
            // flag to false, even if other cells remain selected.
            if(e.AddedCells.Count>0)
            {
                this.DeleteRowBtn.Tag = true;
                
            }
            else
            {
                this.DeleteRowBtn.Tag = false; 
            }
        }

        private void DataValidationedEvent(object sender, DataValidationArgs e)
        {
            // The message is stored on the shared DataValidationViewModel before the dialog opens,
            // because that view model becomes the dialog's DataContext. Setting Owner keeps the
            // dialog modal over this window.
            if (referenceDialogViewModel.CatalogViewModel.DataValidationViewModel.IsDialogShownAgain)
            {
                referenceDialogViewModel.CatalogViewModel.DataValidationViewModel.WarningMsg = e.WaringMsg;
                DataValidationOptionDialog optionDialog = new DataValidationOptionDialog() { Owner = this };
                optionDialog.DataContext = referenceDialogViewModel.CatalogViewModel.DataValidationViewModel;
                optionDialog.ShowDialog();
            }
        }

        private void AddRowbutton_Click(object sender, RoutedEventArgs e)
        {
            TableViewModel tableViewModel = referenceDialogViewModel.CurrentTableViewModel;
            if (tableViewModel != null)
            {
                RowViewModel rowInfo = referenceDialogViewModel.InsertRowInfo(tableViewModel);
                // InsertRowInfo appends the new row, so the grid's last item is taken as that row.
                // Its first cell is selected and focused so the user can type into it at once.
                DataGridCell cell = EditorHelper.GetCell(this.ReferenceDataBox, ReferenceDataBox.Items.Count - 1, 0);
                this.ReferenceDataBox.SelectedCells.Add(new DataGridCellInfo(cell));
                cell.Focus();
            }
        }

        private void DeleteRowbutton_Click(object sender, RoutedEventArgs e)
        {
            // The confirmation is asked before any other check, so it appears even when no row is
            // selected. Answering anything but OK leaves the grid untouched.
            MessageBoxResult deleteResult = MessageBox.Show(this, Properties.Resources.MsgConfirmDeleteReferenceData, this.Title, MessageBoxButton.OKCancel, MessageBoxImage.Question);
            if (deleteResult != MessageBoxResult.OK)
            {
                return;
            }
            TableViewModel tableViewModel=referenceDialogViewModel.CurrentTableViewModel;
            if (tableViewModel != null && this.ReferenceDataBox.SelectedCells.Count>0)
            {
                // Only the row of the first selected cell is removed, even when cells from several
                // rows are selected.
                RowViewModel rowInfo = this.ReferenceDataBox.SelectedCells[0].Item as RowViewModel;
                if (rowInfo != null)
                {
                    string tipMessage=string.Empty;
                    // IsReferencedByPart fills tipMessage through ref. A row that a part still
                    // uses is kept, and that message is shown instead.
                    if (referenceDialogViewModel.CatalogViewModel.IsReferencedByPart(ref tipMessage, tableViewModel.TableName, rowInfo.ID))
                    {
                        MessageBox.Show(this, tipMessage, this.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    }
                    else
                    {
                        // The index is taken before removal so that a neighbour can be reselected.
                        // A middle row keeps its index, which then points at the following row,
                        // and the last row steps back one. Example: with 5 rows and index 4
                        // selected, row becomes 3; with index 2 it stays 2.
                        var row = this.ReferenceDataBox.SelectedIndex;
                        if(row!=0)
                        {
                            if (row == referenceDialogViewModel.CurrentTableViewModel.Rows.Count-1)
                            {
                                row--;
                            }
                        }
                        referenceDialogViewModel.RemoveRowInfo(tableViewModel, rowInfo);
                        // Skips reselection when the grid is empty after the removal.
                        if (this.ReferenceDataBox.HasItems)
                        {
                            this.ReferenceDataBox.SelectedIndex = row;
                        }
                    }
                }
            }
            // Reached on every path except a cancelled confirmation.
            this.ReferenceDataBox.Focus();
        }

        private void buttonApply_Click(object sender, RoutedEventArgs e)
        {
            SaveReferenceData();
        }

        private void buttonOK_Click(object sender, RoutedEventArgs e)
        {
            SaveReferenceData();
            // Close runs even after a failed save. Window_Closing then makes its own IsModified
            // check.
            Close();
        }

        /// <summary>
        /// If there are unsaved changes, Yes saves and closes (a failed save keeps the window
        /// open), No discards them and closes, and Cancel keeps the window open. DialogResult is
        /// true only if a save during this session succeeded.
        /// </summary>
        private void Window_Closing(object sender, CancelEventArgs e)
        {
            bool shouldClose = true;
            EditReferenceViewModel viewModel = this.DataContext as EditReferenceViewModel;
            if (viewModel.IsModified)
            {
                MessageBoxResult saveResult = MessageBox.Show(this, Properties.Resources.MsgConfirmSaveChanges, this.Title, MessageBoxButton.YesNoCancel, MessageBoxImage.Question);
                switch (saveResult)
                {
                    case MessageBoxResult.Yes:
                        SaveReferenceData();
                        // A failed save cancels the close, so the user keeps the unsaved edits and
                        // sees the error from SaveReferenceData.
                        shouldClose = !saveFailed;
                        break;
                    case MessageBoxResult.No:
                        shouldClose = true;
                        break;
                    case MessageBoxResult.Cancel:
                        shouldClose = false;
                        break;
                }
            }
            if (shouldClose)
            {
                // DialogResult is assigned only when the close goes ahead.
                this.DialogResult = dialogResult;
            }
            e.Cancel = !shouldClose;
        }

        private void Window_Closed(object sender, EventArgs e)
        {
            RowViewModel.DataValidationedEvent -= new DataValidationed(DataValidationedEvent);
            TableViewModel.DataValidationedEvent -= new DataValidationed(DataValidationedEvent);
        }

        private void DataGrid_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            EditorHelper.DataGrid_PreviewKeyDown(sender, e, referenceDialogViewModel.CurrentTableViewModel);
        }

        private void SaveReferenceData()
        {
            List<CaMgdReferenceDataSet> updatedSetList = new List<CaMgdReferenceDataSet>();
            List<CaMgdReferenceDataSet> insertedSetList = new List<CaMgdReferenceDataSet>();
            List<CaMgdReferenceDataSet> removedSetList = new List<CaMgdReferenceDataSet>();
            // The three lists start empty and non-null, and GetModifiedDataSets fills them through
            // ref.
            referenceDialogViewModel.GetModifiedDataSets(ref updatedSetList, ref insertedSetList, ref removedSetList);
            saveFailed = false;
            try
            {
                // The save is skipped only if all three lists were replaced with null. Empty lists
                // still reach the mediator and still set dialogResult.
                if (updatedSetList != null || insertedSetList != null || removedSetList != null)
                {
                    this.referenceDialogViewModel.CatalogViewModel.CatalogMediator.SaveReferenceData(updatedSetList, insertedSetList, removedSetList);
                    dialogResult = true;
                }

                // An exception from the mediator skips Refresh, so the pending edits stay in the
                // view model.
                referenceDialogViewModel.Refresh();
            }
            catch (Exception ex)
            {
                saveFailed = true;
                MessageBox.Show(this, Properties.Resources.MsgSaveReferenceDataFailed, this.Title, MessageBoxButton.OK, MessageBoxImage.Error);
                // Only the exception message is logged, not the stack trace.
                EditorHelper.LogErrorTrace(ex.Message);
            }
        }
    }
}
