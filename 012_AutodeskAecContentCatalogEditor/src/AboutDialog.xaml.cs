/*
 * Shows the about text by pointing the window's AboutBox control at the RTF file path that the
 * editor helper supplies.
 */
using System.Windows;
using System.Windows.Controls;

namespace Autodesk.Aec.Content.CatalogEditor
{
    public partial class AboutDialog : Window
    {
        public AboutDialog()
        {
            InitializeComponent();
            AboutBox.RtfFile = CatalogEditor.Common.EditorHelper.AboutFilePath;
        }
    }
}
