using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Windows;
using AcApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Gis.Map.PointCloud.UI
{
    /// <summary>
    /// Asked before the map closes whether work in progress may be dropped.
    /// </summary>
    public interface IBeginQuitCallBack
    {
        bool ShouldQuitMap();
    }

    /// <summary>
    /// Holds the begin-quit callback of the point cloud UI; the host asks it through ShouldQuit
    /// before it closes the map.
    /// </summary>
    public static class MapBeginQuit
    {
        private static IBeginQuitCallBack _callBack;

        public static void SetBeginQuitCallBack(IBeginQuitCallBack callBack)
        {
            _callBack = callBack;
        }

        public static bool ShouldQuit()
        {
            return _callBack == null || _callBack.ShouldQuitMap();
        }
    }

    /// <summary>
    /// Usage report waypoints (customer involvement program). The report service is not part of
    /// this program: the last waypoint is kept in memory only.
    /// </summary>
    public static class PCWayPoint
    {
        public static string[] LastWayPoint { get; private set; }

        public static void SetWayPoint(string wayPointName, string stateName, string idName, string value)
        {
            LastWayPoint = new[] { wayPointName, stateName, idName, value };
        }
    }

    /// <summary>
    /// The link to the point cloud layers of Display Manager.
    /// </summary>
    public static class MapPCUtil
    {
        /// <summary>
        /// Index files of the point cloud layers picked in Display Manager, waiting to be added to
        /// a manager's list.
        /// </summary>
        public static List<string> SelectedPCLayerIndexFileNames { get; } = new List<string>();

        /// <summary>
        /// Takes the index files of the selected point cloud node (its "MAPDMNODEFILES" list,
        /// separated by ';'). False when a point cloud node is selected but names no file.
        /// </summary>
        public static bool SetSelectedPCLayerIndexFileName()
        {
            SelectedPCLayerIndexFileNames.Clear();
            string nodeType = Convert.ToString(AcApp.GetSystemVariable("MAPDMNODETYPE")) ?? string.Empty;
            if (!nodeType.Equals("pointcloud", StringComparison.OrdinalIgnoreCase)
                && !nodeType.Equals("pointcloudgroup", StringComparison.OrdinalIgnoreCase))
                return true;
            string files = Convert.ToString(AcApp.GetSystemVariable("MAPDMNODEFILES")) ?? string.Empty;
            SelectedPCLayerIndexFileNames.AddRange(files.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).Select(f => f.Trim()));
            return SelectedPCLayerIndexFileNames.Count > 0;
        }

        /// <summary>
        /// Filter and style of the point cloud layer selected in Display Manager.
        /// </summary>
        public static List<Manager.SelectionDef> SelectedLayerFilter { get; set; } = new List<Manager.SelectionDef>();
        public static string SelectedLayerStyle { get; set; }

        /// <summary>
        /// Hands the picked index files over once.
        /// </summary>
        public static List<string> TakeSelectedPCLayerIndexFileNames()
        {
            var files = SelectedPCLayerIndexFileNames.ToList();
            SelectedPCLayerIndexFileNames.Clear();
            return files;
        }
    }

    /// <summary>
    /// Keeps a palette from rolling up while a modal dialog opened from it is shown.
    /// </summary>
    public sealed class PaletteSetRollUpOverride : IDisposable
    {
        private readonly PaletteSet _palette;
        private readonly bool _autoRollUp;

        public PaletteSetRollUpOverride(PaletteSet palette)
        {
            _palette = palette;
            if (_palette != null)
            {
                _autoRollUp = _palette.AutoRollUp;
                _palette.AutoRollUp = false;
            }
        }

        public void Dispose()
        {
            if (_palette != null)
                _palette.AutoRollUp = _autoRollUp;
        }
    }
}
