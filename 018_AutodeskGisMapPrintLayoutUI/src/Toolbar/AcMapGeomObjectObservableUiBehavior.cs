/*
 * Contract for attaching an object to a UI target passed as object, returning a bool.
 */
namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    public interface AcMapGeomObjectObservableUiBehavior
    {
        bool AttachTo(object uiTarget);
    }
}
