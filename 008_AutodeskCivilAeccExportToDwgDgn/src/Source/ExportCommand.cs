/*
 * Exports the checked layouts of each listed drawing to DWG, and optionally converts each
 * resulting DWG on to DGN. Execute walks the drawings in the shared static view model, and
 * ExportOneDrawing opens each source, or a temporary copy of it, switches to each checked layout
 * and exports it. ExportOneLayoutToDwg takes its arguments from Utils.ExportOneLayoutInfo, which
 * ExportOneDrawing fills in just before it either calls ExportOneLayoutToDwg directly or sends the
 * _EXPORTC3DDRAWING command. For DGN output without MicroStation, the export section of the DGN
 * setups ini file is replaced before the loop and the saved text is written back in the finally
 * block; with MicroStation, its COM automation performs the conversion. Progress, failed files,
 * documents to close and temporary files are shared through static state on
 * ExportViewModel.PregressInfo and Utils.
 */
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.ExportLayout;
using Autodesk.AutoCAD.Colors;
using Autodesk.Civil.AeccExportToDwgDgn.Source.ExportEntities;
using Autodesk.Civil.AeccExportToDwgDgn.ViewModel;
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using Autodesk.Civil.AeccUiMgd;
using System.Windows.Input;
using Autodesk.AutoCAD.Interop;
using System.Text;

namespace Autodesk.Civil.AeccExportToDwgDgn.Source
{
	public partial class ExportCommand : ICommand
	{
        /// <summary>
        /// Static and replaced by every constructor call, so all static methods below work on the
        /// view model of the most recently constructed command.
        /// </summary>
        public static ExportViewModel _viewModel = null;
	    /// <summary>
	    /// Joins a color book name and a color name into the key looked up in DwgToDgnColors, e.g.
	    /// book "BookA" and color "Red" give "BookA|:Red".
	    /// </summary>
	    private const string MAPPING_SETUP_ITEM_NAME_SEPARATOR = "|:";
		/// <summary>
		/// Text of the DGN setups ini file read before export and written back after it; it stays
		/// empty when the file did not exist, and WriteDgnsetupsIniFile writes nothing for empty
		/// content.
		/// </summary>
		private static string _oldDgniniContent = string.Empty;
		public ExportCommand(ExportViewModel viewModel)
		{
			_viewModel = viewModel;
		}

		/// <summary>
		/// Raises CanExecuteChanged, with null sender and arguments, every time it is queried, and
		/// always reports the command as runnable.
		/// </summary>
		public bool CanExecute(object parameter)
		{
			if (CanExecuteChanged != null)
				CanExecuteChanged(null, null);
			return true;
		}

		public event EventHandler CanExecuteChanged;

		/// <summary>
		/// Runs the whole export. Exceptions from the loop are logged and not rethrown; the finally
		/// block always restores the ini file, stops the dialog closer, re-enables OK, reactivates
		/// the document and layout that were current before the run, closes the collected documents
		/// and deletes temporary DWG files.
		/// </summary>
		public void Execute(object parameter)
		{
		    if (_viewModel.ExportLayoutsForBind == null)
		        return;
			// With zero outputs the progress is shown as complete (value 1, "0 of 0") and the
			// method returns before any division by the total below.
			var iTotalOutputFilesNum = _viewModel.GetTotalOutputFileNum();
            if (0 == iTotalOutputFilesNum)
            {
                ExportViewModel.PregressInfo.Info1 = string.Format(Properties.Resources.ProgressingFileInfo, string.Empty);
                ExportViewModel.PregressInfo.Info2 = string.Format(Properties.Resources.ExportedFilesInfo, 0, 0);
                ExportViewModel.PregressInfo.ProgressValue = 1;
                ExportViewModel.PregressInfo.OKButtonIsEnabled = true;
				ExportViewModel.PregressInfo.CancelButtonIsEnabled = false;
                return;
            }
			// Held as a double so the progress ratio is a real division: 3 of 4 done gives 0.75
			// rather than the integer result 0.
			var dTotalOutputFilesNum = (double)iTotalOutputFilesNum;

			ExportViewModel.PregressInfo.ClearFailedFileList();

			// Saved so the finally block can return the user to the drawing and layout they were
			// on, because each export activates other documents and layouts.
			Document docSaved = AcApi.CurDoc;
			string layoutNameSaved = LayoutManager.Current.CurrentLayout;
			
			//Start a thread to find Acad dialogs head with "Alert - File in Use", "Save Drawing", "Browse for Folder", 
			//"Group Manager" and "Table Style" then press "Cancel" to close those dialogs.
			FindAndCloseAcadDialogs.Start();
			
			// The ini rewrite is needed only for the non-MicroStation converter; the same
			// condition in the finally block decides whether the saved text is restored.
			bool isExportToDgn = (_viewModel.SelectedExportFileType == ViewModelEnum.ExportFileType.ExDgn);
            if (isExportToDgn && !Utils.IsMicroStationInstalled)
                HandleDgnsetupsIniFileBeforeExport();

		    try
		    {
                Utils.WriteLog(string.Format("--- Export Start ---"));
		        // Cleared so that only documents opened during this run are closed at the end.
		        ExportViewModel.DocsShouldBeClosed.Clear();
		        double dExportedFilesNum = 0;
                
		        ExportViewModel.PregressInfo.Info1 = string.Format(Properties.Resources.ProgressingFileInfo, string.Empty);
		        ExportViewModel.PregressInfo.Info2 = string.Format(Properties.Resources.ExportedFilesInfo, dExportedFilesNum, dTotalOutputFilesNum);

		        // The failed-file list was cleared above, so this count starts at zero for each
		        // run.
		        var iFailCount = ExportViewModel.PregressInfo.ExportFailedFileListCount;
		        ExportViewModel.PregressInfo.Info3 = string.Format(Properties.Resources.ExportFailInfo, iFailCount);
		        ExportViewModel.PregressInfo.ErrorInfoIsVisible = (iFailCount > 0);

		        ExportViewModel.PregressInfo.OKButtonIsEnabled = false;
				ExportViewModel.PregressInfo.CancelButtonIsEnabled = true;

		        ExportViewModel.PregressInfo.ProgressValue = (dExportedFilesNum / dTotalOutputFilesNum);

		        foreach (var outputItem in _viewModel.ExportLayoutsForBind.ExportLayouts)
		        {
                    // Cancellation is checked between drawings here and between steps of each
                    // layout inside ExportOneDrawing.
                    if 
                        (_viewModel.CanceledByUser) 
                        break;
		            ExportOneDrawing(outputItem, dTotalOutputFilesNum, ref dExportedFilesNum);
		        }
		    }
		    catch (Exception ex)
		    {
		        Utils.WriteExceptionLog("ExportCommand.Execute", ex);
		    }
		    finally 
            {
				if (isExportToDgn && !Utils.IsMicroStationInstalled)
                    HandleDgnsetupsIniFileAfterExport();

				FindAndCloseAcadDialogs.Stop();
				ExportViewModel.PregressInfo.OKButtonIsEnabled = true;
				ExportViewModel.PregressInfo.CancelButtonIsEnabled = false;
                AcApi.SetCurDocument(docSaved);
                SwithLayout(layoutNameSaved);
                Utils.CloseDocumentsByFileNames(ExportViewModel.DocsShouldBeClosed);
                Utils.DeleteTempDwgFiles();
				Utils.WriteLog(string.Format("--- Export End ---"));
            }
        }

