using System;
using System.Globalization;
using System.Windows.Controls;

namespace Autodesk.Gis.Map.PrintLayout.UI.ValidationRules
{
    /// <summary>
    /// Accepts a map scale written as a denominator ("2500") or as a ratio ("1:2500", "2:5000").
    /// The scale ratio is the numerator over the denominator (1:2500 is 0.0004) and must be positive
    /// and finite.
    /// </summary>
    public class ScaleRatioValidationRule : ValidationRule
    {
        private const string Prefix = "1:";

        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            double ratio;
            if (TryConvertFromStringToScaleRatio(value as string, out ratio))
                return ValidationResult.ValidResult;
            return new ValidationResult(false, null);
        }

        /// <summary>"2500" becomes "1:2500"; text that already holds a colon is returned trimmed.</summary>
        public static string AddPrefix(string text)
        {
            if (string.IsNullOrWhiteSpace(text)) return text;
            text = text.Trim();
            return text.Contains(":") ? text : Prefix + text;
        }

        /// <summary>
        /// Parses the scale text in the current culture; false for empty text, more than one colon,
        /// a numerator or denominator that is not a positive finite number.
        /// </summary>
        public static bool TryConvertFromStringToScaleRatio(string text, out double scaleRatio)
        {
            scaleRatio = double.NaN;
            if (string.IsNullOrWhiteSpace(text)) return false;
            string[] parts = text.Trim().Split(':');
            if (parts.Length > 2) return false;
            double numerator = 1.0, denominator;
            if (parts.Length == 2 && (!double.TryParse(parts[0], out numerator) || !numerator.IsValid() || numerator <= 0))
                return false;
            if (!double.TryParse(parts[parts.Length - 1], out denominator) || !denominator.IsValid() || denominator <= 0)
                return false;
            scaleRatio = numerator / denominator;
            return scaleRatio.IsValid() && scaleRatio > 0;
        }

        /// <summary>
        /// Writes the scale ratio as its denominator (0.0004 gives "2500"), or with the "1:" prefix when
        /// <paramref name="withoutPrefix"/> is false; false for a ratio that is not positive and finite.
        /// </summary>
        public static bool ConvertFromScaleRatioToString(double scaleRatio, out string text, bool withoutPrefix)
        {
            text = string.Empty;
            if (!scaleRatio.IsValid() || scaleRatio <= 0) return false;
            double denominator = 1.0 / scaleRatio;
            if (!denominator.IsValid()) return false;
            text = denominator.ToString("0.########", CultureInfo.CurrentCulture);
            if (!withoutPrefix) text = Prefix + text;
            return true;
        }
    }
}
