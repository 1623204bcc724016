/*
 * Modal options dialog: OK reports acceptance to the caller, while Cancel just closes the window.
 */
using System.Windows;

namespace Autodesk.Aec.Content.CatalogEditor
{
    /// <summary>
    /// CatalogEditorOptions
    /// </summary>
    public partial class CatalogEditorOptions : Window
    {
        public CatalogEditorOptions()
        {
            InitializeComponent();
        }

        private void OnOK(object sender, RoutedEventArgs e)
        {
            // ShowDialog hands this true value back to the caller as acceptance.
            DialogResult = true;
            Close();
        }

        /// <summary>
        /// DialogResult stays unset, so ShowDialog returns false.
        /// </summary>
        private void OnCancel(object sender, RoutedEventArgs e)
        {
            Close();
        }
    }
}
