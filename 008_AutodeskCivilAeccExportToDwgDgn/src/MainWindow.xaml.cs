/*
 * Runs the export window: it checks DGN settings, builds every output file name from the checked
 * drawings and layouts, and settles name clashes through a dialog. The outcome goes into
 * Utils.OriginalNameResolvedName_Map, and then the view model's ExportCommand runs. While it runs,
 * a progress window is shown on its own STA thread, and _ProgressWindow is shared between both
 * threads. Commands come from the ExportViewModel in DataContext and are null without one. An
 * attached property lets an element push one binding to its source when Enter is released.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Threading;
using System.Windows;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Threading;
using Autodesk.Civil.AeccExportToDwgDgn.Source;
using Autodesk.Civil.AeccExportToDwgDgn.View;
using Autodesk.Civil.AeccExportToDwgDgn.ViewModel;
using WinForms = System.Windows.Forms;
using AcadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.Civil.AeccExportToDwgDgn
{
    /// <summary>
    /// 导出图纸的主窗口
    /// </summary>
    public partial class MainWindow : Window, INotifyPropertyChanged
    {
        /// <summary>
        /// The attached value is the DependencyProperty whose binding should be pushed to its
        /// source. Setting it to non-null hooks PreviewKeyUp on the element, and clearing it
        /// unhooks the handler.
        /// </summary>
        public static readonly DependencyProperty UpdatePropertySourceWhenEnterPressedProperty =
            DependencyProperty.RegisterAttached("UpdatePropertySourceWhenEnterPressed", typeof(DependencyProperty), typeof(MainWindow),
                new PropertyMetadata(null, OnUpdatePropertySourceWhenEnterPressedPropertyChanged));

        /// <summary>
        /// Lets CloseProgressWindow be queued onto the progress window's own dispatcher.
        /// </summary>
        private delegate void ProgressWindowDispatcherInvoker();

        /// <summary>
        /// Set on the progress thread in ShowProgressWindow, read by Export_Click's wait loop on
        /// this thread, and cleared by the Closing handler or by CloseProgressWindow.
        /// </summary>
        private ProgressWindow _ProgressWindow;
        private Thread _progressWindowThread;

        public MainWindow()
        {
            InitializeComponent();
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void NotifyPropertyChanged(string info)
        {
            PropertyChangedEventArgs args = new PropertyChangedEventArgs(info);
            if (PropertyChanged != null)
            {
                PropertyChanged(this, args);
            }
        }

        private void Cancel_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        /// <summary>
        /// 检查导出为DGN时的设置是否有效
        /// </summary>
        private bool CheckExportToDgnSettings(ExportSettingsViewModel settingsVM = null)
        {
            if (settingsVM == null)
            {
                settingsVM = new ExportSettingsViewModel();
            }

            if (Utils.IsMicrostationRunning())
            {
                string caption = Properties.Resources.STRING_EXPORT_CIVIL_3D_DRAWING;
                WinForms.MessageBox.Show(Properties.Resources.STRING_MICROSTATION_IS_RUNNING, caption, WinForms.MessageBoxButtons.OK, WinForms.MessageBoxIcon.Error);
                return false;
            }

            // The seed file is always required. A DWS file is optional, but a remapping file
            // becomes required once UseRemappingFile is on.
            if (settingsVM.SeedFile == "" || !File.Exists(settingsVM.SeedFile))
            {
                string caption = Properties.Resources.STRING_EXPORT_CIVIL_3D_DRAWING;
                WinForms.MessageBox.Show(Properties.Resources.STRING_MSG_INVALID_SEED_FILE, caption, WinForms.MessageBoxButtons.OK, WinForms.MessageBoxIcon.Error);
                return false;
            }

            if (Utils.IsMicroStationInstalled)
            {
                if (!string.IsNullOrEmpty(settingsVM.DwsFile) && !File.Exists(settingsVM.DwsFile))
                {
                    string caption = Properties.Resources.STRING_EXPORT_CIVIL_3D_DRAWING;
                    WinForms.MessageBox.Show(Properties.Resources.STRING_MSG_INVALID_DWS_FILE, caption, WinForms.MessageBoxButtons.OK, WinForms.MessageBoxIcon.Error);
                    return false;
                }

                if (settingsVM.UseRemappingFile)
                {
                    if (settingsVM.RemappingFile == "" || !File.Exists(settingsVM.RemappingFile))
                    {
                        string caption = Properties.Resources.STRING_EXPORT_CIVIL_3D_DRAWING;
                        WinForms.MessageBox.Show(Properties.Resources.STRING_MSG_INVALID_MAPPING_TABLE_FILE, caption, WinForms.MessageBoxButtons.OK, WinForms.MessageBoxIcon.Error);
                        return false;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// 收集所有要导出的文件名
        /// </summary>
        private static List<string> traitsOutputFileNames(ExportViewModel viewModel)
        {
            List<string> fileNames = new List<string>();
            foreach (ExportTreeViewItem drawingNode in viewModel.ExportLayoutsForBind.ExportLayouts)
            {
                fileNames.AddRange(traitsOutputFileNamesOfSingleDrawing(drawingNode, viewModel));
            }
            return fileNames;
        }

        /// <summary>
        /// 收集一张图纸中选中的布局要导出的文件名
        /// </summary>
        private static List<string> traitsOutputFileNamesOfSingleDrawing(ExportTreeViewItem drawingNode, ExportViewModel viewModel)
        {
            List<string> fileNames = new List<string>();

            // IsChecked is compared with false, so a node in the third, partly checked state still
            // has its layouts scanned. Layouts, in contrast, need exactly true.
            if (drawingNode.IsChecked == false)
            {
                return fileNames;
            }

            string drawingPath = drawingNode.OriginalName;
            // The extension test is case-sensitive. Any other original name is rebuilt as
            // SourceLocation\DisplayName.dwg, and a drawing that is not on disk then contributes
            // no names.
            if (Path.GetExtension(drawingPath) != ".dwg")
            {
                drawingPath = drawingNode.SourceLocation + "\\" + drawingNode.DisplayName + ".dwg";
            }

            if (!File.Exists(drawingPath))
            {
                return fileNames;
            }

            int count = drawingNode.Children.Count;
            for (int i = 0; i < count; i++)
            {
                ExportTreeViewItem layoutNode = drawingNode.Children[i];
                if (layoutNode.IsChecked == true)
                {
                    string destFileName;
                    if (viewModel.SelectedExportFileType != ViewModelEnum.ExportFileType.ExDgn)
                    {
                        destFileName = viewModel.GetDetinationDwgFileName(drawingPath, layoutNode.OriginalName);
                    }
                    else
                    {
                        destFileName = viewModel.GetDetinationDgnFileName(drawingPath, layoutNode.OriginalName);
                    }
                    fileNames.Add(destFileName);
                }
            }

            return fileNames;
        }

        /// <summary>
        /// 为“保留两者”生成一个尚不存在的文件名
        /// </summary>
        private static string getKeepBothFileName(string fileName)
        {
            string folder = Path.GetDirectoryName(fileName);
            string name = Path.GetFileNameWithoutExtension(fileName);
            string extension = Path.GetExtension(fileName);
            string result = string.Empty;
            for (int index = 1; index > 0; index++)
            {
                result = folder + "\\" + name + "(" + index.ToString() + ")" + extension;
                if (!File.Exists(result) && !Utils.OriginalNameResolvedName_Map.ContainsValue(result))
                {
                    break;
                }
            }
            return result;
        }

        /// <summary>
        /// Settings are saved before the DGN check and before output names are built. The window
        /// is disabled only inside the try block, whose finally re-enables it, also on the early
        /// return when ExportCommand is null.
        /// </summary>
        private void Export_Click(object sender, RoutedEventArgs e)
        {
            ExportViewModel viewModel = DataContext as ExportViewModel;
            viewModel.SaveSettings();

            ExportSettingsViewModel settingsVM = new ExportSettingsViewModel();
            if (viewModel.SelectedExportFileType == ViewModelEnum.ExportFileType.ExDgn && !CheckExportToDgnSettings(settingsVM))
            {
                return;
            }

            // Any progress window left from an earlier run is closed before a new one is started
            // further down.
            CloseProgressWindow();

            List<string> outputFileNames = traitsOutputFileNames(viewModel);
            // The map is rebuilt on every export. Keys are the output names or their "|"-suffixed
            // forms, and values are the final paths, with an empty string meaning the layout is
            // skipped.
            Utils.OriginalNameResolvedName_Map = new Dictionary<string, string>();

            List<string> conflictFileNames = new List<string>();
            foreach (string fileName in outputFileNames)
            {
                // A name conflicts if the file already exists on disk or an earlier layout in this
                // run already claimed the same name. Each layout gets its own key, in the order
                // ExportCommand takes them: the name, then the name with a "|" for each earlier one.
                string key = fileName;
                while (Utils.OriginalNameResolvedName_Map.ContainsKey(key) || conflictFileNames.Contains(key))
                {
                    key += "|";
                }
                // Example: two layouts both produce x.dgn, which is not on disk. The first maps
                // x.dgn to itself. The second gets the key "x.dgn|" and goes to the conflict list,
                // so the dialog still asks about it.
                if (!File.Exists(fileName) && key == fileName)
                {
                    Utils.OriginalNameResolvedName_Map[key] = fileName;
                }
                else
                {
                    conflictFileNames.Add(key);
                }
            }

            // Once the user ticks apply-to-all, every later conflict takes optionForAll without
            // showing the dialog again.
            bool applyToAll = false;
            FileConflictsTaskDialog.FileConflictsOption optionForAll = FileConflictsTaskDialog.FileConflictsOption.ExportAndReplace;
            foreach (string conflictFileName in conflictFileNames)
            {
                // Removing the "|" suffix gives back the real path for the dialog and for the
                // resolved value.
                string fileName = conflictFileName.TrimEnd('|');
                FileConflictsTaskDialog.FileConflictsOption option = optionForAll;
                if (!applyToAll)
                {
                    string keepBothFileName = getKeepBothFileName(fileName);
                    // A name that only an earlier layout of this run takes is not on disk yet.
                    FileInfo fileInfo = new FileInfo(fileName);
                    // The size and time fields are left blank when the file does not exist.
                    FileConflictsTaskDialog dialog = new FileConflictsTaskDialog(fileName, fileInfo.Exists ? fileInfo.Length.ToString() + "Byte" : string.Empty, fileInfo.Exists ? fileInfo.LastWriteTime.ToString() : string.Empty, keepBothFileName, true);
                    option = dialog.ShowDialog(out applyToAll);
                    if (applyToAll)
                    {
                        optionForAll = option;
                    }
                }

                switch (option)
                {
                    // Both options store an empty string for this key. CancelExport does not end
                    // the loop, so the conflicts after it are still resolved.
                    case FileConflictsTaskDialog.FileConflictsOption.DonotExport:
                    case FileConflictsTaskDialog.FileConflictsOption.CancelExport:
                        Utils.OriginalNameResolvedName_Map[conflictFileName] = string.Empty;
                        break;
                    case FileConflictsTaskDialog.FileConflictsOption.ExportAndReplace:
                        Utils.OriginalNameResolvedName_Map[conflictFileName] = fileName;
                        break;
                    case FileConflictsTaskDialog.FileConflictsOption.ExportKeepBoth:
                        // Keep-both maps to the first "name(n)" file free on disk and in this run. For
                        // example, if a.dgn and a(1).dgn exist, this gives a(2).dgn.
                        Utils.OriginalNameResolvedName_Map[conflictFileName] = getKeepBothFileName(fileName);
                        break;
                }
            }

            try
            {
                IsEnabled = false;
                StartProgressWindowThread();
                // Placed inside the try so that finally still re-enables the window.
                if (ExportCommand == null)
                {
                    return;
                }

                // 等待进度窗口创建完成
                int waitCount = 0;
                // The progress thread sets _ProgressWindow asynchronously. This polls every 100
                // ms, up to 100 times (about 10 s), and the export then goes ahead whether or not
                // the window has appeared.
                while (_ProgressWindow == null && waitCount < 100)
                {
                    waitCount++;
                    Thread.Sleep(100);
                }

                // The command runs on this thread and receives the button as its parameter. Any
                // exception it throws is caught here, so the window is re-enabled afterwards.
                if (ExportCommand.CanExecute(null))
                {
                    ExportCommand.Execute(sender);
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                IsEnabled = true;
            }
        }

        public void CloseProgressWindow()
        {
            // Off the progress thread, this re-invokes itself synchronously on that window's
            // dispatcher, where CheckAccess passes and the window is closed and the field cleared.
            if (_ProgressWindow != null)
            {
                if (_ProgressWindow.Dispatcher.CheckAccess())
                {
                    _ProgressWindow.Close();
                    _ProgressWindow = null;
                    return;
                }
                _ProgressWindow.Dispatcher.Invoke(DispatcherPriority.Normal, new ProgressWindowDispatcherInvoker(CloseProgressWindow));
            }
        }

        private void ShowProgressWindow()
        {
            // Runs on the dedicated progress thread. The static PregressInfo is set up for a run
            // in progress (OK disabled, Cancel enabled, errors hidden) and used as the
            // DataContext, and ShowDialog blocks this thread in its own message loop until the
            // window closes.
            _ProgressWindow = new ProgressWindow();
            ExportViewModel.PregressInfo.OKButtonIsEnabled = false;
            ExportViewModel.PregressInfo.CancelButtonIsEnabled = true;
            ExportViewModel.PregressInfo.ErrorInfoIsVisible = false;
            _ProgressWindow.DataContext = ExportViewModel.PregressInfo;
            _ProgressWindow.Closing += _ProgressWindow_Closing;
            _ProgressWindow.Topmost = true;
            _ProgressWindow.ShowDialog();
        }

        private void _ProgressWindow_Closing(object sender, CancelEventArgs e)
        {
            // Clears the field whichever way the window is closed, so a later CloseProgressWindow
            // does nothing.
            _ProgressWindow = null;
        }

        private void StartProgressWindowThread()
        {
            // PregressInfo is reset from the current view model before the thread starts, because
            // ShowProgressWindow binds to it right away.
            ExportViewModel.PregressInfo.Reset(DataContext as ExportViewModel);
            _progressWindowThread = new Thread(ShowProgressWindow);
            // WPF windows need an STA thread, and this thread owns the progress window and its
            // dispatcher.
            _progressWindowThread.SetApartmentState(ApartmentState.STA);
            _progressWindowThread.Name = "ProgressWindowThread";
            _progressWindowThread.Start();
        }

        private void Help_Click(object sender, RoutedEventArgs e)
        {
            if (HelpCommand == null)
            {
                return;
            }
            if (HelpCommand.CanExecute(null))
            {
                HelpCommand.Execute(null);
            }
        }

        private void ExpandAll_Click(object sender, RoutedEventArgs e)
        {
            // Setting the bound flags is what asks the layout tree control to expand or collapse
            // every node.
            _layoutsSelection.ExpandAllBind = true;
        }

        private void CollapseAll_Click(object sender, RoutedEventArgs e)
        {
            _layoutsSelection.CollapseAllBind = true;
        }

        private void SelectAll_Click(object sender, RoutedEventArgs e)
        {
            SelectOrClearAll(true);
        }

        private void ClearAll_Click(object sender, RoutedEventArgs e)
        {
            SelectOrClearAll(false);
        }

        private void SelectOrClearAll(bool isSelected)
        {
            ExportViewModel viewModel = DataContext as ExportViewModel;
            if (viewModel == null)
            {
                return;
            }
            // Without an ExportViewModel this does nothing. Otherwise the checking of nodes is
            // left to the view model.
            viewModel.SelectOrClearAll(isSelected);
        }

        /// <summary>
        /// Looked up on each access, so it follows any change of DataContext. It is null when
        /// DataContext is not an ExportViewModel.
        /// </summary>
        public ICommand ExportCommand
        {
            get
            {
                if (DataContext != null)
                {
                    ExportViewModel viewModel = DataContext as ExportViewModel;
                    if (viewModel != null)
                    {
                        return viewModel.ExportCommand;
                    }
                }
                return null;
            }
        }

        public ICommand HelpCommand
        {
            get
            {
                if (DataContext != null)
                {
                    ExportViewModel viewModel = DataContext as ExportViewModel;
                    if (viewModel != null)
                    {
                        return viewModel.HelpCommand;
                    }
                }
                return null;
            }
        }

        public ICommand CloseCommand
        {
            get
            {
                if (DataContext != null)
                {
                    ExportViewModel viewModel = DataContext as ExportViewModel;
                    if (viewModel != null)
                    {
                        return viewModel.CloseCommand;
                    }
                }
                return null;
            }
        }

        private void ExportSettings_Click(object sender, RoutedEventArgs e)
        {
            // The settings view model is new on each opening and gets only the current file type.
            // The window is shown modally through the AutoCAD application, owned by this window.
            ExportSettingsWindow settingsWindow = new ExportSettingsWindow() { Owner = this };
            ExportSettingsViewModel settingsVM = new ExportSettingsViewModel();
            ExportViewModel viewModel = DataContext as ExportViewModel;
            settingsVM.SelectedExportFileType = viewModel.SelectedExportFileType;
            settingsWindow.DataContext = settingsVM;
            AcadApp.ShowModalWindow(settingsWindow);
        }

        public void ClickSelectSourceFolder()
        {
            // Lets outside code open the same folder picker. The event arguments are null, which
            // the handler does not use.
            SelectSourceFolder_Click(this, null);
        }

        private void SelectSourceFolder_Click(object sender, RoutedEventArgs e)
        {
            WinForms.FolderBrowserDialog dialog = new WinForms.FolderBrowserDialog();
            dialog.Description = Properties.Resources.SelectSouceFolderDialogDesc;
            // The picker starts at the folder currently in the text box. On OK the path is written
            // to the view model, not the text box, and reaches the box through the binding.
            dialog.SelectedPath = SourceFolderText.Text;
            if (dialog.ShowDialog() == WinForms.DialogResult.OK)
            {
                (DataContext as ExportViewModel).SourceFolder = dialog.SelectedPath;
            }
        }

        private void SelectDestFolder_Click(object sender, RoutedEventArgs e)
        {
            WinForms.FolderBrowserDialog dialog = new WinForms.FolderBrowserDialog();
            dialog.SelectedPath = DestFolderText.Text;
            dialog.Description = Properties.Resources.SelectDestinationFolderDialogDesc;
            if (dialog.ShowDialog() == WinForms.DialogResult.OK)
            {
                (DataContext as ExportViewModel).DestinationFolder = dialog.SelectedPath;
            }
        }

        private void Window_Closed(object sender, EventArgs e)
        {
            // Runs the view model's close command after the window has closed, including when it
            // was closed through the Cancel button.
            if (CloseCommand != null && CloseCommand.CanExecute(null))
            {
                CloseCommand.Execute(null);
            }
        }

        #region 按回车键时更新绑定源

        private static void SourceFolderText_PreviewKeyUp(object sender, KeyEventArgs e)
        {
            // Reacts on key release, not key press, and only to Enter.
            if (e.Key == Key.Return)
            {
                DoUpdateSource(e.Source);
            }
        }

        private static void OnUpdatePropertySourceWhenEnterPressedPropertyChanged(DependencyObject dp, DependencyPropertyChangedEventArgs e)
        {
            UIElement element = dp as UIElement;
            if (element == null)
            {
                return;
            }
            if (e.OldValue != null)
            {
                // The old handler is removed before the new one is added, so setting the value
                // again never attaches two handlers.
                element.PreviewKeyUp -= SourceFolderText_PreviewKeyUp;
            }
            if (e.NewValue != null)
            {
                element.PreviewKeyUp += SourceFolderText_PreviewKeyUp;
            }
        }

        public static void SetUpdatePropertySourceWhenEnterPressed(DependencyObject dp, DependencyProperty value)
        {
            dp.SetValue(UpdatePropertySourceWhenEnterPressedProperty, value);
        }

        public static DependencyProperty GetUpdatePropertySourceWhenEnterPressed(DependencyObject dp)
        {
            return (DependencyProperty)dp.GetValue(UpdatePropertySourceWhenEnterPressedProperty);
        }

        private static void DoUpdateSource(object source)
        {
            // The attached value is read from the element that raised the event. If it is unset
            // there, or the element is not a UIElement, nothing is updated.
            DependencyProperty property = GetUpdatePropertySourceWhenEnterPressed(source as DependencyObject);
            if (property == null)
            {
                return;
            }
            UIElement element = source as UIElement;
            if (element == null)
            {
                return;
            }
            BindingExpression binding = BindingOperations.GetBindingExpression(element, property);
            if (binding != null)
            {
                // Pushes the current target value to the source at once, rather than waiting for
                // the binding's own update trigger.
                binding.UpdateSource();
            }
        }

        #endregion
    }
}
