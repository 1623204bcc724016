/*
 * Holds a startup behavior choice and converts that enum to and from per-option booleans. The view
 * model copies the option from the app configuration when it is constructed. The view then changes
 * only this copy, which is written back to the configuration only when SaveStartupOption is
 * called.
 */
using System;
using System.Globalization;
using System.Windows.Data;
using Autodesk.Aec.Content.CatalogEditor.Common;

namespace Autodesk.Aec.Content.CatalogEditor.ViewModel
{
    public class StartupBehaviorOptionViewModel : UIContextBase
    {
        private StartupBehaviorOption startupBehaviorOption;
        private AppConfigStartupOptionViewModel appConfig;

        public StartupBehaviorOptionViewModel(AppConfigStartupOptionViewModel appConfig)
        {
            this.appConfig = appConfig;
            this.startupBehaviorOption = appConfig.StartupBehaviorOption;
        }

        public StartupBehaviorOption StartupOption
        {
            get
            {
                return this.startupBehaviorOption;
            }

            set
            {
                this.startupBehaviorOption = value;
                OnPropertyChanged("StartupOption");
            }
        }

        public void SaveStartupOption()
        {
            appConfig.StartupBehaviorOption = this.StartupOption;
        }
    }

    [ValueConversion(typeof(StartupBehaviorOption), typeof(bool))]
    public class StartupBehaviorOptionToBoolConverter : IValueConverter
    {
        /// <summary>
        /// Compares the value's name with the converter parameter, ignoring case. A value whose
        /// name matches the parameter gives true, any other value gives false, and a missing value
        /// or parameter also gives false.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value == null || parameter == null)
                return false;
            string sValue = value.ToString();
            string sParameter = parameter.ToString();
            return sValue.Equals(sParameter, StringComparison.InvariantCultureIgnoreCase);
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value == null || parameter == null)
                return null;
            bool boolValue = (bool)value;
            string sParameter = parameter.ToString();

            // Only true maps back. The parameter string is then parsed into the target enum type
            // with the case-sensitive Enum.Parse, so it must match a member name exactly, while
            // false gives null.
            if (boolValue)
            {
                return Enum.Parse(targetType, sParameter);
            }
            else
            {
                return null;
            }
        }
    }
}