        /// <summary>
        /// Exports every checked layout of one drawing tree item. The counter passed by ref is
        /// advanced once per checked layout that reaches the export step, whether or not it then
        /// succeeds. Success of each layout is decided in its finally block solely by whether the
        /// destination file exists afterwards.
        /// </summary>
        private static void ExportOneDrawing(ExportTreeViewItem item, double dTotalOutputFilesNum, ref double dExportedFilesNum)
        {
	        var dest_file_name = string.Empty;
            try
            {
                // Only an explicit false returns here; the children are filtered one by one below
                // by IsChecked == true.
                if (item.IsChecked == false) return;
                var bCanOutput = false;
                var originalFileName = item.OriginalName;
                // Items whose original name is not a .dwg file are read from a DWG built from the
                // source folder and display name, e.g. SourceLocation "D:\Work" and DisplayName
                // "Site" give "D:\Work\Site.dwg".
                if (Path.GetExtension(originalFileName) != ".dwg") 
                    originalFileName = item.SourceLocation + "\\" + item.DisplayName + ".dwg";
                
                var layoutName = string.Empty;
                // Despite its name, bCanOutput set to true means "skip": the layout loop continues
                // past it. It is declared outside the loop and never reset, so once set, every
                // later layout of this drawing is skipped as well.
                if (!File.Exists(originalFileName)) bCanOutput = true;
                var iCount = item.Children.Count;
                for (int i = 0; i < iCount; i++)
                {
                    var subItem = item.Children[i];
                    if (subItem.IsChecked != true) continue;
                    // Start time for PrintTimeSpanLog after the DWG step.
                    var sw = new TimeSpan(DateTime.Now.Ticks);
                    try 
                    {
                        var dgn = (_viewModel.SelectedExportFileType == ViewModelEnum.ExportFileType.ExDgn);
                        layoutName = subItem.OriginalName;
                        // dest_file_name is the file whose existence marks success: the DWG path
                        // for DWG export, and the DGN path for DGN export, where the DWG is only
                        // the intermediate input.
                        var destDwgFile = _viewModel.GetDetinationDwgFileName(originalFileName, subItem.OriginalName);
                        dest_file_name = destDwgFile;
                        var destDgnFile = string.Empty;
                        if (dgn)
                        {
                            destDgnFile = _viewModel.GetDetinationDgnFileName(originalFileName, subItem.OriginalName);
                            dest_file_name = destDgnFile;
                        }
                        // An empty mapped name means this output is skipped. Any other mapped name
                        // replaces the destination, and the matching DWG or DGN path must follow
                        // it. Layouts that share a name hold an entry each, in their order (the
                        // name, then the name with "|", "||", ...): a layout takes the first, the
                        // others move up.
                        if (Utils.OriginalNameResolvedName_Map.ContainsKey(dest_file_name))
                        {
                            string resolved = Utils.OriginalNameResolvedName_Map[dest_file_name];
                            string key = dest_file_name;
                            // Shifts the entries for a repeated name up by one. E.g. with
                            // "a.dwg"→"x", "a.dwg|"→"y", "a.dwg||"→"": "a.dwg" becomes "y",
                            // "a.dwg|" becomes "", "a.dwg||" is removed, and this layout uses "x".
                            for (; Utils.OriginalNameResolvedName_Map.ContainsKey(key + "|"); key += "|")
                                Utils.OriginalNameResolvedName_Map[key] = Utils.OriginalNameResolvedName_Map[key + "|"];
                            Utils.OriginalNameResolvedName_Map.Remove(key);
                            // This continue comes before the counter is advanced, so a skipped
                            // output does not count as exported; the finally block below still
                            // runs.
                            if (resolved == string.Empty) continue;
                            dest_file_name = resolved;
                            if (dgn)
                            {
                                destDgnFile = dest_file_name;
                            }
                            else
                            {
                                destDwgFile = dest_file_name;
                            }
                        }
                        Utils.WriteLog(string.Format("[Exporting] Source file:{0}, LayoutName:{1}, Destination file:{2}", originalFileName, layoutName, dest_file_name));
                        ExportViewModel.PregressInfo.Info1 = string.Format(Properties.Resources.ProgressingFileInfo, Path.GetFileName(dest_file_name));
                        ExportViewModel.PregressInfo.Info2 = string.Format(Properties.Resources.ExportedFilesInfo, dExportedFilesNum, dTotalOutputFilesNum);
                        var iFailCount = ExportViewModel.PregressInfo.ExportFailedFileListCount;
                        ExportViewModel.PregressInfo.Info3 = string.Format(Properties.Resources.ExportFailInfo, iFailCount);
                        ExportViewModel.PregressInfo.ErrorInfoIsVisible = (iFailCount > 0);
                        ExportViewModel.PregressInfo.ProgressValue = (dExportedFilesNum / dTotalOutputFilesNum);
                        // Advanced before the export, so the progress set just above shows the
                        // outputs finished before this one, and the finally block shows the count
                        // including it.
                        dExportedFilesNum = dExportedFilesNum + 1;
                        // An open drawing with unsaved edits is saved under a new temporary name
                        // and that copy is opened, so the edits are exported without saving the
                        // user's file; otherwise the file on disk is copied and the copy opened.
                        // Either way handlingDocFileName ends up naming the temporary file the
                        // export reads.
                        var isDrawingOpened = AcApi.ActivateTheDrawingIfOpened(originalFileName);
                        var handlingDocFileName = originalFileName;
                        if (isDrawingOpened && Utils.IsCurrentDwgUnSaved())
                        {
                            handlingDocFileName = Utils.GetNotExistingTempDwgFile(originalFileName);
                            AcApi.SaveCurDocAs(handlingDocFileName);
                            if (!AcApi.OpenTheDrawingAndSetCurrent(handlingDocFileName))
                            {
                                bCanOutput = true;
                            }
                        }
                        else
                        {
							if (!OpenCopiedTempDwgFile(originalFileName, ref handlingDocFileName))
								bCanOutput = true;
						}
                        // Breaking out of the layout loop still runs this layout's finally block,
                        // which skips failure reporting when cancelled.
                        if (_viewModel.CanceledByUser)
                            break;
                        if (bCanOutput) continue;
                        //for Dwg
                        if (!Utils.FileWriteable(dest_file_name)) continue;
                        Utils.DeleteFile(dest_file_name);

                        // The settings value is cast straight to ExportSaveFormat; for DGN output
                        // through MicroStation the intermediate DWG is always saved as R2010.
                        var savedDwgFormat = (ExportSaveFormat)Properties.Settings.Default.DwgFileFormat;
						if (Utils.IsMicroStationInstalled && dgn)
							savedDwgFormat = ExportSaveFormat.FormatR2010;

                        //if destDwgFile unwritable
                        if (!Utils.FileWriteable(destDwgFile)) continue;
                        if (!Utils.CreateDirIfNotExists(destDwgFile)) continue;
						
						// The layout must be current before exporting because
						// ExportPaperLayoutToDwg exports whichever layout LayoutManager reports as
						// current.
						SwithLayout(layoutName);
				        if (_viewModel.CanceledByUser)
				            break;

                        // Stored statically because the command path carries no arguments;
                        // ExportOneLayoutToDwg reads and clears it.
                        Utils.ExportOneLayoutInfo = new ExportOneLayoutInfo(originalFileName, subItem.IsModelSpace, dgn, destDwgFile, handlingDocFileName, savedDwgFormat);
                        // Model space with parcels and every paper layout go through the sent
                        // command; only model space without parcels is exported in-process here.
                        if (subItem.IsModelSpace)
                        {
                            //if dwg file has parcels, then use s3Dapi to export it to avoid s3Dapi throwing exception "The dependent definitions failed to export."
                            var hc3dE_beforeEx = new HandleC3DEntBeforeExport(AcApi.CurDatabase);
                            if (hc3dE_beforeEx.HasParcel())
                                SendExportOneLayoutToDwgCmd();
                            //else, export it to dwg by aecobjexplode
                            else
                                ExportOneLayoutToDwg();
                        }
                        else
                        {
                            SendExportOneLayoutToDwgCmd();
                        }

                        if (_viewModel.CanceledByUser)
                            break;

                        Utils.PrintTimeSpanLog(sw);

                        // The DGN step runs only if the DWG step produced the intermediate file.
                        if (dgn && File.Exists(destDwgFile))
                        {
                            Utils.WriteLog(string.Format("[Exporting to DGN]"));
                            var swDgn = new TimeSpan(DateTime.Now.Ticks);
                            if (!Utils.CreateDirIfNotExists(destDgnFile)) continue;

                            ExportToDgn(destDwgFile, destDgnFile);

                            Utils.PrintTimeSpanLog(swDgn);
                        }
                    }
                    catch (System.Exception ex_1)
                    {
                        Utils.WriteExceptionLog("export one target file", ex_1);
                    }
                    finally
                    {
                        try
                        {
                            // Failures are not recorded when the user cancelled, so an interrupted
                            // output is not listed as failed.
                            if (!string.IsNullOrEmpty(dest_file_name))
                            {
                                if (File.Exists(dest_file_name))
                                {
                                    Utils.WriteLog(string.Format("[Export OK] Source file:{0}, LayoutName:{1}, Destination file:{2}", originalFileName, layoutName, dest_file_name));
                                }
                                else if (!_viewModel.CanceledByUser)
                                {
                                    ExportViewModel.PregressInfo.AddFailedFile(dest_file_name);
                                    Utils.WriteLog(string.Format("[Export  fail] Source file:{0}, LayoutName:{1}, Destination file:{2}", originalFileName, layoutName, dest_file_name));
                                }
                            }
                            ExportViewModel.PregressInfo.Info2 = string.Format(Properties.Resources.ExportedFilesInfo, dExportedFilesNum, dTotalOutputFilesNum);
                            var iFailCount = ExportViewModel.PregressInfo.ExportFailedFileListCount;
                            ExportViewModel.PregressInfo.Info3 = string.Format(Properties.Resources.ExportFailInfo, iFailCount);
                            ExportViewModel.PregressInfo.ErrorInfoIsVisible = (iFailCount > 0);

                            ExportViewModel.PregressInfo.ProgressValue = (dExportedFilesNum / dTotalOutputFilesNum);

                            // Documents and temporary DWGs are cleaned up after each layout, not
                            // just at the end of the run, so opened copies do not pile up across
                            // layouts.
                            Utils.CloseDocumentsByFileNames(ExportViewModel.DocsShouldBeClosed);
                            Utils.DeleteTempDwgFiles();
                        }
                        catch (System.Exception ex_2)
                        {
                            Utils.WriteExceptionLog("finally in export one drawing", ex_2);
                        }
                    }
                }
            }
            catch(System.Exception ex)
            {
                Utils.WriteExceptionLog("export one drawing", ex);
            }
        }

