/*
 * Shows a tree model in a WPF tree view: setting Model makes its roots, the children of null, the
 * items source, and a hierarchical template built in code draws each node as a check box, icon and
 * name. Check and expansion state are two-way bound to each node's IsChecked and IsExpanded, so
 * ExpandOrCollapseAll works only by setting IsExpanded on the root objects and letting the
 * bindings move the rows.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;

namespace Autodesk.Civil.AeccExportToDwgDgn.Controls.Tree
{
    /// <summary>
    /// The layout tree: the model's roots with their children, each row a check box, the node's
    /// icon and its display name; rows follow the nodes' IsExpanded.
    /// </summary>
    public class TreeList : TreeView
    {
        private ITreeModel _model;

        public TreeList()
        {
            FrameworkElementFactory row = new FrameworkElementFactory(typeof(StackPanel));
            row.SetValue(StackPanel.OrientationProperty, Orientation.Horizontal);
            FrameworkElementFactory check = new FrameworkElementFactory(typeof(CheckBox));
            check.SetBinding(CheckBox.IsCheckedProperty, new Binding("IsChecked") { Mode = BindingMode.TwoWay });
            check.SetValue(FrameworkElement.VerticalAlignmentProperty, VerticalAlignment.Center);
            row.AppendChild(check);
            FrameworkElementFactory icon = new FrameworkElementFactory(typeof(System.Windows.Controls.Image));
            // The binding has no path, so the converter receives the whole node and picks its
            // image from it.
            icon.SetBinding(System.Windows.Controls.Image.SourceProperty, new Binding { Converter = new LayoutImageConverter() });
            icon.SetValue(FrameworkElement.WidthProperty, 16.0);
            icon.SetValue(FrameworkElement.MarginProperty, new Thickness(2, 0, 2, 0));
            row.AppendChild(icon);
            FrameworkElementFactory text = new FrameworkElementFactory(typeof(TextBlock));
            text.SetBinding(TextBlock.TextProperty, new Binding("DisplayName"));
            row.AppendChild(text);
            // Child rows come from each node's Children property, not from ITreeModel.GetChildren;
            // the model supplies only the roots.
            ItemTemplate = new HierarchicalDataTemplate { ItemsSource = new Binding("Children"), VisualTree = row };

            Style itemStyle = new Style(typeof(TreeViewItem));
            itemStyle.Setters.Add(new Setter(TreeViewItem.IsExpandedProperty, new Binding("IsExpanded") { Mode = BindingMode.TwoWay }));
            ItemContainerStyle = itemStyle;
        }

        public ITreeModel Model
        {
            get { return _model; }
            set
            {
                _model = value;
                // A null model clears the rows.
                ItemsSource = value == null ? null : value.GetChildren(null);
            }
        }

        public void ExpandOrCollapseAll(bool expand)
        {
            if (_model == null)
            {
                return;
            }
            foreach (object root in _model.GetChildren(null))
            {
                // Only roots that are ExportTreeViewItem are changed, and only roots: deeper nodes
                // keep their own IsExpanded.
                ViewModel.ExportTreeViewItem item = root as ViewModel.ExportTreeViewItem;
                if (item != null)
                {
                    item.IsExpanded = expand;
                }
            }
        }
    }
}
