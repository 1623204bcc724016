using System;
using AcCmn = Autodesk.AutoCAD.Runtime;
using AcAp = Autodesk.AutoCAD.ApplicationServices;

#if !_AECC_EXPORTTODWG_2009_
using System.Windows;
using System.Windows.Interop;
using ViewModel = Autodesk.Civil.AeccExportToDwgDgn.ViewModel;
using Autodesk.Civil.AeccExportToDwgDgn.ViewModel;
#endif

namespace Autodesk.Civil.AeccExportToDwgDgn
{
    public class ExtensionApplication : AcCmn.IExtensionApplication
    {
        internal static MainWindow mainWind = null;
        internal const string ExportC3DCmdName = "_EXPORTC3DDRAWING";
        public void Initialize()
        {
            try
            {
                AcCmn.DynamicLinker dynLinker = AcCmn.SystemObjects.DynamicLinker;

                if (!dynLinker.IsModuleLoaded("AeccISDBatchConverter.arx"))
                {
                    dynLinker.LoadModule("AeccISDBatchConverter.arx", false, true);
                }
            }
            catch (System.Exception)
            {
            }
        }

        public void Terminate()
        {
        }

        [AcCmn.CommandMethod(ExportC3DCmdName)]
        public void C3D_ExportCivil3dDwg_Command()
        {
            if (mainWind == null)
            {
                mainWind = new MainWindow();

                #region add and handle window closed event
                mainWind.Closed += new EventHandler((object sender, EventArgs args) =>
                {
                    mainWind.CloseProgressWindow();
                    mainWind = null;
                });
                #endregion //add and handle window closed event

                #region --- set the main window owner ---
                Autodesk.AutoCAD.Windows.Window acadWindow = Autodesk.AutoCAD.ApplicationServices.Application.MainWindow;
                WindowInteropHelper windInteropHelper = new WindowInteropHelper(mainWind) { Owner = acadWindow.Handle };
                #endregion //--- set the main window owner ---

                #region deal with it if current dwg is not ready for export
                var exportViewModel = Source.Utils.GetExportViewModel();
                if (!exportViewModel.UseDrawingsInFolder && !Source.Utils.IsCurrentDwgReadyForExport(true))
                {
                    mainWind.Close();
                    return;
                }
                #endregion //deal with it if current dwg is not ready for export

                mainWind.DataContext = exportViewModel;
                Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessWindow(mainWind);

                //build the layouts now
                exportViewModel.BuildLayouts();
            }
            else if (Source.Utils.ExportingOneLayoutToDwg)
            {
                Source.Utils.ExportingOneLayoutToDwg = false;
                Source.ExportCommand.ExportOneLayoutToDwg();
            }
        }
    } //end ExtensionApplication class
} //end namespace Autodesk.Civil.AeccExportToDwgDgn