		/// <summary>
		/// Raises the Utils.ExportingOneLayoutToDwg flag and submits _EXPORTC3DDRAWING to the
		/// current document through COM; the trailing newline ends the command. With no current
		/// document nothing is sent, but the flag stays set.
		/// </summary>
		public static void SendExportOneLayoutToDwgCmd()
		{
			Utils.ExportingOneLayoutToDwg = true;
			var doc = AcApi.CurDoc;
            if(doc != null) 
                ((IAcadDocument)doc.GetAcadDocument()).SendCommand("_EXPORTC3DDRAWING\n");
		}

		/// <summary>
		/// Performs one pending layout export from Utils.ExportOneLayoutInfo. The info is cleared
		/// before exporting, so a second call without new info returns false. Model space returns
		/// false when no DWG results; the paper layout result of ExportPaperLayoutToDwg is not
		/// checked and true is returned.
		/// </summary>
		public static bool ExportOneLayoutToDwg()
		{
			if (Utils.ExportOneLayoutInfo == null) return false;
			var originalFileName = Utils.ExportOneLayoutInfo._originalFileName;
			var isModelSpace     = Utils.ExportOneLayoutInfo._isModelSpace;
			var isExportedToDgn  = Utils.ExportOneLayoutInfo._isExportedToDgn;
			var destDwgFile      = Utils.ExportOneLayoutInfo._destDwgFile;
			var handlingDocFileName = Utils.ExportOneLayoutInfo._handlingDocFileName;
			var savedDwgFormat   = Utils.ExportOneLayoutInfo._savedDwgFormat;
			Utils.ExportOneLayoutInfo = null;

			if (isModelSpace)
			{
				ExportModelSpaceToDwg(originalFileName, handlingDocFileName, destDwgFile, savedDwgFormat);

				if (!File.Exists(destDwgFile))
					return false;

				//Set UCS is ugly. It needs many ways to handle different situations.
				if (!isExportedToDgn)
					SetUCS(destDwgFile);
			}
			else
			{
				// The cast maps ExportSaveFormat to DwgVersion by underlying integer value.
				ExportPaperLayoutToDwg(destDwgFile, (ViewModelEnum.DwgVersion)savedDwgFormat);
            }
			return true;
		}

