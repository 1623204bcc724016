/*
 * Attached property that makes a Popup close on Escape and return keyboard focus afterwards. When
 * the property is turned on, three handlers are attached to the popup; when it is turned off, they
 * are removed. Escape marks the popup's Tag as true and closes it. The Closed handler moves focus
 * back to the placement target only when that mark is present, then clears it. Closing the popup
 * any other way leaves focus where it is. Left mouse presses inside the popup are marked handled
 * so they do not route further.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;

namespace Autodesk.Aec.Content.CatalogEditor.Common
{
    public class PopupBehavior
    {
        public static readonly DependencyProperty CloseOnInputProperty = 
                                    DependencyProperty.RegisterAttached("CloseOnInput", typeof(Boolean), typeof(PopupBehavior), new UIPropertyMetadata(false, OnCloseOnInputChanged));
        public static Boolean GetCloseOnInput(DependencyObject obj)
        {
            return (Boolean)obj.GetValue(CloseOnInputProperty);
        }

        public static void SetCloseOnInput(DependencyObject obj, Boolean value)
        {
            obj.SetValue(CloseOnInputProperty, value);
        }

        private static void OnCloseOnInputChanged(DependencyObject depObj, DependencyPropertyChangedEventArgs e)
        {
            Popup popup = depObj as Popup;
            Boolean newValue = (Boolean)e.NewValue;
            Boolean oldValue = (Boolean)e.OldValue;

            // Handlers are only attached on a false to true change and removed on true to false.
            // Setting the same value again does not attach them twice.
            if (newValue && !oldValue)
            {
                popup.MouseLeftButtonDown += Popup_MouseLeftButtonDown;
                popup.PreviewKeyDown += Popup_PreviewKeyDown;
                popup.Closed += Popup_Closed;
            }
            else if (!newValue && oldValue)
            {
                popup.MouseLeftButtonDown -= Popup_MouseLeftButtonDown;
                popup.PreviewKeyDown -= Popup_PreviewKeyDown;
                popup.Closed -= Popup_Closed;
            }
        }

        private static void Popup_Closed(object sender, EventArgs e)
        {
            Popup popup = sender as Popup;
            // Tag works as a one-shot flag set only by the Escape handler. It is reset to null so
            // a later close by other means does not move focus.
            if (popup != null && popup.Tag is Boolean &&
                (Boolean)popup.Tag == true)
            {
                popup.Tag = null;
                UIElement control = popup.PlacementTarget;
                if (control != null)
                {
                    control.Focus();
                }
            }
        }

        private static void Popup_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            Popup popup = sender as Popup;
            if (e.Key == Key.Escape && popup != null)
            {
                popup.Tag = true;
                popup.IsOpen = false;
                // Marked handled so Escape does not reach other elements after closing the popup.
                e.Handled = true;
            }
        }

        private static void Popup_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            e.Handled = true;
        }
    }
}
