/*
 * Ties four radio buttons to a single StartupOption property on the control's data context, using
 * one converter and a different StartupBehaviorOption parameter for each button. The bindings are
 * built in code after the markup loads.
 */
using System;
using System.Windows.Controls;
using System.Windows.Data;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;

namespace Autodesk.Aec.Content.CatalogEditor
{
    /// <summary>
    /// Interaction logic for CatalogEditorOptionStartup.xaml
    /// </summary>
    public partial class CatalogEditorOptionStartup : UserControl
    {
        /// <summary>
        /// Initializes a new instance of the CatalogEditorOptionStartup class.
        /// </summary>
        public CatalogEditorOptionStartup()
        {
            // This must run first because it creates the named radio buttons; calling SetBinding
            // before it would hit null fields.
            InitializeComponent();

            // One converter instance serves all four bindings, and only the ConverterParameter
            // tells it which option a button stands for.
            StartupBehaviorOptionToBoolConverter converter = new StartupBehaviorOptionToBoolConverter();
            
            Binding bindingStartupOpenNothing = new Binding("StartupOption");
            bindingStartupOpenNothing.Converter = converter;
            bindingStartupOpenNothing.ConverterParameter = StartupBehaviorOption.NewImperialOption;
            RadioNewImperialOption.SetBinding(RadioButton.IsCheckedProperty, bindingStartupOpenNothing);

            Binding bindingStartupNew = new Binding("StartupOption");
            bindingStartupNew.Converter = converter;
            bindingStartupNew.ConverterParameter = StartupBehaviorOption.NewMetricOption;
            RadioNewMetricOption.SetBinding(RadioButton.IsCheckedProperty, bindingStartupNew);

            Binding bindingStartupLast = new Binding("StartupOption");
            bindingStartupLast.Converter = converter;
            bindingStartupLast.ConverterParameter = StartupBehaviorOption.OpenLatestOption;
            RadioOpenLatestOption.SetBinding(RadioButton.IsCheckedProperty, bindingStartupLast);

            // The "StartupOption" path resolves against the inherited DataContext, so these
            // bindings only yield values once that context is set.
            Binding bindingStartupNull = new Binding("StartupOption");
            bindingStartupNull.Converter = converter;
            bindingStartupNull.ConverterParameter = StartupBehaviorOption.OpenNothing;
            RadioOpenNothing.SetBinding(RadioButton.IsCheckedProperty, bindingStartupNull);
        }
    }
}
