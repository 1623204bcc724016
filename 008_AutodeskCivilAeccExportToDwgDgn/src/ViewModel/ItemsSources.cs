using System.Collections.Generic;

namespace Autodesk.Civil.AeccExportToDwgDgn.ViewModel
{
    /// <summary>The choices of a combo box: display text (Key) and value (Value).</summary>
    public class ItemsSourceOf<T> : List<KeyValuePair<string, T>>
    {
        public void Append(string text, T value)
        {
            Add(new KeyValuePair<string, T>(text, value));
        }
    }

    public class ItemsSourceExportFileType : ItemsSourceOf<ViewModelEnum.ExportFileType>
    {
    }

    public class ItemsSourceXrefOption : ItemsSourceOf<ViewModelEnum.XREFOption>
    {
    }
}
