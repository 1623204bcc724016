using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Autodesk.AutoCAD.Utilities.PointCloud;
using Autodesk.Gis.Map.PointCloud.Manager;
using Autodesk.Gis.Map.PointCloud.UI.Properties;
using Autodesk.Gis.Map.PointCloud.UI.Tasks;

namespace Autodesk.Gis.Map.PointCloud.UI
{
    /// <summary>
    /// A file row outside any group: its source becomes its own output.
    /// </summary>
    public class ItemImp_File : ItemImp
    {
        public ItemImp_File(DataGridItem baseItem, IDatumWrapper datumImp)
            : base(baseItem, datumImp)
        {
            NameFromData = datumImp.SourceFile;
            baseItem.NotifyCreationTimePropertyChanged();
            baseItem.IsFilterEnabled = IsFilterEnabled;
        }

        public static DataGridItem CreateDataGridItem_File(IDatumWrapper datum, DataGridItemList list)
        {
            var item = new DataGridItem();
            new ItemImp_File(item, datum);
            list.AddNewItem(item);
            return item;
        }

        public override bool IsGroup => false;

        public override bool IsFileInGroup => false;

        public override void GenerateStatus()
        {
            bool sourceExists = File.Exists(Name);
            if (!sourceExists)
                ResetRowHeaderStatus(RowHeaderImageStatusType.SourceFileNotExists, Resources.SourceNotExist);
            GenerateStatusByOutput(sourceExists);
        }

        /// <summary>
        /// A point cloud is made straight into the output; a surface is first made into a
        /// temporary indexed file (an indexed source is used as it is), then gridded.
        /// </summary>
        public override List<GenericTask> GetTaskList()
        {
            var tasks = new List<GenericTask>();
            var sft = Utility.GetSourceFileType(Name);
            if (_datumImp.IsPointCloud)
            {
                AddTaskForSingleFile(tasks, Name, OutputFile, 0, CS, sft);
                return tasks;
            }
            var isd = sft == Utility.SourceFileType.ISD ? Name : Utility.GetTempISDFileName();
            AddTaskForSingleFile(tasks, Name, isd, 0, CS, sft);
            AddTasksForGridSurfaceExcludeGroup(tasks, _dataGridItem, isd);
            return tasks;
        }
    }

    /// <summary>
    /// A file row inside a group: the group makes the output from all its files.
    /// </summary>
    public class ItemImp_InGroup : ItemImp
    {
        public ItemImp_InGroup(DataGridItem baseItem, IDatumWrapper datumImp, ItemImp_Group group)
            : base(baseItem, datumImp)
        {
            GroupImp = group;
            NameFromData = datumImp.SourceFile;
        }

        public ItemImp_Group GroupImp { get; }

        public DataGridItem GroupView => GroupImp._dataGridItem;

        public override bool IsGroup => false;

        public override bool IsFileInGroup => true;

        public override void GenerateStatus()
        {
            if (!File.Exists(Name))
                ResetRowHeaderStatus(RowHeaderImageStatusType.SourceFileNotExists, Resources.SourceNotExist);
            else
                ResetRowHeaderStatus(RowHeaderImageStatusType.Default, string.Empty);
        }

        public override List<GenericTask> GetTaskList()
        {
            return new List<GenericTask>();
        }

        public override void RemoveMyself(DataGridItemList viewList)
        {
            GroupImp.RemoveChild(this);
            base.RemoveMyself(viewList);
        }
    }

    /// <summary>
    /// A group row: its files follow it directly in the list, and it makes one output from them.
    /// </summary>
    public class ItemImp_Group : ItemImp
    {
        private readonly List<ItemImp_InGroup> _children = new List<ItemImp_InGroup>();

        public ItemImp_Group(DataGridItem baseItem, IDatumWrapper datumImp)
            : base(baseItem, datumImp)
        {
            NameFromData = datumImp.GroupName;
            baseItem.NotifyCreationTimePropertyChanged();
            baseItem.IsFilterEnabled = IsFilterEnabled;
        }

        public static DataGridItem CreateDataGridItem_Group(IDatumWrapper datum, DataGridItemList list)
        {
            var item = new DataGridItem();
            new ItemImp_Group(item, datum);
            list.AddNewItem(item);
            return item;
        }

        public override bool IsGroup => true;

        public override bool IsFileInGroup => false;

        public override bool HasChildItems
        {
            get { return ChildCount > 0; }
            set { base.HasChildItems = value; }
        }

        public int ChildCount => _children.Count;

        public IEnumerable<ItemImp_InGroup> Children => _children;

        /// <summary>
        /// The last row of the group's block: its last file, or the group itself when empty.
        /// </summary>
        public DataGridItem TailOfTheGroup => _children.Count > 0 ? _children[_children.Count - 1]._dataGridItem : _dataGridItem;

        private IDatumWrapper NewChildDatum(string sourceName, DataGridItemList list)
        {
            return DatumWrapperFactory.NewDatum(list.IsPointCloud, _datumImp.GroupName, sourceName);
        }

