/*
 * Adds an AutoCAD extension that shows a metadata viewer in a floating palette set and offers
 * three commands for it. Initialize loads a resource module, then builds the palette set and
 * viewer and keeps them in static fields that every command and Terminate share. MAPMETADATAVIEWER
 * shows the palette or refreshes its tree, +MAPMETADATAVIEWER asks for up to four names and
 * selects them in the viewer, and MAPMETADATAOPTIONS opens the metadata provider options dialog.
 * Terminate disposes the palette set and viewer and unloads the module only if Initialize loaded
 * it.
 */
using System;
using System.Data;
using System.Drawing;
using System.Runtime.InteropServices;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.Windows;
using Autodesk.Gis.Map.UI;
using Autodesk.Map.Metadata;

namespace Autodesk.Map.Catalog
{
    public class MetadataCatalogExtApp : IExtensionApplication
    {
        //---------- IExtensionApplication method ----------
        #region IExtensionApplication method
        public virtual unsafe void Initialize()
        {
            //load CAD2005ResEN.dll if it is not opend
            string dllName = "CAD2005ResEN.dll";
            // The module is loaded only when it is absent, and isModuleLoaded records that this
            // extension loaded it, so Terminate never unloads a module that was already present.
            if (!SystemObjects.DynamicLinker.IsModuleLoaded(dllName))
            {
                SystemObjects.DynamicLinker.LoadModule(dllName, true, true);
                // The flag is read back from the linker rather than set to true, so a load that
                // did not take effect leaves it false.
                isModuleLoaded = SystemObjects.DynamicLinker.IsModuleLoaded(dllName);
            }

            // This guard keeps a repeated Initialize from creating a second palette set.
            if (null == _ps)
            {
                Guid psID = new Guid(METADATAVIEWER_PALETTESET_ID);
                _ps = new PaletteSet("_MAPMETADATAVIEWER", psID); //"_MAPMETADATAVIEWER" is for register the psName of PaletteSet
                // Floating width and height are also the minimum size, so the palette cannot be
                // shrunk below 830 by 450, and with DockEnabled set to None it cannot be docked.
                _ps.Style = PaletteSetStyles.ShowPropertiesMenu | PaletteSetStyles.ShowAutoHideButton | PaletteSetStyles.ShowCloseButton | PaletteSetStyles.UsePaletteNameAsTitleForSingle | (PaletteSetStyles)0x20;
                _ps.Size = new Size(METADATAVIEWER_PALETTESET_FLOAT_WIDTH, METADATAVIEWER_PALETTESET_FLOAT_HEIGTH);
                _ps.MinimumSize = new Size(METADATAVIEWER_PALETTESET_FLOAT_WIDTH, METADATAVIEWER_PALETTESET_FLOAT_HEIGTH);
                _ps.DockEnabled = DockSides.None;
                try
                {
                    // If creating or adding the viewer throws, the palette set survives but
                    // _viewer ends null, so both viewer commands later report a creation failure
                    // instead of showing an empty palette.
                    _viewer = new MetadataViewer();
                    _ps.Add(ResourceMgr.Instance.GetString("MetadataViewer.PaletteSet.Name"), _viewer);
                    _ps.StateChanged += new PaletteSetStateEventHandler(_viewer.PaletteSetStateEventHandler);
                }
                catch (System.Exception e)
                {
                    if (_viewer != null)
                    {
                        IDisposable disp = _viewer;
                        if (disp != null)
                            disp.Dispose();
                        _viewer = null;
                    }

                    // The exception is reported and not rethrown, so Initialize still returns
                    // normally.
                    MetadataViewerUtils.ReportManagedException(e);
                }

            }

        }

