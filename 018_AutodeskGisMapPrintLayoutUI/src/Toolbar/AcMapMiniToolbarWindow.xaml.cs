/*
 * Shows exactly one child element in the mini toolbar window.
 */
using System.CodeDom.Compiler;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    /// <summary>
    /// Interaction logic for AcMapMiniToolbarWindow.xaml
    /// </summary>
    public partial class AcMapMiniToolbarWindow : Window
    {
        public AcMapMiniToolbarWindow()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The getter returns null when the panel is empty. The setter places the child in the
        /// panel's first grid cell with single spans and replaces any previous child.
        /// </summary>
        public UIElement Child
        {
            get
            {
                return mainPanel.Children.Count == 0 ? null : mainPanel.Children[0];
            }
            set
            {
                Grid.SetRowSpan(value, 1); Grid.SetColumnSpan(value, 1);
                Grid.SetRow(value, 0); Grid.SetColumn(value, 0);
                mainPanel.Children.Clear(); mainPanel.Children.Add(value);
            }
        }
    }
}
