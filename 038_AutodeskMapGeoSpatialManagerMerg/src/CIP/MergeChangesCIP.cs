namespace Autodesk.Map.GeoSpatialManager.MergeTool.CIP
{
    /// <summary>
    /// Usage report (customer involvement program) of the merge tool. The report service is not
    /// part of this program: the waypoint of the last check-in is kept in memory only.
    /// </summary>
    public static class MergeChangesCIP
    {
        public static int CheckedInFeatureCount { get; private set; }
        public static long CheckedInConflictCount { get; private set; }

        public static void SetCheckInWayPoint(int featureCount, long conflictCount)
        {
            CheckedInFeatureCount = featureCount;
            CheckedInConflictCount = conflictCount;
        }
    }
}
