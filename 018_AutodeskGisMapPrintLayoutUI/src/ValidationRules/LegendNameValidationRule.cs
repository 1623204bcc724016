/*
 * Rejects legend titles that Utils.InvalidLegendTitle flags, as well as titles that are null,
 * empty or whitespace.
 */
using System.Windows.Controls;
using System.Globalization;

namespace Autodesk.Gis.Map.PrintLayout.UI.ValidationRules
{
    class LegendNameValidationRule : ValidationRule 
    {
        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            // A value that isn't a string throws an InvalidCastException here. A null value
            // reaches InvalidLegendTitle before the whitespace check.
            string s = (string)value;

            //short-circuit operator, so have to do a check of either case
            if (Utils.InvalidLegendTitle(s) || string.IsNullOrWhiteSpace(s))
                return new ValidationResult(false, Properties.Resources.InvalidLegendTitle);

            return ValidationResult.ValidResult;
        }
    }
}
