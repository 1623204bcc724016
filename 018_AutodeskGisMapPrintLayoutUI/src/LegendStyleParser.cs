/*
 * Turns legend style XML files into AutoCAD table styles in the drawing, and writes a legend's
 * style back out as XML. On import, GetTableStyleId(xmlPath) loads the file and creates or
 * replaces a named TableStyle in the table style dictionary. It then calls ParseGlobalNodes for
 * margins, background and transparency XData, ApplyTextStyles for new text style records,
 * GetTableStyle for per-row fill, alignment, borders and text, and AddNewStyleToMRU for a preview.
 * Each step reopens the style by its ObjectId in its own transaction, so the style must already be
 * committed. On export, ExportLegendStyle builds the XML tree from a LegendStyleViewModel. Colours
 * travel as hex strings prefixed "0x".
 */
using Autodesk.Gis.Map.PrintLayout.UI.Properties;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.GraphicsInterface;
using Autodesk.AutoCAD.Runtime;
using System;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using Autodesk.AutoCAD.Colors;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using Color = Autodesk.AutoCAD.Colors.Color;
using Exception = System.Exception;

namespace Autodesk.Gis.Map.PrintLayout.UI
{
    /// <summary>
    /// Holds no state beyond constants; every member is static and works only on the arguments, the
    /// databases and the files it is given.
    /// </summary>
    internal static class LegendStyleParser
    {
        #region Constants

        #region XDATA_AND_OTHERS
        /// <summary>
        /// The XData Key for the Legend's transparency value
        /// </summary>
        public const string XDATA_LEGEND_TRANSPARENCY = "Map_Legend_Transparency";
        #endregion
        #region Alignment
        /// <summary>
        /// Alignment texts are matched against the XML value ignoring case by GetAlignment, so
        /// "topleft" and "TopLeft" both give CellAlignment.TopLeft.
        /// </summary>
        public const string LegendStyle_CellAlignment_TopLeft = "TopLeft";
        public const string LegendStyle_CellAlignment_TopCenter = "TopCenter";
        public const string LegendStyle_CellAlignment_TopRight = "TopRight";
        public const string LegendStyle_CellAlignment_MiddleLeft = "MiddleLeft";
        public const string LegendStyle_CellAlignment_MiddleCenter = "MiddleCenter";
        public const string LegendStyle_CellAlignment_MiddleRight = "MiddleRight";
        public const string LegendStyle_CellAlignment_BottomLeft = "BottomLeft";
        public const string LegendStyle_CellAlignment_BottomCenter = "BottomCenter";
        public const string LegendStyle_CellAlignment_BottomRight = "BottomRight"; 
        #endregion

        #region BoolValues
        /// <summary>
        /// GetBool compares with this ignoring case, so "true" and "TRUE" both read as true; any
        /// other text, an empty value or a missing element reads as false.
        /// </summary>
        public const string LegendStyle_BoolValue_True = "True";
        #endregion

        #region RowType
        /// <summary>
        /// GetRowType compares these with plain ==, which is case-sensitive, so a Type of "title"
        /// is not recognised, unlike the alignment texts.
        /// </summary>
        public const string LegendStyle_RowType_Title = "Title";
        public const string LegendStyle_RowType_Data = "Data"; 
        #endregion

        #region LegendStyleNodes
        /// <summary>
        /// Expected directly under the document root; the root's own name is not checked on import.
        /// </summary>
        public const string LegendStyle_Node_LegendStyle = "LegendStyle"; 
        #endregion

        #region LegendGlobalNodes
        /// <summary>
        /// "Style" appears twice in the format: here as the legend's global node under LegendStyle,
        /// and as the text style node under Text. The parent element tells them apart.
        /// </summary>
        public const string LegendStyle_Node_Style = "Style";
        public const string LegendStyle_Node_CellStyles = "CellStyles";
        public const string LegendStyle_Node_CellStyle = "CellStyle";
        public const string LegendStyle_Node_Name = "Name";
        public const string LegendStyle_Node_Transparency = "Transparency";
        public const string LegendStyle_Node_BackgroundColor = "BackgroundColor";
        public const string LegendStyle_Node_HorizontalMargin = "HorizontalMargin";
        public const string LegendStyle_Node_VerticalMargin = "VerticalMargin"; 
        #endregion

        #region CellStyleNodes
        /// <summary>
        /// The cell style's Type value picks the table row (title or data) that all of that cell
        /// style's settings are applied to.
        /// </summary>
        public const string LegendStyle_Node_CellType = "Type";
        public const string LegendStyle_Node_Cell_FillColor = "FillColor";
        public const string LegendStyle_Node_Cell_Alignment = "Alignment";
        public const string LegendStyle_Node_Cell_Borders = "Borders";
        public const string LegendStyle_Node_Cell_Borders_LineWeight = "LineWeight";
        /// <summary>
        /// Border and text colour share the element name "Color"; they differ only by parent,
        /// Borders or Text.
        /// </summary>
        public const string LegendStyle_Node_Cell_Borders_Color = "Color";
        public const string LegendStyle_Node_Cell_Borders_Visibility = "Visibility";
        public const string LegendStyle_Node_Cell_Text = "Text";
        public const string LegendStyle_Node_Cell_Text_Style = "Style";
        public const string LegendStyle_Node_Cell_Text_Color = "Color";
        public const string LegendStyle_Node_Cell_Text_Height = "Height";
        public const string LegendStyle_Node_Cell_Text_Style_Bold = "Bold";
        public const string LegendStyle_Node_Cell_Text_Style_Font = "FontName";
        public const string LegendStyle_Node_Cell_Text_Italic = "Italic";
        #endregion