        /// <summary>
        /// Clears both fields after disposing, so a command run later sees them as null and reports
        /// the failure.
        /// </summary>
        public virtual unsafe void Terminate()
        {

            // The palette set is disposed before the viewer it hosts.
            if (_ps != null)
            {
                IDisposable disp = _ps;
                if (disp != null)
                    disp.Dispose();
                _ps = null;
            }

            if (_viewer != null)
            {
                IDisposable disp = _viewer;
                if (disp != null)
                    disp.Dispose();
                _viewer = null;
            }

            // When the module was already loaded before Initialize, the flag is false and the
            // module stays loaded.
            if (isModuleLoaded)
            {
                string dllName = "CAD2005ResEN.dll";
                if (SystemObjects.DynamicLinker.IsModuleLoaded(dllName))
                {
                    SystemObjects.DynamicLinker.UnloadModule(dllName, true);
                }
            }
        }
        #endregion

        //---------- Command that shows MapMetadataViewer ----------
        #region Command that shows MapMetadataViewer
        /// <summary>
        /// The MAPMETADATAVIEWER command is registered inside this file.
        /// </summary>
        [CommandMethodAttribute("MAPMETADATAVIEWER")]
        public static void MapMetadataViewerCmd()
        {
            //show hour glass
            using (WaitCursor wc = new WaitCursor())
            {
                // Either field can be null after a failed Initialize or after Terminate.
                if (_ps == null || _viewer == null)
                {
                    MetadataViewerUtils.PushError(ResourceMgr.Instance.GetString("MetadataViewer.CreationFailure"));
                    return;
                }

                //will show palettset
                if (!_ps.Visible)
                {
                    // A hidden palette goes through ShowMetadataPaletteSet, which on its first use
                    // also initializes the viewer.
                    ShowMetadataPaletteSet();
                }
                else
                {
                    // A palette already shown is read again, so it lists the catalog as it is now.
                    _viewer.RefreshTree();
                }
            }
        }

        /// <summary>
        /// The +MAPMETADATAVIEWER command is registered inside this file.
        /// </summary>
        [CommandMethodAttribute("+MAPMETADATAVIEWER")]
        public static void MapMetadataViewerPlusCmd()
        {
            //show hour glass
            using (WaitCursor wc = new WaitCursor())
            {
                if (_ps == null || _viewer == null)
                {
                    MetadataViewerUtils.PushError(ResourceMgr.Instance.GetString("MetadataViewer.CreationFailure"));
                    return;
                }

                //get FeatureName, SchemaName ,TableName and LayerName
                Editor ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor;
                // Each name starts null and every prompt runs only when the one before returned
                // OK. For example, cancelling at the schema prompt leaves the feature name set and
                // the schema, table and layer names null, and SelectData is still called with
                // them.
                String strFeatureName = null;
                String strSchemaName = null;
                String strTableName = null;
                String strLayerName = null;

                PromptResult dlgResult=  ed.GetString(ResourceMgr.Instance.GetString("MetadataCatalogExtApp.EnterFeatureNamePrompt"));
                if(PromptStatus.OK == dlgResult.Status)
                {
                    strFeatureName = dlgResult.StringResult;
                    Autodesk.AutoCAD.EditorInput.PromptResult schemaResult = ed.GetString(ResourceMgr.Instance.GetString("MetadataCatalogExtApp.EnterSchemaNamePrompt"));
                    if(PromptStatus.OK == schemaResult.Status)
                    {
                        strSchemaName = schemaResult.StringResult; 
                        Autodesk.AutoCAD.EditorInput.PromptResult tableResult = ed.GetString(ResourceMgr.Instance.GetString("MetadataCatalogExtApp.EnterTableNamePrompt"));
                        if(PromptStatus.OK == tableResult.Status)
                        {
                            strTableName = tableResult.StringResult;
                            Autodesk.AutoCAD.EditorInput.PromptResult layerResult = ed.GetString(ResourceMgr.Instance.GetString("MetadataCatalogExtApp.EnterLayerNamePrompt"));
                            if(PromptStatus.OK == layerResult.Status)
                            {
                                strLayerName = layerResult.StringResult;
                            }
                        }
                    }
                }              


                //will show palettset
                if (!_ps.Visible)
                {
                    // The palette is made visible before SelectData, so the selection is made in a
                    // shown viewer.
                    ShowMetadataPaletteSet();
                }

                //if metadataViewer exists all data will in one catalog. 
                _viewer.SelectData(strFeatureName, strSchemaName, strTableName, strLayerName); 
            }
        }
        #endregion

