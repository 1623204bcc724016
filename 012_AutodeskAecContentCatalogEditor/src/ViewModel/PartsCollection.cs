/*
 * Typed observable collection of part rows; it adds no members.
 */
using System.Collections.ObjectModel;

namespace Autodesk.Aec.Content.CatalogEditor.ViewModel
{
    public class PartsCollection : ObservableCollection<PartViewModel>
    {
    }
}
