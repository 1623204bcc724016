/*
 * Registers the AutoCAD commands that open the point cloud manager and surface manager palettes,
 * the style and filter dialogs, and a ribbon dispatcher that forwards to them. The PalettePC and
 * PaletteGS getters each create a palette set and its control lazily and keep them in static
 * fields, so all instances of this class share them. LaunchPalette registers this object as the
 * quit callback, and ShouldQuitMap then asks each busy control whether to cancel before the map
 * quits. Initialize loads the core module when it is absent, and Terminate unloads it only if
 * Initialize loaded it.
 */
using System;
using System.Drawing;
using System.Windows.Controls;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.Windows;
using AcApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.Gis.Map.PointCloud.UI.Properties;

namespace Autodesk.Gis.Map.PointCloud.UI
{
    //-----------------------------------------------------------------------------

    class PointCloudCommands : IBeginQuitCallBack, IExtensionApplication
    {
        /// <summary>
        /// Module checked and loaded by Initialize and unloaded by Terminate.
        /// </summary>
        private const string m_MainModuleName = "AcMapLoader.arx";
        private const string PointCloud_COMMANDGROUP = "PointCloud";

        /// <summary>
        /// Set only inside Initialize's load branch, so it stays false when the module was already
        /// loaded; Terminate therefore never unloads a module this class did not load.
        /// </summary>
        private bool b_MainAppLoaded;

        /// <summary>
        /// Static fields: each palette set and its control are created together in a getter, and
        /// _pcm and _gsp stay null until that getter first runs.
        /// </summary>
        private static PaletteSet _psPC;
        private static PointCloudManager _pcm;
        private static PaletteSet _psGS;
        private static GridSurfaceProcessor _gsp;

        /// <summary>
        /// Used both as the palette MinimumSize and as the floating size applied on a palette's
        /// first run.
        /// </summary>
        private int defaultWidth = 655;//our UI width is fixed, (floating width should be equal to docking width now)
        private int defaultHeight = 327;//our UI height is dyanmic, we only set minimum height here.

        private string PCMTitle = Resources.PointCloudTitle;
        private string GSPTitle = Resources.SurfaceManagerTitle;

