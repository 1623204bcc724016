/*
 * Holds the editable scale bar settings. The division value and scale ratio are stored only as
 * text, and their double properties parse that text and fall back to 1.0. Units are limited to the
 * static SupportedUnits list, which backs both the UnitsList view and IsValidUnits. ValidateData
 * combines these checks before the values are used. A converter maps the interactive mode to a
 * checkbox-style boolean.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Globalization;
using Autodesk.Gis.Map.PrintLayout.UI.Properties;
using static Autodesk.Gis.Map.Platform.Internal.AcMapScaleBar;
using Autodesk.Gis.Map.PrintLayout.UI.ValidationRules;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.PrintLayout.UI.Controls;
using System.Windows.Data;

namespace Autodesk.Gis.Map.PrintLayout.UI.ViewModels
{
    /// <summary>
    /// ToString returns the label, so a list bound to these pairs shows the localized unit name.
    /// </summary>
    internal class UnitsAndLabelPair
    {
        public UnitsValue Units { get; set; }
        public string UnitsLabel { get; set; }

        public UnitsAndLabelPair(UnitsValue units, string unitsLabel)
        {
            Units = units;
            UnitsLabel = unitsLabel;
        }

        public override string ToString()
        {
            return UnitsLabel;
        }
    }

    public class ScaleBarPropertyViewModel : BaseViewModel
    {
        #region members
        /// <summary>
        /// Both text fields start at "1", the same value the double getters fall back to.
        /// </summary>
        private string _divisionValueString = "1";
        private string _scaleRatioString = "1";
        private UnitsValue _units = UnitsValue.Meters;
        private string _unitsLabel = string.Empty;
        private ScaleBarInteractiveMode _interactiveMode;
        private CollectionView _unitsList;
        #endregion

        #region properties
        public string DivisionValueString
        {
            get { return _divisionValueString; }
            set
            {
                SetValue<string>(ref _divisionValueString, value, "DivisionValueString");
            }
        }

        /// <summary>
        /// Parses the text with the current culture. "2.5" gives 2.5, while "abc" gives 1.0, so
        /// unparsable text reads as a valid value. The setter stores value.ToString() and passes
        /// the name DivisionValue, not DivisionValueString, to SetValue.
        /// </summary>
        public double DivisionValue
        {
            get
            {
                double d = 1.0;
                if (double.TryParse(_divisionValueString, out d))
                    return d;

                return 1.0;
            }
            set { SetValue<string>(ref _divisionValueString, value.ToString(), "DivisionValue"); }
        }

        public string ScaleRatioString
        {
            get { return _scaleRatioString; }
            set
            {
                double val;
                // Text that the rule can't convert is ignored, and the previous string stays in
                // place.
                if (!ScaleRatioValidationRule.TryConvertFromStringToScaleRatio(value, out val))
                    return;

                SetValue<string>(ref _scaleRatioString, value, "ScaleRatioString");

            }
        }

        /// <summary>
        /// Uses the same fallback to 1.0 as DivisionValue when the stored text doesn't convert.
        /// </summary>
        public double ScaleRatio
        {
            get
            {
                double val = 1.0;
                if (ScaleRatioValidationRule.TryConvertFromStringToScaleRatio(_scaleRatioString, out val))
                    return val;

                return 1.0;
            }
            set
            {
                string str;
                // Formats the number back into ratio text through the rule's converter. The string
                // field remains the only storage for the ratio.
                ScaleRatioValidationRule.ConvertFromScaleRatioToString(value, out str, true);
                SetValue<string>(ref _scaleRatioString, str, "ScaleRatio");
            }
        }

        public UnitsValue Units
        {
            get { return _units; }
            set { SetValue<UnitsValue>(ref _units, value, "Units"); }
        }

        public ScaleBarInteractiveMode InteractiveMode
        {
            get { return _interactiveMode; }
            set { SetValue<ScaleBarInteractiveMode>(ref _interactiveMode, value, "InteractiveMode"); }
        }

        public string UnitsLabel
        {
            get { return _unitsLabel; }
            set { SetValue<string>(ref _unitsLabel, value, "UnitsLabel"); }
        }

        public CollectionView UnitsList
        {
            get { return _unitsList; }
        }
        #endregion

        #region ctor
        /// <summary>
        /// Nine supported units, shared by all instances. Their order is the display order in
        /// UnitsList, and IsValidUnits accepts only units listed here.
        /// </summary>
        static readonly List<UnitsAndLabelPair> SupportedUnits = new List<UnitsAndLabelPair>() { 
            new UnitsAndLabelPair(UnitsValue.Inches, Resources.Inches),
            new UnitsAndLabelPair(UnitsValue.Feet, Resources.Feet),
            new UnitsAndLabelPair(UnitsValue.Yards, Resources.Yards),
            new UnitsAndLabelPair(UnitsValue.Miles, Resources.Miles),
            new UnitsAndLabelPair(UnitsValue.Millimeters, Resources.Millimeters),
            new UnitsAndLabelPair(UnitsValue.Centimeters, Resources.Centimeters),
            new UnitsAndLabelPair(UnitsValue.Decimeters, Resources.Decimeters),
            new UnitsAndLabelPair(UnitsValue.Meters, Resources.Meters),
            new UnitsAndLabelPair(UnitsValue.Kilometers, Resources.Kilometers)
        };

        /// <summary>
        /// Fields are assigned directly, which bypasses SetValue and the conversion check in
        /// ScaleRatioString, so the initial strings are not checked here.
        /// </summary>
        public ScaleBarPropertyViewModel(string divisionValueString, string scaleRatioString, UnitsValue units,
            string unitsLabel, ScaleBarInteractiveMode interactiveMode)
            : base()
        {
            _divisionValueString = divisionValueString;
            _scaleRatioString = scaleRatioString;
            _units = units;
            _unitsLabel = unitsLabel;
            _interactiveMode = interactiveMode;
            // Each instance gets its own view over the shared static list.
            _unitsList = new CollectionView(SupportedUnits);
        }
        #endregion

        #region methods
        /// <summary>
        /// The &amp;= chain evaluates every check. Because of the getters' 1.0 fallback, only
        /// values such as "0", "-3", text that parses to NaN or infinity, or an unlisted unit make
        /// this return false.
        /// </summary>
        public bool ValidateData()
        {
            bool isOk = true;
            isOk &= IsValidDouble(DivisionValue);
            isOk &= DivisionValue > 0.0;

            isOk &= IsValidDouble(ScaleRatio);
            isOk &= ScaleRatio > 0.0;

            isOk &= IsValidUnits(Units);

            return isOk;
        }

        public static bool IsValidDouble(double val)
        {
            return (!double.IsNaN(val) && !double.IsInfinity(val));
        }

        /// <summary>
        /// A linear search of the nine SupportedUnits entries.
        /// </summary>
        public static bool IsValidUnits(UnitsValue units)
        {
            foreach (var item in SupportedUnits)
                if (units == item.Units)
                    return true;

            return false;
        }

        /// <summary>
        /// Mirrors the SupportedUnits labels. A unit not covered by the switch returns an empty
        /// string.
        /// </summary>
        public static string GetDefaultUnitsLabel(UnitsValue units)
        {
            string label = string.Empty;

            switch (units)
            {
                case UnitsValue.Inches:
                    label = Resources.Inches;
                    break;

                case UnitsValue.Feet:
                    label = Resources.Feet;
                    break;

                case UnitsValue.Yards:
                    label = Resources.Yards;
                    break;

                case UnitsValue.Miles:
                    label = Resources.Miles;
                    break;

                case UnitsValue.Millimeters:
                    label = Resources.Millimeters;
                    break;

                case UnitsValue.Centimeters:
                    label = Resources.Centimeters;
                    break;

                case UnitsValue.Decimeters:
                    label = Resources.Decimeters;
                    break;

                case UnitsValue.Meters:
                    label = Resources.Meters;
                    break;

                case UnitsValue.Kilometers:
                    label = Resources.Kilometers;
                    break;
            }

            return label;
        }
        #endregion
    }

    /// <summary>
    /// ManualDrag converts to true and any other mode to false. On the way back, true gives
    /// ManualDrag and false gives Picked. Both directions cast without a null check.
    /// </summary>
    [System.Windows.Data.ValueConversion(typeof(ScaleBarInteractiveMode), typeof(Boolean))]
    internal class InteractiveModeToBooleanConverter : IValueConverter
    {
        Object IValueConverter.Convert(Object value, Type targetType,
            Object parameter, CultureInfo culture)
        {
            return (ScaleBarInteractiveMode)value == ScaleBarInteractiveMode.ManualDrag;
        }
        Object IValueConverter.ConvertBack(Object value, Type targetType,
            Object parameter, CultureInfo culture)
        {
            return (bool)value ? ScaleBarInteractiveMode.ManualDrag : ScaleBarInteractiveMode.Picked;
        }
    }
}
