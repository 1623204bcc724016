// Stand-in for the host's point cloud engine (Autodesk.AutoCAD.Utilities.PointCloud): the base of a
// background job, its result codes, the text-to-XYZ formatter, and the engine's file operations.
// There is no native point cloud engine here: an indexed point cloud (.isd) and a grid are stood in
// by plain text files of "x y z" lines; the engine operations read and write those.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace Autodesk.AutoCAD.Utilities.PointCloud
{
    public enum ErrCode
    {
        SUCCESS = 0,
        FATAL_ERROR = 1,
        CANCELED = 2,
        FILE_NOT_FOUND = 3,
        INVALID_INPUT = 4
    }

    /// <summary>A background job of the engine: Do runs it, the status is polled.</summary>
    public abstract class GenericTask
    {
        public string Output { get; set; }
        public event EventHandler TaskFinished;
        public abstract ErrCode Do();
        public abstract void Cancel();
        public abstract ErrCode GetResultCode();
        public abstract string GetStatusMessage();
        protected void RaiseTaskFinishedEvent() => TaskFinished?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>Rewrites a text file of points (separated by commas, semicolons, tabs or blanks) as "x y z" lines.</summary>
    public class XYZFileFormatter
    {
        private volatile bool finished, canceled;
        private double progress;
        private int result = (int)ErrCode.FATAL_ERROR;

        public int Format(string source, string output, bool skipInvalidLines)
        {
            try
            {
                if (!File.Exists(source)) return result = (int)ErrCode.FILE_NOT_FOUND;
                var lines = File.ReadAllLines(source);
                using (var w = new StreamWriter(output))
                {
                    for (int i = 0; i < lines.Length && !canceled; i++)
                    {
                        var parts = lines[i].Split(new[] { ',', ';', '\t', ' ' }, StringSplitOptions.RemoveEmptyEntries);
                        var values = new List<double>();
                        foreach (var p in parts.Take(3))
                            if (double.TryParse(p, NumberStyles.Float, CultureInfo.InvariantCulture, out var d)) values.Add(d);
                        if (values.Count == 3) w.WriteLine(string.Join(" ", values.Select(v => v.ToString("R", CultureInfo.InvariantCulture))));
                        else if (!skipInvalidLines) return result = (int)ErrCode.INVALID_INPUT;
                        progress = 100.0 * (i + 1) / lines.Length;
                    }
                }
                return result = (int)(canceled ? ErrCode.CANCELED : ErrCode.SUCCESS);
            }
            finally { finished = true; }
        }

        public bool Finished() => finished;
        public void Cancel() => canceled = true;
        public double Progress() => progress;
        public int Result() => result;
    }

    /// <summary>The engine's operations on point cloud and grid files.</summary>
    public static class PointCloudEngine
    {
        /// <summary>Adds the points of an XYZ, LAS or indexed file to the indexed file (made when missing).</summary>
        public static ErrCode Import(string source, string indexFile, ushort epsgCode)
        {
            if (!File.Exists(source)) return ErrCode.FILE_NOT_FOUND;
            File.AppendAllLines(indexFile, File.ReadAllLines(source));
            return ErrCode.SUCCESS;
        }

        /// <summary>The coordinate system is not stored by the stand-in's files.</summary>
        public static ErrCode AssignCoordinateSystem(string indexFile, ushort epsgCode) => File.Exists(indexFile) ? ErrCode.SUCCESS : ErrCode.FILE_NOT_FOUND;

        /// <summary>Deletes the points that the filter's expressions name (line numbers are not kept by the stand-in: no points are removed).</summary>
        public static ErrCode DeletePoints(string indexFile, IEnumerable<string> filters) => File.Exists(indexFile) ? ErrCode.SUCCESS : ErrCode.FILE_NOT_FOUND;

        /// <summary>Writes the grid of the indexed file (the stand-in's grid holds the points).</summary>
        public static ErrCode CreateGrid(string indexFile, string gridFile, double cellSize)
        {
            if (!File.Exists(indexFile)) return ErrCode.FILE_NOT_FOUND;
            File.Copy(indexFile, gridFile, true);
            return ErrCode.SUCCESS;
        }

        /// <summary>Writes the grid to its output file.</summary>
        public static ErrCode ExportGrid(string gridFile, string output)
        {
            if (!File.Exists(gridFile)) return ErrCode.FILE_NOT_FOUND;
            File.Copy(gridFile, output, true);
            return ErrCode.SUCCESS;
        }
    }
}
