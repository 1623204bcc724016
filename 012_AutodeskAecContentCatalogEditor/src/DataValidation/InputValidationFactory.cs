/*
 * Picks a validator for text entered for a part attribute, based on the attribute type. Doubles
 * get precision and range checks, integers a digit count, strings a length limit and booleans a
 * parse check. Any other type gets only the required check. The validators form an inheritance
 * chain rooted at RequiredValidation, and every override runs the base Validate first and stops if
 * it fails. After Validate, LastError holds the message for the latest failure, or is empty on
 * success. Double limits come from the attribute's measuring unit type and unit.
 */
using Autodesk.Aec.Content.CatalogEditor.Properties;
using System;
using System.Globalization;

namespace Autodesk.Aec.Content.CatalogEditor.DataValidation
{
    /// <summary>
    /// Class for input validation factory
    /// </summary>
    public class InputValidationFactory
    {
        /// <summary>
        /// Used only for the radian bounds of plus or minus two pi, about 6.2832.
        /// </summary>
        private static double pi = 3.1415926535898;

        /// <summary>
        /// create Input Validator to verify input value
        /// </summary>
        /// <param name="pad">the part attribute definition</param>
        /// <returns>the input validator to verify input value</returns>
        public static IInputValidation CreateInputValidator(CaMgdPartAttributeDefinition pad)
        {
            if (pad == null)
            {
                return null;
            }

            switch (pad.AttributeType)
            {
                // Create Double validator
                case CaMgdContentAttributeType.eDouble:
                    double lowerLimit;
                    double upLimit;
                    GetUnitLimits(pad.UnitType, pad.Unit, out lowerLimit, out upLimit);
                    // Doubles are checked with a size of 20 and 8 decimals, then against the unit
                    // range. For example, in degrees "45.5" becomes "45.50000000" (11 characters),
                    // which fits the size, and 45.5 lies within -360 to 360.
                    return new RangeValidation(pad.IsRequired, lowerLimit, upLimit, 20u, 8u);
                case CaMgdContentAttributeType.eInteger:
                    // An integer may take at most 10 characters, plus one more for a negative
                    // sign.
                    return new SizeValidataion(pad.IsRequired, 10u);
                case CaMgdContentAttributeType.eString:
                    // Strings may be at most 255 characters long.
                    return new StringLengthValidation(pad.IsRequired, 255u);
                case CaMgdContentAttributeType.eBoolean:
                    return new BooleanValidataion(pad.IsRequired);
                default:
                    return new RequiredValidation(pad.IsRequired);
            }
        }

        /// <summary>
        /// The defaults are a lower limit of zero and an upper limit of double.MaxValue. A unit
        /// type not handled below, or an angle or temperature unit not listed, therefore rejects
        /// negative values. Only the outside-system type opens the lower bound to double.MinValue.
        /// </summary>
        private static void GetUnitLimits(CaMgdMeasuringUnitType unitType, int unit, out double limitLower, out double limitUpper)
        {
            limitLower = 0.0;
            limitUpper = double.MaxValue;
            switch (unitType)
            {
                case CaMgdMeasuringUnitType.eOutsideSystem:
                    limitLower = double.MinValue;
                    break;
                case CaMgdMeasuringUnitType.eAngle:
                    // The unit arrives as an int and is cast to CaMgdMeasuringUnit to choose
                    // symmetric angle bounds.
                    switch ((CaMgdMeasuringUnit)unit)
                    {
                        case CaMgdMeasuringUnit.eDegree:
                        case CaMgdMeasuringUnit.eGrad:
                            limitLower = -360;
                            limitUpper = 360;
                            break;

                        case CaMgdMeasuringUnit.eGon:
                        case CaMgdMeasuringUnit.eGrade:
                            limitLower = -400;
                            limitUpper = 400;
                            break;

                        case CaMgdMeasuringUnit.eRadian:
                            limitLower = -2 * pi;
                            limitUpper = 2 * pi;
                            break;

                        case CaMgdMeasuringUnit.eMil6400:
                            limitLower = -6400;
                            limitUpper = 6400;
                            break;
                    }
                    break;

                case CaMgdMeasuringUnitType.eTemperature:

                    limitUpper = double.MaxValue;
                    switch ((CaMgdMeasuringUnit)unit)
                    {
                        case CaMgdMeasuringUnit.eCelsius:
                            // The lower bounds are absolute zero in Celsius and in Fahrenheit. Any
                            // other temperature unit keeps the zero lower bound set above.
                            limitLower = -273.150;
                            break;
                        case CaMgdMeasuringUnit.eFahrenheit:
                            limitLower = -459.67;
                            break;
                    }
                    break;

                default:
                    break;
            }
        }
    }

    #region
    /// <summary>
    /// validator for required value
    /// </summary>
    class RequiredValidation : IInputValidation
    {
        private bool _required;
        protected string _lastError;
        protected string _validValue;
        public RequiredValidation(bool required)
        {
            _required = required;
            _lastError = string.Empty;
        }

        /// <summary>
        /// Clears the previous error first, so a later successful call leaves LastError empty.
        /// Fails only when the field is required and the text is null or empty. Otherwise it
        /// records the raw text as the validated value, which numeric subclasses may overwrite.
        /// </summary>
        public virtual bool Validate(string value)
        {
            _lastError = string.Empty;
            if (IsEmptyInputOnRequired(value))
            {
                _lastError = Resources.MsgInputRequired;
                return false;
            }
            _validValue = value;
            return true;
        }

