// Stand-in pieces of the CAD host that the drawing export (part 008) calls: draw order tables,
// external references (xref graph, bind, detach), wblock of model space, the export-layout engine
// (a layout's entities copied into the model space of a new database), opening and closing
// documents through the extension classes, and the COM document's Save. Plain: they hold and copy
// what the parts put into the database.
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum XrefStatus { NotAnXref = 0, Resolved = 1, Unloaded = 2, Unreferenced = 3, FileNotFound = 4, Unresolved = 5 }

    /// <summary>The draw order of a block's entities: the append order unless entities were moved.</summary>
    public partial class DrawOrderTable : DBObject
    {
        private readonly List<ObjectId> order = new List<ObjectId>();
        internal BlockTableRecord Block { get; set; }
        public ObjectIdCollection GetFullDrawOrder(byte honorSortentsMask)
        {
            foreach (ObjectId id in Block) if (!order.Contains(id)) order.Add(id);
            order.RemoveAll(id => id.IsErased);
            return new ObjectIdCollection(order.ToArray());
        }
        /// <summary>Moves the entities, in their given order, right above the target entity.</summary>
        public void MoveAbove(ObjectIdCollection entityIds, ObjectId targetId)
        {
            GetFullDrawOrder(0);
            foreach (ObjectId id in entityIds) order.Remove(id);
            int at = order.IndexOf(targetId) + 1;
            order.InsertRange(at, entityIds.Cast<ObjectId>());
        }
        public void MoveToTop(ObjectIdCollection entityIds)
        {
            GetFullDrawOrder(0);
            foreach (ObjectId id in entityIds) { order.Remove(id); order.Add(id); }
        }
    }

    public partial class BlockTableRecord
    {
        private ObjectId drawOrderTableId;
        public ObjectId DrawOrderTableId
        {
            get
            {
                if (drawOrderTableId.IsNull) drawOrderTableId = (Database ?? HostApplicationServices.WorkingDatabase).AddObject(new DrawOrderTable { Block = this }, ObjectId);
                return drawOrderTableId;
            }
        }
        private XrefStatus xrefStatus = XrefStatus.NotAnXref;
        /// <summary>An attached reference counts as resolved while its file exists.</summary>
        public XrefStatus XrefStatus
        {
            get => xrefStatus != XrefStatus.NotAnXref || !IsFromExternalReference ? xrefStatus
                : (System.IO.File.Exists(PathName) ? XrefStatus.Resolved : XrefStatus.FileNotFound);
            set => xrefStatus = value;
        }
        /// <summary>The referenced drawing, read from the reference's path.</summary>
        public Database GetXrefDatabase(bool includeUnresolved)
        {
            if (!IsFromExternalReference) return null;
            var db = new Database(true, true);
            if (System.IO.File.Exists(PathName)) db.ReadDwgFile(PathName, System.IO.FileShare.Read, true, null);
            else db.SetFilename(PathName);
            return db;
        }
    }

    public partial class XrefGraphNode
    {
        public string Name { get; internal set; }
        public ObjectId BlockTableRecordId { get; internal set; }
        public XrefStatus XrefStatus { get; internal set; }
        public Database Database { get; internal set; }
    }

    /// <summary>The host drawing (node 0) and the drawings it references.</summary>
    public partial class XrefGraph
    {
        internal readonly List<XrefGraphNode> Nodes = new List<XrefGraphNode>();
        public int NumNodes => Nodes.Count;
        public XrefGraphNode GetXrefNode(int index) => Nodes[index];
        public XrefGraphNode HostDrawing => Nodes[0];
    }

    public partial class Database
    {
        internal void SetFilename(string fileName) => Filename = fileName;
        private IEnumerable<BlockTableRecord> XrefBlocks()
            => ((BlockTable)BlockTableId.GetObject(OpenMode.ForRead)).Cast<ObjectId>()
                .Select(id => (BlockTableRecord)id.GetObject(OpenMode.ForRead)).Where(b => b.IsFromExternalReference).ToList();

        public XrefGraph GetHostDwgXrefGraph(bool includeGhosts)
        {
            var graph = new XrefGraph();
            graph.Nodes.Add(new XrefGraphNode { Name = System.IO.Path.GetFileNameWithoutExtension(Filename), Database = this, XrefStatus = XrefStatus.NotAnXref });
            foreach (var b in XrefBlocks())
                graph.Nodes.Add(new XrefGraphNode { Name = b.Name, BlockTableRecordId = b.ObjectId, XrefStatus = b.XrefStatus });
            return graph;
        }
        public void ResolveXrefs(bool useThreadEngine, bool doNewOnly) { }
        /// <summary>Makes the references ordinary blocks of this drawing (insert-bind keeps their names).</summary>
        public void BindXrefs(ObjectIdCollection xrefIds, bool insertBind)
        {
            foreach (ObjectId id in xrefIds)
            {
                var b = (BlockTableRecord)id.GetObject(OpenMode.ForWrite);
                b.IsFromExternalReference = false; b.XrefStatus = XrefStatus.NotAnXref; b.PathName = "";
                if (!insertBind) b.Name = "$0$" + b.Name;
            }
        }
        /// <summary>Erases the reference's block and every insert of it.</summary>
        public void DetachXref(ObjectId xrefId)
        {
            foreach (ObjectId r in ((BlockTableRecord)xrefId.GetObject(OpenMode.ForRead)).GetBlockReferenceIds(true, false)) r.GetObject(OpenMode.ForWrite).Erase();
            xrefId.GetObject(OpenMode.ForWrite).Erase();
        }
        /// <summary>A new database whose model space holds copies of the given entities, moved by -basePoint.</summary>
        public Database Wblock(ObjectIdCollection outObjIds, Point3d basePoint)
        {
            var db = new Database(true, true);
            var ms = (BlockTableRecord)((BlockTable)db.BlockTableId.GetObject(OpenMode.ForRead))[BlockTableRecord.ModelSpace].GetObject(OpenMode.ForWrite);
            foreach (ObjectId id in outObjIds)
            {
                var e = (Entity)id.GetObject(OpenMode.ForRead).Clone();
                e.TransformBy(Matrix3d.Displacement(Point3d.Origin - basePoint));
                ms.AppendEntity(e);
            }
            return db;
        }
    }
}

