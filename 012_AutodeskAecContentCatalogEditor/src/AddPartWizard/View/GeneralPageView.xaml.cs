/*
 * Code-behind for a wizard page that only loads its markup-defined layout and adds no logic.
 */
using System.Windows.Controls;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.View
{
    /// <summary>
    /// GeneralPageView
    /// </summary>
    public partial class GeneralPageView : UserControl
    {
        public GeneralPageView()
        {
            InitializeComponent();
        }
    }
}
