// Stand-in for the host's window helpers (Autodesk.AutoCAD.Windows.WindowExtension): the location and
// size of a host window as the window holds them.
namespace Autodesk.AutoCAD.Windows
{
    public static partial class WindowExtension
    {
        public static System.Drawing.Point GetLocation(this Window window) => window.Location;
        public static System.Drawing.Size GetSize(this Window window) => window.Size;
    }
}
