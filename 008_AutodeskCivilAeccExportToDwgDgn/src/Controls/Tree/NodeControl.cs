using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using Autodesk.Civil.AeccExportToDwgDgn.Source;
 
namespace Autodesk.Civil.AeccExportToDwgDgn.Controls.Tree
{
    /// <summary>
    /// Converter that given how deep an element is converts this to a left indent.
    /// </summary>
    internal class LevelToIndentConverter : System.Windows.Data.IValueConverter
    {
        /// <summary>
        /// Each level indents 19 device-independent units, so level 2 gives a left margin of 38.
        /// The input must be a boxed int, or the unboxing throws.
        /// </summary>
        public object Convert(object o, Type type, object parameter,
            System.Globalization.CultureInfo culture)
        {
            return new Thickness((int)o * IndentSize, 0, 0, 0);
        }

        public object ConvertBack(object o, Type type, object parameter,
            System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }

        private const double IndentSize = 19.0;
    }

    /// <summary>
    /// Converter that given whether an element can expand converts this to a visibility.
    /// </summary>
    internal class CanExpandConverter : System.Windows.Data.IValueConverter
    {
        public object Convert(object o, Type type, object parameter,
            System.Globalization.CultureInfo culture)
        {
            // Hidden rather than Collapsed keeps the expander's space, so rows without children
            // stay aligned.
            if ((bool)o)
                return Visibility.Visible;
            else
                return Visibility.Hidden;
        }

        public object ConvertBack(object o, Type type, object parameter,
            System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
