/*
 * Keeps controls aligned over list view cells: each added control is recorded with its column and
 * row, added as a child, and placed at once; every column width change places all recorded
 * controls again.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace AeccEarthWorkPlan
{
    /// <summary>
    /// A details list view that holds controls in its cells: each embedded control is placed over
    /// its column and row and kept there when the columns are resized.
    /// </summary>
    public class ListViewEx : ListView
    {
        private class EmbeddedControl
        {
            public Control Control;
            public int Column;
            public int Row;
        }

        private readonly List<EmbeddedControl> m_embeddedControls = new List<EmbeddedControl>();

        public void AddEmbeddedControl(Control c, int col, int row)
        {
            // An unnamed control is named after its cell, so row 2, column 1 gives "Cell2_1"; a
            // control that already has a name keeps it.
            if (string.IsNullOrEmpty(c.Name))
            {
                c.Name = "Cell" + row + "_" + col;
            }
            m_embeddedControls.Add(new EmbeddedControl { Control = c, Column = col, Row = row });
            Controls.Add(c);
            PlaceEmbeddedControl(m_embeddedControls[m_embeddedControls.Count - 1]);
        }

        private void PlaceEmbeddedControl(EmbeddedControl ec)
        {
            // A missing row or column leaves the control where it is until a later width change
            // finds the cell.
            if (ec.Row >= Items.Count || ec.Column >= Columns.Count)
            {
                return;
            }
            Rectangle rc = Items[ec.Row].Bounds;
            int x = 0;
            // The left offset sums the widths of the earlier columns: widths 100 and 80 put column
            // 2 at 180 from the row's left edge.
            for (int i = 0; i < ec.Column; i++)
            {
                x += Columns[i].Width;
            }
            ec.Control.Bounds = new Rectangle(rc.Left + x, rc.Top, Columns[ec.Column].Width - 1, rc.Height - 1);
        }

        protected override void OnColumnWidthChanged(ColumnWidthChangedEventArgs e)
        {
            base.OnColumnWidthChanged(e);
            foreach (EmbeddedControl ec in m_embeddedControls)
            {
                PlaceEmbeddedControl(ec);
            }
        }
    }
}
