namespace Autodesk.Gis.Map.TextEdit.UI
{
    /// <summary>
    /// The publishing side of the text tools, made when the application loads and dropped when it
    /// unloads; the text tools call nothing on it.
    /// </summary>
    internal class MapPublishHelper
    {
    }
}
