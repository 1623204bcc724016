#pragma warning disable 1591

namespace Autodesk.Gis.Map.PrintLayout.UI
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.Linq;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Controls.Primitives;
    using System.Windows.Data;
    using System.Windows.Input;

    using Autodesk.AutoCAD.DatabaseServices;
    using Autodesk.Gis.Map.Platform.Internal;
    using Autodesk.Gis.Map.PrintLayout.UI.ValidationRules;
    using Autodesk.Gis.Map.ObjectData;
    using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
    using Autodesk.Gis.Map.Platform;

    /// <summary>
    /// Base class of the scale bar property dialogs.
    /// Defines a property window that is used to edit a map scale bar.
    /// </summary>
    public partial class ScaleBarProperty : Window
    {
        public const UnitsValue DEFAULT_UNITS = UnitsValue.Meters;
        protected ScaleBarPropertyViewModel _viewModel;

        /// <summary>
        /// Gets the view model that holds the scale bar properties edited in this window.
        /// </summary>
        /// <value>
        /// The view model that holds the scale bar properties edited in this window.
        /// </value>
        public ScaleBarPropertyViewModel ViewModel
        {
            get { return _viewModel; }
        }

        protected ScaleBarProperty()
        {
        }

        protected virtual void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // Select the combo box item 
            foreach (UnitsAndLabelPair pair in cbUnits.Items)
            {
                if (pair.Units == _viewModel.Units)
                {
                    cbUnits.SelectedItem = pair;
                    break;
                }
            }

            {
                // Add the initial value to the combo list
                string scaleRatio = ScaleRatioValidationRule.AddPrefix(_viewModel.ScaleRatioString);
                cbScaleRatio.Items.Add(scaleRatio);
                cbScaleRatio.Text = scaleRatio;

                // Wire up event handlers for updating ok enabled state
                // binding is not working for combo
                this.cbUnits.SelectionChanged += new SelectionChangedEventHandler(cbUnits_SelectionChanged);
                this.txtDivision.TextChanged += new TextChangedEventHandler(txtDivision_TextChanged);
                this.cbScaleRatio.KeyUp += new KeyEventHandler(cbScaleRatio_KeyUp);

                // OK starts enabled only if the initial values already pass validation.
                this.DoAllValidationAndUpdateOkButton();
            }
        }

        protected virtual void btnOK_Click(object sender, RoutedEventArgs e)
        {
        } 

        protected virtual void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            this.Close(); 
        }

        protected virtual void Window_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                this.Close();
            }
        }

        protected virtual void OnHelp(object sender, RoutedEventArgs e)
        {
            Utils.ShowHelp("map_scale_bar_properties_dialog_box");
        }

        private void txtDivision_LostFocus(object sender, RoutedEventArgs e)
        {
            this.DoAllValidationAndUpdateOkButton();
        }

        private void cbUnits_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            UnitsAndLabelPair item = _viewModel.UnitsList.CurrentItem as UnitsAndLabelPair;
            if (item != null)
            {
                // Choosing new units replaces any custom label with that unit's default label.
                _viewModel.UnitsLabel = item.UnitsLabel;
                _viewModel.Units = item.Units;
            }
        }

        private void cbScaleRatio_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            ComboBox combo = sender as ComboBox;
            if (combo != null)
            {
                // Only ComboBoxItem selections are re-prefixed; plain string items added on load
                // are left as they are.
                ComboBoxItem currentItem = combo.SelectedValue as ComboBoxItem;
                if (currentItem != null)
                {
                    this.cbScaleRatio.Text = ScaleRatioValidationRule.AddPrefix(currentItem.Content as string);
                }
            }

            this.DoAllValidationAndUpdateOkButton();
        }

        private void TextBox_GotFocus(object sender, RoutedEventArgs e)
        {
            TextBox text = sender as TextBox;
            if (text != null)
                text.SelectAll();
        }

        private void cbScaleRatio_LostFocus(object sender, RoutedEventArgs e)
        {
            // The prefix is normalized when focus leaves, so a ratio the user typed bare matches
            // the listed form.
            cbScaleRatio.Text = ScaleRatioValidationRule.AddPrefix(cbScaleRatio.Text);

            DoAllValidationAndUpdateOkButton();
        }

        private void txtDivision_TextChanged(object sender, TextChangedEventArgs e)
        {
            this.DoAllValidationAndUpdateOkButton();
        }
        
        private void cbScaleRatio_KeyUp(object sender, KeyEventArgs e)
        {
            this.DoAllValidationAndUpdateOkButton();
        }

        /// <summary>
        /// Does all validation.
        /// </summary>
        /// <returns>
        /// Returns true if all fields are valid otherwise false
        /// </returns>
        private bool DoAllValidation()
        {
            bool valid = true;

            // Both fields are always validated, with no short-circuit, so each rule runs even
            // after an earlier field has failed.
            valid = !this.DoValidation(this.txtDivision, TextBox.TextProperty) ? false : valid;
            valid = !this.DoValidation(this.cbScaleRatio, ComboBox.TextProperty) ? false : valid;

            return valid;
        }

        private bool DoValidation(DependencyObject target, DependencyProperty dp)
        {
            // A missing target or property counts as invalid, which keeps OK disabled.
            if (target == null || dp == null)
            {
                return false;
            }

            bool valid = true;

            // Validate
            Binding binding = BindingOperations.GetBinding(target, dp);
            if (binding != null)
            {
                foreach (ValidationRule rule in binding.ValidationRules)
                {
                    // The rules run directly against the control's current value, because the
                    // binding may not have pushed text to the source yet. A field with no binding
                    // or no rules counts as valid.
                    object value = target.GetValue(dp);
                    ValidationResult result = rule.Validate(value, CultureInfo.CurrentCulture);

                    valid &= result.IsValid;
                }
            }

            return valid;
        }

        private void DoAllValidationAndUpdateOkButton()
        {
             this.btnOK.IsEnabled = this.DoAllValidation();
        }
    }

    /// <summary>
    /// The dialog boxes for creating a new scale bar
    /// </summary>
    internal class CreateScaleBarDialog : ScaleBarProperty 
    {
        private bool _isHiding = false;

        public bool IsHiding
        {
            get { return _isHiding; }
            set { _isHiding = value; }
        }

        // constructor for creating a new map scale bar
        public CreateScaleBarDialog(double divisionValue, string scaleRatioString, UnitsValue units)
        {
            UnitsValue displayUnits = units;
            // Units the view model does not accept fall back to meters, and the label is then
            // taken from the fallback units, so the label always matches the units shown.
            if (!ScaleBarPropertyViewModel.IsValidUnits(units))
            {
                displayUnits = UnitsValue.Meters;
            }
            string strUnits = ScaleBarPropertyViewModel.GetDefaultUnitsLabel(displayUnits);

            // Division is passed as text using the current culture, matching how the text box
            // displays it.
            _viewModel = new ScaleBarPropertyViewModel(divisionValue.ToString(), scaleRatioString, displayUnits, strUnits, AcMapScaleBar.ScaleBarInteractiveMode.Mode_Default);

            this.DataContext = _viewModel;

            InitializeComponent();
        }

        protected override void btnOK_Click(object sender, RoutedEventArgs e)
        {
            // since we're using modal dialog, the call to doc.SendStringToExecute won't
            // execute until the current dialog box has was closed. So here, we want to 
            // hide the dialog and get the info, so we can close the dialog, and continue
            // on with the command after returning from ShowDialog call
            this.Hide();

            _isHiding = true;
        }
    }

    internal class EditScaleBarDialog : ScaleBarProperty
    {
        protected AcMapScaleBar _scaleBar;

        // constructor for editing an existing map scale bar
        public EditScaleBarDialog(AcMapScaleBar scaleBar)
        {
            if (scaleBar == null)
            {
                throw new InvalidOperationException();
            }
            _scaleBar = scaleBar;

            // Values are rounded to the scale bar's own precision before display, so 12.3456 with
            // precision 2 shows as "12.35".
            string division = Math.Round(scaleBar.DivisionValue, scaleBar.Precision).ToString();
            // The scale bar stores a fraction, while the dialog shows its inverse; a Scale of
            // 0.0004 gives a ratio of 2500.
            double invScale = 1.0 / scaleBar.Scale;
            string ratio = Math.Round(invScale,scaleBar.Precision).ToString();
            UnitsValue displayUnits = scaleBar.DisplayUnits;
            // The edit path falls back to meters as well, but keeps the scale bar's stored label,
            // which can then name different units than those selected.
            if (!ScaleBarPropertyViewModel.IsValidUnits(displayUnits))
            {
                 displayUnits = UnitsValue.Meters;
            }
            string displayLabel = scaleBar.DisplayUnitsLabel;
            _viewModel = new ScaleBarPropertyViewModel(division, ratio, displayUnits, displayLabel, scaleBar.InteractiveMode);

            this.DataContext = _viewModel;

            InitializeComponent();
        }

        protected override void  btnOK_Click(object sender, RoutedEventArgs e)
        {
            // The command line is built with the invariant culture so numbers use a period
            // separator regardless of user locale; the trailing newline submits the command. The
            // unit label goes last, in double quotes, so a label containing spaces stays one
            // argument.
            try
            {
                string cmdString = string.Format(CultureInfo.InvariantCulture, "-MAPSETSCALEBARPROPERTIES {0} {1} {2} {3} {4} \"{5}\"\n",
                                _scaleBar.LinkedEntity.OldIdPtr.ToInt64(),
                                (int)_viewModel.InteractiveMode,
                                _viewModel.ScaleRatio,
                                _viewModel.DivisionValue,
                                (int)_viewModel.Units,
                                _viewModel.UnitsLabel);

                Utils.ActiveDocument.SendStringToExecute(cmdString, false, false, false);
            }
            catch (Exception)
            {
            }
            // The dialog closes whether or not the command was queued; any exception from building
            // or sending the command is swallowed here.
            this.Close();
        }

    }
}

#pragma warning restore 1591
