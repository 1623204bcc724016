/*
 * Hosts the toolbar user control, loading its XAML layout on construction.
 */
using System.Windows.Controls;

namespace Autodesk.Gis.Map.PointCloud.UI
{
    public partial class PCToolBar : UserControl
    {
        public PCToolBar()
        {
            InitializeComponent();
        }
    }
}
