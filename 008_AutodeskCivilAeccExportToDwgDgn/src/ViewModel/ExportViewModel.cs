/*
 * Backs the export dialog. It holds the output type, xref handling, source and destination folders
 * and the file name prefix and suffix, loads and saves them through the application settings, and
 * turns them into output paths per layout. The layout tree comes from the open drawing or from a
 * scan of the source folder through Utils. That tree is kept as ExportLayoutsRawData and copied
 * into ExportLayoutsForBind, which the view binds to and the file count reads. Folder and flag
 * setters rebuild the tree, and IncludeSheets rebuilds the copy. The constructor fills the option
 * lists before LoadSettings, then links the static PregressInfo to this instance.
 */
using System;
using System.Collections.Generic;
using System.Windows.Input;
using System.IO;
using System.Windows.Forms;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.Publishing;
using Autodesk.Civil.AeccExportToDwgDgn.Properties;
using Autodesk.Civil.AeccExportToDwgDgn.Source;
using Autodesk.Civil.AeccExportToDwgDgn.Controls;
using Autodesk.Civil.AeccExportToDwgDgn.Controls.Tree;

namespace Autodesk.Civil.AeccExportToDwgDgn.ViewModel
{
    public class ExportViewModel : ViewModelBase
    {
        #region ShareData Members
        /// <summary>
        /// Static, so every ExportViewModel shares one progress model; each constructor re-links it
        /// to itself through Reset.
        /// </summary>
        static ProgressViewModel _pregressInfo = new ProgressViewModel();

        /// <summary>
        /// Static, so its contents outlive any single dialog instance until it is cleared.
        /// </summary>
        public static System.Collections.Generic.List<string> DocsShouldBeClosed = new System.Collections.Generic.List<string>();
        #endregion

        #region Construct Methods
        public ExportViewModel()
        {
            // The option lists are filled before LoadSettings runs; the selection made here is
            // only a default that the saved settings replace.
            ItemsSourceExportFileType exportFileTypes = new ItemsSourceExportFileType();
            ItemsExportFileType = exportFileTypes;
            SelectedExportFileType = ViewModelEnum.ExportFileType.ExAutoCAD;
            exportFileTypes.Append(Autodesk.Civil.AeccExportToDwgDgn.Properties.Resources.ExportFileTypeDWG, ViewModelEnum.ExportFileType.ExAutoCAD);
            exportFileTypes.Append(Autodesk.Civil.AeccExportToDwgDgn.Properties.Resources.ExportFileTypeDGN, ViewModelEnum.ExportFileType.ExDgn);

            ItemsSourceXrefOption xrefOptions = new ItemsSourceXrefOption();
            ItemsXrefOption = xrefOptions;
            // Bind is also the field initializer's default, and LoadSettings replaces it with the
            // saved value; UseAecOption is never offered in this list.
            SelectedXrefOption = ViewModelEnum.XREFOption.Bind;
            xrefOptions.Append(Autodesk.Civil.AeccExportToDwgDgn.Properties.Resources.XrefOptionIgnore, ViewModelEnum.XREFOption.Ignore);
            xrefOptions.Append(Autodesk.Civil.AeccExportToDwgDgn.Properties.Resources.XrefOptionBind, ViewModelEnum.XREFOption.Bind);
            xrefOptions.Append(Autodesk.Civil.AeccExportToDwgDgn.Properties.Resources.XrefOptionBindAndExplode, ViewModelEnum.XREFOption.BindExplode);
            xrefOptions.Append(Autodesk.Civil.AeccExportToDwgDgn.Properties.Resources.XrefOptionBindAndInsert, ViewModelEnum.XREFOption.BindInsert);
            xrefOptions.Append(Autodesk.Civil.AeccExportToDwgDgn.Properties.Resources.XrefOptionBindInsertAndExplode, ViewModelEnum.XREFOption.BindInsertExplode);
            xrefOptions.Append(Autodesk.Civil.AeccExportToDwgDgn.Properties.Resources.XrefOptionDetach, ViewModelEnum.XREFOption.Detach);

            // The tree is not built while the nullable flags are still null, so within
            // LoadSettings the first real BuildLayouts call happens when IncludeSubFolders, the
            // last of the three flags, is assigned.
            LoadSettings();
            // Links the shared progress model to this instance and clears its cancel flag, which
            // in turn resets CanceledByUser here.
            PregressInfo.Reset(this);
        }

