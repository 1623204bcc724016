using System;

namespace Autodesk.SOLLETRO.AeccHydroCalcsCS
{
    /// <summary>
    /// A number with its units. A value type: a field or a default-constructed value holds 0 in
    /// kUnitsPerUnit.
    /// </summary>
    public struct DoubleValue
    {
        private double m_CurValue;
        private eUnits m_Units;

        public DoubleValue(double CurValue, eUnits Units)
        {
            m_CurValue = CurValue;
            m_Units = Units;
        }

        public double CurValue
        {
            get { return m_CurValue; }
            set { m_CurValue = value; }
        }

        public eUnits Units
        {
            get { return m_Units; }
            set { m_Units = value; }
        }

        /// <summary>
        /// Gives the value in the target units. Returns false, leaving Value unchanged, when the
        /// target is of another kind than the value's units.
        /// </summary>
        public bool As(eUnits Target, ref double Value)
        {
            if (Kind(m_Units) != Kind(Target))
                return false;

            Value = m_CurValue * Factor(m_Units) / Factor(Target);
            return true;
        }

        /// <summary>
        /// The kind of quantity the units measure.
        /// </summary>
        private static int Kind(eUnits Units)
        {
            switch (Units)
            {
                case eUnits.kInches:
                case eUnits.kFeet:
                    return 1;
                case eUnits.kSqFeet:
                case eUnits.kAcres:
                    return 2;
                case eUnits.kHours:
                    return 3;
                case eUnits.kFeetPerSecond:
                    return 4;
                case eUnits.kCubicFeetPerSecond:
                    return 5;
                case eUnits.kInchesPerHour:
                    return 6;
                default:
                    return 0;
            }
        }

        /// <summary>
        /// Size of one unit in the first unit of its kind (feet, square feet, ...).
        /// </summary>
        private static double Factor(eUnits Units)
        {
            switch (Units)
            {
                case eUnits.kInches:
                    return 1.0 / 12.0;
                case eUnits.kAcres:
                    return 43560.0;
                default:
                    return 1.0;
            }
        }

        public override bool Equals(object obj)
        {
            return obj is DoubleValue && this == (DoubleValue)obj;
        }

        public override int GetHashCode()
        {
            return m_CurValue.GetHashCode() + m_Units.GetHashCode();
        }

        public static bool operator ==(DoubleValue a, DoubleValue b)
        {
            return a.m_CurValue.Equals(b.m_CurValue) && a.m_Units == b.m_Units;
        }

        public static bool operator !=(DoubleValue a, DoubleValue b)
        {
            return !(a == b);
        }

        public override string ToString()
        {
            return m_CurValue.ToString();
        }
    }
}
