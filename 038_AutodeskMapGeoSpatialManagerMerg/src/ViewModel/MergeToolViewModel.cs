/*
 * Backs the merge dialog: it lists the sync service's dirty features as a tree and lets the user
 * mark them Accept, Skip or Discard, then checks them all in. GetAllChanges reads the service's
 * modified-feature reader into FeatureModel objects kept in _allCachedFeatures. Filtering assigns
 * a subset to CurrentShownFeatures, whose setter rebuilds Changes through ConvertToTree and
 * carries over each node's expanded state. Clicks go through ClickedItem, which keeps
 * _selectedItems and the nodes' IsSelected flags in step. GenerateAllSelectedItems turns that
 * selection into a flat list of features for the commands. Check-in refreshes the tree, stops on
 * unresolved conflicts, synchronizes, clears undo and discards cached changes on layers that share
 * the target connection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Input;

using AcRx = Autodesk.AutoCAD.Runtime;
using ACW = Autodesk.AutoCAD.Windows;
using AcAp = Autodesk.AutoCAD.ApplicationServices;

using OSGeo.FDO.Expression;
using FDO = OSGeo.FDO;
using GP = Autodesk.Gis.Map.Platform;
using SS = Autodesk.Gis.Map.Platform.SyncService;
using Autodesk.Map.GeoSpatialManager.MergeTool.Model;
using Autodesk.Map.GeoSpatialManager.MergeTool.Command;
using System.Drawing;
using Autodesk.Map.GeoSpatialManager.MergeTool.CIP;
using System.Collections.ObjectModel;
using Autodesk.Map.GeoSpatialManager.MergeTool.MVVM;
using ManagedInternal.ErrorStackWrapper;
using Autodesk.Gis.Map.Platform;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Gis.Map.UI;
using Autodesk.Windows;

namespace Autodesk.Map.GeoSpatialManager.MergeTool.ViewModel
{
    /// <summary>
    /// ViewModel
    /// </summary>
    public class MergeToolViewModel : ViewModelBase
    {
        /// <summary>
        /// Anchor for Shift range selection. A plain click sets it, and ChangeSortType clears it.
        /// When a Ctrl or Shift click follows and the anchor is not a feature node, the anchor is
        /// deselected.
        /// </summary>
        private TreeNodeBaseModel _lastSelectedItem;
        /// <summary>
        /// The nodes the user has clicked, which may include All, action or class nodes as well as
        /// features. It stays null until ClearSelectedList or UpdateSelectedList first creates it,
        /// so every reader checks for null.
        /// </summary>
        private List<TreeNodeBaseModel> _selectedItems;
        /// <summary>
        /// The last result of GetAllChanges, which is null if reading the sync service threw.
        /// </summary>
        private List<FeatureModel> _allCachedFeatures;
        /// <summary>
        /// The features the tree currently shows. With no filter it is the same list instance as
        /// _allCachedFeatures.
        /// </summary>
        private List<FeatureModel> _currentShownFeatures;
        /// <summary>
        /// Counted while GetAllChanges reads the reader, and passed to the check-in waypoint
        /// together with the dirty count.
        /// </summary>
        private long ConflictFeatureCount;

		/// <summary>
        /// Construction
        /// </summary>
        public MergeToolViewModel()
        {
            // The features must be read before the tree is built. Changes is still null here, so
            // no expanded state is carried into the first tree.
            this._allCachedFeatures = GetAllChanges();
            this._currentShownFeatures = this._allCachedFeatures;
            // The tree starts grouped by feature class first. Only ChangeSortType flips this flag.
            this._isSortByAction = false;
            this.Changes = ConvertToTree(this.Changes, this._currentShownFeatures, this._isSortByAction);
        }

        //After Check in, call this to update whole UI.
        public void refreshTree()
        {
            // If the index was not already 0, this runs FilterIndexChanged, which clears the
            // keyword and shows the old cache. The lines below then replace that with a fresh
            // read, so the old tree state does not survive.
            this.FilterSelectedIndex = 0;
            if (this._selectedItems != null)
            {
                this._selectedItems.Clear();
            }
            // Rereads the service, because check-in and merge-state changes alter the dirty list
            // and its statuses.
            this._allCachedFeatures = GetAllChanges();
            this._currentShownFeatures = this._allCachedFeatures;
            // The current Changes is passed as the previous tree so that nodes the user expanded
            // stay expanded after the rebuild.
            this.Changes = ConvertToTree(this.Changes, this._currentShownFeatures, this._isSortByAction);
            RaisePropertyChanged("Changes");
            // CanExecute for check-in depends on the statuses of the shown features, so it is
            // re-queried whenever the list is reloaded.
            this.checkInAllCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Contains all features and will be used as data source
        /// </summary>
        public List<ChangeModel> Changes { get; set; }
        /// <summary>
        /// Contains all of filted features
        /// </summary>
        private List<ChangeModel> OriginalChanges { get; set; }

        /// <summary>
        /// Contains the Dirty features' informaton (original information, not the tree format)
        /// </summary>
        public List<FeatureModel> DirtyFeatures { get; set; }

        /// <summary>
        /// Set by GetAllChanges: true when at least one dirty feature was read.
        /// </summary>
        private bool hasChanges;
        /// <summary>
        /// Has changes
        /// </summary>
        public bool HasChanges
        {
            get
            {
                return this.hasChanges;
            }
            set
            {
                // The equality guard stops a notification when the value has not changed. The
                // other bool properties below follow the same pattern.
                if (this.hasChanges == value)
                    return;
                this.hasChanges = value;
                RaisePropertyChanged("HasChanges");
            }
        }

        /// <summary>
        /// Recomputed from IsValidSelect at the end of every click.
        /// </summary>
        private bool validSelection;
        /// <summary>
        /// Indicate whether the selected is valid for further process
        /// </summary>
        public bool ValidSelection
        {
            get
            {
                return this.validSelection;
            }
            set
            {
                if (this.validSelection == value)
                    return;
                this.validSelection = value;
                RaisePropertyChanged("ValidSelection");
            }
        }

        /// <summary>
        /// Filting result
        /// </summary>
        public ObservableCollection<string> FilterResult { get; set; }

        /// <summary>
        /// Get or set features that will be shown
        /// </summary>
        private List<FeatureModel> CurrentShownFeatures
        {
            get
            {
                return _currentShownFeatures;
            }
            set
            {
                _currentShownFeatures = value;
                // Assigning null leaves Changes and OriginalChanges as they were.
                if(_currentShownFeatures != null)
                {
                    // Only the first filter after an unfiltered view captures the full tree. A
                    // second filter keeps the same snapshot.
                    if (OriginalChanges == null)
                        OriginalChanges = Changes;

                    // Example: filtering 3 of 10 cached features keeps the 10-feature tree in
                    // OriginalChanges. Going back to all 10 sets it to null, because the counts
                    // match. The check compares counts only, so a filter that matches every cached
                    // feature also clears it.
                    Changes = ConvertToTree(OriginalChanges, _currentShownFeatures, _isSortByAction);

                    //if showing all features, set OriginalChanges = null
                    if (_allCachedFeatures != null && _allCachedFeatures.Count == _currentShownFeatures.Count)
                        OriginalChanges = null;

                    // Changes has been assigned the final change
                    RaisePropertyChanged("Changes");
                }
            }
        }
        private string inputKeyword;
        public string InputKeyword
        {
            get
            {
                return this.inputKeyword;
            }
            set
            {
                if (this.inputKeyword == value)
                    return;
                this.inputKeyword = value;

                // Filtering runs only for a non-empty keyword while IsPopOpenBlocked is false. In
                // every other case the popup closes and FilterResult keeps its previous contents.
                if (!string.IsNullOrEmpty(inputKeyword) && !IsPopOpenBlocked)
                {
                    FilterFeatureClass();
                    // The popup opens only when at least one feature class caption matched the
                    // keyword.
                    this.IsPopOpen = FilterResult != null && FilterResult.Count > 0;
                }
                else
                    this.IsPopOpen = false;

                RaisePropertyChanged("InputKeyword");
            }
        }
        private bool isPopOpen;
        public bool IsPopOpen
        {
            get
            {
                return this.isPopOpen;
            }
            set
            {
                if (this.isPopOpen == value)
                    return;
                this.isPopOpen = value;
                RaisePropertyChanged("IsPopOpen");
            }
        }
        /// <summary>
        /// Internal and never set in this class. While true, typing a keyword neither filters nor
        /// opens the popup.
        /// </summary>
        internal bool IsPopOpenBlocked { get; set; }

        private bool isPopPanelOpen;
        /// <summary>
        /// FilterIndexChanged makes this true only for index 2, and false for every other index.
        /// </summary>
        public bool IsPopPanelOpen
        {
            get
            {
                return this.isPopPanelOpen;
            }
            set
            {
                if (this.isPopPanelOpen == value)
                    return;
                this.isPopPanelOpen = value;
                RaisePropertyChanged("IsPopPanelOpen");
            }
        }
        private int filterSelectedIndex;
        public int FilterSelectedIndex
        {
            get
            {
                return filterSelectedIndex;
            }
            set
            {
                if (filterSelectedIndex == value)
                    return;
                filterSelectedIndex = value;
                // The filter is applied before the property change is raised. A listener therefore
                // already sees the new tree.
                FilterIndexChanged(value);
                RaisePropertyChanged("FilterSelectedIndex");
            }
        }

        /// <summary>
        /// Read-only from outside. ChangeSortType toggles it. When false, the tree is grouped by
        /// feature class first and then by action.
        /// </summary>
        private bool _isSortByAction;
        /// <summary>
        /// How to sort Feature changes
        /// </summary>
        public bool IsSortByAction
        {
            get
            {
                return _isSortByAction;
            }
        }

        /// <summary>
        /// Reads the live keyboard state when the click command runs, not state captured from the
        /// click event.
        /// </summary>
        private bool IsCtrlPressed
        {
            get
            {
                return Keyboard.IsKeyDown(Key.LeftCtrl) || Keyboard.IsKeyDown(Key.RightCtrl);
            }
        }

        private bool IsShiftPressed
        {
            get
            {
                return Keyboard.IsKeyDown(Key.LeftShift) || Keyboard.IsKeyDown(Key.RightShift);
            }
        }
        /// <summary>
        /// When true, every click ends by running ZoomInCommand if its CanExecute allows it.
        /// </summary>
        private bool isZoomChecked;
        /// <summary>
        /// Zoom in When check the item
        /// </summary>
        public bool IsZoomChecked
        {
            get
            {
                return isZoomChecked;
            }
            set
            {
                if (isZoomChecked == value)
                    return;
                isZoomChecked = value;
                RaisePropertyChanged("IsZoomChecked");
            }
        }


        private DelegateCommand<object> _itemClickCommand;
        /// <summary>
        /// Command of Item clicked
        /// </summary>
        public DelegateCommand<object> ItemClickCommand
        {
            get
            {
                if (null == this._itemClickCommand)
                {
                    // Each command is created on first access, and the same instance is returned
                    // afterwards. Any CanExecuteChanged raised later applies to that instance.
                    this._itemClickCommand = new DelegateCommand<object>((para) => this.ClickedItem(para));
                }
                return this._itemClickCommand;
            }
        }

        private DelegateCommand keepFeatureCommand;
        public DelegateCommand KeepFeatureCommand
        {
            get
            {
                if (null == this.keepFeatureCommand)
                {
                    this.keepFeatureCommand = new DelegateCommand(
                        () =>
                        {
                            // Applies Accept to every feature in the flattened selection, both in
                            // the models and in the sync service.
                            this.SetSelectedItemsStatus(SS.MergeStateType.Accept);
                        },
                        () =>
                        {
                            bool result = false;
                            // The selection is flattened again on each CanExecute query. A single
                            // selected class or action node therefore enables the command when it
                            // contains at least one feature.
                            List<FeatureModel> selectedItems = this.GenerateAllSelectedItems();
                            if (selectedItems != null && selectedItems.Count > 0)
                            {
                                result = true;
                            }
                            return result;
                        }
                        );
                }
                return this.keepFeatureCommand;
            }
        }

        private DelegateCommand skipFeatureCommand;
        public DelegateCommand SkipFeatureCommand
        {
            get
            {
                if (null == this.skipFeatureCommand)
                {
                    this.skipFeatureCommand = new DelegateCommand(
                        () =>
                        {
                            this.SetSelectedItemsStatus(SS.MergeStateType.Skip);
                        },
                        () =>
                        {
                            bool result = false;
                            List<FeatureModel> selectedItems = this.GenerateAllSelectedItems();
                            if (selectedItems != null && selectedItems.Count > 0)
                            {
                                result = true;
                            }
                            return result;
                        }
                        );
                }
                return this.skipFeatureCommand;
            }
        }

        private DelegateCommand discardFeatureCommand;
        public DelegateCommand DiscardFeatureCommand
        {
            get
            {
                if (null == this.discardFeatureCommand)
                {
                    this.discardFeatureCommand = new DelegateCommand(
                        () =>
                        {
                            this.SetSelectedItemsStatus(SS.MergeStateType.Discard);
                        },
                        () =>
                        {
                            List<FeatureModel> selectedItems = this.GenerateAllSelectedItems();
                            return selectedItems != null && selectedItems.Count > 0;
                        }
                        );
                }
                return this.discardFeatureCommand;
            }
        }

        private DelegateCommand showAttributesCommand;
        public DelegateCommand ShowAttributesCommand
        {
            get
            {
                if (null == this.showAttributesCommand)
                {
                    this.showAttributesCommand = new DelegateCommand(
                        () =>
                        {
                            // ClientService is static on the dialog. When it is null, the command
                            // does nothing.
                            IMergeUIClientInterface intf = MergeToolDialog.ClientService;
                            if(intf != null)
                            {
                                // Works on a copy of the flattened selection. When the client
                                // cannot select deleted features, those with EditState Deleted are
                                // removed before the call.
                                List<FeatureModel> currentSelectfeature = new List<FeatureModel>(GenerateAllSelectedItems());
                                if (!intf.CanSelectDeleted())
                                    currentSelectfeature.RemoveAll(f => f.EditState == SS.EditStateType.Deleted);

                                intf.ShowAttributes(currentSelectfeature);
                            }                           
                        },
                        () =>
                        {
                            // IsValidSelect requires at least one selected feature that survives
                            // the same Deleted filter, so the list passed above is never empty.
                            return this.IsValidSelect();
                        }
                        );
                }
                return this.showAttributesCommand;
            }
        }

        private DelegateCommand highlightAllCommand;
        public DelegateCommand HighlightAllCommand
        {
            get
            {
                if (null == this.highlightAllCommand)
                {
                    this.highlightAllCommand = new DelegateCommand(
                        () =>
                        {
                            IMergeUIClientInterface intf = MergeToolDialog.ClientService;
                            if(intf != null)
                            {
                                List<FeatureModel> currentSelectfeature = new List<FeatureModel>(GenerateAllSelectedItems());
                                if (!intf.CanSelectDeleted())
                                    currentSelectfeature.RemoveAll(f => f.EditState == SS.EditStateType.Deleted);

                                intf.HighlightFeatures(currentSelectfeature);
                            }                            
                        },
                        () =>
                        {
                            return this.IsValidSelect();
                        }
                        );
                }
                return this.highlightAllCommand;
            }
        }

        private DelegateCommand unHighlightAllCommand;
        public DelegateCommand UnHighlightAllCommand
        {
            get
            {
                if (null == this.unHighlightAllCommand)
                {
                    this.unHighlightAllCommand = new DelegateCommand(
                        () =>
                        {
                            IMergeUIClientInterface intf = MergeToolDialog.ClientService;
                             if (intf != null)
                            {
                                intf.UnhighlightAllFeatures();
                            }  
                        }
                        );
                }
                return this.unHighlightAllCommand;
            }
        }

        private DelegateCommand zoomInCommand;
        public DelegateCommand ZoomInCommand
        {
            get
            {
                if (null == this.zoomInCommand)
                {
                    this.zoomInCommand = new DelegateCommand(
                        () =>
                        {
                            IMergeUIClientInterface intf = MergeToolDialog.ClientService;
                            if(intf != null)
                            {
                                List<FeatureModel> currentSelectfeature = new List<FeatureModel>(GenerateAllSelectedItems());
                                if (!intf.CanSelectDeleted())
                                    currentSelectfeature.RemoveAll(f => f.EditState == SS.EditStateType.Deleted);

                                intf.ZoomGoTo(currentSelectfeature);
                            }                           
                        },
                        () =>
                        {
                            return this.IsValidSelect();
                        }
                        );
                }
                return this.zoomInCommand;
            }
        }

        
        private DelegateCommand checkInAllCommand;
        public DelegateCommand CheckInAllCommand
        {
            get
            {
                if (null == this.checkInAllCommand)
                {
                    this.checkInAllCommand = new DelegateCommand(
                        () =>
                        {
                            string title = Properties.Resources.MergeToolTitle;
                            string msg = Properties.Resources.MergeChangesCheckingInAllModifications;
                            // Shows a progress indicator without a Cancel button, centred over the
                            // main window, while check-in runs.
                            ProgressIndicator indicator = CreateStartProgressIndicator(title, msg, false, 5);
                            try
                            {
                                IMergeUIClientInterface intf = MergeToolDialog.ClientService;

                                if (intf != null)
                                {
                                    // If the client refuses the current change list, the method
                                    // returns here. The finally block still ends the indicator.
                                    if (!intf.CanMergeTheCurrentChangeList(true))
                                        return;

                                    SS.SyncService service = intf.GetSyncService();
                                    //When save, will refresh the map
                                    bool needRefreshMap = false;
                                    // Records the dirty and conflict counts from the last read,
                                    // before the tree is refreshed.
                                    MergeChangesCIP.SetCheckInWayPoint(DirtyFeatures.Count, ConflictFeatureCount);
                                    //When Check in, should update the tree must update before the check in
                                    refreshTree();

                                    //Update the tree to detect if there are conficts in current filtered list
                                    if (_currentShownFeatures.Count > 0)
                                    {
                                        // The map is refreshed later only if some features were
                                        // shown. An error in the post-sync reader clears this
                                        // flag.
                                        needRefreshMap = true;
                                        foreach (FeatureModel f in _currentShownFeatures)
                                        {
                                            // Any conflicted feature still at None stops the
                                            // check-in before anything is synchronized. The
                                            // progress indicator is ended first so the dialog is
                                            // not hidden behind it.
                                            if (f.IsConflicted && f.Status == SS.MergeStateType.None)
                                            {
                                                TaskDialog conflictDlg = new TaskDialog();
                                                conflictDlg.WindowTitle = Properties.Resources.MergeToolConflictsTitle;
                                                conflictDlg.MainInstruction = Properties.Resources.MergeToolConflictsMainInstruction;
                                                conflictDlg.MainIcon = TaskDialogIcon.Error;
                                                conflictDlg.CommonButtons = TaskDialogCommonButtons.Close;
                                                indicator.End();
                                                conflictDlg.Show(AcAp.Core.Application.MainWindow.Handle);
                                                return;
                                            }
                                        }
                                    }
                                    bool needRefreshTree = false;
                                    // The client synchronizes first and reports through
                                    // needRefreshTree whether it handled the refresh. Only when it
                                    // reports false is the service's Synchronize also called
                                    // directly.
                                    intf.Synchronize(out needRefreshTree);
                                    if (needRefreshTree == false)
                                        service.Synchronize();

                                    //After call this function, the Change list become empty..
                                    FDO.Common.Exception mmm = null;
                                    // Reads the modified features again after synchronizing. The
                                    // first feature that carries an ErrorState stops the loop,
                                    // pushes a merge error and cancels the map refresh.
                                    SS.ISyncFeatureReader reader = service.ModifiedFeatures;

                                    while (reader.ReadNext())
                                    {
                                        mmm = reader.ErrorState;
                                        if (null != mmm)
                                        {//Get error
                                            needRefreshMap = false;
                                            indicator.End();
                                            ErrorStack.Push(Properties.Resources.MergeFeatureError);
                                            break;
                                        }
                                    }

                                    //clear undo
                                    if (null == mmm)
                                    {
                                        // Undo history is cleared only after an error-free sync.
                                        // Any exception here is swallowed so the rest of check-in
                                        // still runs.
                                        try
                                        {
                                            AcAp.Document acDoc = AcAp.Core.Application.DocumentManager.MdiActiveDocument;
                                            if (null != acDoc)
                                            {
                                                Database acDb = acDoc.Database;
                                                if (null != acDb)
                                                {
                                                    ManagedInternal.Dwg.DwgUtilities.ClearAllUndoInformation(acDb);
                                                }
                                            }
                                        }
                                        catch
                                        { }
                                    }

                                    //After refresh the map, call this again to refresh the tree.
                                    refreshTree();
                                    try
                                    {
                                        // The active document is locked while its map layers are
                                        // changed.
                                        using (AcAp.DocumentLock l = AcAp.Core.Application.DocumentManager.MdiActiveDocument.LockDocument())
                                        {
                                            GP.AcMapMap map = GP.AcMapMap.GetCurrentMap();
                                            OSGeo.MapGuide.MgLayerCollection layers = map.GetLayers();

                                            // The connection of the sync target. Layers are
                                            // compared against it below.
                                            FDO.Runtime.Disposable targetConnection = service.TargetProvider.Connection as FDO.Runtime.Disposable;
                                            GP.AcMapFeatureService fs = GP.AcMapServiceFactory.GetService(2) as GP.AcMapFeatureService;

                                            foreach (OSGeo.MapGuide.MgLayerBase mgLayer in layers)
                                            {
                                                GP.AcMapLayer acLayer = mgLayer as GP.AcMapLayer;

                                                if (null != acLayer)
                                                {
                                                    // Each map layer's feature source is resolved to its
                                                    // FDO connection so that it can be matched against
                                                    // the target.
                                                    FDO.Connections.IConnection conn = fs.GetFdoConnection(new OSGeo.MapGuide.MgResourceIdentifier(acLayer.FeatureSourceId));
                                                    FDO.Runtime.Disposable curConnection = conn as FDO.Runtime.Disposable;

                                                    if (targetConnection != null && curConnection != null)
                                                    {
                                                        //connection changes while providers are the same -> compare pointers
                                                        if (curConnection.UnmanagedObject.ToInt64() == targetConnection.UnmanagedObject.ToInt64())  
                                                        {
                                                            // Only layers whose connection has the same
                                                            // unmanaged object as the target connection have
                                                            // their pending feature changes discarded. Layers on
                                                            // other connections keep theirs.
                                                            acLayer.DiscardFeatureChanges();   
                                                        }
                                                    }
                                                }
                                            }

                                            if (needRefreshMap)
                                            {
                                                // Runs only when features were shown before the sync
                                                // and no reader error occurred.
                                                intf.RefreshMap();
                                            }
                                        }
                                    }
                                    catch (FDO.Common.Exception)
                                    { }
                                }

                            }
                            catch (FDO.Common.Exception ex)
                            {
                                // Failures are pushed to the error stack instead of propagating to
                                // the command caller.
                                ErrorStack.Push(ex.Message);

                            }
                            catch (Exception ex)
                            {
                                ErrorStack.Push(ex.Message);
                            }
                            finally
                            {
                                // Runs on every exit, including the early returns for a refused
                                // change list and for unresolved conflicts.
                                indicator.End();
                            }
                        },
                        () =>
                        {
                            // Check-in is allowed only when at least one feature is shown and none
                            // of the shown features is still at None. An empty list never
                            // allows it.
                            bool result = false;
                            if (this._currentShownFeatures != null && this._currentShownFeatures.Count > 0)
                            {                                
                                result = !this._currentShownFeatures.Any(o => o.Status == SS.MergeStateType.None);
                            }
                            return result;
                        }
                        );
                }
                return this.checkInAllCommand;
            }
        }

        /// <summary>
        /// Sort The feature changes by action Or by feature class
        /// </summary>
        public void ChangeSortType()
        {
            // Flips the grouping, then clears selection flags on the tree walk that matches the
            // new grouping, empties the list and drops the Shift anchor. Changes is not rebuilt
            // here. Only the node weights are recalculated.
            _isSortByAction = !_isSortByAction;
            UnSelectAll(_isSortByAction, NodeType.All);
            ClearSelectedList();
            _lastSelectedItem = null;
            // Recomputes Weight on the nodes for the new order, so later Shift ranges follow the
            // order the user sees.
            FeatureModelExt.CalculateWeight(Changes, _isSortByAction);
        }
        /// <summary>
        /// Slect the combox item and show all the features matched.
        /// </summary>
        /// <param name="fcCaption"></param>
        public void FilterResultSelected(string fcCaption)
        {
            // Choosing a result always closes the keyword popup, even when there is nothing to
            // filter.
            this.IsPopOpen = false;
            if (_allCachedFeatures == null || _allCachedFeatures.Count == 0)
            {
                return;
            }
            // The caption comparison ignores case. A chosen "roads" matches features whose caption
            // is "Roads". The assignment goes through the CurrentShownFeatures setter, which
            // rebuilds the tree.
            CurrentShownFeatures = _allCachedFeatures.Where(o => string.Compare(o.FeatureClassCaption, fcCaption, true) == 0).ToList();
        }
        /// <summary>
        /// Search the currentShownFetures and generate the FilterResult
        /// </summary>
        private void FilterFeatureClass()
        {
            // With nothing cached, FilterResult is left unchanged.
            if (_allCachedFeatures == null || _allCachedFeatures.Count == 0)
                return;

            if (this.FilterResult == null)
            {
                this.FilterResult = new ObservableCollection<string>();
            }
            else
            {
                this.FilterResult.Clear();
            }

            // Grouping by caption yields each caption once, sorted. A caption is kept when it
            // contains the keyword, ignoring case. Example: keyword "pi" against "Hydrants",
            // "Pipes" and "Spigots" gives "Pipes" and "Spigots".
            var temps = _allCachedFeatures.GroupBy(o => o.FeatureClassCaption).OrderBy(o => o.Key);
            foreach (var item in temps.Where(item => item.Key.ToLower().Contains(inputKeyword.ToLower())))
            {
                FilterResult.Add(item.Key);
            }
            RaisePropertyChanged("FilterResult");
        }

        /// <summary>
        /// Starts an indicator at the centre of the main window. Example: a window at (100, 50) of
        /// size 800 by 600 gives the point (500, 350).
        /// </summary>
        private static ProgressIndicator CreateStartProgressIndicator(string title, string message, bool showCancel, int delay)
        {
            ProgressIndicator indicator = new ProgressIndicator();
            indicator.ShowCancel = showCancel;
            Point pt = ACW.WindowExtension.GetLocation(AcAp.Core.Application.MainWindow);
            Size sz = ACW.WindowExtension.GetSize(AcAp.Core.Application.MainWindow);
            pt.X += sz.Width / 2;
            pt.Y += sz.Height / 2;
            indicator.Start(title, message, delay, pt);
            return indicator;
        }

        /// <summary>
        /// Get the dirty features from the sync service
        /// </summary>
        /// <returns></returns>
        private List<FeatureModel> GetAllChanges()
        {
            try
            {
                // DirtyFeatures and the conflict count are reset before reading, so every call
                // starts from an empty list.
                this.DirtyFeatures = new List<FeatureModel>();
                this.ConflictFeatureCount = 0;
                IMergeUIClientInterface intf = MergeToolDialog.ClientService;

                if (intf != null)
                {
                    SS.SyncService service = intf.GetSyncService();
                    //  Gets the feature reader that returns the dirty features.
                    SS.ISyncFeatureReader reader = service.ModifiedFeatures;
                   
                    // Each ReadNext moves to the next dirty feature in the sync service.
                    while (reader.ReadNext())
                    {
                        long id = 0L;

                        // Create identity property collection for this feature
                        OSGeo.FDO.Commands.PropertyValueCollection identityProps = reader.Identity;
                        // A single identity property is read as an Int32 or Int64 value and will
                        // throw if it is of another type. When there are several identity
                        // properties, the FID column is read instead.
                        if (identityProps.Count == 1)
                        {
                            //Valid FID only
                            OSGeo.FDO.Commands.PropertyValue p = identityProps.GetItem(0);
                            FDO.Expression.Int32Value i32 = p.Value as FDO.Expression.Int32Value;
                            // Example: an identity value of Int32 7 gives id 7. An Int64 value is
                            // read through the cast instead.
                            id = (i32 != null) ? i32.Int32 : ((FDO.Expression.Int64Value)p.Value).Int64;

                        }
                        else//Composite ID, Use FID
                        {
                            // Several identity properties are present, so the feature's FID column
                            // is read as an Int64.
                            id = reader.GetInt64("FID");
                        }

                        FeatureModel fmodel = new FeatureModel()
                        {
                            FeatureID = id,
                            FeatureIDUiRepresentation = intf.GetUiRepresentationOfFeature(id),
                            FeatureClassName = reader.GetClassDefinition().Name,
                            FeatureClassCaption = reader.ClassCaption,
                            EditState = reader.EditState,
                            IsConflicted = reader.IsConflicted,
                            HasError = (null != reader.ErrorState),
                            Status = reader.MergeState
                        };
                        // ErrorText priority: the reader's error message first, then a
                        // conflict-type text for conflicted features, otherwise null.
                        if (null != reader.ErrorState)
                        {
                            fmodel.ErrorText = reader.ErrorState.Message;
                        }
                        else if (reader.IsConflicted)
                        {
                            if (reader.Conflict == SS.ConflictType.Deleted)
                                fmodel.ErrorText = Properties.Resources.ConflictTypeDeleted;
                            else if (reader.Conflict == SS.ConflictType.Modified)
                                fmodel.ErrorText = Properties.Resources.ConflictTypeModified;
                            else
                                fmodel.ErrorText = Properties.Resources.ConflictTypeNone;
                        }
                        else
                        {
                            fmodel.ErrorText = null;
                        }
                        DirtyFeatures.Add(fmodel);

                        // Counts conflicts whatever their merge state. Resolved conflicts are
                        // included.
                        if (reader.IsConflicted)
                            ConflictFeatureCount++;
                    }
                } 
                
                // With nothing dirty, the keyword, filter and selection state are reset. If the
                // filter index was not 0, FilterIndexChanged runs from here and rebuilds the tree
                // from the previous cache before the caller stores this list.
                if (DirtyFeatures.Count == 0)
                {
                    this.HasChanges = false;
                    if (!string.IsNullOrEmpty(InputKeyword))
                    {
                        InputKeyword = string.Empty;
                    }
                    FilterSelectedIndex = 0;
                    this.ValidSelection = false;
                }
                else
                {
                    this.HasChanges = true;
                }

                return DirtyFeatures;
            }
            catch (FDO.Common.Exception ex)
            {
                // Returns null after logging. The caller then stores null, and ConvertToTree turns
                // that into a null Changes.
                ErrorStack.Push(ex.Message);
                return null;
            }
            catch (Exception ex)
            {
                ErrorStack.Push(ex.Message);
                return null;
            }
        }


        /// <summary>
        /// Index 0 shows every cached feature and index 1 only the conflicted ones. Index 2 opens
        /// the keyword panel and leaves the current list until a caption is chosen.
        /// </summary>
        private void FilterIndexChanged(int index)
        {
            this.IsPopPanelOpen = (index == 2);
            switch (index)
            {
                case 0:
                    // Clearing the keyword through the property also closes the popup.
                    this.InputKeyword = string.Empty;
                    CurrentShownFeatures = _allCachedFeatures;
                    break;
                case 1:
                    InputKeyword = string.Empty;
                    // Builds a new list of conflicted features, which the CurrentShownFeatures
                    // setter turns into a filtered tree.
                    CurrentShownFeatures = _allCachedFeatures.Where(o => o.IsConflicted).ToList();
                    break;
                case 2:
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Left Clicked
        /// </summary>
        /// <param name="clickedItem"></param>
        private void ClickedItem(object clickedItem)
        {
            // Anything other than a tree node is ignored.
            TreeNodeBaseModel clickedNode = clickedItem as TreeNodeBaseModel;
            if (null == clickedNode)
            {
                return;
            }

            // Shift takes priority. With both Shift and Ctrl held, a range is selected.
            if (IsShiftPressed)
            {
                this.ClickWithShift(clickedNode);
            }
            else if (IsCtrlPressed)
            {
                // Ctrl toggles only feature nodes. A non-feature anchor is deselected and removed
                // from the list first, and the anchor itself is not moved.
                bool isSelected = clickedNode.IsSelected;
                if (_lastSelectedItem != null)
                {
                    if (_lastSelectedItem.TreeNodeType != NodeType.Feature)
                    {
                        _lastSelectedItem.IsSelected = false;
                        UpdateSelectedList(_lastSelectedItem, false);
                    }
                }
                if (clickedNode.TreeNodeType == NodeType.Feature)
                {
                    UpdateSelectedList(clickedNode, !isSelected);
                    clickedNode.IsSelected = !isSelected;
                }
            }
            else
            {
                // A plain click clears every selection flag and the list, then toggles the clicked
                // node alone and makes it the new anchor.
                bool isSelected = clickedNode.IsSelected;
                UnSelectAll(this._isSortByAction, NodeType.All);
                if (_selectedItems != null && _selectedItems.Count > 1)
                {
                    // When more than one item was selected, clicking one of them selects it alone.
                    // Example: with 3 selected, clicking one leaves only it selected. With only it
                    // selected, the same click deselects it.
                    isSelected = false;
                }
                ClearSelectedList();
                _lastSelectedItem = clickedNode;
                UpdateSelectedList(clickedNode, !isSelected);
                clickedNode.IsSelected = !isSelected;
            }
            // ValidSelection reflects the selection that results from this click.
            ValidSelection = IsValidSelect();

            // Zooming runs after the selection is updated, so it uses the new selection.
            if (IsZoomChecked)
            {
                if (ZoomInCommand.CanExecute())
                {
                    ZoomInCommand.Execute();
                }
            }
        }

        /// <summary>
        /// Unselect all by selected item
        /// </summary>
        /// <param name="isSortByAction">true: by action,false: by feature class, null: both sides</param>
        /// <param name="type">the type will be selected, when it selected</param>
        private void UnSelectAll(bool? isSortByAction, NodeType type)
        {
            // The bool chooses which tree walk to clear, and null clears both. Nodes of the given
            // type keep their IsSelected flag. With NodeType.All, every level is cleared.
            if (Changes == null || Changes.Count <= 0)
                return;
            if (!isSortByAction.HasValue)
            {
                UnSelecteFeatureActions(type);
                UnSelecteFeatureClasses(type);
                return;
            }
            if (isSortByAction.HasValue ? isSortByAction.Value : false)
            {
                UnSelecteFeatureActions(type);
                return;
            }
            UnSelecteFeatureClasses(type);
        }
        //Unselect all features sorted by action
        private void UnSelecteFeatureActions(NodeType selectType)
        {
            // Walks the action-first layout: root, then actions, then classes, then features. Root
            // nodes are always deselected.
            foreach (var change in Changes)
            {
                change.IsSelected = false;
                if (change.FeatureActions == null || change.FeatureActions.Count == 0)
                    return;
                foreach (var action in change.FeatureActions)
                {
                    if (action.IsSelected && selectType != NodeType.FeatureAction)
                    {
                        action.IsSelected = false;
                    }
                    if (action.FeatureClasses == null || action.FeatureClasses.Count == 0)
                        return;
                    foreach (var fc in action.FeatureClasses)
                    {
                        if ((fc.IsSelected) && (selectType != NodeType.FeatureClass))
                            fc.IsSelected = false;

                        if (fc.Features == null || fc.Features.Count == 0)
                            return;
                        if (selectType != NodeType.Feature)
                        {
                            foreach (var feature in fc.Features)
                            {
                                if (feature.IsSelected)
                                    feature.IsSelected = false;
                            }
                        }
                    }
                }
            }
        }
        //Unselect all features sorted by featureclass
        private void UnSelecteFeatureClasses(NodeType selectType)
        {
            // The same clearing as above for the class-first layout: root, then classes, then
            // actions, then features.
            foreach (var change in Changes)
            {
                change.IsSelected = false;
                if (change.FeatureClass == null || change.FeatureClass.Count == 0)
                    return;
                foreach (var fc in change.FeatureClass)
                {
                    if ((fc.IsSelected) && (selectType != NodeType.FeatureClass))
                        fc.IsSelected = false;

                    if (fc.Actions == null || fc.Actions.Count == 0)
                        return;
                    foreach (var action in fc.Actions)
                    {
                        if (action.IsSelected && selectType != NodeType.FeatureAction)
                        {
                            action.IsSelected = false;
                        }
                        if (action.Features == null || action.Features.Count == 0)
                            return;
                        if (selectType != NodeType.Feature)
                        {
                            foreach (var feature in action.Features)
                            {
                                if (feature.IsSelected)
                                    feature.IsSelected = false;
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Click With Shift key
        /// </summary>
        /// <param name="node"></param>
        private void ClickWithShift(TreeNodeBaseModel node)
        {
            // Selects every feature whose Weight lies between the anchor's weight and the clicked
            // node's weight, both ends included. With no anchor the range starts at 0. The anchor
            // is not moved, so repeated Shift clicks extend from the same point.
            if (Changes == null || Changes.Count == 0)
                return;
            int startWeight = 0;
            if (_lastSelectedItem != null)
            {
                startWeight = _lastSelectedItem.Weight;
                if (_lastSelectedItem.TreeNodeType != NodeType.Feature)
                {
                    _lastSelectedItem.IsSelected = false;
                }
            }
            // This also creates _selectedItems if it is null, which the Add calls below rely on.
            this.ClearSelectedList();
            int endWeight = node.Weight;
            // Swaps the ends so start is not above end. Example: anchor weight 12 and a click on
            // weight 5 give the range 5 to 12.
            if (startWeight > endWeight)
            {
                endWeight = startWeight;
                startWeight = node.Weight;
            }
            // Only Changes[0] is walked, and only feature nodes are added to the list.
            if (this._isSortByAction)
            {
                if (Changes[0].FeatureActions != null && Changes[0].FeatureActions.Count > 0)
                {
                    foreach (var action in Changes[0].FeatureActions)
                    {
                        if (action.FeatureClasses != null && action.FeatureClasses.Count > 0)
                        {
                            foreach (var fclass in action.FeatureClasses)
                            {
                                if (fclass.Features != null && fclass.Features.Count > 0)
                                {
                                    foreach (var f in fclass.Features)
                                    {
                                        // Every feature is assigned here, so features outside the
                                        // range are deselected as well.
                                        f.IsSelected = (f.Weight >= startWeight && f.Weight <= endWeight);
                                        if (f.IsSelected)
                                        {
                                            _selectedItems.Add(f);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                if (Changes[0].FeatureClass != null && Changes[0].FeatureClass.Count > 0)
                {
                    foreach (var fclass in Changes[0].FeatureClass)
                    {
                        if (fclass.Actions != null && fclass.Actions.Count > 0)
                        {
                            foreach (var action in fclass.Actions)
                            {
                                if (action.Features != null && action.Features.Count > 0)
                                {
                                    foreach (var f in action.Features)
                                    {
                                        // Same range test for the class-first layout, where an
                                        // action node holds features directly.
                                        f.IsSelected = (f.Weight >= startWeight && f.Weight <= endWeight);
                                        if (f.IsSelected)
                                        {
                                            _selectedItems.Add(f);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Clear _selectedItems
        /// </summary>
        private void ClearSelectedList()
        {
            // Creates the list lazily the first time. Afterwards the same instance is emptied.
            if (_selectedItems == null)
            {
                _selectedItems = new List<TreeNodeBaseModel>();
                return;
            }
            _selectedItems.Clear();
        }
        /// <summary>
        /// Maintain the _selectedItems list
        /// </summary>
        /// <param name="model">item can be add or remove</param>
        /// <param name="isAdd">True: add, False:remove</param>
        private void UpdateSelectedList(TreeNodeBaseModel model, bool isAdd)
        {
            // Adding does not check for duplicates. Removing only removes a node that is present.
            if (_selectedItems == null)
            {
                _selectedItems = new List<TreeNodeBaseModel>();
            }
            if (isAdd)
            {
                _selectedItems.Add(model);
                return;
            }
            if (_selectedItems.Contains(model))
            {
                _selectedItems.Remove(model);
            }
        }

        /// <summary>
        /// The selected features should includes the feature
        /// whose edit state is not esDeleted when GIS data not support esDeleted with filter
        /// </summary>
        /// <returns></returns>
        private bool IsValidSelect() 
        {
            // The selection is valid when it contains at least one feature. When deleted features
            // cannot be selected, or no client exists, at least one selected feature must have an
            // EditState other than Deleted. Example: two deleted features with no client give
            // false.
            bool result = false;
            List<FeatureModel> selectedItems = this.GenerateAllSelectedItems();
            if (selectedItems!=null && selectedItems.Count > 0)
            {
                IMergeUIClientInterface intf = MergeToolDialog.ClientService;
                if (intf != null)
                {
                    if (!intf.CanSelectDeleted())
                        result = selectedItems.Any(o => !(o.EditState == SS.EditStateType.Deleted));
                    else
                        result = selectedItems.Any();
                }
                else
                    result = selectedItems.Any(o => !(o.EditState == SS.EditStateType.Deleted));
            }
            return result;
        }
        /// <summary>
        /// Set the merge state of the selected features
        /// </summary>
        /// <param name="status"></param>
        private void SetSelectedItemsStatus(SS.MergeStateType status)
        {
            // The status is set on each model even when no service is available. The service is
            // updated only when one exists.
            List<FeatureModel> selected = this.GenerateAllSelectedItems();
            SS.SyncService service = null;
            IMergeUIClientInterface intf = MergeToolDialog.ClientService;
            if (intf != null)
            {
                service = intf.GetSyncService();
            }

            foreach (var item in selected)
            {
                if (item.TreeNodeType == NodeType.Feature)
                {
                    FeatureModel model = item as FeatureModel;
                    // A conflicted feature cannot be set back to None. Every other status is
                    // applied to it.
                    if (model.IsConflicted == false || ((model.IsConflicted == true) && (status != SS.MergeStateType.None)))
                    {
                        model.Status = status;

                        if (null != service)
                        {
                            OSGeo.FDO.Commands.PropertyValueCollection propVal = new OSGeo.FDO.Commands.PropertyValueCollection();
                            // The merge state is keyed by a single Int64 FID property that holds
                            // the feature's id as read in GetAllChanges.
                            OSGeo.FDO.Commands.PropertyValue p = new OSGeo.FDO.Commands.PropertyValue("FID", new OSGeo.FDO.Expression.Int64Value(model.FeatureID));
                            propVal.Add(p);
                            service.SetMergeState(propVal, status);
                            
                        }
                    }
                }
            }       
        }
        /// <summary>
        /// Generate One single list from the selected items, as for some selected items maybe include the feature itself and its parents.
        /// </summary>
        /// <returns>All seleted features(Selected items may include the features's parents when select by Action or FeatureClass)</returns>
        private List<FeatureModel> GenerateAllSelectedItems()
        {
            // Turns the selection into a list of features. Several selected items, or one selected
            // feature, are filtered to feature nodes only. A single non-feature node is expanded
            // to all of its descendant features.
            List<FeatureModel> result = new List<FeatureModel>();
            if (_selectedItems != null && _selectedItems.Count > 0)
            {
                //In case of multi-selected, or one and only one feature is selected, we don't need to iterator
                if (_selectedItems.Count > 1 || (_selectedItems.Count == 1 && _selectedItems[0].TreeNodeType == NodeType.Feature))
                {
                    foreach (var item in _selectedItems)
                    {
                        if (item.TreeNodeType == NodeType.Feature)
                        {
                            FeatureModel fm = item as FeatureModel;
                            result.Add(fm);
                        }
                    }
                    // In this path every non-feature node in the selection is left out.
                    return result;
                }

                TreeNodeBaseModel model = _selectedItems[0];
                //This part is to avoid unnecessary iteration as possible, it won't hurt when remove than and deal with them in common path
                if (_isSortByAction)
                {
                    switch (model.TreeNodeType)
                    {
                        case NodeType.All:
                            {
                                // The root stands for everything shown, so the shown list is used
                                // directly instead of walking the tree.
                                result.AddRange(_currentShownFeatures);
                            }
                            break;
                        case NodeType.FeatureAction:
                            {
                                // In the action-first tree, an action holds classes, which hold
                                // the features.
                                FeatureActionModel fam = model as FeatureActionModel;
                                foreach (var fc in fam.FeatureClasses)
                                {
                                    foreach (var fm in fc.Features)
                                    {
                                        result.Add(fm);
                                    }
                                }
                            }
                            break;
                        case NodeType.FeatureClass:
                            {
                                // In the action-first tree, a class node is the direct parent of
                                // features.
                                FeatureClassModel fcm = model as FeatureClassModel;
                                foreach (var f in fcm.Features)
                                {
                                    result.Add(f);
                                }
                            }
                            break;
                    }
                }
                else
                {
                    switch (model.TreeNodeType)
                    {
                        case NodeType.All:
                            {
                                result.AddRange(_currentShownFeatures);
                            }
                            break;
                        case NodeType.FeatureAction:
                            {
                                FeatureActionModel fam = model as FeatureActionModel;
                                // In the class-first tree, an action node holds features directly.
                                foreach (var f in fam.Features)
                                {
                                    result.Add(f);
                                }
                            }
                            break;
                        case NodeType.FeatureClass:
                            {
                                // In the class-first tree, a class holds actions, which hold the
                                // features.
                                FeatureClassModel fcm = model as FeatureClassModel;
                                foreach (var fm in fcm.Actions)
                                {
                                    foreach (var f in fm.Features)
                                    {
                                        result.Add(f);
                                    }
                                }
                            }
                            break;
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Convert the feature model list to tree list. [All-(FeatureAction/FeatureClass)-(FeatureClass/FeatureAction)-Feature]
        /// </summary>
        /// <param name="previousChanges"></param>
        /// <param name="currentChanges"></param>
        /// <param name="isSortByAction"></param>
        /// <returns></returns>
        private List<ChangeModel> ConvertToTree(IEnumerable<ChangeModel> previousChanges, 
            IList<FeatureModel> currentChanges, bool isSortByAction)
        {
            // Builds a fresh tree with ToTree, then copies IsExpanded from the previous tree onto
            // nodes whose Id matches at each level. A null feature list gives a null tree.
            // Example: a class expanded before a filter stays expanded in the filtered tree.
            if (currentChanges == null )
                return null;
            List<ChangeModel> result = currentChanges.ToTree(isSortByAction);

            if ((previousChanges != null) && (result != null))
            {
                foreach (var previousChange in previousChanges)
                {
                    // Root nodes are matched by Id. A previous root with no counterpart in the new
                    // tree is skipped.
                    ChangeModel theActionInResult = result.FirstOrDefault(cm => cm.Id == previousChange.Id);
                    if (theActionInResult != null)
                    {
                        theActionInResult.IsExpanded = previousChange.IsExpanded;

                        // Both child lists must exist on both the previous and the new root.
                        // Otherwise the copying loop ends here, and later previous roots are not
                        // handled.
                        if (((previousChange.FeatureActions == null) || (previousChange.FeatureClass == null)) ||
                            ((theActionInResult.FeatureActions == null) || (theActionInResult.FeatureClass == null)))
                            break;
                        // Only the subtree for the current grouping is merged: root, action and
                        // class levels in action-first order, or root, class and action levels in
                        // class-first order. Feature nodes get no state copied.
                        if (isSortByAction)
                        {
                            foreach (var previousFeatureAction in previousChange.FeatureActions)
                            {
                                FeatureActionModel featureActionInResult = theActionInResult.FeatureActions.FirstOrDefault(fm => fm.Id == previousFeatureAction.Id);
                                if (featureActionInResult != null)
                                {
                                    featureActionInResult.IsExpanded = previousFeatureAction.IsExpanded;

                                    foreach (var previousFeatureClass in previousFeatureAction.FeatureClasses)
                                    {
                                        FeatureClassModel featureClassInResult = featureActionInResult.FeatureClasses.FirstOrDefault(fm => fm.Id == previousFeatureClass.Id);

                                        if (featureClassInResult != null)
                                        {
                                            featureClassInResult.IsExpanded = previousFeatureClass.IsExpanded;
                                        }
                                    }
                                }
                            }
                        }
                        else
                        {
                            foreach (var previousFeatureClass in previousChange.FeatureClass)
                            {
                                FeatureClassModel theFeatureClassInResult = theActionInResult.FeatureClass.FirstOrDefault(fm => fm.Id == previousFeatureClass.Id);

                                if(theFeatureClassInResult!=null)
                                {
                                    theFeatureClassInResult.IsExpanded = previousFeatureClass.IsExpanded;

                                    foreach (var previousAction in previousFeatureClass.Actions)
                                    {
                                        var actionInResult = theFeatureClassInResult.Actions.FirstOrDefault(fm => fm.Id == previousAction.Id);

                                        if(actionInResult!=null)
                                        {
                                            actionInResult.IsExpanded = previousAction.IsExpanded;
                                        }
                                    }
                                }
                            }
                        }               
                    }                
                }
            }

            return result;
        }
    }
}
