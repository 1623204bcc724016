// Stand-in for the CAD host's palette set (Autodesk.AutoCAD.Windows): the help request and the
// palette's context-menu event, whose handlers name the menu items to leave out.
using System;
using System.Collections.Generic;

namespace Autodesk.AutoCAD.Windows
{
    public partial class PaletteSetHelpEventArgs : EventArgs
    {
    }

    public partial class PaletteAddContextMenuEventArgs : EventArgs
    {
        public List<int> RemoveMenuItems { get; } = new List<int>();
    }

    public delegate void PaletteAddContextMenuEventHandler(object sender, PaletteAddContextMenuEventArgs e);

    public partial class PaletteSet
    {
        public event PaletteAddContextMenuEventHandler PaletteAddContextMenu;

        /// <summary>The size of the palette's content area.</summary>
        public System.Drawing.Size PaletteSize => Size;
    }
}

namespace Autodesk.AutoCAD.ApplicationServices.Core
{
    public static partial class Application
    {
        public static bool? ShowModalWindow(System.Windows.Window owner, System.Windows.Window window, bool persistSizeAndPosition)
        {
            if (owner != null) window.Owner = owner;
            return window.ShowDialog();
        }
    }
}
