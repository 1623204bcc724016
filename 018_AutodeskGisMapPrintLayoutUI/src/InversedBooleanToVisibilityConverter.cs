/*
 * Maps a boolean to WPF visibility in reverse: true collapses the element and false shows it.
 * Converting back is not supported and throws.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace Autodesk.Gis.Map.PrintLayout.UI
{
    [ValueConversion(typeof(bool), typeof(Visibility))]
    public class InversedBooleanToVisibilityConverter : IValueConverter
    {
        object IValueConverter.Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // The value is unboxed directly, so a null or non-bool value throws. The parameter and
            // culture are ignored.
            return (bool)value ? Visibility.Collapsed : Visibility.Visible;
        }

        object IValueConverter.ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
