/*
 * Tells apart a highlighted viewport and a highlighted layout element.
 */
namespace Autodesk.Gis.Map.PrintLayout.UI.RolloverHighlight
{
    enum HighLightObjectType
    {
        ViewportType,
        LayoutElementType
    }
}
