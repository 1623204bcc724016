/*
 * Base class for grid row view models: derived constructors create the properties container, and
 * the row's selection flag is stored here. The Properties setter ignores its value and only raises
 * a change notice. IsDisablePropertyChanged passes straight through to the container, so the
 * container must be assigned before it is used.
 */
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;

namespace Autodesk.Aec.Content.CatalogEditor.ViewModel
{
    public class DataGridRowViewModelBase : UIContextBase
    {
        #region members
        protected PropertiesViewModel properties; // property container
        protected bool isRowSelected; // when true, current row is highlighted
        #endregion

        /// <summary>
        /// Child's property container
        /// </summary>
        public PropertiesViewModel Properties
        {
            get { return properties; }
            set { OnPropertyChanged("Properties"); }
        }

        public virtual bool IsDisablePropertyChanged
        {
            get { return properties.IsDisablePropertyChanged; }
            set { properties.IsDisablePropertyChanged = value; }
        }
    }
}
