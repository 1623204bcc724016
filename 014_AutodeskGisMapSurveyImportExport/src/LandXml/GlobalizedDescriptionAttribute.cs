/*
 * Supplies a property description fetched from localized resources by id, so property grids and
 * other DescriptionAttribute readers show translated text.
 */
using System;
using Autodesk.Gis.Map.Survey.Resources;

namespace Autodesk.Gis.Map.Survey.ImportExport.LandXml
{
    [AttributeUsage(AttributeTargets.All)]
    internal class GlobalizedDescriptionAttribute : System.ComponentModel.DescriptionAttribute
    {
        public GlobalizedDescriptionAttribute()
            : base(string.Empty)
        {
        }

        public GlobalizedDescriptionAttribute(string descResId)
        {

            string descriptionStr = LocalizedStrings.GetString(descResId);

            // An unknown or empty resource falls back to the id itself, so the description shows
            // the id instead of nothing.
            if (String.IsNullOrEmpty(descriptionStr))
            {
                descriptionStr = descResId;
            }

            DescriptionValue = descriptionStr;
        }
    }
}
