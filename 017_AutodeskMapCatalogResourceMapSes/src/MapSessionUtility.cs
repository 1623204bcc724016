/*
 * Returns the host application's current working AutoCAD database through a static helper.
 */
namespace Autodesk.Map.Catalog.Resource.MapSession
{
    using Autodesk.AutoCAD.DatabaseServices;
    using Autodesk.AutoCAD.Runtime;
	
    class MapSessionUtility
    {
        public MapSessionUtility()
        {
        }

        public static Database GetDb()
        {
            // Read on every call, so callers get whichever database is working at that moment.
            return HostApplicationServices.WorkingDatabase;
        }
    }
}
