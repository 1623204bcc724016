using System;
using System.ComponentModel;
using System.Globalization;

namespace Autodesk.Gis.Map.Survey.UI.Utils
{
    /// <summary>
    /// One value of a survey object as the property grid edits it: the value, whether it is null,
    /// and whether it was changed since it was read (so that Save writes it back).
    /// </summary>
    [TypeConverter(typeof(StringDataConverter))]
    public class SurveyProperty
    {
        private object value;
        private bool isNull;
        private bool isDirty;

        /// <summary>A null value that has not been changed.</summary>
        public SurveyProperty()
        {
            isNull = true;
        }

        /// <summary>A new value: it counts as changed until it is saved.</summary>
        public SurveyProperty(bool isNull, object value)
        {
            this.isNull = isNull || value == null;
            this.value = this.isNull ? null : value;
            isDirty = true;
        }

        public bool IsNull
        {
            get { return isNull; }
        }

        public object Value
        {
            get { return value; }
            set
            {
                this.value = value;
                isNull = value == null;
                isDirty = true;
            }
        }

        public bool IsDirty
        {
            get { return isDirty; }
            set { isDirty = value; }
        }

        public override string ToString()
        {
            return isNull ? string.Empty : Convert.ToString(value, CultureInfo.InvariantCulture);
        }
    }

    /// <summary>
    /// A property-grid wrapper of a survey object (SurveyBaseExp and its nested wrappers).
    /// </summary>
    public interface ISurveyBase
    {
        object SurveyObject { get; }
        void Save();
        void SetReadOnlyObject(bool isReadOnly);
    }
}
