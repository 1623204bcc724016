/*
 * Value type grouping a table cell's name, type, alignment and fill, its text styling and its
 * border settings; alignment and colors are kept as strings.
 */
# region refs
using Autodesk.AutoCAD.Colors;
# endregion

namespace Autodesk.Gis.Map.PrintLayout.UI.ViewModels
{
    public struct CellStyle
    {
        internal string CellName;
        internal string CellType;
        internal string CellAlignment;
        internal string CellFillColor;

        internal double TextHeight;
        internal string TextColor;
        internal string TextFontName;
        internal bool TextIsBold;
        internal bool TextIsItalic;

        internal int BorderLineWeight;
        internal string BorderColor;
        internal bool BorderVisibility;
    }

}