        public string LastError
        {
            get { return _lastError; }
        }

        public virtual string ValidatedValue
        {
            get { return _validValue; }
        }

        internal bool IsEmptyInputOnRequired(string value)
        {
            return (_required && string.IsNullOrEmpty(value));
        }
    }

    /// <summary>
    /// validator for string length
    /// </summary>
    class StringLengthValidation : RequiredValidation
    {
        protected int _maxLength;
        private string _overflowError;

        public StringLengthValidation(bool required, uint stringLength)
            : base(required)
        {
            _maxLength = (int)stringLength;
            // The message is formatted once here with the limit, for example 255.
            _overflowError = string.Format(Resources.MsgStringLengthOverflow, _maxLength.ToString());
        }

        public override bool Validate(string value)
        {
            // validate required
            if (!base.Validate(value))
            {
                return false;
            }

            // do not check for empty input
            if (!(string.IsNullOrEmpty(value)) && value.Length > _maxLength)
            {
                _lastError = _overflowError;
                _validValue.Remove(_maxLength - 1);
                return false;
            }
            return true;
        }
    }

    /// <summary>
    /// class for Integer Size validation
    /// </summary>
    class SizeValidataion : RequiredValidation
    {
        protected uint _size;
        private string _sizeError;
        protected int _validVal;

        public SizeValidataion(bool required, uint size)
            : base(required)
        {
            _size = size;
            _sizeError = Resources.MsgIntegerSizeOverflow;
        }

        public override bool Validate(string value)
        {
            // validate required
            if (!base.Validate(value))
            {
                return false;
            }

            // do not check empty input
            if (string.IsNullOrEmpty(value))
            {
                return true;
            }

            // integer check.
            if (!int.TryParse(value, NumberStyles.Any, CultureInfo.CurrentCulture.NumberFormat, out _validVal))
            {
                _lastError = Resources.MsgInvalidInteger;
                return false;
            }
            _validValue = _validVal.ToString(CultureInfo.InvariantCulture);

            // size check
            uint size = _validVal >= 0 ? _size : _size + 1;
            if (_validValue.Length > size)
            {
                _lastError = _sizeError;
                return false;
            }
            return true;
        }
    }

    /// <summary>
    /// class for Boolean validation
    /// </summary>
    class BooleanValidataion : RequiredValidation
    {
        protected bool _validVal;

        public BooleanValidataion(bool required)
            : base(required)
        {
        }

        public override bool Validate(string value)
        {
            // validate required
            if (!base.Validate(value))
            {
                return false;
            }

            // do not check for empty input
            if (string.IsNullOrEmpty(value))
            {
                return true;
            }

            // if invalid boolean
            if (!bool.TryParse(value, out _validVal))
            {
                _lastError = Resources.MsgInvalidBoolean;
                return false;
            }

            return true;
        }
    }

    /// <summary>
    /// class for Double validation
    /// </summary>
    class PrecisionValidataion : RequiredValidation
    {
        protected uint _size;
        protected uint _precision;
        private string _precisionError;
        private string _formatString;
        protected double _validVal;

        public PrecisionValidataion(bool required, uint size, uint precision)
            : base(required)
        {
            _size = size;
            _precision = precision;
            _precisionError = Resources.MsgPrecisionErrorFormat;
            // Builds a fixed-point format such as "f8", so each parsed value is rewritten with
            // exactly that many digits after the point.
            _formatString = string.Format("f{0}", precision);
        }

        public override bool Validate(string value)
        {
            // validate required
            if (!base.Validate(value))
            {
                return false;
            }

            // do not check for empty input
            if (string.IsNullOrEmpty(value))
            {
                return true;
            }

            // double check.
            if (!double.TryParse(value, NumberStyles.Any, CultureInfo.CurrentCulture.NumberFormat, out _validVal))
            {
                _lastError = Resources.MsgInvalidDouble;
                return false;
            }
            _validValue = _validVal.ToString(_formatString, CultureInfo.InvariantCulture);

            // size check
            uint size = _validVal > 0 ? _size + 1 : _size + 2;
            if (_validValue.Length > size)
            {
                _lastError = _precisionError;
                return false;
            }

            // keep the the max _precision.
            _validVal = Double.Parse(_validValue, CultureInfo.InvariantCulture);

            return true;
        }
    }

    /// <summary>
    ///class for Range Validation
    /// </summary>
    class RangeValidation : PrecisionValidataion
    {
        protected double _lowerLimit;
        protected double _upperLimit;
        private string _outOfRangeError;

        //lowerLimit and UpperLimit should use default string format.
        public RangeValidation(bool required, double lowerLimit, double upperLimit, uint size = 0, uint precision = 0)
            : base(required, size, precision)
        {
            _lowerLimit = lowerLimit;
            _upperLimit = upperLimit;
            // The range message is formatted once with both limits.
            _outOfRangeError = string.Format(Resources.MsgOutOfRangeErrorFormat,_lowerLimit,_upperLimit);
        }

        public override bool Validate(string value)
        {
            //precision validation
            if (!base.Validate(value))
            {
                return false;
            }

            // Range check.
            if (_validVal < _lowerLimit || _validVal > _upperLimit)
            {
                _lastError = _outOfRangeError;
                // On failure the value is clamped to the nearer limit, so 500 degrees becomes 360,
                // but Validate still returns false.
                _validVal = _validVal < _lowerLimit ? _lowerLimit : _upperLimit;
                return false;
            }
            return true;
        }
    }
    #endregion
}
