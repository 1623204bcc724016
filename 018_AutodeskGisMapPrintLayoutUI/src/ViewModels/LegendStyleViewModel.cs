/*
 * Loads the print-layout legend's settings from an AutoCAD table and its table style into bindable
 * properties, and writes the user's edits back to that table. SetFromDomain reads the table and
 * falls back to the table style when a row gives no value. It fills the two CellStyle records and
 * the text-style view models, then snapshots the text styles. UpdateDomain pushes colors, heights,
 * text styles and transparency back in one transaction. Before that, CreateTextStyleIfNecessary
 * compares the edited text styles with those snapshots, so SetFromDomain must have run first.
 */
using System.Windows.Media.Imaging;
using System.IO;
using System.Windows.Interop;
using System.Windows.Media;
using System.Windows;

using Autodesk.AutoCAD.Windows;
using Autodesk.AutoCAD.Geometry;

using Autodesk.Windows;

using AcAp = Autodesk.AutoCAD.ApplicationServices.Application;
using DbObj = Autodesk.AutoCAD.DatabaseServices.DBObject;
using JigPrompts = Autodesk.AutoCAD.EditorInput.PromptStatus;
using WpfBitmap = System.Windows.Media.Imaging.BitmapSource;
using GdiBitmap = System.Drawing.Bitmap;
using AcadColor = Autodesk.AutoCAD.Colors.Color;

using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Colors;

namespace Autodesk.Gis.Map.PrintLayout.UI.ViewModels
{
    public class LegendStyleViewModel : BaseViewModel
    {
        /// <summary>
        /// Text color written into a CellStyle when the title or item color still resolves to null
        /// after the table-style fallback.
        /// </summary>
        const string DefaultColor = "0xFF000000";

        /// <summary>
        /// ObjectId of the Table being edited; every read and write opens it through its own
        /// Database.
        /// </summary>
        private ObjectId _domainObject;

        private double _horizontalCellMargin;
        private double _verticalCellMargin;

        private CellStyle _titleCellStyle;
        private CellStyle _dataCellStyle;

