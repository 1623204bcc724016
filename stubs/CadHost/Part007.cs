// Stand-in for the CAD host (for the earthwork plan part): the COM colour, text alignment, table,
// aligned dimension, text style, dimension style and dictionary wrappers, xdata and rotation of COM
// entities, and the managed aligned dimension they hold. Each wrapper holds what is put into it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Interop.Common;

namespace Autodesk.AutoCAD.DatabaseServices
{
    /// <summary>A dimension between two points, its line through a third.</summary>
    public partial class AlignedDimension : Entity
    {
        public Point3d XLine1Point { get; set; }
        public Point3d XLine2Point { get; set; }
        public Point3d DimLinePoint { get; set; }
        public string TextStyleName { get; set; } = "Standard";
        public double Dimtxt { get; set; } = 2.5;
        public double Measurement => XLine1Point.DistanceTo(XLine2Point);
        protected override IEnumerable<Point3d> ExtentPoints() { yield return XLine1Point; yield return XLine2Point; yield return DimLinePoint; }
        public override void TransformBy(Matrix3d m) { XLine1Point = m.Apply(XLine1Point); XLine2Point = m.Apply(XLine2Point); DimLinePoint = m.Apply(DimLinePoint); }
    }

    public partial class DBObject
    {
        /// <summary>The id of the object a COM wrapper stands for (found by its ObjectID).</summary>
        public static ObjectId FromAcadObject(object acadObject)
        {
            if (acadObject is AcadObject o) return o.Object.ObjectId;
            var p = acadObject?.GetType().GetProperty("ObjectID");
            if (p == null) return ObjectId.Null;
            long id = Convert.ToInt64(p.GetValue(acadObject));
            return HostApplicationServices.WorkingDatabase.GetObjectId(false, new Handle(id), 0);
        }
    }

    public partial class Database
    {
        /// <summary>Erased objects stay in the stand-in's memory: nothing to purge.</summary>
        public void EraseEmptyObjects(int flags) { }
        /// <summary>
        /// Does nothing in this stub, unlike AutoCAD, which frees the memory held by the given
        /// erased objects.
        /// </summary>
        public void ReclaimMemoryFromErasedObjects(ObjectIdCollection ids) { }
    }

    public partial class TableStyle
    {
        public string Description { get; set; } = "";
        public bool IsTitleSuppressed { get; set; }
        public bool IsHeaderSuppressed { get; set; }
        internal readonly Dictionary<int, double> TextHeights = new Dictionary<int, double>();
        internal readonly Dictionary<int, Color> Colors = new Dictionary<int, Color>();
        internal readonly Dictionary<int, int> Alignments = new Dictionary<int, int>();
        internal readonly Dictionary<int, string> TextStyles = new Dictionary<int, string>();
    }

    public partial class Table
    {
        public string TableStyleName { get; set; } = "Standard";
        public bool IsTitleSuppressed { get; set; }
        public bool IsHeaderSuppressed { get; set; }
        public void UnmergeCells(CellRange range) => ((List<CellRange>)MergedCells).RemoveAll(r => r.TopRow >= range.TopRow && r.BottomRow <= range.BottomRow && r.LeftColumn >= range.LeftColumn && r.RightColumn <= range.RightColumn);
    }

    public partial class Cell
    {
        public Color ContentColor { get; set; }
    }
}

namespace Autodesk.AutoCAD.Colors
{
    public partial class Color
    {
        /// <summary>A new colour is ByLayer.</summary>
        public Color() : this(ColorMethod.ByLayer, 256, 255, 255, 255) { }
    }
}

namespace Autodesk.AutoCAD.Runtime
{
    public partial class Exception
    {
        public Exception(ErrorStatus status, string message, System.Exception innerException) : base(message, innerException) { ErrorStatus = status; }
    }
}

namespace Autodesk.AutoCAD.Interop
{
    public static partial class AcadDocumentFactory
    {
        internal static Point3d Point(object value)
        {
            var c = ((IEnumerable)value).Cast<object>().Select(Convert.ToDouble).ToArray();
            return new Point3d(c[0], c[1], c.Length > 2 ? c[2] : 0);
        }
    }

    public partial interface IAcadDocument
    {
        Autodesk.AutoCAD.Interop.Common.AcadModelSpace ModelSpace { get; }
    }

