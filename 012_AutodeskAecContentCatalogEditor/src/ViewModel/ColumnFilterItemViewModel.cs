/*
 * Models a value filter for one column of a parts grid. ColumnFilterItemViewModel is one checkable
 * entry keyed by UniqueName. ColumnFilterViewModel builds these entries from the parts its tree
 * node returns: Select All comes first, then each distinct cell value, then a Blanks entry when
 * one is needed. Checking entries and calling Update keeps Select All's three-state check and the
 * OK button in step. Commit stores the keys of unchecked entries in Result, and SetColumnFilters
 * reads them back to restore those states when it rebuilds the list.
 */
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.Properties;
using Autodesk.Aec.Content.WizardFramework.Command;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Input;

namespace Autodesk.Aec.Content.CatalogEditor.ViewModel
{
    /// <summary>
    /// Column data filter item as list of distinct column values with check status
    /// </summary>
    public class ColumnFilterItemViewModel : UIContextBase
    {
        /// <summary>
        /// Format of UniqueName
        /// </summary>
        public static string KeyFormat = "{0}_{1}";

        /// <summary>
        /// UniqueName for Select All
        /// </summary>
        public static string SelectAllUniqueName = string.Format(KeyFormat, Autodesk.Aec.Content.CatalogEditor.Properties.Resources.FilterItemSelectAll, true);

        /// <summary>
        /// UniqueName for (Blanks)
        /// </summary>
        public static string BlanksUniqueName = string.Format(KeyFormat, Autodesk.Aec.Content.CatalogEditor.Properties.Resources.FilterItemBlanks, true);

        /// <summary>
        /// <para>On creation of a ColumnFilter, we first add a special filter called (Select All)
        /// which has IsSpecial to true. </para>
        /// <para>Secondly, we add (Blanks) if any of its respective column data is empty</para>
        /// <para>For both (Select All) and (Blanks) items, Value is the same as Name.</para>
        /// <para>Thirdly, we add a list of normal filter with IsSpecial set to false and Name and Value is same as their
        /// column data</para>
        /// </summary>
        public ColumnFilterItemViewModel(string name, string value, bool isSelected, bool isSpecial = false)
        {
            isChecked = isSelected;
            this.isSelected = isSelected;
            this.name = name;
            this.value = value;
            this.isSpecial = isSpecial;
        }

        /// <summary>
        /// Copies every field, so later check or selection changes on the copy leave the source
        /// item untouched.
        /// </summary>
        public ColumnFilterItemViewModel(ColumnFilterItemViewModel item)
        {
            isChecked = item.isChecked;
            isSelected = item.isSelected;
            name = item.name;
            value = item.value;
            isSpecial = item.isSpecial;
        }

        /// <summary>
        /// Nullable so that an entry can show an indeterminate check; ColumnFilterViewModel sets
        /// null only on its first entry, Select All.
        /// </summary>
        bool? isChecked = null;
        bool isSelected = false;
        string name;
        string value;
        bool isSpecial;

        /// <summary>
        /// Name of this item
        /// </summary>
        public string Name
        {
            get { return name; }
        }

        /// <summary>
        /// Unique name of this item
        /// </summary>
        public string UniqueName
        {
            // Appending IsSpecial keeps special entries apart from ordinary values with the same
            // text: a cell value "Steel" gives "Steel_False", while special entries end in
            // "_True".
            get { return string.Format(KeyFormat, Name, IsSpecial); }
        }

        /// <summary>
        /// When true, this is a special item with Name same as Value.
        /// Else, it is a normal item.
        /// </summary>
        public bool IsSpecial
        {
            get { return isSpecial; }
        }

        /// <summary>
        /// Real value for this item
        /// </summary>
        public string Value
        {
            get { return value; }
        }

        /// <summary>
        /// Returns true if it is (Select All)
        /// </summary>
        public bool IsThreeState
        {
            // Both the resource text and the special flag must match, so an ordinary cell value
            // that reads like the Select All text is not three-state.
            get {return string.Equals(name, Autodesk.Aec.Content.CatalogEditor.Properties.Resources.FilterItemSelectAll) && isSpecial; }
        }

