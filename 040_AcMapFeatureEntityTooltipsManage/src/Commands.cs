/*
 * Registers an AutoLISP function that opens the tooltip options dialog for a named layer and, when
 * the user accepts, saves the settings back to that layer. The layer name comes from the first
 * LISP argument. A TooltipsOptionsContext reads the layer's current settings before the modal WPF
 * window is shown over the active drawing window.
 */
using System;

using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.Runtime;
using Autodesk.Gis.Map;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Utils;

using OSGeo.MapGuide;

using Application = System.Windows.Application;
using System.Windows;
using System.Windows.Interop;

[assembly: ExtensionApplication(typeof(AcMapFeatureEntityTooltipsManager.Commands))]

namespace AcMapFeatureEntityTooltipsManager
{
    /// <summary>
    /// Lisp command
    /// </summary> 
    public class Commands: IExtensionApplication
    {
        /// <summary>
        /// Both members are empty; IExtensionApplication requires them.
        /// </summary>
        public void Initialize()
        {
        }

        public void Terminate()
        {
        }

        /// <summary>
        /// Show the dialog
        /// </summary>
        /// <param name="args">The args</param>
        [LispFunction("MAPSETUPTOOLTIPS",
        "CMDID_MAPSETUPTOOLTIPS")]
        public void MapSetupTooltips(ResultBuffer args)
        {
            // Any failure is shown in a message box and is not propagated. This includes a missing
            // or non-string argument, an empty layer name, or an invalid feature source id.
            try
            {
                Array resultArray = args.AsArray();
                // The layer name must be the first LISP argument and must be a string, or this
                // cast throws.
                TypedValue layername = (TypedValue)resultArray.GetValue(0);
                string curLayerName = (string)layername.Value;
                TooltipsOptionsContext optionContext = new TooltipsOptionsContext(curLayerName);
                TooltipsOptionsWindow optionDialog = new TooltipsOptionsWindow(optionContext);
                WindowInteropHelper helper = new WindowInteropHelper(optionDialog);
                Editor ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor;
                // Making the document window the owner keeps the modal dialog above the drawing
                // window.
                helper.Owner = ed.Document.Window.Handle;
                optionDialog.ShowDialog();
                // DialogResult is a nullable bool. Only an explicit true saves, so cancelling or
                // closing leaves the layer unchanged.
                if (optionDialog.DialogResult == true)
                {
                    optionContext.WriteDataToLayer();
                } 
            }
            catch (System.Exception ex)
            {
                System.Windows.MessageBox.Show(ex.Message);
            }            
        }
    }
}
