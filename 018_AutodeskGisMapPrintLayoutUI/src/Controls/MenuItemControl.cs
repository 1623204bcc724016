namespace Autodesk.Gis.Map.PrintLayout.UI.Controls
{
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Input;

    /// <summary>
    /// The menu below the element previews of a print layout element popup: load elements,
    /// customize and export a legend style. Each entry takes its header from the owning popup and
    /// is hidden when that header is empty; choosing it raises its command to the popup.
    /// </summary>
    public class MenuItemControl : Menu
    {
        public MenuItemControl()
        {
            ItemsPanel = new ItemsPanelTemplate(new FrameworkElementFactory(typeof(StackPanel)));
            Loaded += HandleLoaded;
        }

        private void HandleLoaded(object sender, RoutedEventArgs e)
        {
            Items.Clear();
            PrintLayoutElementPopup popup = FindPopup();
            if (null == popup) return;
            AddItem(popup.LoadElementsHeaderText, PrintLayoutElementUICommands.LoadPrintLayoutElementCommand);
            AddItem(popup.CustomizeElementHeaderText, PrintLayoutElementUICommands.CustomizeLegendStyleCommand);
            AddItem(popup.ExportLegendStyleHeaderText, PrintLayoutElementUICommands.ExportLegendStyleCommand);
        }

        private void AddItem(string header, ICommand command)
        {
            Items.Add(new MenuItem
            {
                Header = header,
                Command = command,
                Visibility = string.IsNullOrEmpty(header) ? Visibility.Collapsed : Visibility.Visible
            });
        }

        private PrintLayoutElementPopup FindPopup()
        {
            DependencyObject current = this;
            while (null != current && !(current is PrintLayoutElementPopup))
            {
                current = LogicalTreeHelper.GetParent(current);
            }
            return current as PrintLayoutElementPopup;
        }
    }
}