		/// <summary>
		/// Reset first so the text of an earlier run is never restored when the file is now
		/// missing; then the current text is kept and the export section is replaced.
		/// </summary>
		private void HandleDgnsetupsIniFileBeforeExport()
		{
			//save the old dgnsetups.ini's content for reversion, then writing new contentInifile
			_oldDgniniContent = string.Empty;
			try
			{
				var dgnMappingFilePath = Utils.GetDgnMappingFilePath();
				if (File.Exists(dgnMappingFilePath))
				{
					// OpenText detects a byte-order mark, so the UTF-16 text written by
					// WriteDgnsetupsIniFile is read back correctly.
					var sr = File.OpenText(dgnMappingFilePath);
					_oldDgniniContent = sr.ReadToEnd();
					sr.Close();
				}
				WriteTheDgnsetupsIniFileByReplaceExportSection();
            }
            catch (Exception ex)
            {
                Utils.WriteExceptionLog("HandleDgnsetupsIniFileBeforeExport", ex);
            }
		}

		/// <summary>
		/// Builds the [EXPORTSECTION] block from the current export settings plus fixed values and
		/// splices it into the saved ini text. Each line ends with a newline, so the following
		/// section header starts on its own line.
		/// </summary>
		private static void WriteTheDgnsetupsIniFileByReplaceExportSection()
		{
			var vm = new ExportSettingsViewModel();
			try
			{
				var sb = string.Empty;
				sb = sb + "[EXPORTSECTION]" + Environment.NewLine;
				sb = sb + "ExistingXRefOperation=0" + Environment.NewLine;
				sb = sb + "ExportDgnUnderlay=1" + Environment.NewLine;
                if (vm.SelectedDgnConversionUnits == ViewModelEnum.DgnConversionUnits.Master)
                {
                    sb = sb + "IsMasterUnits=1" + Environment.NewLine;
                }
				else
				{
					sb = sb + "IsMasterUnits=0" + Environment.NewLine;
				}
				sb = sb + "MappingSetupName=" + vm.SelectedDgnMappingSetup + Environment.NewLine;
				sb = sb + "SeedFileName=" + vm.SeedFile + Environment.NewLine;
				sb = sb + "TranslationOption=2" + Environment.NewLine;

				WriteDgnsetupsIniFile(GetContentByReplaceExportSection(sb));
			}
			catch(Exception ex)
			{
				Utils.WriteExceptionLog("WriteTheDgnsetupsIniFile", ex);
			}
		}

		/// <summary>
		/// Replaces the text from "[EXPORTSECTION]" up to the next "[" with the new block. E.g.
		/// "[A]…[EXPORTSECTION]k=v…[B]y=2" keeps "[A]…" and "[B]y=2" around the new block. With no
		/// such section, including empty saved text, only the new block is returned; if the section
		/// is last, nothing follows the new block.
		/// </summary>
		private static string GetContentByReplaceExportSection(string contentForExportSection)
		{
			var oldContent = _oldDgniniContent;
			try
			{
				var idxStart = oldContent.IndexOf("[EXPORTSECTION]");
				if (idxStart < 0)
					return contentForExportSection;

				var contentInifile = oldContent.Substring(0, idxStart);
				var contentLeftUnexportSection = string.Empty;
				var idxEnd = oldContent.IndexOf("[", idxStart + "[EXPORTSECTION]".Length);
				// The search starts after the section header, so a found index is always above
				// zero and -1 means the section runs to the end.
				if (idxEnd > 0)
					contentLeftUnexportSection = oldContent.Substring(idxEnd);

				return (contentInifile + contentForExportSection + contentLeftUnexportSection);
        	}
			catch(Exception ex)
			{
				Utils.WriteExceptionLog("GetContentByReplaceExportSection", ex);
				return contentForExportSection;
			}
		}

