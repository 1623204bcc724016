using System;
using System.Windows.Controls;
using System.Globalization;

namespace Autodesk.Gis.Map.PrintLayout.UI.ValidationRules
{
    internal class UniqueNameValidationRule : ValidationRule
    {
        private string originalName;

        /// <summary>
        /// This is used to be able to retain the same name
        /// during renaming, or if the original name is null 
        /// during creation, etc. 
        /// </summary>
        public string OriginalName
        {
            get { return originalName; }
            set { originalName = value; }
        }

        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            // Throws on a non-string value; trimming means names differing only by outer spaces
            // are treated as equal.
            string s = (string)value;

            // Remove whitespace at ends of string 
            s = s.Trim();

            if (!Utils.IsValidDisplayMapName(s))
                return new ValidationResult(false, Properties.Resources.InvalidMapName);

            if (Utils.IsDuplicateDisplayMapName(s))
            {
                //allow original name if rename, or new if creation
                if (string.IsNullOrWhiteSpace(OriginalName) ||
                    !OriginalName.Equals(s, StringComparison.InvariantCultureIgnoreCase))
                    return new ValidationResult(false, Properties.Resources.ErrorNameExist);
            }

            return ValidationResult.ValidResult;
        }
    }
}
