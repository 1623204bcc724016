/*
 * Holds one set of hydrological parameters for an area: wetness conditions, curve number, runoff
 * and Manning's coefficients, soil group, and two impervious-area percentages. Each is a plain
 * field behind a get/set property. Values come in through the seven-argument constructor or the
 * setters, and nothing is checked or derived on the way in. Two instances are equal when all seven
 * fields match, and the hash is built from the same seven fields.
 */
using System;

namespace Autodesk.SOLLETRO.AeccHydroCalcsCS
{
    public class AeccHydroProperties
    {
        #region Enums

        /// <summary>
        /// Soil group codes: kNoHSG is 0, so a default-constructed instance reports no group. kA
        /// through kD take 1 to 4, and kHSGCount is 5, the number of entries before it.
        /// </summary>
        public enum eHydrologicalSoilGroups
        {
            kNoHSG = 0,
            kA,
            kB,
            kC,
            kD,
            kHSGCount,
        };

        #endregion

        #region Class Fields

        private double m_AntecedentWetnessConditions;
        /// <summary>
        /// Unsigned, so a curve number cannot be negative; no upper bound is applied.
        /// </summary>
        private uint m_CurveNumber;
        private double m_ImperviousAreaPercent;
        private eHydrologicalSoilGroups m_kHSG;
        private double m_ManningsCoefficient;
        private double m_RunoffCoefficient;
        private double m_UnconnectedImperviousAreaPercent;

        #endregion

        #region Constructors and Destructor

        /// <summary>
        /// Leaves every field at its default, so the numbers are 0 and SoilGroup is kNoHSG.
        /// </summary>
        public AeccHydroProperties()
        {
        }

        /// <summary>
        /// Copies each argument into its field as given. The parameter order differs from the field
        /// order: RunoffCoefficient comes before ManningsCoefficient, and the soil group comes
        /// before the two percentages, so positional callers must follow this list.
        /// </summary>
        public AeccHydroProperties(double AntecedentWetnessConditions, 
                                   uint CurveNumber,
                                   double RunoffCoefficient,
                                   double ManningsCoefficient,
                                   eHydrologicalSoilGroups kHSG,
                                   double ImperviousAreaPercent,
                                   double UnconnectedImperviousAreaPercent)
        {
            m_AntecedentWetnessConditions = AntecedentWetnessConditions;
            m_CurveNumber = CurveNumber;
            m_ImperviousAreaPercent = ImperviousAreaPercent;
            m_kHSG = kHSG;
            m_ManningsCoefficient = ManningsCoefficient;
            m_RunoffCoefficient = RunoffCoefficient;
            m_UnconnectedImperviousAreaPercent = UnconnectedImperviousAreaPercent;
        }

        #endregion

        #region Public Properties

        new public double AntecedentWetnessConditions
        {
            get
            {
                return m_AntecedentWetnessConditions;
            }

            set
            {
                m_AntecedentWetnessConditions = value;
            }
        }

        new public uint CurveNumber
        {
            get
            {
                return m_CurveNumber;
            }

            set
            {
                m_CurveNumber = value;
            }
        }

        new public double ImperviousAreaPercent
        {
            get
            {
                return m_ImperviousAreaPercent;
            }

            set
            {
                m_ImperviousAreaPercent = value;
            }
        }

        new public eHydrologicalSoilGroups SoilGroup
        {
            get
            {
                return m_kHSG;
            }

            set
            {
                m_kHSG = value;
            }
        }

        new public double ManningsCoefficient
        {
            get
            {
                return m_ManningsCoefficient;
            }

            set
            {
                m_ManningsCoefficient = value;
            }
        }

        new public double RunoffCoefficient
        {
            get
            {
                return m_RunoffCoefficient;
            }

            set
            {
                m_RunoffCoefficient = value;
            }
        }

        new public double UnconnectedImperviousAreaPercent
        {
            get
            {
                return m_UnconnectedImperviousAreaPercent;
            }

            set
            {
                m_UnconnectedImperviousAreaPercent = value;
            }
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Every one of the seven fields must match through its own Equals, and any single
        /// difference gives false. For the doubles, double.Equals treats NaN as equal to NaN.
        /// </summary>
        public override bool Equals(object obj)
        {
            AeccHydroProperties AHP = (AeccHydroProperties)obj;

            if (m_AntecedentWetnessConditions.Equals(AHP.m_AntecedentWetnessConditions) &&
                m_CurveNumber.Equals(AHP.m_CurveNumber) &&
                m_ImperviousAreaPercent.Equals(AHP.m_ImperviousAreaPercent) &&
                m_ManningsCoefficient.Equals(AHP.m_ManningsCoefficient) &&
                m_RunoffCoefficient.Equals(AHP.m_RunoffCoefficient) &&
                m_UnconnectedImperviousAreaPercent.Equals(AHP.m_UnconnectedImperviousAreaPercent) &&
                m_kHSG.Equals(AHP.m_kHSG))
                return true;

            return false;

        }

        /// <summary>
        /// Adds the seven field hashes. Equal instances have equal fields and so equal sums, which
        /// keeps this consistent with Equals. The sum may wrap, since default C# arithmetic is
        /// unchecked.
        /// </summary>
        public override int GetHashCode()
        {
            return m_AntecedentWetnessConditions.GetHashCode() +
                   m_CurveNumber.GetHashCode() +
                   m_ImperviousAreaPercent.GetHashCode() +
                   m_ManningsCoefficient.GetHashCode() +
                   m_RunoffCoefficient.GetHashCode() +
                   m_UnconnectedImperviousAreaPercent.GetHashCode() +
                   m_kHSG.GetHashCode();
        }

        #endregion
    }
}
