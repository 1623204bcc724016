/*
 * Decides whether a context menu separator shows: it is collapsed at either end of the menu and
 * otherwise visible only when a visible non-separator item comes before it.
 */
using System;
using System.Windows;
using System.Windows.Controls;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    class SeparatorVisibilityController
    {
        private ContextMenu contextMenu;
        private Separator separator;

        public SeparatorVisibilityController(ContextMenu contextMenu, Separator separator)
        {
            this.contextMenu = contextMenu;
            this.separator = separator;
        }

        public Visibility Visibility
        {
            get
            {
                int index = this.contextMenu.Items.IndexOf(separator);
                int count = this.contextMenu.Items.Count;
                // A separator that is not in the menu has index -1; the loop below then does not
                // run and it stays collapsed.
                if (0 == index || index == count - 1)
                {
                    return Visibility.Collapsed;
                }

                // The item at index 0 is never examined, and items that are not UIElements are
                // skipped: with [A, B, separator, C] only B decides.
                for (int i = index - 1; i >= 1; i--)
                {
                    UIElement itemAt = this.contextMenu.Items.GetItemAt(i) as UIElement;
                    if (null != itemAt && !(itemAt is Separator) && Visibility.Visible == itemAt.Visibility)
                    {
                        return Visibility.Visible;
                    }
                }
                return Visibility.Collapsed;
            }
        }
    }
}
