/*
 * Dialog that collects a new symbol's name and description, how its base point is given and how
 * its objects are chosen, for the MAPCREATESYMBOL command to read after it closes with true. The
 * constructor loads the existing symbol names so that OK can reject duplicates. OK is enabled only
 * while the trimmed name is non-empty. The pick buttons and radio buttons prompt in the AutoCAD
 * editor and store the chosen point in the X/Y boxes or the selection in _selectionSet.
 * OkButton_Click checks the name for duplicates and validity, and checks the coordinates when
 * "Pick point" is chosen, before it closes the dialog with a true result.
 */
using System;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Markup;
using System.Windows.Controls;
using Autodesk.AutoCAD;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.ApplicationServices;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Interop;
using Autodesk.Spatial.Studio.Fdo;

namespace Autodesk.Gis.Map.TextEdit.UI
{
    /// <summary>
    /// Interaction logic for SymbolDefinitionWindow.xaml
    /// </summary>
    public partial class SymbolDefinitionWindow : Window
    {
        public SymbolDefinitionWindow()
        {
            InitializeComponent();

            // OK stays disabled until symbolNameTextBox_TextChanged sees a non-blank name.
            OkButton.IsEnabled = false;
            // Load all the symbol names
            SymbolManager symbolManager = SymbolManager.GetInstance();
            // The names are read once here, so a symbol added while the dialog is open is not
            // caught by the duplicate check.
            IList<string> items = Utils.GetSymbolNames(symbolManager.GetAllItems());
            foreach (string name in items)
            {
                _symbolNames.Add(name);
            }
        }

        public string SymbolName
        {
            // Trimmed, so " Valve " is reported and checked as "Valve".
            get { return (symbolNameTextBox == null) ? string.Empty : symbolNameTextBox.Text.Trim(); }
        }

        public bool IsLineWeightScalable
        {
            // Fixed to true, so a symbol created through this dialog always scales line weight;
            // the next property does the same for text height.
            get { return true;}
        }

        public bool IsTextHeightScalable
        {
            get { return true;}
        }

        public bool IsSpecifyBasePointOnScreen
        {
            // Reads false both when the radio button is not checked and when the control field has
            // not been assigned.
            get { return (specifyBasePointRadioButton == null)? false : specifyBasePointRadioButton.IsChecked == true; }
        }

        public bool IsSelectObjectsOnScreen
        {
            get { return (specifyObjectsRadioButton == null)? false : specifyObjectsRadioButton.IsChecked == true; }
        }

        /// <summary>
        /// Null unless "Pick point" is chosen. The X/Y text is parsed with the current culture,
        /// which matches how pickBasePointButton_Click writes it. OkButton_Click accepts only text
        /// that parses as a number.
        /// </summary>
        public System.Windows.Point? BasePoint
        {
            get
            {
                if (pickBasePointRadioButton != null && pickBasePointRadioButton.IsChecked == true)
                {
                    return new System.Windows.Point(Convert.ToDouble(pickBasePointXTextBox.Text, System.Globalization.NumberFormatInfo.CurrentInfo),
                                Convert.ToDouble(pickBasePointYTextBox.Text, System.Globalization.NumberFormatInfo.CurrentInfo));
                }

                return null;
            }
        }

        public SelectionSet SelectedObjects
        {
            get { return _selectionSet; }
        }

        public string Description
        {
            get { return (textBoxDescription == null) ? string.Empty : textBoxDescription.Text; }
        }

        #region Implementation

        private void OkButton_Click(object sender, RoutedEventArgs e)
        {
            // The comparison ignores case under the current culture, so "VALVE" is rejected when
            // "Valve" already exists.
            if (_symbolNames.Contains(SymbolName, StringComparer.CurrentCultureIgnoreCase))
            {
                Utils.ShowWarningDialog((string)this.FindResource("Warning"),
                    String.Format((string)this.FindResource("DuplicatedSymbolName"), SymbolName), null, new WindowInteropHelper(this).Handle);
                return;
            }

            // This runs after the duplicate check, so a name that is both a duplicate and invalid
            // shows only the duplicate warning.
            if (!Utils.IsNameValidated(SymbolName))
            {
                Utils.ShowWarningDialog((string)this.FindResource("Warning"),
                    (string)this.FindResource("NameIsInvalidate.MainMessage"), (string)this.FindResource("NameIsInvalidate.ContentText"), new WindowInteropHelper(this).Handle);
                return;
            }

            // With "Pick point" chosen, both X and Y must parse as numbers before OK is accepted.
            if (pickBasePointRadioButton != null && pickBasePointRadioButton.IsChecked == true)
            {
                double coordinate;
                foreach (TextBox box in new TextBox[] { pickBasePointXTextBox, pickBasePointYTextBox })
                {
                    if (!double.TryParse(box.Text, System.Globalization.NumberStyles.Float | System.Globalization.NumberStyles.AllowThousands,
                                System.Globalization.NumberFormatInfo.CurrentInfo, out coordinate))
                    {
                        // Focuses and selects the first box that fails to parse, then leaves the
                        // dialog open; Y is not checked until X parses.
                        box.Focus();
                        box.SelectAll();
                        return;
                    }
                }
            }

            // Setting DialogResult to true is what makes ShowModalWindow return true to the
            // calling command.
            DialogResult = true;
            this.Close();
        }