        #endregion

        public static ProgressViewModel PregressInfo
        {
            get { return _pregressInfo; }
            set { _pregressInfo = value; }
        }

        bool _canceledByUser = false;
        /// <summary>
        /// ProgressViewModel.CanceledByUser forwards each of its assignments to this property on
        /// the linked export model.
        /// </summary>
        public bool CanceledByUser
        {
            get { return _canceledByUser; }
            set
            {
                if (_canceledByUser != value)
                {
                    _canceledByUser = value;
                    NotifyPropertyChanged("CanceledByUser");
                }
            }
        }

        ExportLayoutsViewModel _exportLayoutsRawData = null;
        /// <summary>
        /// Assigning new raw data rebuilds the bound copy and announces ExportLayoutsForBind; no
        /// notice is raised for this property itself. The comparison is by reference, so
        /// reassigning the same object does nothing.
        /// </summary>
        public ExportLayoutsViewModel ExportLayoutsRawData
        {
            get
            {
                return _exportLayoutsRawData;
            }
            set
            {
                if (_exportLayoutsRawData != value)
                {
                    _exportLayoutsRawData = value;
                    GetExportLayoutsForBind();
                    NotifyPropertyChanged("ExportLayoutsForBind");
                }
            }
        }

        ExportLayoutsViewModel _exportLayoutsForBind = null;
        /// <summary>
        /// GetExportLayoutsForBind writes the backing field directly without raising a notice, so
        /// its callers announce this property themselves.
        /// </summary>
        public ExportLayoutsViewModel ExportLayoutsForBind
        {
            set
            {
                if (_exportLayoutsForBind != value)
                {
                    _exportLayoutsForBind = value;
                    NotifyPropertyChanged("ExportLayoutsForBind");
                }
            }

            get
            {
                return _exportLayoutsForBind;
            }
        }

        /// <summary>
        /// Always leaves a fresh model with a non-null list, empty when there is no raw data, so
        /// ExportLayoutsForBind is null only before the first build. Each top-level raw item is
        /// copied into the new list.
        /// </summary>
        void GetExportLayoutsForBind()
        {
            _exportLayoutsForBind = new ExportLayoutsViewModel();
            _exportLayoutsForBind.ExportLayouts = new List<ExportTreeViewItem>();
            _exportLayoutsForBind.ExportLayouts.Clear();
            if (ExportLayoutsRawData == null || ExportLayoutsRawData.ExportLayouts == null)
            {
                return;
            }

            foreach (ExportTreeViewItem exportLayout in ExportLayoutsRawData.ExportLayouts)
            {
                // IncludeSheets is handed to every copy, which is why changing IncludeSheets
                // rebuilds this list.
                ExportTreeViewItem newExportLayout = new ExportTreeViewItem(exportLayout, IncludeSheets);

                newExportLayout.SetParentForChildren();

                _exportLayoutsForBind.ExportLayouts.Add(newExportLayout);
            }
        }

        /// <summary>
        /// Rebuilds the bound copy from the current raw data and announces it, without rescanning
        /// any drawings.
        /// </summary>
        public void NotifyExportLayoutsForBindChanged()
        {
            GetExportLayoutsForBind();
            NotifyPropertyChanged("ExportLayoutsForBind");
        }

        bool _expandAllLayouts = true;
        /// <summary>
        /// Only stores and announces the flag; nothing in this class expands or collapses items
        /// itself.
        /// </summary>
        public bool ExpandAllLayouts
        {
            get
            {
                return _expandAllLayouts;
            }
            set
            {
                if (value != _expandAllLayouts)
                {
                    _expandAllLayouts = value;
                    NotifyPropertyChanged("ExpandAllLayouts");
                }
            }
        }