        /// <summary>
        /// True if item is checked.
        /// </summary>
        public bool? IsChecked
        {
            get
            {
                return isChecked;
            }
            set
            {
                if (isChecked != value)
                {
                    isChecked = value;
                    OnPropertyChanged("IsChecked");
                }
            }
        }

        /// <summary>
        /// True if item is selected
        /// </summary>
        public bool IsSelected
        {
            get
            {
                return isSelected;
            }
            set
            {
                // XOR is true only when the new value differs, so the notification fires only on a
                // real change.
                if (isSelected ^ value)
                {
                    isSelected = value;
                    OnPropertyChanged("IsSelected");
                }
            }
        }
    }

    /// <summary>
    /// Column data filter item
    /// </summary>
    public class ColumnFilterViewModel : UIContextBase
    {
        PartColumnDefinitionViewModel columnDef;
        TreeNodeViewModel treeNodeViewModel;
        bool isDirty = false;
        bool isChanged = false;
        /// <summary>
        /// Holds the UniqueName of every entry left unchecked at the last Commit; it is kept across
        /// SetColumnFilters so those unchecked states come back when the list is rebuilt.
        /// </summary>
        HashSet<string> result = null;
        ICommand searchFilterItemCommand = null;
        /// <summary>
        /// Carries the position in the search matches from one run of the search command to the
        /// next.
        /// </summary>
        IEnumerator<ColumnFilterItemViewModel> matchingFilterItemeEnumerator = null;
        string filterSearchText = null;
        /// <summary>
        /// After SetColumnFilters, index 0 is the Select All entry; Update, Commit and
        /// IsButtonOKEnabled read it by that index.
        /// </summary>
        private List<ColumnFilterItemViewModel> availableItems = new List<ColumnFilterItemViewModel>();
        /// <summary>
        /// Keyed by UniqueName, so a raw value shared by many parts yields one entry.
        /// </summary>
        Dictionary<string, ColumnFilterItemViewModel> items;
        /// <summary>
        /// The state SelectAll last applied to every entry; SelectAll flips it, and Update sets it
        /// when all entries or none are checked.
        /// </summary>
        bool currentSelectAllStatus = true;

        public ColumnFilterViewModel(TreeNodeViewModel treeNodeViewModel, PartColumnDefinitionViewModel column)
        {
            this.treeNodeViewModel = treeNodeViewModel;
            this.columnDef = column;
            this.result = new HashSet<string>();
        }

        public override string ToString()
        {
            return columnDef.DisplayName;
        }

        /// <summary>
        /// Column definition
        /// </summary>
        public PartColumnDefinitionViewModel ColumnDef
        {
            get { return columnDef; }
        }

        /// <summary>
        /// Column name
        /// </summary>
        public string ColumnName 
        {
            get { return columnDef.Name; }
        }

        /// <summary>
        /// Column tooltip
        /// </summary>
        public string Tooltip
        {
            get { return columnDef.Tooltip; }
        }

        /// <summary>
        /// Result
        /// </summary>
        public IEnumerable<string> Result
        { get { return result; } }

        /// <summary>
        /// ColumnFilterItemViewModel with given name
        /// </summary>
        public ColumnFilterItemViewModel this[string key]
        {
            // Returns null before SetColumnFilters has run or when no entry has the key.
            get { return (items != null && items.ContainsKey(key)) ? items[key] : null; }
        }

