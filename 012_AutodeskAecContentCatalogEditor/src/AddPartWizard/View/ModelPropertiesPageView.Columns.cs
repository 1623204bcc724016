/*
 * Rebuilds the properties grid each time the page's data context changes, making one text column
 * per column definition of the new part and showing that part as the grid's single row.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using Autodesk.Aec.Content.CatalogEditor.AddPartWizard.ViewModel;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.View
{
    public partial class ModelPropertiesPageView
    {
        /// <summary>Shows the new part as one row, a column for each of its properties.</summary>
        private void View_DataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            ModelPropertiesPageViewModel viewModel = this.DataContext as ModelPropertiesPageViewModel;
            // Cleared first so a previous part's columns never remain, even when there is no part
            // to show.
            this.PropertiesGrid.Columns.Clear();
            if (viewModel == null || viewModel.Part == null)
            {
                this.PropertiesGrid.ItemsSource = null;
                return;
            }

            foreach (PartColumnDefinitionViewModel column in viewModel.Part.ColumnDefinitions)
            {
                // The indexer path reads the value stored under the column name; edits are written
                // back when the cell loses focus.
                Binding binding = new Binding(string.Format("Properties[{0}]", column.Name)) { UpdateSourceTrigger = UpdateSourceTrigger.LostFocus };
                this.PropertiesGrid.Columns.Add(new DataGridTextColumn { Header = column.DisplayName, Binding = binding, IsReadOnly = column.IsReadOnly });
            }

            this.PropertiesGrid.ItemsSource = new[] { viewModel.Part };
        }
    }
}
