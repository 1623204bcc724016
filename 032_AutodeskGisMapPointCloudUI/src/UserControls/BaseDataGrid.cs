/*
 * Extends the WPF DataGrid with a manager list's columns and user commands, working through the
 * DataGridItemList held in ItemsSource. The constructor fixes the grid's behaviour and wires its
 * events. Columns are added once the grid has loaded, selection changes are copied into each
 * item's IsSelected, and sorting is handed to the list. A left press records a start point, and
 * moving past the system drag distance drags the selected row. A drop moves it next to the row
 * under the pointer. Every command that changes the list then calls SaveToLocalData and asks Owner
 * to recheck its buttons, in that order.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;
using Autodesk.AutoCAD.Windows;

namespace Autodesk.Gis.Map.PointCloud.UI.UserControls
{
    /// <summary>
    /// The grid of a manager's list: its columns, selection, sorting, moving, drag and drop, and
    /// the context menu commands.
    /// </summary>
    public class BaseDataGrid : DataGrid
    {
        /// <summary>
        /// Where the left button last went down, in grid coordinates. OnPreviewMouseMove measures
        /// the pointer's travel from here to decide whether a drag begins.
        /// </summary>
        private Point _dragStart;

        public BaseDataGrid()
        {
            // Columns come only from AddColumns, and rows are added or removed only through the
            // commands below, never by editing the grid directly.
            AutoGenerateColumns = false;
            CanUserAddRows = false;
            CanUserDeleteRows = false;
            SelectionMode = DataGridSelectionMode.Extended;
            AllowDrop = true;
            // Columns are added on Loaded rather than here, so that TryFindResource can reach the
            // templates defined in the surrounding resources.
            Loaded += (s, e) => AddColumns();
            SelectionChanged += OnSelectionChanged;
            Sorting += OnSorting;
            PreviewMouseLeftButtonDown += (s, e) => _dragStart = e.GetPosition(this);
            PreviewMouseMove += OnPreviewMouseMove;
            Drop += OnDrop;
        }

        /// <summary>The palette holding the grid.</summary>
        public PaletteSet ParentWindow { get; set; }

        /// <summary>The control holding the grid, told when the buttons must be checked again.</summary>
        public PCGenericControl Owner { get; set; }

        /// <summary>
        /// Null when ItemsSource holds something other than a DataGridItemList, which is why the
        /// handlers check it before use.
        /// </summary>
        public DataGridItemList BaseList
        {
            get { return ItemsSource as DataGridItemList; }
            set { ItemsSource = value; }
        }

        private void AddColumns()
        {
            // Loaded can fire again, for example when the grid is shown again; this guard keeps
            // the columns from being added twice.
            if (Columns.Count > 0)
                return;
            Columns.Add(new DataGridTextColumn { Header = "Source", Binding = new Binding("DisplayName"), IsReadOnly = true, SortMemberPath = "DisplayName" });
            Columns.Add(new DataGridTextColumn { Header = "Output", Binding = new Binding("OutputFile"), IsReadOnly = true, CanUserSort = false });
            Columns.Add(new DataGridTextColumn { Header = "Created", Binding = new Binding("CreationTimeString"), IsReadOnly = true, CanUserSort = false });
            // The EPSG column is the only text column not marked read-only, so it is the one the
            // user can edit in place.
            Columns.Add(new DataGridTextColumn { Header = "EPSG", Binding = new Binding("CS"), CanUserSort = false });
            AddTemplateColumn("Parameters", "ParametersTemplate");
            AddTemplateColumn("Filter", "FilterTemplate");
        }

        private void AddTemplateColumn(string header, string templateKey)
        {
            // If the template resource is not found, the column is simply left out.
            var template = TryFindResource(templateKey) as DataTemplate;
            if (template != null)
                Columns.Add(new DataGridTemplateColumn { Header = header, CellTemplate = template, CanUserSort = false });
        }

        private void OnSelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Removed items are cleared before added items are set, so an item found in both lists
            // ends up selected.
            foreach (var item in e.RemovedItems.OfType<DataGridItem>())
                item.IsSelected = false;
            foreach (var item in e.AddedItems.OfType<DataGridItem>())
                item.IsSelected = true;
            ResetGenerateAndAddButtons();
        }

        private void OnSorting(object sender, DataGridSortingEventArgs e)
        {
            // Marking the event handled stops the DataGrid's own sort; BaseList.Sorting decides
            // the order instead.
            e.Handled = true;
            BaseList?.Sorting(e);
        }

        private void OnPreviewMouseMove(object sender, MouseEventArgs e)
        {
            if (e.LeftButton != MouseButtonState.Pressed || SelectedItem == null)
                return;
            var delta = e.GetPosition(this) - _dragStart;
            // A drag starts only when the pointer has moved at least the system minimum on one
            // axis. For example, with a minimum of 4, a move of (3, 1) counts as a click, while
            // (5, 0) starts a drag.
            if (System.Math.Abs(delta.X) < SystemParameters.MinimumHorizontalDragDistance
                && System.Math.Abs(delta.Y) < SystemParameters.MinimumVerticalDragDistance)
                return;
            // Only SelectedItem travels, so with several rows selected just one is dragged.
            // DoDragDrop blocks until the drop ends.
            DragDrop.DoDragDrop(this, new DataObject(typeof(DataGridItem), SelectedItem), DragDropEffects.Move);
        }

        private void OnDrop(object sender, DragEventArgs e)
        {
            var source = e.Data.GetData(typeof(DataGridItem)) as DataGridItem;
            // The target is the row whose element was hit. A drop on empty space or a header has
            // no DataGridItem as its DataContext, so nothing happens.
            var target = (e.OriginalSource as FrameworkElement)?.DataContext as DataGridItem;
            if (BaseList == null || source == null || target == null)
                return;
            BaseList.DragAndDropTo(source, target);
            BaseList.SaveToLocalData();
            ResetGenerateAndAddButtons();
        }

        protected List<DataGridItem> SelectedRows => BaseList == null ? new List<DataGridItem>() : BaseList.SelectedItems;

        public void ResetGenerateAndAddButtons()
        {
            Owner?.ResetButtons();
        }

        /// <summary>
        /// Lets the user pick files and adds them to the list.
        /// </summary>
        public void OpenDlgAndAddFiles(string filter)
        {
            var dlg = new Microsoft.Win32.OpenFileDialog { Filter = filter, Multiselect = true };
            if (dlg.ShowDialog() == true)
                Owner?.AddFiles(dlg.FileNames);
        }

        protected void Filter_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            var item = CurrentItem as DataGridItem;
            // Files inside a group get no filter dialog of their own; only top-level files and
            // groups have one.
            if (item == null || item.IsFileInGroup)
                return;
            using (new PaletteSetRollUpOverride(ParentWindow))
            {
                var dlg = new PointCloudFilter(item.Filter);
                if (Autodesk.AutoCAD.ApplicationServices.Application.ShowModalWindow(dlg) == true)
                {
                    item.Filter = dlg.Filters;
                    // The row's status is reset because its filter changed; the new filter is then
                    // saved and the buttons are rechecked.
                    item.ResetStatus();
                    BaseList.SaveToLocalData();
                    ResetGenerateAndAddButtons();
                }
            }
        }

        protected internal void MoveUp_MenuItem_Click(object sender, RoutedEventArgs e)
        {
            BaseList?.MoveUpSelectedItems();
            BaseList?.SaveToLocalData();
        }

        protected internal void MoveDown_MenuItem_Click(object sender, RoutedEventArgs e)
        {
            BaseList?.MoveDownSelectedItems();
            BaseList?.SaveToLocalData();
        }

        protected internal void btnRemoveFromGroup_Click(object sender, RoutedEventArgs e)
        {
            // The list decides whether the command applies to the current selection; if it does
            // not, nothing changes.
            if (BaseList == null || !BaseList.IsRemoveFromGroupBtnEnable(SelectedRows))
                return;
            foreach (var item in SelectedRows)
                BaseList.MoveChildOutFromGroup(item);
            BaseList.SaveToLocalData();
            ResetGenerateAndAddButtons();
        }

        protected internal void btnRemoveFile_Click(object sender, RoutedEventArgs e)
        {
            if (BaseList == null)
                return;
            // Group rows are skipped here and handled by btnRemoveGroup_Click. Each item is
            // deselected before it leaves the list.
            foreach (var item in SelectedRows.Where(i => !i.IsGroup))
            {
                item.IsSelected = false;
                BaseList.RemoveViewAndData(item);
            }
            BaseList.SaveToLocalData();
            ResetGenerateAndAddButtons();
        }

        protected internal void btnRemoveGroup_Click(object sender, RoutedEventArgs e)
        {
            if (BaseList == null || !BaseList.IsRemoveGroupBtnVisible(SelectedRows))
                return;
            // Only group rows are removed; plain file rows in the selection stay.
            foreach (var item in SelectedRows.Where(i => i.IsGroup))
            {
                item.IsSelected = false;
                BaseList.RemoveViewAndData(item);
            }
            BaseList.SaveToLocalData();
            ResetGenerateAndAddButtons();
        }
    }
}
