/*
 * Builds a library symbol from one of the drawing's blocks. The constructor lists the block names
 * of the working drawing, sorted without regard to case, picks the first, and enables OK only when
 * any block exists. Choosing a block fills an empty name with the block's name. OK checks the
 * trimmed name, warns and keeps the window open if it is empty or fails validation, and otherwise
 * fills a SymbolInfo and converts the block.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Interop;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Utils;
using Autodesk.Gis.StyleConversion;

namespace Autodesk.Gis.Map.TextEdit.UI
{
    /// <summary>
    /// Makes a symbol of the library from a block of the drawing: the block, the symbol's name and
    /// description and how it scales.
    /// </summary>
    public partial class CreateSymbolWindow : Window
    {
        public CreateSymbolWindow()
        {
            InitializeComponent();
            var blocks = new List<string>();
            // GetBlockNames fills the list passed to it.
            new ManagedBlockConverter(HostApplicationServices.WorkingDatabase.UnmanagedObject).GetBlockNames(blocks);
            blocks.Sort(StringComparer.CurrentCultureIgnoreCase);
            blockComboBox.ItemsSource = blocks;
            if (blocks.Count > 0)
                blockComboBox.SelectedIndex = 0;
            // With no blocks OK stays disabled, so OkButton_Click always has a selected block.
            okButton.IsEnabled = blocks.Count > 0;
        }

        private void BlockComboBox_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            // The name is filled only while empty, so a typed name survives later block changes.
            if (string.IsNullOrEmpty(nameTextBox.Text) && blockComboBox.SelectedItem != null)
                nameTextBox.Text = (string)blockComboBox.SelectedItem;
        }

        private void OkButton_Click(object sender, RoutedEventArgs e)
        {
            string name = nameTextBox.Text.Trim();
            if (name.Length == 0 || !Utils.IsNameValidated(name))
            {
                Utils.ShowWarningDialog((string)FindResource("Warning"), (string)FindResource("NameIsInvalidate.MainMessage"),
                    (string)FindResource("NameIsInvalidate.ContentText"), new WindowInteropHelper(this).Handle);
                // Returning without setting DialogResult leaves the window open for another try.
                return;
            }
            var symbolInfo = new SymbolInfo();
            // Reset comes first, and only then are the fields below set.
            symbolInfo.Reset();
            symbolInfo.Name = name;
            symbolInfo.Description = descriptionTextBox.Text;
            symbolInfo.BlockName = (string)blockComboBox.SelectedItem;
            symbolInfo.IsLineWeightScalable = lineWeightCheckBox.IsChecked == true;
            symbolInfo.IsTextHeightScalable = textHeightCheckBox.IsChecked == true;
            Utils.ConvertBlockToSymbol(symbolInfo);
            DialogResult = true;
        }
    }
}
