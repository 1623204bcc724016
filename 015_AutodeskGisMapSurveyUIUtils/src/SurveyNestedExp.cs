/*
 * Property-grid wrappers of the objects nested in a survey project: the application that wrote it,
 * its coordinate system and its units. Each wrapper keeps the wrapped object and exposes its
 * values as SurveyProperty properties. These properties read and write the base wrapper's entry of
 * the same name. Their attributes pick the grid's converter and their place in the list
 * (PropertyOrder, used by PropertySorterConverter); for units they also give a fixed set of
 * choices.
 */
using System.ComponentModel;

namespace Autodesk.Gis.Map.Survey.UI.Utils
{
    /// <summary>Base of the wrappers of an object nested in a survey project: holds the wrapped object.</summary>
    public abstract class SurveyNestedExp : SurveyBaseExp
    {
        /// <summary>
        /// The wrapped object, returned as SurveyObject; only the constructor sets it.
        /// </summary>
        private object objToExp;

        protected SurveyNestedExp(object val)
        {
            objToExp = val;
        }

        public override object SurveyObject
        {
            get { return objToExp; }
        }
    }

    /// <summary>Base of the nested wrappers that have a Name, shown as their text.</summary>
    public abstract class SurveyNamedExp : SurveyNestedExp
    {
        protected SurveyNamedExp(object val) : base(val)
        {
        }

        public override string ToString()
        {
            // The row shows the Name value through SurveyProperty.ToString, so a null Name shows
            // as empty text.
            return this["Name"].ToString();
        }

        /// <summary>
        /// PropertyOrder 0 keeps Name ahead of the properties that subclasses number from 1.
        /// </summary>
        [TypeConverter(typeof(StringDataConverter))]
        [ReadOnly(false)]
        [PropertyOrder(0)]
        public SurveyProperty Name
        {
            get { return base["Name"]; }
            set { base["Name"] = value; }
        }
    }

    /// <summary>Property-grid wrapper of the application that wrote a survey project.</summary>
    [TypeConverter(typeof(PropertySorterConverter))]
    public class SurveyApplicationExp : SurveyNamedExp
    {
        public SurveyApplicationExp(object val) : base(val)
        {
        }

        /// <summary>
        /// Numbered from 1 so the application's own values follow Name.
        /// </summary>
        [TypeConverter(typeof(StringDataConverter))]
        [ReadOnly(false)]
        [PropertyOrder(1)]
        public SurveyProperty Manufacturer
        {
            get { return base["Manufacturer"]; }
            set { base["Manufacturer"] = value; }
        }

        [TypeConverter(typeof(StringDataConverter))]
        [ReadOnly(false)]
        [PropertyOrder(2)]
        public SurveyProperty Version
        {
            get { return base["Version"]; }
            set { base["Version"] = value; }
        }
    }

    /// <summary>Property-grid wrapper of the coordinate system of a survey project.</summary>
    [TypeConverter(typeof(PropertySorterConverter))]
    public class SurveyCoordinateSystemExp : SurveyNamedExp
    {
        public SurveyCoordinateSystemExp(object val) : base(val)
        {
        }

        [TypeConverter(typeof(StringDataConverter))]
        [ReadOnly(false)]
        [PropertyOrder(1)]
        public SurveyProperty Description
        {
            get { return base["Description"]; }
            set { base["Description"] = value; }
        }
    }

    /// <summary>Property-grid wrapper of the units of a survey project.</summary>
    [TypeConverter(typeof(PropertySorterConverter))]
    public class SurveyUnitsExp : SurveyNestedExp
    {
        public SurveyUnitsExp(object val) : base(val)
        {
        }

        /// <summary>
        /// Empty text, so the collapsed units row shows no summary next to its label.
        /// </summary>
        public override string ToString()
        {
            return string.Empty;
        }

        [GlobalizedDescription("SurveyUnitsElevationUnitDesc")]
        [TypeConverter(typeof(EnumStringConverter))]
        [CollectionString("meter, kilometer, feet, miles", false)]
        [ReadOnly(false)]
        [PropertyOrder(0)]
        public SurveyProperty ElevationUnit
        {
            get { return base["ElevationUnit"]; }
            set { base["ElevationUnit"] = value; }
        }

        [GlobalizedDescription("SurveyUnitsLinearUnitDesc")]
        [TypeConverter(typeof(EnumStringConverter))]
        [CollectionString("foot, USSurveyFoot, inch, mile, millimeter, centimeter, meter, kilometer", false)]
        [ReadOnly(false)]
        [PropertyOrder(1)]
        public SurveyProperty LinearUnit
        {
            get { return base["LinearUnit"]; }
            set { base["LinearUnit"] = value; }
        }

        [GlobalizedDescription("SurveyUnitsAngularUnitDesc")]
        [TypeConverter(typeof(EnumStringConverter))]
        [CollectionString("radians, grads, \"decimal degrees\", \"decimal dd.mm.ss\"", false)]
        [ReadOnly(false)]
        [PropertyOrder(2)]
        public SurveyProperty AngularUnit
        {
            get { return base["AngularUnit"]; }
            set { base["AngularUnit"] = value; }
        }
    }
}
