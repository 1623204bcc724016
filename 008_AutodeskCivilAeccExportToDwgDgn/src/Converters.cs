/*
 * Value converters for the export tree and dialog bindings: one picks an icon path for a tree
 * node, one negates a bool, and one maps a bool to Visible or Collapsed.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;
using Autodesk.Civil.AeccExportToDwgDgn.ViewModel;

namespace Autodesk.Civil.AeccExportToDwgDgn
{
    /// <summary>
    /// 根据树节点类型返回对应的图标
    /// </summary>
    internal class LayoutImageConverter : IValueConverter
    {
        /// <summary>
        /// The order of the checks matters: a top-level node gets the drawing icon even if
        /// IsModelSpace is also set, and any other node gets the sheet icon. The results are
        /// relative path strings, and any value that is not an ExportTreeViewItem gives null.
        /// </summary>
        public object Convert(object o, Type type, object parameter, CultureInfo culture)
        {
            ExportTreeViewItem item = o as ExportTreeViewItem;
            if (item != null)
            {
                if (item.TopLevel)
                {
                    return "..\\Images\\AcadDWGAssoc.ico";
                }
                if (item.IsModelSpace)
                {
                    return "..\\Images\\AcadModel.ico";
                }
                return "..\\Images\\AcadSheet.ico";
            }
            return null;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }

    /// <summary>
    /// 布尔值取反
    /// </summary>
    internal class BooleanInvertorConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Works both ways because negation undoes itself. The value must be a boxed bool, so
            // null or any other type fails the cast.
            return !(bool)value;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return !(bool)value;
        }
    }

    /// <summary>
    /// 布尔值转换为可见性
    /// </summary>
    internal class BooleanToVisibilityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // False maps to Collapsed, not Hidden, so the element takes no layout space.
            return (bool)value ? Visibility.Visible : Visibility.Collapsed;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
