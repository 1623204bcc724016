/*
 * Gives a DataGridItem row its behaviour by pairing the row with an IDatumWrapper that holds the
 * item's data. Most setters write to the datum first and then copy the new value onto the row, and
 * they compare first so that an unchanged value causes no row update. Derived classes decide how
 * status is computed and which tasks are produced. The static helpers at the end append ordered
 * task chains to a caller's list: filter, grid and export steps for grid surfaces, and copy,
 * import or reformat steps for a single source file.
 */
using System;
using System.Collections.Generic;
using System.Windows.Controls;
using Autodesk.AutoCAD.Utilities.PointCloud;
using Autodesk.Gis.Map.PointCloud.Manager;
using Autodesk.Gis.Map.PointCloud.UI.Properties;
using Autodesk.Gis.Map.PointCloud.UI.Tasks;
using Autodesk.Gis.Map.Utilities;

namespace Autodesk.Gis.Map.PointCloud.UI
{
    public abstract class ItemImp
    {
        public DataGridItem _dataGridItem;
        public IDatumWrapper _datumImp;
        protected string _Name;

        public abstract void GenerateStatus();

        public abstract List<GenericTask> GetTaskList();

        public abstract bool IsGroup { get; }

        public abstract bool IsFileInGroup { get; }

        protected bool _isExpanded = true;
        /// <summary>
        /// Starts as the mentor code for EPSG 0 and changes only through the CS setter, and only
        /// when the datum reports a CS column.
        /// </summary>
        private string _mentorCode = Utility.EPSGCodeToMentorCode(0);

        public ItemImp(DataGridItem baseItem, IDatumWrapper datumImp)
        {
            // The row is linked to this object before the fields are assigned; the task helpers
            // below rely on that link when they read item._imp._datumImp.
            baseItem.SetImp(this);
            _dataGridItem = baseItem;
            _datumImp = datumImp;
        }

        /// <summary>
        /// In the base class the getter always returns false, and the setter only forwards the
        /// value to the row without storing it here.
        /// </summary>
        public virtual bool HasChildItems
        {
            get { return false; }
            set { _dataGridItem.HasChildItems = value; }
        }

        public virtual bool IsExpanded
        {
            get { return _isExpanded; }
            set
            {
                if (_isExpanded != value)
                {
                    _isExpanded = value;
                    _dataGridItem.IsExpanded = value;
                }
            }
        }

        /// <summary>
        /// Routes through Name, so a rename from data also rebuilds the datum as Name does; the
        /// extra row write is skipped when Name already holds the value.
        /// </summary>
        public virtual string NameFromData
        {
            set
            {
                if (Name != value)
                {
                    Name = value;
                    _dataGridItem.Name = value;
                }
            }
        }

        public virtual string Name
        {
            get { return _Name; }
            set
            {
                if (_Name != value)
                {
                    // Only a rename of an item that already has a name and a datum rebuilds the
                    // datum. The factory creates a fresh datum with the same point-cloud flag and
                    // group but the new name. The output path and EPSG code are read before the
                    // swap and restored afterwards, because the new datum does not carry them
                    // over. The first assignment, when _Name is null, only stores the name.
                    if ((_Name != null) && (_datumImp != null))
                    {
                        var fullPath = _datumImp.OutputFile;
                        var epsgCode = CS;

                        _datumImp = DatumWrapperFactory.NewDatum(_datumImp.IsPointCloud, _datumImp.GroupName, value);
                        _datumImp.OutputFile = fullPath;
                        // Goes through the CS setter, so if the new datum's code differs the row
                        // and MentorCode are refreshed as well.
                        CS = epsgCode;
                    }

                    _Name = value;
                    _dataGridItem.Name = value;
                }
            }
        }

        public virtual string DisplayName
        {
            get
            {
                try
                {
                    // Returns only the last path segment of Name. If GetFileName throws, for
                    // example on a malformed path, an empty string is returned instead.
                    return System.IO.Path.GetFileName(Name);
                }
                catch (Exception)
                {
                }
                return String.Empty;
            }

            // The display name is derived from Name, so assignments here are ignored.
            set
            {
                //do nothing;
            }
        }

