using System;

namespace Autodesk.Aec.Content.CatalogEditor.CatalogData
{
    /// <summary>
    /// Represents a cell modify event argument.
    /// </summary>
    public class CellModifyEventArgs : EventArgs
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CellModifyEventArgs"/> class.
        /// </summary>
        /// <param name="oldValue">The old value.</param>
        /// <param name="newValue">The new value.</param>
        /// <param name="colDefID">The column definition ID.</param>
        public CellModifyEventArgs(string oldValue, string newValue, string colDefID)
        {
            // Values are stored as given; nulls are not checked.
            this.OldValue = oldValue;
            this.NewValue = newValue;
            this.ColumnDefID = colDefID;
        }
        /// <summary>
        /// Gets or sets the old value.
        /// </summary>
        /// <value>The old value.</value>
        public string OldValue { get; set; }
        /// <summary>
        /// Gets or sets the new value.
        /// </summary>
        /// <value>The new value.</value>
        public string NewValue { get; set; }
        /// <summary>
        /// Gets or sets the column definition ID.
        /// </summary>
        /// <value>The column definition ID.</value>
        public string ColumnDefID { get; set; }
    }
}
