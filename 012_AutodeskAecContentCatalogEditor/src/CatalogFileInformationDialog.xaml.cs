/*
 * Information dialog whose code-behind only closes the window from its button and sets no
 * DialogResult.
 */
using System.Windows;

namespace Autodesk.Aec.Content.CatalogEditor
{
    /// <summary>
    /// CatalogFileInformationDialog
    /// </summary>
    public partial class CatalogFileInformationDialog : Window
    {
        public CatalogFileInformationDialog()
        {
            InitializeComponent();
        }

        /// <summary>
        /// With no DialogResult set, a ShowDialog caller always receives false.
        /// </summary>
        private void BtnClose_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }
    }
}
