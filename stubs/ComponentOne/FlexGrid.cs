// Stand-in for the ComponentOne FlexGrid (C1.Win.C1FlexGrid): shared event arguments, enums and settings types.
using System;
using System.Drawing;

namespace C1.Win.C1FlexGrid
{
    public class RowColEventArgs : EventArgs
    {
        public RowColEventArgs(int row, int col) { Row = row; Col = col; }
        public int Row { get; }
        public int Col { get; }
        public bool Cancel { get; set; }
    }

    public delegate void RowColEventHandler(object sender, RowColEventArgs e);

    public enum HighLightEnum { Never, Always, WithFocus }
    public enum FocusRectEnum { None, Light, Heavy, Solid, Raised, Inset }
    [Flags] public enum TreeStyleFlags { None = 0, Lines = 1, Symbols = 2, ButtonBar = 4, Leaf = 8, Simple = 3, Complete = 7 }
    [Flags] public enum FileFlags { None = 0, IncludeFixedCells = 1, VisibleOnly = 2, SelectedRowsOnly = 4, AsDisplayed = 8, SaveMergedRanges = 16, IncludeMergedRanges = 32 }
    public enum FileFormatEnum { TextComma, TextTab, Excel, Binary, TextCustom }

    public partial class GridTree
    {
        public int Column { get; set; }
        public Color LineColor { get; set; }
        public TreeStyleFlags Style { get; set; }
    }

    public partial class GridPrinter
    {
        public object Header { get; set; } = "";
        public object Footer { get; set; } = "Arial";
        public Font HeaderFont { get; set; }
        public Font FooterFont { get; set; }
        public System.Drawing.Printing.PrintDocument PrintDocument { get; } = new System.Drawing.Printing.PrintDocument();
    }
}
