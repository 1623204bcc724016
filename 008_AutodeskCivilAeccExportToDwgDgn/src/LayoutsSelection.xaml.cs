/*
 * User control that hosts the tree _tree and exposes three dependency properties so that XAML
 * bindings can drive it. ModelForBind hands its value to the tree as its model, while
 * ExpandAllBind and CollapseAllBind expand or collapse every node when they become true. Each
 * property-changed callback routes the new value back through the CLR setter, so the tree is
 * updated even when WPF sets the value through a binding rather than through the setter.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using Autodesk.Civil.AeccExportToDwgDgn.ViewModel;
using ViewModel = Autodesk.Civil.AeccExportToDwgDgn.ViewModel;
using AcWnd = Autodesk.AutoCAD.Windows;
using AcAp = Autodesk.AutoCAD.ApplicationServices;
using AcPl = Autodesk.AutoCAD.Publishing;
using AcEd = Autodesk.AutoCAD.EditorInput;
using Controls = Autodesk.Civil.AeccExportToDwgDgn.Controls.Tree;


namespace Autodesk.Civil.AeccExportToDwgDgn
{
    /// <summary>
    /// Interaction logic for LayoutsSelection.xaml
    /// </summary>
    public partial class LayoutsSelection : UserControl
    {
        public LayoutsSelection()
        {
            this.InitializeComponent();
        }

        #region ModelForBind

        /// <summary>
        /// The model defaults to null, and any change is forwarded by
        /// IsModelForBindPropertyChanged.
        /// </summary>
        public static readonly DependencyProperty ModelForBindProperty = DependencyProperty.Register(nameof(ModelForBind),
            typeof(Controls.ITreeModel), typeof(LayoutsSelection), new PropertyMetadata(defaultValue: null, IsModelForBindPropertyChanged));

        /// <summary>
        /// Calling the setter again stores the same value, which raises no second change
        /// notification, so this does not recurse.
        /// </summary>
        static void IsModelForBindPropertyChanged(DependencyObject sender, DependencyPropertyChangedEventArgs args)
        {
            var thisPanel = sender as LayoutsSelection;
            if (thisPanel != null)
                thisPanel.ModelForBind = args.NewValue as Controls.ITreeModel;
        }

        public Controls.ITreeModel ModelForBind
        {
            get { return (Controls.ITreeModel)GetValue(ModelForBindProperty); }
            set
            {
                SetValue(ModelForBindProperty, value);
                // The tree is updated here because WPF bindings write through SetValue and bypass
                // this setter; the change callback calls it for them.
                _tree.Model = value;
            }
        }
        #endregion

        #region ExpandAllBind

        /// <summary>
        /// Defaults to false. Because callbacks fire only on a change, a binding has to return to
        /// false before a second true can expand the tree again.
        /// </summary>
        public static readonly DependencyProperty ExpandAllBindProperty = DependencyProperty.Register(nameof(ExpandAllBind),
            typeof(bool), typeof(LayoutsSelection), new PropertyMetadata(defaultValue: false, IsExpandAllBindPropertyChanged));

        static void IsExpandAllBindPropertyChanged(DependencyObject sender, DependencyPropertyChangedEventArgs args)
        {
            var thisPanel = sender as LayoutsSelection;
            // The null check is defensive: a bool property always carries a boxed value, so it is
            // not expected to be null.
            if (thisPanel != null && args.NewValue != null)
                thisPanel.ExpandAllBind = (bool)args.NewValue;
        }

        public bool ExpandAllBind
        {
            get { return (bool)GetValue(ExpandAllBindProperty); }
            set
            {
                SetValue(ExpandAllBindProperty, value);
                // Only true acts; setting false leaves the tree's expansion as it is.
                if (value)
                    _tree.ExpandOrCollapseAll(true);

            }
        }
        #endregion

        #region CollapseAllBind

        /// <summary>
        /// Mirrors ExpandAllBind: it defaults to false, and only a change to true collapses every
        /// node.
        /// </summary>
        public static readonly DependencyProperty CollapseAllBindProperty = DependencyProperty.Register(nameof(CollapseAllBind),
            typeof(bool), typeof(LayoutsSelection), new PropertyMetadata(defaultValue: false, IsCollapseAllBindPropertyChanged));

        static void IsCollapseAllBindPropertyChanged(DependencyObject sender, DependencyPropertyChangedEventArgs args)
        {
            var thisPanel = sender as LayoutsSelection;
            if (thisPanel != null && args.NewValue != null)
                thisPanel.CollapseAllBind = (bool)args.NewValue;
        }

        public bool CollapseAllBind
        {
            get { return (bool)GetValue(CollapseAllBindProperty); }
            set
            {
                SetValue(CollapseAllBindProperty, value);
                // The argument false selects collapse in ExpandOrCollapseAll.
                if (value)
                    _tree.ExpandOrCollapseAll(false);
            }
        }
        #endregion
    }
}
