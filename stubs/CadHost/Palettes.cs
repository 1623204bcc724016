// Stand-in for the CAD host's palette sets (Autodesk.AutoCAD.Windows.PaletteSet): a floating Windows
// Forms window holding the palettes the plug-ins add; and the host's module loader
// (Autodesk.AutoCAD.Runtime.SystemObjects.DynamicLinker), which only records what it was asked to load.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Autodesk.AutoCAD.Windows
{
    [Flags]
    public enum PaletteSetStyles { NameEditable = 1, ShowPropertiesMenu = 2, ShowAutoHideButton = 4, ShowCloseButton = 8, Snappable = 16, ShowTabForSingle = 64, UsePaletteNameAsTitleForSingle = 128, NotifyOnCancel = 256, PauseAutoRollupForChildModalDialog = 512 }
    [Flags]
    public enum DockSides { None = 0, Left = 4096, Right = 8192, Top = 16384, Bottom = 32768 }
    public enum StateEventIndex { Hide = 0, Show = 1, ThemeChange = 2, ShowAuto = 3, AutoRollupChange = 4 }

    public partial class PaletteSetStateEventArgs : EventArgs
    {
        public PaletteSetStateEventArgs(StateEventIndex state) { NewState = state; }
        public StateEventIndex NewState { get; }
    }
    public delegate void PaletteSetStateEventHandler(object sender, PaletteSetStateEventArgs e);
    public partial class PaletteSetSizeEventArgs : EventArgs
    {
        public PaletteSetSizeEventArgs(int width, int height) { Width = width; Height = height; }
        public int Width { get; }
        public int Height { get; }
    }
    public delegate void PaletteSetSizeEventHandler(object sender, PaletteSetSizeEventArgs e);
    public delegate void PaletteSetHelpEventHandler(object sender, PaletteSetHelpEventArgs e);

    public partial class Palette
    {
        internal Palette(string name, Control control) { Name = name; Control = control; }
        public string Name { get; set; }
        public Control Control { get; }
    }

    public partial class PaletteSet : IDisposable
    {
        private readonly Form window;
        private readonly List<Palette> palettes = new List<Palette>();
        public PaletteSet(string name) : this(name, Guid.Empty) { }
        public PaletteSet(string name, Guid toolId)
        {
            Name = name; Id = toolId;
            window = new Form { Text = name, FormBorderStyle = FormBorderStyle.SizableToolWindow, ShowInTaskbar = false, StartPosition = FormStartPosition.CenterScreen };
            window.FormClosing += (s, e) => { if (e.CloseReason == CloseReason.UserClosing) { e.Cancel = true; Visible = false; } };
        }
        public PaletteSet(string name, string cmd, Guid toolId) : this(name, toolId) { }
        public string Name { get; set; }
        public Guid Id { get; }
        public PaletteSetStyles Style { get; set; }
        public DockSides DockEnabled { get; set; }
        public DockSides Dock { get; set; }
        public bool KeepFocus { get; set; }
        public bool AutoRollUp { get; set; }
        public bool RolledUp { get; set; }
        public double Opacity { get; set; } = 100;
        public string Text { get => window.Text; set => window.Text = value; }
        public Size Size { get => window.Size; set { window.Size = value; SizeChanged?.Invoke(this, new PaletteSetSizeEventArgs(value.Width, value.Height)); } }
        public Size MinimumSize { get => window.MinimumSize; set => window.MinimumSize = value; }
        public Point Location { get => window.Location; set => window.Location = value; }
        public int Count => palettes.Count;
        public Palette this[int index] => palettes[index];
        public IntPtr Handle => window.Handle;
        public bool Visible
        {
            get => window.Visible;
            set
            {
                if (value == window.Visible) return;
                if (value) window.Show(); else window.Hide();
                StateChanged?.Invoke(this, new PaletteSetStateEventArgs(value ? StateEventIndex.Show : StateEventIndex.Hide));
            }
        }
        public Palette Add(string name, Control control)
        {
            var p = new Palette(name, control);
            palettes.Add(p);
            control.Dock = DockStyle.Fill;
            // Only the first palette's control is put into the window in this stub; later palettes
            // are only listed, unlike AutoCAD, which shows each palette as a tab.
            if (palettes.Count == 1) window.Controls.Add(control);
            if ((Style & PaletteSetStyles.UsePaletteNameAsTitleForSingle) != 0 && palettes.Count == 1) window.Text = name;
            return p;
        }
        /// <summary>
        /// The element is ignored in this stub, so the palette has no content, unlike AutoCAD,
        /// which hosts the WPF element as a palette.
        /// </summary>
        public Palette AddVisual(string name, object element) { var p = new Palette(name, null); palettes.Add(p); return p; }
        /// <summary>
        /// Empty in this stub, unlike AutoCAD, which makes the palette at that index the active
        /// one.
        /// </summary>
        public void Activate(int index) { }
        public void Remove(int index) => palettes.RemoveAt(index);
        public void CopyTo(Palette[] array, int index) => palettes.CopyTo(array, index);
        public void Dispose() => window.Dispose();
        public event PaletteSetStateEventHandler StateChanged;
        public event PaletteSetSizeEventHandler SizeChanged;
        public event PaletteSetHelpEventHandler Help;
        public event EventHandler Load;
        public event EventHandler Focused;
    }
}

namespace Autodesk.AutoCAD.Runtime
{
    public static partial class SystemObjects
    {
        public static DynamicLinker DynamicLinker { get; } = new DynamicLinker();
    }

    /// <summary>The host's loader of native modules: this stand-in only records the names it was given.</summary>
    public partial class DynamicLinker
    {
        private readonly HashSet<string> loaded = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        public bool IsModuleLoaded(string moduleName) => loaded.Contains(moduleName);
        /// <summary>
        /// Only records the name and returns true in this stub, unlike AutoCAD, which loads the
        /// module and can fail.
        /// </summary>
        public bool LoadModule(string fileName, bool printErrorMessage, bool loadAsSystemModule) { loaded.Add(fileName); return true; }
        public bool UnloadModule(string fileName, bool printErrorMessage) => loaded.Remove(fileName);
        public string ProductKey => "";
        public int ProductLcid => 1033;
    }
}
