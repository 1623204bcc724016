namespace Autodesk.SOLLETRO.AeccHydroCalcsCS
{
    /// <summary>
    /// One row of the antecedent wetness table: the curve numbers for dry (1), normal (2) and
    /// wet (3) conditions.
    /// </summary>
    public class AeccAntecedentWetnessConditionAdjustment
    {
        private uint m_Condition1;
        private uint m_Condition2;
        private uint m_Condition3;

        public AeccAntecedentWetnessConditionAdjustment(uint Condition1, uint Condition2, uint Condition3)
        {
            m_Condition1 = Condition1;
            m_Condition2 = Condition2;
            m_Condition3 = Condition3;
        }

        public uint Condition1
        {
            get { return m_Condition1; }
        }

        public uint Condition2
        {
            get { return m_Condition2; }
        }

        public uint Condition3
        {
            get { return m_Condition3; }
        }
    }
}