		/// <summary>
		/// Writes back the text saved before export; empty saved text writes nothing and leaves the
		/// replaced content in place.
		/// </summary>
		private void HandleDgnsetupsIniFileAfterExport()
		{
			WriteDgnsetupsIniFile(_oldDgniniContent);
		}

        /// <summary>
        /// FileMode.Create creates or truncates the mapping file and the text is written as UTF-16;
        /// null or empty content leaves the file untouched, and write errors are only logged.
        /// </summary>
        private static void WriteDgnsetupsIniFile(string contentInifile)
        {
            if (string.IsNullOrEmpty(contentInifile)) return;
            try
            {
                var fs = new FileStream(Utils.GetDgnMappingFilePath(), FileMode.Create, FileAccess.Write);
                var sw = new StreamWriter(fs, Encoding.Unicode);
                sw.Write(contentInifile);
                sw.Close();
                fs.Close();
            }
            catch (Exception ex)
            {
                Utils.WriteExceptionLog("WriteDgnsetupsIniFile", ex);
            }
        }

		/// <summary>
		/// Produces the final DWG. With no database, the converter's temporary file is copied to
		/// the destination. With a database holding Civil entities, its drawing is made current in
		/// model space and its objects are wblocked to a new file in the chosen format; otherwise
		/// its file on disk is copied.
		/// </summary>
		private static void CopyToDwgFile(Database db, string tempDwgFileBeforeFinal, string destDwgFile, ExportSaveFormat savedDwgFormat)
		{
			if (db == null)
			{
				if(File.Exists(tempDwgFileBeforeFinal))
					CopyFile(tempDwgFileBeforeFinal, ref destDwgFile);
				else
					Utils.WriteLog("!Exception - DeleteCivilEntIfExistsForCurDoc db is null.");
				return;
			}

			if(Utils.DbHasCivilEntities(db))
			{
				if (!AcApi.ActivateTheDrawingIfOpened(db.Filename))
				{
					AcApi.OpenTheDrawingAndSetCurrent(db.Filename);
					Utils.SwitchCurDocToModelSpace();
				}
				Utils.WblockObjectsToNewDb(destDwgFile, savedDwgFormat);
			}
			else
			{
				CopyFile(db.Filename, ref destDwgFile);
			}
		}

		/// <summary>
		/// Copies with overwrite, clears read-only on the copy so later deletes and overwrites
		/// succeed, and returns the copy's full path through destDwgFile. On failure it only logs
		/// and leaves destDwgFile unchanged; callers check File.Exists.
		/// </summary>
		private static void CopyFile(string sourceDwgFile, ref string destDwgFile)
		{
			try
			{
				var info1 = new System.IO.FileInfo(sourceDwgFile);
				var info2 = info1.CopyTo(destDwgFile, true);
				info2.IsReadOnly = false;
				destDwgFile = info2.FullName;
			}
			catch(Exception ex)
			{
				Utils.WriteExceptionLog("CopyFile", ex);
			}
		}

        /// <summary>
        /// Two routes to model space DWG. First the Civil entities are classified, catchments with
        /// COGO points get a pre-export step, and unless there are intersections the handling file
        /// is converted into a fresh temporary DWG. If no temporary file results, the current
        /// drawing is processed with the aecobjexplode route instead. The finally block copies
        /// whichever result exists, even after the early returns, unless the user cancelled.
        /// </summary>
        private static bool ExportModelSpaceToDwg(string originalFileName, string handlingDocFileName, string destDwgFile, ExportSaveFormat savedDwgFormat)
        {
			Database tempDatabase = null;
			var tempDwgFileBeforeFinal = string.Empty;
            try
            {
                var db_saved = AcApi.CurDatabase;
				var hc3dE_beforeEx = new HandleC3DEntBeforeExport(AcApi.CurDatabase);
				try
				{
					var evtToHandlebeforeEx = hc3dE_beforeEx.GetEnitiesType();
					if(evtToHandlebeforeEx == HandleC3DEntBeforeExport.C3DEntitiesType.HasCatchmentAndCogoPoint)
					{
						Utils.SwitchCurDocToModelSpace();
						// Switching to model space can change the current database, so the
						// existing handler is reused only if the database is still the same;
						// otherwise a new one is built on the current database.
						if(db_saved == AcApi.CurDatabase)
							hc3dE_beforeEx.DoExport();
						else
							new HandleC3DEntBeforeExport(AcApi.CurDatabase).DoExport();
					}

					// With intersections the converter is not run, so no temporary file exists and
					// the aecobjexplode route below is taken.
					if(evtToHandlebeforeEx != HandleC3DEntBeforeExport.C3DEntitiesType.HasIntersection)
					{
						Utils.SwitchCurDocToModelSpace();
						//Use open the temp copied dwg file to avoid ErrorStatus.DestinationObjectAlreadyExists, maybe exists some bugs related with Autodesk.Civil
						tempDwgFileBeforeFinal = Utils.GetNotExistingTempDwgFile(originalFileName);
						string xerrorFilesInfo;
						ObjectExploder.ConvertC3DToACAD(handlingDocFileName, tempDwgFileBeforeFinal, _viewModel.SelectedXrefOption, savedDwgFormat, out xerrorFilesInfo);
					}
				}
				catch(Exception ex)
				{
					Utils.WriteExceptionLog("ExportCommand.ExportModelSpace", ex);
				}

				if (File.Exists(tempDwgFileBeforeFinal))
				{
					if (_viewModel.CanceledByUser)
						return false;
					// Null tells CopyToDwgFile to copy the converter's temporary file.
					tempDatabase = null;
				}
				else
				{
					//for old exported files
					Utils.WriteLog("*** Use the aecobjexplode command to export " + destDwgFile);
					try
					{
						Utils.SwitchCurDocToModelSpace();
						ObjectExploder.ReadUCSForCurDoc();

						// Xrefs are handled here by the selected option, which is why
						// DoAecObjExport below is always called with Ignore.
						if (_viewModel.SelectedXrefOption != ViewModelEnum.XREFOption.Ignore && Utils.HasXref(AcApi.CurDoc))
						{
						    Utils.HandleXrefs(_viewModel.SelectedXrefOption);
						}

						if(db_saved == AcApi.CurDatabase)
							hc3dE_beforeEx.DoExport();
						else
							new HandleC3DEntBeforeExport(AcApi.CurDatabase).DoExport();

						OldExAecObj.DoAecObjExport(ViewModelEnum.XREFOption.Ignore);

						if (_viewModel.CanceledByUser)
							return false;

						// The processed current database is handed to CopyToDwgFile in the finally
						// block.
						tempDatabase = AcApi.CurDatabase;
					}
					catch (Exception ex)
					{
						Utils.WriteExceptionLog("use the aecobjexplode command", ex);    
						return false;
					}
				}
			}
			catch (Exception ex)
            {
                Utils.WriteExceptionLog("use the aecobjexplode command", ex);    
                return false;
            }
			finally
			{
                if (!_viewModel.CanceledByUser)
				    CopyToDwgFile(tempDatabase, tempDwgFileBeforeFinal, destDwgFile, savedDwgFormat);
            }

			// Success is judged only by the destination file existing.
			return File.Exists(destDwgFile);
        }

