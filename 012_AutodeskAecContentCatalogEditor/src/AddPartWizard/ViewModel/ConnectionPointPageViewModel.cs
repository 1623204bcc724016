/*
 * Drives the wizard page where the connection points of the part being added are edited in a data
 * grid. The Columns getter builds the grid columns lazily from the catalog's connection-point row
 * definition for the page data's industry type, and records which properties are required.
 * OnMoveNext later checks every connection point against that record, so the columns must have
 * been read before the user moves on. OnActivate discards the columns when the import-content mode
 * changes so that they are rebuilt. The copy and paste commands act on CurrentCell and translate
 * list-column values between stored IDs and displayed reference data.
 */
using Autodesk.Aec.Content.CatalogEditor.AddPartWizard.Model;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;
using Autodesk.Aec.Content.CatalogEditor.Localization;
using Autodesk.Aec.Content.WizardFramework.Command;
using Autodesk.Aec.Content.WizardFramework.ViewModel;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.ViewModel
{
    /// <summary>
    /// Represents the Connection Point Page ViewModel
    /// </summary>
    public class ConnectionPointPageViewModel : WizardPageViewModelBase, ICopyPasteCellValue
    {
        /// <summary>
        /// The event that is raised when the data has a validation error
        /// </summary>
        public static event DataValidationed DataValidationedEvent;

        /// <summary>
        /// Stores the command of ctrl+v on the current cell
        /// </summary>
        private ICommand dataGridCellPasteCommand;

        /// <summary>
        /// Stores the command of ctrl+c on the current cell
        /// </summary>
        private ICommand dataGridCellCopyCommand;

        /// <summary>
        ///  Stores the current cell in data grid.
        /// </summary>
        private DataGridCellInfo currentCell;

        /// <summary>
        /// Stores page data
        /// </summary>
        private PageData pageData;

        /// <summary>
        /// Maps the property name of each required, visible column to its display name. It is
        /// cleared and refilled only when Columns builds the grid, and OnMoveNext reads it to name
        /// the empty required values in its error message.
        /// </summary>
        private Dictionary<string, string> requiredProperties = new Dictionary<string, string>();

        /// <summary>
        /// We use DataGridCell as column datagrid, not wizard column.
        /// </summary>
        private readonly HashSet<string> invisibleColumns = new HashSet<string> {
            CaMgdSchemaConstants.PId};

        /// <summary>
        /// Holds the import-content mode the current columns were built for; OnActivate compares it
        /// with the page data to decide whether the columns must be rebuilt.
        /// </summary>
        bool isImportContent;

        /// <summary>
        /// Built on the first read of Columns and set back to null by OnActivate; null means the
        /// next read rebuilds it.
        /// </summary>
        ObservableCollection<DataGridColumn> columns;

        /// <summary>
        /// Initializes a new instance of the ConnectionPointPageViewModel class
        /// </summary>
        /// <param name="pageData">The page data</param>
        public ConnectionPointPageViewModel(PageData pageData)
        {
            this.DisplayName = Properties.Resources.ConnectionPointsPageTitle;
            this.pageData = pageData;
        }

        /// <summary>
        /// Gets the file name without extension of the content file
        /// </summary>
        public string ContentFileName
        {
            get
            {
                // Path.GetFileNameWithoutExtension returns null when ContentFilePath is null, and
                // otherwise drops the folder and the extension, e.g. "parts/elbow.xml" gives
                // "elbow".
                return Path.GetFileNameWithoutExtension(this.pageData.ContentFilePath);
            }
        }

        /// <summary>
        /// Gets a value indicating whether to show the file name of the content file
        /// </summary>
        public bool IsShowContentFileName
        {
            get
            {
                return this.pageData.IsImportContent;
            }
        }

        /// <summary>
        /// Gets the columns of the datagrid.
        /// </summary>
        public ObservableCollection<DataGridColumn> Columns
        {
            get
            {
                if (this.columns == null)
                {
                    // Cleared first so that required properties from an earlier build, such as one
                    // made before a mode switch, do not linger.
                    requiredProperties.Clear();
                    this.columns = new ObservableCollection<DataGridColumn>();

                    // The row definition for the page data's industry type supplies one column
                    // definition per connection-point property.
                    PartRowDefinition rowDef =
                        pageData.CatalogViewModel.CatalogMediator.GetConnectionPointRowDefinition(pageData.IndustryType);
                    // In import mode a read-only Description column is added ahead of the sorted
                    // columns. Its header is a plain string rather than a column definition, so
                    // copy looks its value up by the header text and paste ignores it.
                    if (this.pageData.IsImportContent)
                    {
                        var dgtColumnDescription = new DataGridTextColumn();
                        dgtColumnDescription.Header = Properties.Resources.DescriptionColumnHeader;
                        dgtColumnDescription.Binding =
                            new Binding(string.Format("Properties[{0}]", "Description"));
                        dgtColumnDescription.IsReadOnly = true;
                        this.columns.Add(dgtColumnDescription);
                    }
                    // The definitions are copied into a new list, so sorting reorders only this
                    // list and not the row definition's own collection.
                    List<PartColumnDefinitionViewModel> columShowInGrid = new List<PartColumnDefinitionViewModel>();
                    foreach (PartColumnDefinitionViewModel columDef in rowDef.Columns)
                    {
                        columShowInGrid.Add(columDef);
                    }
                    // Sort colum order in datagrid, according priority in catalog.
                    columShowInGrid.Sort((left, right) =>
                    {
                        // Required adds 2 and optional adds 1, then editable adds another 2. This
                        // gives required editable 4, optional editable 3, required read-only 2 and
                        // optional read-only 1.
                        int leftPriority = 0;
                        int rightPriority = 0;
                        if (left.IsRequired)
                        {
                            leftPriority += 2;
                        }
                        else
                        {
                            leftPriority += 1;
                        }
                        if (!left.IsReadOnly)
                        {
                            leftPriority += 2;
                        }

                        if (right.IsRequired)
                        {
                            rightPriority += 2;
                        }
                        else
                        {
                            rightPriority += 1;
                        }
                        if (!right.IsReadOnly)
                        {
                            rightPriority += 2;
                        }

                        // Right minus left sorts by descending priority. For example, an optional
                        // read-only left (1) against a required editable right (4) returns 3, so
                        // right goes first. List.Sort is not stable, so columns of equal priority
                        // may not keep their catalog order.
                        return rightPriority - leftPriority;
                    });
                    foreach (PartColumnDefinitionViewModel columDef in columShowInGrid)
                    {
                        // Columns named in invisibleColumns get no grid column and are never added
                        // to requiredProperties, so OnMoveNext never checks them.
                        if (!invisibleColumns.Contains(columDef.Name))
                        {
                            // The path indexes the row's Properties by column name, e.g. a column
                            // named "Size" binds Properties[Size].
                            Binding b = new Binding(string.Format("Properties[{0}]", columDef.Name));
                            // The edited value is written back to Properties when the cell loses
                            // focus, not on each keystroke.
                            b.UpdateSourceTrigger = UpdateSourceTrigger.LostFocus;
                            // A data type other than the four listed gets no grid column, but if
                            // it is required it is still recorded in requiredProperties below.
                            switch (columDef.DataType)
                            {
                                case UIDataType.DATA_LIST:
                                    DataGridComboBoxColumn column1 = new DataGridComboBoxColumn();
                                    // The header is the column definition object itself, not its
                                    // text; copy and paste rely on this to recover the property
                                    // name and data type from CurrentCell.
                                    column1.Header = columDef;
                                    column1.HeaderStringFormat = "*";
                                    // The combo box lists the definition's SelectOptions, shows
                                    // each option's ReferenceData and stores the chosen option's
                                    // ID in the bound property.
                                    column1.ItemsSource = columDef.SelectOptions;
                                    column1.IsReadOnly = columDef.IsReadOnly;
                                    column1.DisplayMemberPath = "ReferenceData";
                                    column1.SelectedValuePath = "ID";
                                    column1.SelectedValueBinding = b;
                                    this.columns.Add(column1);
                                    break;
                                case UIDataType.DATA_INT:
                                case UIDataType.DATA_DOUBLE:
                                case UIDataType.DATA_STRING:
                                    DataGridTextColumn column = new DataGridTextColumn();
                                    column.Header = columDef;
                                    column.HeaderStringFormat = "*";
                                    column.Binding = b;
                                    column.IsReadOnly = columDef.IsReadOnly;
                                    this.columns.Add(column);
                                    break;
                            }
                            // Recorded after the switch, so requiredness does not depend on which
                            // kind of column was built.
                            if (columDef.IsRequired)
                            {
                                requiredProperties[columDef.Name] = columDef.DisplayName;
                            }
                        }
                    }
                }

                return this.columns;
            }
        }

        /// <summary>
        /// Gets the connection points of the adding part
        /// </summary>
        public ObservableCollection<ConnectionPointViewModel> ConnectionPoints
        {
            get
            {
                // Returns the part's own collection, so edits made in the grid change the part's
                // connection points directly.
                return this.pageData.Part.ConnectionPoints;
            }
        }

        /// <summary>
        /// Called when the wizard Page is active.
        /// </summary>
        public override void OnActivate()
        {
            base.OnActivate();
            // If the mode changed since the columns were built, they are dropped so that the next
            // read of Columns adds or removes the Description column.
            if (pageData.IsImportContent != isImportContent)
            {
                columns = null;
                isImportContent = pageData.IsImportContent;
            }

            if (this.pageData.IsImportContent)
            {
                this.Description = Properties.Resources.ContentConnectionPointsPageDescription;
            }
            else
            {
                this.Description = Properties.Resources.NonContentConnectionPointsPageDescription;
            }
        }

        /// <summary>
        /// Called when the wizard control wants to move next.
        /// </summary>
        public override bool OnMoveNext()
        {
            // Holds display names, so each missing field is listed once even when several
            // connection points leave it empty.
            HashSet<string> invalidFields = new HashSet<string>();
            foreach (var cp in this.ConnectionPoints)
            {
                foreach (var item in requiredProperties)
                {
                    // A value counts as missing only when it is null or empty; whitespace passes.
                    if (string.IsNullOrEmpty(cp.Properties[item.Key]) && !invalidFields.Contains(item.Value))
                    {
                        invalidFields.Add(item.Value);
                    }
                }
            }
            if (invalidFields.Count > 0)
            {
                // Beautify the error message when need multi colums value.
                StringBuilder sbFields = new StringBuilder();
                foreach (var str in invalidFields)
                {
                    // Each name is quoted on its own line, e.g. two names A and B give
                    // "\"A\"\n\"B\"\n", which is inserted into the resource message.
                    sbFields.AppendFormat("\"{0}\"\n", str);
                }
                string msg = string.Format(Properties.Resources.MsgColumnValueRequired, sbFields.ToString());
                // The error goes out through the page data to its subscribers, and returning false
                // keeps the wizard on this page.
                this.pageData.OnPageDataError(this, new PageDataErrorArgs(msg));
                return false;
            }
            // The base class decides only when every required value is present.
            return base.OnMoveNext();
        }

        /// <summary>
        /// Stores copy and paste's command.
        /// </summary>
        public System.Windows.Controls.DataGridCellInfo CurrentCell
        {
            get
            {
                return this.currentCell;
            }
            set
            {
                // Copy and paste act on whatever cell was last stored here.
                this.currentCell = value;
            }
        }

        /// <summary>
        /// Get copy and paste's command object.
        /// </summary>
        public ICommand DataGridCellCopyCommand
        {
            get
            {
                // The command is created on first read and cached, so every binding gets the same
                // instance.
                if (this.dataGridCellCopyCommand == null)
                {
                    // The copy work and its availability check reach RelayCommand as delegates
                    // that call CopyCell_Executed and CopyCell_CanExecute.
                    this.dataGridCellCopyCommand = new RelayCommand(() => {}, () => this.CopyCell_Executed(), () => this.CopyCell_CanExecute());
                }

                return this.dataGridCellCopyCommand;
            }
        }

        /// <summary>
        /// Get copy and paste's command object.
        /// </summary>
        public ICommand DataGridCellPasteCommand
        {
            get
            {
                if (this.dataGridCellPasteCommand == null)
                {
                    // Built and cached the same way as the copy command, with delegates for
                    // PasteCell_Executed and PasteCell_CanExecute.
                    this.dataGridCellPasteCommand = new RelayCommand(() => {}, () => this.PasteCell_Executed(), () => this.PasteCell_CanExecute());
                }

                return this.dataGridCellPasteCommand;
            }
        }

        /// <summary>
        /// Determine whether can copy current cell.
        /// </summary>
        /// <returns></returns>
        public bool CopyCell_CanExecute()
        {
            System.Windows.Controls.DataGridCellInfo dataGridCurrentCell = this.CurrentCell;

            // A default DataGridCellInfo has a null Column, so copying is refused when no cell is
            // stored. It is also refused when the cell's displayed value is empty.
            if (dataGridCurrentCell.Column != null)
            {
                string cellValue = GetCurrentCellValue();
                if (!string.IsNullOrEmpty(cellValue))
                {
                    return true;
                }
            }

            return false;
        }

        public void CopyCell_Executed()
        {
            // The value is computed again here, and a null or empty value leaves the clipboard
            // unchanged.
            string cellValue = GetCurrentCellValue();
            if (!string.IsNullOrEmpty(cellValue))
            {
                // The value is stored as Unicode text, the same format paste reads back.
                System.Windows.Clipboard.SetData(System.Windows.DataFormats.UnicodeText, cellValue);
            }
        }

        private string GetCurrentCellValue()
        {
            DataGridCellInfo dataGridCurrentCell = this.CurrentCell;
            var connectionpoint = dataGridCurrentCell.Item as ConnectionPointViewModel;
            DataGridCellInfo tempDataGridCurrentCell = this.CurrentCell;
            var column = tempDataGridCurrentCell.Column.Header as PartColumnDefinitionViewModel;
            string cellValue = null;
            // When the cell's item is not a ConnectionPointViewModel, the method returns null.
            if (connectionpoint != null)
            {
                // For a header that is not a column definition, such as the Description column's,
                // the header's text is used as the property key.
                if (column == null)
                {
                    cellValue = connectionpoint.Properties[this.CurrentCell.Column.Header.ToString()];
                }
                else
                {
                    cellValue = connectionpoint.Properties[column.Name];
                    // List columns store an option ID, which is replaced by the matching option's
                    // ReferenceData so that the clipboard gets the displayed text. For example, ID
                    // "2" with ReferenceData "Flanged" copies "Flanged". If no option matches, the
                    // stored value is returned as is.
                    if (column.DataType == UIDataType.DATA_LIST || column.DataType == UIDataType.DATA_NOT_IMPLEMENTED)
                    {
                        foreach (var item in column.SelectOptions)
                        {
                            if (String.Equals(item.ID, cellValue, StringComparison.Ordinal))
                            {
                                cellValue = item.ReferenceData;
                                break;
                            }
                        }
                    }
                }
            }
            return cellValue;
        }

        /// <summary>
        /// Determine whether can paste to the current cell
        /// </summary>
        /// <returns></returns>
        public bool PasteCell_CanExecute()
        {
            System.Windows.Controls.DataGridCellInfo dataGridCurrentCell = this.CurrentCell;

            // Pasting needs a stored cell whose column is editable and a clipboard holding text,
            // so the read-only Description column never accepts a paste.
            if (dataGridCurrentCell.Column != null && !this.CurrentCell.Column.IsReadOnly)
            {
                return System.Windows.Clipboard.ContainsText(System.Windows.TextDataFormat.Text);
            }
            return false;
        }

        /// <summary>
        /// Really execute paste in current cell.
        /// </summary>
        public void PasteCell_Executed()
        {
            System.Windows.Controls.DataGridCellInfo dataGridCurrentCell = this.CurrentCell;
            ConnectionPointViewModel connectionPointCurrentItem = dataGridCurrentCell.Item as ConnectionPointViewModel;
            var column = this.CurrentCell.Column.Header as PartColumnDefinitionViewModel;
            // Nothing happens unless the row is a connection point and the header is a column
            // definition.
            if (connectionPointCurrentItem != null && column != null)
            {
                var cellText = System.Windows.Clipboard.GetData(System.Windows.DataFormats.UnicodeText) as string;
                // For list columns the pasted text must equal an option's ReferenceData exactly
                // (ordinal, case-sensitive) and is stored as that option's ID, so pasting
                // "Flanged" stores "2".
                if (column.DataType == UIDataType.DATA_LIST || column.DataType == UIDataType.DATA_NOT_IMPLEMENTED)
                {
                    bool isNotFoundInListData = true;
                    foreach (var item in column.SelectOptions)
                    {
                        if (string.Equals(item.ReferenceData, cellText, StringComparison.Ordinal))
                        {
                            cellText = item.ID;
                            isNotFoundInListData = false;
                            break;
                        }
                    }
                    // If cell text is not found in list data, report a warning and keep the cell unchanged.
                    if (isNotFoundInListData)
                    {
                        // The event is static, so subscribers hear warnings from every instance of
                        // this page. With no subscriber, the paste simply does nothing.
                        if (DataValidationedEvent != null)
                        {
                            DataValidationedEvent(this, new DataValidationArgs(Properties.Resources.MsgWarningNotReferenceData));
                        }
                        return;
                    }
                }
                // For other data types the pasted text is stored unchanged, with no conversion
                // here.
                connectionPointCurrentItem.Properties[column.Name] = cellText;
            }
        }
    }
}
