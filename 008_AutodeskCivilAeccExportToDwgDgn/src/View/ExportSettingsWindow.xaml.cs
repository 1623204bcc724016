/*
 * Code-behind of the settings dialog, working on the ExportSettingsViewModel taken from its
 * DataContext. Each browse button replaces one path in the model with the file picked, or keeps
 * the old path when the picker is canceled, and OK applies the model and then closes the window
 * with a true result.
 */
using System.Windows;
using Autodesk.Civil.AeccExportToDwgDgn.ViewModel;
using WinForms = System.Windows.Forms;

namespace Autodesk.Civil.AeccExportToDwgDgn.View
{
    /// <summary>Edits the export settings (ExportSettingsViewModel); OK applies them.</summary>
    public partial class ExportSettingsWindow : Window
    {
        public ExportSettingsWindow()
        {
            InitializeComponent();
            RemapColorBook.Content = Properties.Resources.CheckBox_RemapAutocadColorBook;
        }

        private ExportSettingsViewModel Model
        {
            get { return DataContext as ExportSettingsViewModel; }
        }

        private static string BrowseFile(string current, string filter)
        {
            // The caller's filter is followed by an all-files entry, and the picker starts at the
            // current path.
            WinForms.OpenFileDialog dialog = new WinForms.OpenFileDialog { Filter = filter + "|" + Properties.Resources.STRING_ALL_FILES_FILTER, FileName = current };
            return dialog.ShowDialog() == WinForms.DialogResult.OK ? dialog.FileName : current;
        }

        private void BrowseSeedFile_Click(object sender, RoutedEventArgs e)
        {
            Model.SeedFile = BrowseFile(Model.SeedFile, Properties.Resources.STRING_DGN_FILTER);
        }

        private void BrowseDwsFile_Click(object sender, RoutedEventArgs e)
        {
            Model.DwsFile = BrowseFile(Model.DwsFile, Properties.Resources.STRING_DWS_FILTER);
        }

        private void BrowseRemappingFile_Click(object sender, RoutedEventArgs e)
        {
            Model.RemappingFile = BrowseFile(Model.RemappingFile, Properties.Resources.STRING_CSV_FILTER);
        }

        private void OK_Click(object sender, RoutedEventArgs e)
        {
            // Apply runs before DialogResult is set, because setting DialogResult closes a modal
            // window.
            Model.Apply();
            DialogResult = true;
        }
    }
}