        /// <summary>
        /// Colors start as ACI 7 and are overwritten on a successful load.
        /// </summary>
        private Autodesk.AutoCAD.Colors.Color _backgroundColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, 7);
        private Autodesk.AutoCAD.Colors.Color _titleColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, 7);
        private Autodesk.AutoCAD.Colors.Color _itemColor = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, 7);

        private byte _backgroundTransparency;

        private TextStyleViewModel _titleTextStyle;
        private TextStyleViewModel _itemTextStyle;
        /// <summary>
        /// Snapshots of the text styles, taken at the end of a successful SetFromDomain;
        /// CreateTextStyleIfNecessary compares against them to detect edits.
        /// </summary>
        private TextStyleViewModel _cachedTitleTextStyle;
        private TextStyleViewModel _cachedItemTextStyle;

        /// <summary>
        /// Defaults kept when the table yields no usable height; the item height only replaces 0.1
        /// when a positive value is found.
        /// </summary>
        private double _titleTextHeight = 0.1;
        private double _itemTextHeight = 0.1;

        private string _newLegendStyleName = string.Empty;
        private string _strBackgroundColor = DefaultColor;

        public CellStyle TitleCellStyle
        {
            get { return _titleCellStyle; }
        }

        public CellStyle DataCellStyle
        {
            get { return _dataCellStyle; }
        }

        public AcadColor BackgroundColor
        {
            get { return _backgroundColor; }
            set { SetValue(ref _backgroundColor, value, "BackgroundColor"); }
        }

        public string StrBackgroundColor
        {
            // Recomputes the string from the current AcadColor on every read and caches it in the
            // field, so it follows BackgroundColor without its own notification.
            get { return _strBackgroundColor = LegendStyleParser.GetColorStringFromAcColor(_backgroundColor); }
        }

        public byte Transparency
        {
            get { return _backgroundTransparency; }
            set { SetValue(ref _backgroundTransparency, value, "Transparency"); }
        }

        /// <summary>
        /// Read-only text view of the margin copied from the table style; it stays 0 when the table
        /// has no style.
        /// </summary>
        public string HorizontalCellMargin
        {
            get { return _horizontalCellMargin.ToString(); }
        }

        /// <summary>
        /// Unique table-style name derived during load; the cell-style names are built from it.
        /// </summary>
        public string NewLegendStyleName
        {
            get { return _newLegendStyleName; }
        }

        public string VerticalCellMargin
        {
            get { return _verticalCellMargin.ToString(); }
        }

        public AcadColor TitleColor
        {
            get { return _titleColor; }
            set { SetValue(ref _titleColor, value, "TitleColor"); }
        }

        public double TitleTextHeight
        {
            get { return _titleTextHeight; }
            set { SetValue(ref _titleTextHeight, value, "TitleTextHeight"); }
        }

        public string TitleFont
        {
            get { return _titleTextStyle.FontName; }
            // Writes straight into the shared TextStyleViewModel, so the change reaches the
            // drawing only through UpdateDomain.
            set { _titleTextStyle.FontName = value; FirePropertyChanged("TitleFont"); }
        }

        public bool? TitleBold
        {
            get { return _titleTextStyle.Bold; }
            // A null from a three-state binding is stored as false.
            set { _titleTextStyle.Bold = value ?? false; FirePropertyChanged("TitleBold"); }
        }

        public bool? TitleItalic
        {
            get { return _titleTextStyle.Italic; }
            set { _titleTextStyle.Italic = value ?? false; FirePropertyChanged("TitleItalic"); }
        }

        public AcadColor ItemColor
        {
            get { return _itemColor; }
            set { SetValue(ref _itemColor, value, "ItemColor"); }
        }

        public string ItemFont
        {
            get { return _itemTextStyle.FontName; }
            set { _itemTextStyle.FontName = value; FirePropertyChanged("ItemFont"); }
        }

        public double ItemTextHeight
        {
            get { return _itemTextHeight; }
            set { SetValue(ref _itemTextHeight, value, "ItemTextHeight"); }
        }

        public bool? ItemBold
        {
            get { return _itemTextStyle.Bold; }
            set { _itemTextStyle.Bold = value ?? false; FirePropertyChanged("ItemBold"); }
        }

        public bool? ItemItalic
        {
            get { return _itemTextStyle.Italic; }
            set { _itemTextStyle.Italic = value ?? false; FirePropertyChanged("ItemItalic"); }
        }

        /// <summary>
        /// Loads from the drawing immediately, so the text-style properties are usable only after a
        /// successful load.
        /// </summary>
        public LegendStyleViewModel(ObjectId legendId)
        {
            this._domainObject = legendId;
            SetFromDomain();
        }

        public ObjectId DomainObject
        {
            get { return _domainObject; }
            // Reloads everything only when a different id is assigned; assigning the same id keeps
            // pending edits.
            set { if (_domainObject != value) { _domainObject = value; SetFromDomain(); } }
        }

        /// <summary>
        /// Returns false for a null id or a missing table; on success it notifies every property
        /// and retakes the text-style snapshots.
        /// </summary>
        public bool SetFromDomain()
        {
            if (_domainObject.IsNull)
                return false;
            bool bRet = true;

            using (Transaction trans = _domainObject.Database.TransactionManager.StartTransaction())
            {
                Table table = (Table)trans.GetObject(_domainObject, OpenMode.ForRead);
                if (null != table)
                {
                    TableStyle tableStyle = (TableStyle)trans.GetObject(table.TableStyle, OpenMode.ForRead);
                    // Transparency that is not by alpha (for example ByLayer) is held as 255;
                    // UpdateDomain uses the same rule to avoid overwriting it.
                    _backgroundTransparency = (byte)(table.Transparency.IsByAlpha ? table.Transparency.Alpha : 255);

                    DBDictionary nameDictionnary = (DBDictionary)trans.GetObject(_domainObject.Database.TableStyleDictionaryId, OpenMode.ForRead);
                    // With no table style the base name is CustomLegendStyle.
                    // GetUniqueTableStyleName checks it against the drawing's table-style
                    // dictionary so the cell-style names do not clash.
                    string strNewName = (null == tableStyle) ? "CustomLegendStyle" : tableStyle.Name;
                    _newLegendStyleName = LegendStyleParser.GetUniqueTableStyleName(strNewName, nameDictionnary);

                    _titleCellStyle.CellName = NewLegendStyleName + " Title Cell Style";
                    _titleCellStyle.CellType = "Title";
                    _dataCellStyle.CellName = NewLegendStyleName + " Data Cell Style";
                    _dataCellStyle.CellType = "Data";

                    if (tableStyle != null)
                    {
                        _horizontalCellMargin = tableStyle.HorizontalCellMargin;
                        _verticalCellMargin = tableStyle.VerticalCellMargin;

                        // The left vertical grid line of each row type stands in for that cell
                        // style's border color, line weight and visibility.
                        AcadColor acColor = tableStyle.GridColor(GridLineType.VerticalLeft, RowType.TitleRow);
                        // GetEntityColor receives the color by reference and may replace it before
                        // it is converted to a string.
                        LegendStyleParser.GetEntityColor(ref acColor, table);
                        _titleCellStyle.CellAlignment = tableStyle.Alignment(RowType.TitleRow).ToString();
                        _titleCellStyle.BorderLineWeight = (int)tableStyle.GridLineWeight(GridLineType.VerticalLeft, RowType.TitleRow);
                        if (null != acColor)
                        {
                            _titleCellStyle.BorderColor = LegendStyleParser.GetColorStringFromAcColor(acColor);
                        }
                        _titleCellStyle.BorderVisibility = tableStyle.GridVisibility(GridLineType.VerticalLeft, RowType.TitleRow);

                        acColor = tableStyle.GridColor(GridLineType.VerticalLeft, RowType.DataRow);
                        LegendStyleParser.GetEntityColor(ref acColor, table);
                        _dataCellStyle.CellAlignment = tableStyle.Alignment(RowType.DataRow).ToString();
                        _dataCellStyle.BorderLineWeight = (int)tableStyle.GridLineWeight(GridLineType.VerticalLeft, RowType.DataRow);
                        if (null != acColor)
                        {
                            _dataCellStyle.BorderColor = LegendStyleParser.GetColorStringFromAcColor(acColor);
                        }
                        _dataCellStyle.BorderVisibility = tableStyle.GridVisibility(GridLineType.VerticalLeft, RowType.DataRow);
                    }

                    // Row 0 is treated as the title row. A null row color falls back to the table
                    // style's title-row background.
                    AcadColor color = table.Rows[0].BackgroundColor;
                    if (null == color && tableStyle != null)
                        color = tableStyle.BackgroundColor(RowType.TitleRow);
                    LegendStyleParser.GetEntityColor(ref color, table);
                    if (null != color)
                    {
                        _titleCellStyle.CellFillColor = LegendStyleParser.GetColorStringFromAcColor(color);
                    }

                    // The whole-table cell background becomes the legend background. It also falls
                    // back to the title-row background of the table style.
                    _backgroundColor = table.Cells.BackgroundColor;
                    if (null == _backgroundColor && null != tableStyle)
                        _backgroundColor = tableStyle.BackgroundColor(RowType.TitleRow);
                    
                    LegendStyleParser.GetEntityColor(ref _backgroundColor, table);
                    if (null != this.BackgroundColor)
                    {
                        _strBackgroundColor = LegendStyleParser.GetColorStringFromAcColor(_backgroundColor);
                    }

                    _titleColor = table.Rows[0].ContentColor;
                    if (null == _titleColor && null != tableStyle)
                        _titleColor = tableStyle.Color(RowType.TitleRow);

                    LegendStyleParser.GetEntityColor(ref _titleColor, table);
                    _titleCellStyle.TextColor = null != _titleColor ? LegendStyleParser.GetColorStringFromAcColor(_titleColor) : DefaultColor;

                    // A missing row-0 height becomes 0, and 0 is copied into the title cell style
                    // as is.
                    _titleTextHeight = (double)(table.Rows[0].TextHeight ?? 0);
                    _titleCellStyle.TextHeight = this._titleTextHeight;

                    // Without a row text style, GetValidTextStyle supplies the table style's style
                    // or a newly created one.
                    ObjectId textStyleId = table.Rows[0].TextStyleId ?? ObjectId.Null;
                    if(textStyleId.IsNull)
                    {
                        textStyleId = GetValidTextStyle(tableStyle, RowType.TitleRow);
                    }

                    _titleTextStyle = new TextStyleViewModel(textStyleId);
                    _titleCellStyle.TextFontName = _titleTextStyle.FontName;
                    _titleCellStyle.TextIsBold = _titleTextStyle.Bold;
                    _titleCellStyle.TextIsItalic = _titleTextStyle.Italic;

                    // Row 1 is the sample for all data rows. Without it, every item setting comes
                    // from the table style's data-row settings.
                    if (table.Rows.Count > 1)
                    {
                        _itemColor = table.Rows[1].ContentColor;
                        if (null == _itemColor && null != tableStyle)
                            _itemColor = tableStyle.Color(RowType.DataRow);
                        LegendStyleParser.GetEntityColor(ref _itemColor, table);

                        _dataCellStyle.TextColor = null != _itemColor ? LegendStyleParser.GetColorStringFromAcColor(_itemColor) : DefaultColor;

                        color = table.Rows[1].BackgroundColor;
                        if (null == color && null != tableStyle)
                            color = tableStyle.BackgroundColor(RowType.DataRow);
                        LegendStyleParser.GetEntityColor(ref color, table);

                        if (null != color)
                        {
                            _dataCellStyle.CellFillColor = LegendStyleParser.GetColorStringFromAcColor(color);
                        }

                        // When row 1 reports a height, it is read from cell (1,0); otherwise from
                        // cell (1,1). Only a positive result replaces the current item height.
                        double textHeight = table.Rows[1].TextHeight.HasValue ? (double)(table.Cells[1, 0].TextHeight ?? 0) : (double)(table.Cells[1 ,1].TextHeight ?? 0);
                        if (textHeight > 0.0) 
                        {
                            _itemTextHeight = textHeight;
                        }
                        _dataCellStyle.TextHeight = this._itemTextHeight;

                        textStyleId = table.Rows[1].TextStyleId ?? ObjectId.Null;
                        if (textStyleId.IsNull)
                        {
                            textStyleId = GetValidTextStyle(tableStyle, RowType.DataRow);
                        }

                        _itemTextStyle = new TextStyleViewModel(textStyleId);
                        _dataCellStyle.TextFontName = _itemTextStyle.FontName;
                        _dataCellStyle.TextIsBold = _itemTextStyle.Bold;
                        _dataCellStyle.TextIsItalic = _itemTextStyle.Italic;
                    }
                    else if(null != tableStyle)
                    {
                        _itemColor = tableStyle.Color(RowType.DataRow);
                        LegendStyleParser.GetEntityColor(ref _itemColor, table);

                        _itemTextHeight = tableStyle.TextHeight(RowType.DataRow);
                        _dataCellStyle.TextHeight = this._itemTextHeight;

                        _dataCellStyle.TextColor = null != _itemColor ? LegendStyleParser.GetColorStringFromAcColor(_itemColor) : DefaultColor;

                        color = tableStyle.BackgroundColor(RowType.DataRow);
                        LegendStyleParser.GetEntityColor(ref color, table);
                        if (null != color)
                        {
                            _dataCellStyle.CellFillColor = LegendStyleParser.GetColorStringFromAcColor(color);
                        }

                        _itemTextStyle = new TextStyleViewModel(GetValidTextStyle(tableStyle, RowType.DataRow));
                        _dataCellStyle.TextFontName = _itemTextStyle.FontName;
                        _dataCellStyle.TextIsBold = _itemTextStyle.Bold;
                        _dataCellStyle.TextIsItalic = _itemTextStyle.Italic;
                    }

                }
                else
                {
                    bRet = false;
                }

                trans.Commit();
            }

            // If successful, notify listeners of the property changes
            if (bRet)
            {
                // Raising PropertyChanged for every public property by reflection refreshes all
                // bindings after the fields were set directly without notifications.
                foreach (System.Reflection.PropertyInfo prop in this.GetType().GetProperties())
                    FirePropertyChanged(prop.Name);
                // Copies, not references, so that later edits to the live styles can be detected
                // against the loaded state.
                _cachedTitleTextStyle = new TextStyleViewModel(_titleTextStyle);
                _cachedItemTextStyle = new TextStyleViewModel(_itemTextStyle);
            }
            return bRet;
        }

        /// <summary>
        /// Prefers the table style's text style for the row type. If that is absent or null, it
        /// creates a new text style from the database's current text style, so the result is never
        /// ObjectId.Null.
        /// </summary>
        private ObjectId GetValidTextStyle(TableStyle tableStyle, RowType rowType)
        {
            ObjectId textStyle = ObjectId.Null;
            if (null != tableStyle)
            {
                textStyle = tableStyle.TextStyle(rowType);
            }

            if (textStyle.IsNull)
            {
                textStyle = TextStyleViewModel.CreateNewTextStyle(_domainObject.Database.Textstyle);
            }

            return textStyle;
        }

        /// <summary>
        /// Opens the table for write and returns false for a null id or missing table. Otherwise it
        /// ANDs in the results of both text styles' UpdateDomain calls.
        /// </summary>
        public bool UpdateDomain()
        {
            if (_domainObject.IsNull)
                return false;
            bool bRet = true;

            using (Transaction trans = _domainObject.Database.TransactionManager.StartTransaction())
            {
                Table table = (Table)trans.GetObject(_domainObject, OpenMode.ForWrite);
                if (null != table)
                {
                    // Must run before the rows are assigned text-style ids and before the text
                    // styles' UpdateDomain calls. An edited style shared with the table style is
                    // first swapped for a new copy.
                    CreateTextStyleIfNecessary(_titleTextStyle, _cachedTitleTextStyle, table, RowType.TitleRow);
                    CreateTextStyleIfNecessary(_itemTextStyle, _cachedItemTextStyle, table, RowType.DataRow);

                    table.Cells.BackgroundColor = this._backgroundColor;
                    table.Rows[0].ContentColor = this._titleColor;

                    double scaleRow0 = 1;
                    // Row heights are scaled by new/old text height. For example, going from 0.2
                    // to 0.1 gives 0.5 and halves the title row. With no positive old height, the
                    // scale stays 1.
                    if (null != table.Rows[0] && table.Rows[0].TextHeight != null && (double)table.Rows[0].TextHeight > 0)
                    {
                        scaleRow0 = _titleTextHeight / (double)table.Rows[0].TextHeight;
                    }
                    table.Rows[0].TextHeight = _titleTextHeight;
                    table.Rows[0].Height *= scaleRow0;
                    table.Rows[0].TextStyleId = _titleTextStyle.DomainObject;

                    if (table.Rows.Count > 1)
                    {
                        // Covers every data cell, rows 1 to Count-1 across all columns. For 4 rows
                        // and 3 columns, that is (1,0) to (3,2).
                        CellRange contentRange = CellRange.Create(table, 1, 0, table.Rows.Count - 1, table.Columns.Count - 1);
                        contentRange.ContentColor = _itemColor;

                        double scale = 1;
                        if (null != contentRange && contentRange.TextHeight != null && (double)contentRange.TextHeight > 0)
                        {
                            scale = _itemTextHeight / (double)contentRange.TextHeight;
                        }

                        contentRange.TextHeight = _itemTextHeight;

                        // The item text style is assigned only for a valid id, while the title row
                        // always receives its style id.
                        if (_itemTextStyle.DomainObject.IsValid)
                        {
                            contentRange.TextStyleId = _itemTextStyle.DomainObject;
                        }

                        // Data rows are only shrunk. For example, going from 0.1 to 0.2 gives a
                        // scale of 2 and leaves their heights unchanged.
                        if (scale < 1)
                        {
                            for (int i = 1; i < table.Rows.Count; ++i)
                                table.Rows[i].Height *= scale;
                        }
                    }

                    bRet &= _titleTextStyle.UpdateDomain();
                    bRet &= _itemTextStyle.UpdateDomain();

                    // Writes transparency only when it differs. An alpha value equal to the stored
                    // byte, or a non-alpha mode paired with 255, is left untouched, so a ByLayer
                    // setting survives an unchanged dialog.
                    if (!(table.Transparency.IsByAlpha && table.Transparency.Alpha == _backgroundTransparency) && !(!table.Transparency.IsByAlpha && 255 == _backgroundTransparency))
                    {
                        table.Transparency = new Autodesk.AutoCAD.Colors.Transparency(_backgroundTransparency);
                    }

                    trans.Commit();
                }
                else
                {
                    bRet = false;
                    trans.Abort();
                }
            }

            return bRet;
        }

        /// <summary>
        /// Acts only when the edited style differs from its snapshot and still has the same id as
        /// the table style's text style for this row type. It then points the view model at a new
        /// text style created from it, so edits do not change the style shared through the table
        /// style.
        /// </summary>
        private void CreateTextStyleIfNecessary(TextStyleViewModel textStyle, TextStyleViewModel cachedTextStyle, Table table, RowType type)
        {
            if (textStyle != cachedTextStyle)
            {
                using (Transaction trans = this._domainObject.Database.TransactionManager.StartTransaction())
                {
                    TableStyle tableStyle = (TableStyle)trans.GetObject(table.TableStyle, OpenMode.ForRead);
                    if(null != tableStyle && textStyle.DomainObject == tableStyle.TextStyle(type))
                    {
                        textStyle.DomainObject = TextStyleViewModel.CreateNewTextStyle(textStyle.DomainObject);
                        // Commits only when a style was created; otherwise the transaction is
                        // disposed without commit, which aborts it.
                        trans.Commit();
                    }
                }
            }
        }
    }
}