    public partial class AcadDatabase
    {
        public AcadTextStyles TextStyles => new AcadTextStyles(DatabaseObject);
        public AcadDimStyles DimStyles => new AcadDimStyles(DatabaseObject);
        public AcadDictionaries Dictionaries => new AcadDictionaries(DatabaseObject);
    }
}

namespace Autodesk.AutoCAD.Interop.Common
{
    public enum AcColor { acByBlock = 0, acRed = 1, acYellow = 2, acGreen = 3, acCyan = 4, acBlue = 5, acMagenta = 6, acWhite = 7, acByLayer = 256 }
    public enum ACAD_COLOR { acByBlock = 0, acRed = 1, acYellow = 2, acGreen = 3, acCyan = 4, acBlue = 5, acMagenta = 6, acWhite = 7, acByLayer = 256 }
    public enum AcExtendOption { acExtendNone = 0, acExtendThisEntity = 1, acExtendOtherEntity = 2, acExtendBoth = 3 }
    public enum AcAlignment
    {
        acAlignmentLeft = 0, acAlignmentCenter = 1, acAlignmentRight = 2, acAlignmentAligned = 3, acAlignmentMiddle = 4, acAlignmentFit = 5,
        acAlignmentTopLeft = 6, acAlignmentTopCenter = 7, acAlignmentTopRight = 8, acAlignmentMiddleLeft = 9, acAlignmentMiddleCenter = 10,
        acAlignmentMiddleRight = 11, acAlignmentBottomLeft = 12, acAlignmentBottomCenter = 13, acAlignmentBottomRight = 14
    }
    public enum AcCellAlignment { acTopLeft = 1, acTopCenter = 2, acTopRight = 3, acMiddleLeft = 4, acMiddleCenter = 5, acMiddleRight = 6, acBottomLeft = 7, acBottomCenter = 8, acBottomRight = 9 }
    public enum AcDimArrowheadType { acArrowDefault = 0, acArrowClosedBlank = 1, acArrowClosed = 2, acArrowDot = 3, acArrowArchTick = 4, acArrowOblique = 5, acArrowOpen = 6, acArrowNone = 19 }

    /// <summary>A colour seen through automation: an index (ByLayer, ByBlock, 1..255) or RGB.</summary>
    public partial class AcadAcCmColor
    {
        internal Color Color { get; set; } = Color.FromColorIndex(ColorMethod.ByLayer, 256);
        public AcColor ColorIndex
        {
            get => Color.IsByColor ? (AcColor)(-1) : (AcColor)Color.ColorIndex;
            set => Color = value == AcColor.acByLayer ? Color.FromColorIndex(ColorMethod.ByLayer, 256) : value == AcColor.acByBlock ? Color.FromColorIndex(ColorMethod.ByBlock, 0) : Color.FromColorIndex(ColorMethod.ByAci, (short)value);
        }
        public int Red => Color.Red;
        public int Green => Color.Green;
        public int Blue => Color.Blue;
        public void SetRGB(int red, int green, int blue) => Color = Color.FromRgb((byte)red, (byte)green, (byte)blue);
        internal static AcadAcCmColor Of(Color c) => new AcadAcCmColorClass { Color = c };
    }
    public partial class AcadAcCmColorClass : AcadAcCmColor { }

    public partial class AcadEntity
    {
        public AcadAcCmColor TrueColor { get => AcadAcCmColor.Of(Entity.Color); set => Entity.Color = value.Color; }
        public void Rotate(object basePoint, double rotationAngle)
            => Entity.TransformBy(Matrix3d.Rotation(rotationAngle, Vector3d.ZAxis, AcadDocumentFactoryPoint(basePoint)));
        private static Point3d AcadDocumentFactoryPoint(object p) => Autodesk.AutoCAD.Interop.AcadDocumentFactory.Point(p);

