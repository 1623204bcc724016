/*
 * Tracks which entities have been appended to one block table record and moves them above a chosen
 * base object in its draw order. The constructor records the current draw order count. Each
 * MoveAddedEntAboveBaseObj call moves every id past that count above the id last given to
 * SetBaseObjId, then advances the count. It relies on newly appended entities appearing at the end
 * of the full draw order.
 */
namespace Autodesk.Civil.AeccExportToDwgDgn.Source.ExportEntities
{
    using System.Runtime.CompilerServices;
    using Autodesk.AutoCAD.DatabaseServices;

    internal class AeccDrawOrderInfo
    {
        private ObjectId m_baseObjId;
        private DrawOrderTable m_drawOrderTable;
        private int m_iOldEntCount;

        public AeccDrawOrderInfo(BlockTableRecord btr)
        {
            this.m_drawOrderTable = btr.DrawOrderTableId.GetObject(OpenMode.ForRead) as DrawOrderTable;
            this.m_iOldEntCount = this.m_drawOrderTable.GetFullDrawOrder(0).Count;
        }

        public void MoveAddedEntAboveBaseObj()
        {
            ObjectIdCollection fullDrawOrder = this.m_drawOrderTable.GetFullDrawOrder(0);
            int count = fullDrawOrder.Count;
            if (count > this.m_iOldEntCount)
            {
                ObjectIdCollection objectIds = new ObjectIdCollection();
                for (int i = this.m_iOldEntCount; i < count; i++)
                {
                    objectIds.Add(fullDrawOrder[i]);
                }
                // Advancing the count before the move means the next call picks up only entities
                // appended after this one.
                this.m_iOldEntCount = count;
                if (!this.m_drawOrderTable.IsWriteEnabled)
                {
                    this.m_drawOrderTable.UpgradeOpen();
                }
                this.m_drawOrderTable.MoveAbove(objectIds, this.m_baseObjId);
            }
        }

        public void SetBaseObjId(ObjectId baseObjId)
        {
            this.m_baseObjId = baseObjId;
        }
    }
}