        public virtual string OutputFile
        {
            get
            {
                if (_datumImp == null)
                {
                    return null;
                }

                return _datumImp.OutputFile;
            }

            set
            {
                if (_datumImp == null)
                {
                    return;
                }

                if (_datumImp.OutputFile != value)
                {
                    _datumImp.OutputFile = value;
                    // A new output path also re-reads the creation time of that file; that setter
                    // pushes the formatted time to the row before the path itself is mirrored.
                    CreationTime = Utility.GetPCCreationTime(value);
                    _dataGridItem.OutputFile = value;
                }
            }
        }

        public virtual DateTime? CreationTime
        {
            get
            {
                if ((_datumImp == null) || (_datumImp.CreationTime == null))
                {
                    return null;
                }
                return (DateTime) _datumImp.CreationTime;
            }

            set
            {
                if (_datumImp == null)
                {
                    return;
                }

                // Nothing to do when both the stored time and the new time are null.
                if ((_datumImp.CreationTime == null) && (value == null))
                {
                    return;
                }

                if (_datumImp.CreationTime != null)
                {
                    var timeValueInItem = (DateTime) _datumImp.CreationTime;

                    var timeValueInItemNullable = timeValueInItem as DateTime?;

                    // An equal time skips the write; for example, a stored 10:00 with a new 10:00
                    // returns here, while a stored null with a new 10:00 falls through and is
                    // written.
                    if ((timeValueInItemNullable != null) && (timeValueInItemNullable == value))
                    {
                        return;
                    }
                }

                // A null value clears the stored time. The row then receives the string formatted
                // from the updated value.
                _datumImp.CreationTime = (ValueType) value;
                _dataGridItem.CreationTimeString = CreationTimeString;
            }
        }

        public virtual string CreationTimeString
        {
            get
            {
                var timeStr = DateTimeToDisplayConverter.GetLocalTimeStr(CreationTime);
                return timeStr;
            }
        }

        public List<SelectionDef> Filter
        {
            get
            {
                if (_datumImp == null)
                {
                    return null;
                }

                return _datumImp.Filter;
            }

            set
            {
                if (_datumImp != null)
                {
                    _datumImp.Filter = value;
                }
            }
        }

        public virtual bool IsFilterEnabled
        {
            get
            {
                return (_datumImp != null) && (_datumImp.IsFilterEnabled);
            }
            // Only the row is updated; the getter reads the datum, so it does not reflect this
            // value.
            set
            {
                _dataGridItem.IsFilterEnabled = value;
            }
        }

        private RowHeaderImageStatusType _rhImgStat;

        public virtual RowHeaderImageStatusType RowHeaderImageStatus
        {
            get { return _rhImgStat; }
            set
            {
                if (_rhImgStat != value)
                {
                    _rhImgStat = value;
                    _dataGridItem.RowHeaderImageStatus = value;
                }
            }
        }

        private Image _rowHeaderImage;

        public virtual Image RowHeaderImage
        {
            get { return _rowHeaderImage; }
            set
            {
                if (_rowHeaderImage != value)
                {
                    _rowHeaderImage = value;
                    _dataGridItem.RowHeaderImage = value;
                }
            }
        }

        /// <summary>
        /// Sets the status, which is mirrored to the row, and attaches a tooltip to the row's
        /// header image only when text is given. An empty text keeps whatever tooltip the image
        /// already had.
        /// </summary>
        public virtual void ResetRowHeaderStatus(RowHeaderImageStatusType type, string strToolTip)
        {
            RowHeaderImageStatus = type;
            if (!String.IsNullOrEmpty(strToolTip))
            {
                var tt = new ToolTip();
                tt.Content = strToolTip;
                _dataGridItem.RowHeaderImage.ToolTip = tt;
            }
        }

