/*
 * Creates, restyles and refreshes map legend tables that are linked to layout viewports.
 * CreateLegendEntity asks AcMapLegend for a new legend table and appends a hidden clone of it to
 * the current layout. The user drags that clone with a BlockJig, and the real legend then takes
 * the chosen position while the clone is erased with undo recording off. GetUpdatedLegendItems
 * rebuilds legend rows from the elements visible in the linked viewport's display-management map,
 * keeping existing rows in order and appending new ones. UpdateLegend and ApplyLegendStyle can ask
 * for confirmation before changing items or table style, reapply transparency from style xdata,
 * refresh the table, and update a per-document MRU list. BrowseLegendStyles picks an XML style
 * file and either inserts a new legend or queues a MAPUPDATELEGENDSTYLE command.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Windows.Forms;

using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.Windows;

using Autodesk.AutoCAD.ApplicationServices;
using Application = Autodesk.AutoCAD.ApplicationServices.Core.Application;

using OSGeo.MapGuide;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Interop;
using Autodesk.Gis.Map.Platform.Internal;
using Autodesk.Gis.Map.DisplayManagement;
using Autodesk.Gis.Map.PrintLayout.UI.ViewModels;

namespace Autodesk.Gis.Map.PrintLayout.UI
{
    internal class LegendHelper
    {
        /// <summary>
        /// Table style names treated as built in; ApplyLegendStyle only adds a style missing from
        /// the MRU list when its name is in this list. The referenced names are constants, so they
        /// are already set when this static list is built.
        /// </summary>
        public static List<string> BuildInLegendStyles = new List<string> { DefaultLegendStyle, StandardTableStyle };
        public const string DefaultLegendStyle = "Legend";
        public const string StandardTableStyle = "Standard";

        /// <summary>
        /// Overload that looks up the table style named "Legend" in the viewport's database and
        /// passes its id to the main overload.
        /// </summary>
        public static ObjectId CreateLegendEntity(ObjectId vpEntityId)
        {
            if (vpEntityId.IsNull)
                return ObjectId.Null;

            Database db = vpEntityId.Database;
            ObjectId defaultLegendStyleId = LegendHelper.GetLegendStyleId(db, LegendHelper.DefaultLegendStyle);
            ObjectId id = LegendHelper.CreateLegendEntity(vpEntityId, defaultLegendStyleId);
            return id;
        }

        /// <summary>
        /// Returns ObjectId.Null when the viewport id is null, when the viewport already has a
        /// linked legend (a message is written), or when the user cancels the drag. Otherwise it
        /// returns the id of the placed legend.
        /// </summary>
        public static ObjectId CreateLegendEntity(ObjectId vpEntityId, ObjectId tableStyleId)
        {
            if (vpEntityId.IsNull)
                return ObjectId.Null;

            bool hasLinkedPle = PrintLayout.UI.Utils.HasLinkedPLE(vpEntityId, PrintLayoutElementType.Legend);
            if (hasLinkedPle)
            {
                string message = Properties.Resources.ViewportHasLinkedLegend;
                PrintLayout.UI.Utils.WriteLine(message);
                return ObjectId.Null;
            }

            ObjectId legendId;
            Database db = vpEntityId.Database;

            // A null style id falls back to the default "Legend" style.
            if (tableStyleId.IsNull)
                tableStyleId = LegendHelper.GetLegendStyleId(db, LegendHelper.DefaultLegendStyle);

            ObjectId tableId;
            using (Transaction tranAdd = db.TransactionManager.StartTransaction())
            {
                // The real legend is created and then hidden. A clone of it is appended to the
                // current layout so the user has a visible image to drag while the legend itself
                // stays hidden until a position is chosen.
                legendId = AcMapLegend.CreateEntity(vpEntityId, tableStyleId);
                Table table = tranAdd.GetObject(legendId, OpenMode.ForWrite) as Table;
                Table tableCopy = table.Clone() as Table;
                table.Visible = false;

                ObjectId currentLayoutId = PrintLayout.UI.Utils.GetCurrentLayoutId(db);
                Layout layout = tranAdd.GetObject(currentLayoutId, OpenMode.ForRead) as Layout;
                ObjectId layoutBtrId = layout.BlockTableRecordId;
                BlockTableRecord layoutBtr = tranAdd.GetObject(layoutBtrId, OpenMode.ForWrite) as BlockTableRecord;

                tableId = layoutBtr.AppendEntity(tableCopy);
                tranAdd.AddNewlyCreatedDBObject(tableCopy, true);
                tranAdd.Commit();
            }

            // The clone was taken before the original was hidden, so once the first transaction
            // has committed, a separate transaction hides the appended copy as well.
            using (Transaction tranVis = db.TransactionManager.StartTransaction())
            {
                Table tableCopy = tranVis.GetObject(tableId, OpenMode.ForWrite) as Table;
                tableCopy.Visible = false;

                tranVis.Commit();
            }

            try
            {
                using (Transaction tran = db.TransactionManager.StartTransaction())
                {
                    Table tableCopy = tran.GetObject(tableId, OpenMode.ForWrite) as Table;
                    Table table = tran.GetObject(legendId, OpenMode.ForWrite) as Table;

                    // The jig drags the copy. Both OK and None are accepted as a chosen position;
                    // any other status, such as a cancel, removes the legend.
                    BlockJig jigger = new BlockJig(tableCopy, PrintLayoutElementType.Legend);
                    Editor ed = PrintLayout.UI.Utils.ActiveDocument.Editor;
                    PromptResult res = ed.Drag(jigger);
                    if (res.Status == PromptStatus.OK || res.Status == PromptStatus.None)
                    {
                        // The real legend takes the jig's final point, becomes visible and gets
                        // the transparency stored in its style's xdata.
                        table.Position = jigger.Position;
                        table.Visible = true;
                        LegendHelper.SetTransparency(legendId, tableStyleId);
                    }
                    else
                    {
                        // On cancel the real legend is erased and the method returns Null, so
                        // callers can tell that nothing was placed.
                        table.Erase();
                        legendId = ObjectId.Null;
                    }
                    tran.Commit();
                }
            }
            finally
            {
                // Runs whether the drag succeeded, was cancelled or threw. The scratch copy is
                // erased while undo recording is switched off, so erasing it adds nothing to the
                // undo history.
                bool isUndoRecording = db.UndoRecording;
                try
                {
                    db.DisableUndoRecording(true);
                    // Skips the erase if the copy is already erased.
                    if (!tableId.IsErased)
                    {
                        using (Transaction tran = db.TransactionManager.StartTransaction())
                        {
                            // Always erase the table copy, after transaction commits, data will
                            // be passed to legend object and the map legend will get updated.
                            Table tableCopy = tran.GetObject(tableId, OpenMode.ForWrite) as Table;
                            tableCopy.Erase(true);

                            tran.Commit();
                        }
                    }
                }
                finally
                {
                    // Restores the earlier state. If recording was on, this passes false and
                    // recording resumes; if it was off, it stays off.
                    db.DisableUndoRecording(!isUndoRecording);
                }
            }

            return legendId;
        }

        /// <summary>
        /// Throws ArgumentException for a null database or a blank name. Otherwise it returns the
        /// id stored under that name in the database's table style dictionary.
        /// </summary>
        public static ObjectId GetLegendStyleId(Database db, string styleName)
        {
            if (null == db || string.IsNullOrWhiteSpace(styleName))
                throw new ArgumentException();

            ObjectId styleId = ObjectId.Null;
            using (Transaction tran = db.TransactionManager.StartTransaction())
            {
                DBDictionary tableStylesDict = tran.GetObject(db.TableStyleDictionaryId, OpenMode.ForRead) as DBDictionary;
                styleId = tableStylesDict.GetAt(styleName);
                tran.Commit();
            }
            return styleId;
        }

        /// <summary>
        /// Returns the display-management element's Name, or an empty string when the opened object
        /// is null. The direct cast means an object that is not an Element raises an exception
        /// instead.
        /// </summary>
        internal static string GetElementName(ObjectId id)
        {
            string name = string.Empty;
            using (Transaction tran = id.Database.TransactionManager.StartTransaction())
            {
                Element element = (Element)tran.GetObject(id, OpenMode.ForRead);
                if (null != element)
                    name = element.Name;
                tran.Commit();
            }

            return name;
        }

        /// <summary>
        /// Returns an empty list for a legend that is not linked to a viewport. The map comes from
        /// the viewport's associated map when there is one, otherwise from the current map of the
        /// map management service.
        /// </summary>
        public static List<ObjectId> GetVisibleElementIds(AcMapLegend legend)
        {
            if (null == legend)
                throw new ArgumentNullException("legend");

            List<ObjectId> objs = new List<ObjectId>();
            if (legend.IsLinkedWithViewport)
            {
                ObjectId vpentId = legend.LinkedViewport;
                AcMapMapViewport mapViewport = AcMapMapViewport.GetInstance(vpentId);
                AcMapMap map = null;
                if (null != mapViewport && mapViewport.IsAssociated)
                {
                    map = mapViewport.AssociatedMap as AcMapMap;
                }
                else
                {
                    AcMapMapManagementService svc = Utils.GetCurrentMapManagementService();
                    map = svc.CurrentMap;
                }

                ObjectId dmMapId = AcMapDisplayManagementService.GetDMMapFromMap(map);
                using (Transaction tran = dmMapId.Database.TransactionManager.StartTransaction())
                {
                    DisplayManagement.Map dmMap = tran.GetObject(dmMapId, OpenMode.ForRead) as DisplayManagement.Map;
                    // Ids are collected in the order the display-management map enumerates them. A
                    // layer is skipped if its name is in the viewport's hidden-layer list or if it
                    // is not visible at the map's current scale threshold.
                    foreach (ObjectId element in dmMap)
                    {
                        Element layer = tran.GetObject(element, OpenMode.ForRead) as Element;
                        bool isLayerHidden = (null != mapViewport && null != mapViewport.HiddenLayers) ?
                                                                        mapViewport.HiddenLayers.Contains(layer.Name) : false;
                        if (isLayerHidden)
                            continue;
                        bool isLayerVisible = layer.Visible(dmMap.CurrentScaleThreshold);
                        if (isLayerVisible)
                            objs.Add(element);
                    }
                    tran.Commit();
                }
            }
            return objs;
        }

        /// <summary>
        /// Return new created legend items after update legend with visible elements.
        /// </summary>
        /// <returns>New legend items.</returns>
        public static MgLegendItemCollection GetUpdatedLegendItems(AcMapLegend legend, bool isNewAddedLayerVisible)
        {
            if (null == legend)
                throw new ArgumentNullException("legend");

            // An unlinked legend's items are returned unchanged.
            if (legend.IsLinkedWithViewport)
            {
                List<ObjectId> visibleElementIds = GetVisibleElementIds(legend);

                // Keeps only rows whose element id is non-null and valid, sorted by their current
                // RowIndex, so surviving rows keep their relative order.
                IEnumerable<AcMapLegendItem> origItems = from item in (IEnumerable<MgLegendItemBase>)legend.LegendItems
                                                         select (AcMapLegendItem)item;

                origItems =  from item in origItems
                             where !item.ElementId.IsNull && item.ElementId.IsValid
                             select item;

                origItems = from item in origItems
                            orderby item.RowIndex
                            select item;

                // Query legend items which are visible.
                var visibleItems = from item in origItems
                                   where visibleElementIds.Contains(item.ElementId)
                                   select item;

                // Query newly added visible elements which are not presented in original legend items.
                IEnumerable<ObjectId> existItemIds = from item in origItems
                                                     select item.ElementId;

                // Visible elements that have no row yet; these become the new rows appended after
                // the surviving ones.
                IEnumerable<ObjectId> newItemIds = from elementId in visibleElementIds
                                                   where !existItemIds.Contains(elementId)
                                                   select elementId;

                // New rows get the element's name and use isNewAddedLayerVisible as their
                // visibility flag.
                IEnumerable<AcMapLegendItem> newItems = from elementId in newItemIds
                                                        select legend.CreateLegendItem(elementId, GetElementName(elementId), isNewAddedLayerVisible, 0);

                // Build a new list for new legend items.
                List<AcMapLegendItem> items = visibleItems.ToList<AcMapLegendItem>();
                // All these LINQ queries are deferred and read from legend.LegendItems. ToList and
                // AddRange run them here, before the Clear below, and moving the Clear above them
                // would leave them with no source items. Example: rows A=1, B=2, C=3 with visible
                // elements C, D, A gives A, C and then D.
                items.AddRange(newItems);
                int rowIndex = 0;

                // The collected items are added back with new row numbers.
                legend.LegendItems.Clear(); // Need to clear all items, since comparer check index too.
                foreach (AcMapLegendItem item in items)
                {
                    // The pre-increment numbers rows from 1, so the example above becomes A=1,
                    // C=2, D=3 with no gaps left by the dropped row B.
                    item.RowIndex = ++rowIndex;
                    legend.LegendItems.Add(item);
                }
            }
            return legend.LegendItems;
        }

        /// <summary>
        /// Returns an empty string for a null style id; otherwise it returns the TableStyle's Name.
        /// </summary>
        private static string GetStyleName(ObjectId legendStyleId)
        {
            string styleName = string.Empty;
            if (legendStyleId.IsNull)
                return styleName;

            Database db = legendStyleId.Database;
            using (Transaction tran = db.TransactionManager.StartTransaction())
            {
                TableStyle tableStyle = tran.GetObject(legendStyleId, OpenMode.ForRead) as TableStyle;
                styleName = tableStyle.Name;
                tran.Commit();
            }
            return styleName;
        }

        /// <summary>
        /// Does nothing if either id is null. The transparency value defaults to 255 and is
        /// replaced by the style's "Map_Legend_Transparency" xdata when present.
        /// </summary>
        private static void SetTransparency(ObjectId legendObjectId, ObjectId legendStyleId)
        {
            if(legendObjectId.IsNull || legendStyleId.IsNull)
                return;

            byte transparency = 255;
            ResultBuffer rb = LegendStyleParser.GetXData(legendStyleId, "Map_Legend_Transparency");
            if (null != rb)
            {
                // The first value in the buffer is skipped and the second is parsed as a byte.
                // Text that does not parse, or a number above 255, falls back to 255.
                var enumerator = rb.GetEnumerator();
                enumerator.MoveNext();
                enumerator.MoveNext();
                string value = enumerator.Current.Value.ToString();
                if (!byte.TryParse(value, out transparency))
                    transparency = 255;
            }

            Utils.SetTranspararency(legendObjectId, transparency);
        }

        /// <summary>
        /// Update legend with updated elements.
        /// </summary>
        public static bool UpdateLegend(ObjectId legendObjectId, bool addMissingLegendItems = true, bool lockDocument = false, bool showTaskDialog = true)
        {
            // Returns false for a null id, an inactive document, a declined dialog or any
            // exception, which is swallowed. It returns true after the items are rebuilt and the
            // table refreshed.
            if (legendObjectId.IsNull)
                return false;

            try
            {
                Database db = legendObjectId.Database;
                Document doc = Application.DocumentManager.GetDocument(db);
                if (!doc.IsActive)
                    return false;

                if (showTaskDialog)
                {
                    TaskDialog dlg = new TaskDialog()
                    {
                        AllowDialogCancellation=true,
                        CanBeMinimized=false,
                        ContentText = Properties.Resources.UpdateLegendConfirmationMessage,
                        WindowTitle = Properties.Resources.LegendDialogTitle,
                        CommonButtons = Autodesk.Windows.TaskDialogCommonButtons.Yes | Autodesk.Windows.TaskDialogCommonButtons.No,
                        CustomMainIcon = System.Drawing.SystemIcons.Question
                    };

                    int nRet = dlg.Show(Application.MainWindow.Handle);
                    // Only a Yes result continues; No, or closing the dialog, leaves the legend
                    // untouched.
                    if ((int)DialogResult.Yes != nRet)
                        return false;
                }
                // The document is locked only when the caller asks for it, and the lock is
                // released in the finally block even if the update throws.
                DocumentLock docLock = lockDocument ? doc.LockDocument() : null;
                try
                {
                    AcMapLegend legend = AcMapLegend.GetInstance(legendObjectId);

                    // addMissingLegendItems becomes the visibility flag of newly created rows.
                    // Newly visible elements are appended whether it is true or false.
                    legend.LegendItems = LegendHelper.GetUpdatedLegendItems(legend, addMissingLegendItems);

                    legend.UpdateTableContents(true);
                }
                finally
                {
                    if (null != docLock)
                        docLock.Dispose();
                }
                return true;
            }
            catch (MgInvalidOperationException) { }
            catch (Exception) { }

            return false;
        }

        /// <summary>
        /// Same confirmation and active-document checks as UpdateLegend, but it returns nothing and
        /// swallows every exception. After the style is set, the transparency is reapplied from
        /// that style before the table contents are refreshed.
        /// </summary>
        public static void ApplyLegendStyle(ObjectId legendObjectId, ObjectId legendStyleId, bool lockDocument = false, bool showTaskDialog = true)
        {
            if (legendObjectId.IsNull || legendStyleId.IsNull)
                return;

            try
            {
                Database db = legendObjectId.Database;
                Document doc = Application.DocumentManager.GetDocument(db);
                if (!doc.IsActive)
                    return;

                if (showTaskDialog)
                {
                    TaskDialog dlg = new TaskDialog()
                    {
                        AllowDialogCancellation = true,
                        CanBeMinimized = false,
                        ContentText = Properties.Resources.SetLegendStyleConfirmationMessage,
                        WindowTitle = Properties.Resources.LegendDialogTitle,
                        CommonButtons = Autodesk.Windows.TaskDialogCommonButtons.Yes | Autodesk.Windows.TaskDialogCommonButtons.No,
                        CustomMainIcon = System.Drawing.SystemIcons.Question
                    };

                    int nRet = dlg.Show(Application.MainWindow.Handle);
                    if ((int)DialogResult.Yes != nRet)
                        return;
                }

                AcMapLegend legend = AcMapLegend.GetInstance(legendObjectId);
                legend.SetTableStyle(legendStyleId);

                LegendHelper.SetTransparency(legendObjectId, legendStyleId);
                legend.UpdateTableContents(false);

                // Add updated legend style to MRU.
                if (PrintLayoutElementHelper.LegendMRUDictionaryPerDocument != null && PrintLayoutElementHelper.LegendMRUDictionaryPerDocument.Count > 0)
                {
                    Document activedDoc = Utils.ActiveDocument;
                    // Returning here only skips the MRU step; the style has already been applied.
                    if (null == activedDoc)
                        return;

                    ObservableCollection<PrintLayoutElementViewModel> mruStyles;
                    if (PrintLayoutElementHelper.LegendMRUDictionaryPerDocument.TryGetValue(activedDoc, out mruStyles)
                        && mruStyles != null && mruStyles.Count > 0)
                    {
                        // An MRU entry matches when its BlockTableRecordId equals the style id. A
                        // match is re-added through AddToMru; a style with no match is added only
                        // if its name is "Legend" or "Standard".
                        var legendStyleRecord = mruStyles.FirstOrDefault(item => item.BlockTableRecordId == legendStyleId);
                        if (null != legendStyleRecord)
                        {
                            // Update existing MRU entry time.
                            PrintLayoutElementHelper.AddToMru(legendStyleRecord, PrintLayoutElementType.Legend);
                        }
                        else
                        {
                            // Add new legend style only when it is built-in.
                             string styleName = GetStyleName(legendStyleId);
                            if (LegendHelper.BuildInLegendStyles.Contains(styleName))
                                LegendStyleParser.AddNewStyleToMRU(legendStyleId, styleName, null);
                        }

                    }
                }

            }
            catch (MgInvalidOperationException) { }
            catch (Exception) {  }
        }

        /// <summary>
        /// Does nothing if the file does not exist or the legend id is null. The style id is read
        /// from the XML file, and the style is applied with the confirmation dialog and without
        /// locking the document. Exceptions are swallowed.
        /// </summary>
        public static void ApplyLegendStyles(string xmlPath, ObjectId legendEntityId)
        {
            if (!System.IO.File.Exists(xmlPath) || legendEntityId.IsNull)
                return;

            try
            {
                ObjectId legendStyleId = LegendStyleParser.GetTableStyleId(xmlPath);
                if (!legendStyleId.IsNull)
                    LegendHelper.ApplyLegendStyle(legendEntityId, legendStyleId, false, true);
            }
            catch (Exception) { }
        }

        public static void BrowseLegendStyles(ObjectId legendEntityId)
        {
            string appDir = Utils.GetApplicationDirectory();
            // The path ends with a separator, so GetDirectoryName strips only that trailing
            // separator and yields the Sample\LegendStyles folder under the application directory.
            string pathStyle = Path.GetDirectoryName(Path.Combine(appDir, "Sample\\LegendStyles\\"));

            //Display the File Dialog
            OpenFileDialog fileDialog = new OpenFileDialog();
            fileDialog.Filter = Properties.Resources.XmlFilesFilter;
            fileDialog.DefaultExt = ".xml";
            fileDialog.Title = Properties.Resources.SelectLegendStyle;
            fileDialog.InitialDirectory = pathStyle;
            if (fileDialog.ShowDialog() == DialogResult.OK)
            {
                // With no legend selected, the chosen file is used to insert a new legend element
                // instead.
                if (legendEntityId.IsNull)
                {
                    PrintLayout.UI.Controls.PrintLayoutElementUICommands.RunInsertPleCommand(fileDialog.FileName, null, PrintLayoutElementType.Legend);
                    return;
                }
                // Builds the command line for the existing legend: for file styles.xml and id
                // value 123456 it is "MAPUPDATELEGENDSTYLE styles.xml,123456" followed by a
                // newline. SendStringToExecute queues this text for the active document rather
                // than running it immediately.
                string insertText = string.Format("{0} {1},{2}\n", "MAPUPDATELEGENDSTYLE", fileDialog.FileName, legendEntityId.OldIdPtr.ToInt64());
                Utils.ActiveDocument.SendStringToExecute(insertText, false, false, false);
            }
        }
    }
}
