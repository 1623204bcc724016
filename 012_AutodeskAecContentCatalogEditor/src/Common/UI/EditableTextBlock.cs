/*
 * Swaps one content slot between a TextBlock and a TextBox, driven by two two-way dependency
 * properties that share one change callback. Setting IsEditing to true copies Text into the box
 * and focuses it. Enter, Escape and losing focus all lead to EndEdit, which raises the bubbling
 * event only for a committed, different text and then clears IsEditing. EndEdit never writes Text
 * itself.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace Autodesk.Aec.Content.CatalogEditor.Common.UI
{
    /// <summary>
    /// Text of a tree node that turns into a text box while IsEditing is true. Enter or leaving the
    /// box raises TextChanged with a TextChangedEventArgs&lt;string&gt;; a handler that sets
    /// Result to false keeps the old text. Escape cancels.
    /// </summary>
    public class EditableTextBlock : ContentControl
    {
        public static readonly DependencyProperty TextProperty =
            DependencyProperty.Register("Text", typeof(string), typeof(EditableTextBlock), new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnTextOrEditingChanged));

        public static readonly DependencyProperty IsEditingProperty =
            DependencyProperty.Register("IsEditing", typeof(bool), typeof(EditableTextBlock), new FrameworkPropertyMetadata(false, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnTextOrEditingChanged));

        public static readonly RoutedEvent TextChangedEvent =
            EventManager.RegisterRoutedEvent("TextChanged", RoutingStrategy.Bubble, typeof(RoutedPropertyChangedEventHandler<string>), typeof(EditableTextBlock));

        private readonly TextBlock textBlock = new TextBlock();
        private readonly TextBox textBox = new TextBox { MinWidth = 80 };
        /// <summary>
        /// Keeps EndEdit from running twice at once, for example when a TextChanged handler moves
        /// focus and LostFocus fires before IsEditing has been cleared; without it the event could
        /// be raised twice.
        /// </summary>
        private bool ending;

        public EditableTextBlock()
        {
            this.textBox.KeyDown += this.TextBox_KeyDown;
            this.textBox.LostFocus += (s, e) => this.EndEdit(true);
            this.Content = this.textBlock;
        }

        public string Text
        {
            get { return (string)this.GetValue(TextProperty); }
            set { this.SetValue(TextProperty, value); }
        }

        public bool IsEditing
        {
            get { return (bool)this.GetValue(IsEditingProperty); }
            set { this.SetValue(IsEditingProperty, value); }
        }

        public event RoutedPropertyChangedEventHandler<string> TextChanged
        {
            add { this.AddHandler(TextChangedEvent, value); }
            remove { this.RemoveHandler(TextChangedEvent, value); }
        }

        private static void OnTextOrEditingChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var control = (EditableTextBlock)d;
            // Refreshed on every change of either property, so the label follows the bound value
            // even while the box is shown.
            control.textBlock.Text = control.Text;
            // The Content check keeps a repeated true from resetting the box text in the middle of
            // an edit.
            if (control.IsEditing && control.Content != control.textBox)
            {
                control.textBox.Text = control.Text;
                control.Content = control.textBox;
                // Posted to the dispatcher so that focus and selection run after the newly
                // assigned TextBox is in the visual tree; an immediate Focus call may do nothing.
                control.Dispatcher.BeginInvoke((System.Action)(() => { control.textBox.Focus(); control.textBox.SelectAll(); }));
            }
            else if (!control.IsEditing && control.Content != control.textBlock)
            {
                control.Content = control.textBlock;
            }
        }

        private void TextBox_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Enter)
            {
                this.EndEdit(true);
                e.Handled = true;
            }
            else if (e.Key == Key.Escape)
            {
                this.EndEdit(false);
                e.Handled = true;
            }
        }

        private void EndEdit(bool commit)
        {
            if (!this.IsEditing || this.ending)
            {
                return;
            }

            this.ending = true;
            try
            {
                string oldText = this.Text;
                string newText = this.textBox.Text;
                // An ordinal comparison counts a case-only change as an edit. Unchanged text
                // raises no event but still ends editing.
                if (commit && !string.Equals(oldText, newText, System.StringComparison.Ordinal))
                {
                    var args = new TextChangedEventArgs<string>(oldText, newText, TextChangedEvent);
                    // A handler that accepts the change updates the bound name itself.
                    this.RaiseEvent(args);
                }

                // Clearing IsEditing runs the callback that swaps the TextBlock back in, and
                // through the two-way binding it also reports false to the source.
                this.IsEditing = false;
            }
            finally
            {
                this.ending = false;
            }
        }
    }
}