        /// <summary>
        /// Sets the desired column filters
        /// </summary>
        public void SetColumnFilters()
        {
            bool displayedBlanks = false;
            items = new Dictionary<string, ColumnFilterItemViewModel>();

            // Select All is inserted first so that it becomes availableItems[0], which the index-0
            // reads in the class depend on.
            ColumnFilterItemViewModel selectAll = new ColumnFilterItemViewModel(Autodesk.Aec.Content.CatalogEditor.Properties.Resources.FilterItemSelectAll, Autodesk.Aec.Content.CatalogEditor.Properties.Resources.FilterItemSelectAll, true, true);
            items.Add(selectAll.UniqueName, selectAll);

            // Parts come from the tree node's GetFilteredPartsExcept with this filter as the
            // argument; parts marked for deletion add no entry.
            foreach(PartViewModel partViewModel in treeNodeViewModel.GetFilteredPartsExcept(this))
            {
                if (partViewModel.Status == EditStatus.Delete) continue;
                string v = partViewModel.Properties[columnDef.Name] as string;
                // For list columns the shown text is looked up among the reference options, e.g.
                // raw "7" with option ID "7" and text "Steel" gives Name "7" and Value "Steel". A
                // raw value with no matching option yields null and counts as a blank, as does a
                // null or empty cell.
                string n = (columnDef.DataType == UIDataType.DATA_LIST) ? columnDef.GetReferenceData(v) : v;
                if (string.IsNullOrEmpty(v) || string.IsNullOrEmpty(n))
                {
                    displayedBlanks = true;
                    continue;
                }

                // The key is built from the raw value in the same format as an ordinary entry's
                // UniqueName, so a value repeated across parts is added once.
                string key = string.Format(ColumnFilterItemViewModel.KeyFormat, v, false);
                if (!items.ContainsKey(key))
                {
                    ColumnFilterItemViewModel item = new ColumnFilterItemViewModel(v, n, true, false);
                    items.Add(item.UniqueName, item);
                }
            }

            // Blanks is added after the loop, once it is known that some part has a blank, so it
            // follows all value entries.
            if (displayedBlanks)
            {
                string key = string.Format(ColumnFilterItemViewModel.KeyFormat, Autodesk.Aec.Content.CatalogEditor.Properties.Resources.FilterItemBlanks, true);
                if (!items.ContainsKey(key))
                {
                    ColumnFilterItemViewModel item = new ColumnFilterItemViewModel (Autodesk.Aec.Content.CatalogEditor.Properties.Resources.FilterItemBlanks, Autodesk.Aec.Content.CatalogEditor.Properties.Resources.FilterItemBlanks, true, true);
                    items.Add(item.UniqueName, item);
                }
            }

            availableItems = items.Values.ToList();

            // Keys whose entry no longer exists, such as a value whose last part was deleted, are
            // dropped, so result names only entries in the new list.
            List<string> deleteList = new List<string>(); 
            foreach (string uncheckedItem in result)
            {
                if (!availableItems.Exists(obj => string.Equals(obj.UniqueName, uncheckedItem, StringComparison.Ordinal)))
                {
                    deleteList.Add(uncheckedItem);
                }
            }
            foreach (string uncheckedItem in deleteList)
            {
                result.Remove(uncheckedItem);
            }

            // Entries still named in result start unchecked; every other entry keeps the checked
            // state it was created with.
            foreach (ColumnFilterItemViewModel item in availableItems)
                if (result.Contains(item.UniqueName)) item.IsChecked = false;
            
            // Update then derives Select All's state from these restored checks, and IsChanged is
            // set when that state is mixed.
            Update();
            IsChanged = (availableItems[0].IsChecked == null) ? true : false;
            OnPropertyChanged("AvailableItems");
        }


        /// <summary>
        /// Filter search text
        /// </summary>
        public string FilterSearchText
        {
            get { return filterSearchText; }
            set
            {
                if (!string.Equals(filterSearchText, value, StringComparison.Ordinal))
                {
                    filterSearchText = value;
                    OnPropertyChanged("FilterSearchText");
                }
            }
        }

        /// <summary>
        /// Perform Search
        /// </summary>
        private IEnumerable<ColumnFilterItemViewModel> Search()
        {
            foreach (ColumnFilterItemViewModel item in availableItems)
            {
                // Case-insensitive substring match on Name, which is the raw cell value rather
                // than the shown Value. FilterSearchText is read at each step, so changing it
                // affects only entries not yet visited.
                if (item.Name.ToUpper().Contains(FilterSearchText.ToUpper()))
                    yield return item;
            }
        }

        /// <summary>
        /// Command to Search for Filter Item
        /// </summary>
        public ICommand SearchFilterItemCommand
        {
            get
            {
                if (searchFilterItemCommand == null)
                {
                    searchFilterItemCommand = new RelayCommand(() =>
                    {
                        if (string.IsNullOrEmpty(FilterSearchText))
                        {
                            return;
                        }
                        // Each run selects the next match. When there is no enumerator yet or the
                        // matches run out, a new search starts from the first match; two matches A
                        // and B are selected in the order A, B, A, B. With no match at all,
                        // Current is null and nothing is selected.
                        if (matchingFilterItemeEnumerator == null || !matchingFilterItemeEnumerator.MoveNext())
                        {
                            matchingFilterItemeEnumerator = Search().GetEnumerator();
                            matchingFilterItemeEnumerator.MoveNext();
                        }
                        var item = matchingFilterItemeEnumerator.Current;
                        if (item != null) item.IsSelected = true;
                    });
                }
                return searchFilterItemCommand;
            }
        }