namespace Autodesk.AutoCAD.ExportLayout
{
    /// <summary>The host's export-layout engine: a paper layout as a new drawing with the layout's entities in model space.</summary>
    public partial class Engine
    {
        private static readonly Engine instance = new Engine();
        public static Engine Instance() => instance;
        public Database ExportLayout(ObjectId layoutId)
        {
            var layout = (Layout)layoutId.GetObject(OpenMode.ForRead);
            var source = (BlockTableRecord)layout.BlockTableRecordId.GetObject(OpenMode.ForRead);
            var ids = new ObjectIdCollection(source.Cast<ObjectId>().Where(id => !(id.GetObject(OpenMode.ForRead) is Viewport)).ToArray());
            return layoutId.Database.Wblock(ids, Point3d.Origin);
        }
    }
}

namespace Autodesk.AutoCAD.Publishing
{
    /// <summary>The host's publisher (no member is called by the parts).</summary>
    public partial class Publisher { }
}

namespace Autodesk.AutoCAD.Internal.DatabaseServices
{
    /// <summary>The host's internal database helpers (no member is called by the parts).</summary>
    public static partial class DatabaseUtils { }
}

namespace Autodesk.AutoCAD.ApplicationServices
{
    public static partial class DocumentExtension
    {
        public static void CloseAndDiscard(this Document doc) => doc.CloseAndDiscard();
        public static object GetAcadDocument(this Document doc) => doc.GetAcadDocument();
    }

    public static partial class DocumentCollectionExtension
    {
        public static Document Open(this DocumentCollection documents, string fileName, bool forReadOnly) => documents.Open(fileName, forReadOnly);
        public static Document Open(this DocumentCollection documents, string fileName, bool forReadOnly, string password) => documents.Open(fileName, forReadOnly, password);
    }
}

namespace Autodesk.AutoCAD.Interop
{
    public partial interface IAcadDocument
    {
        void SendCommand(string command);
        void Save();
    }

    public partial class AcadDocument : IAcadDocument
    {
        object IAcadDocument.Database => Database;
        /// <summary>Saves the drawing under its own name.</summary>
        public void Save() => Document.Database.SaveAs(Document.Name, DwgVersion.Current);
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    public partial class ObjectIdCollection : IDisposable
    {
        public void Dispose() { }
    }
}

namespace Autodesk.AutoCAD.Colors
{
    public partial class Color
    {
        /// <summary>The color book of a book color; the stand-in's colors come from no book.</summary>
        public string BookName => "";
    }
}
