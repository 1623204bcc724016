/*
 * Loads the main map module at startup if it is absent, and remembers whether it did so that
 * Terminate unloads only a module it loaded itself. Initialize then starts the rollover
 * highlighter, the viewport overrule and the toolbar registry, turns off copy/cut clip behavior,
 * and hooks document activation and destruction events. It may also regenerate every viewport of
 * the active document. When a document is about to be destroyed, its waypoints are set and its
 * entries in the three per-document MRU dictionaries are dropped.
 */
using System.Collections.Generic;

using Autodesk.AutoCAD.Runtime;

using Autodesk.AutoCAD.ApplicationServices;

using DPoint2d = Autodesk.AutoCAD.Geometry.Point2d;
using Autodesk.Gis.Map.PrintLayout.UI.RolloverHighlight;
using Autodesk.Gis.Map.PrintLayout.UI.Toolbar;
using Autodesk.Gis.Map.PrintLayout.UI.CIP;
using Autodesk.Gis.Map.Platform.Internal;

[assembly: ExtensionApplication(typeof(Autodesk.Gis.Map.PrintLayout.UI.PrintLayoutUIPlugin))]

namespace Autodesk.Gis.Map.PrintLayout.UI
{
    public class PrintLayoutUIPlugin : IExtensionApplication
    {
        //Name of the main module to be loaded
        private const string m_MainModuleName = "AcMapLoader.arx";
        /// <summary>
        /// True only when Initialize loaded the module itself and a check afterwards found it
        /// loaded; Terminate unloads only when this is set.
        /// </summary>
        private bool b_MainAppLoaded = false;

        #region IExtensionApplication Members

        public void Initialize()
        {
            //If AcMapLoader.arx is not loaded loaded it and make a note of it so that the same can be unloaded during termination
            if (!SystemObjects.DynamicLinker.IsModuleLoaded(m_MainModuleName))
            {
                SystemObjects.DynamicLinker.LoadModule(m_MainModuleName, true, true);
                // The flag comes from a fresh check instead of being set to true, so a load that
                // did not succeed leaves it false and Terminate will not try to unload.
                b_MainAppLoaded = SystemObjects.DynamicLinker.IsModuleLoaded(m_MainModuleName);
            }

            RolloverHighlighter.GetInstance().ActivateEditorReactor();
            AcMapVPDrawableOverrule.GetInstance();

            Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.DocumentToBeDestroyed += new DocumentCollectionEventHandler(DocumentManagerDocumentToBeDestroyed);
            
            AcMapLayoutToolbarRegistry.Startup();
            
            PrintLayoutElementHelper.DisableCopyCutClip();

            Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.DocumentActivated += new DocumentCollectionEventHandler(PrintLayoutElementHelper.DocumentActivated);
            Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.DocumentToBeDeactivated += new DocumentCollectionEventHandler(PrintLayoutElementHelper.DocumentToBeDeactivated);

            // When Utils.DrawViewportFirst is false, each viewport returned for the active
            // document's database is regenerated once here at startup.
            if (!Utils.DrawViewportFirst)
            {
                var vps = Utils.ActiveDocument.Database.GetViewports(true);
                foreach (Autodesk.AutoCAD.DatabaseServices.ObjectId vp in vps)
                {
                    AcMapMapViewport.RegenViewport(vp);
                }
            }
        }

        public void Terminate()
        {
            // Both tests are needed: the flag limits unloading to a module this plugin loaded, and
            // the second check skips the call when the module is no longer loaded.
            if (b_MainAppLoaded && SystemObjects.DynamicLinker.IsModuleLoaded(m_MainModuleName))
            {
                //If AcMapLoader.arx was loaded by us, then we must unload it during termination.
                SystemObjects.DynamicLinker.UnloadModule(m_MainModuleName, true);
            }
        }

        #endregion

        private static void DocumentManagerDocumentToBeDestroyed(object sender, DocumentCollectionEventArgs e)
        {
            // These two calls run before the null check, so they also receive a null document.
            PrintLayoutServiceWP.SetDisplayMapWaypoint(e.Document);
            PrintLayoutServiceWP.SetLayoutWaypoint(e.Document);

            if (null == e.Document)
            {
                return;
            }

            // Each MRU dictionary is keyed by document, and the destroyed document's entry is
            // removed so it is not kept after the document is gone. A null dictionary is skipped.
            if (null != PrintLayoutElementHelper.NorthArrowMRUDictionaryPerDocument)
            {
                if (PrintLayoutElementHelper.NorthArrowMRUDictionaryPerDocument.ContainsKey(e.Document))
                {
                    PrintLayoutElementHelper.NorthArrowMRUDictionaryPerDocument.Remove(e.Document);
                }
            }

            if (null != PrintLayoutElementHelper.ScalebarMRUDictionaryPerDocument)
            {
                if (PrintLayoutElementHelper.ScalebarMRUDictionaryPerDocument.ContainsKey(e.Document))
                {
                    PrintLayoutElementHelper.ScalebarMRUDictionaryPerDocument.Remove(e.Document);
                }
            }

            if (null != PrintLayoutElementHelper.LegendMRUDictionaryPerDocument)
            {
                if (PrintLayoutElementHelper.LegendMRUDictionaryPerDocument.ContainsKey(e.Document))
                {
                    PrintLayoutElementHelper.LegendMRUDictionaryPerDocument.Remove(e.Document);
                }
            }
        }
    }
}
