/*
 * Holds one reference table shown in a grid. GetTabledata loads the column definitions and rows
 * from the catalog mediator the first time Rows or DataGridColumns is read, and Refresh clears the
 * definitions so that the next read of Rows loads again. Inserting and deleting only change a
 * row's EditStatus, or drop an unsaved insert, without touching the data set. GetModifiedDataSet
 * later turns every changed row into a list of content values and adds it to the updated, inserted
 * or removed data set that the caller passes in. Cell edits in a row reach ModifyCellEvent, which
 * signals a change of Rows. The copy and paste commands work on CurrentCell, map list values
 * between their stored ID and shown text, and raise the static DataValidationedEvent when pasted
 * text matches no option.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows;
using Autodesk.Aec.Content.WizardFramework.Command;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.Properties;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;

namespace Autodesk.Aec.Content.CatalogEditor.EditReference.ViewModel
{
    public class TableViewModel : UIContextBase, ICopyPasteCellValue
    {
        /// <summary>
        /// Static, so one subscriber hears warnings from every table instance. It is raised from
        /// PasteCell_Executed.
        /// </summary>
        public static event DataValidationed DataValidationedEvent;
        private string _caption;       
        private ObservableCollection<RowViewModel> _rowInfos = new ObservableCollection<RowViewModel>();
        private ObservableCollection<PartColumnDefinitionViewModel> _columnDefinitions;
        private CaMgdReferenceDataSet _referenceDataSet;
        /// <summary>
        /// True only during the OnPropertyChanged call in ModifyCellEvent. The Rows getter reads it
        /// to skip GetRowEvent when the read happens synchronously within that notification.
        /// </summary>
        private bool isOnlyRefreshCell = false;
        private CatalogViewModel _catalogViewModel;
        /// <summary>
        /// Handler supplied by the owner. GetTabledata and InsertRowInfo attach it to each row's
        /// ModifyCellEvent, next to this table's own handler.
        /// </summary>
        private EventHandler _modifyTableEvent;
        private ICommand dataGridCellPasteCommand;
        private ICommand dataGridCellCopyCommand;
        private ObservableCollection<DataGridColumn> _dataGridColumns;
        private DataGridCellInfo currentCell;

        /// <summary>
        /// Construct object
        /// </summary>
        public TableViewModel(string tableName, string caption, EventHandler modifyEvent, CatalogViewModel catalogViewModel)
        {
            _catalogViewModel = catalogViewModel;
            _caption = caption;
            TableName = tableName;
            _modifyTableEvent = modifyEvent;
        }
        /// <summary>
        /// Null until the first load through GetTabledata.
        /// </summary>
        public CaMgdReferenceDataSet ReferenceDataSet
        {
            get { return _referenceDataSet; }
        }
        public string Caption
        {
            get { return _caption; }
            set
            {
                if (value != _caption)
                {
                    _caption = value;
                    OnPropertyChanged("Caption");
                }
            }
        }       
        
        public event EventHandler GetRowEvent;

        public string TableName { get; set; }

        /// <summary>
        /// Returns a new collection on every read, holding each row whose status is not Delete.
        /// Rows marked for deletion leave the grid but stay in _rowInfos until GetModifiedDataSet
        /// reports them. Adding to the returned collection does not change the table.
        /// </summary>
        public ObservableCollection<RowViewModel> Rows
        {
            get
            {
                if (_columnDefinitions == null)
                {
                    GetTabledata();
                }

                // GetRowEvent fires on every read except a refresh caused by a cell edit.
                if (!isOnlyRefreshCell && GetRowEvent != null)
                {
                    GetRowEvent(this, new EventArgs());
                }
                
                ObservableCollection<RowViewModel> result = new ObservableCollection<RowViewModel>();
                foreach (var row in _rowInfos)
                {
                    if (row.EditStatus != EditStatus.Delete)
                    {
                        result.Add(row);
                    }
                }
                return result;
            }
        }

        /// <summary>
        /// A row marked Delete also counts as modified. An inserted row that is removed again no
        /// longer counts, because RemoveRowInfo drops it from _rowInfos.
        /// </summary>
        public bool IsModified
        {
            get
            {
                foreach (var row in _rowInfos)
                {
                    if (row.EditStatus != EditStatus.None)
                    {
                        return true;
                    }
                }
                return false;
            }
        }

        /// <summary>
        /// Built once and then cached. Only required definitions get a grid column. FId and Id
        /// columns take the readOnly branch, which adds nothing, so every column that is added has
        /// IsReadOnly set to false.
        /// </summary>
        public ObservableCollection<DataGridColumn> DataGridColumns
        {
            get
            {
                if (_columnDefinitions == null)
                {
                    GetTabledata();
                }
                if (_dataGridColumns == null)
                {
                    _dataGridColumns = new ObservableCollection<DataGridColumn>();
                    foreach (var columnDefinition in _columnDefinitions)
                    {
                        if (columnDefinition.IsRequired)
                        {
                            string header = columnDefinition.DefID;
                            string displayHeader = columnDefinition.DisplayName;
                            bool readOnly = false;
                            if (String.Equals(columnDefinition.Name, CaMgdSchemaConstants.FId, StringComparison.Ordinal) ||
                                String.Equals(columnDefinition.Name, CaMgdSchemaConstants.Id, StringComparison.Ordinal))
                            {
                                readOnly = true;
                            }
                            else
                            {
                                // The path goes through the row's indexer by DefID; for example, a
                                // DefID of Width gives the path [Width]. The value is written back
                                // only when the cell loses focus.
                                Binding bind = new Binding(string.Format("[{0}]", header)) { UpdateSourceTrigger = UpdateSourceTrigger.LostFocus };
                                if (columnDefinition.DataType == UIDataType.DATA_LIST)
                                {
                                    // List columns show the option's ReferenceData text, while the
                                    // row stores the option's ID.
                                    DataGridComboBoxColumn cbColumn = new DataGridComboBoxColumn();
                                    // The header is the definition object itself.
                                    // GetCurrentCellValue and PasteCell_Executed cast it back to
                                    // read Name, DataType and SelectOptions.
                                    cbColumn.Header = columnDefinition;
                                    cbColumn.IsReadOnly = readOnly;
                                    cbColumn.ItemsSource = columnDefinition.SelectOptions;
                                    cbColumn.DisplayMemberPath = "ReferenceData";
                                    cbColumn.SelectedValuePath = "ID";
                                    cbColumn.SelectedValueBinding = bind;
                                    _dataGridColumns.Add(cbColumn);
                                }
                                else
                                {
                                    DataGridTextColumn textColumn = new DataGridTextColumn();
                                    textColumn.IsReadOnly = readOnly;
                                    textColumn.Header = columnDefinition;
                                    textColumn.Binding = bind;
                                    _dataGridColumns.Add(textColumn);
                                }
                            }
                        }
                    }
                }
                return _dataGridColumns;
            }
        }
        
        /// <summary>
        /// An unsaved insert is removed outright because there is nothing to delete in the data
        /// set. Other rows are only marked Delete, so GetModifiedDataSet can still send their
        /// values.
        /// </summary>
        public void RemoveRowInfo(RowViewModel rowInfo)
        {
            if (rowInfo.EditStatus == EditStatus.Insert)
            {
                _rowInfos.Remove(rowInfo);
            }
            else
            {
                rowInfo.EditStatus = EditStatus.Delete;
            }
            OnPropertyChanged("Rows");
        }

        /// <summary>
        /// Returns null until the table has been loaded, because a new row needs the column
        /// definitions.
        /// </summary>
        public RowViewModel InsertRowInfo()
        {
            if (_columnDefinitions == null)
            {
                return null;
            }
            RowViewModel rowInfo = new RowViewModel(_columnDefinitions, _catalogViewModel);
            foreach (var column in _columnDefinitions)
            {
                if (String.Equals(column.Name, CaMgdSchemaConstants.FId, StringComparison.Ordinal) ||
                    String.Equals(column.Name, CaMgdSchemaConstants.Id, StringComparison.Ordinal))
                {
                    // FId and Id receive a * placeholder. GetModifiedDataSet sends -1 in their
                    // place when saving.
                    rowInfo[column.Name] = "*";
                }
                else
                {
                    if (column.IsRequired)
                    {
                        // Required eDouble and eInteger columns start at 0, and other required
                        // types start with the <unknown> text. Optional columns start as null.
                        switch (column.CaMgdPartAttributeDefinition.AttributeType)
                        {
                            case CaMgdContentAttributeType.eDouble:
                                rowInfo[column.Name] = "0";
                                break;
                            case CaMgdContentAttributeType.eInteger:
                                rowInfo[column.Name] = "0";
                                break;
                            default:
                                rowInfo[column.Name] = "<unknown>";
                                break;
                        }
                    }
                    else
                    {
                        rowInfo[column.Name] = null;
                    }
                }
            }
            // The Insert status makes GetModifiedDataSet send the row as new, and it lets
            // RemoveRowInfo discard the row outright.
            rowInfo.EditStatus = EditStatus.Insert;
            _rowInfos.Add(rowInfo);
            rowInfo.ModifyCellEvent += new EventHandler(ModifyCellEvent);
            if (_modifyTableEvent != null)
            {
                rowInfo.ModifyCellEvent += _modifyTableEvent;
            }
            OnPropertyChanged("Rows");
            return rowInfo;
        }

        /// <summary>
        /// Removes every GetRowEvent subscriber at once.
        /// </summary>
        public void ClearGetRowEvent()
        {
            GetRowEvent = null;
        }

        /// <summary>
        /// Only the definitions are cleared; the cached _dataGridColumns are kept. The next read of
        /// Rows reloads the data set and the rows from the mediator, which drops the edit statuses
        /// of all rows.
        /// </summary>
        public void Refresh()
        {
            _columnDefinitions = null;
            OnPropertyChanged("Rows");
        }
        /// <summary>
        /// Appends to the three data sets the caller supplies. Each set must be non-null whenever a
        /// row with the matching status exists. Nothing happens before the first load. Each changed
        /// row yields one list of values in definition order, covering every column, including
        /// those with no grid column.
        /// </summary>
        public void GetModifiedDataSet(ref CaMgdReferenceDataSet updatedDataSet, ref CaMgdReferenceDataSet insertedDataSet, ref CaMgdReferenceDataSet removedDataSet)
        {
            if (_referenceDataSet == null)
            {
                return;
            }
            foreach (var rowInfo in _rowInfos)
            {
                switch (rowInfo.EditStatus)
                {
                    case EditStatus.Update:
                        List<CaMgdContentValue> updatedValues = new List<CaMgdContentValue>();
                        foreach (var column in _columnDefinitions)
                        {
                            updatedValues.Add(EditorHelper.StringToCaMgdContentValue(rowInfo[column.DefID], column.CaMgdPartAttributeDefinition));
                        }
                        updatedDataSet.AddReferenceData(updatedValues);
                        break;
                    case EditStatus.Insert:
                        List<CaMgdContentValue> insertedValues = new List<CaMgdContentValue>();
                        foreach (PartColumnDefinitionViewModel column in _columnDefinitions)
                        {
                            // For inserted rows FId and Id are sent as -1, never as the row's *
                            // placeholder.
                            if (String.Equals(column.DefID, CaMgdSchemaConstants.FId, StringComparison.Ordinal) ||
                                String.Equals(column.DefID, CaMgdSchemaConstants.Id, StringComparison.Ordinal))
                            {
                                insertedValues.Add(EditorHelper.StringToCaMgdContentValue("-1", column.CaMgdPartAttributeDefinition));
                            }
                            else
                            {
                                insertedValues.Add(EditorHelper.StringToCaMgdContentValue(rowInfo[column.DefID], column.CaMgdPartAttributeDefinition));
                            }
                        }
                        insertedDataSet.AddReferenceData(insertedValues);
                        break;
                    case EditStatus.Delete:
                        List<CaMgdContentValue> removedValues = new List<CaMgdContentValue>();
                        foreach (var column in _columnDefinitions)
                        {
                            removedValues.Add(EditorHelper.StringToCaMgdContentValue(rowInfo[column.DefID], column.CaMgdPartAttributeDefinition));
                        }
                        removedDataSet.AddReferenceData(removedValues);
                        break;
                }
            }
        }

        /// <summary>
        /// Replaces all rows with fresh ones from the mediator. Cells are matched to definitions by
        /// position, so each data row needs at least as many cells as the definition has entries.
        /// </summary>
        private void GetTabledata()
        {
            // Cleared first so that a reload after Refresh does not keep the old rows.
            _rowInfos.Clear();
            _referenceDataSet = _catalogViewModel.CatalogMediator.GetReferenceTableData(TableName);

            _columnDefinitions = new ObservableCollection<PartColumnDefinitionViewModel>();
            for(int i = 0; i < _referenceDataSet.Definition.Size; i++)
            {
                CaMgdPartAttributeDefinition referenceDefinition = _referenceDataSet.Definition[i];
                PartColumnDefinitionViewModel column = new PartColumnDefinitionViewModel(referenceDefinition, _catalogViewModel.CatalogMediator,string.Empty, string.Empty);
                _columnDefinitions.Add(column);
            }
            foreach (List<CaMgdContentValue> cells in _referenceDataSet.ReferenceData)
            {
                RowViewModel rowInfo = new RowViewModel(_columnDefinitions, _catalogViewModel);
                for (int i = 0; i < _columnDefinitions.Count; i++)
                {
                    PartColumnDefinitionViewModel column = _columnDefinitions[i];
                    rowInfo[column.DefID] = EditorHelper.CaMgdContentValueToString(cells[i], column.CaMgdPartAttributeDefinition.AttributeType);
                }
                _rowInfos.Add(rowInfo);
                rowInfo.ModifyCellEvent += new EventHandler(ModifyCellEvent);
                if (_modifyTableEvent != null)
                {
                    rowInfo.ModifyCellEvent += _modifyTableEvent;
                }
            }
        }

        /// <summary>
        /// The flag brackets the notification so that a Rows read made during it does not raise
        /// GetRowEvent.
        /// </summary>
        private void ModifyCellEvent(Object sender, EventArgs eventArgs)
        {
            isOnlyRefreshCell = true;
            OnPropertyChanged("Rows");
            isOnlyRefreshCell = false;
        }

        #region Cell_CopyOrPaste
        public DataGridCellInfo CurrentCell
        {
            get { return currentCell; }
            set { currentCell = value; }
        }
        public ICommand DataGridCellCopyCommand
        {
            get
            {
                if (dataGridCellCopyCommand == null)
                {
                    // Created on first read and then cached, so every binding shares one command
                    // instance.
                    dataGridCellCopyCommand = new RelayCommand(() => { }, () => CopyCell_Executed(), () => CopyCell_CanExecute());
                }
                return dataGridCellCopyCommand;
            }
        }
        public ICommand DataGridCellPasteCommand
        {
            get
            {
                if (dataGridCellPasteCommand == null)
                {
                    dataGridCellPasteCommand = new RelayCommand(() => { }, () => PasteCell_Executed(), () => PasteCell_CanExecute());
                }

                return dataGridCellPasteCommand;
            }
        }

        public bool CopyCell_CanExecute()
        {
            if (CurrentCell == null) { return false; }
            if (CurrentCell.Column == null) { return false; }
            // Copy is disabled when the cell's shown value is null or empty.
            if (string.IsNullOrEmpty(GetCurrentCellValue())) { return false; }

            return true;
        }

        public void CopyCell_Executed()
        {
            string formatString = GetCurrentCellValue();
            if (!string.IsNullOrEmpty(GetCurrentCellValue()))
            {
                // Copies the shown text, so a list cell copies the option's ReferenceData rather
                // than its ID. PasteCell_Executed maps that text back to the ID.
                Clipboard.SetData(DataFormats.UnicodeText, formatString);
            }
        }
        /// <summary>
        /// Reads the row's value by column Name. For list or unknown columns the stored ID is
        /// replaced by the matching option's ReferenceData, or left as is when no option matches.
        /// Returns null when the item is not a RowViewModel.
        /// </summary>
        private string GetCurrentCellValue()
        {
            if (CurrentCell == null) { return null; }

            RowViewModel rowViewModel = CurrentCell.Item as RowViewModel;
            PartColumnDefinitionViewModel column = CurrentCell.Column.Header as PartColumnDefinitionViewModel;

            string value = null;
            if (rowViewModel != null)
            {
                value = rowViewModel[column.Name];
                if (column.DataType == UIDataType.DATA_LIST || column.DataType == UIDataType.UNKNOWN)
                {
                    foreach (PropertyReferenceData data in column.SelectOptions)
                    {
                        if (String.Equals(data.ID, value, StringComparison.Ordinal))
                        {
                            value = data.ReferenceData;
                            break;
                        }
                    }
                }
            }
            return value;
        }

        /// <summary>
        /// Paste needs an editable column and text on the clipboard. The content itself is checked
        /// only when the paste runs.
        /// </summary>
        public bool PasteCell_CanExecute()
        {
            if (CurrentCell == null) { return false; }
            if (CurrentCell.Column == null) { return false; }
            if (CurrentCell.Column.IsReadOnly) { return false; }
            if (Clipboard.ContainsText(TextDataFormat.Text)) { return true; }

            return false;
        }

        public void PasteCell_Executed()
        {
            if (CurrentCell == null) { return; }

            RowViewModel rowViewModel = CurrentCell.Item as RowViewModel;
            PartColumnDefinitionViewModel column = CurrentCell.Column.Header as PartColumnDefinitionViewModel;
            if (rowViewModel != null && column != null)
            {
                string value = Clipboard.GetData(DataFormats.UnicodeText) as string;
                // For list or unknown columns the pasted text must equal an option's ReferenceData
                // exactly, by ordinal comparison. It is then stored as that option's ID; for
                // example, text matching an option with ID 3 stores "3".
                if(column.DataType== UIDataType.DATA_LIST || column.DataType == UIDataType.UNKNOWN)
                {
                    var hasFind = true;
                    foreach (PropertyReferenceData data in column.SelectOptions)
                    {
                        if (String.Equals(data.ReferenceData, value, StringComparison.Ordinal))
                        {
                            value=data.ID;
                            hasFind = false;
                            break;
                        }
                    }
                    // hasFind is still true here only when no option matched. The warning is
                    // raised and the cell stays unchanged.
                    if (hasFind)
                    {
                        if (DataValidationedEvent != null)
                        {
                            DataValidationedEvent(this, new DataValidationArgs(Resources.MsgWarningNotReferenceData));
                        }
                        return;
                    }
                }

                // Other column types store the clipboard text as it is, without any type check
                // here.
                rowViewModel[column.Name] = value;                
            }
        }
        #endregion Cell_CopyOrPaste
    }
}
