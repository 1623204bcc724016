/*
 * Code-behind for a WPF user control that creates a MergeToolViewModel as its DataContext when
 * loaded, and removes the discard button when the client service does not report support for
 * discarding features. Keyboard and mouse handlers tie the keyword text box to the filter result
 * list box: arrow keys move focus into the list, and Enter or a left click applies the chosen
 * feature class caption through the view model and returns focus to the text box. Tree nodes are
 * selected by a recursive search that expands branches, waiting for container generation when
 * needed. A tree selection reaches the view model's click command through the dispatcher, and
 * Escape within the control unhighlights everything.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;
using Autodesk.Map.GeoSpatialManager.MergeTool.Model;
using Autodesk.Map.GeoSpatialManager.MergeTool.Properties;
using System.Windows.Threading;

namespace Autodesk.Map.GeoSpatialManager.MergeTool
{
    /// <summary>
    /// Defines the merge tool view component logic
    /// </summary>
    public partial class MergeToolControl : UserControl, IDisposable
    {
        /// <summary>
        /// Default construction
        /// </summary>
        public MergeToolControl()
        {
            InitializeComponent();

            // The view model is only created in the Loaded handler, so handlers that run before
            // loading get null from GetViewModelOfView and return early.
            Loaded += MergeToolControl_Loaded;
        }

        /// <summary>
        /// Selects an specific item of the tree view
        /// </summary>
        /// <param name="treeView"></param>
        /// <param name="item"></param>
        private static void SelectItem(TreeView treeView, object item)
        {
            // The search result is dropped; when the search has to wait for containers, the
            // selection happens later from a StatusChanged handler.
            ExpandAndSelectItem(treeView, item);
        }

        /// <summary>
        /// Recursive method used to search an specific item of the tree view
        /// and expand/select it
        /// </summary>
        /// <param name="container"></param>
        /// <param name="itemToSelect"></param>
        /// <returns></returns>
        private static bool ExpandAndSelectItem(ItemsControl container, Object itemToSelect)
        {
            //check for an easy match
            foreach (var item in container.Items)
            {
                // Uses reference comparison on object, so only the same instance matches, not an
                // equal copy.
                if (item == itemToSelect)
                {
                    // ContainerFromItem returns null while the item's container is not generated
                    // yet; such an item is skipped here and the second loop searches its parent
                    // branches instead.
                    var tvItem = container.ItemContainerGenerator.ContainerFromItem(item) as TreeViewItem;
                    if (tvItem != null)
                    {
                        tvItem.IsSelected = true;
                        tvItem.BringIntoView();
                        tvItem.Focus();

                        return true;
                    }
                }
            }

            //no match... lets go looking
            foreach (var item in container.Items)
            {
                // Depth-first second pass: only children that already have a container and child
                // items are descended into.
                var currentContainer = container.ItemContainerGenerator.ContainerFromItem(item) as TreeViewItem;
                if ((currentContainer != null) && (currentContainer.Items.Count > 0))
                {
                    // The previous state is kept so that a branch that does not hold the item can
                    // be restored in the synchronous path.
                    var wasExpanded = currentContainer.IsExpanded;
                    //first expand this item
                    currentContainer.IsExpanded = true;

                    // Setting IsExpanded does not create child containers at once; if they are not
                    // ready, the search of this branch is deferred to StatusChanged and the loop
                    // goes on to the siblings, so the method can return false although the item is
                    // selected later.
                    if (currentContainer.ItemContainerGenerator.Status != GeneratorStatus.ContainersGenerated)
                    {
                        EventHandler eh = null;
                        // The variable is declared as null first so that the lambda can
                        // unsubscribe itself by reference.
                        eh = delegate
                        {
                            if (currentContainer.ItemContainerGenerator.Status ==
                                GeneratorStatus.ContainersGenerated)
                            {
                                if (!ExpandAndSelectItem(currentContainer, itemToSelect))
                                {
                                    // In the deferred path a miss collapses the node, whatever its
                                    // state was before the search.
                                    currentContainer.IsExpanded = false;
                                }

                                // Unsubscribing only after generation finishes keeps the handler
                                // attached through the intermediate status changes.
                                currentContainer.ItemContainerGenerator.StatusChanged -= eh;
                            }
                        };

                        currentContainer.ItemContainerGenerator.StatusChanged += eh;
                    }
                    else
                    {
                        if (!ExpandAndSelectItem(currentContainer, itemToSelect))
                        {
                            //this item wasn't it, ok... lets collapse it
                            currentContainer.IsExpanded = wasExpanded;
                        }
                        else
                        {
                            // Stops at the first match, so later siblings are neither expanded nor
                            // searched.
                            return true;
                        }
                    }
                }
            }

            return false;
        }

        #region Private method

        /// <summary>
        /// Tells the view model which caption was chosen, writes it into the keyword, then focuses
        /// the text box again.
        /// </summary>
        private void ApplyFeatureClassFilter(string featureClassCaption)
        {
            var vm = GetViewModelOfView();
            if (vm == null) return;

            vm.FilterResultSelected(featureClassCaption);
            vm.InputKeyword = featureClassCaption;
            SetFilterFocus();
        }

        private void SetFilterFocus()
        {
            tbx_edit.Focus();
            // A selection of zero length at Text.Length puts the caret after the last character
            // without selecting any text.
            tbx_edit.Select(tbx_edit.Text.Length, 0);
        }

        private ViewModel.MergeToolViewModel GetViewModelOfView()
        {
            return DataContext as ViewModel.MergeToolViewModel;
        }

        /// <summary>
        /// Runs on each opening and repeats the support check made in the Loaded handler; after the
        /// first removal, later openings find no discard entry and change nothing.
        /// </summary>
        private void OnContextMenuOpened(object sender, RoutedEventArgs e)
        {
            bool useDiscardMask = false;
            IMergeUIClientInterface clientService = MergeToolDialog.ClientService;
            if (clientService != null)
            {
                useDiscardMask = clientService.SupportsDiscardFeatures();
            }
            if (useDiscardMask)
                return;

            // If we don't support discarding a mask, then remove the option from the context menu...
            if ((sender as ContextMenu) == null)
                return;
            MenuItem itemDiscardMenuItem = null;
            ItemCollection menuColl = ((ContextMenu)sender).Items;
            // Each menu entry is cast to MenuItem, so the menu is expected to hold only MenuItem
            // entries.
            foreach (MenuItem ctxMenu in menuColl)
            {
                if (ctxMenu == null || ctxMenu.Name != "mnuItemDiscard")
                    continue;
                // The item is removed after the loop, because the collection cannot be changed
                // while it is being enumerated.
                itemDiscardMenuItem = ctxMenu;
                break;
            }
            if (itemDiscardMenuItem != null)
            {
                menuColl.Remove(itemDiscardMenuItem);
            }
        }

        #endregion

        #region Privat Event Handler

        private void MergeToolControl_Loaded(object sender, RoutedEventArgs e)
        {
            // A new view model replaces any earlier one each time Loaded fires, which WPF can do
            // more than once when the control is re-added to the visual tree.
            DataContext = new ViewModel.MergeToolViewModel();

            bool useDiscardMask = false;
            IMergeUIClientInterface clientService = MergeToolDialog.ClientService;
            if (clientService != null)
            {
                useDiscardMask = clientService.SupportsDiscardFeatures();
            }
            if (useDiscardMask)
                return;

            // If we don't support discarding a mask, then remove the discard button...
            UIElement discardBtn = null;
            UIElementCollection buttons = StackPanel2.Children;
            // As with the menu, each child of the panel is cast to Button, so the panel is
            // expected to hold only buttons.
            foreach (Button adskbtn in buttons)
            {
                if (adskbtn == null || adskbtn.Name != "BtnAbandon")
                    continue;
                discardBtn = adskbtn;
                break;
            }
            if (discardBtn != null)
            {
                buttons.Remove(discardBtn);
            }
        }

        private void btnSort_Click(object sender, RoutedEventArgs e)
        {
            var vm = GetViewModelOfView();
            if (vm == null) return;

            // The sort mode is toggled first, so IsSortByAction already holds the new mode when
            // the style is picked below.
            vm.ChangeSortType();

            Style curStyle;
            if (vm.IsSortByAction)
            {
                // TryFindResource returns null when the key is missing, and assigning that leaves
                // the tree with its default style.
                curStyle = TryFindResource("s_treeview_Action") as Style;
                ChangesTree.Style = curStyle;                
            }
            else
            {
                curStyle = TryFindResource("s_treeview_Features") as Style;
                ChangesTree.Style = curStyle;                
            }
        }
        #endregion

        #region Keyword pan event handle

        //Handle Enter event of tbx_edit to filter change list result when tbx_edit lost focus
        private void tbx_edit_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (lbx_filterResult != null && lbx_filterResult.Items.Count > 0)
            {
                // Keys whose source is already a list item are ignored, so that arrow navigation
                // inside the list does not reset the selection to the first entry.
                if (!(e.OriginalSource is ListBoxItem))
                {
                    switch (e.Key)
                    {
                        case Key.Down:
                        case Key.Up:
                            lbx_filterResult.Focus();
                            // Both Up and Down start at the first entry; the item container is
                            // then focused so that keyboard navigation continues from the item
                            // rather than from the list box.
                            lbx_filterResult.SelectedIndex = 0;
                            ListBoxItem lbi = lbx_filterResult.ItemContainerGenerator.ContainerFromIndex(lbx_filterResult.SelectedIndex) as ListBoxItem;
                            if (lbi != null) lbi.Focus();
                            // Marking the key handled stops the text box from also acting on the
                            // arrow key.
                            e.Handled = true;
                            break;
                        default:
                            break;
                    }
                }

            }
        }


        private void tbx_edit_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Enter)
            {
                var vm = GetViewModelOfView();
                TextBox tbxSrouce = sender as TextBox;
                if (vm != null && tbxSrouce != null)
                {
                    // The text must equal a result ignoring case, but the typed text is passed on:
                    // typing "roads" when "Roads" is listed calls FilterResultSelected with
                    // "roads".
                    if (vm.FilterResult.Any(result => String.Compare(result, tbxSrouce.Text, true) == 0))
                    {
                        vm.FilterResultSelected(tbxSrouce.Text);
                    }
                }
            }
        }

        private void lbx_filterResult_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
            //Handle PreviewMouseDown event of lbx_filterResult_MouseLeftButtonDown
            //to make sure selected feature class can be handled even if current text equals to target text
            if (e.LeftButton == MouseButtonState.Pressed)
            {
                var vm = GetViewModelOfView();
                var source = e.OriginalSource as DependencyObject;
                // ContainerFromElement walks up from the clicked visual to its ListBoxItem; a
                // click on empty space or on the scrollbar gives null and the event is left alone.
                var clickedItem = source == null ? null : ItemsControl.ContainerFromElement(lbx_filterResult, source) as ListBoxItem;
                object li = clickedItem == null ? null : lbx_filterResult.ItemContainerGenerator.ItemFromContainer(clickedItem);
                // ItemFromContainer returns DependencyProperty.UnsetValue for a container it does
                // not recognise, hence the extra check.
                if (vm != null && li != null && li != DependencyProperty.UnsetValue)
                {
                    lbx_filterResult.SelectedItem = li;
                    ApplyFeatureClassFilter(li.ToString());
                    // Handling the preview stops the list's own mouse selection from running after
                    // the filter has been applied.
                    e.Handled = true;
                }
            }

        }

        private void lbx_filterResult_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.OriginalSource is ListBoxItem)
            {
                var vm = GetViewModelOfView();
                object li = lbx_filterResult.SelectedItem;

                if (vm != null && li != null)
                {
                    switch (e.Key)
                    {
                        case Key.Enter:
                            try
                            {
                                // The flag is true only while the filter is applied; the finally
                                // block clears it even if applying throws.
                                vm.IsPopOpenBlocked = true;
                                ApplyFeatureClassFilter(li.ToString());
                                e.Handled = true;
                            }
                            finally
                            {
                                vm.IsPopOpenBlocked = false;
                            }
                            break;
                        case Key.Escape:
                            // Escape closes the popup and returns focus to the text box, where
                            // typing can go on.
                            vm.IsPopOpen = false;
                            SetFilterFocus();
                            e.Handled = true;
                            break;
                        default:
                            // Other keys stay unhandled so that the list keeps its normal keyboard
                            // navigation.
                            e.Handled = false;
                            break;
                    }

                }
            }
        }

        #endregion

        #region Context menu

        private void ChangesTree_PreviewMouseRightButtonDown(object sender, MouseButtonEventArgs e)
        {
            var t = sender as TreeView;
            // Selects the node under the mouse before the context menu opens, so the menu acts on
            // that node; a DataContext that is not a TreeNodeBaseModel gives null.
            var m = ((FrameworkElement)e.OriginalSource).DataContext as TreeNodeBaseModel;

            SelectItem(t, m);
        }

        private void ChangesTree_SelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            var t = sender as TreeView;
            var item = t.SelectedItem as TreeNodeBaseModel;
            var vm = DataContext as ViewModel.MergeToolViewModel;
            // CanExecute is checked now, but Execute is queued; even at Send priority BeginInvoke
            // runs after this handler returns, when the tree's selection has settled.
            if (vm != null && item != null && vm.ItemClickCommand.CanExecute(item))
            {
                //use begin invoke to let the seleciton of treeview updated first.
                Dispatcher.BeginInvoke(DispatcherPriority.Send, new Action(() => { vm.ItemClickCommand.Execute(item); }));
            }
        }

        protected override void OnPreviewKeyDown(KeyEventArgs e)
        {
            // The key is not marked handled, so Escape still reaches the focused element, such as
            // the filter list, which closes its popup.
            base.OnPreviewKeyDown(e);

            if (e.Key == Key.Escape)
            {
                var vm = GetViewModelOfView();
                if (vm != null)
                    vm.UnHighlightAllCommand.Execute();
            }
        }

        /// <summary>
        /// Releases its own (managed/unmanaged) resources
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            // SuppressFinalize keeps the finalizer from also calling Dispose(false) after an
            // explicit Dispose.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Releases its own (managed/unmanaged) resources
        /// </summary>
        /// <param name="disposing"></param>
        protected virtual void Dispose(bool disposing)
        {
        }

        ~MergeToolControl()
        {
            // false tells Dispose that it runs from the finalizer, where other managed objects
            // must not be touched.
            Dispose(false);
        }

        #endregion
    }
}
