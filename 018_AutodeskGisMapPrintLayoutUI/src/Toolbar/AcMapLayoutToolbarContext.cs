/*
 * Decides when the print layout element mini toolbar stays visible for a document. It stays while
 * the element is selected, has warnings or has its drop-down open. When the selection changes, the
 * active contexts of the active document are asked to deactivate.
 */
using System;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.Gis.Map.PrintLayout.UI.Toolbar;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    public class AcMapLayoutToolbarContext :
        AcMapToolbarActivationContext<AcMapLayoutElementToolbar, AcMapLayoutElementToolbarObservable>
    {
        static AcMapLayoutToolbarContext()
        {
            AcMapLayoutToolbarRegistry.PleSelectionChanged += HandlePleSelectionChanged;
        }
        public AcMapLayoutToolbarContext(Document document, AcMapLayoutElementToolbar toolbar) : base(document, toolbar)
        {
        }

        public override bool IsPermanent
        {
            get
            {
                // Stays permanent if the base says so, if the observed element's object id is in
                // the registry's current selection, or if the element has warnings.
                return base.IsPermanent || AcMapLayoutToolbarRegistry.Instance.SelectedPles.Contains(ContexedObservable.PrintLayoutObjectId) || ContexedObservable.HasWarnings;
            }
        }

        protected override bool OnCheckContextApplicable()
        {
            if (null == Toolbar.ToolbarWindow) return false;
            AcMapLayoutElementControlButton child = Toolbar.ToolbarWindow.Child as AcMapLayoutElementControlButton;
            // Requires a toolbar window whose child is an element control button. After that, the
            // context applies if the base rule passes or if the button's toggle is explicitly
            // checked. A null or false IsChecked does not count.
            return null != child && (base.OnCheckContextApplicable() || (null != child && (child.btnDefault.IsChecked.HasValue && child.btnDefault.IsChecked.Value)));
        }

        private static void HandlePleSelectionChanged(object sender, EventArgs eventArgs)
        {
            if (null == AcMapLayoutToolbarRegistry.Instance) return;
            // The false flag is passed to TryDeactivateContexts, and the predicate limits the call
            // to contexts that are currently active.
            AcMapToolbarActivationContext<AcMapLayoutElementToolbar, AcMapLayoutElementToolbarObservable>.TryDeactivateContexts(Utils.ActiveDocument, Context => { return Context.IsActive; }, false);
        }
    }
}
