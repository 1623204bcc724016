// Stand-in for the map host's native helpers that the print layout UI calls (ManagedInternal.*:
// paper space scale and screen positions, the current view, entity preview snapshots, the drawing's
// coordinate system unit) and its Win32 window-procedure wrapper (Autodesk.Gis.Map.Shared.NativeMethods),
// which here subclasses no window: there is no native drawing window.
using System;
using System.Runtime.InteropServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.Platform;
using OSGeo.MapGuide;

namespace ManagedInternal.CoordinateSystem
{
    public static partial class CoordinateSystemHelper
    {
        private static readonly System.Collections.Generic.Dictionary<int, double> metersPerUnit = new System.Collections.Generic.Dictionary<int, double>
        {
            [1] = 1.0, [2] = 0.3048006096, [3] = 0.0254, [4] = 0.3048, [7] = 0.01, [8] = 1000.0, [9] = 0.9144, [11] = 1609.344, [18] = 0.001, [19] = 0.1,
        };
        /// <summary>The length in meters of one unit of the current map's coordinate system; 1 when it names none.</summary>
        public static double GetCurrentCoordSysUnitLength(Database db)
        {
            try
            {
                var srs = AcMapMap.GetCurrentMap().GetMapSRS();
                if (string.IsNullOrWhiteSpace(srs)) return 1.0;
                int code = new MgCoordinateSystemFactory().Create(srs).GetUnitCode();
                return metersPerUnit.TryGetValue(code, out var m) ? m : 1.0;
            }
            catch (MgException) { return 1.0; }
        }
    }
}

namespace ManagedInternal.Paperspace
{
    public static partial class PaperspaceUtil
    {
        /// <summary>
        /// The viewport custom scale (paper units per drawing unit) that shows the map at 1:scaleDenominator
        /// on the layout, from the layout's paper units and the coordinate system's unit length.
        /// </summary>
        public static double GetLayoutViewportCustomScale(ObjectId layoutId, double scaleDenominator)
        {
            if (layoutId.IsNull || !(scaleDenominator > 0)) return double.NaN;
            var layout = (Layout)layoutId.GetObject(OpenMode.ForRead);
            double unitMeters = ManagedInternal.CoordinateSystem.CoordinateSystemHelper.GetCurrentCoordSysUnitLength(layoutId.Database);
            double paperPerMeter = layout.PlotPaperUnits == PlotPaperUnit.Inches ? 1000.0 / 25.4 : 1000.0;
            if (layout.PlotPaperUnits == PlotPaperUnit.Pixels) return double.NaN;
            return unitMeters * paperPerMeter / scaleDenominator;
        }

        /// <summary>The screen position of a paper space point: with no screen, the point itself.</summary>
        public static System.Windows.Point GetScreenPosition(double x, double y) => new System.Windows.Point(x, y);
    }
}

namespace ManagedInternal.Dwg
{
    public static partial class DwgViewUtil
    {
        /// <summary>The screen rectangle of the current view: the main window's size, at the origin.</summary>
        public static bool GetCurrentViewScreenCoordinates(ref ValueType location, ref double width, ref double height)
        {
            var size = Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Size;
            location = new System.Windows.Point(0, 0);
            width = size.Width;
            height = size.Height;
            return true;
        }
    }
}

namespace ManagedInternal.EntityPreview
{
    public static partial class EntityPreviewHelper
    {
        /// <summary>Writes a blank preview image of the entity to a temporary PNG file and returns its path.</summary>
        public static string CaptureSnapshot(ObjectId entityId, int width, int height)
        {
            string path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "preview_" + entityId.Handle + ".png");
            using (var bmp = new System.Drawing.Bitmap(Math.Max(1, width), Math.Max(1, height)))
                bmp.Save(path, System.Drawing.Imaging.ImageFormat.Png);
            return path;
        }
    }
}

namespace Autodesk.Gis.Map.Shared.NativeMethods
{
    public static partial class UnsafeNativeMethods
    {
        public delegate IntPtr WndProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam);
        /// <summary>No window is subclassed here: the call fails and returns zero.</summary>
        public static IntPtr SetWindowLong(HandleRef hWnd, int nIndex, IntPtr dwNewLong) => IntPtr.Zero;
        public static IntPtr CallWindowProc(IntPtr lpPrevWndFunc, HandleRef hWnd, int msg, IntPtr wParam, IntPtr lParam) => IntPtr.Zero;
    }
}
