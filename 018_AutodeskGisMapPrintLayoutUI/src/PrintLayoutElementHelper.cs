namespace Autodesk.Gis.Map.PrintLayout.UI
{
    using Autodesk.AutoCAD.ApplicationServices;
    using Autodesk.AutoCAD.DatabaseServices;
    using Autodesk.AutoCAD.EditorInput;
    using Autodesk.AutoCAD.Geometry;
    using Autodesk.AutoCAD.Runtime;
    using Autodesk.Gis.Map.Platform.Internal;
    using Autodesk.Gis.Map.PrintLayout.UI;
    using Autodesk.Gis.Map.PrintLayout.UI.Toolbar;
    using Autodesk.Gis.Map.PrintLayout.UI.ValidationRules;
    using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;
    using Autodesk.Gis.Map.PrintLayout.UI.Properties;
    using ManagedInternal.EntityPreview;
    using OSGeo.MapGuide;
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.IO;
    using System.Linq;
    using System.Windows.Media.Imaging;
    using System.Xml;
    using Autodesk.AutoCAD.Internal;

    using DWGDatabase = Autodesk.AutoCAD.DatabaseServices.Database;
    using PlatformBaseManaged = OSGeo.MapGuide;

    /// <summary>
    /// Contains utilities for print layout elements.
    /// </summary>
    internal static class PrintLayoutElementHelper
    {
        #region Constants

        /// <summary>
        /// The dynamic block property name for the 'Division Length'.
        /// </summary>
        public const string SCALEBAR_PROP_DIVLEN = "Map.ScaleBar.Div.Length";
        #endregion // Constants

        #region Loading blockTableRecords information

        /// <summary>
        /// Loads the list of block table records in the specified database.
        /// </summary>
        public static ObservableCollection<PrintLayoutElementViewModel> LoadBlocks(string dwgFilePath, 
            int previewWidth, int previewHeight)
        {
            // A missing or blank path returns null, not an empty list.
            if (string.IsNullOrWhiteSpace(dwgFilePath) || !File.Exists(dwgFilePath))
            {
                return null;
            }
            // The database opened from the file is disposed once the previews are built. The view
            // models keep only ids and images.
            using (DWGDatabase db = Utils.CreateDatabase(dwgFilePath))
            {
                return LoadBlocks(db, previewWidth, previewHeight);
            }
        }

        /// <summary>
        /// Loads the list of block table records in the specified database.
        /// </summary>
        public static ObservableCollection<PrintLayoutElementViewModel> LoadBlocks(DWGDatabase db,
            int previewWidth, int previewHeight)
        {
            if (null == db)
            {
                return null;
            }
            ObservableCollection<PrintLayoutElementViewModel> dataSetTmp = new ObservableCollection<PrintLayoutElementViewModel>();
            // Any failure while building previews yields an empty collection, not an exception.
            // Only a null database yields null.
            try
            {
                dataSetTmp = BuildBlockPreview(db, previewWidth, previewHeight);
            }
            catch (System.Exception)
            {
            }
            return dataSetTmp;
        }

        /// <summary>
        /// Gets the blockTableRecords from the database. 
        /// This determines which block table records are eligible to be inserted
        /// as print layout elements.
        /// </summary>
        public static ObjectIdCollection GetBlockTableRecords(DWGDatabase db)
        {
            if (null == db)
            {
                return null;
            }
            ObjectIdCollection idsBtr = new ObjectIdCollection();
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                BlockTable bt = (BlockTable)tr.GetObject(db.BlockTableId,
                    OpenMode.ForRead);
                foreach (ObjectId id in bt)
                {
                    BlockTableRecord btr = (BlockTableRecord)tr.GetObject(id,
                        OpenMode.ForRead);
                    // Only named, persistent definitions qualify. Layout blocks and anonymous
                    // blocks, such as *Model_Space or dynamic block variants, are excluded.
                    if (btr.IsPersistent &&
                        !btr.IsLayout &&
                        !btr.IsAnonymous)
                    {
                        idsBtr.Add(btr.ObjectId);
                    }
                }
                tr.Commit();
            }
            return idsBtr;
        }

        /// <summary>
        /// Builds the preview data bound to GUI's DataGrid.
        /// </summary>
        static ObservableCollection<PrintLayoutElementViewModel> BuildBlockPreview(
            DWGDatabase db, int previewWidth, int previewHeight)
        {
            if (null == db)
            {
                return null;
            }
            ObservableCollection<PrintLayoutElementViewModel> pleViewModels = new ObservableCollection<PrintLayoutElementViewModel>();
            //
            // Create a new database as a working space.
            // The original database will not get changed.
            //
            using (DWGDatabase db2 = new Autodesk.AutoCAD.DatabaseServices.Database())
            {
                using (Transaction tr = db2.TransactionManager.StartTransaction())
                {
                    // Clone the block definitions
                    using (IdMapping idMap = new IdMapping())
                    {
                        // Define the block definitions
                        ObjectIdCollection idsBtr = GetBlockTableRecords(db);
                        // The definitions are cloned into a scratch database, so previews never
                        // change the source drawing. Replace lets a name already present in the
                        // scratch database be overwritten.
                        db2.WblockCloneObjects(idsBtr, db2.BlockTableId, idMap,
                            Autodesk.AutoCAD.DatabaseServices.DuplicateRecordCloning.Replace, false);
                        //
                        foreach (ObjectId orgIdBtr in idsBtr)
                        {
                            // Records that were not cloned are skipped instead of failing the
                            // whole preview.
                            if (!idMap.Contains(orgIdBtr))
                            {
                                continue;
                            }
                            ObjectId toBeClonedIdBtr = idMap[orgIdBtr].Value;
                            BlockReference blkRef = new BlockReference(Point3d.Origin, toBeClonedIdBtr);
                            // The reference is added to the scratch model space so that the
                            // snapshot helper can render it by ObjectId.
                            ObjectId idNew = AppendBlockReferenceToDb(db2, blkRef);
                            AcquireAttributes(blkRef);
                            // Snap shot an image as the icon.
                            string pathSnapShot = EntityPreviewHelper.CaptureSnapshot(idNew, previewWidth, previewHeight);
                            // A block whose snapshot file was not produced gets no entry in the
                            // list.
                            if (File.Exists(pathSnapShot))
                            {
                                // 
                                // Assign it an instance of BitmapImage.
                                // 
                                BitmapImage iGeneric = WpfUtils.GetBitmapImage(pathSnapShot);
                                PrintLayoutElementViewModel newPLE = new PrintLayoutElementViewModel();
                                newPLE.Image = iGeneric;
                                newPLE.BlockName = blkRef.Name;
                                // The id kept is the one in the source database, not the one in
                                // the scratch database, because the scratch database is disposed
                                // on return.
                                newPLE.BlockTableRecordId = orgIdBtr;
                                // Blocks read from the active drawing are marked as inserted and
                                // get a null DwgPath. A null path means "active document" in
                                // CloneBlockTableRecord.
                                bool isInserted = db == Utils.ActiveDocument.Database;
                                newPLE.DwgPath = isInserted ? null : db.Filename;
                                newPLE.IsInserted = isInserted;
                                pleViewModels.Add(newPLE);
                            }
                        }
                    }
                    tr.Commit();
                }
            }
            return pleViewModels;
        }

        /// <summary>
        /// Appends the specified block reference to the model space of the database.
        /// </summary>
        public static ObjectId AppendBlockReferenceToDb(DWGDatabase db, BlockReference blockRef)
        {
            if (null == db ||
                null == blockRef)
            {
                return ObjectId.Null;
            }
            ObjectId idInserted = ObjectId.Null;
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                BlockTable bt = tr.GetObject(db.BlockTableId, OpenMode.ForRead) as BlockTable;
                BlockTableRecord btrModelSpace = tr.GetObject(bt[BlockTableRecord.ModelSpace],
                    OpenMode.ForWrite) as BlockTableRecord;
                idInserted = btrModelSpace.AppendEntity(blockRef);

                tr.AddNewlyCreatedDBObject(blockRef, true);

                tr.Commit();
            }
            return idInserted;
        }

        /// <summary>
        /// Clones the block table record from the source database.
        /// </summary>
        /// <param name="srcDwgPath">the path to the source DWG. A null value implies the active document.</param>
        /// <param name="blockName">Name of the block table record.</param>
        /// <param name="targetOwnerId">The owner of the cloned object id.</param>
        /// <returns>ObjectId of the cloned object.</returns>
        static ObjectId CloneBlockTableRecord(string srcDwgPath, string blockName, ObjectId targetOwnerId)
        {
            DWGDatabase db = targetOwnerId.Database;
            if (string.IsNullOrWhiteSpace(blockName) ||
                (null == db) ||
                targetOwnerId.IsNull)
            {
                return ObjectId.Null;
            }
            ObjectId idClonedBtr = ObjectId.Null;
            bool isExternalSrcDb = !string.IsNullOrWhiteSpace(srcDwgPath);
            DWGDatabase originDb = isExternalSrcDb ? Utils.CreateDatabase(srcDwgPath) : Utils.ActiveDocument.Database;
            if (null == originDb)
            {
                return ObjectId.Null;
            }
            try
            {
                idClonedBtr = FindBlockTableRecord(blockName, db); // local first
                // An existing local definition is reused only when the source database and the
                // destination database are the same. A block of the same name coming from another
                // drawing is always cloned.
                bool isClone = true; // Reuse if the destination is the source database and exists locally. 
                if (!idClonedBtr.IsNull && originDb == db)
                {
                    isClone = false;
                }
                //
                // Clone the block table record to the destination explicitly.
                //
                if (isClone)
                {

                    ObjectIdCollection idsBtr = new ObjectIdCollection();
                    using (Transaction tr = originDb.TransactionManager.StartTransaction())
                    {
                        BlockTable bt = (BlockTable)tr.GetObject(originDb.BlockTableId,
                            OpenMode.ForRead);
                        // The indexer is used without a Has check, so a name missing from the
                        // source throws out of this method after the finally block runs.
                        BlockTableRecord btr = (BlockTableRecord)tr.GetObject(bt[blockName],
                            OpenMode.ForRead);
                        idsBtr.Add(btr.ObjectId);
                        tr.Commit();
                    }
                    // Remembers whether a local definition existed before the id is cleared. The
                    // choice of cloning mode depends on it.
                    bool doesExistLocally = !idClonedBtr.IsNull;
                    idClonedBtr = ObjectId.Null;
                    // Clone the block definitions
                    using (IdMapping idMap = new IdMapping())
                    {
                        try
                        {
                            // When a definition of the same name already exists in the
                            // destination, the clone gets a mangled name so the existing
                            // definition is left untouched. Otherwise the clone keeps its plain
                            // name.
                            DuplicateRecordCloning dupRecClone = doesExistLocally ?
                                DuplicateRecordCloning.MangleName :
                                DuplicateRecordCloning.UnmangleName;
                            db.WblockCloneObjects(idsBtr, targetOwnerId, idMap,
                              dupRecClone, false);
                            // The clone's id is read from the mapping of the single source id. If
                            // the clone throws, the result stays ObjectId.Null, and callers treat
                            // that as "nothing inserted".
                            idClonedBtr = idMap[idsBtr[0]].Value;
                        }
                        catch (System.Exception)
                        {
                        }
                    }
                }
            }
            finally
            {
                // Only a database opened from a file here is disposed. The active document's
                // database belongs to the application.
                if (isExternalSrcDb)
                {
                    originDb.Dispose();
                }
            }
            return idClonedBtr;
        }

        /// <summary>
        /// Creates a new linked entity to the specified viewport for the north arrow with the specified new clone of block table record.
        /// </summary>
        /// <param name="dwgPath">the path to the underlying dwg object</param>
        /// <param name="blockName">Name of the block table record.</param>
        /// <param name="viewportId">The linked viewport id.</param>
        static ObjectId CreateLinkedEntityForNorthArrow(string dwgPath, string blockName, ObjectId viewportId)
        {
            if (string.IsNullOrWhiteSpace(blockName) ||
                viewportId.IsNull)
            {
                return ObjectId.Null;
            }
            ObjectId idBtrTarget = ObjectId.Null;
            using (Transaction tr = viewportId.Database.TransactionManager.StartTransaction())
            {
                Viewport vp = (Viewport)tr.GetObject(viewportId, OpenMode.ForRead);
                idBtrTarget = vp.BlockId;
                tr.Commit();
            }
            ObjectId idRet = ObjectId.Null;
            ObjectId idCloned = CloneBlockTableRecord(dwgPath, blockName, idBtrTarget);
            if (!idCloned.IsNull)
            {
                idRet = InsertNorthArrowWithJig(idCloned, idBtrTarget);
            }
            // The MRU entry is moved to the top even when the clone or the jig fails. It is only
            // moved if the item is already in the list.
            MoveTopInMru(PrintLayoutElementType.NorthArrow, dwgPath, blockName);
            return idRet;
        }

        /// <summary>
        /// Creates a new linked entity to the specified viewport for the scale bar with the specified new clone of block table record.
        /// </summary>
        ///
        /// <param name="dwgPath">the path to the underlying dwg object</param>
        /// <param name="blockName">Name of the block table record.</param>
        /// <param name="viewportId">The linked viewport id.</param>
        /// 
        /// <returns></returns>
        static ObjectId CreateLinkedEntityForScaleBar(string dwgPath,
            string blockName, ObjectId viewportId,
            out ScaleBarPropertyViewModel viewModel)
        {
            viewModel = null;
            if (string.IsNullOrWhiteSpace(blockName) ||
                viewportId.IsNull)
            {
                return ObjectId.Null;
            }
            ObjectId idBtrTarget = ObjectId.Null;
            using (Transaction tr = viewportId.Database.TransactionManager.StartTransaction())
            {
                Viewport vp = (Viewport)tr.GetObject(viewportId, OpenMode.ForRead);
                idBtrTarget = vp.BlockId;
                tr.Commit();
            }
            ObjectId idRet = ObjectId.Null;
            ObjectId idCloned = CloneBlockTableRecord(dwgPath, blockName, idBtrTarget);
            if (!idCloned.IsNull)
            {
                // Create the scale bar and obtain the view model
                //
                idRet = InsertScaleBarWithJig(idCloned, viewportId, out viewModel);
            }
            // The MRU entry is moved to the top regardless of whether the scale bar was placed.
            MoveTopInMru(PrintLayoutElementType.ScaleBar, dwgPath, blockName);
            return idRet;
        }

        /// <summary>
        /// Creates a new linked entity to the specified viewport for the legend with the specified XML path of external legend style.
        /// </summary>
        ///
        /// <param name="xmlPath"></param>
        /// <param name="styleName"> the plain table style name.</param>
        /// <param name="viewportId">The linked viewport id.</param>
        /// 
        /// <returns></returns>
        public static ObjectId CreateLinkedEntityForLegend(string xmlPath, string styleName, ObjectId viewportId)
        {
            // A legend needs either a style name or an existing XML file. When both are given, the
            // XML file wins.
            if ((viewportId == ObjectId.Null) ||
                (string.IsNullOrWhiteSpace(styleName) && !File.Exists(xmlPath)))
            {
                return ObjectId.Null;
            }
            try
            {
                ObjectId tableStyleId = ObjectId.Null;
                if (File.Exists(xmlPath))
                {
                    // A parse error in the XML file is reported to the command line by the
                    // XmlException handler below. Other failures return ObjectId.Null silently.
                    tableStyleId = LegendStyleParser.GetTableStyleId(xmlPath);
                }
                else // Built-in table style
                {
                    DWGDatabase destDB = HostApplicationServices.WorkingDatabase;

                    using (Transaction tr = destDB.TransactionManager.StartTransaction())
                    {
                        DBDictionary tableStyleDict = (DBDictionary)tr.GetObject(destDB.TableStyleDictionaryId, OpenMode.ForRead);
                        // GetAt throws for an unknown style name, and the general catch below
                        // turns that into ObjectId.Null.
                        tableStyleId = tableStyleDict.GetAt(styleName);
                        tr.Commit();
                    }
                }
                if (!tableStyleId.IsNull)
                {
                    return LegendHelper.CreateLegendEntity(viewportId, tableStyleId);
                }
            }
            catch (XmlException)
            {
                Utils.WriteLine(Resources.InvalidLegendStyle);
            }
            catch (System.Exception)
            {
            }
            return ObjectId.Null;
        }

        /// <summary>
        ///  The helper method to instantiate a PLE from the specified object Id.
        /// </summary>
        /// <param name="pleType">The PLE type to be created.</param>
        static MgPrintLayoutElementBase CreatePLEInstance(PrintLayoutElementType pleType, ObjectId entityId)
        {
            if (entityId.IsNull)
            {
                // A null id is a caller error and throws, unlike the other helpers here, which
                // return null.
                throw new ArgumentNullException("entityId");
            }
            MgPrintLayoutElementBase ple = null;
            try
            {
                switch (pleType)
                {
                    case PrintLayoutElementType.NorthArrow:
                        ple = AcMapNorthArrow.CreateInstance(entityId);
                        break;
                    case PrintLayoutElementType.ScaleBar:
                        ple = AcMapScaleBar.CreateInstance(entityId);
                        break;
                    case PrintLayoutElementType.Legend:
                        ple = AcMapLegend.CreateInstance(entityId);
                        break;
                }
            }
            catch (System.Exception)
            {
            }
            return ple;
        }

        #endregion // Loading blockTableRecords information

        #region PLE creation and instantiation

        /// <summary>
        /// Inserts the specified PLE for an optional viewport object Id.
        /// </summary>
        ///
        /// <param name="filePath">the absolute path of the external file</param>
        /// <param name="blockName">the name of the BTR</param>
        /// <param name="pleType">the PLE type</param>
        /// <param name="vpEntityId">it's the entity viewport id if not null else it triggers selection</param>
        /// 
        /// <returns></returns>
        public static bool InsertPrintLayoutElement(string filePath, string blockName,
            PrintLayoutElementType pleType, ObjectId vpEntityId)
        {
            bool status = false;
            try
            {
                // With no viewport given, the user is prompted to select one. A cancelled
                // selection returns false before anything is inserted.
                ObjectId vpId = vpEntityId.IsNull ? Utils.SelectVPForElement(pleType) : vpEntityId;
                if (vpId.IsNull)
                {
                    return false;
                }

                if (pleType == PrintLayoutElementType.NorthArrow)
                {
                    status = InsertNorthArrow(filePath, blockName, vpId);
                }
                else if (pleType == PrintLayoutElementType.Legend)
                {
                    status = InsertLegend(filePath, blockName, vpId);
                }
                else if (pleType == PrintLayoutElementType.ScaleBar)
                {
                    status = InsertScaleBar(filePath, blockName, vpId);
                }
            }
            catch (System.Exception ex)
            {
                Autodesk.AutoCAD.Internal.DebugUtil.Assert(false, ex.Message);
            }
            return status;
        }

        /// <summary>
        /// Inserts the north arrow to the specified viewport object Id.
        /// </summary>
        /// 
        /// <param name="filePath"></param>
        /// <param name="blockName"></param>
        /// <param name="viewportId"></param>
        /// 
        /// <returns></returns>
        public static bool InsertNorthArrow(string filePath, string blockName, ObjectId viewportId)
        {
            if (!DebugUtil.Verify(!string.IsNullOrWhiteSpace(blockName) && !viewportId.IsNull))
            {
                return false;
            }

            bool status = false;
            // A viewport can have only one linked north arrow. The check runs before any block is
            // cloned, so a refusal leaves the drawing unchanged.
            bool alreadyHasLinkedPLE = Utils.HasLinkedPLE(viewportId, PrintLayoutElementType.NorthArrow);
            if (alreadyHasLinkedPLE)
            {
                Utils.WriteLine(Resources.ViewportHasLinkedNorthArrow);
                return false;
            }
            ObjectId idLinked = CreateLinkedEntityForNorthArrow(
                filePath, blockName, viewportId);
            if (!idLinked.IsNull)
            {
                MgPrintLayoutElementBase ple = CreatePLEInstance(PrintLayoutElementType.NorthArrow, idLinked);
                if (DebugUtil.Verify(null != ple))
                {
                    status = ple.SetLinkedViewport(viewportId);
                    Autodesk.AutoCAD.Internal.DebugUtil.Assert(status);
                }
            }
            return status;
        }

        /// <summary>
        /// Inserts a legend with the specified table style to the specified viewport object Id.
        /// </summary>
        /// 
        /// <param name="filePath"></param>
        /// <param name="blockName"> the plain table style name</param>
        /// <param name="viewportId"></param>
        /// 
        /// <returns></returns>
        public static bool InsertLegend(string filePath, string blockName, ObjectId viewportId)
        {
            if (!DebugUtil.Verify((viewportId != ObjectId.Null) && 
                (!string.IsNullOrWhiteSpace(blockName) || File.Exists(filePath))))
            {
                return false;
            }
            bool status = false;
            // A viewport can have only one linked legend.
            bool alreadyHasLinkedPLE = Utils.HasLinkedPLE(viewportId, PrintLayoutElementType.Legend);
            if (alreadyHasLinkedPLE)
            {
                Utils.WriteLine(Resources.ViewportHasLinkedLegend);
                return false;
            }
            ObjectId idLinked = CreateLinkedEntityForLegend(
                filePath, blockName, viewportId);
            if (idLinked.IsNull)
            {
                return status;
            }
            {
                MgPrintLayoutElementBase ple = CreatePLEInstance(PrintLayoutElementType.Legend, idLinked);
                if (DebugUtil.Verify(null != ple))
                {
                    status = ple.SetLinkedViewport(viewportId);
                    Autodesk.AutoCAD.Internal.DebugUtil.Assert(status);
                }
            }
            return status;
        }

        /// <summary>
        /// Inserts a scale bar with the specified block to the specified viewport object Id.
        /// </summary>
        /// 
        /// <param name="filePath"></param>
        /// <param name="blockName"> the block name</param>
        /// <param name="viewportId"></param>
        /// 
        /// <returns></returns>
        public static bool InsertScaleBar(string filePath, string blockName, ObjectId viewportId)
        {
            if (!DebugUtil.Verify(!string.IsNullOrWhiteSpace(blockName) && !viewportId.IsNull))
            {
                return false;
            }

            bool status = false;

            ScaleBarPropertyViewModel viewModel = null;

            ObjectId idLinked = CreateLinkedEntityForScaleBar(
                filePath, blockName, viewportId, out viewModel);
            if (!idLinked.IsNull)
            {
                MgPrintLayoutElementBase ple = CreatePLEInstance(PrintLayoutElementType.ScaleBar, idLinked);
                if (DebugUtil.Verify(null != ple))
                {
                    AcMapScaleBar scaleBar = ple as AcMapScaleBar;
                    // Success requires both a scale bar instance and the dialog's view model. The
                    // view model is null when the dialog or the jig was cancelled.
                    if (null != scaleBar && null != viewModel)
                    {
                        // Bind the scale bar to the viewport.
                        scaleBar.SetLinkedViewport(viewportId);
                        // InteractiveMode is set before SetProperties so that the properties are
                        // applied under the chosen mode.
                        scaleBar.InteractiveMode = viewModel.InteractiveMode;
                        // Update the scale bar properties.
                        scaleBar.SetProperties(
                            viewModel.ScaleRatio,
                            viewModel.DivisionValue,
                            viewModel.Units,
                            viewModel.UnitsLabel);
                        status = true;
                    }
                    Autodesk.AutoCAD.Internal.DebugUtil.Assert(status);
                }
            }
            return status;
        }
        #endregion // PLE creation and instantiation
        #region Inserting PLEs

        /// <summary>
        /// Inserts a block reference to the specified owner and then triggers a jig.
        /// </summary>
        /// 
        /// <param name="blockRefBtrId">the definition of the block to be inserted.</param>
        /// <param name="targetOwnerId">the object id of the owner block table record.
        /// </param>
        /// 
        /// <returns>the inserted block reference</returns>
        static ObjectId InsertNorthArrowWithJig(ObjectId blockRefBtrId, ObjectId targetOwnerId)
        {
            DWGDatabase destDB = targetOwnerId.Database;
            if (blockRefBtrId.IsNull ||
                (targetOwnerId.IsNull || (null == destDB)))
            {
                return ObjectId.Null;
            }
            ObjectId idRet = ObjectId.Null;
            using (Transaction tr = destDB.TransactionManager.StartTransaction())
            {
                BlockTableRecord btrOwner = tr.GetObject(targetOwnerId,
                      OpenMode.ForWrite) as BlockTableRecord;
                BlockReference blkRef = new BlockReference(Point3d.Origin, blockRefBtrId);
                // Scaling happens before the reference is appended, so the jig previews the block
                // at drawing-unit size.
                ResizeBlockReference(blkRef);
                btrOwner.AppendEntity(blkRef);
                tr.AddNewlyCreatedDBObject(blkRef, true);
                // Handle block attributes.
                AcquireAttributes(blkRef);
                // Set up the jig and start it.
                PromptResult jigResult = null;
                try
                {
                    BlockJig ecJig = new BlockJig(blkRef, PrintLayoutElementType.NorthArrow);
                    // Any exception from the jig counts as a cancel, so the insertion is rolled
                    // back.
                    jigResult = Application.DocumentManager.GetDocument(destDB).Editor.Drag(ecJig);
                }
                catch (System.Exception)
                {
                    jigResult = null;
                }

                // The transaction is committed only when the jig ends with OK or None. In any
                // other case it is disposed without a commit, which rolls back the appended block
                // reference and its attributes.
                if ((null != jigResult))
                {
                    if ((PromptStatus.OK == jigResult.Status || PromptStatus.None == jigResult.Status))
                    {
                        idRet = blkRef.ObjectId;
                        tr.Commit();
                    }
                }
            }
            return idRet;
        }

        /// <summary>
        /// Inserts a scale bar block reference to the layout of the specified viewport and then triggers a jig.
        /// </summary>
        /// 
        /// <param name="blockRefBtrId">the definition of the block to be inserted.</param>
        /// <param name="viewportId">the object id of the linked viewport.
        /// </param>
        /// 
        /// <returns>the inserted block reference</returns>
        static ObjectId InsertScaleBarWithJig(ObjectId blockRefBtrId, ObjectId viewportId,
            out ScaleBarPropertyViewModel viewModel)
        {
            viewModel = null;
            if (blockRefBtrId.IsNull ||
                viewportId.IsNull || null == (viewportId.Database))
            {
                return ObjectId.Null;
            }

            // Truncate the specified value into the desired input precision.
            Func<double, double> dblTruncate = (input) =>
            {
                // specify the precision of number.
                double value = Math.Round(input, viewportId.Database.Luprec);
                // The negated comparison also catches NaN, so zero, negative and NaN results all
                // fall back to 1.0. This keeps later divisions by the ratio finite.
                if (!(value > 0.0))
                {
                    return 1.0;
                }
                return value;
            };
            // get the viewport scale ratio (ie 0.001 for a map
            // scale of 1000)
            double scaleRatio = Utils.GetAssociatedMapScaleRatio(viewportId);
            // The ratio is turned into the map scale, rounded to the drawing's linear precision
            // (Luprec), and then turned back, so the scale shown in the dialog is the rounded one.
            // For example, a ratio of 0.001 with Luprec 4 gives 1000, which rounds to 1000, and
            // back to 0.001.
            double mapScale = dblTruncate(1.0 / scaleRatio);
            // From here on scaleRatio holds the value derived from the rounded map scale, not the
            // raw viewport ratio. If the map scale rounded to zero, the helper returned 1.0 and
            // scaleRatio becomes 1.
            scaleRatio = 1.0 / mapScale;
            //
            string scaleRatioStr;
            ScaleRatioValidationRule.ConvertFromScaleRatioToString(scaleRatio, out scaleRatioStr, true);
            //
            UnitsValue displayUnits = Utils.GetAssociatedOrCurrentMapUnits(viewportId);
            if (!ScaleBarPropertyViewModel.IsValidUnits(displayUnits))
            {
                displayUnits = UnitsValue.Meters; // backup values
            }
            double divValue = 1.0;
            double divValueInDwgUnits = 1.0;
            //
            // On dynamic block, get the value of the property with the key value SCALEBAR_PROP_DIVLEN if found.
            if (GetDivisionLengthPropertyDefinedValue(blockRefBtrId, out divValueInDwgUnits))
            {
                UnitsValue fromDwgUnits = Utils.GetBlockUnits(blockRefBtrId);
                // Converts the block's division length from the block definition's units into the
                // display units before it is scaled to map size.
                double bld = UnitsConverter.GetConversionFactor(fromDwgUnits, displayUnits);
                divValueInDwgUnits *= bld;
                // Turns the length into the value shown in the dialog. For example, a 0.01 m
                // division with meter display units and a scale ratio of 0.001 gives 0.01 / 0.001 =
                // 10. The result is rounded to Luprec and never falls below or at zero.
                divValue = dblTruncate(divValueInDwgUnits/scaleRatio);
            }
            //
            CreateScaleBarDialog winDlg = new CreateScaleBarDialog(divValue, scaleRatioStr, displayUnits);
            ObjectId idInserted = ObjectId.Null;
            //
            Transaction tr = viewportId.Database.TransactionManager.StartTransaction();
            try
            {
                Viewport vp = (Viewport)tr.GetObject(viewportId, OpenMode.ForRead);
                BlockTableRecord btrOwner = tr.GetObject(vp.BlockId,
                      OpenMode.ForWrite) as BlockTableRecord;
                //
                BlockReference blkRef = new BlockReference(Point3d.Origin, blockRefBtrId);
                btrOwner.AppendEntity(blkRef);

                tr.AddNewlyCreatedDBObject(blkRef, true);
                // Handle block attributes.
                AcquireAttributes(blkRef);
                // Layout does contain the page units.
                Layout layout = tr.GetObject(btrOwner.LayoutId, OpenMode.ForRead) as Layout;
                bool goodToGo = false;
                try
                {
                    bool showScaleBarDialog = true;
                    // The loop runs again only when the jig returns the "Properties" keyword. That
                    // reopens the dialog with the reference still in place, and the division
                    // length is then reapplied from the new values.
                    while (showScaleBarDialog)
                    {
                        // Show modal dialog window.
                        winDlg.IsHiding = false;
                        Application.ShowModalWindow(Application.MainWindow.Handle, winDlg);
                        showScaleBarDialog = false;
                        // A dialog that closes with IsHiding set counts as accepted, the same as
                        // DialogResult true.
                        if (!(winDlg.DialogResult == true || winDlg.IsHiding))
                        {
                            break;
                        }
                        // Set up the scale bar properties from the dialog.
                        viewModel = winDlg.ViewModel;
                        // Input values are validated here.
                        if (!viewModel.ValidateData())
                        {
                            break;
                        }
                        double targetDivLength = CalculateDivisionLength(
                            viewModel.DivisionValue,
                            viewModel.Units,
                            viewModel.ScaleRatio,
                            layout.PlotPaperUnits);
                        // The division length is written to the dynamic block before the jig
                        // starts, so the preview shows the chosen division.
                        SetDivisionLengthPropertyValue(blkRef, targetDivLength);
                        ScaleBarJig scbf = new ScaleBarJig(blkRef);
                        PromptResult jigResult = Application.DocumentManager.GetDocument(
                            viewportId.Database).Editor.Drag(scbf);
                        if (null != jigResult)
                        {
                            if (PromptStatus.Keyword == jigResult.Status)
                            {
                                if (null != jigResult.StringResult &&
                                    jigResult.StringResult == "Properties")
                                {
                                    showScaleBarDialog = true;
                                    continue;
                                }
                            }
                            else if (PromptStatus.OK == jigResult.Status ||
                                   PromptStatus.None == jigResult.Status)
                            {
                                goodToGo = true;
                            }
                        }
                    }
                }
                catch (System.Exception)
                {
                    goodToGo = false;
                }
                if (goodToGo)
                {
                    // Set the new scale to the viewport
                    Utils.SetAssociatedMapScaleRatio(viewportId, viewModel.ScaleRatio);
                    idInserted = blkRef.ObjectId;
                }
                else
                {
                    // On cancel the reference is erased, but the transaction is still committed. A
                    // commit is needed to keep the viewport scale change in the success path, so
                    // erasing is how the cancel path discards the reference.
                    blkRef.Erase();
                }
                tr.Commit();
            }
            finally
            {
                if (null != tr)
                {
                    tr.Dispose();
                }
            }
            // The dialog is reused across loop passes and closed only once, here at the end.
            winDlg.Close();
            return idInserted;
        }

        /// <summary>
        /// Builds the preview view models of the built-in legend styles.
        /// </summary>
        /// 
        /// <returns></returns>
        public static ObservableCollection<PrintLayoutElementViewModel> BuildPredefinedLegendViews(
            int previewWidth, int previewHeight)
        {
            ObservableCollection<PrintLayoutElementViewModel> pleViewModels = new ObservableCollection<PrintLayoutElementViewModel>();
            // Each built-in style is handled on its own, so a failure for one style only drops
            // that style from the list.
            foreach (string bldStyle in LegendHelper.BuildInLegendStyles)
            {
                // AutoCAD fetches its built-in table styles from a working database.
                DWGDatabase destDB = HostApplicationServices.WorkingDatabase;
                ObjectId id1 = LegendHelper.GetLegendStyleId(destDB, bldStyle);
                //
                ObjectIdCollection idsStyle = new ObjectIdCollection();
                idsStyle.Add(id1);
                try
                {
                    // A fresh database holds the sample table used for the preview, so the
                    // working drawing gets no table.
                    DWGDatabase sourceDB = new DWGDatabase();
                    try
                    {
                        ObjectId insertedTableId = GetInsertedTableId(idsStyle, sourceDB);
                        ObjectId sourceTableStyleId = LegendStyleParser.GetTableStyleId(bldStyle, insertedTableId);
                        // A style that could not be cloned, or whose table could not be
                        // created, is left out of the previews.
                        if (insertedTableId.IsNull || sourceTableStyleId.IsNull)
                        {
                            continue;
                        }

                        PrintLayoutElementViewModel newPLE = GenerateLegendPreview(
                            sourceTableStyleId, insertedTableId, id1);
                        if (null != newPLE)
                        {
                            pleViewModels.Add(newPLE);
                        }
                    }
                    finally
                    {
                        if (null != sourceDB)
                        {
                            sourceDB.Dispose();
                        }
                    }
                }
                catch (System.Exception)
                {
                }
            }
            return pleViewModels;
        }

        /// <summary>
        /// Generates the preview image of the table style.
        /// This method does not rely on any dialog window.
        /// </summary>
        /// 
        /// <param name="tableStyleId"></param>
        /// <param name="tableId"></param>
        /// <param name="sourceTableStyleId"></param>
        /// <returns></returns>
        public static PrintLayoutElementViewModel GenerateLegendPreview(
            ObjectId tableStyleId, ObjectId tableId,
            ObjectId sourceTableStyleId, string xmlPath = null)
        {
            if (tableId.IsNull || tableStyleId.IsNull || sourceTableStyleId.IsNull)
            {
                return null;
            }
            using (Transaction tr = tableId.Database.TransactionManager.StartTransaction())
            {
                Table table = (Table)tr.GetObject(tableId, OpenMode.ForRead);
                TableStyle tableStyle = (TableStyle)tr.GetObject(tableStyleId, OpenMode.ForWrite);
                // Capture the preview image file.
                string pathSnapShot = EntityPreviewHelper.CaptureSnapshot(tableId, 64, 64);
                if (!File.Exists(pathSnapShot))
                {
                    return null;
                }
                // 
                // Assign it an instance of BitmapImage.
                // 
                BitmapImage iGeneric = WpfUtils.GetBitmapImage(pathSnapShot);
                // The transaction commits only after a snapshot exists. If no snapshot was
                // produced, the early return disposes it uncommitted.
                tr.Commit();
                PrintLayoutElementViewModel newPLE = new PrintLayoutElementViewModel();
                newPLE.Image = iGeneric;
                newPLE.BlockName = tableStyle.Name;
                newPLE.BlockTableRecordId = sourceTableStyleId;
                newPLE.DwgPath = xmlPath;
                // Built-in and XML styles count as inserted because they are applied through the
                // table style dictionary, not by cloning a block.
                newPLE.IsInserted = true; 
                return newPLE;
            }
        }

        /// <summary>
        /// Gets the ObjectID of a new table appended to the destination database, 
        /// into which the specified table styles are cloned.
        /// </summary>
        public static ObjectId GetInsertedTableId(ObjectIdCollection idsTableStyle, DWGDatabase destDb)
        {
            ObjectId tableId = ObjectId.Null;

            if (idsTableStyle == null || idsTableStyle.Count == 0)
            {
                return tableId;
            }
            using (Transaction trans = destDb.TransactionManager.StartTransaction())
            {
                // Open the table style dictionary for write
                DBDictionary tableStyleDict = (DBDictionary)trans.GetObject(destDb.TableStyleDictionaryId, OpenMode.ForWrite);

                // Create a Table in the model space
                Table table = new Table();
                // The table is appended before the styles are cloned, and its id is returned even
                // when no style was cloned.
                tableId = AppendBlockReferenceToDb(destDb, table);
                if (tableId.IsNull)
                {
                    return tableId;
                }

                IdMapping idMap = new IdMapping();
                try
                {
                    // Ignore keeps any style of the same name that is already in the destination,
                    // not overwriting it.
                    destDb.WblockCloneObjects(idsTableStyle,
                       tableStyleDict.ObjectId,
                       idMap,
                       AutoCAD.DatabaseServices.DuplicateRecordCloning.Ignore,
                       false);
                }
                finally
                {
                    if (null != idMap) 
                        idMap.Dispose();
                }

                trans.Commit();
            }
            return tableId;
        }

        /// <summary>
        /// Gets the division length from the specified block table record.
        /// If no property defined in the block,
        /// the same as the division length default value in pure DWG format.
        /// </summary>
        public static bool GetDivisionLengthPropertyDefinedValue(ObjectId btrId, out double value)
        {
            // The out value is 1.0 whenever no usable property is found, so callers can use it
            // even when false is returned.
            value = 1.0; // system-defined internal default
            if (btrId.IsNull || 
                !btrId.ObjectClass.IsDerivedFrom(RXObject.GetClass(typeof(BlockTableRecord))))
            {
                return false;
            }
            
            // Initializes a new instance of the BlockReference class 
            // with the specified BTR ObjectId and position.
            using (BlockReference blockRef = new BlockReference(Point3d.Origin, btrId))
            {
                return GetDivisionLengthPropertyValue(blockRef, out value);
            }
        }


        /// <summary>
        /// Gets the division length from the specified block reference.
        /// If no property defined in the block reference,
        /// the same as the division length default value in pure DWG format.
        /// </summary>
        public static bool GetDivisionLengthPropertyValue(BlockReference blockRef, out double value)
        {
            value = 1.0; // system-defined internal default
            if (null != blockRef &&
                blockRef.IsDynamicBlock)
            {
                // Returns the collection of dynamic block properties for this dynamic block reference.
                using (DynamicBlockReferencePropertyCollection props = blockRef.DynamicBlockReferencePropertyCollection)
                {
                    if (null == props) 
                        return false;

                    // Walk the properties collection and look for the division length property.
                    foreach (DynamicBlockReferenceProperty dbrp in props)
                    {
                        // The property name is matched case-insensitively, and only the first
                        // real-valued match is used.
                        if (dbrp.PropertyName.Equals(SCALEBAR_PROP_DIVLEN, StringComparison.InvariantCultureIgnoreCase))
                        {
                            // Type code 1 marks a real value. Other types with the same name are
                            // skipped.
                            if (dbrp.PropertyTypeCode == 1) // real value
                            {
                                // ToString and TryParse both use the current culture, so decimal
                                // separators round-trip. If parsing fails, value becomes 0 and
                                // false is returned.
                                return double.TryParse(dbrp.Value.ToString(), out value);
                            }
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Sets the division length property with the specified new value.
        /// </summary>
        public static bool SetDivisionLengthPropertyValue(BlockReference blockRef, double newValue)
        {
            if (null != blockRef &&
                blockRef.IsDynamicBlock)
            {
                // Returns the collection of dynamic block properties for this dynamic block reference.
                using (DynamicBlockReferencePropertyCollection props = blockRef.DynamicBlockReferencePropertyCollection)
                {
                    if (null == props) 
                        return false;

                    // Walk the properties collection and look for the division length property.
                    foreach (DynamicBlockReferenceProperty dbrp in props)
                    {
                        if (dbrp.PropertyName.Equals(SCALEBAR_PROP_DIVLEN, StringComparison.InvariantCultureIgnoreCase))
                        {
                            if (dbrp.PropertyTypeCode == 1) // real value
                            {
                                // Only the first real-valued property with the matching name is
                                // set.
                                dbrp.Value = newValue;
                                return true;
                            }
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Calculates the division length in the DWG units of a scale bar
        /// based on the scale ratio, division value displayed to the UI and the plot paper unit.
        /// </summary>
        public static double CalculateDivisionLength(
            double divisionValue, UnitsValue displayUnits, double scaleRatio, PlotPaperUnit plotPaperUnit)
        {
            UnitsValue uu = UnitsValue.Inches;
            switch (plotPaperUnit)
            {
                case PlotPaperUnit.Inches:
                    uu = UnitsValue.Inches;
                    break;
                case PlotPaperUnit.Millimeters:
                    uu = UnitsValue.Millimeters;
                    break;
                // Pixels has no unit mapping, so it keeps the Inches default set above.
                case PlotPaperUnit.Pixels:
                    break;
            }
            // Applies the scale ratio to the ground distance, then converts it to paper units. For
            // example, ratio 0.001 × 100 m = 0.1 m, and converting meters to millimeters gives 100
            // mm on the layout.
            double divLengthInDwgUnits = scaleRatio * divisionValue;
            divLengthInDwgUnits *= UnitsConverter.GetConversionFactor(displayUnits, uu);
            return divLengthInDwgUnits;
        }
        #endregion

        #region Utilities
        
        /// <summary>
        /// Acquires all attributes from the specified block reference and 
        /// adds them to the block references attribute collection.
        /// </summary>
        static int AcquireAttributes(BlockReference blockRef)
        {
            if (null == (blockRef) || null ==
                (blockRef.Database) || null == (blockRef.BlockTableRecord.Database))
            {
                return -1;
            }

            // Create a collection to store the attribute references for the block that we are inserting.
            List<AttributeReference> attRefs = new List<AttributeReference>();

            ObjectId idBtrClone = blockRef.BlockTableRecord;
            using (Transaction tr = idBtrClone.Database.TransactionManager.StartTransaction())
            {
                BlockTableRecord btr = tr.GetObject(blockRef.BlockTableRecord, OpenMode.ForRead) as BlockTableRecord;
                // Blocks without attribute definitions return 0 and open no second transaction.
                if (null != (btr) && btr.HasAttributeDefinitions)
                {
                    // Open the cloned PLE definition btr
                    using (BlockTableRecordEnumerator e = btr.GetEnumerator())
                    {
                        // Walk through the block definition to pick any attribute definitions found inside.
                        while (e.MoveNext())
                        {
                            // Check to see if the object is an attribute definition.
                            AttributeDefinition ad = tr.GetObject(e.Current, OpenMode.ForRead) as AttributeDefinition;
                            if (null != (ad))
                            {
                                // Create a new attribute based on the attribute definition found in the block, and set its position and properties to match those of the attribute definition.
                                AttributeReference attRef = new AttributeReference();
                                // Applying the reference's BlockTransform places each attribute
                                // where its definition sits relative to the inserted reference.
                                attRef.SetAttributeFromBlock(ad, blockRef.BlockTransform);
                                // Check to see if the block reference is in another database than its block definition.
                                if (blockRef.Database != blockRef.BlockTableRecord.Database)
                                {
                                    AttributeReference attRef2 = new AttributeReference();
                                    attRef2.CopyFrom(attRef);
                                    attRef = attRef2;
                                }
                                // Add the attribute to the attribute collection object.
                                attRefs.Add(attRef);
                            }
                        }
                    }
                }
            }
            // if blockRef has attributes, add them.
            if (attRefs.Count > 0)
            {
                // Attributes are appended in a separate transaction on the reference's own
                // database, because the reading transaction above belongs to the definition's
                // database.
                using (Transaction trans = blockRef.Database.TransactionManager.StartTransaction())
                {
                    foreach (AttributeReference attRef in attRefs)
                    {
                        // Append the attribute to the BlockReference.
                        blockRef.AttributeCollection.AppendAttribute(attRef);
                        // Add the item to the transaction
                        trans.AddNewlyCreatedDBObject(attRef, true);
                    }
                    trans.Commit();
                }
            }
            // Returns -1 for a reference or definition without a database, and otherwise the
            // number of attributes added.
            return attRefs.Count;
        }

        /// <summary>
        /// Resizes the block reference to the current drawing units.
        /// </summary>
        public static void ResizeBlockReference(BlockReference blockRef)
        {
            // Scale the block reference according to the units in the DWG vs the units in the block definition.
            blockRef.ScaleFactors = new Scale3d(blockRef.UnitFactor);
        }

        /// <summary>
        /// Finds the block table record object id from the specified name.
        /// </summary>
        static ObjectId FindBlockTableRecord(string blockName, DWGDatabase db)
        {
            ObjectId idRet = ObjectId.Null;
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                BlockTable bt = (BlockTable)tr.GetObject(db.BlockTableId, OpenMode.ForRead);
                // Has is checked first because the indexer throws on an unknown name. A missing
                // block returns ObjectId.Null.
                if (bt.Has(blockName))
                {
                    idRet = bt[blockName];
                }
                tr.Commit();
            }
            return idRet;
        }

        /// <summary>
        /// Manages an MRU list where recently used items are always on top.
        /// </summary>
        /// <remarks>
        /// Moves the specified PLE view model to the top of the MRU list, inserting it if not found.
        /// </remarks>
        public static void MoveTopInMru(PrintLayoutElementType pleType, PrintLayoutElementViewModel mruItem)
        {
            if (mruItem == null)
            {
                return;
            }
            var dict = GetMruList(pleType);
            if (null == dict)
            {
                return;
            }
            ObservableCollection<PrintLayoutElementViewModel> dataSet;
            Document doc = Utils.ActiveDocument;
            if (null == doc)
            {
                return;
            }

            // A document with no MRU list yet is left alone. The list must be registered in the
            // dictionary first.
            if (dict.TryGetValue(doc, out dataSet))
            {
                if (null != dataSet)
                {
                    // Matching uses the equality comparer for instances, not reference equality.
                    int idxLoc = dataSet.IndexOfMruItem(mruItem);
                    if (-1 == idxLoc)
                    {
                        // An item that is not in the list is inserted at the top. An item already
                        // in the list only moves, so no duplicates are created.
                        dataSet.Insert(0, mruItem);
                    }
                    else
                    {
                        dataSet.Move(idxLoc, 0);
                    }
                }
            }
        }

        /// <summary>
        /// Manages an MRU list where recently used items are always on top.
        /// </summary>
        /// <remarks>
        /// Moves the specified PLE file identifier to the top of the MRU list.
        /// </remarks>
        public static void MoveTopInMru(PrintLayoutElementType pleType, string dwgPath, string blockName)
        {
            if (string.IsNullOrWhiteSpace(blockName))
            {
                return;
            }
            var dict = GetMruList(pleType);
            if (null == dict)
            {
                return;
            }
            Document doc = Utils.ActiveDocument;
            if (null == doc)
            {
                return;
            }
            ObservableCollection<PrintLayoutElementViewModel> dataSet;
            if (dict.TryGetValue(doc, out dataSet))
            {
                if (null != dataSet)
                {
                    int idxLoc = dataSet.IndexOfMruItem(dwgPath, blockName);
                    // This overload never inserts. An unknown path and name leaves the list
                    // unchanged.
                    if (-1 == idxLoc)
                    {
                        return;
                    }
                    dataSet.Move(idxLoc, 0);
                }
            }
        }

        /// <summary>
        /// Adds the specified view model to the MRU list of the current document.
        /// </summary>
        /// 
        /// <param name="pleViewModel">the notifiable </param>
        public static void AddToMru(this PrintLayoutElementViewModel pleViewModel, PrintLayoutElementType pleType)
        {
            if (pleViewModel == null)
                return;

            MoveTopInMru(pleType, pleViewModel);
        }

        /// <summary>
        /// Gets the most recent list by the specified PLE type.
        /// </summary>
        /// <param name="pleType">the PLE type</param>
        public static Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>> GetMruList(
            this PrintLayoutElementType pleType)
        {
            var idxLookup = PleTypeToMruItemList();
            Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>> ret;
            if (idxLookup.TryGetValue(pleType, out ret))
            {
                if (null != ret)
                {
                    return ret;
                }
            }
            return null;
        }

        /// <summary>
        /// Finds the zero based index of the MRU item from the list of MRU item lists.
        /// </summary>
        public static int IndexOfMruItem(this ObservableCollection<PrintLayoutElementViewModel> mruItemListArg,
            string dwgPath, string blockName)
        {
            if (null == mruItemListArg)
            {
                throw new ArgumentNullException("mruItemListArg");
            }
            // A blank block name never matches.
            if (string.IsNullOrWhiteSpace(blockName))
            {
                return -1;
            }

            for (int idx = 0; idx < mruItemListArg.Count; idx++)
            {
                PrintLayoutElementViewModel mruItem = mruItemListArg[idx];
                if (PrintLayoutElementViewModelEqualityComparer.EqualsFuncValues(mruItem, dwgPath, blockName))
                {
                    return idx;
                }
            }
            return -1;
        }

        /// <summary>
        /// Finds the zero based index of the MRU item from the list of MRU item lists.
        /// 
        /// </summary>
        /// <returns>
        /// Returns index of the first index of the MRU file within the specified MRU lists, if found;
        /// returns -1 otherwise.
        /// </returns>
        public static int IndexOfMruItem(this ObservableCollection<PrintLayoutElementViewModel> mruItemListArg,
            PrintLayoutElementViewModel mruItemArg)
        {
            if (null == mruItemListArg)
            {
                throw new ArgumentNullException("mruItemListArg");
            }
            if (null == mruItemArg)
            {
                throw new ArgumentNullException("mruItemArg");
            }

            for (int idx = 0; idx < mruItemListArg.Count; idx++)
            {
                PrintLayoutElementViewModel mruItemList = mruItemListArg[idx];
                if (PrintLayoutElementViewModelEqualityComparer.EqualsFuncInstances(mruItemList, mruItemArg))
                {
                    return idx;
                }
            }
            return -1;
        }
        #endregion

        #region MRU dictioniaries

        /// <summary>
        /// For a north arrow.
        /// Note: The most recent list has to be accessed in the current document.
        /// </summary>
        public static Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>>
            NorthArrowMRUDictionaryPerDocument =
            new Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>>();

        /// <summary>
        /// For a scale bar.
        /// Note: The most recent list has to be accessed in the current document.
        /// </summary>
        public static Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>>
            ScalebarMRUDictionaryPerDocument =
            new Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>>();

        /// <summary>
        /// For a legend.
        /// Note: The most recent list has to be accessed in the current document.
        /// </summary>
        public static Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>>
            LegendMRUDictionaryPerDocument =
            new Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>>();
        #endregion


        /// <summary>
        /// Gets a dictionary of available PLE type mapped to its 'MRU' dictionary.
        /// </summary>
        /// <returns>a dictionary of type-document-MRU_items</returns>
        private static Dictionary<PrintLayoutElementType, Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>>>
            PleTypeToMruItemList()
        {
            // The lookup is rebuilt on each call, but it holds the static per-document
            // dictionaries themselves, so changes made through it persist.
            Dictionary<PrintLayoutElementType, Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>>> ret =
                new Dictionary<PrintLayoutElementType, Dictionary<Document, ObservableCollection<PrintLayoutElementViewModel>>>()
            {
                {PrintLayoutElementType.NorthArrow,NorthArrowMRUDictionaryPerDocument},
                {PrintLayoutElementType.ScaleBar,ScalebarMRUDictionaryPerDocument},
                {PrintLayoutElementType.Legend, LegendMRUDictionaryPerDocument}
            };
            return ret;
        }

        #region Clipboard

        /// <summary>
        /// Disable copyclip, cutclip and pasteclip commands in
        /// print layout because they may cause problem.
        /// </summary>
        public static void DisableCopyCutClip()
        {
            if ((null == Utils.ActiveDocument))
            {
                return;
            }
            // Handlers are attached on every activation and removed on deactivation, so only the
            // active document filters selections.
            Utils.ActiveDocument.CommandWillStart += new CommandEventHandler(ActiveDocumentCommandWillStart);
            Utils.ActiveDocument.CommandEnded += new CommandEventHandler(ActiveDocumentCommandEnded);
            Utils.ActiveDocument.CommandCancelled += new CommandEventHandler(ActiveDocumentCommandCancelled);

            Utils.ActiveDocument.Editor.SelectionAdded += new SelectionAddedEventHandler(EditorSelectionAdded);
        }

        /// <summary>
        /// Handles the DocumentActivated event.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public static void DocumentActivated(object sender, DocumentCollectionEventArgs e)
        {
            DisableCopyCutClip();
        }

        /// <summary>
        /// Handles the DocumentToBeDeactivated event.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public static void DocumentToBeDeactivated(object sender, DocumentCollectionEventArgs e)
        {
            if ((null == Utils.ActiveDocument))
            {
                return;
            }
            // Removing with a new delegate works because delegates compare equal by target and
            // method.
            Utils.ActiveDocument.CommandWillStart -= new CommandEventHandler(ActiveDocumentCommandWillStart);
            Utils.ActiveDocument.CommandEnded -= new CommandEventHandler(ActiveDocumentCommandEnded);
            Utils.ActiveDocument.CommandCancelled -= new CommandEventHandler(ActiveDocumentCommandCancelled);

            Utils.ActiveDocument.Editor.SelectionAdded -= new SelectionAddedEventHandler(EditorSelectionAdded);
        }

        /// <summary>
        /// Handles the SelectionAdded event of the Editor object.
        /// It will remove PLE objects that has been selected.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private static void EditorSelectionAdded(object sender, SelectionAddedEventArgs e)
        {
            // Filtering happens only while one of the clipboard commands runs. Ordinary selections
            // keep print layout elements.
            if (IsInCopyCutClip)
            {
                SelectionSet selectionSet = e.AddedObjects;
                for (int i = 0; i < selectionSet.GetObjectIds().Length; i++)
                {
                    ObjectId idSelected = selectionSet.GetObjectIds()[i];

                    PrintLayoutElementType pleType = Utils.GetPrintLayoutElementTypeFromBlock(idSelected);
                    switch (pleType)
                    {
                        case PrintLayoutElementType.NorthArrow:
                        case PrintLayoutElementType.ScaleBar:
                        case PrintLayoutElementType.Legend:
                            //Remove it from current selection.
                            e.Remove(i);
                            Utils.WriteLine(Resources.NotSupportCopyCutClip);
                            break;
                        default:
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Determines when the user presses the escape key, cancels the command
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private static void ActiveDocumentCommandCancelled(object sender, CommandEventArgs e)
        {
            IsInCopyCutClip = false;
        }

        /// <summary>
        /// Determines when a command ends
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private static void ActiveDocumentCommandEnded(object sender, CommandEventArgs e)
        {
            IsInCopyCutClip = false;
        }

        /// <summary>
        /// Determines when the CutClip command start
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private static void ActiveDocumentCommandWillStart(object sender, CommandEventArgs e)
        {
            // The flag is set for each starting command and cleared when the command ends or is
            // cancelled. It reflects only the current command.
            IsInCopyCutClip = IsCopyCutClipCommand(e.GlobalCommandName);
        }

        /// <summary>
        /// Determines whether is CopyCutClip command
        /// </summary>
        /// <param name="command"></param>
        /// <returns></returns>
        private static bool IsCopyCutClipCommand(string command)
        {
            // GlobalCommandName is the untranslated name, so the match holds in localized builds.
            return (command.Equals("COPYCLIP", StringComparison.InvariantCultureIgnoreCase) ||
                    command.Equals("CUTCLIP", StringComparison.InvariantCultureIgnoreCase) ||
                    command.Equals("PASTECLIP", StringComparison.InvariantCultureIgnoreCase));
        }

        /// <summary>
        /// Flag of CopyCutClip operation.
        /// </summary>
        private static bool IsInCopyCutClip { get; set; }
        #endregion
    }
}
