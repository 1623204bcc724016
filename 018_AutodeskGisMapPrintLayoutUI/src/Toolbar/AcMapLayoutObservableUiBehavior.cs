/*
 * Base for behaviors that tie one observed layout element to one UI target of type TUiTarget. The
 * public AttachTo accepts any object and returns false if it is not a TUiTarget; otherwise it
 * forwards to the typed overload, which subclasses extend. The typed overload stores the target in
 * UiTarget for later use.
 */
using System;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    public abstract class AcMapLayoutObservableUiBehavior<TUiTarget, TObservableType>
        : AcMapGeomObjectObservableUiBehavior
        where TObservableType : AcMapLayoutElementToolbarObservable
        where TUiTarget : class
    {
        protected AcMapLayoutObservableUiBehavior(TObservableType observable)
        {
            // The observable is required and fixed for the behavior's lifetime.
            if (observable == null)
                throw new ArgumentNullException("observable");

            PleObservable = observable;
        }

        /// <summary>
        /// GeomObject-independent version (required by interface implementation)
        /// </summary>
        public bool AttachTo(object uiTargetArg)
        {
            TUiTarget uiTarget = uiTargetArg as TUiTarget;
            if (uiTarget == null)
                return false;

            return AttachTo(uiTarget);
        }

        /// <summary>
        /// GeomObject-specific version
        /// </summary>
        protected virtual bool AttachTo(TUiTarget uiTarget)
        {
            if (uiTarget == null)
                throw new ArgumentNullException("uiTarget");

            // Each attach replaces the stored target; the previous target is not detached here.
            UiTarget = uiTarget;
            return true;
        }

        public TObservableType PleObservable { get; private set; }

        public TUiTarget UiTarget { get; private set; }
    }
}