        public virtual bool IsFileOutGroup
        {
            get
            {
                // True for a standalone file row: neither a group nor a file inside a group.
                return !IsGroup && !IsFileInGroup;
            }
        }

        public virtual bool IsCSEnabled
        {
            get
            {
                if (_datumImp == null)
                {
                    return false;
                }

                return _datumImp.IsCSEnabled;
            }
        }

        public virtual bool HasCSColumn
        {
            get
            {
                if (_datumImp == null)
                {
                    return false;
                }

                return _datumImp.HasCSColumn;
            }
        }

        public virtual bool CSInvalid_NoCS
        {
            get
            {
                // Flags a group row, shown in a view with a CS column, whose EPSG code is still 0.
                return HasCSColumn && IsGroup && (CS == 0);
            }
        }

        public virtual bool HasGridParamsColumn
        {
            get
            {
                if (_datumImp == null)
                {
                    return false;
                }

                return _datumImp.HasGridParamsColumn;
            }
        }

        public virtual ushort CS
        {
            get
            {
                if (_datumImp != null)
                {
                    return _datumImp.EPSGCode;
                }
                return 0;
            }
            set
            {
                // The mentor code and the row's CS are refreshed only when a CS column exists;
                // otherwise only the datum changes and MentorCode keeps its earlier value.
                if (_datumImp.EPSGCode != value)
                {
                    _datumImp.EPSGCode = value;
                    if (HasCSColumn)
                    {
                        MentorCode = Utility.EPSGCodeToMentorCode(value);
                        _dataGridItem.CS = value;
                    }
                }
            }
        }

        public string MentorCode
        {
            get
            {
                return _mentorCode;
            }
            set
            {
                if (_mentorCode != value)
                {
                    _mentorCode = value;
                }
            }
        }

        public GridCreateParams GridParams
        {
            get
            {
                if (_datumImp == null)
                {
                    return null;
                }

                return _datumImp.GridParams;
            }
            set
            {
                if (_datumImp == null)
                {
                    return;
                }

                if (_datumImp.GridParams != value)
                {
                    _datumImp.GridParams = value;
                    _dataGridItem.GridParams = value;
                }
            }
        }

        /// <summary>
        /// Removes only this item's own row from the list.
        /// </summary>
        public virtual void RemoveMyself(DataGridItemList viewList)
        {
            viewList.Remove(_dataGridItem);
        }

        public virtual void ResetStatus()
        {
            ResetRowHeaderStatus(RowHeaderImageStatusType.Default, String.Empty);
        }

        /// <summary>
        /// Update display status by checking output file
        /// </summary>
        /// <param name="bSourceExist"></param>
        protected virtual void GenerateStatusByOutput(bool bSourceExist)
        {
            if (IsFileInGroup)
            {
                // If it's a subfile in a group, status would have been synchronized with
                // the group node, so no need to update status for it.
                return;
            }

            // Output missing: the creation time is cleared. The row is then flagged only when the
            // source exists, either as an invalid output directory or reset to the default status.
            // When the source does not exist, the row status is left unchanged.
            if (!Utility.OutputfileExists(OutputFile))
            {
                CreationTime = null;

                if (bSourceExist)
                {
                    if (Utility.OutputfileDirectoryInvalid(OutputFile))
                    {
                        ResetRowHeaderStatus(
                            RowHeaderImageStatusType.OutputFileNotExists,
                            Resources.OutputFileDirInvalid);
                    }
                    else
                    {
                        ResetRowHeaderStatus(RowHeaderImageStatusType.Default, String.Empty);
                    }
                }
            }
            else
            {
                // Output present: the time is read from the file, and the row is marked completed
                // only when the source exists.
                CreationTime = Utility.GetPCCreationTime(OutputFile);
                if (bSourceExist)
                {
                    ResetRowHeaderStatus(RowHeaderImageStatusType.JobCompleted, String.Empty);
                }
            }
        }

