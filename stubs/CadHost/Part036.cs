// Stand-in for the CAD host pieces the coordinate geometry editor (part 036) uses: transient graphics
// (Autodesk.AutoCAD.GraphicsInterface.TransientManager, kept as a plain list of what is shown), the
// integer collection of viewports, drawing unit values and their conversion factors, the COM
// application interface, and the host's colour dialog (a plain Windows Forms form for an ACI number).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.GraphicsInterface
{
    public enum TransientDrawingMode { DirectTopmost = 0, DirectShortTerm = 1, Highlight = 2, Main = 3, Contrast = 4 }

    /// <summary>The host's transient graphics: what is shown, kept in a list (nothing is rendered).</summary>
    public partial class TransientManager
    {
        public static TransientManager CurrentTransientManager { get; } = new TransientManager();
        public List<DBObject> Transients { get; } = new List<DBObject>();
        public bool AddTransient(DBObject drawable, TransientDrawingMode mode, int subDrawingMode, IntegerCollection viewportNumbers)
        {
            Transients.Add(drawable);
            return true;
        }
        public bool EraseTransient(DBObject drawable, IntegerCollection viewportNumbers) => Transients.Remove(drawable);
        public void UpdateTransient(DBObject drawable, IntegerCollection viewportNumbers) { }
    }
}

namespace Autodesk.AutoCAD.Geometry
{
    public partial struct Vector3d
    {
        /// <summary>The angle of the vector projected on the plane, from the X axis counter-clockwise (0 to 2 pi).</summary>
        public double AngleOnPlane(Plane plane) { double a = Math.Atan2(Y, X); return a < 0 ? a + 2 * Math.PI : a; }
    }

    public partial class IntegerCollection : List<int>
    {
        public IntegerCollection() { }
        public IntegerCollection(int[] values) : base(values) { }
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum UnitsValue
    {
        Undefined = 0, Inches = 1, Feet = 2, Miles = 3, Millimeters = 4, Centimeters = 5, Meters = 6, Kilometers = 7,
        MicroInches = 8, Mils = 9, Yards = 10, Angstroms = 11, Nanometers = 12, Microns = 13, Decimeters = 14
    }
}

namespace Autodesk.AutoCAD.Runtime
{
    /// <summary>Conversion factors between drawing units.</summary>
    public static partial class UnitsConverter
    {
        private static double Meters(UnitsValue u)
        {
            switch (u)
            {
                case UnitsValue.Inches: return 0.0254;
                case UnitsValue.Feet: return 0.3048;
                case UnitsValue.Miles: return 1609.344;
                case UnitsValue.Millimeters: return 0.001;
                case UnitsValue.Centimeters: return 0.01;
                case UnitsValue.Meters: return 1;
                case UnitsValue.Kilometers: return 1000;
                case UnitsValue.MicroInches: return 0.0254e-6;
                case UnitsValue.Mils: return 0.0254e-3;
                case UnitsValue.Yards: return 0.9144;
                case UnitsValue.Angstroms: return 1e-10;
                case UnitsValue.Nanometers: return 1e-9;
                case UnitsValue.Microns: return 1e-6;
                case UnitsValue.Decimeters: return 0.1;
                default: return 1;
            }
        }
        /// <summary>The factor that turns a length in <paramref name="from"/> units into <paramref name="to"/> units.</summary>
        public static double GetConversionFactor(UnitsValue from, UnitsValue to) => Meters(from) / Meters(to);
    }
}

namespace Autodesk.AutoCAD.Interop
{
    public partial interface IAcadApplication
    {
        AcadDocument ActiveDocument { get; }
        object GetInterfaceObject(string progId);
    }

    public partial class AcadApplication : IAcadApplication { }
}

namespace Autodesk.AutoCAD.Windows
{
    /// <summary>The host's colour dialog: here a plain form that takes an ACI colour number.</summary>
    public partial class ColorDialog
    {
        [Flags] public enum ColorTabs { ACITab = 1, TrueColorTab = 2, ColorBookTab = 4 }
        public Autodesk.AutoCAD.Colors.Color Color { get; set; } = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, 7);
        public bool IncludeByBlockByLayer { get; set; }
        public void SetDialogTabs(ColorTabs tabs) { }
        public DialogResult ShowDialog() => ShowDialog(null);
        public DialogResult ShowDialog(IWin32Window owner)
        {
            using (var form = new Form { Text = "Select Color", FormBorderStyle = FormBorderStyle.FixedDialog, ClientSize = new Size(220, 80), StartPosition = FormStartPosition.CenterParent, MinimizeBox = false, MaximizeBox = false })
            {
                var index = new NumericUpDown { Minimum = 1, Maximum = 255, Value = Math.Max((short)1, Math.Min((short)255, Color.ColorIndex)), Location = new Point(12, 12), Width = 80 };
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(12, 45) };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(100, 45) };
                form.Controls.AddRange(new Control[] { index, ok, cancel });
                form.AcceptButton = ok; form.CancelButton = cancel;
                var result = owner == null ? form.ShowDialog() : form.ShowDialog(owner);
                if (result == DialogResult.OK) Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByAci, (short)index.Value);
                return result;
            }
        }
    }
}
