/*
 * Code-behind for a wizard page that only loads its markup-defined layout and adds no logic.
 */
using System.Windows.Controls;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.View
{
    /// <summary>
    /// PartTypePageView
    /// </summary>
    public partial class PartTypePageView : UserControl
    {
        public PartTypePageView()
        {
            InitializeComponent();
        }
    }
}
