using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace Autodesk.Gis.Map.PointCloud.Manager
{
    /// <summary>
    /// Kind of a row of the managers' lists: a file, a group, or a file inside a group.
    /// </summary>
    public enum ItemType
    {
        FILE,
        GROUP,
        INGROUP
    }

    /// <summary>
    /// One filter of a point cloud: the points it selects are deleted before the output is made.
    /// </summary>
    public class SelectionDef
    {
        public string Name { get; set; }
        public string Expression { get; set; }
    }

    /// <summary>
    /// How a grid surface is made from the points.
    /// </summary>
    public class GridCreateParams
    {
        public double CellSize { get; set; }
        public string Interpolation { get; set; } = "Average";
        public double NoDataValue { get; set; } = -9999;

        public GridCreateParams Clone()
        {
            return (GridCreateParams)MemberwiseClone();
        }
    }

    /// <summary>
    /// A saved row of the point cloud manager.
    /// </summary>
    public class PointCloud_Datum
    {
        public ItemType ItemType { get; set; }
        public string GroupName { get; set; } = string.Empty;
        public string SourceFile { get; set; }
        public string OutputFile { get; set; }
        public DateTime? CreationTime { get; set; }
        public ushort EPSGCode { get; set; }
        public List<SelectionDef> Filter { get; set; } = new List<SelectionDef>();
        public bool IsFilterEnabled { get; set; }
    }

    /// <summary>
    /// A saved row of the surface manager, with its grid parameters.
    /// </summary>
    public class GridSurface_Datum : PointCloud_Datum
    {
        public GridCreateParams GridParams { get; set; }
    }

    /// <summary>
    /// Keeps the rows of both managers in the user's settings folder between sessions.
    /// </summary>
    public class PCMDataStore
    {
        public static string Folder { get; set; } =
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Autodesk", "PointCloudManager");

        private static string PointCloudFile => Path.Combine(Folder, "PointCloudData.xml");
        private static string GridSurfaceFile => Path.Combine(Folder, "GridSurfaceData.xml");

        public bool WritePointCloudData(List<PointCloud_Datum> data) => Write(PointCloudFile, data);

        public bool WriteGridSurfaceData(List<GridSurface_Datum> data) => Write(GridSurfaceFile, data);

        public List<PointCloud_Datum> ReadPointCloudData() => Read<PointCloud_Datum>(PointCloudFile);

        public List<GridSurface_Datum> ReadGridSurfaceData() => Read<GridSurface_Datum>(GridSurfaceFile);

        private static bool Write<T>(string file, List<T> data)
        {
            try
            {
                Directory.CreateDirectory(Folder);
                using (var stream = File.Create(file))
                    new XmlSerializer(typeof(List<T>)).Serialize(stream, data);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        private static List<T> Read<T>(string file)
        {
            try
            {
                if (File.Exists(file))
                    using (var stream = File.OpenRead(file))
                        return (List<T>)new XmlSerializer(typeof(List<T>)).Deserialize(stream);
            }
            catch (Exception)
            {
            }
            return new List<T>();
        }
    }
}