        /// <summary>
        /// The leading space lets GetCellStyles append this to the legend name, e.g. "Roads"
        /// becomes "Roads Title Cell Style".
        /// </summary>
        public const string Title_Cell_Style = " Title Cell Style";
        public const string Data_Cell_Style = " Data Cell Style";

        #region XMLTags
        /// <summary>
        /// Tags and attribute values used only when exporting; Location is written as the value of
        /// the xsi:schemaLocation attribute.
        /// </summary>
        public const string PrintLayoutStyle = "PrintLayoutStyle";
        public const string SchemaLocation = "SchemaLocation";
        public const string Location = "LegendStyle-1.0.0.xsd";
        public const string ElementType = "ElementType";
        public const string Legend = "Legend"; 
        #endregion

        /// <summary>
        /// Relative to the application directory. The trailing backslash makes
        /// Path.GetDirectoryName return this folder itself rather than its parent.
        /// </summary>
        public const string LegendStyleDir = "Sample\\LegendStyles\\";

        #endregion

        #region Get Methods

        #region Cell Styles 
        /// <summary>
        /// Null-safe read: a missing element gives an empty string, so callers can test with
        /// IsNullOrWhiteSpace instead of checking for null. XElement.Value joins all descendant
        /// text.
        /// </summary>
        public static string GetStringValue(XElement xElement)
        {
            if (null != xElement)
            {
                return xElement.Value;
            }
            return string.Empty;
        }