        /// <summary>The entity's xdata as two arrays, type codes and values (both null when it has none).</summary>
        public void GetXData(string appName, out object xdataType, out object xdataValue)
        {
            var list = (string.IsNullOrEmpty(appName) ? Entity.XData : Entity.GetXDataForApplication(appName))?.AsArray();
            xdataType = list?.Select(t => t.TypeCode).ToArray();
            xdataValue = list?.Select(t => t.Value).ToArray();
        }
        public void SetXData(object xdataType, object xdataValue)
        {
            var types = ((IEnumerable)xdataType).Cast<object>().Select(Convert.ToInt16).ToArray();
            var values = ((IEnumerable)xdataValue).Cast<object>().ToArray();
            Entity.XData = new ResultBuffer(types.Select((t, i) => new TypedValue(t, values[i])).ToArray());
        }
        public void GetBoundingBox(out object minPoint, out object maxPoint)
        {
            var e = Entity.GeometricExtents;
            minPoint = e.MinPoint.ToArray(); maxPoint = e.MaxPoint.ToArray();
        }
        /// <summary>The points where this entity meets another, as one flat x,y,z array.</summary>
        public object IntersectWith(object intersectObject, AcExtendOption option)
        {
            var points = new Point3dCollection();
            // Both one-sided extend options become ExtendBoth in this stub, unlike AutoCAD, which
            // extends only this entity or only the other one for them.
            Entity.IntersectWith(((AcadEntity)intersectObject).Entity, option == AcExtendOption.acExtendNone ? Intersect.OnBothOperands : Intersect.ExtendBoth, points, IntPtr.Zero, IntPtr.Zero);
            return points.Cast<Point3d>().SelectMany(p => new[] { p.X, p.Y, p.Z }).ToArray();
        }
    }

    public partial interface IAcadLWPolyline
    {
        double Elevation { get; set; }
        string Layer { get; set; }
        ACAD_COLOR color { get; set; }
    }
    public partial class AcadLWPolyline : IAcadLWPolyline
    {
        ACAD_COLOR IAcadLWPolyline.color { get => (ACAD_COLOR)color; set => color = (int)value; }
    }

    public partial class AcadText
    {
        private AcAlignment alignment;
        /// <summary>
        /// The setter only stores the value in this stub, unlike AutoCAD, where setting Alignment
        /// changes the text's justification.
        /// </summary>
        public AcAlignment Alignment { get => alignment; set => alignment = value; }
        public new void GetBoundingBox(ref object minPoint, ref object maxPoint) { base.GetBoundingBox(out minPoint, out maxPoint); }
        public object TextAlignmentPoint { get => Text.AlignmentPoint.ToArray(); set { Text.AlignmentPoint = Autodesk.AutoCAD.Interop.AcadDocumentFactory.Point(value); if (alignment != AcAlignment.acAlignmentLeft) Text.Position = Text.AlignmentPoint; } }
    }

    public partial class AcadDimAligned : AcadEntity
    {
        internal AcadDimAligned(AlignedDimension d) : base(d) { }
        internal AlignedDimension Dimension => (AlignedDimension)Object;
        /// <summary>
        /// The arrowhead types are only stored in this stub and change nothing on the dimension,
        /// unlike AutoCAD.
        /// </summary>
        public AcDimArrowheadType Arrowhead1Type { get; set; }
        public AcDimArrowheadType Arrowhead2Type { get; set; }
        public string TextStyle { get => Dimension.TextStyleName; set => Dimension.TextStyleName = value; }
        public double TextHeight { get => Dimension.Dimtxt; set => Dimension.Dimtxt = value; }
        public double Measurement => Dimension.Measurement;
    }

    public partial interface IAcadTable
    {
        string Layer { get; set; }
        string StyleName { get; set; }
        AcadAcCmColor TrueColor { get; set; }
        bool RegenerateTableSuppressed { get; set; }
        void SetRowHeight(int row, double height);
        void SetColumnWidth(int col, double width);
        void SetText(int row, int col, string text);
        string GetText(int row, int col);
        void SetCellContentColor(int row, int col, AcadAcCmColor color);
        void MergeCells(int minRow, int maxRow, int minCol, int maxCol);
    }

