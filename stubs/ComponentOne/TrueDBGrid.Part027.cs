// Stand-in for the ComponentOne TrueDBGrid (C1.Win.C1TrueDBGrid): the default column width and MoveFirst that
// Hydrographs' ADDMAN calls.
using System.Windows.Forms;

namespace C1.Win.C1TrueDBGrid
{
    public partial class C1TrueDBGrid
    {
        int defColWidth;
        public int DefColWidth
        {
            get { return defColWidth; }
            set { defColWidth = value; foreach (DataGridViewColumn c in Columns) c.Width = System.Math.Max(2, value); }
        }

        /// <summary>Makes the first row the current one.</summary>
        public void MoveFirst()
        {
            if (RowCount > 0 && ColumnCount > 0)
            {
                int c = CurrentCell != null ? CurrentCell.ColumnIndex : 0;
                CurrentCell = this[c, 0];
            }
        }
    }
}