        /// <summary>
        /// True only when the element exists and its text equals "True" ignoring case; a missing
        /// element is treated the same as "False".
        /// </summary>
        public static bool GetBool(XElement xElement)
        {
            if (null != xElement && xElement.Value.Equals(LegendStyle_BoolValue_True, StringComparison.CurrentCultureIgnoreCase))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Falls through all nine comparisons for null or unknown text, then logs a message and
        /// returns MiddleCenter. GetTableStyle uses the same MiddleCenter default for a blank
        /// value, but without logging.
        /// </summary>
        public static CellAlignment GetAlignment(string cellStyleAlignment)
        {
            if (string.Equals(cellStyleAlignment, LegendStyle_CellAlignment_TopLeft, StringComparison.CurrentCultureIgnoreCase))
            {
                return CellAlignment.TopLeft;
            }
            else if (string.Equals(cellStyleAlignment, LegendStyle_CellAlignment_TopCenter, StringComparison.CurrentCultureIgnoreCase))
            {
                return CellAlignment.TopCenter;
            }
            else if (string.Equals(cellStyleAlignment, LegendStyle_CellAlignment_TopRight, StringComparison.CurrentCultureIgnoreCase))
            {
                return CellAlignment.TopRight;
            }
            else if (string.Equals(cellStyleAlignment, LegendStyle_CellAlignment_MiddleLeft, StringComparison.CurrentCultureIgnoreCase))
            {
                return CellAlignment.MiddleLeft;
            }
            else if (string.Equals(cellStyleAlignment, LegendStyle_CellAlignment_MiddleCenter, StringComparison.CurrentCultureIgnoreCase))
            {
                return CellAlignment.MiddleCenter;
            }
            else if (string.Equals(cellStyleAlignment, LegendStyle_CellAlignment_MiddleRight, StringComparison.CurrentCultureIgnoreCase))
            {
                return CellAlignment.MiddleRight;
            }
            else if (string.Equals(cellStyleAlignment, LegendStyle_CellAlignment_BottomLeft, StringComparison.CurrentCultureIgnoreCase))
            {
                return CellAlignment.BottomLeft;
            }
            else if (string.Equals(cellStyleAlignment, LegendStyle_CellAlignment_BottomCenter, StringComparison.CurrentCultureIgnoreCase))
            {
                return CellAlignment.BottomCenter;
            }
            else if (string.Equals(cellStyleAlignment, LegendStyle_CellAlignment_BottomRight, StringComparison.CurrentCultureIgnoreCase))
            {
                return CellAlignment.BottomRight;
            }
            Utils.WriteLine(Resources.InvalidAlignment);
            return CellAlignment.MiddleCenter;
        }

        /// <summary>
        /// Returns the RowType as an int because the TableStyle setters take row types as int
        /// flags. Unknown text is logged and gives 0, which is neither the TitleRow nor the DataRow
        /// value.
        /// </summary>
        public static int GetRowType(string cellStyleType)
        {
            if (LegendStyle_RowType_Title == cellStyleType) 
            {
                return (int)RowType.TitleRow;
            }
            else if (LegendStyle_RowType_Data == cellStyleType)
            {
                return (int)RowType.DataRow;
            }
            Utils.WriteLine(Resources.InvalidRowType);
            return 0;
        } 
        #endregion

        /// <summary>
        /// Removes every "0x" and parses the rest as base-16. For example, "0xFF8000" gives
        /// 0xFF8000, so R=255, G=128 and B=0. Only the low 24 bits are used, so in "0x80FF8000" the
        /// leading 80 is dropped. Empty, non-hex or over-long text throws inside the try; the error
        /// is logged and the default map background colour is returned. Callers pass GetStringValue
        /// results, which are never null.
        /// </summary>
        public static Color GetColor(string color)
        {
            string strHexValue = color.ToString().Replace("0x", "");
            try
            {
                uint prefColorHex = Convert.ToUInt32(strHexValue, 16);
                // Shift binds tighter than &, so this is (value >> 16) & 0xFF, the red byte.
                byte R = (byte)(prefColorHex >> 16 & 0xFF);
                byte G = (byte)(prefColorHex >> 8 & 0xFF);
                byte B = (byte)(prefColorHex & 0xFF);
                return Color.FromRgb(R, G, B);
            }
            catch
            {
                Utils.WriteLine(Resources.InvalidColor);
                return Utils.String2AcadColor(Utils.DefaultMapBackgroundColor);
            }
        }

        /// <summary>
        /// Gets the TableStyle from the CellStyle Nodes
        /// </summary>
        /// <param name="cellStyles"></param>
        /// <param name="tableStyleId"></param>
        public static void GetTableStyle(IEnumerable<XElement> cellStyles, ObjectId tableStyleId)
        {
            // A null id or null collection returns silently. The transaction is started on the
            // database that owns the style id.
            if (tableStyleId == ObjectId.Null || null == cellStyles)
            {
                return;
            }
            using (Transaction trans = tableStyleId.Database.TransactionManager.StartTransaction())
            {
                TableStyle tStyle = (TableStyle)trans.GetObject(tableStyleId, OpenMode.ForWrite);
                foreach (XElement cStyle in cellStyles)
                {
                    // Each CellStyle node is applied to the row chosen by its Type; two nodes with
                    // the same Type are both applied, and the later one wins.
                    string strRowType = GetStringValue(cStyle.Element(LegendStyle_Node_CellType));
                    int rowType = GetRowType(strRowType);

                    #region Cell Background color
                    // FillColor is not checked for emptiness, so a missing fill passes "" to
                    // GetColor and the row gets the default map background colour, overriding the
                    // background set in ParseGlobalNodes.
                    string strFillColor = GetStringValue(cStyle.Element(LegendStyle_Node_Cell_FillColor));
                    tStyle.SetBackgroundColor(GetColor(strFillColor), rowType);
                    #endregion

                    #region Cell Allignment
                    string strAlignment = GetStringValue(cStyle.Element(LegendStyle_Node_Cell_Alignment));
                    // A blank alignment gives MiddleCenter without a message; non-blank unknown
                    // text goes through GetAlignment, which logs one.
                    CellAlignment clignment = !string.IsNullOrWhiteSpace(strAlignment) ? GetAlignment(strAlignment) : CellAlignment.MiddleCenter;
                    tStyle.SetAlignment(clignment, rowType);
                    #endregion

                    // Borders and text are set on the same open style, and one Commit after the
                    // loop saves all rows together.
                    SetCellBorderStyle(cStyle, tStyle, rowType);
                    SetCellTextStyle(cStyle, tStyle, rowType);
                }
                trans.Commit();
            }
        }

        /// <summary>
        /// Applies only text colour and height; font, bold and italic come from the text style
        /// records made by GetTextStyles. Each value is applied only when present, and a missing
        /// Text node leaves both untouched.
        /// </summary>
        private static void SetCellTextStyle(XElement cellStyle, TableStyle tableStyle, int rowType)
        {
            if (null == cellStyle)
            {
                throw new ArgumentNullException("cellStyle");
            }
            if (null == tableStyle)
            {
                throw new ArgumentNullException("tableStyle");
            }
            string strTextHeight = string.Empty;
            string strTextColor = string.Empty;
            XElement textStyle = cellStyle.Element(LegendStyle_Node_Cell_Text);
            if (null != textStyle)
            {
                strTextColor = GetStringValue(textStyle.Element(LegendStyle_Node_Cell_Text_Color));
                strTextHeight = GetStringValue(textStyle.Element(LegendStyle_Node_Cell_Text_Height));
            }
            if (!string.IsNullOrEmpty(strTextColor))
            {
                Color acColor = GetColor(strTextColor);
                if (null != acColor)
                {
                    tableStyle.SetColor(acColor, rowType);
                }
            }
            if (!string.IsNullOrEmpty(strTextHeight))
            {
                double textHeight = 0.0;
                // Parsed with the current culture's number format. Text that does not parse is
                // logged and the height is left unchanged.
                if (double.TryParse(strTextHeight, out textHeight))
                {
                    tableStyle.SetTextHeight(textHeight, rowType);
                }
                else
                {
                    Utils.WriteLine(Resources.InvalidTextHeight);
                }                
            }
        }

        /// <summary>
        /// Applies line weight, colour and visibility to every grid line of the given row
        /// (GridLineType.AllGridLines). Settings that are absent are left as they were.
        /// </summary>
        private static void SetCellBorderStyle(XElement cellStyle, TableStyle tableStyle, int rowType)
        {
            if (null == cellStyle)
            {
                throw new ArgumentNullException("cellStyle");
            }
            if (null == tableStyle)
            {
                throw new ArgumentNullException("tableStyle");
            }

            string strLineWeight = string.Empty;
            string strBorderColor = string.Empty;
            string strBorderVisibility = string.Empty;

            XElement borderStyle = cellStyle.Element(LegendStyle_Node_Cell_Borders);
            if (null != borderStyle)
            {
                strLineWeight = GetStringValue(borderStyle.Element(LegendStyle_Node_Cell_Borders_LineWeight));
                strBorderColor = GetStringValue(borderStyle.Element(LegendStyle_Node_Cell_Borders_Color));
                strBorderVisibility = GetStringValue(borderStyle.Element(LegendStyle_Node_Cell_Borders_Visibility));
            }

            if (!string.IsNullOrWhiteSpace(strLineWeight))
            {
                int lineWeightIntVal = 0;
                // The integer is cast straight to the LineWeight enum without range checks, e.g.
                // "25" gives LineWeight025 (0.25 mm).
                if (int.TryParse(strLineWeight, out lineWeightIntVal))
                {
                    LineWeight lineWeight = (LineWeight)lineWeightIntVal;
                    tableStyle.SetGridLineWeight(lineWeight, (int)GridLineType.AllGridLines, rowType);
                }
                else
                {
                    Utils.WriteLine(Resources.InvalidLineWeight);
                }
            }

            if (!string.IsNullOrWhiteSpace(strBorderColor))
            {
                // A non-blank but unreadable colour still gets applied here, as the default map
                // background colour returned by GetColor.
                tableStyle.SetGridColor(GetColor(strBorderColor), (int)GridLineType.AllGridLines, rowType);
            }

            if (!string.IsNullOrWhiteSpace(strBorderVisibility))
            {
                bool visibility;
                // bool.TryParse accepts "true" or "false" in any case. Other text is ignored
                // silently, unlike the other border fields, which log.
                if (bool.TryParse(strBorderVisibility, out visibility))
                {
                    tableStyle.SetGridVisibility(visibility, (int)GridLineType.AllGridLines, rowType);
                }
            }
        }

        /// <summary>
        /// Parses the Name, BackgroundColor, Transparency, and Cell Margins of a given Legend Style.
        /// </summary>
        /// <param name="style"></param>
        /// <param name="tableStyleId"></param>
        private static void ParseGlobalNodes(XElement style, ObjectId tableStyleId)
        {
            // Handles the Style node's own children: margins, background for both rows, and
            // transparency stored as XData. It runs before GetTableStyle, so any per-row FillColor
            // applied later replaces this background.
            if (tableStyleId == ObjectId.Null || null == style)
            {
                return;
            }

            double colMargin = 0.0;
            double rowMargin = 0.0;
            // 255 is the transparency stored when the value is missing or invalid.
            byte transparency = 255;

            string strBackgroundColor = GetStringValue(style.Element(LegendStyle_Node_BackgroundColor));
            string strHorizontalMargin = GetStringValue(style.Element(LegendStyle_Node_HorizontalMargin));
            string strVerticalMargin = GetStringValue(style.Element(LegendStyle_Node_VerticalMargin));
            string strTransparency = GetStringValue(style.Element(LegendStyle_Node_Transparency));

            // The style is opened through the working database, so the id must belong to it.
            Database db = HostApplicationServices.WorkingDatabase;
            {
                using (Transaction trans = db.TransactionManager.StartTransaction())
                {
                    TableStyle tStyle = (TableStyle)trans.GetObject(tableStyleId, OpenMode.ForWrite);

                    // A missing margin element gives "", which fails TryParse, so an absent margin
                    // is logged just like an invalid one.
                    if (double.TryParse(strHorizontalMargin, out colMargin))
                    {
                        tStyle.HorizontalCellMargin = colMargin;
                    }
                    else
                    {
                        Utils.WriteLine(Resources.InvalidHorizontalMargin);
                    }
                    if (double.TryParse(strVerticalMargin, out rowMargin))
                    {
                        tStyle.VerticalCellMargin = rowMargin;
                    }
                    else
                    {
                        Utils.WriteLine(Resources.InvalidVerticalMargin);
                    }

                    #region Background color
                    if (!string.IsNullOrWhiteSpace(strBackgroundColor))
                    {
                        Color acColor = GetColor(strBackgroundColor);
                        if (null != acColor)
                        {
                            // OR-ing the two RowType flags sets the title and data rows in one
                            // call.
                            tStyle.SetBackgroundColor(acColor, (int)(RowType.TitleRow | RowType.DataRow));
                        }
                    } 
                    #endregion

                    // An empty value keeps 255 without a message. Text outside 0–255, such as
                    // "300", fails byte.TryParse, which sets the out value to 0, so it is reset to
                    // 255 after logging.
                    if (!string.IsNullOrWhiteSpace(strTransparency) && !byte.TryParse(strTransparency, out transparency))
                    {
                        Utils.WriteLine(Resources.InvalidTransparency);
                        transparency = 255;
                    }

                    // XData must start with the registered application name; SetXData registers it
                    // when needed and assigns this buffer, which holds the name and a 16-bit
                    // integer, as the style's XData.
                    using (ResultBuffer resultBuffer = new ResultBuffer())
                    {
                        resultBuffer.Add(new TypedValue((int)DxfCode.ExtendedDataRegAppName, XDATA_LEGEND_TRANSPARENCY));
                        resultBuffer.Add(new TypedValue((int)DxfCode.ExtendedDataInteger16, transparency));
                        LegendStyleParser.SetXData(tableStyleId, XDATA_LEGEND_TRANSPARENCY, resultBuffer);
                    }
                    trans.Commit();
                }
            }
        }

        /// <summary>
        /// Gets the TableStyle ObjectId from the selected xml Style file
        /// </summary>
        /// <param name="xmlPath">String path to the XML Path</param>
        /// <returns></returns>
        public static ObjectId GetTableStyleId(string xmlPath)
        {           
            // Returns ObjectId.Null, after logging, when LegendStyle, Style or Name is missing or
            // the name is blank. Errors from opening the file or from malformed XML are not caught
            // here and reach the caller.
            ObjectId tableStyleId = ObjectId.Null;
            using (Stream stream = File.Open(xmlPath, FileMode.Open, FileAccess.Read))
            {
                XmlReaderSettings readerSettings = new XmlReaderSettings();
                // DTDs are skipped and no resolver is set, so no external resources are fetched
                // while the file is read.
                readerSettings.DtdProcessing = DtdProcessing.Ignore;
                readerSettings.XmlResolver = null;
                XDocument xDoc;
                using (XmlReader reader = XmlReader.Create(stream, readerSettings))
                {
                    xDoc = XDocument.Load(reader);
                }
                XElement rootNode = xDoc.Root;
                XElement legendStyle = rootNode.Element(LegendStyle_Node_LegendStyle);
                if (null == legendStyle)
                {
                    Utils.WriteLine(Resources.NoLegendStyleNode);
                    return tableStyleId;
                }

                XElement styleNode = legendStyle.Element(LegendStyle_Node_Style);

                if (null == styleNode)
                {
                    Utils.WriteLine(Resources.NoStyleNode);
                    return tableStyleId;
                }
                XElement styleNameNode = styleNode.Element(LegendStyle_Node_Name);
                if (null == styleNameNode)
                {
                    Utils.WriteLine(Resources.InvalidStyleName);
                    return tableStyleId;
                }
                
                // Reads the same Name element just checked above.
                string tsName = styleNode.Element(LegendStyle_Node_Name).Value;

                if (string.IsNullOrWhiteSpace(tsName))
                {
                    Utils.WriteLine(Resources.InvalidStyleName);
                    return tableStyleId;
                }

                var db = Utils.ActiveDocument.Database;
                // PLE style with the same name already exists, first delete it.
                using (Transaction trans = db.TransactionManager.StartTransaction())
                {
                    DBDictionary tsd = (DBDictionary)trans.GetObject(db.TableStyleDictionaryId, OpenMode.ForWrite);
                    TableStyle tStyle = new TableStyle();

                    // On a name clash, a name found in LegendHelper.BuildInLegendStyles keeps its
                    // existing style and the import gets a unique name instead. Any other existing
                    // style of that name is removed and replaced, e.g. importing "Roads" again
                    // replaces the earlier "Roads".
                    if (tsd.Contains(tsName))
                    {
                        if (LegendHelper.BuildInLegendStyles.Contains(tsName))
                        {
                            tsName = GetUniqueTableStyleName(tsName, tsd);
                        }
                        else
                        {
                            tsd.Remove(tsName);
                        }
                    }
                    // SetAt stores the new style in the dictionary and returns its id.
                    // AddNewlyCreatedDBObject hands the object to the transaction, and the commit
                    // must happen before the steps below reopen the style by id.
                    tableStyleId = tsd.SetAt(tsName, tStyle);
                    tStyle.Name = tsName;
                    trans.AddNewlyCreatedDBObject(tStyle, true);
                    trans.Commit();
                }

                // Global settings go first so that per-row fill colours from the cell styles can
                // override the shared background.
                ParseGlobalNodes(styleNode, tableStyleId);
                
                XElement cellStyleNodes = styleNode.Element(LegendStyle_Node_CellStyles);
                // The early returns below leave the new style in the drawing with only its global
                // settings, and skip both the cell styling and the MRU entry.
                if (null == cellStyleNodes)
                {
                    Utils.WriteLine(Resources.NoCellStyleNode);
                    return tableStyleId;
                }

                IEnumerable<XElement> cellStyles = cellStyleNodes.Elements(LegendStyle_Node_CellStyle);
                if (null == cellStyles || cellStyles.Count() == 0)
                {
                    Utils.WriteLine(Resources.NoCellStyleNode);
                    return tableStyleId;
                }

                // Text style records are created and assigned before the per-row colours, heights,
                // borders and alignment are applied.
                ApplyTextStyles(tableStyleId, cellStyles);
                GetTableStyle(cellStyles, tableStyleId);
                AddNewStyleToMRU(tableStyleId, tsName, xmlPath);
            }
            return tableStyleId;
        }

        /// <summary>
        /// Relies on the caller passing a non-empty collection, since GetTextStyles returns null
        /// for an empty one. Each row type gets the text style record created for it.
        /// </summary>
        private static void ApplyTextStyles(ObjectId tableStyleId, IEnumerable<XElement> cellStyles)
        {
            if(tableStyleId.IsNull || null == cellStyles)
            {
                return;
            }
            Dictionary<int, ObjectId> textStyles = GetTextStyles(cellStyles);
            using(Transaction trans = tableStyleId.Database.TransactionManager.StartTransaction())
            {
                TableStyle tableStyle = (TableStyle)trans.GetObject(tableStyleId, OpenMode.ForWrite);
                foreach(KeyValuePair<int, ObjectId> textStyle in textStyles)
                {
                    tableStyle.SetTextStyle(textStyle.Value, textStyle.Key);
                }
                trans.Commit();
            }
        }

        /// <summary>
        /// Passes the style id with a temporary in-memory Database to
        /// PrintLayoutElementHelper.GetInsertedTableId. If that yields a table, the two-argument
        /// GetTableStyleId finds the style by name in that table's database and lays out sample
        /// rows. A preview view model is then generated and added to the legend MRU list. Any null
        /// result stops the work quietly, and the temporary database is disposed at the end.
        /// </summary>
        public static void AddNewStyleToMRU(ObjectId tableStyleId, String styleName, String xmlPath = null)
        {
            ObjectIdCollection tableIdCollection = new ObjectIdCollection();
            tableIdCollection.Add(tableStyleId);
            using (var tempDb = new Database())
            {
                var tableId = PrintLayoutElementHelper.GetInsertedTableId(tableIdCollection, tempDb);
                if (tableId.IsNull)
                {
                    return;
                }
                var tempTableStyleId = GetTableStyleId(styleName, tableId);
                if (tempTableStyleId.IsNull)
                {
                    return;
                }
                var elementVM = PrintLayoutElementHelper.GenerateLegendPreview(tempTableStyleId, tableId, tableStyleId, xmlPath);
                if (null != elementVM)
                {
                    PrintLayoutElementHelper.AddToMru(elementVM, PrintLayoutElementType.Legend);
                }
            }
        }

        #endregion
        #region Set Methods

        /// <summary>
        /// XData can only carry a registered application name, so the name is added to the working
        /// database's RegAppTable first if it is absent. The object is opened for write in the same
        /// transaction, and the buffer is assigned to its XData.
        /// </summary>
        public static void SetXData(ObjectId entId, string applicationName, ResultBuffer xData)
        {
            var db = HostApplicationServices.WorkingDatabase;
            using (var trans = db.TransactionManager.StartTransaction())
            {
                RegAppTable appTab = trans.GetObject(db.RegAppTableId, OpenMode.ForWrite) as RegAppTable;
                if (!appTab.Has(applicationName))
                {
                    var newRecord = new RegAppTableRecord();
                    newRecord.Name = applicationName;
                    appTab.Add(newRecord);
                    trans.AddNewlyCreatedDBObject(newRecord, true);
                }

                DBObject dBObject = trans.GetObject(entId, OpenMode.ForWrite);
                if (null != dBObject)
                {
                    dBObject.XData = xData;
                }

                trans.Commit();
            }
        }

        /// <summary>
        /// Gets the XData of an entity
        /// </summary>
        /// <param name="entId"></param>
        /// <param name="applicationName"></param>
        /// <returns></returns>
        public static ResultBuffer GetXData(ObjectId entId, string applicationName)
        {
            var db = HostApplicationServices.WorkingDatabase;
            ResultBuffer resultBuffer = null;
            using (var trans = db.TransactionManager.StartTransaction())
            {
                DBObject dBObject = trans.GetObject(entId, OpenMode.ForRead);
                resultBuffer = dBObject.GetXDataForApplication(applicationName);
                trans.Commit();
            }
            return resultBuffer;
        }

        #endregion

        #region Create Methods

        /// <summary>
        /// Generates a Dictionary that stores a mapping between Row Type and TextStyleId for all TextStyles that need to be applied to a TableStyle
        /// </summary>
        /// <param name="cellStyles">A Collection of CellStyles in a TableStyle to parse</param>
        /// <returns>If cellStyles is null or empty, this function returns null
        /// Otherwise, this function returns a Dictionary mapping Row Type to TextStyleId for every TextStyle in cellStyles
        /// </returns>
        private static Dictionary<int,ObjectId> GetTextStyles(IEnumerable<XElement> cellStyles)
        {
            if (cellStyles == null || cellStyles.Count() == 0)
            {
                return null;
            }
            Dictionary<int, ObjectId> rowTypeToNewTextStyleDict = new Dictionary<int, ObjectId>();
            var db = HostApplicationServices.WorkingDatabase;
            using (Transaction trans = db.TransactionManager.StartTransaction())
            {
                //Make a template TextStyleTableRecord for use below
                TextStyleTable tst = (TextStyleTable)trans.GetObject(db.TextStyleTableId, OpenMode.ForWrite);
                SymbolTableEnumerator enumerator = tst.GetEnumerator();
                TextStyleTableRecord templateRecord = null;
                if (null != enumerator)
                {
                    if(enumerator.MoveNext())
                    {
                        templateRecord = (TextStyleTableRecord)trans.GetObject(enumerator.Current, OpenMode.ForRead);
                    }
                }
                // The check reads the live table, and each new record is added before the next
                // loop pass, so two cell styles with the same Name still get different record
                // names.
                Func<string, bool> testNameDuplication = delegate(string testName) { return tst.Has(testName); };
                foreach (XElement cellStyle in cellStyles)
                {
                    string cellType = string.Empty;
                    string fontName = string.Empty;
                    bool isBold = false;
                    bool isItalic = false;
                    cellType = GetStringValue(cellStyle.Element(LegendStyle_Node_CellType));
                    int rowType = GetRowType(cellType);
                    TextStyleTableRecord newTextStyle = new TextStyleTableRecord();
                    // If the table yields no first record, the new record keeps
                    // TextStyleTableRecord defaults.
                    if (null != templateRecord)
                    {
                        newTextStyle.CopyFrom(templateRecord);
                    }
                    newTextStyle.Name = Utils.GetUniqueDisplayName(GetStringValue(cellStyle.Element(LegendStyle_Node_Name)),
                        testNameDuplication);

                    XElement textNode = cellStyle.Element(LegendStyle_Node_Cell_Text);
                    if (null != textNode)
                    {
                        XElement styleElement = textNode.Element(LegendStyle_Node_Cell_Text_Style);
                        if (null != styleElement)
                        {
                            fontName = GetStringValue(styleElement.Element(LegendStyle_Node_Cell_Text_Style_Font));
                            isBold = GetBool(styleElement.Element(LegendStyle_Node_Cell_Text_Style_Bold));
                            isItalic = GetBool(styleElement.Element(LegendStyle_Node_Cell_Text_Italic));
                            IEnumerable<string> availableFonts = FontFamily.Families.Select(fontfam => fontfam.Name);
                            // An empty or uninstalled font name, compared case-sensitively, is
                            // replaced by the first entry of FontFamily.Families.
                            if (!availableFonts.Contains(fontName))
                            {
                                fontName = availableFonts.First();
                            }
                            // Charset and pitch-and-family are both passed as 0; only typeface,
                            // bold and italic come from the XML.
                            FontDescriptor descriptor = new FontDescriptor(fontName, isBold, isItalic, 0, 0);
                            newTextStyle.Font = descriptor;
                        }
                    }
                    // Add gives the record its ObjectId, which is read on the next lines after the
                    // transaction takes ownership of it.
                    tst.Add(newTextStyle);
                    trans.AddNewlyCreatedDBObject(newTextStyle, true);
                    // Each row type may appear only once. A second node with the same Type, or two
                    // unknown Types both giving 0, makes Dictionary.Add throw, and the uncommitted
                    // transaction is rolled back when disposed.
                    rowTypeToNewTextStyleDict.Add(rowType, newTextStyle.ObjectId);
                }
                trans.Commit();
            }
            return rowTypeToNewTextStyleDict;
        }

        /// <summary>
        /// Create a temporary TableStyle for the argument TableStyleId (this is a mock TableStyle)
        /// </summary>
        /// <param name="styleName">The name of the StyleName</param>
        /// <param name="tableId">The ObjectID of the table in the drawing whose styleName is styleName</param>
        /// <returns>A temporary TableStyle, built from the StyleName</returns>
        public static ObjectId GetTableStyleId(string styleName, ObjectId tableId)
        {
            if (String.IsNullOrWhiteSpace(styleName) || tableId.IsNull)
            {
                return ObjectId.Null;
            }

            var tableStyleId = ObjectId.Null;
            var db = tableId.Database;
            using (Transaction trans = db.TransactionManager.StartTransaction())
            {
                DBDictionary tsd = (DBDictionary)trans.GetObject(db.TableStyleDictionaryId, OpenMode.ForRead);
                tableStyleId = (tsd.GetAt(styleName));
                Table table = (Table)trans.GetObject(tableId, OpenMode.ForWrite);

                table.TableStyle = tableStyleId;
                table.Columns[0].Width = 30;               
                table.Rows[0].Style = "_TITLE";
                table.Cells[0, 0].Value = ReservedStringEnumType.Title.ToString();
                table.Cells[0, 0].TextHeight = 5;
                table.Rows[0].Height = 8.0;
               
                table.InsertRows(1, 4, (int)RowType.DataRow);
                table.Cells[1, 0].Style = "_DATA";
                table.InsertRows(2, 4, (int)RowType.DataRow);
                table.Cells[2, 0].Style = "_DATA";
                trans.Commit();
            }
            return tableStyleId;
        }

        /// <summary>
        /// Uniqueness is checked against the table style dictionary, so the returned name is not
        /// yet a key there.
        /// </summary>
        public static string GetUniqueTableStyleName(string name, DBDictionary tst)
        {
            Func<string, bool> testNameDuplication = delegate(string testName) { return tst.Contains(testName); };
            return Utils.GetUniqueDisplayName(name, testNameDuplication);
        }

        /// <summary>
        /// To get actual color when the color is ByLayer or ByBlock
        /// </summary>
        /// <param name="color"></param>
        /// <param name="entity"></param>
        public static void GetEntityColor(ref Color color, Entity entity = null)
        {
            if (color.IsByBlock || color.IsByLayer)
            {
                if (null != entity && null != entity.Database)
                {
                    using (OpenCloseTransaction trans = entity.Database.TransactionManager.StartOpenCloseTransaction())
                    {
                        if (color.IsByBlock)
                        {
                            // The entity is used directly when it is a BlockReference; otherwise
                            // entity.BlockId is opened and used only if it is a BlockReference.
                            BlockReference blockRef = entity as BlockReference;
                            if (null == blockRef)
                            {
                                blockRef = trans.GetObject(entity.BlockId, OpenMode.ForRead) as BlockReference;
                            }
                            if (null != blockRef)
                            {
                                color = blockRef.Color;
                            }

                        }
                        if (color.IsByLayer)
                        {
                            LayerTableRecord layer = (LayerTableRecord)trans.GetObject(entity.LayerId, OpenMode.ForRead);
                            color = layer.Color;
                        }
                        trans.Commit();
                    }
                }
            }
        }    

        /// <summary>
        /// Get Hexadecimal color string from Autocad color
        /// Colors are stored in cellStyle as hexadecimal instead of html strings (i.e. #ffffff for white)
        /// Because hex = "0xffffff" is not a valid HTML string, not as convenient as hex = "#ffffff"
        /// Here we replace the front "0x"(HEX) with "#"(RGB)
        /// </summary>
        /// <param name="acColor">AutoCAD color</param>
        /// <returns>Hexadecimal string of color with a "0x" prepended instead of "#"</returns>
        public static string GetColorStringFromAcColor(Color acColor)
        {
            string colorString = string.Empty;
            if (null != acColor)
            {
                colorString = WpfUtils.AcadColor2MediaColor(acColor).ToString().Replace("#", "0x");
            }
            return colorString;
        }

        #endregion

        #region Export Legend Style Methods

        /// <summary>
        /// Opens a save dialog in the sample legend style folder, with the view model's suggested
        /// name as the default file name. The style name written into the file is the text after
        /// the last backslash, with every ".xml" removed, so Roads.xml gives "Roads". Errors while
        /// building or saving are caught and ignored, and nothing is reported.
        /// </summary>
        public static void ExportLegendStyle(ObjectId legendObjectId)
        {
            SaveFileDialog sfDialog = new SaveFileDialog();
            sfDialog.Filter = Resources.XmlFilesFilter;
            sfDialog.DefaultExt = ".xml";
            sfDialog.Title = Resources.ExportStyleDlgTitle;
            sfDialog.InitialDirectory = System.IO.Path.GetDirectoryName
                (System.IO.Path.Combine(Utils.GetApplicationDirectory(), LegendStyleDir));

            LegendStyleViewModel legendStyleViewModel = new LegendStyleViewModel(legendObjectId);
            sfDialog.FileName = legendStyleViewModel.NewLegendStyleName;
            if (sfDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                int index = sfDialog.FileName.LastIndexOf(@"\");
                string newLegendName = sfDialog.FileName.Substring(index + 1).Replace(".xml", "");
                try
                {
                    XDocument newXDoc = CreateLegendStyleXDoc(legendStyleViewModel, newLegendName);
                    newXDoc.Save(sfDialog.FileName);
                }
                catch (Exception)
                {}
            }
        }

        /// <summary>
        /// Builds the skeleton PrintLayoutStyle &gt; LegendStyle &gt; Style with the global values
        /// and an empty CellStyles element, declaring the xsi namespace for the schemaLocation
        /// attribute. GetCellStyles then fills in the cell style nodes.
        /// </summary>
        private static XDocument CreateLegendStyleXDoc(LegendStyleViewModel legendStyleVM, string newLegendName)
        {
            XNamespace srcNS1 = XNamespace.Get("http://www.w3.org/2001/XMLSchema-instance");
            XNamespace srcNS2 = XNamespace.Get(LegendStyleParser.Location);
            XDocument newXDoc = new XDocument(
                new XComment(Resources.LegendStyleComment),
                new XElement(PrintLayoutStyle,
                        new XAttribute(XNamespace.Xmlns + "xsi", srcNS1),
                        new XAttribute(srcNS1 + SchemaLocation, srcNS2),
                        new XElement(LegendStyle_Node_LegendStyle,
                            new XAttribute(ElementType, Legend),
                            new XElement(LegendStyle_Node_Style, 
                                new XElement(LegendStyle_Node_Name, newLegendName),
                                new XElement(LegendStyle_Node_BackgroundColor, legendStyleVM.StrBackgroundColor),
                                new XElement(LegendStyle_Node_Transparency, legendStyleVM.Transparency),
                                new XElement(LegendStyle_Node_HorizontalMargin, legendStyleVM.HorizontalCellMargin),
                                new XElement(LegendStyle_Node_VerticalMargin,legendStyleVM.VerticalCellMargin),
                                new XElement(LegendStyle_Node_CellStyles)
                            )
                        )
                    )
                );            
            // The declaration carries version 1.0, utf-8 encoding and a standalone value of
            // "true".
            newXDoc.Declaration = new XDeclaration("1.0", "utf-8", "true");
            //Create the CellStyles Node
            GetCellStyles(legendStyleVM, newLegendName, newXDoc);
            return newXDoc;
        }

        /// <summary>
        /// Writes the title cell style first and then the data cell style. A cell style whose name
        /// already equals the legend name, ignoring case, keeps that name. Otherwise the name
        /// becomes the legend name plus a suffix, e.g. legend "Roads" gives "Roads Title Cell
        /// Style" and "Roads Data Cell Style".
        /// </summary>
        private static void GetCellStyles(LegendStyleViewModel legendStyleVM, string newLegendName, XDocument legendStyle)
        {
            if (null == legendStyleVM || string.IsNullOrWhiteSpace(newLegendName) || null == legendStyle)
            {
                return;
            }

            // Element calls chain without null checks, so this only works on the skeleton made by
            // CreateLegendStyleXDoc.
            XElement cellStyles = legendStyle.Element(PrintLayoutStyle)
                .Element(LegendStyle_Node_LegendStyle)                
                .Element(LegendStyle_Node_Style)
                .Element(LegendStyle_Node_CellStyles);

            if (null == cellStyles)
            {
                return;
            }
            
            string newTitleName = string.Equals(newLegendName, legendStyleVM.TitleCellStyle.CellName, StringComparison.InvariantCultureIgnoreCase) ? 
                legendStyleVM.TitleCellStyle.CellName : newLegendName + Title_Cell_Style;
            AppendCellStyleNode(legendStyleVM.TitleCellStyle, newTitleName, cellStyles);

            string newDataName = string.Equals(newLegendName, legendStyleVM.DataCellStyle.CellName, StringComparison.InvariantCultureIgnoreCase) ?
                legendStyleVM.DataCellStyle.CellName : newLegendName + Data_Cell_Style;
            AppendCellStyleNode(legendStyleVM.DataCellStyle, newDataName, cellStyles);
        }

        /// <summary>
        /// Any exception from GetCellStyle, such as one caused by a null cellStyle, is caught and
        /// ignored, so a failing title cell does not stop the data cell from being written.
        /// </summary>
        private static void AppendCellStyleNode(CellStyle cellStyle, string cellName, XElement cellStylesNode)
        {
            if (string.IsNullOrWhiteSpace(cellName) || null == cellStylesNode)
            {
                return;
            }
            try
            {
                XElement titleCellStyle = GetCellStyle(cellStyle, cellName);
                if (null != titleCellStyle)
                {
                    cellStylesNode.Add(titleCellStyle);
                }
            }
            catch (Exception)
            { }
        }

        /// <summary>
        /// Writes the same element names that the import path reads by name, so element order does
        /// not matter on import. The Type text must be exactly "Title" or "Data" for GetRowType to
        /// match it. If the bold, italic and visibility values are bools, XElement writes them as
        /// "true"/"false", which GetBool and bool.TryParse both read back correctly.
        /// </summary>
        public static XElement GetCellStyle(CellStyle cellStyle, string cellName)
        {
            if (string.IsNullOrWhiteSpace(cellName))
            {
                return null;
            }

            XElement cellStyleElement = new XElement(
                LegendStyle_Node_CellStyle, 
                    new XElement(LegendStyle_Node_Name, cellName),
                    new XElement(LegendStyle_Node_CellType, cellStyle.CellType),
                    new XElement(LegendStyle_Node_Cell_Alignment, cellStyle.CellAlignment),
                    new XElement(LegendStyle_Node_Cell_FillColor, cellStyle.CellFillColor),
                    new XElement(LegendStyle_Node_Cell_Text, 
                        new XElement(LegendStyle_Node_Cell_Text_Height, cellStyle.TextHeight),
                        new XElement(LegendStyle_Node_Cell_Text_Color, cellStyle.TextColor),
                        new XElement(LegendStyle_Node_Cell_Text_Style, 
                            new XElement(LegendStyle_Node_Cell_Text_Style_Font, cellStyle.TextFontName),                            
                            new XElement(LegendStyle_Node_Cell_Text_Style_Bold, cellStyle.TextIsBold),
                            new XElement(LegendStyle_Node_Cell_Text_Italic, cellStyle.TextIsItalic)
                        )                        
                    ),
                    new XElement(LegendStyle_Node_Cell_Borders, 
                        new XElement(LegendStyle_Node_Cell_Borders_LineWeight, cellStyle.BorderLineWeight),
                        new XElement(LegendStyle_Node_Cell_Borders_Color, cellStyle.BorderColor),
                        new XElement(LegendStyle_Node_Cell_Borders_Visibility, cellStyle.BorderVisibility)
                    )
                );
            return cellStyleElement;
        }

        #endregion
    }
}
