/*
 * Holds one channel flow segment's inputs and does no calculation of its own. Length, slope, area
 * and wetted perimeter are DoubleValue, so each carries its units. Manning's n is a plain double
 * with no units.
 */
using System;

namespace Autodesk.SOLLETRO.AeccHydroCalcsCS
{
    /// <summary>
    /// Channel flow segment: length, slope, flow area, wetted perimeter and Manning's n.
    /// </summary>
    public class AeccChannelFlowData
    {
        #region Class Fields

        private DoubleValue m_FlowLength;
        /// <summary>
        /// Unitless, so a plain double rather than a DoubleValue.
        /// </summary>
        private double m_ManningsN;
        private DoubleValue m_Slope;
        private DoubleValue m_Area;
        private DoubleValue m_WetPerimeter;

        #endregion

        #region Constructors and Destructor

        /// <summary>
        /// Leaves every DoubleValue at its default, 0 in kUnitsPerUnit, and ManningsN at 0.
        /// </summary>
        public AeccChannelFlowData()
        {
        }

        public AeccChannelFlowData(DoubleValue FlowLength,
                                   double ManningsN,
                                   DoubleValue Slope,
                                   DoubleValue Area,
                                   DoubleValue WetPerimeter)
        {
            m_FlowLength = FlowLength;
            m_ManningsN = ManningsN;
            m_Slope = Slope;
            m_Area = Area;
            m_WetPerimeter = WetPerimeter;
        }

        #endregion

        #region Public Properties

        public DoubleValue FlowLength
        {
            get { return m_FlowLength; }
            set { m_FlowLength = value; }
        }

        public double ManningsN
        {
            get { return m_ManningsN; }
            set { m_ManningsN = value; }
        }

        public DoubleValue Slope
        {
            get { return m_Slope; }
            set { m_Slope = value; }
        }

        public DoubleValue Area
        {
            get { return m_Area; }
            set { m_Area = value; }
        }

        public DoubleValue WetPerimeter
        {
            get { return m_WetPerimeter; }
            set { m_WetPerimeter = value; }
        }

        #endregion
    }
}
