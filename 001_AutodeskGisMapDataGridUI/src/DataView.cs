/*
 * Defines the contract a data grid uses to read and edit rows of GIS feature data, and an abstract
 * base that holds the state shared by every view. IDGEventTarget receives native change
 * notifications for feature sources, layer sources and feature instances. IDataView adds row
 * access, selection, transactions, filtering and ordering, plus the managed events a view raises
 * back to the grid. DataView implements the selection, property-definition lookups, filter and
 * ordering state itself, and leaves querying, transactions and most change callbacks to
 * subclasses. The lookups answer null or false until a subclass fills m_PropertyTypes, and
 * Database needs m_rDocumentStorage to be set.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.Gis.Map.DataGrid.UI
{
    /// <summary>
    /// Callbacks that carry raw native pointers. Names arrive as char pointers, and each bool
    /// parameter is marshalled as a single byte so it matches a one-byte native bool.
    /// </summary>
    interface IDGEventTarget
    {
        unsafe void FeatureSourceConnected(IGWS* gws, char* fsname);
        unsafe void FeatureSourceToBeDisconnected(IGWS* gws, char* fsname, [MarshalAs(UnmanagedType.U1)]bool bGoingOffline);
        unsafe void FeatureSourceSchemaModified(IGWS* gws, char* fsname);
        unsafe void LayerSourceStorageToBeDeleted(IGWS* gws, char* fsname);
        unsafe void LayerSourceToBeRemoved(IGWS* gws, char* dlname);
        unsafe void LayerSourceToBeModified(IGWS* gws, char* dlname, _EGwsLSAttributes lsAttributes);
        unsafe void LayerSourceModified(IGWS* gws, char* dlname, _EGwsLSAttributes lsAttributes);
        unsafe void LayerSourceToBeRefreshed(IGWS* gws, char* dlname, [MarshalAs(UnmanagedType.U1)]bool bReload);
        unsafe void LayerSourceRefreshed(IGWS* gws, char* dlname, FdoIEnvelope* pEnvelope);
        unsafe void ItemModified(AcDbObject* obj, uint flag /*_AcDbObject::_modified*/);
        unsafe void FeatureInstanceInserted(IGWSObject* owner, IGWSFeature* feat);
        unsafe void FeatureInstanceToBeDeleted(IGWSObject* owner, IGWSFeature* feat);
        unsafe void FeatureInstanceDeleteHandled(IGWSObject* owner, IGWSFeature* feat, [MarshalAs(UnmanagedType.U1)]bool bCancelled);
        unsafe void FeatureInstanceUpdated(IGWSObject* ownerBefore, IGWSFeature* featBefore, IGWSObject* ownerCurrent, IGWSFeature* featCurrent);
        unsafe void ExtensionToBeModified(IGWS* gws, char* fsname, char* extname);
        unsafe void AfterEditSetSave(IGWSLayerSource* gwsLayerSource, IGWSFeatureReport* ofeatReport); 
    }

    /// <summary>
    /// Joins the native callbacks with the grid-facing operations and IDisposable, so whoever holds
    /// a view is responsible for disposing it.
    /// </summary>
    interface IDataView : IDGEventTarget, IDisposable
    {
        event RowEventHandler RowAdded;
        event RowEventHandler RowRemoved;
        event RowEventHandler RowChanged;
        event DataViewEventHandler RefreshNeeded;
        event DataViewEventHandler ReloadNeeded;
        event DataViewEventHandler Destroyed;
        event DataViewEventHandler VisibleNameChanged;
        event DataViewEventHandler SelectionChanged;
        [return: MarshalAs(UnmanagedType.U1)]
        bool UpdateQuery();  
        [return: MarshalAs(UnmanagedType.U1)]
        bool SetPropertyValue(int index,string rstrPropertyName, 
                                   object rPropertyValue);
        int GetCount(); 
        unsafe IGWSFeature* GetFeatureByIndex(int index); 
        unsafe IGWSMutableFeature* GetMutableFeatureByIndex(int index); 
        int SelectCount(); 
        IEnumerable<int> SelectEnumerator(); 
        void SelectClear(); 
        void SelectSet(List<int> listToSelect); 
        void SelectActive(int index); 
        int GetActiveIndex();
        unsafe FdoPropertyDefinition* GetPropertyDefinition(char* propname);
        [return: MarshalAs(UnmanagedType.U1)]
        unsafe bool GetPropertyIsIdentity(char* propname);
        void TransactionStart(); 
        void TransactionCommit(); 
        void TransactionRollback(); 
        [return: MarshalAs(UnmanagedType.U1)]
        unsafe bool ReferenceFeatureSource(char* rsFeatureSourceName);
        void ClearOrderBy();
        [return: MarshalAs(UnmanagedType.U1)]
        bool FeaturesAvailable();
        [return: MarshalAs(UnmanagedType.U1)]
        bool IsReadOnly();
        [return: MarshalAs(UnmanagedType.U1)]
        bool IsSurveySessionReadOnly();
        [return: MarshalAs(UnmanagedType.U1)]
        bool MakeWritable();
        bool HasExtension { [return: MarshalAs(UnmanagedType.U1)] get; }
        bool HasJoin { [return: MarshalAs(UnmanagedType.U1)] get; }
        bool SupportsSearchToSelect { [return: MarshalAs(UnmanagedType.U1)] get; }
        string ExtensionName { get; }
        string VisibleName { get; set; }
        QualifiedDataName DataName { get; }
        IDataViewEntity IEntity { get; }
        IDataViewSurvey ISurvey { get; }
        string FilterPropertyName { get; set; }
        string FilterPropertyValue { get; set; }
        bool IsPropertyFilterSet { [return: MarshalAs(UnmanagedType.U1)] get; }
        string[] OrderByProperties { get; }
        bool IsAscending { [return: MarshalAs(UnmanagedType.U1)] get; }
        bool DelayRefresh { [return: MarshalAs(UnmanagedType.U1)] get; [param: MarshalAs(UnmanagedType.U1)] set; }
        [return: MarshalAs(UnmanagedType.U1)]
        bool IsRowCheckedOut(int index);
        int GetCheckedOutCount();
    }
    internal abstract partial class DataView : IDataView, IDGEventTarget
    {
        /// <summary>
        /// Subclasses may override these virtual events. The raise_ helpers at the end of the class
        /// invoke whatever handlers are attached to them.
        /// </summary>
        public virtual event RowEventHandler RowAdded;
        public virtual event RowEventHandler RowRemoved;
        public virtual event RowEventHandler RowChanged;
        public virtual event DataViewEventHandler RefreshNeeded;
        public virtual event DataViewEventHandler ReloadNeeded;
        public virtual event DataViewEventHandler Destroyed;
        public virtual event DataViewEventHandler VisibleNameChanged;
        public virtual event DataViewEventHandler SelectionChanged;
     
        /// <summary>
        /// Each subclass must implement the feature-source and feature-instance callbacks. The
        /// layer-source callbacks, ItemModified and AfterEditSetSave default to doing nothing.
        /// </summary>
        abstract public unsafe void FeatureSourceConnected(IGWS* gws, char* fsname);
        abstract public unsafe void FeatureSourceToBeDisconnected(IGWS* gws, char* fsname, [MarshalAs(UnmanagedType.U1)] bool bGoingOffline);
        abstract public unsafe void FeatureSourceSchemaModified(IGWS* gws, char* fsname);
        virtual public unsafe void LayerSourceStorageToBeDeleted(IGWS* gws, char* dlname) { }
        virtual public unsafe void LayerSourceToBeRemoved(IGWS* gws, char* dlname) { }
        virtual public unsafe void LayerSourceToBeModified(IGWS* gws, char* dlname,
                                                               _EGwsLSAttributes lsAttributes) { }
        virtual public unsafe void LayerSourceModified(IGWS* gws, char* dlname,
                                                           _EGwsLSAttributes lsAttributes) { }
        virtual public unsafe void LayerSourceToBeRefreshed(IGWS* gws, char* dlname, [MarshalAs(UnmanagedType.U1)] bool bReload) { }
        virtual public unsafe void LayerSourceRefreshed(IGWS* gws, char* dlname, FdoIEnvelope* pEnvelope) { }
        virtual public unsafe void ItemModified(AcDbObject* obj, uint flag) { }
        abstract public unsafe void FeatureInstanceInserted(IGWSObject* owner, IGWSFeature* feat);
        abstract public unsafe void FeatureInstanceToBeDeleted(IGWSObject* owner, IGWSFeature* feat);
        abstract public unsafe void FeatureInstanceDeleteHandled(IGWSObject* owner, IGWSFeature* feat, [MarshalAs(UnmanagedType.U1)]bool bCancelled);
        abstract public unsafe void FeatureInstanceUpdated(IGWSObject* ownerBefore, IGWSFeature* featBefore,
               IGWSObject* ownerCurrent, IGWSFeature* featCurrent);
        abstract public unsafe void ExtensionToBeModified(IGWS* gws, char* fsname, char* extname);
        virtual public unsafe void AfterEditSetSave(IGWSLayerSource* gwsLayerSource, 
            IGWSFeatureReport* ofeatReport){}
        abstract public int GetCount();
        abstract public unsafe IGWSFeature* GetFeatureByIndex(int index);
        abstract public unsafe IGWSMutableFeature* GetMutableFeatureByIndex(int index);

        /// <summary>
        /// Forwards to the four-argument overload and passes true as its last argument, so
        /// subclasses that override either entry point should keep the two consistent.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        virtual public bool SetPropertyValue(int index, string rstrPropertyName, object rPropertyValue)
        {
            return SetPropertyValue(index, rstrPropertyName, rPropertyValue, true);
        }

        virtual public int SelectCount() { return m_rSelectList.Count; }
        /// <summary>
        /// Returns the selection list itself, not a copy. If the selection changes while a caller
        /// is still enumerating, for example through SelectClear, the List enumerator throws.
        /// </summary>
        virtual public IEnumerable<int> SelectEnumerator() { return m_rSelectList; }
        /// <summary>
        /// Resets the active row to -1 as well, which is the value that stands for no active row.
        /// Because SelectSet keeps the caller's list, clearing here also empties that caller's
        /// list.
        /// </summary>
        virtual public void SelectClear()
        {
            m_rSelectList.Clear();
            m_nActiveRow = -1;
        }
        /// <summary>
        /// Stores the caller's list by reference, so the caller's later edits change this view's
        /// selection. The active row is left as it was, even if its index is no longer in the new
        /// list.
        /// </summary>
        virtual public void SelectSet(List<int> listToSelect)
        {
            m_rSelectList = listToSelect;
        }
        /// <summary>
        /// No range check is made, so any index, including -1, is stored as given.
        /// </summary>
        virtual public void SelectActive(int index) { m_nActiveRow = index; }
        virtual public int GetActiveIndex() { return m_nActiveRow; }
        /// <summary>
        /// Converts the native name to a string by reading up to its terminating null, then looks
        /// it up in m_PropertyTypes. Returns null when the table has not been built yet or when the
        /// property is unknown.
        /// </summary>
        virtual public unsafe FdoPropertyDefinition* GetPropertyDefinition(char* propname)
        {
            PropertyDefItem propDef = null;
            if (null == m_PropertyTypes)
                return null;
            if (m_PropertyTypes.TryGetValue(new string(propname), out propDef))
            {
                return propDef.GetPropertyDefinition();
            }
            return null;
        }
        [return: MarshalAs(UnmanagedType.U1)]
        virtual public unsafe bool GetPropertyIsIdentity(char* propname)
        {
            PropertyDefItem propDef = null;
            if (null == m_PropertyTypes)
                return false;
            if (m_PropertyTypes.TryGetValue(new string(propname), out propDef))
            {
                return propDef.GetIsIdentity();
            }
            return false;
        }
        /// <summary>
        /// Runs the bool overload with true and then suppresses finalization, so the managed
        /// cleanup path runs only once per object.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        abstract public void TransactionStart();
        abstract public void TransactionCommit();
        abstract public void TransactionRollback();
        [return: MarshalAs(UnmanagedType.U1)]
        abstract public bool UpdateQuery();
        [return: MarshalAs(UnmanagedType.U1)]
        virtual public unsafe bool ReferenceFeatureSource(char* c) { return false; }

        /// <summary>
        /// Returns ordering to its default state: no order-by columns, and ascending order.
        /// OrderByProperties then returns null, not an empty array.
        /// </summary>
        virtual public void ClearOrderBy()
        {
            m_OrderByProperties = null;
            m_bAsc = true;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        virtual public bool FeaturesAvailable()
        {
            return true;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        virtual public bool IsReadOnly() { return false; }
        [return: MarshalAs(UnmanagedType.U1)]
        virtual public bool IsSurveySessionReadOnly()
        {
            if (!IsValidSurveyDataStore())
                return false;
            bool val = true;
            if (IsValidSurveyDataStore() == val)
                return false || !InDirectEditingMode();
            return false;
        }
        [return: MarshalAs(UnmanagedType.U1)]
        virtual public bool MakeWritable() { return !IsReadOnly(); }
        
        [return: MarshalAs(UnmanagedType.U1)]
        abstract public bool IsRowCheckedOut(int index);

        abstract public int GetCheckedOutCount();
        abstract protected unsafe IGWSSession* GetSession();

        [return: MarshalAs(UnmanagedType.U1)]
        abstract protected bool PrepareQueryDefinition();

        [return: MarshalAs(UnmanagedType.U1)]
        abstract protected bool ForceRequery();

        /// <summary>
        /// Follows Storage, then its Document, then that document's Database, and takes the native
        /// pointer of the database. This throws if m_rDocumentStorage has not been assigned.
        /// </summary>
        virtual public unsafe AcDbDatabase* GetAcDbDatabase()
        {
            return (AcDbDatabase*)Database.UnmanagedObject.ToPointer();
        }
        virtual public bool HasExtension { [return: MarshalAs(UnmanagedType.U1)] get { return false; } }
        virtual public bool HasJoin { [return: MarshalAs(UnmanagedType.U1)] get { return false; } }
        virtual public bool SupportsSearchToSelect { [return: MarshalAs(UnmanagedType.U1)] get { return false; } }
        /// <summary>
        /// An empty name means the view has no extension. DocumentStorage checks for a Length
        /// greater than 0 before it does any extension or calculation work.
        /// </summary>
        virtual public string ExtensionName { get { return ""; } }

        virtual public string VisibleName
        {
            get { return m_visibleName; }
            set { m_visibleName = value; }
        }

        virtual public QualifiedDataName DataName
        {
            get
            {
                return m_rQualifiedDataName;
            }
        }

        /// <summary>
        /// The base view exposes neither an entity nor a survey interface. Callers must handle null
        /// unless a subclass overrides these.
        /// </summary>
        virtual public IDataViewEntity IEntity
        {
            get
            {
                return null;
            }
        }

        virtual public IDataViewSurvey ISurvey
        {
            get
            {
                return null;
            }
        }

        virtual public string FilterPropertyName
        {
            get { return m_FilterPropName; }
            set { m_FilterPropName = value; }
        }

        virtual public string FilterPropertyValue
        {
            get { return m_FilterPropValue; }
            set { m_FilterPropValue = value; }
        }

        /// <summary>
        /// Only the filter value is tested. A filter name set with a null or empty value still
        /// counts as no filter.
        /// </summary>
        virtual public bool IsPropertyFilterSet
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get { return !string.IsNullOrEmpty(m_FilterPropValue); }
        }

        virtual public string[] OrderByProperties { get { return m_OrderByProperties; } }
        virtual public bool IsAscending { [return: MarshalAs(UnmanagedType.U1)] get { return m_bAsc; } }
        virtual public bool DelayRefresh
        {
            [return: MarshalAs(UnmanagedType.U1)]
            get { return m_bDelayRefresh; }
            [param: MarshalAs(UnmanagedType.U1)]
            set { m_bDelayRefresh = value; }
        }
        virtual protected DocumentStorage Storage { get { return m_rDocumentStorage; } }
        /// <summary>
        /// Reaches the AutoCAD database through the owning DocumentStorage's document, so every
        /// view of one storage shares the same database.
        /// </summary>
        virtual protected Autodesk.AutoCAD.DatabaseServices.Database Database
        {
            get
            {
                return Storage.Document.Database;
            }
        }
        virtual protected unsafe IGWSQueryDefinition* QueryDefinition { 
            get { return m_pQueryDefinition; } 
        }

        /// <summary>
        /// Maps an FDO data type to a localized tooltip hint. The date type gets the date hint, the
        /// seven numeric types share the numeric hint, and the string type gets the string hint.
        /// Any other type, such as a boolean, returns an empty string.
        /// </summary>
        protected string DataTypeText(FdoDataType propDataType)
        {
            string strMessage = string.Empty;
            switch (propDataType)
            {
                case FdoDataType.FdoDataType_DateTime:
                    strMessage += GridUtil.GetGridResString("toolTipTextEnterDate");
                    break;
                case FdoDataType.FdoDataType_Byte:
                case FdoDataType.FdoDataType_Decimal:
                case FdoDataType.FdoDataType_Int16:
                case FdoDataType.FdoDataType_Int32:
                case FdoDataType.FdoDataType_Int64:
                case FdoDataType.FdoDataType_Single:
                case FdoDataType.FdoDataType_Double:
                    strMessage += GridUtil.GetGridResString("toolTipTextEnterNumeric");
                    break;
                case FdoDataType.FdoDataType_String:
                    strMessage += GridUtil.GetGridResString("toolTipTextEnterString");
                    break;
            }
            return strMessage;
        }
        [return: MarshalAs(UnmanagedType.U1)]
        virtual protected bool CompareStringArrays(string[] arr1, string[] arr2)
        {
            // this is a shallow compare but should serve
            if (arr1 == null && arr2 == null)
                return true;
            if ((arr1 == null && arr2 != null) || (arr1 != null && arr2 == null))
                return false;
            int len = arr1.Length;
            if( len != arr2.Length)
                return false;
            for (int i = 0; i < len; ++i)
            {
                if (arr1[i] != arr2[i])
                    return false;
            }
            return true;
        }

        protected DocumentStorage m_rDocumentStorage;

        protected unsafe DGEventHandler* m_pEventReactor;
        protected string m_visibleName;

        protected QualifiedDataName m_rQualifiedDataName;
        protected unsafe IGWSSession* m_pSession;
        protected unsafe IGWSQueryDefinition* m_pQueryDefinition;
        protected unsafe IGWSQuery* m_pQuery;

        protected string m_FilterPropName;
        protected string m_FilterPropValue;

        protected string[] m_OrderByProperties;
        protected bool m_bAsc;

        protected unsafe IGWSExtendedFeatureDescription* m_pDescription;
        protected unsafe FdoStringCollection* m_pPropertyNames;
        /// <summary>
        /// Maps each property name to its definition item. GetPropertyDefinition and
        /// GetPropertyIsIdentity read from it.
        /// </summary>
        protected Dictionary<string, PropertyDefItem> m_PropertyTypes;

        /// <summary>
        /// Row indexes of the current selection. SelectSet may replace this with a list that a
        /// caller also holds.
        /// </summary>
        protected List<int> m_rSelectList;
        /// <summary>
        /// The active row index, where -1 means none after SelectClear.
        /// </summary>
        protected int m_nActiveRow;

        protected bool m_bSchemaEvaluatedForSurvey;
        protected bool m_bValidSurveySchema;
        protected bool m_bDelayRefresh;


        /// <summary>
        /// The null test skips raising when no handler is attached. The row helpers pass an object
        /// and a row index, and the remaining helpers follow the same pattern with no arguments.
        /// </summary>
        protected virtual void raise_RowAdded(object value0, int value1)
        {
            if (RowAdded != null)
                RowAdded(value0, value1);
        }
        protected virtual void raise_RowRemoved(object value0, int value1)
        {
            if (RowRemoved != null)
                RowRemoved(value0, value1);
        }
        protected virtual void raise_RowChanged(object value0, int value1)
        {
            if (RowChanged != null)
                RowChanged(value0, value1);
        }
        protected virtual void raise_RefreshNeeded()
        {
            if (RefreshNeeded != null)
                RefreshNeeded();
        }
        protected virtual void raise_ReloadNeeded()
        {
            if (ReloadNeeded != null)
                ReloadNeeded();
        }
        protected virtual void raise_Destroyed()
        {
            if (Destroyed != null)
                Destroyed();
        }
        protected virtual void raise_VisibleNameChanged()
        {
            if (VisibleNameChanged != null)
                VisibleNameChanged();
        }
        protected virtual void raise_SelectionChanged()
        {
            if (SelectionChanged != null)
                SelectionChanged();
        }
    }
}
