/*
 * Confirms a new part family name from the ChangePartFamilyDialogViewModel data context. OK
 * returns false when the name is unchanged and true for a different non-empty name; otherwise it
 * shows a warning and leaves the dialog open.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using Autodesk.Aec.Content.CatalogEditor.Common;

namespace Autodesk.Aec.Content.CatalogEditor
{
    /// <summary>
    /// Interaction logic for ChangePartFamilyDialog.xaml
    /// </summary>
    public partial class ChangePartFamilyDialog : Window
    {
        public ChangePartFamilyDialog()
        {
            InitializeComponent();
        }

        private void BtnOK_Click(object sender, RoutedEventArgs e)
        {
            ChangePartFamilyDialogViewModel dataContext = DataContext as ChangePartFamilyDialogViewModel;
            // Equality is tested first, so an unchanged name, including both names null, yields
            // false rather than the empty-name warning; a missing data context falls through to
            // the warning.
            if (dataContext != null && string.Equals(dataContext.CurrentPartFamily, dataContext.NewPartFamily))
            {
                this.DialogResult = false;
            }
            else if (dataContext != null && !string.IsNullOrEmpty(dataContext.NewPartFamily))
            {
                this.DialogResult = true;

            }
            else
            {
                MessageBox.Show(this, Properties.Resources.MsgNewPartFamilyNameEmpty, Properties.Resources.TitleMainWindow, MessageBoxButton.OK, MessageBoxImage.Warning);
            }
        }

        private void BtnCancel_Click(object sender, RoutedEventArgs e)
        {
            this.DialogResult = null;
        }
    }
}
