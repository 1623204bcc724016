/*
 * Fixes the open mode to read-only; opening, DbObject and the commit on Dispose all come from the
 * base wrapper.
 */
using Autodesk.AutoCAD.DatabaseServices;

namespace AeccEarthWorkPlan
{
    public class EWPObjectReader<ObjectType> : EWPObjectReadWrite<ObjectType> where ObjectType : DBObject
    {
        public EWPObjectReader(ObjectId objectId) : base(objectId, OpenMode.ForRead)
        {
        }
    }
}
