namespace Autodesk.Aec.Content.CatalogEditor.CatalogData
{
    using Autodesk.Aec.Content.CatalogEditor.ViewModel;
    using System.Collections.Generic;

    /// <summary>
    /// Column definitions of a part row
    /// </summary>
    public class PartRowDefinition
    {
        /// <summary>
        /// Column definitions of the row
        /// </summary>
        private List<PartColumnDefinitionViewModel> rowAttributes = new List<PartColumnDefinitionViewModel>();

        /// <summary>
        /// Gets the number of column definitions
        /// </summary>
        public int Count
        {
            get
            {
                return rowAttributes.Count;
            }
        }

        /// <summary>
        /// Gets the column definitions
        /// </summary>
        public List<PartColumnDefinitionViewModel> Columns
        {
            get
            {
                return rowAttributes;
            }
        }

        /// <summary>
        /// Gets a column definition by index, or null if out of range
        /// </summary>
        /// <param name="index">column index</param>
        /// <returns>column definition</returns>
        public PartColumnDefinitionViewModel this[int index]
        {
            get
            {
                // A negative index is not caught here and makes the list throw; only indexes past
                // the end give null.
                if (index < rowAttributes.Count)
                {
                    return rowAttributes[index];
                }

                return null;
            }
        }

        /// <summary>
        /// Gets a column definition by its definition id, or null if not found
        /// </summary>
        /// <param name="colDefId">column definition id</param>
        /// <returns>column definition</returns>
        public PartColumnDefinitionViewModel this[string colDefId]
        {
            get
            {
                foreach (PartColumnDefinitionViewModel column in rowAttributes)
                {
                    // Ordinal, case-sensitive match; the first column with that id wins.
                    if (string.Equals(colDefId, column.DefID))
                    {
                        return column;
                    }
                }

                return null;
            }
        }

        /// <summary>
        /// Add the column definitions not yet in the row
        /// </summary>
        /// <param name="attrs">column definitions</param>
        public void SetPartColumnDefnition(List<PartColumnDefinitionViewModel> attrs)
        {
            foreach (PartColumnDefinitionViewModel attr in attrs)
            {
                // Contains uses the view model's equality, so an item already in the row is not
                // added twice; the order of first addition is kept.
                if (!rowAttributes.Contains(attr))
                {
                    rowAttributes.Add(attr);
                }
            }
        }

        /// <summary>
        /// Add a column definition if not yet in the row
        /// </summary>
        /// <param name="attr">column definition</param>
        public void AddPartColumnDefnition(PartColumnDefinitionViewModel attr)
        {
            if (!rowAttributes.Contains(attr))
            {
                rowAttributes.Add(attr);
            }
        }
    }
}
