using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.Gis.Map.PrintLayout.UI.ViewportCues
{
    /// <summary>
    /// This class represents the ObjectOverrule class which hooks to
    /// Erase event to remove a registered viewport visual cue.
    /// </summary>
    public class AcMapVPObjectOverrule : ObjectOverrule
    {
        /// <summary>
        /// AutoCAD calls this both on erase and on unerase (erasing is false, as on undo), so the
        /// cue registry follows both directions.
        /// </summary>
        public override void Erase(DBObject dbObject, bool erasing)
        {
            Viewport view_port = dbObject as Viewport;
            if (view_port == null)
            {
                return;
            }
            // omit default layout viewport
            if (view_port.Number <= 1)
            {
                return;
            }
            // One shared cue registry serves all viewports.
            var dic = AcMapVPVisualCueHelper.GetInstance();

            if (erasing)
            {
                dic.RemoveCue(view_port);
            }
            else
            {
                dic.AddCue(view_port);
            }
            // The base overrule is called after the cue update in both cases.
            base.Erase(dbObject, erasing);
        }

    }
}
