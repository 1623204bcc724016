// Stand-in for the civil host's COM automation types (Autodesk.AECC.Interop.UiLand, .Land): thin
// wrappers over the managed civil stand-in of the active drawing. AeccApplication is reached by New or
// by GetInterfaceObject through its ProgId.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Civil.ApplicationServices;
using CivilSurface = Autodesk.Civil.DatabaseServices.Surface;

namespace Autodesk.AECC.Interop.UiLand
{
    [ProgId("AeccXUiLand.AeccApplication")]
    public partial class AeccApplication { }

}

namespace Autodesk.AECC.Interop.Land
{
    public enum AeccDisplayOrientation { aeccDisplayOrientationPlan = 1, aeccDisplayOrientationModel = 2, aeccDisplayOrientationProfile = 3, aeccDisplayOrientationSection = 4 }
    public enum AeccSurfaceFilterType { aeccSFUserContours = 1, aeccSFDepressionContours = 2, aeccSFMinorContours = 4, aeccSFMajorContours = 5, aeccSFAllContours = 6 }

    public partial class AeccSurfaceStatistics
    {
        public double MinElevation { get; internal set; }
        public double MaxElevation { get; internal set; }
    }

    /// <summary>A contour of a surface: its drawing polylines.</summary>
    public partial class AeccSurfaceContour
    {
        public object ContourEntities { get; internal set; }
        public double Elevation { get; internal set; }
    }

    public partial class AeccSurface
    {
        public AeccSurfaceStatistics Statistics
        {
            get { var g = Surface.GetGeneralProperties(); return new AeccSurfaceStatistics { MinElevation = g.MinimumElevation, MaxElevation = g.MaximumElevation }; }
        }

        /// <summary>The user contours of the surface: none are held by the stand-in.</summary>
        public IEnumerable contours => new AeccSurfaceContour[0];

        /// <summary>Draws the surface's held contours of the filter's kind between two elevations as polylines; returns them.</summary>
        public object ExtractContour(AeccDisplayOrientation displayOrientation, AeccSurfaceFilterType surfaceFilterType, double startElevation, double endElevation)
        {
            // The host derives contours from the surface's triangles at the requested elevations.
            // This stub only copies contours the surface already holds, so a surface without them
            // gives an empty array. The display orientation is ignored.
            var db = Surface.Database; var result = new List<object>();
            var ms = (BlockTableRecord)db.CurrentSpaceId.GetObject(OpenMode.ForWrite);
            foreach (var c in Surface.Contours)
            {
                bool kind = surfaceFilterType == AeccSurfaceFilterType.aeccSFAllContours || (surfaceFilterType == AeccSurfaceFilterType.aeccSFMajorContours) == c.IsMajor;
                if (!kind || c.Elevation < startElevation - 1e-9 || c.Elevation > endElevation + 1e-9) continue;
                var pl = new Polyline { Elevation = c.Elevation, Closed = c.Closed, Layer = Surface.Layer };
                foreach (var p in c.Points) pl.AddVertexAt(pl.NumberOfVertices, p, 0, 0, 0);
                ms.AppendEntity(pl);
                result.Add(Autodesk.AutoCAD.Interop.AcadDocumentFactory.Wrap(pl));
            }
            return result.ToArray();
        }
    }

    public interface IAeccPropertyLong { int Value { get; set; } }
    public partial class AeccPropertyLong : IAeccPropertyLong { public int Value { get; set; } }
    public partial class AeccPrecisionSettings { public object Precision { get; } = new AeccPropertyLong { Value = 2 }; }
    public partial class AeccSurfaceAmbientSettings
    {
        /// <summary>
        /// Each precision starts at 2 and lives only on this object. It is not read from or written
        /// to the drawing's settings as it is in the host.
        /// </summary>
        public AeccPrecisionSettings AreaSettings { get; } = new AeccPrecisionSettings();
        public AeccPrecisionSettings ElevationSettings { get; } = new AeccPrecisionSettings();
        public AeccPrecisionSettings VolumeSettings { get; } = new AeccPrecisionSettings();
    }
    public partial class AeccSurfaceSettings { public AeccSurfaceAmbientSettings AmbientSettings { get; } = new AeccSurfaceAmbientSettings(); }
    public partial class AeccSettingsRoot { public AeccSurfaceSettings SurfaceSettings { get; } = new AeccSurfaceSettings(); }
}
