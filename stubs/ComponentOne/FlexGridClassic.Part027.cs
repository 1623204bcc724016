// Stand-in for the ComponentOne FlexGrid classic grid (C1.Win.C1FlexGrid.Classic): the members Hydrographs uses
// beyond Express (look of the grid, selection range, mouse cell, column auto-size), held and shown on the DataGridView.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid.Classic
{
    public enum AutoSizeSettings { flexAutoSizeColWidth, flexAutoSizeRowHeight }
    public enum TabBehaviorSettings { Controls, Cells }

    public partial class C1FlexGridClassic
    {
        /// <summary>RowColChange: the current cell changed, as EnterCell reports.</summary>
        public event EventHandler RowColChange { add { EnterCell += value; } remove { EnterCell -= value; } }

        public ScrollBars ScrollBars { get { return View.ScrollBars; } set { View.ScrollBars = value; } }
        public Color BackColorAlternate
        {
            get { return View.AlternatingRowsDefaultCellStyle.BackColor; }
            set { View.AlternatingRowsDefaultCellStyle.BackColor = value; }
        }
        public Color GridColor { get { return View.GridColor; } set { View.GridColor = value; } }
        public Color ForeColorSel { get { return View.DefaultCellStyle.SelectionForeColor; } set { View.DefaultCellStyle.SelectionForeColor = value; } }
        public Color BackColorFixed { get; set; }
        public Color ForeColorFixed { get; set; }
        public float FontSize
        {
            get { return View.Font.Size; }
            set { View.Font = new Font(View.Font.FontFamily, value, View.Font.Style); }
        }
        public bool FontBold
        {
            get { return View.Font.Bold; }
            set { View.Font = new Font(View.Font, value ? View.Font.Style | FontStyle.Bold : View.Font.Style & ~FontStyle.Bold); }
        }
        public TabBehaviorSettings TabBehavior { get; set; }
        public bool AutoResize { get; set; }
        public new AutoSizeSettings AutoSizeMode { get; set; }

        /// <summary>First shown row and column (X column, Y row).</summary>
        public Point ScrollPosition
        {
            get { return new Point(Math.Max(0, View.FirstDisplayedScrollingColumnIndex), Math.Max(0, View.FirstDisplayedScrollingRowIndex)); }
            set
            {
                if (View.RowCount > 0 && value.Y >= 0 && value.Y < View.RowCount) View.FirstDisplayedScrollingRowIndex = value.Y;
                if (View.ColumnCount > 0 && value.X >= 0 && value.X < View.ColumnCount) View.FirstDisplayedScrollingColumnIndex = value.X;
            }
        }

        /// <summary>The selected range, ordered: from the current cell to RowSel/ColSel.</summary>
        public void GetSelection(ref int row1, ref int col1, ref int row2, ref int col2)
        {
            row1 = Math.Min(Row, RowSel); row2 = Math.Max(Row, RowSel);
            col1 = Math.Min(Col, ColSel); col2 = Math.Max(Col, ColSel);
        }

        int HitRow() { var h = View.HitTest(View.PointToClient(Cursor.Position).X, View.PointToClient(Cursor.Position).Y); return h.RowIndex; }
        int HitCol() { var h = View.HitTest(View.PointToClient(Cursor.Position).X, View.PointToClient(Cursor.Position).Y); return h.ColumnIndex; }
        /// <summary>Row and column under the mouse, -1 outside the cells.</summary>
        public int MouseRow { get { return HitRow(); } }
        public int MouseCol { get { return HitCol(); } }

        /// <summary>Sizes columns col1 to col2 to their contents; equal gives them all the widest width, extra adds pixels.</summary>
        public void AutoSize(int col1, int col2, bool equal = false, int extra = 0)
        {
            int widest = 0;
            for (int c = Math.Max(0, col1); c <= col2 && c < View.ColumnCount; c++)
            {
                View.AutoResizeColumn(c, DataGridViewAutoSizeColumnMode.AllCells);
                View.Columns[c].Width += extra;
                widest = Math.Max(widest, View.Columns[c].Width);
            }
            if (equal)
                for (int c = Math.Max(0, col1); c <= col2 && c < View.ColumnCount; c++) View.Columns[c].Width = widest;
        }
    }
}
