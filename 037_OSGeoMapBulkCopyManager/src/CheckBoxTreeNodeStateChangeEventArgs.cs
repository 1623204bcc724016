using System;
using System.Windows.Forms;

namespace OSGeo.Map.BulkCopyManager
{
    /// <summary>
    /// The tree node whose check box changed, and its new state.
    /// </summary>
    public class CheckBoxTreeNodeStateChangeEventArgs : EventArgs
    {
        public CheckBoxTreeNodeStateChangeEventArgs(TreeNode node, CheckState state)
        {
            Node = node;
            State = state;
        }

        public TreeNode Node { get; private set; }

        public CheckState State { get; private set; }
    }
}
