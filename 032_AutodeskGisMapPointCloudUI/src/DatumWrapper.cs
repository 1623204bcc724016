using System;
using System.Collections.Generic;
using System.IO;
using Autodesk.Gis.Map.PointCloud.Manager;

namespace Autodesk.Gis.Map.PointCloud.UI
{
    /// <summary>
    /// The data behind one row, whichever manager it belongs to.
    /// </summary>
    public interface IDatumWrapper
    {
        object Datum { get; }
        ItemType ItemType { get; }
        bool IsPointCloud { get; }
        string GroupName { get; }
        string SourceFile { get; set; }
        string OutputFile { get; set; }
        ValueType CreationTime { get; set; }
        ushort EPSGCode { get; set; }
        List<SelectionDef> Filter { get; set; }
        bool IsFilterEnabled { get; }
        bool IsCSEnabled { get; }
        bool HasCSColumn { get; }
        bool HasGridParamsColumn { get; }
        GridCreateParams GridParams { get; set; }
    }

    /// <summary>
    /// A point cloud manager row.
    /// </summary>
    public class DatumWrapper_PointCloud : IDatumWrapper
    {
        protected readonly PointCloud_Datum _datum;

        public DatumWrapper_PointCloud(PointCloud_Datum datum)
        {
            _datum = datum;
        }

        public object Datum => _datum;
        public ItemType ItemType => _datum.ItemType;
        public virtual bool IsPointCloud => true;
        public string GroupName => _datum.GroupName ?? string.Empty;
        public string SourceFile { get => _datum.SourceFile; set => _datum.SourceFile = value; }
        public string OutputFile { get => _datum.OutputFile; set => _datum.OutputFile = value; }
        public ValueType CreationTime { get => _datum.CreationTime; set => _datum.CreationTime = (DateTime?)value; }
        public ushort EPSGCode { get => _datum.EPSGCode; set => _datum.EPSGCode = value; }
        public List<SelectionDef> Filter
        {
            get => _datum.Filter;
            set { _datum.Filter = value; _datum.IsFilterEnabled = value != null && value.Count > 0; }
        }
        public bool IsFilterEnabled => _datum.IsFilterEnabled && _datum.Filter != null && _datum.Filter.Count > 0;

        /// <summary>A file inside a group takes the group's coordinate system.</summary>
        public bool IsCSEnabled => ItemType != ItemType.INGROUP;
        public bool HasCSColumn => ItemType != ItemType.INGROUP;
        public virtual bool HasGridParamsColumn => false;
        public virtual GridCreateParams GridParams { get => null; set { } }
    }

    /// <summary>
    /// A surface manager row, with the parameters of its grid.
    /// </summary>
    public class DatumWrapper_GridSurface : DatumWrapper_PointCloud
    {
        public DatumWrapper_GridSurface(GridSurface_Datum datum) : base(datum)
        {
        }

        private GridSurface_Datum GridDatum => (GridSurface_Datum)_datum;
        public override bool IsPointCloud => false;
        public override bool HasGridParamsColumn => ItemType != ItemType.INGROUP;
        public override GridCreateParams GridParams { get => GridDatum.GridParams; set => GridDatum.GridParams = value; }

        public bool HasGridParamsInitialized => GridDatum.GridParams != null;

        /// <summary>
        /// Gives the row its first grid parameters: a cell size of one drawing unit, unless the
        /// source is large, where the cell holds about a hundredth of the file's size in kilobytes.
        /// </summary>
        public void InitGridCreateParams(DataGridItem item)
        {
            double cellSize = 1.0;
            try
            {
                var source = item.IsGroup ? null : new FileInfo(item.Name);
                if (source != null && source.Exists && source.Length > 100 * 1024 * 1024)
                    cellSize = Math.Round(source.Length / 1024.0 / 1024.0 / 100.0, 1);
            }
            catch (Exception)
            {
            }
            GridDatum.GridParams = new GridCreateParams { CellSize = cellSize };
        }
    }

    /// <summary>
    /// Makes the data of a new row.
    /// </summary>
    public static class DatumWrapperFactory
    {
        /// <summary>
        /// With no group name the row is a file; with a group name and no other source it is the
        /// group itself; with both it is a file of that group.
        /// </summary>
        public static IDatumWrapper NewDatum(bool isPointCloud, string groupName, string sourceName)
        {
            PointCloud_Datum datum = isPointCloud ? new PointCloud_Datum() : new GridSurface_Datum();
            datum.GroupName = groupName ?? string.Empty;
            if (string.IsNullOrEmpty(groupName))
            {
                datum.ItemType = ItemType.FILE;
                datum.SourceFile = sourceName;
                datum.OutputFile = Utility.DefaultOutputFile(sourceName, isPointCloud);
            }
            else if (string.IsNullOrEmpty(sourceName) || sourceName == groupName)
            {
                datum.ItemType = ItemType.GROUP;
                datum.OutputFile = Utility.DefaultOutputFile(Path.Combine(Utility.DefaultOutputFolder, groupName), isPointCloud);
            }
            else
            {
                datum.ItemType = ItemType.INGROUP;
                datum.SourceFile = sourceName;
            }
            return Wrap(datum, isPointCloud);
        }

        public static IDatumWrapper Wrap(PointCloud_Datum datum, bool isPointCloud)
        {
            if (isPointCloud)
                return new DatumWrapper_PointCloud(datum);
            return new DatumWrapper_GridSurface(datum as GridSurface_Datum ?? new GridSurface_Datum
            {
                ItemType = datum.ItemType, GroupName = datum.GroupName, SourceFile = datum.SourceFile, OutputFile = datum.OutputFile,
                CreationTime = datum.CreationTime, EPSGCode = datum.EPSGCode, Filter = datum.Filter, IsFilterEnabled = datum.IsFilterEnabled
            });
        }
    }
}
