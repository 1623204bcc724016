/*
 * Models a tree of check box nodes whose checks spread both ways. Checking a node sets all its
 * descendants, and each change makes the parent recompute its state from its children, up to the
 * root. Upward spreading follows Parent, which only SetParentForChildren assigns, so a built or
 * copied tree needs that call on its root before checks reach parents.
 */
using System.Collections.Generic;

namespace Autodesk.Civil.AeccExportToDwgDgn.ViewModel
{
    /// <summary>
    /// A node of the layout tree: a drawing (TopLevel) or one of its layouts. A drawing is checked,
    /// unchecked or, with some layouts checked, null; checking it checks all its layouts.
    /// </summary>
    public class ExportTreeViewItem : ViewModelBase
    {
        bool? _isChecked = false;
        bool _isExpanded = true;

        public ExportTreeViewItem()
        {
            Children = new List<ExportTreeViewItem>();
        }

        /// <summary>
        /// A copy of the item and its layouts for the bound tree; paper layouts are left out unless
        /// sheets are included.
        /// </summary>
        public ExportTreeViewItem(ExportTreeViewItem item, bool includeSheets) : this()
        {
            OriginalName = item.OriginalName;
            DisplayName = item.DisplayName;
            SourceLocation = item.SourceLocation;
            IsModelSpace = item.IsModelSpace;
            TopLevel = item.TopLevel;
            // Copied straight into the field so no propagation or notification runs while the copy
            // is still being built.
            _isChecked = item.IsChecked;
            foreach (ExportTreeViewItem child in item.Children)
            {
                if (child.IsModelSpace || includeSheets)
                {
                    // The recursion copies the whole subtree and filters sheets at every level.
                    Children.Add(new ExportTreeViewItem(child, includeSheets));
                }
            }
            if (Children.Count > 0)
            {
                // Recomputed from the kept children because dropping sheets can change it: a
                // drawing with a checked model layout and an unchecked sheet is null, but becomes
                // true once the sheet is left out.
                _isChecked = StateOfChildren();
            }
        }

        public string OriginalName { get; set; }
        public string DisplayName { get; set; }
        public string SourceLocation { get; set; }
        public bool IsModelSpace { get; set; }
        public bool TopLevel { get; set; }
        public ExportTreeViewItem Parent { get; private set; }
        public List<ExportTreeViewItem> Children { get; private set; }

        public bool IsExpanded
        {
            get { return _isExpanded; }
            set
            {
                if (_isExpanded != value)
                {
                    _isExpanded = value;
                    NotifyPropertyChanged("IsExpanded");
                }
            }
        }

        public bool? IsChecked
        {
            get { return _isChecked; }
            set { SetIsChecked(value, true, true); }
        }

        void SetIsChecked(bool? value, bool updateChildren, bool updateParent)
        {
            // Stops repeated visits: an unchanged value raises no notification and spreads no
            // further.
            if (value == _isChecked)
            {
                return;
            }
            _isChecked = value;
            // A null (mixed) state is never pushed down; the children keep their own values.
            if (updateChildren && value.HasValue)
            {
                foreach (ExportTreeViewItem child in Children)
                {
                    // Children pass false for the parent update, since this node already has its
                    // new value and would otherwise be recomputed once per child.
                    child.SetIsChecked(value, true, false);
                }
            }
            if (updateParent && Parent != null)
            {
                // The parent recomputes from all its children but does not push down, so siblings
                // keep their values; it then continues upward itself.
                Parent.SetIsChecked(Parent.StateOfChildren(), false, true);
            }
            NotifyPropertyChanged("IsChecked");
        }

        bool? StateOfChildren()
        {
            // If all children are equal the result is their value, and any difference gives null:
            // true, true gives true; true, false gives null; no children gives null.
            bool? state = null;
            for (int i = 0; i < Children.Count; i++)
            {
                bool? current = Children[i].IsChecked;
                if (i == 0)
                {
                    state = current;
                }
                else if (state != current)
                {
                    return null;
                }
            }
            return state;
        }

        public void SetParentForChildren()
        {
            foreach (ExportTreeViewItem child in Children)
            {
                child.Parent = this;
                child.SetParentForChildren();
            }
        }
    }
}
