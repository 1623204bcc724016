/*
 * Registers the AutoCAD Map 3D commands that create, open, edit, save and run workflow
 * definitions, plus an overlay wizard, viewport map management and a workflow test manager. The
 * designer is a WorkflowHost hosted inside a floating PaletteSet; both live in static fields and
 * are built together by _initialize the first time the PaletteHost or WorkflowHost property is
 * read. The run commands check the CMDACTIVE variable to choose between running directly from a
 * script and running in application context, and pass a flag that either runs the current workflow
 * or prompts for a file and logs the run through a Trace listener. Completion, abort and
 * termination events from the shared MapWorkflowRuntimeService feed handlers that act only once no
 * workflow is still running, then detach themselves. WorkflowCmdStorage holds the current workflow
 * path and last used folder shared with the host's events.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Collections;
using System.ComponentModel;
using System.IO;
using System.Windows;
using System.Windows.Forms;
using System.Workflow.Activities;
using System.Workflow.ComponentModel;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using System.Windows.Interop;
using Autodesk.AutoCAD.Windows;
using System.Drawing;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Workflow.Activities;
using Autodesk.Gis.Map.Workflow.Activities.GeometryEditor;
using Autodesk.Gis.Map.Workflow.HostService;
using Autodesk.Gis.Map.Workflow.Resource;
using Autodesk.Gis.Map.Workflow.Services;
using Autodesk.Gis.Map.Workflow.Services.Runtime;
using Autodesk.Gis.Map.Workflow.Services.UserInputControls;
using Autodesk.Gis.Map.Workflow.Services.FileSystem;
using Autodesk.Gis.Map.Workflow.Services.Core;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.DisplayManagement;
using Autodesk.Gis.Map.Utilities;
using Autodesk.Gis.Map.Workflow.Manager.PrintLayout;
using WorkflowTestManager;
using OSGeo.MapGuide;
using Autodesk.Gis.Map.Platform.Utils;
using EditorInput = Autodesk.AutoCAD.EditorInput;
using AcadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;
using Exception = System.Exception;

[assembly: CommandClass(typeof(Autodesk.Gis.Map.Workflow.Manager.WorkflowCommands))]

namespace Autodesk.Gis.Map.Workflow.Manager
{
    /// <summary>
    /// ZObject workflow command implementation
    /// </summary>
    public class WorkflowCommands : IExtensionApplication
    {
        #region Constant fields

        ///<summary>
        ///Track the main application module version for dynamically binding.
        ///</summary>
        private const string m_MainModuleName = "AcMapLoader.arx";

        /// <summary>
        /// Command group constant
        /// </summary>
        private const string WorkflowManager_COMMANDGROUP = "WorkflowManager";
        #endregion

        #region Private fields
        ///<summary>
        ///The palette
        ///</summary>
        private static PaletteSet ps;

        /// <summary>
        /// Shared designer host; created only by _initialize together with ps, so code that reads
        /// it directly assumes initialization has already happened.
        /// </summary>
        private static WorkflowHost wfh; 
        /// <summary>
        /// Minimum palette height, also used as the floor for the host height in ps_SizeChanged.
        /// </summary>
        private int minHeight = 400;

        /// <summary>
        /// Minimum palette width, also used as the floor for the host width in ps_SizeChanged.
        /// </summary>
        private int minWidth = 665;

        /// <summary>
        /// True until showPalette has run its one-time undock and resize sequence for this
        /// instance.
        /// </summary>
        private bool bFirstShowing = true;

        /// <summary>
        /// Overlay activity kept between MapGisOverlay calls, so the input editor reopens with the
        /// previous settings; it is moved into a fresh root workflow on each run.
        /// </summary>
        private Overlay m_overlay = null;

        /// <summary>
        /// Log file stream opened by a command-line run in RunWorkflow and closed and cleared by
        /// FlushLogAndUnregisterHandlers.
        /// </summary>
        private FileStream logStream;

        /// <summary>
        /// Listener writing Trace output into logStream; added to the global Trace.Listeners for a
        /// command-line run and removed when the last workflow finishes.
        /// </summary>
        private TraceListener traceListener;

        /// <summary>
        /// Last title passed to refreshTitle, recorded even when the palette does not exist yet.
        /// </summary>
        private string currentWorkflowTitle = string.Empty;

        /// <summary>
        /// Localized caption used both as the name of the visual added to the palette and as the
        /// prefix of the palette name built in refreshTitle.
        /// </summary>
        private string workflowTitle = LocalizedStrings.GetString("WorkflowDesigner");

        /// <summary>
        /// Localized separator placed between the caption prefix and the workflow title in
        /// refreshTitle.
        /// </summary>
        private string workflowTitleDelimiter = LocalizedStrings.GetString("WorkflowTitleDelimiter");
        #endregion
        
        #region Constructor

        /// <summary>
        ///  Workflow plug-in constructor
        /// </summary>
        public WorkflowCommands()
        {
        }

        #endregion Constructor

        #region Initialize and Terminate MGCStd.arx

        /// <summary>
        /// Implements the Initialize method for the IExtensionApplication interface
        /// </summary>
        public void Initialize()
        {
            // Loads the main module only when it is not already present; b_MainAppLoaded then
            // records whether that load took effect.
            if (!SystemObjects.DynamicLinker.IsModuleLoaded(m_MainModuleName))
            {
                SystemObjects.DynamicLinker.LoadModule(m_MainModuleName, true, true);
                b_MainAppLoaded = SystemObjects.DynamicLinker.IsModuleLoaded(m_MainModuleName);
            }
        }

        /// <summary>
        /// Implements the Terminate method for the IExtensionApplication interface
        /// </summary>
        public void Terminate()
        {
            // Unloads only a module this class loaded itself, so a module loaded by someone else
            // before Initialize stays in place.
            if (b_MainAppLoaded && SystemObjects.DynamicLinker.IsModuleLoaded(m_MainModuleName))
            {
                SystemObjects.DynamicLinker.UnloadModule(m_MainModuleName, true);
            }
        }

        /// <summary>
        /// True only when Initialize loaded the main module itself and the load succeeded;
        /// Terminate reads it to decide whether to unload.
        /// </summary>
        private bool b_MainAppLoaded = false;

        /// <summary>
        /// Native entry point in accore.dll, called with the Cdecl convention, that redisplays the
        /// command prompt; runtimeService_TrackingEvent calls it when a lone running workflow ends.
        /// </summary>
        [System.Runtime.InteropServices.DllImportAttribute("accore.dll", EntryPoint = "acedPostCommandPrompt",
            CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
        public static extern void acedPostCommandPrompt();

        #endregion Initialize and Terminate MGCStd.arx

        #region Properties

        /// <summary>
        /// Lazily initialized palette; the first read calls _initialize, which creates both the
        /// palette and the workflow host.
        /// </summary>
        internal PaletteSet PaletteHost
        {
            get
            {
                if (null == ps)
                {
                    this._initialize();
                }

                return ps;
            }
        }

        /// <summary>
        /// Lazily initialized workflow host; the first read calls _initialize, which also creates
        /// the palette, so later direct uses of ps are valid.
        /// </summary>
        internal WorkflowHost WorkflowHost
        {
            get
            {
                if (null == wfh)
                {
                    _initialize();
                }
                return wfh;
            }
        }
        #endregion Properties

        #region commands

        /// <summary>
        /// Open an existing workflow definition.
        /// </summary>
        [CommandMethodAttribute(WorkflowManager_COMMANDGROUP, "MapWorkflowOpen",
            "CMDID_MAPWORKFLOWOPEN", CommandFlags.Modal)]
        public void MapWorkflowOpen()
        {
            try
            {
                // The no-argument overload lets the host pick the file; the palette is not shown
                // by this command.
                this.WorkflowHost.OpenWorkflow();
            }
            catch (Exception ex)
            {
                SimpleUserInteracting.ShowError(ex.Message);
            }
        }

        /// <summary>
        /// Create a new workflow from nothing or existing map 3d objects
        /// </summary>
        [CommandMethodAttribute(WorkflowManager_COMMANDGROUP, "MapWorkflowCreate",
            "CMDID_MAPWORKFLOWCREATE", CommandFlags.Modal)]
        public void MapWorkflowCreate()
        {
            try
            {
                // Reading WorkflowHost here also guarantees ps exists before showPalette uses it
                // directly.
                this.WorkflowHost.NewWorkflow();
                showPalette();
            }
            catch (Exception ex)
            {
                SimpleUserInteracting.ShowError(ex.Message);
            }
        }

        /// <summary>
        /// Edit a workflow
        /// </summary>
        [CommandMethodAttribute(WorkflowManager_COMMANDGROUP, "MapWorkflowEdit",
            "CMDID_MAPWORKFLOWEDIT", CommandFlags.Modal)]
        public void MapWorkflowEdit()
        {
            try
            {
                // When nothing is loaded, the stored current workflow is reopened if its file
                // still exists, otherwise a blank workflow is started, so the palette opens with a
                // workflow in it.
                if (!WorkflowHost.IsWorkflowLoaded)
                {
                    if (File.Exists(WorkflowCmdStorage.CurrentWorkflow))
                        WorkflowHost.OpenWorkflow(WorkflowCmdStorage.CurrentWorkflow);
                    else
                        WorkflowHost.NewWorkflow();
                }

                showPalette();
            }
            catch (Exception ex)
            {
                SimpleUserInteracting.ShowError(ex.Message);
            }
        }

        /// <summary>
        /// Dialog interface of running workflow definition
        /// </summary>
        [CommandMethodAttribute(WorkflowManager_COMMANDGROUP, "MapWorkflowBatchRun",
            "CMDID_MAPWORKFLOWBATCHRUN", CommandFlags.Modal)]
        public void MapWorkflowBatchRun()
        {
            try
            {
                // The true flag selects the command-line mode of RunWorkflow: prompt for a file at
                // the command line and log the run next to it.
                if (IsCalledFromWithinScriptingEnvironment())
                {
                    //If it's called from a script, we don't want to launch the UI, but
                    //we also don't want to run the workflow inside AcMapApp's ExecuteInApplicationContext.
                    RunWorkflow(true);
                }
                else
                {
                    //We don't want to run the workflow inside AcMapApp's ExecuteInApplicationContext
                    AcadApp.DocumentManager.ExecuteInApplicationContext(this._runWorkflow, true);
                }
            }
            catch (Exception ex)
            {
                SimpleUserInteracting.ShowError(ex.Message);
            }
        }

        /// <summary>
        /// Dialog interface of running workflow definition
        /// </summary>
        [CommandMethodAttribute(WorkflowManager_COMMANDGROUP, "MapWorkflowRun",
            "CMDID_MAPWORKFLOWRUN", CommandFlags.Modal)]
        public void MapWorkflowRun()
        {
            try
            {
                // The false flag selects the interactive mode of RunWorkflow, which runs the
                // workflow stored as current without prompting.
                if (IsCalledFromWithinScriptingEnvironment())
                {
                    //If it's called from a script, we don't want to launch the UI, but
                    //we also don't want to run the workflow inside AcMapApp's ExecuteInApplicationContext.
                    RunWorkflow(false);
                }
                else
                {
                    //We don't want to run the workflow inside AcMapApp's ExecuteInApplicationContext
                    AcadApp.DocumentManager.ExecuteInApplicationContext(this._runWorkflow, false);
                }
            }
            catch (Exception ex)
            {
                SimpleUserInteracting.ShowError(ex.Message);
            }
        }

        /// <summary>
        /// Reports whether the script bit of CMDACTIVE is set, e.g. a value of 5 (command plus
        /// script) gives 5 &amp; 4 = 4 and returns true, while 1 (command only) gives 0 and returns
        /// false.
        /// </summary>
        private Boolean IsCalledFromWithinScriptingEnvironment()
        {
            // Check if a .net plugin is called from a script or stand alone.
            // access the cmdactive sysvar
            const int kScript = 4;
            // The system variable comes back boxed as a short, so it must be unboxed as short
            // before any widening.
            Int16 sysvarValue = (Int16)(short)(AcadApp.GetSystemVariable("CMDACTIVE"));
            int scriptAnyway = kScript;
            return (sysvarValue & scriptAnyway) == scriptAnyway; // is the script bit of the cmdactive sysvar set?
        }

        /// <summary>
        /// Callback for ExecuteInApplicationContext; the run mode flag arrives boxed as the state
        /// object and is unboxed back to bool.
        /// </summary>
        private void _runWorkflow(object parm)
        {
            RunWorkflow((bool)parm);
        }

        /// <summary>
        /// Save the current workflow
        /// </summary>
        [CommandMethodAttribute(WorkflowManager_COMMANDGROUP, "MapWorkflowSave",
            "CMDID_MAPWORKFLOWSAVE", CommandFlags.Modal)]
        public void MapWorkflowSave()
        {
            try
            {
                // Errors raised while saving are reported in a message instead of propagating out
                // of the command.
                WorkflowHost.SaveWorkflowDefinition();
            }
            catch (Exception ex)
            {
                SimpleUserInteracting.ShowError(ex.Message);
            }
        }

        /// <summary>
        /// Save the current workflow as...
        /// </summary>
        [CommandMethodAttribute(WorkflowManager_COMMANDGROUP, "MapWorkflowSaveAs",
            "CMDID_MAPWORKFLOWSAVEAS", CommandFlags.Modal)]
        public void MapWorkflowSaveAs()
        {
            try
            {
                WorkflowHost.SaveAsWorkflowDefinition();
            }
            catch (Exception ex)
            {
                SimpleUserInteracting.ShowError(ex.Message);
            }
        }

        /// <summary>
        /// Overlay
        /// </summary>
        [CommandMethodAttribute(WorkflowManager_COMMANDGROUP, "MapGisOverlay",
            "CMDID_MAPGISOVERLAY", CommandFlags.Modal)]
        public void MapGisOverlay()
        {
            try
            {
                // A new temporary root workflow is built on every call; only the overlay activity
                // inside it is reused.
                MapSequentialWorkflow mswf = new MapSequentialWorkflow();
                (mswf as Activity).Name = "OverlayWorkflow";
                mswf.DisplayName = "Internal Overlay Workflow";

                // The overlay is created and named once per instance, then reused on later calls.
                if (m_overlay == null)
                {
                    m_overlay = new Overlay();
                    (m_overlay as Activity).Name = "MapOverlay_for_WizardUI";
                }

                // Nothing is serialized or run when the input editor is cancelled.
                if (m_overlay.ShowInputEditor() == true)
                {
                    //ParentActivity property is readonly and it will be set by WWF infrastruction.
                    //Workaround: serialize this temporary root activity (named mswf).
                    if ((m_overlay as Activity).Parent != null) // m_overlay was within Activities
                        (m_overlay as Activity).Parent.Activities.Clear();
                    // Adding the overlay to the new root sets its parent; the preceding Clear
                    // detached it from the root of the previous call first.
                    mswf.Activities.Add(m_overlay);
                    // Lets the overlay add its output layer activity to the same root before the
                    // root is serialized.
                    m_overlay.AddOverlayLayerActivity(mswf);
                    // GetTempFileName returns a unique path, and the added .xoml suffix gives a
                    // separate name; any file already at that name is deleted so serialization
                    // starts from nothing.
                    string outXomlFile = Path.GetTempFileName() + ".xoml";
                    if (File.Exists(outXomlFile))
                        File.Delete(outXomlFile);

                    // The runtime service runs the workflow from this markup file rather than from
                    // the in-memory object tree.
                    FilerUtil.SerializeToMarkup(mswf, outXomlFile, true);

                    bool bRunSuccess = false;
                    using (Cursors.WaitCursor)
                    {
                        // The wait cursor stays up only for the run call itself; the emptiness
                        // check below runs after it is restored.
                        bRunSuccess = MapWorkflowRuntimeService.GetInstance().RunWorkflow(outXomlFile, null);
                    }
                    // The output check runs only for a successful run that named an output file
                    // which now exists on disk.
                    if (bRunSuccess && !String.IsNullOrEmpty(m_overlay.OutputFile))
                    {
                        // The output file path is converted into a feature source resource id so
                        // its content can be queried through the feature service.
                        FileInfo outputFileInfo = new FileInfo(m_overlay.OutputFile);
                        if (outputFileInfo.Exists)
                        {
                            // check if the output file has features
                            string outputResourceId = Autodesk.Gis.Map.Platform.Utils.Util.ToResourceId(outputFileInfo);
                            MgResourceIdentifier resId = new MgResourceIdentifier(outputResourceId);
                            MgStringCollection schemas = Autodesk.Gis.Map.Platform.Utils.Util.FeatureService.GetSchemas(resId);
                            // Every class of every schema in the output is checked; each class
                            // that yields no first feature shows its own warning, so two empty
                            // classes mean two dialogs.
                            for (int i = 0; i < schemas.GetCount(); i++)
                            {
                                string schemaName = schemas.GetItem(i);
                                MgStringCollection classes = Autodesk.Gis.Map.Platform.Utils.Util.FeatureService.GetClasses(
                                                            resId, schemaName);
                                for (int j = 0; j < classes.GetCount(); j++)
                                {
                                    string className = classes.GetItem(j);
                                    MgFeatureReader reader = Autodesk.Gis.Map.Platform.Utils.Util.FeatureService.SelectFeatures(
                                                            resId, className, new MgFeatureQueryOptions());
                                    // A reader whose first ReadNext returns false means the class
                                    // holds no features.
                                    if (!reader.ReadNext())
                                    {
                                        // the out put is empty, let's give some hints about OverlayControl.
                                        new Autodesk.Windows.TaskDialog()
                                        {
                                            WindowTitle = LocalizedStrings.GetString("EmptyResultWindowTitle"),
                                            MainIcon = Autodesk.Windows.TaskDialogIcon.TaskDialogIconWarning,
                                            MainInstruction = LocalizedStrings.GetString("EmptyResultWindowMainInstruction"),
                                            ContentText = LocalizedStrings.GetString("EmptyResultWindowContentText"),
                                            CommonButtons = Autodesk.Windows.TaskDialogCommonButtons.Ok,
                                            AllowDialogCancellation = true
                                        }.Show();
                                    }
                                    // Each reader is closed after the check whether or not it had
                                    // features.
                                    reader.Close();
                                }
                            }

                        }
                    }
                }
            }
            catch (Exception ex)
            {
                SimpleUserInteracting.ShowError(ex.Message);
            }
        }

        /// <summary>
        /// Returns the map layer whose name matches the layer entity behind a handle string; the
        /// string is parsed as a decimal long, and unparsable text, zero, an unknown handle or a
        /// name with no matching map layer all yield null.
        /// </summary>
        private static MgLayerBase GetLayerFromHandle(string strHandle)
        {
            long lId = 0;
            if (long.TryParse(strHandle, out lId))
            {
                if (lId != 0)
                {
                    Database db = HostApplicationServices.WorkingDatabase;
                    Handle dbHandle = new Handle(lId);
                    ObjectId layerId = ObjectId.Null;
                    if (db.TryGetObjectId(dbHandle, out layerId))
                    {
                        // The document lock and a read-only transaction cover the opening of the
                        // entity; the transaction is disposed without a commit.
                        using (AcadApp.DocumentManager.MdiActiveDocument.LockDocument())
                        {
                            using (Transaction tr = Autodesk.Gis.Map.Workflow.Activities.Utils.ActiveDocument.TransactionManager.StartTransaction())
                            {
                                Element layer = tr.GetObject(layerId, OpenMode.ForRead) as Element;
                                MgLayerCollection layers = AcMapMap.GetCurrentMap().GetLayers();
                                foreach (MgLayerBase layerInMap in layers)
                                {
                                    // Map layers are matched to the entity by name only, and the
                                    // first match wins.
                                    if (layerInMap.Name == layer.Name)
                                    {
                                        return layerInMap;
                                    }
                                }
                            }
                        }
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Find a specified point layer or polygon layer in a list
        /// </summary>
        /// <param name="isPolygon">false for line layer</param>
        private static MgLayerBase GetLayer(bool isPolygon)
        {
            // Picks a layer by geometry type: curve layers when isPolygon is false, surface layers
            // when it is true, and layers whose geometry type is neither value in either case; one
            // candidate is returned directly, several go to a selection dialog.
            MgLayerCollection layers = (AcMapMap.GetCurrentMap()).GetLayers();
            ArrayList polyLayerList = new ArrayList();
            foreach (MgLayerBase layerBase in layers)
            {
                // Layers that are not AcMapLayer instances are never offered.
                AcMapLayer layer = layerBase as AcMapLayer;

                if (layer == null)
                    continue;
                string className = layerBase.GetFeatureClassName();
                className.Split(':');
                MgClassDefinition classDef = (layer as MgLayerBase).GetClassDefinition();
                MgPropertyDefinitionCollection properties = classDef.GetProperties();

                MgGeometricPropertyDefinition geoProp = properties.
                     GetItem(classDef.DefaultGeometryPropertyName) as MgGeometricPropertyDefinition;
                // GeometryTypes is compared against the exact curve and surface values; a point
                // layer, or any other value, skips both cases and is added after the switch
                // whatever isPolygon is.
                switch (geoProp.GeometryTypes)
                {
                    case (int)MgFeatureGeometricType.Curve:
                        if (isPolygon) continue;
                        polyLayerList.Add(layerBase.Name);
                        continue;

                    case (int)MgFeatureGeometricType.Surface:
                        if (!isPolygon) continue;
                        polyLayerList.Add(layerBase.Name);
                        continue;
                }
                polyLayerList.Add(layerBase.Name);

            }

            // With no candidates a message is written to the command line and null returned.
            if (polyLayerList.Count == 0)
            {
                EditorInput.Editor ed = AcadApp.DocumentManager.MdiActiveDocument.Editor;
                ed.WriteMessage(LocalizedStrings.GetString("GisCleanErrorNoLayer"));
                return null;
            }
            // A single candidate is returned without showing the dialog.
            if (polyLayerList.Count == 1)
            {
                foreach (MgLayerBase layerBase in layers)
                {
                    if (layerBase.Name.Equals((string)polyLayerList[0]))
                    {
                        return layerBase;
                    }
                }
            }
            LayerList selectLayerPopup = new LayerList(polyLayerList);
            // The WPF dialog is given the AutoCAD main window as owner so it stays in front of it
            // while modal.
            WindowInteropHelper helper = new WindowInteropHelper(selectLayerPopup);
            helper.Owner = AcadApp.MainWindow.Handle;
            //this is modal dialog
            bool? retVal = selectLayerPopup.ShowDialog();
            // A cancelled or closed dialog gives false or null, and the method returns null.
            if (retVal.HasValue && retVal.Value)
            {
                string selectedLayerName = selectLayerPopup.SelectedName;
                foreach (MgLayerBase layerBase in layers)
                {
                    if (layerBase.Name.Equals(selectedLayerName))
                    {
                        return layerBase;
                    }
                }
            }
            return null;
        }


        /// <summary>
        /// Runs a workflow in one of two modes; with useCommandLine false it runs the current
        /// workflow, with true it prompts for a file and writes a log beside it. Errors from either
        /// mode are reported in a message.
        /// </summary>
        private void RunWorkflow(bool useCommandLine)
        {
            try
            {
                if (!useCommandLine)
                {
                    using (Cursors.WaitCursor)
                    {
                        // With no current workflow path this mode does nothing; a new unsaved
                        // workflow has its path cleared in wfh_OnWorkflowCreated, so it cannot be
                        // run this way.
                        if (!String.IsNullOrEmpty(WorkflowCmdStorage.CurrentWorkflow))
                        {
                            // An already loaded workflow is run as is; the stored path is opened
                            // only when nothing is loaded.
                            if (!WorkflowHost.IsWorkflowLoaded)
                                WorkflowHost.OpenWorkflow(WorkflowCmdStorage.CurrentWorkflow);
                            RunLoadedWorkflow();
                        }
                    }
                }
                else
                {
                    Document document = (Document)AcadApp.DocumentManager.MdiActiveDocument;
                    EditorInput.Editor editor = document.Editor;
                    EditorInput.PromptOpenFileOptions openNamePrompt = new EditorInput.PromptOpenFileOptions(LocalizedStrings.GetString("Open"));
                    openNamePrompt.Filter = LocalizedStrings.GetString("WorkflowFileFilter");
                    openNamePrompt.InitialDirectory = WorkflowHost.LastUsedPath;
                    // PreferCommandLine makes the prompt accept typed input, so a script can
                    // answer it.
                    openNamePrompt.PreferCommandLine = true;
                    EditorInput.PromptFileNameResult result = editor.GetFileNameForOpen(openNamePrompt);
                  
                    if (EditorInput.PromptStatus.OK == result.Status)
                    {
                        // Environment variables in the typed path are expanded, e.g. %TEMP%\a.xoml
                        // becomes the full temp folder path.
                        string WorkflowPath = System.Environment.ExpandEnvironmentVariables(result.StringResult);
                        if (!File.Exists(WorkflowPath))
                            throw new System.ApplicationException(LocalizedStrings.GetString("FileDoesntExistCaption"));
                        using (Cursors.WaitCursor)
                        {
                            // The chosen file is always reopened, replacing whatever the host had
                            // loaded.
                            WorkflowHost.OpenWorkflow(WorkflowPath);
                            
                            //create the log file.
                            string bareFileName = System.IO.Path.GetFileNameWithoutExtension(WorkflowPath);
                            string logFileName = bareFileName + ".RunResult.log";
                            string workflowFolder = System.IO.Path.GetDirectoryName(WorkflowPath);
                            // The log sits next to the workflow, e.g. C:\wf\roads.xoml gives
                            // C:\wf\roads.RunResult.log.
                            string logPath = workflowFolder + "\\" + logFileName;

                            // FileMode.Create overwrites the log of an earlier run of the same
                            // file.
                            logStream = new FileStream(logPath, FileMode.Create);
                            traceListener = new System.Diagnostics.TextWriterTraceListener(logStream, "WorkflowListener");
                            traceListener.TraceOutputOptions = System.Diagnostics.TraceOptions.Callstack;
                            // The listener joins the global Trace.Listeners, so every Trace write
                            // during the run, including palette state changes, lands in this log
                            // until FlushLogAndUnregisterHandlers removes it.
                            Trace.Listeners.Add(traceListener);
                            Trace.WriteLine("Beginning execution of " + System.IO.Path.GetFileName(WorkflowPath), "Info");
                            MapWorkflowRuntimeService mwfrs = MapWorkflowRuntimeService.GetInstance();
                            // The logging handlers are attached before the run starts, alongside
                            // the handlers RunLoadedWorkflow attaches.
                            mwfrs.WorkflowCompleted += this.WorkflowCompletedHandlerForLogging;
                            mwfrs.WorkflowTerminated += this.WorkflowTerminatedHandlerForlogging;
                            mwfrs.WorkflowAborted += this.WorkflowAbortedHandlerForLogging;

                            RunLoadedWorkflow();
                        }
                    }
                }    
            }
            catch (Exception ex)
            {
                SimpleUserInteracting.ShowError(ex.Message);
            }
        }

        /// <summary>
        /// Writes the aborted result only once the running count has dropped to zero, then closes
        /// the log.
        /// </summary>
        private void WorkflowAbortedHandlerForLogging(object sender, System.Workflow.Runtime.WorkflowEventArgs e)
        {
            MapWorkflowRuntimeService mwfrs = MapWorkflowRuntimeService.GetInstance();
            // The runtime service null check and zero running count together mean the result line
            // is written once, for the last workflow to finish.
            if (mwfrs != null && mwfrs.RunningWorkflowCount == 0)
            {
                string workflowName = System.IO.Path.GetFileName(WorkflowCmdStorage.CurrentWorkflow);
                Trace.WriteLine("FAIL: Workflow " + workflowName + " was aborted!", "Result");
                FlushLogAndUnregisterHandlers();
            }
        }

        /// <summary>
        /// Writes the success result once no workflow is still running, then closes the log.
        /// </summary>
        private void WorkflowCompletedHandlerForLogging(object sender, System.Workflow.Runtime.WorkflowCompletedEventArgs e)
        {
            MapWorkflowRuntimeService mwfrs = MapWorkflowRuntimeService.GetInstance();
            if (mwfrs != null && mwfrs.RunningWorkflowCount == 0)
            {
                string workflowName = System.IO.Path.GetFileName(WorkflowCmdStorage.CurrentWorkflow);
                Trace.WriteLine("PASS: Workflow " + workflowName + " was successful!", "Result");
                FlushLogAndUnregisterHandlers();
            }
        }

        /// <summary>
        /// Writes the terminated result once no workflow is still running, with the terminating
        /// exception indented below it, then closes the log.
        /// </summary>
        private void WorkflowTerminatedHandlerForlogging(object sender, System.Workflow.Runtime.WorkflowTerminatedEventArgs e)
        {
            MapWorkflowRuntimeService mwfrs = MapWorkflowRuntimeService.GetInstance();
            if (mwfrs != null && mwfrs.RunningWorkflowCount == 0)
            {
                string workflowName = System.IO.Path.GetFileName(WorkflowCmdStorage.CurrentWorkflow);
                Trace.WriteLine("FAIL: Workflow " + workflowName + " was terminated!", "Result");
                Trace.Indent();
                Trace.WriteLine(e.Exception.ToString(), "Result");
                Trace.Unindent();
                FlushLogAndUnregisterHandlers();
            }
        }


        /// <summary>
        /// Detaches the three logging handlers first so a later run does not write results into
        /// this closed log, then flushes Trace, closes the stream and removes the listener,
        /// swallowing any error raised while doing so.
        /// </summary>
        private void FlushLogAndUnregisterHandlers()
        {
            MapWorkflowRuntimeService mapWorkflowService = MapWorkflowRuntimeService.GetInstance();
            mapWorkflowService.WorkflowCompleted -= WorkflowCompletedHandlerForLogging;
            mapWorkflowService.WorkflowTerminated -= WorkflowTerminatedHandlerForlogging;
            mapWorkflowService.WorkflowAborted -= WorkflowAbortedHandlerForLogging;

            try
            {
                Trace.Flush();
                if (logStream != null)
                    logStream.Close();
                logStream = null;
                Trace.Listeners.Remove(traceListener);
            }
            catch (System.Exception)
            { }
        }

        /// <summary>
        /// Attaches the completion handlers before asking the host to run, so PostWorkflowExecution
        /// sees the end of this run.
        /// </summary>
        private void RunLoadedWorkflow()
        {
            MapWorkflowRuntimeService mapWorkflowService = MapWorkflowRuntimeService.GetInstance();
            mapWorkflowService.WorkflowCompleted += this.WorkflowCommands_WorkflowCompleted;
            mapWorkflowService.WorkflowAborted += this.WorkflowCommands_WorkflowAborted;
            mapWorkflowService.WorkflowTerminated += this.WorkflowCommands_WorkflowTerminated;
            WorkflowHost.RunWorkflow();
        }

        /// <summary>
        /// Raised when all started workflows are finished.
        /// </summary>
        private void PostWorkflowExecution(Boolean failed)
        {
            // The runtime service is a shared instance, so the count covers every running
            // workflow, not only the one started here.
            MapWorkflowRuntimeService mapWorkflowService = MapWorkflowRuntimeService.GetInstance();
            /*mapWorkflowService is null for workflows of Standard_CoordSystemEditorHost.
             *Please subscribe WorkflowHost.WorkflowComplete for coordinate system host.
             */
            if (mapWorkflowService != null && mapWorkflowService.RunningWorkflowCount == 0)
            {
                // Handlers detach only when the last workflow finishes, so each call of
                // RunLoadedWorkflow gets one notification pass.
                mapWorkflowService.WorkflowCompleted -= this.WorkflowCommands_WorkflowCompleted;
                mapWorkflowService.WorkflowAborted -= this.WorkflowCommands_WorkflowAborted;
                mapWorkflowService.WorkflowTerminated -= this.WorkflowCommands_WorkflowTerminated;

                // The host's final status text is echoed to the command line after every finished
                // run.
                AcadApp.DocumentManager.MdiActiveDocument.Editor.WriteMessage("\n"+WorkflowHost.StatusText+"\n");

                //Show float window can cause system hang.
                if (failed && !PaletteHost.Visible)
                {
                    // On failure the log form is shown modally only when the palette is hidden.
                    openLogFile(WorkflowHost.LogFilePath);
                }
            }
        }

        /*Please don't show message window in this method because of watson issue 5521823.*/
        private void WorkflowCommands_WorkflowAborted(object sender, System.Workflow.Runtime.WorkflowEventArgs e)
        {
            // Aborted runs count as failures for PostWorkflowExecution.
            PostWorkflowExecution(true);
        }

        private void WorkflowCommands_WorkflowTerminated(object sender, System.Workflow.Runtime.WorkflowTerminatedEventArgs e)
        {
            // Terminated runs count as failures for PostWorkflowExecution.
            PostWorkflowExecution(true);
        }

        /*Please don't show message window in this method because of watson issue 5521823.*/
        private void WorkflowCommands_WorkflowCompleted(object sender, System.Workflow.Runtime.WorkflowEventArgs e)
        {
            // Completed runs count as successes, so no log window is opened.
            PostWorkflowExecution(false);
        }

        /// <summary>
        /// Zoom callback handed to the log form; when the palette is hidden it shows the palette,
        /// then hides the sending window and shows it again as a modal AutoCAD window. Nothing
        /// happens when the palette is already visible.
        /// </summary>
        private void zoomToActivity(object sender, string qualifiedName)
        {
            if (!PaletteHost.Visible)
            {
                showPalette();

                System.Windows.Window window = sender as System.Windows.Window;
                window.Hide();

                AcadApp.ShowModalWindow(window);
            }
            
        }

        /// <summary>
        /// Shows the status log in a modal form wired to zoomToActivity; an empty or null path does
        /// nothing, and any error is shown in a message box rather than thrown.
        /// </summary>
        private void openLogFile(string logFilePath)
        {
            if (String.IsNullOrEmpty(logFilePath))
            {
                return;
            }
            try
            {
                ZoomToActivityHandler delZoom = zoomToActivity;
                StatusLogForm logForm = new StatusLogForm(logFilePath, delZoom);
                AcadApp.ShowModalWindow(logForm);
            }
            catch (Exception ex)
            {
                System.Windows.MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Manage the maps in the layout viewports
        /// </summary>
        [CommandMethodAttribute(WorkflowManager_COMMANDGROUP, "managemapsinvps",
            "CMDID_MANAGEMAPSINVPS", CommandFlags.NoTileMode)]
        public static void ManageMapsInVPs()
        {
            try
            {
                // NoTileMode on the command keeps it from running while TILEMODE is 1, so it only
                // runs from a layout.
                PrintLayoutCommands.ManageMapsInVPs();
            }
            catch (Exception slapException)
            {
                SimpleUserInteracting.ShowError(slapException.Message);
            }
        }

        /// <summary>
        /// Display the workflow test manager
        /// </summary>
        [CommandMethodAttribute(WorkflowManager_COMMANDGROUP,
            "workflowtestmanager", "CMDID_WORKFLOWTESTMANAGER", CommandFlags.Modal)]
        public static void DisplayTestManager()
        {
            try
            {
                // The test manager is shown modally; base log generation starts only after it
                // closes and only if the dialog asked for it.
                TestManagerWindow dlg = new TestManagerWindow();
                AcadApp.ShowModalWindow(dlg);

                if (dlg.NeedToGenerateBaseLog)
                {
                    dlg.RunWorkflowToGenerateBaseLogFiles();
                }
            }
            catch (System.Exception ex)
            {
                SimpleUserInteracting.ShowError(ex.Message);
            }
        }
        #endregion commands

        #region Workflow host methods
        /// <summary>
        /// Adds index 3 of the palette context menu to the list of items removed from it.
        /// </summary>
        private void On_PaletteAddContextMenu(object sender, PaletteAddContextMenuEventArgs e)
        {
            //remove the close
            e.RemoveMenuItems.Add(3);
        }

        /// <summary>
        /// Connects palette callbacks used by workflow activities; each slot is filled only while
        /// it is still null, so repeated initialization does not add a second subscriber and an
        /// existing subscriber is kept.
        /// </summary>
        protected virtual void registerCallback()
        {
            //register the callbacks
            if (MapWorkflowCallback.RollUpPaletteSet == null)
                MapWorkflowCallback.RollUpPaletteSet +=
                    new MapWorkflowCallback.PaletteSetCallback(rollUpPaletteSet);

            if (MapWorkflowCallback.UnRollPaletteSet == null)
                MapWorkflowCallback.UnRollPaletteSet +=
                    new MapWorkflowCallback.PaletteSetCallback(unRollUpPaletteSet);

            if (MapWorkflowCallback.OriginalPaletteSetAutoRollUp == null)
                MapWorkflowCallback.OriginalPaletteSetAutoRollUp +=
                    new MapWorkflowCallback.PaletteSetAutoRollUpCallback(originalPaletteSetAutoRollUp);

            if (MapWorkflowCallback.RestorePaletteSetAutoRollUp == null)
                MapWorkflowCallback.RestorePaletteSetAutoRollUp +=
                    new MapWorkflowCallback.RestorePaletteSetAutoRollUpCallback(restorePaletteSetRollUp);

            if (MapWorkflowCallback.ShowCustomerModalWindow == null)
                MapWorkflowCallback.ShowCustomerModalWindow +=
                    new MapWorkflowCallback.ShowCustomerModalWindowCallback(OnShowCustomerModalDialog);
        }

        /// <summary>
        /// Auto roll up and hide the paletteset
        /// </summary>
        private void rollUpPaletteSet()
        {
            // Acts only on a created, visible palette; it turns auto roll-up on and ends with the
            // palette visible again after a hide and show.
            if (ps != null && ps.Visible)
            {
                ps.AutoRollUp = true;

                //automatically hide
                ps.Visible = false;

                ps.Visible = true;
            }
        }

        /// <summary>
        /// Unroll and unhied the paletteset
        /// </summary>
        private void unRollUpPaletteSet()
        {
            // Turns auto roll-up off only for a created, visible palette.
            if (ps != null && ps.Visible)
            {
                ps.AutoRollUp = false;
            }
        }

        /// <summary>
        /// Reports the current auto roll-up setting, or false before the palette exists, so a
        /// caller can later restore it through restorePaletteSetRollUp.
        /// </summary>
        private bool originalPaletteSetAutoRollUp()
        {
            return ps != null && ps.AutoRollUp;
        }

        /// <summary>
        /// Restores a saved auto roll-up value, but only while the palette exists and is visible.
        /// </summary>
        private void restorePaletteSetRollUp(bool rollUp)
        {
            if (ps != null && ps.Visible)
            {
                ps.AutoRollUp = rollUp;
            }
        }

        /// <summary>
        /// Shows an activity's dialog modally with no owner and without persisting its size; a null
        /// result counts as false.
        /// </summary>
        private Boolean OnShowCustomerModalDialog(System.Windows.Window dialog)
        {
            bool? result = AcadApp.ShowModalWindow(null, dialog, false);
            return (result.HasValue && result.Value);
        }

        /// <summary>
        /// The help file name is ignored; only the topic id is passed to AutoCAD help.
        /// </summary>
        private void OnInputEditorHelpImplementation(string helpFileName, string id)
        {
            Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(null, id);
        }

        /// <summary>
        /// On application quit, any log viewer process still running is killed and the list
        /// cleared, then the host offers to save the current workflow.
        /// </summary>
        private void Application_BeginQuit(object sender, EventArgs e)
        {
            foreach (Process pro in logFilePros)
            {
                if (!pro.HasExited)
                {
                    pro.Kill();
                }
            }
            logFilePros.Clear();
            this.WorkflowHost.SaveWorkflowDefinitionWithPrompt();
        }
        #endregion

        #region Private Methods

        private void _initialize()
        {
            // Help and the default workflow type are set up before the host exists, so the host is
            // created with them in place.
            HelpUtil.Initialize(OnInputEditorHelpImplementation, null, "workflow_designer_dialog_box");
            WorkflowOptionsManager.Instance.Options.WorkflowType =
                typeof(Autodesk.Gis.Map.Workflow.ComponentModel.MapSequentialWorkflow);

            // The fixed GUID identifies this palette set to AutoCAD, which uses it to keep the
            // palette's layout between sessions.
            ps = new PaletteSet("_MapWorkflowEdit", new Guid("B107E880-DBA5-4f1f-8820-8F3734A9DFF0"));
            //use extended win32 mask of normal system menu, close
            ps.Style = PaletteSetStyles.ShowPropertiesMenu | PaletteSetStyles.Snappable |
                PaletteSetStyles.ShowCloseButton |
                PaletteSetStyles.ShowAutoHideButton;

            //default dock disabled
            ps.DockEnabled = (DockSides.None);
            // KeepFocus false lets focus return to the drawing after the palette is used.
            ps.KeepFocus = false;
            // The palette cannot be shrunk below 665 by 400.
            ps.MinimumSize = new System.Drawing.Size(minWidth, minHeight);
            ps.SizeChanged += new PaletteSetSizeEventHandler(ps_SizeChanged);
            ps.StateChanged += new PaletteSetStateEventHandler(ps_StateChanged);
            ps.PaletteAddContextMenu += On_PaletteAddContextMenu;
            ps.Help += new PaletteSetHelpEventHandler(OnHelp);
           
            // The host is created after the palette because it needs the palette's window handle
            // as its parent.
            wfh = new WorkflowHost();
            wfh.ParentHandle = ps.Handle;
            // The host starts in the folder last stored in WorkflowCmdStorage;
            // wfh_OnLastUsedPathChanged writes changes back there.
            wfh.LastUsedPath = WorkflowCmdStorage.LastUsedDirectory;
            wfh.OnWorkflowCreated += new WorkflowHost.WorkflowDesignEventHandler(this.wfh_OnWorkflowCreated);
            wfh.OnWorkflowOpened += new WorkflowHost.WorkflowDesignEventHandler(this.wfh_OnWorkflowOpened);
            wfh.OnWorkflowSaved += new WorkflowHost.WorkflowDesignEventHandler(this.wfh_OnWorkflowSaved);
            wfh.OnWorkflowSavedIntermediate += new WorkflowHost.WorkflowDesignEventHandler(this.wfh_OnWorkflowSavedIntermediate);
            wfh.OnLastUsedPathChanged += new WorkflowHost.LastUsedPathEventHandler(this.wfh_OnLastUsedPathChanged);
            wfh.OnWorkflowHelp += new WorkflowHost.WorkflowHelpEventHandler(this.wfh_OnWorkflowHelp);
            wfh.OnWorkflowLearnMore += new WorkflowHost.WorkflowHelpEventHandler(this.wfh_OnWorkflowLearnMore);
            wfh.OnWorkflowDisplayLogFile += new WorkflowHost.WorkflowDisplayLogFileEventHandler(this.wfh_OnWorkflowDisplayLogFile);

            // The host becomes the palette's content under the localized designer caption.
            ps.AddVisual(workflowTitle, (wfh));

            MapWorkflowRuntimeService runtimeService = MapWorkflowRuntimeService.GetInstance();
            // Tracking records from the runtime service drive the command prompt refresh in
            // runtimeService_TrackingEvent.
            runtimeService.TrackingEvent += runtimeService_TrackingEvent;
           
            
            // Requests from elsewhere to open a workflow come in through this event.
            WorkflowCmdStorage.CurrentWorkflowChanged +=
                new OnCurrentWorkflowChanged(WorkflowCmdStorage_CurrentWorkflowChanged);

            AcadApp.BeginQuit += new EventHandler(Application_BeginQuit);//do clean up before AutoCAD shutting down
            // Callbacks are registered last, once ps exists for them to act on.
            registerCallback();
        }

        /// <summary>
        /// Posts a fresh command prompt when a workflow-level tracking record reports abort,
        /// termination or completion while exactly one workflow is counted as running; other
        /// records are ignored.
        /// </summary>
        void runtimeService_TrackingEvent(object sender, TrackingEventArgs e)
        {
            System.Workflow.Runtime.Tracking.WorkflowTrackingRecord record = e.TrackingRecord as System.Workflow.Runtime.Tracking.WorkflowTrackingRecord;
            if (record!=null&&MapWorkflowRuntimeService.GetInstance().RunningWorkflowCount == 1)        //Only one workflow is running, see WorkFlowCommands_WorkflowCompleted
            {
                if (record.TrackingWorkflowEvent == System.Workflow.Runtime.Tracking.TrackingWorkflowEvent.Aborted
                    || record.TrackingWorkflowEvent == System.Workflow.Runtime.Tracking.TrackingWorkflowEvent.Terminated
                        || record.TrackingWorkflowEvent == System.Workflow.Runtime.Tracking.TrackingWorkflowEvent.Completed)
                {
                    acedPostCommandPrompt();
                }
            }

        }

        /// <summary>
        /// Opens the requested workflow only for open requests; the suppression flag is set while
        /// the host opens it and is cleared in finally even if the open throws.
        /// </summary>
        void WorkflowCmdStorage_CurrentWorkflowChanged(object sender, WorkflowChangedEventArgs args)
        {
            if (args.ChangedType == WorkflowChangedType.OpenWorkflowRequested)
            {
                WorkflowCmdStorage.SuppressedCurrentWorkflowChanged = true;
                try
                {
                    this.WorkflowHost.OpenWorkflow(WorkflowCmdStorage.CurrentWorkflow);
                }
                finally
                {
                    WorkflowCmdStorage.SuppressedCurrentWorkflowChanged = false;
                }
            }
        }

        #region palette

        //set the title of the palette and tooltip of caption
        private void refreshTitle(String title)
        {
            // The title is stored even before the palette exists; the palette name is only updated
            // once it does.
            currentWorkflowTitle = title;
            if (null != ps)
            {
                //reset the palette name
                ps.Name = workflowTitle
                    + workflowTitleDelimiter + " " + title;

                // Renaming is followed by resetting KeepFocus so focus can still return to the
                // drawing.
                ps.KeepFocus = false;
            }
        }

        // call back function
        private void ps_StateChanged(object sender, PaletteSetStateEventArgs e)
        {
            // Each state change is written to Trace, so during a command-line run it also appears
            // in the run log.
            Trace.WriteLine(e.NewState.ToString());
        }

        /// <summary>
        /// Keeps the host at least the minimum size, e.g. a 500 by 300 palette gives a host of 665
        /// by 400.
        /// </summary>
        private void ps_SizeChanged(object sender, PaletteSetSizeEventArgs e)
        {
            if (wfh != null)
            {
                wfh.Height = Math.Max(ps.PaletteSize.Height, minHeight);
                wfh.Width = Math.Max(ps.PaletteSize.Width, minWidth);
            }
        }

        private void OnHelp(object sender, PaletteSetHelpEventArgs e)
        {
            Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(null, "workflow_designer_dialog_box");
        }

        //Workflow_Learn_More
        private void wfh_OnWorkflowLearnMore(object sender, EventArgs e)
        {
            //invoke the help file
            String helpFile = AcMapUtil.GetContextHelpFile();
            // Replaces the file name part of the context help path, e.g. C:\Help\map.chm becomes
            // C:\Help\acad_NFW.chm.
            int iSlash = helpFile.LastIndexOf('\\');
            helpFile = helpFile.Remove(iSlash);
            helpFile = helpFile + "\\acad_NFW.chm";
            Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(helpFile, "acad_nfw.chm::/go.html#mID=WORKFLOWDESIGNER");
        }
        //Help
        private void wfh_OnWorkflowHelp(object sender, EventArgs e)
        {
            Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(null, "workflow_designer_dialog_box");
        }

        private void wfh_OnLastUsedPathChanged(object sender, LastUsedPathEventArgs e)
        {
            // Persists the folder so the next host and the command-line run prompt start there.
            WorkflowCmdStorage.LastUsedDirectory = e.LastUsedPath;
        }

        /// <summary>
        /// Records the new title as current, then clears the current path because a new workflow
        /// has no file yet; run commands therefore skip it until it is saved.
        /// </summary>
        private void wfh_OnWorkflowCreated(object sender, WorkflowDesignEventArgs e)
        {
            refreshTitle(e.Title);
            WorkflowCmdStorage.UpdateCurrent(e.Title, WorkflowChangedType.NewWorkflowCreated);
            WorkflowCmdStorage.CurrentWorkflow = "";
        }

        /// <summary>
        /// Records the opened file's path as the current workflow.
        /// </summary>
        private void wfh_OnWorkflowOpened(object sender, WorkflowDesignEventArgs e)
        {
            refreshTitle(e.Title);
            WorkflowCmdStorage.UpdateCurrent(e.FileName, WorkflowChangedType.WorkflowOpened);
        }

        /// <summary>
        /// Records the saved file's path so later runs and edits use it.
        /// </summary>
        private void wfh_OnWorkflowSaved(object sender, WorkflowDesignEventArgs e)
        {
            refreshTitle(e.Title);
            WorkflowCmdStorage.UpdateCurrent(e.FileName, WorkflowChangedType.WorkflowSaved);
        }

        //No prompt message window.
        private void wfh_OnWorkflowSavedIntermediate(object sender, WorkflowDesignEventArgs e)
        {
            // The previous suppression value is saved, and cleared so the intermediate save is
            // always announced, then put back afterwards.
            Boolean oldFlag = WorkflowCmdStorage.SuppressedCurrentWorkflowChanged;
            WorkflowCmdStorage.SuppressedCurrentWorkflowChanged = false;
            WorkflowCmdStorage.UpdateCurrent(e.FileName, WorkflowChangedType.WorkflowSavedIntemediate);
            WorkflowCmdStorage.SuppressedCurrentWorkflowChanged = oldFlag;
        }

        /// <summary>
        /// Processes killed on application quit if still running.
        /// </summary>
        private List<Process> logFilePros = new List<Process>();

        private void wfh_OnWorkflowDisplayLogFile(object sender, DisplayLogFileEventArgs e)
        {
            // Shows the host's log file through the same modal form used after a failed run.
            openLogFile(e.LogFilePath);
        }

        #endregion
        #endregion Private Methods
        #region Private filed

        /// <summary>
        /// Uses ps directly, so it must only run after PaletteHost or WorkflowHost has created the
        /// palette; each command does this by touching WorkflowHost first.
        /// </summary>
        private void showPalette()
        {
            //first show
            if (!ps.Visible)
            {
                // Making the palette visible is the first step; the focus and roll-up changes
                // below apply to a shown palette.
                ps.Visible = (true);
            }

            //activate/bring the palette to front.
            ps.KeepFocus = false;
            // A rolled-up palette is expanded so the designer is visible.
            if (ps.RolledUp)
            {
                ps.RolledUp = false;
            }
            // The undock and resize sequence runs once per instance.
            if (bFirstShowing)
            {
                if (ps.Dock != DockSides.None)
                {
                    ps.Dock = DockSides.None;
                }

                //enlarge a bit to 
                System.Drawing.Size tmpSize = ps.Size;
                // The one-pixel grow and shrink forces a size change before the final size is set.
                ps.Size = new System.Drawing.Size(
                    tmpSize.Width + 1, tmpSize.Height + 1);
                ps.Size = new System.Drawing.Size(tmpSize.Width - 1, tmpSize.Height - 1);
                // The first showing ends at 650 by 700.
                ps.Size = new System.Drawing.Size(650, 700);

                // Cleared so later calls only show, refocus and unroll the palette.
                bFirstShowing = false;
            }
        }
        #endregion
    }
}
