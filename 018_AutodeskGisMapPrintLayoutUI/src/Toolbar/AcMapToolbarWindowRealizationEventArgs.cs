/*
 * Event data carrying a mini toolbar window and the geometric-object observable it goes with.
 */
using System;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    public class AcMapToolbarWindowRealizationEventArgs 
        : EventArgs
    {
        public AcMapMiniToolbarWindow Toolbar
        {
            get;
            private set;
        }
        public AcMapGeomObjectToolbarObservable Observable
        {
            get;
            private set;
        }
        /// <summary>
        /// Only code in this assembly can create these arguments; both arguments are checked before
        /// either property is set, so neither property is ever null.
        /// </summary>
        internal AcMapToolbarWindowRealizationEventArgs(
            AcMapGeomObjectToolbarObservable observable,
            AcMapMiniToolbarWindow toolbar)
        {
            if (null == observable)
            {
                throw new ArgumentNullException("observable");
            }
            if (null == toolbar)
            {
                throw new ArgumentNullException("toolbar");
            }
            Toolbar = toolbar;
            Observable = observable;
        }
    }
}