        #region CallBack
        //-----------------------------------------------------------------------------
        bool IBeginQuitCallBack.ShouldQuitMap()
        {
            // The surface manager is asked only if the point cloud manager agreed, so declining
            // the first dialog skips the second and leaves the grid surface processor untouched.
            bool bRet1 = ShouldQuitMapDialog(_pcm, Resources.QuitMapDialogMainInstructionPCM);
            bool bRet2 = true;
            if (bRet1)
            {
                bRet2 = ShouldQuitMapDialog(_gsp, Resources.QuitMapDialogMainInstructionGSP);
            }

            // bRet2 defaults to true, so the result is true only when every asked control allowed
            // quitting.
            return (bRet1 && bRet2);
        }
        //-----------------------------------------------------------------------------
        public void Initialize()
        {
            // if Map core Module is not loaded, load it
            if (!SystemObjects.DynamicLinker.IsModuleLoaded(m_MainModuleName))
            {
                // If loading fails, b_MainAppLoaded stays false and Terminate leaves the module
                // alone.
                SystemObjects.DynamicLinker.LoadModule(m_MainModuleName, true, true);
                b_MainAppLoaded = SystemObjects.DynamicLinker.IsModuleLoaded(m_MainModuleName);
            }
        }
        //-----------------------------------------------------------------------------
        public void Terminate()
        {
            // unload main module
            if (b_MainAppLoaded && SystemObjects.DynamicLinker.IsModuleLoaded(m_MainModuleName))
            {
                SystemObjects.DynamicLinker.UnloadModule(m_MainModuleName, true);
            }
        }
        /// <summary>
        /// Returns true (quit allowed) when the control is null or idle; when it is busy, asks the
        /// user and cancels its processing only if they agree.
        /// </summary>
        private bool ShouldQuitMapDialog(PCGenericControl control, string sMainInstruction)
        {
            if(control != null)
            {
                if (control.IsOnProcessing)
                {
                    if (control.ShouldQuitMapDialog(sMainInstruction))
                    {
                        control.CancelProcessing();
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }

            }
            return true;
        }
        #endregion

        #region Palette
        //-----------------------------------------------------------------------------
        internal PaletteSet PalettePC
        {
            get
            {
                if (null == _psPC)
                {
                    // The fixed GUID gives this palette set the same identity each time it is
                    // created, which AutoCAD uses to keep its saved layout.
                    _psPC = new PaletteSet(PCMTitle, "_MapPointCloudManager", new Guid("E98CBA43-FBC7-4898-8B21-587BE191B67C"));
                  
                    // The control receives the palette set it lives in, and it exists once this
                    // getter returns.
                    _pcm = new PointCloudManager(_psPC);

                    // Calls the private three-argument Initialize overload, not the
                    // IExtensionApplication one.
                    Initialize(_psPC, _pcm, PCMTitle);
                   
                }
                return _psPC;
            }
        }
        //-----------------------------------------------------------------------------
        internal PaletteSet PaletteGS
        {
            get
            {
                if (null == _psGS)
                {
                    _psGS = new PaletteSet(GSPTitle, "_MapSurfaceManager", new Guid("87B198DF-8F36-495d-9E6D-74859C755164"));

                    _gsp = new GridSurfaceProcessor(_psGS);

                    Initialize(_psGS, _gsp, GSPTitle);
                }
                return _psGS;
            }
        }
        //-----------------------------------------------------------------------------
        private void Initialize(PaletteSet ps, UserControl control, string title)
        {
            // Only these style flags are enabled.
            ps.Style =   PaletteSetStyles.ShowPropertiesMenu
                       | PaletteSetStyles.ShowAutoHideButton
                       | PaletteSetStyles.ShowCloseButton
                       | PaletteSetStyles.NameEditable
                       | PaletteSetStyles.Snappable;

            // Docking is limited to top and bottom; CorrectDockBehavior restores this limit
            // whenever the state changes.
            ps.DockEnabled = DockSides.Top | DockSides.Bottom;
            ps.KeepFocus = false; // focus stays on Command line
            ps.AddVisual(title, control);
          
            // set default size   
            Size size = new Size(defaultWidth, defaultHeight);
            // The minimum keeps the fixed-width UI from being shrunk below 655 by 327.
            ps.MinimumSize = size;

            // SizeChanged forwards to the owning control's Resize, and StateChanged reapplies the
            // dock correction.
            ps.SizeChanged += ps_SizeChanged;
            ps.StateChanged += ps_StateChanged;

            ps.Visible = true;
            // Only on the first run is the palette forced to float at the default size; later runs
            // keep whatever size and dock position the user left.
            if (Utility.IsPaletteFirstRun(ps.Name))//only set it when it is the first run
            {
                Utility.SetPaletteNotFirstRun(ps.Name);
                //set default floatingsize and dock position
                ps.Dock = DockSides.None;
                ps.Size = size;

            }
            ps.MinimumSize = size;
                      
        }
        #endregion

        #region Methods
        //-----------------------------------------------------------------------------
        private void ps_SizeChanged(object sender, PaletteSetSizeEventArgs e)
        {
            // The palette that raised the event is found by reference comparison; if its control
            // has not been created yet, nothing is resized.
            if (_psPC == sender as PaletteSet
                && null != _pcm)
            {
                _pcm.Resize(_psPC);
            }
            else if (_psGS == sender as PaletteSet
                && null != _gsp)
            {
                _gsp.Resize(_psGS);
            }
        }
        //-----------------------------------------------------------------------------
        private void LaunchPalette(PaletteSet palette, PCGenericControl control)
        {
            // register BeginQuit call back
            MapBeginQuit.SetBeginQuitCallBack(this);
           
            // Focus is released back to the command line again on every launch, not only when the
            // palette is first created.
            palette.KeepFocus = false;
            palette.Visible = true;  // IsVisible then palette window will get focus (cannot lose focus)

            // Runs on every launch, so each command call refreshes the control from the display
            // manager, even when the palette was already open.
            control.AddIndexFileFromDM();

            // if it was rolled up then roll it down 
            if (palette.RolledUp)
            {
                palette.RolledUp = false;
            }

            // Applied after showing, so a palette restored docked on the left is moved at once.
            CorrectDockBehavior(palette);
        }

        /// <summary>
        /// Runs on every state change, such as docking or floating, to keep the palette off the
        /// left side.
        /// </summary>
        private void ps_StateChanged(object sender, PaletteSetStateEventArgs e)
        {
            CorrectDockBehavior(sender as PaletteSet);
        }

        private static void CorrectDockBehavior(PaletteSet palette)
        {
            // Null when the sender is not a PaletteSet.
            if (null == palette)
            {
                return;
            }

            // Matches only an exact Left value: a palette docked left, or one whose enabled sides
            // are Left alone, is moved to the bottom and its top/bottom limit restored; a
            // combination such as Left|Right does not match.
            if (DockSides.Left == palette.Dock
                || DockSides.Left == palette.DockEnabled)
            {
                palette.Dock = DockSides.Bottom;
                palette.DockEnabled = DockSides.Top | DockSides.Bottom;
            }
        }
        #endregion

        #region Command_2012
        // Modal command with localized name
        //-----------------------------------------------------------------------------
        // Command Description:
        //   the command to show point cloud manager.
        // Command Input Variable:
        //   
        // Command Output Variable
        //   None
        [CommandMethod("PointCloud", "MapPointCloudManager", "CMDID_MAPPOINTCLOUDMANAGER", CommandFlags.Modal)]
        public void MapPointCloudManager()
        {
            // PalettePC is evaluated before _pcm, so on the first call the getter creates the
            // control before it is passed; with the arguments reversed, _pcm would still be null.
            LaunchPalette(PalettePC, _pcm);
        }

        // Modal command with localized name
        //-----------------------------------------------------------------------------
        // Command Description:
        //   the command to show grid surface processor.
        // Command Input Variable:
        //   
        // Command Output Variable
        //   None
        [CommandMethod("PointCloud", "MapSurfaceManager", "CMDID_MAPSURFACEMANAGER", CommandFlags.Modal)]
        public void MapSurfaceManager()
        {
            // Same ordering: PaletteGS creates _gsp before it is read.
            LaunchPalette(PaletteGS, _gsp);
        }
        #endregion

        #region Command_2013
        //-----------------------------------------------------------------------------
        public void MapPointCloudStyle()
        {
            // The style dialog opens only when the selected display manager node is a point cloud
            // or point cloud group; the check ignores case.
            string nodeTypeStr = AcApp.GetSystemVariable("MAPDMNODETYPE").ToString();
            if (nodeTypeStr.ToLower().Equals("pointcloud") || nodeTypeStr.ToLower().Equals("pointcloudgroup"))
            {
                PointCloudStyle PC_Style = new PointCloudStyle();
               
                // Shown modally, so the command waits until the dialog closes.
                AcApp.ShowModalWindow(PC_Style);
            }
            else
            {
                // For any other node type, only a message is written to the command line.
                Editor ed = AcApp.DocumentManager.MdiActiveDocument.Editor;
                ed.WriteMessage(Resources.CannotActiveStyleUI);
            }
        }

        //-----------------------------------------------------------------------------
        // Command Description:
        //   the command will handle the Ribbon PointCloud Style Button
        // Command Input Variable:
        //   
        // Command Output Variable
        //   None
        [CommandMethod("PointCloud", "MapRibbonPointCloudCommand", "CMDID_MAPRIBBONPOINTCLOUDCOMMAND", CommandFlags.Modal)]
        public void MapRibbonPointCloudCommand()
        {
            Editor oEd = AcApp.DocumentManager.MdiActiveDocument.Editor;
            // Reads the sub-command name with an empty prompt text; a cancelled or empty input
            // does nothing.
            PromptResult oRes = oEd.GetString("");
            if (oRes.Status == PromptStatus.OK && !string.IsNullOrEmpty(oRes.StringResult))
            {
                // Trimmed and lowercased, so " MapSurfaceManager " becomes "mapsurfacemanager";
                // input that matches no case is silently ignored.
                string strInput = oRes.StringResult.Trim().ToLowerInvariant();
                switch (strInput)
                {
                    case "mappointcloudstyle":
                        MapPointCloudStyle();
                        break;
                    case "mappointcloudfilter":
                        MapPointCloudFilter();
                        break;

                    case "mapsurfacemanager":
                    case "mappointcloudmanager":
                        // If the selected layer's index file cannot be set, the manager command is
                        // not sent.
                        if (!MapPCUtil.SetSelectedPCLayerIndexFileName())
                        {
                            break;
                        }
                        // Queues, for example, "_mapsurfacemanager\n" to run after this command
                        // ends, without echo; the underscore prefix runs the command by its global
                        // name.
                        AcApp.DocumentManager.MdiActiveDocument.SendStringToExecute("_" + strInput + "\n", false, true, false);
                        // Records which manager command the ribbon invoked.
                        PCWayPoint.SetWayPoint("MAP.Ribbon_Command_Invoked", "MAP.Command", "MAP.CommandID", strInput);
                        break;
                }
            }
        }
        //-----------------------------------------------------------------------------
        [CommandMethod("PointCloud", "MapRibbonPointCloudFilter", "CMDID_MAPRIBBONPOINTCLOUDFILTER", CommandFlags.Modal)]//Modal
        public void MapRibbonPointCloudFilter()
        {
            // The waypoint name passed here marks the ribbon as the entry point;
            // MapPointCloudFilter passes the display manager one.
            MapPointCloudFilterDialog("MAP.Ribbon_Command_Invoked", "MAP.PointcloudManager");
        }
        //-----------------------------------------------------------------------------
        [CommandMethod("PointCloud", "MapAddPointCloud", "CMDID_MAPADDPOINTCLOUD", CommandFlags.Modal)]//Modal
        public void MapAddPointCloud()
        {
            // Queues the display manager command that adds a point cloud, activating the document.
            AcApp.DocumentManager.MdiActiveDocument.SendStringToExecute("_DMCommand ID_CMD_DM_NEWELEMENT_ADDPOINTCLOUD\n", true, false, false);
        }

        //-----------------------------------------------------------------------------
        // Command Description:
        //   the command provide a interface for user to modify point cloud display options,such as clip display etc
        // Command Input Variable:
        //   
        // Command Output Variable
        //   None
        public void MapPointCloudFilter()
        {
            // Same dialog as the ribbon filter command, tagged with the display manager waypoint.
            MapPointCloudFilterDialog("MAP.DisplayManager_Command_Invoked", "MAP.PointcloudManager");
        }
        //-----------------------------------------------------------------------------
        private void MapPointCloudFilterDialog(string cip_waypointName, string cip_stateName)
        {
            // Same node type check as MapPointCloudStyle, with a filter-specific message on
            // failure.
            string nodeTypeStr = AcApp.GetSystemVariable("MAPDMNODETYPE").ToString();
            if (nodeTypeStr.ToLower().Equals("pointcloud") || nodeTypeStr.ToLower().Equals("pointcloudgroup"))
            {
                PointCloudFilter PC_Filter = new PointCloudFilter(cip_waypointName, cip_stateName);
                                
                AcApp.ShowModalWindow(PC_Filter);
            }
            else
            {
                Editor ed = AcApp.DocumentManager.MdiActiveDocument.Editor;
                ed.WriteMessage(Resources.CannotActiveFilter);
            }
        }

        #endregion
        
    }
}
