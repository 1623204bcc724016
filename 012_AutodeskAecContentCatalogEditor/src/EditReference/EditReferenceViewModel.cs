/*
 * Backs a dialog that edits one reference table. The constructor picks the mediator's table entry
 * whose key equals the dialog id, builds the title from it and wraps it in a TableViewModel whose
 * change callback is ChangeDataNotify. Row inserts, removals, refreshes and changes reported by
 * the table all raise a notice for IsModified, which reads the table's own flag.
 * GetModifiedDataSets then passes the pending changes to the caller.
 */
using System;
using System.Collections.Generic;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.EditReference.ViewModel;
using Autodesk.Aec.Content.CatalogEditor.Properties;

namespace Autodesk.Aec.Content.CatalogEditor.EditReference
{
    public class EditReferenceViewModel : UIContextBase
    {
        #region class variables
        private Autodesk.Aec.Content.CatalogEditor.ViewModel.CatalogViewModel catalogViewModel;
        private string referenceDataDialogId;
        private string dialogTitle;
        /// <summary>
        /// Stays null when no table key matches the dialog id. IsModified, Refresh, RemoveRowInfo
        /// and GetModifiedDataSets read it directly, so they need a matching id.
        /// </summary>
        private TableViewModel currentTableViewModel;
        #endregion

        #region Ctor
        public EditReferenceViewModel(Autodesk.Aec.Content.CatalogEditor.ViewModel.CatalogViewModel catalogViewModel, string referenceDataDialogId)
        {
            this.catalogViewModel = catalogViewModel;
            this.referenceDataDialogId = referenceDataDialogId;
            // initialize the reference table
            Initialize();
        }
        #endregion

        #region Properties

        public string DialogTitle
        {
            get { return dialogTitle; }
            set
            {
                // Raises a change notice only when the text actually differs.
                if (dialogTitle != value)
                {
                    dialogTitle = value;
                    OnPropertyChanged("DialogTitle");
                }
            }
        }

        public Autodesk.Aec.Content.CatalogEditor.ViewModel.CatalogViewModel CatalogViewModel
        {
            get { return catalogViewModel; }
        }

        public bool IsModified
        {
            get { return currentTableViewModel.IsModified; }
        }
        public TableViewModel CurrentTableViewModel
        {
            get { return currentTableViewModel; }
        }
        #endregion

        #region Interface Methods

        /// <summary>
        /// Get three lists of modified data sets.
        /// They are updated,inserted and removed data sets.
        /// </summary>
        /// <param name="updatedDataSets"></param>
        /// <param name="insertedDataSets"></param>
        /// <param name="removedDataSets"></param>
        public void GetModifiedDataSets(ref List<CaMgdReferenceDataSet> updatedDataSets, ref List<CaMgdReferenceDataSet> insertedDataSets, ref List<CaMgdReferenceDataSet> removedDataSets)
        {
            # region Get Modified Data Set
            // New construct enough memory for modified data.
            // Because can not predict demand of memory data.
            CaMgdReferenceDataSet modifiedDataSet = new CaMgdReferenceDataSet(currentTableViewModel.ReferenceDataSet.Definition);
            CaMgdReferenceDataSet insertedDataSet = new CaMgdReferenceDataSet(currentTableViewModel.ReferenceDataSet.Definition);
            CaMgdReferenceDataSet removedDataSet = new CaMgdReferenceDataSet(currentTableViewModel.ReferenceDataSet.Definition);

            // The table fills three fresh sets that share its definition, and each set is appended
            // to the caller's list only if it holds rows. If only new rows exist, insertedDataSets
            // grows by one and the other lists stay as they were. The lists must already exist,
            // since they are only added to.
            currentTableViewModel.GetModifiedDataSet(ref modifiedDataSet, ref insertedDataSet, ref removedDataSet);

            if (modifiedDataSet.ReferenceData.Count > 0)
            {
                updatedDataSets.Add(modifiedDataSet);
            }

            if (insertedDataSet.ReferenceData.Count > 0)
            {
                insertedDataSets.Add(insertedDataSet);
            }

            if (removedDataSet.ReferenceData.Count>0)
            {
                removedDataSets.Add(removedDataSet);
            }
            #endregion
        }

        public void Refresh()
        {
            // IsModified is raised after the refresh so bound controls re-read the table's flag.
            currentTableViewModel.Refresh();
            // set the dialog modified flag
            // and refresh IsModified,Otherwise,can not receive modified event
            OnPropertyChanged("IsModified");
        }

        public RowViewModel InsertRowInfo(TableViewModel tableInfo)
        {
            // A null table returns null and raises no notice.
            if (tableInfo != null)
            {
                RowViewModel newRow = tableInfo.InsertRowInfo();
                OnPropertyChanged("IsModified");
                return newRow;
            }

            return null;
        }

        public void RemoveRowInfo(TableViewModel tableInfo, RowViewModel rowInfo)
        {
            tableInfo.RemoveRowInfo(rowInfo);
            OnPropertyChanged("IsModified");
        }
        #endregion

        #region Private Methods
        private void Initialize()
        {
            Dictionary<string, string> tableInfos = catalogViewModel.CatalogMediator.GetReferenceTableInfo();
            foreach (var tableInfo in tableInfos)
            {
                // Exact, case-sensitive match; the first matching key is used and the loop stops.
                if (string.Equals(tableInfo.Key, referenceDataDialogId, StringComparison.Ordinal))
                {
                    DialogTitle = string.Format(Properties.Resources.TitleReferenceDialog, tableInfo.Value);
                    currentTableViewModel = new TableViewModel(tableInfo.Key, tableInfo.Value, ChangeDataNotify, catalogViewModel);
                    currentTableViewModel.ClearGetRowEvent();
                    break;
                }
            }
      
        }

        /// <summary>
        /// Given to TableViewModel as its change callback, turning table edits into an IsModified
        /// notice for the dialog.
        /// </summary>
        private void ChangeDataNotify(object sender, EventArgs eventArgs)
        {
            OnPropertyChanged("IsModified");
        }
        #endregion
    }
}
