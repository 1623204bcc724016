namespace Autodesk.Aec.Content.CatalogEditor.Command
{
    using System.Collections.Generic;
    using Autodesk.Aec.Content.CatalogEditor.ViewModel;

    /// <summary>
    /// Fill a value into the selected cells of a column.
    /// </summary>
    public class DragFilledInDataGridCommand : ICommandBase
    {
        /// <summary>
        /// New Value
        /// </summary>
        private string newValue;

        /// <summary>
        /// Column Name
        /// </summary>
        private string columnName;

        /// <summary>
        /// It stores the part and the old value.
        /// </summary>
        private Dictionary<DataGridRowViewModelBase, string> oldValues;

        /// <summary>
        /// mark this command is invalid.
        /// </summary>
        private bool isIvalidCommand;

        /// <summary>
        /// the selected TreeNode.
        /// </summary>
        private TreeNodeViewModel treeNode;

        /// <summary>
        /// Initializes a new instance of the DragFilledInDataGridCommand class.
        /// </summary>
        /// <param name="rows">selected rows</param>
        /// <param name="columnName">Column Name</param>
        /// <param name="newValue">New Value</param>
        /// <param name="treeNode">treeNode</param>
        public DragFilledInDataGridCommand(IList<DataGridRowViewModelBase> rows, string columnName, string newValue, TreeNodeViewModel treeNode)
        {
            this.columnName = columnName;
            this.newValue = newValue;
            this.isIvalidCommand = false;
            this.treeNode = treeNode;

            this.oldValues = new Dictionary<DataGridRowViewModelBase, string>();

            // Captures each row's current value for Undo before anything is written.
            foreach (DataGridRowViewModelBase part in rows)
            {
                // check the property name whether exist, otherwise the app would crash.
                if (part.Properties.GetPropertyDefinition(this.columnName) == null)
                {
                    // One row without this column makes the whole command invalid, so no rows are
                    // changed.
                    this.isIvalidCommand = true;
                    break;
                }

                // Add throws if the same row is passed twice.
                this.oldValues.Add(part, part.Properties[this.columnName]);
            }
        }

        /// <summary>
        /// drag fill value to selected cells  
        /// </summary>
        /// <returns>true if the command is executed successfully.</returns>
        public bool Execute()
        {
            // check the property name whether exist, otherwise the app would crash.
            if (this.isIvalidCommand)
            {
                return false;
            }

            foreach (KeyValuePair<DataGridRowViewModelBase, string> keyValue in this.oldValues)
            {
                // Notification is off during the write so the fill is not also recorded as single
                // cell edits.
                keyValue.Key.IsDisablePropertyChanged = true;
                keyValue.Key.Properties[this.columnName] = this.newValue;

                keyValue.Key.IsDisablePropertyChanged = false;
            }

            return true;
        }

        /// <summary>
        /// Undoes changes
        /// </summary>
        public void Undo()
        {
            foreach (KeyValuePair<DataGridRowViewModelBase, string> keyValue in this.oldValues)
            {
                keyValue.Key.IsDisablePropertyChanged = true;
                keyValue.Key.Properties[this.columnName] = keyValue.Value;

                keyValue.Key.IsDisablePropertyChanged = false;
            }

            // Reselecting the node refreshes the grid to show the restored values.
            this.treeNode.IsSelected = true;
        }

        /// <summary>
        /// ReCreate changes
        /// </summary>
        public void Redo()
        {
            this.Execute();

            this.treeNode.IsSelected = true;
        }
    }
}