        bool _CollapseAllLayouts = false;

        public bool CollapseAllLayouts
        {
            get
            {
                return _CollapseAllLayouts;
            }
            set
            {
                if (value != _CollapseAllLayouts)
                {
                    _CollapseAllLayouts = value;
                    NotifyPropertyChanged("CollapseAllLayouts");
                }
            }
        }

        /// <summary>
        /// Sets IsChecked only on top-level items, so any effect on children depends on
        /// ExportTreeViewItem. Does nothing before the bound list has been built.
        /// </summary>
        public void SelectOrClearAll(bool isSelected)
        {
            if (ExportLayoutsForBind == null)
            {
                return;
            }

            foreach (ExportTreeViewItem childNode in ExportLayoutsForBind.ExportLayouts)
            {
                childNode.IsChecked = isSelected;
            }
        }

        ViewModelEnum.ExportFileType _selectedExportFileType;
        public ViewModelEnum.ExportFileType SelectedExportFileType
        {
            get
            {
                return _selectedExportFileType;
            }
            set
            {
                if (value != _selectedExportFileType)
                {
                    _selectedExportFileType = value;
                    NotifyPropertyChanged("SelectedExportFileType");
                }
            }
        }
        public ItemsSourceExportFileType ItemsExportFileType { get; set; }

        ViewModelEnum.XREFOption _selectedXrefOption = ViewModelEnum.XREFOption.Bind;
        public ViewModelEnum.XREFOption SelectedXrefOption
        {
            get
            {
                return _selectedXrefOption;
            }
            set
            {
                if (value != _selectedXrefOption)
                {
                    _selectedXrefOption = value;
                    NotifyPropertyChanged("SelectedXrefOption");
                }
            }
        }
        public ItemsSourceXrefOption ItemsXrefOption { get; set; }

        ICommand _exportCommmand = null;
        public ICommand ExportCommand
        {
            set
            {
                _exportCommmand = value;
                NotifyPropertyChanged("ExportCommand");
            }
            get { return _exportCommmand; }
        }

        ICommand _helpCommand = null;
        public ICommand HelpCommand
        {
            get
            {
                return _helpCommand;
            }
            set
            {
                _helpCommand = value;
                NotifyPropertyChanged("HelpCommand");
            }
        }

        ICommand _closeCommand = null;
        public ICommand CloseCommand
        {
            get
            {
                return _closeCommand;
            }
            set
            {
                _closeCommand = value;
                NotifyPropertyChanged("CloseCommand");
            }
        }

        /// <summary>
        /// Null means never assigned. The getter reports false, but the setter treats null as
        /// differing from any value, so the first assignment always notifies and calls
        /// BuildLayouts. BuildLayouts itself waits until none of the three flags is null.
        /// </summary>
        bool? _useDrawingsInFolder = null;
        public bool UseDrawingsInFolder
        {
            get
            {
                if (_useDrawingsInFolder == null || !_useDrawingsInFolder.HasValue)
                {
                    return false;
                }
                else
                {
                    return _useDrawingsInFolder.Value;
                }
            }

            set
            {
                if (_useDrawingsInFolder == null || _useDrawingsInFolder != value)
                {
                    _useDrawingsInFolder = value;
                    NotifyPropertyChanged("UseDrawingsInFolder");
                    BuildLayouts();
                }
            }
        }

        /// <summary>
        /// Same three-state pattern as UseDrawingsInFolder; a change rescans because the folder
        /// scan depends on this flag.
        /// </summary>
        bool? _includeSubFolders = null;
        public bool IncludeSubFolders
        {
            get
            {
                if (_includeSubFolders == null || !_includeSubFolders.HasValue)
                {
                    return false;
                }
                else
                {
                    return _includeSubFolders.Value;
                }
            }

            set
            {
                if (_includeSubFolders == null || _includeSubFolders != value)
                {
                    _includeSubFolders = value;
                    NotifyPropertyChanged("IncludeSubFolders");
                    BuildLayouts();
                }
            }
        }

