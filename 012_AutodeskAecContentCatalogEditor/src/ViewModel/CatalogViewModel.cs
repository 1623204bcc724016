/*
 * Central view model of a catalog editor. It holds the one open catalog, a tree of industry, part
 * type and part family nodes built over that catalog, and an undo/redo history of edit commands.
 * OpenCatalog loads a file through the catalog service and assigns Catalog, whose setter builds a
 * CatalogMediator, file info and a new TreeViewViewModel, and routes the tree's property-change
 * events into ModifyCellCommand entries. Parts carry an EditStatus that the add, delete and revert
 * methods change; Save later turns those statuses into delete, insert and update calls inside one
 * catalog transaction on a thread-pool thread, while a progress dialog runs on the UI thread. App
 * and attribute display settings are read from XML in the constructor and written back by
 * SaveAppSettings.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Text;
using System.Windows.Forms;
using System.Windows.Input;
using Autodesk.Aec.Content.CatalogEditor.Command;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.Properties;
using Autodesk.Aec.Content.WizardFramework.Command;
using Autodesk.Aec.Content.XmlUtility;
using System.IO;
using System.Threading;
using System.Windows.Threading;
namespace Autodesk.Aec.Content.CatalogEditor.ViewModel
{
    /// <summary>
    /// Change notifications go through OnPropertyChanged from UIContextBase. Computed flags such as
    /// CanSearch, CanUndo and CanRedo are announced only where this class raises them by name.
    /// </summary>
    public class CatalogViewModel : UIContextBase
    {
        /// <summary>
        /// Cursor into the lazy Search sequence. It is kept between runs of SearchTreeNodeCommand
        /// so that each run moves on to the next match. It is set to null whenever Catalog changes
        /// or RefreshCatalog rebuilds the tree, so a cursor over old nodes is never resumed.
        /// </summary>
        private IEnumerator<TreeNodeViewModel> matchingTreeNodeEnumerator;
        #region Singleton

        /// <summary>
        /// Single shared instance. The constructor is private, so this holder field is the only
        /// place an instance is created; the first access also reads both XML config files.
        /// </summary>
        public static CatalogViewModel Instance
        {
            get { return InstanceHolder.Instance; }
        }

        private static class InstanceHolder
        {
            public readonly static CatalogViewModel Instance = new CatalogViewModel();
        }

        #endregion Singleton

        #region Private members

        private string title;

        private bool isReadOnlyCatalog;

        private bool isNewCatalog;
        /// <summary>
        /// Extra dirty flag written through IsDirty. The IsDirty getter also counts any undoable
        /// command as dirty, so this flag only decides the result when the history is empty.
        /// </summary>
        private bool isDirty;

        private bool isPartViewFocused;
        /// <summary>
        /// True if PartView is focused, otherwise false.
        /// </summary>
        public bool IsPartViewFocused
        {
            get { return this.isPartViewFocused; }
            set
            {
                if (this.isPartViewFocused != value)
                {
                    this.isPartViewFocused = value;
                    this.OnPropertyChanged("IsPartViewFocused");
                }
            }
        }

        private bool isCPViewFocused;
        /// <summary>
        /// True if ConnectionPointView is focused, otherwise false.
        /// </summary>
        public bool IsCPViewFocused
        {
            get { return this.isCPViewFocused; }
            set
            {
                if (this.isCPViewFocused != value)
                {
                    this.isCPViewFocused = value;
                    this.OnPropertyChanged("IsCPViewFocused");
                }
            }
        }

        /// <summary>
        /// Null until a catalog is opened; IsDirty, CanUndo, CanRedo and every Can* property test
        /// it first.
        /// </summary>
        private CaMgdCatalog catalog;

        /// <summary>
        /// Command history. It is purged on open, after a successful save, on refresh and after a
        /// batch import is flushed, so undo never reaches across those points.
        /// </summary>
        private UndoRedoManager undoRedoManager;

        /// <summary>
        /// Command to search for node matching the search text.
        /// </summary>
        private ICommand searchTreeNodeCommand;

        /// <summary>
        /// Search text in the tree view.
        /// </summary>
        private string searchText;

        /// <summary>
        /// Commands registered by key through AddBindingCommand. The command properties near the
        /// end read from this map and return null for keys that were never registered.
        /// </summary>
        private readonly Dictionary<CommandKey, ICommand> bindingCommands = new Dictionary<CommandKey, ICommand>();

        /// <summary>
        /// The four AppConfig* view models wrap this same instance, so the edits they make are what
        /// SaveAppSettings writes back.
        /// </summary>
        private CatalogEditorAppConfig appConfig;

        /// <summary>
        /// Wrapped by AttributeDisplayViewModel, which is also handed to every tree view model and
        /// new family node; SaveAppSettings serializes it.
        /// </summary>
        private CatalogAttributeDisplayConfig displayConfig;
        #endregion Private members
        //Initial App Configuration
        private CatalogViewModel()
        {
            // A null result from deserialization falls back to a default-constructed config, so
            // the view models below always receive a non-null object.
            this.appConfig = XmlUtility<CatalogEditorAppConfig>.Deserialize(EditorHelper.CatalogEditorAppConfigFilePath);
            if (this.appConfig == null)
            {
                this.appConfig = new CatalogEditorAppConfig();
            }
            this.displayConfig = XmlUtility<CatalogAttributeDisplayConfig>.Deserialize(EditorHelper.CatalogAttributeDisplayConfigFilePath);
            if (this.displayConfig == null)
            {
                this.displayConfig = new CatalogAttributeDisplayConfig();
            }

            // All four settings view models share the one appConfig object instead of holding
            // copies.
            this.DataValidationViewModel = new AppConfigDataValidationViewModel(this.appConfig);
            this.StartupOptViewModel = new AppConfigStartupOptionViewModel(this.appConfig);
            this.RecentFilesViewModel = new AppConfigRecentFilesViewModel(this.appConfig);
            this.MainWindowStateViewModel = new AppConfigWindowStateViewModel(this.appConfig);
            this.AttributeDisplayViewModel = new CatalogAttributeDisplayConfigViewModel(this.displayConfig);
            this.catalog = null;

            this.undoRedoManager = new UndoRedoManager();
            // Each history change re-announces CanUndo and CanRedo so that undo/redo buttons
            // follow the history.
            this.undoRedoManager.StateChanged += this.undoRedoManager_StateChanged;
        }

        #region Public Properties
        /// <summary>
        /// Null until the first non-null catalog is assigned. It is replaced by the Catalog setter
        /// and by RefreshCatalog, and each time PropertyDataChangedEvent is wired to
        /// part_PropertyDataChangedEvent.
        /// </summary>
        public TreeViewViewModel TreeViewModel
        {
            get;
            private set;
        }

        public AppConfigDataValidationViewModel DataValidationViewModel
        {
            get;
            private set;
        }
        public AppConfigStartupOptionViewModel StartupOptViewModel
        {
            get;
            private set;
        }
        public AppConfigRecentFilesViewModel RecentFilesViewModel
        {
            get;
            private set;
        }
        public AppConfigWindowStateViewModel MainWindowStateViewModel
        {
            get;
            private set;
        }

        public CatalogAttributeDisplayConfigViewModel AttributeDisplayViewModel
        {
            get;
            private set;
        }

        public string Title
        {
            get { return this.title; }
            set
            {
                // Ordinal comparison means a change in letter case alone still counts as a new
                // title and raises a notification.
                if (!String.Equals(this.title, value, StringComparison.Ordinal))
                {
                    this.title = value;
                    this.OnPropertyChanged("Title");
                }
            }
        }

        public bool IsReadOnlyCatalog
        {
            get { return this.isReadOnlyCatalog; }
            set
            {
                // XOR of two bools is true exactly when they differ. For example, false ^ true
                // notifies, while true ^ true leaves the field and listeners alone.
                if (this.isReadOnlyCatalog ^ value)
                {
                    this.isReadOnlyCatalog = value;
                    this.OnPropertyChanged("IsReadOnlyCatalog");
                }
            }
        }

        public bool IsNewCatalog
        {
            get { return this.isNewCatalog; }
            set
            {
                if (this.isNewCatalog ^ value)
                {
                    this.isNewCatalog = value;
                    this.OnPropertyChanged("IsNewCatalog");
                }
            }
        }

        /// <summary>
        /// Holds the catalog file path, not a short name. SaveAsCatalog compares it with the target
        /// path, and GetCatalogTempPath takes its file name for the temp subfolder.
        /// </summary>
        public string CatalogName
        {
            get;
            private set;
        }

        public CatalogFileInfoViewModel CatalogFileInfoViewModel
        {
            get;
            private set;
        }

        /// <summary>
        /// Assigning the same catalog does nothing. A new non-null catalog rebuilds the mediator,
        /// the file info and the tree. Assigning null clears only the field; the previous mediator,
        /// tree and CatalogName stay in place, and CanSearch becomes false.
        /// </summary>
        public CaMgdCatalog Catalog 
        { 
            get { return this.catalog; }
            set
            {
                if (value != this.catalog)
                {
                    this.catalog = value;
                    // Drop the search cursor, because it walks nodes of the tree being replaced.
                    this.matchingTreeNodeEnumerator = null;
                    if (this.catalog != null)
                    {
                        // Catalog name is need for title
                        this.CatalogName = this.catalog.CatalogFilePath;
                        this.OnPropertyChanged("CatalogName");
                        //Inialize Catalog Mediator
                        this.CatalogMediator = new CatalogMediator(this.catalog);
                        this.CatalogFileInfoViewModel = new CatalogFileInfoViewModel(this.CatalogMediator);
                        
                        // Initalize Tree View Model for left side UI view
                        this.TreeViewModel = new TreeViewViewModel(this.CatalogMediator, this.AttributeDisplayViewModel);
                        // Without this subscription, cell edits in the new tree would never become
                        // undoable ModifyCellCommands.
                        this.TreeViewModel.PropertyDataChangedEvent += this.part_PropertyDataChangedEvent;
                        this.OnPropertyChanged("TreeViewModel");
                    }
                    // CanSearch depends on both the catalog and the tree, so it is re-announced
                    // after either may have changed.
                    this.OnPropertyChanged("CanSearch");
                }
            }
        }
        public CatalogMediator CatalogMediator
        {
            get;
            private set;
        }

        /// <summary>
        /// Get the selected node in the tree view.
        /// </summary>
        public TreeNodeViewModel SelectedNode
        {
            // Walks the three-level tree depth-first: each industry, then each of its part types,
            // then each of their part families. It returns the first node whose IsSelected is
            // true. The value is recomputed on every read, so the add and delete methods see a
            // selection they set a moment earlier. The result is null when there is no tree or
            // nothing is selected.
            get
            {
                if (this.TreeViewModel == null) return null;

                if (this.TreeViewModel.IndustryNodes != null)
                {
                    foreach (var industry in this.TreeViewModel.IndustryNodes)
                    {
                        if (industry.IsSelected)
                        {
                            return industry;
                        }
                        foreach (var pType in industry.Children)
                        {
                            if (pType.IsSelected)
                            {
                                return pType;
                            }
                            foreach (var pFaimily in pType.Children)
                            {
                                if (pFaimily.IsSelected)
                                {
                                    return pFaimily;
                                }
                            }
                        }
                    }
                }

                return null;
            }
        }

        /// <summary>
        /// Get the current part.
        /// </summary>
        public PartViewModel CurrentPart
        {
            get
            {
                // Read once into a local, because each read of SelectedNode walks the whole tree
                // again.
                TreeNodeViewModel selectedNode = this.SelectedNode;
                if (selectedNode != null)
                {
                    return selectedNode.CurrentPart;
                }

                return null;
            }
        }

        /// <summary>
        /// A PID exists if any part in any part type's AllParts matches it ignoring case, so "ab1"
        /// matches "AB1". Parts marked Delete are skipped, which means a PID freed by an unsaved
        /// delete counts as available. A null or empty pid returns false.
        /// </summary>
        public bool ValidatePIDExists(string pid)
        {
            if (!String.IsNullOrEmpty(pid))
            {
                foreach (var industry in this.TreeViewModel.IndustryNodes)
                {
                    foreach (var pType in industry.Children)
                    {
                        foreach (var part in pType.AllParts)
                        {
                            if (part.Status != EditStatus.Delete && String.Equals(part.PID, pid, StringComparison.OrdinalIgnoreCase))
                            {
                                return true;
                            }
                        }
                    }
                }
            }

            return false;
        }
        #endregion Public Properties


        #region Methods - Add/Revert/Delete/RevertDelete Part for UI

        /// <summary>
        /// Discard all batch parts' modification flags.
        /// </summary>
        public void FlushBatchImportResults()
        {
            // Regenerates the parts of every part type and family and raises Children on each part
            // type, so the tree rebinds after a batch. The history is then purged, so a batch
            // cannot be undone piece by piece.
            foreach (var industry in this.TreeViewModel.IndustryNodes)
            {
                foreach (var pType in industry.Children)
                {
                    pType.RegenParts();
                    pType.OnPropertyChanged("Children");
                    foreach (var pFaimily in pType.Children)
                    {
                        pFaimily.RegenParts();
                    }
                }                
            }
            this.undoRedoManager.PurgeAllCommands();
        }

        /// <summary>
        /// Add a batch of parts to UI.
        /// </summary>
        public void BatchImportPart(PartViewModel part)
        {
            // Finds the part type by ordinal Industry and PartType names, then finds or creates
            // the family node named by PartFamilyName. A part whose industry or type is not in the
            // tree is dropped without notice. Unlike AddPart, this raises no Children notification
            // and changes no selection; FlushBatchImportResults does that once for the whole
            // batch.
            if (this.TreeViewModel.IndustryNodes != null)
            {
                TreeNodeViewModel newPartFamily;
                foreach (var industry in this.TreeViewModel.IndustryNodes)
                {
                    if (String.Equals(industry.Name, part.Industry, StringComparison.Ordinal))
                    {
                        foreach (var pType in industry.Children)
                        {
                            if (String.Equals(pType.Name, part.PartType, StringComparison.Ordinal))
                            {
                                newPartFamily = null;
                                foreach (var pFaimily in pType.Children)
                                {
                                    if (String.Equals(pFaimily.Name, part.PartFamilyName, StringComparison.Ordinal))
                                    {
                                        newPartFamily = pFaimily;
                                        break;
                                    }
                                }

                                if (newPartFamily == null)
                                {
                                    // The new family node is parented to pType and added to its
                                    // Children only, with no notification yet.
                                    newPartFamily = new TreeNodeViewModel(TreeNodeType.PartFamilyNode, part.PartFamilyName, this.CatalogMediator, this.AttributeDisplayViewModel, pType, false);
                                    pType.Children.Add(newPartFamily);
                                }
                                
                                newPartFamily.AddToAllParts(part);
                                // IsNewAgainstCatalog marks a part that is not yet in the catalog
                                // file. Save then sends no PID delete for it if it is deleted
                                // before saving.
                                part.IsShowValidateDialog = true;
                                part.IsDisablePropertyChanged = false;
                                part.IsNewAgainstCatalog = true;
                                // Registered only after IsDisablePropertyChanged is cleared,
                                // because part_PropertyDataChangedEvent ignores senders that have
                                // the flag set.
                                newPartFamily.RegisterPropertyDataChangedEvent(part);

                                return;
                            }
                        }
                    }
                }
            }

        }

        /// <summary>
        /// Add a part to UI.
        /// </summary>
        public void AddPart(PartViewModel part, ref TreeNodeViewModel partFamilyNodeViewModel)
        {
            // partFamilyNodeViewModel carries the family node between a first run and a redo. On a
            // first add it is null, and a new node is built when no family of that name exists.
            // The node actually used is written back, so a later redo re-inserts that same node
            // object. When a family of the same name already exists, that node wins over the
            // passed one.
            if (this.TreeViewModel.IndustryNodes != null)
            {
                foreach (var industry in this.TreeViewModel.IndustryNodes)
                {
                    if (String.Equals(industry.Name, part.Industry, StringComparison.Ordinal))
                    {
                        foreach (var pType in industry.Children)
                        {
                            if (String.Equals(pType.Name, part.PartType, StringComparison.Ordinal))
                            {
                                bool isNewCreatedNode = true;
                                TreeNodeViewModel newPartFamily = null;
                                foreach (var pFaimily in pType.Children)
                                {
                                    if (String.Equals(pFaimily.Name, part.PartFamilyName, StringComparison.Ordinal))
                                    {
                                        isNewCreatedNode = false;
                                        newPartFamily = pFaimily;
                                        break;
                                    }
                                }

                                if (isNewCreatedNode)
                                {
                                    if (partFamilyNodeViewModel != null)
                                    {
                                        // Redo operation, resume to the parent node
                                        newPartFamily = partFamilyNodeViewModel;
                                    }
                                    else
                                    {
                                        newPartFamily = new TreeNodeViewModel(TreeNodeType.PartFamilyNode, part.PartFamilyName, this.CatalogMediator, this.AttributeDisplayViewModel, pType, false);
                                    }
                                    
                                    // Only nodes that were not already present are attached;
                                    // Children is raised so the tree view shows the new family.
                                    pType.Children.Add(newPartFamily);
                                    pType.OnPropertyChanged("Children");
                                }

                                // Write the node back through the ref parameter so the caller can
                                // hand it to RevertAddPart or to a redo.
                                partFamilyNodeViewModel = newPartFamily; 
                                partFamilyNodeViewModel.AddToAllParts(part);
                                part.IsDisablePropertyChanged = false;
                                partFamilyNodeViewModel.RegisterPropertyDataChangedEvent(part);

                                //Refresh the selected node for UI updating
                                if (newPartFamily != null)
                                {
                                    // Expanding the part type and selecting the family makes the
                                    // new part visible. It also makes SelectedNode resolve to this
                                    // family for later calls.
                                    newPartFamily.Parent.IsExpanded = true;
                                    newPartFamily.IsSelected = true;
                                    // RegenParts rebuilds the family's part list first.
                                    // RegenSelectedParts then targets only the new part, so the
                                    // part view shows it.
                                    newPartFamily.RegenParts();
                                    // need to refresh the partview, for the new Add button-state and etc
                                    newPartFamily.RegenSelectedParts(new List<PartViewModel>() { part });
                                }

                                return;
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Revert the add part if the add part command has been aborted.
        /// </summary>
        public void RevertAddPart(PartViewModel part, ref TreeNodeViewModel partFamilyNodeViewModel)
        {
            // SelectedNode part family
            if (partFamilyNodeViewModel == null && this.TreeViewModel.IndustryNodes != null)
            {
                // If no node was passed, look up the family by ordinal names. Each break stops
                // after the first industry or type whose name matches, even when no family was
                // found there.
                foreach (var industry in this.TreeViewModel.IndustryNodes)
                {
                    if (String.Equals(industry.Name, part.Industry, StringComparison.Ordinal))
                    {
                        foreach (var pType in industry.Children)
                        {
                            if (String.Equals(pType.Name, part.PartType, StringComparison.Ordinal))
                            {
                                foreach (var pFaimily in pType.Children)
                                {
                                    if (String.Equals(pFaimily.Name, part.PartFamilyName, StringComparison.Ordinal))
                                    {
                                        partFamilyNodeViewModel = pFaimily;
                                        break;
                                    }
                                }
                                break;
                            }
                        }
                        break;
                    }
                }
            }

            // If no family node was passed or found, nothing is reverted.
            if (partFamilyNodeViewModel != null)
            {
                // Update state of the node that is to be deleted.
                // Get a reference, so that parent can be extracted from this reference afterward.
                TreeNodeViewModel pType = partFamilyNodeViewModel.Parent;

                // Unhook the part before removing it, so it no longer feeds edits into this node.
                partFamilyNodeViewModel.UnRegisterPropertyDataChangedEvent(part);
                partFamilyNodeViewModel.RemoveFromAllParts(part);

                // Count only parts not marked Delete. For example, a family holding A (Insert) and
                // B (Delete) gives a count of 0 after A is reverted, so the family node is
                // removed.
                int count = 0;
                foreach (var pPart in partFamilyNodeViewModel.AllParts)
                {
                    if (pPart.Status != EditStatus.Delete)
                        count++;
                }
                
                // The part type is selected before the family is removed, so SelectedNode then
                // resolves to the part type and not to a detached node.
                if (count == 0)
                {
                    // If AllParts has no parts, the node should be removed from the tree view.
                    pType.IsSelected = true;
                    pType.Children.Remove(partFamilyNodeViewModel);
                    pType.OnPropertyChanged("Children");
                }
                else
                {
                    this.SelectedNode.RegenParts();    
                }

                // SelectedNode is read again here and may now be the part type. When it has no
                // parts, the selected-parts list is cleared with null.
                if (this.SelectedNode.Parts.Count == 0)
                {
                    this.SelectedNode.RegenSelectedParts(null);
                }
            }
        }

        /// <summary>
        /// Delete a part from UI.
        /// </summary>
        public void DeletePart(PartViewModel part, ref TreeNodeViewModel partFamilyNodeViewModel)
        {
            // The part is only marked Delete and stays in the family's AllParts. Undo can then
            // restore it, and Save can send its PID to the catalog. Its previous status is
            // overwritten here, so RevertDeletePart must receive that status from the caller. The
            // ref parameter returns the family node so a revert can re-attach it if it is removed
            // below.
            if (this.TreeViewModel.IndustryNodes != null)
            {
                foreach (var industry in this.TreeViewModel.IndustryNodes)
                {
                    if (String.Equals(industry.Name, part.Industry, StringComparison.Ordinal))
                    {
                        foreach (var pType in industry.Children)
                        {
                            if (String.Equals(pType.Name, part.PartType, StringComparison.Ordinal))
                            {
                                foreach (var pFaimily in pType.Children)
                                {
                                    if (String.Equals(pFaimily.Name, part.PartFamilyName, StringComparison.Ordinal))
                                    {
                                        partFamilyNodeViewModel = pFaimily;

                                        // Mark status as Delete
                                        part.Status = EditStatus.Delete;

                                        //Remove the node if there are no part left.
                                        int count = 0;
                                        // Count the live parts after marking. For example, a
                                        // family of two parts where one was already deleted
                                        // reaches 0 here, and the family node leaves the tree.
                                        foreach (var pPart in pFaimily.AllParts)
                                        {
                                            if (pPart.Status != EditStatus.Delete)
                                                count++;
                                        }

                                        if (count == 0)
                                        {
                                            // If AllParts has no parts, the node should be removed from the tree view.
                                            pType.IsSelected = true;
                                            pType.Children.Remove(pFaimily);
                                            pType.OnPropertyChanged("Children");
                                        }
                                        else
                                        {

                                            // Refresh the selected node for UI updating                                        
                                            this.SelectedNode.RegenParts();
                                        }

                                        return;
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Revert the last delete part command.
        /// </summary>
        public void RevertDeletePart(PartViewModel part, EditStatus orginalStatus, TreeNodeViewModel partFamilyNodeViewModel)
        {
            // A null family node means there is nothing to restore; no lookup is done in that
            // case.
            if (partFamilyNodeViewModel != null && this.TreeViewModel.IndustryNodes != null)
            {
                foreach (var industry in this.TreeViewModel.IndustryNodes)
                {
                    if (String.Equals(industry.Name, part.Industry, StringComparison.Ordinal))
                    {
                        foreach (var pType in industry.Children)
                        {
                            if (String.Equals(pType.Name, part.PartType, StringComparison.Ordinal))
                            {
                                bool isNewCreatedFamilyNode = true;
                                TreeNodeViewModel pFaimilyNode = null;
                                foreach (var pFaimily in pType.Children)
                                {
                                    if (String.Equals(pFaimily.Name, part.PartFamilyName, StringComparison.Ordinal))
                                    {
                                        isNewCreatedFamilyNode = false;
                                        pFaimilyNode = pFaimily;
                                        break;
                                    }
                                }


                                // Restore the status recorded before the delete, for example
                                // Insert for a part added in this session. Save then handles the
                                // part as it did before the delete.
                                part.Status = orginalStatus;
                                // Re-attach the node saved by DeletePart only when no family of
                                // that name is present now. Otherwise the existing node is
                                // selected instead.
                                if(isNewCreatedFamilyNode)
                                {
                                    pFaimilyNode = partFamilyNodeViewModel;
                                    pType.Children.Add(partFamilyNodeViewModel);
                                    pType.OnPropertyChanged("Children");
                                }
                                
                                //Refresh the selected node for UI updating. 
                                if (pFaimilyNode != null)
                                {
                                    // Cause the SelectedNode refer to the pType, can't use the SelectNode prop
                                    pType.IsExpanded = true;
                                    pFaimilyNode.IsSelected = true;
                                }

                                return;
                            }
                        }
                    }
                }
            }
        }
        #endregion

        #region Commmand - Undo/Redo
        /// <summary>
        /// Only records the command and does not execute it. The methods in this class call Execute
        /// themselves and add a command only when it returns true.
        /// </summary>
        public void AddCommand(ICommandBase cmd)
        {
            this.undoRedoManager.AddCommandToHistory(cmd);
        }

        /// <summary>
        /// Both Undo and Redo raise the manager's StateChanged, which refreshes CanUndo and
        /// CanRedo.
        /// </summary>
        public void Undo()
        {
            this.undoRedoManager.Undo();
        }

        public void Redo()
        {
            this.undoRedoManager.Redo();
        }

        public bool CanUndo
        {
            get { return this.catalog != null && this.undoRedoManager.CanUndo; }
        }

        public bool CanRedo
        {
            get { return this.catalog != null && this.undoRedoManager.CanRedo; }
        }

        /// <summary>
        /// Dirty means a catalog is open and either an undoable command exists or the flag was set.
        /// For example, after one cell edit CanUndo is true, so IsDirty is true even with isDirty
        /// false. Setting false therefore only takes effect once the history is empty, which is why
        /// Save purges the history first.
        /// </summary>
        public bool IsDirty
        {
            get
            {
                return (this.catalog != null) && (this.undoRedoManager.CanUndo || this.isDirty);
            }
            set
            {
                this.isDirty = value;
                this.OnPropertyChanged("IsDirty");
            }
        }

        public bool IsCatalogOpened
        {
            get { return this.catalog != null; }
        }

        /// <summary>
        /// Gets a value indicating whether commond "Delete" can be processed.
        /// </summary>
        /// <remarks>True if catalog, tree view and selected node are not null and count of selected parts is greater than 0, otherwise false.</remarks>
        public bool CanDelete
        {
            // SelectedNode is recomputed for each of its two uses here, so each check walks the
            // tree again.
            get
            {
                if (this.catalog == null
                    || this.TreeViewModel == null || this.TreeViewModel.IndustryNodes == null
                    || this.SelectedNode == null || this.SelectedNode.SelectedParts.Count == 0)
                {
                    return false;
                }
                return true;
            }
        }

        /// <summary>
        /// Beyond the checks shared with CanDelete, this requires the selected node to expose a
        /// current part.
        /// </summary>
        public bool CanChangePartFamily
        {
            get
            {
                if (this.catalog == null
                    || this.TreeViewModel == null || this.TreeViewModel.IndustryNodes == null
                    || this.SelectedNode == null
                    || this.CurrentPart == null)
                {
                    return false;
                }
                return true;
            }
        }

        /// <summary>
        /// Gets a value indicating whether commond can be processed.
        /// </summary>
        /// <remarks>True if catalog, tree view and selected node are not null and the selected node is a part family node, otherwise false.</remarks>
        public bool CanChangePartFamilyFromNodeContextMenu
        {
            get
            {
                if (this.catalog == null
                    || this.TreeViewModel == null || this.TreeViewModel.IndustryNodes == null
                    || this.SelectedNode == null)
                {
                    return false;
                }
                return this.SelectedNode.NodeType == TreeNodeType.PartFamilyNode;
            }
        }

        /// <summary>
        /// Needs both a catalog and a tree; no industry nodes are required, unlike CanSearch.
        /// </summary>
        public bool CanImportPart
        {
            get { return catalog != null && this.TreeViewModel != null; }
        }

        public bool CanSearch
        {
            // Search needs at least one industry node; an empty tree disables it.
            get
            {
                return this.catalog != null && this.TreeViewModel != null
                   && this.TreeViewModel.IndustryNodes.Count > 0;
            }
        }

        /// <summary>
        /// Monitor state changed by UndoRedoManager
        /// </summary>
        void undoRedoManager_StateChanged(object sender, EventArgs e)
        {
            this.OnPropertyChanged("CanUndo");
            this.OnPropertyChanged("CanRedo");
        }

        #endregion Commmand - Undo/Redo

        #region Methods - Catalog Operation

        /// <summary>
        /// Open an existing catalog.
        /// </summary>
        /// <param name="isReadOnly">Read only flag of the opend catalog.</param>
        /// <param name="catalogFileName">Catalog full path.</param>
        /// <returns>True if succeeded, otherwise false.</returns>
        /// <remarks>
        /// The catalog is opened read-only if the file is read-only or it cannot be opened for writing.
        /// </remarks>
        public bool OpenCatalog(ref bool isReadOnly, string catalogFileName)
        {
            // Opening the catalog that is already open, compared ignoring case, returns true
            // without reloading and leaves isReadOnly unchanged. A file with the ReadOnly
            // attribute is loaded read-only. Otherwise a writable load is tried, and an access
            // violation makes the method retry read-only. The method returns false only when the
            // service returns null; every exception is logged and rethrown.
            try
            {
                if (this.catalog != null && String.Equals(catalogFileName, this.catalog.CatalogFilePath, StringComparison.OrdinalIgnoreCase))
                {
                    return true;
                }

                if (!File.Exists(catalogFileName))
                {
                    throw new CaMgdInvalidFilePathException(catalogFileName);
                }

                CaMgdCatalogService catalogService = CaMgdCatalogService.Instance;
                CaMgdCatalog loadedCatalog = null;

                // Bitwise test of the ReadOnly flag among the file's attributes.
                if ((File.GetAttributes(catalogFileName) & FileAttributes.ReadOnly) == FileAttributes.ReadOnly)
                {
                    loadedCatalog = catalogService.LoadCatalog(catalogFileName, true);
                    isReadOnly = true;
                }
                else
                {
                    try
                    {
                        loadedCatalog = catalogService.LoadCatalog(catalogFileName, false);
                        isReadOnly = false;
                    }
                    catch (CaMgdAccessViolationException accessVioEx)
                    {
                        EditorHelper.LogErrorTrace(accessVioEx.Message);

                        // If the read-only retry throws a second CaMgdAccessViolationException, it
                        // is handled by the outer catch below, not by this one.
                        loadedCatalog = catalogService.LoadCatalog(catalogFileName, true);
                        isReadOnly = true;
                    }
                }
                if (loadedCatalog != null)
                {
                    // The old catalog is released only after the new one has loaded, so a failed
                    // open keeps the previous catalog usable. Assigning Catalog then rebuilds the
                    // mediator and the tree.
                    this.ReleaseCatalog();
                    
                    this.Catalog = loadedCatalog;
                    this.IsReadOnlyCatalog = isReadOnly;

                    // purge all commands for lastly opend catalog
                    this.undoRedoManager.PurgeAllCommands();

                    return true;
                }
            }
            catch (CaMgdInvalidFilePathException invalidPathEx)
            {
                // A missing file reaches here from the File.Exists check, is logged, and is passed
                // on to the caller.
                StringBuilder errorMessage = new StringBuilder();
                errorMessage.AppendLine(String.Format(Resources.MsgCatalogFileOpenFailed, catalogFileName));
                errorMessage.Append(Resources.MsgCatalogFileInvalidPath);

                EditorHelper.LogErrorTrace(invalidPathEx.Message);

                throw invalidPathEx;
            }
            catch (CaMgdFileAccessException accessEx)
            {
                StringBuilder errorMessage = new StringBuilder();
                errorMessage.AppendLine(Resources.MsgCatalogFileOpenFailed);
                errorMessage.Append(Resources.MsgCatalogFileAccess);

                EditorHelper.LogErrorTrace(accessEx.Message);
                throw accessEx;
            }
            catch (CaMgdAccessViolationException accessVioEx)
            {
                // Also receives a violation raised by the read-only retry inside the try block.
                StringBuilder errorMessage = new StringBuilder();
                errorMessage.AppendLine(Resources.MsgCatalogFileOpenFailed);
                errorMessage.Append(Resources.MsgCatalogFileAccessViolation);

                EditorHelper.LogErrorTrace(accessVioEx.Message);

                throw accessVioEx;
            }
            catch (Exception e)
            {
                // Any other failure, including load errors that are not specifically typed, is
                // logged and rethrown.
                EditorHelper.LogErrorTrace(e.Message);
                throw e;
            }

            // Reached only when LoadCatalog returned null without throwing.
            return false;
        }

        /// <summary>
        /// Runs on a thread-pool thread. Its argument is the anonymous object built in SaveCatalog;
        /// anonymous types are internal, so reading members through dynamic works here within the
        /// same assembly. Every finished path ends by setting DialogResult on the dialog's thread,
        /// which closes the modal progress dialog.
        /// </summary>
        private void Save(object catalog)
        {
            var vmCatalog = ((dynamic)catalog).Catalog as CaMgdCatalog;
            var viewModel = ((dynamic)catalog).ProgressDialogViewModel as ProgressDialogViewModel;
            var dlg = ((dynamic)catalog).Dialog as ProgressDialog;

            // Missing inputs close the dialog with false, so ShowDialog in SaveCatalog returns and
            // reports failure.
            if (vmCatalog == null || viewModel == null || dlg == null)
            {
                if (dlg != null)
                {
                    // WPF objects belong to the thread that created them, so the dialog is touched
                    // only through its Dispatcher.
                    dlg.Dispatcher.Invoke(new Action(() => { dlg.DialogResult = false; }));
                }
                return;
            }

            if (TreeViewModel != null && TreeViewModel.IndustryNodes != null)
            {
                var insertParts = new List<PartViewModel>();
                var deleteParts = new List<PartViewModel>();
                var updateParts = new List<PartViewModel>();

                // Map from industry name to part type name to a filter. It lets Save send one
                // DeletePart call per part type.
                var deleteParameters = new Dictionary<string, Dictionary<string, CaMgdFilters>>();

                try
                {
                    foreach (var industry in TreeViewModel.IndustryNodes)
                    {
                        deleteParameters.Add(industry.Name, new Dictionary<string, CaMgdFilters>());
                        foreach (var pType in industry.Children)
                        {
                            // Only part types whose parts were loaded and touched are examined;
                            // untouched part types have nothing to save.
                            if (pType.HasTouched && pType.AllParts != null)
                            {
                                var pkList = new List<CaMgdContentValue>();
                                // Despite the loop name, each item is a part from the type's
                                // AllParts. Parts in NoneEdit are skipped.
                                foreach (var pFamily in pType.AllParts)
                                {
                                    switch (pFamily.Status)
                                    {
                                        // Every deleted part is collected, but only parts already
                                        // in the catalog add a PID. For example, a part inserted
                                        // and then deleted in the same session counts in
                                        // deleteParts but sends no PID.
                                        case EditStatus.Delete:
                                            // First try to delete
                                            deleteParts.Add(pFamily);

                                            // If it's not the new part from catalog, delete pid from original catalog
                                            if (!pFamily.IsNewAgainstCatalog)
                                            {
                                                pkList.Add(new CaMgdContentValue(pFamily.PID));
                                            }
                                            break;
                                        case EditStatus.Insert:
                                            insertParts.Add(pFamily);
                                            break;
                                        case EditStatus.Update:
                                            updateParts.Add(pFamily);
                                            break;
                                    }
                                }

                                // if has pk list, the delete logic would execute
                                // Add Imported Part logic should not execute this delete logic
                                if (pkList.Count > 0)
                                {
                                    var parameter = new CaMgdFilters();
                                    parameter.AddFilter(CaMgdFilterFactory.CreateFilter(
                                            CaMgdFilterType.In, CaMgdSchemaConstants.PId, pkList));

                                    deleteParameters[industry.Name].Add(pType.Name, parameter);
                                }
                            }
                        }
                    }

                    // All deletes, inserts and updates run inside the change named "transaction".
                    // That change is committed after the last update or rolled back in the catch
                    // block.
                    vmCatalog.StartNewChange("transaction");

                    // All deletes count as one progress step. For example, 4 deletes, 2 updates
                    // and 3 inserts give total = 1 + 2 + 3 = 6; the progress is 16.7% after the
                    // deletes, 66.7% after the inserts and 100% at the end. With nothing to save,
                    // total is 0 and no progress update runs, so nothing is divided by zero.
                    int total = (deleteParts.Count > 0 ? 1 : 0) + updateParts.Count + insertParts.Count;
                    int processed = 0;
                    
                    if (deleteParts.Count > 0)
                    {
                        foreach (var industry in deleteParameters.Keys)
                        {
                            foreach (var partType in deleteParameters[industry].Keys)
                            {
                                // A false result throws, so the catch block rolls back the whole
                                // change.
                                if (!vmCatalog.DeletePart(industry, partType, deleteParameters[industry][partType]))
                                {
                                    throw new InvalidOperationException("Delete");
                                }
                            }
                        }

                        processed += 1;
                        // Invoke is synchronous, so the lambda reads processed before the worker
                        // increments it again.
                        dlg.Dispatcher.Invoke(new Action(() =>
                        {
                            viewModel.Value = processed * 100.0 / total;
                        }));
                    }
                    
                    foreach (var pFamily in insertParts)
                    {
                        // A ref argument needs a variable, so the Part property value is copied
                        // into a local first.
                        var tmpPart = pFamily.Part;

                        if (!vmCatalog.InsertPart(ref tmpPart, GetCatalogTempPath()))
                        {
                            throw new InvalidOperationException("Insert");
                        }

                        // Statuses are reset as each insert succeeds. If a later step fails, the
                        // catch block sets them back to Insert, because the part is still in
                        // insertParts.
                        pFamily.Status = EditStatus.NoneEdit;
                        pFamily.IsNewAgainstCatalog = false;

                        processed += 1;
                        dlg.Dispatcher.Invoke(new Action(() =>
                        {
                            viewModel.Value = processed * 100.0 / total;
                        }));
                    }

                    foreach (var pFamily in updateParts)
                    {
                        if (!vmCatalog.UpdatePart(pFamily.Part))
                        {
                            throw new InvalidOperationException("Update");
                        }
                        pFamily.Status = EditStatus.NoneEdit;

                        processed += 1;
                        dlg.Dispatcher.Invoke(new Action(() =>
                        {
                            viewModel.Value = processed * 100.0 / total;
                        }));
                    }

                    vmCatalog.CommitChanges("transaction");

                    // Purging the history first lets IsDirty = false actually make the catalog
                    // clean; see the IsDirty getter.
                    this.undoRedoManager.PurgeAllCommands();
                    this.IsDirty = false;
                    foreach (var industry in this.TreeViewModel.IndustryNodes)
                    {
                        foreach (var pType in industry.Children)
                        {
                            if (pType.HasTouched && pType.AllParts != null)
                            {
                                foreach (var pFamily in pType.Children)
                                {
                                    //Clean up all the parts in Delete status
                                    for (int i = pFamily.AllParts.Count - 1; i >= 0; i--)
                                    {
                                        if (pFamily.AllParts[i].Status == EditStatus.Delete)
                                        {
                                            pFamily.AllParts.RemoveAt(i);
                                        }
                                    }
                                }

                                //Clean up all, let RegenParts() reset the AllParts
                                pType.AllParts = null;
                            }
                        }
                    }
                    dlg.Dispatcher.Invoke(new Action(()=>
                        {
                            dlg.DialogResult = true;
                        }));
                    
                }
                catch (Exception e)
                {
                    // After rolling back, every collected part gets its pre-save status again,
                    // including inserts and updates already set to NoneEdit. A later save then
                    // retries all of them.
                    vmCatalog.RollbackChanges("transaction");

                    EditorHelper.LogErrorTrace(e.Message);

                    foreach (var part in insertParts)
                    {
                        part.Status = EditStatus.Insert;
                    }
                    foreach (var part in deleteParts)
                    {
                        part.Status = EditStatus.Delete;
                    }
                    foreach (var part in updateParts)
                    {
                        part.Status = EditStatus.Update;
                    }

                    // Closing with false makes SaveCatalog return false.
                    dlg.Dispatcher.Invoke(new Action(()=>
                        {
                            dlg.DialogResult=false;
                        }));
                }

            }   
        }

         /// <summary>
        /// Save the current catalog.
        /// </summary>
        /// <param name="sourceCatalog">Catalog to save.</param>
        /// <returns>true if succeededed, otherwise false.</returns>
        /// <remarks>
        /// The changes are saved on a worker thread while a progress dialog is shown.
        /// </remarks>
        private bool SaveCatalog(CaMgdCatalog sourceCatalog)
        {
            // A null catalog returns false without showing any dialog.
            if (sourceCatalog == null)
            {
                return false;
            }

            // prepare ViewModel and show dialog
            var viewModel = new ProgressDialogViewModel(Resources.SaveProgressDialogText);

            // The dialog is created on the calling thread, which becomes the thread Save marshals
            // back to.
            var dlg = new ProgressDialog(viewModel);

            // Save reads ProgressDialogViewModel through an as-cast. If the dialog's DataContext
            // is not a ProgressDialogViewModel, Save closes the dialog with false.
            ThreadPool.QueueUserWorkItem(Save, new { Catalog = sourceCatalog, ProgressDialogViewModel = dlg.DataContext, Dialog = dlg });

            // ShowDialog blocks while still pumping messages, until Save sets DialogResult through
            // the dispatcher. Only an explicit false counts as failure; a null result is treated
            // as success.
            var isDlgOK = dlg.ShowDialog();
            if (isDlgOK == false)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// The result is &lt;temp&gt;\&lt;application name&gt;\&lt;catalog file name without
        /// extension&gt;, with each level created if missing. For example, a catalog at
        /// D:\lib\Pipes.db gives a subfolder named Pipes. Save passes this folder to InsertPart.
        /// </summary>
        public string GetCatalogTempPath()
        {
            string subDirName = Path.GetFileNameWithoutExtension(this.CatalogName);
            string tempDirPath = Path.Combine(Path.GetTempPath(), ConstStringDefinition.APPLICATION_NAME);
            if (!Directory.Exists(tempDirPath))
            {
                Directory.CreateDirectory(tempDirPath);
            }
            tempDirPath = Path.Combine(tempDirPath, subDirName);
            
            if (!Directory.Exists(tempDirPath))
            {
                Directory.CreateDirectory(tempDirPath);
            }
            return tempDirPath;
        }

        /// <summary>
        /// Deletes the whole application temp folder recursively, including the subfolders of every
        /// catalog. Failures are logged and not rethrown.
        /// </summary>
        public void DeleteTemporaryContentLibrary()
        {
            try
            {
                string tempFolder = Path.Combine(Path.GetTempPath(), ConstStringDefinition.APPLICATION_NAME);
                if (Directory.Exists(tempFolder))
                {
                    Directory.Delete(tempFolder, true);
                }
            }
            catch (Exception e)
            {
                EditorHelper.LogErrorTrace(e.Message);
            }
        }

        /// <summary>
        /// Save the current catalog.
        /// </summary>
        /// This function return bool value to indicate whether the save progress finished successfully.
        public bool SaveCatalog()
        {
            // Saves the open catalog in place; the result is the dialog outcome from the private
            // overload.
            if (!this.SaveCatalog(this.catalog))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Release the opend catalog.
        /// </summary>
        /// <returns>True if succeeded, otherwise false.</returns>
        public bool ReleaseCatalog()
        {
            // The field still points to the released catalog until a caller assigns Catalog. The
            // method returns false only when the service throws, and that exception is logged.
            if (catalog != null)
            {
                try
                {
                    CaMgdCatalogService.Instance.ReleaseCatalog(catalog);
                }
                catch (Exception e)
                {
                    EditorHelper.LogErrorTrace(e.Message);

                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Save the current catalog to specified target location.
        /// </summary>
        /// <param name="targetCatalogName">The target location to save catalog to.</param>
        /// <returns>true if succeeded, otherwise false.</returns>
        /// <remarks>
        /// This function will perform the operation below in the order listed:
        /// 1. Clone catalog from current opend catalog.
        /// 2. Save the cloned catalog.
        /// 3. Set current catalog to the cloned catalog.
        /// </remarks>
        public bool SaveAsCatalog(string targetCatalogName)
        {
            // Targeting the open catalog's own path, compared ignoring case, is a plain save.
            // Otherwise the open catalog is cloned to the target, and the pending tree edits are
            // saved into the clone. Only after both succeed is the original released and replaced.
            // If either step fails, the original stays open and the method returns false.
            if (String.Equals(targetCatalogName, this.CatalogName, StringComparison.OrdinalIgnoreCase))
            {
                return this.SaveCatalog();
            }

            // need to clone it
            var clonedCatalog = CaMgdCatalogService.Instance.CloneCatalog(targetCatalogName, this.catalog);

            if (clonedCatalog != null && this.SaveCatalog(clonedCatalog))
            {
                this.ReleaseCatalog();

                // Assigning Catalog rebuilds the mediator and the tree from the clone and updates
                // CatalogName to the target path.
                this.Catalog = clonedCatalog;
                // Mark it as IsDirty = false, so that the the user would not be prompt for Save when saving
                // the clone. Considering the practical situation, almost 100% case when users decide to
                // do "SaveAs", the change before this point is absolute useless, so we just decorated this
                // IsDirty trick.
                this.IsDirty = false;

                // The title becomes "<main window title> - <target path>".
                this.Title = String.Format("{0} - {1}", Resources.TitleMainWindow, targetCatalogName);

                return true;
            }

            return false;
        }

        /// <summary>
        /// Refresh current catalog.
        /// </summary>
        /// <remarks>
        /// This function will perform the operation below in the order listed:
        /// 1. Record the current node.
        /// 2. Load tree view.
        /// 3. Set the last selected node.
        /// </remarks>
        public void RefreshCatalog()
        {
            TreeNodeViewModel selecetedNode = this.SelectedNode;

            string selectedFirstNode = null;
            string selectedSecondNode = null;
            string selectedThirdNode = null;
            // The switch is the single statement guarded by this if; with no selection, all three
            // names stay null.
            if (selecetedNode != null)
            switch (selecetedNode.NodeType)
            {
                case TreeNodeType.IndustryNode:
                    selectedFirstNode = selecetedNode.Name;
                    break;
                case TreeNodeType.PartTypeNode:
                    selectedFirstNode = selecetedNode.Parent.Name;
                    selectedSecondNode = selecetedNode.Name;
                    break;
                case TreeNodeType.PartFamilyNode:
                    selectedFirstNode = selecetedNode.Parent.Parent.Name;
                    selectedSecondNode = selecetedNode.Parent.Name;
                    selectedThirdNode = selecetedNode.Name;
                    break;
            }

            //Re-create tree view to refresh with changes
            this.matchingTreeNodeEnumerator = null;
            // The new tree reuses the existing CatalogMediator, so it reflects the mediator's
            // current data.
            this.TreeViewModel = new TreeViewViewModel(this.CatalogMediator, this.AttributeDisplayViewModel);
            this.TreeViewModel.PropertyDataChangedEvent += this.part_PropertyDataChangedEvent;

            // Purge all undo/redo commands
            this.undoRedoManager.PurgeAllCommands();

            // Update
            this.OnPropertyChanged("TreeViewModel");

            // Names are matched ordinally, level by level. A missing part type leaves only the
            // industry expanded, with nothing selected.
            if (!String.IsNullOrEmpty(selectedFirstNode))
            {
                foreach (var node in TreeViewModel.IndustryNodes)
                {
                    if (String.Equals(node.Name, selectedFirstNode, StringComparison.Ordinal))
                    {
                        node.IsExpanded = true;

                        if (!String.IsNullOrEmpty(selectedSecondNode))
                        {
                            foreach (var pType in node.Children)
                            {
                                if (String.Equals(selectedSecondNode, pType.Name, StringComparison.Ordinal))
                                {
                                    pType.IsExpanded = true;

                                    if (!String.IsNullOrEmpty(selectedThirdNode))
                                    {
                                        foreach (var part in pType.Children)
                                        {
                                            if (String.Equals(selectedThirdNode, part.Name, StringComparison.Ordinal))
                                            {
                                                part.IsSelected = true;
                                                break;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        pType.IsSelected = true;
                                    }
                                    break;
                                }
                            }
                        }
                        else
                        {
                            node.IsSelected = true;
                        }
                      
                        break;
                    }
                }
            }
        }

        #endregion Methods

        #region Part Family related

        /// <summary>
        /// Change the PartFamily field of the parts whose orginal PartFamily is "oldValue".
        /// </summary>        
        public void ChangePartFamilyByGroup(string oldValue, string newValue, TreeNodeViewModel selectedNode)
        {
            // The command is executed first and recorded only when Execute returns true, so a
            // failed change leaves the history unchanged.
            ChangePartFamilyByGroupCommand cmd = new ChangePartFamilyByGroupCommand(oldValue, newValue, selectedNode);
            if (cmd.Execute())
            {
                this.undoRedoManager.AddCommandToHistory(cmd);
            }
        }

        /// <summary>
        /// Change the PartFamily field of current selected part .
        /// </summary>        
        public void ChangePartFamilyByPart(string oldValue, string newValue, TreeNodeViewModel selectedNode, PartViewModel part)
        {
            // This command receives the view model itself, not selectedNode; the selectedNode
            // parameter is not used here.
            var cmd = new ChangePartFamilyByPartCommand(oldValue, newValue, this, part);
            if (cmd.Execute())
            {
                this.undoRedoManager.AddCommandToHistory(cmd);
            }
        }

        /// <summary>
        /// Cell fill.
        /// </summary>        
        /// <param name="rows">To which rows does the drag fill operation apply?.</param>
        /// <param name="columnName">To which column does the drag fill operation apply?</param>
        /// <param name="newValue">New value for column</param>
        public void DragFilledInDataGrid(IList<DataGridRowViewModelBase> rows, string columnName, string newValue)
        {
            // The fill applies in the context of the node selected at call time, and is recorded
            // only when it succeeds.
            DragFilledInDataGridCommand cmd = new DragFilledInDataGridCommand(rows, columnName, newValue, this.SelectedNode);

            if (cmd.Execute())
            {
                this.undoRedoManager.AddCommandToHistory(cmd);
            }
        }

        /// <summary>
        /// Sync the parts modified in the data context to the data source.
        /// </summary>
        /// <param name="isRefreshed"></param>
        /// <remarks>To resolved the display sync bug -- XSSD00139136, need refresh the data of the datacontext (PartViewModel) </remarks>
        public void RefreshReferenceDataForCachedPart(bool? isRefreshed)
        {
            // Only an explicit true refreshes the reference data; false and null skip straight to
            // regenerating the selected node. For each part type's row definition, and for each
            // industry's connection point definition, only columns that are reference keys refresh
            // their reference values.
            if (isRefreshed == true)
            {
                foreach (var industry in this.TreeViewModel.IndustryNodes)
                {
                    foreach (var pType in industry.Children)
                    {
                        var pTypeColumns = this.CatalogMediator.GetPartRowDefinition(industry.Name, pType.Name);
                        foreach (var column in pTypeColumns.Columns)
                        {
                            if (column.CaMgdPartAttributeDefinition.IsReferenceKey)
                            {
                                column.RefreshReferenceValues();
                            }
                        }
                    }

                    // To refresh the [Connection Point] > Finding Device Content ID Tag FDCIDTag, for the FK drop down value displaying

                    var connPointDefinition = this.CatalogMediator.GetConnectionPointRowDefinition(industry.Name);
                    foreach (var column in connPointDefinition.Columns)
                    {
                        if (column.CaMgdPartAttributeDefinition.IsReferenceKey)
                        {
                            column.RefreshReferenceValues();
                        }
                    }
                }
            }

            // refesh the present data context and the Status
            if (this.SelectedNode != null)
            {
                // Runs whether or not a refresh happened, so the visible parts always pick up
                // current values and statuses.
                this.SelectedNode.RegenParts();
            }
        }

        #endregion Part Family related

        /// <summary> 
        ///Check whether the record has been referenced by part or formula. The record will be deleted by Restore command if ID does not refer to one of catalog records.
        /// </summary>
        /// <param name="warningMsg">Warning message.</param>
        /// <param name="referenceTableName">Foreign keys referenced table name in catalog Schema</param>
        /// <param name="ID">current catalog's ID</param>
        /// <returns></returns>
        public bool IsReferencedByPart(ref string warningMsg, string referenceTableName, int ID)
        {
            // The catalog's saved data is checked first, then the in-memory parts. A referenced ID
            // sets the warning message and returns true; otherwise the message is set to empty.
            if (this.catalog.IsReferenced(referenceTableName, new CaMgdContentValue(ID)))
            {
                warningMsg = Resources.MsgCannotRemovedWarning;
                return true;
            }

            // The ID is compared as its decimal string, so 12 matches a stored "12" but not "012".
            if (IsReferencedByPart(referenceTableName, ID.ToString()))
            {
                warningMsg = Resources.MsgCannotRemovedWarning;
                return true;
            }

            warningMsg = string.Empty;
            return false;
        }

        /// <summary> 
        /// Check whether foreign key referenced table is referenced by the parts or their connection points.
        /// </summary>
        /// <param name="referenceTableName">Foreign keys referenced table name in catalog Schema.</param>
        /// <param name="referenceID">Foreign keys referenced ID in catalog data.</param>
        /// <returns>True if referenced, otherwise false.</returns>
        private bool IsReferencedByPart(string referenceTableName, string referenceID)
        {
            // For each part type, this finds reference-key columns whose foreign key points to
            // referenceTableName. It then compares each non-deleted part's value in that column,
            // and the values of its connection points, ordinally with referenceID. Part types
            // whose AllParts is null are skipped. Any exception is logged and the method returns
            // false.
            if (TreeViewModel != null && TreeViewModel.IndustryNodes != null)
            {
                try
                {
                    foreach (var industry in TreeViewModel.IndustryNodes)
                    {
                        foreach (var pType in industry.Children)
                        {
                            PartRowDefinition pDefinition = this.CatalogMediator.GetPartRowDefinition(industry.Name, pType.Name);
                            foreach(var columnDeniniton in pDefinition.Columns)
                            {
                                if (columnDeniniton.CaMgdPartAttributeDefinition.IsReferenceKey && columnDeniniton.CaMgdPartAttributeDefinition.ForeignKeyInfo != null && String.Equals(columnDeniniton.CaMgdPartAttributeDefinition.ForeignKeyInfo.ReferencedTable, referenceTableName, StringComparison.Ordinal))
                                {
                                    if (pType.AllParts != null)
                                    {
                                        foreach (var pFamily in pType.AllParts)
                                        {
                                            if (pFamily.Status != EditStatus.Delete && String.Equals(pFamily.Properties[columnDeniniton.Name], referenceID, StringComparison.Ordinal))
                                            {
                                                return true;
                                            }
                                        }
                                    }
                                }
                            }

                            //Foreign keys in Connection Points
                            PartRowDefinition connPointDefinition = this.CatalogMediator.GetConnectionPointRowDefinition(industry.Name);
                            foreach (var columnDeniniton in connPointDefinition.Columns)
                            {
                                if (columnDeniniton.CaMgdPartAttributeDefinition.IsReferenceKey && columnDeniniton.CaMgdPartAttributeDefinition.ForeignKeyInfo != null && String.Equals(columnDeniniton.CaMgdPartAttributeDefinition.ForeignKeyInfo.ReferencedTable, referenceTableName, StringComparison.Ordinal))
                                {
                                    if (pType.AllParts != null)
                                    {
                                        foreach (var pFamily in pType.AllParts)
                                        {
                                            if (pFamily.Status != EditStatus.Delete)
                                            {
                                                foreach (var cp in pFamily.ConnectionPoints)
                                                {
                                                    if (String.Equals(cp.Properties[columnDeniniton.Name], referenceID, StringComparison.Ordinal))
                                                    {
                                                        return true;
                                                    }
                                                }
                                            }
                                            
                                        }
                                    }
                                }
                            }

                        }
                    }
                }
                catch (Exception e)
                {
                    EditorHelper.LogErrorTrace(e.Message);
                }
            }

            return false;
        }


        #region Methods - for Search
        /// <summary>
        /// Get/Set the search text in the tree view.
        /// </summary>
        public string SearchText
        {
            get
            {
                return this.searchText;
            }
            set
            {
                // The new text takes effect without resetting the cursor, because Search reads
                // searchText at every comparison.
                if (!String.Equals(this.searchText, value, StringComparison.Ordinal))
                {
                    this.searchText = value;
                    this.OnPropertyChanged("SearchText");
                }
            }
        }
        /// <summary>
        /// Gets the tree node in a DFS sequence that matches the search text, if the current node matches the search text.
        /// </summary>
        /// <returns>Searchable tree nodes in DFS sequence.</returns>
        /// <remarks>
        /// This function traverses all the tree nodes, yielding the nodes that match the search text.
        /// Search text case is neglect.
        /// </remarks>
        private IEnumerable<TreeNodeViewModel> Search()
        {
            // Lazy pre-order walk: each industry, then each of its part types followed by that
            // type's families. Display names and the search text are both upper-cased, so "pipe"
            // matches "Steel Pipe". Because searchText is read on every step, changing it mid-walk
            // changes which of the remaining nodes match.
            foreach (var industry in this.TreeViewModel.IndustryNodes)
            {
                if (industry.DisplayName.ToUpper().Contains(this.searchText.ToUpper()))
                {
                    yield return industry;
                }

                foreach (var pType in industry.Children)
                {
                    if (pType.DisplayName.ToUpper().Contains(this.searchText.ToUpper()))
                    {
                        yield return pType;
                    }

                    foreach (var pFamily in pType.Children)
                    {
                        if (pFamily.DisplayName.ToUpper().Contains(this.searchText.ToUpper()))
                        {
                            yield return pFamily;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Get the nearest tree node that matches the search text in DFS and select it.
        /// </summary>
        /// <remarks>
        /// If the search text is empty than do nothing.
        /// If cursor is not specified, it will start from the beginning in DFS, else from the postion next to cursor.
        /// If the target node is not found, nothing will be done.
        /// </remarks>
        public ICommand SearchTreeNodeCommand
        {
            get
            {
                if (this.searchTreeNodeCommand == null)
                {
                    // Created once and then reused. Each run advances the kept cursor. When there
                    // is no cursor, the matches are used up, or the tree changed under it
                    // (MoveNext throws InvalidOperationException), the search restarts from the
                    // first node, so after the last match it wraps to the first.
                    this.searchTreeNodeCommand = new RelayCommand(() =>
                    {
                        if (!String.IsNullOrEmpty(this.SearchText))
                        {
                            // fix CXSD00104682 Catalog: in catalog editor can't find parts
                            bool hasNext = false;
                            if (this.matchingTreeNodeEnumerator != null)
                            {
                                try
                                {
                                    hasNext = this.matchingTreeNodeEnumerator.MoveNext();
                                }
                                catch (InvalidOperationException)
                                {
                                    hasNext = false;
                                }
                            }
                            if (!hasNext)
                            {
                                // If HasNext is false, reset and loop again
                                matchingTreeNodeEnumerator = Search().GetEnumerator();
                                // If no node matches, MoveNext is false and Current is null, so
                                // the check below selects nothing.
                                matchingTreeNodeEnumerator.MoveNext();
                            }

                            TreeNodeViewModel selectedNode = matchingTreeNodeEnumerator.Current;

                            if (selectedNode != null)
                            {
                                if (selectedNode.Parent != null)
                                {
                                    // Only the direct parent is expanded; for a family, the
                                    // industry above its part type is not expanded here.
                                    selectedNode.Parent.IsExpanded = true;
                                }
                                selectedNode.IsSelected = true;
                            }
                        }
                    });
                }

                return this.searchTreeNodeCommand;
            }
        }

        #endregion Methods - for Search

        public void SaveAppSettings()
        {
            // Both configs are written back to the same paths the constructor read, including the
            // edits made through the settings view models.
            XmlUtility<CatalogAttributeDisplayConfig>.Serialize(this.displayConfig, EditorHelper.CatalogAttributeDisplayConfigFilePath);
            XmlUtility<CatalogEditorAppConfig>.Serialize(this.appConfig, EditorHelper.CatalogEditorAppConfigFilePath);
        }

        #region Binding  Commands
        public void AddBindingCommand(CommandKey key, ICommand command)
        {
            // The indexer replaces an earlier command registered under the same key instead of
            // throwing.
            this.bindingCommands[key] = command;
        }

        /// <summary>
        /// Each command property below returns the command registered under its key, or null when
        /// none is registered, so bindings get no command until AddBindingCommand runs.
        /// </summary>
        public ICommand RemovePartCommand
        {
            get
            {
                if (this.bindingCommands.ContainsKey(CommandKey.RemovePartCommand))
                {
                    return this.bindingCommands[CommandKey.RemovePartCommand];
                }
                return null;
            }
        }

        public ICommand AddPartCommand
        {
            get
            {
                if (this.bindingCommands.ContainsKey(CommandKey.AddPartCommand))
                {
                    return this.bindingCommands[CommandKey.AddPartCommand];
                }
                return null;
            }
        }

        public ICommand ChangePartFamilyByPartCommand
        {
            get
            {
                if (this.bindingCommands.ContainsKey(CommandKey.ChangePartFamilyByPartCommand))
                {
                    return this.bindingCommands[CommandKey.ChangePartFamilyByPartCommand];
                }
                return null;
            }
        }

        public ICommand DeletePartFamilyCommand
        {
            get
            {
                if (this.bindingCommands.ContainsKey(CommandKey.DeletePartFamilyCommand))
                {
                    return this.bindingCommands[CommandKey.DeletePartFamilyCommand];
                }
                return null;
            }
        }

        public ICommand BeginRenamePartFamilyCommand
        {
            get
            {
                if (this.bindingCommands.ContainsKey(CommandKey.BeginRenamePartFamilyCommand))
                {
                    return this.bindingCommands[CommandKey.BeginRenamePartFamilyCommand];
                }
                return null;
            }
        }

        public ICommand DataGridCellCopyCommand
        {
            get
            {
                if (this.bindingCommands.ContainsKey(CommandKey.DataGridCellCopyCommand))
                {
                    return this.bindingCommands[CommandKey.DataGridCellCopyCommand];
                }
                return null;
            }
        }

        public ICommand DataGridCellPasteCommand
        {
            get
            {
                if (this.bindingCommands.ContainsKey(CommandKey.DataGridCellPasteCommand))
                {
                    return this.bindingCommands[CommandKey.DataGridCellPasteCommand];
                }
                return null;
            }
        }

        #endregion Binding  Commands
       

         /// <summary>
        /// Get a list of partFamilies by search in the specified industry and category.
        /// </summary>
        /// <param name="industryName">Industry name to search.</param>
        /// <param name="partTypeName">Part type to search.</param>
        /// <returns>A list of partFamilies.</returns>
        public List<string> GetPartFamilyNames(string industryName, string partTypeName)
        {
            // Returns the family node names under the matching industry and part type, in tree
            // order. Only the first industry with a matching name is searched. An empty list means
            // no match or no families.
            List<string> partFamilyNames = new List<string>();
            if (this.TreeViewModel.IndustryNodes != null)
            {
                foreach (var industry in this.TreeViewModel.IndustryNodes)
                {
                    if (String.Equals(industry.Name, industryName, StringComparison.Ordinal))
                    {
                        foreach (var pType in industry.Children)
                        {
                            if(String.Equals(pType.Name, partTypeName, StringComparison.Ordinal))
                            {
                                foreach (var pFamily in pType.Children)
                                {
                                    partFamilyNames.Add(pFamily.Name);
                                }
                                break;
                            }
                        }
                        break;
                    }
                }
            }

            return partFamilyNames;
        }



        #region Event Response
        /// <summary>
        /// Turns each property edit from a tree node into a ModifyCellCommand, and records it only
        /// if Execute succeeds. Senders that are not PropertiesViewModel, or that have
        /// IsDisablePropertyChanged set, are ignored, so their edits never enter the history.
        /// BatchImportPart and AddPart clear that flag when a part joins the tree.
        /// </summary>
        private void part_PropertyDataChangedEvent(object sender, PropertyDataChangedArgs e)
        {
            var projVm = sender as PropertiesViewModel;

            if (projVm != null && !projVm.IsDisablePropertyChanged)
            {
                ModifyCellCommand cmd = new ModifyCellCommand(e.ProperyName, e.OldValue, e.NewValue, projVm);
                if (cmd.Execute())
                {
                    this.undoRedoManager.AddCommandToHistory(cmd);
                }
            }
        }
        #endregion Event Response
    }
}
