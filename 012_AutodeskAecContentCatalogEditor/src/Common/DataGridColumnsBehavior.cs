/*
 * Attaches a BindableColumns property to a DataGrid and mirrors the bound observable collection of
 * columns into the grid's Columns. Setting the property moves the collection-changed handler from
 * the old collection to the new one and refills the grid. Each later change to the bound
 * collection refills it again, and Loaded and Unloaded refill or empty the grid. The handler is
 * created once per grid and stored in a private attached property, so the same delegate can later
 * be removed.
 */
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Windows;
using System.Windows.Controls;

namespace Autodesk.Aec.Content.CatalogEditor.Common
{
    /// <summary>
    /// Binds a DataGrid's columns to a collection of columns that a view model builds (the columns
    /// of the selected tree node). A column belongs to one grid at a time, so a grid that is
    /// unloaded gives its columns back.
    /// </summary>
    public static class DataGridColumnsBehavior
    {
        public static readonly DependencyProperty BindableColumnsProperty =
            DependencyProperty.RegisterAttached("BindableColumns", typeof(ObservableCollection<DataGridColumn>), typeof(DataGridColumnsBehavior),
                                                new UIPropertyMetadata(null, BindableColumnsPropertyChanged));

        public static ObservableCollection<DataGridColumn> GetBindableColumns(DependencyObject target)
        {
            return (ObservableCollection<DataGridColumn>)target.GetValue(BindableColumnsProperty);
        }

        public static void SetBindableColumns(DependencyObject target, ObservableCollection<DataGridColumn> value)
        {
            target.SetValue(BindableColumnsProperty, value);
        }

        private static void BindableColumnsPropertyChanged(DependencyObject source, DependencyPropertyChangedEventArgs e)
        {
            DataGrid grid = source as DataGrid;
            if (grid == null)
            {
                return;
            }

            // The stored handler doubles as a marker that Loaded and Unloaded are already wired
            // for this grid.
            if (grid.GetValue(HandlerProperty) == null)
            {
                grid.Unloaded += (s, a) => grid.Columns.Clear();
                // Refills from whatever collection is bound when the grid loads.
                grid.Loaded += (s, a) => Fill(grid, GetBindableColumns(grid));
            }

            var oldColumns = e.OldValue as ObservableCollection<DataGridColumn>;
            if (oldColumns != null)
            {
                // Removal only works with the same delegate instance, which is why GetHandler
                // reuses the stored one.
                oldColumns.CollectionChanged -= GetHandler(grid);
            }

            var newColumns = e.NewValue as ObservableCollection<DataGridColumn>;
            if (newColumns != null)
            {
                newColumns.CollectionChanged += GetHandler(grid);
            }

            Fill(grid, newColumns);
        }

        private static void Fill(DataGrid grid, ObservableCollection<DataGridColumn> columns)
        {
            // Every refill starts empty, so a null collection leaves the grid with no columns.
            grid.Columns.Clear();
            if (columns != null)
            {
                foreach (DataGridColumn column in columns)
                {
                    grid.Columns.Add(column);
                }
            }
        }

        private static readonly DependencyProperty HandlerProperty =
            DependencyProperty.RegisterAttached("Handler", typeof(NotifyCollectionChangedEventHandler), typeof(DataGridColumnsBehavior));

        private static NotifyCollectionChangedEventHandler GetHandler(DataGrid grid)
        {
            var handler = (NotifyCollectionChangedEventHandler)grid.GetValue(HandlerProperty);
            if (handler == null)
            {
                // Any change, whether add, remove, move or reset, rebuilds the whole column list
                // from the collection instead of applying just that change.
                handler = (s, e) => Fill(grid, GetBindableColumns(grid));
                grid.SetValue(HandlerProperty, handler);
            }

            return handler;
        }
    }
}
