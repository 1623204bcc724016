using System;
using System.Globalization;
using System.Windows.Data;

namespace Autodesk.Gis.Map.PointCloud.UI
{
    /// <summary>
    /// Shows a creation time in the user's current culture.
    /// </summary>
    public class DateTimeToDisplayConverter : IValueConverter
    {
        private static CultureInfo _culture = CultureInfo.CurrentCulture;

        /// <summary>
        /// Reads the culture again after the user changed the regional settings.
        /// </summary>
        public static void SetCultureInfo()
        {
            CultureInfo.CurrentCulture.ClearCachedData();
            _culture = new CultureInfo(CultureInfo.CurrentCulture.Name, true);
        }

        public static string GetLocalTimeStr(DateTime? time)
        {
            return time.HasValue ? time.Value.ToString("g", _culture) : string.Empty;
        }

        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return GetLocalTimeStr(value as DateTime?);
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
