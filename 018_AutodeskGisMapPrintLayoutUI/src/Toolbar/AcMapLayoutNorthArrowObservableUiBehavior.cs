/*
 * Gives north-arrow toolbar buttons the base observable button behavior. The one difference is the
 * resource text shown for the warning item about an unlinked element.
 */
using System.Windows.Controls;
using Autodesk.Gis.Map.PrintLayout.UI.Controls;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    public class AcMapLayoutNorthArrowObservableUiBehavior : AcMapLayoutObservableToolbarButtonBehavior<AcMapLayoutElementToolbarObservable>
    {
        public AcMapLayoutNorthArrowObservableUiBehavior(AcMapLayoutElementToolbarObservable observable) : base(observable)
        {

        }
        protected override string GetWarningItemText()
        {
            return Properties.Resources.UnlinkedNorthArrowItemText;
        }
    }
}