        private void ChildrenChanged()
        {
            HasChildItems = ChildCount > 0;
        }

        public void CreateChildWhenReadData(IDatumWrapper data, DataGridItemList list)
        {
            var item = new DataGridItem();
            _children.Add(new ItemImp_InGroup(item, data, this));
            list.AddNewItem(item);
            ChildrenChanged();
        }

        /// <summary>
        /// Adds a file to the group as its last row.
        /// </summary>
        public DataGridItem AddChild(string sourceName, DataGridItemList list)
        {
            int index = list.IndexOf(TailOfTheGroup) + 1;
            var item = new DataGridItem();
            _children.Add(new ItemImp_InGroup(item, NewChildDatum(sourceName, list), this));
            list.Insert(index, item);
            ChildrenChanged();
            IsExpanded = true;
            return item;
        }

        /// <summary>
        /// Turns a loose file into a file of this group; a file the group already holds is refused.
        /// </summary>
        public bool Data_MoveFileIn(ItemImp_File file)
        {
            if (_children.Any(c => string.Equals(c.Name, file.Name, StringComparison.OrdinalIgnoreCase)))
                return false;
            var row = file._dataGridItem;
            _children.Add(new ItemImp_InGroup(row, DatumWrapperFactory.NewDatum(file._datumImp.IsPointCloud, _datumImp.GroupName, file.Name), this));
            ChildrenChanged();
            return true;
        }

        /// <summary>
        /// Turns a file of the group into a loose file placed right after the group's block.
        /// </summary>
        public void MoveChildOut(ItemImp_InGroup child, DataGridItemList list)
        {
            RemoveChild(child);
            var datum = DatumWrapperFactory.NewDatum(list.IsPointCloud, string.Empty, child.Name);
            datum.EPSGCode = CS;
            new ItemImp_File(child._dataGridItem, datum);
            list.ViewMoveBehindTo(child._dataGridItem, TailOfTheGroup);
        }

        /// <summary>
        /// Moves a file of the group right behind another file of it.
        /// </summary>
        public void DrapAndDropChild(ItemImp_InGroup source, ItemImp_InGroup target, DataGridItemList list)
        {
            if (source == target)
                return;
            _children.Remove(source);
            _children.Insert(_children.IndexOf(target) + 1, source);
            list.ViewMoveBehindTo(source._dataGridItem, target._dataGridItem);
        }

        /// <summary>
        /// Moves the group's block (the group and its files) right behind a row, or behind the
        /// block of the row's group.
        /// </summary>
        public void ViewMoveBehindTo(DataGridItem target, DataGridItemList list)
        {
            if (target.IsFileInGroup)
                target = target.ParentItem;
            if (target == _dataGridItem)
                return;
            if (target.IsGroup)
                target = ((ItemImp_Group)target._imp).TailOfTheGroup;
            var rows = new List<DataGridItem> { _dataGridItem };
            rows.AddRange(_children.Select(c => c._dataGridItem));
            list.ViewMoveListBehindTo(rows, target);
        }

        internal void RemoveChild(ItemImp_InGroup child)
        {
            _children.Remove(child);
            ChildrenChanged();
        }

        public override void RemoveMyself(DataGridItemList viewList)
        {
            foreach (var child in _children.ToList())
                viewList.Remove(child._dataGridItem);
            _children.Clear();
            base.RemoveMyself(viewList);
        }

        public override void GenerateStatus()
        {
            bool sourceExists = _children.All(c => File.Exists(c.Name));
            foreach (var child in _children)
                child.GenerateStatus();
            if (!sourceExists)
                ResetRowHeaderStatus(RowHeaderImageStatusType.SourceFileNotExists, Resources.SourceNotExist);
            GenerateStatusByOutput(sourceExists && _children.Count > 0);
        }

        /// <summary>
        /// Every file of the group is imported into one indexed file; a surface is then gridded
        /// from it.
        /// </summary>
        public override List<GenericTask> GetTaskList()
        {
            var tasks = new List<GenericTask>();
            if (_children.Count == 0)
                return tasks;
            var isd = Utility.GetTempISDFileName();
            foreach (var child in _children)
            {
                var sft = Utility.GetSourceFileType(child.Name);
                if (sft == Utility.SourceFileType.TXT)
                {
                    var xyz = Utility.GetTempXYZFileName();
                    tasks.Add(new XYZFileFormatterTask(child.Name, xyz));
                    tasks.Add(new ImportTask(xyz, isd, CS));
                    tasks.Add(new FileCleanupTask(xyz));
                }
                else
                {
                    tasks.Add(new ImportTask(child.Name, isd, CS));
                }
            }
            if (_datumImp.IsPointCloud)
            {
                tasks.Add(new CopyTask(isd, OutputFile));
                tasks.Add(new FileCleanupTask(isd));
                return tasks;
            }
            AddTasksForGridSurfaceExcludeGroup(tasks, _dataGridItem, isd);
            tasks.Add(new FileCleanupTask(isd));
            return tasks;
        }
    }
}
