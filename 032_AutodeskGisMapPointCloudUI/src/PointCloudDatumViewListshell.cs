/*
 * Holds the rows of a data grid as one flat observable list, built from datum wrappers. Each group
 * row is followed directly by its child rows, so a group at index g owns rows g+1 to g+ChildCount,
 * and the move, sort and drag logic relies on that layout. Reordering and group membership changes
 * go through ViewMoveBehindTo, group helpers and MoveItemIntoGroup, and sorting ends by
 * persisting. Validation and enable checks read file state from disk and set row status icons. Two
 * subclasses persist the rows either as point cloud datums or as grid surface datums.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Ink;
using System.Windows.Media.Animation;
using System.Collections.ObjectModel;
using System.IO;
using System.Windows.Controls.Primitives;
using Autodesk.Gis.Map.PointCloud.Manager;
using Autodesk.Gis.Map.PointCloud.UI.Properties;


namespace Autodesk.Gis.Map.PointCloud.UI
{
    public abstract class DataGridItemList : ObservableCollection<DataGridItem>
    {
        private bool _isPointCloud;
        /// <summary>
        /// Toggled on every Sorting call, so repeated clicks alternate direction; true means
        /// ascending.
        /// </summary>
        private bool _bSortOrder;

        public bool IsPointCloud
        {
            get { return this._isPointCloud; }
        }

        public DataGridItemList(List<IDatumWrapper> list, bool isPointCloudIn)
        {
            this._isPointCloud = true;
            this._isPointCloud = isPointCloudIn;

            if (list != null)
            {
                // Tracks the most recent group read. INGROUP entries attach only when their group
                // name matches it, so the input must list children right after their group;
                // unmatched children get no row.
                ItemImp_Group theGroup = null;
                foreach (IDatumWrapper data in list)
                {
                    switch (data.ItemType)
                    {
                        case ItemType.GROUP:
                            var groupItem = ItemImp_Group.CreateDataGridItem_Group(data, this);
                            theGroup = groupItem._imp as ItemImp_Group;
                            continue;
                        case ItemType.INGROUP:
                            if (theGroup != null && data.GroupName == theGroup._datumImp.GroupName)
                            {
                                theGroup.CreateChildWhenReadData(data, this);
                            }
                            continue;
                        case ItemType.FILE:
                            ItemImp_File.CreateDataGridItem_File(data, this);
                            continue;
                        default:
                            continue;
                    }
                }
            }

            // Subscribes to a static system event so that creation time columns are reformatted
            // when the user changes locale settings.
            Microsoft.Win32.SystemEvents.UserPreferenceChanged += new Microsoft.Win32.UserPreferenceChangedEventHandler(SystemEvents_UserPreferenceChanged);
        }

        private void SystemEvents_UserPreferenceChanged(object sender, Microsoft.Win32.UserPreferenceChangedEventArgs e)
        {
            // Only locale changes matter. The converter's culture is reset first so that each
            // row's change notification re-renders with the new format.
            if (e != null && e.Category == Microsoft.Win32.UserPreferenceCategory.Locale)
            {
                DateTimeToDisplayConverter.SetCultureInfo();
                foreach (DataGridItem item in this)
                {
                    item.NotifyCreationTimePropertyChanged();
                }
            }
        }

        //sort the list item
        public void Sorting(System.Windows.Controls.DataGridSortingEventArgs eventArgs)
        {
            List<DataGridItem> viewItemList = new List<DataGridItem>();
            foreach (DataGridItem item in this)
            {
                viewItemList.Add(item);
            }
            // Only top-level rows are sorted; children are moved together with their group below,
            // keeping their existing order.
            var temp = (from item in viewItemList
                        where !item.IsFileInGroup
                        select item).ToList();
            this._bSortOrder = !this._bSortOrder;

            if (this._bSortOrder)
            {
                eventArgs.Column.SortDirection = System.ComponentModel.ListSortDirection.Ascending;
            }
            else
            {
                eventArgs.Column.SortDirection = System.ComponentModel.ListSortDirection.Descending;
            }

            BubbleSorter.Sort(temp, this._bSortOrder);

            //refresh the view
            int index = 0;
            foreach (DataGridItem item in temp)
            {
                // if the size changed during sorting, return.
                if (index >= base.Count)
                {
                    return;
                }
                DataGridItem gi = base[index];
                // if the item is the same with the same position, continue.
                if (gi == item)
                {
                    index++;

                    // if it is a group
                    if (gi.IsGroup)
                    {
                        ItemImp_Group item_Group = gi._imp as ItemImp_Group;
                        index += item_Group.ChildCount;
                    }
                }// if not the same,the move the item into place.
                else
                {
                    List<DataGridItem> temp2 = new List<DataGridItem>();
                    temp2.Add(item);
                    if (item.IsGroup)
                    {
                        // Children are taken from the snapshot taken before any move, so they keep
                        // their order relative to each other.
                        var childItemList = (from viewItem in viewItemList
                                             where viewItem.ParentItem == item
                                             select viewItem).ToList();
                        temp2.AddRange(childItemList);
                    }
                    for (int i = 0; i < temp2.Count; i++)
                    {
                        base.MoveItem(this.IndexOf(temp2[i]), index);
                        index++;
                    }
                }
            }
            // The new order is persisted after every sort; the save result is ignored.
            SaveToLocalData();
        }

        public void AddNewItem(DataGridItem item)
        {
            this.Add(item);
        }

        public void MoveChildOutFromGroup(DataGridItem item)
        {
            ItemImp_InGroup item_InGroup = item._imp as ItemImp_InGroup;
            if (item_InGroup != null)
            {
                item_InGroup.GroupImp.MoveChildOut(item_InGroup, this);
            }
        }

        public void RemoveViewAndData(DataGridItem item)
        {
            item._imp.RemoveMyself(this);
        }

        /// <summary>
        /// ObservableCollection.MoveItem removes the row at from before inserting. When moving
        /// down, inserting at dst therefore lands just after dstItem: [A,B,C] with A behind B gives
        /// [B,A,C]. When moving up, the row is inserted at dst+1, and nothing happens if it already
        /// sits right after dstItem or if both are the same row.
        /// </summary>
        public void ViewMoveBehindTo(DataGridItem fromItem, DataGridItem dstItem)
        {
            int from = this.IndexOf(fromItem);
            int dst = this.IndexOf(dstItem);

            //if form is smaller than dst,then move item from form to dst + 1
            if (from < dst)
            {
                base.MoveItem(from, dst);
            }// if form is bigger than dst,then move item from form to dst.
            else if (from > dst && from != dst + 1)
            {
                base.MoveItem(from, dst + 1);
            }
        }

        /// <summary>
        /// Chains each item behind the previously placed one, so the items end up after target in
        /// list order.
        /// </summary>
        public void ViewMoveListBehindTo(List<DataGridItem> items, DataGridItem target)
        {
            DataGridItem dst = target;

            foreach (DataGridItem src in items)
            {
                this.ViewMoveBehindTo(src, dst);
                dst = src;
            }
        }

        /// <summary>
        /// SelectedItems is a fresh list in top-to-bottom order, so the top rows move first. A row
        /// refuses to pass a selected neighbour, which keeps a selected block together.
        /// </summary>
        public void MoveUpSelectedItems()
        {
            List<DataGridItem> selectedList = this.SelectedItems;
            for (int i = 0; i < selectedList.Count; ++i)
            {
                DataGridItem item = selectedList[i] as DataGridItem;
                MoveUpOneItem(item);
            }
        }

        public void MoveDownSelectedItems()
        {
            List<DataGridItem> selectedList = this.SelectedItems;
            // Iterates bottom-up so that the lowest selected row moves first and does not block
            // the rows above it.
            for (int i = selectedList.Count - 1; i >= 0; --i)
            {
                DataGridItem item = selectedList[i] as DataGridItem;
                MoveDownOneItem(item);
            }
        }

        /// <summary>
        /// Returns false when the move is refused. The row above is the target; a child whose row
        /// above is its own group cannot move up out of it.
        /// </summary>
        public bool MoveUpOneItem(DataGridItem source)
        {
            int sourceIndex = this.IndexOf(source);
            
            //check whether move up is possible.
            if (sourceIndex == 0)
            {
                return false;
            }

            DataGridItem target = this[sourceIndex - 1];

            // The move is blocked if the row being passed is selected. For a child of another
            // group, the whole group is what would be passed, so that group's selection blocks the
            // move.
            if (target.IsFileInGroup == true)
            {
                if (source.IsFileInGroup == true && source.ParentItem == target.ParentItem)
                {
                    if (target.IsSelected == true)
                    {
                        return false;
                    }
                }
                else
                {
                    if (target.ParentItem.IsSelected == true)
                    {
                        return false;
                    }
                }
            }
            else
            {
                if (target.IsSelected == true)
                {
                    return false;
                }
            }

            if (target.IsGroup == true && source.IsFileInGroup == true)
            {
                return false;
            }

            //when the item is a group and the move target is not in any group.
            if (target.IsFileOutGroup == true && source.IsGroup == true)
            {
                ItemImp_Group sourceImp = source._imp as ItemImp_Group;
                int childShow = sourceIndex + sourceImp.ChildCount;

                base.MoveItem(this.IndexOf(target), childShow);

                return true;
            }

            //if the source item is not in the target's group, the target is the parent.
            if (target.IsFileInGroup == true && source.IsFileInGroup != true)
            {
                target = target.ParentItem;
            }

            //move source to move target,update UI;
            this.DragAndDropTo(target, source);

            return true;
        }

        /// <summary>
        /// Returns false when refused. For a group, the row to pass is the first row after its last
        /// child.
        /// </summary>
        public bool MoveDownOneItem(DataGridItem source)
        {
            int sourceIndex = this.IndexOf(source);

            //check whether move down is possible.
            if (sourceIndex == this.Count - 1)
            {
                return false;
            }

            DataGridItem target = this[sourceIndex + 1];

            if (source.IsGroup == true)
            {
                ItemImp_Group sourceImp = source._imp as ItemImp_Group;
                int childShow = sourceIndex + sourceImp.ChildCount;

                // check whether move down is possible.
                if (childShow == this.Count - 1)
                {
                    return false;
                }

                target = this[childShow + 1];
            }

            if (target.IsSelected == true)
            {
                return false;
            }

            // A child whose next row is not a sibling is at the bottom of its group and cannot
            // move further down.
            if (target.IsFileInGroup == false)
            {
                if (source.IsFileInGroup == true)
                {
                    return false;
                }
            }

            // A standalone file passes a group below it by going after the group's last child.
            // MoveItem removes the file first, so inserting at the last child's index places the
            // file behind it: [F,G,c1] gives [G,c1,F].
            if (target.IsGroup == true && source.IsFileOutGroup == true)
            {
                ItemImp_Group targetImp = target._imp as ItemImp_Group;
                int childShow = this.IndexOf(target) + targetImp.ChildCount;

                base.MoveItem(sourceIndex, childShow);

                return true;
            }

            //move source to move target,update UI;
            this.DragAndDropTo(source, target);

            return true;
        }

        //move the source to the target, if the source is not in the group and the target is in a group, add the source into the group
        public void DragAndDropTo(DataGridItem source, DataGridItem target)
        {
            // if they are the same, return directly
            if (source == target || source == null || target == null)
            {
                return;
            }

            // if it is a group item,delete it from the group firstly,then add it after the target
            if (source.IsGroup == true)
            {
                ItemImp_Group source_group = source._imp as ItemImp_Group;
                source_group.ViewMoveBehindTo(target, this);
            }
            else if (source.IsFileInGroup == true)
            {
                if (target.IsGroup == true)
                {
                    if (target == source.ParentItem)
                    {
                        return;
                    }
                    this.MoveChildOutFromGroup(source);
                    MoveItemIntoGroup(source, target);
                }
                else if (target.IsFileInGroup == true)
                {
                    if (source.ParentItem == target.ParentItem)
                    {
                        ItemImp_Group targetParent = target.ParentItemImp;
                        targetParent.DrapAndDropChild(source._imp as ItemImp_InGroup, target._imp as ItemImp_InGroup, this);
                    }
                    else
                    {
                        this.MoveChildOutFromGroup(source);
                        MoveItemIntoGroup(source, target.ParentItem);
                    }
                }
                else
                {
                    //1. Remove it form the original group
                    //2. move behind the target
                    this.MoveChildOutFromGroup(source);
                    this.ViewMoveBehindTo(source, target);
                }

            }
            else if (target.IsGroup == true || target.IsFileInGroup == true)
            {
                DataGridItem item = target;
                if (target.IsFileInGroup == true)
                {
                    item = target.ParentItem;
                }
                MoveItemIntoGroup(source, item);
            }
            else
            {
                this.ViewMoveBehindTo(source, target);
            }
        }


        /// <summary>
        /// The tail's index is read before the data change. If the group's data refuses the file,
        /// the row is deselected and removed from the list. Both implementations must be of the
        /// expected kinds, otherwise nothing changes. The group is expanded in either outcome
        /// except that early return.
        /// </summary>
        private void MoveItemIntoGroup(DataGridItem source, DataGridItem group)
        {
            int postion = this.IndexOf((group._imp as ItemImp_Group).TailOfTheGroup);
            
            ItemImp_Group targetImp = group._imp as ItemImp_Group;
            ItemImp_File sourceImp = source._imp as ItemImp_File;
            if (targetImp == null || sourceImp == null)
            {
                return;
            }

            // if success
            if (targetImp.Data_MoveFileIn(sourceImp) == true)
            {
                //move the source to be the last item of the target
                this.ViewMoveBehindTo(source, this[postion]);
            }
            else// cannot move in,if a file is not added in the group, it is removed.
            {
                source.IsSelected = false;
                this.Remove(source);
            }

            group.IsExpanded = true;
        }

        /// <summary>
        /// Appends an increasing counter until no group row has the name. Example: with groups
        /// named base and base1 present, the result is base2.
        /// </summary>
        protected string GetUniqueGroupName()
        {
            string groupName = Utility.StrMergeGroup;

            int index = 0;
            List<DataGridItem> items = this.ToList();
            
            while (items.Exists(item=> item.IsGroup && item.Name.Equals(groupName)))
            {
                groupName = Utility.StrMergeGroup + (++index);
            }

            return groupName;
        }

        /// <summary>
        /// Group rows get a generated unique name. A null parent yields a standalone file whose
        /// source is sourceName. A group parent yields a new child of that group, and any other
        /// parent yields null.
        /// </summary>
        public DataGridItem CreateNewDatumView(string sourceName, bool isGroup, DataGridItem parent)
        {
            string groupName = isGroup == true ? this.GetUniqueGroupName() : string.Empty;

            IDatumWrapper datum = DatumWrapperFactory.NewDatum(this.IsPointCloud, groupName, sourceName);

            // if it is a group data.
            if (isGroup == true)
            {
                var item = ItemImp_Group.CreateDataGridItem_Group(datum, this);
                return item;
            }

            // if there is no parrent. then create a new file with the input name.
            if (parent == null)
            {
                datum.SourceFile = sourceName;
                return ItemImp_File.CreateDataGridItem_File(datum, this);
            }

            // if there is a parrent, return the view.
            ItemImp_Group parentImp = parent._imp as ItemImp_Group;
            if (parentImp != null)
            {
                var item = parentImp.AddChild(sourceName, this);

                return item;
            }

            return null;
        }

        /// <summary>
        /// A row's Name is used as the source path and group rows are skipped. The first pass flags
        /// missing files; the second clears the flag on rows whose file now exists. Rows just
        /// flagged fail the existence test and keep their flag.
        /// </summary>
        public void ValidateSourcefile(List<DataGridItem> fileList)
        {
            if (fileList.Count <= 0)
            {
                return;
            }

            var temp1 = from item in fileList
                        where !item.IsGroup && !File.Exists(item.Name)
                        select item;
            
            foreach (DataGridItem item in temp1)
            {
                item.SetRowHeaderImageWithToolTip(RowHeaderImageStatusType.SourceFileNotExists, Resources.SourceNotExist);             
            }

            var temp2 = from item in fileList
                        where RowHeaderImageStatusType.SourceFileNotExists == item.RowHeaderImageStatus &&
                              File.Exists(item.Name)
                        select item;

            foreach (DataGridItem item in temp2)
            {
                item.RowHeaderImageStatus = RowHeaderImageStatusType.Default;
            }
        }

        /// <summary>
        /// Only top-level rows are checked. A missing output clears the creation time text.
        /// Standalone files and non-empty groups with an invalid output directory are flagged. Rows
        /// with empty time text whose output now exists reload their creation time from the file.
        /// </summary>
        public void ValidateOutputfile(List<DataGridItem> fileList)
        {
            if (fileList.Count <= 0)
            {
                return;
            }
                        
            //Not exist item
            var temp1 = from item in fileList
                        where !item.IsFileInGroup &&
                              !Utility.OutputfileExists(item.OutputFile)
                        select item;
            foreach (DataGridItem item in temp1)
            {
                item.CreationTimeString = string.Empty;
            }

            ////Cannot reach item
            var temp2 = from item in fileList
                        where (item.IsFileOutGroup && Utility.OutputfileDirectoryInvalid(item.OutputFile)) ||
                              (item.IsGroup && (item._imp as ItemImp_Group).ChildCount > 0 && Utility.OutputfileDirectoryInvalid(item.OutputFile))
                        select item;
            foreach (DataGridItem item in temp2)
            {
                item.SetRowHeaderImageWithToolTip(RowHeaderImageStatusType.OutputFileNotExists, Resources.OutputFileDirInvalid);
            }

            var temp3 = from item in fileList
                        where !item.IsFileInGroup &&
                              string.IsNullOrEmpty(item.CreationTimeString) &&
                              Utility.OutputfileExists(item.OutputFile)
                        select item;
            foreach (DataGridItem item in temp3)
            {
                item._imp.CreationTime = Utility.GetPCCreationTime(item.OutputFile);
            }
        }

        /// <summary>
        /// Stops at the first missing source file, flags only that row and returns true. Group
        /// children are checked too; only group rows are skipped.
        /// </summary>
        public bool InvalidSourcefile(List<DataGridItem> fileList)
        {
            if (fileList.Count <= 0)
            {
                return false;
            }

            var temp1 = from item in fileList
                        where !item.IsGroup
                        select item;

            foreach (DataGridItem item in temp1)
            {
                if (!File.Exists(item.Name))
                {
                    item.SetRowHeaderImageWithToolTip(RowHeaderImageStatusType.SourceFileNotExists, Resources.SourceNotExist);
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Checks top-level rows only and changes no row status.
        /// </summary>
        public bool InvalidOutputfileDirectory(List<DataGridItem> fileList)
        {
            if (fileList.Count <= 0)
            {
                return false;
            }

            var temp = from item in fileList
                        where !item.IsFileInGroup
                        select item;

            foreach (DataGridItem item in temp)
            {
                if (Utility.OutputfileDirectoryInvalid(item.OutputFile))
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// The source check only runs when the output directories are valid, so no source flag is
        /// set if a directory is invalid.
        /// </summary>
        public bool ContainsInvalidateItem(List<DataGridItem> items)
        {
            if (this.InvalidOutputfileDirectory(items))
            {
                return true;
            }

            return this.InvalidSourcefile(items);
        }

        /// <summary>
        /// Disabled for an empty selection, for any row in an error status, for a child selected
        /// without its group, or for a group with no children.
        /// </summary>
        public bool IsGenerateEnabled(List<DataGridItem> fileList)
        {
            if (fileList == null || fileList.Count == 0)
            {
                return false;
            }

            if (DataGridItem.ExistsErrorStatusItems(fileList) == true)
            {
                return false;
            }

            return !fileList.Exists(item => (item.IsFileInGroup && !fileList.Contains((item._imp as ItemImp_InGroup).GroupView))
                                || (item.IsGroup && (item._imp as ItemImp_Group).ChildCount == 0));
        }

        /// <summary>
        /// Every selected top-level row needs a creation time, that is an existing output, and
        /// every selected child needs its group selected as well.
        /// </summary>
        public bool IsAddToMapEnabled(List<DataGridItem> fileList)
        {
            if (fileList == null || fileList.Count == 0)
            {
                return false;
            }

            return !fileList.Exists(item => (!item._imp.CreationTime.HasValue && !item.IsFileInGroup)
                                          || (item.IsFileInGroup && !fileList.Contains(item.ParentItem)));
        }

        /// <summary>
        /// True only when the list holds groups and children whose group is also in the list; a
        /// standalone file hides the button.
        /// </summary>
        public bool IsRemoveGroupBtnVisible(List<DataGridItem> fileList)
        {
            if (fileList == null || fileList.Count == 0)
            {
                return false;
            }

            return !fileList.Exists(item => (!item.IsGroup && !item.IsFileInGroup)
                                          || (item.IsFileInGroup && !fileList.Contains(item.ParentItem)));
        }

        public bool IsRemoveFromGroupBtnEnable(List<DataGridItem> fileList)
        {
            if (fileList == null || fileList.Count == 0)
            {
                return false;
            }

            // Enabled only when every row in the list is a child inside a group.
            return !fileList.Exists(item => item.IsFileInGroup == false);
        }

        /// <summary>
        /// Built anew on each access in collection order, so callers can move rows while iterating
        /// the returned list.
        /// </summary>
        public List<DataGridItem> SelectedItems
        {
            get
            {
                var items = from item in this.Cast<DataGridItem>()
                            where item.IsSelected == true
                            select item;

                return items.ToList();
            }
        }

        #region Interface of persistence
        public abstract bool SaveToLocalData();
        public abstract string GetCIPStateName();
        #endregion
    }

    public class PointCloudDatumViewList : DataGridItemList
    {
        /// <summary>
        /// State name used for this list's point cloud data.
        /// </summary>
        public override string GetCIPStateName()
        {
            return "MAP.PointcloudManager";
        }

        public PointCloudDatumViewList(List<IDatumWrapper> list)
            : base(list, true)
        {
        }

        /// <summary>
        /// Writes every row's datum that is a PointCloud_Datum, in current list order, through a
        /// new data store. Rows with other datum types are skipped, and any exception yields false.
        /// </summary>
        public override bool SaveToLocalData()
        {
            bool result = false;

            try
            {
                // Save to local data store
                PCMDataStore dataStore = new PCMDataStore();
                List<PointCloud_Datum> pcDatumList = new List<PointCloud_Datum>();

                foreach (DataGridItem item in this)
                {
                    PointCloud_Datum refDatum = item._imp._datumImp.Datum as PointCloud_Datum;

                    if (refDatum != null)
                    {
                        pcDatumList.Add(refDatum);
                    }
                }
                
                result = dataStore.WritePointCloudData(pcDatumList);
            }
            catch (Exception)
            {
                result = false;
            }

            return result;
        }
    }

    public class GridSurfaceDatumViewList : DataGridItemList
    {
        public override string GetCIPStateName()
        {
            return "MAP.GridSurface";
        }

        public GridSurfaceDatumViewList(List<IDatumWrapper> list)
            : base(list, false)
        {
        }

        /// <summary>
        /// Writes each row's grid surface datum in list order. A top-level row whose grid
        /// parameters are not initialized gets them from its row before saving, while child rows
        /// are saved as they are. Any exception yields false.
        /// </summary>
        public override bool SaveToLocalData()
        {
            bool result = false;
            try
            {
                // Save to local data store
                PCMDataStore dataStore = new PCMDataStore();
                List<GridSurface_Datum> gridDatumList = new List<GridSurface_Datum>();
                DatumWrapper_GridSurface wrapper;
                foreach (DataGridItem item in this)
                {
                    wrapper = item._imp._datumImp as DatumWrapper_GridSurface;
                    if (item.IsFileInGroup == false && wrapper.HasGridParamsInitialized == false)
                    {
                        wrapper.InitGridCreateParams(item);
                    }
                    gridDatumList.Add(wrapper.Datum as GridSurface_Datum);
                }
                result = dataStore.WriteGridSurfaceData(gridDatumList);
            }
            catch (Exception)
            {
                result = false;
            }

            return result;
        }
    }
}