    /// <summary>A table seen through automation, over the drawing's table.</summary>
    public partial class AcadTable : AcadEntity, IAcadTable
    {
        internal AcadTable(Table t) : base(t) { }
        internal Table Table => (Table)Object;
        public string StyleName { get => Table.TableStyleName; set => Table.TableStyleName = value; }
        public bool TitleSuppressed { get => Table.IsTitleSuppressed; set => Table.IsTitleSuppressed = value; }
        public bool HeaderSuppressed { get => Table.IsHeaderSuppressed; set => Table.IsHeaderSuppressed = value; }
        /// <summary>
        /// Only stored in this stub, unlike AutoCAD, where it holds back the table's regeneration.
        /// </summary>
        public bool RegenerateTableSuppressed { get; set; }
        public int Rows => Table.Rows.Count;
        public int Columns => Table.Columns.Count;
        public void SetRowHeight(int row, double height) => Table.Rows[row].Height = height;
        public void SetColumnWidth(int col, double width) => Table.Columns[col].Width = width;
        public void SetText(int row, int col, string text) => Table.Cells[row, col].TextString = text;
        public string GetText(int row, int col) => Table.Cells[row, col].TextString;
        public void SetCellContentColor(int row, int col, AcadAcCmColor color) => Table.Cells[row, col].ContentColor = color.Color;
        public void MergeCells(int minRow, int maxRow, int minCol, int maxCol) => Table.MergeCells(CellRange.Create(Table, minRow, minCol, maxRow, maxCol));
        public void UnmergeCells(int minRow, int maxRow, int minCol, int maxCol) => Table.UnmergeCells(CellRange.Create(Table, minRow, minCol, maxRow, maxCol));
    }

    public partial class AcadBlock
    {
        public AcadTable AddTable(object insertionPoint, int numRows, int numColumns, double rowHeight, double colWidth)
        {
            var t = new Table { Position = Autodesk.AutoCAD.Interop.AcadDocumentFactory.Point(insertionPoint) };
            t.SetSize(numRows, numColumns);
            for (int r = 0; r < numRows; r++) t.Rows[r].Height = rowHeight;
            for (int c = 0; c < numColumns; c++) t.Columns[c].Width = colWidth;
            return Add<AcadTable>(t);
        }
        public AcadDimAligned AddDimAligned(object extLine1Point, object extLine2Point, object textPosition)
            => Add<AcadDimAligned>(new AlignedDimension
            {
                XLine1Point = Autodesk.AutoCAD.Interop.AcadDocumentFactory.Point(extLine1Point),
                XLine2Point = Autodesk.AutoCAD.Interop.AcadDocumentFactory.Point(extLine2Point),
                DimLinePoint = Autodesk.AutoCAD.Interop.AcadDocumentFactory.Point(textPosition)
            });
    }

    public partial class AcadLayer
    {
        public AcadAcCmColor TrueColor { get => AcadAcCmColor.Of(Record.Color); set => Record.Color = value.Color.IsByLayer ? Color.FromColorIndex(ColorMethod.ByAci, 7) : value.Color; }
    }

    public partial class AcadTextStyle
    {
        internal AcadTextStyle(ObjectId id) { Id = id; }
        internal ObjectId Id { get; }
        private TextStyleTableRecord Record => (TextStyleTableRecord)Id.GetObject(OpenMode.ForWrite);
        public string Name { get => Record.Name; set => Record.Name = value; }
        public string fontFile { get => Record.FileName; set => Record.FileName = value; }
        public double Height { get => Record.TextSize; set => Record.TextSize = value; }
        public double ObliqueAngle { get => Record.ObliquingAngle; set => Record.ObliquingAngle = value; }
        /// <summary>
        /// Only stored in this stub and not passed to the style record, unlike AutoCAD, where it
        /// sets the backward and upside-down flags of the style.
        /// </summary>
        public int TextGenerationFlag { get; set; }
        public double Width { get => Record.XScale; set => Record.XScale = value; }
    }

    public partial class AcadTextStyles : IEnumerable
    {
        internal AcadTextStyles(Database db) { Database = db; }
        internal Database Database { get; }
        private TextStyleTable Table => (TextStyleTable)Database.TextStyleTableId.GetObject(OpenMode.ForWrite);
        public int Count => Table.Count();
        public AcadTextStyle Add(string name) => new AcadTextStyle(Table.Has(name) ? Table[name] : Table.Add(new TextStyleTableRecord { Name = name }));
        public AcadTextStyle Item(object index) => index is string s ? new AcadTextStyle(Table[s]) : new AcadTextStyle(Table.ElementAt(Convert.ToInt32(index)));
        public IEnumerator GetEnumerator() => Table.Select(i => new AcadTextStyle(i)).ToList().GetEnumerator();
    }

    public partial class AcadDimStyle
    {
        internal AcadDimStyle(ObjectId id) { Id = id; }
        internal ObjectId Id { get; }
        public string Name => ((DimStyleTableRecord)Id.GetObject(OpenMode.ForRead)).Name;
    }

