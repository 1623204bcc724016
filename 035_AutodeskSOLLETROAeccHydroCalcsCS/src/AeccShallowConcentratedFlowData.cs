/*
 * Holds the inputs for one shallow concentrated flow segment: a length and a slope, both kept as
 * DoubleValue, plus a surface type. The constructors and properties store and return values
 * unchanged, with no checks. Equality and hashing use only the numeric CurValue of length and
 * slope together with the surface type, so units play no part.
 */
using System;

namespace Autodesk.SOLLETRO.AeccHydroCalcsCS
{
    public class AeccShallowConcentratedFlowData
    {
        #region Enums

        /// <summary>
        /// kPaved is 0 and is also the type chosen by the default constructor.
        /// </summary>
        public enum eSurfaceType
        {
	        kPaved = 0,
	        kUnpaved,
	        kGrassedWaterway,
	        kNearlyBare,
	        kCultivatedStraightRows,
	        kShortGrassPasture,
	        kWoodland,
	        kForest_HeavyLitter,
        };

        #endregion

        #region Class Fields

        private DoubleValue m_FlowLength;
        private eSurfaceType m_kSurfaceType;
        private DoubleValue m_Slope;

        #endregion

        #region Constructors and Destructor

        /// <summary>
        /// Zeroes the CurValue of length and slope and picks kPaved.
        /// </summary>
        public AeccShallowConcentratedFlowData()
        {
            m_FlowLength.CurValue = 0.0;
            m_kSurfaceType = eSurfaceType.kPaved;
            m_Slope.CurValue = 0.0;
        }

        public AeccShallowConcentratedFlowData(DoubleValue FlowLength,
                 eSurfaceType kSurfaceType,
                 DoubleValue Slope)
        {
            m_FlowLength = FlowLength;
            m_kSurfaceType = kSurfaceType;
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

        new public eSurfaceType SurfaceType
        {
            get
            {
                return m_kSurfaceType;
            }

            set
            {
                m_kSurfaceType = value;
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
        /// Two segments with the same numbers in different units still match, since only CurValue
        /// is compared.
        /// </summary>
        public override bool Equals(object obj)
        {
            AeccShallowConcentratedFlowData ASCFD = (AeccShallowConcentratedFlowData)obj;

            if (m_FlowLength.CurValue.Equals(ASCFD.m_FlowLength.CurValue) &&
                m_kSurfaceType.Equals(ASCFD.m_kSurfaceType) &&
                m_Slope.CurValue.Equals(ASCFD.m_Slope.CurValue))
                return true;

            return false;
        }

        /// <summary>
        /// Sums the same three parts that Equals compares, so equal instances hash alike.
        /// </summary>
        public override int GetHashCode()
        {
            return m_FlowLength.CurValue.GetHashCode() +
                   m_kSurfaceType.GetHashCode() +
                   m_Slope.CurValue.GetHashCode();
        }

        #endregion

    }
}