        //---------- Command that  MapMetadataOptions ----------
        #region Command that MapMetadataOptionsCmd
        [CommandMethodAttribute("MAPMETADATAOPTIONS")]
        public static void MapMetadataOptionsCmd()
        {
            //MetadataService is a proxy of the different metadata providers
            MetadataService ms = MetadataService.Instance;

            try
            {
                // Initialize(false) must succeed before the options editor is created; on failure
                // an error is pushed and no dialog appears.
                if (ms.Initialize(false))
                {
                    // Create the editor for adding and removing providers, creating providers
                    // and setting providers as active.
                    System.Windows.Forms.Form meOptions = (System.Windows.Forms.Form)ms.CreateMetadataOptionsEditor();
                    // ShowDialog is modal, so the command does not return until the options dialog
                    // closes.
                    meOptions.ShowDialog();
                }
                else
                {
                    MetadataViewerUtils.PushError(ResourceMgr.Instance.GetString("MetadataViewer.MetadataServiceInitializationFail"));
                    return;
                }
            }
            catch (System.Exception e)
            {
                // Exceptions from initializing the service or building the editor are reported
                // here instead of leaving the command.
                MetadataViewerUtils.ReportManagedException(e);
            }
        }
        #endregion

        //---------- public property ----------
        #region public property
        public static PaletteSet PaletteSet
        {
            get
            {
                // Null before Initialize, after Terminate, or whenever a palette set was never
                // created.
                return _ps;
            }
        }
        #endregion

        //---------- private method ----------
        #region private method

        private static void ShowMetadataPaletteSet()
        {
            // Only the first successful show runs InitializeMetadataViewer. If it returns false,
            // the palette stays hidden and bFirstShowing stays true, so the next command tries
            // again.
            if (bFirstShowing)
            {
                if (_viewer == null || _viewer.InitializeMetadataViewer())
                {
                    //makes the palette visibility true
                    _ps.Visible = true;
                    // A palette set that comes back docked is undocked, its size moved one pixel
                    // up and down, and then set to 830 by 450, so it floats at the same size as at
                    // creation.
                    if (_ps.Dock != DockSides.None)
                    {
                        _ps.Dock = DockSides.None;
                        Size size = _ps.Size;
                        _ps.Size = new Size(size.Width + 1, size.Height + 1);
                        _ps.Size = new Size(size.Width - 1, size.Height - 1);
                        _ps.Size = new Size(METADATAVIEWER_PALETTESET_FLOAT_WIDTH, METADATAVIEWER_PALETTESET_FLOAT_HEIGTH);
                    }
                    // Cleared only after a successful first show; later shows only make the
                    // palette visible and unroll it, with no initialization or dock check.
                    bFirstShowing = false;
                }
            }
            else
            {
                //makes the palette visibility true
                _ps.Visible = true;
                //sets the pallete set to be not the rolled up state
                _ps.RolledUp = false;
            }
        }
        #endregion

        //---------- private fields ----------
        #region private fields

        private const string METADATAVIEWER_PALETTESET_ID = "F050F94F-5E3A-44f8-A77A-421D957F042E";
        /// <summary>
        /// These two sizes are used for the initial size, the minimum size and the size after
        /// undocking.
        /// </summary>
        private const int METADATAVIEWER_PALETTESET_FLOAT_WIDTH = 830;
        private const int METADATAVIEWER_PALETTESET_FLOAT_HEIGTH = 450;

        /// <summary>
        /// True only when Initialize loaded the resource module itself.
        /// </summary>
        private static bool isModuleLoaded = false;
        /// <summary>
        /// Shared by all commands; created once in Initialize and set to null in Terminate.
        /// </summary>
        private static PaletteSet _ps = null;
        private static MetadataViewer _viewer = null;
        /// <summary>
        /// Tells ShowMetadataPaletteSet whether the viewer still needs its one-time initialization.
        /// </summary>
        private static bool bFirstShowing = true;
        #endregion

    }
}
