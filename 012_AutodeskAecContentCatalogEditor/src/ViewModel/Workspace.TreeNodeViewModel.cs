/*
 * Wraps one node of a three-level catalog tree (industry, part type, part family) for WPF binding,
 * loading child nodes from the CatalogMediator and exposing the node's parts, data-grid columns
 * and column filters. Part family nodes load their PartViewModel list from the mediator in
 * GetParts. Part type nodes copy their family children's lists into their own allParts, and
 * AddToAllParts and RemoveFromAllParts keep both levels in step. RegenParts rebuilds the visible
 * Parts list from allParts by dropping parts marked deleted and parts hidden by a changed column
 * filter, and selecting a node runs it. Grid columns are built lazily from the mediator's row
 * definitions and the shared attribute display settings, then cached and cleared across related
 * nodes after a reorder. Property-data changes raised by parts mark the matching column filter
 * dirty and are forwarded to the industry node's PropertyDataChangedEvent subscribers.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using System.Windows.Input;
using Autodesk.Aec.Content.CatalogEditor.Common;
using System.Collections;
using System.Threading;


namespace Autodesk.Aec.Content.CatalogEditor.ViewModel
{
    public class TreeNodeViewModel : UIContextBase
    {
        /// <summary>
        /// Stores the arguments, then loads children and sets up filters immediately. Building an
        /// industry node therefore builds its whole subtree: GetChildrenFromDatabase creates part
        /// type nodes, whose own constructors create their part family nodes. Part type and family
        /// nodes need a parent, because later lookups walk up the tree for the industry and part
        /// type names.
        /// </summary>
        public TreeNodeViewModel(TreeNodeType treeNodeType, CaMgdTermCaption nodeTerm, CatalogMediator catalogMediator, CatalogAttributeDisplayConfigViewModel attributeDisplayViewModel, TreeNodeViewModel parent = null, bool isExistingPartFamily = true)
        {
            this.isExistingPartFamily = isExistingPartFamily;
            this.treeNodeType = treeNodeType;
            this.nodeTerm = nodeTerm;
            this.parentNode = parent;
            this.catalogMediator = catalogMediator;
            this.attributeDisplayViewModel = attributeDisplayViewModel;
            this.isEditing = false;
            GetChildrenFromDatabase();
            InitializeColumnFilter();
        }

        /// <summary>
        /// Wraps the plain name in a new CaMgdTermCaption and delegates to the main constructor.
        /// </summary>
        public TreeNodeViewModel(TreeNodeType treeNodeType, string name, CatalogMediator catalogMediator, CatalogAttributeDisplayConfigViewModel attributeDisplayViewModel, TreeNodeViewModel parent = null, bool isExistingPartFamily = true)
            : this(treeNodeType, new CaMgdTermCaption(name), catalogMediator, attributeDisplayViewModel, parent, isExistingPartFamily)
        {
        }

        public TreeNodeViewModel Parent { get { return this.parentNode; } }

        public string DisplayName
        {
            get { return this.nodeTerm.DisplayName; }
            // Only part family nodes can be renamed; on other node types the set is silently
            // ignored. The term is replaced with a new caption built from the value, so Name
            // follows the new text too.
            set
            {
                if (this.treeNodeType == TreeNodeType.PartFamilyNode)
                {
                    this.nodeTerm = new CaMgdTermCaption(value);
                    OnPropertyChanged("DisplayName");
                }
            }
        }

        public CaMgdTermCaption NodeTerm { get { return this.nodeTerm; } }

        public string Name { get { return this.nodeTerm.Name; } }

        public bool IsEditing
        {
            get
            {
                return this.isEditing;
            }
            set
            {
                this.isEditing = value;
                OnPropertyChanged("IsEditing");
            }
        }

        public bool IsExpanded
        {
            get
            {
                return this.isExpanded;
            }
            set
            {
                // The XOR is false when the old and new values match, so setting the current value
                // does nothing and raises no notification.
                if (!(this.isExpanded ^ value))
                    return;
                this.isExpanded = value;
                OnPropertyChanged("IsExpanded");
                // Expanding loads children if they are not loaded yet, then re-announces Children
                // so the tree view reads the collection again.
                if (value)
                {
                    GetChildrenFromDatabase();
                    OnPropertyChanged("Children");
                }
            }
        }

        /// <summary>
        /// Set on a part type node when one of its part family children first loads its parts in
        /// GetParts.
        /// </summary>
        public bool HasTouched
        {
            get;
            private set;
        }

        public bool IsSelected
        {
            get
            {
                return this.isSelected;
            }
            set
            {
                // The notification and the lazy child load run only when the value actually
                // changes.
                if (this.isSelected ^ value)
                {
                    this.isSelected = value;
                    OnPropertyChanged("IsSelected");

                    if (value && this.children == null)
                    {
                        GetChildrenFromDatabase();
                    }
                }

                // RegenParts runs on every assignment of true, even when the node is already
                // selected, so re-selecting a node rebuilds its Parts list and clears the row
                // selection.
                if (value)
                {
                    RegenParts();
                }
            }
        }

        public TreeNodeType NodeType
        {
            get { return this.treeNodeType; }
        }

        #region SelectedParts
        /// <summary>
        /// Holds the rows currently selected in the parts grid for this node; RegenSelectedParts
        /// keeps each part's IsRowSelected flag in step with membership here.
        /// </summary>
        private ObservableCollection<PartViewModel> selectedParts = new ObservableCollection<PartViewModel>();

        public ObservableCollection<PartViewModel> SelectedParts
        {
            get
            {
                return this.selectedParts;
            }
        }

        /// <summary>
        /// Returns early without notifications when the new list has the same count as the current
        /// selection and contains every current item. For example, the current {A, B} against the
        /// new {B, A} is treated as unchanged. Otherwise every old part is deselected and the
        /// non-null PartViewModel items of the new list are selected; other item types are skipped.
        /// Passing null clears the selection.
        /// </summary>
        public void RegenSelectedParts(IList selectedPartViewModels)
        {
            if (selectedPartViewModels != null && selectedPartViewModels.Count == this.selectedParts.Count)
            {
                List<PartViewModel> SameItems = new List<PartViewModel>();
                foreach (PartViewModel part in this.selectedParts)
                {
                    if (selectedPartViewModels.Contains(part))
                    {
                        SameItems.Add(part);
                    }
                }
                if (this.selectedParts.Count == SameItems.Count)
                {
                    return;
                }
            }

            foreach (PartViewModel partViewModel in this.selectedParts)
            {
                partViewModel.IsRowSelected = false;
            }
            this.selectedParts.Clear();
            if (selectedPartViewModels != null)
            {
                foreach (object obj in selectedPartViewModels)
                {
                    PartViewModel partViewModel = obj as PartViewModel;
                    if (partViewModel != null)
                    {
                        partViewModel.IsRowSelected = true;
                        this.selectedParts.Add(partViewModel);
                    }
                }
            }

            // Both dependent properties are raised after any real change, including a clear to an
            // empty selection.
            OnPropertyChanged("CanDeletePart");
            OnPropertyChanged("CurrentPart");

        }

        /// <summary>
        /// Non-null only when exactly one row is selected; a multi-row or empty selection yields
        /// null.
        /// </summary>
        public PartViewModel CurrentPart
        {
            get
            {
                if (this.selectedParts.Count != 1)
                    return null;

                return this.selectedParts[0];
            }
        }
        #endregion

        /// <summary>
        /// Loads children on first read. A part family node gets an empty collection, because
        /// GetChildrenFromDatabase adds nothing for that type.
        /// </summary>
        public TreeNodes Children
        {
            get
            {
                if (this.children == null)
                {
                    GetChildrenFromDatabase();
                }
                return this.children;
            }
        }

        /// <summary>
        /// Industry nodes have no icon, so this is false for them and true for part type and part
        /// family nodes.
        /// </summary>
        public bool IsIconAvailable { get { return (!string.IsNullOrEmpty(this.ItemIcon)); } }

        public string ItemIcon
        {
            get
            {
                switch (this.treeNodeType)
                {
                    case TreeNodeType.PartTypeNode:
                        return "/Autodesk.Aec.Content.CatalogEditor;component/Resources/CatalogEditorPartType.ico";
                    case TreeNodeType.PartFamilyNode:
                        return "/Autodesk.Aec.Content.CatalogEditor;component/Resources/CatalogEditorPartFamily.ico";
                    default:
                        return null;
                }
            }
        }

        /// <summary>
        /// Only part family nodes act on this. Locking through the AllParts getter loads the
        /// family's parts first if needed. The parent part type list is updated only if it has
        /// already been built; otherwise the parent copies this family's list, including the new
        /// part, when it builds its own.
        /// </summary>
        public void AddToAllParts(PartViewModel part)
        {
            if (this.NodeType == TreeNodeType.PartFamilyNode)
            {
                lock (this.AllParts)
                {
                    this.allParts.Add(part);
                    if (this.parentNode.allParts != null)
                    {
                        lock (this.parentNode.allParts)
                        {
                            this.parentNode.allParts.Add(part);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Mirrors AddToAllParts: removes the part from this family's list and, if it exists, from
        /// the parent part type's list. Each list is locked while it changes.
        /// </summary>
        public void RemoveFromAllParts(PartViewModel part)
        {
            if (this.NodeType == TreeNodeType.PartFamilyNode)
            {
                lock (this.AllParts)
                {
                    this.allParts.Remove(part);
                    if (this.parentNode.allParts != null)
                    {
                        lock (this.parentNode.allParts)
                        {
                            this.parentNode.allParts.Remove(part);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Built on first read. A part type node copies every child family's list, and reading each
        /// child's AllParts first makes the child load its parts. For example, families with 3 and
        /// 2 parts give 5. A family node loads through GetParts. An industry node stays null.
        /// </summary>
        public PartsCollection AllParts
        {
            get
            {
                if (this.allParts == null)
                {
                    if (this.NodeType == TreeNodeType.PartTypeNode)
                    {
                        this.allParts = new PartsCollection();
                        foreach (TreeNodeViewModel partFamilyNode in this.Children)
                        {
                            if (partFamilyNode.AllParts != null)
                            {
                                lock (partFamilyNode.allParts)
                                {
                                    foreach (PartViewModel part in partFamilyNode.allParts)
                                    {
                                        this.allParts.Add(part);
                                    }
                                }
                            }
                        }
                    }
                    else if (this.NodeType == TreeNodeType.PartFamilyNode)
                    {
                        GetParts();
                    }
                }
                return this.allParts;
            }
            // The assigned value is ignored: the cache is only discarded. A part type node then
            // rebuilds from its children, and a family node reloads from the mediator through
            // GetParts with new PartViewModel instances.
            set
            {
                this.allParts = null;
                OnPropertyChanged("AllParts");
            }
        }

        /// <summary>
        /// Starts from a copy of every part, including parts with Delete status, then applies every
        /// changed filter except the one passed in. In each filter's Result, an item removes a part
        /// when it is the Blanks entry and the part's value for that column is empty, or when its
        /// name equals the part's value and it is not special. For example, a changed Size filter
        /// whose Result contains an item named 10 removes parts whose Size is 10.
        /// </summary>
        public PartsCollection GetFilteredPartsExcept(ColumnFilterViewModel columnFtiler)
        {
            PartsCollection tempParts = new PartsCollection();
            foreach (PartViewModel p in this.AllParts)
            {
                tempParts.Add(p);
            }

            // Industry nodes never get a filter dictionary, so no filtering is done for them.
            if (this.columnFilters != null)
            {

                // Removals are collected first because tempParts cannot be changed while it is
                // being enumerated; the set also drops parts matched by more than one filter item.
                HashSet<PartViewModel> removes = new HashSet<PartViewModel>();
                foreach (ColumnFilterViewModel filter in this.columnFilters.Values)
                {
                    if (filter.IsChanged && filter != columnFtiler)
                    {
                        foreach (string key in filter.Result)
                        {
                            ColumnFilterItemViewModel v = filter[key];
                            foreach (PartViewModel p in tempParts)
                            {
                                if (string.Equals(v.UniqueName, ColumnFilterItemViewModel.BlanksUniqueName, StringComparison.Ordinal) && (string.IsNullOrEmpty(p.Properties[filter.ColumnName])))
                                {
                                    removes.Add(p);
                                }
                                else if (string.Equals(v.Name, p.Properties[filter.ColumnName], StringComparison.Ordinal) && !v.IsSpecial)
                                {
                                    removes.Add(p);
                                }
                            }
                        }
                    }
                }
                foreach (PartViewModel p in removes)
                {
                    tempParts.Remove(p);
                }
            }
            return tempParts;
        }

        /// <summary>
        /// Null until RegenParts has run for this node.
        /// </summary>
        public PartsCollection Parts
        {
            get
            {
                return this.parts;
            }
        }

        /// <summary>
        /// Rebuilds allParts for a part type node, then rebuilds Parts with filters applied for any
        /// non-industry node. Reads this.children directly, so the part type node's children are
        /// expected to be loaded already.
        /// </summary>
        public void RegenParts()
        {
            if (this.NodeType == TreeNodeType.PartTypeNode)
            {
                if (this.allParts == null)
                {
                    this.allParts = new PartsCollection();
                }
                lock (this.allParts)
                {
                    // A family whose parts are not loaded yet is loaded and appended. For an
                    // already loaded family, this node's entries for that family are dropped first
                    // so the family's current list can be re-added without duplicates.
                    foreach (TreeNodeViewModel partFamilyNode in this.children)
                    {
                        if (partFamilyNode.allParts == null)
                        {
                            partFamilyNode.GetParts();
                        }
                        else
                        {
                            for (int i = this.allParts.Count - 1; i >= 0; i--)
                            {
                                if (string.Equals(this.allParts[i].PartFamilyName, partFamilyNode.Name, StringComparison.Ordinal))
                                {
                                    // Keeps only parts marked Delete that the family no longer
                                    // holds. For example, take P1 (normal) and P2 (Delete, already
                                    // removed from family F), with F's list holding P1 and P3. The
                                    // result is P2 followed by P1 and P3.
                                    if (this.allParts[i].Status != EditStatus.Delete || partFamilyNode.allParts.Contains(this.allParts[i]))
                                    {
                                        this.allParts.RemoveAt(i);
                                    }
                                }
                            }
                        }
                        lock (partFamilyNode.allParts)
                        {
                            foreach (PartViewModel part in partFamilyNode.allParts)
                            {
                                this.allParts.Add(part);
                            }
                        }
                    }
                }
            }

            if (this.NodeType != TreeNodeType.IndustryNode)
            {
                // For a part family node, reading AllParts loads its parts first if needed; for a
                // part type node the list was built above.
                lock (this.AllParts)
                {
                    this.parts = new PartsCollection();

                    foreach (PartViewModel part in this.allParts)
                    {
                        // Parts marked Delete stay in allParts but are left out of the visible
                        // list.
                        if (part.Status != EditStatus.Delete)
                        {
                            this.parts.Add(part);
                        }
                        // Every part's row flag is cleared because the selection is reset below.
                        part.IsRowSelected = false;
                    }

                    // Applies the same exclusion rule as GetFilteredPartsExcept, but to every
                    // changed filter with no exception.
                    if (this.columnFilters != null)
                    {

                        HashSet<PartViewModel> removes = new HashSet<PartViewModel>();
                        foreach (ColumnFilterViewModel filter in this.columnFilters.Values)
                        {
                            if (filter.IsChanged)
                            {
                                foreach (string key in filter.Result)
                                {
                                    ColumnFilterItemViewModel v = filter[key];
                                    foreach (PartViewModel p in this.parts)
                                    {
                                        if (string.Equals(v.UniqueName, ColumnFilterItemViewModel.BlanksUniqueName, StringComparison.Ordinal) && (string.IsNullOrEmpty(p.Properties[filter.ColumnName])))
                                        {
                                            removes.Add(p);
                                        }
                                        else if (string.Equals(v.Name, p.Properties[filter.ColumnName], StringComparison.Ordinal) && !v.IsSpecial)
                                        {
                                            removes.Add(p);
                                        }
                                    }
                                }
                            }
                        }
                        foreach (PartViewModel p in removes)
                        {
                            this.parts.Remove(p);
                        }
                    }
                }

                // Clearing through RegenSelectedParts also raises CanDeletePart and CurrentPart.
                // It is skipped when nothing is selected, since IsRowSelected has already been
                // cleared above.
                if (this.selectedParts.Count > 0)
                {
                    this.RegenSelectedParts(null);
                }
                OnPropertyChanged("Parts");
            }
        }
        #region Connection Point
        /// <summary>
        /// Part type and part family nodes share the collection instance held by their industry
        /// node, reached through the parent or grandparent, so the columns are built once per
        /// industry. The industry node makes sure its industry and connection point settings exist
        /// in the shared display configuration. It then creates one grid column per configured
        /// attribute that matches a row-definition column, in the configuration's attribute order
        /// rather than the row definition's order.
        /// </summary>
        public ObservableCollection<DataGridColumn> IndustryConnectionPointColumns
        {
            get
            {
                if (this.industryConnectionPointColumns == null)
                {
                    if (this.treeNodeType != TreeNodeType.IndustryNode)
                    {
                        switch (this.treeNodeType)
                        {
                            case TreeNodeType.PartTypeNode:
                                this.industryConnectionPointColumns = this.parentNode.IndustryConnectionPointColumns;
                                break;
                            case TreeNodeType.PartFamilyNode:
                                this.industryConnectionPointColumns = this.parentNode.parentNode.IndustryConnectionPointColumns;
                                break;
                            default:
                                break;
                        }
                    }
                    else
                    {
                        string industryName = this.Name;

                        this.industryConnectionPointColumns = new ObservableCollection<DataGridColumn>();

                        CatalogIndustryConfigViewModel industryViewModel = this.attributeDisplayViewModel.GetIndustryViewModel(industryName);
                        // A missing industry entry is created and added to the shared display
                        // settings, so later lookups by industry name find it.
                        if (industryViewModel == null)
                        {
                            CatalogIndustryConfig industryConfig = new CatalogIndustryConfig();
                            industryConfig.Name = industryName;
                            industryViewModel = new CatalogIndustryConfigViewModel(industryConfig);
                            this.attributeDisplayViewModel.AddIndustry(industryViewModel);
                        }

                        CatalogConnectionPointConfigViewModel connectionPointViewModel = industryViewModel.ConnectionPoint;

                        #region Add extra ConnectionPointSettingItemViewModel
                        // Adds a setting for any connection point column that has no attribute
                        // setting yet, so every column the mediator defines can get a grid column.
                        PartRowDefinition row = catalogMediator.GetConnectionPointRowDefinition(industryName);
                        foreach (PartColumnDefinitionViewModel column in row.Columns)
                        {
                            if (connectionPointViewModel.GetAttributeViewModel(column.Name) == null)
                            {
                                CatalogAttributeConfig attributeConfig = new CatalogAttributeConfig();
                                attributeConfig.Name = column.Name;
                                CatalogAttributeConfigViewModel attributeViewModel = new CatalogAttributeConfigViewModel(attributeConfig);
                                connectionPointViewModel.AddAttribute(attributeViewModel);
                            }
                        }
                        #endregion

                        BoolToVisibilityConverter BoolToVisibilityConverter = BoolToVisibilityConverter.Instance;

                        foreach (CatalogAttributeConfigViewModel connectionPointSettingItem in connectionPointViewModel.Attributes)
                        {
                            foreach (PartColumnDefinitionViewModel item in row.Columns)
                            {
                                if (string.Equals(connectionPointSettingItem.Name, item.Name))
                                {
                                    // Each column binds to the part's Properties indexer by column
                                    // name and writes back when the cell loses focus.
                                    Binding selectedValueBinding = new Binding(string.Format("Properties[{0}]", item.Name));
                                    selectedValueBinding.UpdateSourceTrigger = UpdateSourceTrigger.LostFocus;

                                    // Column visibility follows the attribute setting's IsVisible
                                    // flag through the converter. The binding is two-way, so a
                                    // change to the column's Visibility is pushed back to that
                                    // setting.
                                    Binding visibility = new Binding("IsVisible");
                                    visibility.Converter = BoolToVisibilityConverter;
                                    visibility.Source = connectionPointSettingItem;
                                    visibility.Mode = BindingMode.TwoWay;

                                    switch (item.DataType)
                                    {
                                        case UIDataType.DATA_LIST:
                                            DataGridComboBoxColumn comboColumn = new DataGridComboBoxColumn();

                                            // The header is the column definition itself; property
                                            // columns use their column filter as header instead.
                                            comboColumn.Header = item;
                                            comboColumn.ItemsSource = item.SelectOptions;
                                            comboColumn.IsReadOnly = item.IsReadOnly;
                                            comboColumn.DisplayMemberPath = "ReferenceData";
                                            comboColumn.SelectedValuePath = "ID";
                                            comboColumn.SelectedValueBinding = selectedValueBinding;
                                            BindingOperations.SetBinding(comboColumn, DataGridColumn.VisibilityProperty, visibility);
                                            this.industryConnectionPointColumns.Add(comboColumn);
                                            break;
                                        case UIDataType.DATA_INT:
                                        case UIDataType.DATA_DOUBLE:
                                        case UIDataType.DATA_STRING:
                                            DataGridTextColumn textColumn = new DataGridTextColumn();

                                            textColumn.Header = item;
                                            textColumn.Binding = selectedValueBinding;
                                            textColumn.IsReadOnly = item.IsReadOnly;
                                            BindingOperations.SetBinding(textColumn, DataGridColumn.VisibilityProperty, visibility);
                                            this.industryConnectionPointColumns.Add(textColumn);
                                            break;
                                        default:
                                            break;
                                    }
                                    // Only the first row column whose name matches is used for
                                    // each attribute.
                                    break;
                                }
                            }
                        }
                    }
                }
                return this.industryConnectionPointColumns;
            }
        }

        /// <summary>
        /// Does nothing on an industry node. Otherwise the attribute setting is recovered from the
        /// source of the column's visibility binding, set when the column was built, and moved to
        /// the column's new DisplayIndex. The cached columns are then cleared so the next read
        /// rebuilds them in the new order. The industry settings must already exist, which building
        /// the columns guarantees.
        /// </summary>
        public void ReorderConnectionPointPropertyColumn(DataGridColumn column)
        {
            string industryName = null;
            switch (this.treeNodeType)
            {
                case TreeNodeType.PartTypeNode:
                    industryName = this.parentNode.Name;
                    break;
                case TreeNodeType.PartFamilyNode:
                    industryName = this.parentNode.parentNode.Name;
                    break;
            }
            if (industryName != null)
            {
                CatalogIndustryConfigViewModel industryViewModel = this.attributeDisplayViewModel.GetIndustryViewModel(industryName);
                CatalogConnectionPointConfigViewModel connectionPointViewModel = industryViewModel.ConnectionPoint;

                Binding binding = BindingOperations.GetBinding(column, DataGridColumn.VisibilityProperty);
                CatalogAttributeConfigViewModel connectionPointSettingItem = binding.Source as CatalogAttributeConfigViewModel;
                connectionPointViewModel.RecorderAttribute(connectionPointSettingItem, column.DisplayIndex);

                this.ClearAllIndustryConnectionPointColumns();
            }
        }

        /// <summary>
        /// Every node under the industry holds a reference to the same collection, so each cached
        /// reference is cleared. Clearing only one node would leave the others showing the old
        /// column order.
        /// </summary>
        private void ClearAllIndustryConnectionPointColumns()
        {
            TreeNodeViewModel industryNode = null;
            switch (this.treeNodeType)
            {
                case TreeNodeType.PartTypeNode:
                    industryNode = this.parentNode;
                    break;
                case TreeNodeType.PartFamilyNode:
                    industryNode = this.parentNode.parentNode;
                    break;
                default:
                    break;
            }

            // Expects to be called from a part type or part family node; those are the only node
            // types that find an industry node here.
            industryNode.industryConnectionPointColumns = null;
            foreach (TreeNodeViewModel partTypeNode in industryNode.Children)
            {
                partTypeNode.industryConnectionPointColumns = null;
                foreach (TreeNodeViewModel partFamilyNode in partTypeNode.Children)
                {
                    partFamilyNode.industryConnectionPointColumns = null;
                }
            }
        }

        /// <summary>
        /// Industry nodes get no connection point columns; every other node gets the collection
        /// shared through its industry node.
        /// </summary>
        public ObservableCollection<DataGridColumn> ConnectionPointColumns
        {
            get
            {
                if (this.treeNodeType == TreeNodeType.IndustryNode)
                {
                    return null;
                }
                return this.IndustryConnectionPointColumns;
            }
        }
        #endregion

        /// <summary>
        /// Backing delegate for PropertyDataChangedEvent. Within this class it is invoked only on
        /// the industry node, by newPart_PropertyDataChangedEvent.
        /// </summary>
        private PropertyDataChanged propertyDataChanged;

        public event PropertyDataChanged PropertyDataChangedEvent
        {
            // Lock-free subscribe: reads the current delegate and tries to swap in the combined
            // one. If another thread replaced it in between, CompareExchange returns that newer
            // value and the loop retries with it, so no concurrent subscription is lost.
            add
            {
                PropertyDataChanged oldHandler;
                PropertyDataChanged assumed;

                oldHandler = this.propertyDataChanged;
                do
                {
                    assumed = oldHandler;
                    oldHandler = System.Threading.Interlocked.CompareExchange<PropertyDataChanged>(ref this.propertyDataChanged, assumed + value, assumed);
                } while (oldHandler != assumed);
            }
            // Same compare-and-retry loop as add, removing the handler from whichever delegate is
            // current when the swap succeeds.
            remove
            {
                PropertyDataChanged oldHandler;
                PropertyDataChanged assumed;

                oldHandler = this.propertyDataChanged;
                do
                {
                    assumed = oldHandler;
                    oldHandler = System.Threading.Interlocked.CompareExchange<PropertyDataChanged>(ref this.propertyDataChanged, assumed - value, assumed);
                } while (oldHandler != assumed);
            }
        }

        /// <summary>
        /// Maps a column's display name to its column name, which is the key of the filter
        /// dictionary. It is filled alongside the filters in InitializeColumnFilter and Columns.
        /// </summary>
        private Dictionary<string, string> columnNameDisplayNameMapping = new Dictionary<string, string>();

        /// <summary>
        /// Returns null for a display name with no mapping; otherwise looks up the filter by the
        /// mapped column name.
        /// </summary>
        public ColumnFilterViewModel GetSpecificColumnFilter(string displayName)
        {
            if (!this.columnNameDisplayNameMapping.ContainsKey(displayName))
            {
                return null;
            }

            return this.columnFilters[this.columnNameDisplayNameMapping[displayName]];
        }

        /// <summary>
        /// Runs once from the constructor for part type and part family nodes and creates one
        /// filter per row-definition column, keyed by column name. On an exception only the message
        /// is logged, and the node keeps whatever filters were added before the failure. Columns
        /// adds any that are missing later.
        /// </summary>
        private void InitializeColumnFilter()
        {
            try
            {
                if (this.columnFilters == null && this.treeNodeType != TreeNodeType.IndustryNode)
                {
                    this.columnFilters = new Dictionary<string, ColumnFilterViewModel>();
                    string industryName = null;
                    string partTypeName = null;

                    switch (this.treeNodeType)
                    {
                        case TreeNodeType.PartTypeNode:
                            industryName = this.parentNode.Name;
                            partTypeName = this.Name;
                            break;
                        case TreeNodeType.PartFamilyNode:
                            industryName = this.parentNode.parentNode.Name;
                            partTypeName = this.parentNode.Name;
                            break;
                    }
                    PartRowDefinition property = catalogMediator.GetPartRowDefinition(industryName, partTypeName);

                    foreach (PartColumnDefinitionViewModel column in property.Columns)
                    {
                        ColumnFilterViewModel filter = new ColumnFilterViewModel(this, column);
                        this.columnFilters.Add(column.Name, filter);
                        // If two columns share a display name, the later column takes the mapping.
                        this.columnNameDisplayNameMapping[column.DisplayName] = column.Name;
                    }
                }
            }
            catch (Exception e)
            {
                CaMgdTraceLog.Instance.Trace(CaMgdSyslogLevel.eSLL_ERROR, e.Message);
            }
        }

        /// <summary>
        /// The filter dictionary is keyed by column name, so the argument is matched against column
        /// names. A name with no filter is ignored.
        /// </summary>
        public void ResetSpecificFilter(string columnDisplayName)
        {
            if (this.columnFilters.ContainsKey(columnDisplayName))
            {
                this.columnFilters[columnDisplayName].IsDirty = true;
            }
        }

        /// <summary>
        /// Marks every filter dirty except the one whose key equals the argument under an ordinal
        /// comparison.
        /// </summary>
        public void ResetAllFiltersExcept(string columnDisplayName)
        {
            foreach (KeyValuePair<string, ColumnFilterViewModel> filter in this.columnFilters)
            {
                if (!string.Equals(filter.Key, columnDisplayName, StringComparison.Ordinal))
                {
                    filter.Value.IsDirty = true;
                }
            }
        }
        #region Property
        /// <summary>
        /// Cached per node, unlike the connection point columns: each part type and part family
        /// node builds its own collection from the same shared settings.
        /// </summary>
        private ObservableCollection<DataGridColumn> partPropertiesColumns;

        /// <summary>
        /// Stays null for industry nodes. For other nodes it makes sure the industry and part type
        /// settings exist and that every row-definition column has an attribute setting, then
        /// creates one grid column per matching attribute in the settings' order. Hidden columns
        /// are still created; only their visibility binding hides them.
        /// </summary>
        public ObservableCollection<DataGridColumn> Columns
        {
            get
            {
                if (this.partPropertiesColumns == null)
                {
                    string industryName = null;
                    string partTypeName = null;

                    switch (this.treeNodeType)
                    {
                        case TreeNodeType.PartTypeNode:
                            industryName = this.parentNode.Name;
                            partTypeName = this.Name;
                            break;
                        case TreeNodeType.PartFamilyNode:
                            industryName = this.parentNode.parentNode.Name;
                            partTypeName = this.parentNode.Name;
                            break;
                    }

                    if (industryName != null && partTypeName != null)
                    {
                        this.partPropertiesColumns = new ObservableCollection<DataGridColumn>();

                        PartRowDefinition partRow = this.catalogMediator.GetPartRowDefinition(industryName, partTypeName);

                        CatalogIndustryConfigViewModel industryViewModel = this.attributeDisplayViewModel.GetIndustryViewModel(industryName);
                        if (industryViewModel == null)
                        {
                            CatalogIndustryConfig industryConfig = new CatalogIndustryConfig();
                            industryConfig.Name = industryName;
                            industryViewModel = new CatalogIndustryConfigViewModel(industryConfig);
                            this.attributeDisplayViewModel.AddIndustry(industryViewModel);
                        }

                        CatalogPartTypeConfigViewModel partTypeViewModel = industryViewModel.GetPartTypeViewModel(partTypeName);
                        if (partTypeViewModel == null)
                        {
                            CatalogPartTypeConfig partTypeConfig = new CatalogPartTypeConfig();
                            partTypeConfig.Name = partTypeName;
                            partTypeViewModel = new CatalogPartTypeConfigViewModel(partTypeConfig);
                            industryViewModel.AddPartType(partTypeViewModel);
                        }

                        #region Add extra AttributeDisplayItemViewModel
                        foreach (PartColumnDefinitionViewModel column in partRow.Columns)
                        {
                            if (partTypeViewModel.GetAttributeViewModel(column.Name) == null)
                            {
                                CatalogAttributeConfig attributeConfig = new CatalogAttributeConfig();
                                attributeConfig.Name = column.Name;
                                CatalogAttributeConfigViewModel attributeViewModel = new CatalogAttributeConfigViewModel(attributeConfig);
                                partTypeViewModel.AddAttribute(attributeViewModel);
                            }
                        }
                        #endregion

                        BoolToVisibilityConverter BoolToVisibilityConverter = BoolToVisibilityConverter.Instance;

                        foreach (CatalogAttributeConfigViewModel attributeDisplayItem in partTypeViewModel.Attributes)
                        {
                            foreach (PartColumnDefinitionViewModel column in partRow.Columns)
                            {
                                if (string.Equals(attributeDisplayItem.Name, column.Name))
                                {
                                    // Creates a filter that InitializeColumnFilter did not add,
                                    // for example after a failure there, so the headers below
                                    // always find one.
                                    if (!this.columnFilters.ContainsKey(column.Name))
                                    {
                                        this.columnFilters[column.Name] = new ColumnFilterViewModel(this, column);
                                        this.columnNameDisplayNameMapping[column.DisplayName] = column.Name;
                                    }
                                    Binding selectedValueBinding = new Binding(string.Format("Properties[{0}]", column.Name));
                                    selectedValueBinding.UpdateSourceTrigger = UpdateSourceTrigger.LostFocus;

                                    Binding visibility = new Binding("IsVisible");
                                    visibility.Converter = BoolToVisibilityConverter;
                                    visibility.Source = attributeDisplayItem;
                                    visibility.Mode = BindingMode.TwoWay;

                                    switch (column.DataType)
                                    {
                                        case UIDataType.DATA_LIST:
                                            DataGridComboBoxColumn comboColumn = new DataGridComboBoxColumn();

                                            // The header is the column's filter, so the header
                                            // template can reach the filter view model. A filter
                                            // missing from InitializeColumnFilter is created
                                            // above before this indexer is used.
                                            comboColumn.Header = this.columnFilters[column.Name];
                                            comboColumn.ItemsSource = column.SelectOptions;
                                            comboColumn.DisplayMemberPath = "ReferenceData";
                                            comboColumn.SelectedValuePath = "ID";
                                            comboColumn.IsReadOnly = column.IsReadOnly;
                                            // List columns write their value as soon as the
                                            // selection changes; text columns keep the LostFocus
                                            // trigger set above.
                                            selectedValueBinding.UpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged;
                                            comboColumn.SelectedValueBinding = selectedValueBinding;
                                            BindingOperations.SetBinding(comboColumn, DataGridColumn.VisibilityProperty, visibility);
                                            this.partPropertiesColumns.Add(comboColumn);
                                            break;
                                        case UIDataType.DATA_INT:
                                        case UIDataType.DATA_DOUBLE:
                                        case UIDataType.DATA_STRING:
                                            DataGridTextColumn textColumn = new DataGridTextColumn();

                                            textColumn.Header = this.columnFilters[column.Name];
                                            textColumn.IsReadOnly = column.IsReadOnly;
                                            textColumn.Binding = selectedValueBinding;
                                            BindingOperations.SetBinding(textColumn, DataGridColumn.VisibilityProperty, visibility);
                                            this.partPropertiesColumns.Add(textColumn);
                                            break;
                                        default:
                                            break;
                                    }
                                    break;
                                }
                            }
                        }

                    }
                }
                return this.partPropertiesColumns;
            }
        }

        /// <summary>
        /// Does nothing on an industry node. Otherwise it moves the attribute setting taken from
        /// the column's visibility binding to the column's new DisplayIndex in the part type
        /// settings. It then clears the cached property columns of the part type and its families
        /// so they rebuild in the new order.
        /// </summary>
        public void ReorderPropertyColumn(DataGridColumn column)
        {
            string industryName = null;
            string partTypeName = null;

            #region init products name
            switch (this.treeNodeType)
            {
                case TreeNodeType.PartTypeNode:
                    industryName = this.parentNode.Name;
                    partTypeName = this.Name;
                    break;
                case TreeNodeType.PartFamilyNode:
                    industryName = this.parentNode.parentNode.Name;
                    partTypeName = this.parentNode.Name;
                    break;
            }
            #endregion

            if (industryName != null && partTypeName != null)
            {
                CatalogIndustryConfigViewModel industryViewModel = this.attributeDisplayViewModel.GetIndustryViewModel(industryName);
                CatalogPartTypeConfigViewModel partTypeViewModel = industryViewModel.GetPartTypeViewModel(partTypeName);

                Binding binding = BindingOperations.GetBinding(column, DataGridColumn.VisibilityProperty);
                CatalogAttributeConfigViewModel attributeDisplayViewModel = binding.Source as CatalogAttributeConfigViewModel;
                partTypeViewModel.RecorderAttribute(attributeDisplayViewModel, column.DisplayIndex);

                this.ClearPartTypePropertyColumns();
            }
        }

        /// <summary>
        /// Clears the part type node's cached property columns and those of each of its family
        /// children, because they all show the same attribute order.
        /// </summary>
        private void ClearPartTypePropertyColumns()
        {
            TreeNodeViewModel partTypeNode = null;
            switch (this.treeNodeType)
            {
                case TreeNodeType.PartTypeNode:
                    partTypeNode = this;
                    break;
                case TreeNodeType.PartFamilyNode:
                    partTypeNode = this.parentNode;
                    break;
                default:
                    break;
            }

            partTypeNode.partPropertiesColumns = null;
            foreach (TreeNodeViewModel partFamilyNode in partTypeNode.Children)
            {
                partFamilyNode.partPropertiesColumns = null;
            }
        }

        /// <summary>
        /// False only for industry nodes, which have no part columns to reorder.
        /// </summary>
        public bool CanColumnsCustomized
        {
            get { return !(this.NodeType == TreeNodeType.IndustryNode); }
        }
        #endregion

        #region private
        /// <summary>
        /// Runs its body only while children is null, so later calls are no-ops. Industry nodes get
        /// part type children sorted by display name with the default culture-sensitive comparison.
        /// Each child is subscribed to this node's handler. Part type nodes get part family
        /// children in the order the mediator returns them. Part family nodes get an empty
        /// collection.
        /// </summary>
        private void GetChildrenFromDatabase()
        {
            if (children == null)
            {
                this.children = new TreeNodes();

                switch (this.treeNodeType)
                {
                    case TreeNodeType.IndustryNode:
                        List<CaMgdTermCaption> partTypes = catalogMediator.GetPartTypeTerms(this.Name, null);
                        partTypes.Sort((term1, term2) => term1.DisplayName.CompareTo(term2.DisplayName));
                        foreach (CaMgdTermCaption partType in partTypes)
                        {
                            TreeNodeViewModel partTypeNode = new TreeNodeViewModel(TreeNodeType.PartTypeNode, partType, this.catalogMediator, this.attributeDisplayViewModel, this, true);
                            partTypeNode.PropertyDataChangedEvent += new PropertyDataChanged(this.newPart_PropertyDataChangedEvent);
                            this.children.Add(partTypeNode);
                        }
                        break;
                    case TreeNodeType.PartTypeNode:
                        List<string> partFamilies = catalogMediator.GetPartFamilyNames(parentNode.Name, this.Name);
                        foreach (string partFamilie in partFamilies)
                        {
                            TreeNodeViewModel partTypeNode = new TreeNodeViewModel(TreeNodeType.PartFamilyNode, partFamilie, this.catalogMediator, this.attributeDisplayViewModel, this, true);
                            this.children.Add(partTypeNode);
                        }
                        break;
                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// Loads once per family node while allParts is null. An existing family fetches its parts
        /// by industry, part type and family name and wraps each one in a PartViewModel wired to
        /// this node's handler. A new family, or a null part set, yields an empty list. Either way
        /// the parent part type is marked as touched.
        /// </summary>
        private void GetParts()
        {
            if (this.NodeType != TreeNodeType.PartFamilyNode)
                return;

            if (this.allParts == null)
            {
                this.allParts = new PartsCollection();
                if (this.isExistingPartFamily)
                {
                    CaMgdPartSet partSet = this.catalogMediator.GetPartsByPartFamilyName(parentNode.parentNode.Name, parentNode.Name, this.Name);
                    if (partSet != null)
                    {
                        foreach (CaMgdPart part in partSet.Parts)
                        {
                            PartViewModel partViewMode = new PartViewModel(part, this.catalogMediator);
                            partViewMode.PropertyDataChangedEvent += new PropertyDataChanged(this.newPart_PropertyDataChangedEvent);
                            this.allParts.Add(partViewMode);
                        }
                    }
                }
                parentNode.HasTouched = true;
            }
        }

        /// <summary>
        /// Wires a part created outside GetParts to this node's handler, so its changes reach the
        /// filters and the industry node.
        /// </summary>
        public void RegisterPropertyDataChangedEvent(PartViewModel part)
        {
            part.PropertyDataChangedEvent += new PropertyDataChanged(this.newPart_PropertyDataChangedEvent);
        }

        /// <summary>
        /// A new delegate for the same target and method compares equal, so this removes the
        /// handler added by RegisterPropertyDataChangedEvent.
        /// </summary>
        public void UnRegisterPropertyDataChangedEvent(PartViewModel part)
        {
            part.PropertyDataChangedEvent -= new PropertyDataChanged(this.newPart_PropertyDataChangedEvent);
        }

        /// <summary>
        /// Marks the filter for the changed property dirty on this node, then raises the industry
        /// node's event with the original sender and arguments. For example, when a part in family
        /// F under part type T changes its Size, F's Size filter is marked dirty and the
        /// subscribers on the industry above T are called.
        /// </summary>
        private void newPart_PropertyDataChangedEvent(object sender, PropertyDataChangedArgs e)
        {
            if (this.NodeType != TreeNodeType.IndustryNode)
            {
                if (this.columnFilters.ContainsKey(e.ProperyName))
                {
                    this.columnFilters[e.ProperyName].IsDirty = true;
                }
            }

            TreeNodeViewModel industryNode = null;
            switch (this.NodeType)
            {
                case TreeNodeType.IndustryNode:
                    industryNode = this;
                    break;
                case TreeNodeType.PartTypeNode:
                    industryNode = this.parentNode;
                    break;
                case TreeNodeType.PartFamilyNode:
                    industryNode = this.parentNode.parentNode;
                    break;
            }

            if (industryNode.propertyDataChanged != null)
            {
                industryNode.propertyDataChanged(sender, e);
            }
        }
        #endregion

        #region private fileds
        /// <summary>
        /// Null for industry nodes; part type and part family nodes rely on it for name lookups.
        /// </summary>
        private TreeNodeViewModel parentNode;
        /// <summary>
        /// Null until GetChildrenFromDatabase first runs.
        /// </summary>
        private TreeNodes children;

        private bool isSelected = false;
        private bool isExpanded = false;
        private bool isEditing;

        private TreeNodeType treeNodeType;
        private CaMgdTermCaption nodeTerm;

        private PartsCollection parts;
        /// <summary>
        /// Also used as the lock object when copying between family and part type lists, so it is
        /// replaced only while null or through the AllParts setter.
        /// </summary>
        private PartsCollection allParts;

        private CatalogAttributeDisplayConfigViewModel attributeDisplayViewModel;

        #endregion

        #region Excel

        private CatalogMediator catalogMediator;

        private ObservableCollection<DataGridColumn> industryConnectionPointColumns;

        private Dictionary<string, ColumnFilterViewModel> columnFilters;

        /// <summary>
        /// False for a part family created in the editor; GetParts then starts it with an empty
        /// list instead of querying the mediator.
        /// </summary>
        private bool isExistingPartFamily;

        #endregion
    }
}
