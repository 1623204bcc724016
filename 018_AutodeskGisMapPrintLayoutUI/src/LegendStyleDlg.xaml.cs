/*
 * WPF dialog that edits a legend style through a LegendStyleViewModel built from the style's
 * ObjectId. The font combo boxes are filled in code from the installed font families, and the
 * transparency controls show a 0 to 100 percentage, while the view model stores an inverted byte
 * from 0 to 255. Reset reloads the view model with SetFromDomain and repeats the same UI setup. OK
 * writes back with UpdateDomain and uses its result as the DialogResult.
 */
using System;
using System.Linq;
using System.Windows;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Windows;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
using AcMgApp = Autodesk.AutoCAD.ApplicationServices;
using System.Drawing;
using System.Windows.Controls.Primitives;
using System.Windows.Controls;

namespace Autodesk.Gis.Map.PrintLayout.UI
{
    public partial class LegendStyleDlg : System.Windows.Window
    {
        private LegendStyleViewModel legendStyleViewModel;

        public byte Transparency
        {
            get
            {
                // Callers read this after the dialog closes to get the stored 0 to 255 byte, not
                // the percentage shown.
                return legendStyleViewModel.Transparency;
            }
        }

        public LegendStyleDlg(ObjectId legendStyleId)
        {
            // Created before InitializeComponent because OnInitialized, which runs as part of it,
            // reads this view model and the named combo boxes.
            legendStyleViewModel = new LegendStyleViewModel(legendStyleId);
            InitializeComponent();
            DataContext = legendStyleViewModel;
        }

        protected override void OnInitialized(EventArgs e)
        {
            base.OnInitialized(e);
            FillSystemFonts(cmbTitleFonts, legendStyleViewModel.TitleFont);
            FillSystemFonts(cmbItemsFonts, legendStyleViewModel.ItemFont);
            SetTransparencyValue();
        }

        private void FillSystemFonts(ComboBox comboBox, string defeaultSelection)
        {
            // The query is deferred, so FontFamily.Families is enumerated once for display and
            // again by Contains.
            var familys = from fontfam in System.Drawing.FontFamily.Families
                          select fontfam.Name;

            comboBox.ItemsSource = familys;
            // A blank font name, or one that is not installed, falls back to the first font family
            // in the list.
            if (!string.IsNullOrWhiteSpace(defeaultSelection) && familys.Contains(defeaultSelection))
            {
                comboBox.SelectedItem = defeaultSelection;
            }
            else
            {
                comboBox.SelectedIndex = 0;
            }
        }

        private void SetTransparencyValue()
        {
            // Rounds the byte to a percentage and inverts it, e.g. 64 gives 64/255*100+0.5 = 25.6,
            // truncated to 25, shown as 75; 255 shows 0 and 0 shows 100.
            double value = 100 - (int)(legendStyleViewModel.Transparency / 255.0 * 100 + 0.5);
            sliderBgTransparency.Value = value;
            cmbBgTransparency.Text = value.ToString();
        }

        private void btnColor_Click(object sender, RoutedEventArgs e)
        {
            legendStyleViewModel.BackgroundColor = ColorClick(legendStyleViewModel.BackgroundColor);
        }

        private void btnTitleColor_Click(object sender, RoutedEventArgs e)
        {
            legendStyleViewModel.TitleColor = ColorClick(legendStyleViewModel.TitleColor);
        }

        private void btnItemColor_Click(object sender, RoutedEventArgs e)
        {
            legendStyleViewModel.ItemColor = ColorClick(legendStyleViewModel.ItemColor);
        }

        /// <summary>
        /// Returns the incoming color unchanged if the dialog is not confirmed with OK; a color
        /// taken from a color book is turned into a plain RGB color before it is returned.
        /// </summary>
        private Autodesk.AutoCAD.Colors.Color ColorClick(Autodesk.AutoCAD.Colors.Color defaultColor)
        {
            ColorDialog colorDlg = new ColorDialog();
            colorDlg.Color = defaultColor;
            if (System.Windows.Forms.DialogResult.OK != colorDlg.ShowDialog())
            {
                return defaultColor;
            }
            Autodesk.AutoCAD.Colors.Color acColor = colorDlg.Color;
            if (acColor.HasBookName)
            {
                acColor = Utils.AcadColor2AcadRgbColor(acColor);
            }
            return acColor;
        }

        private void btnReset_Click(object sender, RoutedEventArgs e)
        {
            // The font combo boxes and transparency controls are set by code, so after reloading
            // they are refreshed the same way as in OnInitialized.
            legendStyleViewModel.SetFromDomain();
            FillSystemFonts(cmbTitleFonts, legendStyleViewModel.TitleFont);
            FillSystemFonts(cmbItemsFonts, legendStyleViewModel.ItemFont);
            SetTransparencyValue();
        }

        private void btnOk_Click(object sender, RoutedEventArgs e)
        {
            // UpdateDomain decides the result; setting DialogResult closes a dialog opened with
            // ShowDialog, with true or false.
            DialogResult = legendStyleViewModel.UpdateDomain();
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = false;
        }

        private void cmbTitleFont_SelChanged(object sender, SelectionChangedEventArgs e)
        {

            // Takes the first newly selected item as the font name.
            legendStyleViewModel.TitleFont = e.AddedItems[0] as string;

        }

        private void cmbItemFont_SelChanged(object sender, SelectionChangedEventArgs e)
        {

            legendStyleViewModel.ItemFont = e.AddedItems[0] as string;

        }

        private void SliderBgTransparency_Changed(object sender, RoutedPropertyChangedEventArgs<double> e)
        {
            var newValue = e.NewValue;
            // Inverse of SetTransparencyValue: 0 gives 255, 100 gives 0 and 50 gives 127.5, which
            // the cast truncates to 127.
            legendStyleViewModel.Transparency = (byte)((100 - newValue) / 100.0f * 255.0f);
        }

        private void btnHelp_Click(object sender, RoutedEventArgs e)
        {
            Utils.ShowHelp("map_legend_style_dialog_box");
        }

    }
}
