/*
 * WPF value converter between AutoCAD Color and System.Windows.Media.Color, with both directions
 * going through WpfUtils. A null value, or one that is not an AutoCAD Color, is shown as the
 * default map background color.
 */
using System;
using System.Drawing;
using System.Windows.Data;
using Autodesk.AutoCAD.Colors;

namespace Autodesk.Gis.Map.PrintLayout.UI.Converters
{
    class StringToColorConverter
        : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            Autodesk.AutoCAD.Colors.Color ACColor = value as Autodesk.AutoCAD.Colors.Color;
            if (null == ACColor)
            {
                ACColor = Utils.String2AcadColor(Utils.DefaultMapBackgroundColor);
            }
            System.Windows.Media.Color mc = WpfUtils.AcadColor2MediaColor(ACColor);
            return mc;
        }
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            Autodesk.AutoCAD.Colors.Color color = null;
            // Expects a boxed Media Color; the unboxing cast throws for anything else.
            System.Windows.Media.Color mc = (System.Windows.Media.Color)value;
            color = WpfUtils.MediaColor2AcadColor(mc);
            return color;
        }
    }
}
