// Stand-in for the CAD host's tables (Autodesk.AutoCAD.DatabaseServices.Table, TableStyle): a grid of
// rows and columns whose cells hold what the parts put in (text contents, text height, alignment);
// table styles live in the drawing's table style dictionary. Nothing is laid out or drawn.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum CellAlignment { TopLeft = 1, TopCenter = 2, TopRight = 3, MiddleLeft = 4, MiddleCenter = 5, MiddleRight = 6, BottomLeft = 7, BottomCenter = 8, BottomRight = 9 }

    public partial class Database
    {
        /// <summary>
        /// The host's property only returns the stored id. This getter instead opens the named
        /// objects dictionary for write and, when ACAD_TABLESTYLE is absent, adds it together with
        /// the built-in styles.
        /// </summary>
        public ObjectId TableStyleDictionaryId
        {
            get
            {
                var nod = (DBDictionary)NamedObjectsDictionaryId.GetObject(OpenMode.ForWrite);
                return nod.Contains("ACAD_TABLESTYLE") ? nod.GetAt("ACAD_TABLESTYLE") : AddBuiltInTableStyles(nod.SetAt("ACAD_TABLESTYLE", new DBDictionary()));
            }
        }
    }

    public partial class TableStyle : DBObject
    {
        public string Name { get; set; } = "";
        public double VerticalCellMargin { get; set; } = 0.06;
        public double HorizontalCellMargin { get; set; } = 0.06;
    }

    /// <summary>A range of cells, from the top-left to the bottom-right cell (inclusive).</summary>
    public partial class CellRange
    {
        internal CellRange(Table table, int topRow, int leftColumn, int bottomRow, int rightColumn)
        { Table = table; TopRow = topRow; LeftColumn = leftColumn; BottomRow = bottomRow; RightColumn = rightColumn; }
        internal Table Table { get; }
        public int TopRow { get; }
        public int LeftColumn { get; }
        public int BottomRow { get; }
        public int RightColumn { get; }
        public static CellRange Create(Table table, int topRow, int leftColumn, int bottomRow, int rightColumn) => new CellRange(table, topRow, leftColumn, bottomRow, rightColumn);
    }

    public partial class Row : CellRange
    {
        internal Row(Table table, int index) : base(table, index, 0, index, table.Columns.Count - 1) { }
        public double Height { get => Table.rowHeights[TopRow]; set => Table.rowHeights[TopRow] = value; }
    }

    public partial class Column : CellRange
    {
        internal Column(Table table, int index) : base(table, 0, index, table.Rows.Count - 1, index) { }
        public double Width { get => Table.columnWidths[LeftColumn]; set => Table.columnWidths[LeftColumn] = value; }
    }

    public partial class RowsCollection : IEnumerable<Row>
    {
        internal RowsCollection(Table t) { table = t; }
        private readonly Table table;
        public int Count => table.rowHeights.Count;
        public Row this[int index] => index >= 0 && index < Count ? new Row(table, index) : throw new ArgumentOutOfRangeException(nameof(index));
        public IEnumerator<Row> GetEnumerator() { for (int i = 0; i < Count; i++) yield return new Row(table, i); }
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class ColumnsCollection : IEnumerable<Column>
    {
        internal ColumnsCollection(Table t) { table = t; }
        private readonly Table table;
        public int Count => table.columnWidths.Count;
        public Column this[int index] => index >= 0 && index < Count ? new Column(table, index) : throw new ArgumentOutOfRangeException(nameof(index));
        public IEnumerator<Column> GetEnumerator() { for (int i = 0; i < Count; i++) yield return new Column(table, i); }
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class CellContent
    {
        public object Value { get; set; }
        public string TextString { get => Value?.ToString() ?? ""; set => Value = value; }
        public double TextHeight { get; set; }
    }

    public partial class CellContentsCollection : IEnumerable<CellContent>
    {
        private readonly List<CellContent> items = new List<CellContent>();
        public int Count => items.Count;
        public CellContent this[int index] => items[index];
        public CellContent Add() { var c = new CellContent(); items.Add(c); return c; }
        public void Clear() => items.Clear();
        public IEnumerator<CellContent> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class Cell
    {
        public CellContentsCollection Contents { get; } = new CellContentsCollection();
        public CellAlignment Alignment { get; set; }
        public string TextString { get => Contents.Count > 0 ? Contents[0].TextString : ""; set { if (Contents.Count == 0) Contents.Add(); Contents[0].Value = value; } }
        public object Value { get => Contents.Count > 0 ? Contents[0].Value : null; set { if (Contents.Count == 0) Contents.Add(); Contents[0].Value = value; } }
    }

    public partial class Table : BlockReference
    {
        internal readonly List<double> rowHeights = new List<double> { 1.0 };
        internal readonly List<double> columnWidths = new List<double> { 1.0 };
        private readonly List<List<Cell>> cells = new List<List<Cell>> { new List<Cell> { new Cell() } };
        private readonly List<CellRange> merged = new List<CellRange>();
        public Table() : base(Point3d.Origin, ObjectId.Null) { }
        public ObjectId TableStyle { get; set; }
        public RowsCollection Rows => new RowsCollection(this);
        public ColumnsCollection Columns => new ColumnsCollection(this);
        public Cell this[int row, int column] => cells[row][column];
        public Table Cells => this;
        public IReadOnlyList<CellRange> MergedCells => merged;
        /// <summary>
        /// This only grows the table: a size below the current counts leaves it as it is, and each
        /// row or column added here gets 1.0. The host's SetSize sets the exact counts.
        /// </summary>
        public void SetSize(int rows, int columns)
        {
            while (rowHeights.Count < rows) InsertRows(rowHeights.Count, 1.0, 1);
            while (columnWidths.Count < columns) InsertColumns(columnWidths.Count, 1.0, 1);
        }
        public void InsertRows(int index, double height, int count)
        {
            for (int i = 0; i < count; i++)
            {
                rowHeights.Insert(index + i, height);
                cells.Insert(index + i, Enumerable.Range(0, columnWidths.Count).Select(_ => new Cell()).ToList());
            }
        }
        public void InsertColumns(int index, double width, int count)
        {
            for (int i = 0; i < count; i++)
            {
                columnWidths.Insert(index + i, width);
                foreach (var r in cells) r.Insert(index + i, new Cell());
            }
        }
        public void MergeCells(CellRange range) => merged.Add(new CellRange(this, range.TopRow, range.LeftColumn, range.BottomRow, range.RightColumn));
        public void GenerateLayout() { }
    }
}
