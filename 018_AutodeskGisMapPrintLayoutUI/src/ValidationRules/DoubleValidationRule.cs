/*
 * WPF validation rule that accepts a value only when it parses as a double within MinValue and
 * MaxValue, both inclusive; otherwise it reports ErrorContent.
 */
using System;
using System.Windows.Controls;

namespace Autodesk.Gis.Map.PrintLayout.UI.ValidationRules
{
    class DoubleValidationRule : ValidationRule
    {
        /// <summary>
        /// Without arguments, the range is double.MinValue to double.MaxValue and the error content
        /// is empty.
        /// </summary>
        public DoubleValidationRule()
            : this(double.MinValue, double.MaxValue, string.Empty)
        { }

        public DoubleValidationRule(double min, double max, string errorContent)
        {
            this.MinValue = min;
            this.MaxValue = max;
            this.ErrorContent = errorContent;
        }

        public double MinValue { get; set; }
        public double MaxValue { get; set; }
        public string ErrorContent { get; set; }

        public override ValidationResult Validate(object value, System.Globalization.CultureInfo cultureInfo)
        {
            string valueString = value as string;
            valueString.Trim();
            double valueDouble = 0;
            // For example, with MinValue 0 and MaxValue 100, "100" is valid, while "150" and "abc"
            // yield ErrorContent.
            if (double.TryParse(valueString, out valueDouble)
                && valueDouble >= MinValue && valueDouble <= MaxValue)
            {
                return ValidationResult.ValidResult;
            }
            return new ValidationResult(false, this.ErrorContent);
        }
    }
}
