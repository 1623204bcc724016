/*
 * WPF value converter that shows a double as whole-number text and parses text back to a double.
 */
using System;
using System.Windows.Data;

namespace Autodesk.Gis.Map.PrintLayout.UI.Converters
{
    class TransparencyValueConverter
        :IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {            
            double doublevalue = (double)value;
            // The "0" format rounds to the nearest integer, e.g. 37.6 gives "38".
            string stringVal = doublevalue.ToString("0");
            return stringVal;
        }

        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            string stringVal = (string)value;
            double doublevalue = 0;
            // If parsing fails, TryParse leaves 0, so text that is not a number comes back as 0.
            double.TryParse(stringVal, out doublevalue);
            return doublevalue;
        }
    }
}