        /// <summary>
        /// When true, button OK is enabled
        /// </summary>
        public bool IsButtonOKEnabled
        {
            get
            {
                // OK is enabled when Select All is checked or indeterminate, and disabled when it
                // is unchecked or the list is empty; the setter ignores its value and only raises
                // the notification.
                if (availableItems != null && availableItems.Count > 0)
                {
                    bool? isChecked = availableItems[0].IsChecked;
                    return (isChecked.HasValue && isChecked.Value || !isChecked.HasValue);
                }
                return false;
            }
            set
            {
                OnPropertyChanged("IsButtonOKEnabled");
            }
        }

        /// <summary>
        /// When true, items are dirty
        /// </summary>
        public bool IsDirty
        {
            get
            {
                return isDirty;
            }
            set
            {
                if (isDirty ^ value)
                {
                    isDirty = value;
                    // Only a change to true announces AvailableItems, so that bindings read the
                    // list again.
                    if (value)
                    {
                        OnPropertyChanged("AvailableItems");
                    }
                }
            }
        }

        /// <summary>
        /// When true, items have been changed since opening this dialog
        /// </summary>
        public bool IsChanged
        {
            get
            {
                return isChanged;
            }
            set
            {
                if (isChanged ^ value)
                {
                    isChanged = value;
                    OnPropertyChanged("IsChanged");
                }
            }
        }

        /// <summary>
        /// Update status
        /// </summary>
        public void Update()
        {
            // Both counts skip Select All. The first flag is true when no entry is unchecked, the
            // second when no entry is checked. Three values with one unchecked give false and
            // false, so Select All becomes null. With only Select All present, both flags are true
            // and the first branch wins.
            bool allItemChecked = availableItems.Count(obj => !string.Equals(obj.UniqueName, ColumnFilterItemViewModel.SelectAllUniqueName, StringComparison.Ordinal) && obj.IsChecked == false) == 0;
            bool someItemChecked = availableItems.Count(obj => !string.Equals(obj.UniqueName, ColumnFilterItemViewModel.SelectAllUniqueName, StringComparison.Ordinal) && obj.IsChecked == true) == 0;

            IsButtonOKEnabled = true;
            if (allItemChecked)
            {
                 availableItems[0].IsChecked = true;
                 currentSelectAllStatus = true;
            }
            else if (someItemChecked)
            {
                // Nothing is checked, so OK is disabled, and the next SelectAll call checks every
                // entry because currentSelectAllStatus is now false.
                availableItems[0].IsChecked = false;
                IsButtonOKEnabled = false;
                currentSelectAllStatus = false;
            }
            else
            {
                availableItems[0].IsChecked = null;
            }
            OnPropertyChanged("IsButtonOKEnabled");
        }

        /// <summary>
        /// Update result
        /// </summary>
        public void Commit()
        {
            // IsChanged marks a mixed selection; result is rebuilt from every unchecked entry,
            // including Select All when it is itself unchecked.
            IsChanged = (availableItems[0].IsChecked == null) ? true : false;
            result.Clear();
            foreach (ColumnFilterItemViewModel item in availableItems)
            {
                if (item.IsChecked == false)
                    result.Add(item.UniqueName);
            }
        }

        public void SelectAll()
        {
            // Flips from the last recorded state and applies it to every entry, including Select
            // All itself, so one call checks or unchecks the whole list.
            currentSelectAllStatus = !currentSelectAllStatus;
            foreach (ColumnFilterItemViewModel item in availableItems)
            {
                item.IsChecked = currentSelectAllStatus;
            }
        } 

        /// <summary>
        /// Available Items
        /// </summary>
        public List<ColumnFilterItemViewModel> AvailableItems
        {
            get { return availableItems; }
        }
    }
}
