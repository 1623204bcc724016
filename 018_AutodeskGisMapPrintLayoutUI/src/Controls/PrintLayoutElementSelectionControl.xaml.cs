using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Collections.ObjectModel;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;

namespace Autodesk.Gis.Map.PrintLayout.UI.Controls
{
    /// <summary>
    /// <para>UserControl displaying a list of available print layout elements for insert. The controls
    /// displays two columns which can be configured individually:</para>
    /// <list type="bullet">
    /// <item>
    /// <term>MRU</term>
    /// <description>Usually shows a list of the latest selected layout elements, though this ist not 
    /// enforced as the control just displays what is assigned to the <see cref="MruItems"/> property.
    /// This property will usually be configured according to the viewport the control appears in
    /// combination with the <see cref="DefaultItems"/> property.</description>
    /// </item>
    /// <item>
    /// <term>Default</term>
    /// <description>Usually shows a list of the available default layout, though this ist not 
    /// enforced as the control simply displays what is assigned to the <see cref="DefaultItems"/> property.
    /// This property will usually be configured according to the viewport the control appears in
    /// combination with the <see cref="MruItems"/> property</description>
    /// </item>
    /// </list>
    /// <para>This control uses <see cref="PrintLayoutElementViewModel"/> for its items.</para>
    /// <para>The control provides two additional features:
    /// First whenever an item is selected the <see cref="SelectedItem"/> property will be filled with 
    /// the selected <see cref="PrintLayoutElementViewModel"/> item.
    /// Secondly whenever an item is selected the command <see cref="PrintLayoutElementUICommands.PrintLayoutElementSelectedForInsertCommand"/> 
    /// ist executed. A consuming application should handle this too for being informed about a
    /// user selection in this control. The argument of this command will be the selected 
    /// <see cref="PrintLayoutElementViewModel"/>. If no item was selected, this argument will be null 
    /// (This is the case when the way the control was used to select an item was no longer valid).</para>
    /// </summary>
    public partial class PrintLayoutElementSelectionControl : UserControl
    {
        /// <summary>
        /// Backing field for SelectedItem. Writing it directly does not run the insert command,
        /// which only the private setter does.
        /// </summary>
        private PrintLayoutElementViewModel lastSelectedItem;

        /// <summary>
        /// Single constructor of the control. Will initialize the control by calling <see cref="InitializeComponent"/>.
        /// </summary>
        public PrintLayoutElementSelectionControl()
        {
            InitializeComponent();
        }

        #region Properties

        /// <summary>
        /// Gets/Sets the items to be displayed in the MRU column
        /// </summary>
        public ObservableCollection<PrintLayoutElementViewModel> MruItems
        {
            // Null is replaced by an empty collection, so the getter never returns null after a
            // set. Replacing the items invalidates the last selection.
            get
            {
                return (ObservableCollection<PrintLayoutElementViewModel>)this.listBoxMRU.ItemsSource;
            }
            set
            {
                this.listBoxMRU.ItemsSource = value ?? new ObservableCollection<PrintLayoutElementViewModel>();
                this.lastSelectedItem = null;
            }
        }

        /// <summary>
        /// Gets/Sets the items to be displayed in the default column
        /// </summary>
        public ObservableCollection<PrintLayoutElementViewModel> DefaultItems
        {
            get
            {
                return (ObservableCollection<PrintLayoutElementViewModel>)this.listBoxPreDef.ItemsSource;
            }
            set
            {
                this.listBoxPreDef.ItemsSource = value ?? new ObservableCollection<PrintLayoutElementViewModel>();
                this.lastSelectedItem = null;
            }
        }

        /// <summary>
        /// Gets the currently selected item. Will be <value>null</value> if currently no item is
        /// selected or if the prior selected item is no longer valid
        /// </summary>
        public PrintLayoutElementViewModel SelectedItem
        {
            get
            {
                return this.lastSelectedItem;
            }
            // Every assignment, including one with the same item, runs the insert command with the
            // value as argument.
            private set
            {
                this.lastSelectedItem = value;
                PrintLayoutElementUICommands.PrintLayoutElementSelectedForInsertCommand.Execute(value, this);
            }
        }
        #endregion

        #region Methods and Event Handlers

        /// <summary>
        /// Selection moved by keyboard or programmatically is ignored; only a click with the left
        /// button held counts. The keyboard path is handled in HandleListBoxKeyDown.
        /// </summary>
        private void HandleSelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            var itemControl = (ListBox)sender;
            var selectedItem = itemControl.SelectedItem as PrintLayoutElementViewModel;
            if (selectedItem == null)
                return;

            //dont accept just moved selection, just left clicked!
            if (System.Windows.Input.Mouse.LeftButton != MouseButtonState.Pressed)
                return;

            this.SelectedItem = selectedItem;
        }

        /// <summary>
        /// Moving the mouse into a column gives that list keyboard focus, so Return and Space act
        /// on it without a click first.
        /// </summary>
        private void HandleListBoxMouseEnter(object sender, MouseEventArgs e)
        {
            var itemControl = WpfUtils.FindVisualParent<ListBox>(e.OriginalSource as UIElement);
            if (itemControl != null)
                Keyboard.Focus(itemControl);
        }

        /// <summary>
        /// Commits the current selection with Return or Space. Other keys only move the selection
        /// without inserting.
        /// </summary>
        private void HandleListBoxKeyDown(object sender, KeyEventArgs e)
        {
            var itemControl = (ListBox)sender;
            var selectedItem = itemControl.SelectedItem as PrintLayoutElementViewModel;
            if (selectedItem == null)
                return;
            // if Return or Space is pressed, the selected item can be used 
            if (e.Key != Key.Return && 
                e.Key != Key.Return && 
                e.Key != Key.Space)
                return;

            this.SelectedItem = selectedItem;
        }
        #endregion
    }
}
