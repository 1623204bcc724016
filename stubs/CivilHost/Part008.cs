// Stand-in for the civil host's object exploder (Autodesk.Civil.AeccUiMgd.ObjectExploder) that the
// drawing export (part 008) calls: it turns a drawing with civil objects into a plain drawing file,
// turns a drawing file into a DGN file, and keeps the user coordinate system across the export.
// Plain: the files it writes are text files naming their source, options and the source's content.
using System;
using System.Collections.Generic;
using System.IO;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.Civil.AeccUiMgd
{
    public static partial class ObjectExploder
    {
        private static Matrix3d? savedUcs;

        /// <summary>Writes the drawing as a plain drawing file (civil objects exploded) in the given format.</summary>
        public static void ConvertC3DToACAD(string sourceDwgFile, string targetDwgFile, Enum xrefOption, Enum saveFormat, out string xrefErrorFilesInfo)
        {
            xrefErrorFilesInfo = string.Empty;
            var lines = new List<string> { "drawing stand-in: " + saveFormat + ", xrefs " + xrefOption + ", from " + sourceDwgFile };
            lines.AddRange(File.ReadAllLines(sourceDwgFile));
            File.WriteAllLines(targetDwgFile, lines);
        }

        /// <summary>Writes the drawing as a DGN file of the given version, with the seed file and mapping file named.</summary>
        public static void ConvertDwgToDgn(string sourceDwgFile, string targetDgnFile, string seedFile, string mappingFile, int dgnVersion)
        {
            var lines = new List<string> { "DGN stand-in: version " + dgnVersion + ", seed " + seedFile + ", mapping " + mappingFile + ", from " + sourceDwgFile };
            lines.AddRange(File.ReadAllLines(sourceDwgFile));
            File.WriteAllLines(targetDgnFile, lines);
        }

        /// <summary>Remembers the user coordinate system of the current drawing.</summary>
        public static void ReadUCSForCurDoc()
            => savedUcs = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.CurrentUserCoordinateSystem;

        /// <summary>Whether a remembered coordinate system differs from the world one.</summary>
        public static bool IsSetUCSNeeded() => savedUcs.HasValue && !System.Linq.Enumerable.SequenceEqual(savedUcs.Value.ToArray(), Matrix3d.Identity.ToArray());

        public static void SetUCSToCurDoc()
        {
            if (savedUcs.HasValue) Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.CurrentUserCoordinateSystem = savedUcs.Value;
        }
    }
}

namespace Autodesk.AECC.Interop.UiLand
{
    public partial class AeccDocument
    {
        public void SendCommand(string command) => Autodesk.AutoCAD.ApplicationServices.HostInput.Queue(command.TrimEnd());
        public void Save() => Document.Database.SaveAs(Document.Name, Autodesk.AutoCAD.DatabaseServices.DwgVersion.Current);
    }
}
