/*
 * Shows and edits one legend's properties. The constructor reads the legend found by its ObjectId,
 * copies each of its items into a list of LegendItemViewModel rows, and binds these rows and the
 * title to a LegendViewModel. The move buttons, the display name boxes, the visibility check boxes
 * and the Up and Down keys change only that row list and the OK button's state. Only the OK
 * handler writes back: it matches each row to a legend item by ElementId, copies its values and
 * position, applies a changed title and rebuilds the legend table before closing.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
using Autodesk.Gis.Map.Platform.Internal;
using System.Collections.ObjectModel;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Platform;
using OSGeo.MapGuide;
using System.Windows.Input;
using Autodesk.Gis.Map.Platform.Layers;



namespace Autodesk.Gis.Map.PrintLayout.UI
{
    public partial class LegendPropertyDlg : Window
    {
        /// <summary>
        /// Null when GetInstance finds no legend for the id; then the row list stays empty and OK
        /// returns at once.
        /// </summary>
        private AcMapLegend _legend;
        /// <summary>
        /// Rows in display order; OK turns their order into the legend items' row indexes.
        /// </summary>
        private ObservableCollection<LegendItemViewModel> _legendItemsVM =
            new ObservableCollection<LegendItemViewModel>();

        public LegendPropertyDlg(ObjectId legendId)
        {
            if (legendId.IsNull)
                throw new ArgumentNullException("legendId");

            var vm = new LegendViewModel();
            // DataContext is set before InitializeComponent, so bindings created by the markup
            // already have the view model as their source.
            DataContext = vm;

            InitializeComponent();

            _legend = AcMapLegend.GetInstance(legendId);
            if(_legend != null) 
            {
                // Rows are built before Items is assigned, so the view model receives the filled
                // collection.
                BuildListViewItemViewModels();

                try
                {   
                    vm.Title = _legend.Title;
                    vm.Items = _legendItemsVM; 
                }
                catch(System.Exception){}
            }

            txtTitle.SelectAll();
        }

        private void BuildListViewItemViewModels()
        {
            // Each returned item becomes one row and keeps its ElementId, which OK later uses to
            // find the matching legend item again.
            MgLegendItemCollection legendItems = LegendHelper.GetUpdatedLegendItems(_legend, false);

            LegendItemViewModel lvm = null;
            foreach (AcMapLegendItem item in legendItems)
            {
                lvm = new LegendItemViewModel
                {
                    ElementId = item.ElementId,
                    Visibility = item.IsVisible,
                    Name = LegendHelper.GetElementName(item.ElementId),
                    DisplayName = item.DisplayName,
                    RowIndex = item.RowIndex
                };
                _legendItemsVM.Add(lvm);
            }
        }

        protected override void OnInitialized(System.EventArgs e)
        {
            base.OnInitialized(e);

            txtTitle.Focus();
        }

        private bool IsLegendTitleChanaged()
        {
            // The comparison ignores case, so changing only the letter case (for example "Legend"
            // to "LEGEND") counts as unchanged: OK will not write the title, and the title box
            // will not enable OK.
            return _legend != null && !txtTitle.Text.Equals(_legend.Title, StringComparison.InvariantCultureIgnoreCase);
        }

        private void FocusDisplayText()
        {
            // Takes the first selected row's container; when no container has been generated for
            // it, the result is null and focus stays where it is.
            ListViewItem listViewItem = listviewItems.ItemContainerGenerator.ContainerFromItem(listviewItems.SelectedItems[0]) as ListViewItem;
            if (listViewItem == null)
                return;

            Control ctrl = null;
            // Focus moves to the same kind of control in the new row, so a user editing display
            // names stays in the text boxes and a user on the check boxes stays on check boxes.
            if (Keyboard.FocusedElement is TextBox)
                ctrl = WpfUtils.FindVisualChild<TextBox>(listViewItem);
            else if (Keyboard.FocusedElement is CheckBox)
                ctrl = WpfUtils.FindVisualChild<CheckBox>(listViewItem);

            if (ctrl != null)
                ctrl.Focus();
        }

        void txtBox_GotFocus(object sender, RoutedEventArgs e)
        {   
            var txt = sender as TextBox;
            if (txt != null)
                txt.SelectAll();
        }

        private void btnHelp_Click(object sender, RoutedEventArgs e)
        {
            Utils.ShowHelp("map_legend_properties_dialog_box");
        }

        private void btnOk_Click(object sender, RoutedEventArgs e)
        {
            if (_legend == null)
                return;

            // Edits the legend's own item collection in place and assigns it back to the legend
            // after the loop.
            MgLegendItemCollection legendItemsCollection = _legend.LegendItems;

            try
            {
                // newRowIndex is the row's position in the list; oldRowIndex counts positions in
                // the collection until the matching ElementId is found.
                int newRowIndex = 0;
                foreach (LegendItemViewModel lvm in _legendItemsVM)
                {
                    lvm.RowIndex = newRowIndex;
                    int oldRowIndex = 0;

                    foreach (AcMapLegendItem legendItem in legendItemsCollection)
                    {
                        if (legendItem.ElementId == lvm.ElementId)
                        {
                            // set updated values
                            legendItem.DisplayName = lvm.DisplayName;
                            legendItem.IsVisible = lvm.Visibility;
                            legendItem.RowIndex = lvm.RowIndex;

                            // When the item already sits at the row's position, nothing moves.
                            if (newRowIndex == oldRowIndex)
                                break;

                            // reorder
                            int _min = Math.Min(newRowIndex, oldRowIndex);
                            int _max = Math.Max(newRowIndex, oldRowIndex);
                            MgLegendItemBase min = legendItemsCollection.GetItem(_min);
                            MgLegendItemBase max = legendItemsCollection.GetItem(_max);

                            // _max is removed before _min so that _min still points at the same
                            // item, and _min is inserted first so that _max becomes valid again.
                            // Example: [A,B,C] with positions 0 and 2 becomes [A,B], then [B],
                            // then [C,B], then [C,B,A].
                            legendItemsCollection.RemoveAt(_max);
                            legendItemsCollection.RemoveAt(_min);
                            legendItemsCollection.Insert(_min, max);
                            legendItemsCollection.Insert(_max, min);

                            break;
                        }
                        oldRowIndex++;
                    }
                    newRowIndex++;
                }

                if (IsLegendTitleChanaged())
                    _legend.SetTitle(txtTitle.Text.Trim());

                _legend.LegendItems = legendItemsCollection;
                // Assigns the reordered collection back to the legend and rebuilds the table from
                // it.
                _legend.UpdateTableContents(true);

                // This is reached only when every step succeeds; an exception skips it and leaves
                // the dialog open.
                Close();
            }
            catch (System.Exception) { }

        }

        private void btnMoveUp_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (listviewItems.SelectedItems.Count == 1)
                {
                    var vm = listviewItems.SelectedItems[0] as LegendItemViewModel;
                
                    int index = listviewItems.SelectedIndex;
                    if (index > 0)
                    {
                        // Removing the row and reinserting it moves it up by one. The selection
                        // follows the row, and OK is enabled because the order changed.
                        _legendItemsVM.RemoveAt(index);
                        _legendItemsVM.Insert(index - 1, vm);
                        listviewItems.SelectedIndex = index - 1;

                        btnOk.IsEnabled = true;
                    }
                }
            }
            catch (System.Exception) { }            
        }

        private void btnMoveDown_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (listviewItems.SelectedItems.Count == 1)
                {
                    var vm = listviewItems.SelectedItems[0] as LegendItemViewModel;

                    int index = listviewItems.SelectedIndex;
                    int itemsCount = listviewItems.Items.Count;
                    // The bottom row cannot move further down.
                    if (index < itemsCount - 1)
                    {
                        _legendItemsVM.RemoveAt(index);
                        _legendItemsVM.Insert(index + 1, vm);
                        listviewItems.SelectedIndex = index + 1;

                        btnOk.IsEnabled = true;
                    }
                }
            }
            catch (System.Exception) { }   
         }

        private void listviewItems_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (listviewItems.SelectedItems.Count == 1)
            {
                var vm = listviewItems.SelectedItem as LegendItemViewModel;
                if (vm != null)
                {
                    btnMoveDown.IsEnabled = true;
                    // Both buttons are enabled whenever exactly one row is selected; the click
                    // handlers check the list bounds themselves.
                    btnMoveUp.IsEnabled = true;
                }
            }
        }

        /// <summary>
        /// Changes the tab for checkbox and text box while item is selecting by tab
        /// </summary>
        private void Control_GotFocus(object sender, RoutedEventArgs e)
        {
            //find if the textbox has parent (listview item) if not set it selected. 
            //It happens when item is selecting with tab
            var item = WpfUtils.FindVisualParent<ListViewItem>(e.OriginalSource as UIElement);
            if (item != null)
            {
                // Clearing SelectedItem first leaves the row that received focus as the only
                // selected row.
                listviewItems.SelectedItem = null;
                item.IsSelected = true;
            }

            var tmpTxt = sender as TextBox;
            if (tmpTxt != null)
            {
                tmpTxt.SelectAll();
            }
        }

        private void txtTitle_TextChanged(object sender, TextChangedEventArgs e)
        {
            var text = txtTitle.Text.Trim();
            // OK is enabled only when the title differs from the legend's title, ignoring case,
            // and Utils.InvalidLegendTitle accepts the trimmed text.
            btnOk.IsEnabled = IsLegendTitleChanaged() && !Utils.InvalidLegendTitle(text);
        }
        private void Windows_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Up)
            {
                if (listviewItems.SelectedItems.Count == 1)
                {
                    int index = listviewItems.SelectedIndex;
                    if (index > 0)
                    {
                        listviewItems.SelectedIndex = index - 1;

                        FocusDisplayText();
                    }
                }
                // Up is marked handled even on the first row, so the key never reaches other
                // controls in the window.
                e.Handled = true;
            }
            else if (e.Key == Key.Down)
            {
                if (listviewItems.SelectedItems.Count == 1)
                {
                    int index = listviewItems.SelectedIndex;
                    if (index < listviewItems.Items.Count - 1)
                    {
                        listviewItems.SelectedIndex = index + 1;

                        // After the selection changes, FocusDisplayText moves focus into the newly
                        // selected row.
                        FocusDisplayText();
                    }
                }
                e.Handled = true;
            }
        }


        private void txtDisplayName_TextChanged(object sender, TextChangedEventArgs e)
        {
            // Any edit enables OK; the edited values are read from the row view models only when
            // OK is pressed.
            btnOk.IsEnabled = true;
        }

        private void VisibilityCheckBox_Click(object sender, RoutedEventArgs e)
        {
            btnOk.IsEnabled = true;
        }

    }
  
}