		/// <summary>
		/// Only when ObjectExploder reports a UCS is needed: the exported file is activated or
		/// opened, and the UCS is applied and saved only after a case-insensitive check confirms
		/// the current database is that file, so no other drawing is changed if opening failed.
		/// </summary>
		private static void SetUCS(string dwgFile)
		{
			if (File.Exists(dwgFile) && ObjectExploder.IsSetUCSNeeded())
			{
				if (!AcApi.ActivateTheDrawingIfOpened(dwgFile))
				{
					AcApi.OpenTheDrawingAndSetCurrent(dwgFile);
				}
				if ((AcApi.CurDatabase != null) && (string.Compare(AcApi.CurDatabase.Filename, dwgFile, true) == 0))
				{
					Utils.SwitchCurDocToModelSpace();
					ObjectExploder.SetUCSToCurDoc();
					AcApi.SaveCurDoc();
				}
			}
        }

		/// <summary>
		/// Copies the original to a new temporary name and opens it; handlingDocFileName is changed
		/// only on success and keeps the original path when the copy or the open fails.
		/// </summary>
		private static bool OpenCopiedTempDwgFile(string originalFileName, ref string handlingDocFileName)
		{
			var tempDwgFile = Utils.GetNotExistingTempDwgFile(originalFileName);
			CopyFile(originalFileName, ref tempDwgFile);
			if (!File.Exists(tempDwgFile)) return false;

			if(!AcApi.OpenTheDrawingAndSetCurrent(tempDwgFile))
				return false;

			handlingDocFileName = tempDwgFile;
			return true;
		}

		/// <summary>
		/// False for a null, invalid or unwritable DGN path.
		/// </summary>
		private static bool CheckExportToDgnFiles(string toDgnFile)
		{
            if (toDgnFile == null || !Utils.IsValidFile(toDgnFile))
                return false;
            if (Utils.FileNotWriteable(toDgnFile))
                return false;
			return true;
		}

		/// <summary>
		/// Returns the first setup whose name equals the given one exactly, with case-sensitive
		/// comparison, or null when none matches.
		/// </summary>
		private static DgnMappingSetup GetSelectedDgnMappingSetup(string SelectedDgnMappingSetup)
		{
			foreach (var dgnMappingSetup in DgnSetupsIniFile.GlobalDgnSetupsIniFile._dgnMappingSetups)
			{
				if (dgnMappingSetup.Name == SelectedDgnMappingSetup)
					return dgnMappingSetup;
			}
			return null;
		}

		/// <summary>
		/// Replaces a color-book color with the ACI index mapped for "book|:color". If the book or
		/// color name is empty the key becomes the empty string, so an empty-key entry applies to
		/// all such colors. A mapped value that short.Parse rejects throws, is logged, and leaves
		/// the color unchanged.
		/// </summary>
		private static void RemapAutoCADColorbookToColorindexForEntity(DgnMappingSetup dgnMappingSelected, Entity entity)
		{
			try
			{
				if (null != dgnMappingSelected && null != entity)
				{
					var srcColorBookName   = entity.Color.BookName;
					var srcColorName 	   = entity.Color.ColorName;
					var srcColorBookAndName= srcColorBookName + MAPPING_SETUP_ITEM_NAME_SEPARATOR + srcColorName;
					if(string.IsNullOrEmpty(srcColorBookName) || string.IsNullOrEmpty(srcColorName))
						srcColorBookAndName = string.Empty;

					if(dgnMappingSelected.DwgToDgnColors.ContainsKey(srcColorBookAndName))
					{
						entity.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, short.Parse(dgnMappingSelected.DwgToDgnColors[srcColorBookAndName]));
					}
				}
			}
			catch (Exception ex)
			{
				Utils.WriteExceptionLog("Remap AutoCADColorbookToColorindex ForEntity", ex);
			}
		}

