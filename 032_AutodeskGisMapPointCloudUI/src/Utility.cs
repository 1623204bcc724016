/*
 * Gathers the static helpers the managers share: sorting a source by its extension, deriving
 * default output names, checking output paths, naming temporary files, and keeping per-palette
 * first-run marker files in SettingsFolder. It also holds the row-header status enum and a stable
 * bubble sort for the top-level rows. None of the helpers keep state besides the two settable
 * folder properties.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;

namespace Autodesk.Gis.Map.PointCloud.UI
{
    /// <summary>
    /// Status shown in a row's header.
    /// </summary>
    public enum RowHeaderImageStatusType
    {
        Default,
        JobWaiting,
        JobRunning,
        JobCompleted,
        JobFailed,
        SourceFileNotExists,
        OutputFileNotExists
    }

    /// <summary>
    /// Helpers of the point cloud and surface managers: files, names and settings.
    /// </summary>
    public static class Utility
    {
        public enum SourceFileType
        {
            ISD,
            XYZ,
            LAS,
            TXT,
            UNKNOWN
        }

        public const string StrMergeGroup = "Group";

        /// <summary>
        /// The user's Documents folder, unless the setter is used to change it.
        /// </summary>
        public static string DefaultOutputFolder { get; set; } = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments);

        /// <summary>
        /// Same path as PCMDataStore.Folder, but held in a separate property, so changing one does
        /// not move the other.
        /// </summary>
        public static string SettingsFolder { get; set; } =
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Autodesk", "PointCloudManager");

        public static SourceFileType GetSourceFileType(string file)
        {
            // A null name becomes an empty extension and so UNKNOWN. The match ignores case, so
            // "scan.LAS" gives LAS.
            switch ((Path.GetExtension(file ?? string.Empty) ?? string.Empty).ToLowerInvariant())
            {
                case ".isd": return SourceFileType.ISD;
                case ".xyz": return SourceFileType.XYZ;
                case ".las": return SourceFileType.LAS;
                case ".txt": return SourceFileType.TXT;
                default: return SourceFileType.UNKNOWN;
            }
        }

        /// <summary>
        /// A point cloud goes to an indexed file beside its source, a surface to a grid file.
        /// </summary>
        public static string DefaultOutputFile(string source, bool isPointCloud)
        {
            if (string.IsNullOrEmpty(source))
                return string.Empty;
            // For example, "C:\data\scan.las" gives "C:\data\scan.isd" for a point cloud and
            // "C:\data\scan.tif" for a surface.
            return Path.ChangeExtension(source, isPointCloud ? ".isd" : ".tif");
        }

        public static bool OutputfileExists(string file)
        {
            return !string.IsNullOrEmpty(file) && File.Exists(file);
        }

        /// <summary>
        /// True when the output has no name or its folder does not exist.
        /// </summary>
        public static bool OutputfileDirectoryInvalid(string file)
        {
            try
            {
                // GetFullPath resolves a bare name such as "out.isd" against the current
                // directory. Malformed paths throw, and the catch below treats them as invalid.
                return string.IsNullOrEmpty(file) || !Directory.Exists(Path.GetDirectoryName(Path.GetFullPath(file)));
            }
            catch (Exception)
            {
                return true;
            }
        }

        public static DateTime? GetPCCreationTime(string file)
        {
            if (!OutputfileExists(file))
                return null;
            // The file's last write time stands in for its creation time; a missing file gives
            // null.
            return File.GetLastWriteTime(file);
        }

        /// <summary>
        /// The coordinate system code of the map's library for an EPSG code; none for 0.
        /// </summary>
        public static string EPSGCodeToMentorCode(ushort epsgCode)
        {
            // For example, 4326 gives "EPSG:4326".
            return epsgCode == 0 ? string.Empty : "EPSG:" + epsgCode;
        }

        public static string GetTempISDFileName()
        {
            // The "N" format gives 32 hex digits without hyphens, so names do not collide. The
            // file itself is not created here.
            return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".isd");
        }

        public static string GetTempXYZFileName()
        {
            return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".xyz");
        }

        public static string ReplaceBadChars(string name, string replacement)
        {
            // Every character outside ASCII letters, digits and underscore is replaced. For
            // example, "Point Cloud" with "_" gives "Point_Cloud".
            return Regex.Replace(name ?? string.Empty, "[^A-Za-z0-9_]", replacement);
        }

        private static string FirstRunFile(string paletteName)
        {
            return Path.Combine(SettingsFolder, ReplaceBadChars(paletteName, "_") + ".palette");
        }

        public static bool IsPaletteFirstRun(string paletteName)
        {
            // A palette counts as on its first run for as long as its marker file is absent.
            return !File.Exists(FirstRunFile(paletteName));
        }

        public static void SetPaletteNotFirstRun(string paletteName)
        {
            // Errors are ignored, so if the marker cannot be written, the palette counts as on its
            // first run again next time.
            try
            {
                Directory.CreateDirectory(SettingsFolder);
                File.WriteAllText(FirstRunFile(paletteName), string.Empty);
            }
            catch (Exception)
            {
            }
        }
    }

    /// <summary>
    /// Orders the top-level rows by name (ascending or descending), keeping equal names in order.
    /// </summary>
    public static class BubbleSorter
    {
        /// <summary>
        /// Each pass pushes the last name in order to index i, and a pass with no swap ends the
        /// sort early. Equal names are never swapped, which keeps them in their original order. For
        /// example, ascending ["b","A","a"] becomes ["A","b","a"] and then ["A","a","b"]. The next
        /// pass finds A and a equal, ignoring case, and stops.
        /// </summary>
        public static void Sort(List<DataGridItem> items, bool ascending)
        {
            for (int i = items.Count - 1; i > 0; i--)
            {
                bool swapped = false;
                for (int j = 0; j < i; j++)
                {
                    int c = string.Compare(items[j].DisplayName, items[j + 1].DisplayName, StringComparison.CurrentCultureIgnoreCase);
                    // Descending swaps on c < 0, the mirror of the ascending test.
                    if (ascending ? c > 0 : c < 0)
                    {
                        var t = items[j];
                        items[j] = items[j + 1];
                        items[j + 1] = t;
                        swapped = true;
                    }
                }
                if (!swapped)
                    break;
            }
        }
    }
}
