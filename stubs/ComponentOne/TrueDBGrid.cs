// Stand-in for the ComponentOne True DBGrid (C1.Win.C1TrueDBGrid.C1TrueDBGrid): a data-bound grid (DataGridView)
// with a caption, splits/display columns, cell styles and the Change event raised while a cell is edited.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace C1.Win.C1TrueDBGrid
{
    /// <summary>
    /// Imitates the True DBGrid on a WinForms DataGridView. A Style's alignment pair is mapped to a
    /// DataGridViewContentAlignment through a 3x3 table. Display columns are created per index on
    /// first use and push their heading style into the header cells after each binding or Rebind. A
    /// caption label sits above a heading row that is made taller by its height, editor text
    /// changes raise Change, and Update ends the edit and commits it to the binding source.
    /// </summary>
    public enum AlignHorzEnum { General, Near, Center, Far, Justify }
    public enum AlignVertEnum { Top, Center, Bottom }
    [Flags] public enum CellStyleFlag { NormalCell = 0, CurrentCell = 1, MarqueeRow = 2, UpdatedCell = 4, SelectedRow = 8, AllCells = 15 }
    public enum LineStyleEnum { None, Single, Double, Raised, Inset }
    public enum MultiSelectEnum { None, Simple, Extended }
    public enum TabActionEnum { ControlNavigation, ColumnNavigation, GridNavigation, GridColumnNavigation }

    public partial class Style
    {
        public AlignHorzEnum HorizontalAlignment { get; set; }
        public AlignVertEnum VerticalAlignment { get; set; }
        public Color BackColor { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
        public Font Font { get; set; }

        internal DataGridViewContentAlignment Alignment
        {
            get
            {
                int h = HorizontalAlignment == AlignHorzEnum.Center ? 1 : HorizontalAlignment == AlignHorzEnum.Far ? 2 : 0;
                int v = VerticalAlignment == AlignVertEnum.Top ? 0 : VerticalAlignment == AlignVertEnum.Bottom ? 2 : 1;
                var table = new[,] {
                    { DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.TopRight },
                    { DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleRight },
                    { DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.BottomRight } };
                return table[v, h];
            }
        }
    }

    public partial class C1DisplayColumn
    {
        readonly C1TrueDBGrid grid; readonly int index;
        internal C1DisplayColumn(C1TrueDBGrid grid, int index) { this.grid = grid; this.index = index; HeadingStyle = new HeadingStyleOf(this); }
        public bool Locked
        {
            get { return index < grid.Columns.Count && grid.Columns[index].ReadOnly; }
            set { if (index < grid.Columns.Count) grid.Columns[index].ReadOnly = value; }
        }
        public Style HeadingStyle { get; }
        internal void ApplyHeading()
        {
            if (index >= grid.Columns.Count) return;
            var h = grid.Columns[index].HeaderCell.Style;
            h.Alignment = HeadingStyle.Alignment;
            if (!HeadingStyle.BackColor.IsEmpty) h.BackColor = HeadingStyle.BackColor;
            if (!HeadingStyle.ForeColor.IsEmpty) h.ForeColor = HeadingStyle.ForeColor;
        }

        class HeadingStyleOf : Style
        {
            public HeadingStyleOf(C1DisplayColumn owner) { }
        }
    }

    public partial class DisplayColumnCollection
    {
        readonly C1TrueDBGrid grid;
        internal DisplayColumnCollection(C1TrueDBGrid grid) { this.grid = grid; }
        public C1DisplayColumn this[int index] { get { return grid.DisplayColumn(index); } }
        public int Count { get { return grid.Columns.Count; } }
    }

    public partial class Split
    {
        readonly C1TrueDBGrid grid;
        internal Split(C1TrueDBGrid grid) { this.grid = grid; DisplayColumns = new DisplayColumnCollection(grid); }
        public int ColumnCaptionHeight { get { return grid.ColumnHeadersHeight - grid.CaptionHeight; } set { grid.SetHeadingHeight(value); } }
        public DisplayColumnCollection DisplayColumns { get; }
    }

    public partial class SplitCollection
    {
        readonly Split split;
        internal SplitCollection(C1TrueDBGrid grid) { split = new Split(grid); }
        /// <summary>
        /// This stub has only one split: the index is ignored and Count is always 1, whereas the
        /// real grid can hold several splits.
        /// </summary>
        public Split this[int index] { get { return split; } }
        public int Count { get { return 1; } }
    }

    public partial class GridLines
    {
        public Color Color { get; set; }
        public LineStyleEnum Style { get; set; }
    }

    public partial class PrintInfo { public PageSettings PageSettings { get; set; } = new PageSettings(); }
    public partial class PreviewInfo { public Point Location { get; set; } public Size Size { get; set; } public double ZoomFactor { get; set; } }

    public partial class C1TrueDBGrid : DataGridView
    {
        readonly Dictionary<int, C1DisplayColumn> displayColumns = new Dictionary<int, C1DisplayColumn>();
        readonly Label caption = new Label { TextAlign = ContentAlignment.MiddleCenter, Height = 20, Visible = false };

        public event EventHandler Change;

        public C1TrueDBGrid()
        {
            Splits = new SplitCollection(this);
            AllowUserToAddRows = false;
            RowHeadersVisible = false;
            SelectionMode = DataGridViewSelectionMode.CellSelect;
            Controls.Add(caption);
            CellPainting += PaintHeading;
            Resize += (s, e) => caption.Width = ClientSize.Width;
            EditingControlShowing += (s, e) =>
            {
                e.Control.TextChanged -= EditorChanged;
                e.Control.TextChanged += EditorChanged;
            };
            DataBindingComplete += (s, e) =>
            {
                foreach (DataGridViewColumn c in Columns) c.SortMode = DataGridViewColumnSortMode.NotSortable;
                foreach (var d in displayColumns.Values) d.ApplyHeading();
            };
        }

        // Under a caption the headings are painted here, below the bar (Mono's heading cells leave out their top padding), as the columns' heading styles set them.
        void PaintHeading(object sender, DataGridViewCellPaintingEventArgs e)
        {
            if (e.RowIndex != -1 || e.ColumnIndex < 0 || CaptionHeight == 0) return;
            var align = e.CellStyle.Alignment; Color back = e.CellStyle.BackColor, fore = e.CellStyle.ForeColor;
            if (displayColumns.TryGetValue(e.ColumnIndex, out var d))
            {
                if (d.HeadingStyle.HorizontalAlignment != AlignHorzEnum.General) align = d.HeadingStyle.Alignment;
                if (!d.HeadingStyle.BackColor.IsEmpty) back = d.HeadingStyle.BackColor;
                if (!d.HeadingStyle.ForeColor.IsEmpty) fore = d.HeadingStyle.ForeColor;
            }
            e.Paint(e.CellBounds, DataGridViewPaintParts.Background | DataGridViewPaintParts.Border);
            var area = new Rectangle(e.CellBounds.X, e.CellBounds.Y + CaptionHeight, e.CellBounds.Width - 1, e.CellBounds.Height - CaptionHeight - 1);
            if (!back.IsEmpty) using (var b = new SolidBrush(back)) e.Graphics.FillRectangle(b, area);
            string a = align.ToString();
            var flags = TextFormatFlags.WordBreak | (a.StartsWith("Top") ? TextFormatFlags.Top : a.StartsWith("Bottom") ? TextFormatFlags.Bottom : TextFormatFlags.VerticalCenter)
                | (a.EndsWith("Center") ? TextFormatFlags.HorizontalCenter : a.EndsWith("Right") ? TextFormatFlags.Right : TextFormatFlags.Left);
            TextRenderer.DrawText(e.Graphics, Convert.ToString(e.FormattedValue), e.CellStyle.Font ?? Font, area, fore.IsEmpty ? ForeColor : fore, flags);
            e.Handled = true;
        }

        void EditorChanged(object sender, EventArgs e) { if (IsCurrentCellInEditMode) Change?.Invoke(this, EventArgs.Empty); }

        internal C1DisplayColumn DisplayColumn(int index)
        {
            if (!displayColumns.TryGetValue(index, out var d)) { d = new C1DisplayColumn(this, index); displayColumns[index] = d; }
            return d;
        }

        public string Caption { get { return caption.Text; } set { int h = ColumnHeadersHeight - CaptionHeight; caption.Text = value; caption.Visible = !string.IsNullOrEmpty(value); SetHeadingHeight(h); } }

        // The caption is a bar across the top of the grid, above the column headings: the heading row is made that much higher and its text kept below the bar.
        internal int CaptionHeight { get { return caption.Visible ? caption.Height : 0; } }
        internal void SetHeadingHeight(int h)
        {
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            ColumnHeadersHeight = Math.Max(4, h) + CaptionHeight;
            ColumnHeadersDefaultCellStyle.Padding = new Padding(0, CaptionHeight, 0, 0);
            caption.Width = ClientSize.Width;
        }
        public SplitCollection Splits { get; }

        public void SetDataBinding(object dataSource, string dataMember) { DataSource = null; DataMember = dataMember ?? ""; DataSource = dataSource; }
        /// <summary>
        /// holdFields is ignored here, while in the real grid true keeps the current column layout
        /// when rebinding.
        /// </summary>
        public void SetDataBinding(object dataSource, string dataMember, bool holdFields) { SetDataBinding(dataSource, dataMember); }

        /// <summary>
        /// holdFields is ignored here as well: the binding is reset and the heading styles are
        /// applied again.
        /// </summary>
        public void Rebind(bool holdFields = false)
        {
            var ds = DataSource; DataSource = null; DataSource = ds;
            foreach (var d in displayColumns.Values) d.ApplyHeading();
        }

        /// <summary>The current row.</summary>
        public object Bookmark
        {
            get { return CurrentCell == null ? -1 : CurrentCell.RowIndex; }
            set
            {
                int r = Convert.ToInt32(value);
                if (r >= 0 && r < RowCount && ColumnCount > 0) try { CurrentCell = Rows[r].Cells[CurrentCell == null ? 0 : CurrentCell.ColumnIndex]; } catch (Exception) { }
            }
        }

        public int Col
        {
            get { return CurrentCell == null ? -1 : CurrentCell.ColumnIndex; }
            set
            {
                if (value >= 0 && value < ColumnCount && RowCount > 0) try { CurrentCell = Rows[CurrentCell == null ? 0 : CurrentCell.RowIndex].Cells[value]; } catch (Exception) { }
            }
        }

        public int Row
        {
            get { return CurrentCell == null ? -1 : CurrentCell.RowIndex; }
            set { Bookmark = value; }
        }

        public bool EditActive { get { return IsCurrentCellInEditMode; } set { if (value) BeginEdit(true); else EndEdit(); } }
        public bool AllowUpdate { get { return !ReadOnly; } set { ReadOnly = !value; } }

        /// <summary>
        /// The condition is ignored, and the style goes into DefaultCellStyle so it applies to
        /// every cell, unlike the real grid, which applies it only to cells in the given state.
        /// </summary>
        public void AddCellStyle(CellStyleFlag condition, Style style)
        {
            DefaultCellStyle.Alignment = style.Alignment;
            if (!style.BackColor.IsEmpty) DefaultCellStyle.BackColor = style.BackColor;
            if (!style.ForeColor.IsEmpty) DefaultCellStyle.ForeColor = style.ForeColor;
            if (style.Font != null) DefaultCellStyle.Font = style.Font;
        }

        /// <summary>Writes the edit in progress into the data source.</summary>
        public new void Update()
        {
            if (IsCurrentCellInEditMode) EndEdit();
            if (BindingContext != null && DataSource != null) try { BindingContext[DataSource, DataMember].EndCurrentEdit(); } catch (Exception) { }
            base.Update();
        }

        public List<Image> Images { get; } = new List<Image>();
        public MultiSelectEnum MultiSelectMode { get; set; }
        public new MultiSelectEnum MultiSelect { get { return MultiSelectMode; } set { MultiSelectMode = value; } }
        public PreviewInfo PreviewInfo { get; } = new PreviewInfo();
        public PrintInfo PrintInfo { get; } = new PrintInfo();
        public GridLines RowDivider { get; } = new GridLines();
        public TabActionEnum TabAction { get; set; }
        public bool UseColumnStyles { get; set; }
        public string PropBag { get; set; }
    }
}
