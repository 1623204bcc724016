/*
 * Routed property change arguments carrying old and new values, plus a Result flag that starts
 * true and that handlers may change.
 */
using System;
using System.Windows;
using Autodesk.Aec.Content.CatalogEditor.Common;

namespace Autodesk.Aec.Content.CatalogEditor.Common.UI
{
    public class TextChangedEventArgs<T> : RoutedPropertyChangedEventArgs<T>
    {
        public TextChangedEventArgs(T oldValue, T newValue, RoutedEvent routedEvent) : base(oldValue, newValue, routedEvent)
        {
            this.Result = true;
        }

        public Boolean Result { get; set; }
    }
}
