using System.Windows;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.DataValidation;
using Autodesk.Aec.Content.CatalogEditor.Model;
using Autodesk.Aec.Content.CatalogEditor.XmlUtility;

namespace Autodesk.Aec.Content.CatalogEditor.ViewModel
{
    /// <summary>
    /// A 'View Model' of CaMgdConnectionPoint
    /// </summary>
    public class ConnectionPointViewModel : DataGridRowViewModelBase
    {
        #region members
        private CaMgdConnectionPoint connectionPoint; // to provide access to CaMgdPartConnections
        #endregion

        /// <summary>
        /// A property data changed arg
        /// </summary>
        public event PropertyDataChanged PropertyDataChangedEvent;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="connectionPoint"></param>
        public ConnectionPointViewModel(CaMgdConnectionPoint connectionPoint, string industry, CatalogMediator catalogMediator)
        {
            // Column definitions depend on the industry, so the same point may show different
            // columns per industry.
            this.connectionPoint = connectionPoint;
            CaMgdPartAttributeDefinitionCollection columnDefCollection = catalogMediator.GetConnectionPointDefinition(industry);
            this.properties = new PropertiesViewModel(connectionPoint, columnDefCollection);
            // The subscription ties this row's lifetime to the properties container; there is no
            // unsubscribe.
            this.properties.PropertyDataChangedEvent += new PropertyDataChanged(properties_PropertyDataChangedEvent);
        }

        /// <summary>
        /// Raise an event when properties data is changed
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void properties_PropertyDataChangedEvent(object sender, PropertyDataChangedArgs e)
        {
            // Refreshes the row binding first, then forwards the original sender and args to
            // listeners.
            OnPropertyChanged("Properties");
            if (PropertyDataChangedEvent != null)
            {
                PropertyDataChangedEvent(sender, e);
            }
        }

        /// <summary>
        /// When true, current row is highlighted
        /// </summary>
        public bool IsRowSelected
        {
            get { return isRowSelected; }
            set { if (isRowSelected != value) { isRowSelected = value; OnPropertyChanged("IsRowSelected"); } }
        }

        /// <summary>
        /// When true, ValidateInputDialog is not called
        /// </summary>
        public bool IsShowValidateDialog
        {
            get { return properties.IsShowValidateDialog; }
            set { properties.IsShowValidateDialog = value; }
        }
    }
}
