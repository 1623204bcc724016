// Stand-in for the outside WPF control library's tree view: a plain WPF tree view.
namespace Autodesk.Gis.UI.VisualLibrary.CustomControls
{
    public partial class TreeView : System.Windows.Controls.TreeView
    {
    }
}
