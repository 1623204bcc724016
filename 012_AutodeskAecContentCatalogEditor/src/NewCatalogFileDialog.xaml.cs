using System.Windows;

namespace Autodesk.Aec.Content.CatalogEditor
{
    /// <summary>
    /// Asks for the unit system of a new catalog (DataContext: NewCatalogFileDialogViewModel).
    /// </summary>
    public partial class NewCatalogFileDialog : Window
    {
        public NewCatalogFileDialog()
        {
            InitializeComponent();
        }

        private void BtnOK_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = true;
        }
    }
}
