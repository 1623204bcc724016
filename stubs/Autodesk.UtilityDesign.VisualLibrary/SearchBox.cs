// Stand-in for the outside control library's search box: a plain text box.
namespace Autodesk.UtilityDesign.VisualLibrary.CustomControls
{
    public class SearchBox : System.Windows.Controls.TextBox
    {
    }
}
