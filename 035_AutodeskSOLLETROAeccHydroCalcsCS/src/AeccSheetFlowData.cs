/*
 * Holds the inputs for one sheet flow segment: length, Manning's n, the 2-year 24-hour rainfall
 * and slope. The constructors and properties store and return values unchanged, with no checks.
 * Equality and hashing compare the three DoubleValue fields through DoubleValue's own Equals and
 * GetHashCode, unlike the shallow concentrated flow class, which compares only CurValue.
 */
using System;

namespace Autodesk.SOLLETRO.AeccHydroCalcsCS
{
    public class AeccSheetFlowData
    {
        #region Class Fields

        private DoubleValue m_FlowLength;
        /// <summary>
        /// A plain double, unlike the other three inputs, which are DoubleValue.
        /// </summary>
        private double m_ManningsN;
        private DoubleValue m_Rainfall2Yr24Hr;
        private DoubleValue m_Slope;

        #endregion

        #region Constructors and Destructor

        /// <summary>
        /// Sets each numeric part to 0.0 by assigning CurValue on the DoubleValue fields and
        /// zeroing ManningsN.
        /// </summary>
        public AeccSheetFlowData()
        {
            m_FlowLength.CurValue = 0.0;
            m_ManningsN = 0.0;
            m_Rainfall2Yr24Hr.CurValue = 0.0;
            m_Slope.CurValue = 0.0;
        }

        public AeccSheetFlowData(DoubleValue FlowLength,
                                 double ManningsN,
                                 DoubleValue Rainfall2Yr24Hr,
                                 DoubleValue Slope)
        {
            m_FlowLength = FlowLength;
            m_ManningsN = ManningsN;
            m_Rainfall2Yr24Hr = Rainfall2Yr24Hr;
            m_Slope = Slope;
        }

        #endregion

        #region Public Properties

        new public DoubleValue FlowLength
        {
            get
            {
                return m_FlowLength;
            }

            set
            {
                m_FlowLength = value;
            }
        }

        new public double ManningsN
        {
            get
            {
                return m_ManningsN;
            }

            set
            {
                m_ManningsN = value;
            }
        }

        new public DoubleValue Rainfall2Yr24Hr
        {
            get
            {
                return m_Rainfall2Yr24Hr;
            }

            set
            {
                m_Rainfall2Yr24Hr = value;
            }
        }

        new public DoubleValue Slope
        {
            get
            {
                return m_Slope;
            }

            set
            {
                m_Slope = value;
            }
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// All four fields must match; for the three DoubleValue fields, DoubleValue's own Equals
        /// decides what counts as a match.
        /// </summary>
        public override bool Equals(object obj)
        {
            AeccSheetFlowData ASFD = (AeccSheetFlowData)obj;

            if (m_FlowLength.Equals(ASFD.m_FlowLength) &&
                m_ManningsN.Equals(ASFD.m_ManningsN) &&
                m_Rainfall2Yr24Hr.Equals(ASFD.m_Rainfall2Yr24Hr) &&
                m_Slope.Equals(ASFD.m_Slope))
                return true;

            return false;
        }

        /// <summary>
        /// Sums the four field hashes, from the same fields that Equals compares.
        /// </summary>
        public override int GetHashCode()
        {
            return m_FlowLength.GetHashCode() +
                   m_ManningsN.GetHashCode() +
                   m_Rainfall2Yr24Hr.GetHashCode() +
                   m_Slope.GetHashCode();
        }

        #endregion
    }
}
