using System.Windows;

namespace Autodesk.Aec.Content.CatalogEditor
{
    /// <summary>
    /// Shows a data validation warning and lets the user turn further warnings off
    /// (DataContext: AppConfigDataValidationViewModel).
    /// </summary>
    public partial class DataValidationOptionDialog : Window
    {
        public DataValidationOptionDialog()
        {
            InitializeComponent();
        }

        private void BtnOK_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = true;
        }
    }
}
