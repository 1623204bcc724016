/*
 * View models for a legend: a title with a collection of items, where each item has an element id,
 * a name, a display name, visibility and a row index. Every setter except ElementId passes its
 * backing field and the property's own name to SetValue from BaseViewModel. Those name strings
 * must match the property names if a property is renamed.
 */
using System.Collections.ObjectModel;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.Gis.Map.PrintLayout.UI.ViewModels
{
    class LegendViewModel
        : BaseViewModel
    {
        private string _title;
        public string Title
        {
            get
            {
                return _title;
            }
            set
            {
                SetValue(ref _title, value, "Title");
            }
        }
        private ObservableCollection<LegendItemViewModel> _items;
        public ObservableCollection<LegendItemViewModel> Items
        {
            get
            {
                return _items;
            }
            // SetValue sees only a replacement of the whole collection; items added or removed are
            // reported by the ObservableCollection itself.
            set
            {
                SetValue(ref _items, value, "Items");
            }
        }
    }
    class LegendItemViewModel
        : BaseViewModel
    {
        /// <summary>
        /// A plain auto-property, so unlike the other properties, changes to it do not go through
        /// SetValue.
        /// </summary>
        public ObjectId ElementId { get; set; }
        private string _name;
        public string Name
        {
            get
            {
                return _name;
            }
            set
            {
                SetValue(ref _name, value, "Name");
            }
        }

        private string _displayName;
        public string DisplayName
        {
            get
            {
                return _displayName;
            }
            set
            {
                SetValue(ref _displayName, value, "DisplayName");
            }
        }
        private bool _visibility;
        public bool Visibility
        {
            get
            {
                return _visibility;
            }
            set
            {
                SetValue(ref _visibility, value, "Visibility");
            }
        }
        private int _rowIndex;
        public int RowIndex
        {
            get
            {
                return _rowIndex;
            }
            set
            {
                SetValue(ref _rowIndex, value, "RowIndex");
            }
        }
    }
}
