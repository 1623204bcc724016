/*
 * Drives the context menu of a layout element toolbar button. Attaching subscribes to the button's
 * Checked event. Each time the button is checked, the menu is prepared in three steps: the warning
 * entry's text is refreshed if the element has warnings, the menu is rewritten once through
 * OnStaticContextMenuOverlay, and each separator is bound to a visibility controller. The overlay
 * step hands placeholder items and owner-initialized items to virtual hooks, which do nothing
 * here, so subclasses can insert or initialize entries.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    public class AcMapLayoutObservableToolbarButtonBehavior<TObservableType>
        : AcMapLayoutObservableUiBehavior<AcMapLayoutElementControlButton, TObservableType>
        where TObservableType : AcMapLayoutElementToolbarObservable
    {
        public AcMapLayoutObservableToolbarButtonBehavior(TObservableType observable)
            : base(observable)
        {
        }

        #region Toolbar button behavior

        /// <summary>
        /// The overlay runs once per behavior; running it again would insert the placeholder
        /// elements a second time.
        /// </summary>
        private bool contextMenuOverlayed = false;

        private void HandleToolbarButtonClicked(object sender, RoutedEventArgs e)
        {
            // A null IsChecked counts as unchecked.
            if (UiTarget.btnDefault.IsChecked.GetValueOrDefault(defaultValue: false))
                HandleContextMenuOpening();
            else
                HandleContextMenuClosing();
        }

        /// <summary>
        /// The typed base stores UiTarget before the handler that reads it is attached.
        /// </summary>
        protected override bool AttachTo(AcMapLayoutElementControlButton miniToolbarButton)
        {
            if (!base.AttachTo(miniToolbarButton))
                return false;

            miniToolbarButton.btnDefault.Checked += HandleToolbarButtonClicked;
            return true;
        }

        protected virtual void HandleContextMenuOpening()
        {
            var observable = PleObservable;
            // With no warnings, the header keeps whatever text it already had.
            if (observable.HasWarnings)
                UiTarget.mnuEntryWarning.Header = GetWarningItemText();

            if (!contextMenuOverlayed)
            {
                OnStaticContextMenuOverlay();
                contextMenuOverlayed = true;
            }

            //---Bind separators to visibility of neighbor menuitems---
            var items = UiTarget.menuBtnDefault.Items;
            foreach (var item in items)
                if (item is Separator)
                {
                    var theSep = item as Separator;
                    var bindingExpr = theSep.GetBindingExpression(Separator.VisibilityProperty);
                    // Separators that already have a binding are skipped, so repeated openings
                    // create only one controller per separator.
                    if (null == bindingExpr)
                        theSep.SetBinding(
                            Separator.VisibilityProperty,
                            new System.Windows.Data.Binding("Visibility")
                                {
                                    Mode = System.Windows.Data.BindingMode.OneWay,
                                    Source = new SeparatorVisibilityController(UiTarget.menuBtnDefault, theSep)
                                });
                }
        }

        protected virtual void HandleContextMenuClosing()
        {
        }

        protected virtual void OnStaticContextMenuOverlay()
        {
            // Work is collected first and applied afterwards, because inserting into Items while
            // enumerating it would break the enumeration.
            var menuPlaceHolderDictionary = new Dictionary<MenuItem, List<UIElement>>();
            var ownerInitMenuItems = new List<MenuItem>();

            foreach (var item in UiTarget.menuBtnDefault.Items)
            {
                MenuItem menuItem = item as MenuItem;
                if (null == menuItem)
                    continue;

                if (!(menuItem.Tag is AcMapMenuItemTag))
                    continue;

                var tag = (AcMapMenuItemTag)menuItem.Tag;
                if (tag.IsSet == false)
                    continue;

                var stdCmd = menuItem.Command;
                if (stdCmd == null)
                    continue;

                // Owner-init items are set aside even if they are also placeholders, so they never
                // reach the placeholder hook.
                if (tag.IsOwnerInit == true)
                {
                    ownerInitMenuItems.Add(menuItem);
                    continue;
                }

                if (tag.IsPlaceHolder == false)
                    continue;

                var newUiElems = new List<UIElement>();
                OnHandlePlaceholderMenuItem(stdCmd, ref newUiElems);
                // The hook may replace the list through ref, including with null; only non-empty
                // lists are recorded.
                if (null != newUiElems && newUiElems.Count > 0)
                    menuPlaceHolderDictionary[menuItem] = newUiElems;
            }

            foreach (var pair in menuPlaceHolderDictionary)
            {
                var placeholderMenuItem = pair.Key;
                var uiElements = pair.Value;

                // The index is looked up after earlier insertions, so it stays correct. For
                // example, a placeholder at index 3 with two elements places them at 4 and 5, in
                // order.
                int insertionIndex = UiTarget.menuBtnDefault.Items.IndexOf(placeholderMenuItem);
                for (int i = 0; i < uiElements.Count; i++)
                    UiTarget.menuBtnDefault.Items.Insert(++insertionIndex, uiElements[i]);

                // The placeholder is collapsed rather than removed from Items.
                placeholderMenuItem.Visibility = Visibility.Collapsed;
            }

            // Owner-init hooks run after all insertions, so they see the final item collection.
            foreach (var ownerInitMenuItem in ownerInitMenuItems)
                OnHandleOwnerInitMenuItem(
                    ownerInitMenuItem, ownerInitMenuItem.Command, UiTarget.menuBtnDefault.Items);
        }

        /// <summary>
        /// Add uiElements for a placeholder menu item.
        /// New UiElements will be inserted after the placeholder, which is then collapsed
        /// </summary>
        protected virtual void OnHandlePlaceholderMenuItem(
            System.Windows.Input.ICommand targetedCommand, ref List<UIElement> newUiElements)
        {
        }

        protected virtual void OnHandleOwnerInitMenuItem(
            MenuItem targetMenuItem, System.Windows.Input.ICommand targetedCommand, ItemCollection menuItemCollection)
        {
        }

        /// <summary>
        /// Empty by default; only used when the element has warnings.
        /// </summary>
        protected virtual string GetWarningItemText()
        { return string.Empty; }

        /// <summary>
        /// Throws on a null or empty name. Only a RoutedUICommand whose Name equals the expected
        /// name matches; any other ICommand returns false.
        /// </summary>
        protected bool IsCommand(string expectedCommandName, System.Windows.Input.ICommand targetedCommand)
        {
            if (string.IsNullOrEmpty(expectedCommandName))
                throw new ArgumentException(
                    "Parameter must neither be null nor an empty string", "expectedCommandName");

            var routedCommand = targetedCommand as System.Windows.Input.RoutedUICommand;
            if (routedCommand == null)
                return false;

            return (expectedCommandName == routedCommand.Name);
        }

        #endregion
    }
}
