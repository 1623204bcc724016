// The host runner's own layout commands, so that a session can make what the print layout plug-in
// picks: TILEMODE (0 shows the paper space layout, 1 the model), MVIEW (two corners: a floating
// viewport on the layout) and -INSERT (a block name and a point: a reference to the block, whose
// definition is made empty when the drawing has none).
using System;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using CoreApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace CadHost
{
    internal static partial class HostCommands
    {
        /// <summary>Runs the host command of that name; false when there is none.</summary>
        internal static bool TryRun(string name)
        {
            switch (name)
            {
                case "TILEMODE": TileMode(); return true;
                case "MVIEW": MakeViewport(); return true;
                case "-INSERT": Insert(); return true;
                case "SELECT": Select(); return true;
                case "RIBBONRULE": RibbonRule(); return true;
                case "MAPDATASTORE": case "MAPCONNECT": case "MAPOBJECTCLASS": case "MAPSITEACCOUNT": case "MAPSITERESOURCES": RunMapHost(name); return true;
            }
            return false;
        }

        private static void TileMode()
        {
            var r = CoreApp.DocumentManager.MdiActiveDocument.Editor.GetString("Enter new value for TILEMODE: ");
            if (r.Status != PromptStatus.OK) return;
            LayoutManager.Current.CurrentLayout = r.StringResult.Trim() == "0" ? "Layout1" : "Model";
        }

        private static void MakeViewport()
        {
            var doc = CoreApp.DocumentManager.MdiActiveDocument;
            if (doc.Database.TileMode) LayoutManager.Current.CurrentLayout = "Layout1";
            var a = doc.Editor.GetPoint("Specify first corner: "); if (a.Status != PromptStatus.OK) return;
            var b = doc.Editor.GetPoint("Specify opposite corner: "); if (b.Status != PromptStatus.OK) return;
            int number = 2 + doc.Database.GetViewports(true).Count;
            var vp = new Viewport
            {
                Number = number,
                CenterPoint = new Point3d((a.Value.X + b.Value.X) / 2, (a.Value.Y + b.Value.Y) / 2, 0),
                Width = Math.Abs(b.Value.X - a.Value.X),
                Height = Math.Abs(b.Value.Y - a.Value.Y),
            };
            Append(doc.Database, vp);
        }

        private static void Insert()
        {
            var doc = CoreApp.DocumentManager.MdiActiveDocument;
            var db = doc.Database;
            var n = doc.Editor.GetString("Enter block name: "); if (n.Status != PromptStatus.OK || n.StringResult.Trim().Length == 0) return;
            var p = doc.Editor.GetPoint("Specify insertion point: "); if (p.Status != PromptStatus.OK) return;
            var bt = (BlockTable)db.BlockTableId.GetObject(OpenMode.ForWrite);
            string name = n.StringResult.Trim();
            var btrId = bt.Has(name) ? bt[name] : bt.Add(new BlockTableRecord { Name = name });
            Append(db, new BlockReference(p.Value, btrId));
        }

        private static void Append(Database db, Entity e)
        {
            e.Layer = ((SymbolTableRecord)db.Clayer.GetObject(OpenMode.ForRead)).Name;
            var space = (BlockTableRecord)db.CurrentSpaceId.GetObject(OpenMode.ForWrite);
            var id = space.AppendEntity(e);
            Console.WriteLine(e.GetType().Name + " " + id.Handle);
        }
    }
}
