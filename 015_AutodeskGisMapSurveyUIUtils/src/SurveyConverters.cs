/*
 * Type converters and editors that let a property grid show and edit SurveyProperty values.
 * StringDataConverter turns typed text into a new SurveyProperty through an overridable Parse
 * step; its subclasses either change Parse or offer a fixed list of choices. DateTimeEditor drops
 * down a calendar instead of taking text. PropertySorterConverter expands a wrapper object and
 * orders its properties by the numbers that GlobalizedCategory and PropertyOrder carry. Every
 * edited value comes back as a new SurveyProperty, which counts as changed.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing.Design;
using System.Globalization;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Autodesk.Gis.Map.Survey.UI.Utils;

namespace Autodesk.Gis.Map.Survey
{
    /// <summary>
    /// Expands an object in the property grid with its properties ordered by category number
    /// (GlobalizedCategory), then PropertyOrder, then name.
    /// </summary>
    public class PropertySorterConverter : ExpandableObjectConverter
    {
        public override bool GetPropertiesSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
        {
            List<PropertyDescriptor> list = new List<PropertyDescriptor>();
            foreach (PropertyDescriptor pd in TypeDescriptor.GetProperties(value, attributes))
                list.Add(pd);
            // Properties sort by category number, then PropertyOrder, then ordinal name, and a
            // property without either attribute counts as 0 for it. For example, Name (order 0),
            // Manufacturer (1) and Version (2) carry no category order, so their PropertyOrder
            // alone decides.
            list.Sort(delegate(PropertyDescriptor a, PropertyDescriptor b)
            {
                int c = CategoryOrder(a).CompareTo(CategoryOrder(b));
                if (c == 0)
                    c = PropertyOrder(a).CompareTo(PropertyOrder(b));
                return c != 0 ? c : string.CompareOrdinal(a.Name, b.Name);
            });
            // Sort with a name array puts those names first, in the array's order, so the returned
            // collection keeps the order the comparison gave.
            return new PropertyDescriptorCollection(list.ToArray()).Sort(list.ConvertAll(p => p.Name).ToArray());
        }

        private static int CategoryOrder(PropertyDescriptor pd)
        {
            GlobalizedCategoryAttribute att = pd.Attributes[typeof(GlobalizedCategoryAttribute)] as GlobalizedCategoryAttribute;
            return att != null ? att.Order : 0;
        }

        private static int PropertyOrder(PropertyDescriptor pd)
        {
            PropertyOrderAttribute att = pd.Attributes[typeof(PropertyOrderAttribute)] as PropertyOrderAttribute;
            return att != null ? att.Order : 0;
        }
    }

    /// <summary>
    /// Shows a SurveyProperty as text and makes a changed SurveyProperty from typed text; empty text
    /// makes a null value.
    /// </summary>
    public class StringDataConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            string text = value as string;
            // Input that is not text goes to the base converter.
            if (text == null)
                return base.ConvertFrom(context, culture, value);
            // Empty text clears the value: it becomes a null SurveyProperty that still counts as
            // changed.
            if (text.Length == 0)
                return new SurveyProperty(true, null);
            return new SurveyProperty(false, Parse(text));
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            // A null value shows as empty text, because SurveyProperty.ToString gives an empty
            // string for it.
            if (destinationType == typeof(string) && value is SurveyProperty)
                return value.ToString();
            return base.ConvertTo(context, culture, value, destinationType);
        }

        /// <summary>The value that the text stands for; throws when the text is no such value.</summary>
        protected virtual object Parse(string text)
        {
            return text;
        }
    }

    /// <summary>A whole number, written with the invariant culture.</summary>
    public class IntDataConverter : StringDataConverter
    {
        protected override object Parse(string text)
        {
            // NumberStyles.Integer allows surrounding white space and a leading sign, so " -7 "
            // parses as -7; text such as "12.5" throws a FormatException.
            return int.Parse(text, NumberStyles.Integer, CultureInfo.InvariantCulture);
        }
    }

    /// <summary>True or false, chosen from a list.</summary>
    public class BooleanDataConverter : StringDataConverter
    {
        public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        public override bool GetStandardValuesExclusive(ITypeDescriptorContext context)
        {
            // Exclusive, so the grid offers only the two listed values and no free text.
            return true;
        }

        public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            // The grid shows both choices through SurveyProperty.ToString, which writes them with
            // the invariant culture.
            return new StandardValuesCollection(new object[] { new SurveyProperty(false, true), new SurveyProperty(false, false) });
        }

        protected override object Parse(string text)
        {
            // bool.Parse ignores case, so typed "true" and "True" both give true.
            return bool.Parse(text);
        }
    }

    /// <summary>One of the strings that the property's CollectionString lists.</summary>
    public class EnumStringConverter : StringDataConverter
    {
        public override bool GetStandardValuesSupported(ITypeDescriptorContext context)
        {
            // The list is offered only when the property carries a CollectionString.
            return Collection(context) != null;
        }

        public override bool GetStandardValuesExclusive(ITypeDescriptorContext context)
        {
            return true;
        }

        public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
        {
            CollectionStringAttribute att = Collection(context);
            ArrayList values = new ArrayList();
            if (att != null)
            {
                // The empty choice is a null SurveyProperty, which shows as empty text.
                if (att.AllowEmpty)
                    values.Add(new SurveyProperty(true, null));
                foreach (string item in att.Values)
                    values.Add(new SurveyProperty(false, item));
            }
            return new StandardValuesCollection(values);
        }

        private static CollectionStringAttribute Collection(ITypeDescriptorContext context)
        {
            if (context == null || context.PropertyDescriptor == null)
                return null;
            return context.PropertyDescriptor.Attributes[typeof(CollectionStringAttribute)] as CollectionStringAttribute;
        }
    }

    /// <summary>Picks a date from a calendar dropped down under the property.</summary>
    public class DateTimeEditor : UITypeEditor
    {
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.DropDown;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            IWindowsFormsEditorService service = provider == null ? null :
                provider.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
            // Without an editor service there is no drop-down to show, so the value stays as it
            // was.
            if (service == null)
                return value;

            DateTime current;
            SurveyProperty prop = value as SurveyProperty;
            // A null value, or text that does not parse as a date under the invariant culture,
            // starts the calendar on today.
            if (prop == null || prop.IsNull || !DateTime.TryParse(prop.ToString(), CultureInfo.InvariantCulture, DateTimeStyles.None, out current))
                current = DateTime.Today;

            using (MonthCalendar calendar = new MonthCalendar())
            {
                calendar.MaxSelectionCount = 1;
                calendar.SetDate(current);
                bool picked = false;
                // Only a date the user actually selects closes the drop-down with a change;
                // closing it any other way leaves picked false, and the old value is returned.
                calendar.DateSelected += delegate { picked = true; service.CloseDropDown(); };
                service.DropDownControl(calendar);
                if (!picked)
                    return value;
                // The picked day keeps the time of day of the old value, or midnight when the
                // calendar started on today.
                return new SurveyProperty(false, calendar.SelectionStart.Date + current.TimeOfDay);
            }
        }
    }
}