        /// <summary>
        /// Appends tasks in a fixed order: an optional filter step, then grid creation into a temp
        /// file, then export of that grid to the item's output file.
        /// </summary>
        protected static void AddTasksForGridSurfaceExcludeGroup(List<GenericTask> tasks, DataGridItem item
            , string tempOutput)
        {
            if ((item.Filter != null) && (0 < item.Filter.Count))
            {
                // When the working file is the source itself (its name equals item.Name), the
                // source is copied to a temp ISD first, so the point delete runs on the copy and
                // not on the source.
                if (tempOutput.Equals(item.Name))
                {
                    tempOutput = Utility.GetTempISDFileName();
                    var copyTask = new CopyTask(item.Name, tempOutput);
                    tasks.Add(copyTask);
                }

                var deleteTask = new PointDeleteTask(tempOutput, item.Filter);
                tasks.Add(deleteTask);
            }

            var gridOutput = Utility.GetTempISDFileName();

            var gridDatum = item._imp._datumImp as DatumWrapper_GridSurface;
            // Grid parameters are filled from the item on first use, before GridParams is read for
            // the task.
            if (!gridDatum.HasGridParamsInitialized)
            {
                gridDatum.InitGridCreateParams(item);
            }

            var gridTask = new GridCreateTask(tempOutput, gridOutput, item.GridParams, item.IsGroup);
            tasks.Add(gridTask);

            var exportTask = new ExportTask(gridTask.Output, item.OutputFile);
            tasks.Add(exportTask);
        }

        /// <summary>
        /// Appends the steps that bring one source file to dest in the target coordinate system. An
        /// empty dest is replaced by a temp ISD name. Source types not matched by the switch add no
        /// tasks.
        /// </summary>
        protected static void AddTaskForSingleFile(List<GenericTask> tasks, string src, string dest
            , ushort embeddedEPSGCode, ushort epsgCodeTarget
            , Utility.SourceFileType sft)
        {
            if (String.IsNullOrEmpty(dest))
            {
                dest = Utility.GetTempISDFileName();
            }

            switch (sft)
            {
                case Utility.SourceFileType.ISD:
                {
                    // An ISD whose dest equals src gets no tasks at all, so no coordinate system
                    // reassignment happens either. Otherwise it is copied, and the code is
                    // reassigned only if the embedded and target codes differ.
                    if (!dest.Equals(src))
                    {
                        var copyTask = new CopyTask(src, dest);
                        tasks.Add(copyTask);

                        if (embeddedEPSGCode != epsgCodeTarget)
                        {
                            var eoTask = new CoorSysAssignerTask(dest, epsgCodeTarget);
                            tasks.Add(eoTask);
                        }
                    }
                    break;
                }

                case Utility.SourceFileType.XYZ:
                case Utility.SourceFileType.LAS:
                {
                    // XYZ and LAS files are imported with their embedded code, followed by a
                    // reassignment when the target code differs; for example, embedded 0 with
                    // target 4326 adds both tasks.
                    var import = new ImportTask(src, dest, embeddedEPSGCode);
                    tasks.Add(import);

                    if (embeddedEPSGCode != epsgCodeTarget)
                    {
                        var eoTask = new CoorSysAssignerTask(dest, epsgCodeTarget);
                        tasks.Add(eoTask);
                    }
                    break;
                }

                case Utility.SourceFileType.TXT:
                {
                    // TXT is first reformatted into a temp XYZ file, which is then imported
                    // directly with the target code, so no reassignment task is needed. The temp
                    // XYZ is removed by the last task.
                    var xyzFileName = Utility.GetTempXYZFileName();
                    var formatter = new XYZFileFormatterTask(src, xyzFileName);
                    tasks.Add(formatter);

                    var importFromXYZ = new ImportTask(xyzFileName, dest, epsgCodeTarget);
                    tasks.Add(importFromXYZ);

                    var fc = new FileCleanupTask(xyzFileName);
                    tasks.Add(fc);
                    break;
                }
            }
        }
    }
}
