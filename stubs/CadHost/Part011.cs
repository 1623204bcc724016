// Stand-in for the CAD host pieces the civil ribbon rules (part 011) use: the ribbon's data selection
// (Autodesk.AutoCAD.Windows.Data: the selected objects as data items), the ribbon palette set and its
// tabs (Autodesk.AutoCAD.Ribbon, Autodesk.Windows), and the plotting services namespace.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.AutoCAD.Windows.Data
{
    public partial interface IDataItem
    {
        ObjectId ObjectId { get; }
    }

    /// <summary>One selected object as the ribbon sees it.</summary>
    public partial class DataItem : CustomTypeDescriptor, IDataItem
    {
        public DataItem(ObjectId id) { ObjectId = id; }
        public ObjectId ObjectId { get; }
    }

    /// <summary>The objects selected in the drawing, handed to the ribbon's rules.</summary>
    public partial class Selection : IEnumerable<DataItem>, IEnumerable
    {
        private readonly List<DataItem> items = new List<DataItem>();
        public Selection() { }
        public Selection(IEnumerable<ObjectId> ids) { items.AddRange(ids.Select(i => new DataItem(i))); }
        public int Count => items.Count;
        public DataItem this[int index] => items[index];
        public IEnumerator<DataItem> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}

namespace Autodesk.Windows
{
    public partial class RibbonTab
    {
        public string Id { get; set; } = "";
        public string Title { get; set; } = "";
        public bool IsVisible { get; set; } = true;
        public bool IsContextualTab { get; set; }
    }

    public partial class RibbonControl
    {
        public List<RibbonTab> Tabs { get; } = new List<RibbonTab>();
        public RibbonTab FindTab(string id) => Tabs.FirstOrDefault(t => t.Id == id);
    }
}

namespace Autodesk.AutoCAD.Ribbon
{
    public partial class RibbonPaletteSet
    {
        public Autodesk.Windows.RibbonControl RibbonControl { get; } = new Autodesk.Windows.RibbonControl();
    }

    public static partial class RibbonServices
    {
        public static RibbonPaletteSet RibbonPaletteSet { get; } = new RibbonPaletteSet();
    }
}

namespace Autodesk.AutoCAD.PlottingServices
{
    /// <summary>The host's plotting services: no plotting is done here.</summary>
    public static partial class PlotFactory { }
}

namespace Autodesk.AutoCAD.EditorInput
{
    public partial class SelectedObject
    {
        public IntPtr GraphicsSystemMarkerPtr => IntPtr.Zero;
    }
}

namespace Autodesk.AutoCAD.Runtime
{
    public partial class RXClass
    {
        /// <summary>The run-time class this one derives from.</summary>
        public RXClass MyParent => Type.BaseType == null ? null : GetClass(Type.BaseType);
    }
}
