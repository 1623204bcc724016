namespace Autodesk.Civil.AeccExportToDwgDgn.Source.ExportEntities
{
    using Autodesk.AutoCAD.DatabaseServices;

    /// <summary>
    /// Explodes block references in place: the pieces are appended to the given block and the
    /// reference is erased.
    /// </summary>
    internal static class ExBlockReference
    {
        /// <summary>Explodes the reference and, again, every block reference among its pieces.</summary>
        public static void ExplodeBlockReference(Transaction tr, BlockTableRecord btr, BlockReference blockRef)
        {
            DBObjectCollection pieces = ExplodePointBlockReferenceLevel1(tr, btr, blockRef);
            foreach (DBObject piece in pieces)
            {
                BlockReference nested = piece as BlockReference;
                if (nested != null)
                {
                    ExplodeBlockReference(tr, btr, nested);
                }
            }
        }

        /// <summary>Explodes one level and returns the appended pieces; null gives no pieces.</summary>
        public static DBObjectCollection ExplodePointBlockReferenceLevel1(Transaction tr, BlockTableRecord btr, BlockReference blockRef)
        {
            DBObjectCollection pieces = new DBObjectCollection();
            if (blockRef == null)
            {
                return pieces;
            }
            blockRef.Explode(pieces);
            foreach (DBObject piece in pieces)
            {
                Entity entity = (Entity)piece;
                btr.AppendEntity(entity);
                tr.AddNewlyCreatedDBObject(entity, true);
            }
            blockRef.UpgradeOpen();
            blockRef.Erase();
            return pieces;
        }
    }
}
