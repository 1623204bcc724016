// Stand-in for the CAD host: the active viewport's record (its view direction) and the result
// buffer's enumerator, as the part publishing code (009) uses them.
using System.Collections;
using System.Collections.Generic;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.DatabaseServices
{
    /// <summary>The active tiled viewport of model space.</summary>
    public partial class ViewportTableRecord : SymbolTableRecord
    {
        public Vector3d ViewDirection { get; set; } = new Vector3d(0, 0, 1);
    }

    public partial class Database
    {
        private ObjectId currentViewportTableRecordId;

        /// <summary>The record of the current viewport (made on first use).</summary>
        public ObjectId CurrentViewportTableRecordId
        {
            get
            {
                if (currentViewportTableRecordId.IsNull)
                    currentViewportTableRecordId = AddObject(new ViewportTableRecord { Name = "*Active" }, ObjectId.Null);
                return currentViewportTableRecordId;
            }
        }
    }

    /// <summary>Walks the typed values of a result buffer.</summary>
    public sealed class ResultBufferEnumerator : IEnumerator<TypedValue>
    {
        private readonly IEnumerator<TypedValue> inner;
        internal ResultBufferEnumerator(IEnumerable<TypedValue> values) { inner = values.GetEnumerator(); }
        public TypedValue Current => inner.Current;
        object IEnumerator.Current => inner.Current;
        public bool MoveNext() => inner.MoveNext();
        public void Reset() => inner.Reset();
        public void Dispose() => inner.Dispose();
    }
}
