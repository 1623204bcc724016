/*
 * Does the same draw order bookkeeping as AeccDrawOrderInfo, under a different setter name. The
 * count taken at construction marks where new entities start. Each MoveAddedEntAboveBaseObj call
 * moves everything appended since the last call above the stored base id. In this document the
 * caller passes the last id of a run of draw-order-adjacent COGO points, so one move lifts the
 * pieces of the whole run above that run.
 */
namespace Autodesk.Civil.AeccExportToDwgDgn.Source.ExportEntities
{
    using System.Runtime.CompilerServices;
    using Autodesk.AutoCAD.DatabaseServices;

    internal class AeccDrawOrderInfo_continuous
    {
        private ObjectId m_baseObjId;
        private DrawOrderTable m_drawOrderTable;
        private int m_iOldEntCount;

        public AeccDrawOrderInfo_continuous(BlockTableRecord btr)
        {
            this.m_drawOrderTable = btr.DrawOrderTableId.GetObject(OpenMode.ForRead) as DrawOrderTable;
            this.m_iOldEntCount = this.m_drawOrderTable.GetFullDrawOrder(0).Count;
        }

        public void MoveAddedEntAboveBaseObj()
        {
            ObjectIdCollection fullDrawOrder = this.m_drawOrderTable.GetFullDrawOrder(0);
            int count = fullDrawOrder.Count;
            // If nothing was appended, the table is left opened only for read.
            if (count > this.m_iOldEntCount)
            {
                ObjectIdCollection objectIds = new ObjectIdCollection();
                for (int i = this.m_iOldEntCount; i < count; i++)
                {
                    objectIds.Add(fullDrawOrder[i]);
                }
                this.m_iOldEntCount = count;
                if (!this.m_drawOrderTable.IsWriteEnabled)
                {
                    this.m_drawOrderTable.UpgradeOpen();
                }
                this.m_drawOrderTable.MoveAbove(objectIds, this.m_baseObjId);
            }
        }

        public void SetLastBaseObjId(ObjectId baseObjId)
        {
            this.m_baseObjId = baseObjId;
        }
    }
}
