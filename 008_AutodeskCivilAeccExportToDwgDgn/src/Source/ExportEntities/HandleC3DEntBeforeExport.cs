/*
 * Prepares a Civil 3D model space for export by replacing catchments, catchment labels and COGO
 * points with exploded geometry and erasing hidden catchments. GetDBObjectCol scans model space
 * once and sorts entities into collections by DXF class name and by layer and entity visibility.
 * GetEnitiesType and DoExport both read those collections. DoExport runs at most once, locks the
 * current document and calls Explode1X, which makes all changes in one transaction. Explode1X
 * reuses the block table that the scan stored in m_bt, so it must run after the scan.
 */
namespace Autodesk.Civil.AeccExportToDwgDgn.Source.ExportEntities
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.CompilerServices;
    using Autodesk.AutoCAD.ApplicationServices;
    using Autodesk.AutoCAD.DatabaseServices;
    using Autodesk.AutoCAD.Geometry;

    internal class HandleC3DEntBeforeExport
    {
        /// <summary>
        /// Shared by the methods below and reassigned by each of them; Explode1X depends on the
        /// block table left here by GetDBObjectCol.
        /// </summary>
        protected BlockTable m_bt = null;
        /// <summary>
        /// Result of GetEnitiesType; HasIntersection wins whenever any intersection was found,
        /// whatever else exists.
        /// </summary>
        public enum C3DEntitiesType
        {
            NoSuchEntity,
            HasCatchmentAndCogoPoint,
            HasIntersection
        }

        protected BlockTableRecord m_btr = null;
        protected Transaction m_tr = null;
        protected Database m_dbCur;
        /// <summary>
        /// Make the scan and the export run once per instance; later calls reuse the filled
        /// collections.
        /// </summary>
        private bool getDBObjectColDone;
        private bool doExportDone;
        private DBObjectCollection dbocExCatchmentLabel = new DBObjectCollection();
        private DBObjectCollection dbocExCatchment = new DBObjectCollection();
        /// <summary>
        /// Catchments and catchment labels that are invisible or sit on a frozen, off or hidden
        /// layer; these are erased instead of exploded.
        /// </summary>
        private DBObjectCollection dbocTobeDeleted = new DBObjectCollection();
        private DBObjectCollection dbocCogoPoint = new DBObjectCollection();
        private DBObjectCollection dbocIntersection = new DBObjectCollection();

        public HandleC3DEntBeforeExport(Database inputDb)
        {
            this.m_dbCur = inputDb;
            this.m_bt = null;
            this.m_btr = null;
            this.m_tr = null;
            if (ExportCommand._viewModel.SelectedExportFileType == ViewModel.ViewModelEnum.ExportFileType.ExDgn)
            {
                Utils.HandleLTScale(inputDb);
            }
        }

        protected bool IsCatchment(DBObject dbObj)
        {
            return (dbObj.ObjectId.ObjectClass.DxfName == "AECC_CATCHMENT");
        }

        /// <summary>
        /// A class name must start with AECC_CATCHMENT and end with LABEL, so the plain catchment
        /// name AECC_CATCHMENT counts only as a catchment and never as a label.
        /// </summary>
        protected bool IsCatchmentLabel(DBObject dbObj)
        {
            if (dbObj.ObjectId.ObjectClass.DxfName.StartsWith("AECC_CATCHMENT"))
            {
                return dbObj.ObjectId.ObjectClass.DxfName.EndsWith("LABEL");
            }
            return false;
        }

        private bool IsCogoPoint(Entity entity)
        {
            // Prefix match, so any class name beginning with AECC_COGO_POINT counts.
            return entity.ObjectId.ObjectClass.DxfName.StartsWith("AECC_COGO_POINT");
        }

        private bool IsIntersection(Entity entity)
        {
            return (entity.ObjectId.ObjectClass.DxfName == "AECC_INTERSECTION");
        }

        private bool IsParcel(Entity entity)
        {
            return (entity.ObjectId.ObjectClass.DxfName == "AECC_PARCEL");
        }

        /// <summary>
        /// Returning from inside the using block disposes the transaction without a commit; the
        /// scan only reads, so nothing is lost. It also overwrites m_bt and m_btr.
        /// </summary>
        public bool HasParcel()
        {
            this.m_tr = this.m_dbCur.TransactionManager.StartTransaction();
            Entity entity = null;
            using (this.m_tr)
            {
                this.m_bt = (BlockTable)this.m_tr.GetObject(this.m_dbCur.BlockTableId, OpenMode.ForRead);
                this.m_btr = (BlockTableRecord)this.m_tr.GetObject(this.m_bt[BlockTableRecord.ModelSpace], OpenMode.ForRead);
                foreach (ObjectId id in this.m_btr)
                {
                    entity = (Entity)id.GetObject(OpenMode.ForRead);
                    if ((entity != null) && this.IsParcel(entity))
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        private void GetDBObjectCol()
        {
            if (!this.getDBObjectColDone)
            {
                // The flag is set before scanning, so a scan that throws partway is not retried
                // and keeps whatever it collected.
                this.getDBObjectColDone = true;
                this.m_tr = this.m_dbCur.TransactionManager.StartTransaction();
                Entity entity = null;
                using (this.m_tr)
                {
                    this.m_bt = (BlockTable)this.m_tr.GetObject(this.m_dbCur.BlockTableId, OpenMode.ForRead);
                    this.m_btr = (BlockTableRecord)this.m_tr.GetObject(this.m_bt[BlockTableRecord.ModelSpace], OpenMode.ForRead);
                    foreach (ObjectId id in this.m_btr)
                    {
                        entity = (Entity)id.GetObject(OpenMode.ForRead);
                        if (entity != null)
                        {
                            bool isIntersection = this.IsIntersection(entity);
                            bool isCatchment = this.IsCatchment(entity);
                            bool isCatchmentLabel = this.IsCatchmentLabel(entity);
                            if (isCatchment || isCatchmentLabel)
                            {
                                LayerTableRecord layer = (LayerTableRecord)entity.LayerId.GetObject(OpenMode.ForRead);
                                // Any one hidden condition is enough to send a catchment or label
                                // to deletion.
                                if (((!entity.Visible || layer.IsFrozen) || layer.IsOff) || layer.IsHidden)
                                {
                                    this.dbocTobeDeleted.Add(entity);
                                }
                                else if (isCatchmentLabel)
                                {
                                    this.dbocExCatchmentLabel.Add(entity);
                                }
                                else
                                {
                                    this.dbocExCatchment.Add(entity);
                                }
                            }
                            else
                            {
                                bool isCogoPoint = this.IsCogoPoint(entity);
                                // The layer is opened for every non-catchment entity, including
                                // ones that are not COGO points.
                                LayerTableRecord pointLayer = (LayerTableRecord)entity.LayerId.GetObject(OpenMode.ForRead);
                                if ((isCogoPoint && entity.Visible) && ((!pointLayer.IsFrozen && !pointLayer.IsOff) && !pointLayer.IsHidden))
                                {
                                    this.dbocCogoPoint.Add(entity);
                                }
                            }
                            // Checked apart from the branch above; intersections are only
                            // collected and counted, and DoExport never explodes them.
                            if (isIntersection)
                            {
                                this.dbocIntersection.Add(entity);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Example: one intersection plus ten catchments returns HasIntersection.
        /// </summary>
        public C3DEntitiesType GetEnitiesType()
        {
            this.GetDBObjectCol();
            if (this.dbocIntersection.Count > 0)
            {
                return C3DEntitiesType.HasIntersection;
            }
            if (((this.dbocExCatchmentLabel.Count > 0) || (this.dbocExCatchment.Count > 0)) || ((this.dbocTobeDeleted.Count > 0) || (this.dbocCogoPoint.Count > 0)))
            {
                return C3DEntitiesType.HasCatchmentAndCogoPoint;
            }
            return C3DEntitiesType.NoSuchEntity;
        }

        public void DoExport()
        {
            if (!this.doExportDone)
            {
                this.doExportDone = true;
                this.GetDBObjectCol();
                // Intersections alone do not trigger an export; at least one catchment, label,
                // hidden catchment or COGO point must have been found.
                if (((this.dbocExCatchmentLabel.Count > 0) || (this.dbocExCatchment.Count > 0)) || ((this.dbocTobeDeleted.Count > 0) || (this.dbocCogoPoint.Count > 0)))
                {
                    using (DocumentLock docLock = AcApi.CurDoc.LockDocument())
                    {
                        this.Explode1X();
                    }
                }
            }
        }

        /// <summary>
        /// Order: labels with their block references exploded further, then catchments without
        /// that, then COGO points, then erasure of the hidden ones. An exception is logged and
        /// swallowed; the transaction is then disposed without a commit, so every change made in it
        /// is dropped.
        /// </summary>
        protected void Explode1X()
        {
            try
            {
                using (this.m_tr = this.m_dbCur.TransactionManager.StartTransaction())
                {
                    // Model space is reopened for write through the block table saved by the scan.
                    this.m_btr = (BlockTableRecord)this.m_tr.GetObject(this.m_bt[BlockTableRecord.ModelSpace], OpenMode.ForWrite);
                    this.ExplodeDbObjs(this.dbocExCatchmentLabel, true, true);
                    this.ExplodeDbObjs(this.dbocExCatchment, false, true);
                    this.ExplodeCogoPoints(this.dbocCogoPoint);
                    foreach (DBObject dbObj in this.dbocTobeDeleted)
                    {
                        Entity entity = (Entity)dbObj.ObjectId.GetObject(OpenMode.ForWrite);
                        if (entity != null)
                        {
                            entity.Erase();
                        }
                    }
                    this.m_tr.Commit();
                }
            }
            catch (System.Exception ex)
            {
                Utils.WriteExceptionLog("Explode1X", ex);
            }
        }

        /// <summary>
        /// Splits the ids into runs whose draw order positions are consecutive, in collection
        /// order. Example: positions 4, 5, 6, 9, 10 give runs [4,5,6] and [9,10]. Starting
        /// previousIndex at -100 makes the first item always open a new run.
        /// </summary>
        private void BuildContinuousObjIdsList(DBObjectCollection dbObjs, ref List<ObjectIdCollection> objIdsList)
        {
            DrawOrderTable table = this.m_btr.DrawOrderTableId.GetObject(OpenMode.ForRead) as DrawOrderTable;
            ObjectIdCollection fullDrawOrder = table.GetFullDrawOrder(0);
            int previousIndex = -100;
            ObjectIdCollection run = null;
            foreach (DBObject dbObj in dbObjs)
            {
                ObjectId item = dbObj.ObjectId;
                int index = fullDrawOrder.IndexOf(item);
                if ((previousIndex + 1) == index)
                {
                    run.Add(item);
                }
                else
                {
                    run = new ObjectIdCollection();
                    run.Add(item);
                    objIdsList.Add(run);
                }
                previousIndex = index;
            }
        }

        /// <summary>
        /// For each object: set it as the base, append its exploded pieces, optionally explode
        /// block references among them further, move every new entity above the original, then
        /// erase the original if asked. Moving before erasing keeps the pieces at the original's
        /// place in the draw order.
        /// </summary>
        private void ExplodeDbObjs(DBObjectCollection dbObjs, bool explodeBlockRef, bool eraseOldEntity)
        {
            // Created once for the whole collection; its count advances after each move, so each
            // move takes only the pieces added for the current object.
            AeccDrawOrderInfo drawOrderInfo = new AeccDrawOrderInfo(this.m_btr);
            foreach (DBObject dbObj in dbObjs)
            {
                drawOrderInfo.SetBaseObjId(dbObj.ObjectId);
                DBObjectCollection collection = Utils.ExplodeEntityAtCurDB(dbObj.ObjectId);
                for (int i = 0; i < collection.Count; i++)
                {
                    Entity entity = (Entity)collection[i];
                    this.m_btr.AppendEntity(entity);
                    this.m_tr.AddNewlyCreatedDBObject(entity, true);
                    if (explodeBlockRef && (entity is BlockReference))
                    {
                        BlockReference blockRef = (BlockReference)entity;
                        blockRef.UpgradeOpen();
                        ExBlockReference.ExplodeBlockReference(this.m_tr, this.m_btr, blockRef);
                    }
                }
                drawOrderInfo.MoveAddedEntAboveBaseObj();
                if (eraseOldEntity)
                {
                    // The original is reopened by ObjectId for write.
                    dbObj.ObjectId.GetObject(OpenMode.ForWrite).Erase();
                }
            }
        }

        private void ExplodeCogoPoints(DBObjectCollection dbObjs)
        {
            // The COGO points are exploded run by run; the originals are not erased here.
            List<ObjectIdCollection> objIdsList = new List<ObjectIdCollection>();
            this.BuildContinuousObjIdsList(dbObjs, ref objIdsList);
            foreach (ObjectIdCollection ids in objIdsList)
            {
                this.ExplodeCogoPoints_continuousIds(ids);
            }
        }

        /// <summary>
        /// The base is the last id of the run, so the pieces of the whole run are moved above all
        /// of its points in a single move at the end.
        /// </summary>
        private void ExplodeCogoPoints_continuousIds(ObjectIdCollection dbObjIds)
        {
            if ((dbObjIds != null) && (dbObjIds.Count != 0))
            {
                AeccDrawOrderInfo_continuous drawOrderInfo = new AeccDrawOrderInfo_continuous(this.m_btr);
                drawOrderInfo.SetLastBaseObjId(dbObjIds[dbObjIds.Count - 1]);
                foreach (ObjectId id in dbObjIds)
                {
                    DBObjectCollection collection = Utils.ExplodeEntityAtCurDB(id);
                    for (int i = 0; i < collection.Count; i++)
                    {
                        Entity ent = (Entity)collection[i];
                        this.m_btr.AppendEntity(ent);
                        this.m_tr.AddNewlyCreatedDBObject(ent, true);
                        ent.UpgradeOpen();
                        // Each appended piece is passed on as a BlockReference; a piece of another
                        // type reaches this call as null.
                        DBObjectCollection objects = ExBlockReference.ExplodePointBlockReferenceLevel1(this.m_tr, this.m_btr, ent as BlockReference);
                        for (int j = 0; j < objects.Count; j++)
                        {
                            Entity piece = (Entity)objects[j];
                            // The first piece of a point's level-one explosion is never exploded
                            // further. If it is a block reference whose definition holds no valid
                            // entity id, it is replaced by a DBPoint at its position and erased.
                            if (j == 0)
                            {
                                if (!(piece is BlockReference))
                                {
                                    continue;
                                }
                                BlockReference entity = (BlockReference)piece;
                                ObjectId blockTableRecord = entity.BlockTableRecord;
                                BlockTableRecord record = (BlockTableRecord)blockTableRecord.GetObject(OpenMode.ForRead);
                                bool hasValidEntity = false;
                                foreach (ObjectId blockEntityId in record)
                                {
                                    if (blockEntityId.IsValid)
                                    {
                                        hasValidEntity = true;
                                        break;
                                    }
                                }
                                if (!hasValidEntity)
                                {
                                    DBPoint point = new DBPoint(entity.Position);
                                    this.m_btr.AppendEntity(point);
                                    this.m_tr.AddNewlyCreatedDBObject(point, true);
                                    entity.UpgradeOpen();
                                    entity.Erase();
                                }
                                continue;
                            }
                            // Every later piece that is a block reference is exploded fully; other
                            // pieces are left as they are.
                            if (!(piece is BlockReference))
                            {
                                continue;
                            }
                            BlockReference entityAsBR = (BlockReference)piece;
                            entityAsBR.UpgradeOpen();
                            ExBlockReference.ExplodeBlockReference(this.m_tr, this.m_btr, entityAsBR);
                        }
                    }
                }
                // Runs once after every point of the run has been exploded.
                drawOrderInfo.MoveAddedEntAboveBaseObj();
            }
        }
    }
}
