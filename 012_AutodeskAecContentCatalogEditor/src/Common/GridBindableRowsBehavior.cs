/*
 * Attached property that turns a collection of column view models into a two-column form inside a
 * Grid. When the property changes to a non-null value on a Grid, the grid's rows and children are
 * cleared and rebuilt. Each item gets a label in column 0 and an editor in column 1, bound to
 * Properties[name] on the grid's data context. Required items are laid out first and optional ones
 * after them. The rebuild runs only when the property value itself changes. Nothing here
 * subscribes to changes inside the collection.
 */
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;

namespace Autodesk.Aec.Content.CatalogEditor.Common
{
    public class GridBindableRowsBehavior
    {
        public static readonly DependencyProperty BindableRowsProperty =
            DependencyProperty.RegisterAttached("BindableRows",
                                                typeof(ObservableCollection<PartColumnDefinitionViewModel>),
                                                typeof(GridBindableRowsBehavior), 
                                                new UIPropertyMetadata(null, BindableRowsPropertyChanged));



        public static ObservableCollection<PartColumnDefinitionViewModel> GetBindableRows(DependencyObject target)
        {
            return (ObservableCollection<PartColumnDefinitionViewModel>)target.GetValue(BindableRowsProperty);
        }

        public static void SetBindableRows(DependencyObject target, ObservableCollection<PartColumnDefinitionViewModel> value)
        {
            target.SetValue(BindableRowsProperty, value);
        }

        /// <summary>
        /// Adds one grid row for each item whose IsRequired equals isRequired. beginRowId is passed
        /// by ref so the second call continues numbering. For example, with 3 required and 2
        /// optional items, rows 0 to 2 are required and rows 3 to 4 are optional.
        /// </summary>
        static void AddRowsToGrid(Grid gridView, 
                                        ObservableCollection<PartColumnDefinitionViewModel> rows, 
                                        ref int beginRowId, 
                                        bool isRequired)
        {
            foreach (var row in rows)
            {
                if (row.IsRequired == isRequired)
                {
                    gridView.RowDefinitions.Add(new RowDefinition());
                    TextBlock tb = new TextBlock();
                    // Label text comes from the item's own formatting with format "*".
                    tb.Text = row.ToString("*", null);
                    tb.Margin = new Thickness(3);
                    gridView.Children.Add(tb);
                    tb.TextWrapping = TextWrapping.Wrap;
                    tb.SetValue(Grid.RowProperty, beginRowId);
                    tb.SetValue(Grid.ColumnProperty, 0);

                    // Indexer binding path. Both the combo box and the text box bind to the entry
                    // under this column's name in the data context's Properties.
                    Binding binding = new Binding(string.Format("Properties[{0}]", row.Name));

               
                    if (row.DataType == UIDataType.DATA_LIST)
                    {
                        ComboBox cb = new ComboBox();

                        
                        // For the manufacturer column only, the option whose ID is "-1" is left
                        // out of the list. Other lists show every SelectOptions entry.
                        if (string.Equals(row.Name, ConstStringDefinition.FIDMANUFACTURER_COL))
                        {
                            // filter the null item
                            var briefItems = new System.Collections.Generic.List<PropertyReferenceData>();
                            foreach (var item in row.SelectOptions)
                            {
                                if (!string.Equals(item.ID, "-1"))
                                    briefItems.Add(item); 
                            }
                            cb.ItemsSource = briefItems;
                           
                        }
                        else
                        {
                            cb.ItemsSource = row.SelectOptions;
                        }

                        // Items display their ReferenceData text. The bound value is the selected
                        // item's ID.
                        cb.DisplayMemberPath = "ReferenceData";
                        cb.Margin = new Thickness(3);
                        cb.SelectedValuePath = "ID";
                        cb.ToolTip = row.Tooltip;
                        cb.IsReadOnly = row.IsReadOnly;
                        // A read-only list is also disabled, so its selection cannot be changed.
                        cb.IsEnabled = !row.IsReadOnly;
                        cb.SetBinding(ComboBox.SelectedValueProperty, binding);

                        gridView.Children.Add(cb);
                        cb.SetValue(Grid.ColumnProperty, 1);
                        cb.SetValue(Grid.RowProperty, beginRowId);
                    }
                    else
                    {
                        TextBox txt = new TextBox();
                        txt.SetBinding(TextBox.TextProperty, binding);
                        txt.Margin = new Thickness(3);

                        gridView.Children.Add(txt);
                        txt.ToolTip = row.Tooltip;
                        // A read-only text box stays enabled, so its text can still be selected
                        // and copied.
                        txt.IsReadOnly = row.IsReadOnly;
                        txt.SetValue(Grid.RowProperty, beginRowId);
                        txt.SetValue(Grid.ColumnProperty, 1);
                    }

                    ++beginRowId;
                }
            }
        }

        static void BindableRowsPropertyChanged(DependencyObject source, DependencyPropertyChangedEventArgs e)
        {
            Grid gridView = source as Grid;
            
            // A null value or a target that is not a Grid leaves the grid untouched.
            if ((e.NewValue != null) && (gridView != null))
            {
                ObservableCollection<PartColumnDefinitionViewModel> rows = e.NewValue as ObservableCollection<PartColumnDefinitionViewModel>;

                // Row definitions and children already added are both cleared.
                // Required rows go first, then optional ones.
                gridView.RowDefinitions.Clear();
                gridView.Children.Clear();

                // Required rows start at 0, and the optional rows continue from wherever the
                // required ones stopped.
                int uncheckBeginRowId = 0;
                AddRowsToGrid(gridView, rows, ref uncheckBeginRowId, true);
                AddRowsToGrid(gridView, rows, ref uncheckBeginRowId, false);
            }
        }
    } 
}
