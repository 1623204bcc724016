using System.Collections;

namespace Autodesk.Civil.AeccExportToDwgDgn.Controls
{
    /// <summary>What a TreeList shows: the children of a node (null for the roots).</summary>
    public interface ITreeModel
    {
        IEnumerable GetChildren(object parent);

        bool HasChildren(object parent);
    }
}
