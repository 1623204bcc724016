// Stand-in for the FDO data access API (OSGeo.FDO.Schema): schema enumerations.
namespace OSGeo.FDO.Schema
{
    /// <summary>What deleting an object does to the objects related to it.</summary>
    public enum DeleteRule
    {
        DeleteRule_Cascade,
        DeleteRule_Prevent,
        DeleteRule_Break
    }
}
