using System;
using System.Resources;
using System.Windows.Forms;

namespace Autodesk.Gis.Map.DataGrid.UI
{
    internal static class GridUtil
    {
        private static ResourceManager s_resources;

        /// <summary>
        /// The native feature engine (GWS) of a drawing database. The engine is native and not part
        /// of this program, so no database has one: the result is null.
        /// </summary>
        public static unsafe IGWS* GetGWS(AcDbDatabase* pDb)
        {
            return null;
        }

        /// <summary>A string of the grid's resources (GridResources.resx), null for an unknown key.</summary>
        public static string GetGridResString(string key)
        {
            if (s_resources == null)
                s_resources = new ResourceManager("Autodesk.Gis.Map.DataGrid.UI.GridResources", typeof(GridUtil).Assembly);
            return s_resources.GetString(key);
        }
    }

    /// <summary>The global functions of the mixed-mode assembly that the grid calls.</summary>
    internal static class Module1
    {
        /// <summary>
        /// The window of the host's documents. The CAD host stand-in shows its documents in no
        /// window, so this is the zero handle.
        /// </summary>
        public static IntPtr adsw_acadDocWnd()
        {
            return IntPtr.Zero;
        }

        /// <summary>Gives the keyboard focus to the window of the handle, when it is one of ours.</summary>
        public static void SetFocus(IntPtr hWnd)
        {
            Control control = Control.FromHandle(hWnd);
            if (control != null)
                control.Focus();
        }
    }
}
