// Stand-in for the CAD host: the intersection call without a projection plane (the report parts use it).
using System;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public partial class Entity
    {
        public void IntersectWith(Entity entityPointer, Intersect intersectType, Point3dCollection points, IntPtr thisGraphicSystemMarker, IntPtr otherGraphicSystemMarker)
            => IntersectWith(entityPointer, intersectType, null, points, thisGraphicSystemMarker, otherGraphicSystemMarker);
    }
}

namespace Autodesk.AutoCAD.Interop
{
    /// <summary>A document seen through automation: its database object.</summary>
    public partial interface IAcadDocument
    {
        object Database { get; }
    }

    public partial interface IAcadApplication
    {
        object ListArx();
        void LoadArx(string name);
    }

    /// <summary>The host's loaded native modules: a list of names (the stand-in loads no code).</summary>
    public partial class AcadApplication
    {
        private readonly System.Collections.Generic.List<string> arxModules = new System.Collections.Generic.List<string>();
        public object ListArx() => arxModules.ToArray();
        public void LoadArx(string name) { if (!arxModules.Contains(name)) arxModules.Add(name); }
    }
}