        bool? _includeSheets = null;
        public bool IncludeSheets
        {
            get
            {
                if (_includeSheets == null || !_includeSheets.HasValue)
                {
                    return false;
                }
                else
                {
                    return _includeSheets.Value;
                }
            }

            set
            {
                // The first assignment, made by LoadSettings, only records the value. Later
                // changes rebuild the bound copy because every copied item receives IncludeSheets,
                // and no drawings are rescanned.
                bool isNotInited = ((_includeSheets == null) || (!_includeSheets.HasValue));
                if (_includeSheets == null || _includeSheets != value)
                {
                    _includeSheets = value;
                    NotifyPropertyChanged("IncludeSheets");

                    if (!isNotInited)
                        NotifyExportLayoutsForBindChanged();
                }
            }
        }

        string _sourceFolder = string.Empty;
        public string SourceFolder
        {
            get
            {
                return _sourceFolder;
            }
            set
            {
                // The value is normalized first and accepted only if that directory exists; a
                // missing folder is ignored without a message and the old value stays. For
                // example, " C:\Data\ " becomes "C:\Data".
                string sValue = HandleInputFolderName(value);
                if (_sourceFolder != sValue && Directory.Exists(sValue))
                {
                    _sourceFolder = sValue;
                    NotifyPropertyChanged("SourceFolder");
                    BuildLayouts();
                }
            }
        }

