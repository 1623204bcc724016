/*
 * Feeds the export tree control through ITreeModel: a parent that is not an ExportTreeViewItem,
 * null included, stands for the root and yields ExportLayouts, and any item yields its own
 * Children.
 */
using System.Collections;
using System.Collections.Generic;
using Autodesk.Civil.AeccExportToDwgDgn.Controls;

namespace Autodesk.Civil.AeccExportToDwgDgn.ViewModel
{
    /// <summary>The drawings to export with their layouts; the model of the layout tree.</summary>
    public class ExportLayoutsViewModel : ViewModelBase, ITreeModel
    {
        public ExportLayoutsViewModel()
        {
            ExportLayouts = new List<ExportTreeViewItem>();
        }

        public List<ExportTreeViewItem> ExportLayouts { get; set; }

        public IEnumerable GetChildren(object parent)
        {
            ExportTreeViewItem item = parent as ExportTreeViewItem;
            return item == null ? (IEnumerable)ExportLayouts : item.Children;
        }

        public bool HasChildren(object parent)
        {
            ExportTreeViewItem item = parent as ExportTreeViewItem;
            // The root answers false here even though GetChildren returns ExportLayouts for it.
            return item != null && item.Children.Count > 0;
        }
    }
}
