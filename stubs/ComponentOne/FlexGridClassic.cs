// Stand-in for the ComponentOne classic FlexGrid (C1.Win.C1FlexGrid.Classic.C1FlexGridClassic): a grid of text cells
// with fixed rows/columns, a current cell (Row, Col) that Text, ComboList and the Cell* properties act on, and in-place
// editing (text box, drop-down list, or a "..." cell button) that raises BeforeEdit / AfterEdit / CellButtonClick.
// Cells are shown in a DataGridView; column widths and row heights are in pixels.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid.Classic
{
    public enum AlignmentSettings
    {
        flexAlignLeftTop, flexAlignLeftCenter, flexAlignLeftBottom, flexAlignCenterTop, flexAlignCenterCenter,
        flexAlignCenterBottom, flexAlignRightTop, flexAlignRightCenter, flexAlignRightBottom, flexAlignGeneral
    }
    public enum EditableSettings { flexEDNone, flexEDKbd, flexEDKbdMouse }
    public enum RedrawSettings { flexRDNone, flexRDDirect, flexRDBuffered, False = 0, Default = 1 }
    public enum MergeSettings { flexMergeNever, flexMergeFree, flexMergeRestrictRows, flexMergeRestrictColumns, flexMergeRestrictAll, flexMergeFixedOnly, flexMergeSpill, RestrictRows = 2, Free = 1, Never = 0 }
    public enum OutlineBarSettings { flexOutlineBarNone = 0, None = 0, Complete, Simple, Symbols, CompleteLeaf, SymbolsLeaf }
    public enum ExplorerBarSettings { flexExNone = 0, None = 0, Sort, Move, SortMove, SortShow, SortShowMove, MoveShow }
    public enum AllowUserResizeSettings { flexResizeNone = 0, None = 0, Columns, Rows, Both, ColumnsUniform, RowsUniform, BothUniform }
    public enum CellPropertySettings
    {
        flexcpText, flexcpTextStyle, flexcpAlignment, flexcpPicture, flexcpPictureAlignment, flexcpChecked,
        flexcpBackColor, flexcpForeColor, flexcpFloodPercent, flexcpFloodColor, flexcpFont, flexcpFontName,
        flexcpFontSize, flexcpFontBold, flexcpFontItalic, flexcpFontUnderline, flexcpFontStrikethru, flexcpFontWidth,
        flexcpValue, flexcpTextDisplay, flexcpData, flexcpCustomFormat, flexcpLeft, flexcpTop, flexcpWidth, flexcpHeight
    }

    /// <summary>An indexed value of the grid (ColWidth(i), RowHeight(i), ...), read and written through the default indexer.</summary>
    public class GridIndexed<T>
    {
        readonly Func<int, T> get; readonly Action<int, T> set;
        public GridIndexed(Func<int, T> get, Action<int, T> set) { this.get = get; this.set = set; }
        public T this[int index] { get { return get(index); } set { set(index, value); } }
    }

    public class GridMatrix
    {
        readonly C1FlexGridClassic g;
        public GridMatrix(C1FlexGridClassic g) { this.g = g; }
        public string this[int row, int col] { get { return g.GetCellText(row, col); } set { g.SetCellText(row, col, value); } }
    }

    public class GridCells
    {
        readonly C1FlexGridClassic g;
        public GridCells(C1FlexGridClassic g) { this.g = g; }
        public object this[CellPropertySettings setting, int row, int col] { get { return g.GetCell(setting, row, col); } set { g.SetCell(setting, row, col, row, col, value); } }
        public object this[CellPropertySettings setting, int row1, int col1, int row2, int col2] { get { return g.GetCell(setting, row1, col1); } set { g.SetCell(setting, row1, col1, row2, col2, value); } }
    }

    public partial class C1FlexGridClassic : UserControl, System.ComponentModel.ISupportInitialize
    {
        readonly DataGridView view = new DataGridView();
        readonly Dictionary<int, int> colWidth = new Dictionary<int, int>();
        readonly Dictionary<int, bool> mergeRow = new Dictionary<int, bool>(), mergeCol = new Dictionary<int, bool>();
        readonly Dictionary<int, AlignmentSettings> colAlign = new Dictionary<int, AlignmentSettings>(), fixedAlign = new Dictionary<int, AlignmentSettings>();
        readonly Dictionary<string, string> comboLists = new Dictionary<string, string>();
        int row, col, fixedRows = 1, fixedCols = 1, rowSel, colSel;
        Control editor; Button cellButton; int editRow = -1, editCol = -1;
        bool settingCurrent;

        public event RowColEventHandler BeforeEdit;
        public event RowColEventHandler AfterEdit;
        public event RowColEventHandler CellButtonClick;
        public event EventHandler EnterCell;

        public C1FlexGridClassic()
        {
            view.Dock = DockStyle.Fill;
            view.ColumnHeadersVisible = false;
            view.RowHeadersVisible = false;
            view.AllowUserToAddRows = false;
            view.AllowUserToDeleteRows = false;
            view.AllowUserToResizeRows = false;
            view.ReadOnly = true;
            view.MultiSelect = false;
            view.SelectionMode = DataGridViewSelectionMode.CellSelect;
            view.EditMode = DataGridViewEditMode.EditProgrammatically;
            view.BackgroundColor = SystemColors.Window;
            view.ColumnCount = 2;
            view.RowCount = 50;
            foreach (DataGridViewColumn c in view.Columns) c.SortMode = DataGridViewColumnSortMode.NotSortable;
            Controls.Add(view);
            ApplyFixedStyle();
            view.CurrentCellChanged += (s, e) =>
            {
                if (settingCurrent || view.CurrentCell == null) return;
                row = view.CurrentCell.RowIndex; col = view.CurrentCell.ColumnIndex; rowSel = row; colSel = col;
                EnterCell?.Invoke(this, EventArgs.Empty);
            };
            view.CellClick += (s, e) => OnClick(EventArgs.Empty);
            // A double click opens the editor under flexEDKbd as well, since StartEdit turns away
            // only flexEDNone. In ComponentOne, flexEDKbd lets the user start editing from the
            // keyboard only.
            view.CellDoubleClick += (s, e) => { if (e.RowIndex >= 0 && e.ColumnIndex >= 0) StartEdit(e.RowIndex, e.ColumnIndex, null); };
            view.KeyDown += (s, e) =>
            {
                if (view.CurrentCell == null) return;
                if (e.KeyCode == Keys.F2 || e.KeyCode == Keys.Enter) { StartEdit(view.CurrentCell.RowIndex, view.CurrentCell.ColumnIndex, null); e.Handled = true; }
            };
            view.KeyPress += (s, e) =>
            {
                if (view.CurrentCell == null || char.IsControl(e.KeyChar)) return;
                StartEdit(view.CurrentCell.RowIndex, view.CurrentCell.ColumnIndex, e.KeyChar.ToString());
                e.Handled = true;
            };
            view.Scroll += (s, e) => FinishEdit(true);
            view.CellPainting += PaintShortRow;
            view.SizeChanged += (s, e) => ExtendLast();
            view.ColumnWidthChanged += (s, e) => { if (extending) return; if (e.Column.Index == view.ColumnCount - 1) lastOwn = e.Column.Width; ExtendLast(); };
            foreach (Control c in view.Controls) if (c is VScrollBar) c.VisibleChanged += (s, e) => ExtendLast();
        }

        // ExtendLastCol: the last column reaches the grid's right edge where the columns leave room (its own width is kept for ColWidth).
        bool extendLastCol, extending; int lastOwn = -1;
        void ExtendLast()
        {
            int n = view.ColumnCount;
            if (!extendLastCol || n == 0 || extending) return;
            var last = view.Columns[n - 1];
            if (lastOwn < 0) lastOwn = last.Width;
            int free = view.ClientSize.Width - 2;
            foreach (Control c in view.Controls) if (c is VScrollBar && c.Visible) free -= c.Width;
            for (int i = 0; i < n - 1; i++) if (view.Columns[i].Visible) free -= view.Columns[i].Width;
            extending = true;
            try { last.Width = Math.Max(lastOwn, free); } finally { extending = false; }
        }

        // Mono's own cell painting lays out whole lines only, so rows lower than about 18 pixels (the programs set 16) got
        // no text; and a row (a column) set to merge shows a run of equal texts once across the run. Such cells are
        // painted here, the text on one line (a column's run: on its lines), clipped to the cell.
        void PaintShortRow(object sender, DataGridViewCellPaintingEventArgs e)
        {
            int r = e.RowIndex, c = e.ColumnIndex;
            if (r < 0 || c < 0) return;
            string text = Convert.ToString(e.FormattedValue);
            bool may = MergeCells != MergeSettings.flexMergeNever && text.Trim() != "";
            Func<int, bool> inFixed = k => MergeCells != MergeSettings.flexMergeFixedOnly || k < fixedRows;
            // Below the headings a restricted column merges only where the cells to its left are alike too.
            bool restrict = MergeCells == MergeSettings.flexMergeRestrictColumns || MergeCells == MergeSettings.flexMergeRestrictAll;
            Func<int, bool> alike = k => inFixed(k) && GetCellText(k, c) == text && (k < fixedRows || !restrict || c == 0 || GetCellText(k, c - 1) == GetCellText(r, c - 1));
            bool merge = may && MergeRow[r] && inFixed(r), down = may && MergeCol[c] && inFixed(r);
            int r0 = r, r1 = r;
            while (down && r0 > 0 && alike(r0 - 1)) r0--;
            while (down && r1 < view.RowCount - 1 && alike(r1 + 1)) r1++;
            if (e.CellBounds.Height >= 18 && !merge && r0 == r1) return;
            int c0 = c, c1 = c;
            while (merge && c0 > 0 && GetCellText(r, c0 - 1) == text) c0--;
            while (merge && c1 < view.ColumnCount - 1 && GetCellText(r, c1 + 1) == text) c1++;
            var span = e.CellBounds;
            for (int k = c0; k < c; k++) { span.X -= view.Columns[k].Width; span.Width += view.Columns[k].Width; }
            for (int k = c + 1; k <= c1; k++) span.Width += view.Columns[k].Width;
            for (int k = r0; k < r; k++) { span.Y -= view.Rows[k].Height; span.Height += view.Rows[k].Height; }
            for (int k = r + 1; k <= r1; k++) span.Height += view.Rows[k].Height;
            bool inner = c < c1 || r < r1;
            e.Paint(e.CellBounds, DataGridViewPaintParts.All & ~DataGridViewPaintParts.ContentForeground & (inner ? ~DataGridViewPaintParts.Border : DataGridViewPaintParts.All));
            if (inner) using (var pen = new Pen(view.GridColor))
            {
                if (r == r1) e.Graphics.DrawLine(pen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right, e.CellBounds.Bottom - 1);
                if (c == c1) e.Graphics.DrawLine(pen, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom);
            }
            var st = e.CellStyle;
            var flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPadding | (r0 < r1 ? TextFormatFlags.WordBreak : TextFormatFlags.SingleLine);
            string a = st.Alignment.ToString();
            if (a.EndsWith("Center")) flags |= TextFormatFlags.HorizontalCenter; else if (a.EndsWith("Right")) flags |= TextFormatFlags.Right;
            var rect = new Rectangle(span.X + 2, span.Y, span.Width - 4, span.Height - 1);
            bool selected = (e.State & DataGridViewElementStates.Selected) != 0;
            var clip = e.Graphics.Clip;
            e.Graphics.SetClip(e.CellBounds, System.Drawing.Drawing2D.CombineMode.Intersect);
            TextRenderer.DrawText(e.Graphics, text, st.Font, rect, selected ? st.SelectionForeColor : st.ForeColor, flags);
            e.Graphics.Clip = clip;
            e.Handled = true;
        }

        public void BeginInit() { }
        public void EndInit() { }

        // ---------- shape ----------
        public int Rows
        {
            get { return view.RowCount; }
            set { FinishEdit(true); view.RowCount = Math.Max(0, value); ApplyFixedStyle(); }
        }

        public int Cols
        {
            get { return view.ColumnCount; }
            set
            {
                FinishEdit(true);
                if (lastOwn >= 0 && view.ColumnCount > 0) { extending = true; view.Columns[view.ColumnCount - 1].Width = lastOwn; extending = false; }
                lastOwn = -1;
                int rows = view.RowCount;
                view.ColumnCount = Math.Max(0, value);
                foreach (DataGridViewColumn c in view.Columns) c.SortMode = DataGridViewColumnSortMode.NotSortable;
                if (view.RowCount != rows && view.ColumnCount > 0) view.RowCount = rows;
                foreach (var kv in colWidth) if (kv.Key < view.ColumnCount) view.Columns[kv.Key].Width = kv.Value;
                ApplyFixedStyle();
                ExtendLast();
            }
        }

        public int FixedRows { get { return fixedRows; } set { fixedRows = value; ApplyFixedStyle(); } }
        public int FixedCols { get { return fixedCols; } set { fixedCols = value; ApplyFixedStyle(); } }

        void ApplyFixedStyle()
        {
            for (int r = 0; r < view.RowCount; r++)
                for (int c = 0; c < view.ColumnCount; c++)
                {
                    var cell = view.Rows[r].Cells[c];
                    bool fix = r < fixedRows || c < fixedCols;
                    cell.Style.BackColor = fix ? SystemColors.Control : Color.Empty;
                }
            if (view.ColumnCount > 0 && fixedCols > 0 && fixedCols <= view.ColumnCount) view.Columns[fixedCols - 1].Frozen = true;
            if (view.RowCount > 0 && fixedRows > 0 && fixedRows <= view.RowCount) view.Rows[fixedRows - 1].Frozen = true;
        }

        // ---------- current cell ----------
        public int Row
        {
            get { return row; }
            set { row = value; rowSel = value; SyncCurrent(); }
        }

        public int Col
        {
            get { return col; }
            set { col = value; colSel = value; SyncCurrent(); }
        }

        /// <summary>
        /// Setting RowSel or ColSel only stores the value in this stub, so the view's highlight
        /// does not grow to the range as in ComponentOne. GetSelection and the Cell* setters still
        /// read the stored range.
        /// </summary>
        public int RowSel { get { return rowSel; } set { rowSel = value; } }
        public int ColSel { get { return colSel; } set { colSel = value; } }

        void SyncCurrent()
        {
            // A Row or Col past the last row or column is kept without error and moves no cell
            // here, whereas ComponentOne throws for such an index.
            if (row < 0 || col < 0 || row >= view.RowCount || col >= view.ColumnCount) return;
            settingCurrent = true;
            // While the user is not in the grid the cell is only selected: Mono's grid scrolls a new current cell's row to its top, fixed rows out of view.
            try
            {
                if (!view.Rows[row].Visible || !view.Columns[col].Visible) return;
                if (ContainsFocus) view.CurrentCell = view.Rows[row].Cells[col];
                else { view.ClearSelection(); view.Rows[row].Cells[col].Selected = true; }
            }
            catch (Exception) { }
            finally { settingCurrent = false; }
        }

        public override string Text
        {
            get { return GetCellText(row, col); }
            set { SetCellText(row, col, value); }
        }

        public GridMatrix TextMatrix { get { return new GridMatrix(this); } }
        public GridCells Cell { get { return new GridCells(this); } }

        internal string GetCellText(int r, int c)
        {
            // A cell outside the grid reads as an empty string in this stub, whereas ComponentOne
            // throws for an index outside the grid.
            if (r < 0 || c < 0 || r >= view.RowCount || c >= view.ColumnCount) return "";
            return Convert.ToString(view.Rows[r].Cells[c].Value) ?? "";
        }

        internal void SetCellText(int r, int c, string text)
        {
            if (r < 0 || c < 0) return;
            // Writing past the last row or column grows the grid to fit here, through Rows and
            // Cols, which also close an open editor. ComponentOne throws for such an index
            // instead.
            if (r >= view.RowCount) Rows = r + 1;
            if (c >= view.ColumnCount) Cols = c + 1;
            view.Rows[r].Cells[c].Value = text;
        }

        internal object GetCell(CellPropertySettings s, int r, int c)
        {
            if (r < 0 || c < 0 || r >= view.RowCount || c >= view.ColumnCount) return null;
            var cell = view.Rows[r].Cells[c];
            // Only text, value, back color, fore color, bold and data are read in this stub, and
            // every other setting gives null, while ComponentOne returns the cell's value for each
            // setting.
            switch (s)
            {
                case CellPropertySettings.flexcpText: case CellPropertySettings.flexcpTextDisplay: case CellPropertySettings.flexcpValue: return GetCellText(r, c);
                case CellPropertySettings.flexcpBackColor: return cell.Style.BackColor;
                case CellPropertySettings.flexcpForeColor: return cell.Style.ForeColor;
                case CellPropertySettings.flexcpFontBold: return cell.Style.Font != null && cell.Style.Font.Bold;
                case CellPropertySettings.flexcpData: return cell.Tag;
                default: return null;
            }
        }

        internal void SetCell(CellPropertySettings s, int r1, int c1, int r2, int c2, object value)
        {
            for (int r = Math.Min(r1, r2); r <= Math.Max(r1, r2); r++)
                for (int c = Math.Min(c1, c2); c <= Math.Max(c1, c2); c++)
                {
                    if (s == CellPropertySettings.flexcpText || s == CellPropertySettings.flexcpValue) { SetCellText(r, c, Convert.ToString(value)); continue; }
                    if (r >= view.RowCount || c >= view.ColumnCount) continue;
                    var st = view.Rows[r].Cells[c].Style;
                    // Settings other than the five cases below, such as pictures, font names or
                    // italics, are ignored in this stub, while ComponentOne applies them to the
                    // cells.
                    switch (s)
                    {
                        case CellPropertySettings.flexcpBackColor: st.BackColor = ToColor(value); break;
                        case CellPropertySettings.flexcpForeColor: st.ForeColor = ToColor(value); break;
                        // A new font that is only bold or only regular replaces the cell's font
                        // here, as the CellFontBold setter also does, so italic or underline set
                        // before is lost. ComponentOne changes the bold flag alone.
                        case CellPropertySettings.flexcpFontBold: st.Font = new Font(st.Font ?? view.Font, Convert.ToBoolean(value) ? FontStyle.Bold : FontStyle.Regular); break;
                        case CellPropertySettings.flexcpAlignment: st.Alignment = ToAlign((AlignmentSettings)Convert.ToInt32(value)); break;
                        case CellPropertySettings.flexcpData: view.Rows[r].Cells[c].Tag = value; break;
                    }
                }
        }

        static Color ToColor(object v)
        {
            if (v is Color) return (Color)v;
            return ColorTranslator.FromOle(Convert.ToInt32(v));
        }

        IEnumerable<DataGridViewCell> Selected()
        {
            for (int r = Math.Min(row, rowSel); r <= Math.Max(row, rowSel); r++)
                for (int c = Math.Min(col, colSel); c <= Math.Max(col, colSel); c++)
                    if (r >= 0 && c >= 0 && r < view.RowCount && c < view.ColumnCount) yield return view.Rows[r].Cells[c];
        }

        public bool CellFontBold
        {
            get { var c = Current(); return c != null && c.Style.Font != null && c.Style.Font.Bold; }
            set { foreach (var c in Selected()) c.Style.Font = new Font(c.Style.Font ?? view.Font, value ? FontStyle.Bold : FontStyle.Regular); }
        }

        public Color CellForeColor
        {
            get { var c = Current(); return c == null ? Color.Empty : c.Style.ForeColor; }
            set { foreach (var c in Selected()) c.Style.ForeColor = value; }
        }

        public Color CellBackColor
        {
            get { var c = Current(); return c == null ? Color.Empty : c.Style.BackColor; }
            set { foreach (var c in Selected()) c.Style.BackColor = value; }
        }

        public AlignmentSettings CellAlignment
        {
            // The getter always gives flexAlignGeneral here, whatever the setter applied, whereas
            // ComponentOne reports the current cell's alignment.
            get { return AlignmentSettings.flexAlignGeneral; }
            set { foreach (var c in Selected()) c.Style.Alignment = ToAlign(value); }
        }

        DataGridViewCell Current()
        {
            if (row < 0 || col < 0 || row >= view.RowCount || col >= view.ColumnCount) return null;
            return view.Rows[row].Cells[col];
        }

        static DataGridViewContentAlignment ToAlign(AlignmentSettings a)
        {
            switch (a)
            {
                case AlignmentSettings.flexAlignLeftTop: return DataGridViewContentAlignment.TopLeft;
                case AlignmentSettings.flexAlignLeftBottom: return DataGridViewContentAlignment.BottomLeft;
                case AlignmentSettings.flexAlignCenterTop: return DataGridViewContentAlignment.TopCenter;
                case AlignmentSettings.flexAlignCenterCenter: return DataGridViewContentAlignment.MiddleCenter;
                case AlignmentSettings.flexAlignCenterBottom: return DataGridViewContentAlignment.BottomCenter;
                case AlignmentSettings.flexAlignRightTop: return DataGridViewContentAlignment.TopRight;
                case AlignmentSettings.flexAlignRightCenter: return DataGridViewContentAlignment.MiddleRight;
                case AlignmentSettings.flexAlignRightBottom: return DataGridViewContentAlignment.BottomRight;
                default: return DataGridViewContentAlignment.MiddleLeft;
            }
        }

        // ---------- rows and columns (pixels) ----------
        static int ToPixels(double value) { return (int)Math.Round(value); }

        public GridIndexed<int> ColWidth
        {
            get
            {
                return new GridIndexed<int>(i => i < view.ColumnCount ? (i == view.ColumnCount - 1 && lastOwn >= 0 ? lastOwn : view.Columns[i].Width) : 0,
                    (i, v) => { int px = Math.Max(2, ToPixels(v)); colWidth[i] = px; if (i < view.ColumnCount) view.Columns[i].Width = px; });
            }
        }

        public GridIndexed<int> RowHeight
        {
            get
            {
                return new GridIndexed<int>(i => i < view.RowCount ? view.Rows[i].Height : 0,
                    // Mono's grid draws no text in a row lower than the font's height and 5 pixels.
                    (i, v) => { if (i < view.RowCount) view.Rows[i].Height = Math.Max(view.Font.Height + 5, ToPixels(v)); });
            }
        }

        public int get_RowHeight(int index) { return RowHeight[index]; }
        public void set_RowHeight(int index, int value) { RowHeight[index] = value; }
        public void set_ColWidth(int index, int value) { ColWidth[index] = value; }
        public void set_ColAlignment(int index, AlignmentSettings value) { ColAlignment[index] = value; }
        public void set_FixedAlignment(int index, AlignmentSettings value) { FixedAlignment[index] = value; }
        public void set_MergeCol(int index, bool value) { MergeCol[index] = value; }
        public void set_MergeRow(int index, bool value) { MergeRow[index] = value; }
        public int get_ColWidth(int index) { return ColWidth[index]; }

        public GridIndexed<AlignmentSettings> ColAlignment
        {
            get
            {
                return new GridIndexed<AlignmentSettings>(i => colAlign.TryGetValue(i, out var a) ? a : AlignmentSettings.flexAlignGeneral,
                    (i, v) =>
                    {
                        colAlign[i] = v;
                        if (i < view.ColumnCount) view.Columns[i].DefaultCellStyle.Alignment = ToAlign(v);
                    });
            }
        }

        public GridIndexed<AlignmentSettings> FixedAlignment
        {
            get
            {
                return new GridIndexed<AlignmentSettings>(i => fixedAlign.TryGetValue(i, out var a) ? a : AlignmentSettings.flexAlignGeneral,
                    (i, v) =>
                    {
                        fixedAlign[i] = v;
                        for (int r = 0; r < Math.Min(fixedRows, view.RowCount); r++) if (i < view.ColumnCount) view.Rows[r].Cells[i].Style.Alignment = ToAlign(v);
                    });
            }
        }

        public GridIndexed<bool> MergeRow { get { return new GridIndexed<bool>(i => mergeRow.TryGetValue(i, out var b) && b, (i, v) => mergeRow[i] = v); } }
        public GridIndexed<bool> MergeCol { get { return new GridIndexed<bool>(i => mergeCol.TryGetValue(i, out var b) && b, (i, v) => mergeCol[i] = v); } }

        public void Clear()
        {
            FinishEdit(false);
            foreach (DataGridViewRow r in view.Rows)
                foreach (DataGridViewCell c in r.Cells) { c.Value = null; c.Style = new DataGridViewCellStyle(); c.Tag = null; }
            ApplyFixedStyle();
        }

        // ---------- editing ----------
        public EditableSettings Editable { get; set; } = EditableSettings.flexEDKbdMouse;

        /// <summary>The choices of the current cell's editor: "" a text box, "a|b|c" a drop-down list, "|a|b" a drop-down combo, "..." a cell button.</summary>
        public string ComboList
        {
            // This stub keeps one list per cell, keyed by the current row and column, and
            // StartEdit looks it up for the cell it edits. In ComponentOne, ComboList is a single
            // value for the grid, used by whichever cell is edited.
            get { return comboLists.TryGetValue(row + "," + col, out var s) ? s : ""; }
            set { comboLists[row + "," + col] = value ?? ""; }
        }

        /// <summary>Opens the editor on a cell, as the user's double click, F2, Enter or typing does.</summary>
        public void StartEdit(int r, int c, string typed)
        {
            FinishEdit(true);
            if (Editable == EditableSettings.flexEDNone || r < fixedRows || c < fixedCols || r >= view.RowCount || c >= view.ColumnCount) return;
            var args = new RowColEventArgs(r, c);
            BeforeEdit?.Invoke(this, args);
            if (args.Cancel) return;
            row = r; col = c; SyncCurrent();
            string list = comboLists.TryGetValue(r + "," + c, out var l) ? l : "";
            Rectangle rect = view.GetCellDisplayRectangle(c, r, false);
            editRow = r; editCol = c;
            if (list.EndsWith("..."))
            {
                cellButton = new Button { Text = "...", Bounds = new Rectangle(rect.Right - 22, rect.Top, 22, rect.Height) };
                cellButton.Click += (s, e) => { int rr = editRow, cc = editCol; FinishEdit(true); CellButtonClick?.Invoke(this, new RowColEventArgs(rr, cc)); };
                view.Controls.Add(cellButton);
                cellButton.Focus();
                if (list == "...") { editor = null; return; }
                list = list.Substring(0, list.Length - 3);
            }
            // A leading pipe makes the list a drop-down combo: its items, or any text typed.
            bool combo = list.StartsWith("|");
            if (combo) list = list.Substring(1);
            if (list.Length > 0)
            {
                var cb = new ComboBox { DropDownStyle = combo ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList, Bounds = rect, Font = view.Font };
                foreach (var item in list.Split('|'))
                {
                    cb.Items.Add(item);
                    // The list is as wide as its widest item (and its scroll bar), not only as the cell.
                    cb.DropDownWidth = Math.Max(cb.DropDownWidth, TextRenderer.MeasureText(item, cb.Font).Width + SystemInformation.VerticalScrollBarWidth + 4);
                }
                cb.SelectedItem = GetCellText(r, c);
                if (combo) cb.Text = typed ?? GetCellText(r, c);
                cb.SelectionChangeCommitted += (s, e) => { FinishEdit(true); view.Focus(); };
                cb.KeyDown += EditorKeyDown;
                cb.PreviewKeyDown += EditorPreviewKeyDown;
                cb.Leave += (s, e) => FinishEdit(true);
                editor = cb;
            }
            else
            {
                var tb = new TextBox { Bounds = rect, Text = typed ?? GetCellText(r, c), Font = view.Font, BorderStyle = BorderStyle.None };
                tb.KeyDown += EditorKeyDown;
                tb.PreviewKeyDown += EditorPreviewKeyDown;
                tb.Leave += (s, e) => FinishEdit(true);
                editor = tb;
            }
            view.Controls.Add(editor);
            // Enter and Tab end the edit (EditorKeyDown) rather than move the grid's current cell as its dialog keys.
            editor.PreviewKeyDown += (s, e) => e.IsInputKey |= e.KeyCode == Keys.Enter || e.KeyCode == Keys.Tab;
            editor.Focus();
            if (editor is TextBox t) t.SelectionStart = t.Text.Length;
            // A drop-down combo opened by a key goes on after that key's character (focus selected it, the next key replaced it).
            else if (combo && typed != null && editor is ComboBox ct) ct.Select(ct.Text.Length, 0);
            if (editor is ComboBox cbx && typed == null) try { cbx.DroppedDown = true; } catch (Exception) { }
        }

        // Enter, Tab and Escape are the editor's own keys, not the grid's (which would move its current cell and leave the editor open).
        static void EditorPreviewKeyDown(object sender, PreviewKeyDownEventArgs e)
        {
            if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Tab || e.KeyCode == Keys.Escape) e.IsInputKey = true;
        }

        void EditorKeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Tab) { e.Handled = true; FinishEdit(true); view.Focus(); }
            else if (e.KeyCode == Keys.Escape) { e.Handled = true; FinishEdit(false); view.Focus(); }
        }

        /// <summary>Closes the editor; with commit the text goes into the cell and AfterEdit is raised.</summary>
        public void FinishEdit(bool commit)
        {
            if (cellButton != null) { var b = cellButton; cellButton = null; view.Controls.Remove(b); b.Dispose(); }
            if (editor == null) { editRow = editCol = -1; return; }
            var ed = editor; editor = null;
            int r = editRow, c = editCol; editRow = editCol = -1;
            string text = ed is ComboBox cb && cb.DropDownStyle == ComboBoxStyle.DropDownList ? Convert.ToString(cb.SelectedItem ?? cb.Text) : ed.Text;
            view.Controls.Remove(ed);
            ed.Dispose();
            if (!commit) return;
            SetCellText(r, c, text);
            row = r; col = c;
            AfterEdit?.Invoke(this, new RowColEventArgs(r, c));
        }

        /// <summary>Puts text into a cell as a user's edit does (BeforeEdit, the text, AfterEdit).</summary>
        public bool EditCell(int r, int c, string text)
        {
            var args = new RowColEventArgs(r, c);
            BeforeEdit?.Invoke(this, args);
            if (args.Cancel) return false;
            SetCellText(r, c, text);
            row = r; col = c;
            AfterEdit?.Invoke(this, new RowColEventArgs(r, c));
            return true;
        }

        // ---------- settings held for the designer ----------
        public RedrawSettings Redraw { get; set; } = RedrawSettings.flexRDDirect;
        public MergeSettings MergeCells { get; set; }
        /// <summary>
        /// AllowUserResizing through AutoSearchDelay are only stored in this stub, and nothing
        /// reads them, so the view does not resize, sort, outline, search or highlight by them as
        /// ComponentOne's grid does.
        /// </summary>
        public AllowUserResizeSettings AllowUserResizing { get; set; }
        public ExplorerBarSettings ExplorerBar { get; set; }
        public OutlineBarSettings OutlineBar { get; set; }
        public HighLightEnum HighLight { get; set; } = HighLightEnum.WithFocus;
        public FocusRectEnum FocusRect { get; set; } = FocusRectEnum.Light;
        public double AutoSearchDelay { get; set; }
        public bool ExtendLastCol { get { return extendLastCol; } set { extendLastCol = value; ExtendLast(); } }
        public bool AllowBigSelection { get; set; } = true;
        public bool AllowSelection { get; set; } = true;
        public Color GridColorFixed { get; set; }
        public Color SheetBorder { get; set; }
        public Color TreeColor { get; set; }
        public Color BackColorSel { get { return view.DefaultCellStyle.SelectionBackColor; } set { view.DefaultCellStyle.SelectionBackColor = value; } }
        public Image NodeClosedPicture { get; set; }
        public Image NodeOpenPicture { get; set; }
        public int OutlineCol { get; set; }
        public string StyleInfo { get; set; }
        public GridTree Tree { get; } = new GridTree();
        public GridPrinter PrintParameters { get; } = new GridPrinter();

        /// <summary>The grid control that shows the cells.</summary>
        public DataGridView View { get { return view; } }

        // ---------- files and printing ----------
        public void SaveGrid(string fileName, FileFormatEnum format, FileFlags flags = FileFlags.None)
        {
            // Only TextTab writes tabs here. Every other format, Excel and Binary included, is
            // written as comma-separated text, and flags other than IncludeFixedCells are ignored,
            // while ComponentOne writes those formats and honors the flags.
            char sep = format == FileFormatEnum.TextTab ? '\t' : ',';
            bool fixedToo = (flags & FileFlags.IncludeFixedCells) != 0;
            var sb = new StringBuilder();
            for (int r = fixedToo ? 0 : fixedRows; r < view.RowCount; r++)
            {
                var parts = new List<string>();
                for (int c = fixedToo ? 0 : fixedCols; c < view.ColumnCount; c++)
                {
                    string t = GetCellText(r, c);
                    if (t.IndexOf(sep) >= 0 || t.Contains("\n") || (sep == ',' && t.Contains("\""))) t = "\"" + t.Replace("\"", "\"\"") + "\"";
                    parts.Add(t);
                }
                sb.Append(string.Join(sep.ToString(), parts)).Append("\r\n");
            }
            File.WriteAllText(fileName, sb.ToString());
        }

        /// <summary>Prints the cells as a table under a title; without a printer the page is saved as a PNG image.</summary>
        public bool PrintGrid(string docName, bool showDialog = false, int orientation = 0, int marginLR = 100, int marginTB = 100)
        {
            var pd = PrintParameters.PrintDocument;
            pd.DocumentName = docName;
            pd.PrintController = new StandardPrintController();
            // In this stub showDialog and orientation are unused, the page is a fixed 850 by 1100
            // area, and PrintParameters' Header and Footer are not drawn, while ComponentOne
            // honors these arguments and settings.
            PrintPageEventHandler h = (s, e) => { DrawTable(e.Graphics, new Rectangle(marginLR, marginTB, 850 - 2 * marginLR, 1100 - 2 * marginTB), docName); e.HasMorePages = false; };
            bool havePrinter = false;
            try { havePrinter = PrinterSettings.InstalledPrinters.Count > 0; } catch (Exception) { }
            if (havePrinter)
            {
                pd.PrintPage += h;
                try { pd.Print(); return true; } catch (Exception) { } finally { pd.PrintPage -= h; }
            }
            using (var bmp = new Bitmap(850, 1100))
            {
                bmp.SetResolution(100, 100);
                using (var g = Graphics.FromImage(bmp)) { g.Clear(Color.White); DrawTable(g, new Rectangle(marginLR, marginTB, 850 - 2 * marginLR, 1100 - 2 * marginTB), docName); }
                LastPrintFile = Path.Combine(Path.GetTempPath(), "grid_" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".png");
                bmp.Save(LastPrintFile, System.Drawing.Imaging.ImageFormat.Png);
            }
            return true;
        }

        /// <summary>The image the last PrintGrid wrote where no printer was at hand.</summary>
        public string LastPrintFile { get; private set; }

        void DrawTable(Graphics g, Rectangle area, string title)
        {
            using (var f = new Font(Font.FontFamily, 9f))
            using (var fb = new Font(Font.FontFamily, 11f, FontStyle.Bold))
            {
                float y = area.Top;
                g.DrawString(title ?? "", fb, Brushes.Black, area.Left, y);
                y += fb.GetHeight(g) * 1.5f;
                int total = 0; for (int c = 0; c < view.ColumnCount; c++) total += Math.Max(1, view.Columns[c].Width);
                float sx = total > 0 ? (float)area.Width / total : 1f, lh = f.GetHeight(g) * 1.3f;
                for (int r = 0; r < view.RowCount && y < area.Bottom; r++)
                {
                    float x = area.Left;
                    for (int c = 0; c < view.ColumnCount; c++)
                    {
                        float w = Math.Max(1, view.Columns[c].Width) * sx;
                        g.DrawRectangle(Pens.Gray, x, y, w, lh);
                        g.DrawString(GetCellText(r, c), (r < fixedRows ? fb : f), Brushes.Black, new RectangleF(x + 2, y + 1, w - 4, lh - 2));
                        x += w;
                    }
                    y += lh;
                }
            }
        }
    }
}
