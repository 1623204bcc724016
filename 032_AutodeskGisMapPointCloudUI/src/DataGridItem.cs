/*
 * Backs one row of a point-cloud manager grid for WPF data binding. Most properties read and write
 * through _imp, the row's ItemImp, and raise PropertyChanged after each set so the grid refreshes.
 * Selection, the child flag, the filter flag, the creation-time text and the header image are kept
 * in fields here instead. SetImp swaps the whole state object.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Controls;
using Autodesk.Gis.Map.PointCloud.Manager;

namespace Autodesk.Gis.Map.PointCloud.UI
{
    /// <summary>
    /// One row of a manager's grid. Its state lives in the row's ItemImp: the setters here hand a
    /// new value to the ItemImp, which pushes it back, and the grid is told of the change.
    /// </summary>
    public class DataGridItem : INotifyPropertyChanged
    {
        /// <summary>
        /// Must be given through SetImp before any property is read; until then every delegating
        /// getter throws NullReferenceException.
        /// </summary>
        public ItemImp _imp;

        private bool _isSelected;
        private bool _hasChildItems;
        private bool _isFilterEnabled;
        private string _creationTimeString;
        private Image _rowHeaderImage;

        public event PropertyChangedEventHandler PropertyChanged;

        private void Notify(string name)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

        /// <summary>
        /// Binds the row to its state; a row moved in or out of a group gets a new one.
        /// </summary>
        public void SetImp(ItemImp imp)
        {
            _imp = imp;
            // A null property name tells WPF bindings that every property may have changed, so all
            // cells re-read the new ItemImp.
            Notify(null);
        }

        public bool IsGroup => _imp.IsGroup;
        public bool IsFileInGroup => _imp.IsFileInGroup;
        public bool IsFileOutGroup => _imp.IsFileOutGroup;

        /// <summary>
        /// Null for groups and ungrouped files, because only an ItemImp_InGroup carries a parent
        /// group.
        /// </summary>
        public DataGridItem ParentItem => (_imp as ItemImp_InGroup)?.GroupView;
        public ItemImp_Group ParentItemImp => (_imp as ItemImp_InGroup)?.GroupImp;

        public string Name
        {
            get { return _imp.Name; }
            // DisplayName is derived by the ItemImp, so it is raised as well.
            set { _imp.Name = value; Notify("Name"); Notify("DisplayName"); }
        }

        public string DisplayName => _imp.DisplayName;

        public string OutputFile
        {
            get { return _imp.OutputFile; }
            set { _imp.OutputFile = value; Notify("OutputFile"); }
        }

        public string CreationTimeString
        {
            get { return _creationTimeString; }
            set { _creationTimeString = value; Notify("CreationTimeString"); }
        }

        public void NotifyCreationTimePropertyChanged()
        {
            // Copies the text into the local field; the grid shows a new creation time only after
            // this is called.
            CreationTimeString = _imp.CreationTimeString;
        }

        public bool IsSelected
        {
            get { return _isSelected; }
            // Raises only on a real change, unlike the other setters here, which notify on every
            // set.
            set { if (_isSelected != value) { _isSelected = value; Notify("IsSelected"); } }
        }

        public bool IsExpanded
        {
            get { return _imp.IsExpanded; }
            set { _imp.IsExpanded = value; Notify("IsExpanded"); }
        }

        public bool HasChildItems
        {
            get { return _hasChildItems; }
            set { _hasChildItems = value; Notify("HasChildItems"); }
        }

        public bool IsFilterEnabled
        {
            get { return _isFilterEnabled; }
            set { _isFilterEnabled = value; Notify("IsFilterEnabled"); }
        }

        public List<SelectionDef> Filter
        {
            get { return _imp.Filter; }
            // IsFilterEnabled is read back after the filter is stored, so it reflects the new
            // list.
            set { _imp.Filter = value; IsFilterEnabled = _imp.IsFilterEnabled; Notify("Filter"); }
        }

        public ushort CS
        {
            get { return _imp.CS; }
            set { _imp.CS = value; Notify("CS"); }
        }

        public GridCreateParams GridParams
        {
            get { return _imp.GridParams; }
            set { _imp.GridParams = value; Notify("GridParams"); }
        }

        public RowHeaderImageStatusType RowHeaderImageStatus
        {
            get { return _imp.RowHeaderImageStatus; }
            set
            {
                // The status is stored first. A new image goes to the ItemImp and not to the local
                // field, so the RowHeaderImage property here changes only when its own setter is
                // called.
                _imp.RowHeaderImageStatus = value;
                // Each status gets its own header image, which carries the status tooltip.
                if (_rowHeaderImage == null || !Equals(_rowHeaderImage.Tag, value))
                    _imp.RowHeaderImage = new Image { Tag = value, Width = 16, Height = 16 };
                Notify("RowHeaderImageStatus");
            }
        }

        public Image RowHeaderImage
        {
            get { return _rowHeaderImage; }
            set { _rowHeaderImage = value; Notify("RowHeaderImage"); }
        }

        public void SetRowHeaderImageWithToolTip(RowHeaderImageStatusType type, string toolTip)
        {
            // Setting the status through the property raises PropertyChanged and may create an
            // image for the type; the ItemImp then applies the tooltip.
            RowHeaderImageStatus = type;
            _imp.ResetRowHeaderStatus(type, toolTip);
        }

        public void ResetStatus()
        {
            _imp.ResetStatus();
        }

        /// <summary>
        /// Rows whose source or output is missing, or whose last job failed, cannot be processed.
        /// </summary>
        public static bool ExistsErrorStatusItems(List<DataGridItem> items)
        {
            // An empty list gives false. Only the two missing-file statuses and the ItemImp's
            // CSInvalid_NoCS flag count; any other status does not.
            return items.Any(i => i.RowHeaderImageStatus == RowHeaderImageStatusType.SourceFileNotExists
                               || i.RowHeaderImageStatus == RowHeaderImageStatusType.OutputFileNotExists
                               || i._imp.CSInvalid_NoCS);
        }
    }
}