        /// <summary>
        /// Trims spaces and drops every trailing backslash, putting one back only for a bare drive,
        /// since "D:" alone does not name the drive root. So "D:\\" becomes "D:\" while "D:\Out\"
        /// becomes "D:\Out".
        /// </summary>
        private static string HandleInputFolderName(string value)
        {
            string sValue = value;
            sValue = sValue.Trim();
            while (sValue.EndsWith(@"\"))
            {
                sValue = sValue.Substring(0, sValue.Length - 1);
            }

            if (sValue.Length == 2 && sValue.EndsWith(":"))
            {
                sValue += @"\";
            }

            return sValue;
        }

        string _destinationFolder = string.Empty;
        public string DestinationFolder
        {
            get
            {
                return _destinationFolder;
            }
            set
            {
                string sValue = HandleInputFolderName(value);

                if (_destinationFolder != sValue)
                {
                    // Only a value containing a colon, or a UNC path starting with two
                    // backslashes, is considered; anything else, such as a relative path, is
                    // dropped without a message.
                    bool hasDriver = sValue.Contains(@":");
                    if (hasDriver || sValue.StartsWith(@"\\"))
                    {
                        // The folder is created when missing and then checked for write access. If
                        // either step fails, the user sees a warning and the previous value is
                        // kept.
                        bool created = Source.Utils.CreateFolderIfNotExists(sValue);

                        if (created)
                        {
                            created = Source.Utils.HasWriteAccessToFolder(sValue);
                        }

                        if (!created)
                        {
                            System.Windows.Forms.MessageBox.Show(Properties.Resources.TaskDialogDestinationFolderContentText, Properties.Resources.TaskDialogDestinationFolderCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                        else
                        {
                            _destinationFolder = sValue;
                            NotifyPropertyChanged("DestinationFolder");
                        }
                    }
                }

                // Runs on every assignment, even an unchanged or rejected one: an empty
                // destination falls back to SourceFolder, which is why LoadSettings assigns
                // SourceFolder first.
                if (string.IsNullOrEmpty(_destinationFolder))
                {
                    _destinationFolder = SourceFolder;
                    NotifyPropertyChanged("DestinationFolder");
                }
            }
        }

        /// <summary>
        /// Keeps only the text before the first Environment.NewLine, so "A" followed by a newline
        /// and "B" yields "A"; null is returned unchanged.
        /// </summary>
        private static string HandleStringNewLine(string sInput)
        {
            if ((sInput != null) && sInput.Contains(Environment.NewLine))
            {
                sInput = sInput.Substring(0, sInput.IndexOf(Environment.NewLine));
            }

            return sInput;
        }

        string _fileNamePrefix = string.Empty;
        public string FileNamePrefix
        {
            get
            {
                // Cut again on read, so the value used in file names is always a single line.
                return HandleStringNewLine(_fileNamePrefix);
            }
            set
            {
                if (_fileNamePrefix != value)
                {
                    _fileNamePrefix = HandleStringNewLine(value);
                    NotifyPropertyChanged("FileNamePrefix");
                }
            }
        }

        string _fileNameSuffix = string.Empty;
        public string FileNameSuffix
        {
            get
            {
                return HandleStringNewLine(_fileNameSuffix);
            }
            set
            {
                if (_fileNameSuffix != value)
                {
                    _fileNameSuffix = HandleStringNewLine(value);
                    NotifyPropertyChanged("FileNameSuffix");
                }
            }
        }

        /// <summary>
        /// For DWG output this is the final path and keeps the drawing's own extension. For DGN
        /// output it is a temporary DWG path from Utils that does not yet exist, and the final name
        /// comes from GetDetinationDgnFileName.
        /// </summary>
        public string GetDetinationDwgFileName(string curDocFileName, string layoutName)
        {
            if (SelectedExportFileType == ViewModelEnum.ExportFileType.ExAutoCAD)
            {
                string fileExtension = Path.GetExtension(curDocFileName);
                return GetDetinationFileName(curDocFileName, layoutName, fileExtension);
            }
            else
            {
                return Autodesk.Civil.AeccExportToDwgDgn.Source.Utils.GetNotExistingTempDwgFile(curDocFileName);
            }
        }

        public string GetDetinationDgnFileName(string curDocFileName, string layoutName)
        {
            return GetDetinationFileName(curDocFileName, layoutName, ".dgn");
        }

        /// <summary>
        /// Splits on every character the platform forbids in file names and joins the pieces, which
        /// removes them: "a:b?c.dwg" becomes "abc.dwg". This runs on the whole name, so such
        /// characters in the prefix, suffix or layout name vanish too.
        /// </summary>
        private static string CleanFileName(string filename)
        {
            return string.Concat(filename.Split(Path.GetInvalidFileNameChars(), StringSplitOptions.RemoveEmptyEntries));
        }

        private string GetDetinationFileName(string curDocFileName, string layoutName, string fileExtension)
        {
            string originalFileName = Path.GetFileNameWithoutExtension(curDocFileName);

            // The pattern is prefix, drawing name, a hyphen, layout name, suffix, then extension.
            // Prefix "P_", drawing road.dwg, layout Sheet1 and suffix "_v2" give
            // "P_road-Sheet1_v2.dwg".
            string detinationFileName = string.Format("{0}{1}-{2}{3}{4}",
                FileNamePrefix, originalFileName, layoutName, FileNameSuffix, fileExtension);

            detinationFileName = CleanFileName(detinationFileName);
            string originalFileFolder = Path.GetDirectoryName(curDocFileName);
            string destFolder = DestinationFolder;
            // An empty destination falls back to the saved SourceFolder setting, not to the
            // current SourceFolder property.
            if(string.IsNullOrEmpty(destFolder))
            {
                destFolder = Properties.Settings.Default.SourceFolder;
            }
            // Trailing backslashes are removed so that exactly one separator is added below.
            while(destFolder.EndsWith(@"\"))
            {
                destFolder = destFolder.Substring(0, destFolder.Length - 1);
            }

            // When drawings come from a folder, the drawing's position under SourceFolder is
            // repeated under the destination. Source C:\Src, a drawing in C:\Src\Roads\North and
            // destination D:\Out give D:\Out\roads\north\ plus the file name, lower-cased by
            // GetSubFolderString.
            if(UseDrawingsInFolder)
            {
                string subFolder = GetSubFolderString(SourceFolder, originalFileFolder);
                string newDetinationFile = destFolder + subFolder;
                if(!newDetinationFile.EndsWith(@"\"))
                {
                    newDetinationFile += @"\";
                }
                newDetinationFile += detinationFileName;

                return newDetinationFile;
            }
            else
            {
                string newDetinationFile = destFolder + @"\" + detinationFileName;
                return newDetinationFile;
            }
        }

        /// <summary>
        /// Both paths are lower-cased and trimmed before the prefix test, so the returned part is
        /// lower case and, for a real subfolder, starts with a backslash. Equal folders give an
        /// empty string, and a folder outside sourceFolder throws.
        /// </summary>
        private static string GetSubFolderString(string sourceFolder, string dirName)
        {
            sourceFolder = sourceFolder.ToLower().Trim();
            dirName = dirName.ToLower().Trim();

            while(sourceFolder.EndsWith(@"\"))
            {
                sourceFolder = sourceFolder.Substring(0, sourceFolder.Length - 1);
            }

            if(dirName.StartsWith(sourceFolder))
            {
                if(dirName == sourceFolder)
                {
                    return string.Empty;
                }
                else
                {
                    return dirName.Substring(sourceFolder.Length);
                }
            }
            else
            {
                throw new System.Exception(@"Error parameters in the GetSubFolderString method");
            }
        }

        internal void BuildLayouts()
        {
            // Does nothing until the main window exists with a data context and all three flags
            // have been assigned, so assignments made while settings are still loading leave the
            // tree unbuilt.
            if(ExtensionApplication.mainWind == null || ExtensionApplication.mainWind.DataContext == null)
            {
                return;
            }
            if(_useDrawingsInFolder == null || _includeSubFolders == null || _includeSheets == null)
            {
                return;
            }

            // Either reads the open drawing's layouts or scans SourceFolder; the result replaces
            // ExportLayoutsRawData, which in turn rebuilds the bound copy.
            if(UseDrawingsInFolder == false)
            {
                ExportLayoutsRawData = Utils.GetCurDocLayouts(this, true);
            }
            else
            {
                BuildLayoutsTreeBySourceFolder();
            }
        }

        private void BuildLayoutsTreeBySourceFolder()
        {
            // Clearing first empties the bound list and notifies the view, so a failed or
            // cancelled scan leaves no stale layouts behind.
            ExportLayoutsRawData = null;

            bool sourceFolderIsWrongAndWantsSelectSourceFolderAgain = false;

            ExportLayoutsViewModel exportLayouts = Utils.viewModel_EventBuildLayoutsTree(this, _sourceFolder, IncludeSubFolders, true, ref sourceFolderIsWrongAndWantsSelectSourceFolderAgain);             
            // Through the ref flag, the scan reports that the folder was rejected and the user
            // chose to pick another; the folder dialog is reopened and the tree stays empty.
            if (sourceFolderIsWrongAndWantsSelectSourceFolderAgain && ExtensionApplication.mainWind != null)
            {
                ExtensionApplication.mainWind.ClickSelectSourceFolder();
                return;
            }

            if (exportLayouts != null)
            {
                // A scan result is discarded when Utils has flagged the read-only source folder
                // case as cancelling the export.
                if(Source.Utils._sourceFolderReadOnly_CancelExport == true)
                {
                    ExportLayoutsRawData = null;
                    return;
                }
                else
                {
                    ExportLayoutsRawData = exportLayouts;
                }
            }
        }

        public string GetLayoutName(string originalLayoutName)
        {
            return originalLayoutName;
        }

        /// <summary>
        /// Assignment order matters here. SourceFolder precedes DestinationFolder so an empty
        /// destination can fall back to it, and on the first call the tree is built only when
        /// IncludeSubFolders is assigned, after both folders are known.
        /// </summary>
        public void LoadSettings()
        {
            Autodesk.Civil.AeccExportToDwgDgn.Properties.Settings _settings = Autodesk.Civil.AeccExportToDwgDgn.Properties.Settings.Default;
            SelectedExportFileType = (ViewModelEnum.ExportFileType)_settings.ExportFileTypeEnum;
            SelectedXrefOption = (ViewModelEnum.XREFOption)_settings.XrefOptionEnum;
            SourceFolder = _settings.SourceFolder;
            DestinationFolder = _settings.DestinationFolder;
            UseDrawingsInFolder = _settings.UseDrawingsInFolder;
            // When working on the open drawing, its folder overrides the saved source folder; for
            // a file whose extension is not .dwg, the folder of OriginalFileName is used instead.
            // Any exception here is swallowed so the remaining settings still load.
            if( _settings.UseDrawingsInFolder == false && AcApi.CurDatabase != null)
            {
                try
                {
                    if(!string.IsNullOrEmpty(AcApi.CurDatabase.Filename))
                    {
                        string originalFileFolder = Path.GetDirectoryName(AcApi.CurDatabase.Filename);
                        if (Path.GetExtension(AcApi.CurDatabase.Filename) != ".dwg")
                        {
                            originalFileFolder = Path.GetDirectoryName(AcApi.CurDatabase.OriginalFileName);
                        }
                        SourceFolder = originalFileFolder;
                        // Only an empty saved destination follows the drawing's folder; a saved
                        // destination is kept.
                        if(string.IsNullOrEmpty(_settings.DestinationFolder))
                        {
                            DestinationFolder = SourceFolder;
                        }
                    }
                }
                catch
                {
                }
            }
            IncludeSheets = _settings.IncludeSheets;
            IncludeSubFolders = _settings.IncludeSubFolders;
            FileNamePrefix = _settings.FileNamePrefix;
            FileNameSuffix = _settings.FileNameSuffix;
        }

        /// <summary>
        /// Writes every option back and persists it with Settings.Save; the expand and collapse
        /// flags and the layout tree are not saved.
        /// </summary>
        public void SaveSettings()
        {
            Autodesk.Civil.AeccExportToDwgDgn.Properties.Settings _settings = Autodesk.Civil.AeccExportToDwgDgn.Properties.Settings.Default;
            _settings.ExportFileTypeEnum = (int)SelectedExportFileType;
            _settings.XrefOptionEnum = (int)SelectedXrefOption;
            _settings.UseDrawingsInFolder = UseDrawingsInFolder;
            _settings.IncludeSubFolders = IncludeSubFolders;
            _settings.IncludeSheets = IncludeSheets;
            _settings.SourceFolder = SourceFolder;
            _settings.DestinationFolder = DestinationFolder;
            _settings.FileNamePrefix = FileNamePrefix;
            _settings.FileNameSuffix = FileNameSuffix;
            _settings.Save();
        }

        /// <summary>
        /// Counts the checked child items under each top-level item whose IsChecked is not false,
        /// then subtracts one for every empty value in Utils.OriginalNameResolvedName_Map. Example:
        /// three checked children under one drawing, one under another, and one empty map value
        /// give 3 + 1 - 1 = 3. ExportLayoutsForBind must already be built.
        /// </summary>
        public int GetTotalOutputFileNum()
        {
            List<ExportTreeViewItem> listNeedExportDrawing = ExportLayoutsForBind.ExportLayouts;
            int exportFileCount = 0;
            foreach (ExportTreeViewItem exportLayout in listNeedExportDrawing)
            {
                if (!(exportLayout.IsChecked == false))
                {
                    foreach (ExportTreeViewItem expTrVieItem in exportLayout.Children)
                    {
                        if (expTrVieItem.IsChecked == true)
                        {
                            exportFileCount++;
                        }
                    }
                }
            }

            foreach(string str in Source.Utils.OriginalNameResolvedName_Map.Values)
            {
                if(str == string.Empty)
                {
                    exportFileCount--;
                }
            }

            return exportFileCount;
        }

    }
}