    public partial class AcadDimStyles : IEnumerable
    {
        internal AcadDimStyles(Database db) { Database = db; }
        internal Database Database { get; }
        private DimStyleTable Table => (DimStyleTable)Database.DimStyleTableId.GetObject(OpenMode.ForRead);
        public int Count => Table.Count();
        public AcadDimStyle Item(object index) => index is string s ? new AcadDimStyle(Table[s]) : new AcadDimStyle(Table.ElementAt(Convert.ToInt32(index)));
        public IEnumerator GetEnumerator() => Table.Select(i => new AcadDimStyle(i)).ToList().GetEnumerator();
    }

    /// <summary>A table style seen through automation; per row type (data 1, title 2, header 4) its text.</summary>
    public partial class AcadTableStyle : AcadObject
    {
        internal AcadTableStyle(TableStyle s) : base(s) { }
        internal TableStyle Style => (TableStyle)Object;
        public string Name { get => Style.Name; set => Style.Name = value; }
        public string Description { get => Style.Description; set => Style.Description = value; }
        public bool TitleSuppressed { get => Style.IsTitleSuppressed; set => Style.IsTitleSuppressed = value; }
        public bool HeaderSuppressed { get => Style.IsHeaderSuppressed; set => Style.IsHeaderSuppressed = value; }
        public void SetTextHeight(int rowTypes, double height) => Style.TextHeights[rowTypes] = height;
        /// <summary>
        /// A row type whose height was never set gives a fixed 0.18 in this stub, unlike AutoCAD,
        /// which reads the height from the style.
        /// </summary>
        public double GetTextHeight(int rowType) => Style.TextHeights.TryGetValue(rowType, out var h) ? h : 0.18;
        public void SetColor(int rowTypes, AcadAcCmColor color) => Style.Colors[rowTypes] = color.Color;
        public void SetAlignment(int rowTypes, AcCellAlignment alignment) => Style.Alignments[rowTypes] = (int)alignment;
        public void SetTextStyle(int rowTypes, string name) => Style.TextStyles[rowTypes] = name;
    }

    /// <summary>A named dictionary of the drawing; its table style entries are seen as table styles.</summary>
    public partial class AcadDictionary : AcadObject
    {
        internal AcadDictionary(DBDictionary d) : base(d) { }
        internal DBDictionary Dictionary => (DBDictionary)Object;
        public int Count => Dictionary.Count;
        /// <summary>
        /// Always empty in this stub, unlike AutoCAD, which gives the dictionary's name.
        /// </summary>
        public string Name => Object.Database == null ? "" : "";
        public object Item(object index)
        {
            var id = index is string s ? Dictionary.GetAt(s) : Dictionary.ElementAt(Convert.ToInt32(index)).Value;
            return Wrap(id.GetObject(OpenMode.ForWrite));
        }
        public object AddObject(string keyword, string objectName)
        {
            DBObject o = objectName == "AcDbTableStyle" ? new TableStyle { Name = keyword } : (DBObject)new DBDictionary();
            Dictionary.SetAt(keyword, o);
            return Wrap(o);
        }
        private static object Wrap(DBObject o) => o is TableStyle t ? new AcadTableStyle(t) : o is DBDictionary d ? new AcadDictionary(d) : (object)new AcadObject(o);
    }

    public partial class AcadDictionaries
    {
        internal AcadDictionaries(Database db) { Database = db; }
        internal Database Database { get; }
        /// <summary>A named dictionary; the table style dictionary, with its Standard style, is always there.</summary>
        public object Item(object index)
        {
            var nod = (DBDictionary)Database.NamedObjectsDictionaryId.GetObject(OpenMode.ForWrite);
            string name = Convert.ToString(index);
            if (!nod.Contains(name) && string.Equals(name, "acad_tablestyle", StringComparison.OrdinalIgnoreCase))
            {
                var d = new DBDictionary();
                nod.SetAt("ACAD_TABLESTYLE", d);
                d.SetAt("Standard", new TableStyle { Name = "Standard" });
            }
            return new AcadDictionary((DBDictionary)nod.GetAt(name).GetObject(OpenMode.ForWrite));
        }
        public int Count => ((DBDictionary)Database.NamedObjectsDictionaryId.GetObject(OpenMode.ForRead)).Count;
    }
}
