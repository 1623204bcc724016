/*
 * Hosts the catalog editor's main view and drives its file workflow: creating, opening, reopening
 * from the recent list, saving, saving under a new name, refreshing and closing a catalog. All of
 * these read and write the shared CatalogViewModel singleton, whose IsDirty, IsNewCatalog and
 * IsReadOnlyCatalog flags decide whether the user is asked to save, whether Save turns into Save
 * As, and whether closing may go ahead. The commands are built lazily by properties and collected
 * into a name-keyed dictionary, which GetCommand exposes through IWinFormCommand. The constructor
 * fills that dictionary before Initialize builds the menus, restores the window layout and applies
 * the startup option. On closing, the window geometry and panel sizes are written back to the view
 * model and the app settings are saved.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using Autodesk.Aec.Content.CatalogEditor.AddPartWizard;
using Autodesk.Aec.Content.CatalogEditor.AddPartWizard.BatchImport;
using Autodesk.Aec.Content.CatalogEditor.AddPartWizard.PartOfContentLib;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.EditReference;
using Autodesk.Aec.Content.CatalogEditor.Properties;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;
using Autodesk.Aec.Content.WizardFramework.Command;

namespace Autodesk.Aec.Content.CatalogEditor
{
    public partial class MainWindow : Window,IWinFormCommand
    {
        #region Fields
        /// <summary>
        /// The shared singleton taken from CatalogViewModel.Instance; every handler in this window
        /// reads and changes catalog state through it.
        /// </summary>
        private CatalogViewModel catalogViewModel;
        /// <summary>
        /// Built around the same view model in the constructor; most actions call its
        /// CommitDataGridEdit first so a cell still being edited is written back before the action
        /// runs.
        /// </summary>
        private CatalogEditorMainView catalogEditorMainView;
        /// <summary>
        /// Maps command names to commands and is filled once by InitializeCommands. Dictionary.Add
        /// throws on a duplicate key, so each name can be registered only once.
        /// </summary>
        private Dictionary<string, ICommand> commands = new Dictionary<string, ICommand>();
        /// <summary>
        /// Backing fields for the command properties below; each stays null until its property is
        /// first read, which then creates and caches the command.
        /// </summary>
        private ICommand openCatalogCommand;
        private ICommand newCatalogCommand;
        private ICommand saveCatalogCommand;
        private ICommand saveAsCatalogCommand;
        private ICommand refreshCatalogCommand;
        private ICommand showInformationCommand;
        private ICommand configOptionsCommand;
        private ICommand showDataValidationCommand;
        private ICommand showAboutCommand;
        private ICommand exitCommand;
        private ICommand undoCommand;
        private ICommand redoCommand;
        private ICommand batchImportPartsCommand;
        #endregion

        #region Enums
        /// <summary>
        /// Only the member names matter here: Enum.GetName turns, for example, CommandTag.SaveAs
        /// into the key "SaveAs". Only some members are registered as keys, and the values skip 11
        /// to 13.
        /// </summary>
        private enum CommandTag
        {
            New = 0,
            Open = 1,
            Save = 2,
            SaveAs = 3,
            Info = 4,
            Recent = 5,
            Exit = 6,
            Undo = 7,
            Redo = 8,
            Import = 9,
            Delete = 10,
            Refresh = 14,
            StartupBehaviorOption = 15,
            DataValidationOption = 16,
            About = 17,
            Unknow = 18,
            BatchImport = 19,
            EditReferenceData = 20,
            Count = 21,
        }
        #endregion

        #region Methods
        public MainWindow()
        {
            // Loads the XAML-defined content, including the resources that Initialize looks up
            // later with FindResource.
            this.InitializeComponent();
            this.catalogViewModel = CatalogViewModel.Instance;
            this.catalogEditorMainView = new CatalogEditorMainView(catalogViewModel);
            // Fills the command dictionary before Initialize passes this window to WinFormCreator,
            // so GetCommand can already answer from that point. The Import and Delete entries read
            // commands from catalogEditorMainView, which is why the view is created on the line
            // above.
            InitializeCommands();
            Initialize();
        }

        /// <summary>
        /// initialize this MainWindow
        /// *title
        /// *View binding
        /// *size&position
        /// </summary>
        private void Initialize()
        {
            // This placeholder title stays until a catalog is opened or created, and each of those
            // replaces it.
            this.catalogViewModel.Title = Autodesk.Aec.Content.CatalogEditor.Properties.Resources.TitleMainWindow;
            // bind
            this.DataContext = this.catalogViewModel;

            // Builds the window content from EditorHelper.WinDefFile. This window is passed both
            // as the host and as the IWinFormCommand source of commands.
            WinFormCreator winform = new WinFormCreator(this, this, EditorHelper.WinDefFile,  catalogViewModel.DataValidationViewModel);

            // Returns null when the definition has no "Recent" item under "MainMenuBar". In that
            // case the recent list is not shown, and the OpenLatest startup option below does
            // nothing.
            MenuItem menuItemRecent = winform.GetMenuItem("Recent", "MainMenuBar");
            if (menuItemRecent!=null)
            {
                // The menu's items come straight from the RecentFiles collection. The named style
                // supplies how each entry looks and acts; FindResource throws if that resource is
                // missing.
                menuItemRecent.ItemsSource = catalogViewModel.RecentFilesViewModel.RecentFiles;
                menuItemRecent.Style = this.FindResource("RecentFileMenuItemStyle") as Style;
            }
            // Places the editor's main view inside the generated window.
            winform.SetMainview(catalogEditorMainView);

            // size & position
            WindowState = this.catalogViewModel.MainWindowStateViewModel.MainWindowState;
            // The stored position and size are applied only to a window that is not maximized. A
            // maximized window keeps its default bounds, which become its restore bounds.
            if (WindowState != System.Windows.WindowState.Maximized)
            {
                Top = catalogViewModel.MainWindowStateViewModel.MainWindowTop;
                Left = catalogViewModel.MainWindowStateViewModel.MainWindowLeft;
                Height = catalogViewModel.MainWindowStateViewModel.MainWindowHeight;
                Width = catalogViewModel.MainWindowStateViewModel.MainWindowWidth;
            }

            // The stored panel sizes are restored as fixed pixel lengths, because the
            // GridLength(double) constructor uses the pixel unit.
            this.catalogEditorMainView.NavigationViewPanel.Width = new GridLength(catalogViewModel.MainWindowStateViewModel.NavigationViewPanelWidth);
            this.catalogEditorMainView.ConnectionPointViewPanel.Height = new GridLength(catalogViewModel.MainWindowStateViewModel.ConnectionPointViewPanelHeight);

            // register data validation event
            PropertiesViewModel.DataValidationedEvent += DataValidationedEvent;
            // Both events are static on PropertiesViewModel, so these handlers run for
            // notifications raised by any PropertiesViewModel instance.
            PropertiesViewModel.ReferenceDataDialogShownEvent += ShowReferenceDataDialog;
            switch (catalogViewModel.StartupOptViewModel.StartupBehaviorOption)
            {
                // An unrecognised option is handled like KeepCurrentOption: nothing is opened or
                // created at startup.
                default:
                case StartupBehaviorOption.KeepCurrentOption:
                    break;
                case StartupBehaviorOption.OpenLatestOption:
                    // open latest file
                    if (menuItemRecent != null && menuItemRecent.Items.Count >= 1)
                    {
                        // Because the menu is bound to RecentFiles, a non-empty menu means entry 0
                        // exists. That first entry is the one reopened.
                        string mruIndex = catalogViewModel.RecentFilesViewModel.RecentFiles[0].FileName;
                        RecentExecuted(mruIndex);
                    }
                    break;
                // Both "new" options take the same path and differ only in the unit set below,
                // which selects the template that NewCatalogFile copies.
                case StartupBehaviorOption.NewImperialOption:
                case StartupBehaviorOption.NewMetricOption:
                    // new catalog at first
                    NewCatalogFileDialogViewModel newCatalogFileDialogDataContext = new NewCatalogFileDialogViewModel();
                    if (catalogViewModel.StartupOptViewModel.StartupBehaviorOption == StartupBehaviorOption.NewMetricOption)
                    {
                        newCatalogFileDialogDataContext.Unit = CaMgdUnitSystem.kMillimeter;
                    }
                    else
                    {
                        newCatalogFileDialogDataContext.Unit = CaMgdUnitSystem.kInch;
                    }
                    // No dialog is shown at startup; the catalog is created directly with the
                    // chosen unit.
                    NewCatalogFile( newCatalogFileDialogDataContext);
                    break;
            }
        }

        /// <summary>
        /// show data validation option
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DataValidationedEvent(object sender, DataValidationArgs e)
        {
            // When the view model's IsDialogShownAgain flag is false, the warning is not shown at
            // all.
            if (!this.catalogViewModel.DataValidationViewModel.IsDialogShownAgain)
            {
                return;
            }
            // The message is copied into the view model first, because the dialog below shows
            // whatever its DataContext holds.
            catalogViewModel.DataValidationViewModel.WarningMsg = e.WaringMsg;
            DataValidationOptionDialog dataValidationOption = new DataValidationOptionDialog();
            dataValidationOption.Owner = this;
            dataValidationOption.DataContext = this.catalogViewModel.DataValidationViewModel;
            dataValidationOption.ShowDialog();
        }

        /// <summary>
        /// Runs when a property editor asks for a reference data dialog. The work is queued with
        /// Dispatcher.BeginInvoke, so it runs after the current dispatcher work finishes: first the
        /// pending grid edit is committed, then the dialog for e.ReferenceDataDialogID is shown.
        /// </summary>
        void ShowReferenceDataDialog(object sender, ReferenceDataDialogShowArgs e)
        {
            Dispatcher.BeginInvoke((Action)(() =>
            {
                this.catalogEditorMainView.CommitDataGridEdit();
                this.ShowReferenceDataDialogExecuted(e.ReferenceDataDialogID);
            }), null);//NOTE: Execute command would result in new editing's comming, so here we need to defer it.
        }

        /// <summary>
        /// Exposure to the command.
        /// </summary>
        /// <param name="cmdName">Command name as defined in Window.def</param>
        /// <returns>
        /// NULL: Command not recognized.
        /// </returns>
        public ICommand GetCommand(string cmdName)
        {
            // The lookup uses the dictionary's default, case-sensitive string comparison. For
            // example, "Open" returns the open command, while "open" or an unregistered name such
            // as "Recent" returns null.
            if (commands.ContainsKey(cmdName))
            {
                return commands[cmdName];
            }
            return null;
        }

        /// <summary>
        /// Initialize the list of commands
        /// </summary>
        private void InitializeCommands()
        {
            // Reading each property here is what creates its lazily cached command. The dictionary
            // therefore holds the same instances that later reads of the properties return.
            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.Open), OpenCatalogCommand);
            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.Exit), ExitCommand);
            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.New), NewCatalogCommand);
            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.Save), SaveCatalogCommand);
            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.SaveAs), SaveAsCatalogCommand);

            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.Undo), UndoCommand);
            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.Redo), RedoCommand);
            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.Import), ImportPartCommand);
            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.BatchImport), BatchImportPartsCommand);
            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.Delete), DeletePartCommand);

            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.Refresh), RefreshCatalogCommand);
            // These two keys are literal strings with no CommandTag member. Their spelling must
            // match the names used by whoever calls GetCommand.
            commands.Add("Options", ConfigOptionsCommand);
            // This key maps to a command whose action is empty.
            commands.Add("IsDataValidationDialogVisible", ShowDataValidationCommand);
            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.About), ShowAboutCommand);
            commands.Add(Enum.GetName(typeof(CommandTag), CommandTag.Info), ShowInformationCommand);
                    
        }

        /// <summary>
        /// executed when RecentMenuItem whith parameter(file name) is clicked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void RecentMenuItem_Executed(object sender, ExecutedRoutedEventArgs e)
        {
            // The recent-file menu passes the file name as the command parameter. A parameter that
            // is not a string, or is empty, is ignored.
            string dbFile = e.Parameter as string;
            if (!string.IsNullOrEmpty(dbFile))
            {
                // Commits a cell still being edited before RecentExecuted checks IsDirty and
                // replaces the catalog.
                catalogEditorMainView.CommitDataGridEdit();
                RecentExecuted(dbFile);
            }
        }
        /// <summary>
        /// config options executed
        /// </summary>
        private void ConfigOptionsExecuted()
        {
            // The dialog edits a view model built from the current startup options. Those options
            // are saved only when the dialog returns true; Cancel or closing the dialog (false or
            // null) discards the edit.
            StartupBehaviorOptionViewModel viewmodel = new StartupBehaviorOptionViewModel(this.catalogViewModel.StartupOptViewModel);
            CatalogEditorOptions configOption = new CatalogEditorOptions();
            configOption.DataContext = viewmodel;
            configOption.Owner = this;
        
            System.Nullable<bool> ret = configOption.ShowDialog();
            if (ret == true)
            {
                viewmodel.SaveStartupOption();
            }
        }
        /// <summary>
        /// begin of data import
        /// </summary>
        private void BatchImport()
        {
            // The dialog receives the shared view model and this window, and runs modally until
            // the user closes it.
            BatchImportDialog batchImportDialog = new BatchImportDialog(this.catalogViewModel,this);

            batchImportDialog.ShowDialog();
        }

        /// <summary>
        /// new document executed
        /// </summary>
        private void NewFileExecuted()
        {
            // check data before new catalog
            if(catalogViewModel.IsDirty)
            {
                // Yes saves and then continues, No continues without saving, and Cancel stops
                // before the new-catalog dialog appears. Any other result falls through and also
                // continues.
                MessageBoxResult result= ShowConfirmSaveDialog();
                
                switch(result)
                {
                    case MessageBoxResult.Cancel:
                        return;
                    case MessageBoxResult.Yes:
                        SaveFileExecuted();
                        break;
                }

            }

            // open new catalog dialog
            NewCatalogFileDialog newCatalogFileDialog = new NewCatalogFileDialog();
            newCatalogFileDialog.Owner = this;
            // The dialog's view model is kept in a local so that, after OK, its chosen unit can be
            // handed to NewCatalogFile.
            NewCatalogFileDialogViewModel newCatalogFileDialogDataContext = new NewCatalogFileDialogViewModel();
            newCatalogFileDialog.DataContext = newCatalogFileDialogDataContext;
            
            // new catalog
            // when click OK button, NewCatalogFile started
            System.Nullable<bool> ret = newCatalogFileDialog.ShowDialog();
            // ShowDialog returns a nullable bool, so only an explicit true creates the catalog;
            // false and null both do nothing.
            if (ret == true)
            {
                NewCatalogFile(newCatalogFileDialogDataContext);
            }
        }
        /// <summary>
        /// open file that is in recent list
        /// </summary>
        /// <param name="dbFile">the catalog file to open</param>
        /// <param name="isCheckDirty">whether to ask for saving modified data first</param>
        private void RecentExecuted(string dbFile, bool isCheckDirty = true)
        {
            // Any exception while saving or opening is handled like a failed open: the error is
            // logged, a message is shown and the path is removed from the recent list.
            try 
            {
                // OpenCatalogFile passes false because it has already asked the user about unsaved
                // changes. Startup and recent-menu calls use the default true.
                if (isCheckDirty && catalogViewModel.IsDirty)
                {
                    MessageBoxResult ret = ShowConfirmSaveDialog();
                    switch (ret)
                    {
                        case MessageBoxResult.Cancel:
                            return;
                        case MessageBoxResult.Yes:
                            SaveFileExecuted();
                            break;
                    }
                }

                // open catalog
                bool isReadOnly = false;
                // The read-only state shown in the title is taken afterwards from the
                // IsReadOnlyCatalog property.
                if(catalogViewModel.OpenCatalog(ref isReadOnly, dbFile))
                {
                    // window title
                    string fileName = string.Format(Autodesk.Aec.Content.CatalogEditor.Properties.Resources.TitelMainWindowNewFileFormat, Autodesk.Aec.Content.CatalogEditor.Properties.Resources.TitleMainWindow, Path.GetFullPath(dbFile));
                    if (catalogViewModel.IsReadOnlyCatalog)
                    {
                        catalogViewModel.Title = string.Format(Properties.Resources.TitleReadOnly, fileName);
                    }
                    else
                    {
                        catalogViewModel.Title = fileName;
                    }
                    // An opened file counts as an existing, unmodified catalog, so a later Save
                    // writes to it directly instead of turning into Save As.
                    catalogViewModel.IsNewCatalog = false;
                    catalogViewModel.IsDirty = false;
                
                    // update mru List and file name
                    catalogViewModel.RecentFilesViewModel.InsertIntoRecentList(dbFile);
                }
                else
                {
                    // A failed open removes the path from the recent list, so a missing or
                    // unreadable file does not stay in the menu.
                    string msg = string.Format(Properties.Resources.MsgCatalogFileOpenFailed, dbFile);
                    MessageBox.Show(this, msg, Properties.Resources.TitleMainWindow, MessageBoxButton.OK, MessageBoxImage.Error);
                    // remove from recent list
                    catalogViewModel.RecentFilesViewModel.RemoveFromRecentList(dbFile);
                }
            }
            catch (Exception ex)
            {
                EditorHelper.LogErrorTrace(ex.Message);
                string msg = string.Format(Properties.Resources.MsgCatalogFileOpenFailed, dbFile);
                MessageBox.Show(this, msg, Properties.Resources.TitleMainWindow, MessageBoxButton.OK, MessageBoxImage.Error);
                // remove from recent list
                catalogViewModel.RecentFilesViewModel.RemoveFromRecentList(dbFile);
            }
        }
        

        /// <summary>
        /// save document executed
        /// </summary>
        private void SaveFileExecuted()
        {
            // catalog is new catalog or readonly catalog
            if (catalogViewModel.IsNewCatalog || catalogViewModel.IsReadOnlyCatalog)
            {
                SaveAsFileExecuted();
                return;
            }
            // On failure only an error message is shown; whether IsDirty changes is left to
            // SaveCatalog.
            if(!catalogViewModel.SaveCatalog())
            {
                MessageBox.Show(this, Properties.Resources.MsgCatalogFileSaveFailed, Properties.Resources.TitleMainWindow, MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// saveas document executed
        /// </summary>
        private void SaveAsFileExecuted()
        {
            // Stays false when the dialog is cancelled or the chosen file is read-only, and
            // becomes true only when SaveAsCatalog succeeds.
            bool isSuccess = false;
            System.Windows.Forms.SaveFileDialog saveFileDialog = new System.Windows.Forms.SaveFileDialog();

            saveFileDialog.Filter = Properties.Resources.FileFilterCatalog;
            saveFileDialog.FilterIndex = 1;

            // Offers the current catalog's file name, without its folder, as the default name.
            saveFileDialog.FileName = Path.GetFileName(this.catalogViewModel.CatalogName);

            if (saveFileDialog.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // A read-only target is refused with a message and nothing is written.
                if (EditorHelper.IsReadOnlyCatalogFile(saveFileDialog.FileName))
                {
                    MessageBox.Show(this, string.Format(Properties.Resources.MsgCatalogFileSaveAsReadOnlyFile, saveFileDialog.FileName), Properties.Resources.TitleMainWindow, MessageBoxButton.OK, MessageBoxImage.Error);
                }
                else
                {
                    isSuccess = this.catalogViewModel.SaveAsCatalog(saveFileDialog.FileName);
                    if (isSuccess)
                    {
                        // After a successful Save As the catalog now lives in a writable file, so
                        // the read-only flag is cleared and the new path goes to the recent list.
                        this.catalogViewModel.IsReadOnlyCatalog = false;
                        this.catalogViewModel.RecentFilesViewModel.InsertIntoRecentList(saveFileDialog.FileName);
                    }
                    else
                    {
                        string message = string.Format(Properties.Resources.MsgCatalogFileSaveAsFailed, saveFileDialog.FileName);
                        MessageBox.Show(this, message, Properties.Resources.TitleMainWindow, MessageBoxButton.OK, MessageBoxImage.Error);
                    }
                }
            }

            // A new catalog stops being new only when the save succeeded. Window_Closing relies on
            // this: if the user cancels the dialog for a new catalog, IsNewCatalog stays true, and
            // closing is cancelled.
            if (catalogViewModel.IsNewCatalog)
            {
                catalogViewModel.IsNewCatalog = !isSuccess;
            }
        }

        /// <summary>
        /// refresh document executed
        /// </summary>
        private void RefreshExecuted()
        {
            try
            {
                // Failures are logged and reported to the user; no exception leaves this method.
                catalogViewModel.RefreshCatalog();
            }
            catch (Exception ex)
            {
                EditorHelper.LogErrorTrace(ex.Message);
                MessageBox.Show(this, Properties.Resources.MsgCatalogFileRefreshFailed, Properties.Resources.TitleMainWindow, MessageBoxButton.OK, MessageBoxImage.Error);
            }

        }

        /// <summary>
        /// info document executed
        /// </summary>
        private void InfoExecuted()
        {
            // Shows the file information view model in a modal dialog owned by this window.
            CatalogFileInformationDialog go = new CatalogFileInformationDialog();

            go.DataContext = this.catalogViewModel.CatalogFileInfoViewModel;
            go.Owner = this;
            go.ShowDialog();
        }

        /// <summary>
        /// about document executed
        /// </summary>
        private void AboutExecuted()
        {
            AboutDialog aboutDialog = new AboutDialog(){ Owner = this };
            aboutDialog.ShowDialog();
        }

        /// <summary>
        /// ShowReferenceDataDialogExecuted
        /// </summary>
        /// <param name="referenceDataDialogId"></param>
        private void ShowReferenceDataDialogExecuted(string referenceDataDialogId)
        {
            // The dialog works on the shared view model and the requested id. Its nullable
            // ShowDialog result is passed to RefreshReferenceDataForCachedPart so the cached part
            // can react to how it was closed.
            EditReferenceDataDialog editReferenceDataDialog = new EditReferenceDataDialog(this.catalogViewModel, referenceDataDialogId);
            editReferenceDataDialog.Owner = this;

            catalogViewModel.RefreshReferenceDataForCachedPart(editReferenceDataDialog.ShowDialog());
        }
        #endregion

        #region Event Handlers
        /// <summary>
        /// Window is closing
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Commits any cell still being edited first, so that an edit in progress is included
            // in the IsDirty checks below.
            catalogEditorMainView.CommitDataGridEdit();

            bool ret = true;
            // Decides whether closing may go ahead. A new, dirty catalog goes to Save As, and
            // closing continues only if IsNewCatalog turned false. An existing, dirty catalog goes
            // to Save, and closing continues only if IsDirty turned false. A clean catalog closes
            // without asking.
            if(catalogViewModel.IsNewCatalog && catalogViewModel.IsDirty)
            {
                MessageBoxResult result= this.ShowConfirmSaveDialog();
                switch(result)
                {
                    case MessageBoxResult.Yes:
                        SaveAsFileExecuted();
                        ret = !catalogViewModel.IsNewCatalog;
                        break;
                    case MessageBoxResult.No:
                        ret = true;
                        break;
                    case MessageBoxResult.Cancel:
                        ret = false;
                        break;
                    // Any result other than the three buttons leaves ret true, so closing goes
                    // ahead.
                    default:
                        break;
                }
            }
            else if (catalogViewModel.IsDirty && !catalogViewModel.IsNewCatalog)
            {
                MessageBoxResult result = this.ShowConfirmSaveDialog();
                switch (result)
                {
                    case MessageBoxResult.Yes:
                        SaveFileExecuted();
                        // SaveFileExecuted may itself turn into Save As for a read-only catalog.
                        // Either way, closing goes ahead only if the catalog is no longer dirty
                        // afterwards.
                        ret = !catalogViewModel.IsDirty;
                        break;
                    case MessageBoxResult.No:
                        ret = true;
                        break;
                    case MessageBoxResult.Cancel:
                        ret = false;
                        break;
                }
            }

            // Window geometry and settings are stored only when closing actually goes ahead. A
            // cancelled close writes nothing.
            if(ret)
            {
                // main window position & size & state
                catalogViewModel.MainWindowStateViewModel.MainWindowState = WindowState;
                catalogViewModel.MainWindowStateViewModel.MainWindowTop = this.Top;
                catalogViewModel.MainWindowStateViewModel.MainWindowLeft = this.Left;
                catalogViewModel.MainWindowStateViewModel.MainWindowHeight = Height;
                catalogViewModel.MainWindowStateViewModel.MainWindowWidth = Width;
                if(catalogEditorMainView!=null)
                {
                    // Uses ActualWidth and ActualHeight, so the stored values are the rendered
                    // sizes after any resizing the user did.
                    catalogViewModel.MainWindowStateViewModel.NavigationViewPanelWidth = this.catalogEditorMainView.NavigationViewPanel.ActualWidth;
                    catalogViewModel.MainWindowStateViewModel.ConnectionPointViewPanelHeight = this.catalogEditorMainView.ConnectionPointViewPanel.ActualHeight;
                }
                
                // Writes the values stored above, together with the other application settings, so
                // that Initialize can restore them on the next start.
                catalogViewModel.SaveAppSettings();
            }

            // Setting Cancel stops WPF from closing the window. When it stays false, Window_Closed
            // runs next.
            e.Cancel = !ret;
        }

        /// <summary>
        /// Window is closed
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Window_Closed(object sender, EventArgs e)
        {
            // Runs only after Window_Closing let the close go ahead. It releases the open catalog
            // and then deletes the temporary content library.
            catalogViewModel.ReleaseCatalog();

            catalogViewModel.DeleteTemporaryContentLibrary();
        }

        /// <summary>
        /// show confirm dialog
        /// </summary>
        /// <returns></returns>
        private MessageBoxResult ShowConfirmSaveDialog()
        {
            // The prompt names the catalog without its folder or extension. The YesNoCancel result
            // is returned unchanged for the caller to act on.
            string msg = string.Format(Properties.Resources.MsgConfirmSave, Path.GetFileNameWithoutExtension(catalogViewModel.CatalogName));
            return MessageBox.Show(this, msg, Autodesk.Aec.Content.CatalogEditor.Properties.Resources.TitleMainWindow, MessageBoxButton.YesNoCancel, MessageBoxImage.Question);
        }

        /// <summary>
        /// new catalog
        /// </summary>
        /// <param name="newCatalogFileDialogDataContext"></param>
        private void NewCatalogFile(NewCatalogFileDialogViewModel newCatalogFileDialogDataContext)
        {
            // Declared outside the try so the error message in the catch can name the file; it is
            // still null if the failure happens before a name is chosen.
            string tempDataFolder = null;
            string fileName = null;

            try
            {
                tempDataFolder = Path.GetTempPath();
                // New catalogs are created under an application-named folder inside the user's
                // temp path.
                tempDataFolder = Path.Combine(tempDataFolder, ConstStringDefinition.APPLICATION_NAME);

                // try to get non-existed filename
                int i = 1;
                // Tries FileNameNewCatalog formatted with 1, 2, 3 and so on until no such file
                // exists in the temp folder. For example, if the names for 1 and 2 already exist,
                // the loop stops at 3. A temp folder that does not exist yet matches no file, so
                // the name for 1 is used.
                do
                {
                    fileName = string.Format(Properties.Resources.FileNameNewCatalog, i);
                    i++;
                } while (File.Exists(Path.Combine(tempDataFolder, fileName)));

                // when fileName is null, return without doing
                if(fileName == null)
                {
                    return;
                }

                // create temp data folder when it does not exist.
                if (!Directory.Exists(tempDataFolder))
                {
                    Directory.CreateDirectory(tempDataFolder);
                }

                // create sub folder when it does not exist.
                string tempFolder = Path.Combine(tempDataFolder, fileName);
                // The working folder is the file name without its last extension; for example, a
                // name "A.ext" gives a folder "A". A name without a dot uses the whole name.
                if (fileName.LastIndexOf(".") != -1)
                {
                    tempFolder = Path.Combine(tempDataFolder, fileName.Substring(0, fileName.LastIndexOf(".")) );
                }
                if (!Directory.Exists(tempFolder))
                {
                    Directory.CreateDirectory(tempFolder);
                }
                // Creates the DWG and image subfolders inside that working folder when they are
                // missing.
                if (!Directory.Exists(Path.Combine(tempFolder, ConstStringDefinition.FOLDER_NAME_DWG)))
                {
                    Directory.CreateDirectory(Path.Combine(tempFolder, ConstStringDefinition.FOLDER_NAME_DWG));
                }
                if (!Directory.Exists(Path.Combine(tempFolder, ConstStringDefinition.FOLDER_NAME_IMG)))
                {
                    Directory.CreateDirectory(Path.Combine(tempFolder, ConstStringDefinition.FOLDER_NAME_IMG));
                }

                // From here on tempDataFolder holds the full path of the new catalog file, not the
                // folder.
                tempDataFolder = Path.Combine(tempDataFolder, fileName);

                // Copies the imperial or metric template to the new path, overwriting any file
                // left there. The unit comes from the dialog or from the startup option.
                if (newCatalogFileDialogDataContext.Unit == CaMgdUnitSystem.kInch)
                {
                    File.Copy(EditorHelper.TemplateImperialCatalog, tempDataFolder, true);
                }
                else if (newCatalogFileDialogDataContext.Unit == CaMgdUnitSystem.kMillimeter)
                {
                    File.Copy(EditorHelper.TemplateMetricCatalog, tempDataFolder, true);
                }

                bool ret = false;
                // On success, the title shows the name without its extension. IsNewCatalog is set
                // so that Save turns into Save As, and the catalog starts clean. The temporary
                // path is not added to the recent list.
                if (catalogViewModel.OpenCatalog(ref ret, tempDataFolder))
                {
                    this.catalogViewModel.Title =string.Format( "{0} - {1}",Autodesk.Aec.Content.CatalogEditor.Properties.Resources.TitleMainWindow, Path.GetFileNameWithoutExtension(fileName));
                    this.catalogViewModel.IsNewCatalog = true;
                    this.catalogViewModel.IsDirty = false;
                    return;
                }
            }
            catch(Exception ex)
            {
                // On any exception the error is logged and shown, and the temporary content
                // library is deleted.
                EditorHelper.LogErrorTrace(ex.Message);
                string message = string.Format(Autodesk.Aec.Content.CatalogEditor.Properties.Resources.MsgCatalogFileNewFailed, fileName);
                MessageBox.Show(this, message, catalogViewModel.Title, MessageBoxButton.OK, MessageBoxImage.Error);
                catalogViewModel.DeleteTemporaryContentLibrary();
            }
                        
        }

        /// <summary>
        /// open file
        /// </summary>
        private void OpenCatalogFile()
        {
            // check data before open catalog
            if (catalogViewModel.IsDirty)
            {
                // The dirty check happens here, before the file dialog. RecentExecuted is then
                // called with false so the user is not asked a second time.
                MessageBoxResult ret = ShowConfirmSaveDialog();
                switch (ret)
                {
                    case MessageBoxResult.Cancel:
                        return;
                    case MessageBoxResult.Yes:
                        SaveFileExecuted();
                        break;
                }
            }
            
            // select catalog file
            System.Windows.Forms.OpenFileDialog openFileDialog = new System.Windows.Forms.OpenFileDialog();

            openFileDialog.Filter = Properties.Resources.FileFilterCatalog;
            openFileDialog.FilterIndex = 1;
            openFileDialog.CheckFileExists = true;
            openFileDialog.Multiselect = false;
            // The dialog starts in the folder remembered from the last open, and that folder is
            // updated to the chosen file's folder only after OK.
            openFileDialog.InitialDirectory = catalogViewModel.RecentFilesViewModel.OpenCatalogInitialDirectory;
            if (openFileDialog.ShowDialog() != System.Windows.Forms.DialogResult.OK)
            {
                return;
            }
            catalogViewModel.RecentFilesViewModel.OpenCatalogInitialDirectory = Path.GetDirectoryName(openFileDialog.FileName);

            // Opening is then handled by RecentExecuted, which also sets the title and flags and
            // updates the recent list.
            RecentExecuted(openFileDialog.FileName, false);
        }




        #endregion

        #region UIPartCommand

        /// <summary>
        /// open command
        /// </summary>
        public ICommand OpenCatalogCommand
        {
            get
            {
                if (this.openCatalogCommand == null)
                {
                    // Each RelayCommand here receives three delegates: a commit of the pending
                    // grid edit, the action itself, and a condition that for Open is always true.
                    this.openCatalogCommand = new RelayCommand(() => { this.catalogEditorMainView.CommitDataGridEdit(); },
                                                          () => OpenCatalogFile(),
                                                          () => true);
                }
                return this.openCatalogCommand;
            }
        }

        public ICommand BatchImportPartsCommand
        {
            get
            {
                if (this.batchImportPartsCommand == null)
                {
                    this.batchImportPartsCommand = new RelayCommand(() => { this.catalogEditorMainView.CommitDataGridEdit(); },
                                                          () => BatchImport(),
                                                          () => {return this.catalogViewModel.CanImportPart;});
                }
                return this.batchImportPartsCommand;
            }
        }

        /// <summary>
        /// delete part
        /// </summary>
        public ICommand DeletePartCommand
        {
            // Not cached: each read returns the main view's RemovePartCommand, which is registered
            // under the "Delete" key.
            get { return this.catalogEditorMainView.RemovePartCommand; }
        }

        /// <summary>
        /// new command
        /// </summary>
        public ICommand NewCatalogCommand
        {
            get
            {
                if (this.newCatalogCommand == null)
                {
                    this.newCatalogCommand = new RelayCommand(() => { this.catalogEditorMainView.CommitDataGridEdit(); },
                                                          () => NewFileExecuted(),
                                                          () => true);
                }
                return  this.newCatalogCommand;
            }
        }

        /// <summary>
        /// save command
        /// </summary>
        public ICommand SaveCatalogCommand
        {
            get
            {
                if (this.saveCatalogCommand == null)
                {
                    this.saveCatalogCommand = new RelayCommand(() => { this.catalogEditorMainView.CommitDataGridEdit(); },
                                                          () => SaveFileExecuted(),
                                                          () => this.catalogViewModel.IsDirty);
                }
                return  this.saveCatalogCommand;
            }
        }

        /// <summary>
        /// save as command
        /// </summary>
        public ICommand SaveAsCatalogCommand
        {
            get
            {
                if (this.saveAsCatalogCommand == null)
                {
                    this.saveAsCatalogCommand = new RelayCommand(() => { this.catalogEditorMainView.CommitDataGridEdit(); },
                                                          () => SaveAsFileExecuted(),
                                                          () => this.catalogViewModel.IsCatalogOpened);
                }
                return  this.saveAsCatalogCommand;
            }
        }

        /// <summary>
        /// refresh command
        /// </summary>
        public ICommand RefreshCatalogCommand
        {
            get
            {
                if (this.refreshCatalogCommand == null)
                {
                    this.refreshCatalogCommand = new RelayCommand(() => { this.catalogEditorMainView.CommitDataGridEdit(); },
                                                          () => RefreshExecuted(),
                                                          () => this.catalogViewModel.IsCatalogOpened);
                }
                return  this.refreshCatalogCommand;
            }

        }

        /// <summary>
        /// config options command
        /// </summary>
        public ICommand ConfigOptionsCommand
        {
            get
            {
                if (this.configOptionsCommand == null)
                {
                    // Uses the single-delegate form, so no grid edit is committed before the
                    // options dialog opens.
                    this.configOptionsCommand = new RelayCommand(() => ConfigOptionsExecuted());
                }
                return  this.configOptionsCommand ;
            }
        }

        /// <summary>
        /// show information command
        /// </summary>
        public ICommand ShowInformationCommand
        {
            get
            {
                if (this.showInformationCommand == null)
                {
                    // Uses two delegates, the action and IsCatalogOpened, with no grid-edit
                    // commit.
                    this.showInformationCommand = new RelayCommand(() => InfoExecuted(), () => this.catalogViewModel.IsCatalogOpened);
                }
                return  this.showInformationCommand;
            }
        }

        /// <summary>
        /// show data validation dialog command
        /// </summary>
        public ICommand ShowDataValidationCommand
        {

            get
            {
                if (this.showDataValidationCommand == null)
                {
                    // Its action does nothing; the command exists so the
                    // "IsDataValidationDialogVisible" key resolves to a command.
                    this.showDataValidationCommand = new RelayCommand(() => { });
                }
                return this.showDataValidationCommand;

            }
        }
        /// <summary>
        /// show menu about command
        /// </summary>
        public ICommand ShowAboutCommand
        {
            get
            {
                if (this.showAboutCommand == null)
                {
                    // Single-delegate form, like the options command, so the About dialog opens
                    // with no grid-edit commit.
                    this.showAboutCommand = new RelayCommand(() => AboutExecuted());
                }
                return  this.showAboutCommand;
            }
        }

        /// <summary>
        /// show exit command
        /// </summary>
        public ICommand ExitCommand
        {
            get
            {
                if (this.exitCommand == null)
                {
                    // Close raises Window_Closing, which may ask to save and can cancel the close.
                    this.exitCommand = new RelayCommand(() => Close());
                }
                return  this.exitCommand;
            }
        }

        /// <summary>
        /// undo command
        /// </summary>
        public ICommand UndoCommand
        {
            get
            {
                if (this.undoCommand == null)
                {
                    // Commits the pending edit before undoing; the condition delegate is CanUndo.
                    this.undoCommand = new RelayCommand(() => { this.catalogEditorMainView.CommitDataGridEdit(); },
                                                        ()=> this.catalogViewModel.Undo(),
                                                        () => this.catalogViewModel.CanUndo);
                }
                return this.undoCommand;
            }
        }

        /// <summary>
        /// redo command
        /// </summary>
        public ICommand RedoCommand
        {
            get
            {
                if (this.redoCommand == null)
                {
                    // Same pattern as undo: commit, then Redo, with CanRedo as the condition.
                    this.redoCommand = new RelayCommand(() => { this.catalogEditorMainView.CommitDataGridEdit(); },
                                                        () => this.catalogViewModel.Redo(),
                                                        () => this.catalogViewModel.CanRedo);
                }
                return this.redoCommand;
            }
        }

        /// <summary>
        /// import command
        /// </summary>
        public ICommand ImportPartCommand
        {
            // Forwards the main view's AddPartCommand, which is registered under the "Import" key.
            get { return this.catalogEditorMainView.AddPartCommand; }
        }
        #endregion
    }
}