		/// <summary>
		/// Same remapping as for entities, applied to a layer's color.
		/// </summary>
		private static void RemapAutoCADColorbookToColorindexForLayerTableRecord(DgnMappingSetup dgnMappingSelected, LayerTableRecord entity)
		{
			try
			{
				if (null != dgnMappingSelected && null != entity)
				{
					var srcColorBookName   = entity.Color.BookName;
					var srcColorName 	   = entity.Color.ColorName;
					var srcColorBookAndName= srcColorBookName + MAPPING_SETUP_ITEM_NAME_SEPARATOR + srcColorName;
					if(string.IsNullOrEmpty(srcColorBookName) || string.IsNullOrEmpty(srcColorName))
						srcColorBookAndName = string.Empty;

					if(dgnMappingSelected.DwgToDgnColors.ContainsKey(srcColorBookAndName))
					{
						entity.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, short.Parse(dgnMappingSelected.DwgToDgnColors[srcColorBookAndName]));
					}
				}
			}
			catch (Exception ex)
			{
				Utils.WriteExceptionLog("RemapAutoCADColorbookToColorindexForLayerTableRecord", ex);
			}
		}

        /// <summary>
        /// Acts only on color-book colors. UseAcadColorIndex converts to the ACI index, leaving the
        /// color unchanged if that throws; UseRgbColor converts to the same red, green and blue
        /// values; UseAcadColorBookColor and any other option keep the book color.
        /// </summary>
        private static void HandleColorBookForLayerTableRecord<T>(ViewModelEnum.AcadColorBookRemapOption iAcadColorBookRemapOption, T dbObj) where T : LayerTableRecord
        {
			if (!dbObj.Color.HasBookName)return;
            switch (iAcadColorBookRemapOption)
            {
                case ViewModelEnum.AcadColorBookRemapOption.UseAcadColorIndex:
                    try
                    {
                        dbObj.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, dbObj.Color.ColorIndex);
                    }
					catch
					{
					}
                    break;
                case ViewModelEnum.AcadColorBookRemapOption.UseRgbColor:
                    dbObj.Color = Autodesk.AutoCAD.Colors.Color.FromRgb(dbObj.Color.ColorValue.R, dbObj.Color.ColorValue.G, dbObj.Color.ColorValue.B);
                    break;
                case ViewModelEnum.AcadColorBookRemapOption.UseAcadColorBookColor:
                default:
                    break;
            }
        }

        /// <summary>
        /// Same conversion as for layers; setEntityToRgbColor is only ever set to true, in the RGB
        /// case, and never back to false, so a caller reusing one flag learns whether any entity
        /// was converted.
        /// </summary>
        private static void HandleColorBookForEntity(ViewModelEnum.AcadColorBookRemapOption iAcadColorBookRemapOption, Entity dbObj, ref bool setEntityToRgbColor)
		{
			if(!dbObj.Color.HasBookName)return;
			switch (iAcadColorBookRemapOption)
			{
			    case ViewModelEnum.AcadColorBookRemapOption.UseAcadColorIndex:
			        try
			        {
			            dbObj.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, dbObj.Color.ColorIndex);
			        }
			        catch
			        {
			        }
			        break;
			    case ViewModelEnum.AcadColorBookRemapOption.UseRgbColor:
			        setEntityToRgbColor = true;
			        dbObj.Color = Autodesk.AutoCAD.Colors.Color.FromRgb(dbObj.Color.ColorValue.R, dbObj.Color.ColorValue.G, dbObj.Color.ColorValue.B);
			        break;
			    case ViewModelEnum.AcadColorBookRemapOption.UseAcadColorBookColor:
			    default:
			        break;
			}
		}

		/// <summary>
		/// Returns without output if the DGN path fails its checks or the DWG is missing. With
		/// MicroStation, a prepared copy from assignObjectPropsBeforeExToDgn replaces the input
		/// when it exists; otherwise the converter uses the seed file, the mapping ini rewritten
		/// before export, and the selected version as an integer.
		/// </summary>
		private static void ExportToDgn(string fromDwgFile, string toDgnFile)
		{
			if(!CheckExportToDgnFiles(toDgnFile))
				return;
			if(File.Exists(fromDwgFile))
			{
				var vm = new ExportSettingsViewModel();
				if (Utils.IsMicroStationInstalled)
				{
					var toFileName = string.Empty;
					assignObjectPropsBeforeExToDgn(fromDwgFile, vm.ReplaceByLayerPropertiesWithLayerProperties, vm.RemapColorBookToIndexChecked, vm.SelectedDgnMappingSetup, out toFileName);
					if (!string.IsNullOrEmpty(toFileName) && File.Exists(toFileName))
						fromDwgFile = toFileName;
					ExportToDgnByMicrostationAPI(fromDwgFile, toDgnFile);
				}
				else
				{
					var dgnMappingFilePath = Utils.GetDgnMappingFilePath();
					ObjectExploder.ConvertDwgToDgn(fromDwgFile, toDgnFile, 
						vm.SeedFile, dgnMappingFilePath, (int)vm.SelectedDgnVersion);
				}
			}
		}

        /// <summary>
        /// Converts through MicroStation automation: sets the seed variable, opens the DWG
        /// read-only, adds the DWS settings file and remapping CSV when set, saves as V7 or V8, and
        /// quits. When the user configuration is not "autodesk" and an autodesk.ucf sits beside it,
        /// the default user cfg is rewritten to that user name first and its original lines are
        /// written back at the end.
        /// </summary>
        private static void ExportToDgnByMicrostationAPI(string fromDwgFile, string toDgnFile)
        {
            if (_viewModel.CanceledByUser) 
                return;
            var oldConfigCfg = new List<string>();
            var cfgFile = string.Empty;
            var needRecover = false;
	        var vm = new ExportSettingsViewModel();
            var msApi = new MsApi();
            if (msApi.pApp == null) 
                return;

			try
			{
                var cfigFile = msApi.pApp.ActiveWorkspace.ConfigurationVariableValue("_USTN_USERCFG", true);
                if (File.Exists(cfigFile))
                {
                    if (Path.GetFileNameWithoutExtension(cfigFile).ToLower() != "autodesk" && 
                        File.Exists(Path.GetDirectoryName(cfigFile) + "\\autodesk.ucf"))
                    {
                        var userDefaultConfigFile = msApi.pApp.ActiveWorkspace.ConfigurationVariableValue("_USTN_DEFAULTUSER_CFG_FILE", true);
                        cfgFile = msApi.pApp.ActiveWorkspace.ConfigurationVariableValue("_USTN_HOMEPREFS", true) + userDefaultConfigFile + ".cfg";
                        if (File.Exists(cfgFile))
                        {
							// MicroStation is quit before the cfg file is rewritten, and a new
							// MsApi is created afterwards.
							Utils.QuitMicroStation(msApi, true);

                            var linesToWrite = new List<string>();
                            foreach (var line in File.ReadLines(cfgFile))
                            {
                                oldConfigCfg.Add(line);
                                if (line.StartsWith("_USTN_USERNAME"))
                                {
                                    linesToWrite.Add(string.Format("_USTN_USERNAME = {0}", "autodesk"));
                                }
                                else
                                {
                                    linesToWrite.Add(line);
                                }
                            }
                            try
                            {
                                File.WriteAllLines(cfgFile, linesToWrite);
                            }
                            catch
                            {
                            }
                            needRecover = true;
                            msApi = new MsApi();
                        }
                    }
                }

                if (msApi.pApp == null) 
                    return;
                msApi.pApp.ActiveWorkspace.AddConfigurationVariable("MS_TRANSEED", vm.SeedFile);
                msApi.pApp.OpenDesignFile(fromDwgFile, true, Bentley.Interop.MicroStationDGN.MsdV7Action.msdV7ActionReadOnly);
                if (!string.IsNullOrEmpty(vm.DwsFile) && File.Exists(vm.DwsFile))
                    msApi.pApp.ActiveWorkspace.AddConfigurationVariable("MS_DWGSETTINGSFILE", vm.DwsFile);

                if (vm.UseRemappingFile)
                {
                    try
                    {
                        msApi.pApp.ActiveWorkspace.AddConfigurationVariable("MS_REMAP_CSVFILE", vm.RemappingFile);
                        msApi.pApp.SetCExpressionValue("g_remapOptions.destV8.remapLevels"   , 1, "REMAP");
                        msApi.pApp.SetCExpressionValue("g_remapOptions.destV8.remapLineStyles"   , 1, "REMAP");
                        msApi.pApp.SetCExpressionValue("g_remapOptions.destV8.remapColors"   , 1, "REMAP");
                        msApi.pApp.SetCExpressionValue("g_remapOptions.destV8.remapWeights"   , 1, "REMAP");
                        msApi.pApp.SetCExpressionValue("g_remapOptions.destV8.remapFonts", 1, "REMAP");
                    }
                    catch (Exception ex)
                    {
                        Utils.WriteExceptionLog("msApi.pApp.SetCExpressionValue", ex);
                    }
                }
                // V7 only when the selected version's integer equals V7's; every other selection
                // saves as V8.
                msApi.pApp.ActiveDesignFile.SaveAs(toDgnFile, true, (int)vm.SelectedDgnVersion == (int)ViewModelEnum.DgnVersion.V7 ? 
                    Bentley.Interop.MicroStationDGN.MsdDesignFileFormat.msdDesignFileFormatV7 : Bentley.Interop.MicroStationDGN.MsdDesignFileFormat.msdDesignFileFormatV8);

                Utils.QuitMicroStation(msApi, true);
            }
            catch (Exception ex)
            {
                Utils.WriteExceptionLog("ExportToDgnByMicrostationAPI", ex);
				Utils.QuitMicroStation(msApi, true);
            }
            // The cfg is restored only when it was rewritten and its original lines were captured;
            // write errors are ignored.
            if (needRecover && oldConfigCfg.Count > 0 && !string.IsNullOrEmpty(cfgFile) && File.Exists(cfgFile))
            {
                try
                {
                    File.WriteAllLines(cfgFile, oldConfigCfg);
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// Exports the current layout, after binding its resolved xrefs, into a new database and
        /// saves it as filePath in the given version. It returns false for an unwritable path, a
        /// folder that cannot be created, or any exception, and otherwise returns what SaveToDwg
        /// returns.
        /// </summary>
        internal static bool ExportPaperLayoutToDwg(string filePath, ViewModelEnum.DwgVersion version)
        {
            bool bRet = false;
            try
            {
                if(Utils.FileNotWriteable(filePath)) return false;
                if (!Utils.CreateDirIfNotExists(filePath)) return false;

                var savedLayout = LayoutManager.Current.CurrentLayout;
                // The document is locked because binding xrefs and exporting modify the database.
                using (AcApi.CurDoc.LockDocument())
                {
                    BindAndInsertAllXrefs(AcApi.CurDatabase);
                    bRet = Utils.SaveToDwg(Engine.Instance().ExportLayout(LayoutManager.Current.GetLayoutId(savedLayout)), 
                        filePath, version);
                }
            }
            catch (System.Exception ex)
            {
                Utils.WriteExceptionLog(string.Format("ExportPaperLayoutToDwg file is {0}", filePath), ex);
                return false;
            }
            return bRet;
        }

		/// <summary>
		/// Collects every xref node that is resolved and whose block record is present, not erased
		/// and itself resolved, then binds them in one call with insertBind true, which inserts
		/// rather than binds. The transaction only reads, and errors from binding are logged and
		/// ignored.
		/// </summary>
		internal static void BindAndInsertAllXrefs(Database db)
		{
			var xGraph = db.GetHostDwgXrefGraph(false);

			using (var ids = new ObjectIdCollection())
			{
				using (var tr = db.TransactionManager.StartTransaction())
				{
					for (var g = 0; g < xGraph.NumNodes; g++)
					{
						var xNode = xGraph.GetXrefNode(g);
						if (xNode.XrefStatus == XrefStatus.Resolved)
						{
							var btrId = xNode.BlockTableRecordId;
							if ((!btrId.IsNull) && (!btrId.IsErased))
							{
								var btr = tr.GetObject(btrId, 
									OpenMode.ForRead) as BlockTableRecord;
								if (btr != null && btr.XrefStatus == XrefStatus.Resolved)
								{
									ids.Add(btrId);
								}
							}
						}
					}

					tr.Commit();
				}
				try
				{
					if (ids.Count > 0)
					{
						db.BindXrefs(ids, true);
                    }
                }
				catch (Exception ex)
                {
                    Utils.WriteLog(string.Format(@"!Exception here - BindInsertAllXrefs is reasonable:{0}",ex.Message));
                }                
			}
		}

		/// <summary>
		/// Switches layouts only when the name differs, ignoring case, and locks the document for
		/// the change.
		/// </summary>
		private static void SwithLayout(string layoutName)
		{
			if (string.Compare(LayoutManager.Current.CurrentLayout, layoutName, true) != 0)
			{
				using (AcApi.CurDoc.LockDocument())
				{
					LayoutManager.Current.CurrentLayout = layoutName;
				}
			}
		}
	}
}
