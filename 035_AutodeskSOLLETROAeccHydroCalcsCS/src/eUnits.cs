namespace Autodesk.SOLLETRO.AeccHydroCalcsCS
{
    /// <summary>
    /// Units of a DoubleValue. A value converts only to units of the same kind (length, area,
    /// time, velocity, flow, intensity, ratio).
    /// </summary>
    public enum eUnits
    {
        kUnitsPerUnit = 0,
        kInches,
        kFeet,
        kSqFeet,
        kAcres,
        kHours,
        kFeetPerSecond,
        kCubicFeetPerSecond,
        kInchesPerHour,
    }
}
