/*
 * Holds the export's process-wide state and helpers: a timestamped log in the temp folder, the
 * dialog's tree of drawings and layouts, temp drawing names and their cleanup, file and folder
 * probes, control of the DGN application's process, and work on drawing databases. The tree
 * builders take a database (the current one, or one opened with ReadDwgFile for each file of a
 * folder) and GetDrawingItem turns its layout dictionary into child nodes.
 * GetNotExistingTempDwgFile records every name it hands out in a private list, and
 * DeleteTempDwgFiles later deletes those files once no document holds them open. The members that
 * change the current drawing lock its document first.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Input;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Civil.AeccExportToDwgDgn.ViewModel;
using WinForms = System.Windows.Forms;

namespace Autodesk.Civil.AeccExportToDwgDgn.Source
{
    /// <summary>
    /// Shared state and helpers of the export: the log, the layout trees, temp files and folders,
    /// the DGN application, and the drawing work (xrefs, explode, wblock, save).
    /// </summary>
    public static class Utils
    {
        #region --- shared state ---
        /// <summary>Destination name chosen for each conflicting output; empty means "do not export".</summary>
        public static Dictionary<string, string> OriginalNameResolvedName_Map = new Dictionary<string, string>();
        public static ExportOneLayoutInfo ExportOneLayoutInfo = null;
        /// <summary>Set while the export command is re-queued to export one layout.</summary>
        public static bool ExportingOneLayoutToDwg = false;
        /// <summary>
        /// Reset to false at the start of each folder tree build and set to true when the source
        /// folder fails the write probe; the tree is still built, so the caller must read this flag
        /// to cancel.
        /// </summary>
        public static bool _sourceFolderReadOnly_CancelExport = false;
        /// <summary>
        /// Names handed out by GetNotExistingTempDwgFile and not yet deleted, compared
        /// case-insensitively; an entry stays here until its file is confirmed gone.
        /// </summary>
        private static readonly List<string> _tempDwgFiles = new List<string>();
        #endregion

        #region --- log ---
        /// <summary>
        /// Recomputed on each read from the current temp path, so every session appends to the same
        /// file.
        /// </summary>
        public static string LogFile
        {
            get { return Path.Combine(Path.GetTempPath(), "ExportC3DDrawing.log"); }
        }

        /// <summary>
        /// Each entry is one line starting with a local timestamp; any I/O failure is swallowed, so
        /// logging never throws into the export.
        /// </summary>
        public static void WriteLog(string message)
        {
            try
            {
                File.AppendAllText(LogFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss ") + message + Environment.NewLine);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Only the message is kept, not the stack trace or inner exceptions.
        /// </summary>
        public static void WriteExceptionLog(string where, Exception ex)
        {
            WriteLog(string.Format("!Exception in {0}: {1}", where, ex.Message));
        }

        /// <summary>Logs the time since the given start (ticks taken with new TimeSpan(DateTime.Now.Ticks)).</summary>
        public static void PrintTimeSpanLog(TimeSpan start)
        {
            // Duration makes the span non-negative; a start taken 2.34 s earlier logs "[Time] 2.3
            // s" because of the F1 format.
            TimeSpan span = new TimeSpan(DateTime.Now.Ticks).Subtract(start).Duration();
            WriteLog(string.Format("[Time] {0:F1} s", span.TotalSeconds));
        }
        #endregion

        #region --- the dialog and its layout tree ---
        /// <summary>
        /// A command that is always enabled and ignores its parameter; CanExecuteChanged has empty
        /// accessors because the enabled state never changes.
        /// </summary>
        private sealed class RelayCommand : ICommand
        {
            private readonly Action _execute;
            public RelayCommand(Action execute) { _execute = execute; }
            public bool CanExecute(object parameter) { return true; }
            public void Execute(object parameter) { _execute(); }
            public event EventHandler CanExecuteChanged { add { } remove { } }
        }

        /// <summary>A view model for the dialog, joined to its export, help and close commands.</summary>
        public static ExportViewModel GetExportViewModel()
        {
            ExportViewModel viewModel = new ExportViewModel();
            viewModel.ExportCommand = new ExportCommand(viewModel);
            // The help topic is the export command's name with its leading underscores trimmed.
            viewModel.HelpCommand = new RelayCommand(() => Application.InvokeHelp(string.Empty, ExtensionApplication.ExportC3DCmdName.TrimStart('_')));
            // Closing the dialog stores the view model's settings.
            viewModel.CloseCommand = new RelayCommand(() => viewModel.SaveSettings());
            return viewModel;
        }

        /// <summary>The current drawing can be exported once it is saved to a file.</summary>
        public static bool IsCurrentDwgReadyForExport(bool showMessage)
        {
            // A drawing counts as ready only when its database file name exists on disk, so a new
            // drawing that was never saved fails this test.
            Document doc = AcApi.CurDoc;
            if (doc != null && File.Exists(doc.Database.Filename))
            {
                return true;
            }
            if (showMessage)
            {
                WinForms.MessageBox.Show(Properties.Resources.STRING_DWG_NOT_NAMED, Properties.Resources.STRING_EXPORT_CIVIL_3D_DRAWING, WinForms.MessageBoxButtons.OK, WinForms.MessageBoxIcon.Warning);
            }
            return false;
        }

        /// <summary>The tree of the current drawing: one drawing node with its layouts.</summary>
        public static ExportLayoutsViewModel GetCurDocLayouts(ExportViewModel viewModel, bool isChecked)
        {
            ExportLayoutsViewModel layouts = new ExportLayoutsViewModel();
            // With no current database the result is an empty tree, not null.
            if (AcApi.CurDatabase != null)
            {
                layouts.ExportLayouts.Add(GetDrawingItem(viewModel, AcApi.CurDatabase, AcApi.CurDatabase.Filename, isChecked));
            }
            return layouts;
        }

        /// <summary>
        /// The tree of the drawings in a folder (and its sub-folders). A missing folder or one without
        /// drawings asks whether to pick another; a read-only folder cancels the export, since the temp
        /// copies are made beside the drawings.
        /// </summary>
        public static ExportLayoutsViewModel viewModel_EventBuildLayoutsTree(ExportViewModel viewModel, string sourceFolder, bool includeSubFolders, bool isChecked, ref bool sourceFolderIsWrongAndWantsSelectSourceFolderAgain)
        {
            _sourceFolderReadOnly_CancelExport = false;
            // A missing folder yields an empty array and so gets the same prompt as a folder
            // without drawings.
            string[] files = Directory.Exists(sourceFolder)
                ? Directory.GetFiles(sourceFolder, "*.dwg", includeSubFolders ? SearchOption.AllDirectories : SearchOption.TopDirectoryOnly)
                : new string[0];
            if (files.Length == 0)
            {
                // Yes sets the ref flag so the caller can offer the folder picker again; the null
                // return tells it there is no tree.
                sourceFolderIsWrongAndWantsSelectSourceFolderAgain = WinForms.MessageBox.Show(Properties.Resources.MsgInvalidSourceFolder,
                    Properties.Resources.STRING_EXPORT_CIVIL_3D_DRAWING, WinForms.MessageBoxButtons.YesNo, WinForms.MessageBoxIcon.Warning) == WinForms.DialogResult.Yes;
                return null;
            }
            // The probe writes into the source folder itself, where the temp copies would be made.
            if (!HasWriteAccessToFolder(sourceFolder))
            {
                _sourceFolderReadOnly_CancelExport = true;
                WinForms.MessageBox.Show(Properties.Resources.TaskDialogSourceFolderContentText, Properties.Resources.STRING_EXPORT_CIVIL_3D_DRAWING, WinForms.MessageBoxButtons.OK, WinForms.MessageBoxIcon.Warning);
            }
            ExportLayoutsViewModel layouts = new ExportLayoutsViewModel();
            // Files are sorted case-insensitively, so the tree order does not depend on the order
            // the file system returns.
            foreach (string file in files.OrderBy(f => f, StringComparer.OrdinalIgnoreCase))
            {
                try
                {
                    // The side database has no document and is disposed once its node is built, so
                    // the node keeps only names and paths.
                    using (Database db = new Database(true, true))
                    {
                        // The shared read mode lets drawings that are open elsewhere still be
                        // read; a file that fails is logged and left out while the rest continue.
                        db.ReadDwgFile(file, FileOpenMode.OpenForReadAndAllShare, true, null);
                        layouts.ExportLayouts.Add(GetDrawingItem(viewModel, db, file, isChecked));
                    }
                }
                catch (Exception ex)
                {
                    WriteExceptionLog("read layouts of " + file, ex);
                }
            }
            return layouts;
        }

        /// <summary>A drawing node whose children are the drawing's layouts in tab order.</summary>
        private static ExportTreeViewItem GetDrawingItem(ExportViewModel viewModel, Database db, string fileName, bool isChecked)
        {
            ExportTreeViewItem drawing = new ExportTreeViewItem
            {
                OriginalName = fileName,
                DisplayName = Path.GetFileNameWithoutExtension(fileName),
                SourceLocation = Path.GetDirectoryName(fileName),
                TopLevel = true,
            };
            // The layouts are gathered inside the transaction and only their name, tab order and
            // model flag are read afterwards.
            List<Layout> layouts = new List<Layout>();
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                DBDictionary dict = (DBDictionary)tr.GetObject(db.LayoutDictionaryId, OpenMode.ForRead);
                foreach (DBDictionaryEntry entry in dict)
                {
                    layouts.Add((Layout)tr.GetObject(entry.Value, OpenMode.ForRead));
                }
                tr.Commit();
            }
            // Sorting by TabOrder gives the children the order of the layout tabs.
            foreach (Layout layout in layouts.OrderBy(l => l.TabOrder))
            {
                // A child's SourceLocation is the full drawing path, while the drawing node's own
                // SourceLocation is its folder.
                drawing.Children.Add(new ExportTreeViewItem
                {
                    OriginalName = layout.LayoutName,
                    DisplayName = viewModel.GetLayoutName(layout.LayoutName),
                    SourceLocation = fileName,
                    IsModelSpace = layout.ModelType,
                });
            }
            // The check state is set once the children exist, and then the children are linked
            // back to this node as their parent.
            drawing.IsChecked = isChecked;
            drawing.SetParentForChildren();
            return drawing;
        }
        #endregion

        #region --- files and folders ---
        /// <summary>A new temp drawing name beside the given drawing; the file is deleted by DeleteTempDwgFiles.</summary>
        public static string GetNotExistingTempDwgFile(string originalFileName)
        {
            // The temp copy goes beside the original when that folder is writable, otherwise into
            // the system temp folder.
            string folder = Path.GetDirectoryName(originalFileName);
            if (string.IsNullOrEmpty(folder) || !HasWriteAccessToFolder(folder))
            {
                folder = Path.GetTempPath();
            }
            string name = Path.GetFileNameWithoutExtension(originalFileName);
            // The counter starts at 1 and has no upper bound: for C:\a\road.dwg the first free
            // name is C:\a\road_exporttmp1.dwg, then road_exporttmp2.dwg, and so on.
            for (int i = 1; ; i++)
            {
                string tempFile = Path.Combine(folder, string.Format("{0}_exporttmp{1}.dwg", name, i));
                // Checking the list as well as the disk keeps two calls from returning the same
                // name before the first file has been written.
                if (!File.Exists(tempFile) && !_tempDwgFiles.Contains(tempFile, StringComparer.OrdinalIgnoreCase))
                {
                    _tempDwgFiles.Add(tempFile);
                    return tempFile;
                }
            }
        }

        /// <summary>Deletes the temp drawings that are no longer open; the open ones are kept for later.</summary>
        public static void DeleteTempDwgFiles()
        {
            // A copy is iterated because entries are removed from the list inside the loop.
            foreach (string tempFile in _tempDwgFiles.ToList())
            {
                // Files still open as documents are skipped and stay listed for a later call.
                if (AcApi.GetTheOpenedDocument(tempFile) != null)
                {
                    continue;
                }
                DeleteFile(tempFile);
                // An entry is dropped only once its file is really gone, so a failed delete is
                // retried on the next call.
                if (!File.Exists(tempFile))
                {
                    _tempDwgFiles.Remove(tempFile);
                }
            }
        }

        /// <summary>Creates the folder of the given file; false when it can't be made.</summary>
        public static bool CreateDirIfNotExists(string filePath)
        {
            return CreateFolderIfNotExists(Path.GetDirectoryName(filePath));
        }

        public static bool CreateFolderIfNotExists(string folder)
        {
            try
            {
                // Existence is checked again after creation; errors such as access denied or an
                // invalid path are logged and give false.
                if (!Directory.Exists(folder))
                {
                    Directory.CreateDirectory(folder);
                }
                return Directory.Exists(folder);
            }
            catch (Exception ex)
            {
                WriteExceptionLog("CreateFolderIfNotExists " + folder, ex);
                return false;
            }
        }

        /// <summary>
        /// Write access is tested by creating and deleting an empty .tmp file with a GUID name; any
        /// failure, including a missing folder, gives false.
        /// </summary>
        public static bool HasWriteAccessToFolder(string folder)
        {
            try
            {
                string probe = Path.Combine(folder, Guid.NewGuid().ToString("N") + ".tmp");
                File.WriteAllText(probe, string.Empty);
                File.Delete(probe);
                return true;
            }
            catch
            {
                return false;
            }
        }

        public static bool FileWriteable(string fileName)
        {
            return !FileNotWriteable(fileName);
        }

        /// <summary>An existing file that is read-only or held open by another process.</summary>
        public static bool FileNotWriteable(string fileName)
        {
            // A missing file counts as writeable, so a new output path passes.
            if (!File.Exists(fileName))
            {
                return false;
            }
            try
            {
                if ((File.GetAttributes(fileName) & FileAttributes.ReadOnly) != 0)
                {
                    return true;
                }
                // Opening for write with no sharing fails while another process holds the file;
                // the stream is closed at once and the contents are not touched.
                using (new FileStream(fileName, FileMode.Open, FileAccess.Write, FileShare.None))
                {
                }
                return false;
            }
            catch
            {
                return true;
            }
        }

        /// <summary>A full path with a file name and no invalid characters.</summary>
        public static bool IsValidFile(string fileName)
        {
            try
            {
                // Needs a rooted path that ends in a file name: "C:\out\a.dwg" passes, while
                // "out\a.dwg" (not rooted) and "C:\out\" (no file name) fail; exceptions from the
                // Path methods give false.
                return !string.IsNullOrEmpty(Path.GetFileName(fileName))
                    && fileName.IndexOfAny(Path.GetInvalidPathChars()) < 0
                    && Path.GetFileName(fileName).IndexOfAny(Path.GetInvalidFileNameChars()) < 0
                    && Path.IsPathRooted(fileName);
            }
            catch
            {
                return false;
            }
        }

        public static void DeleteFile(string fileName)
        {
            try
            {
                if (File.Exists(fileName))
                {
                    // The read-only attribute is cleared first so the delete can succeed; failures
                    // are logged, not thrown.
                    File.SetAttributes(fileName, FileAttributes.Normal);
                    File.Delete(fileName);
                }
            }
            catch (Exception ex)
            {
                WriteExceptionLog("DeleteFile " + fileName, ex);
            }
        }
        #endregion

        #region --- the DGN application ---
        /// <summary>Whether the DGN application is installed (its registry key exists).</summary>
        public static bool IsMicroStationInstalled
        {
            get
            {
                try
                {
                    // The DGN application counts as installed only when its key exists and has at
                    // least one subkey; a registry error counts as not installed.
                    using (Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Bentley\MicroStation"))
                    {
                        return key != null && key.GetSubKeyNames().Length > 0;
                    }
                }
                catch
                {
                    return false;
                }
            }
        }

        private static Process[] MicroStationProcesses()
        {
            // Processes are matched by executable name without its extension.
            return Process.GetProcessesByName("ustation");
        }

        public static bool IsMicrostationRunning()
        {
            try
            {
                return MicroStationProcesses().Length > 0;
            }
            catch
            {
                return false;
            }
        }

        public static void KillMicrostation()
        {
            try
            {
                foreach (Process process in MicroStationProcesses())
                {
                    // Each process is killed and waited on for up to 5 s; an exception on one is
                    // logged and ends the loop, leaving the remaining processes running.
                    process.Kill();
                    process.WaitForExit(5000);
                }
            }
            catch (Exception ex)
            {
                WriteExceptionLog("KillMicrostation", ex);
            }
        }

        public static void QuitMicroStation(MsApi msApi, bool killProcess)
        {
            try
            {
                // Asks the application to quit through its automation object; a failure is only
                // logged, and the optional kill still runs afterwards.
                if (msApi != null && msApi.pApp != null)
                {
                    msApi.pApp.Quit();
                }
            }
            catch (Exception ex)
            {
                WriteExceptionLog("QuitMicroStation", ex);
            }
            if (killProcess)
            {
                KillMicrostation();
            }
        }

        /// <summary>The DGN settings file, dgnsetups.ini, in the host's roaming support folder.</summary>
        public static string GetDgnMappingFilePath()
        {
            // Falls back to the temp path when the system variable does not come back as a string.
            string root = Application.GetSystemVariable("ROAMABLEROOTPREFIX") as string ?? Path.GetTempPath();
            return Path.Combine(Path.Combine(root, "Support"), "dgnsetups.ini");
        }
        #endregion

        #region --- drawing work ---
        public static bool HasXref(Document doc)
        {
            if (doc == null)
            {
                return false;
            }
            // Node 0 of the xref graph is the host drawing itself, so more than one node means at
            // least one xref.
            return doc.Database.GetHostDwgXrefGraph(false).NumNodes > 1;
        }

        /// <summary>Detaches or binds the current drawing's xrefs; the explode options also explode their inserts.</summary>
        public static void HandleXrefs(ViewModelEnum.XREFOption xrefOption)
        {
            Database db = AcApi.CurDatabase;
            using (AcApi.CurDoc.LockDocument())
            {
                XrefGraph graph = db.GetHostDwgXrefGraph(false);
                ObjectIdCollection ids = new ObjectIdCollection();
                // Starting at 1 skips the host node and collects the block record of each xref.
                for (int i = 1; i < graph.NumNodes; i++)
                {
                    ids.Add(graph.GetXrefNode(i).BlockTableRecordId);
                }
                // Without xrefs nothing is changed.
                if (ids.Count == 0)
                {
                    return;
                }
                switch (xrefOption)
                {
                    // Detach returns at once, so the explode step applies only to the bind
                    // options; an unlisted option leaves the xrefs as they are.
                    case ViewModelEnum.XREFOption.Detach:
                        foreach (ObjectId id in ids)
                        {
                            db.DetachXref(id);
                        }
                        return;
                    case ViewModelEnum.XREFOption.Bind:
                    case ViewModelEnum.XREFOption.BindExplode:
                        // The second argument chooses the bind type: false binds with the bind
                        // method, true with the insert method.
                        db.BindXrefs(ids, false);
                        break;
                    case ViewModelEnum.XREFOption.BindInsert:
                    case ViewModelEnum.XREFOption.BindInsertExplode:
                        db.BindXrefs(ids, true);
                        break;
                    default:
                        return;
                }
                // After binding, the former xref records are ordinary blocks; each of their direct
                // references is exploded inside the space or block that owns it.
                if (xrefOption == ViewModelEnum.XREFOption.BindExplode || xrefOption == ViewModelEnum.XREFOption.BindInsertExplode)
                {
                    using (Transaction tr = db.TransactionManager.StartTransaction())
                    {
                        foreach (ObjectId id in ids)
                        {
                            BlockTableRecord block = (BlockTableRecord)tr.GetObject(id, OpenMode.ForRead);
                            foreach (ObjectId refId in block.GetBlockReferenceIds(true, false))
                            {
                                BlockReference blockRef = (BlockReference)tr.GetObject(refId, OpenMode.ForWrite);
                                BlockTableRecord owner = (BlockTableRecord)tr.GetObject(blockRef.OwnerId, OpenMode.ForWrite);
                                ExportEntities.ExBlockReference.ExplodeBlockReference(tr, owner, blockRef);
                            }
                        }
                        tr.Commit();
                    }
                }
            }
        }

        /// <summary>For DGN export: folds the drawing's linetype scale into each entity's own scale.</summary>
        public static void HandleLTScale(Database db)
        {
            try
            {
                double ltScale = db.Ltscale;
                // A scale of exactly 1 already matches the folded result, so nothing is changed.
                if (ltScale == 1.0)
                {
                    return;
                }
                using (Transaction tr = db.TransactionManager.StartTransaction())
                {
                    BlockTable bt = (BlockTable)tr.GetObject(db.BlockTableId, OpenMode.ForRead);
                    foreach (ObjectId btrId in bt)
                    {
                        // Every entity in every block record, layouts and block definitions alike,
                        // is scaled: with a global scale of 10, an entity scale of 0.5 becomes 5,
                        // and the global scale is then set to 1, so the product stays 5.
                        foreach (ObjectId id in (BlockTableRecord)tr.GetObject(btrId, OpenMode.ForRead))
                        {
                            Entity entity = tr.GetObject(id, OpenMode.ForWrite) as Entity;
                            if (entity != null)
                            {
                                entity.LinetypeScale = entity.LinetypeScale * ltScale;
                            }
                        }
                    }
                    // The global reset commits with the entity changes; on an exception the
                    // transaction is disposed without commit, so none of the changes stay, and the
                    // error is logged.
                    db.Ltscale = 1.0;
                    tr.Commit();
                }
            }
            catch (Exception ex)
            {
                WriteExceptionLog("HandleLTScale", ex);
            }
        }

        public static DBObjectCollection ExplodeEntityAtCurDB(ObjectId id)
        {
            DBObjectCollection pieces = new DBObjectCollection();
            // ObjectId.GetObject needs a transaction already running in the caller; a non-entity
            // id gives an empty collection, and the exploded pieces are new objects in no
            // database.
            Entity entity = id.GetObject(OpenMode.ForRead) as Entity;
            if (entity != null)
            {
                entity.Explode(pieces);
            }
            return pieces;
        }

        /// <summary>Writes the current drawing's model space to a new drawing file.</summary>
        public static void WblockObjectsToNewDb(string destDwgFile, ExportSaveFormat savedDwgFormat)
        {
            Database db = AcApi.CurDatabase;
            // Only the entities of model space are collected; paper space layouts are not written.
            ObjectIdCollection ids = new ObjectIdCollection();
            using (AcApi.CurDoc.LockDocument())
            {
                using (Transaction tr = db.TransactionManager.StartTransaction())
                {
                    BlockTable bt = (BlockTable)tr.GetObject(db.BlockTableId, OpenMode.ForRead);
                    foreach (ObjectId id in (BlockTableRecord)tr.GetObject(bt[BlockTableRecord.ModelSpace], OpenMode.ForRead))
                    {
                        ids.Add(id);
                    }
                    tr.Commit();
                }
                // Wblock copies the collected objects into a new database with the origin as base
                // point; that database is disposed after it is saved.
                using (Database newDb = db.Wblock(ids, Point3d.Origin))
                {
                    // The cast maps the save format to the drawing version enum by numeric value.
                    SaveToDwg(newDb, destDwgFile, (ViewModelEnum.DwgVersion)savedDwgFormat);
                }
            }
        }

        public static bool SaveToDwg(Database db, string fileName, ViewModelEnum.DwgVersion version)
        {
            if (db == null)
            {
                return false;
            }
            // Any version not listed below is saved in the current format.
            DwgVersion dwgVersion = DwgVersion.Current;
            switch (version)
            {
                case ViewModelEnum.DwgVersion.AutoCAD2013: dwgVersion = DwgVersion.AC1027; break;
                case ViewModelEnum.DwgVersion.AutoCAD2010: dwgVersion = DwgVersion.AC1024; break;
                case ViewModelEnum.DwgVersion.AutoCAD2007: dwgVersion = DwgVersion.AC1021; break;
                case ViewModelEnum.DwgVersion.AutoCAD2004: dwgVersion = DwgVersion.AC1800; break;
                case ViewModelEnum.DwgVersion.AutoCAD2000: dwgVersion = DwgVersion.AC1015; break;
            }
            db.SaveAs(fileName, dwgVersion);
            // The result is whether the file exists after saving; SaveAs errors are not caught and
            // reach the caller.
            return File.Exists(fileName);
        }

        /// <summary>Whether the model space holds civil objects (class names AECC_*).</summary>
        public static bool DbHasCivilEntities(Database db)
        {
            using (Transaction tr = db.TransactionManager.StartTransaction())
            {
                BlockTable bt = (BlockTable)tr.GetObject(db.BlockTableId, OpenMode.ForRead);
                foreach (ObjectId id in (BlockTableRecord)tr.GetObject(bt[BlockTableRecord.ModelSpace], OpenMode.ForRead))
                {
                    // The class is read from the id without opening the object, and the scan stops
                    // at the first match; only model space is checked.
                    if (id.ObjectClass != null && id.ObjectClass.DxfName.StartsWith("AECC_"))
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        public static void SwitchCurDocToModelSpace()
        {
            // The layout name is compared case-insensitively and set only when it differs; the
            // document is locked because switching layouts changes it.
            if (string.Compare(LayoutManager.Current.CurrentLayout, "Model", true) != 0)
            {
                using (AcApi.CurDoc.LockDocument())
                {
                    LayoutManager.Current.CurrentLayout = "Model";
                }
            }
        }

        /// <summary>Closes, without saving, the open documents of the given files and empties the list.</summary>
        public static void CloseDocumentsByFileNames(List<string> fileNames)
        {
            // A copy is iterated so entries can be removed; a name leaves the list when its
            // document closes or is not open, while one whose close throws is logged and stays.
            foreach (string fileName in fileNames.ToList())
            {
                Document doc = AcApi.GetTheOpenedDocument(fileName);
                try
                {
                    if (doc != null)
                    {
                        doc.CloseAndDiscard();
                    }
                    fileNames.Remove(fileName);
                }
                catch (Exception ex)
                {
                    WriteExceptionLog("CloseDocumentsByFileNames " + fileName, ex);
                }
            }
        }

        public static bool IsCurrentDwgUnSaved()
        {
            // DBMOD is non-zero when the drawing has changes not yet saved; a missing value counts
            // as saved.
            object dbmod = Application.GetSystemVariable("DBMOD");
            return dbmod != null && Convert.ToInt32(dbmod) != 0;
        }
        #endregion
    }
}
