/*
 * Declares the handler signature for check-box tree node state-change events.
 */
using System.Windows.Forms;

namespace OSGeo.Map.BulkCopyManager
{
    public delegate void CheckBoxTreeNodeStateChangeHandler(object sender , CheckBoxTreeNodeStateChangeEventArgs e);
}