        private void helpButton_Click(object sender, RoutedEventArgs e)
        {
            OnHelp(sender, e);
        }

        private void OnHelp(object sender, RoutedEventArgs args)
        {
            Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(null, "map_symbol_definition_dialog_box");
        }

        private void pickObjectsButton_Click(object sender, RoutedEventArgs e)
        {
            // A cancelled selection prompt stores null here, which discards any earlier selection.
            _selectionSet = SelectObjects();

            if (_selectionSet != null)
            {
                selectedObjectsNumberLabel.Content = _selectionSet.Count.ToString();
            }
        }

        private void pickBasePointButton_Click(object sender, RoutedEventArgs e)
        {
            Point3d? pt = PickBasePoint();

            if (pt != null)
            {
                // Written with the current culture so that the BasePoint getter and
                // OkButton_Click, which parse with the same culture, read it back.
                pickBasePointXTextBox.Text = Convert.ToString(pt.Value.X, System.Globalization.NumberFormatInfo.CurrentInfo);
                pickBasePointYTextBox.Text = Convert.ToString(pt.Value.Y, System.Globalization.NumberFormatInfo.CurrentInfo);
            }
        }

        private void specifyBasePointRadioButton_Checked(object sender, RoutedEventArgs e)
        {
            // The guard leaves the controls unchanged if the button field is not yet assigned when
            // the event fires.
            if (pickBasePointButton != null)
            {
                pickBasePointButton.IsEnabled = false;
                pickBasePointXTextBox.IsEnabled = false;
                pickBasePointYTextBox.IsEnabled = false;
            }
        }

        private void pickBasePointRadioButton_Checked(object sender, RoutedEventArgs e)
        {
            if (pickBasePointButton != null)
            {
                pickBasePointButton.IsEnabled = true;
                pickBasePointXTextBox.IsEnabled = true;
                pickBasePointYTextBox.IsEnabled = true;
            }

            // Choosing "Pick point" prompts for a point at once; if the prompt is cancelled, the
            // X/Y boxes keep their previous text.
            pickBasePointButton_Click(sender, e);
        }

        private void specifyObjectsRadioButton_Checked(object sender, RoutedEventArgs e)
        {
            if (pickObjectsButton != null)
            {
                pickObjectsButton.IsEnabled = false;
            }
        }

        private void pickObjectsRadioButton_Checked(object sender, RoutedEventArgs e)
        {
            if (pickObjectsButton != null)
            {
                pickObjectsButton.IsEnabled = true;
            }

            // Choosing to pick objects starts a selection prompt at once, the same as pressing the
            // button.
            pickObjectsButton_Click(sender, e);
        }

        private void symbolNameTextBox_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Only whitespace, such as "   ", keeps OK disabled.
            OkButton.IsEnabled = !String.IsNullOrEmpty(symbolNameTextBox.Text.Trim());
        }

        public Point3d? PickBasePoint()
        {
            Editor ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor;
            // Only a prompt that ends with OK yields a point; a cancel or any other status returns
            // null.
            PromptPointResult ppr = ed.GetPoint((string)this.FindResource("SpecifyBasePoint"));
            if (ppr.Status == PromptStatus.OK)
            {
                return ppr.Value;
            }

            return null;
        }

        public SelectionSet SelectObjects()
        {
            Editor ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor;

            // The <not and not> operator pair wraps the condition, so the filter matches every
            // entity whose type name is not VIEWPORT.
            SelectionFilter filter = new SelectionFilter(new TypedValue[] {
                                    new TypedValue((int)DxfCode.Operator, "<not"), 
                                    new TypedValue((int)DxfCode.Start, "VIEWPORT"),    // Exclude viewport entities.
                                    new TypedValue((int)DxfCode.Operator, "not>")
                                    });

            PromptSelectionResult res = ed.GetSelection(filter);

            if (res.Status == PromptStatus.OK)
            {
                return res.Value;
            }

            return null;
        }

        #endregion

        /// <summary>
        /// Filled once in the constructor and used only for the duplicate-name check in
        /// OkButton_Click.
        /// </summary>
        List<string> _symbolNames = new List<string>();
        /// <summary>
        /// Remains null until a selection prompt succeeds, and is reset to null by a cancelled one.
        /// </summary>
        public SelectionSet _selectionSet;
    }
}
