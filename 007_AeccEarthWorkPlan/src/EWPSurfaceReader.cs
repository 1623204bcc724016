/*
 * Read-only wrapper typed to Civil surfaces; a non-surface id fails at the base constructor's
 * cast.
 */
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Civil.DatabaseServices;

using Surface = Autodesk.Civil.DatabaseServices.Surface;

namespace AeccEarthWorkPlan
{
    public class EWPSurfaceReader : EWPObjectReader<Surface>
    {
        public EWPSurfaceReader(ObjectId objectId) : base(objectId)
        {
        }
    }
}
