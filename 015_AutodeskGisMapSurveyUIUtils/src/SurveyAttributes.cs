using System;
using System.Collections.Generic;
using System.ComponentModel;
using Autodesk.Gis.Map.Survey.Resources;

namespace Autodesk.Gis.Map.Survey
{
    /// <summary>
    /// A category whose name is a survey string id; the order numbers the category for
    /// PropertySorterConverter.
    /// </summary>
    [AttributeUsage(AttributeTargets.All)]
    public class GlobalizedCategoryAttribute : CategoryAttribute
    {
        public GlobalizedCategoryAttribute(string categoryResId) : this(categoryResId, 0) { }

        public GlobalizedCategoryAttribute(string categoryResId, int order) : base(categoryResId)
        {
            Order = order;
        }

        public int Order { get; private set; }

        protected override string GetLocalizedString(string value)
        {
            string text = LocalizedStrings.GetString(value);
            return string.IsNullOrEmpty(text) ? value : text;
        }
    }

    /// <summary>The place of a property inside its category (see PropertySorterConverter).</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class PropertyOrderAttribute : Attribute
    {
        public PropertyOrderAttribute(int order) { Order = order; }

        public int Order { get; private set; }
    }

    /// <summary>
    /// The choices of a property as a comma separated list (an entry may be quoted to hold
    /// spaces); allowEmpty adds an empty choice that clears the value.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class CollectionStringAttribute : Attribute
    {
        public CollectionStringAttribute(string values) : this(values, true) { }

        public CollectionStringAttribute(string values, bool allowEmpty)
        {
            AllowEmpty = allowEmpty;
            List<string> items = new List<string>();
            foreach (string item in values.Split(','))
            {
                string text = item.Trim().Trim('"');
                if (text.Length > 0)
                    items.Add(text);
            }
            Values = items.ToArray();
        }

        public string[] Values { get; private set; }

        public bool AllowEmpty { get; private set; }
    }
}
